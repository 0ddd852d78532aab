<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEnvironment
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents txtEnvironment As System.Windows.Forms.TextBox
    Friend WithEvents miSaveEnvironment As System.Windows.Forms.MenuItem
    Friend WithEvents miSend As System.Windows.Forms.MenuItem
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.miSaveEnvironment = New System.Windows.Forms.MenuItem
        Me.miSend = New System.Windows.Forms.MenuItem
        Me.txtEnvironment = New System.Windows.Forms.TextBox
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.Add(Me.miSaveEnvironment)
        Me.MainMenu1.MenuItems.Add(Me.miSend)
        '
        'miSaveEnvironment
        '
        Me.miSaveEnvironment.Text = "Sauver"
        '
        'miSend
        '
        Me.miSend.Text = "Envoyer"
        '
        'txtEnvironment
        '
        Me.txtEnvironment.BackColor = System.Drawing.Color.White
        Me.txtEnvironment.ForeColor = System.Drawing.Color.Black
        Me.txtEnvironment.Location = New System.Drawing.Point(0, 0)
        Me.txtEnvironment.Multiline = True
        Me.txtEnvironment.ReadOnly = True
        Me.txtEnvironment.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtEnvironment.Size = New System.Drawing.Size(240, 268)
        Me.txtEnvironment.Text = "Environnement"
        Me.txtEnvironment.WordWrap = False
        '
        'frmEnvironment
        '
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.txtEnvironment)
        Me.Menu = Me.MainMenu1
        Me.Text = "CRFV : Environnement"

    End Sub
End Class
