' Declares the ConfigWindow form's controls and its private working state, and supplies its
' constructor and disposal. The form derives from ThreadMarshalForm, and its constructor builds
' the controls through InitializeComponent before any other member can touch them. Every control
' is declared WithEvents, so any handler bound with a Handles clause attaches when its field is
' assigned and detaches if the field is replaced. Beside the controls, the form keeps several city
' collections, a validator, a profile collection with a current profile, an emulator window, a
' preview sound and radar data with two coordinates. Each of these is unset until other members of
' the class assign it.
Imports System.Threading
Imports WS4000.Station
Imports WS4000.BuildInfo
Imports WS4000.Org.Mentalis.Multimedia
Imports WS4000.Logging
Imports NETXP.Components
Imports NETXP.Controls
Imports NETXP.Controls.TaskPane

Partial Public Class ConfigWindow
    Inherits ThreadMarshalForm

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' The base constructor runs first, then InitializeComponent. No code may use a control field
    ''' before InitializeComponent returns, because every WithEvents field is Nothing until it is
    ''' assigned there.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The components container is released only when disposing is True, which is the case for
        ' an explicit Dispose call and not for finalization. The Nothing check covers a form whose
        ' container was never created. MyBase.Dispose runs in both cases, so the base form always
        ' gets to release its own resources.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Assigning any of these WithEvents fields wires up the event handlers that name it in a
    ''' Handles clause. Assigning Nothing or a new control unhooks the old one, so these fields
    ''' should only be set through the designer initialisation.
    ''' </summary>
    Friend WithEvents Zone As System.Windows.Forms.TextBox
    Friend WithEvents State As System.Windows.Forms.TextBox
    Friend WithEvents StatusBar As System.Windows.Forms.StatusBar
    Friend WithEvents HomeTown As System.Windows.Forms.TextBox
    Friend WithEvents ExtTitle As System.Windows.Forms.TextBox
    Friend WithEvents WeatherIcons As System.Windows.Forms.ImageList
    Friend WithEvents BtnDelCity As System.Windows.Forms.Button
    Friend WithEvents BtnAddCity As System.Windows.Forms.Button
    Friend WithEvents btnMoveUp As System.Windows.Forms.Button
    Friend WithEvents btnMoveDown As System.Windows.Forms.Button
    Friend WithEvents ObsCities As System.Windows.Forms.ListBox
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents statusBarCleanup As System.Windows.Forms.Timer
    Friend WithEvents regionList As System.Windows.Forms.ComboBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents regionalLB As System.Windows.Forms.ListBox
    Friend WithEvents rChoose As System.Windows.Forms.Button
    Friend WithEvents delRCity As System.Windows.Forms.Button
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents profileList As System.Windows.Forms.ComboBox
    Friend WithEvents notBox As System.Windows.Forms.ListBox
    Friend WithEvents segBox As System.Windows.Forms.ListBox
    Friend WithEvents saveSong As System.Windows.Forms.Button
    Friend WithEvents songProfile As System.Windows.Forms.ComboBox
    Friend WithEvents songList As System.Windows.Forms.ListBox
    Friend WithEvents seasonList As System.Windows.Forms.ComboBox
    Friend WithEvents setSegTime As System.Windows.Forms.Button
    Friend WithEvents pMoveDown As System.Windows.Forms.Button
    Friend WithEvents pMoveUp As System.Windows.Forms.Button
    Friend WithEvents newP As System.Windows.Forms.Button
    Friend WithEvents delP As System.Windows.Forms.Button
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents saveP As System.Windows.Forms.Button
    Friend WithEvents remSong As System.Windows.Forms.Button
    Friend WithEvents ToolTips As System.Windows.Forms.ToolTip
    Friend WithEvents EHtip As System.Windows.Forms.ToolTip
    Friend WithEvents addSong As System.Windows.Forms.Button
    Friend WithEvents travelCities As System.Windows.Forms.ListBox
    Friend WithEvents tSave As System.Windows.Forms.Button
    Friend WithEvents tName As System.Windows.Forms.TextBox
    Friend WithEvents tState As System.Windows.Forms.TextBox
    Friend WithEvents tZone As System.Windows.Forms.TextBox
    Friend WithEvents radarPreview As System.Windows.Forms.PictureBox
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents radarChoose As System.Windows.Forms.Button
    Friend WithEvents radarValidate As System.Windows.Forms.Button
    Friend WithEvents radarCode As System.Windows.Forms.TextBox
    Friend WithEvents rSave As System.Windows.Forms.Button
    Friend WithEvents two As System.Windows.Forms.Label
    Friend WithEvents three As System.Windows.Forms.Label
    Friend WithEvents four As System.Windows.Forms.Label
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents segDuration As System.Windows.Forms.TextBox
    Friend WithEvents LocalBox As NETXP.Controls.XPGroupBox
    Friend WithEvents XpTaskPaneGroup1 As NETXP.Controls.TaskPane.XPTaskPaneGroup
    Friend WithEvents XpTaskPaneGroup2 As NETXP.Controls.TaskPane.XPTaskPaneGroup
    Friend WithEvents notifyBalloon As NETXP.Components.NotifyIconEx
#End Region

    ''' <summary>
    ''' This city collection and the three fields after it start as Nothing. Code that reads them
    ''' must run after they have been assigned, or it will fail with a null reference.
    ''' </summary>
    Private obsCityList As CityCollection

    Private validator As CityValidateClass
    Private regionalCities As CityCollection
    Private tCities As CityCollection

    ''' <summary>
    ''' This holds a String separate from the StatusBar control itself. It starts as Nothing, not as
    ''' an empty string.
    ''' </summary>
    Private statusBarText As String

#Region "Profile Lists"
    ''' <summary>
    ''' The profile collection starts as Nothing. The Boolean declared next starts False, as every
    ''' Boolean field here does unless it is given an initialiser.
    ''' </summary>
    Private profiles As ObjCollection
    Private cancelLBEvent As Boolean

#End Region

    ''' <summary>
    ''' No emulator window exists when the form is built. The reference stays Nothing until another
    ''' member of the class creates one.
    ''' </summary>
    Private emuWin As EmulatorWindow

#Region "Profile/Clock Variables"
    ''' <summary>
    ''' The current profile starts as Nothing. The three Boolean flags that follow default to False.
    ''' </summary>
    Private currentProfile As Profile

    Private info36 As Boolean
    Private infoLU As Boolean
    Private infoTF As Boolean

#End Region
    ''' <summary>
    ''' The active panel starts as Nothing, so code that reads it must handle the case where no
    ''' panel has yet been assigned.
    ''' </summary>
    Private activePanel As NETXP.Controls.SkinnedPanel

#Region "Preview Variables"
    ''' <summary>
    ''' False is written out here, but it is also the default for a Boolean field. The preview sound
    ''' on the next line starts as Nothing.
    ''' </summary>
    Private firstPaintPending As Boolean = False
    Private previewSong As SoundFile

#End Region
#Region "Radar Variables"
    ''' <summary>
    ''' The radar data starts as Nothing. The two Integer coordinates that follow start at 0 until
    ''' they are assigned.
    ''' </summary>
    Private radar As RadarData
    Private radarX As Integer
    Private radarY As Integer
#End Region
    ''' <summary>
    ''' These controls are declared outside the designer region, but they are still WithEvents
    ''' fields. They follow the same event-wiring rule as the controls above.
    ''' </summary>
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents duration As System.Windows.Forms.Label
    Friend WithEvents behaviorLink As NETXP.Controls.TaskPane.XPLink
    Friend WithEvents XpGroupBox6 As NETXP.Controls.XPGroupBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents btnLogo As System.Windows.Forms.Button
    Friend WithEvents startupRunCB As NETXP.Controls.XPCheckBox
    Friend WithEvents btnLogoClr As System.Windows.Forms.Button
    Friend WithEvents radioPC As System.Windows.Forms.RadioButton
    Friend WithEvents radioBC As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' Both fields use the project type WS4000.CC_City instead of a standard Windows Forms control.
    ''' Any Handles clauses bind to that type's events.
    ''' </summary>
    Friend WithEvents cc_PCity As WS4000.CC_City
    Friend WithEvents cc_BCity As WS4000.CC_City
    Friend WithEvents btnPreview As System.Windows.Forms.Button
End Class
