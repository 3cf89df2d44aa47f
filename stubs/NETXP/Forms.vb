' Stand-in for the NETXP forms library: the wizard base form and the About box, which no package
' registry serves. Only the members the program's forms use.
Namespace NETXP.Forms
    ' A wizard: a title panel over a stack of pages, with Back, Next, OK and Cancel below. Next
    ' shows the next page and Back the previous; OK, shown on the last page, closes the form with
    ' DialogResult.OK and Cancel closes it with DialogResult.Cancel.
    Public Class Wizard
        Inherits Form
        Protected TitlePanel As New Panel
        Protected PageTitle As New Label
        Protected ProductLogo As New PictureBox
        Protected WizardLogo As New PictureBox
        Protected Separator As New Label
        Protected EtchedLine As New Label
        Protected LowerPanel As New Panel
        Protected WizardPages As New Panel
        Protected WithEvents BackButton As New Button
        Protected WithEvents NextButton As New Button
        Protected WithEvents OKBtn As New Button
        Protected WithEvents CancelBtn As New Button
        Private current As Integer

        Public Sub New()
            ClientSize = New Size(576, 422)
            FormBorderStyle = FormBorderStyle.FixedDialog
            TitlePanel.SetBounds(0, 0, 576, 64)
            TitlePanel.BackColor = Color.White
            PageTitle.SetBounds(16, 20, 480, 24)
            PageTitle.Font = New Font(Font.FontFamily, 12, FontStyle.Bold)
            ProductLogo.SetBounds(520, 8, 48, 48)
            WizardLogo.SetBounds(0, 0, 0, 0)
            TitlePanel.Controls.AddRange(New Control() {PageTitle, ProductLogo, WizardLogo})
            Separator.SetBounds(0, 64, 576, 2)
            Separator.BorderStyle = BorderStyle.Fixed3D
            WizardPages.SetBounds(0, 66, 576, 306)
            EtchedLine.SetBounds(0, 372, 576, 2)
            EtchedLine.BorderStyle = BorderStyle.Fixed3D
            LowerPanel.SetBounds(0, 374, 576, 48)
            BackButton.Text = "< &Back"
            NextButton.Text = "&Next >"
            OKBtn.Text = "&Finish"
            CancelBtn.Text = "Cancel"
            BackButton.SetBounds(248, 12, 75, 23)
            NextButton.SetBounds(328, 12, 75, 23)
            OKBtn.SetBounds(328, 12, 75, 23)
            CancelBtn.SetBounds(488, 12, 75, 23)
            LowerPanel.Controls.AddRange(New Control() {BackButton, NextButton, OKBtn, CancelBtn})
            Controls.AddRange(New Control() {TitlePanel, Separator, WizardPages, EtchedLine, LowerPanel})
            CancelButton = CancelBtn
        End Sub

        ' Pages come in the order they were added to WizardPages.
        Private Function pages() As Control()
            Dim list(WizardPages.Controls.Count - 1) As Control
            WizardPages.Controls.CopyTo(list, 0)
            Return list
        End Function

        Private Sub showPage(ByVal index As Integer)
            Dim all As Control() = pages()
            current = index
            For i As Integer = 0 To all.Length - 1
                RemoveHandler all(i).VisibleChanged, AddressOf pageShown
                all(i).Dock = DockStyle.Fill
                all(i).Visible = (i = index)
                AddHandler all(i).VisibleChanged, AddressOf pageShown
            Next
            BackButton.Enabled = index > 0
            NextButton.Visible = index < all.Length - 1
            OKBtn.Visible = Not NextButton.Visible
            If NextButton.Visible Then AcceptButton = NextButton Else AcceptButton = OKBtn
        End Sub

        ' A page shown by the form's own code (page.Show()) becomes the current page.
        Private Sub pageShown(ByVal sender As Object, ByVal e As EventArgs)
            Dim page As Control = CType(sender, Control)
            If page.Visible Then showPage(WizardPages.Controls.GetChildIndex(page))
        End Sub

        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            showPage(0)
            MyBase.OnLoad(e)
        End Sub

        Private Sub BackButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BackButton.Click
            showPage(current - 1)
        End Sub

        Private Sub NextButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles NextButton.Click
            showPage(current + 1)
        End Sub

        Private Sub OKBtn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OKBtn.Click
            DialogResult = DialogResult.OK
            Close()
        End Sub

        Private Sub CancelBtn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CancelBtn.Click
            DialogResult = DialogResult.Cancel
            Close()
        End Sub
    End Class
End Namespace

Namespace NETXP.Forms
    ' An About box: the product's title, name, edition, version and description, its company and
    ' copyright, and three links (look for updates, order online, product information).
    Public Class About
        Inherits Form
        Public BigTitle As New Label
        Public AppName As New Label
        Public ProdEdition As New Label
        Public ProdVer As New Label
        Public AppDesc As New Label
        Public Company As New Label
        Public CopyrightLabel As New Label
        Public LicToLabel As New Label
        Public LicTo As New Label
        Public SerialNo As New Label
        Public LookForUpdatesLink As New NETXP.Controls.TaskPane.XPLink
        Public OrderOnlineLink As New NETXP.Controls.TaskPane.XPLink
        Public ProdInfoLink As New NETXP.Controls.TaskPane.XPLink
        Private WithEvents closeButton As New Button

        Public Sub New()
            ClientSize = New Size(420, 360)
            FormBorderStyle = FormBorderStyle.FixedDialog
            MaximizeBox = False
            MinimizeBox = False
            BigTitle.Font = New Font(Font.FontFamily, 12, FontStyle.Bold)
            AppName.Font = New Font(Font, FontStyle.Bold)
            LicToLabel.Text = "Licensed to:"
            LookForUpdatesLink.Text = "Look for updates"
            OrderOnlineLink.Text = "Order online"
            ProdInfoLink.Text = "Product information"
            closeButton.Text = "OK"
            Dim rows As Control() = {BigTitle, AppName, ProdEdition, ProdVer, AppDesc, Company, CopyrightLabel, _
                LicToLabel, LicTo, SerialNo, LookForUpdatesLink, OrderOnlineLink, ProdInfoLink}
            Dim y As Integer = 12
            For Each row As Control In rows
                row.SetBounds(16, y, 390, IIf(row Is AppDesc, 36, 20))
                y += row.Height + 2
            Next
            For Each link As Control In New Control() {LookForUpdatesLink, OrderOnlineLink, ProdInfoLink}
                link.ForeColor = SystemColors.HotTrack
                link.Cursor = Cursors.Hand
            Next
            closeButton.SetBounds(330, 326, 75, 23)
            Controls.AddRange(rows)
            Controls.Add(closeButton)
            AcceptButton = closeButton
        End Sub

        Private Sub closeButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles closeButton.Click
            Close()
        End Sub
    End Class
End Namespace
