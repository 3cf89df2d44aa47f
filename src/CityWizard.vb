' A dialog wizard that creates or edits a CityClass record in one of two modes, regional or
' non-regional, fixed by the constructor. Entered text is checked against regular expressions on
' every key release and every repaint of the data page, and the result turns the Next button on or
' off. In regional mode the user must also place the city with the location button before Next is
' enabled. When the form closes for any reason other than Cancel, the field values are copied back
' into City.
Imports NETXP.Forms.Wizard
Imports System.Text.RegularExpressions

Public Class CityWizard

    ''' <summary>
    ''' The mode is stored before InitializeComponent and is later read by the Load handler to fill
    ''' and enable the regional fields.
    ''' </summary>
    Public Sub New(ByVal regionalCity As Boolean)
        MyBase.New()

        regional = regionalCity

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#Region "Wizard-specific Code"

    ' ########################################################################
    ' Variables
    ' ########################################################################

    Dim regional As Boolean
    ''' <summary>
    ''' Becomes True when an existing city is loaded or after the map dialog closes. In regional
    ''' mode, Next stays disabled until this is set.
    ''' </summary>
    Dim hasSetLoc As Boolean

    Private _city As CityClass
    ''' <summary>
    ''' Passed to the RegionalMap dialog along with City.
    ''' </summary>
    Public regionalCities As CityCollection

    ' ########################################################################
    ' Properties
    ' ########################################################################

    ' ======================================================================
    ' City
    ' ======================================================================
    Property City() As CityClass
        Get
            Return _city
        End Get
        Set(ByVal Value As CityClass)
            _city = Value
        End Set
    End Property

    ' ========================================================================
    ' enableRegional
    ' ========================================================================
    Private Sub enableRegional()
        ' The regional-only labels and text boxes are only ever switched on here. Nothing in this
        ' class disables them, so in non-regional mode they keep whatever state the designer gave
        ' them.
        If regional = True Then
            Me.Label8.Enabled = True
            Me.displayName.Enabled = True
            Me.Label9.Enabled = True
            Me.state.Enabled = True
            Me.Label11.Enabled = True
            Me.zone.Enabled = True
        End If
    End Sub

    ' ========================================================================
    ' validName
    ' ========================================================================
    Private Function validName() As Boolean

        Dim format As String

        ' In regional mode only letters, spaces, periods and apostrophes are allowed. For example
        ' "St. Louis" passes in both modes, while "Route 66" passes only in non-regional mode. The
        ' anchored "+?" needs at least one character, so an empty name fails.
        If regional = True Then
            format = "^(?:[a-z \.'])+?$"
        Else
            format = "^(?:[a-z0-9 \.',/\-])+?$"
        End If

        Dim reg As New System.Text.RegularExpressions.Regex(format, RegexOptions.IgnoreCase)
        Return reg.Match(cityName.Text).Success()

    End Function

    ' ========================================================================
    ' validDisplayName
    ' ========================================================================
    Private Function validDisplayName() As Boolean
        ' Uses "*?" instead of "+?", so an empty display name counts as valid.
        Dim reg As New System.Text.RegularExpressions.Regex("^[a-z \.'/\-,]*?$", RegexOptions.IgnoreCase)
        Return reg.Match(displayName.Text).Success()
    End Function

    ' ========================================================================
    ' validDataEntered
    ' ========================================================================
    Private Function validDataEntered() As Boolean

        Dim validASOS As Boolean

        ' There is no IgnoreCase here, so the code must be exactly four uppercase letters or
        ' digits. "KSTL" passes, but "kstl" and "KST" fail. The result is combined with the city
        ' name check.
        Dim asosRegex As New System.Text.RegularExpressions.Regex("^[A-Z0-9]{4}$")

        validASOS = (validName() AndAlso asosRegex.Match(asos.Text).Success())

        If regional = True Then
            Dim validZone As Boolean
            Dim validState As Boolean

            Dim zoneRegex As New System.Text.RegularExpressions.Regex("^\d{3}$")
            ' The state must be two uppercase letters. The lookbehind rejects "AK", and lowercase
            ' such as "ny" also fails because there is no IgnoreCase.
            Dim stateRegex As New System.Text.RegularExpressions.Regex("^[A-Z]{2}(?<!AK)$")

            ' A zone is exactly three digits, so "045" passes and "45" fails. The display name
            ' check is folded into the zone result, and the zone result into the state result, so
            ' a failure in any one makes all of them false.
            validZone = (zoneRegex.Match(zone.Text).Success() AndAlso validDisplayName())
            validState = (validZone AndAlso stateRegex.Match(state.Text).Success())

            Return (validASOS AndAlso validZone AndAlso validState AndAlso hasSetLoc)
        Else
            Return validASOS
        End If

    End Function

    ' ========================================================================
    ' regionalLocEnableCheck
    ' ========================================================================
    Private Sub regionalLocEnableCheck()

        ' The location button depends only on the mode, the city name and the display name. That
        ' is why only the KeyUp handlers for those two fields call this method.
        locButton.Enabled = regional AndAlso validDisplayName() AndAlso validName()

    End Sub

    ' ========================================================================
    ' dataChanged
    ' ========================================================================
    Private Sub dataChanged()
        ' Recomputes the full validation every time it is called. Nothing is cached between
        ' keystrokes.
        NextButton.Enabled = validDataEntered()

    End Sub

    ' ========================================================================
    ' CityWizardLoad
    ' ========================================================================
    Private Sub CityWizard_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' A missing City means a new record: an empty CityClass is created and no location counts
        ' as set. An existing City is treated as already placed, and its values are copied into
        ' the fields.
        If City Is Nothing Then
            City = New CityClass()
            hasSetLoc = False
        Else
            hasSetLoc = True

            cityName.Text = City.Name
            asos.Text = City.ASOS_ID
            If regional = True Then
                displayName.Text = City.DisplayName
                state.Text = City.State
                zone.Text = City.Zone
            Else
                ' The 14-character limit is applied only when an existing city is edited in
                ' non-regional mode. A new city gets no such limit here.
                cityName.MaxLength = 14
            End If

        End If

        enableRegional()

        ' When the extraHelp setting is off, the data page is shown right away.
        If Not Startup.config.extraHelp Then
            DataPage.Show()
        End If

    End Sub

    ' ========================================================================
    ' DataPagePaint
    ' ========================================================================
    Private Sub DataPage_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles DataPage.Paint

        ' Repainting re-runs validation, so Next and the location button match values filled in by
        ' Load before the user has typed anything.
        dataChanged()
        regionalLocEnableCheck()

    End Sub
    ' ========================================================================
    ' HelpPagePaint
    ' ========================================================================
    Private Sub HelpPage_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles HelpPage.Paint

        ' The help page has no input, so Next is always enabled while it is painted.
        NextButton.Enabled = True

    End Sub

    ' ========================================================================
    ' zoneKeyUp
    ' ========================================================================
    Private Sub zone_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles zone.KeyUp

        dataChanged()

    End Sub

    ' ========================================================================
    ' cityNameKeyUp
    ' ========================================================================
    Private Sub cityName_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cityName.KeyUp

        dataChanged()

        regionalLocEnableCheck()

    End Sub

    ' ========================================================================
    ' displayNameKeyUp
    ' ========================================================================
    Private Sub displayName_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles displayName.KeyUp

        dataChanged()
        regionalLocEnableCheck()

    End Sub

    ' ========================================================================
    ' StateKeyUp
    ' ========================================================================
    Private Sub state_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles state.KeyUp

        dataChanged()

    End Sub

    ' ========================================================================
    ' ASOSKeyUp
    ' ========================================================================
    Private Sub asos_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles asos.KeyUp

        dataChanged()

    End Sub

    ' ========================================================================
    ' SaveCity
    ' ========================================================================
    Private Sub saveCity()
        City.Name = cityName.Text
        City.ASOS_ID = asos.Text
        ' DisplayName is cleared first, so a non-regional save always leaves it empty. Zone and
        ' State are written only in regional mode; otherwise their old values stay.
        City.DisplayName = ""
        If regional = True Then
            City.DisplayName = displayName.Text
            City.Zone = zone.Text
            City.State = state.Text
        End If

    End Sub

    ' ========================================================================
    ' CityWizard_Closing
    ' ========================================================================
    Private Sub CityWizard_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        ' Any result other than Cancel saves the fields, including closing without a set
        ' DialogResult.
        If Me.DialogResult <> DialogResult.Cancel Then
            saveCity()
        End If

    End Sub
    ' ========================================================================
    ' locButtonClick
    ' ========================================================================
    Private Sub locButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles locButton.Click

        ' The fields are saved first so that the map dialog receives a City holding the current
        ' text.
        saveCity()

        MessageBox.Show("A dialog box showing your local region will now be displayed. Choose where to place the city by moving the mouse. When you've found a good location, click, and the city will be stay at that position. If you don't like where the city is, simply click again to move it to another location. When you are done, close the window and the city's new location will be stored.", "Selecting a city position", MessageBoxButtons.OK, MessageBoxIcon.Information)

        Dim form As New RegionalMap(Startup.getImage("Clear1.gif"), City, regionalCities)
        form.setBackground(New Bitmap(Startup.config.regionalMap))
        form.Text = "Select city position"
        form.StartPosition = FormStartPosition.CenterParent
        form.ShowDialog(Me)
        ' The background bitmap created above is disposed here, along with the form.
        form.BackgroundImage.Dispose()
        form.Dispose()

        ' This is set once the dialog closes, whether or not the user clicked on the map.
        hasSetLoc = True
        MessageBox.Show("City location has been stored", "Regional city location", MessageBoxButtons.OK, MessageBoxIcon.Information)

        ' Validation is re-run because hasSetLoc may have just turned the last regional condition
        ' true.
        dataChanged()

    End Sub

#End Region

End Class
