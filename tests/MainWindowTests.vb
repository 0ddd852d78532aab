Imports P = GarroNo.Tests.ProgramFixture

''' <summary>The main calendar window: March 2027 starts on a Monday, so the 6th and 7th are a weekend.</summary>
<Collection("Program")>
Public Class MainWindowTests

    <Fact>
    Public Sub StartShowsCurrentMonthWeekNumbersAndActions()
        Dim frm As frmMain = P.StartMain()
        Assert.Equal(DateSerial(Today.Year, Today.Month, 1), dCurrent)
        ' Only the cells for days of the shown month are visible. The rest of the grid is hidden.
        Assert.Equal(Date.DaysInMonth(Today.Year, Today.Month), MyMonthDaysArray.Cast(Of MonthDayIndex).Count(Function(c) c.Visible))
        Assert.Equal(Today.Day, P.Cell(Today.Day).DayNr)
        ' Week numbers follow the ISO rule: weeks start on Monday, and week 1 is the first with
        ' four days in the new year. They appear as blue labels on the panel.
        Dim iWeek As Integer = New Globalization.GregorianCalendar().GetWeekOfYear(Today, Globalization.CalendarWeekRule.FirstFourDayWeek, DayOfWeek.Monday)
        Assert.Contains(iWeek.ToString, frm.pnlForm.Controls.OfType(Of Label).Where(Function(l) l.ForeColor = Color.Blue).Select(Function(l) l.Text))
        Assert.Equal("C: Congés payés", frm.cboAction.Items(0))
        Assert.Equal(16, frm.cboAction.Items.Count)
        Assert.True(File.Exists(P.DataFile("GarroNo.ini")))
        frm.Close()
    End Sub

    <Fact>
    Public Sub MonthsAndYearsMoveWithArrowsMenuAndToday()
        Dim frm As frmMain = P.StartMain()
        ' Starting from December 2026, index 0 steps to January 2027 and index 13 steps back to
        ' December 2026. Month menu item 4 is May, and a year change keeps the month.
        P.ShowMonth(frm, 2026, 12)
        frm.dudMonth.SelectedIndex = 0
        Assert.Equal(DateSerial(2027, 1, 1), dCurrent)
        Assert.Equal(2027D, frm.nudYear.Value)
        frm.dudMonth.SelectedIndex = 13
        Assert.Equal(DateSerial(2026, 12, 1), dCurrent)
        frm.cmMonths.MenuItems(4).PerformClick()
        Assert.Equal(DateSerial(2026, 5, 1), dCurrent)
        frm.nudYear.Value = 2030
        Assert.Equal(DateSerial(2030, 5, 1), dCurrent)
        frm.butCurrentDate.PerformClick()
        Assert.Equal(DateSerial(Today.Year, Today.Month, 1), dCurrent)
        frm.Close()
    End Sub

    <Fact>
    Public Sub RangeMarksWorkingDaysThenStartingOnAMarkedHalfRemovesIt()
        Dim frm As frmMain = P.StartMain()
        P.ShowMonth(frm, 2027, 3)
        P.Morning(4)
        ' Once a range is started, the label shows the start and a "?" after a no-break space
        ' until the end is tapped.
        Assert.Equal("Ajout Congés payés du 4 mars (matin) au" & ChrW(160) & "?", frm.lblActionRange.Text)
        P.Afternoon(9)
        Assert.Equal(New String() {"4{C}", "5{C}", "8{C}", "9{C}"}, P.Bodies(1, 31))
        Assert.Equal(Action.ACTION_NO_ACTION, P.Cell(6).TypeM)
        ' The month as RV2027.dat holds it.
        dAppointmentsValues = DateSerial(1900, 1, 1)
        P.Cell(5).TypeA = Action.ACTION_NO_ACTION
        Assert.True(ReadMonthDaysFromAppointmentsFile(2027, 3))
        Assert.Equal(Action.ACTION_CONGE, P.Cell(5).TypeA)
        Assert.Equal(Action.ACTION_NO_ACTION, P.Cell(7).TypeA)
        ' Starting a range on a half that is already marked switches the action to removal, so the
        ' same range clears the four days.
        P.Morning(4)
        Assert.StartsWith("Suppr Congés/Absences du 4 mars", frm.lblActionRange.Text)
        P.Afternoon(9)
        Assert.Empty(P.Bodies(1, 31))
        Assert.Equal(Action.ACTION_NO_ACTION, P.Cell(8).TypeM)
        frm.Close()
    End Sub

    <Fact>
    Public Sub RangeEndsKeepTheirHalvesAndASingleDayIsWrittenEvenOffWork()
        Dim frm As frmMain = P.StartMain()
        P.ShowMonth(frm, 2027, 3)
        ' With type 4, a range from the afternoon of the 4th to the morning of the 9th writes only
        ' those halves at its ends and full days in between.
        frm.cboAction.SelectedIndex = 4
        P.Afternoon(4)
        P.Morning(9)
        Assert.Equal(New String() {"4{MA}", "5{M}", "8{M}", "9{MM}"}, P.Bodies(1, 31))
        ' Tapping the same half twice makes a one-day range. It is written even on Saturday the
        ' 6th, a day off.
        P.Morning(6)
        P.Morning(6)
        Assert.Equal(New String() {"6{MM}"}, P.Bodies(6, 6))
        Assert.Equal("6" & ChrW(160) & ChrW(160) & ChrW(160) & vbCrLf & "m" & ChrW(160) & ChrW(160) & ChrW(160), P.Cell(6).Controls(0).Text)
        frm.Close()
    End Sub

    <Fact>
    Public Sub AffectChoiceGoesWithTheTypeAndMarksThePeriod()
        Dim frm As frmMain = P.StartMain()
        P.ShowMonth(frm, 2027, 3)
        Assert.False(frm.cboPostpone.Visible)
        ' Postponement is switched on for leave, then the selection moves away and back so the
        ' change handler picks up the new flag. The pump lets the combo box become visible.
        bActionPostpone(Action.ACTION_CONGE) = True
        frm.cboAction.SelectedIndex = 1
        frm.cboAction.SelectedIndex = 0
        P.Pump(50)
        Assert.True(frm.cboPostpone.Visible)
        ' Period start of congés is June: March 2027 belongs to the period of 2026.
        Assert.Equal(New Object() {2025, 2026, 2027}, frm.cboPostpone.Items.Cast(Of Object).ToArray)
        ' Index 2 chooses 2027, a later period than 2026, which shows as "+" in the body and in
        ' the cell's afternoon mark.
        frm.cboPostpone.SelectedIndex = 2
        P.Morning(4)
        P.Afternoon(4)
        Assert.Equal(New String() {"4{C+}"}, P.Bodies(4, 4))
        Assert.Equal("+"c, P.Cell(4).ReportA)
        frm.Close()
    End Sub

    <Fact>
    Public Sub TopRightTogglesAPublicHolidayInPlaceOfLeave()
        Dim frm As frmMain = P.StartMain()
        P.ShowMonth(frm, 2027, 3)
        P.Morning(10)
        P.Afternoon(10)
        ' The top right corner of a cell toggles a public holiday. Here it replaces the leave on
        ' the 10th, and a second tap removes it.
        P.Tap(10, 26, 6)
        Assert.Equal(New String() {"10{F}"}, P.Bodies(10, 10))
        Assert.True(P.Cell(10).Ferie)
        Assert.Equal(Action.ACTION_NO_ACTION, P.Cell(10).TypeM)
        Assert.Equal("Férié", Outlook.poSession.Appointments.Items.Restrict("[Body] = ""{F}""")(0).Subject)
        P.Tap(10, 26, 6)
        Assert.Empty(P.Bodies(10, 10))
        Assert.False(P.Cell(10).Ferie)
        frm.Close()
    End Sub

    <Fact>
    Public Sub TopLeftStartsASchoolHolidayRangeThroughTheZoneMenu()
        Dim frm As frmMain = P.StartMain()
        P.ShowMonth(frm, 2027, 3)
        ' The popup answers with item 1 of the zone menu. The top-left tap on the 22nd starts the
        ' range, and the tap on the 26th ends it: 5 days.
        Using New PopupChoice(frm.cmHolidays, 1)
            P.Tap(22, 6, 6)
        End Using
        Assert.Equal(New String() {"+Zone A", "+Zone B", "+Zone C"}, frm.cmHolidays.MenuItems.Cast(Of MenuItem).Select(Function(m) m.Text).ToArray)
        P.Tap(26, 6, 6)
        Assert.Equal(Enumerable.Range(22, 5).Select(Function(i) i & "{Y}").ToArray, P.Bodies(1, 31))
        Assert.True(P.Cell(24).Vacance2)
        Assert.False(P.Cell(24).Vacance)
        ' With one zone left, the start goes without the menu; a marked day removes.
        sHolArea1 = "" : sHolArea3 = ""
        P.Tap(24, 6, 6)
        Assert.Equal(1, frm.cmHolidays.MenuItems.Count)
        P.Tap(26, 6, 6)
        Assert.Equal(New String() {"22{Y}", "23{Y}"}, P.Bodies(1, 31))
        frm.Close()
    End Sub

    <Fact>
    Public Sub TapAndHoldShowsTheDaysAppointments()
        Dim frm As frmMain = P.StartMain()
        P.ShowMonth(frm, 2027, 3)
        P.Morning(4)
        P.Afternoon(4)
        Using d As New Dialogs()
            ' Opening the tap-and-hold menu of a cell shows one dialog listing that day's
            ' appointments.
            P.Raise(P.Cell(4).cmTapAndHold, "OnPopup", EventArgs.Empty)
            Assert.Equal(1, d.Seen.Count)
            Assert.StartsWith("Rendez-vous|Congés payés" & vbCrLf & "04/03/2027", d.Seen(0))
            Assert.EndsWith("{C}", d.Seen(0))
        End Using
        frm.Close()
    End Sub

    <Fact>
    Public Sub RefreshPictureReadsTheMonthFromTheCalendarAfterARestart()
        Dim frm As frmMain = P.StartMain()
        P.ShowMonth(frm, 2027, 3)
        P.Morning(4)
        P.Afternoon(5)
        P.Tap(10, 26, 6)
        ' The sick afternoon is written straight to the calendar and not to the month file. After
        ' the restart the 8th therefore stays empty until the refresh reads the calendar.
        Outlook.Create1Appt(DateSerial(2027, 3, 8), Action.ACTION_MALADIE, "A"c, ChrW(160), "", "")
        frm.miQuit.PerformClick()
        frm = P.StartMain(bSameFolder:=True)
        P.ShowMonth(frm, 2027, 3)
        Assert.Equal(Action.ACTION_NO_ACTION, P.Cell(8).TypeA)
        P.Raise(frm.picRefresh, "OnClick", EventArgs.Empty)
        Assert.Equal(Action.ACTION_MALADIE, P.Cell(8).TypeA)
        Assert.Equal(Action.ACTION_NO_ACTION, P.Cell(8).TypeM)
        Assert.Equal(Action.ACTION_CONGE, P.Cell(5).TypeA)
        Assert.True(P.Cell(10).Ferie)
        ' RV2027.dat, rewritten by the refresh, still holds the marks.
        P.ShowMonth(frm, 2027, 4)
        P.ShowMonth(frm, 2027, 3)
        Assert.Equal(Action.ACTION_CONGE, P.Cell(4).TypeM)
        Assert.True(P.Cell(10).Ferie)
        frm.Close()
    End Sub

    <Fact>
    Public Sub FileMenuSavesReloadsAndQuits()
        Dim frm As frmMain = P.StartMain()
        sAfterNoon = "13:30"
        ' Save writes the value. The file is then edited by hand, Reload reads 15:00 from it, and
        ' Defaults gives 14:00.
        frm.miOptionsSave.PerformClick()
        Assert.Contains("Afternoon=13:30", File.ReadAllText(P.DataFile("GarroNo.ini")))
        File.WriteAllText(P.DataFile("GarroNo.ini"), File.ReadAllText(P.DataFile("GarroNo.ini")).Replace("Afternoon=13:30", "Afternoon=15:00"))
        frm.miOptionsReload.PerformClick()
        Assert.Equal("15:00", sAfterNoon)
        frm.miOptionsDefault.PerformClick()
        Assert.Equal("14:00", sAfterNoon)
        sAfterNoon = "16:45"
        ' Quit saves the current 16:45 and keeps the previous file, with 15:00, as
        ' GarroNo.ini.bak.
        frm.miQuit.PerformClick()
        Assert.True(frm.IsDisposed)
        Assert.Contains("Afternoon=15:00", File.ReadAllText(P.DataFile("GarroNo.ini.bak")))
        Assert.Contains("Afternoon=16:45", File.ReadAllText(P.DataFile("GarroNo.ini")))
        ' A second start keeps the settings, and Recharger Options-1 takes the previous ones.
        frm = P.StartMain(bSameFolder:=True)
        Assert.Equal("16:45", sAfterNoon)
        ' The "-1" reload reads the .bak file and brings back 15:00.
        frm.miOptionsReload_.PerformClick()
        Assert.Equal("15:00", sAfterNoon)
        frm.Close()
    End Sub

    <Fact>
    Public Sub SettingsWithAnErrorGiveTheMessageTheLogAndTheDefaults()
        Dim sIni As String = File.ReadAllText(sAppPath & "GarroNo.Default.ini")
        ' Breaks the types sequence and renames leave in the same file. The error rejects the
        ' file, so the label keeps its default "Congés payés". Dialogs wraps the start because the
        ' message appears while starting.
        sIni = sIni.Replace("TypesSequence=+CREP", "TypesSequence=+CRE?").Replace("""Congés payés"",""Congés""", """Congés ici"",""Congés""")
        Using d As New Dialogs()
            Dim frm As frmMain = P.StartMain(sIni)
            Assert.Contains("GarroNo|Erreur BAD_HEADER_SEQUENCE1 (7) dans le fichier ", d.Seen(0))
            Assert.Contains("Erreur BAD_HEADER_SEQUENCE1 (7)", File.ReadAllText(P.DataFile("GarroNo.log")))
            Assert.Equal("Congés payés", sActionLabel(Action.ACTION_CONGE))
            frm.Close()
        End Using
    End Sub

    <Fact, Trait("Screen", "Small")>
    Public Sub SmallScreenSwitchesPanelHalvesFromTheContextMenu()
        Dim frm As frmMain = P.StartMain()
        ' Runs only on a screen under 320 pixels high. There the form has no main menu, and the
        ' panel's context menu switches between its upper and lower halves.
        Assert.True(Screen.PrimaryScreen.Bounds.Height < 320)
        Assert.Null(frm.Menu)
        Assert.Same(frm.cmLandscape, frm.pnlForm.ContextMenu)
        Assert.Equal(0, frm.pnlForm.Top)
        Assert.False(frm.cboAction.Visible)
        frm.miScroll.PerformClick()
        Assert.True(frm.pnlForm.Top < 0)
        Assert.True(frm.cboAction.Visible)
        frm.miScroll.PerformClick()
        Assert.Equal(0, frm.pnlForm.Top)
        frm.Close()
    End Sub

End Class
