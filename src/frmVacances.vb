''' <summary>
''' Lets the user pick school holiday periods by year, country and area from a holiday INI file,
''' then write them to the calendar or remove them from it, as one appointment per day for one of
''' three numbered zones. LoadHolidays parses the file into parallel arrays that share one index,
''' and records each [Year.Country.Area] section as an inclusive index range in aHolidays. The year,
''' country and zone combo boxes fill one another in turn, and the zone choice sets the range that
''' ShowHolidays lists and miGenerer_Click processes. The zone menu maps area names to slots 1 to 3,
''' and a period can only be written once its area holds a slot.
''' </summary>
Public Class frmVacances

    ''' <summary>
    ''' The only value accepted for the Format key of the [SetUp] section; any other value stops the
    ''' load.
    ''' </summary>
    Public Const sHolidayFormat As String = "1"
    ''' <summary>
    ''' Taken from the Version key of [SetUp] as written after the '=', without trimming, and shown
    ''' after a successful download.
    ''' </summary>
    Public sHolidayVersion As String

    ''' <summary>
    ''' While True, the combo box handlers return at once, so filling the lists does not start the
    ''' year, country and zone cascade part way through.
    ''' </summary>
    Private bInitializing As Boolean = True
    ''' <summary>
    ''' One file section; PtrStart and ptrEnd are inclusive indices into the parallel period arrays,
    ''' and a section with no entries gets PtrStart one above ptrEnd, so loops over it run zero
    ''' times.
    ''' </summary>
    Private Structure aHolidayPtr
        Dim Year As Integer
        Dim Country As String
        Dim Area As String
        Dim PtrStart As Integer
        Dim ptrEnd As Integer
    End Structure
    Private aHolidays As New ArrayList
    ''' <summary>
    ''' Index of the last period read, or -1 before any; each new section starts at this value plus
    ''' one.
    ''' </summary>
    Private iLastHoliday As Integer = -1
    ''' <summary>
    ''' HolidayLabel, dStart, dEnd, bCheckedDay and bDisplayedDay are resized together and always
    ''' read with the same index.
    ''' </summary>
    Private HolidayLabel() As String
    Private dStart() As Date
    Private dEnd() As Date
    Private bCheckedDay() As Boolean
    ''' <summary>
    ''' Set by ShowHolidays for each period it lists and read by miGenerer_Click, which skips
    ''' periods not listed.
    ''' </summary>
    Private bDisplayedDay() As Boolean
    ''' <summary>
    ''' Inclusive index range of the section that matches the selected year, country and zone.
    ''' </summary>
    Private iHolStart, iHolEnd As Integer
    ''' <summary>
    ''' True lists every period; False lists only checked periods.
    ''' </summary>
    Private bHolidayShowHide As Boolean = True

    ''' <summary>
    ''' Slot 1 to 3 of the selected area, or 0 when the area has no slot; it is reset by
    ''' MakeHolAreaMenu.
    ''' </summary>
    Private iCurrentHolArea As Integer = 0

    ''' <summary>
    ''' The comparison character that DeleteAppointments takes: a period includes both its ends.
    ''' </summary>
    Private Const cRec_Holiday As Char = "]"c

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    Private Sub frmVacances_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AdjustScreensize()
        lblProcessing.Visible = False
        bInitializing = True
        ' A missing file closes the form. A file that fails to parse leaves bInitializing True, so
        ' the combo boxes never cascade.
        If IO.File.Exists(sVacancesIniFile) Then
            Dim eRtnCode As ErrorCode = LoadHolidays()
            If eRtnCode = ErrorCode.ERROR_NONE Then
                With cboYear.Items : .Clear()
                    Dim hd As aHolidayPtr
                    For Each hd In aHolidays
                        ' Each year appears once in the list, even when it has several country or
                        ' area sections.
                        If .IndexOf(hd.Year) < 0 Then .Add(hd.Year)
                    Next
                End With
                MakeHolAreaMenu()
                bInitializing = False
                ' Setting the year text once bInitializing is False is what drives the country and
                ' zone lists, and butCurrentDate_Click may then switch to the school year.
                cboYear.Text = Today.Year.ToString
                butCurrentDate_Click(sender, e)
                cboYear.Focus()
            Else
                WriteTrace("Fichier " & sVacancesIniFile & " erroné. (" & eRtnCode & ")", True)
            End If
        Else
            MsgBox("Fichier inexistant :" & vbCrLf & sVacancesIniFile, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "Vacances scolaires")
            Me.Close()
        End If
    End Sub

    Private Sub miGenerer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miGenerer.Click
        Dim dStartSingle, dEndSingle As Date
        Dim CurrentMonth As Integer = dCurrent.Month
        Dim CurrentYear As Integer = dCurrent.Year

        ' Without a slot, the per-slot arrays below could not be indexed, so nothing is generated.
        If iCurrentHolArea = 0 Then
            MsgBox("Vous devez d'abord définir" & vbNewLine & "le n° de zone (1, 2, 3)" & vbNewLine & "pour '" & cboZone.Text & "'", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "N° de zone indéfini")
            Exit Sub
        End If

        lblProcessing.Text = ""
        lblProcessing.BringToFront()
        lblProcessing.Visible = True

        ' Only listed periods are processed, so in hide mode unchecked periods are left untouched.
        ' Checked periods are added, and listed unchecked ones are only deleted and flagged off.
        For i As Integer = iHolStart To iHolEnd
            If bDisplayedDay(i) = False Then Continue For
            lblProcessing.Text = HolidayLabel(i) : lblProcessing.Refresh()
            bAddRemove = bCheckedDay(i)
            dStartSingle = dStart(i)
            dEndSingle = dEnd(i)
            ' The zone's existing appointments over the whole period are deleted first, whether
            ' the period is checked or not. The literal array picks the key by slot, so slot 2
            ' takes cKeyACTION_VACANCE2.
            DeleteAppointments(dStartSingle, cRec_Holiday, dEndSingle, {cKeyACTION_VACANCE, cKeyACTION_VACANCE2, cKeyACTION_VACANCE3}(iCurrentHolArea - 1))

            ' Every day from start to end inclusive is visited, so a start and end three days
            ' apart take four passes.
            Do While dStartSingle <= dEndSingle
                If bAddRemove Then Create1Appt(dStartSingle, {Action.ACTION_VACANCE, Action.ACTION_VACANCE2, Action.ACTION_VACANCE3}(iCurrentHolArea - 1), " "c, " "c, HolidayLabel(i), cboZone.Text)

                ' Only days in the month of dCurrent have their in-memory flag for this slot
                ' updated, while the call below runs for every day.
                If dStartSingle.Year = CurrentYear And dStartSingle.Month = CurrentMonth Then
                    With MyMonthDaysArray.DayNr(dStartSingle.Day)
                        Select Case iCurrentHolArea
                            Case 1 : .Vacance = bAddRemove
                            Case 2 : .Vacance2 = bAddRemove
                            Case 3 : .Vacance3 = bAddRemove
                        End Select
                    End With
                End If
                SetAppointmentValueAsVacance(dStartSingle.Year, dStartSingle.Month, dStartSingle.Day, bAddRemove, iCurrentHolArea)
                dStartSingle = dStartSingle.AddDays(1)
            Loop
        Next
        lblProcessing.Text = ""
        lblProcessing.Refresh()
        lblProcessing.Visible = False
    End Sub

    Private Sub miShowHide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miShowHide.Click
        bHolidayShowHide = Not bHolidayShowHide
        ' The text names the action of the next click, so "Cacher" shows while every period is
        ' listed.
        miShowHide.Text = IIf(bHolidayShowHide, "Cacher", "Montrer").ToString
        ShowHolidays()
    End Sub

    Private Sub lvHolidays_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles lvHolidays.ItemCheck
        Dim lvItem As ListViewItem = lvHolidays.Items(e.Index)
        ' The row is matched to its period by label, so if two periods in the range share a label,
        ' only the first is updated.
        For i As Integer = iHolStart To iHolEnd
            If lvItem.Text = HolidayLabel(i) Then
                ' NewValue converts to True for both Checked and Indeterminate.
                bCheckedDay(i) = CBool(e.NewValue) : Exit For
            End If
        Next
    End Sub

    Private Sub cboYear_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboYear.SelectedIndexChanged
        If bInitializing Then Exit Sub
        cboPays.Items.Clear()
        For Each hd As aHolidayPtr In aHolidays
            If hd.Year = cboYear.Text AndAlso cboPays.Items.IndexOf(hd.Country) < 0 Then cboPays.Items.Add(hd.Country)
        Next
        ' The saved country is reselected when this year has it, else the first country. Setting
        ' SelectedIndex starts the country handler in turn.
        With cboPays : Dim i As Integer = .Items.IndexOf(sHolCountry)
            If i < 0 Then i = 0
            .SelectedIndex = i
        End With
    End Sub

    Private Sub cboPays_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboPays.SelectedIndexChanged
        Dim i As Integer
        If bInitializing Then Exit Sub
        sHolCountry = cboPays.Text
        cboZone.Items.Clear()
        For Each hd As aHolidayPtr In aHolidays
            If hd.Year = cboYear.Text And hd.Country = cboPays.Text Then
                If cboZone.Items.IndexOf(hd.Area) < 0 Then cboZone.Items.Add(hd.Area)
            End If
        Next
        ' The saved area is reselected when present, else the first. Setting the index runs
        ' cboZone_SelectedIndexChanged, which rebuilds the zone menu and the list.
        With cboZone : i = .Items.IndexOf(sHolArea)
            If i < 0 Then i = 0
            .SelectedIndex = i
        End With
    End Sub

    Private Sub cboZone_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboZone.SelectedIndexChanged
        If bInitializing Then Exit Sub

        lvHolidays.BeginUpdate()
        sHolArea = cboZone.Text
        MakeHolAreaMenu()
        lvHolidays.Items.Clear()
        ' The first section that matches all three combo boxes gives the index range; the loop
        ' stops there.
        For Each hd As aHolidayPtr In aHolidays
            If hd.Year = cboYear.Text And hd.Country = cboPays.Text And hd.Area = cboZone.Text Then
                iHolStart = hd.PtrStart : iHolEnd = hd.ptrEnd : Exit For
            End If
        Next
        ShowHolidays()
        lvHolidays.EndUpdate()
    End Sub

    Private Sub ShowHolidays()
        Dim d As Date
        Dim s As String
        Dim item As ListViewItem
        lvHolidays.Items.Clear()
        For i As Integer = iHolStart To iHolEnd
            ' A row is added when every period is shown or this one is checked. bDisplayedDay then
            ' tells miGenerer_Click which periods to process.
            If bHolidayShowHide Or bCheckedDay(i) Then
                item = New ListViewItem
                With item
                    .Text = HolidayLabel(i)
                    .Checked = bCheckedDay(i)
                    d = dStart(i)
                    ' Dates show as day, month name from sMonths and a two-digit year.
                    s = d.Day & " " & sMonths(d.Month) & " " & Strings.Right(d.Year.ToString, 2)
                    .SubItems.Add(s)
                    d = dEnd(i)
                    s = d.Day & " " & sMonths(d.Month) & " " & Strings.Right(d.Year.ToString, 2)
                    .SubItems.Add(s)
                End With
                lvHolidays.Items.Add(item)
                bCheckedDay(i) = item.Checked
                bDisplayedDay(i) = True
            Else
                bDisplayedDay(i) = False
            End If
        Next
        AjustColumns(lvHolidays, -1)
    End Sub

    Private Function LoadHolidays() As ErrorCode
        Dim e As ErrorCode = ErrorCode.ERROR_NONE
        Dim lines() As String
        Dim sValue As String
        Dim HolidayPtr As aHolidayPtr
        Dim r As New IO.StreamReader(sVacancesIniFile, System.Text.Encoding.Default)
        Dim sContent As String = r.ReadToEnd
        Dim lsHoliday(1) As String : Dim ldStart(2) As String : Dim ldEnd(2) As String
        Dim bSetUp As Boolean = False
        Dim bFirstHoliday As Boolean = False
        Dim sError As String
        r.Close()
        ' A reload, after a download, replaces the sections and periods read before.
        aHolidays.Clear() : iLastHoliday = -1
        ' LF becomes CR, then doubled CR collapses, so CRLF, LF and CR line ends all split into
        ' one line each.
        sContent = sContent.Replace(vbLf, vbCr).Replace(vbCr & vbCr, vbCr)
        lines = sContent.Split(New Char() {vbCr})
        For ln As Integer = 0 To lines.GetUpperBound(0)
            sValue = lines(ln).Trim
            ' Blank lines and lines starting with ';' are skipped.
            If sValue.Length > 0 And Not sValue.StartsWith(";") Then
                If sValue.ToUpper = "[SetUp]".ToUpper Then
                    bSetUp = True
                    Continue For
                ElseIf sValue.ToCharArray()(0) = "[" Then
                    bSetUp = False
                    ' Opening a section closes the previous one at the last period read. The first
                    ' section has nothing to close.
                    If bFirstHoliday Then
                        HolidayPtr.ptrEnd = iLastHoliday : aHolidays.Add(HolidayPtr)
                    Else
                        bFirstHoliday = True
                    End If
                    Dim sSection() As String = sValue.Substring(1, sValue.Length - 2).Split(New Char() {"."})
                    ' The name between the brackets must split on '.' into exactly three parts:
                    ' year, country and area.
                    If sSection.GetUpperBound(0) = 2 Then
                        HolidayPtr = New aHolidayPtr
                        With HolidayPtr
                            .Year = sSection(0)
                            .Country = sSection(1)
                            .Area = sSection(2)
                            .PtrStart = iLastHoliday + 1
                        End With
                    Else
                        e = ErrorCode.ERROR_BAD_SECTION : sError = "Format incorrect"
                        MsgBox(sError & vbCrLf & vbCrLf & "Ligne = " & sValue, MsgBoxStyle.OkOnly, "Vacances scolaires")
                        ' The previous section is already added, so none is left open.
                        bFirstHoliday = False : Exit For
                    End If
                Else
                    Dim sLine() As String = sValue.Split(New Char() {"="})
                    If bSetUp Then
                        ' Keys are compared without trimming, so a key is only found when no space
                        ' stands before the '='.
                        Select Case sLine(0).ToUpper
                            Case "Format".ToUpper
                                If sLine(1).Trim <> sHolidayFormat Then
                                    sError = "Mauvais format"
                                    e = ErrorCode.ERROR_BAD_FORMATH : MsgBox(sError, MsgBoxStyle.OkOnly, "Vacances scolaires")
                                    Exit For
                                End If
                            Case "Version".ToUpper
                                sHolidayVersion = sLine(1)
                        End Select
                    Else
                        ' The index is taken before the entry is checked, and it is given back
                        ' when the entry fails, so a bad entry never counts.
                        iLastHoliday += 1
                        If sLine.GetUpperBound(0) = 1 Then
                            ReDim Preserve HolidayLabel(iLastHoliday), dStart(iLastHoliday), dEnd(iLastHoliday)
                            ReDim Preserve bCheckedDay(iLastHoliday), bDisplayedDay(iLastHoliday)
                            bCheckedDay(iLastHoliday) = True : bDisplayedDay(iLastHoliday) = True
                            HolidayLabel(iLastHoliday) = sLine(0)
                            ' An entry reads "label=start,end". Spaces are removed before
                            ' splitting on the comma, and exactly two dates are required.
                            lsHoliday = sLine(1).Replace(" ", "").Split(New Char() {","})
                            If lsHoliday.GetUpperBound(0) = 1 Then
                                ' The dates are French, day first, whatever the device's date order.
                                If Date.TryParse(lsHoliday(0), FrenchCultureInfo, Globalization.DateTimeStyles.None, Nothing) And Date.TryParse(lsHoliday(1), FrenchCultureInfo, Globalization.DateTimeStyles.None, Nothing) Then
                                    ldStart = lsHoliday(0).Split(New Char() {"/"}) : ldEnd = lsHoliday(1).Split(New Char() {"/"})
                                    ' After the culture check, each date must still split on '/'
                                    ' into day, month and year for dmy2Date.
                                    If ldStart.GetUpperBound(0) = 2 And ldEnd.GetUpperBound(0) = 2 Then
                                        dStart(iLastHoliday) = dmy2Date(ldStart(0), ldStart(1), ldStart(2))
                                        dEnd(iLastHoliday) = dmy2Date(ldEnd(0), ldEnd(1), ldEnd(2))
                                        If dStart(iLastHoliday) > dEnd(iLastHoliday) Then e = ErrorCode.ERROR_BAD_PERIOD1 : sError = "Mauvaise période"
                                    Else
                                        e = ErrorCode.ERROR_BAD_DATE1 : sError = "Date mal formatée"
                                    End If
                                Else
                                    e = ErrorCode.ERROR_BAD_DATE2 : sError = "Date erronée ou manquante"
                                End If
                            Else
                                e = ErrorCode.ERROR_BAD_PERIOD2 : sError = "Date manquante"
                            End If
                        Else
                            e = ErrorCode.ERROR_BAD_PERIOD3 : sError = "Pas de période"
                        End If
                        ' On the first error the load stops. The open section is still closed
                        ' below with the periods read before the error, and that error code is
                        ' returned.
                        If e <> ErrorCode.ERROR_NONE Then
                            MsgBox(sError & vbCrLf & vbCrLf & "Année.Pays.Sous-pays = " & HolidayPtr.Year & "." & HolidayPtr.Country & "." & HolidayPtr.Area & vbCrLf & "Ligne = " & sValue, MsgBoxStyle.OkOnly, "Vacances scolaires")
                            iLastHoliday -= 1
                            Exit For
                        End If
                    End If
                End If
            End If
        Next
        ' Closes the last open section, which no following bracket line has closed.
        If bFirstHoliday Then HolidayPtr.ptrEnd = iLastHoliday : aHolidays.Add(HolidayPtr)
        Return e
    End Function

    Private Sub frmVacances_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Kept so the next opening and the cascade handlers reselect the same country and area.
        sHolCountry = cboPays.Text
        sHolArea = cboZone.Text
    End Sub

    Private Sub miHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miHelp.Click
        CallHelp("Help/HelpMenuJfVac.html#MenuVacances")
    End Sub

    Private Sub butCurrentDate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butCurrentDate.Click
        ' Gives the school year's starting calendar year. With a start month of 9, a March day of
        ' year Y gives Y-1 and an October day gives Y.
        Dim sSchoolYear As String = Today.AddYears(IIf(Today.Month < iHolStartMonth, -1, 0)).Year.ToString
        With cboYear
            ' A second click while today's school year is shown switches to the school year of
            ' dCurrent, so the button toggles between the two.
            If .Text = sSchoolYear Then
                .Text = dCurrent.AddYears(IIf(dCurrent.Month < iHolStartMonth, -1, 0)).Year.ToString
            Else
                .Text = sSchoolYear
            End If
        End With
    End Sub

    Private Sub miDownload_Click(ByVal sender As Object, ByVal e As EventArgs) Handles miDownload.Click
        ' The download goes to a ".New" file first. The current file is then kept as ".bak" before
        ' the new one takes its name.
        Dim LocalFile As String = sAppPath & sVacancesDefaultFile & ".New"
        Dim RemoteFile As String = "http://holidays.example/Download/" & sVacancesDefaultFile
        Dim eRtn As ErrorCode = DownloadFile(LocalFile, RemoteFile)
        If eRtn = ErrorCode.ERROR_NONE Then
            Try
                IO.File.Delete(sAppPath & sVacancesDefaultFile & ".bak")
                IO.File.Copy(sAppPath & sVacancesDefaultFile, sAppPath & sVacancesDefaultFile & ".bak")
                IO.File.Delete(sAppPath & sVacancesDefaultFile)
                IO.File.Move(LocalFile, sAppPath & sVacancesDefaultFile)
            Catch ex As SystemException
            End Try
            ' Load reads the file again and refills the lists. It clears bInitializing only when
            ' the reload reports no error, and the version is shown only then.
            OnLoad(e)
            If Not bInitializing Then MsgBox("Version du fichier = " & sHolidayVersion, MsgBoxStyle.OkOnly, "Vacances Scolaires")
        Else
            WriteTrace("", False)
            WriteTrace("Erreur de lecture du fichier " & RemoteFile & " (" & sErrorCodes(eRtn) & " : " & eRtn & ")" & vbCrLf & "Merci de me contacter.", True)
        End If
    End Sub

    Private Sub AdjustScreensize()
        With lvHolidays
            ' The list fills the form's width and runs from its top to the bottom of the form.
            .Height = Me.Height - .Top : .Width = Me.Width
        End With

    End Sub

    Private Sub MakeHolAreaMenu()
        Dim HolArea As String
        ' The slot starts at 0, so a zone that matches no slot leaves Generer refusing to run.
        iCurrentHolArea = 0
        miHolArea1.Text = "1=" & sHolArea1
        miHolArea2.Text = "2=" & sHolArea2
        miHolArea3.Text = "3=" & sHolArea3
        If cboZone.SelectedIndex >= 0 Then
            ' If several slots held the same name, the first match would win. The click handlers
            ' below clear duplicates, so at most one slot holds an area.
            Select Case cboZone.Text
                Case sHolArea1 : HolArea = "1" : iCurrentHolArea = 1
                Case sHolArea2 : HolArea = "2" : iCurrentHolArea = 2
                Case sHolArea3 : HolArea = "3" : iCurrentHolArea = 3
                Case Else : HolArea = "?"
            End Select
        Else
            HolArea = "?"
        End If
        miHolArea.Text = "Zone" & HolArea
    End Sub

    Private Function VerifyHolExists(ByVal sArea1 As String, ByVal sArea2 As String, ByVal sArea3 As String) As Boolean
        ' True when any argument is non-empty. Callers pass "" for the slot being cleared, so this
        ' checks that another slot is still assigned.
        VerifyHolExists = sArea1 <> "" Or sArea2 <> "" Or sArea3 <> ""
    End Function

    Private Sub miHolArea1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miHolArea1.Click
        ' Clicking the slot that holds the current area clears it, but only while another slot
        ' keeps an area. Otherwise the current area moves into this slot and leaves any other
        ' slot.
        If sHolArea = sHolArea1 Then ' Remove it
            If VerifyHolExists("", sHolArea2, sHolArea3) Then sHolArea1 = ""
        Else ' add it
            sHolArea1 = sHolArea
            If sHolArea1 = sHolArea2 Then sHolArea2 = ""
            If sHolArea1 = sHolArea3 Then sHolArea3 = ""
        End If
        MakeHolAreaMenu()
    End Sub

    Private Sub miHolArea2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miHolArea2.Click
        If sHolArea = sHolArea2 Then ' Remove it
            If VerifyHolExists(sHolArea1, "", sHolArea3) Then sHolArea2 = ""
        Else ' add it
            sHolArea2 = sHolArea
            If sHolArea2 = sHolArea1 Then sHolArea1 = ""
            If sHolArea2 = sHolArea3 Then sHolArea3 = ""
        End If
        MakeHolAreaMenu()
    End Sub

    Private Sub miHolArea3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miHolArea3.Click
        If sHolArea = sHolArea3 Then ' Remove it
            If VerifyHolExists(sHolArea1, sHolArea2, "") Then sHolArea3 = ""
        Else ' add it
            sHolArea3 = sHolArea
            If sHolArea3 = sHolArea1 Then sHolArea1 = ""
            If sHolArea3 = sHolArea2 Then sHolArea2 = ""
        End If
        MakeHolAreaMenu()
    End Sub

End Class
