' Displays one month as a grid of day panels and records what the user marks on those days as
' Pocket Outlook appointments. Load resolves the data folder, reads the configuration, builds the
' header labels, 42 hidden day panels and the menus, then shows the selected month through
' InitDateAndDisplayMonth and DisplayMonth. Taps on a panel go to MonthDaysClick, a two-step
' selection kept in eCurrentState: the first tap stores iDayFrom and moves to STATE_SELECT_TO, the
' second stores iDayTo and runs ChangeDayType, which deletes and recreates the appointments for
' the range. dCurrent, iDayFrom, iDayTo, bDayFromMatin, bDayToMatin, bAddRemove and
' eCurrentActionMain are shared between these methods. bInitializing mutes the month, year and
' postpone handlers while code sets those controls itself.
Imports InTheHand.WindowsMobile.PocketOutlook

Partial Public Class frmMain

    ''' <summary>
    ''' Stays True until Load has filled the combos. Code that sets dudMonth or nudYear itself
    ''' raises it around the change, so the change handlers skip their redisplay and only one
    ''' explicit refresh follows.
    ''' </summary>
    Private bInitializing As Boolean = True
    ''' <summary>
    ''' Indices 0 to 5 get one week-number label per grid row in Load; DisplayMonth fills their
    ''' text.
    ''' </summary>
    Private lblWeekNr(6) As Label

    Public Sub New()
        MyBase.New()

        InitializeComponent()

        ' Built here so that Load can add the day panels to pnlForm through AddNewPanel.
        MyMonthDaysArray = New MonthDaysArray(pnlForm)

        ' The session stays open for the life of the form and is disposed in frmMain_Closing.
        poSession = New InTheHand.WindowsMobile.PocketOutlook.OutlookSession
    End Sub

    ''' <summary>
    ''' Serves as the loop variable while Load creates the panels, and is the event source named in
    ''' the Handles clause of MonthDaysTapAndHold.
    ''' </summary>
    Private WithEvents MonthDay As MonthDayIndex

    Public Shared Sub Main()
        Application.Run(New frmMain())
    End Sub

    ''' <summary>
    ''' The order of steps matters. Paths are resolved before the configuration is read. The
    ''' configuration is read before sDays and the action lists are used. InitActionsList runs
    ''' before cboAction gets an index. bInitializing is cleared before the first display so
    ''' ShowPostpone can fill cboPostpone.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Const nLabelHeight As Integer = 17

        Dim iRet As Integer
        Dim iTop, iX, dtop As Integer
        Dim i As Integer
        Dim lbl(6) As Label
        Dim sLinkFile As String
        Dim sDef As String
        Dim sExcept As String
        Dim sErrExcept As String

        ' A failed framework check sets this to True, and frmMain_Closing then skips saving the
        ' configuration.
        bAbortMain = False

        iScreenWidth = Screen.PrimaryScreen.Bounds.Width
        iScreenHeight = Screen.PrimaryScreen.Bounds.Height

        ' The form stays hidden while its controls are built and is shown at the end of Load.
        Me.Visible = False

        ' Initialize other application globals.
        sAppPath = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)
        ' The trailing separator lets later code build paths by plain concatenation, for example
        ' sAppPath + sConfigDefaultFile.
        sAppPath = AddSlash(sAppPath)

        sMyDocsPath = GetSpecialFolderPath(ceFolders.MY_DOCUMENTS)
        sLinkFile = sMyDocsPath + "GarroNo.lnk"
        If System.IO.File.Exists(sLinkFile) Then
            Dim fsMyDocs As System.IO.FileStream = New System.IO.FileStream(sLinkFile, IO.FileMode.Open, IO.FileAccess.Read)
            Dim sr As System.IO.StreamReader = New System.IO.StreamReader(fsMyDocs, System.Text.Encoding.Default)
            Dim sData() As String = Split(sr.ReadLine(), "#")
            Dim sShortcut As String = sData(1).Trim
            Dim sTarget As String = sShortcut.Substring(1, sShortcut.Length - 2)
            sMyDocsPath = sTarget.TrimEnd(" "c, "\"c) + "\"
            If Not sr Is Nothing Then sr.Close()
            If Not fsMyDocs Is Nothing Then fsMyDocs.Close()
        Else
            ' Without the link file, the data goes into a subfolder of My Documents.
            sMyDocsPath = sMyDocsPath + "GarroNo\"
        End If
        ' The folder must exist before the configuration file is copied into it below.
        If Not System.IO.Directory.Exists(sMyDocsPath) Then
            System.IO.Directory.CreateDirectory(sMyDocsPath)
        End If

        ' '%' in sVersionWritten stands for the data folder.
        sVersionWritten = sVersionWritten.Replace("%", sMyDocsPath)

        ' sConfigIniFile starts as a bare file name and becomes a full path here, so this code
        ' must run only once.
        sConfigIniFile = sMyDocsPath + sConfigIniFile

        ' On first run, the user's configuration is seeded with the default file from the
        ' application folder.
        If Not System.IO.File.Exists(sConfigIniFile) Then
            System.IO.File.Copy(sAppPath + sConfigDefaultFile, sConfigIniFile)
        End If

        ' Unlike the configuration file, the holidays file is not copied. When the user has none,
        ' the default in the application folder is read in place.
        sVacancesIniFile = sMyDocsPath + sVacancesIniFile

        If Not System.IO.File.Exists(sVacancesIniFile) Then
            sVacancesIniFile = sAppPath + sVacancesDefaultFile
        End If

        System.Windows.Forms.Cursor.Show()
        Windows.Forms.Cursor.Current = Cursors.WaitCursor

        'Init all & Read config
        iRet = ReadConfigAll()

        ' When the check fails, bAbortMain is set so that closing does not overwrite the
        ' configuration.
        If SetModeText() = False Then
            MsgBox("La version du Compact Framework installé" + vbCrLf + _
            "doit être ""1.0 SP2"" ou plus" + vbCrLf + vbCrLf + _
            "Veuillez la télécharger et l'installer." + vbCrLf + vbCrLf + _
            "Voir l'aide pour l'URL de téléchargement.", , "Compatibilité")
            bAbortMain = True
            Close()
        End If

        ' The file named in the message is the default file when bErrorDefault is set, otherwise
        ' the user's configuration file.
        sDef = IIf(bErrorDefault, sAppPath + sConfigDefaultFile, sConfigIniFile).ToString
        sExcept = ""
        sErrExcept = ""
        ' Maps the code from ReadConfigAll to the two parts of the message. The header-sequence
        ' case covers every enum value from SEQUENCE1 to SEQUENCE4 inclusive, and ERROR_NONE
        ' leaves both parts empty.
        Select Case iRet
            Case ErrorCode.ERROR_NONE
            Case ErrorCode.ERROR_NO_DEFAULT
                sExcept = "n'existe pas"
                sErrExcept = "Veuillez réinstaller l'application"
            Case ErrorCode.ERROR_BAD_FORMAT1, ErrorCode.ERROR_BAD_FORMAT2
                sExcept = "est trop ancien"
                sErrExcept = "Il a été remplacé par les valeurs par défaut"
            Case ErrorCode.ERROR_BAD_ACTION, ErrorCode.ERROR_NO_ACTION
                sExcept = "a été modifié"
                sErrExcept = "Supprimez-le"
            Case ErrorCode.ERROR_BAD_HEADER_SEQUENCE1 To ErrorCode.ERROR_BAD_HEADER_SEQUENCE4
                sExcept = "a été modifié"
                sErrExcept = "Veuillez réinstaller l'application"
        End Select
        ' Any nonzero code is reported through WriteTrace. Whether the application then exits is
        ' decided by bAbort for that code.
        If iRet <> 0 Then
            WriteTrace("", True)
            WriteTrace("Le fichier " + vbCrLf + sDef + vbCrLf + sExcept + " : " + vbCrLf + vbCrLf + sErrExcept + " !" + vbCrLf + vbCrLf + _
                "Erreur " + sErrorCodes(iRet) + " (" + iRet.ToString + ")", True)

            ' Return an error if ini file do not end all operations.
            If bAbort(iRet) Then
                Application.Exit()
            End If
        End If

        'Hide min button if min = quit
        MinimizeBox = Not bQuitWhenMin

        ' Seven day-name headers, 32 pixels wide and placed every 31 pixels from x = 16, so
        ' neighbours overlap by one pixel. Example: i = 6 gives Left = 202.
        For i = 0 To 6
            lbl(i) = New Label()
            With lbl(i)
                .Top = 0
                .Left = 16 + i * 31
                .Width = 32
                .Height = nLabelHeight
                .Text = sDays(i)
                .TextAlign = System.Drawing.ContentAlignment.TopCenter
                .Font = New System.Drawing.Font("Courier New", 12, _
                                FontStyle.Regular)

                .SendToBack()
            End With
            pnlForm.Controls.Add(lbl(i))
        Next

        ' Day panels start 4 pixels below the headers, at y = 21. Week labels sit 10 pixels lower
        ' than the panels of their row, at y = 31, and both then advance by 31 per row.
        iTop = nLabelHeight + 4
        dtop = iTop + 10

        Dim j As Integer
        ' Six rows of seven panels are created in row-major order, so the Item index of a panel is
        ' row * 7 + column + 1. DisplayMonth relies on this to treat column 1 as Monday. Panels
        ' start hidden, and DisplayMonth shows only those that fall inside the month.
        For i = 0 To 5
            '----------------------------heading labels for week nr
            lblWeekNr(i) = New Label()
            With lblWeekNr(i)
                .Top = dtop
                .Left = 0
                .Width = 16
                .Height = 32
                .ForeColor = Color.Blue
                .Font = New System.Drawing.Font("Microsoft Sans Serif", 8, _
                                FontStyle.Regular)
                .TextAlign = System.Drawing.ContentAlignment.TopCenter
                .SendToBack()
            End With
            pnlForm.Controls.Add(lblWeekNr(i))

            '-----------------------------days 1 to 7
            iX = 16
            For j = 0 To 6

                ' Panel x positions per row are 16, 47, 78, … 202, the same columns as the
                ' headers.
                MonthDay = MyMonthDaysArray.AddNewPanel()
                With MonthDay
                    .Top = iTop
                    .Left = iX
                    iX = iX + 31
                    .Visible = False

                    ' Every panel routes its corner taps to MonthDaysClick and its long press to
                    ' MonthDaysTapAndHold.
                    AddHandler MonthDay.MonthDayClick, AddressOf MonthDaysClick
                    AddHandler MonthDay.TapAndHold, AddressOf MonthDaysTapAndHold
                End With
            Next

            iTop = iTop + 31
            dtop = dtop + 31
        Next

        ' This value is temporary. InitDateAndDisplayMonth below replaces it with the 1st of the
        ' month shown in the controls.
        dCurrent = Today

        ' init the popup menu
        With cmMonths.MenuItems
            ' The popup holds the twelve month names. miMonthClick finds the chosen month by
            ' comparing the item text with MonthName again.
            .Clear()
            Dim mim As System.Windows.Forms.MenuItem
            For i = 1 To 12
                mim = New System.Windows.Forms.MenuItem
                mim.Text = MonthName(i)
                .Add(mim)

                AddHandler mim.Click, AddressOf miMonthClick

            Next
        End With

        InitUpDowndMonthYear(dudMonth, nudYear)

        ' init combobox actions
        InitActionsList()

        'Change CurrentAction
        cboAction.SelectedIndex = 0
        ' eCboActionMain maps the combo index to an Action. It was filled by InitActionsList just
        ' above.
        eCurrentActionMain = eCboActionMain(cboAction.SelectedIndex)
        ResetState2From()
        ' Cleared before the first display so that ShowPostpone, called from
        ' InitDateAndDisplayMonth, actually fills cboPostpone.
        bInitializing = False

        ' display the month
        InitDateAndDisplayMonth()

        'Define actions asked on long tap
        CreateContextMenuCCC()

        'Display and update form...
        Windows.Forms.Cursor.Current = Cursors.Default
        Windows.Forms.Cursor.Hide()
        Me.Visible = True
        Me.BringToFront()
        Me.Focus()
        dudMonth.Focus()


    End Sub

    ''' <summary>
    ''' dDate must be the 1st of a month. The panel for day 1 is chosen from its weekday, with
    ''' Monday as panel 1. When bLoadMonth is True, the month is reloaded through
    ''' LoadAndDisplayMonth and the week numbers are recomputed. When it is False, the visible
    ''' panels are only redrawn.
    ''' </summary>
    Private Sub DisplayMonth(ByVal dDate As System.DateTime, ByVal bLoadMonth As Boolean)
        Dim i, dayNr As Integer
        Dim dateLastDayOfMonth As System.DateTime

        Dim iDayOfWeek As Integer = dDate.DayOfWeek
        Dim nextDaysToAdd As Integer
        Dim myCal As System.Globalization.GregorianCalendar
        Dim weekNumber As Integer
        Dim nextMonthDate As System.DateTime

        ' This gives the last day of the month only because dDate is the 1st. Example: 1 February
        ' of a leap year plus one month minus one day gives 29 February, so nextDaysToAdd = 29.
        dateLastDayOfMonth = dDate.AddMonths(1).AddDays(-1)

        nextDaysToAdd = dateLastDayOfMonth.Day
        myCal = New System.Globalization.GregorianCalendar()

        ' DayOfWeek counts Sunday as 0. Mapping it to 7 puts Sunday in the last column, so the
        ' week runs Monday to Sunday.
        iDayOfWeek = IIf(iDayOfWeek = 0, 7, iDayOfWeek)
        For i = 1 To MyMonthDaysArray.Count

            Dim dayItem As MonthDayIndex = MyMonthDaysArray.Item(i)

            With dayItem
                ' Example: a 31-day month whose 1st is a Wednesday (3) shows panels 3 to 33.
                ' Panels 1, 2 and 34 to 42 are hidden with DayNr 0, and the week-number code below
                ' reads that 0.
                If i < iDayOfWeek Or i >= iDayOfWeek + nextDaysToAdd Then 'this week begins/finishes with days of previous/next month
                    .Visible = False
                    .DayNr = 0
                Else
                    .Visible = True
                    ' On a reload, LoadAndDisplayMonth below takes care of the panels, so an
                    ' explicit Refresh is only needed when nothing is reloaded.
                    If Not bLoadMonth Then
                        .Refresh()
                    End If
                End If
            End With

        Next i

        If bLoadMonth Then
            Dim sSaveLabelActionRange As String

            ' The pending-range prompt is saved and restored around the reload so the user keeps
            ' seeing the selection in progress.
            sSaveLabelActionRange = lblActionRange.Text()
            LoadAndDisplayMonth(dDate, False)
            lblActionRange.Text = sSaveLabelActionRange

            ' Display Week number for each displayed week
            Dim fNextDay As Single = 7
            For i = 0 To 5
                Dim day As MonthDayIndex = MyMonthDaysArray.Item(Int(fNextDay))

                dayNr = day.DayNr
                If dayNr = 0 Then
                    lblWeekNr(i).Text = ""
                Else
                    ' Display Week number 
                    weekNumber = myCal.GetWeekOfYear(dDate.AddDays(dayNr - 1), System.Globalization.CalendarWeekRule.FirstFourDayWeek, DayOfWeek.Monday)
                    lblWeekNr(i).Text = weekNumber.ToString
                End If

                fNextDay += 5.8!
            Next i

            ' Manage last days of december, which can be 1999-12-26/27/28/29/30/31 & 2000-01-01...
            If dDate.Month = 12 Then

                nextMonthDate = dDate.AddMonths(1)

                ' Display Week number 1st January
                weekNumber = myCal.GetWeekOfYear(nextMonthDate, System.Globalization.CalendarWeekRule.FirstFourDayWeek, DayOfWeek.Monday)

                If weekNumber = 1 Then ' If the 1st January is in the New Year as intended (french conventional date), next weed nr must be 1.
                    Dim WeekDayOfYear As Integer = nextMonthDate.DayOfWeek

                    If WeekDayOfYear > 1 And WeekDayOfYear <= 4 Then 'If it is a week day and first January is in 1st of 2 weeks
                        lblWeekNr(IIf(lblWeekNr(5).Text <> "", 5, 4)).Text = "1"
                    End If
                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' The month index maps as month = 13 - SelectedIndex, so index 1 is December and index 12 is
    ''' January. Indices 0 and 13 act as wrap positions. Example: stepping from January to index 13
    ''' gives month 0, which becomes December of the previous year; at nudYear.Minimum it stays on
    ''' January instead.
    ''' </summary>
    Private Sub dudMonth_SelectedItemChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dudMonth.SelectedItemChanged
        Dim iNewMonth As Integer = 13 - dudMonth.SelectedIndex
        Dim iNewYear As Integer = nudYear.Value

        If Not bInitializing Then
            If iNewMonth = 0 Then
                iNewMonth = 12
                iNewYear -= 1
                If iNewYear < nudYear.Minimum Then
                    iNewYear = nudYear.Minimum
                    iNewMonth = 1
                End If
            ElseIf iNewMonth = 13 Then
                iNewMonth = 1
                iNewYear += 1
                If iNewYear > nudYear.Maximum Then
                    iNewYear = nudYear.Maximum
                    iNewMonth = 12
                End If
            End If

            ' Both controls are written back under bInitializing so that nudYear_ValueChanged and
            ' this handler do not fire again. The month is then displayed once.
            bInitializing = True
            dudMonth.SelectedIndex = 13 - iNewMonth
            nudYear.Value = iNewYear
            bInitializing = False

            ResetState2From()

            InitDateAndDisplayMonth()
        End If
    End Sub

    Private Sub nudYear_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudYear.ValueChanged

        If Not bInitializing Then

            ' The postpone years depend on the selected year, so the list is rebuilt when the year
            ' changes.
            ShowPostpone() 'bcoz datedrift

            ResetState2From()

            InitDateAndDisplayMonth()
        End If

    End Sub

    ''' <summary>
    ''' dCurrent always becomes the 1st of the month shown in the controls, which DisplayMonth
    ''' requires. ShowPostpone runs first so the postpone list matches the new month.
    ''' </summary>
    Private Sub InitDateAndDisplayMonth()

        dCurrent = DateSerial(nudYear.Value, 13 - dudMonth.SelectedIndex, 1)

        ShowPostpone()

        DisplayMonth(dCurrent, True)
    End Sub

    ''' <summary>
    ''' Applies the current action over panels iDayFrom to iDayTo, which are panel indices and not
    ''' day numbers. It uses bAddRemove, bDayFromMatin and bDayToMatin from MonthDaysClick. Existing
    ''' appointments in the range are deleted first, and then each day's state and appointments are
    ''' rebuilt. A reversed range (iDayFrom &gt; iDayTo) does nothing.
    ''' </summary>
    Private Sub ChangeDayType()
        Dim eNewType As Action
        Dim bAsWorkingDay As Boolean
        Dim bAsWorkedDay As Boolean
        Dim bAsWorked As Boolean
        Dim cMAE As Char
        Dim dApptDate, dApptDateFrom, dApptDateTo As System.DateTime
        Dim monthDayFrom As MonthDayIndex
        Dim monthDayTo As MonthDayIndex

        ' A removal writes ACTION_NO_ACTION into the touched halves.
        eNewType = IIf(bAddRemove, eCurrentActionMain, Action.ACTION_NO_ACTION)

        If iDayFrom <= iDayTo Then

            monthDayFrom = MyMonthDaysArray.Item(iDayFrom)
            monthDayTo = MyMonthDaysArray.Item(iDayTo)

            ' Delete all appointment
            dApptDateFrom = Outlook.dmy2Date(monthDayFrom.DayNr, dCurrent.Month, dCurrent.Year)
            dApptDateTo = Outlook.dmy2Date(monthDayTo.DayNr, dCurrent.Month, dCurrent.Year)
            ' The delete covers whole dates from the first to the last day. For the three holiday
            ' actions it targets only that holiday's key, and for every other action it targets
            ' sKeyACTION_SELECTABLE.
            Outlook.DeleteAppointments(dApptDateFrom, "]"c, dApptDateTo, _
                                    IIf(eCurrentActionMain = Action.ACTION_VACANCE, cKeyACTION_VACANCE, _
                                    IIf(eCurrentActionMain = Action.ACTION_VACANCE2, cKeyACTION_VACANCE2, _
                                    IIf(eCurrentActionMain = Action.ACTION_VACANCE3, cKeyACTION_VACANCE3, _
                                    sKeyACTION_SELECTABLE))).ToString)

            'Create new days type appointment
            Dim iDayIndex As Integer
            For iDayIndex = iDayFrom To iDayTo

                ' and create all holidays appointments

                monthDayFrom = MyMonthDaysArray.Item(iDayIndex)
                With monthDayFrom
                    dApptDate = Outlook.dmy2Date(.DayNr, dCurrent.Month, dCurrent.Year)
                    ' The holiday actions only toggle their flag on the panel. On add, one
                    ' whole-day appointment is created per day, and on removal the delete above is
                    ' all that happens.
                    If eCurrentActionMain = Action.ACTION_VACANCE Then
                        .Vacance = bAddRemove
                        If bAddRemove Then
                            Create1Appt(dApptDate, Action.ACTION_VACANCE, cKeyACTION_JOUR_ENTIER, cKeyACTION_PERIOD_SAME, "?", "?")
                        End If
                    ElseIf eCurrentActionMain = Action.ACTION_VACANCE2 Then
                        .Vacance2 = bAddRemove
                        If bAddRemove Then
                            Create1Appt(dApptDate, Action.ACTION_VACANCE2, cKeyACTION_JOUR_ENTIER, cKeyACTION_PERIOD_SAME, "?", "?")
                        End If
                    ElseIf eCurrentActionMain = Action.ACTION_VACANCE3 Then
                        .Vacance3 = bAddRemove
                        If bAddRemove Then
                            Create1Appt(dApptDate, Action.ACTION_VACANCE3, cKeyACTION_JOUR_ENTIER, cKeyACTION_PERIOD_SAME, "?", "?")
                        End If
                    Else

                        ' copy all new days type
                        bAsWorkingDay = bWorkingDays(.WeekDay) And Not .Ferie() And Not .TypeM = Action.ACTION_REPOS_HEBDOMADAIRE
                        bAsWorked = bActionAsWorked(eCurrentActionMain)
                        bAsWorkedDay = bAsWorked And bWorkingDays(.WeekDay)
                        ' A day is rewritten when removing, when the action counts as worked and
                        ' the weekday is a working day, or when the selection is a single day. A
                        ' multi-day add therefore skips every day where bAsWorkedDay is False.
                        If Not bAddRemove Or bAsWorkedDay Or (Not bAsWorkedDay And iDayFrom = iDayTo) Then

                            If bAddRemove Then
                                ' cboPostpone lists the previous, current and next period year,
                                ' and Choose is 1-based. Index 0 gives PREV, 1 gives SAME and 2
                                ' gives NEXT. Removals always use SAME.
                                cMAE = CChar(Choose(cboPostpone.SelectedIndex + 1, cKeyACTION_PERIOD_PREV, cKeyACTION_PERIOD_SAME, cKeyACTION_PERIOD_NEXT))
                            Else
                                cMAE = cKeyACTION_PERIOD_SAME
                            End If

                            ' For a single day: starting in the Matin half and ending outside it
                            ' sets both halves, starting and ending in the Matin half sets only
                            ' TypeM, and starting outside it sets only TypeA. For a range: the
                            ' first day gets TypeA, plus TypeM if it started in the Matin half.
                            ' The last day gets TypeM, plus TypeA if it did not end in the Matin
                            ' half. Days in between get both halves.
                            If iDayFrom = iDayTo Then
                                If bDayFromMatin Then
                                    .TypeM = eNewType
                                    .ReportM = cMAE
                                    If Not bDayToMatin Then
                                        .TypeA = eNewType
                                        .ReportA = cMAE
                                    End If
                                Else
                                    .TypeA = eNewType
                                    .ReportA = cMAE
                                End If
                            Else
                                If iDayIndex = iDayFrom Then
                                    If bDayFromMatin Then
                                        .TypeM = eNewType
                                        .ReportM = cMAE
                                    End If
                                    .TypeA = eNewType
                                    .ReportA = cMAE
                                ElseIf iDayIndex = iDayTo Then
                                    .TypeM = eNewType
                                    .ReportM = cMAE
                                    If Not bDayToMatin Then
                                        .TypeA = eNewType
                                        .ReportA = cMAE
                                    End If
                                Else
                                    .TypeM = eNewType
                                    .TypeA = eNewType
                                    .ReportM = cMAE
                                    .ReportA = cMAE
                                End If
                            End If
                            ' When both halves have the same type and report, a single whole-day
                            ' appointment is written. Otherwise one appointment per half is
                            ' written, skipping halves set to ACTION_NO_ACTION. Example: TypeM set
                            ' and TypeA empty gives one Matin appointment.
                            If (.TypeM = .TypeA) And (.ReportM = .ReportA) Then
                                If .TypeM <> Action.ACTION_NO_ACTION Then
                                    Create1Appt(dApptDate, .TypeM, cKeyACTION_JOUR_ENTIER, .ReportM, "", "")
                                End If
                            Else
                                If .TypeM <> Action.ACTION_NO_ACTION Then
                                    Create1Appt(dApptDate, .TypeM, cKeyACTION_MATIN, .ReportM, "", "")
                                End If
                                If .TypeA <> Action.ACTION_NO_ACTION Then
                                    Create1Appt(dApptDate, .TypeA, cKeyACTION_APRES_MIDI, .ReportA, "", "")
                                End If
                            End If
                        End If
                    End If

                    .Refresh()
                End With
            Next
        End If

    End Sub

    ''' <summary>
    ''' eClickType tells which corner of the panel was tapped. The top-right corner toggles Ferie,
    ''' the top-left corner runs the holiday selection, and the bottom corners run the half-day
    ''' range selection. eClickState keeps the state on entry. The appointments file is rewritten
    ''' only when that was STATE_SELECT_TO, meaning a range was completed, or after a Ferie toggle.
    ''' </summary>
    Private Sub MonthDaysClick(ByVal MonthDay As MonthDayIndex, ByVal eClickType As MonthDayIndex.eDayType)

        Dim sSubject As String
        Dim dApptDate As System.DateTime
        Dim eClickState As State

        Dim iDayNr As Integer

        ' Index is the panel's position in the grid. It is stored in iDayFrom and iDayTo because
        ' ChangeDayType looks panels up by that position.
        iDayNr = MonthDay.Index
        eClickState = eCurrentState
        ' After a tap-and-hold the state is STATE_NOTHING. This tap then only re-arms the
        ' selection and changes nothing.
        If eCurrentState = State.STATE_NOTHING Then
            eCurrentState = State.STATE_SELECT_FROM
        Else

            With MonthDay
                dApptDate = Outlook.dmy2Date(.DayNr, dCurrent.Month, dCurrent.Year)

                Select Case eClickType

                    Case MonthDayIndex.eDayType.TYPE_TOP_RIGHT
                        If .Ferie() Then
                            ' Removing the Ferie deletes only that key's appointments on this
                            ' date.
                            Outlook.DeleteAppointments(dApptDate, "="c, dApptDate, cKeyACTION_FERIE)
                            .Ferie = False
                        Else
                            ' Adding a Ferie first deletes the appointments matching
                            ' sKeySUPPRESS_ON_ADD_FERIE and clears both halves, then creates one
                            ' all-day appointment whose body is "{F}".
                            Outlook.DeleteAppointments(dApptDate, "="c, dApptDate, sKeySUPPRESS_ON_ADD_FERIE)
                            .TypeM = Action.ACTION_NO_ACTION
                            .TypeA = Action.ACTION_NO_ACTION
                            .Ferie = True
                            Outlook.PopupPO("Création")
                            With poSession.Appointments.Items.AddNew
                                .Body = "{F}"
                                sSubject = CType(IIf(bActionGetActionLabel(Action.ACTION_FERIE), sApptLabel(Action.ACTION_FERIE), sActionLabel(Action.ACTION_FERIE)), String)
                                ' '%' in the subject is replaced by "?".
                                .Subject = sSubject.Replace("%", "?")
                                .Categories = sActionCat(Action.ACTION_FERIE)
                                .Sensitivity = iActionSensitivity(Action.ACTION_FERIE)
                                .BusyStatus = iActionBusyStatus(Action.ACTION_FERIE)
                                .Start = Outlook.dmy2Date(MonthDay.DayNr, dCurrent.Month, dCurrent.Year)
                                .End = .Start
                                .AllDayEvent = True
                                .ReminderDialog = False
                                .ReminderSet = False
                                .Update()
                            End With
                            Outlook.PopupPO("")
                        End If
                        ' Both reports go back to SAME whatever the toggle did. ResetState2From
                        ' then cancels any pending range.
                        .ReportM = cKeyACTION_PERIOD_SAME
                        .ReportA = cKeyACTION_PERIOD_SAME
                        eClickState = State.STATE_SELECT_TO
                        .Refresh()
                        ResetState2From()

                    Case MonthDayIndex.eDayType.TYPE_TOP_LEFT
                        ' With a range pending, this corner closes it at this panel and applies it
                        ' like a bottom-corner tap, but without updating bDayToMatin.
                        If eCurrentState = State.STATE_SELECT_TO Then
                            iDayTo = iDayNr
                            ChangeDayType()
                            ResetState2From()
                        Else
                            If Not bMouseHol2 Then
                                iDayFrom = iDayNr
                                ' Start user choice  
                                eCurrentState = State.STATE_SELECT_TO

                                ' Build popup menu
                                cmHolidays.MenuItems.Clear()
                                ' One menu item is added for each non-empty holiday area name. The
                                ' prefix "-" means the panel already has that holiday and a click
                                ' will remove it; "+" means a click will add it.
                                If sHolArea1 <> "" Then
                                    Dim miHol1 As System.Windows.Forms.MenuItem
                                    miHol1 = New System.Windows.Forms.MenuItem
                                    miHol1.Text = IIf(.Vacance, "-", "+") + sHolArea1
                                    cmHolidays.MenuItems.Add(miHol1)
                                    AddHandler miHol1.Click, AddressOf miHol1_Click
                                End If
                                If sHolArea2 <> "" Then
                                    Dim miHol2 As System.Windows.Forms.MenuItem
                                    miHol2 = New System.Windows.Forms.MenuItem
                                    miHol2.Text = IIf(.Vacance2, "-", "+") + sHolArea2
                                    cmHolidays.MenuItems.Add(miHol2)
                                    AddHandler miHol2.Click, AddressOf miHol2_Click
                                End If
                                If sHolArea3 <> "" Then
                                    Dim miHol3 As System.Windows.Forms.MenuItem
                                    miHol3 = New System.Windows.Forms.MenuItem
                                    miHol3.Text = IIf(.Vacance3, "-", "+") + sHolArea3
                                    cmHolidays.MenuItems.Add(miHol3)
                                    AddHandler miHol3.Click, AddressOf miHol3_Click
                                End If

                                ' With one item, its handler runs directly and no menu is shown.
                                ' With none, the state stays at STATE_SELECT_TO with no holiday
                                ' action chosen. With two or three, the menu pops up 8 pixels
                                ' inside the panel.
                                Select Case cmHolidays.MenuItems.Count

                                    Case 1
                                        If sHolArea1 <> "" Then miHol1_Click(Nothing, Nothing)
                                        If sHolArea2 <> "" Then miHol2_Click(Nothing, Nothing)
                                        If sHolArea3 <> "" Then miHol3_Click(Nothing, Nothing)

                                    Case 0

                                    Case Else
                                        cmHolidays.Show(MonthDay, New Point(8, 8)) ' run custom popup 
                                End Select
                            End If
                        End If

                    Case MonthDayIndex.eDayType.TYPE_BOTTOM_LEFT, _
                         MonthDayIndex.eDayType.TYPE_BOTTOM_RIGHT


                        If eCurrentState = State.STATE_SELECT_TO Then
                            iDayTo = iDayNr
                            ' A bottom-left tap sets the Matin flag and a bottom-right tap clears
                            ' it.
                            bDayToMatin = eClickType = MonthDayIndex.eDayType.TYPE_BOTTOM_LEFT
                            ChangeDayType()
                            ResetState2From()

                        Else
                            iDayFrom = iDayNr
                            bDayFromMatin = eClickType = MonthDayIndex.eDayType.TYPE_BOTTOM_LEFT

                            ' Start user choice  
                            eCurrentState = State.STATE_SELECT_TO
                            ' The half tapped first decides the mode for the whole range. If that
                            ' half is empty the range adds the action, otherwise it removes.
                            bAddRemove = CType(IIf(bDayFromMatin, .TypeM, .TypeA), Action) = Action.ACTION_NO_ACTION
                            SetState2To(eCurrentActionMain, _
                                        bAddRemove, _
                                        (.DayNr).ToString + dCurrent.ToString(" MMMM"), _
                                        CType(IIf(bDayFromMatin, cKeyACTION_MATIN, cKeyACTION_APRES_MIDI), Char))

                        End If
                End Select
            End With
            If eClickState = State.STATE_SELECT_TO Then
                WriteAppointmentsFileFromMonthDays(dCurrent.Year, dCurrent.Month)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Unless the start was aborted, the current configuration file is moved to a ".bak" backup and
    ''' then rewritten. The Outlook session is disposed in every case.
    ''' </summary>
    Private Sub frmMain_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Save in ini file only if app successfully terminated
        If Not bAbortMain Then

            MoveFile2Backup(sConfigIniFile, ".bak")

            WriteConfigAll("")
        End If

        poSession.Dispose()
    End Sub

    Private Sub miQuit_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles miQuit.Click, miQuit1.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' After the dialog, the month control is reset under bInitializing. The year is set after the
    ''' flag is cleared, so nudYear_ValueChanged also redisplays if the year differs, and the
    ''' explicit InitDateAndDisplayMonth redisplays again.
    ''' </summary>
    Private Sub miCumuls_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles miCumuls.Click, miCumuls1.Click
        Dim frmCumuls As New frmCumuls

        ResetState2From()
        frmCumuls.ShowDialog()
        bInitializing = True
        dudMonth.SelectedIndex = 13 - dCurrent.Month
        bInitializing = False
        nudYear.Value = dCurrent.Year
        InitDateAndDisplayMonth()
        dudMonth.Focus()
    End Sub

    Private Sub miFerie_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles miFerie.Click, miFerie1.Click
        Dim frmFerie As New frmFerie

        ResetState2From()
        frmFerie.ShowDialog()
        ' The dialog can change the Ferie days, so the month is reloaded rather than just redrawn.
        DisplayMonth(dCurrent, True)
        dudMonth.Focus()
    End Sub

    Private Sub miHolidays_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles miHolidays.Click, miHolidays1.Click
        Dim frmVacances As New frmVacances

        ResetState2From()
        frmVacances.ShowDialog()
        DisplayMonth(dCurrent, True)
        dudMonth.Focus()
    End Sub

    ''' <summary>
    ''' A holiday range always covers whole days, which is why the prompt uses
    ''' cKeyACTION_JOUR_ENTIER.
    ''' </summary>
    Private Sub StartHolidays(ByVal MonthDay As MonthDayIndex, ByVal eAction As Action)
        eCurrentActionMain = eAction
        eCurrentState = State.STATE_SELECT_TO
        SetState2To(eCurrentActionMain, bAddRemove, CStr(MonthDay.DayNr) + dCurrent.ToString(" MMMM"), cKeyACTION_JOUR_ENTIER)
    End Sub

    ''' <summary>
    ''' Reads the panel stored in iDayFrom by MonthDaysClick and chooses add or remove from its
    ''' current flag. It is also called directly, with Nothing arguments, when only one area is
    ''' configured.
    ''' </summary>
    Private Sub miHol1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim MonthDay As MonthDayIndex

        MonthDay = MyMonthDaysArray.Item(iDayFrom)
        bAddRemove = Not MonthDay.Vacance
        StartHolidays(MonthDay, Action.ACTION_VACANCE)
    End Sub

    Private Sub miHol2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim MonthDay As MonthDayIndex

        MonthDay = MyMonthDaysArray.Item(iDayFrom)
        bAddRemove = Not MonthDay.Vacance2
        StartHolidays(MonthDay, Action.ACTION_VACANCE2)
    End Sub

    Private Sub miHol3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim MonthDay As MonthDayIndex

        MonthDay = MyMonthDaysArray.Item(iDayFrom)
        bAddRemove = Not MonthDay.Vacance3
        StartHolidays(MonthDay, Action.ACTION_VACANCE3)
    End Sub

    Private Sub miTypes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles miTypes.Click, miTypes1.Click
        Dim frmTypes As New frmTypes

        ' eCurrentActionType passes the current action to the dialog. RefreshAllScreen reselects
        ' it afterwards.
        eCurrentActionType = eCurrentActionMain
        frmTypes.ShowDialog()
        RefreshAllScreen()
    End Sub

    Private Sub miParams_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles miParams.Click, miParams1.Click
        Dim frmParams As New frmParams

        ResetState2From()
        frmParams.ShowDialog()
        ' The dialog can change bQuitWhenMin, so the minimise box is re-evaluated here.
        MinimizeBox = Not bQuitWhenMin
        DisplayMonth(dCurrent, False)
        dudMonth.Focus()
    End Sub

    Public Sub miAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles miAbout.Click, miAbout1.Click
        Dim frmAbout As New frmAbout

        frmAbout.lblVersion.Text = "v" + oVersion.ToString

        frmAbout.lblEnvir.Text = sModeText

        frmAbout.ShowDialog()
        dudMonth.Focus()
    End Sub

    Private Sub miHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles miHelp.Click, miHelp1.Click
        CallHelp("Help.html")
        dudMonth.Focus()
    End Sub

    ''' <summary>
    ''' Cancels any half-finished range and takes the action again from the combo.
    ''' </summary>
    Public Sub ResetState2From()
        eCurrentState = State.STATE_SELECT_FROM
        eCurrentActionMain = eCboActionMain(cboAction.SelectedIndex)
        lblActionRange.Text = "du ?"

    End Sub

    Public Sub SetState2To(ByVal eAction As Integer, _
                           ByVal bAddRemove As Boolean, _
                           ByVal sDateFrom As String, _
                           ByVal cMAE As Char)
        Dim sAction As String

        sAction = sActionLabel(eAction)

        ' The prompt starts with "Ajout" and the action label when adding. When removing, holidays
        ' keep their own label and every other action shows the generic "Congés/Absences". The
        ' start date, its day part from DayPart2String and a non-breaking space before "?" follow.
        lblActionRange.Text = _
            CStr(IIf(bAddRemove, "Ajout " + sAction, _
                "Suppr " + CStr(IIf(eAction = Action.ACTION_VACANCE, sAction, _
                IIf(eAction = Action.ACTION_VACANCE2, sAction, _
                IIf(eAction = Action.ACTION_VACANCE3, sAction, "Congés/Absences")))))) _
            + " du " + sDateFrom + DayPart2String(cMAE) + " au" + sEspaceInsecable + "?"

    End Sub

    ''' <summary>
    ''' Sets STATE_NOTHING so the next MonthDaysClick only returns to STATE_SELECT_FROM. It queries
    ''' every appointment on the held date (empty key) and opens each one's dialog in turn, then
    ''' redraws the panel.
    ''' </summary>
    Private Sub MonthDaysTapAndHold(ByVal MonthDay As MonthDayIndex) Handles MonthDay.TapAndHold
        Dim sQuery As String
        Dim dApptDate As System.DateTime

        ResetState2From()
        eCurrentState = State.STATE_NOTHING


        With MonthDay
            dApptDate = Outlook.dmy2Date(.DayNr, dCurrent.Month, dCurrent.Year)
            sQuery = Outlook.MakeQuery(dApptDate, "="c, dApptDate, "")
        End With
        Outlook.PopupPO("Lecture")
        Outlook.cAppointments = Outlook.poSession.Appointments.Items.Restrict(sQuery)
        Outlook.PopupPO("")
        For Each Outlook.poAppointment In Outlook.cAppointments
            Outlook.poAppointment.ShowDialog()
        Next
        MonthDay.Refresh()
        dudMonth.Focus()
    End Sub

    ''' <summary>
    ''' Does nothing while bInitializing is set. The postpone controls show only if the action
    ''' allows postponing. The list holds three years around the period year, which is the selected
    ''' year minus one when the selected month is before the action's period start month. Example:
    ''' viewing month 3 of year Y with start month 6 lists Y-2, Y-1 and Y, and index 1 selects Y-1.
    ''' </summary>
    Private Sub ShowPostpone()
        Dim bPostpone As Boolean
        Dim iYear As Integer

        If Not bInitializing Then
            eCurrentActionMain = eCboActionMain(cboAction.SelectedIndex)
            bPostpone = bActionPostpone(eCurrentActionMain)
            cboPostpone.Visible = bPostpone
            lblPostpone.Visible = bPostpone

            With cboPostpone.Items
                iYear = nudYear.Value
                If 13 - dudMonth.SelectedIndex < iActionPeriodStartMonth(eCurrentActionMain) Then
                    iYear = iYear - 1
                End If
                .Clear()
                .Add(iYear - 1)
                .Add(iYear)
                .Add(iYear + 1)
            End With
            cboPostpone.SelectedIndex = 1
        End If
    End Sub

    ''' <summary>
    ''' Both controls change under bInitializing, so neither change handler redisplays and one
    ''' explicit InitDateAndDisplayMonth follows.
    ''' </summary>
    Private Sub butCurrentDate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butCurrentDate.Click
        ResetState2From()
        bInitializing = True
        dudMonth.SelectedIndex = 13 - Today.Month
        nudYear.Value = Today.Year
        bInitializing = False
        InitDateAndDisplayMonth()
        dudMonth.Focus()
    End Sub

    Private Sub cboAction_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboAction.SelectedIndexChanged

        eCurrentActionMain = eCboActionMain(cboAction.SelectedIndex)

        ShowPostpone()
        ResetState2From()
    End Sub

    ''' <summary>
    ''' eCboActionMain maps each cboAction index to its Action; its 16 slots hold at most that many
    ''' entries. iCboActionMainCount counts the valid entries.
    ''' </summary>
    Private eCboActionMain(15) As Action
    Private iCboActionMainCount As Integer

    ''' <summary>
    ''' Actions are listed in the order of iHeader2Action, keeping only those found among the first
    ''' COUNT_ACTION_SELECTABLE entries of eActionSelectable. Each item reads "letter: label".
    ''' </summary>
    Private Sub InitActionsList()
        Dim iAction As Integer
        Dim eAction As Action

        With cboAction.Items
            iCboActionMainCount = 0
            .Clear()

            For Each iAction In iHeader2Action
                eAction = CType(iAction, Action)
                If Array.IndexOf(eActionSelectable, eAction, 0, COUNT_ACTION_SELECTABLE) <> -1 Then

                    .Add(cAction1Letter(eAction) + ": " + sActionLabel(eAction))
                    eCboActionMain(iCboActionMainCount) = eAction
                    iCboActionMainCount += 1
                End If
            Next
        End With
    End Sub

    Private Sub miMonthClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim sText As String = CType(sender, System.Windows.Forms.MenuItem).Text
        Dim i As Integer

        For i = 1 To 12
            If sText = MonthName(i) Then
                ' Setting the index raises dudMonth_SelectedItemChanged, which redisplays the
                ' month. The year is unchanged.
                dudMonth.SelectedIndex = 13 - i
                dudMonth.Focus()
                Exit For
            End If
        Next
    End Sub

    Private Sub miOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miOptions.Click, miOptions1.Click
        WriteConfigAll("")
        dudMonth.Focus()
    End Sub

    Private Sub picRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picRefresh.Click
        LoadAndDisplayMonth(dCurrent, True)
        dudMonth.Focus()
    End Sub

    ''' <summary>
    ''' The screen size is read again on every paint. At a height of at least 320 the main menu is
    ''' used and the scroll button is hidden. Below that, the main menu is removed, cmLandscape
    ''' becomes the panel's context menu, and a 3-pixel scroll button is placed at the panel's right
    ''' edge.
    ''' </summary>
    Private Sub frmMain_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint

        iScreenWidth = Screen.PrimaryScreen.Bounds.Width
        iScreenHeight = Screen.PrimaryScreen.Bounds.Height

        pnlForm.Width = iScreenWidth
        If iScreenHeight >= 320 Then
            btnScroll.Visible = False
            Me.Menu = MainMenu1
            pnlForm.ContextMenu = Nothing

        Else
            ' add context menu

            With btnScroll
                .Visible = True
                .Top = 0
                .Height = iScreenHeight - 16
                .Width = 3
                .Left = pnlForm.Width - .Width
            End With
            Me.Menu = Nothing
            pnlForm.ContextMenu = cmLandscape

        End If

        AdjustScreenLayout()

        dudMonth.Focus()
    End Sub

    ''' <summary>
    ''' Toggled by btnScroll_Click. It is only consulted when the screen height is below 320.
    ''' </summary>
    Private bShowFormBottom As Boolean = False

    ''' <summary>
    ''' At a height of 320 or more, pnlForm fills the height minus 52 and the bottom controls are
    ''' shown. Below that, pnlForm is either 268 pixels high and shifted up to end 26 pixels above
    ''' the bottom, or placed at the top with the bottom controls hidden. Example: height 240 gives
    ''' Top = -54, and btnScroll.Top = 54 offsets that shift.
    ''' </summary>
    Private Sub AdjustScreenLayout()

        If iScreenHeight >= 320 Then
            pnlForm.Top = 0
            pnlForm.Height = iScreenHeight - 26 - 26
            ShowBottom(True)
        Else

            pnlForm.SuspendLayout()

            If bShowFormBottom Then
                pnlForm.Top = iScreenHeight - 268 - 26
                pnlForm.Height = 268
                btnScroll.Top = -pnlForm.Top
                ShowBottom(True)
            Else
                pnlForm.Top = 0
                pnlForm.Height = iScreenHeight - 26
                btnScroll.Top = 0
                ShowBottom(False)
            End If

            pnlForm.ResumeLayout()
        End If
    End Sub

    Private Sub btnScroll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnScroll.Click, miScroll.Click
        bShowFormBottom = Not bShowFormBottom
        AdjustScreenLayout()
        dudMonth.Focus()
    End Sub

    Private Sub ShowBottom(ByVal bShow As Boolean)
        cboAction.Visible = bShow
        ' The postpone controls also need an action that allows postponing.
        lblPostpone.Visible = bShow And bActionPostpone(eCurrentActionMain)
        cboPostpone.Visible = bShow And bActionPostpone(eCurrentActionMain)
        lblActionRange.Visible = bShow
    End Sub

    Private Sub miOptionsSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miOptionsSave.Click, miOptionsSave1.Click

        WriteConfigAll("")

    End Sub

    Private Sub miOptionsDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miOptionsDefault.Click, miOptionsDefault1.Click

        ResetDefault(iLoadConfig.LOAD_CONFIG_ALL)
        RefreshAllScreen()

    End Sub

    Private Sub miOptionsReload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miOptionsReload.Click, miOptionsReload1.Click

        ReadConfigAll()
        RefreshAllScreen()

    End Sub


    Private Sub miOptionsReload_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miOptionsReload_1.Click, miOptionsReload_.Click

        ' Reads the ".Bak" file next to the configuration, the name used for the backup written on
        ' closing.
        ReadConfigPart(sConfigIniFile + ".Bak", iLoadConfig.LOAD_CONFIG_ALL)
        RefreshAllScreen()

    End Sub

    ''' <summary>
    ''' The action list is rebuilt because the configuration may have changed which actions are
    ''' selectable. eCurrentActionType is then reselected, falling back to index 0 when it is no
    ''' longer listed. Setting SelectedIndex raises cboAction_SelectedIndexChanged.
    ''' </summary>
    Private Sub RefreshAllScreen()
        Dim iActionCboIndex As Integer

        ResetState2From()
        DisplayMonth(dCurrent, False)
        InitActionsList()

        iActionCboIndex = Array.IndexOf(eCboActionMain, eCurrentActionType, 0, iCboActionMainCount)
        iActionCboIndex = IIf(iActionCboIndex = -1, 0, iActionCboIndex)
        eCurrentActionMain = eCboActionMain(iActionCboIndex)
        cboAction.SelectedIndex = iActionCboIndex
        ShowPostpone()
        dudMonth.Focus()
    End Sub

    Private Sub miEnvironment_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miEnvironment.Click, miEnvironment1.Click

        Dim frmEnvironment As New frmEnvironment

        ResetState2From()
        frmEnvironment.ShowDialog()

    End Sub
End Class
