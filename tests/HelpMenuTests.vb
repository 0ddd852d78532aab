Imports P = GarroNo.Tests.ProgramFixture

''' <summary>
''' The ? menu. The browser and the mail program are stand-ins of the test's own, first on PATH,
''' that note what they were asked to open.
''' </summary>
<Collection("Program")>
Public Class HelpMenuTests

    ''' <summary>
    ''' File that the two scripts written below append to, one line per launch: the program's name
    ''' followed by the arguments it received. OpenedLines reads it and then deletes it.
    ''' </summary>
    Private Shared ReadOnly Opened As String = Path.Combine(Path.GetTempPath(), "GarroNo.Tests", "opened.txt")

    ''' <summary>
    ''' Runs once, before the first test of this class. It writes a shell script for each program
    ''' the ? menu launches and makes it executable. It then puts the script folder ahead of the
    ''' existing PATH, so a launch by bare name reaches these scripts instead of any real program.
    ''' It relies on sh, chmod and ':' as the PATH separator.
    ''' </summary>
    Shared Sub New()
        Dim sBin As String = Path.Combine(Path.GetTempPath(), "GarroNo.Tests", "bin")
        Directory.CreateDirectory(sBin)
        For Each sProgram As String In {"iexplore.exe", "tmail.exe"}
            ' The script echoes its own name and all its arguments. It appends with >>, so several
            ' launches in one test stack up in launch order.
            File.WriteAllText(Path.Combine(sBin, sProgram), "#!/bin/sh" & vbLf & "echo """ & sProgram & " $*"" >> '" & Opened & "'" & vbLf)
            Process.Start("chmod", "+x " & Path.Combine(sBin, sProgram)).WaitForExit()
        Next
        ' The folder is prepended rather than appended so that these scripts win over any program
        ' of the same name already on PATH.
        Environment.SetEnvironmentVariable("PATH", sBin & ":" & Environment.GetEnvironmentVariable("PATH"))
    End Sub

    ''' <summary>
    ''' Returns the launches recorded since the file was last removed, then deletes it so the next
    ''' caller starts empty. ReadAllLines throws if nothing at all was launched, which fails the
    ''' calling test.
    ''' </summary>
    Private Shared Function OpenedLines() As String()
        ' The scripts run as separate processes, so their lines are written asynchronously. This
        ' gives them time to land before the file is read.
        P.Pump(500)
        OpenedLines = File.ReadAllLines(Opened)
        File.Delete(Opened)
    End Function

    <Fact>
    Public Sub AboutShowsVersionAndEnvironment()
        Dim frm As frmMain = P.StartMain()
        Dim sSeen As New List(Of String)
        ' Captures the four labels of the about box in display order, then closes it with OK.
        Using New Dialogs(Function(f)
                              With CType(f, frmAbout)
                                  sSeen.AddRange({.lblVersion.Text, .lblEnvir.Text, .lblHomePage.Text, .lblMail.Text})
                              End With
                              Return DialogResult.OK
                          End Function)
            frm.miAbout.PerformClick()
        End Using
        ' The expected values are the program's own globals, so the box is checked to show exactly
        ' what the program holds.
        Assert.Equal(New String() {"v2.0.0.0", sModeText, sHomePage, sMail}, sSeen)
        Assert.Contains("POl=", sModeText)
        frm.Close()
    End Sub

    <Fact>
    Public Sub EnvironmentIsShownSavedToTheLogAndSent()
        Dim frm As frmMain = P.StartMain()
        ' Clears earlier launches so that OpenedLines afterwards sees only the mail launch made by
        ' this test.
        File.Delete(Opened)
        Dim sText As String = ""
        Using d As New Dialogs(Function(f)
                                   With CType(f, frmEnvironment)
                                       sText = .txtEnvironment.Text
                                       .miSaveEnvironment.PerformClick()
                                       .miSend.PerformClick()
                                   End With
                                   Return DialogResult.OK
                               End Function)
            frm.miEnvironment.PerformClick()
            ' The first recorded dialog is left out. The "Joignez…" message carries a log path
            ' that varies, so it is reduced to "Email" before comparing.
            Assert.Equal(New String() {"Environnement|" & sVersionWritten, "Email", "Email|Email prêt dans votre boîte d'envoi."},
                         d.Seen.Skip(1).Select(Function(s) If(s.StartsWith("Email|Joignez"), "Email", s)).ToArray)
        End Using
        ' Checks the text shown in the environment window: the version header, the settings file
        ' path, the Pocket Outlook line and the screen size.
        For Each sPart As String In {"GarroNo v2.0.0.0", "Fichier Paramètres" & vbCrLf & "=" & sConfigIniFile, "Pocket Outlook=", "Résolution LxH=800x600"}
            Assert.Contains(sPart, sText)
        Next
        Dim sLog As String = File.ReadAllText(P.DataFile("GarroNo.log"))
        ' Saving the environment appends a block to the log framed by the
        ' "=====Environnement=====" and "=====Fin Environnement=====" markers, including the
        ' settings file and the current values.
        For Each sPart As String In {"=====Environnement=====", "=====" & sConfigIniFile & " =====", "=====Paramètres actuels=====", "Format=9", "=====Fin Environnement====="}
            Assert.Contains(sPart, sLog)
        Next
        Assert.True(File.Exists(P.DataFile("GarroNo.ini.tmp")))
        ' Only the start of the first launch is compared, because the mailto body continues past
        ' the log file path.
        Assert.StartsWith("tmail.exe mailto:contact@support.example?subject=Environnement&body=Joignez également le fichier " & sMyDocsPath & "GarroNo.log", OpenedLines()(0))
        frm.Close()
    End Sub

    <Fact>
    Public Sub HelpItemsOpenTheirPageAndAnchorInTheProgramFolder()
        Dim frm As frmMain = P.StartMain()
        File.Delete(Opened)
        ' The main help item opens Help.html with no anchor and no dialog, so it is the first
        ' recorded launch.
        frm.miHelp.PerformClick()
        ' Maps each main-menu item that opens a screen to the help item inside that screen. The
        ' holiday screen's item is named mnuHelp, the others miHelp.
        Dim Screens As New Dictionary(Of MenuItem, Func(Of Form, MenuItem)) From {
            {frm.miParams, Function(f) CType(f, frmParams).miHelp}, {frm.miTypes, Function(f) CType(f, frmTypes).miHelp},
            {frm.miFerie, Function(f) CType(f, frmFerie).mnuHelp}, {frm.miHolidays, Function(f) CType(f, frmVacances).miHelp}}
        For Each Screen As KeyValuePair(Of MenuItem, Func(Of Form, MenuItem)) In Screens
            Using New Dialogs(Function(f)
                                  Screen.Value(f).PerformClick()
                                  Return DialogResult.OK
                              End Function)
                Screen.Key.PerformClick()
            End Using
        Next
        Dim sOpened() As String = OpenedLines()
        ' Each launch is compared after removing the "iexplore.exe <program folder>" prefix,
        ' leaving the relative page and its anchor.
        Assert.Equal(New String() {"Help.html", "Help\HelpMenuOptionsTypes.html#MenuOptionsParametres", "Help\HelpMenuOptionsTypes.html#MenuOptionsTypes",
                                   "Help\HelpMenuJfVac.html#MenuJoursFeries", "Help/HelpMenuJfVac.html#MenuVacances"},
                     sOpened.Select(Function(s) s.Replace("iexplore.exe " & sAppPath, "")).ToArray)
        ' Every entry except Help.html must name an anchor that really exists in its page. For
        ' example, "Help\HelpMenuJfVac.html#MenuJoursFeries" becomes "Help/HelpMenuJfVac.html" and
        ' "MenuJoursFeries", and the page must contain <a name="MenuJoursFeries">.
        For Each sPage As String In sOpened.Skip(1)
            Dim sParts() As String = sPage.Substring(("iexplore.exe " & sAppPath).Length).Replace("\", "/").Split("#"c)
            Assert.Contains("<a name=""" & sParts(1) & """>", File.ReadAllText(sAppPath & sParts(0)))
        Next
        frm.Close()
    End Sub

End Class
