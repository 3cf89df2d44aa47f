Option Strict On
''' <summary>
''' A dialog control to simplify the entry of city information for related 
''' dialogs
''' </summary>
''' <remarks></remarks>
Partial Public Class CC_City
    Inherits System.Windows.Forms.UserControl

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

    ''' <summary>
    ''' Determine if the control has been left entirely empty
    ''' </summary>
    ''' <returns>True if the control is empty or false</returns>
    ''' <remarks>
    ''' Form validation should check that if the city information is not the same, 
    ''' it's otherwise filled in completely. The hiding that may occur if you clear the control
    ''' is strictly for aesthetic reasons.
    ''' </remarks>
    Public Function isNull() As Boolean
        ' Any one non-empty field counts as content, so a field holding only spaces is enough to
        ' make the control not empty.
        If City.Text <> String.Empty OrElse ID.Text <> String.Empty _
         OrElse DisplayName.Text <> String.Empty OrElse State.Text <> String.Empty Then
            Return False
        Else : Return True
        End If
    End Function

    ''' <summary>
    ''' Bundle the user input into a CityClass object
    ''' </summary>
    ''' <returns>The input information or Nothing if the dialogs are entirely empty</returns>
    ''' <remarks> 
    ''' Form validation should call this to push information into the data layer
    ''' </remarks>
    Public Function toCity() As CityClass
        ' Only a completely blank control gives Nothing. A partly filled one still gives a record,
        ' with empty strings for the missing fields, so callers must check completeness
        ' themselves.
        If isNull() Then
            Return Nothing
        Else
            Dim cc As New CityClass
            With cc
                .Name = City.Text
                .State = State.Text
                .DisplayName = DisplayName.Text
                ' The text boxes hold State to two and ID to four characters, both forced to upper
                ' case, so these values arrive already in that form.
                .ASOS_ID = ID.Text
            End With
            Return cc
        End If
    End Function

End Class
