Partial Class frmParams
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents miReload As System.Windows.Forms.MenuItem
    Friend WithEvents miDefault As System.Windows.Forms.MenuItem
    Friend WithEvents miHelp As System.Windows.Forms.MenuItem
    Friend WithEvents pnlForm As System.Windows.Forms.Panel
    Friend WithEvents btnScroll As System.Windows.Forms.Button
    Friend WithEvents lblQuit As System.Windows.Forms.Label
    Friend WithEvents lblJoursTravailles As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents cboStartHolidays As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents txtExportName As System.Windows.Forms.TextBox
    Friend WithEvents txtApresMidi As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents chkQuit As System.Windows.Forms.CheckBox
    Friend WithEvents nudPeriodMax As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudPeriodMin As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkDisplayBalances As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblDisplayBalances As System.Windows.Forms.Label
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.miReload = New System.Windows.Forms.MenuItem
        Me.miDefault = New System.Windows.Forms.MenuItem
        Me.miHelp = New System.Windows.Forms.MenuItem
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel
        Me.pnlForm = New System.Windows.Forms.Panel
        Me.btnScroll = New System.Windows.Forms.Button
        Me.lblQuit = New System.Windows.Forms.Label
        Me.lblJoursTravailles = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.cboStartHolidays = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtExportName = New System.Windows.Forms.TextBox
        Me.txtApresMidi = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.chkQuit = New System.Windows.Forms.CheckBox
        Me.nudPeriodMax = New System.Windows.Forms.NumericUpDown
        Me.nudPeriodMin = New System.Windows.Forms.NumericUpDown
        Me.chkDisplayBalances = New System.Windows.Forms.CheckBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblDisplayBalances = New System.Windows.Forms.Label
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.Add(Me.miReload)
        Me.MainMenu1.MenuItems.Add(Me.miDefault)
        Me.MainMenu1.MenuItems.Add(Me.miHelp)
        '
        'miReload
        '
        Me.miReload.Text = "Relire"
        '
        'miDefault
        '
        Me.miDefault.Text = "Défauts"
        '
        'miHelp
        '
        Me.miHelp.Text = " ? "
        '
        'pnlForm
        '
        Me.pnlForm.Controls.Add(Me.btnScroll)
        Me.pnlForm.Controls.Add(Me.lblQuit)
        Me.pnlForm.Controls.Add(Me.lblJoursTravailles)
        Me.pnlForm.Controls.Add(Me.Label19)
        Me.pnlForm.Controls.Add(Me.cboStartHolidays)
        Me.pnlForm.Controls.Add(Me.Label2)
        Me.pnlForm.Controls.Add(Me.txtExportName)
        Me.pnlForm.Controls.Add(Me.txtApresMidi)
        Me.pnlForm.Controls.Add(Me.Label6)
        Me.pnlForm.Controls.Add(Me.Label15)
        Me.pnlForm.Controls.Add(Me.Label3)
        Me.pnlForm.Controls.Add(Me.Label5)
        Me.pnlForm.Controls.Add(Me.Label4)
        Me.pnlForm.Controls.Add(Me.chkQuit)
        Me.pnlForm.Controls.Add(Me.nudPeriodMax)
        Me.pnlForm.Controls.Add(Me.nudPeriodMin)
        Me.pnlForm.Controls.Add(Me.chkDisplayBalances)
        Me.pnlForm.Controls.Add(Me.Label1)
        Me.pnlForm.Controls.Add(Me.lblDisplayBalances)
        Me.pnlForm.Location = New System.Drawing.Point(0, 0)
        Me.pnlForm.Size = New System.Drawing.Size(240, 182)
        '
        'btnScroll
        '
        Me.btnScroll.BackColor = System.Drawing.Color.Red
        Me.btnScroll.Location = New System.Drawing.Point(226, 0)
        Me.btnScroll.Size = New System.Drawing.Size(10, 20)
        Me.btnScroll.Visible = False
        '
        'lblQuit
        '
        Me.lblQuit.Location = New System.Drawing.Point(6, 165)
        Me.lblQuit.Size = New System.Drawing.Size(200, 16)
        Me.lblQuit.Text = "Quitter quand minimisé"
        '
        'lblJoursTravailles
        '
        Me.lblJoursTravailles.Location = New System.Drawing.Point(6, 4)
        Me.lblJoursTravailles.Size = New System.Drawing.Size(90, 16)
        Me.lblJoursTravailles.Text = "Jours travaillés"
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(6, 50)
        Me.Label19.Size = New System.Drawing.Size(88, 16)
        Me.Label19.Text = "Fichier exporté"
        '
        'cboStartHolidays
        '
        Me.cboStartHolidays.Location = New System.Drawing.Point(120, 117)
        Me.cboStartHolidays.Size = New System.Drawing.Size(110, 22)
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(70, 96)
        Me.Label2.Size = New System.Drawing.Size(72, 16)
        Me.Label2.Text = "Report"
        '
        'txtExportName
        '
        Me.txtExportName.Location = New System.Drawing.Point(94, 49)
        Me.txtExportName.Size = New System.Drawing.Size(136, 21)
        Me.txtExportName.Text = "Congés-%A[.Détails].csv"
        '
        'txtApresMidi
        '
        Me.txtApresMidi.Location = New System.Drawing.Point(190, 25)
        Me.txtApresMidi.Size = New System.Drawing.Size(40, 21)
        Me.txtApresMidi.Text = "14:00"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(70, 73)
        Me.Label6.Size = New System.Drawing.Size(72, 16)
        Me.Label6.Text = "Anticipation"
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(6, 27)
        Me.Label15.Size = New System.Drawing.Size(146, 16)
        Me.Label15.Text = "L'après-midi commence à"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(6, 119)
        Me.Label3.Size = New System.Drawing.Size(112, 16)
        Me.Label3.Text = "Début de vacances"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(202, 96)
        Me.Label5.Size = New System.Drawing.Size(28, 16)
        Me.Label5.Text = "mois"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(202, 73)
        Me.Label4.Size = New System.Drawing.Size(28, 16)
        Me.Label4.Text = "mois"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'chkQuit
        '
        Me.chkQuit.Location = New System.Drawing.Point(214, 165)
        Me.chkQuit.Size = New System.Drawing.Size(16, 16)
        '
        'nudPeriodMax
        '
        Me.nudPeriodMax.Location = New System.Drawing.Point(142, 94)
        Me.nudPeriodMax.Maximum = New Decimal(New Integer() {12, 0, 0, 0})
        Me.nudPeriodMax.Size = New System.Drawing.Size(56, 22)
        '
        'nudPeriodMin
        '
        Me.nudPeriodMin.Location = New System.Drawing.Point(142, 71)
        Me.nudPeriodMin.Maximum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.nudPeriodMin.Minimum = New Decimal(New Integer() {12, 0, 0, -2147483648})
        Me.nudPeriodMin.Size = New System.Drawing.Size(56, 22)
        '
        'chkDisplayBalances
        '
        Me.chkDisplayBalances.Enabled = False
        Me.chkDisplayBalances.Location = New System.Drawing.Point(214, 142)
        Me.chkDisplayBalances.Size = New System.Drawing.Size(16, 16)
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(6, 84)
        Me.Label1.Size = New System.Drawing.Size(64, 16)
        Me.Label1.Text = "Recherche"
        '
        'lblDisplayBalances
        '
        Me.lblDisplayBalances.Enabled = False
        Me.lblDisplayBalances.Location = New System.Drawing.Point(6, 142)
        Me.lblDisplayBalances.Size = New System.Drawing.Size(200, 16)
        Me.lblDisplayBalances.Text = "Affichage des soldes"
        '
        'frmParams
        '
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.pnlForm)
        Me.Menu = Me.MainMenu1
        Me.Text = "CRFV : Paramètres"
    End Sub
End Class
