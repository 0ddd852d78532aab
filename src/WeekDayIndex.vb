''' <summary>
''' One day of the week: its letter in a cell 20 pixels wide, coloured as a worked day when
''' Selected and as a non-worked one otherwise. A click on the cell or on its letter toggles it.
''' </summary>
Public Class WeekDayIndex
    Inherits System.Windows.Forms.Panel

    Private WithEvents LabelDay As New Label

    Public Sub New()
        Width = 20
        Height = 20
        BackColor = Color.Black
        With LabelDay
            .Top = 1
            .Left = 1
            .Width = 18
            .Height = 18
            .TextAlign = ContentAlignment.MiddleCenter
        End With
        Controls.Add(LabelDay)
    End Sub

    Property Text1() As String
        Get
            Return LabelDay.Text
        End Get
        Set(ByVal Value As String)
            LabelDay.Text = Value
        End Set
    End Property

    Private mSelected As Boolean
    Property Selected() As Boolean
        Get
            Return mSelected
        End Get
        Set(ByVal Value As Boolean)
            mSelected = Value
            Dim eType As Action = IIf(Value, Action.ACTION_TRAVAILLE, Action.ACTION_NON_TRAVAILLE)
            LabelDay.BackColor = cColorB(eType)
            LabelDay.ForeColor = cColorF(eType)
        End Set
    End Property

    Private Sub ClickHandler(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Click, LabelDay.Click
        Selected = Not Selected
    End Sub

End Class
