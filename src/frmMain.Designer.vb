Partial Public Class frmMain

    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.pnlForm = New System.Windows.Forms.Panel
        Me.btnScroll = New System.Windows.Forms.Button
        Me.picRefresh = New System.Windows.Forms.PictureBox
        Me.lblPostpone = New System.Windows.Forms.Label
        Me.cboPostpone = New System.Windows.Forms.ComboBox
        Me.butCurrentDate = New System.Windows.Forms.Button
        Me.dudMonth = New System.Windows.Forms.DomainUpDown
        Me.cmMonths = New System.Windows.Forms.ContextMenu
        Me.lblActionRange = New System.Windows.Forms.Label
        Me.cboAction = New System.Windows.Forms.ComboBox
        Me.nudYear = New System.Windows.Forms.NumericUpDown
        Me.cmLandscape = New System.Windows.Forms.ContextMenu
        Me.miFile1 = New System.Windows.Forms.MenuItem
        Me.miOptionsDefault1 = New System.Windows.Forms.MenuItem
        Me.miOptionsReload1 = New System.Windows.Forms.MenuItem
        Me.miOptionsReload_1 = New System.Windows.Forms.MenuItem
        Me.miOptionsSave1 = New System.Windows.Forms.MenuItem
        Me.miFileSeparator1 = New System.Windows.Forms.MenuItem
        Me.miQuit1 = New System.Windows.Forms.MenuItem
        Me.miLists1 = New System.Windows.Forms.MenuItem
        Me.miCumuls1 = New System.Windows.Forms.MenuItem
        Me.miFerie1 = New System.Windows.Forms.MenuItem
        Me.miHolidays1 = New System.Windows.Forms.MenuItem
        Me.miOptions1 = New System.Windows.Forms.MenuItem
        Me.miParams1 = New System.Windows.Forms.MenuItem
        Me.miTypes1 = New System.Windows.Forms.MenuItem
        Me.miQuestion1 = New System.Windows.Forms.MenuItem
        Me.miAbout1 = New System.Windows.Forms.MenuItem
        Me.miEnvironment1 = New System.Windows.Forms.MenuItem
        Me.miHelp1 = New System.Windows.Forms.MenuItem
        Me.miHelpSeparator1 = New System.Windows.Forms.MenuItem
        Me.miRegister1 = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.miScroll = New System.Windows.Forms.MenuItem
        Me.miParams = New System.Windows.Forms.MenuItem
        Me.miOptions = New System.Windows.Forms.MenuItem
        Me.miTypes = New System.Windows.Forms.MenuItem
        Me.miAbout = New System.Windows.Forms.MenuItem
        Me.miHelp = New System.Windows.Forms.MenuItem
        Me.miQuestion = New System.Windows.Forms.MenuItem
        Me.miEnvironment = New System.Windows.Forms.MenuItem
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.miFile = New System.Windows.Forms.MenuItem
        Me.miOptionsDefault = New System.Windows.Forms.MenuItem
        Me.miOptionsReload = New System.Windows.Forms.MenuItem
        Me.miOptionsReload_ = New System.Windows.Forms.MenuItem
        Me.miOptionsSave = New System.Windows.Forms.MenuItem
        Me.miFileSeparator = New System.Windows.Forms.MenuItem
        Me.miQuit = New System.Windows.Forms.MenuItem
        Me.miLists = New System.Windows.Forms.MenuItem
        Me.miCumuls = New System.Windows.Forms.MenuItem
        Me.miFerie = New System.Windows.Forms.MenuItem
        Me.miHolidays = New System.Windows.Forms.MenuItem
        Me.cmHolidays = New System.Windows.Forms.ContextMenu
        '
        'pnlForm
        '
        Me.pnlForm.BackColor = System.Drawing.Color.Transparent
        Me.pnlForm.Controls.Add(Me.btnScroll)
        Me.pnlForm.Controls.Add(Me.picRefresh)
        Me.pnlForm.Controls.Add(Me.lblPostpone)
        Me.pnlForm.Controls.Add(Me.cboPostpone)
        Me.pnlForm.Controls.Add(Me.butCurrentDate)
        Me.pnlForm.Controls.Add(Me.dudMonth)
        Me.pnlForm.Controls.Add(Me.lblActionRange)
        Me.pnlForm.Controls.Add(Me.cboAction)
        Me.pnlForm.Controls.Add(Me.nudYear)
        Me.pnlForm.Location = New System.Drawing.Point(0, 0)
        Me.pnlForm.Size = New System.Drawing.Size(240, 268)
        '
        'btnScroll
        '
        Me.btnScroll.BackColor = System.Drawing.Color.Red
        Me.btnScroll.Location = New System.Drawing.Point(236, 156)
        Me.btnScroll.Size = New System.Drawing.Size(4, 24)
        Me.btnScroll.Visible = False
        '
        'picRefresh
        '
        Me.picRefresh.Image = CType(resources.GetObject("picRefresh.Image"), System.Drawing.Image)
        Me.picRefresh.Location = New System.Drawing.Point(0, -2)
        Me.picRefresh.Size = New System.Drawing.Size(16, 16)
        '
        'lblPostpone
        '
        Me.lblPostpone.Location = New System.Drawing.Point(152, 216)
        Me.lblPostpone.Size = New System.Drawing.Size(36, 16)
        Me.lblPostpone.Text = "Affect"
        Me.lblPostpone.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboPostpone
        '
        Me.cboPostpone.Location = New System.Drawing.Point(190, 214)
        Me.cboPostpone.Size = New System.Drawing.Size(48, 22)
        '
        'butCurrentDate
        '
        Me.butCurrentDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.butCurrentDate.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.butCurrentDate.Location = New System.Drawing.Point(216, 180)
        Me.butCurrentDate.Size = New System.Drawing.Size(22, 22)
        Me.butCurrentDate.Text = "!"
        '
        'dudMonth
        '
        Me.dudMonth.ContextMenu = Me.cmMonths
        Me.dudMonth.Location = New System.Drawing.Point(82, 180)
        Me.dudMonth.ReadOnly = True
        Me.dudMonth.Size = New System.Drawing.Size(72, 22)
        Me.dudMonth.Text = "septembre"
        '
        'lblActionRange
        '
        Me.lblActionRange.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Regular)
        Me.lblActionRange.Location = New System.Drawing.Point(0, 238)
        Me.lblActionRange.Size = New System.Drawing.Size(232, 32)
        Me.lblActionRange.Text = "Ajout... du ..."
        '
        'cboAction
        '
        Me.cboAction.Location = New System.Drawing.Point(0, 214)
        Me.cboAction.Size = New System.Drawing.Size(150, 22)
        '
        'nudYear
        '
        Me.nudYear.Location = New System.Drawing.Point(151, 180)
        Me.nudYear.Maximum = New Decimal(New Integer() {2100, 0, 0, 0})
        Me.nudYear.Minimum = New Decimal(New Integer() {1990, 0, 0, 0})
        Me.nudYear.ReadOnly = True
        Me.nudYear.Size = New System.Drawing.Size(66, 22)
        Me.nudYear.Value = New Decimal(New Integer() {1990, 0, 0, 0})
        '
        'cmLandscape
        '
        Me.cmLandscape.MenuItems.Add(Me.miFile1)
        Me.cmLandscape.MenuItems.Add(Me.miLists1)
        Me.cmLandscape.MenuItems.Add(Me.miOptions1)
        Me.cmLandscape.MenuItems.Add(Me.miQuestion1)
        Me.cmLandscape.MenuItems.Add(Me.MenuItem2)
        Me.cmLandscape.MenuItems.Add(Me.miScroll)
        '
        'miFile1
        '
        Me.miFile1.MenuItems.Add(Me.miOptionsDefault1)
        Me.miFile1.MenuItems.Add(Me.miOptionsReload1)
        Me.miFile1.MenuItems.Add(Me.miOptionsReload_1)
        Me.miFile1.MenuItems.Add(Me.miOptionsSave1)
        Me.miFile1.MenuItems.Add(Me.miFileSeparator1)
        Me.miFile1.MenuItems.Add(Me.miQuit1)
        Me.miFile1.Text = "Fichier"
        '
        'miOptionsDefault1
        '
        Me.miOptionsDefault1.Text = "Options par défaut"
        '
        'miOptionsReload1
        '
        Me.miOptionsReload1.Text = "Recharger Options"
        '
        'miOptionsReload_1
        '
        Me.miOptionsReload_1.Text = "Recharger Options-1"
        '
        'miOptionsSave1
        '
        Me.miOptionsSave1.Text = "Sauver Options"
        '
        'miFileSeparator1
        '
        Me.miFileSeparator1.Text = "-"
        '
        'miQuit1
        '
        Me.miQuit1.Text = "Quitter"
        '
        'miLists1
        '
        Me.miLists1.MenuItems.Add(Me.miCumuls1)
        Me.miLists1.MenuItems.Add(Me.miFerie1)
        Me.miLists1.MenuItems.Add(Me.miHolidays1)
        Me.miLists1.Text = "Listes"
        '
        'miCumuls1
        '
        Me.miCumuls1.Text = "Cumuls"
        '
        'miFerie1
        '
        Me.miFerie1.Text = "Jours Féries"
        '
        'miHolidays1
        '
        Me.miHolidays1.Text = "Vacances Scolaires"
        '
        'miOptions1
        '
        Me.miOptions1.MenuItems.Add(Me.miParams1)
        Me.miOptions1.MenuItems.Add(Me.miTypes1)
        Me.miOptions1.Text = "Options"
        '
        'miParams1
        '
        Me.miParams1.Text = "Paramètres"
        '
        'miTypes1
        '
        Me.miTypes1.Text = "Types"
        '
        'miQuestion1
        '
        Me.miQuestion1.MenuItems.Add(Me.miAbout1)
        Me.miQuestion1.MenuItems.Add(Me.miEnvironment1)
        Me.miQuestion1.MenuItems.Add(Me.miHelp1)
        Me.miQuestion1.MenuItems.Add(Me.miHelpSeparator1)
        Me.miQuestion1.MenuItems.Add(Me.miRegister1)
        Me.miQuestion1.Text = "?"
        '
        'miAbout1
        '
        Me.miAbout1.Text = "A Propos"
        '
        'miEnvironment1
        '
        Me.miEnvironment1.Text = "Environnement"
        '
        'miHelp1
        '
        Me.miHelp1.Text = "Aide"
        '
        'miHelpSeparator1
        '
        Me.miHelpSeparator1.Text = "-"
        '
        'miRegister1
        '
        Me.miRegister1.Text = "Enregistrement"
        '
        'MenuItem2
        '
        Me.MenuItem2.Text = "-"
        '
        'miScroll
        '
        Me.miScroll.Text = "Défilement"
        '
        'miParams
        '
        Me.miParams.Text = "Paramètres"
        '
        'miOptions
        '
        Me.miOptions.MenuItems.Add(Me.miParams)
        Me.miOptions.MenuItems.Add(Me.miTypes)
        Me.miOptions.Text = "Options"
        '
        'miTypes
        '
        Me.miTypes.Text = "Types"
        '
        'miAbout
        '
        Me.miAbout.Text = "A propos"
        '
        'miHelp
        '
        Me.miHelp.Text = "Aide"
        '
        'miQuestion
        '
        Me.miQuestion.MenuItems.Add(Me.miAbout)
        Me.miQuestion.MenuItems.Add(Me.miEnvironment)
        Me.miQuestion.MenuItems.Add(Me.miHelp)
        Me.miQuestion.Text = " ? "
        '
        'miEnvironment
        '
        Me.miEnvironment.Text = "Environnement"
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.Add(Me.miFile)
        Me.MainMenu1.MenuItems.Add(Me.miLists)
        Me.MainMenu1.MenuItems.Add(Me.miOptions)
        Me.MainMenu1.MenuItems.Add(Me.miQuestion)
        '
        'miFile
        '
        Me.miFile.MenuItems.Add(Me.miOptionsDefault)
        Me.miFile.MenuItems.Add(Me.miOptionsReload)
        Me.miFile.MenuItems.Add(Me.miOptionsReload_)
        Me.miFile.MenuItems.Add(Me.miOptionsSave)
        Me.miFile.MenuItems.Add(Me.miFileSeparator)
        Me.miFile.MenuItems.Add(Me.miQuit)
        Me.miFile.Text = "Fichier"
        '
        'miOptionsDefault
        '
        Me.miOptionsDefault.Text = "Options par défaut"
        '
        'miOptionsReload
        '
        Me.miOptionsReload.Text = "Recharger Options"
        '
        'miOptionsReload_
        '
        Me.miOptionsReload_.Text = "Recharger Options-1"
        '
        'miOptionsSave
        '
        Me.miOptionsSave.Text = "Sauver Options"
        '
        'miFileSeparator
        '
        Me.miFileSeparator.Text = "-"
        '
        'miQuit
        '
        Me.miQuit.Text = "Quitter"
        '
        'miLists
        '
        Me.miLists.MenuItems.Add(Me.miCumuls)
        Me.miLists.MenuItems.Add(Me.miFerie)
        Me.miLists.MenuItems.Add(Me.miHolidays)
        Me.miLists.Text = "Listes"
        '
        'miCumuls
        '
        Me.miCumuls.Text = "Cumuls"
        '
        'miFerie
        '
        Me.miFerie.Text = "Jours Fériés"
        '
        'miHolidays
        '
        Me.miHolidays.Text = "Vacances Scolaires"
        '
        'frmMain
        '
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.pnlForm)
        Me.MaximizeBox = False
        Me.Menu = Me.MainMenu1
        Me.Text = "Congés, RTT,..."

    End Sub

    Friend WithEvents cmHolidays As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents miEnvironment1 As System.Windows.Forms.MenuItem
    Friend WithEvents miQuit As System.Windows.Forms.MenuItem
    Friend WithEvents miOptionsDefault As System.Windows.Forms.MenuItem
    Friend WithEvents miEnvironment As System.Windows.Forms.MenuItem
    Friend WithEvents miHolidays As System.Windows.Forms.MenuItem
    Friend WithEvents miFerie As System.Windows.Forms.MenuItem
    Friend WithEvents miCumuls As System.Windows.Forms.MenuItem
    Friend WithEvents miOptionsReload_ As System.Windows.Forms.MenuItem
    Friend WithEvents butCurrentDate As System.Windows.Forms.Button
    Friend WithEvents miLists As System.Windows.Forms.MenuItem
    Friend WithEvents miFileSeparator As System.Windows.Forms.MenuItem
    Friend WithEvents miOptionsReload_1 As System.Windows.Forms.MenuItem
    Friend WithEvents miHelpSeparator1 As System.Windows.Forms.MenuItem
    Friend WithEvents miOptionsReload As System.Windows.Forms.MenuItem
    Friend WithEvents miHelp As System.Windows.Forms.MenuItem
    Friend WithEvents miCumuls1 As System.Windows.Forms.MenuItem
    Friend WithEvents miFile As System.Windows.Forms.MenuItem
    Friend WithEvents miFile1 As System.Windows.Forms.MenuItem
    Friend WithEvents miFileSeparator1 As System.Windows.Forms.MenuItem
    Friend WithEvents miFerie1 As System.Windows.Forms.MenuItem
    Friend WithEvents miRegister1 As System.Windows.Forms.MenuItem
    Friend WithEvents miHolidays1 As System.Windows.Forms.MenuItem
    Friend WithEvents nudYear As System.Windows.Forms.NumericUpDown
    Friend WithEvents miAbout1 As System.Windows.Forms.MenuItem
    Friend WithEvents miHelp1 As System.Windows.Forms.MenuItem
    Friend WithEvents miQuestion1 As System.Windows.Forms.MenuItem
    Friend WithEvents miLists1 As System.Windows.Forms.MenuItem
    Friend WithEvents miTypes1 As System.Windows.Forms.MenuItem
    Friend WithEvents miParams1 As System.Windows.Forms.MenuItem
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents miQuit1 As System.Windows.Forms.MenuItem
    Friend WithEvents miOptions1 As System.Windows.Forms.MenuItem
    Friend WithEvents miTypes As System.Windows.Forms.MenuItem
    Friend WithEvents miOptionsDefault1 As System.Windows.Forms.MenuItem
    Friend WithEvents miOptionsReload1 As System.Windows.Forms.MenuItem
    Friend WithEvents cmMonths As System.Windows.Forms.ContextMenu
    Friend WithEvents miQuestion As System.Windows.Forms.MenuItem
    Friend WithEvents miScroll As System.Windows.Forms.MenuItem
    Friend WithEvents miAbout As System.Windows.Forms.MenuItem
    Friend WithEvents miOptions As System.Windows.Forms.MenuItem
    Friend WithEvents miParams As System.Windows.Forms.MenuItem
    Friend WithEvents cboAction As System.Windows.Forms.ComboBox
    Friend WithEvents cmLandscape As System.Windows.Forms.ContextMenu
    Friend WithEvents lblActionRange As System.Windows.Forms.Label
    Friend WithEvents dudMonth As System.Windows.Forms.DomainUpDown
    Friend WithEvents cboPostpone As System.Windows.Forms.ComboBox
    Friend WithEvents pnlForm As System.Windows.Forms.Panel
    Friend WithEvents lblPostpone As System.Windows.Forms.Label
    Friend WithEvents btnScroll As System.Windows.Forms.Button
    Friend WithEvents picRefresh As System.Windows.Forms.PictureBox
    Friend WithEvents miOptionsSave As System.Windows.Forms.MenuItem
    Friend WithEvents miOptionsSave1 As System.Windows.Forms.MenuItem
End Class
