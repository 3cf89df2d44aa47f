''' <summary>
''' Shows a map image in one of two modes, and the constructor chosen sets the mode. The first
''' constructor sets placement mode: a label follows the cursor until a click pins it, and closing
''' the form writes the pinned position back to the city. The other constructors leave cityLoc
''' False, which gives a fixed-size rectangle that tracks the cursor; a right click records its
''' corner in X and Y and closes the form. setBackground must be called before any mouse or paint
''' event, because those handlers read BackgroundImage.
''' </summary>
Public Class RegionalMap

    Public Sub New(ByVal wImg As Image, ByRef city As CityClass, ByRef cities As CityCollection)
        MyBase.New()

        ' Only this constructor turns on placement mode; the others leave cityLoc False and get
        ' the rectangle behaviour.
        cityLoc = True

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' wBox marks where the city will go; it stays hidden while following the cursor, and its
        ' location becomes the city's coordinates on close.
        wBox = New PictureBox
        wBox.Width = 80
        wBox.Height = 80
        wBox.Parent = Me
        wBox.Visible = False
        wBox.Image = wImg

        Me.city = city
        Me.cities = cities

        ' Creates one hidden box for each existing city, placed at that city's stored X and Y;
        ' ReDim to cities.last gives indices 0 through last, matching getCity(i).
        If Not cities.isEmpty Then
            ReDim cityBoxes(cities.last)
            For i As Integer = 0 To cities.last
                cityBoxes(i) = New PictureBox
                cityBoxes(i).Visible = False
                cityBoxes(i).Parent = Me
                cityBoxes(i).Location = New Point(cities.getCity(i).X, cities.getCity(i).Y)
                cityBoxes(i).Image = wImg
                cityBoxes(i).Width = 80
                cityBoxes(i).Height = 80
            Next
        End If

        'Add any initialization after the InitializeComponent() call

    End Sub

    Public Sub New(ByVal radar As Boolean)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        Me.radar = radar
        ' A value of -1 means no region has been chosen yet; a right click replaces both with the
        ' rectangle's corner.
        X = -1
        Y = -1

        ' The rectangle size is fixed by mode: 550 by 340 for radar, 330 by 160 otherwise.
        If radar Then
            rect = New Rectangle(0, 0, 550, 340)
        Else
            rect = New Rectangle(0, 0, 330, 160)
        End If

        'Add any initialization after the InitializeComponent() call

    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private city As CityClass
    Private cities As CityCollection
    Private radar As Boolean

    Public X As Integer
    Public Y As Integer

    Private p As New Pen(Color.White, 2)
    Private rect As Rectangle
    Private cityBoxes() As PictureBox
    Private wBox As PictureBox
    ''' <summary>
    ''' bckImage is a separate copy, so the clean map can be restored after labels are drawn into
    ''' BackgroundImage.
    ''' </summary>
    Public Sub setBackground(ByVal img As Image)
        bckImage = New Bitmap(img)
        Me.BackgroundImage = img
        Me.Width = img.Width + 6
        Me.Height = img.Height + 25
    End Sub

    Private bckImage As Image
    Private holdCity As Boolean = False
    Private cityLoc As Boolean
    Private Sub RegionalMap_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        If cityLoc Then
            If Not holdCity Then
                wBox.Location = New Point(e.X + 15, e.Y + 15)
                wBox.Invalidate()
                Me.Invalidate()
            End If
        Else
            ' Centres the rectangle on the cursor, then clamps it inside the image. Example: radar
            ' rect, image 800 wide, cursor X 700 gives 700-275=425, but 700+275 exceeds 800, so
            ' newX becomes 250; cursor X 100 gives -175, clamped to 0.
            Dim newX As Integer = CInt(e.X - (rect.Width / 2))
            Dim newY As Integer = CInt(e.Y - (rect.Height / 2))
            If newX < 0 Then newX = 0
            If e.X + (rect.Width / 2) > Me.BackgroundImage.Width Then
                newX = Me.BackgroundImage.Width - rect.Width
            End If
            If newY < 0 Then newY = 0
            If e.Y + rect.Height / 2 > Me.BackgroundImage.Height Then
                newY = Me.BackgroundImage.Height - rect.Height
            End If
            rect.X = newX
            rect.Y = newY
            Me.Invalidate()
        End If
    End Sub

    ''' <summary>
    ''' With paint True the text is drawn on the form surface as a moving preview; with False it is
    ''' drawn into BackgroundImage so it stays. The name is centred 7 pixels right of the box's left
    ''' edge, 34 pixels above it; "75" is right-aligned to end 5 pixels right of that edge.
    ''' </summary>
    Private Sub drawCity(ByRef theCity As CityClass, ByRef box As PictureBox, ByVal paint As Boolean)
        Dim g As Graphics
        If paint Then
            g = Me.CreateGraphics()
        Else
            g = Graphics.FromImage(Me.BackgroundImage)
        End If
        Dim s As New StringFormat
        Dim nameFont As New Font("4000 Condensed", 29, FontStyle.Regular), tempFont As New Font("4000 Tall Compressed", 35, FontStyle.Regular)
        s.Alignment = StringAlignment.Center
        Startup.drawText(g, theCity.getName, nameFont, _
            New RectangleF(box.Location.X - 393, box.Location.Y - 34, 800, 40), Brushes.White, s, False, False)


        s.Alignment = StringAlignment.Far
        Startup.drawText(g, "75", tempFont, _
            New RectangleF(box.Location.X - 195, box.Location.Y + 4, 200, 90), Brushes.Yellow, s, False, False)
        g.Dispose()
        s.Dispose()
        nameFont.Dispose()
        tempFont.Dispose()


    End Sub

    ''' <summary>
    ''' In placement mode the label is redrawn at the marker on every paint; otherwise only the
    ''' rectangle outline is drawn.
    ''' </summary>
    Private Sub RegionalMap_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        If cityLoc Then
            drawCity(city, wBox, True)
            If holdCity Then Exit Sub
        Else
            e.Graphics.DrawRectangle(p, rect)
        End If
    End Sub

    ''' <summary>
    ''' The first pass draws every other city's label into the background; the second refreshes each
    ''' box from the background only after all labels are in place.
    ''' </summary>
    Private Sub redrawCities(ByVal visible As Boolean)
        If Not cityBoxes Is Nothing Then
            For i As Integer = 0 To cityBoxes.GetUpperBound(0)
                If Not cityBoxes(i) Is Nothing Then
                    cityBoxes(i).Visible = visible
                    If visible Then
                        drawCity(cities.getCity(i), cityBoxes(i), False)
                    End If
                End If
            Next
            For i As Integer = 0 To cityBoxes.GetUpperBound(0)
                If Not cityBoxes(i) Is Nothing Then
                    Startup.repaintBox(cityBoxes(i), Me.BackgroundImage)
                End If
            Next

        End If
    End Sub

    Private Sub RegionalMap_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown

        If cityLoc Then
            If wBox.BackgroundImage Is Nothing Then
                wBox.BackgroundImage = New Bitmap(wBox.Width, wBox.Height)
            End If
            ' Each click toggles between pinned and following. Pinning draws all labels into the
            ' background and fills wBox with the patch of map beneath it; unpinning restores the
            ' clean map from bckImage.
            holdCity = Not holdCity
            drawCity(city, wBox, False)
            redrawCities(holdCity)
            If holdCity Then
                Dim g As Graphics = Graphics.FromImage(wBox.BackgroundImage)
                g.DrawImage(Me.BackgroundImage, New Rectangle(0, 0, wBox.Width, wBox.Height), New Rectangle( _
                    wBox.Location.X, wBox.Location.Y, wBox.Width, wBox.Height), GraphicsUnit.Pixel)
                g.Dispose()
                Me.Invalidate()
            Else
                Me.BackgroundImage = New Bitmap(bckImage)
            End If
            wBox.Visible = holdCity

        Else


            ' A right click freezes the selection: it records the corner, turns the outline red,
            ' disables the form and lets Timer1 close it.
            If e.Button = MouseButtons.Right Then
                Timer1.Enabled = True
                Timer1.Start()
                X = rect.X
                Y = rect.Y
                p.Color = Color.Red
                Me.Enabled = False
                Me.Invalidate()
            End If
        End If
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        ' Mono ignores Close on a disabled window, so the frozen form is enabled again first.
        Me.Enabled = True
        Me.Close()

    End Sub

    Private Sub RegionalMap_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' In placement mode the form refuses to close until the marker is pinned; once it is
        ' pinned, the marker's position is written back to the city.
        If cityLoc Then
            If Not holdCity Then
                MessageBox.Show("You have to set this city's position before you close this window.", "City location not set", MessageBoxButtons.OK, MessageBoxIcon.Error)
                e.Cancel = True
            Else
                city.X = wBox.Location.X
                city.Y = wBox.Location.Y
            End If
        End If
    End Sub

    Private Sub RegionalMap_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
