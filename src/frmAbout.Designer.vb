Partial Class frmAbout
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents miOK As System.Windows.Forms.MenuItem
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents lblEnvir As System.Windows.Forms.Label
    Friend WithEvents lblHomePage As System.Windows.Forms.Label
    Friend WithEvents lblMail As System.Windows.Forms.Label

    Private Sub InitializeComponent()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.miOK = New System.Windows.Forms.MenuItem
        Me.lblName = New System.Windows.Forms.Label
        Me.lblVersion = New System.Windows.Forms.Label
        Me.lblEnvir = New System.Windows.Forms.Label
        Me.lblHomePage = New System.Windows.Forms.Label
        Me.lblMail = New System.Windows.Forms.Label
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.Add(Me.miOK)
        '
        'miOK
        '
        Me.miOK.Text = "OK"
        '
        'lblName
        '
        Me.lblName.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblName.Location = New System.Drawing.Point(0, 8)
        Me.lblName.Size = New System.Drawing.Size(240, 24)
        Me.lblName.Text = "GarroNo"
        Me.lblName.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblVersion
        '
        Me.lblVersion.Location = New System.Drawing.Point(0, 36)
        Me.lblVersion.Size = New System.Drawing.Size(240, 16)
        Me.lblVersion.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblEnvir
        '
        Me.lblEnvir.Location = New System.Drawing.Point(8, 60)
        Me.lblEnvir.Size = New System.Drawing.Size(224, 64)
        '
        'lblHomePage
        '
        Me.lblHomePage.Location = New System.Drawing.Point(0, 136)
        Me.lblHomePage.Size = New System.Drawing.Size(240, 16)
        Me.lblHomePage.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblMail
        '
        Me.lblMail.Location = New System.Drawing.Point(0, 156)
        Me.lblMail.Size = New System.Drawing.Size(240, 16)
        Me.lblMail.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'frmAbout
        '
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.lblEnvir)
        Me.Controls.Add(Me.lblHomePage)
        Me.Controls.Add(Me.lblMail)
        Me.MaximizeBox = False
        Me.Menu = Me.MainMenu1
        Me.MinimizeBox = False
        Me.Text = "A propos"

    End Sub

End Class
