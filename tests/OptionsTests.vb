Imports System.Reflection
Imports P = GarroNo.Tests.ProgramFixture

<Collection("Program")>
Public Class OptionsTests

    <Fact>
    Public Sub ParametersShowChangeAndStoreTheSettings()
        Dim frm As frmMain = P.StartMain()
        P.ShowMonth(frm, 2027, 3)
        Dim bShown As New List(Of Boolean)
        Using New Dialogs(Function(f)
                              With CType(f, frmParams)
                                  ' Records which weekday tiles start selected: Monday to Friday.
                                  For i As Integer = 0 To 6
                                      bShown.Add(.MyWeekDaysArray(i).Selected)
                                  Next
                                  ' Clicking Saturday selects it. Sunday is clicked once through
                                  ' its inner control and once directly, so it ends unselected, as
                                  ' bWorkingDays shows.
                                  P.Raise(.MyWeekDaysArray(5), "OnClick", EventArgs.Empty)
                                  P.Raise(.MyWeekDaysArray(6).Controls(0), "OnClick", EventArgs.Empty)
                                  P.Raise(.MyWeekDaysArray(6), "OnClick", EventArgs.Empty)
                                  ' "13h15" is stored as "13:15".
                                  .txtApresMidi.Text = "13h15"
                                  .nudPeriodMin.Value = -2
                                  .nudPeriodMax.Value = 4
                                  .txtExportName.Text = "Absences-%A[.Jours]"
                                  ' The list starts at January, so index 8 is September:
                                  ' iHolStartMonth becomes 8 + 1 = 9.
                                  .cboStartHolidays.SelectedIndex = 8
                                  ' Quitting when minimised also removes the form's minimise box.
                                  .chkQuit.Checked = True
                              End With
                              Return DialogResult.OK
                          End Function)
            frm.miParams.PerformClick()
        End Using
        Assert.Equal(New Boolean() {True, True, True, True, True, False, False}, bShown)
        Assert.Equal(New Boolean() {True, True, True, True, True, True, False}, bWorkingDays)
        Assert.Equal("13:15", sAfterNoon)
        Assert.Equal(-2, iPostMin)
        Assert.Equal(4, iPostMax)
        Assert.Equal(9, iHolStartMonth)
        Assert.False(frm.MinimizeBox)
        ' Saturday the 6th now works, Sunday the 7th does not.
        Assert.Equal(cColorB(Action.ACTION_TRAVAILLE), P.Cell(6).Controls(0).BackColor)
        Assert.Equal(cColorB(Action.ACTION_NON_TRAVAILLE), P.Cell(7).Controls(0).BackColor)
        frm.miOptionsSave.PerformClick()
        Dim sIni() As String = File.ReadAllLines(P.DataFile("GarroNo.ini"))
        ' Working days are saved as the indexes of the selected weekdays, Monday being 0, so
        ' Monday to Saturday gives "012345".
        For Each sLine As String In {"QuitWhenMin=1", "WorkingDays=012345", "Afternoon=13:15", "Postponement=-2,4", "AccExportFile=Absences-%A[.Jours]", "HolStartMonth=9", "DisplayBalances=0"}
            Assert.Contains(sLine, sIni)
        Next
        frm.Close()
    End Sub

    <Fact>
    Public Sub ParametersCheckTheExportNameAndReloadFromFileOrDefaults()
        Dim frm As frmMain = P.StartMain()
        Dim sSeen As New List(Of String)
        Using d As New Dialogs(Function(f)
                                   With CType(f, frmParams)
                                       ' A name that the program rejects brings up the question
                                       ' "Remettre la valeur par défaut ?" on losing focus. The
                                       ' field then holds the default name.
                                       .txtExportName.Text = "Export"
                                       P.Raise(.txtExportName, "OnLostFocus", EventArgs.Empty)
                                       sSeen.Add(.txtExportName.Text)
                                       ' The file is edited while the screen is open: Reload reads
                                       ' 10:00 from it, and Defaults returns 14:00.
                                       File.WriteAllText(P.DataFile("GarroNo.ini"), File.ReadAllText(P.DataFile("GarroNo.ini")).Replace("Afternoon=14:00", "Afternoon=10:00"))
                                       .miReload.PerformClick()
                                       sSeen.Add(.txtApresMidi.Text)
                                       .miDefault.PerformClick()
                                       sSeen.Add(.txtApresMidi.Text)
                                   End With
                                   Return DialogResult.OK
                               End Function)
            frm.miParams.PerformClick()
            Assert.Contains("Remettre la valeur par défaut ?", d.Seen(1))
        End Using
        Assert.Equal(New String() {"Congés-%A[.Détails]", "10:00", "14:00"}, sSeen)
        frm.Close()
    End Sub

    <Fact>
    Public Sub TypesOpenOnTheCurrentTypeAndChangeIt()
        Dim frm As frmMain = P.StartMain()
        P.ShowMonth(frm, 2027, 3)
        ' Index 5 is the Ancienneté type, so the types screen opens on "A: Ancienneté".
        frm.cboAction.SelectedIndex = 5
        Dim sOpenedOn As String = ""
        Using New Dialogs(Function(f)
                              With CType(f, frmTypes)
                                  sOpenedOn = .cboAction.Text
                                  ' Each text box commits its value only on losing focus, so that
                                  ' event is raised by hand after every change.
                                  .txtNewLabel.Text = "Ancienneté 2"
                                  .butNewLabel.PerformClick()
                                  .txtCategory.Text = "Congés A"
                                  P.Raise(.txtCategory, "OnLostFocus", EventArgs.Empty)
                                  .txtLabel.Text = "Congé A"
                                  P.Raise(.txtLabel, "OnLostFocus", EventArgs.Empty)
                                  .txtHeader.Text = "Anc"
                                  P.Raise(.txtHeader, "OnLostFocus", EventArgs.Empty)
                                  ' The one-letter code is stored in upper case, 'J'.
                                  .txt1Letter.Text = "j"
                                  P.Raise(.txt1Letter, "OnLostFocus", EventArgs.Empty)
                                  .txt2letters.Text = "Jn"
                                  P.Raise(.txt2letters, "OnLostFocus", EventArgs.Empty)
                                  .cboSensitivity.SelectedIndex = 2
                                  .cboBusyStatus.SelectedIndex = 1
                                  .cboStartPeriod.SelectedIndex = 3
                                  ' Each checkbox is toggled by a click. Postponement and
                                  ' deduction are then committed on losing focus. The expected
                                  ' values show all three flags set and "as worked" still false.
                                  P.Raise(.chkPostponeAllowed, "OnClick", EventArgs.Empty)
                                  P.Raise(.chkPostponeAllowed, "OnLostFocus", EventArgs.Empty)
                                  P.Raise(.chkDeduction, "OnClick", EventArgs.Empty)
                                  P.Raise(.chkDeduction, "OnLostFocus", EventArgs.Empty)
                                  P.Raise(.chkBalances, "OnClick", EventArgs.Empty)
                                  ' These labels open colour dialogs that are answered by the
                                  ' second and third handlers below.
                                  P.Raise(.lblBack, "OnClick", EventArgs.Empty)
                                  P.Raise(.lblFore, "OnClick", EventArgs.Empty)
                              End With
                              Return DialogResult.OK
                          End Function,
                          Function(f)
                              ' The handler receives the window shown for the dialog and reaches
                              ' the ColorDialog through that window's non-public "owner" field to
                              ' set the chosen colour.
                              CType(f.GetType().GetField("owner", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f), ColorDialog).Color = Color.Orange
                              Return DialogResult.OK
                          End Function,
                          Function(f)
                              CType(f.GetType().GetField("owner", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f), ColorDialog).Color = Color.Blue
                              Return DialogResult.OK
                          End Function)
            frm.miTypes.PerformClick()
        End Using
        Const a As Integer = Action.ACTION_ANCIENNETE
        Assert.Equal("A: Ancienneté", sOpenedOn)
        Assert.Equal(New Object() {"Ancienneté 2", "Congés A", "Congé A", "Anc", "J"c, "Jn", 2, 1, 3, True, False, True, True},
                     New Object() {sActionLabel(a), sActionCat(a), sApptLabel(a), sActionHeader(a), cAction1Letter(a), sAction2Letters(a),
                                   iActionSensitivity(a), iActionBusyStatus(a), iActionPeriodStartMonth(a), bActionPostpone(a), bActionAsWorked(a), bActionDeduction(a), bActionBalances(a)})
        ' Colours are compared by ToArgb, because Color.Equals also compares names, and a named
        ' colour never equals the same value built from ARGB.
        Assert.Equal(Color.Orange.ToArgb, cColorB(a).ToArgb)
        Assert.Equal(Color.Blue.ToArgb, cColorF(a).ToArgb)
        Assert.Equal("J: Ancienneté 2", frm.cboAction.Text)
        P.Morning(4)
        P.Afternoon(4)
        Assert.Equal(Color.Orange.ToArgb, P.Cell(4).Controls(0).BackColor.ToArgb)
        Assert.Equal(Color.Blue.ToArgb, P.Cell(4).Controls(0).ForeColor.ToArgb)
        Assert.Contains("Jn", P.Cell(4).Controls(0).Text)
        frm.miOptionsSave.PerformClick()
        ' The saved line holds both colours as ARGB hex, followed by the numeric settings, the
        ' flags, the label, the category, both letter codes, the header and the appointment label.
        Assert.Contains("A=FFFFA500,FF0000FF,2,1,1,0,1,0,3,1,""Ancienneté 2"",""Congés A"",J,Jn,""Anc"",""Congé A""", File.ReadAllLines(P.DataFile("GarroNo.ini")))
        frm.Close()
    End Sub

    <Fact>
    Public Sub TypesStayOpenWithoutAUsedTypeAndReloadFromFileOrDefaults()
        Dim frm As frmMain = P.StartMain()
        Dim sSeen As New List(Of String)
        ' Kept so that the handler can restore the leave type's entry once the refusal has been
        ' seen.
        Dim iSaved() As Integer = CType(iAction2Header.Clone, Integer())
        Using d As New Dialogs(Function(f)
                                   With CType(f, frmTypes)
                                       sActionLabel(Action.ACTION_CONGE) = "zzz"
                                       .miDefault.PerformClick()
                                       sSeen.Add(sActionLabel(Action.ACTION_CONGE))
                                       File.WriteAllText(P.DataFile("GarroNo.ini"), File.ReadAllText(P.DataFile("GarroNo.ini")).Replace("""Congés payés"",""Congés""", """Congés annuels"",""Congés"""))
                                       .miReload.PerformClick()
                                       sSeen.Add(sActionLabel(Action.ACTION_CONGE))
                                       ' Every selectable type's entry is made negative. Math.Abs
                                       ' keeps it negative even if it already was. With no type
                                       ' left in use, OK is refused, and the second handler
                                       ' answers the refusal.
                                       For Each eAction As Action In eActionSelectable
                                           iAction2Header(eAction) = -Math.Abs(iAction2Header(eAction))
                                       Next
                                   End With
                                   Return DialogResult.OK
                               End Function,
                               Function(f) DialogResult.OK,
                               Function(f)
                                   ' The types window comes back. Restoring leave's entry lets
                                   ' this OK close it for good.
                                   sSeen.Add(f.Text)
                                   iAction2Header(Action.ACTION_CONGE) = iSaved(Action.ACTION_CONGE)
                                   Return DialogResult.OK
                               End Function)
            frm.miTypes.PerformClick()
            Assert.Contains("Vous devez sélectionner", d.Seen(1))
        End Using
        Assert.Equal(New String() {"Congés payés", "Congés annuels", "JALNOMEX : Types"}, sSeen)
        Assert.False(Application.OpenForms.Cast(Of Form).Any(Function(f) TypeOf f Is frmTypes))
        frm.Close()
    End Sub

    <Fact, Trait("Screen", "Small")>
    Public Sub TypesOnASmallScreenSwitchHalves()
        Dim frm As frmMain = P.StartMain()
        Dim bShown As New List(Of Boolean)
        Using New Dialogs(Function(f)
                              With CType(f, frmTypes)
                                  ' The first half shows the label field. The scroll item switches
                                  ' to the half with the "used" checkbox, and a Refresh keeps that
                                  ' half.
                                  bShown.Add(.txtLabel.Visible)
                                  bShown.Add(.chkActionUsed.Visible)
                                  .miScroll.PerformClick()
                                  bShown.Add(.txtLabel.Visible)
                                  bShown.Add(.chkActionUsed.Visible)
                                  .Refresh()
                                  bShown.Add(.txtLabel.Visible)
                                  bShown.Add(.chkActionUsed.Visible)
                              End With
                              Return DialogResult.OK
                          End Function)
            frm.miTypes.PerformClick()
        End Using
        Assert.Equal(New Boolean() {True, False, False, True, False, True}, bShown)
        frm.Close()
    End Sub

End Class
