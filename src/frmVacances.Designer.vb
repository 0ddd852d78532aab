Partial Class frmVacances
    Inherits System.Windows.Forms.Form

    Friend WithEvents cboZone As System.Windows.Forms.ComboBox
    Friend WithEvents cboPays As System.Windows.Forms.ComboBox
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents miGenerer As System.Windows.Forms.MenuItem
    Friend WithEvents miShowHide As System.Windows.Forms.MenuItem
    Friend WithEvents miDownload As System.Windows.Forms.MenuItem
    Friend WithEvents miHelp As System.Windows.Forms.MenuItem
    Friend WithEvents miHolArea As MenuItem
    Friend WithEvents miHolArea1 As MenuItem
    Friend WithEvents miHolArea2 As MenuItem
    Friend WithEvents chHolidayFrom As System.Windows.Forms.ColumnHeader
    Friend WithEvents chHolidayTo As System.Windows.Forms.ColumnHeader
    Friend WithEvents miHolArea3 As MenuItem
    Friend WithEvents MenuItem1 As MenuItem
    Friend WithEvents chLabel As ColumnHeader

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    'Do not modify the following code, it can be modified with the Windows Form Designer. 
    'Do not modify it using the code editor.
    Friend WithEvents lvHolidays As System.Windows.Forms.ListView
    Friend WithEvents cboYear As System.Windows.Forms.ComboBox
    Friend WithEvents lblProcessing As System.Windows.Forms.Label
    Friend WithEvents butCurrentDate As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.cboZone = New System.Windows.Forms.ComboBox
        Me.cboPays = New System.Windows.Forms.ComboBox
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.miGenerer = New System.Windows.Forms.MenuItem
        Me.miShowHide = New System.Windows.Forms.MenuItem
        Me.miDownload = New System.Windows.Forms.MenuItem
        Me.miHolArea = New System.Windows.Forms.MenuItem
        Me.miHolArea1 = New System.Windows.Forms.MenuItem
        Me.miHolArea2 = New System.Windows.Forms.MenuItem
        Me.miHolArea3 = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.miHelp = New System.Windows.Forms.MenuItem
        Me.lvHolidays = New System.Windows.Forms.ListView
        Me.chLabel = New System.Windows.Forms.ColumnHeader
        Me.chHolidayFrom = New System.Windows.Forms.ColumnHeader
        Me.chHolidayTo = New System.Windows.Forms.ColumnHeader
        Me.cboYear = New System.Windows.Forms.ComboBox
        Me.lblProcessing = New System.Windows.Forms.Label
        Me.butCurrentDate = New System.Windows.Forms.Button
        '
        'cboZone
        '
        Me.cboZone.Location = New System.Drawing.Point(162, 0)
        Me.cboZone.Size = New System.Drawing.Size(78, 22)
        '
        'cboPays
        '
        Me.cboPays.Location = New System.Drawing.Point(82, 0)
        Me.cboPays.Size = New System.Drawing.Size(84, 22)
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.Add(Me.miGenerer)
        Me.MainMenu1.MenuItems.Add(Me.miShowHide)
        Me.MainMenu1.MenuItems.Add(Me.miDownload)
        Me.MainMenu1.MenuItems.Add(Me.miHolArea)
        Me.MainMenu1.MenuItems.Add(Me.miHelp)
        '
        'miGenerer
        '
        Me.miGenerer.Text = "Générer"
        '
        'miShowHide
        '
        Me.miShowHide.Text = "Cacher"
        '
        'miDownload
        '
        Me.miDownload.Text = "Téléch."
        '
        'miHolArea
        '
        Me.miHolArea.MenuItems.Add(Me.miHolArea1)
        Me.miHolArea.MenuItems.Add(Me.miHolArea2)
        Me.miHolArea.MenuItems.Add(Me.miHolArea3)
        Me.miHolArea.MenuItems.Add(Me.MenuItem1)
        Me.miHolArea.Text = "Zone"
        '
        'miHolArea1
        '
        Me.miHolArea1.Text = "Zone 1"
        '
        'miHolArea2
        '
        Me.miHolArea2.Text = "Zone 2"
        '
        'miHolArea3
        '
        Me.miHolArea3.Text = "Zone 3"
        '
        'MenuItem1
        '
        Me.MenuItem1.Text = "-"
        '
        'miHelp
        '
        Me.miHelp.Text = " ? "
        '
        'lvHolidays
        '
        Me.lvHolidays.CheckBoxes = True
        Me.lvHolidays.Columns.Add(Me.chLabel)
        Me.lvHolidays.Columns.Add(Me.chHolidayFrom)
        Me.lvHolidays.Columns.Add(Me.chHolidayTo)
        Me.lvHolidays.FullRowSelect = True
        Me.lvHolidays.Location = New System.Drawing.Point(0, 19)
        Me.lvHolidays.Size = New System.Drawing.Size(240, 251)
        Me.lvHolidays.View = System.Windows.Forms.View.Details
        '
        'chLabel
        '
        Me.chLabel.Text = "Libellé"
        Me.chLabel.Width = 60
        '
        'chHolidayFrom
        '
        Me.chHolidayFrom.Text = "Du"
        Me.chHolidayFrom.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.chHolidayFrom.Width = 60
        '
        'chHolidayTo
        '
        Me.chHolidayTo.Text = "Au"
        Me.chHolidayTo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.chHolidayTo.Width = 60
        '
        'cboYear
        '
        Me.cboYear.Location = New System.Drawing.Point(0, 0)
        Me.cboYear.Size = New System.Drawing.Size(64, 22)
        '
        'lblProcessing
        '
        Me.lblProcessing.ForeColor = System.Drawing.Color.Blue
        Me.lblProcessing.Location = New System.Drawing.Point(3, 140)
        Me.lblProcessing.Size = New System.Drawing.Size(232, 16)
        Me.lblProcessing.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'butCurrentDate
        '
        Me.butCurrentDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.butCurrentDate.Location = New System.Drawing.Point(63, 0)
        Me.butCurrentDate.Size = New System.Drawing.Size(20, 20)
        Me.butCurrentDate.Text = "!"
        '
        'frmVacances
        '
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.butCurrentDate)
        Me.Controls.Add(Me.lblProcessing)
        Me.Controls.Add(Me.cboYear)
        Me.Controls.Add(Me.cboZone)
        Me.Controls.Add(Me.cboPays)
        Me.Controls.Add(Me.lvHolidays)
        Me.Menu = Me.MainMenu1
        Me.Text = "JALNOMEX : Vacances Scolaires"

    End Sub

End Class
