''' <summary>
''' Holds one forecast entry: high, low, image name and forecast text, all kept as strings. The
''' constructor fixes these four values and they are read-only afterward. Day is the only value that
''' can be set later, and it stays Nothing until a caller assigns it. ToString gives a three-line
''' summary of the high, the low and the forecast text.
''' </summary>
Public Class WeatherForecast
    Private highTempVar As String
    Private lowTempVar As String
    Private forecastImageVar As String
    Private _forecastText As String

    Private dayText As String

    Public Sub New(ByVal high As String, ByVal low As String, ByVal forecastImage As String, ByVal fcstText As String)
        highTempVar = high
        lowTempVar = low
        forecastImageVar = forecastImage
        _forecastText = fcstText
    End Sub

    Public ReadOnly Property HighTemp() As String
        Get
            Return highTempVar
        End Get
    End Property

    Public Property Day() As String
        Get
            Return dayText
        End Get
        Set(ByVal Value As String)
            dayText = Value
        End Set
    End Property

    Public ReadOnly Property ForecastText() As String
        Get
            Return _forecastText
        End Get
    End Property

    Public ReadOnly Property LowTemp() As String
        Get
            Return lowTempVar
        End Get
    End Property
    Public ReadOnly Property forecastImage() As String
        Get
            Return forecastImageVar
        End Get
    End Property


    ''' <summary>
    ''' Day and the image name are left out, so two entries for different days can print the same
    ''' text.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return "High temp: " + highTempVar + vbCrLf + "Low temp: " + lowTempVar + vbCrLf + _
            "Forecast: " + _forecastText
    End Function

End Class
