<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTypes
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTypes))
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel
        Me.pnlForm = New System.Windows.Forms.Panel
        Me.cboBusyStatus = New System.Windows.Forms.ComboBox
        Me.lblBusyStatus = New System.Windows.Forms.Label
        Me.lblColors = New System.Windows.Forms.Label
        Me.lblBalances = New System.Windows.Forms.Label
        Me.chkBalances = New System.Windows.Forms.CheckBox
        Me.cboSensitivity = New System.Windows.Forms.ComboBox
        Me.lblSensitivity = New System.Windows.Forms.Label
        Me.picLabelDay = New System.Windows.Forms.PictureBox
        Me.btnScroll = New System.Windows.Forms.Button
        Me.butInitCategory = New System.Windows.Forms.Button
        Me.cboStartPeriod = New System.Windows.Forms.ComboBox
        Me.butDefaultLabel = New System.Windows.Forms.Button
        Me.lblDeduction = New System.Windows.Forms.Label
        Me.chkDeduction = New System.Windows.Forms.CheckBox
        Me.chkActionUsed = New System.Windows.Forms.CheckBox
        Me.lblActionUsed = New System.Windows.Forms.Label
        Me.butNewLabel = New System.Windows.Forms.Button
        Me.txtNewLabel = New System.Windows.Forms.TextBox
        Me.lbl2Letters = New System.Windows.Forms.Label
        Me.lbl1Letter = New System.Windows.Forms.Label
        Me.txt2letters = New System.Windows.Forms.TextBox
        Me.txt1Letter = New System.Windows.Forms.TextBox
        Me.chkPostponeAllowed = New System.Windows.Forms.CheckBox
        Me.lblPostponeAllowed = New System.Windows.Forms.Label
        Me.lblStartPeriod = New System.Windows.Forms.Label
        Me.lblAsWorked = New System.Windows.Forms.Label
        Me.chkAsWorked = New System.Windows.Forms.CheckBox
        Me.txtCategory = New System.Windows.Forms.TextBox
        Me.lblHeader = New System.Windows.Forms.Label
        Me.txtHeader = New System.Windows.Forms.TextBox
        Me.pnlDay = New System.Windows.Forms.Panel
        Me.lblDay = New System.Windows.Forms.Label
        Me.pnlFore = New System.Windows.Forms.Panel
        Me.lblFore = New System.Windows.Forms.Label
        Me.pnlBack = New System.Windows.Forms.Panel
        Me.lblBack = New System.Windows.Forms.Label
        Me.lblForeground = New System.Windows.Forms.Label
        Me.lblBackground = New System.Windows.Forms.Label
        Me.cboAction = New System.Windows.Forms.ComboBox
        Me.txtLabel = New System.Windows.Forms.TextBox
        Me.miHelp = New System.Windows.Forms.MenuItem
        Me.miReload = New System.Windows.Forms.MenuItem
        Me.miDefault = New System.Windows.Forms.MenuItem
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.cmLandscape = New System.Windows.Forms.ContextMenu
        Me.miScroll = New System.Windows.Forms.MenuItem
        '
        'pnlForm
        '
        Me.pnlForm.Controls.Add(Me.cboBusyStatus)
        Me.pnlForm.Controls.Add(Me.lblBusyStatus)
        Me.pnlForm.Controls.Add(Me.lblColors)
        Me.pnlForm.Controls.Add(Me.lblBalances)
        Me.pnlForm.Controls.Add(Me.chkBalances)
        Me.pnlForm.Controls.Add(Me.cboSensitivity)
        Me.pnlForm.Controls.Add(Me.lblSensitivity)
        Me.pnlForm.Controls.Add(Me.picLabelDay)
        Me.pnlForm.Controls.Add(Me.btnScroll)
        Me.pnlForm.Controls.Add(Me.butInitCategory)
        Me.pnlForm.Controls.Add(Me.cboStartPeriod)
        Me.pnlForm.Controls.Add(Me.butDefaultLabel)
        Me.pnlForm.Controls.Add(Me.lblDeduction)
        Me.pnlForm.Controls.Add(Me.chkDeduction)
        Me.pnlForm.Controls.Add(Me.chkActionUsed)
        Me.pnlForm.Controls.Add(Me.lblActionUsed)
        Me.pnlForm.Controls.Add(Me.butNewLabel)
        Me.pnlForm.Controls.Add(Me.txtNewLabel)
        Me.pnlForm.Controls.Add(Me.lbl2Letters)
        Me.pnlForm.Controls.Add(Me.lbl1Letter)
        Me.pnlForm.Controls.Add(Me.txt2letters)
        Me.pnlForm.Controls.Add(Me.txt1Letter)
        Me.pnlForm.Controls.Add(Me.chkPostponeAllowed)
        Me.pnlForm.Controls.Add(Me.lblPostponeAllowed)
        Me.pnlForm.Controls.Add(Me.lblStartPeriod)
        Me.pnlForm.Controls.Add(Me.lblAsWorked)
        Me.pnlForm.Controls.Add(Me.chkAsWorked)
        Me.pnlForm.Controls.Add(Me.txtCategory)
        Me.pnlForm.Controls.Add(Me.lblHeader)
        Me.pnlForm.Controls.Add(Me.txtHeader)
        Me.pnlForm.Controls.Add(Me.pnlDay)
        Me.pnlForm.Controls.Add(Me.pnlFore)
        Me.pnlForm.Controls.Add(Me.pnlBack)
        Me.pnlForm.Controls.Add(Me.lblForeground)
        Me.pnlForm.Controls.Add(Me.lblBackground)
        Me.pnlForm.Controls.Add(Me.cboAction)
        Me.pnlForm.Controls.Add(Me.txtLabel)
        Me.pnlForm.Location = New System.Drawing.Point(0, 0)
        Me.pnlForm.Size = New System.Drawing.Size(240, 268)
        '
        'cboBusyStatus
        '
        Me.cboBusyStatus.Items.Add("Libre")
        Me.cboBusyStatus.Items.Add("Provisoire")
        Me.cboBusyStatus.Items.Add("Occupé")
        Me.cboBusyStatus.Items.Add("Hors du bureau")
        Me.cboBusyStatus.Location = New System.Drawing.Point(124, 133)
        Me.cboBusyStatus.Size = New System.Drawing.Size(112, 22)
        '
        'lblBusyStatus
        '
        Me.lblBusyStatus.Location = New System.Drawing.Point(3, 136)
        Me.lblBusyStatus.Size = New System.Drawing.Size(115, 16)
        Me.lblBusyStatus.Text = "Disponibilité"
        '
        'lblColors
        '
        Me.lblColors.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Underline)
        Me.lblColors.Location = New System.Drawing.Point(188, 193)
        Me.lblColors.Size = New System.Drawing.Size(48, 14)
        Me.lblColors.Text = "Couleurs"
        '
        'lblBalances
        '
        Me.lblBalances.Enabled = False
        Me.lblBalances.Location = New System.Drawing.Point(2, 232)
        Me.lblBalances.Size = New System.Drawing.Size(160, 16)
        Me.lblBalances.Text = "Gestion des soldes"
        '
        'chkBalances
        '
        Me.chkBalances.Enabled = False
        Me.chkBalances.Location = New System.Drawing.Point(162, 232)
        Me.chkBalances.Size = New System.Drawing.Size(16, 16)
        '
        'cboSensitivity
        '
        Me.cboSensitivity.Items.Add("Normale")
        Me.cboSensitivity.Items.Add("Personnel")
        Me.cboSensitivity.Items.Add("Privé")
        Me.cboSensitivity.Items.Add("Confidentiel")
        Me.cboSensitivity.Location = New System.Drawing.Point(124, 110)
        Me.cboSensitivity.Size = New System.Drawing.Size(112, 22)
        '
        'lblSensitivity
        '
        Me.lblSensitivity.Location = New System.Drawing.Point(3, 113)
        Me.lblSensitivity.Size = New System.Drawing.Size(115, 16)
        Me.lblSensitivity.Text = "Niveau de sensibilité"
        '
        'picLabelDay
        '
        Me.picLabelDay.Image = CType(resources.GetObject("picLabelDay.Image"), System.Drawing.Image)
        Me.picLabelDay.Location = New System.Drawing.Point(194, 242)
        Me.picLabelDay.Size = New System.Drawing.Size(25, 23)
        '
        'btnScroll
        '
        Me.btnScroll.BackColor = System.Drawing.Color.Red
        Me.btnScroll.Location = New System.Drawing.Point(225, 183)
        Me.btnScroll.Size = New System.Drawing.Size(10, 10)
        Me.btnScroll.Visible = False
        '
        'butInitCategory
        '
        Me.butInitCategory.Location = New System.Drawing.Point(2, 45)
        Me.butInitCategory.Size = New System.Drawing.Size(86, 19)
        Me.butInitCategory.Text = "Catégorie »"
        '
        'cboStartPeriod
        '
        Me.cboStartPeriod.Location = New System.Drawing.Point(124, 156)
        Me.cboStartPeriod.Size = New System.Drawing.Size(112, 22)
        '
        'butDefaultLabel
        '
        Me.butDefaultLabel.Location = New System.Drawing.Point(2, 65)
        Me.butDefaultLabel.Size = New System.Drawing.Size(86, 19)
        Me.butDefaultLabel.Text = "Libellé / Déf"
        '
        'lblDeduction
        '
        Me.lblDeduction.Location = New System.Drawing.Point(2, 215)
        Me.lblDeduction.Size = New System.Drawing.Size(160, 16)
        Me.lblDeduction.Text = "Déduit des jours à travailler"
        '
        'chkDeduction
        '
        Me.chkDeduction.Location = New System.Drawing.Point(162, 215)
        Me.chkDeduction.Size = New System.Drawing.Size(16, 16)
        '
        'chkActionUsed
        '
        Me.chkActionUsed.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.chkActionUsed.Location = New System.Drawing.Point(162, 249)
        Me.chkActionUsed.Size = New System.Drawing.Size(16, 16)
        '
        'lblActionUsed
        '
        Me.lblActionUsed.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblActionUsed.ForeColor = System.Drawing.Color.Red
        Me.lblActionUsed.Location = New System.Drawing.Point(2, 249)
        Me.lblActionUsed.Size = New System.Drawing.Size(160, 16)
        Me.lblActionUsed.Text = "Utilisé && Affiché"
        '
        'butNewLabel
        '
        Me.butNewLabel.Location = New System.Drawing.Point(2, 25)
        Me.butNewLabel.Size = New System.Drawing.Size(86, 19)
        Me.butNewLabel.Text = "« Modifier"
        '
        'txtNewLabel
        '
        Me.txtNewLabel.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtNewLabel.Location = New System.Drawing.Point(90, 25)
        Me.txtNewLabel.Size = New System.Drawing.Size(146, 19)
        '
        'lbl2Letters
        '
        Me.lbl2Letters.Location = New System.Drawing.Point(196, 90)
        Me.lbl2Letters.Size = New System.Drawing.Size(10, 16)
        Me.lbl2Letters.Text = "2"
        Me.lbl2Letters.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl1Letter
        '
        Me.lbl1Letter.Location = New System.Drawing.Point(116, 90)
        Me.lbl1Letter.Size = New System.Drawing.Size(54, 16)
        Me.lbl1Letter.Text = "Lettres 1"
        Me.lbl1Letter.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txt2letters
        '
        Me.txt2letters.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular)
        Me.txt2letters.Location = New System.Drawing.Point(210, 87)
        Me.txt2letters.MaxLength = 2
        Me.txt2letters.Size = New System.Drawing.Size(26, 20)
        Me.txt2letters.Text = "CP"
        '
        'txt1Letter
        '
        Me.txt1Letter.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular)
        Me.txt1Letter.Location = New System.Drawing.Point(172, 87)
        Me.txt1Letter.MaxLength = 1
        Me.txt1Letter.Size = New System.Drawing.Size(20, 20)
        Me.txt1Letter.Text = "C"
        '
        'chkPostponeAllowed
        '
        Me.chkPostponeAllowed.Location = New System.Drawing.Point(162, 181)
        Me.chkPostponeAllowed.Size = New System.Drawing.Size(16, 16)
        '
        'lblPostponeAllowed
        '
        Me.lblPostponeAllowed.Location = New System.Drawing.Point(2, 181)
        Me.lblPostponeAllowed.Size = New System.Drawing.Size(160, 16)
        Me.lblPostponeAllowed.Text = "Anticipation/Report autorisé"
        '
        'lblStartPeriod
        '
        Me.lblStartPeriod.Location = New System.Drawing.Point(2, 159)
        Me.lblStartPeriod.Size = New System.Drawing.Size(100, 16)
        Me.lblStartPeriod.Text = "Début Période"
        '
        'lblAsWorked
        '
        Me.lblAsWorked.Location = New System.Drawing.Point(2, 198)
        Me.lblAsWorked.Size = New System.Drawing.Size(160, 16)
        Me.lblAsWorked.Text = "Comptabilisé comme travaillé"
        '
        'chkAsWorked
        '
        Me.chkAsWorked.Location = New System.Drawing.Point(162, 198)
        Me.chkAsWorked.Size = New System.Drawing.Size(16, 16)
        '
        'txtCategory
        '
        Me.txtCategory.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtCategory.Location = New System.Drawing.Point(90, 45)
        Me.txtCategory.Size = New System.Drawing.Size(146, 19)
        '
        'lblHeader
        '
        Me.lblHeader.Location = New System.Drawing.Point(2, 90)
        Me.lblHeader.Size = New System.Drawing.Size(40, 16)
        Me.lblHeader.Text = "Entêtes"
        '
        'txtHeader
        '
        Me.txtHeader.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtHeader.Location = New System.Drawing.Point(50, 87)
        Me.txtHeader.Size = New System.Drawing.Size(54, 19)
        '
        'pnlDay
        '
        Me.pnlDay.BackColor = System.Drawing.Color.Black
        Me.pnlDay.Controls.Add(Me.lblDay)
        Me.pnlDay.Location = New System.Drawing.Point(220, 246)
        Me.pnlDay.Size = New System.Drawing.Size(16, 16)
        '
        'lblDay
        '
        Me.lblDay.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular)
        Me.lblDay.Location = New System.Drawing.Point(1, 1)
        Me.lblDay.Size = New System.Drawing.Size(14, 14)
        Me.lblDay.Text = "X"
        Me.lblDay.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'pnlFore
        '
        Me.pnlFore.BackColor = System.Drawing.Color.Black
        Me.pnlFore.Controls.Add(Me.lblFore)
        Me.pnlFore.Location = New System.Drawing.Point(220, 228)
        Me.pnlFore.Size = New System.Drawing.Size(16, 16)
        '
        'lblFore
        '
        Me.lblFore.Location = New System.Drawing.Point(1, 1)
        Me.lblFore.Size = New System.Drawing.Size(14, 14)
        '
        'pnlBack
        '
        Me.pnlBack.BackColor = System.Drawing.Color.Black
        Me.pnlBack.Controls.Add(Me.lblBack)
        Me.pnlBack.Location = New System.Drawing.Point(220, 210)
        Me.pnlBack.Size = New System.Drawing.Size(16, 16)
        '
        'lblBack
        '
        Me.lblBack.Location = New System.Drawing.Point(1, 1)
        Me.lblBack.Size = New System.Drawing.Size(14, 14)
        '
        'lblForeground
        '
        Me.lblForeground.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblForeground.Location = New System.Drawing.Point(188, 228)
        Me.lblForeground.Size = New System.Drawing.Size(34, 16)
        Me.lblForeground.Text = "Texte"
        '
        'lblBackground
        '
        Me.lblBackground.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblBackground.Location = New System.Drawing.Point(188, 210)
        Me.lblBackground.Size = New System.Drawing.Size(34, 16)
        Me.lblBackground.Text = "Fond"
        '
        'cboAction
        '
        Me.cboAction.Location = New System.Drawing.Point(2, 2)
        Me.cboAction.Size = New System.Drawing.Size(234, 22)
        '
        'txtLabel
        '
        Me.txtLabel.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtLabel.Location = New System.Drawing.Point(90, 65)
        Me.txtLabel.Size = New System.Drawing.Size(146, 19)
        '
        'miHelp
        '
        Me.miHelp.Text = " ? "
        '
        'miReload
        '
        Me.miReload.Text = "Relire"
        '
        'miDefault
        '
        Me.miDefault.Text = "Défauts"
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.Add(Me.miReload)
        Me.MainMenu1.MenuItems.Add(Me.miDefault)
        Me.MainMenu1.MenuItems.Add(Me.miHelp)
        '
        'cmLandscape
        '
        Me.cmLandscape.MenuItems.Add(Me.miScroll)
        '
        'miScroll
        '
        Me.miScroll.Text = "Défilement"
        '
        'frmTypes
        '
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.pnlForm)
        Me.Menu = Me.MainMenu1
        Me.Text = "JALNOMEX : Types"
    End Sub

    Friend WithEvents lblForeground As System.Windows.Forms.Label
    Friend WithEvents lblBack As System.Windows.Forms.Label
    Friend WithEvents pnlBack As System.Windows.Forms.Panel
    Friend WithEvents lblFore As System.Windows.Forms.Label
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents pnlFore As System.Windows.Forms.Panel
    Friend WithEvents lblDay As System.Windows.Forms.Label
    Friend WithEvents pnlDay As System.Windows.Forms.Panel
    Friend WithEvents txtHeader As System.Windows.Forms.TextBox
    Friend WithEvents miDefault As System.Windows.Forms.MenuItem
    Friend WithEvents miScroll As System.Windows.Forms.MenuItem
    Friend WithEvents lblHeader As System.Windows.Forms.Label
    Friend WithEvents txtLabel As System.Windows.Forms.TextBox
    Friend WithEvents picLabelDay As System.Windows.Forms.PictureBox
    Friend WithEvents cboSensitivity As System.Windows.Forms.ComboBox
    Friend WithEvents lblSensitivity As System.Windows.Forms.Label
    Friend WithEvents lblBalances As System.Windows.Forms.Label
    Friend WithEvents txtCategory As System.Windows.Forms.TextBox
    Friend WithEvents chkBalances As System.Windows.Forms.CheckBox
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents lblColors As System.Windows.Forms.Label
    Friend WithEvents cboBusyStatus As System.Windows.Forms.ComboBox
    Friend WithEvents miHelp As System.Windows.Forms.MenuItem
    Friend WithEvents lblBusyStatus As System.Windows.Forms.Label
    Friend WithEvents miReload As System.Windows.Forms.MenuItem
    Friend WithEvents cboAction As System.Windows.Forms.ComboBox
    Friend WithEvents butInitCategory As System.Windows.Forms.Button
    Friend WithEvents cboStartPeriod As System.Windows.Forms.ComboBox
    Friend WithEvents butDefaultLabel As System.Windows.Forms.Button
    Friend WithEvents lblDeduction As System.Windows.Forms.Label
    Friend WithEvents chkAsWorked As System.Windows.Forms.CheckBox
    Friend WithEvents chkDeduction As System.Windows.Forms.CheckBox
    Friend WithEvents chkActionUsed As System.Windows.Forms.CheckBox
    Friend WithEvents lblActionUsed As System.Windows.Forms.Label
    Friend WithEvents butNewLabel As System.Windows.Forms.Button
    Friend WithEvents txtNewLabel As System.Windows.Forms.TextBox
    Friend WithEvents lblBackground As System.Windows.Forms.Label
    Friend WithEvents lbl2Letters As System.Windows.Forms.Label
    Friend WithEvents lbl1Letter As System.Windows.Forms.Label
    Friend WithEvents txt2letters As System.Windows.Forms.TextBox
    Friend WithEvents btnScroll As System.Windows.Forms.Button
    Friend WithEvents pnlForm As System.Windows.Forms.Panel
    Friend WithEvents txt1Letter As System.Windows.Forms.TextBox
    Friend WithEvents lblAsWorked As System.Windows.Forms.Label
    Friend WithEvents chkPostponeAllowed As System.Windows.Forms.CheckBox
    Friend WithEvents lblPostponeAllowed As System.Windows.Forms.Label
    Friend WithEvents lblStartPeriod As System.Windows.Forms.Label
    Friend WithEvents cmLandscape As System.Windows.Forms.ContextMenu

End Class
