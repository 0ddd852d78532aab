Partial Class frmCumuls
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents lvCumuls As System.Windows.Forms.ListView
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents miExport As System.Windows.Forms.MenuItem
    Friend WithEvents miExportDetails As System.Windows.Forms.MenuItem
    Friend WithEvents nudYear As System.Windows.Forms.NumericUpDown
    Friend WithEvents butCurrentDate As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lvCumuls = New System.Windows.Forms.ListView()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu()
        Me.miExport = New System.Windows.Forms.MenuItem()
        Me.miExportDetails = New System.Windows.Forms.MenuItem()
        Me.nudYear = New System.Windows.Forms.NumericUpDown()
        Me.butCurrentDate = New System.Windows.Forms.Button()
        '
        'lvCumuls
        '
        Me.lvCumuls.FullRowSelect = True
        Me.lvCumuls.HideSelection = False
        Me.lvCumuls.Location = New System.Drawing.Point(0, 22)
        Me.lvCumuls.MultiSelect = False
        Me.lvCumuls.Size = New System.Drawing.Size(240, 246)
        Me.lvCumuls.View = System.Windows.Forms.View.Details
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.Add(Me.miExport)
        Me.MainMenu1.MenuItems.Add(Me.miExportDetails)
        '
        'miExport
        '
        Me.miExport.Text = "Exporter"
        '
        'miExportDetails
        '
        Me.miExportDetails.Text = "Exporter détails"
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
        'frmCumuls
        '
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.lvCumuls)
        Me.Controls.Add(Me.nudYear)
        Me.Controls.Add(Me.butCurrentDate)
        Me.MaximizeBox = False
        Me.Menu = Me.MainMenu1
        Me.MinimizeBox = False
        Me.Text = "Cumuls"

    End Sub

End Class
