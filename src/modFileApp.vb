''' <summary>
''' Keeps per-day calendar markings in one binary file per year and converts them to and from the
''' day objects in MyMonthDaysArray. The file holds a 2-byte header, then 12 month blocks of 96
''' bytes, each made of 32 records of 3 bytes: record 0 carries a valid bit and records 1 to 31 are
''' the days. One month block is cached in byAppointmentsValues and tagged by dAppointmentsValues,
''' and ReadAppointmentsValues either reuses it or reloads it. The Write and Set...As... routines
''' change the cache and then rewrite that whole block through WriteAppointmentsValues, which
''' creates the file first if needed.
''' </summary>
Module modFileApp
    Private Const iFileAppCurrentVersion As Integer = 0
    Private iFileAppVersion As Integer
    ''' <summary>
    ''' One day record is 3 bytes: flags, then the morning byte, then the afternoon byte, as in
    ''' MonthDaysDatStruct.
    ''' </summary>
    Private Const iStrucDayLength As Integer = 3        'taille d'enregistrement de 1 jour
    ''' <summary>
    ''' High bit of byte 0 of a month block, which is the unused record 0, marks the month as
    ''' written; a new file is all zeros, so every month starts out invalid.
    ''' </summary>
    Const kbitMonthValid As Byte = &H80
    'Variable mémoire copie d'enregistrement de mois
    Public byAppointmentsValues(96) As Byte
    ''' <summary>
    ''' First day of the month held in byAppointmentsValues; a failed read resets its year to 1900,
    ''' so the next request reloads from the file.
    ''' </summary>
    Public dAppointmentsValues As Date = DateSerial(1900, 1, 1)
    'Structure d'influence jour
    Private Structure MonthDaysDatStruct
        Private byFlags As Byte
        Private byM As Byte
        Private byA As Byte
        'byFlags    b3=3ème vacance, b2=2ème vacance, b1=vacance, b0=férié
        Public Const kbitVacance3 As Byte = &H8        'semaine de vacance ou exam ou congé supp
        Public Const kbitVacance2 As Byte = &H4        'semaine exam zone 2 Lorraine
        Public Const kbitVacance As Byte = &H2         'semaine de vacance
        Public Const kbitFerie As Byte = &H1           'jour férié OU pont
        'byM, byA   b7=début semaine, b6=fin semaine, b5-0=type
        Public Const kbitPrevPeriod As Byte = &H80
        Public Const kbitNextPeriod As Byte = &H40
        Public Const kbitType As Byte = &H3F
        '
        Public Sub InitStrucMonthDaysDat(ByVal byte1 As Byte, ByVal byte2 As Byte, ByVal byte3 As Byte)
            byFlags = byte1
            byM = byte2
            byA = byte3
        End Sub
        'Lecture structure Jour
        Public Function GetStruc() As Byte()
            Dim abyAdd(2) As Byte
            abyAdd(0) = byFlags
            abyAdd(1) = byM
            abyAdd(2) = byA
            Return abyAdd
        End Function
        'Lecture vacance
        Public Function GetVacance() As Boolean
            Return ((byFlags And kbitVacance) <> 0)
        End Function
        'Modification vacance
        Public Sub SetVacance(ByVal bVacance As Boolean)
            ' Or sets this bit and And Not clears it, leaving the other bits alone; the other Set
            ' methods follow the same pattern on their own bits.
            If bVacance Then
                byFlags = byFlags Or kbitVacance
            Else
                byFlags = byFlags And Not kbitVacance
            End If
        End Sub
        'Lecture vacance2
        Public Function GetVacance2() As Boolean
            Return ((byFlags And kbitVacance2) <> 0)
        End Function
        'Modification vacance2
        Public Sub SetVacance2(ByVal bVacance2 As Boolean)
            If bVacance2 Then
                byFlags = byFlags Or kbitVacance2
            Else
                byFlags = byFlags And Not kbitVacance2
            End If
        End Sub
        'Lecture vacance3
        Public Function GetVacance3() As Boolean
            Return ((byFlags And kbitVacance3) <> 0)
        End Function
        'Modification vacance3
        Public Sub SetVacance3(ByVal bVacance3 As Boolean)
            If bVacance3 Then
                byFlags = byFlags Or kbitVacance3
            Else
                byFlags = byFlags And Not kbitVacance3
            End If
        End Sub
        'Lecture ferié
        Public Function GetFerie() As Boolean
            Return ((byFlags And kbitFerie) <> 0)
        End Function
        'Modification ferié
        Public Sub SetFerie(ByVal bFerie As Boolean)
            If bFerie Then
                byFlags = byFlags Or kbitFerie
            Else
                byFlags = byFlags And Not kbitFerie
            End If
        End Sub
        'Lecture Report matin ou aprem
        Private Function GetReport(ByVal byPeriod As Byte) As Char
            ' If both report bits are set, previous wins: &HC5 gives cKeyACTION_PERIOD_PREV, &H45
            ' gives cKeyACTION_PERIOD_NEXT and &H05 gives cKeyACTION_PERIOD_SAME.
            Return IIf(byPeriod And kbitPrevPeriod, cKeyACTION_PERIOD_PREV, IIf(byPeriod And kbitNextPeriod, cKeyACTION_PERIOD_NEXT, cKeyACTION_PERIOD_SAME))
        End Function

        Public Function GetReportM() As Char
            Return GetReport(byM)
        End Function

        Public Function GetReportA() As Char
            Return GetReport(byA)
        End Function
        'Modification Report Matin ou Aprem
        Public Sub SetReportM(ByVal cPeriod As Char)
            ' The report bits are replaced: "-" and "+" set one, any other character leaves none.
            byM = byM And Not (kbitPrevPeriod Or kbitNextPeriod)
            Select Case cPeriod
                Case cKeyACTION_PERIOD_PREV    'report précédent
                    byM = byM Or kbitPrevPeriod
                Case cKeyACTION_PERIOD_NEXT    'report suivant
                    byM = byM Or kbitNextPeriod
            End Select
        End Sub

        Public Sub SetReportA(ByVal cPeriod As Char)
            byA = byA And Not (kbitPrevPeriod Or kbitNextPeriod)
            Select Case cPeriod
                Case cKeyACTION_PERIOD_PREV   'report précédent
                    byA = byA Or kbitPrevPeriod
                Case cKeyACTION_PERIOD_NEXT    'report suivant
                    byA = byA Or kbitNextPeriod
            End Select
        End Sub
        'Lecture action MA
        Private Function GetActionType(ByVal byType As Byte) As Action
            ' The 6-bit type plus 32 gives the letter, e.g. 33 gives "A"; its position within the
            ' first 29 entries of cKeyAction1LetterAll is the Action, or -1 if the letter is not
            ' there.
            Dim cActionM As Char = Chr((byType And kbitType) + 32)
            Return Array.IndexOf(cKeyAction1LetterAll, cActionM, 0, 29)
        End Function

        Public Function GetTypeM() As Action
            Return GetActionType(byM)
        End Function

        Public Function GetTypeA() As Action
            Return GetActionType(byA)
        End Function
        'Modification action M A
        Public Sub SetTypeM(ByVal eAction As Action)
            ' The type field is replaced and the report bits kept. Only letters with codes 32..95
            ' fit in the 6 bits.
            byM = (byM And Not kbitType) Or (Asc(cKeyAction1LetterAll(eAction)) - 32)
        End Sub

        Public Sub SetTypeA(ByVal eAction As Action)
            ' Subtraction binds tighter than Or, so this matches SetTypeM even without the
            ' parentheses.
            byA = (byA And Not kbitType) Or Asc(cKeyAction1LetterAll(eAction)) - 32
        End Sub

    End Structure

    Public Function GetAppointmentsFileName(ByVal iYear As Integer) As String
        ' The year digits are appended to sMyDocsPath with no separator added, giving RV followed
        ' by the year and .dat.
        Return sMyDocsPath & "RV" & iYear & ".dat"
    End Function

    Private Function ReadAppointmentsValues(ByVal iYear As Integer, ByVal iMonth As Integer) As Boolean
        Dim bReadOK As Boolean

        ' The cache is reused only for the same month start and only if its valid bit is set.
        If dAppointmentsValues = DateSerial(iYear, iMonth, 1) Then
            bReadOK = IsAppointmentsValuesValid()
        Else
            bReadOK = False
        End If

        If Not bReadOK Then
            Dim sFileName As String = GetAppointmentsFileName(iYear)
            If IO.File.Exists(sFileName) Then
                Dim myFileStream As New IO.FileStream(sFileName, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read, 96)
                ' Skips the 2-byte header and the earlier 96-byte month blocks; March starts at 2
                ' + 2*32*3 = 194.
                myFileStream.Seek(2 + (iMonth - 1) * 32 * iStrucDayLength, IO.SeekOrigin.Begin)
                Dim br As New IO.BinaryReader(myFileStream)
                ' ReadBytes returns a new array of up to 96 bytes, which replaces the cache array.
                byAppointmentsValues = br.ReadBytes(96)
                myFileStream.Close()
                bReadOK = IsAppointmentsValuesValid()
            Else
                bReadOK = False
            End If
            ' On failure the tag keeps the month but gets year 1900, so a repeated request reads
            ' the file again.
            dAppointmentsValues = DateSerial(IIf(bReadOK, iYear, 1900), iMonth, 1)
        End If
        Return bReadOK
    End Function
    '
    Public Function ReadMonthDaysFromAppointmentsFile(ByVal iYear As Integer, ByVal iMonth As Integer) As Boolean
        Dim MonthDaysDatStrucValue As New modFileApp.MonthDaysDatStruct
        Dim DayClass As MonthDayIndex
        Dim iFileIndex As Integer
        Dim iWeekDay As Integer
        Dim iDayNr As Integer
        ' When the month cannot be read, MyMonthDaysArray is left as it was and False is returned.
        If ReadAppointmentsValues(iYear, iMonth) Then
            ' read the values in array
            iFileIndex = iStrucDayLength
            iWeekDay = CInt(DateSerial(iYear, iMonth, 1).DayOfWeek)
            ' Remaps DayOfWeek so that Monday is 0 and Sunday is 6; a month starting on a
            ' Wednesday (3) gives 2.
            iWeekDay = IIf(iWeekDay = 0, 6, iWeekDay - 1)
            ' All 31 slots are filled for every month; in shorter months the last slots take
            ' whatever bytes the block holds, and the weekdays keep counting on.
            For iDayNr = 1 To 31
                DayClass = MyMonthDaysArray.DayNr(iDayNr)
                MonthDaysDatStrucValue.InitStrucMonthDaysDat(byAppointmentsValues(iFileIndex), byAppointmentsValues(iFileIndex + 1), byAppointmentsValues(iFileIndex + 2))
                With DayClass
                    .DayNr = iDayNr
                    .WeekDay = iWeekDay
                    .Vacance = MonthDaysDatStrucValue.GetVacance
                    .Vacance2 = MonthDaysDatStrucValue.GetVacance2
                    .Vacance3 = MonthDaysDatStrucValue.GetVacance3
                    .Ferie = MonthDaysDatStrucValue.GetFerie
                    .ReportM = MonthDaysDatStrucValue.GetReportM
                    .ReportA = MonthDaysDatStrucValue.GetReportA
                    .TypeM = MonthDaysDatStrucValue.GetTypeM
                    .TypeA = MonthDaysDatStrucValue.GetTypeA
                End With

                iWeekDay = CInt(IIf(iWeekDay = 6, 0, iWeekDay + 1))
                iFileIndex += iStrucDayLength
            Next
            Return True
        Else
            Return False
        End If
    End Function
    '
    Private Function CreateAppointmentsFileIfRequired(ByVal iYear As Integer) As Boolean
        Dim abyAppointmentsFile(96) As Byte
        Dim sFileName As String
        Dim iMonth As Integer
        sFileName = GetAppointmentsFileName(iYear)
        ' ouvrir un fichier
        If IO.File.Exists(sFileName) Then
            Return False
        Else
            Dim myFileStream As IO.FileStream = IO.File.Create(sFileName)
            Dim myBinaryWriter As New IO.BinaryWriter(myFileStream)
            ' write the version and nr of months
            abyAppointmentsFile(0) = 0
            abyAppointmentsFile(1) = 0
            myBinaryWriter.Write(abyAppointmentsFile, 0, 2)

            ' write the months : a block of 96 bytes
            abyAppointmentsFile(0) = 0
            For iMonth = 1 To 12
                myBinaryWriter.Write(abyAppointmentsFile, 0, 96)
            Next
            ' close the file
            myBinaryWriter.Close()
            myFileStream.Close()
            Return True
        End If
    End Function
    '
    Private Sub WriteAppointmentsValues(ByVal iYear As Integer, ByVal iMonth As Integer)
        ' write the values in the file
        Dim sFileName As String
        Dim myFileStream As IO.FileStream
        Dim myBinaryWriter As IO.BinaryWriter

        sFileName = GetAppointmentsFileName(iYear)
        ' The file must exist because it is then opened with FileMode.Open, which does not create
        ' it.
        CreateAppointmentsFileIfRequired(iYear)
        ' write the month data at the correct place. 
        myFileStream = New IO.FileStream(sFileName, IO.FileMode.Open, IO.FileAccess.ReadWrite, IO.FileShare.Read, 96)
        myBinaryWriter = New IO.BinaryWriter(myFileStream)
        myFileStream.Seek(2 + (iMonth - 1) * 32 * iStrucDayLength, IO.SeekOrigin.Begin)
        ' write one block of 96 bytes
        SetAppointmentsValuesValid(True)
        byAppointmentsValues(1) = 0
        byAppointmentsValues(2) = 0
        myBinaryWriter.Write(byAppointmentsValues, 0, 96)

        ' close the file
        myBinaryWriter.Close()
        myFileStream.Close()
    End Sub
    '
    Public Sub WriteAppointmentsFileFromMonthDays(ByVal iYear As Integer, ByVal iMonth As Integer)
        'Écriture d'un enregistrement de mois
        Dim sFileName As String
        Dim abyAppointments(96) As Byte
        Dim iFileIndex As Integer
        Dim iDayNr As Integer
        Dim DayClass As MonthDayIndex
        sFileName = GetAppointmentsFileName(iYear)
        CreateAppointmentsFileIfRequired(iYear)

        ' update the value for each day changed
        iFileIndex = iStrucDayLength
        Dim MonthDaysDatStrucValue As New modFileApp.MonthDaysDatStruct
        For iDayNr = 1 To 31
            DayClass = MyMonthDaysArray.DayNr(iDayNr)
            ' Each record starts from zero, so every stored bit comes from the day object and
            ' nothing of the old record survives.
            MonthDaysDatStrucValue.InitStrucMonthDaysDat(0, 0, 0)
            With DayClass
                MonthDaysDatStrucValue.SetVacance(.Vacance)
                MonthDaysDatStrucValue.SetVacance2(.Vacance2)
                MonthDaysDatStrucValue.SetVacance3(.Vacance3)
                MonthDaysDatStrucValue.SetFerie(.Ferie)
                MonthDaysDatStrucValue.SetReportM(.ReportM)
                MonthDaysDatStrucValue.SetReportA(.ReportA)
                MonthDaysDatStrucValue.SetTypeM(.TypeM)
                MonthDaysDatStrucValue.SetTypeA(.TypeA)
            End With
            MonthDaysDatStrucValue.GetStruc().CopyTo(byAppointmentsValues, iFileIndex)
            iFileIndex += iStrucDayLength
        Next
        ' Tagging the cache with this month first lets a following read of the same month use it
        ' without reopening the file.
        dAppointmentsValues = DateSerial(iYear, iMonth, 1)
        WriteAppointmentsValues(iYear, iMonth)
    End Sub
    '
    Public Sub SetAppointmentValueAsFerie(ByVal iYear As Integer, ByVal iMonth As Integer, ByVal iDay As Integer, ByVal bFerie As Boolean)
        Dim MonthDaysDatStrucValue As New modFileApp.MonthDaysDatStruct
        Dim iFileIndex As Integer
        ' Only a month already read as valid is changed; a missing file or an unwritten month
        ' leaves everything unchanged, and nothing is written.
        If ReadAppointmentsValues(iYear, iMonth) Then
            ' Day d sits at 3*d, so day 14 uses cache bytes 42 to 44.
            iFileIndex = iStrucDayLength * iDay
            MonthDaysDatStrucValue.InitStrucMonthDaysDat(byAppointmentsValues(iFileIndex), byAppointmentsValues(iFileIndex + 1), byAppointmentsValues(iFileIndex + 2))
            MonthDaysDatStrucValue.SetFerie(bFerie)
            ' Setting the férié flag resets morning and afternoon actions whose letters appear in
            ' sKeySUPPRESS_ON_ADD_FERIE to no action, and clears both reports; clearing the flag
            ' keeps them.
            If bFerie Then
                If InStr(sKeySUPPRESS_ON_ADD_FERIE, cKeyAction1LetterAll(MonthDaysDatStrucValue.GetTypeM)) > 0 Then MonthDaysDatStrucValue.SetTypeM(Action.ACTION_NO_ACTION)
                If InStr(sKeySUPPRESS_ON_ADD_FERIE, cKeyAction1LetterAll(MonthDaysDatStrucValue.GetTypeA)) > 0 Then MonthDaysDatStrucValue.SetTypeA(Action.ACTION_NO_ACTION)
                MonthDaysDatStrucValue.SetReportM(cKeyACTION_PERIOD_SAME)
                MonthDaysDatStrucValue.SetReportA(cKeyACTION_PERIOD_SAME)
            End If
            MonthDaysDatStrucValue.GetStruc.CopyTo(byAppointmentsValues, iFileIndex)
            WriteAppointmentsValues(iYear, iMonth)
        End If
    End Sub
    '
    Public Sub SetAppointmentValueAsVacance(ByVal iYear As Integer, ByVal iMonth As Integer, ByVal iDay As Integer, ByVal bVacance As Boolean, ByVal iHolArea As Integer)
        Dim MonthDaysDatStrucValue As New modFileApp.MonthDaysDatStruct
        Dim iFileIndex As Integer
        If ReadAppointmentsValues(iYear, iMonth) Then
            iFileIndex = iStrucDayLength * iDay
            MonthDaysDatStrucValue.InitStrucMonthDaysDat(byAppointmentsValues(iFileIndex), byAppointmentsValues(iFileIndex + 1), byAppointmentsValues(iFileIndex + 2))
            ' Areas 1 to 3 choose the flag; any other value leaves the record as it was, though it
            ' is still written back.
            Select Case iHolArea
                Case 1 : MonthDaysDatStrucValue.SetVacance(bVacance)
                Case 2 : MonthDaysDatStrucValue.SetVacance2(bVacance)
                Case 3 : MonthDaysDatStrucValue.SetVacance3(bVacance)
            End Select
            MonthDaysDatStrucValue.GetStruc.CopyTo(byAppointmentsValues, iFileIndex)
            WriteAppointmentsValues(iYear, iMonth)
        End If
    End Sub
    '
    Public Function IsAppointmentsValuesValid() As Boolean
        Return (byAppointmentsValues(0) And kbitMonthValid) <> 0
    End Function
    '
    Public Sub SetAppointmentsValuesValid(ByVal bValid As Boolean)
        ' Setting the bit and then toggling it with Xor clears it for False, so byte 0 ends with
        ' the bit equal to bValid; for example, &H81 with False gives &H01.
        byAppointmentsValues(0) = byAppointmentsValues(0) Or kbitMonthValid
        If Not bValid Then
            byAppointmentsValues(0) = byAppointmentsValues(0) Xor kbitMonthValid
        End If
    End Sub

End Module
