' Keeps the program's shared settings as module-level variables and moves them between memory and
' the INI configuration file. ReadConfigAll reads sConfigIniFile through ReadConfigPart. When that
' file is absent or the read returns a nonzero code, it falls back to ResetDefault, which reads
' the default file under sAppPath through the same parser. ReadConfigPart walks the file line by
' line under the current section letter and fills the setting variables and the per-action arrays.
' It then checks that the required sections were seen, patches actions for older formats, rebuilds
' the header map with MakeHeader2Action, and after a full load of an older format keeps a backup
' and rewrites the file through WriteConfigAll. The format flags, sIniFileFormat and sIniVersion
' persist between calls, so a partial load reuses what the last full load set.
Imports System.IO.File
Imports System.IO.Path
Imports System.Environment

''' <summary>
''' Every member of a module is shared program-wide without qualification, which is how
''' ReadConfigPart, WriteConfigAll and the rest of the program exchange settings. The resolution
''' table below is reference text only.
''' </summary>
Module modData

    '*** modData ***

    'Screen resolutions:
    ' PDA	:  240 x  320 : 3.0 : QVGA
    ' QQVGA	:  120 x  160
    ' (Q)HVGA	:  240 x  160
    ' QVGA	:  320 x  240 : 4.3 : QVGA
    ' Q+C-VGA	:  480 x  234
    ' SVGA	:  512 x  384
    ' HVGA	:  640 x  240
    ' Q/VGA	:  640 x  240 : 8.7
    ' Q+SVGA	:  640 x  384
    ' Q+VGA	:  640 x  400 : 9.2 = PoomWorlDTM10
    ' VGA	:  640 x  480 :11.0
    ' Q+9/8VGA:  801 x  480
    ' 9/8VGA	:  854 x  480 
    ' Q+W-VGA:  848 x  480
    ' W-VGA	:  960 x  540
    ' Q+WSVGA: 1024 x  576
    ' WSVGA	: 1024 x  600 
    ' W-XGA	: 1280 x  768
    ' XGA	: 1024 x  768 
    Friend Enum ErrorCode
        ''' <summary>
        ''' Members take no explicit values, so each one equals its position in the list, from
        ''' ERROR_NONE = 0 to ERROR_SYSTEM = 29. That position is the index used into bAbort and
        ''' sErrorCodes, so inserting a member here shifts every later code.
        ''' </summary>
        ERROR_NONE                          '=0
        ''' <summary>
        ''' Returned by ResetDefault when the default file is not found under sAppPath.
        ''' sInputLineError then holds that path followed by " inexistant".
        ''' </summary>
        ERROR_NO_DEFAULT                    'Default file missing
        ''' <summary>
        ''' ReadConfigPart returns this when the Format value in [SetUp] is not one of the texts "4"
        ''' to "9".
        ''' </summary>
        ERROR_BAD_FORMAT1                   'Bad format in setup section
        ''' <summary>
        ''' ReadConfigPart returns this when the Version value in [SetUp] begins with the character
        ''' "1".
        ''' </summary>
        ERROR_BAD_FORMAT2                   'Bad format in actions section
        ERROR_BAD_ACTION                    'Bad action in actions section
        ''' <summary>
        ''' ReadConfigPart returns this when a TypesSequence did not yield exactly 20 accepted
        ''' letters. sInputLineError then reads "Actions=" followed by the count, e.g. "Actions=10".
        ''' </summary>
        ERROR_NO_ACTION                     'No action in actions section
        ''' <summary>
        ''' Set by MakeHeader2Action when any of actions 0 to 19 has header 0 in iAction2Header.
        ''' </summary>
        ERROR_NO_HEADER                     'No header defined for at least one action
        ''' <summary>
        ''' Set for a TypesSequence letter that matches no entry of cKeyAction1Letter, compared in
        ''' upper case.
        ''' </summary>
        ERROR_BAD_HEADER_SEQUENCE1          'Action does not have the expected header
        ''' <summary>
        ''' Set for a TypesSequence letter whose action is listed in eNoHeader.
        ''' </summary>
        ERROR_BAD_HEADER_SEQUENCE2          'Action with no header (&H0)
        ERROR_BAD_HEADER_SEQUENCE3          'Action assigned another action's header
        ''' <summary>
        ''' In ReadConfigPart this code is also set for any key in [Holidays] other than 1, 2, 3,
        ''' HolCountry, HolArea, HolSubCountry or HolStartMonth.
        ''' </summary>
        ERROR_BAD_HEADER_SEQUENCE4          'Header not in the Headers List
        ERROR_BAD_PERIOD1                   'Bad period format in Format_2 format
        ERROR_BAD_PERIOD2                   'Bad period format in Format_3 format
        ERROR_BAD_PERIOD3                   'Bad period: Dates not consecutive
        ERROR_BAD_LINK_ACTIONS              'Bad Link Actions format
        ERROR_BAD_LINK_ACTION               'Bad Link Action
        ERROR_BAD_LINK_PAIR                 'Bad format: LinkRCX=x_y
        ERROR_BAD_SECTION                   'Bad section
        ERROR_BAD_DATE1                     'Invalid date1
        ERROR_BAD_DATE2                     'Invalid date2
        ''' <summary>
        ''' ReadConfigPart returns this when Format or Version was never read, or when required
        ''' section headers were absent. sInputLineError then lists what was seen.
        ''' </summary>
        ERROR_MISSING_LINES                 'LinkRCode missing
        ERROR_EMPTY_FILE                    'Empty Vacances.ini file
        ERROR_BAD_FORMATH                   'Holidays description format error
        ERROR_WEBREQUEST                    'Web.Request Exception
        ERROR_GETRESPONSE                   'Web.GetResponse Exception
        ERROR_GETRESPONSESTREAM             'GetResponseStream Exception
        ''' <summary>
        ''' Returned when sFileName cannot be opened or read to the end. The whole file is then
        ''' skipped and no setting changes.
        ''' </summary>
        ERROR_STREAMREADER                  'StreamReader Exception
        ERROR_READTOEND                     'ReadToEnd Exception
        ERROR_STREAMWRITER                  'StreamWriter Exception
        ''' <summary>
        ''' ReadConfigPart returns this for any exception raised while parsing, such as a failed
        ''' CInt, a short field list or a bad hex colour. The exception text goes into
        ''' sInputLineError.
        ''' </summary>
        ERROR_SYSTEM                        'System Exception
    End Enum
    ''' <summary>
    ''' Groups a code, its abort flag and the message to show. The Byte field holds any ErrorCode
    ''' value, since they all lie between 0 and 29.
    ''' </summary>
    Structure strucError        'Contains error code and message
        Dim byCode As Byte          'Error code
        Dim bAbort As Boolean       'If true, abort
        Dim sMsg As String          'Wording to display
    End Structure
    ''' <summary>
    ''' One flag per ErrorCode member, 30 entries in enum order, so
    ''' bAbort(ErrorCode.ERROR_NO_DEFAULT) (index 1) is True and bAbort(ErrorCode.ERROR_BAD_FORMAT1)
    ''' (index 2) is False. A new ErrorCode member needs an entry at the same position here.
    ''' </summary>
    Public bAbort() As Boolean = {False, True, False, False, True, _
     True, True, True, True, True, True, True, True, True, False, _
     False, False, True, True, True, True, True, False, False, False, _
     False, True, True, True, True}
    ''' <summary>
    ''' Short names parallel to ErrorCode, 30 entries in the same order. ReadConfigAll shows
    ''' sErrorCodes(iRet) next to the number, so a read that fails with ERROR_STREAMREADER (26) is
    ''' reported as "STREAMREADER (26)". This array must stay aligned with the enum.
    ''' </summary>
    Public sErrorCodes() As String = {"", "NO_DEFAULT", "BAD_FORMAT1", _
     "BAD_FORMAT2", "BAD_ACTION", "NO_ACTION", "NO_HEADER", _
     "BAD_HEADER_SEQUENCE1", "BAD_HEADER_SEQUENCE2", "BAD_HEADER_SEQUENCE3", _
     "BAD_HEADER_SEQUENCE4", "BAD_PERIOD1", "BAD_PERIOD2", "BAD_PERIOD3", _
     "BAD_LINK_ACTIONS", "BAD_LINK_ACTION", "ERROR_BAD_LINK_PAIR", _
     "BAD_SECTION", "BAD_DATE1", "BAD_DATE2", "MISSING_LINES", "EMPTY_FILE", _
     "BAD_FORMATH", "WEBREQUEST", _
     "GETRESPONSE", "GETRESPONSESTREAM", "STREAMREADER", "READTOEND", _
     "STREAMWRITER", "SYSTEM"}
    ''' <summary>
    ''' Moves sFile to sFile &amp; sExtension, so "GarroNo.ini" with ".v6" becomes
    ''' "GarroNo.ini.v6". The old backup is deleted first because File.Move fails when the target
    ''' exists. Errors in either step are swallowed, so a missing sFile still loses the old backup
    ''' and reports nothing.
    ''' </summary>
    Sub MoveFile2Backup(ByVal sFile As String, _
     Optional ByVal sExtension As String = ".bak")
        'Delete backup and move file to backup.

        Try
            IO.File.Delete(sFile & sExtension)
        Catch SysEx As SystemException
        End Try
        Try
            ' If the move fails, for example because sFile is locked, the exception is discarded
            ' and sFile stays where it was.
            IO.File.Move(sFile, sFile & sExtension)
        Catch SysEx As SystemException
        End Try
    End Sub

#Region " Constants (not language dependent) "
    '. Name of countries for which there are Officials
    Public Const sFRANCE As String = "France"
    ''' <summary>
    ''' These country names are kept as text exactly as listed in sOffCountries. OffCountry values
    ''' read from the file are stored as given and not checked against this list.
    ''' </summary>
    Public Const sBELGIQUE As String = "Belgique"
    Public Const sSUISSE As String = "Suisse"
    Public Const sQUEBEC As String = "Québec"
    Public Const sLUXEMBOURG As String = "Luxembourg"
    '. Name of all sub-countries
    Public Const sTOUT_SOUS_PAYS As String = "<Toutes>"
    '. Countries for which there are Officials
    Public sOffCountries() As String = {sFRANCE, sBELGIQUE, _
     sSUISSE, sQUEBEC, sLUXEMBOURG}
    '. Default country and sub-country for the Officials tab
    Public sOffCountry As String
    ''' <summary>
    ''' Starts as "all areas". ResetDefault sets it back to sTOUT_SOUS_PAYS before reading the
    ''' default file, and a non-empty OffArea or OffSubCountry value replaces it.
    ''' </summary>
    Public sOffArea As String = sTOUT_SOUS_PAYS
    '. Country and sub-country for the Holidays tab
    Public sHolCountry As String = sFRANCE
    ''' <summary>
    ''' ResetDefault empties this before reading the default file. It is only replaced by a
    ''' non-empty HolArea or HolSubCountry value, so the default file's value, or "", is what
    ''' WriteConfigAll later writes.
    ''' </summary>
    Public sHolArea As String = "Zone 3 ?"
    ''' <summary>
    ''' A HolStartMonth of 0 in the file is turned back into 7. Any other integer is kept without a
    ''' range check, and a non-numeric value raises an exception that ends the read with
    ''' ERROR_SYSTEM.
    ''' </summary>
    Public iHolStartMonth As Integer = 7
    '. Area names and default value for the Holidays tab
    Public sHolArea1 As String = "Zone 1 ?"
    ''' <summary>
    ''' The three area labels come from the "1=", "2=" and "3=" lines of [Holidays]. They are stored
    ''' untrimmed, so spaces after "=" are kept and written back.
    ''' </summary>
    Public sHolArea2 As String = "Zone 2 ?"
    Public sHolArea3 As String = "Zone 3 ?"
    '. Postponement minimun and maximum
    Public iPostMin As Integer = -1
    Public iPostMax As Integer = 3
    '. Application Path
    Public sAppPath As String
    '. My Documents fullpath
    Public sMyDocsPath As String
    '. Used for Home Page and Mail addresses
    Public Const sHomePage As String = "http://www.holiday-planner.example"
    Public Const sMail As String = "contact@holiday-planner.example"
    ''' <summary>
    ''' ResetDefault joins sAppPath and this name by plain concatenation, so sAppPath must already
    ''' end with a path separator.
    ''' </summary>
    Public Const sConfigDefaultFile As String = "GarroNo.Default.ini"
    ''' <summary>
    ''' Only used here to build sVersionWritten. The "%" in that message stands in front of the log
    ''' file name.
    ''' </summary>
    Public Const sLogFileName As String = "GarroNo.log"
    '. Format Version
    '.. 1: No version (first distributed)
    '.. 2: Rev.1393 251008
    '.. 3: Rev.1407 291008: D=WE, 1=Non-Vacances
    '.. 4: Rev.1417 041108: V2/Z=VacancesTravaillées
    '.. 5: Rev.1437 051108: V2/Z=VacancesNon-Travaillées
    '.. 6: Rev.1455 111108: Travaillé, A Travailler, Vacances 1...3Z Color
    '.. 7: Rev.1470 Travaillé, A Travailler, Vacances 1...3Z Color
    '.. 8: Rev.1471 remove Balances and other "Y,N" in CFw 1.0.3316.0
    '.. 9: New Outlook
    Public Const EXPECTED_INI_FILE_FORMAT As String = "9"

    '. Current month cell width
    Public Const iDAY_WIDTH As Integer = 32
    '. Current month cell height
    Public Const iDAY_HEIGHT As Integer = 32
    '. Week nr cell width
    Public Const iWEEK_NR_WIDTH As Integer = 16 '16: VGA, 14: QVGA
    '. Current Date
    Public dCurrent As Date
    '. Status for candidate periods (Add/Remove: Select From/To Date)
    Friend Enum State
        ''' <summary>
        ''' Values are 0, 1 and 2 in declaration order, and STATE_NOTHING is the default of
        ''' eCurrentState.
        ''' </summary>
        STATE_NOTHING = 0
        STATE_SELECT_FROM
        STATE_SELECT_TO
    End Enum
    '. Current state
    Public eCurrentState As State
    '. Day From
    Public iDayFrom As Integer
    Public bDayFromMatin As Boolean
    '. Day To
    Public iDayTo As Integer
    Public bDayToMatin As Boolean
    '. True=Add, then Remove (default), False=Remove, then Add
    Public bAddRemove As Boolean
    '. If True, we quit when minimized
    Public bQuitWhenMin As Boolean
    ''' <summary>
    ''' Set only from a non-empty Afternoon value, through HHmm2Time. sAfterNoon is its "HH:mm"
    ''' text, which is what WriteConfigAll writes back, so both stay unchanged when the value is
    ''' empty.
    ''' </summary>
    Public hAfterNoon As Date
    Public sAfterNoon As String


    ''' <summary>
    ''' Read only from the DisplayBalances key of [Params]. Only the text "1" makes it True.
    ''' </summary>
    Public bDisplayBalances As Boolean
    '. Export file name (not language dependent)
    Public sExportFile As String
    '. Delault Export file name
    Public Const sDefaultExportFile As String = "Congés-%A[.Détails]"
#End Region

#Region " Constants (language dependent) "
    '. No-break space's Character and String
    Public Const cEspaceInsecable As Char = ChrW(160)
    ''' <summary>
    ''' The same no-break space as a Char and as a String. ReadConfigPart puts them in slot 28 of
    ''' cAction1Letter and sAction2Letters, and DayPart2String maps the Char to an empty suffix.
    ''' </summary>
    Public Const sEspaceInsecable As String = ChrW(160)
    '. Months names
    Public sMonths() As String = {"", "Jan", _
     "Fév", "Mar", "Avr", "Mai", "Jun", "Jul", _
     "Aoû", "Sep", "Oct", "Nov", "Déc"}
    '. Days names
    Public sDays() As String = {"L", _
     "M", "M", "J", "V", "S", "D"}
    '. Working Days (Monday=0 to Sunday=6)
    Public bWorkingDays(6) As Boolean
    '. Message displayed when talking about the log file: err3318
    Public sVersionWritten As String = "Infos écrites dans le fichier %" & _
         sLogFileName
    '. Message displayed when waiting for outlook to respond.
    Public Const sWaitOutlook As String = "Accès au calendrier Outlook..."
#End Region

#Region " File format variables (DEDICATED TO FILE PROCESSING!) "
    '. Current input line and line in error
    Public sInputLine As String = ""
    ''' <summary>
    ''' sInputLine holds the last line taken from the file, so an ERROR_SYSTEM message can show
    ''' where parsing stopped. sInputLineError holds "[index]=line", where index counts the pieces
    ''' left after blank lines were merged, not physical file lines.
    ''' </summary>
    Public sInputLineError As String = ""
    '. File's Assembly.Version (Now)
    Public oVersion As Version = System.Reflection.Assembly.GetExecutingAssembly.GetName.Version
    '. IniFile format/version from file
    Private sIniFileFormat, sIniVersion As String
    ''' <summary>
    ''' Each flag means "the last Format read was at or below N". They keep their values between
    ''' calls until a Format line sets them again or the upgrade rewrite clears them, so partial
    ''' loads parse [Types] lines with the layout of the last full load.
    ''' </summary>
    Private bFormat_4, bFormat_5, bFormat_6, bFormat_7, bFormat_8 As Boolean
    '. Configuration file names
    Public sConfigIniFile As String = "GarroNo.ini"
    Public sVacancesIniFile As String = "Vacances.ini"
    '. Default Configuration file names
    Public Const sVacancesDefaultFile As String = "Vacances.Default.ini"
#End Region

#Region " Global Variables "

    '. if true, stop loading config file
    Public bAbortMain As Boolean

    '. If true, means that we just installed the Default Ini File
    Friend bErrorDefault As Boolean

    '. Screen size
    Public iScreenWidth As Integer
    Public iScreenHeight As Integer
#End Region

#Region " ReadConfig "
    ''' <summary>
    ''' LOAD_CONFIG_ALL is the only value that reads [SetUp] and the only one that triggers the
    ''' format-4 patch and the upgrade rewrite. Every other value reads just its own section, and
    ''' LOAD_CONFIG_LINKS matches none of the sections handled in ReadConfigPart.
    ''' </summary>
    Enum iLoadConfig
        LOAD_CONFIG_ALL = 0
        LOAD_CONFIG_TYPES
        LOAD_CONFIG_PARAMS
        LOAD_CONFIG_LINKS
        LOAD_CONFIG_ACCUMULATIONS
        LOAD_CONFIG_OFFICIALS
        LOAD_CONFIG_HOLIDAYS
    End Enum
    ''' <summary>
    ''' Returns 0 or an ErrorCode value. When sConfigIniFile exists, it is read in full. Any nonzero
    ''' code is shown in a message box and logged, then the default file is loaded instead, and the
    ''' returned code becomes that of the default read. A caller therefore sees 0 even though the
    ''' user file failed, with bErrorDefault True to mark the fallback.
    ''' </summary>
    Function ReadConfigAll() As Integer
        '. Load Configuration File
        Dim iRet As Integer

        '. Reinit default error message
        bErrorDefault = False
        '. If the current ini file does not exist, we use the default
        If Exists(sConfigIniFile) Then
            ' sConfigIniFile is a bare name, so both this read and Exists above resolve it against
            ' the current directory, while the default file is looked up under sAppPath.
            iRet = ReadConfigPart(sConfigIniFile, iLoadConfig.LOAD_CONFIG_ALL)
            If iRet <> 0 Then
                'We read the default file
                Dim sMsg As String = "Erreur " & sErrorCodes(iRet) & " (" & _
                 iRet & ") dans le fichier " & vbCrLf & sConfigIniFile & _
                 vbCrLf & _
                 "Chargement des valeurs par défaut."
                MsgBox(sMsg, , "GarroNo")
                ' The empty trace line separates this entry from earlier log content before the
                ' message itself is written.
                WriteTrace("", False)
                WriteTrace(sMsg, False)
                ' The user's file is left untouched here. Values already stored by the failed
                ' partial read stay in memory until the default file overwrites them.
                iRet = ResetDefault(iLoadConfig.LOAD_CONFIG_ALL)
            End If
        Else
            ' A missing user file is not reported. The defaults are loaded silently and
            ' bErrorDefault is set by ResetDefault.
            iRet = ResetDefault(iLoadConfig.LOAD_CONFIG_ALL)
        End If
        Return iRet
    End Function

    ''' <summary>
    ''' Returns 0 or an ErrorCode value after reading sFileName. iContent selects which sections may
    ''' change memory, but every section header is still noted for the completeness check. Parsing
    ''' errors in TypesSequence or [Holidays] are recorded and reading continues, so the last one
    ''' wins. A bad Format or Version stops reading at once. Any exception ends the read as
    ''' ERROR_SYSTEM, keeping whatever was assigned before it.
    ''' </summary>
    Function ReadConfigPart(ByVal sFileName As String, _
     ByVal iContent As iLoadConfig) As Integer
        Dim iErrorCode As Integer = 0

        '. Process changes if any, and reset
        iErrorCode = 0      'No error yet
        Dim sFileContents As String
        ' Cleared first so that a message from an earlier call is not reported with this call's
        ' result.
        sInputLineError = ""
        Try    'Works on next line
            '. Open setup file
            Dim Sr As New IO.StreamReader(sFileName, Text.Encoding.Default)
            With Sr
                sFileContents = .ReadToEnd
                .Close()
            End With
        Catch Ex As Exception
            ' sFileContents stays unassigned, and the ERROR_NONE test below then skips all
            ' parsing.
            iErrorCode = ErrorCode.ERROR_STREAMREADER
        End Try

        If iErrorCode = ErrorCode.ERROR_NONE Then

            ' Turns every line ending into a single CR: "a" CR LF "b" becomes "a" CR CR "b", then
            ' "a" CR "b". A blank line between two lines leaves CR CR after the second replace,
            ' which splits into an empty piece that the loop skips.
            sFileContents = sFileContents.Replace(vbLf, vbCr).Replace( _
             vbCr & vbCr, vbCr)
            Dim sInputLines As String() = sFileContents.Split(ControlChars.Cr)
            Dim sInputLineParts() As String
            ' Each flag records that its section header was met, whatever iContent is. The check
            ' after the loop uses them to require the sections a valid file must contain.
            Dim bSetup, bParams, bKeyActions, bTypes, bOfficials, _
             bHolidays As Boolean
            ' Holds the letter of the current section: S, P, A, H, O or T. A key line met before
            ' any header matches no Case and is ignored.
            Dim sSection As String
            ' iOffset counts the accepted TypesSequence letters and must reach exactly 20 for the
            ' header map to be rebuilt. It restarts at 0 for each TypesSequence line, so the last
            ' one in the file decides.
            Dim iKey1, iAction, iOffset As Integer
            '. Get Setup (Default/Vacances.ini)
            Try    'Works on next 2 lines
                For iLine As Integer = 0 To sInputLines.GetUpperBound(0)
                    sInputLine = sInputLines(iLine)
                    ' Only a ";" in the very first column marks a comment. A line with leading
                    ' spaces before ";" is handled as a key line.
                    If sInputLine.Length > 0 And Not sInputLine.StartsWith(";") Then
                        ' A header is recognised only when the whole line equals it, ignoring
                        ' case. "[setup]" works, but "[SetUp] " with a trailing space falls into
                        ' the key-line branch.
                        Select Case sInputLine.ToUpper
                            Case ("[SetUp]").ToUpper    '. Read SetUp Setings
                                sSection = "S" : bSetup = True
                            Case ("[Params]").ToUpper   '. Read Params
                                sSection = "P" : bParams = True
                            Case ("[Accumulations]").ToUpper
                                sSection = "A" : bKeyActions = True
                            Case ("[Holidays]").ToUpper
                                sSection = "H" : bHolidays = True
                            Case ("[Officials]").ToUpper
                                sSection = "O" : bOfficials = True
                            Case ("[Types]").ToUpper       '. Read Action Settings and compute header sequence
                                sSection = "T" : bTypes = True
                                ' Each [Types] header met under a full or types-only load clears
                                ' the header slot of every action listed in eNoHeader. The rebuild
                                ' after the loop then gives those slots their values again.
                                If iContent = iLoadConfig.LOAD_CONFIG_ALL Or _
                                 iContent = iLoadConfig.LOAD_CONFIG_TYPES Then
                                    For Each eAction As Action In eNoHeader
                                        iAction2Header(eAction) = 0
                                    Next
                                End If
                            Case Else
                                Dim cKey As Char    '. Action 1 Character
                                Dim iPos, iShift As Integer
                                Dim sTypesSequence, sHHmm As String
                                Dim sKeyVals(), sPostpone(), sAccFontVals() As String

                                'Separate key from values
                                sInputLineParts = (sInputLine & "=").Split("="c)
                                ' A line without "=" has an empty value.
                                sInputLineParts(1) = Mid(sInputLine, _
                                 sInputLineParts(0).Length + 2)
                                ' sInputLineParts(1) now holds everything after the first "=", so
                                ' values may contain "=". For example, "1=Zone A=B" gives key "1"
                                ' and value "Zone A=B".
                                Select Case sSection
                                    Case "S" '. SetUp lines
                                        ' [SetUp] is read only by a full load. It accepts older
                                        ' layouts that stored parameters and the header sequence
                                        ' here, which the [Params] and [Accumulations] cases parse
                                        ' in the same way.
                                        If iContent = iLoadConfig.LOAD_CONFIG_ALL Then
                                            Select Case sInputLineParts(0).ToUpper
                                                Case ("Format").ToUpper
                                                    sIniFileFormat = sInputLineParts(1).Trim()
                                                    ' Formats 4 to 9 set the upgrade flags, which format 9
                                                    ' leaves all False; anything else stops
                                                    ' the read with ERROR_BAD_FORMAT1. The range test
                                                    ' and the flag tests compare text, not numbers, so
                                                    ' "10" sorts before "4" and is rejected.
                                                    Select Case sIniFileFormat
                                                        Case "4" To "9"
                                                            ' Each flag means "file format at or below N", so
                                                            ' the flags add up. Format=6 sets bFormat_6,
                                                            ' bFormat_7 and bFormat_8 and leaves bFormat_4 and
                                                            ' bFormat_5 False, so every upgrade step for 7 and 8
                                                            ' applies too. A partial load reads no Format line:
                                                            ' it keeps the flags of the last full load, which the
                                                            ' upgrade below clears once GarroNo.ini is in format 9.
                                                            bFormat_4 = sIniFileFormat <= "4"
                                                            bFormat_5 = sIniFileFormat <= "5"
                                                            bFormat_6 = sIniFileFormat <= "6"
                                                            bFormat_7 = sIniFileFormat <= "7"
                                                            bFormat_8 = sIniFileFormat <= "8"
                                                        Case Else
                                                            iErrorCode = ErrorCode.ERROR_BAD_FORMAT1
                                                            sInputLineError = "[" & _
                                                             CStr(iLine) & "]=" & sInputLine
                                                            ' Leaves the line loop at once, so later lines are
                                                            ' not read. The code after the loop still runs, and
                                                            ' because iErrorCode is already set, it takes the
                                                            ' Else branch rather than the missing-lines report.
                                                            Exit For
                                                    End Select
                                                Case ("Version").ToUpper
                                                    sIniVersion = sInputLineParts(1).Trim
                                                    ' Substring(0, 1) on an empty Version raises an
                                                    ' exception, so "Version=" with no value ends the
                                                    ' read as ERROR_SYSTEM.
                                                    If sIniVersion.Substring(0, 1) = "1" Then
                                                        iErrorCode = ErrorCode.ERROR_BAD_FORMAT2
                                                        sInputLineError = "[" & _
                                                         CStr(iLine) & "]=" & sInputLine
                                                        Exit For
                                                    End If
                                                ' DeviceID and RegKey are accepted and ignored.
                                                ' WriteConfigAll does not write them, so an upgrade
                                                ' rewrite drops them from the file.
                                                Case ("DeviceID").ToUpper
                                                Case ("RegKey").ToUpper
                                                Case ("QuitWhenMin").ToUpper
                                                    ' Only the exact text "1" gives True. Any other
                                                    ' value, including "true", gives False.
                                                    bQuitWhenMin = sInputLineParts(1).Trim = "1"
                                                Case ("OffCountry").ToUpper
                                                    'Country for which we retrieve official holidays
                                                    Dim sCountry As String = sInputLineParts(1).Trim()
                                                    ' An empty value keeps the current country, which is
                                                    ' the region name set by ResetDefault or the value
                                                    ' from an earlier load.
                                                    If sCountry <> "" Then
                                                        sOffCountry = sCountry
                                                    End If
                                                ' OffSubCountry is accepted as another name for
                                                ' OffArea. WriteConfigAll writes back only OffArea.
                                                Case ("OffArea").ToUpper, ("OffSubCountry").ToUpper
                                                    '. Area for which we retrieve official holidays
                                                    Dim sArea As String = sInputLineParts(1).Trim()
                                                    If sArea <> "" Then
                                                        sOffArea = sArea
                                                    End If
                                                Case ("HolCountry").ToUpper
                                                    'Country for which we retrieve holidays
                                                    Dim sCountry As String = sInputLineParts(1).Trim()
                                                    If sCountry <> "" Then
                                                        sHolCountry = sCountry
                                                    End If
                                                Case ("HolArea").ToUpper, ("HolSubCountry").ToUpper
                                                    '. Area for which we retrieve holidays
                                                    Dim sArea As String = sInputLineParts(1).Trim()
                                                    If sArea <> "" Then
                                                        sHolArea = sArea
                                                    End If
                                                Case ("HolStartMonth").ToUpper
                                                    '. Holiday start month
                                                    iHolStartMonth = CInt(sInputLineParts(1).Trim())
                                                    If iHolStartMonth = 0 Then
                                                        iHolStartMonth = 7
                                                    End If
                                                Case ("WorkingDays").ToUpper
                                                    '. Working Days (Monday=0 to Sunday=6)
                                                    Dim sWorkingDays As String = sInputLineParts(1).Trim()
                                                    ' Each character is a day index from Monday = 0 to
                                                    ' Sunday = 6, and the flags are cleared first.
                                                    ' "0246" sets Monday, Wednesday, Friday and Sunday.
                                                    ' A digit above 6 or a non-digit raises an exception
                                                    ' that ends the read as ERROR_SYSTEM.
                                                    If sWorkingDays = "" Then sWorkingDays = "01234"
                                                    For iKey1 = 0 To 6
                                                        bWorkingDays(iKey1) = False
                                                    Next
                                                    For iKey1 = 0 To sWorkingDays.Length - 1
                                                        bWorkingDays(CInt(sWorkingDays.Substring( _
                                                         iKey1, 1))) = True
                                                    Next
                                                Case ("Afternoon").ToUpper
                                                    '. Starting time for the afternoon
                                                    sHHmm = sInputLineParts(1).Trim
                                                    If sHHmm <> "" Then
                                                        ' HHmm2Time converts the text, and formatting it
                                                        ' back as "HH:mm" gives the canonical form
                                                        ' WriteConfigAll writes.
                                                        hAfterNoon = HHmm2Time(sHHmm)
                                                        sAfterNoon = hAfterNoon.ToString("HH:mm")
                                                    End If
                                                Case ("Postponement").ToUpper
                                                    '. Postponement minimun and maximum
                                                    sPostpone = sInputLineParts(1).Trim.Split(","c)
                                                    iPostMin = CInt(sPostpone(0).Trim())
                                                    iPostMax = CInt(sPostpone(1).Trim())
                                                Case ("AccExportFile").ToUpper
                                                    '. Export file for Accumulations
                                                    sExportFile = sInputLineParts(1).Trim
                                                Case ("AccFont").ToUpper
                                                    '. Font, size, header
                                                    sAccFontVals = sInputLineParts(1).Trim.Split(","c)
                                                    sAccumulationsFont = sAccFontVals(0).Trim
                                                    iAccumulationsFontSize = CInt(sAccFontVals(1).Trim)
                                                    iAccumulationsHeader = CInt(sAccFontVals(2).Trim)
                                                Case ("TypesSequence").ToUpper
                                                    '. Header sequence
                                                    '.. If Ini file has less than 20 columns, we force it to 20.
                                                    '.. Defaults are: m,K,G,H,Z,U,D,W
                                                    sTypesSequence = sInputLineParts(1) & "KGHZUDW"
                                                    ' Left only truncates. A 13-letter value plus the 7
                                                    ' appended letters is exactly 20, a 25-letter value
                                                    ' keeps its first 20, and a 3-letter value gives 10
                                                    ' letters, which the count check later reports as
                                                    ' ERROR_NO_ACTION.
                                                    sTypesSequence = Left(sTypesSequence, 20)
                                                    iOffset = 0
                                                    For iPos = 0 To sTypesSequence.Length - 1
                                                        ' A letter at 0-based position p gives its action
                                                        ' header p + 1, or -(p + 1) when written in lower
                                                        ' case to mark a hidden column. An upper-case letter
                                                        ' at position 4 stores 5, and a lower-case one at
                                                        ' position 0 stores -1. A letter met twice keeps the
                                                        ' later position but is counted twice.
                                                        cKey = CChar(sTypesSequence(iPos))
                                                        iAction = Array.IndexOf(cKeyAction1Letter, _
                                                         Char.ToUpper(cKey), 0, COUNT_ACTION)
                                                        If iAction < 0 Then
                                                            ' The error is recorded but the loop goes on, so
                                                            ' later letters are still mapped and the last error
                                                            ' found is the one returned.
                                                            iErrorCode = ErrorCode.ERROR_BAD_HEADER_SEQUENCE1
                                                            sInputLineError = "[" & _
                                                             CStr(iLine) & "]=" & sInputLine
                                                        ElseIf Array.IndexOf(eNoHeader, CType(iAction, Action), _
                                                         0, COUNT_NO_HEADER) >= 0 Then
                                                            iErrorCode = ErrorCode.ERROR_BAD_HEADER_SEQUENCE2
                                                            sInputLineError = "[" & _
                                                             CStr(iLine) & "]=" & sInputLine
                                                        Else
                                                            iAction2Header(iAction) = CInt(IIf(Char.IsLower(cKey), _
                                                             -iPos - 1, iPos + 1))
                                                            ' Only letters that map to a header-bearing action
                                                            ' are counted. Any rejected letter keeps the total
                                                            ' below 20.
                                                            iOffset += 1
                                                        End If
                                                    Next
                                            End Select
                                        End If
                                    ' [Params] writes the same variables as the older [SetUp]
                                    ' keys, so when both are present the one later in the file
                                    ' wins. DisplayBalances is read only here.
                                    Case "P" '. Read Parameters
                                        If iContent = iLoadConfig.LOAD_CONFIG_ALL Or _
                                         iContent = iLoadConfig.LOAD_CONFIG_PARAMS Then
                                            Select Case sInputLineParts(0).ToUpper
                                                Case ("QuitWhenMin").ToUpper
                                                    bQuitWhenMin = sInputLineParts(1).Trim = "1"
                                                Case ("WorkingDays").ToUpper
                                                    '. Working Days (Monday=0 to Sunday=6)
                                                    Dim sWorkingDays As String = sInputLineParts(1).Trim()
                                                    If sWorkingDays = "" Then sWorkingDays = "01234"
                                                    For iKey1 = 0 To 6
                                                        bWorkingDays(iKey1) = False
                                                    Next
                                                    For iKey1 = 0 To sWorkingDays.Length - 1
                                                        bWorkingDays(CInt(sWorkingDays.Substring( _
                                                         iKey1, 1))) = True
                                                    Next
                                                Case ("Afternoon").ToUpper
                                                    '. Starting time for the afternoon
                                                    sHHmm = sInputLineParts(1).Trim
                                                    If sHHmm <> "" Then
                                                        hAfterNoon = HHmm2Time(sHHmm)
                                                        sAfterNoon = hAfterNoon.ToString("HH:mm")
                                                    End If
                                                Case ("Postponement").ToUpper
                                                    '. Postponement minimun and maximum
                                                    sPostpone = sInputLineParts(1).Trim.Split(","c)
                                                    iPostMin = CInt(sPostpone(0).Trim())
                                                    iPostMax = CInt(sPostpone(1).Trim())
                                                Case ("AccExportFile").ToUpper
                                                    '. Export file for Accumulations
                                                    sExportFile = sInputLineParts(1).Trim
                                                Case ("DisplayBalances").ToUpper
                                                    bDisplayBalances = sInputLineParts(1).Trim = "1"
                                            End Select
                                        End If
                                    ' Same TypesSequence and AccFont parsing as in [SetUp]. The
                                    ' two copies must stay identical, since the header map depends
                                    ' on which one the file uses.
                                    Case "A" '. Read Key action Settings (IoActionsItem 0...27) and compute header sequence
                                        If iContent = iLoadConfig.LOAD_CONFIG_ALL Or _
                                         iContent = iLoadConfig.LOAD_CONFIG_ACCUMULATIONS Then
                                            Select Case sInputLineParts(0).ToUpper
                                                Case ("TypesSequence").ToUpper
                                                    '. Header sequence
                                                    '.. If Ini file has less than 20 columns, we force it to 20.
                                                    '.. Defaults are: m,K,G,H,Z,U,D,W
                                                    sTypesSequence = sInputLineParts(1) & "KGHZUDW"
                                                    sTypesSequence = Left(sTypesSequence, 20)
                                                    iOffset = 0
                                                    For iPos = 0 To sTypesSequence.Length - 1
                                                        cKey = CChar(sTypesSequence(iPos))
                                                        iAction = Array.IndexOf(cKeyAction1Letter, _
                                                         Char.ToUpper(cKey), 0, COUNT_ACTION)
                                                        If iAction < 0 Then
                                                            iErrorCode = ErrorCode.ERROR_BAD_HEADER_SEQUENCE1
                                                            sInputLineError = "[" & _
                                                             CStr(iLine) & "]=" & sInputLine
                                                        ElseIf Array.IndexOf(eNoHeader, CType(iAction, Action), _
                                                         0, COUNT_NO_HEADER) >= 0 Then
                                                            iErrorCode = ErrorCode.ERROR_BAD_HEADER_SEQUENCE2
                                                            sInputLineError = "[" & _
                                                             CStr(iLine) & "]=" & sInputLine
                                                        Else
                                                            iAction2Header(iAction) = CInt(IIf(Char.IsLower(cKey), _
                                                             -iPos - 1, iPos + 1))
                                                            iOffset += 1
                                                        End If
                                                    Next
                                                Case ("AccFont").ToUpper
                                                    '. Font, size, header
                                                    sAccFontVals = sInputLineParts(1).Trim.Split(","c)
                                                    sAccumulationsFont = sAccFontVals(0).Trim
                                                    iAccumulationsFontSize = CInt(sAccFontVals(1).Trim)
                                                    iAccumulationsHeader = CInt(sAccFontVals(2).Trim)
                                            End Select
                                        End If
                                    ' An empty OffCountry or OffArea value leaves the current
                                    ' value, as in [SetUp].
                                    Case "O" '. Read Officials
                                        If iContent = iLoadConfig.LOAD_CONFIG_ALL Or _
                                         iContent = iLoadConfig.LOAD_CONFIG_OFFICIALS Then
                                            Select Case sInputLineParts(0).ToUpper
                                                Case ("OffCountry").ToUpper
                                                    'Country for which we retrieve official holidays
                                                    Dim sCountry As String = sInputLineParts(1).Trim()
                                                    If sCountry <> "" Then
                                                        sOffCountry = sCountry
                                                    End If
                                                Case ("OffArea").ToUpper, ("OffSubCountry").ToUpper
                                                    '. Area for which we retrieve official holidays
                                                    Dim sArea As String = sInputLineParts(1).Trim()
                                                    If sArea <> "" Then
                                                        sOffArea = sArea
                                                    End If
                                            End Select
                                        End If
                                    Case "H" '. Read holidays descriptions
                                        If iContent = iLoadConfig.LOAD_CONFIG_ALL Or _
                                         iContent = iLoadConfig.LOAD_CONFIG_HOLIDAYS Then
                                            Select Case sInputLineParts(0).ToUpper
                                                Case "1"
                                                    ' The labels are stored untrimmed, exactly as
                                                    ' written after "=".
                                                    sHolArea1 = sInputLineParts(1)
                                                Case "2"
                                                    sHolArea2 = sInputLineParts(1)
                                                Case "3"
                                                    sHolArea3 = sInputLineParts(1)
                                                Case ("HolCountry").ToUpper
                                                    'Country for which we retrieve holidays
                                                    Dim sCountry As String = sInputLineParts(1).Trim()
                                                    If sCountry <> "" Then
                                                        sHolCountry = sCountry
                                                    End If
                                                Case ("HolArea").ToUpper, ("HolSubCountry").ToUpper
                                                    '. Area for which we retrieve holidays
                                                    Dim sArea As String = sInputLineParts(1).Trim()
                                                    If sArea <> "" Then
                                                        sHolArea = sArea
                                                    End If
                                                Case ("HolStartMonth").ToUpper
                                                    '. Holiday start month
                                                    iHolStartMonth = CInt(sInputLineParts(1).Trim())
                                                    If iHolStartMonth = 0 Then
                                                        iHolStartMonth = 7
                                                    End If
                                                ' Any other key in [Holidays] is recorded as an
                                                ' error without stopping the read, so every later
                                                ' line is still parsed.
                                                Case Else
                                                    iErrorCode = ErrorCode.ERROR_BAD_HEADER_SEQUENCE4
                                                    sInputLineError = "[" & _
                                                     CStr(iLine) & "]=" & sInputLine
                                            End Select
                                        End If
                                    Case "T" '. Read Action Settings and compute header sequence
                                        If iContent = iLoadConfig.LOAD_CONFIG_ALL Or _
                                         iContent = iLoadConfig.LOAD_CONFIG_TYPES Then
                                            ' Only the first character of the key is used. It is
                                            ' searched case-sensitively among indexes 1 to 27 of
                                            ' cKeyAction1Letter, so slot 0 is never matched. A
                                            ' letter not found is skipped with no error.
                                            iKey1 = Array.IndexOf(cKeyAction1Letter, _
                                             CChar(sInputLineParts(0)), 1, 27)
                                            If iKey1 >= 0 Then
                                                '. valid key (action 1 Character)
                                                sKeyVals = SplitString(sInputLineParts( _
                                                 1).Trim, ","c)
                                                '.. Background and Foreground colors
                                                cColorB(iKey1) = Color.FromArgb(Convert.ToInt32( _
                                                 sKeyVals(0), 16))
                                                cColorF(iKey1) = Color.FromArgb(Convert.ToInt32( _
                                                 sKeyVals(1), 16))
                                                ' The field layout depends on the last Format read.
                                                ' Format 9 has 16 fields, formats 7 and 8 lack
                                                ' BusyStatus (shift 1), and format 6 or lower lacks
                                                ' Sensitivity, BusyStatus and Balances (shift 3).
                                                ' With shift 3 the label is field 7, and with shift
                                                ' 0 it is field 10.
                                                If bFormat_6 Then
                                                    '. Sensitivity, Posting and Balances settings
                                                    iActionSensitivity(iKey1) = 0
                                                    iActionBusyStatus(iKey1) = 0
                                                    bActionBalances(iKey1) = False
                                                    iShift = 3
                                                Else
                                                    iActionSensitivity(iKey1) = CInt(sKeyVals(2))
                                                    If bFormat_8 Then
                                                        iActionBusyStatus(iKey1) = 0
                                                        bActionBalances(iKey1) = sKeyVals(3) = "1"
                                                        iShift = 1
                                                    Else   'After #9
                                                        iActionBusyStatus(iKey1) = CInt(sKeyVals(3))
                                                        bActionBalances(iKey1) = sKeyVals(4) = "1"
                                                        iShift = 0
                                                    End If
                                                End If
                                                ' Every field from here on is read at its format-9
                                                ' position minus iShift. A line with fewer fields
                                                ' than the layout needs raises an index exception,
                                                ' and the read ends as ERROR_SYSTEM.
                                                bActionAsWorked(iKey1) = (sKeyVals(5 - iShift) = "1")
                                                bActionDeduction(iKey1) = (sKeyVals(6 - iShift) = "1")
                                                bActionGetActionLabel(iKey1) = (sKeyVals(7 - iShift) = "1")
                                                iActionPeriodStartMonth(iKey1) = CInt(sKeyVals(8 - iShift))
                                                bActionPostpone(iKey1) = (sKeyVals(9 - iShift) = "1")
                                                sActionLabel(iKey1) = sKeyVals(10 - iShift)
                                                sActionCat(iKey1) = sKeyVals(11 - iShift)
                                                ' Appending a space makes an empty field give a
                                                ' space, not an error. Padding with two spaces does
                                                ' the same for the two-letter code: "W" becomes "W "
                                                ' and "" becomes two spaces.
                                                cAction1Letter(iKey1) = CChar(sKeyVals(12 - iShift) & " ")
                                                sAction2Letters(iKey1) = (sKeyVals( _
                                                 13 - iShift) & "  ").Substring(0, 2)
                                                sActionHeader(iKey1) = sKeyVals(14 - iShift)
                                                sApptLabel(iKey1) = sKeyVals(15 - iShift)
                                            End If
                                        End If
                                End Select
                        End Select
                    End If
                Next
                ' Format and Version are module-level, so after one full load this part of the
                ' test passes for partial loads too. The file must also contain [SetUp] and
                ' [Types], plus either all of [Params], [Holidays] and [Officials] or a format of
                ' 5 or lower. For example, a format-9 file without [Officials] gives
                ' ERROR_MISSING_LINES.
                If iErrorCode = ErrorCode.ERROR_NONE And _
                 (sIniFileFormat Is Nothing Or _
                 sIniVersion Is Nothing Or _
                 Not (bSetup And (bFormat_5 Or (bParams And bHolidays And _
                 bOfficials)) And bTypes)) _
                 Then
                    iErrorCode = ErrorCode.ERROR_MISSING_LINES
                    sInputLineError = ""
                    If sIniFileFormat Is Nothing Then
                        sInputLineError += vbCrLf & "IniFileFormat manque"
                    End If
                    If sIniVersion Is Nothing Then
                        sInputLineError += vbCrLf & "IniVersion manque"
                    End If
                    sInputLineError += "Format_5=" & CStr(bFormat_5) & vbCrLf & _
                     "Params=" & CStr(bParams) & vbCrLf & "Holidays=" & CStr(bHolidays) & _
                     vbCrLf & "Officials=" & CStr(bOfficials) & vbCrLf & "Types=" & CStr(bTypes)
                Else
                    '. Reset frequently user changed attributes
                    For Each eAction As Action In eNoDeduction
                        ' This branch runs on success and also when an error was already set, so
                        ' these resets, the format-4 patch and the month and spacer slots apply
                        ' even after a failed read. Every action in eNoDeduction loses Deduction,
                        ' then the four actions below get it back, whatever the file said.
                        bActionDeduction(eAction) = False
                    Next
                    '.. Restore standard behavior
                    bActionDeduction(Action.ACTION_CONGE) = True             'V ou Z ou G
                    bActionDeduction(Action.ACTION_RTT_SALARIE) = True               'D
                    bActionDeduction(Action.ACTION_RTT_ENTREPRISE) = True               'D
                    bActionDeduction(Action.ACTION_FERIE) = True              'D
                    ' Applies to full loads of format 4 or lower. It does not test iErrorCode, so
                    ' it also runs after an error found in the file.
                    If iContent = iLoadConfig.LOAD_CONFIG_ALL AndAlso bFormat_4 Then
                        '. Since Rev.1417, inverse meaning of V2/Z : Working day
                        iAction = Action.ACTION_GREVE_NON_PAYEE
                        If iContent <> iLoadConfig.LOAD_CONFIG_ACCUMULATIONS Then
                            cColorB(iAction) = Color.Yellow
                            cColorF(iAction) = Color.Black
                            bActionGetActionLabel(iAction) = True
                            sActionLabel(iAction) = "Grève Non Payée"
                            sActionCat(iAction) = sActionLabel(iAction)
                            sApptLabel(iAction) = sActionLabel(iAction)
                        End If
                        bActionAsWorked(iAction) = False
                        iActionPeriodStartMonth(iAction) = 0
                        bActionPostpone(iAction) = False
                        cAction1Letter(iAction) = "G"c
                        sAction2Letters(iAction) = "Gv"
                        sActionHeader(iAction) = "GrèveNP"

                        iAction = Action.ACTION_GREVE_PAYEE
                        If iContent <> iLoadConfig.LOAD_CONFIG_ACCUMULATIONS Then
                            cColorB(iAction) = Color.Yellow
                            cColorF(iAction) = Color.Blue
                            bActionGetActionLabel(iAction) = True
                            sActionLabel(iAction) = "Grève Payée"
                            sActionCat(iAction) = sActionLabel(iAction)
                            sApptLabel(iAction) = sActionLabel(iAction)
                        End If
                        bActionAsWorked(iAction) = False
                        iActionPeriodStartMonth(iAction) = 0
                        bActionPostpone(iAction) = False
                        cAction1Letter(iAction) = "K"c
                        sAction2Letters(iAction) = "Kp"
                        sActionHeader(iAction) = "GrèveP"
                    End If

                    '.. Add official actions missing in the .ini file read
                    If iErrorCode = ErrorCode.ERROR_NONE And bFormat_7 Then
                        iAction = Action.ACTION_TRAVAILLE
                        cColorB(iAction) = Color.White
                        cColorF(iAction) = Color.Black
                        bActionGetActionLabel(iAction) = False
                        sActionLabel(iAction) = "Travaillé"
                        sActionCat(iAction) = ""
                        sApptLabel(iAction) = ""
                        bActionAsWorked(iAction) = False
                        iActionPeriodStartMonth(iAction) = 0
                        bActionPostpone(iAction) = False
                        cAction1Letter(iAction) = "T"c
                        sAction2Letters(iAction) = "Tr"
                        sActionHeader(iAction) = "Trav"

                        iAction = Action.ACTION_DEDUCTION
                        cColorB(iAction) = Color.White
                        cColorF(iAction) = Color.Black
                        bActionGetActionLabel(iAction) = False
                        sActionLabel(iAction) = "À Travailler (217 J)"
                        sActionCat(iAction) = ""
                        sApptLabel(iAction) = ""
                        bActionAsWorked(iAction) = False
                        iActionPeriodStartMonth(iAction) = 0
                        bActionPostpone(iAction) = False
                        cAction1Letter(iAction) = "2"c
                        sAction2Letters(iAction) = "T2"
                        sActionHeader(iAction) = "T217"

                        iAction = Action.ACTION_NON_TRAVAILLE
                        cColorB(iAction) = Color.Gray
                        cColorF(iAction) = Color.Black
                        bActionGetActionLabel(iAction) = False
                        sActionLabel(iAction) = "Non Travaillé (WE)"
                        sActionCat(iAction) = ""
                        sApptLabel(iAction) = ""
                        bActionAsWorked(iAction) = False
                        iActionPeriodStartMonth(iAction) = 0
                        bActionPostpone(iAction) = False
                        cAction1Letter(iAction) = "1"c
                        sAction2Letters(iAction) = "WE"
                        sActionHeader(iAction) = ""

                        iAction = Action.ACTION_MIXTE
                        cColorB(iAction) = Color.Pink
                        cColorF(iAction) = Color.Black
                        bActionGetActionLabel(iAction) = False
                        sActionLabel(iAction) = "Mixte"
                        sActionCat(iAction) = ""
                        sApptLabel(iAction) = ""
                        bActionAsWorked(iAction) = False
                        iActionPeriodStartMonth(iAction) = 0
                        bActionPostpone(iAction) = False
                        cAction1Letter(iAction) = "2"c
                        sAction2Letters(iAction) = "Mx"
                        sActionHeader(iAction) = ""

                        iAction = Action.ACTION_VACANCE
                        cColorB(iAction) = Color.FromArgb(Convert.ToInt32( _
                         "FF0080FF", 16))
                        cColorF(iAction) = Color.Black
                        bActionGetActionLabel(iAction) = False
                        sActionLabel(iAction) = "Vacances Scolaires, zone 1"
                        sActionCat(iAction) = "Vacances Scolaires"
                        sApptLabel(iAction) = _
                         "Vacances Scolaires, zone 1 (%) [#]"
                        bActionAsWorked(iAction) = False
                        iActionPeriodStartMonth(iAction) = 0
                        bActionPostpone(iAction) = False
                        cAction1Letter(iAction) = "V"c
                        sAction2Letters(iAction) = "V1"
                        sActionHeader(iAction) = ""

                        iAction = Action.ACTION_VACANCE2
                        cColorB(iAction) = Color.FromArgb(Convert.ToInt32( _
                         "FF8080FF", 16))
                        cColorF(iAction) = Color.Black
                        bActionGetActionLabel(iAction) = False
                        sActionLabel(iAction) = "Vacances Scolaires, zone 2"
                        sActionCat(iAction) = "Vacances Scolaires"
                        sApptLabel(iAction) = _
                         "Vacances Scolaires, zone 2 (%) [#]"
                        bActionAsWorked(iAction) = False
                        iActionPeriodStartMonth(iAction) = 0
                        bActionPostpone(iAction) = False
                        cAction1Letter(iAction) = "Z"c
                        sAction2Letters(iAction) = "V2"
                        sActionHeader(iAction) = ""

                        iAction = Action.ACTION_VACANCE3
                        cColorB(iAction) = Color.FromArgb(Convert.ToInt32( _
                         "FF8000FF", 16))
                        cColorF(iAction) = Color.Black
                        bActionGetActionLabel(iAction) = False
                        sActionLabel(iAction) = "Vacances Scolaires, zone 3"
                        sActionCat(iAction) = "Vacances Scolaires"
                        sApptLabel(iAction) = _
                         "Vacances Scolaires, zone 3 (%) [#]"
                        bActionAsWorked(iAction) = False
                        iActionPeriodStartMonth(iAction) = 0
                        bActionPostpone(iAction) = False
                        cAction1Letter(iAction) = "B"c
                        sAction2Letters(iAction) = "V3"
                        sActionHeader(iAction) = ""

                        iAction = Action.ACTION_VACANCE2Z
                        cColorB(iAction) = Color.FromArgb(Convert.ToInt32( _
                         "FF0000FF", 16))
                        cColorF(iAction) = Color.Black
                        bActionGetActionLabel(iAction) = False
                        sActionLabel(iAction) = "Vacances Scolaires, 2 zones"
                        sActionCat(iAction) = ""
                        sApptLabel(iAction) = ""
                        bActionAsWorked(iAction) = False
                        iActionPeriodStartMonth(iAction) = 0
                        bActionPostpone(iAction) = False
                        cAction1Letter(iAction) = "6"c
                        sAction2Letters(iAction) = "V6"
                        sActionHeader(iAction) = ""

                        iAction = Action.ACTION_VACANCE3Z
                        cColorB(iAction) = Color.FromArgb(Convert.ToInt32( _
                         "FF00FFFF", 16))
                        cColorF(iAction) = Color.Black
                        bActionGetActionLabel(iAction) = False
                        sActionLabel(iAction) = "Vacances Scolaires, 3 zones"
                        sActionCat(iAction) = ""
                        sApptLabel(iAction) = ""
                        bActionAsWorked(iAction) = False
                        iActionPeriodStartMonth(iAction) = 0
                        bActionPostpone(iAction) = False
                        cAction1Letter(iAction) = "7"c
                        sAction2Letters(iAction) = "V7"
                        sActionHeader(iAction) = ""

                        iAction = Action.ACTION_BORDURE_NON_VACANCE
                        cColorB(iAction) = Color.Black
                        cColorF(iAction) = Color.Black
                        bActionGetActionLabel(iAction) = False
                        sActionLabel(iAction) = "Non-'Vacances Scolaires'"
                        sActionCat(iAction) = ""
                        sApptLabel(iAction) = ""
                        bActionAsWorked(iAction) = False
                        iActionPeriodStartMonth(iAction) = 0
                        bActionPostpone(iAction) = False
                        cAction1Letter(iAction) = "5"c
                        sAction2Letters(iAction) = "BN"
                        sActionHeader(iAction) = ""
                    End If
                    ' The header map is rebuilt only for loads that can change it: full,
                    ' accumulations-only or types-only, and only without an earlier error. The
                    ' rebuild's result then replaces the return code.
                    If iErrorCode = ErrorCode.ERROR_NONE AndAlso _
                     (iContent = iLoadConfig.LOAD_CONFIG_ALL Or iContent = iLoadConfig.LOAD_CONFIG_ACCUMULATIONS Or iContent = iLoadConfig.LOAD_CONFIG_TYPES) Then
                        If iContent = iLoadConfig.LOAD_CONFIG_TYPES Then
                            ' A types-only load reads no TypesSequence, so the count is taken as
                            ' complete and the existing slots 0 to 19 are kept.
                            iOffset = 20
                        End If
                        If iOffset = 20 Then
                            ' Each action from 1 to 27 listed in eNoHeader fills the next slot
                            ' from 20 on with a negative value: slot 20 gets -21, slot 21 gets
                            ' -22, and so on. MakeHeader2Action reads only slots 0 to 19.
                            For iKey1 = 1 To 27
                                If Array.IndexOf(eNoHeader, CType(iKey1, Action), 0, COUNT_NO_HEADER) <> -1 Then
                                    iAction2Header(iOffset) = -iOffset - 1
                                    iOffset += 1
                                End If
                            Next
                            iErrorCode = MakeHeader2Action()
                        Else
                            iErrorCode = ErrorCode.ERROR_NO_ACTION
                            sInputLineError = "Actions=" & CStr(iOffset)
                        End If
                    End If

                    '. Month and spacer
                    iKey1 = 0
                    sActionHeader(iKey1) = "Mois"
                    cAction1Letter(iKey1) = "m"c
                    sAction2Letters(iKey1) = "m"
                    iKey1 = 28
                    cAction1Letter(iKey1) = cEspaceInsecable
                    sAction2Letters(iKey1) = sEspaceInsecable
                    ' A full load of an older format without error keeps that file as a copy
                    ' named after its format, e.g. GarroNo.ini.v6. It then rewrites sConfigIniFile
                    ' in the current format from the values now in memory. Both the copy and the
                    ' rewrite always target sConfigIniFile, even when sFileName is the default file.
                    If iErrorCode = ErrorCode.ERROR_NONE And iContent = iLoadConfig.LOAD_CONFIG_ALL And Not sIniFileFormat = EXPECTED_INI_FILE_FORMAT Then
                        '. Make a copy of the current file
                        MoveFile2Backup(sConfigIniFile, ".v" & sIniFileFormat)
                        ' The empty name makes WriteConfigAll write sConfigIniFile in format 9
                        ' from memory. If it throws, the Catch below reports ERROR_SYSTEM, and the
                        ' old content remains only in the backup copy.
                        WriteConfigAll("")
                        ' Clearing the flags makes later partial loads parse [Types] lines with
                        ' the format-9 layout, matching the file just written.
                        bFormat_4 = False : bFormat_5 = False : bFormat_6 = False : bFormat_7 = False : bFormat_8 = False
                    End If
                End If
            Catch Ex As Exception
                ' Values stored before the exception remain in memory. sInputLine still shows the
                ' line being parsed when it was raised.
                iErrorCode = ErrorCode.ERROR_SYSTEM
                sInputLineError = "Erreur système : " & Ex.ToString & vbCrLf & sInputLine
            End Try
        End If
        Return iErrorCode
    End Function

    ''' <summary>
    ''' Splits on cSeparator. A field that starts with a quote runs to the next single quote,
    ''' separators included, a doubled quote in it reading as one quote, and the separator right
    ''' after the closing quote is skipped. A quote inside an
    ''' unquoted field is kept as text. After the loop, only an unterminated quoted field, or the
    ''' empty field after a trailing separator, is added. An unquoted last field is therefore not
    ''' returned; WriteConfigAll ends every [Types] line with a quoted field. An empty input returns
    ''' Nothing.
    ''' </summary>
    Private Function SplitString(ByVal sInput As String, _
     ByVal cSeparator As Char) As String()
        '. This function handle the case when sInput contains the
        '  separator within quotes (").  As an example:
        '  "#FFFFFF,#000000,0,""2""" returns 4 elements, and
        '  "#FFFFFF,""My categories, and these are mine"",0,""2""" 
        '  also returns 4 elements.
        Dim iPos As Integer
        ' bStartQuote means the current field opened with a quote that has not closed yet.
        ' bInQuote means a quote has just closed a field, so the next separator is swallowed
        ' instead of ending an empty field.
        Dim bCopy, bAppend, bStartQuote, bInQuote As Boolean
        Dim [cChar] As Char
        Dim iCount As Integer
        Dim sOutputs() As String
        Dim sOutput As String
        ' Trace for a,b in quotes, then ,c, : the quoted text "a,b" is copied when its closing
        ' quote is met, the comma after it is swallowed, "c" is copied at the next comma, and the
        ' trailing comma adds "". The result is three fields.
        For iPos = 0 To sInput.Length - 1
            [cChar] = sInput.ToCharArray()(iPos)
            Select Case [cChar]
                Case """"c
                    ' Mid is 1-based, so position iPos + 2 is the character after the current one.
                    ' In a quoted field, two quotes in a row append one quote, and iPos is
                    ' advanced so the For step then moves past the second one.
                    If bStartQuote And Mid(sInput, iPos + 2, 1) = """" Then
                        '. A doubled quote in a quoted string is one quote
                        bAppend = True : iPos += 1
                    ElseIf bStartQuote Then
                        '. We already had one, must be a second
                        bCopy = True : bInQuote = True
                    ElseIf sOutput = "" Then
                        '. Fisrt one, string may contain ""
                        bStartQuote = True
                    Else
                        '. Fisrt one, and string already begun
                        bAppend = True
                    End If
                ' A separator inside an open quoted field is appended as text. Right after a
                ' closing quote it only clears bInQuote. Anywhere else it ends the field.
                Case cSeparator
                    If bStartQuote Then
                        '. previous char is a quote, and we encouter a separator
                        '.. don't copy the separator, and continue to append (*)
                        bAppend = True
                    ElseIf bInQuote Then
                        '. we saw a quote in middle of a quoted string
                        '.. don't copy the separator, and continue to append (*)
                        bInQuote = False
                    Else
                        bCopy = True
                    End If
                Case Else
                    '. a char, add to the string
                    bAppend = True
            End Select
            ' Copying ends the current field even when it is empty, so two separators in a row
            ' give an empty field.
            If bCopy Then
                '. quote was the last char saved, copy the token
                ReDim Preserve sOutputs(iCount)
                sOutputs(iCount) = sOutput
                sOutput = "" : bCopy = False : bStartQuote = False : iCount += 1
            ElseIf bAppend Then
                '. Append char to output (*)
                sOutput = sOutput & CStr([cChar]) : bAppend = False
            End If
        Next
        ' cChar still holds the last character read. Only a still-open quoted field or a trailing
        ' separator adds a final element, as the summary says.
        If bStartQuote Or [cChar] = cSeparator Then
            ReDim Preserve sOutputs(iCount)
            sOutputs(iCount) = sOutput
        End If
        Return sOutputs
    End Function

    ''' <summary>
    ''' Writes every setting in memory to sFileName in format 9, replacing its content, in this
    ''' section order: [SetUp], [Params], [Officials], [Holidays], [Accumulations], [Types]. The
    ''' reader takes back only Format and Version from [SetUp]. The ";" lines, including the OS and
    ''' Outlook versions read from Outlook.poSession, are informational and skipped when read.
    ''' </summary>
    Sub WriteConfigAll(ByVal sFileName As String)
        '. Save Configuration File
        Dim cKey As Char
        Dim iAction, iAbsAction As Action
        Dim iVal, iKey As Integer
        Dim sDaysWork As String
        ' ReadConfigPart's upgrade passes "" so that the rewrite targets sConfigIniFile.
        If sFileName = "" Then sFileName = sConfigIniFile

        '. Save All and reset
        Dim sw As New IO.StreamWriter(sFileName, False, Text.Encoding.Default)
        With sw
            .WriteLine("[SetUp]")
            .WriteLine(";--v-- Ne pas modifier les lignes ci-dessous !")
            .WriteLine("Format=" & EXPECTED_INI_FILE_FORMAT)
            .WriteLine("Version=" & oVersion.ToString)
            .WriteLine(";OS=" & OSVersion.ToString)
            .WriteLine(";CFw=" & Environment.Version.ToString)
            .WriteLine(";POl=" & Outlook.poSession.Version.ToString)
            .WriteLine(";AIO=" & Outlook.poSession.GetType().Assembly.GetName().Version.ToString())
            .WriteLine(";Now=" & Now.ToString("u"))
            .WriteLine(";--^-- Ne pas modifier les lignes ci-dessus !")
            .WriteLine("")
            .WriteLine("[Params]")
            .WriteLine("; If 1, then quit when minimized")
            .WriteLine("QuitWhenMin=" & IIf(bQuitWhenMin, "1", "0").ToString)
            .WriteLine("")
            .WriteLine("; WorkingDays are within 0123456 (0..5=Monday..Saturday, 6=Sunday)")
            sDaysWork = ""
            ' Only the indexes of working days are written, so Monday to Friday gives "01234".
            ' With every day off the line is "WorkingDays=", which the reader turns back into
            ' "01234".
            For iVal = 0 To 6
                sDaysWork = sDaysWork & IIf(bWorkingDays(iVal), CStr(iVal), "").ToString
            Next iVal
            .WriteLine("WorkingDays=" & sDaysWork)
            .WriteLine("")
            .WriteLine("; Start of afternoon hour (24 hours format)")
            ' If no Afternoon value was ever read, sAfterNoon is still unset and the line is
            ' written with no value. The reader then leaves the time unchanged.
            .WriteLine("Afternoon=" & sAfterNoon)
            .WriteLine("")
            .WriteLine("; Postponement for absences (min,max)")
            .WriteLine("Postponement=" & CStr(iPostMin) & "," & _
             CStr(iPostMax))
            .WriteLine("")
            .WriteLine("; Name of the file to export to Excel (%A=Year, [optional for Details])")
            .WriteLine("AccExportFile=" & sExportFile)
            .WriteLine("")
            .WriteLine("; If 1, then display balances")
            .WriteLine("DisplayBalances=" & IIf(bDisplayBalances, "1", "0").ToString)
            .WriteLine("")
            .WriteLine("[Officials]")
            .WriteLine("; Country used as the default country in the official holidays screen")
            .WriteLine("OffCountry=" & sOffCountry)
            .WriteLine("; Area used when more than one set of official holidays in the country")
            .WriteLine("OffArea=" & sOffArea)
            .WriteLine("")
            .WriteLine("[Holidays]")
            .WriteLine("; Format: #=label for holiday area #")
            .WriteLine("1=" & sHolArea1)
            .WriteLine("2=" & sHolArea2)
            .WriteLine("3=" & sHolArea3)
            .WriteLine("")
            .WriteLine("; Country used as the default country in the holidays screen")
            .WriteLine("HolCountry=" & sHolCountry)
            .WriteLine("; Area used when more than one set of holidays in the country")
            .WriteLine("HolArea=" & sHolArea)
            .WriteLine("; Starting holiday month")
            .WriteLine("HolStartMonth=" & CStr(iHolStartMonth))
            .WriteLine("")
            .WriteLine("[Accumulations]")
            .WriteLine("; Indicate which action types are used/displayed.  The hidden ones are in lower case.")
            .WriteLine("; Indicates also the sequence order of accumulations columns (See [Types] below, ""+"" represents the Month)")
            Dim sMsg As String = "TypesSequence="
            ' Turns the header map back into letters. Each entry holds a signed action number: the
            ' sign is removed to find the letter in cKeyAction1Letter, and a negative entry writes
            ' it in lower case. Actions in eNoHeader are skipped. This is the inverse of the
            ' reader's TypesSequence parsing.
            For Each iAction In iHeader2Action
                iAbsAction = CType(IIf(iAction < 0, -iAction, iAction), Action)
                If Array.IndexOf(eNoHeader, iAbsAction, 0, COUNT_NO_HEADER) = -1 Then
                    cKey = cKeyAction1Letter(iAbsAction)
                    If iAction < 0 Then cKey = Char.ToLower(cKey)
                    sMsg &= cKey
                End If
            Next
            .WriteLine(sMsg)
            .WriteLine("; Font,Size,Header(1=One letter, 2=Two letters, 0=Full)")
            .WriteLine("AccFont=" & sAccumulationsFont & "," & _
             CStr(iAccumulationsFontSize) & "," & CStr(iAccumulationsHeader))
            .WriteLine("")
            .WriteLine("[Types]")
            .WriteLine("; Format: c=BackgroundColor,ForeGroundColor,")
            .WriteLine(";         Sensitivity,BusyStatus,Balances,")
            .WriteLine(";         AsWorked,Deduction,Default,Period,Postpone,")
            .WriteLine(";         ""Label"",""Category"",1Char,2Chars,""Header"",""ApptLabel""")
            .WriteLine("; c=One letter Type (record key)")
            .WriteLine("; Color Format: xxxxxxxx = Hex color (Alpha, R, G, B). Black=FF000000")
            .WriteLine("; Sensitivity=0/Normal, 1/Personnal, 2/Private, 3/Confidential")
            .WriteLine("; BusyStatus=0/Free, 1/Tentative, 2/Busy, 3/OutOfOffice")
            .WriteLine("; If Balances=1, Balances are managed.")
            .WriteLine("; If AsWorked=1, consider it is as worked day.")
            .WriteLine("; If Deduction=1, days are removed from the 'days to work' total (217 days).")
            .WriteLine("; If Default=1, generate the action label in appointment; otherwise, generate ApptLabel.")
            .WriteLine("; Period=Starting month for accumulation (0 if not allowed).")
            .WriteLine("; If Postpone=1, days could be delayed.")
            .WriteLine("; Label: Action Type label")
            .WriteLine("; Category: From/to Outlook")
            .WriteLine("; 1Char:  1 Character  to display")
            .WriteLine("; 2Chars: 2 Characters to display")
            .WriteLine("; Header: Used as accumulations headers")
            .WriteLine("; ApptLabel: Appointment subject")
            .WriteLine(";")
            .WriteLine(";=Foregrnd,Backgrnd,S,F,B,W,-,D,P,±,""Label"",""Category"",1Char,2Chars,""Header"",""ApptLabel""")
            ' One line per action from 1 to 27, keyed by the same letters the reader searches, in
            ' the 16-field format-9 order. Text fields are quoted with inner quotes doubled, so a
            ' label containing a quoted word reads back unchanged. The letter fields are unquoted
            ' and must not contain a comma.
            For iKey = 1 To 27
                .WriteLine(cKeyAction1Letter(iKey) & "=" & _
                 cColorB(iKey).ToArgb.ToString("X8") & "," & cColorF(iKey).ToArgb.ToString("X8") & "," & _
                 iActionSensitivity(iKey).ToString & "," & _
                 iActionBusyStatus(iKey).ToString & "," & _
                 IIf(bActionBalances(iKey), "1", "0").ToString & "," & _
                 IIf(bActionAsWorked(iKey), "1", "0").ToString & "," & _
                 IIf(bActionDeduction(iKey), "1", "0").ToString & "," & _
                 IIf(bActionGetActionLabel(iKey), "1", "0").ToString & "," & _
                 iActionPeriodStartMonth(iKey).ToString & "," & _
                 IIf(bActionPostpone(iKey), "1", "0").ToString & ",""" & _
                 sActionLabel(iKey).Replace("""", """""") & """,""" & _
                 sActionCat(iKey).Replace("""", """""") & """," & _
                 cAction1Letter(iKey) & "," & _
                 sAction2Letters(iKey) & ",""" & _
                 sActionHeader(iKey).Replace("""", """""") & """,""" & _
                 sApptLabel(iKey).Replace("""", """""") & """")
            Next
            ' The last field of each [Types] line is quoted, which SplitString needs in order to
            ' return it when the file is read back.
            .Close()
        End With
    End Sub
    ''' <summary>
    ''' Inverts iAction2Header for actions 0 to 19 into iHeader2Action, keeping the sign:
    ''' iAction2Header(5) = -3 puts -5 at iHeader2Action(2). An action whose header is 0 sets
    ''' sInputLineError to "No header" and the result to ERROR_NO_HEADER, else the result is 0.
    ''' </summary>
    Function MakeHeader2Action() As Integer
        Dim iHeader, i As Integer
        Dim iAction As Action
        Dim iErrorCode As Integer = 0
        ' Only actions 0 to 19 are inverted. A header h goes to slot h - 1 of iHeader2Action. If
        ' two actions share a header, the higher action number wins, and a slot no action claims
        ' keeps its previous content.
        For i = 0 To 19
            iAction = CType(i, Action)
            iHeader = iAction2Header(i)
            If iHeader > 0 Then
                iHeader2Action(iHeader - 1) = i
            ElseIf iHeader < 0 Then
                iHeader2Action(-iHeader - 1) = -i
            Else
                ' The loop keeps going after a zero header, so the remaining actions are still
                ' mapped before the error code is returned.
                iErrorCode = ErrorCode.ERROR_NO_HEADER
                sInputLineError = "No header"
            End If
        Next i
        Return iErrorCode
    End Function
    ''' <summary>
    ''' Gives the suffix to append to a day's date text. The no-break space gives "",
    ''' cKeyACTION_MATIN gives " (matin)", and any other character gives " (après-midi)". The
    ''' leading space lets callers concatenate the suffix directly.
    ''' </summary>
    Function DayPart2String(ByVal cDayPart As Char) As String
        Dim sDayPart As String
        Select Case cDayPart
            Case cEspaceInsecable
                sDayPart = ""
            Case cKeyACTION_MATIN
                sDayPart = " (matin)"
            Case Else
                sDayPart = " (après-midi)"
        End Select
        Return sDayPart
    End Function
    ''' <summary>
    ''' Returns 0 or an ErrorCode value and always sets bErrorDefault. Before reading, both
    ''' countries are set to the current region's English name, e.g. "France" under a French region,
    ''' and the areas are reset. Non-empty values in the default file then override them.
    ''' </summary>
    Function ResetDefault( _
     ByVal iContent As iLoadConfig) As Integer
        'This function returns the error level, 0=No Error
        '. Load Configuration Default File
        Dim iRet As Integer = ErrorCode.ERROR_NONE

        sInputLineError = ""
        '. Since we reinit it, no error yet...
        bErrorDefault = True
        '. If the Default Ini File exists...
        If Exists(sAppPath & sConfigDefaultFile) Then
            sOffCountry = Globalization.RegionInfo.CurrentRegion.EnglishName
            sOffArea = sTOUT_SOUS_PAYS
            sHolCountry = Globalization.RegionInfo.CurrentRegion.EnglishName
            sHolArea = ""
            iRet = ReadConfigPart(sAppPath & _
             sConfigDefaultFile, iContent)
        Else
            ' bAbort(ErrorCode.ERROR_NO_DEFAULT) is True, and the message names the full path that
            ' was looked for.
            iRet = ErrorCode.ERROR_NO_DEFAULT
            sInputLineError = sAppPath & sConfigDefaultFile & " inexistant"
        End If
        Return iRet
    End Function
    ''' <summary>
    ''' Fills sModeText with the runtime version and its description, followed by the Outlook
    ''' session version and the version of the session object's assembly. It returns whether the
    ''' runtime version text is at or above "1.0.3316.0". The comparison is on text, character by
    ''' character, so "2.0.5238.0" passes because "2" sorts after "1".
    ''' </summary>
    Function SetModeText() As Boolean
        Dim sCFVersion As String
        sCFVersion = Environment.Version.ToString()
        Dim bCF2O3 As Boolean = sCFVersion >= "1.0.3316.0"
        sModeText = "CFw=" & sCFVersion & " = " & GetCFVersionText() & _
         vbCrLf & "POl=" & Outlook.poSession.Version.ToString & _
         vbCrLf & "AIO=" & Outlook.poSession.GetType().Assembly.GetName().Version.ToString() & vbCr
        Return bCF2O3
    End Function

#End Region

    ''' <summary>
    ''' Filled by SetModeText. It reads Outlook.poSession, so that session must exist before the
    ''' call.
    ''' </summary>
    Public sModeText As String
    '. Current Period seen on screen with flags
    Public MyMonthDaysArray As MonthDaysArray
    ' Font Accumulations
    Public sAccumulationsFont As String
    ''' <summary>
    ''' Size and header style come from the AccFont value. As WriteConfigAll's comment states, style
    ''' 1 means one-letter headers, 2 two-letter headers and 0 full headers.
    ''' </summary>
    Public iAccumulationsFontSize As Integer
    Public iAccumulationsHeader As Integer

End Module
