''' <summary>
''' Holds one city's identity (name, optional display name, ASOS id, state, zone code and x/y
''' position) together with its astronomical, forecast, observation and precipitation data. Every
''' constructor creates empty astronomical, forecast and observation objects. Precipitation data is
''' built only by the constructors that take an id, or later by updatePrecipInfo. Clone and setEqual
''' copy the identity and clone the three other data objects. The update methods replace each data
''' object, and CompareTo orders cities by name alone.
''' </summary>
<Serializable()> Public Class CityClass : Implements IComparable, ICloneable

    Private _name As String
    Private _displayName As String
    Private _ASOSID As String
    Private _state As String
    Private _x As Integer
    Private _y As Integer
    Private _zone As String
    Private _astData As AstronomicalData
    Private _forecastData As WeatherForecastData
    Private _obsData As WeatherReport
    Private _precip As PrecipInfo

    ''' <summary>
    ''' No id is known here, so _precip stays Nothing until updatePrecipInfo creates it.
    ''' </summary>
    Public Sub New()
        _astData = New AstronomicalData()
        _forecastData = New WeatherForecastData()
        _obsData = New WeatherReport()
    End Sub

    Public Sub New(ByVal cityName As String, ByVal cityID As String)
        _name = cityName
        _ASOSID = cityID
        _astData = New AstronomicalData()
        _forecastData = New WeatherForecastData()
        _obsData = New WeatherReport()
        _precip = New PrecipInfo(cityID)
    End Sub

    ''' <summary>
    ''' Parses the "Name, ST" text made by listBoxText. Text without a comma throws.
    ''' </summary>
    Public Sub New(ByVal listboxItem As Object)
        ' Runs first so the data objects exist. "Springfield, IL" splits into "Springfield" and "
        ' IL", whose spaces are removed to give state "IL"; only the first two pieces are used.
        Me.New()
        Dim line As String = CStr(listboxItem)
        Dim vals As String()

        vals = line.Split(",")
        _name = vals(0)
        _state = vals(1).Replace(" ", "") 'remove the space
    End Sub


    ''' <summary>
    ''' No ASOS id is taken here, so _precip is left Nothing.
    ''' </summary>
    Public Sub New(ByVal cityName As String, ByVal state As String, ByVal zoneCode As String)
        _name = cityName
        _state = state
        _zone = zoneCode
        _astData = New AstronomicalData()
        _forecastData = New WeatherForecastData()
        _obsData = New WeatherReport()
    End Sub

    Public Sub New(ByVal cityName As String, ByVal state As String, ByVal cityID As String, ByVal zoneCode As String)
        _name = cityName
        _ASOSID = cityID
        _zone = zoneCode
        _state = state
        _astData = New AstronomicalData()
        _forecastData = New WeatherForecastData()
        _obsData = New WeatherReport()
        _precip = New PrecipInfo(cityID)
    End Sub

    Public Function Clone() As Object Implements System.ICloneable.Clone
        Return MemberwiseClone()
    End Function


    ''' <summary>
    ''' Copies only the identity fields; the data objects are not carried over.
    ''' </summary>
    Public Function toCityD() As CityD
        Dim temp As New CityD()
        temp.name = _name
        temp.ASOS = _ASOSID
        temp.displayname = _displayName
        temp.state = _state
        temp.xLoc = _x
        temp.yLoc = _y
        temp.zone = _zone

        Return temp
    End Function

    ''' <summary>
    ''' The astronomical, forecast and observation objects go through their own Clone, while _precip
    ''' is assigned as is.
    ''' </summary>
    Private Function MemberwiseClone() As Object
        Dim other As New CityClass()
        other._name = _name
        other._displayName = _displayName
        other._ASOSID = _ASOSID
        other._state = _state
        other._x = _x
        other._y = _y
        other._zone = _zone
        other._astData = Me._astData.Clone()
        other._forecastData = Me._forecastData.Clone()
        other._obsData = Me._obsData.Clone()
        other._precip = Me._precip
        Return other
    End Function

    ''' <summary>
    ''' Does the same copying as MemberwiseClone, but into this existing object, so code holding a
    ''' reference to it sees the new values.
    ''' </summary>
    Public Sub setEqual(ByVal otherCity As CityClass)
        _name = otherCity.Name
        _displayName = otherCity.DisplayName
        _ASOSID = otherCity._ASOSID
        _state = otherCity._state
        _x = otherCity._x
        _y = otherCity._y
        _zone = otherCity._zone
        _astData = otherCity._astData.Clone()
        _forecastData = otherCity._forecastData.Clone()
        _obsData = otherCity._obsData.Clone()
        _precip = otherCity._precip
    End Sub

    ''' <summary>
    ''' Compares every identity field except the x and y position; the data objects are not
    ''' compared.
    ''' </summary>
    Public Function isMatch(ByVal otherCity As CityClass) As Boolean
        Return otherCity.Name = _name AndAlso otherCity.State = _state AndAlso _
               otherCity.ASOS_ID = _ASOSID AndAlso otherCity.Zone = _zone AndAlso _
               otherCity.DisplayName = _displayName
    End Function

    ''' <summary>
    ''' Orders by name only, so same-named cities in different states compare equal. Nothing is
    ''' ordered after this city, and an argument that is not a CityClass makes CType throw.
    ''' </summary>
    Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
        If obj Is Nothing Then
            Return -1
        End If

        If _name < CType(obj, CityClass)._name Then
            Return -1
        End If
        If _name > CType(obj, CityClass)._name Then
            Return 1
        End If
        If _name = CType(obj, CityClass)._name Then
            Return 0
        End If

    End Function

    'update forecast data
    Public Sub populateForecastData()
        ' OrElse stops at the first true test, so the Is Nothing check guards the calls after it;
        ' the forecast is rebuilt only when one of the tests holds.
        If forceUpdate OrElse _forecastData Is Nothing OrElse _forecastData.unPopulated() OrElse Not _forecastData.isRightZone(Me) OrElse Not _forecastData.upToDate() Then
            _forecastData = New WeatherForecastData(_state, _zone)
        End If
    End Sub

    Public Sub updatePrecipInfo()
        ' Creates the object from the ASOS id the first time, then refreshes that same object on
        ' later calls.
        If _precip Is Nothing Then
            _precip = New PrecipInfo(_ASOSID)
        Else
            _precip.update()
        End If
    End Sub


    Public Sub updateObsData()
        ' Each call replaces the observation object with a new report for the ASOS id.
        _obsData = New WeatherReport(_ASOSID)
    End Sub


    'return current observation data
    Public ReadOnly Property Obs() As WeatherReport
        Get
            Return _obsData
        End Get
    End Property

    Public ReadOnly Property PrecipInfo() As PrecipInfo
        Get
            Return _precip
        End Get
    End Property

    Public ReadOnly Property Forecast() As WeatherForecastData
        Get
            Return _forecastData
        End Get
    End Property

    'update astronomical Info (blocking)
    Public Sub updateAstInfo(ByRef workThread As WorkerThread, ByVal astType As AstronomicalData.AstronomicalType)
        ' Blocks while all six years download; if the constructor throws, the old _astData stays.
        _astData = New AstronomicalData(_name, _state, astType, workThread)
    End Sub

    Public Property Zone() As String
        Get
            Return _zone
        End Get
        Set(ByVal newZone As String)
            _zone = newZone
        End Set
    End Property

    Public Property X() As Integer
        Get
            Return _x
        End Get
        Set(ByVal newX As Integer)
            _x = newX
        End Set
    End Property

    Public Property Y() As Integer
        Get
            Return _y
        End Get
        Set(ByVal newY As Integer)
            _y = newY
        End Set
    End Property

    Public Property Name() As String
        Get
            Return _name
        End Get
        Set(ByVal newName As String)
            _name = newName
        End Set
    End Property

    Public Property State() As String
        Get
            Return _state
        End Get
        Set(ByVal newState As String)
            _state = newState
        End Set
    End Property

    Public Function getName() As String 'return displayName (which may equal name)
        ' A display name of Nothing compares equal to "" here, so it also falls back to _name.
        If _displayName <> "" Then
            Return _displayName
        Else
            Return _name
        End If
    End Function

    Public Property DisplayName() As String
        Get
            Return _displayName
        End Get
        Set(ByVal newName As String)
            _displayName = newName
        End Set
    End Property

    Public Property ASOS_ID() As String
        Get
            Return _ASOSID
        End Get
        Set(ByVal newASOSID As String)
            _ASOSID = newASOSID
        End Set
    End Property

    ''' <summary>
    ''' Produces the text that the listbox constructor parses back, such as "Springfield, IL".
    ''' </summary>
    Public Function listBoxText() As String
        Return _name & ", " & _state
    End Function

    Public ReadOnly Property AstInfo() As AstronomicalData
        Get
            Return _astData
        End Get
    End Property

End Class
