''' <summary>
''' The seven day cells of the working days setting, numbered from 0 in creation order.
''' </summary>
Public Class WeekDaysArray
    Inherits System.Collections.CollectionBase

    Private ReadOnly HostForm As Form

    Public Sub New(ByVal host As Form)
        HostForm = host
    End Sub

    Public Function AddNewPanel() As WeekDayIndex
        Dim aWeekDay As New WeekDayIndex
        Me.List.Add(aWeekDay)
        HostForm.Controls.Add(aWeekDay)
        Return aWeekDay
    End Function

    Default Public ReadOnly Property Item(ByVal Index As Integer) As WeekDayIndex
        Get
            Return CType(Me.List.Item(Index), WeekDayIndex)
        End Get
    End Property

End Class
