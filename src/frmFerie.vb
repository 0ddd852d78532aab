' Lists the public holidays of one year for the selected country and sub-area, lets the user tick
' which ones count as days off, and writes them into the Pocket Outlook calendar. CalcFerie
' rebuilds aFerie as sorted strings holding a date key, a flag and a label. ShowFerie fills
' lvFerie from aFerie and records in bDisplayedDay which entries are on screen. GenererFeries
' turns only those shown entries into appointments or deletions. Changing the year, country or
' sub-area recalculates and redisplays, ticking a row edits the flag in aFerie, and bInitializing
' keeps the load sequence from recalculating before the controls are filled.
Option Strict On
Option Explicit On 

Imports InTheHand.WindowsMobile.PocketOutlook

Public Class frmFerie

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#End Region

#Region " Module Employés"
    ''' <summary>
    ''' Stays True until Load has filled the combos and the year, so the change handlers skip
    ''' recalculation while the form is being set up.
    ''' </summary>
    Private bInitializing As Boolean = True
    ''' <summary>
    ''' One string per holiday: a yyyyMMdd date, Chr(13), a flag ("1" for a ticked day off, "0" for
    ''' listed only), Chr(13), then the label; for example "20250420" &amp; Chr(13) &amp; "1" &amp;
    ''' Chr(13) &amp; "Pâques".
    ''' </summary>
    Private aFerie As New ArrayList

#End Region

#Region " Module Globales"

    ''' <summary>
    ''' Parallel to aFerie by index: True where ShowFerie put the entry on screen, which is the set
    ''' GenererFeries acts on.
    ''' </summary>
    Private bDisplayedDay() As Boolean
    ''' <summary>
    ''' True lists every entry; False lists only the entries flagged "1".
    ''' </summary>
    Private bOfficialShowHide As Boolean = True

#End Region

#Region " Module Interface"

    Private Sub frmFerie_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Window adjust
        AdjustScreenSize()

        With cboPays.Items
            .Clear()
            For Each s As String In sOffCountries
                .Add(s)
            Next
        End With
        ' Still initializing here, so nudYear_ValueChanged does not recalculate.
        nudYear.Value = dCurrent.Year
        ' Fires cboPays_SelectedIndexChanged, which fills the sub-areas but selects none while
        ' initializing.
        cboPays.Text = sOffCountry

        bInitializing = False

        ' Set after the flag is cleared so that the resulting cboSousPays_SelectedIndexChanged
        ' performs the first CalcFerie and ShowFerie.
        cboSousPays.Text = sOffArea

        nudYear.Focus()

    End Sub

#End Region

#Region " Module Code"


    ''' <summary>
    ''' Rebuilds aFerie for the year in nudYear and the country held in sOffCountry, then marks
    ''' every entry as displayed.
    ''' </summary>
    Private Sub CalcFerie()

        Dim sYear As String
        Dim dEaster As Date
        Dim iArea, iDayOfWeek, a, c, d, e, m, n As Integer

        'Pâques
        n = Convert.ToInt32(nudYear.Value)
        sYear = n.ToString("0000")
        ' Easter Sunday: a positive c is the day in April, otherwise c + 31 is the day in March.
        ' For 2024, a = 124, d = 10, e = 3, m = 24 and c = 1 - 162 Mod 7 = 0, which gives 31
        ' March. For 2025, d = 11, e = 4, m = 5 and c = 20, which gives 20 April.
        a = n - 1900
        d = a Mod 19
        e = (7 * d + 1) \ 19
        m = (11 * d + 4 - e) Mod 29
        c = 25 - m - (a + a \ 4 + 31 - m) Mod 7

        aFerie.Clear()

        dEaster = DateSerial(n, CType(IIf(c > 0, 4, 3), Integer), CType(IIf(c > 0, c, c + 31), Integer))
        With aFerie
            ' Every country gets Easter and Easter Monday; a country matched by no case below gets
            ' only these two.
            .Add(dEaster.ToString("yyyyMMdd") & Chr(13) & "1" & Chr(13) & "Pâques")
            .Add(dEaster.AddDays(1).ToString("yyyyMMdd") & Chr(13) & "1" & Chr(13) & "Lundi de Pâques")
            Select Case sOffCountry
                Case sFRANCE, sBELGIQUE, sSUISSE, sLUXEMBOURG
                    .Add(sYear & "0101" & Chr(13) & "1" & Chr(13) & "Jour de l'An")
                    .Add(sYear & "0501" & Chr(13) & "1" & Chr(13) & "Fête du travail")
                    ' Movable feasts are offsets from Easter Sunday: +39 for Ascension and +49 and
                    ' +50 for Pentecost and its Monday; elsewhere -2 gives Good Friday and -48
                    ' gives Carnaval.
                    .Add(dEaster.AddDays(39).ToString("yyyyMMdd") & Chr(13) & "1" & Chr(13) & "Ascension")
                    .Add(dEaster.AddDays(49).ToString("yyyyMMdd") & Chr(13) & "1" & Chr(13) & "Pentecôte")
                    .Add(dEaster.AddDays(50).ToString("yyyyMMdd") & Chr(13) & "1" & Chr(13) & "Lundi Pentecôte")
                    .Add(sYear & "1225" & Chr(13) & "1" & Chr(13) & "Noël")
                    Select Case sOffCountry
                        Case sFRANCE
                            .Add(sYear & "0508" & Chr(13) & "1" & Chr(13) & "Victoire 1945")
                            .Add(sYear & "0714" & Chr(13) & "1" & Chr(13) & "Fête Nationale")
                            .Add(sYear & "0815" & Chr(13) & "1" & Chr(13) & "Assomption")
                            .Add(sYear & "1101" & Chr(13) & "1" & Chr(13) & "Toussaint")
                            .Add(sYear & "1111" & Chr(13) & "1" & Chr(13) & "Armistice 1918")
                            ' Sub-area index 0 is sTOUT_SOUS_PAYS and index 2 is Alsace Moselle,
                            ' in the order cboPays_SelectedIndexChanged fills them; both get the
                            ' two extra days.
                            iArea = cboSousPays.SelectedIndex
                            If iArea = 0 Or iArea = 2 Then
                                .Add(sYear & "1226" & Chr(13) & "1" & Chr(13) & "St Étienne")
                                .Add(dEaster.AddDays(-2).ToString("yyyyMMdd") & Chr(13) & "1" & Chr(13) & "Vendredi Saint")
                            End If
                        Case sBELGIQUE
                            ' Flag "0" means listed but unticked by default, so this day is hidden
                            ' unless all entries are shown.
                            .Add(sYear & "1102" & Chr(13) & "0" & Chr(13) & "Fête des Morts")
                            ' Index 0 (all) adds every community holiday; indices 1, 2 and 3 add
                            ' only one of them, following the item order set in
                            ' cboPays_SelectedIndexChanged.
                            iArea = cboSousPays.SelectedIndex
                            If iArea = 0 Or iArea = 1 Then .Add(sYear & "0927" & Chr(13) & "1" & Chr(13) & "Comm. Francoph.")
                            If iArea = 0 Or iArea = 2 Then .Add(sYear & "0711" & Chr(13) & "1" & Chr(13) & "Comm. Flamande")
                            If iArea = 0 Or iArea = 3 Then .Add(sYear & "1115" & Chr(13) & "1" & Chr(13) & "Comm. Germano.")
                            .Add(sYear & "0721" & Chr(13) & "1" & Chr(13) & "Fête Nationale")
                            .Add(sYear & "0815" & Chr(13) & "1" & Chr(13) & "Assomption")
                            .Add(sYear & "1101" & Chr(13) & "1" & Chr(13) & "Toussaint")
                            .Add(sYear & "1111" & Chr(13) & "1" & Chr(13) & "Armistice 1918")
                        Case sLUXEMBOURG
                            .Add(dEaster.AddDays(-48).ToString("yyyyMMdd") & Chr(13) & "0" & Chr(13) & "Carnaval")
                            .Add(sYear & "0623" & Chr(13) & "1" & Chr(13) & "Anniv. Indépend.")
                            .Add(sYear & "0815" & Chr(13) & "1" & Chr(13) & "Assomption")
                            .Add(sYear & "0901" & Chr(13) & "1" & Chr(13) & "Kermesse Lux.")
                            .Add(sYear & "1101" & Chr(13) & "1" & Chr(13) & "Toussaint")
                            .Add(sYear & "1226" & Chr(13) & "1" & Chr(13) & "St Étienne")
                        Case sSUISSE
                            .Add(sYear & "0102" & Chr(13) & "1" & Chr(13) & "Berchtoldstag")
                            .Add(sYear & "0106" & Chr(13) & "1" & Chr(13) & "Épiphanie")
                            .Add(dEaster.AddDays(-2).ToString("yyyyMMdd") & Chr(13) & "1" & Chr(13) & "Vendredi Saint")
                            .Add(sYear & "0522" & Chr(13) & "1" & Chr(13) & "Journ. du Seigneur")
                            .Add(sYear & "0801" & Chr(13) & "1" & Chr(13) & "Fête de la Confédér.")
                            .Add(sYear & "1226" & Chr(13) & "1" & Chr(13) & "St Étienne")
                    End Select
                ' Québec is outside the shared European case, so it gets only Easter, Easter
                ' Monday and the days below. Fixed days that fall on a Saturday or Sunday move to
                ' Monday, and the days after New Year and Christmas move past that Monday.
                Case sQUEBEC
                    Dim dHoliday As Date
                    Dim sDate, sLabel2 As String
                    ' The dates are written day first and read as French dates, whatever the
                    ' device's regional date order.
                    sLabel2 = "Jour de l'An"
                    sDate = "01-01-" & n
                    dHoliday = Convert.ToDateTime(sDate, FrenchCultureInfo)
                    iDayOfWeek = dHoliday.DayOfWeek
                    ' DayOfWeek counts Sunday as 0 and Saturday as 6, so a Sunday adds 1 day and a
                    ' Saturday adds 2, both landing on Monday.
                    a = CInt(IIf(iDayOfWeek = 0, 1, IIf(iDayOfWeek = 6, 2, 0)))
                    .Add(Convert.ToDateTime(sDate, FrenchCultureInfo).AddDays(a).ToString("yyyyMMdd") & Chr(13) & "1" & Chr(13) & sLabel2)
                    sLabel2 = "Repos du Nouvel An"
                    sDate = "02-01-" & n
                    ' iDayOfWeek is still the weekday of 1 January. If the 1st is Friday or
                    ' Saturday, the 2nd moves 2 days; if Sunday, it moves 1 day to Tuesday, past
                    ' the Monday given to the 1st.
                    a = CInt(IIf(iDayOfWeek = 5, 2, IIf(iDayOfWeek = 6, 2, IIf(iDayOfWeek = 0, 1, 0))))
                    .Add(Convert.ToDateTime(sDate, FrenchCultureInfo).AddDays(a).ToString("yyyyMMdd") & Chr(13) & "1" & Chr(13) & sLabel2)
                    sLabel2 = "Vendredi Saint"
                    .Add(dEaster.AddDays(-2).ToString("yyyyMMdd") & Chr(13) & "1" & Chr(13) & sLabel2)
                    sLabel2 = "Jour Nat. des Patriotes"
                    sDate = "25-05-" & n
                    dHoliday = Convert.ToDateTime(sDate, FrenchCultureInfo)
                    iDayOfWeek = dHoliday.DayOfWeek
                    ' AddDays((w < 2 ? -6 : 1) - w) gives the last Monday strictly before 25 May.
                    ' A Sunday 25th moves -6 to the 19th, a Monday 25th moves -7 to the 18th, and
                    ' a Saturday 25th moves -5 to the 20th.
                    .Add(Convert.ToDateTime(sDate, FrenchCultureInfo).AddDays(CInt(IIf(iDayOfWeek < 2, -6, 1)) - iDayOfWeek).ToString("yyyyMMdd") & Chr(13) & "1" & Chr(13) & sLabel2)
                    sLabel2 = "Fête Nat. du Québec"
                    sDate = "24-06-" & n
                    dHoliday = Convert.ToDateTime(sDate, FrenchCultureInfo)
                    iDayOfWeek = dHoliday.DayOfWeek
                    .Add(Convert.ToDateTime(sDate, FrenchCultureInfo).AddDays(CInt(IIf(iDayOfWeek = 0, 1, IIf(iDayOfWeek = 6, 2, 0)))).ToString("yyyyMMdd") & Chr(13) & "1" & Chr(13) & sLabel2)
                    sLabel2 = "Jour du Canada"
                    sDate = "01-07-" & n
                    dHoliday = Convert.ToDateTime(sDate, FrenchCultureInfo)
                    iDayOfWeek = dHoliday.DayOfWeek
                    .Add(Convert.ToDateTime(sDate, FrenchCultureInfo).AddDays(CInt(IIf(iDayOfWeek = 0, 1, IIf(iDayOfWeek = 6, 2, 0)))).ToString("yyyyMMdd") & Chr(13) & "1" & Chr(13) & sLabel2)
                    sLabel2 = "Fête du travail"
                    sDate = "01-09-" & n
                    dHoliday = Convert.ToDateTime(sDate, FrenchCultureInfo)
                    iDayOfWeek = dHoliday.DayOfWeek
                    ' First Monday of September: a Sunday 1st adds 1, a Monday 1st adds 0, and a
                    ' Tuesday 1st adds 8 - 2 = 6, reaching the 7th.
                    .Add(Convert.ToDateTime(sDate, FrenchCultureInfo).AddDays(CInt(IIf(iDayOfWeek < 2, 1, 8)) - iDayOfWeek).ToString("yyyyMMdd") & Chr(13) & "1" & Chr(13) & sLabel2)
                    sLabel2 = "Action de Grâces"
                    sDate = "01-10-" & n
                    dHoliday = Convert.ToDateTime(sDate, FrenchCultureInfo)
                    iDayOfWeek = dHoliday.DayOfWeek
                    ' Second Monday of October, one week later than the September rule: a Monday
                    ' 1st gives the 8th, and a Tuesday 1st adds 15 - 2 = 13 days, giving the 14th.
                    .Add(Convert.ToDateTime(sDate, FrenchCultureInfo).AddDays(CInt(IIf(iDayOfWeek < 2, 8, 15)) - iDayOfWeek).ToString("yyyyMMdd") & Chr(13) & "1" & Chr(13) & sLabel2)
                    sLabel2 = "Jour du Souvenir"
                    sDate = "11-11-" & n
                    dHoliday = Convert.ToDateTime(sDate, FrenchCultureInfo)
                    iDayOfWeek = dHoliday.DayOfWeek
                    a = CInt(IIf(iDayOfWeek = 6, 2, IIf(iDayOfWeek = 0, 1, 0)))
                    .Add(Convert.ToDateTime(sDate, FrenchCultureInfo).AddDays(a).ToString("yyyyMMdd") & Chr(13) & "1" & Chr(13) & sLabel2)
                    sLabel2 = "Noël"
                    sDate = "25-12-" & n
                    dHoliday = Convert.ToDateTime(sDate, FrenchCultureInfo)
                    iDayOfWeek = dHoliday.DayOfWeek
                    .Add(Convert.ToDateTime(sDate, FrenchCultureInfo).AddDays(CInt(IIf(iDayOfWeek = 0, 1, IIf(iDayOfWeek = 6, 2, 0)))).ToString("yyyyMMdd") & Chr(13) & "1" & Chr(13) & sLabel2)
                    sLabel2 = "Lendemain de Noël"
                    sDate = "26-12-" & n
                    ' As at New Year, iDayOfWeek is still the weekday of 25 December. A Friday or
                    ' Saturday Christmas moves the 26th by 2 days; a Sunday Christmas moves it 1
                    ' day, to Tuesday.
                    a = CInt(IIf(iDayOfWeek = 5, 2, IIf(iDayOfWeek = 6, 2, IIf(iDayOfWeek = 0, 1, 0))))
                    .Add(Convert.ToDateTime(sDate, FrenchCultureInfo).AddDays(a).ToString("yyyyMMdd") & Chr(13) & "1" & Chr(13) & sLabel2)
            End Select
        End With
        ' Every entry starts with a yyyyMMdd key of the same year, so the string sort puts them in
        ' date order. Indices are fixed from here on, and bDisplayedDay is rebuilt to match them.
        aFerie.Sort()
        ' aFerie always holds at least the two Easter entries, so the array is never empty.
        ReDim bDisplayedDay(aFerie.Count - 1)
        For g As Integer = 0 To bDisplayedDay.GetUpperBound(0)
            bDisplayedDay(g) = True
        Next

    End Sub

    ''' <summary>
    ''' Fills lvFerie from aFerie and records, for each aFerie index, whether that entry was shown;
    ''' it relies on CalcFerie having sized bDisplayedDay to aFerie.
    ''' </summary>
    Private Sub ShowFerie()

        Dim s As String
        Dim iC As Integer
        Dim item As ListViewItem
        Dim sFormatDayNumber As String = "d MMM"
        Dim sFormatDayOfWeek As String = "ddd"
        Dim dApptDate As Date

        lvFerie.Items.Clear()
        lvFerie.BeginUpdate()
        For iC = 0 To aFerie.Count - 1
            s = aFerie(iC).ToString
            Dim sa() As String = s.Split(Chr(13))

            ' An entry is listed when all entries are shown or when it is flagged as a day off.
            If bOfficialShowHide Or sa(1) = "1" Then
                bDisplayedDay(iC) = True
                item = New ListViewItem
                With item
                    Dim sDate As String = sa(0)
                    ' Day, month and year are cut from the yyyyMMdd key at offsets 6, 4 and 0.
                    dApptDate = dmy2Date(CInt(sDate.Substring(6, 2)), CInt(sDate.Substring(4, 2)), CInt(sDate.Substring(0, 4)))
                    .SubItems.Add(dApptDate.ToString(sFormatDayOfWeek))
                    .SubItems.Add(dApptDate.ToString(sFormatDayNumber))
                    ' The check box mirrors the flag; the user's later ticks go through
                    ' lvFerie_ItemCheck.
                    .Checked = (sa(1) = "1")
                    ' The label becomes the item text, which lvFerie_ItemCheck uses to find the
                    ' entry again.
                    .Text = sa(2)
                    lvFerie.Items.Add(item)
                End With
            Else
                bDisplayedDay(iC) = False
            End If
        Next

        AjustColumns(lvFerie, -1)
        lvFerie.EndUpdate()

    End Sub

    ''' <summary>
    ''' Writes the displayed entries to Pocket Outlook and marks them in the month view; rows hidden
    ''' by the show/hide toggle are skipped entirely.
    ''' </summary>
    Private Sub GenererFeries()

        Dim s() As String
        Dim bFerie As Boolean
        Dim iC, iDay, iMonth, iYear As Integer
        Dim sLabel As String
        Dim dApptDate As Date
        Dim oMonthDay As MonthDayIndex

        iC = 0

        PopupPO("Jours Fériés")

        ' The year comes from nudYear, not from the key; CalcFerie built the keys from the same
        ' value.
        iYear = Convert.ToInt32(nudYear.Value)
        For Each sfr As String In aFerie
            ' iC follows the For Each position, so it indexes bDisplayedDay in step with aFerie.
            If bDisplayedDay(iC) Then
                s = sfr.Split(Chr(13))
                bFerie = (s(1) = "1")
                sfr = s(0)
                iMonth = CInt(sfr.Substring(4, 2))
                iDay = CInt(sfr.Substring(6, 2))
                sLabel = s(2)

                dApptDate = dmy2Date(iDay, iMonth, iYear)

                If bFerie Then
                    ' A ticked day first goes through DeleteAppointments for that single date with
                    ' sKeySUPPRESS_ON_ADD_FERIE and then gets a new all-day appointment. An
                    ' unticked day only goes through DeleteAppointments, with cKeyACTION_FERIE.
                    DeleteAppointments(dApptDate, "="c, dApptDate, sKeySUPPRESS_ON_ADD_FERIE)
                    poAppointment = poSession.Appointments.Items.AddNew
                    With poAppointment
                        .Body = "{F}"
                        ' The subject template is either the action label or the appointment
                        ' label, depending on bActionGetActionLabel. Every % in it is replaced by
                        ' the holiday name; for example, "Férié: %" becomes "Férié: Noël".
                        Dim sTemp As String = CStr(IIf(bActionGetActionLabel(Action.ACTION_FERIE), sActionLabel(Action.ACTION_FERIE), sApptLabel(Action.ACTION_FERIE)))
                        .Subject = CStr(IIf(sTemp.IndexOf("%"c) < 0, sTemp, sTemp.Replace("%", sLabel)))
                        .Categories = sActionCat(Action.ACTION_FERIE)
                        .Sensitivity = CType(iActionSensitivity(Action.ACTION_FERIE), Sensitivity)
                        .BusyStatus = CType(iActionBusyStatus(Action.ACTION_FERIE), BusyStatus)
                        .AllDayEvent = True
                        .Start = dApptDate
                        .End = dApptDate
                        .ReminderDialog = False
                        .ReminderSet = False
                        .Update()
                    End With
                Else
                    DeleteAppointments(dApptDate, "="c, dApptDate, cKeyACTION_FERIE)
                End If

                'Calendar
                SetAppointmentValueAsFerie(dApptDate.Year, dApptDate.Month, dApptDate.Day, bFerie)
                ' The in-memory day cells are updated only when the year and month match dCurrent.
                If dCurrent.Year = iYear And dCurrent.Month = iMonth Then
                    oMonthDay = MyMonthDaysArray.DayNr(iDay)
                    oMonthDay.Ferie = bFerie
                End If
            End If
            iC = iC + 1
        Next

        ' Pairs with the PopupPO call made at the start.
        PopupPO("")

    End Sub

#End Region

#Region " Module Controls"


    Private Sub cboPays_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboPays.SelectedIndexChanged

        ' sOffCountry must be set before the sub-area change below, because CalcFerie reads the
        ' country from it and not from the combo.
        sOffCountry = cboPays.Text

        cboSousPays.Items.Clear()
        ' sTOUT_SOUS_PAYS is always index 0, which CalcFerie treats as every sub-area; countries
        ' without sub-areas get only this item.
        cboSousPays.Items.Add(sTOUT_SOUS_PAYS)
        Select Case sOffCountry
            Case sFRANCE
                cboSousPays.Items.Add("Général")
                cboSousPays.Items.Add("Alsace Moselle")
            Case sBELGIQUE
                cboSousPays.Items.Add("Franc.")
                cboSousPays.Items.Add("Néerl.")
                cboSousPays.Items.Add("German.")
            Case sSUISSE
            Case sQUEBEC
            Case sLUXEMBOURG
            Case Else
        End Select
        ' Selecting index 0 fires cboSousPays_SelectedIndexChanged, which recalculates; during
        ' Load this is left to the later cboSousPays.Text assignment.
        If Not bInitializing Then cboSousPays.SelectedIndex = 0

    End Sub

    Private Sub cboSousPays_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSousPays.SelectedIndexChanged

        If Not bInitializing Then
            sOffArea = cboSousPays.Text
            CalcFerie()
            ShowFerie()
        End If

    End Sub

    ''' <summary>
    ''' Writes the new check state back into the flag in aFerie so that later ShowFerie or
    ''' GenererFeries calls see it. The entry is found by label and the first match wins, so labels
    ''' within one list must stay distinct.
    ''' </summary>
    Private Sub lvFerie_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles lvFerie.ItemCheck

        Dim item As ListViewItem = lvFerie.Items(e.Index)
        Dim iC As Integer
        For iC = 0 To aFerie.Count - 1
            Dim s As String = aFerie(iC).ToString
            Dim sa() As String = s.Split(Chr(13))
            If item.Text = sa(2) Then
                ' bDisplayedDay is not touched here, so an entry unticked while shown is still
                ' processed by GenererFeries, as a deletion.
                aFerie(iC) = sa(0) & Chr(13) & ((IIf(CBool(e.NewValue), "1", "0")).ToString) & Chr(13) & sa(2)
                Exit For
            End If
        Next
    End Sub

    Private Sub nudYear_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudYear.ValueChanged

        If Not bInitializing Then
            CalcFerie()
            ShowFerie()
        End If

    End Sub

    ''' <summary>
    ''' Toggles between the current calendar year and the year of dCurrent; changing Value fires
    ''' nudYear_ValueChanged, which recalculates. When both years are the same, the value does not
    ''' change.
    ''' </summary>
    Private Sub butCurrentDate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butCurrentDate.Click

        With nudYear
            If .Value = Today.Year Then
                .Value = dCurrent.Year
            Else
                .Value = Today.Year
            End If
        End With

    End Sub

    Private Sub mnuGenerer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGenerer.Click
        GenererFeries()
    End Sub

    ''' <summary>
    ''' When bOfficialShowHide is True, all entries are listed and the menu offers Cacher (hide).
    ''' ShowFerie rebuilds bDisplayedDay, which also changes what GenererFeries will process.
    ''' </summary>
    Private Sub mnuShowHide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuShowHide.Click
        bOfficialShowHide = Not bOfficialShowHide
        mnuShowHide.Text = IIf(bOfficialShowHide, "Cacher", "Montrer").ToString
        ShowFerie()
    End Sub

    Private Sub mnuHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuHelp.Click
        CallHelp("Help\HelpMenuJfVac.html#MenuJoursFeries")
    End Sub

    ''' <summary>
    ''' Resizes on every paint as well as at load.
    ''' </summary>
    Private Sub frmFerie_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint

        'Window adjust
        AdjustScreenSize()

    End Sub

    ''' <summary>
    ''' Stretches lvFerie to the full width of the form and from its own top down to the form's
    ''' bottom.
    ''' </summary>
    Private Sub AdjustScreenSize()

        'Window adjust
        With lvFerie
            .Height = Me.Height - .Top
            .Width = Me.Width
        End With

    End Sub

#End Region

End Class
