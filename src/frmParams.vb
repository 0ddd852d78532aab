' Lets the user edit the application's parameters, which are held in shared variables outside the
' form. Load copies those values into the controls and builds seven working-day panels on first
' display, reusing them on later loads. Closing writes the controls back into the shared
' variables. The default and reload menu items refresh those variables and then rerun Load, so the
' panels must be created only while bInitializing is still True.
Imports System.IO
Imports System.Convert

Public Class frmParams
    ''' <summary>
    ''' Stays True until the first Load finishes, so Load creates the day panels once and afterwards
    ''' fetches the same panels from MyWeekDaysArray.
    ''' </summary>
    Private bInitializing As Boolean = True
    Public MyWeekDaysArray As WeekDaysArray

    Public Sub New()
        InitializeComponent()
        MyWeekDaysArray = New WeekDaysArray(Me)
    End Sub

    Private Sub frmParams_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        txtApresMidi.MaxLength = 5

        Dim wdi As WeekDayIndex
        For i As Integer = 0 To 6
            If bInitializing = True Then
                wdi = MyWeekDaysArray.AddNewPanel
            Else
                wdi = MyWeekDaysArray.Item(i)
            End If

            With wdi
                .Top = lblJoursTravailles.Top - 2
                ' Panels form one row to the right of the label, each overlapping the previous by
                ' one pixel; with Width 30, panel 2 starts at Right + 58.
                .Left = (lblJoursTravailles.Right + (i * (wdi.Width - 1)))
                .Text1 = sDays(i)
                .Selected = bWorkingDays(i)
                .Parent = pnlForm
            End With
        Next
        With cboStartHolidays
            .Items.Clear()
            For i As Integer = 1 To 12
                .Items.Add(MonthName(i, False))
            Next
            ' Months are kept as 1 to 12 but list indexes run 0 to 11, so month 1 selects index 0;
            ' Closing adds 1 back.
            .SelectedIndex = iHolStartMonth - 1
        End With

        bInitializing = False

        chkQuit.Checked = bQuitWhenMin
        chkDisplayBalances.Checked = bDisplayBalances

        txtApresMidi.Text = sAfterNoon
        txtExportName.Text = sExportFile
        nudPeriodMin.Value = iPostMin
        nudPeriodMax.Value = iPostMax

        modCommon.InitContextMenuCCC(Me, InputPanel1)
    End Sub

    Private Sub frmParams_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        Dim wdi As WeekDayIndex

        For i As Integer = 0 To 6
            wdi = MyWeekDaysArray.Item(i)
            bWorkingDays(i) = wdi.Selected
        Next

        bQuitWhenMin = chkQuit.Checked
        bDisplayBalances = chkDisplayBalances.Checked

        With txtApresMidi
            ' An empty box falls back to the previous afternoon time rather than parsing an empty
            ' string.
            If .Text = "" Then
                .Text = sAfterNoon
            End If
            hAfterNoon = modCommon.HHmm2Time(.Text)
            sAfterNoon = hAfterNoon.ToString("HH:mm")
        End With
        iPostMin = ToInt32(nudPeriodMin.Value)
        iPostMax = ToInt32(nudPeriodMax.Value)
        sExportFile = txtExportName.Text
        iHolStartMonth = cboStartHolidays.SelectedIndex + 1

    End Sub

    Private Sub miDefault_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miDefault.Click
        ResetDefault(iLoadConfig.LOAD_CONFIG_PARAMS)
        ' Rerunning Load pushes the reset values into the existing controls without adding new day
        ' panels.
        Me.OnLoad(e)
    End Sub

    Private Sub miReload_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miReload.Click
        ' If the ini file is absent, WriteConfigAll is called first, before ReadConfigPart reads
        ' the file.
        If File.Exists(sConfigIniFile) = False Then
            modData.WriteConfigAll("")
        End If
        ReadConfigPart(sConfigIniFile, iLoadConfig.LOAD_CONFIG_PARAMS)
        Me.OnLoad(e)
    End Sub

    Private Sub txtApresMidi_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtApresMidi.LostFocus
        With txtApresMidi
            hAfterNoon = HHmm2Time(.Text)
            sAfterNoon = hAfterNoon.ToString("HH:mm")
            .Text = sAfterNoon
        End With
    End Sub

    Private Sub txtExportName_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtExportName.LostFocus
        Dim iAn As Integer
        Dim iLeft, iRight As Integer
        Dim sNew As String = txtExportName.Text

        iAn = sNew.IndexOf("%A")
        iLeft = sNew.IndexOf("[")
        iRight = sNew.IndexOf("]")

        ' The name is accepted only with %A present, a [ before a ], and %A outside the brackets;
        ' "Hours%A[Det]" passes, while in "Hours[%A]" %A sits at 6, between [ at 5 and ] at 8, so
        ' it fails.
        If Not (iAn >= 0 And iLeft >= 0 And iRight > iLeft And (iAn > iRight Or iAn < iLeft)) Then
            If MsgBox("Format = Texte1%A[TextD] où %A sera remplacé par l'année, et ce qui est entre les [] sera ajouté pour l'exportation des détails" & vbCrLf & vbCrLf & "Remettre la valeur par défaut ?", MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
                txtExportName.Text = sDefaultExportFile
            Else
                ' Cancel keeps the invalid text and returns focus so the user can correct it.
                txtExportName.Focus()
            End If
        End If
    End Sub

    Private Sub miHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miHelp.Click
        modSystem.CallHelp("Help\HelpMenuOptionsTypes.html#MenuOptionsParametres")
    End Sub
End Class
