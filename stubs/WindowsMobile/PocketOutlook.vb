' Stand-in for InTheHand.WindowsMobile.PocketOutlook (the device calendar), which cannot be had
' here: only the members GarroNo calls. Appointments last across runs: a session reads them from
' the calendar file (POCKETOUTLOOK_CALENDAR, else PocketOutlook/Calendar.xml in the user's
' application data folder), and each Update and Delete writes them all back.
Imports System.Globalization
Imports System.Text.RegularExpressions

Namespace InTheHand.WindowsMobile.PocketOutlook

    Public Enum Sensitivity
        Normal
        Personal
        [Private]
        Confidential
    End Enum

    Public Enum BusyStatus
        Free
        Tentative
        Busy
        OutOfOffice
    End Enum

    Public Class OutlookSession
        Implements IDisposable

        Public ReadOnly Appointments As New AppointmentFolder

        Public Sub New()
            Appointments.Items.Load()
        End Sub

        Public ReadOnly Property Version() As Version
            Get
                Return GetType(OutlookSession).Assembly.GetName().Version
            End Get
        End Property

        ''' <summary>
        ''' Does nothing in this stub. The real session ends its connection to the device calendar
        ''' here.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class AppointmentFolder
        Public ReadOnly Items As New AppointmentCollection
    End Class

    Public Class PimItemCollection
        Inherits System.Collections.ObjectModel.Collection(Of Appointment)
    End Class

    Public Class AppointmentCollection
        Friend ReadOnly Stored As New List(Of Appointment)

        Private Shared Function FileName() As String
            FileName = Environment.GetEnvironmentVariable("POCKETOUTLOOK_CALENDAR")
            If String.IsNullOrEmpty(FileName) Then FileName = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "PocketOutlook", "Calendar.xml")
        End Function

        Friend Sub Load()
            If Not File.Exists(FileName()) Then Return
            For Each x As XElement In XElement.Load(FileName()).<Appointment>
                Stored.Add(New Appointment(Me) With {.Body = x.@Body, .Subject = x.@Subject, .Categories = x.@Categories,
                    .Sensitivity = CInt(x.@Sensitivity), .BusyStatus = CInt(x.@BusyStatus),
                    .Start = CType(x.Attribute("Start"), Date), .End = CType(x.Attribute("End"), Date),
                    .AllDayEvent = CType(x.Attribute("AllDayEvent"), Boolean), .ReminderDialog = CType(x.Attribute("ReminderDialog"), Boolean),
                    .ReminderSet = CType(x.Attribute("ReminderSet"), Boolean)})
            Next
        End Sub

        Friend Sub Save()
            Directory.CreateDirectory(Path.GetDirectoryName(Path.GetFullPath(FileName())))
            Dim xml As XElement = <Appointments>
                                      <%= From a In Stored Select <Appointment Body=<%= a.Body %> Subject=<%= a.Subject %> Categories=<%= a.Categories %>
                                                                     Sensitivity=<%= CInt(a.Sensitivity) %> BusyStatus=<%= CInt(a.BusyStatus) %>
                                                                     Start=<%= a.Start %> End=<%= a.End %> AllDayEvent=<%= a.AllDayEvent %>
                                                                     ReminderDialog=<%= a.ReminderDialog %> ReminderSet=<%= a.ReminderSet %>/> %>
                                  </Appointments>
            xml.Save(FileName())
        End Sub

        Public Function AddNew() As Appointment
            Return New Appointment(Me)
        End Function

        ''' <summary>
        ''' Keeps the appointments that meet every condition of the query: [Start] or [Body], an
        ''' operator among = &lt; &lt;= &gt; &gt;=, a quoted value, joined by AND. A [Start] value is a
        ''' short date of the current culture, compared with the date of the start; a [Body] value
        ''' compares as ordinal text.
        ''' </summary>
        Public Function Restrict(ByVal query As String) As PimItemCollection
            Dim conditions As New List(Of Match)
            For Each part As String In Regex.Split(query.Trim(), "\s+AND\s+", RegexOptions.IgnoreCase)
                Dim m As Match = Regex.Match(part, "^\s*\[(Start|Body)\]\s*(<=|>=|<|>|=)\s*""(.*)""\s*$", RegexOptions.IgnoreCase)
                If Not m.Success Then Throw New ArgumentException("Requête invalide : " & part)
                conditions.Add(m)
            Next
            Restrict = New PimItemCollection
            For Each appt As Appointment In Stored
                Dim bKeep As Boolean = True
                For Each m As Match In conditions
                    Dim iCompare As Integer
                    If m.Groups(1).Value.ToUpper = "START" Then
                        iCompare = appt.Start.Date.CompareTo(Date.Parse(m.Groups(3).Value, CultureInfo.CurrentCulture).Date)
                    Else
                        iCompare = String.CompareOrdinal(appt.Body, m.Groups(3).Value)
                    End If
                    Select Case m.Groups(2).Value
                        Case "=" : bKeep = iCompare = 0
                        Case "<" : bKeep = iCompare < 0
                        Case "<=" : bKeep = iCompare <= 0
                        Case ">" : bKeep = iCompare > 0
                        Case ">=" : bKeep = iCompare >= 0
                    End Select
                    If Not bKeep Then Exit For
                Next
                If bKeep Then Restrict.Add(appt)
            Next
        End Function
    End Class

    Public Class Appointment
        Private ReadOnly owner As AppointmentCollection

        Public Body As String = ""
        Public Subject As String = ""
        Public Categories As String = ""
        Public Sensitivity As Sensitivity
        Public BusyStatus As BusyStatus
        Public Start As Date
        Public [End] As Date
        Public AllDayEvent As Boolean
        Public ReminderDialog As Boolean
        Public ReminderSet As Boolean

        Friend Sub New(ByVal owner As AppointmentCollection)
            Me.owner = owner
        End Sub

        ''' <summary>Stores a new appointment; a stored one keeps its place.</summary>
        Public Sub Update()
            If Not owner.Stored.Contains(Me) Then owner.Stored.Add(Me)
            owner.Save()
        End Sub

        Public Sub Delete()
            owner.Stored.Remove(Me)
            owner.Save()
        End Sub

        ''' <summary>
        ''' In this stub the appointment is shown in a message box with its subject, start, end and
        ''' body, which can only be closed with OK. The device instead opens the appointment in its
        ''' own calendar dialog.
        ''' </summary>
        Public Sub ShowDialog()
            MsgBox(Subject & vbCrLf & Start.ToString() & vbCrLf & [End].ToString() & vbCrLf & Body, MsgBoxStyle.OkOnly, "Rendez-vous")
        End Sub
    End Class

End Namespace
