Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the program as its own Sub Main would, on a data folder of the test's own: the program
''' reads \My Documents\GarroNo.lnk to find it, and the fixture puts the file back as it was.
''' </summary>
Public Class ProgramFixture
    Implements IDisposable

    Private Shared ReadOnly LinkFile As String = "/My Documents/GarroNo.lnk"
    Private ReadOnly sSavedLink As String

    Public Sub New()
        Directory.CreateDirectory("/My Documents")
        If File.Exists(LinkFile) Then sSavedLink = File.ReadAllText(LinkFile)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If sSavedLink Is Nothing Then File.Delete(LinkFile) Else File.WriteAllText(LinkFile, sSavedLink)
    End Sub

    ''' <summary>
    ''' frmMain shown (its Load runs) on a new data folder and calendar, holding sIni as GarroNo.ini
    ''' if given, or on the folder and calendar of the previous start.
    ''' </summary>
    Public Shared Function StartMain(Optional ByVal sIni As String = Nothing, Optional ByVal bSameFolder As Boolean = False) As frmMain
        Static sDir As String
        If Not bSameFolder Then sDir = Path.Combine(Path.GetTempPath(), "GarroNo.Tests", Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(sDir)
        File.WriteAllText(LinkFile, "1#""" & sDir & """")
        Environment.SetEnvironmentVariable("POCKETOUTLOOK_CALENDAR", Path.Combine(sDir, "Calendar.xml"))
        If sIni IsNot Nothing Then File.WriteAllText(Path.Combine(sDir, "GarroNo.ini"), sIni)
        ' Module settings that Load builds on, as at a first start.
        sConfigIniFile = "GarroNo.ini"
        sVacancesIniFile = "Vacances.ini"
        sVersionWritten = "Infos écrites dans le fichier %GarroNo.log"
        dAppointmentsValues = DateSerial(1900, 1, 1)
        Dim frm As New frmMain
        frm.Show()
        Pump(100)
        Return frm
    End Function

    Public Shared Function DataFile(ByVal sName As String) As String
        Return sMyDocsPath.Replace("\", "/") & sName
    End Function

    ''' <summary>
    ''' Sets a current culture whose short dates are month first, as on a device set that way, and
    ''' returns the one it replaces.
    ''' </summary>
    Public Shared Function SetMonthFirstCulture() As Globalization.CultureInfo
        SetMonthFirstCulture = Threading.Thread.CurrentThread.CurrentCulture
        Dim ci As Globalization.CultureInfo = CType(SetMonthFirstCulture.Clone(), Globalization.CultureInfo)
        ci.DateTimeFormat.ShortDatePattern = "MM/dd/yyyy"
        Threading.Thread.CurrentThread.CurrentCulture = ci
    End Function

    Public Shared Sub Pump(ByVal iMilliseconds As Integer)
        Dim dEnd As Date = Now.AddMilliseconds(iMilliseconds)
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Loop While Now < dEnd
    End Sub

    Public Shared Sub Raise(ByVal target As Object, ByVal sMethod As String, ByVal e As EventArgs)
        target.GetType().GetMethod(sMethod, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(target, New Object() {e})
    End Sub

    Public Shared Function Cell(ByVal iDay As Integer) As MonthDayIndex
        Return MyMonthDaysArray.DayNr(iDay)
    End Function

    ''' <summary>A tap on the day label at (x, y) of the cell, then the double-click delay.</summary>
    Public Shared Sub Tap(ByVal iDay As Integer, ByVal x As Integer, ByVal y As Integer)
        Dim lbl As Control = Cell(iDay).Controls(0)
        Raise(lbl, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, x - lbl.Left, y - lbl.Top, 0))
        Raise(lbl, "OnClick", EventArgs.Empty)
        Pump(SystemInformation.DoubleClickTime + 150)
    End Sub

    Public Shared Sub Morning(ByVal iDay As Integer)
        Tap(iDay, 6, 26)
    End Sub

    Public Shared Sub Afternoon(ByVal iDay As Integer)
        Tap(iDay, 26, 26)
    End Sub

    ''' <summary>Shows month iMonth of iYear through the month and year selectors.</summary>
    Public Shared Sub ShowMonth(ByVal frm As frmMain, ByVal iYear As Integer, ByVal iMonth As Integer)
        frm.nudYear.Value = iYear
        frm.dudMonth.SelectedIndex = 13 - iMonth
        Pump(50)
    End Sub

    ''' <summary>The bodies of the calendar's appointments from day iFrom to day iTo of dCurrent's month.</summary>
    Public Shared Function Bodies(ByVal iFrom As Integer, ByVal iTo As Integer) As List(Of String)
        Bodies = New List(Of String)
        For Each a As InTheHand.WindowsMobile.PocketOutlook.Appointment In Outlook.poSession.Appointments.Items.Restrict( _
            Outlook.MakeQuery(Outlook.dmy2Date(iFrom, dCurrent.Month, dCurrent.Year), "]"c, Outlook.dmy2Date(iTo, dCurrent.Month, dCurrent.Year), ""))
            Bodies.Add(a.Start.Day & a.Body)
        Next
        Bodies.Sort()
    End Function

End Class

<CollectionDefinition("Program")>
Public Class ProgramCollection
    Implements ICollectionFixture(Of ProgramFixture)
End Class

''' <summary>
''' Answers the modal dialogs the program opens while it lives: each one, in turn, goes to the
''' next handler given (or is closed with OK), and its caption and text are kept in Seen.
''' </summary>
Public Class Dialogs
    Implements IDisposable

    Public ReadOnly Seen As New List(Of String)
    Private ReadOnly handlers As New Queue(Of Func(Of Form, DialogResult))
    Private ReadOnly busy As New List(Of Form)
    Private ReadOnly handled As New List(Of Form)
    Private WithEvents tmr As New Timer

    Public Sub New(ByVal ParamArray answers() As Func(Of Form, DialogResult))
        For Each h As Func(Of Form, DialogResult) In answers
            handlers.Enqueue(h)
        Next
        tmr.Interval = 50
        tmr.Start()
    End Sub

    Private Sub tmr_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmr.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
            If f.Modal AndAlso f.Visible AndAlso Not busy.Contains(f) Then
                busy.Add(f)
                If Not handled.Contains(f) Then handled.Add(f)
                Dim fi As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
                Seen.Add(f.Text & "|" & If(fi Is Nothing, "", CStr(fi.GetValue(f))))
                ' A timer does not tick again inside its own tick: another one answers the dialogs
                ' that the handler opens.
                Dim nested As New Timer
                nested.Interval = 50
                AddHandler nested.Tick, AddressOf tmr_Tick
                nested.Start()
                Dim r As DialogResult = If(handlers.Count > 0, handlers.Dequeue()(f), DialogResult.OK)
                If r <> DialogResult.None Then f.DialogResult = r
                nested.Dispose()
                busy.Remove(f)
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Also disposes the dialogs, which the program leaves to the finalizer: under Mono an owned
    ''' form finalized when the test run ends throws.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        tmr.Stop()
        For Each f As Form In handled
            f.Dispose()
        Next
    End Sub

End Class

''' <summary>Chooses item iItem of a context menu as soon as the program shows it, and closes it.</summary>
Public Class PopupChoice
    Implements IDisposable

    Private ReadOnly menu As Menu
    Private ReadOnly iItem As Integer
    Private WithEvents tmr As New Timer

    Public Sub New(ByVal menu As Menu, ByVal iItem As Integer)
        Me.menu = menu
        Me.iItem = iItem
        tmr.Interval = 50
        tmr.Start()
    End Sub

    Private Sub tmr_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmr.Tick
        Const Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public
        If GetType(Menu).GetField("Wnd", Flags).GetValue(menu) IsNot Nothing Then
            tmr.Stop()
            Dim tracker As Object = GetType(Menu).GetProperty("Tracker", Flags).GetValue(menu, Nothing)
            tracker.GetType().GetMethod("Deactivate", Flags, Nothing, Type.EmptyTypes, Nothing).Invoke(tracker, Nothing)
            menu.MenuItems(iItem).PerformClick()
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        tmr.Stop()
    End Sub

End Class
