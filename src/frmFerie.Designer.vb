Partial Class frmFerie
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents lvFerie As System.Windows.Forms.ListView
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents chLabel As System.Windows.Forms.ColumnHeader
    Friend WithEvents chDayOfWeek As System.Windows.Forms.ColumnHeader
    Friend WithEvents chDate As System.Windows.Forms.ColumnHeader
    Friend WithEvents mnuGenerer As System.Windows.Forms.MenuItem
    Friend WithEvents cboPays As System.Windows.Forms.ComboBox
    Friend WithEvents mnuShowHide As System.Windows.Forms.MenuItem
    Friend WithEvents cboSousPays As System.Windows.Forms.ComboBox
    Friend WithEvents nudYear As System.Windows.Forms.NumericUpDown
    Friend WithEvents butCurrentDate As System.Windows.Forms.Button
    Friend WithEvents mnuHelp As System.Windows.Forms.MenuItem
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lvFerie = New System.Windows.Forms.ListView()
        Me.chLabel = New System.Windows.Forms.ColumnHeader()
        Me.chDayOfWeek = New System.Windows.Forms.ColumnHeader()
        Me.chDate = New System.Windows.Forms.ColumnHeader()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu()
        Me.mnuGenerer = New System.Windows.Forms.MenuItem()
        Me.mnuShowHide = New System.Windows.Forms.MenuItem()
        Me.mnuHelp = New System.Windows.Forms.MenuItem()
        Me.cboPays = New System.Windows.Forms.ComboBox()
        Me.cboSousPays = New System.Windows.Forms.ComboBox()
        Me.nudYear = New System.Windows.Forms.NumericUpDown()
        Me.butCurrentDate = New System.Windows.Forms.Button()
        '
        'lvFerie
        '
        Me.lvFerie.CheckBoxes = True
        Me.lvFerie.Columns.Add(Me.chLabel)
        Me.lvFerie.Columns.Add(Me.chDayOfWeek)
        Me.lvFerie.Columns.Add(Me.chDate)
        Me.lvFerie.FullRowSelect = True
        Me.lvFerie.Location = New System.Drawing.Point(0, 19)
        Me.lvFerie.Size = New System.Drawing.Size(240, 249)
        Me.lvFerie.View = System.Windows.Forms.View.Details
        '
        'chLabel
        '
        Me.chLabel.Text = "Libellé"
        Me.chLabel.Width = 60
        '
        'chDayOfWeek
        '
        Me.chDayOfWeek.Text = "Jour"
        Me.chDayOfWeek.Width = 60
        '
        'chDate
        '
        Me.chDate.Text = "Date"
        Me.chDate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.chDate.Width = 60
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.Add(Me.mnuGenerer)
        Me.MainMenu1.MenuItems.Add(Me.mnuShowHide)
        Me.MainMenu1.MenuItems.Add(Me.mnuHelp)
        '
        'mnuGenerer
        '
        Me.mnuGenerer.Text = "Générer"
        '
        'mnuShowHide
        '
        Me.mnuShowHide.Text = "Cacher"
        '
        'mnuHelp
        '
        Me.mnuHelp.Text = " ? "
        '
        'cboPays
        '
        Me.cboPays.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Regular)
        Me.cboPays.Location = New System.Drawing.Point(78, 0)
        Me.cboPays.Size = New System.Drawing.Size(89, 24)
        '
        'cboSousPays
        '
        Me.cboSousPays.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Regular)
        Me.cboSousPays.Location = New System.Drawing.Point(166, 0)
        Me.cboSousPays.Size = New System.Drawing.Size(76, 24)
        '
        'nudYear
        '
        Me.nudYear.Location = New System.Drawing.Point(0, 0)
        Me.nudYear.Maximum = New Decimal(New Integer() {2100, 0, 0, 0})
        Me.nudYear.Minimum = New Decimal(New Integer() {1990, 0, 0, 0})
        Me.nudYear.ReadOnly = True
        Me.nudYear.Size = New System.Drawing.Size(60, 22)
        Me.nudYear.Value = New Decimal(New Integer() {1990, 0, 0, 0})
        '
        'butCurrentDate
        '
        Me.butCurrentDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.butCurrentDate.Location = New System.Drawing.Point(59, 0)
        Me.butCurrentDate.Size = New System.Drawing.Size(20, 20)
        Me.butCurrentDate.Text = "!"
        '
        'frmFerie
        '
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.lvFerie)
        Me.Controls.Add(Me.nudYear)
        Me.Controls.Add(Me.butCurrentDate)
        Me.Controls.Add(Me.cboPays)
        Me.Controls.Add(Me.cboSousPays)
        Me.MaximizeBox = False
        Me.Menu = Me.MainMenu1
        Me.MinimizeBox = False
        Me.Text = "CRFV : Jours Fériés"

    End Sub

End Class
