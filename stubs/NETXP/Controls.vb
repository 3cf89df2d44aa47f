' Stand-in for the NETXP control library (XP-style controls), which no package registry serves.
' Each control is the plain Windows Forms control it stands in for, with only the members the
' program's forms use.
Namespace NETXP.Controls
    Public Class XPGroupBox
        Inherits GroupBox
    End Class

    Public Class SkinnedPanel
        Inherits Panel
    End Class

    Public Class XPCheckBox
        Inherits CheckBox
    End Class

    Public Class XPButton
        Inherits Button
    End Class
End Namespace

Namespace NETXP.Controls.TaskPane
    ' The task pane: a scrolling strip that holds the task groups.
    Public Class XPTaskPane
        Inherits Panel
        Public Sub New()
            BackColor = Color.FromArgb(123, 162, 231)
        End Sub
    End Class

    ' A task group: a titled box whose links sit below its header.
    Public Class XPTaskPaneGroup
        Inherits Panel
        Private _special As Boolean
        Private _image As Image
        Public Sub New()
            BackColor = Color.FromArgb(214, 223, 247)
        End Sub
        Public Property SpecialTasks() As Boolean
            Get
                Return _special
            End Get
            Set(ByVal Value As Boolean)
                _special = Value
                Invalidate()
            End Set
        End Property
        Public Property Image() As Image
            Get
                Return _image
            End Get
            Set(ByVal Value As Image)
                _image = Value
                Invalidate()
            End Set
        End Property
        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim header As New Rectangle(0, 0, Width, 24)
            Dim headerBrush As Brush = IIf(_special, New SolidBrush(Color.FromArgb(33, 93, 198)), New SolidBrush(Color.White))
            Dim textBrush As Brush = IIf(_special, Brushes.White, New SolidBrush(Color.FromArgb(33, 93, 198)))
            e.Graphics.FillRectangle(headerBrush, header)
            Dim textLeft As Integer = 8
            If _image IsNot Nothing Then
                e.Graphics.DrawImage(_image, 2, 2, 20, 20)
                textLeft = 26
            End If
            e.Graphics.DrawString(Text, New Font(Font, FontStyle.Bold), textBrush, textLeft, 5)
        End Sub
    End Class

    ' A task link: a label that raises Click and shows its hot colour under the mouse.
    Public Class XPLink
        Inherits Label
        Private _hotForeColor As Color = SystemColors.HotTrack
        Private _normalForeColor As Color
        Public Property HotForeColor() As Color
            Get
                Return _hotForeColor
            End Get
            Set(ByVal Value As Color)
                _hotForeColor = Value
            End Set
        End Property
        Protected Overrides Sub OnMouseEnter(ByVal e As EventArgs)
            _normalForeColor = ForeColor
            ForeColor = _hotForeColor
            Font = New Font(Font, FontStyle.Underline)
            MyBase.OnMouseEnter(e)
        End Sub
        Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
            ForeColor = _normalForeColor
            Font = New Font(Font, FontStyle.Regular)
            MyBase.OnMouseLeave(e)
        End Sub
    End Class
End Namespace

Namespace NETXP.Components
    ' A tray icon, through Windows Forms' own NotifyIcon.
    Public Class NotifyIconEx
        Inherits System.ComponentModel.Component
        Private WithEvents tray As New NotifyIcon
        Public Event DoubleClick As EventHandler
        Public Property Icon() As Icon
            Get
                Return tray.Icon
            End Get
            Set(ByVal Value As Icon)
                tray.Icon = Value
            End Set
        End Property
        Public Property Text() As String
            Get
                Return tray.Text
            End Get
            Set(ByVal Value As String)
                tray.Text = Value
            End Set
        End Property
        Public Property Visible() As Boolean
            Get
                Return tray.Visible
            End Get
            Set(ByVal Value As Boolean)
                tray.Visible = Value
            End Set
        End Property
        Private Sub tray_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles tray.DoubleClick
            RaiseEvent DoubleClick(Me, e)
        End Sub
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then tray.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class
End Namespace
