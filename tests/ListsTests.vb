Imports System.Net
Imports P = GarroNo.Tests.ProgramFixture

<Collection("Program")>
Public Class ListsTests

    ''' <summary>
    ''' Joins all subitem texts of a row with '|'. The first subitem is the row's own text, so a
    ''' cumul row reads like "Mar|4||||0,5|…".
    ''' </summary>
    Private Shared Function Texts(ByVal item As ListViewItem) As String
        Return String.Join("|", item.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text))
    End Function

    ''' <summary>
    ''' Counts calendar appointments matching a Restrict filter. Dates in these filters are written
    ''' day first, as in "31/12/2027".
    ''' </summary>
    Private Shared Function Count(ByVal sQuery As String) As Integer
        Return Outlook.poSession.Appointments.Items.Restrict(sQuery).Count
    End Function

    <Fact>
    Public Sub CumulsCountExportAndChooseAMonth()
        Dim frm As frmMain = P.StartMain()
        ' In March 2027, 4 March morning to 9 March afternoon gives 4 leave days (4, 5, 8 and 9),
        ' because the 6th and 7th are a weekend.
        P.ShowMonth(frm, 2027, 3)
        P.Morning(4)
        P.Afternoon(9)
        ' Index 4 is the type whose half days land in the Ma column: one morning on the 10th
        ' becomes 0,5 there.
        frm.cboAction.SelectedIndex = 4
        P.Morning(10)
        P.Morning(10)
        ' A tap at the top right of the 11th marks a public holiday, counted under Fé.
        P.Tap(11, 26, 6)
        P.ShowMonth(frm, 2027, 4)
        frm.cboAction.SelectedIndex = 0
        ' One full leave day in April, so the Cp total becomes 4 + 1 = 5.
        P.Morning(5)
        P.Afternoon(5)
        Dim sSeen As New List(Of String)
        ' Reads the year, headers, March row (index 2) and Total row (index 12). It switches to
        ' 2028 to see an empty total and back to 2027 before exporting, so both files describe
        ' 2027. Selecting row 3 (April) closes on that month.
        Using New Dialogs(Function(f)
                              With CType(f, frmCumuls)
                                  sSeen.Add(.nudYear.Value.ToString)
                                  sSeen.Add(String.Join("|", .lvCumuls.Columns.Cast(Of ColumnHeader).Select(Function(c) c.Text)))
                                  sSeen.Add(Texts(.lvCumuls.Items(2)))
                                  sSeen.Add(Texts(.lvCumuls.Items(12)))
                                  .nudYear.Value = 2028
                                  sSeen.Add(Texts(.lvCumuls.Items(12)))
                                  .nudYear.Value = 2027
                                  .miExport.PerformClick()
                                  .miExportDetails.PerformClick()
                                  .lvCumuls.Items(3).Selected = True
                              End With
                              Return DialogResult.OK
                          End Function)
            frm.miCumuls.PerformClick()
        End Using
        ' 16 separators after "Total", plus the trailing "|" in the expected string, give 17
        ' separators and so 18 fields, one per header from m to Rh.
        Dim sEmpty As String = "||||||||||||||||"
        Assert.Equal(New String() {"2027", "m|Cp|Rs|Re|Rc|Ma|An|Ex|Fr|Fo|Dé|Ré|Ns|Gv|Kp|Tx|Fé|Rh",
                                   "Mar|4||||0,5|||||||||||1|", "Total|5||||0,5|||||||||||1|", "Total" & sEmpty & "|"}, sSeen)
        Dim sTable() As String = File.ReadAllLines(P.DataFile("Congés-2027.csv"))
        Assert.Equal(14, sTable.Length)
        Assert.Equal("m;Cp;Rs;Re;Rc;Ma;An;Ex;Fr;Fo;Dé;Ré;Ns;Gv;Kp;Tx;Fé;Rh", sTable(0))
        Assert.Equal("Avr;1;;;;;;;;;;;;;;;;", sTable(4))
        ' The details file has one line per marked day. The weekend days 6 and 7 do not appear,
        ' and the 10th and 11th show only the half-day and the holiday columns.
        Assert.Equal(New String() {"04/03/2027;C;C;;;;", "05/03/2027;C;C;;;;", "08/03/2027;C;C;;;;", "09/03/2027;C;C;;;;",
                                   "10/03/2027;M;;;;;", "11/03/2027;;;F;;;", "05/04/2027;C;C;;;;"},
                     File.ReadAllLines(P.DataFile("Congés-2027.Détails.csv")))
        ' Selecting the April row in the cumuls moved the main window to April.
        Assert.Equal(DateSerial(2027, 4, 1), dCurrent)
        ' Month m sits at index 13 − m in this list: index 0 steps to the next January and 13 to
        ' the previous December. April is therefore 13 − 4 = 9.
        Assert.Equal(13 - 4, frm.dudMonth.SelectedIndex)
        Assert.Equal(Action.ACTION_CONGE, P.Cell(5).TypeM)
        frm.Close()
    End Sub

    <Fact>
    Public Sub PublicHolidaysListHideAndGenerate()
        Dim frm As frmMain = P.StartMain()
        ' In May 2027 the 6th is Ascension. It is first marked as leave, so generation is seen to
        ' replace that mark.
        P.ShowMonth(frm, 2027, 5)
        P.Morning(6)
        P.Afternoon(6)
        Dim sSeen As New List(Of String)
        Using New Dialogs(Function(f)
                              With CType(f, frmFerie)
                                  ' France's 2027 list has 15 entries. Unchecking Lundi Pentecôte
                                  ' and hiding unchecked items leaves 14, and the menu text flips
                                  ' to "Montrer". The current-date button then sets the year to
                                  ' today's year.
                                  sSeen.Add(.lvFerie.Items.Count.ToString)
                                  sSeen.Add(Texts(.lvFerie.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "Ascension")))
                                  .lvFerie.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "Lundi Pentecôte").Checked = False
                                  .mnuShowHide.PerformClick()
                                  sSeen.Add(.lvFerie.Items.Count & .mnuShowHide.Text)
                                  .mnuGenerer.PerformClick()
                                  .butCurrentDate.PerformClick()
                                  sSeen.Add(.nudYear.Value.ToString)
                              End With
                              Return DialogResult.OK
                          End Function)
            frm.miFerie.PerformClick()
        End Using
        Assert.Equal(New String() {"15", "Ascension|jeu.|6 mai", "14Montrer", Today.Year.ToString}, sSeen)
        ' Generation writes one "{F}" appointment per checked holiday, 14 here.
        Assert.Equal(14, Count("[Start] >= ""01/01/2027"" AND [Start] <= ""31/12/2027"" AND [Body] = ""{F}"""))
        Assert.Equal("Férié : Fête Nationale", Outlook.poSession.Appointments.Items.Restrict("[Start] = ""14/07/2027""")(0).Subject)
        ' The leave on the 6th is gone and only the holiday remains, so the cell's morning type is
        ' cleared.
        Assert.Equal(New String() {"6{F}"}, P.Bodies(6, 6))
        Assert.True(P.Cell(6).Ferie)
        Assert.Equal(Action.ACTION_NO_ACTION, P.Cell(6).TypeM)
        ' 17 May is Lundi Pentecôte in 2027. It was unchecked, so it is not marked.
        Assert.False(P.Cell(17).Ferie)
        frm.Close()
    End Sub

    <Fact>
    Public Sub PublicHolidaysFollowEasterAndTheCountry()
        Dim frm As frmMain = P.StartMain()
        Dim sSeen As New List(Of String)
        Using New Dialogs(Function(f)
                              With CType(f, frmFerie)
                                  ' Easter is read for years far apart, including 23 March 2008
                                  ' and 25 April 2038, to check the computed date over its range.
                                  For Each iYear As Integer In {2008, 2024, 2025, 2038}
                                      .nudYear.Value = iYear
                                      sSeen.Add(Texts(.lvFerie.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "Pâques")))
                                  Next
                                  .nudYear.Value = 2027
                                  ' Each country's list is built under a month-first culture and
                                  ' must still show the same day-first dates. The previous culture
                                  ' is restored in Finally so a failure cannot leak it into other
                                  ' tests.
                                  Dim saved As Globalization.CultureInfo = P.SetMonthFirstCulture()
                                  Try
                                      ' Weekend holidays move in Québec's list: Christmas 2027
                                      ' falls on a Saturday and shows as Monday 27 December, and
                                      ' the next day as the 28th.
                                      For Each sCountry As String In {"Québec", "Belgique", "Suisse", "Luxembourg"}
                                          .cboPays.Text = sCountry
                                          sSeen.Add(sCountry & ":" & String.Join(",", .lvFerie.Items.Cast(Of ListViewItem).Select(Function(i) i.Text & " " & i.SubItems(2).Text)))
                                      Next
                                  Finally
                                      Threading.Thread.CurrentThread.CurrentCulture = saved
                                  End Try
                                  .cboPays.Text = "France"
                                  ' Back in France, the second sub-country entry gives 13 holidays
                                  ' instead of 15.
                                  .cboSousPays.SelectedIndex = 1
                                  sSeen.Add(.lvFerie.Items.Count.ToString)
                              End With
                              Return DialogResult.OK
                          End Function)
            frm.miFerie.PerformClick()
        End Using
        Assert.Equal(New String() {"Pâques|dim.|23 mars", "Pâques|dim.|31 mars", "Pâques|dim.|20 avr.", "Pâques|dim.|25 avr.",
            "Québec:Jour de l'An 1 janv.,Repos du Nouvel An 4 janv.,Vendredi Saint 26 mars,Pâques 28 mars,Lundi de Pâques 29 mars,Jour Nat. des Patriotes 24 mai,Fête Nat. du Québec 24 juin,Jour du Canada 1 juil.,Fête du travail 6 sept.,Action de Grâces 11 oct.,Jour du Souvenir 11 nov.,Noël 27 déc.,Lendemain de Noël 28 déc.",
            "Belgique:Jour de l'An 1 janv.,Pâques 28 mars,Lundi de Pâques 29 mars,Fête du travail 1 mai,Ascension 6 mai,Pentecôte 16 mai,Lundi Pentecôte 17 mai,Comm. Flamande 11 juil.,Fête Nationale 21 juil.,Assomption 15 août,Comm. Francoph. 27 sept.,Toussaint 1 nov.,Fête des Morts 2 nov.,Armistice 1918 11 nov.,Comm. Germano. 15 nov.,Noël 25 déc.",
            "Suisse:Jour de l'An 1 janv.,Berchtoldstag 2 janv.,Épiphanie 6 janv.,Vendredi Saint 26 mars,Pâques 28 mars,Lundi de Pâques 29 mars,Fête du travail 1 mai,Ascension 6 mai,Pentecôte 16 mai,Lundi Pentecôte 17 mai,Journ. du Seigneur 22 mai,Fête de la Confédér. 1 août,Noël 25 déc.,St Étienne 26 déc.",
            "Luxembourg:Jour de l'An 1 janv.,Carnaval 8 févr.,Pâques 28 mars,Lundi de Pâques 29 mars,Fête du travail 1 mai,Ascension 6 mai,Pentecôte 16 mai,Lundi Pentecôte 17 mai,Anniv. Indépend. 23 juin,Assomption 15 août,Kermesse Lux. 1 sept.,Toussaint 1 nov.,Noël 25 déc.,St Étienne 26 déc.",
            "13"}, sSeen)
        frm.Close()
    End Sub

    <Fact>
    Public Sub SchoolHolidaysListHideAndGenerateForTheZoneSlot()
        Dim frm As frmMain = P.StartMain()
        ' Shows January 2027, then ends on December 2026, the month whose cells are checked after
        ' generating.
        P.ShowMonth(frm, 2027, 1)
        P.ShowMonth(frm, 2026, 12)
        Dim sSeen As New List(Of String)
        ' The file is read on a device whose dates are month first.
        Dim saved As Globalization.CultureInfo = P.SetMonthFirstCulture()
        Using New Dialogs(Function(f)
                              Threading.Thread.CurrentThread.CurrentCulture = saved
                              With CType(f, frmVacances)
                                  ' School year 2026 runs from autumn 2026 to summer 2027, as the
                                  ' listed periods show.
                                  .cboYear.Text = "2026"
                                  sSeen.Add(String.Join(",", .cboYear.Items.Cast(Of Object)) & "/" & .cboPays.Text & "/" & String.Join(",", .cboZone.Items.Cast(Of Object)) & "/" & .cboZone.Text & "/" & .miHolArea.Text)
                                  sSeen.Add(String.Join(",", .lvHolidays.Items.Cast(Of ListViewItem).Select(Function(i) Texts(i))))
                                  For Each item As ListViewItem In .lvHolidays.Items
                                      ' Only Noël stays checked, so after hiding, the list holds 1
                                      ' row and generation covers that period alone.
                                      item.Checked = item.Text = "Noël"
                                  Next
                                  .miShowHide.PerformClick()
                                  sSeen.Add(.lvHolidays.Items.Count & .miShowHide.Text)
                                  .miGenerer.PerformClick()
                              End With
                              Return DialogResult.OK
                          End Function)
            frm.miHolidays.PerformClick()
        End Using
        Assert.Equal(New String() {"2025,2026/France/Zone A,Zone B,Zone C/Zone A/Zone1",
            "Toussaint|17 Oct 26|1 Nov 26,Noël|19 Déc 26|3 Jan 27,Hiver|13 Fév 27|28 Fév 27,Printemps|10 Avr 27|25 Avr 27,Ascension|6 Mai 27|9 Mai 27,Été|3 Jul 27|31 Aoû 27",
            "1Montrer"}, sSeen)
        ' 19 December to 3 January inclusive is 16 days. The two bounds on Body take any body
        ' beginning with "{V".
        Assert.Equal(16, Count("[Start] >= ""19/12/2026"" AND [Start] <= ""03/01/2027"" AND [Body] >= ""{V"" AND [Body] < ""{V~"""))
        Assert.Equal("Vacances scolaires (Noël) [Zone A]", Outlook.poSession.Appointments.Items.Restrict("[Start] = ""25/12/2026""")(0).Subject)
        ' The 18th is before the period and the 19th is its first day. Zone A holds slot 1
        ' ("Zone1"), which sets Vacance, not Vacance2.
        Assert.False(P.Cell(18).Vacance)
        Assert.True(P.Cell(19).Vacance)
        Assert.False(P.Cell(19).Vacance2)
        ' Reading January back from the appointments file shows the period ending on the 3rd: the
        ' 3rd is marked and the 4th is not.
        dCurrent = DateSerial(2027, 1, 1)
        Assert.True(ReadMonthDaysFromAppointmentsFile(2027, 1))
        Assert.True(P.Cell(3).Vacance)
        Assert.False(P.Cell(4).Vacance)
        frm.Close()
    End Sub

    <Fact>
    Public Sub SchoolHolidayZoneMenuAssignsSlotsAndAZoneWithoutSlotCannotGenerate()
        Dim frm As frmMain = P.StartMain()
        Dim sSeen As New List(Of String)
        Using d As New Dialogs(Function(f)
                                   With CType(f, frmVacances)
                                       sSeen.Add(.cboYear.Text)
                                       .cboYear.Text = "2026"
                                       ' Zone C starts in slot 3 ("Zone3"). Clicking slot 3 frees
                                       ' it, so Zone C has no slot and generation is refused with
                                       ' the message checked below. Clicking slot 1 then gives
                                       ' Zone C slot 1, replacing Zone A.
                                       .cboZone.Text = "Zone C"
                                       sSeen.Add(.miHolArea.Text)
                                       .miHolArea3.PerformClick()
                                       sSeen.Add(.miHolArea.Text & " " & .miHolArea1.Text & " " & .miHolArea3.Text)
                                       .miGenerer.PerformClick()
                                       .miHolArea1.PerformClick()
                                       sSeen.Add(.miHolArea.Text & " " & .miHolArea1.Text & " " & .miHolArea3.Text)
                                   End With
                                   Return DialogResult.OK
                               End Function)
            frm.miHolidays.PerformClick()
            Assert.Equal("N° de zone indéfini|Vous devez d'abord définir" & vbLf & "le n° de zone (1, 2, 3)" & vbLf & "pour 'Zone C'", d.Seen(1).Replace(vbCrLf, vbLf))
        End Using
        ' The school year shown first is the current one, named by the year it starts in.
        Assert.Equal(New String() {Today.AddMonths(1 - iHolStartMonth).Year.ToString, "Zone3", "Zone? 1=Zone A 3=", "Zone1 1=Zone C 3="}, sSeen)
        ' The refused generation wrote nothing: no appointment body begins with "{".
        Assert.Empty(Outlook.poSession.Appointments.Items.Restrict("[Body] >= ""{"""))
        Assert.Equal("Zone C", sHolArea)
        frm.Close()
    End Sub

    <Fact>
    Public Sub SchoolHolidayFileErrorsAreShown()
        Dim frm As frmMain = P.StartMain()
        Dim sGood As String = File.ReadAllText(sAppPath & "Vacances.Default.ini")
        ' Points the program at a copy in the data folder, so only the copy is corrupted and the
        ' shipped default file stays intact.
        sVacancesIniFile = P.DataFile("Vacances.ini")
        ' Each case holds the text to replace, its replacement, and the start of the expected
        ' error dialog: an unknown format number, then an impossible date.
        For Each sCase As String() In {New String() {"Format=1", "Format=2", "Vacances scolaires|Mauvais format"},
                                       New String() {"Noël=20/12/2025", "Noël=32/12/2025", "Vacances scolaires|Date erronée ou manquante"}}
            File.WriteAllText(sVacancesIniFile, sGood.Replace(sCase(0), sCase(1)))
            ' No handlers are given, so the dialogs shown while opening the screen are only
            ' recorded in d.Seen.
            Using d As New Dialogs()
                frm.miHolidays.PerformClick()
                Assert.Contains(d.Seen, Function(sDialog) sDialog.StartsWith(sCase(2)))
                Assert.Contains(d.Seen, Function(sDialog) sDialog.Contains("Vacances.ini erroné."))
            End Using
        Next
        Assert.Contains("Vacances.ini erroné.", File.ReadAllText(P.DataFile("GarroNo.log")))
        frm.Close()
    End Sub

    <Fact>
    Public Sub DownloadReplacesTheFileFromTheServerOrLogsTheError()
        Dim frm As frmMain = P.StartMain()
        Dim sDefault As String = sAppPath & "Vacances.Default.ini"
        Dim sSaved As String = File.ReadAllText(sDefault)
        ' Port 0 lets the system choose a free port, which is read back from LocalEndpoint to
        ' build the proxy address.
        Dim listener As New Sockets.TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        ' Serves the files under the stub's www folder. Any exception from Serve, such as one
        ' after listener.Stop below, ends the thread without failing the run.
        Dim server As New Threading.Thread(Sub()
                                               Try
                                                   HolidayServer.Serve(listener, Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../stubs/HolidayServer/www"))
                                               Catch ex As Exception
                                               End Try
                                           End Sub)
        ' As a background thread it cannot keep the test process alive.
        server.IsBackground = True
        server.Start()
        Dim savedProxy As IWebProxy = WebRequest.DefaultWebProxy
        ' Every web request now goes through the local listener, so the program's download URL is
        ' answered by the stub. The original proxy is restored in Finally.
        WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:" & CType(listener.LocalEndpoint, IPEndPoint).Port & "/")
        Try
            Dim sYears As String = ""
            Using d As New Dialogs(Function(f)
                                       With CType(f, frmVacances)
                                           ' The first download succeeds and adds 2027 to the
                                           ' years. The listener is then stopped, so the second
                                           ' download fails, and that error is both shown and
                                           ' logged.
                                           .miDownload.PerformClick()
                                           sYears = String.Join(",", .cboYear.Items.Cast(Of Object))
                                           listener.Stop()
                                           .miDownload.PerformClick()
                                       End With
                                       Return DialogResult.OK
                                   End Function)
                frm.miHolidays.PerformClick()
                Assert.Equal("Vacances Scolaires|Version du fichier = 2026.2", d.Seen(1))
                Assert.StartsWith("GarroNo|Erreur de lecture du fichier http://holidays.example/Download/Vacances.Default.ini (GETRESPONSE : 24)", d.Seen(2))
            End Using
            Assert.Equal("2025,2026,2027", sYears)
            Assert.Contains("Version=2026.2", File.ReadAllText(sDefault))
            ' The replaced default file is kept as .bak with the previous version.
            Assert.Contains("Version=2026.1", File.ReadAllText(sDefault & ".bak"))
            Assert.Contains("(GETRESPONSE : 24)", File.ReadAllText(P.DataFile("GarroNo.log")))
        Finally
            WebRequest.DefaultWebProxy = savedProxy
            ' Restores the shipped default file and removes the backup so later tests read the
            ' original.
            File.WriteAllText(sDefault, sSaved)
            File.Delete(sDefault & ".bak")
        End Try
        frm.Close()
    End Sub

End Class
