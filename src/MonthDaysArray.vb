''' <summary>
''' The month grid: six rows of seven day cells, numbered from 1 in creation order.
''' </summary>
Public Class MonthDaysArray
    Inherits System.Collections.CollectionBase

    Private ReadOnly HostPanel As Control

    Public Sub New(ByVal host As Control)
        HostPanel = host
    End Sub

    ''' <summary>
    ''' Adds one cell of iDAY_WIDTH x iDAY_HEIGHT with its day label as Controls(0), which
    ''' MonthDayIndex.Refresh fills. The tap-and-hold menu sits on the cell and on its label.
    ''' </summary>
    Public Function AddNewPanel() As MonthDayIndex
        Dim aMonthDay As New MonthDayIndex
        Dim LabelDay As New MonthDayLabel

        Me.List.Add(aMonthDay)
        With aMonthDay
            .Width = iDAY_WIDTH
            .Height = iDAY_HEIGHT
            .Index = Me.Count
            .ContextMenu = .cmTapAndHold
            LabelDay.ContextMenu = .cmTapAndHold
            .Controls.Add(LabelDay)
        End With
        HostPanel.Controls.Add(aMonthDay)
        Return aMonthDay
    End Function

    Default Public ReadOnly Property Item(ByVal Index As Integer) As MonthDayIndex
        Get
            Return CType(Me.List.Item(Index - 1), MonthDayIndex)
        End Get
    End Property

    ''' <summary>
    ''' The cell that shows day iDay of dCurrent's month, dCurrent being its 1st: the cell of the
    ''' 1st is its weekday, Monday = 1 to Sunday = 7.
    ''' </summary>
    Public Function DayNr(ByVal iDay As Integer) As MonthDayIndex
        Dim iFirst As Integer = dCurrent.DayOfWeek
        If iFirst = 0 Then iFirst = 7
        Return Item(iFirst + iDay - 1)
    End Function

End Class

''' <summary>
''' The day label of a cell. On the device taps went through it to the cell; here its clicks and
''' presses are handed on to the cell, the position in the cell's coordinates.
''' </summary>
Friend Class MonthDayLabel
    Inherits Label

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        CType(Parent, MonthDayIndex).ptMousePostion = New Point(Left + e.X, Top + e.Y)
    End Sub

    Protected Overrides Sub OnClick(ByVal e As EventArgs)
        MyBase.OnClick(e)
        InvokeOnClick(Parent, e)
    End Sub

End Class
