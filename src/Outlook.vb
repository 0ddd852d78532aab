' Reads and writes Pocket Outlook appointments whose Body holds a day action in braces: "{", an
' action letter, an optional morning or afternoon letter, an optional report letter, then "}".
' ReadAppointmentsFromPO clears the month's day slots in MyMonthDaysArray, decodes each matching
' appointment into them and saves the month to file. LoadMonth uses that file unless a fresh read
' is forced. Create1Appt writes the same encoding. DeleteAppointments first narrows its range to
' the first and last days with the requested letters, using the month files, and then deletes.
' poSession must be open before any query, and callers of PopupPO must pair each text call with an
' empty call.
Imports InTheHand.WindowsMobile.PocketOutlook

Module Outlook
    Public poSession As OutlookSession
    Public cAppointments As PimItemCollection
    Public poAppointment As Appointment
    Public iPopupCount As Integer = 0
    Public frmPopup As frmPopup

    ''' <summary>
    ''' Shows one shared wait popup for nested callers. A call with text adds one to the counter and
    ''' creates the form only at zero; an empty call takes one away and disposes the form only for
    ''' the last caller. For two nested callers the count goes 0, 1 (form created), 2 (label
    ''' replaced), 1 (label cleared), 0 (disposed).
    ''' </summary>
    Public Sub PopupPO(ByVal sText As String)
        'On indique à l'utilisatuer pourquoi on est lent
        If sText.Length Then
            If iPopupCount = 0 Then
                frmPopup = New frmPopup
                With frmPopup
                    .Left = 50
                    .Top = 80
                    .Width = 128
                    .Height = 48
                    .Show()
                    .BringToFront()
                End With
            End If
            iPopupCount += 1
            With frmPopup
                .lblMessage.Text = sWaitOutlook & vbCrLf & sText
                .Refresh()
            End With
        Else
            'Fermer la popup à la fin du dernier appelant
            If iPopupCount = 1 Then
                ' The disposed form stays referenced, but the next call with text and a count of
                ' zero replaces it.
                frmPopup.Dispose()
            Else
                frmPopup.lblMessage.Text = ""
            End If
            iPopupCount -= 1
        End If
    End Sub

    ''' <summary>
    ''' Each day slot of the month is reset first, so a day with no matching appointment ends up
    ''' empty instead of keeping an old action.
    ''' </summary>
    Public Sub ReadAppointmentsFromPO(ByVal iYear As Integer, ByVal iMonth As Integer)
        Dim sQuery As String
        Dim iNumDays As Integer = DateTime.DaysInMonth(iYear, iMonth)
        Dim cols() As Char
        Dim oDayIndex As MonthDayIndex

        'Réinitialise les PDC du mois en cours
        PopupPO("Lecture")
        'First clear all days of month ...then fill in with found appointments
        For iDayNr As Integer = 1 To iNumDays
            ResetDay(iDayNr)
        Next

        'query until and including the last day of month, on refresh
        sQuery = MakeQuery(dmy2Date(1, iMonth, iYear), "]", dmy2Date(DateTime.DaysInMonth(iYear, iMonth), iMonth, iYear), " AND [Body] >= ""{""  AND [Body] < ""|""")
        cAppointments = poSession.Appointments.Items.Restrict(sQuery)

        For Each poAppointment In cAppointments
            With poAppointment
                ' The three padding spaces make cols(1) to cols(3) exist even for short bodies.
                ' For "{X}", cols(2) is "}" and cols(3) is a space.
                cols = (.Body.Trim & "   ").ToCharArray
                Dim dStart As Date = .Start
                Dim dEnd As Date = .End
                Dim eTypeAction As Action
                Dim cCol2 As Char
                Dim cCol3 As Char

                'Stock the appointment details into the month days array
                oDayIndex = MyMonthDaysArray.DayNr(dStart.Day)
                With oDayIndex

                    ' The action letter is looked up among the first COUNT_ACTION letters; a
                    ' letter not among them gives -1.
                    eTypeAction = Array.IndexOf(cKeyAction1Letter, cols(1), 0, COUNT_ACTION)

                    ' Vacation and holiday letters set flags instead of TypeM or TypeA, so they
                    ' can sit on the same day as a morning or afternoon action.
                    If eTypeAction = Action.ACTION_VACANCE Then
                        .Vacance = True

                    ElseIf eTypeAction = Action.ACTION_VACANCE2 Then
                        .Vacance2 = True

                    ElseIf eTypeAction = Action.ACTION_VACANCE3 Then
                        .Vacance3 = True

                    ElseIf eTypeAction = Action.ACTION_FERIE Then
                        .Ferie = True

                    Else
                        cCol2 = cols(2)
                        cCol3 = cols(3)

                        ' A "}" or a period letter in column 2 means a whole-day action, which
                        ' sets both halves. A morning or afternoon letter sets one half, and its
                        ' report comes from column 3 unless that is "}". For example, a body of
                        ' "{" + letter + morning letter + "}" sets only TypeM and leaves ReportM
                        ' at its reset value.
                        Select Case cCol2
                            Case "}", cKeyACTION_PERIOD_NEXT, cKeyACTION_PERIOD_PREV
                                .TypeM = eTypeAction
                                .TypeA = eTypeAction
                                If cCol2 <> "}" Then
                                    .ReportM = cCol2
                                    .ReportA = cCol2
                                End If

                            Case cKeyACTION_MATIN
                                .TypeM = eTypeAction
                                If cCol3 <> "}" Then
                                    .ReportM = cCol3
                                End If

                            Case cKeyACTION_APRES_MIDI
                                .TypeA = eTypeAction
                                If cCol3 <> "}" Then
                                    .ReportA = cCol3
                                End If
                        End Select
                    End If
                End With
            End With
        Next

        'On sauve ce mois dès qu'il est lu
        WriteAppointmentsFileFromMonthDays(iYear, iMonth)

        ' Closes the popup opened at the start of the read.
        PopupPO("")

    End Sub

    ''' <summary>
    ''' The month file is tried first. Outlook is queried only when a read is forced or the file
    ''' cannot be read, and that query also rewrites the file.
    ''' </summary>
    Public Sub LoadMonth(ByVal iYear As Integer, ByVal iMonth As Integer, ByVal bForcePORead As Boolean)
        If bForcePORead _
        OrElse _
       Not ReadMonthDaysFromAppointmentsFile(iYear, iMonth) _
        Then
            ReadAppointmentsFromPO(iYear, iMonth)
        End If

    End Sub

    ''' <summary>
    ''' Every day slot of d's month is refreshed after loading, whichever source was used.
    ''' </summary>
    Public Sub LoadAndDisplayMonth(ByVal d As Date, ByVal bForcePORead As Boolean)
        Dim oDayIndex As MonthDayIndex
        Dim iNumDays As Integer

        iNumDays = DateTime.DaysInMonth(d.Year, d.Month)
        LoadMonth(d.Year, d.Month, bForcePORead)
        For iDayNr As Integer = 1 To iNumDays
            oDayIndex = MyMonthDaysArray.DayNr(iDayNr)
            oDayIndex.Refresh()
        Next iDayNr
    End Sub

    ''' <summary>
    ''' Sets a day slot to no action, with the same-period report and no flags.
    ''' </summary>
    Private Function ResetDay(ByVal iDayNr As Integer) As MonthDayIndex
        Dim oDayIndex As MonthDayIndex
        Dim iWeekDay As Integer

        oDayIndex = MyMonthDaysArray.DayNr(iDayNr)
        ' The weekday comes from dCurrent plus iDayNr - 1, so it matches the month only when
        ' dCurrent holds that month's first day.
        iWeekDay = dCurrent.AddDays(iDayNr - 1).DayOfWeek
        With oDayIndex
            .Visible = True
            .DayNr = iDayNr
            ' Shifts weekdays so Monday is 0 and Sunday is 6. For example, Monday (1) becomes 0
            ' and Sunday (0) becomes 6.
            .WeekDay = IIf(iWeekDay = DayOfWeek.Sunday, 6, iWeekDay - 1)
            .TypeM = Action.ACTION_NO_ACTION
            .TypeA = Action.ACTION_NO_ACTION
            .ReportM = cKeyACTION_PERIOD_SAME
            .ReportA = cKeyACTION_PERIOD_SAME
            .Ferie = False
            .Vacance = False
            .Vacance2 = False
            .Vacance3 = False
        End With
        ResetDay = oDayIndex
    End Function

    ''' <summary>
    ''' Builds the brace encoding that ReadAppointmentsFromPO decodes. The whole-day letter and the
    ''' same-period report letter are left out, so a whole-day, same-period action is stored as "{"
    ''' + letter + "}".
    ''' </summary>
    Public Sub Create1Appt(ByVal dDate As Date, ByVal eTypeAction As Action, ByVal cTypeMA As Char, ByVal cReportMA As Char, ByVal sPrecision1 As String, ByVal sPrecision2 As String)
        Dim sSubject As String
        Dim oAppt As Appointment = poSession.Appointments.Items.AddNew()
        Dim sDate As String = dDate.ToShortDateString

        With oAppt
            .Body = "{" & cKeyAction1Letter(eTypeAction) & IIf(cTypeMA = cKeyACTION_JOUR_ENTIER, "", cTypeMA) & IIf(cReportMA = cKeyACTION_PERIOD_SAME, "", cReportMA) & "}"
            ' The subject template replaces "%" with sPrecision1 and "#" with sPrecision2, each
            ' only when that text is given.
            sSubject = IIf(bActionGetActionLabel(eTypeAction), sApptLabel(eTypeAction), sActionLabel(eTypeAction))
            sSubject = IIf(sPrecision1 = "", sSubject, sSubject.Replace("%", sPrecision1))
            .Subject = IIf(sPrecision2 = "", sSubject, sSubject.Replace("#", sPrecision2))
            .Categories = sActionCat(eTypeAction)
            .Sensitivity = iActionSensitivity(eTypeAction)
            .BusyStatus = iActionBusyStatus(eTypeAction)
            Select Case cTypeMA
                Case cKeyACTION_MATIN
                    ' The date strings come from the current culture's short date format and are
                    ' converted back to Date when assigned.
                    .Start = sDate & " 00:00"
                    .End = sDate & " " & sAfterNoon
                    .AllDayEvent = False


                Case cKeyACTION_APRES_MIDI
                    .Start = sDate & " " & sAfterNoon
                    .End = sDate & " 23:59"
                    .AllDayEvent = False


                ' Any type other than morning or afternoon becomes an all-day appointment on
                ' dDate.
                Case Else
                    .Start = sDate
                    .End = .Start
                    .AllDayEvent = True

            End Select

            .ReminderDialog = False
            .ReminderSet = False
            ' Update saves the new item to the store.
            .Update()
        End With
    End Sub

    ''' <summary>
    ''' Both dates must lie in the same month. The month file is read, and its days are scanned
    ''' forward from dFrom or backward from dTo for the first day carrying a letter from sDayTypes.
    ''' On a hit, the matching bound is moved to that day through ByRef. If the file cannot be read,
    ''' it returns True without moving either bound, so the whole span stays a candidate.
    ''' </summary>
    Private Function TestAppointmentsToDeleteInSameMonth(ByVal bScanForward As Boolean, ByRef dFrom As Date, ByRef dTo As Date, ByVal sDayTypes As String) As Boolean
        Dim bActionIsFound As Boolean = False
        Dim iFromDay As Integer = dFrom.Day
        Dim iToDay As Integer = dTo.Day
        ' The holiday and vacation flags are tested only when their letters appear in sDayTypes.
        Dim bTestFerie = Not InStr(sDayTypes, cKeyAction1Letter(Action.ACTION_FERIE)) = 0
        Dim bTestVac1 = Not InStr(sDayTypes, cKeyAction1Letter(Action.ACTION_VACANCE)) = 0
        Dim bTestVac2 = Not InStr(sDayTypes, cKeyAction1Letter(Action.ACTION_VACANCE2)) = 0
        Dim bTestVac3 = Not InStr(sDayTypes, cKeyAction1Letter(Action.ACTION_VACANCE3)) = 0
        Dim oMonthDay As MonthDayIndex

        ' The day slots read next come from MyMonthDaysArray, which this file read fills and which
        ' is also the array used for display.
        If ReadMonthDaysFromAppointmentsFile(dFrom.Year, dFrom.Month) Then
            If bScanForward Then
                'Test actions in this month, scan forward
                For iDayNr As Integer = iFromDay To iToDay
                    oMonthDay = MyMonthDaysArray.DayNr(iDayNr)
                    With oMonthDay
                        ' InStr returns the position of the letter, and any nonzero position
                        ' counts as found.
                        If InStr(sDayTypes, cKeyAction1LetterAll(.TypeM).ToString) Then
                            bActionIsFound = True
                        ElseIf InStr(sDayTypes, cKeyAction1LetterAll(.TypeA).ToString) Then
                            bActionIsFound = True
                        ElseIf bTestFerie And .Ferie Then
                            bActionIsFound = True
                        ElseIf bTestVac1 And .Vacance Then
                            bActionIsFound = True
                        ElseIf bTestVac2 And .Vacance2 Then
                            bActionIsFound = True
                        ElseIf bTestVac3 And .Vacance3 Then
                            bActionIsFound = True
                        End If
                        If bActionIsFound Then
                            iFromDay = iDayNr
                            dFrom = DateSerial(dFrom.Year, dFrom.Month, iFromDay)
                            Exit For
                        End If
                    End With
                Next iDayNr
            Else
                For iDayNr As Integer = iToDay To iFromDay Step -1
                    oMonthDay = MyMonthDaysArray.DayNr(iDayNr)
                    With oMonthDay
                        If InStr(sDayTypes, cKeyAction1LetterAll(.TypeM).ToString) Then
                            bActionIsFound = True
                        ElseIf InStr(sDayTypes, cKeyAction1LetterAll(.TypeA).ToString) Then
                            bActionIsFound = True
                        ElseIf bTestFerie And .Ferie Then
                            bActionIsFound = True
                        ElseIf bTestVac1 And .Vacance Then
                            bActionIsFound = True
                        ElseIf bTestVac2 And .Vacance2 Then
                            bActionIsFound = True
                        ElseIf bTestVac3 And .Vacance3 Then
                            bActionIsFound = True
                        End If
                        If bActionIsFound Then
                            iToDay = iDayNr
                            dTo = DateSerial(dTo.Year, dTo.Month, iToDay)
                            Exit For
                        End If
                    End With
                Next iDayNr
            End If
        Else
            bActionIsFound = True
        End If

        Return bActionIsFound
    End Function

    Private Function IsSameMonthYear(ByVal d1 As Date, ByVal d2 As Date) As Boolean
        Return d1.Year = d2.Year And d1.Month = d2.Month
    End Function

    Private Function FirstDayInMonth(ByVal d As Date) As Date
        Return DateSerial(d.Year, d.Month, 1)
    End Function

    Private Function LastDayInMonth(ByVal d As Date) As Date
        Return DateSerial(d.Year, d.Month, DateTime.DaysInMonth(d.Year, d.Month))
    End Function

    ''' <summary>
    ''' A "[" bound becomes an inclusive "]" bound one day earlier. With days 3 and 10 and "[", dTo
    ''' becomes day 9, and MakeQuery then ends at midnight of day 10, the same limit.
    ''' </summary>
    Public Sub DeleteAppointments(ByVal dFrom As Date, ByVal cCompar As Char, ByVal dTo As Date, ByVal sDayTypes As String)
        Dim bActionIsFound As Boolean

        If cCompar = "[" Then
            dTo = dTo.AddDays(-1)
            cCompar = "]"
        End If

        'From the start day, scan forward until first day with action
        Do
            Dim dForwardLastDay As Date
            If IsSameMonthYear(dFrom, dTo) Then
                dForwardLastDay = dTo
            Else
                dForwardLastDay = LastDayInMonth(dFrom)
            End If
            bActionIsFound = TestAppointmentsToDeleteInSameMonth(True, dFrom, dForwardLastDay, sDayTypes)
            If bActionIsFound Then Exit Do
            dFrom = FirstDayInMonth(dFrom.AddMonths(1))
        Loop While dFrom <= dTo

        'From the end day, scan backward until first day with action
        If bActionIsFound Then
            ' This mirrors the forward scan from the end, pulling dTo back month by month to the
            ' last day with a requested action.
            Do
                Dim dBackwardFirstDay As Date
                If IsSameMonthYear(dFrom, dTo) Then
                    dBackwardFirstDay = dFrom
                Else
                    dBackwardFirstDay = FirstDayInMonth(dTo)
                End If

                If TestAppointmentsToDeleteInSameMonth(False, dBackwardFirstDay, dTo, sDayTypes) Then
                    Exit Do
                End If
                dTo = LastDayInMonth(dTo.AddMonths(-1))
            Loop While dFrom <= dTo
        End If

        'Now delete actions from first to last action day
        If bActionIsFound Then
            Dim sQuery As String
            Dim cTypeMA As Char
            ' Matches are gathered first and deleted afterwards, so the restricted collection is
            ' not changed while it is enumerated.
            Dim colAppointments As New Collection
            PopupPO("Recherche")
            If sDayTypes.Length = 1 Then
                'Une character string convenient and much faster, 
                '   if characters combinations could confuse, it belongs to the other function
                sQuery = MakeQuery(dFrom, cCompar, dTo, " AND [Body] >= ""{" & sDayTypes & """ AND [Body]  < ""{" & sDayTypes & "~""")
                cAppointments = poSession.Appointments.Items.Restrict(sQuery)
                For Each poAppointment In cAppointments
                    'actions not excluded with the easy query
                    colAppointments.Add(poAppointment)
                Next
            Else
                'Vacances, all non-vacation actions included
                sQuery = MakeQuery(dFrom, cCompar, dTo, " And [Body]  >= ""{"" And [Body] < ""|""")
                cAppointments = poSession.Appointments.Items.Restrict(sQuery)
                For Each poAppointment In cAppointments
                    'Select actions only
                    cTypeMA = poAppointment.Body.Trim.Substring(1, 1)
                    If InStr(sDayTypes, cTypeMA) Then
                        colAppointments.Add(poAppointment)
                    End If
                Next
            End If
            PopupPO("")

            PopupPO("Suppression")
            For Each poAppointment In colAppointments
                poAppointment.Delete()
            Next
            PopupPO("")
        End If
    End Sub

    ''' <summary>
    ''' Dates are written in the current culture's short date format. A non-empty sBody is appended
    ''' as is, so it must begin with its own " AND".
    ''' </summary>
    Public Function MakeQuery(ByVal dFrom As Date, ByVal cCompar As Char, ByVal dTo As Date, ByVal sBody As String) As String
        'A.start  >= dFrom
        'From specified day until and including specified day
        'A.start  <  dTo
        'From specified day until, but not including specified day
        'A.start  >  dFrom And A.start  < dTo
        'From and not including the specified day until but not including specified day
        Dim sQuery As String
        Dim sFrom As String = dFrom.ToShortDateString
        Dim sTo As String
        Select Case cCompar
            Case "="
                ' With "=", only dFrom is used and dTo is ignored.
                sQuery = "[Start] = """ & sFrom & """"
            Case "["
                sTo = dTo.ToShortDateString
                sQuery = "[Start] >= """ & sFrom & """ AND [Start] < """ & sTo & """"
            Case "]"
                ' The bound is the next day at midnight, so appointments later in the day dTo,
                ' such as an afternoon, are included.
                sTo = dTo.AddDays(1).ToShortDateString
                sQuery = "[Start] >= """ & sFrom & """ AND [Start] < """ & sTo & """"
        End Select
        If sBody.Length > 0 Then
            sQuery += sBody
        End If
        Return sQuery
    End Function

    Public Function dmy2Date(ByVal iDay As Integer, ByVal iMonth As Integer, ByVal iYear As Integer) As Date
        ' The parts are joined as day/month/year and parsed with FrenchCultureInfo, which reads
        ' the day first. Day 2 and month 3 give 2 March, not 3 February.
        Return DateTime.Parse(iDay & "/" & iMonth & "/" & iYear, FrenchCultureInfo, Globalization.DateTimeStyles.None)
    End Function

End Module
