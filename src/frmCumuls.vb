Public Class frmCumuls

    Private bInitializing As Boolean = True
    ''' <summary>
    ''' dCurrent when the screen opened, given back on closing unless a month row was chosen.
    ''' </summary>
    Private dSavedCurrent As Date
    Private dChosenMonth As Date = Date.MinValue
    ''' <summary>
    ''' The actions shown as columns, in iHeader2Action order; action 0 is the month column.
    ''' </summary>
    Private eColumns As New List(Of Action)
    ''' <summary>
    ''' One line per day of the year that holds a type or a mark, for the details export.
    ''' </summary>
    Private sDetails As New List(Of String)

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub frmCumuls_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        dSavedCurrent = dCurrent
        AdjustScreenSize()
        lvCumuls.Font = New Font(sAccumulationsFont, iAccumulationsFontSize, FontStyle.Regular)

        With lvCumuls.Columns
            .Clear()
            For Each iAction As Integer In iHeader2Action
                iAction = Math.Abs(iAction)
                If iAction2Header(iAction) > 0 And Array.IndexOf(eNoHeader, CType(iAction, Action)) < 0 Then
                    eColumns.Add(CType(iAction, Action))
                    Select Case iAccumulationsHeader
                        Case 1 : .Add(cAction1Letter(iAction).ToString)
                        Case 2 : .Add(sAction2Letters(iAction))
                        Case Else : .Add(sActionHeader(iAction))
                    End Select
                End If
            Next
        End With

        nudYear.Value = dSavedCurrent.Year
        bInitializing = False
        ShowCumuls()
        nudYear.Focus()
    End Sub

    ''' <summary>
    ''' Reads each month of the year (the cached file, else the calendar) and counts, per column,
    ''' 0.5 for each half-day of that type and 1 for each public holiday.
    ''' </summary>
    Private Sub ShowCumuls()
        Dim iYear As Integer = CInt(nudYear.Value)
        Dim dTotal(eColumns.Count - 1) As Double

        Cursor.Current = Cursors.WaitCursor
        sDetails.Clear()
        lvCumuls.BeginUpdate()
        lvCumuls.Items.Clear()
        For iMonth As Integer = 1 To 12
            Dim dCount(eColumns.Count - 1) As Double
            dCurrent = DateSerial(iYear, iMonth, 1)
            LoadMonth(iYear, iMonth, False)
            For iDay As Integer = 1 To DateTime.DaysInMonth(iYear, iMonth)
                With MyMonthDaysArray.DayNr(iDay)
                    For iCol As Integer = 0 To eColumns.Count - 1
                        If eColumns(iCol) = Action.ACTION_FERIE Then
                            If .Ferie Then dCount(iCol) += 1
                        Else
                            If .TypeM = eColumns(iCol) Then dCount(iCol) += 0.5
                            If .TypeA = eColumns(iCol) Then dCount(iCol) += 0.5
                        End If
                    Next
                    If .TypeM <> Action.ACTION_NO_ACTION Or .TypeA <> Action.ACTION_NO_ACTION Or .Ferie Or .Vacance Or .Vacance2 Or .Vacance3 Then
                        sDetails.Add((DateSerial(iYear, iMonth, iDay).ToString("dd/MM/yyyy") & ";" & _
                            cAction1Letter(.TypeM) & .ReportM & ";" & cAction1Letter(.TypeA) & .ReportA & ";" & _
                            IIf(.Ferie, cAction1Letter(Action.ACTION_FERIE), "") & ";" & _
                            IIf(.Vacance, sHolArea1, "") & ";" & IIf(.Vacance2, sHolArea2, "") & ";" & _
                            IIf(.Vacance3, sHolArea3, "")).Replace(cEspaceInsecable, ""))
                    End If
                End With
            Next
            AddRow(sMonths(iMonth), dCount)
            For iCol As Integer = 0 To eColumns.Count - 1
                dTotal(iCol) += dCount(iCol)
            Next
        Next
        AddRow("Total", dTotal)
        AjustColumns(lvCumuls, -2)
        lvCumuls.EndUpdate()
        dChosenMonth = Date.MinValue
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' One row: sName in the month column, the counts in the others, blank for none.
    ''' </summary>
    Private Sub AddRow(ByVal sName As String, ByVal dCount() As Double)
        Dim sCells(eColumns.Count - 1) As String
        For iCol As Integer = 0 To eColumns.Count - 1
            sCells(iCol) = IIf(eColumns(iCol) = Action.ACTION_CUMUL_MOIS, sName, IIf(dCount(iCol) = 0, "", dCount(iCol).ToString))
        Next
        lvCumuls.Items.Add(New ListViewItem(sCells))
    End Sub

    ''' <summary>
    ''' sExportFile with %A replaced by the year; bDetails keeps the text between the brackets,
    ''' otherwise that part is left out. Ex: Congés-%A[.Détails] gives Congés-2026.csv and
    ''' Congés-2026.Détails.csv.
    ''' </summary>
    Private Function ExportFileName(ByVal bDetails As Boolean) As String
        Dim sName As String = sExportFile.Replace("%A", nudYear.Value.ToString)
        Dim iLeft As Integer = sName.IndexOf("[")
        Dim iRight As Integer = sName.IndexOf("]")
        If iLeft >= 0 And iRight > iLeft Then
            If bDetails Then
                sName = sName.Remove(iRight, 1).Remove(iLeft, 1)
            Else
                sName = sName.Remove(iLeft, iRight - iLeft + 1)
            End If
        End If
        Return sMyDocsPath & sName & ".csv"
    End Function

    Private Sub WriteExport(ByVal sFileName As String, ByVal sLines As List(Of String))
        Dim sw As New IO.StreamWriter(sFileName, False, System.Text.Encoding.Default)
        For Each sLine As String In sLines
            sw.WriteLine(sLine)
        Next
        sw.Close()
        MsgBox("Fichier écrit :" & vbCrLf & sFileName, MsgBoxStyle.OkOnly, "Cumuls")
    End Sub

    Private Sub miExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miExport.Click
        Dim sLines As New List(Of String)
        Dim sCells As New List(Of String)
        For Each ch As ColumnHeader In lvCumuls.Columns
            sCells.Add(ch.Text)
        Next
        sLines.Add(String.Join(";", sCells.ToArray))
        For Each item As ListViewItem In lvCumuls.Items
            sCells.Clear()
            For Each si As ListViewItem.ListViewSubItem In item.SubItems
                sCells.Add(si.Text)
            Next
            sLines.Add(String.Join(";", sCells.ToArray))
        Next
        WriteExport(ExportFileName(False), sLines)
    End Sub

    Private Sub miExportDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miExportDetails.Click
        WriteExport(ExportFileName(True), sDetails)
    End Sub

    Private Sub lvCumuls_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvCumuls.SelectedIndexChanged
        ' A month row makes that month the one the main window shows; the Total row does not.
        dChosenMonth = Date.MinValue
        If lvCumuls.SelectedIndices.Count > 0 Then
            If lvCumuls.SelectedIndices(0) < 12 Then dChosenMonth = DateSerial(CInt(nudYear.Value), lvCumuls.SelectedIndices(0) + 1, 1)
        End If
    End Sub

    Private Sub frmCumuls_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        dCurrent = IIf(dChosenMonth = Date.MinValue, dSavedCurrent, dChosenMonth)
    End Sub

    Private Sub nudYear_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudYear.ValueChanged
        If Not bInitializing Then ShowCumuls()
    End Sub

    Private Sub butCurrentDate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butCurrentDate.Click
        nudYear.Value = Today.Year
    End Sub

    Private Sub frmCumuls_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        AdjustScreenSize()
    End Sub

    Private Sub AdjustScreenSize()
        With lvCumuls
            .Height = Me.ClientSize.Height - .Top
            .Width = Me.ClientSize.Width
        End With
    End Sub

End Class
