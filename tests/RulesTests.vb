Imports P = GarroNo.Tests.ProgramFixture

''' <summary>The settings file, the month file and the time rules the screens rest on.</summary>
<Collection("Program")>
Public Class RulesTests

    ''' <summary>
    ''' Every value is written with embedded quotes and commas, so the read back only matches if
    ''' writing escapes them and reading undoes it; each corrupted file must then return its own
    ''' error number.
    ''' </summary>
    <Fact>
    Public Sub SettingsFileReadsBackWhatIsWrittenAndNamesEachError()
        Dim frm As frmMain = P.StartMain()
        Dim sFile As String = P.DataFile("Test.ini")
        Const c As Integer = Action.ACTION_CONGE
        sActionLabel(c) = "Congés, ""payés""" : sActionCat(c) = """A"", B" : sActionHeader(c) = "C,""" : sApptLabel(c) = """"
        WriteConfigAll(sFile)
        ' The fields are cleared first, so any matching value after the read can only have come
        ' from the file.
        sActionLabel(c) = "" : sActionCat(c) = "" : sActionHeader(c) = "" : sApptLabel(c) = ""
        Assert.Equal(0, ReadConfigPart(sFile, iLoadConfig.LOAD_CONFIG_ALL))
        Assert.Equal(New String() {"Congés, ""payés""", """A"", B", "C,""", """", "R"}, {sActionLabel(c), sActionCat(c), sActionHeader(c), sApptLabel(c), cAction1Letter(Action.ACTION_RTT_SALARIE)})
        Dim sGood As String = File.ReadAllText(sFile)
        ' Each case holds the text to find, its replacement and the number ReadConfigPart must
        ' return; the last case adds a line of spaces after [Params] and expects 0, so such a line
        ' is accepted.
        For Each sCase As String() In {New String() {"Format=9", "Format=3", "2"},
                                       New String() {"Version=2.0.0.0", "Version=1.9", "3"},
                                       New String() {"TypesSequence=+CRE", "TypesSequence=+CR?", "7"},
                                       New String() {"TypesSequence=+CRE", "TypesSequence=+CRV", "8"},
                                       New String() {"HolArea=", "HolZone=", "10"},
                                       New String() {"[Types]", ";[Types]", "20"},
                                       New String() {"AccFont=Tahoma,8,2", "AccFont=Tahoma", "29"},
                                       New String() {"[Params]", "[Params]" & vbCrLf & "   ", "0"}}
            ' Every case starts again from the same good text, so each file differs from a valid
            ' one by a single change.
            File.WriteAllText(sFile, sGood.Replace(sCase(0), sCase(1)))
            ' Both sides start with the replacement text, so a failing assertion names the case
            ' that failed.
            Assert.Equal(sCase(1) & "=" & sCase(2), sCase(1) & "=" & ReadConfigPart(sFile, iLoadConfig.LOAD_CONFIG_ALL))
        Next
        ' A file that does not exist gives 26.
        Assert.Equal(26, ReadConfigPart(sFile & ".none", iLoadConfig.LOAD_CONFIG_ALL))
        ' A letter given twice leaves another type without a place, as on a first start.
        iAction2Header(Action.ACTION_RTT_ENTREPRISE) = 0
        ' The letter C is given twice in the sequence, so one type gets no header.
        File.WriteAllText(sFile, sGood.Replace("TypesSequence=+CRE", "TypesSequence=+CRC"))
        Assert.Equal(ErrorCode.ERROR_NO_HEADER, CType(ReadConfigPart(sFile, iLoadConfig.LOAD_CONFIG_ALL), ErrorCode))
        frm.Close()
    End Sub

    ''' <summary>
    ''' The default settings are turned into a Format=8 file: the regex drops the fourth number on
    ''' each line that has a one-character key, such as M=a,b,1,0,... becoming M=a,b,1,....
    ''' </summary>
    <Fact>
    Public Sub AnOlderSettingsFileIsUpgradedAndLaterReadsUseTheFormat9Layout()
        Dim sIni As String = File.ReadAllText(Path.Combine(Path.GetDirectoryName(GetType(frmMain).Assembly.Location), "GarroNo.Default.ini"))
        sIni = Text.RegularExpressions.Regex.Replace(sIni.Replace("Format=9", "Format=8"), "(?m)^(\w=\w+,\w+,\d),\d(?=,)", "$1")
        ' A file in error is left as it is, and the defaults are loaded.
        Dim sBad As String = sIni.Replace("TypesSequence=+CRE", "TypesSequence=+CR?")
        ' This start uses a file that fails to read, and the form is closed at once.
        Using New Dialogs()
            P.StartMain(sBad).Close()
        End Using
        ' A failed read makes no .v8 copy, and .bak keeps the bad text unchanged.
        Assert.False(File.Exists(P.DataFile("GarroNo.ini.v8")))
        Assert.Equal(sBad, File.ReadAllText(P.DataFile("GarroNo.ini.bak")))
        Dim frm As frmMain = P.StartMain(sIni)
        ' After a good upgrade, .v8 holds the old text and the rewritten file uses the Format=9
        ' layout.
        Assert.Equal(sIni, File.ReadAllText(P.DataFile("GarroNo.ini.v8")))
        Assert.Contains("M=FFFF8080,FF000000,0,0,0,1,0,0,0,0,""Maladie"",""Maladie"",M,Ma,""Maladie"",""Maladie""", File.ReadAllLines(P.DataFile("GarroNo.ini")))
        Dim sSeen As New List(Of String)
        ' The callback receives the types dialog, resets it to defaults, records the first entry
        ' of its list and confirms with OK.
        Using New Dialogs(Function(f)
                              CType(f, frmTypes).miDefault.PerformClick()
                              sSeen.Add(CType(f, frmTypes).cboAction.Items(0))
                              Return DialogResult.OK
                          End Function)
            frm.miTypes.PerformClick()
        End Using
        ' The main form's own defaults command must give the same first entry as the dialog.
        frm.miOptionsDefault.PerformClick()
        sSeen.Add(frm.cboAction.Items(0))
        Assert.Equal(New String() {"C: Congés payés", "C: Congés payés"}, sSeen)
        Assert.Equal(3, iActionBusyStatus(Action.ACTION_MALADIE))
        frm.Close()
    End Sub

    <Fact>
    Public Sub MonthFileKeepsEachHalfAndMarkAndAPublicHolidayClearsLeaveOnly()
        Dim frm As frmMain = P.StartMain()
        ' Day 3 gets a different type and mark on each half, day 4 is a public holiday, day 5 has
        ' two holiday flags and day 6 a weekly rest.
        P.ShowMonth(frm, 2027, 3)
        With P.Cell(3)
            .TypeM = Action.ACTION_CONGE : .ReportM = "-"c
            .TypeA = Action.ACTION_RTT_SALARIE : .ReportA = "+"c
            .Vacance3 = True
        End With
        P.Cell(4).Ferie = True
        P.Cell(5).Vacance = True : P.Cell(5).Vacance2 = True
        P.Cell(6).TypeM = Action.ACTION_REPOS_HEBDOMADAIRE
        WriteAppointmentsFileFromMonthDays(2027, 3)
        ' 2 + 12 × 96 = 1154 bytes for the year's file.
        Assert.Equal(2 + 12 * 96, New FileInfo(GetAppointmentsFileName(2027)).Length)
        ' Leaving the month and coming back makes the cells load again from the file rather than
        ' keep what is in memory.
        P.ShowMonth(frm, 2027, 4)
        P.ShowMonth(frm, 2027, 3)
        Dim Marks As Func(Of Integer, String) = Function(i) String.Join(",", P.Cell(i).TypeM, P.Cell(i).ReportM, P.Cell(i).TypeA, P.Cell(i).ReportA, P.Cell(i).Ferie, P.Cell(i).Vacance, P.Cell(i).Vacance2, P.Cell(i).Vacance3)
        Assert.Equal("ACTION_CONGE,-,ACTION_RTT_SALARIE,+,False,False,False,True", Marks(3))
        ' An empty mark shows as a non-breaking space, so it is swapped for a plain one before
        ' comparing.
        Assert.Equal("ACTION_NO_ACTION, ,ACTION_NO_ACTION, ,True,False,False,False", Marks(4).Replace(ChrW(160), " "))
        Assert.Equal("ACTION_NO_ACTION, ,ACTION_NO_ACTION, ,False,True,True,False", Marks(5).Replace(ChrW(160), " "))
        ' Making days 3 and 6 public holidays clears the leave on day 3 but keeps its Vacance3
        ' flag and the weekly rest on day 6.
        SetAppointmentValueAsFerie(2027, 3, 3, True)
        SetAppointmentValueAsFerie(2027, 3, 6, True)
        P.ShowMonth(frm, 2027, 4)
        P.ShowMonth(frm, 2027, 3)
        Assert.Equal("ACTION_NO_ACTION, ,ACTION_NO_ACTION, ,True,False,False,True", Marks(3).Replace(ChrW(160), " "))
        Assert.Equal("ACTION_REPOS_HEBDOMADAIRE, ,ACTION_NO_ACTION, ,True,False,False,False", Marks(6).Replace(ChrW(160), " "))
        frm.Close()
    End Sub

    <Fact>
    Public Sub AfternoonTimeIsReadFromHoursAndMinutes()
        ' An "h" separator works like a colon, seconds are dropped, a missing hour counts as zero,
        ' and the out-of-range "25:70" gives midnight.
        Assert.Equal(New String() {"08:30", "12:05", "00:45", "00:00"},
                     {"8h30", "12:05:40", ":45", "25:70"}.Select(Function(s) HHmm2Time(s).ToString("HH:mm")).ToArray)
    End Sub

End Class
