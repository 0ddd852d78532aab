''' <summary>
''' A calendar day cell: a panel whose first child control must be a Label, which Refresh fills with
''' the day number, a holiday marker and action codes. It colours the label from the morning and
''' afternoon actions and the panel from the three Vacance flags. Property setters only store
''' values, so nothing changes on screen until Refresh is called. Mouse input runs from MouseDown,
''' which stores the point, to Click, which starts or stops a timer of the system double-click time,
''' to one MonthDayClick carrying the quadrant hit; a popup of cmTapAndHold raises TapAndHold
''' instead.
''' </summary>
Public Class MonthDayIndex
    Inherits System.Windows.Forms.Panel

    Public Event MonthDayClick(ByVal MonthDay As MonthDayIndex, ByVal eClickType As eDayType)
    Public Event TapAndHold(ByVal MonthDay As MonthDayIndex)

    Enum eDayType
        TYPE_TOP_LEFT
        TYPE_TOP_RIGHT
        TYPE_BOTTOM_LEFT
        TYPE_BOTTOM_RIGHT
    End Enum

    ''' <summary>
    ''' The WithEvents fields get their Handles subs wired as soon as these objects are assigned, so
    ''' the timer and menu handlers work from construction on.
    ''' </summary>
    Public Sub New()
        cmTapAndHold = New ContextMenu()
        eTimer = New Timer()
    End Sub

    Public WithEvents eTimer As Timer
    Public WithEvents cmTapAndHold As ContextMenu
    ''' <summary>
    ''' Written by every MouseDown and read by GetClickType; Click follows MouseDown, so it holds
    ''' the point of the click being handled.
    ''' </summary>
    Public ptMousePostion As Point

    Private mIndex As Integer
    Property Index() As Integer
        Get
            Return mIndex
        End Get
        Set(ByVal Value As Integer)
            mIndex = Value
        End Set
    End Property

    Private mDayNr As Integer
    Property DayNr() As Integer
        Get
            Return mDayNr
        End Get
        Set(ByVal Value As Integer)
            mDayNr = Value
        End Set
    End Property

    Private mVacance As Boolean = False
    Property Vacance() As Boolean
        Get
            Return mVacance
        End Get
        Set(ByVal Value As Boolean)
            mVacance = Value
        End Set
    End Property

    Private mVacance2 As Boolean = False
    Property Vacance2() As Boolean
        Get
            Return mVacance2
        End Get
        Set(ByVal Value As Boolean)
            mVacance2 = Value
        End Set
    End Property

    Private mVacance3 As Boolean = False
    Property Vacance3() As Boolean
        Get
            Return mVacance3
        End Get
        Set(ByVal Value As Boolean)
            mVacance3 = Value
        End Set
    End Property

    Private mWeekDay As Integer
    Property WeekDay() As Integer
        Get
            Return mWeekDay
        End Get
        Set(ByVal Value As Integer)
            mWeekDay = Value
        End Set
    End Property

    Private mTypeM As modAction.Action = modAction.Action.ACTION_NO_ACTION
    Friend Property TypeM() As modAction.Action
        Get
            Return mTypeM
        End Get
        Set(ByVal Value As modAction.Action)
            mTypeM = Value
        End Set
    End Property

    Private mTypeA As modAction.Action = modAction.Action.ACTION_NO_ACTION
    Friend Property TypeA() As modAction.Action
        Get
            Return mTypeA
        End Get
        Set(ByVal Value As modAction.Action)
            mTypeA = Value
        End Set
    End Property

    ''' <summary>
    ''' Left at cKeyACTION_PERIOD_SAME in both halves with equal types, Refresh picks the compact
    ''' two-letter layout.
    ''' </summary>
    Private mReportM As Char = cKeyACTION_PERIOD_SAME
    Friend Property ReportM() As Char
        Get
            Return mReportM
        End Get
        Set(ByVal Value As Char)
            mReportM = Value
        End Set
    End Property

    Private mReportA As Char = cKeyACTION_PERIOD_SAME
    Friend Property ReportA() As Char
        Get
            Return mReportA
        End Get
        Set(ByVal Value As Char)
            mReportA = Value
        End Set
    End Property

    Private mFerie As Boolean = False
    Friend Property Ferie() As Boolean
        Get
            Return mFerie
        End Get
        Set(ByVal Value As Boolean)
            mFerie = Value
        End Set
    End Property

    ''' <summary>
    ''' Hides Control.Refresh; a call through a Control or Panel reference runs the base method and
    ''' skips this redraw.
    ''' </summary>
    Shadows Sub Refresh()
        Dim LabelDay As Label, bCurrentDay As Boolean = False, iLayout As Integer
        LabelDay = CType(Me.Controls(0), Label)

        Dim sTopLine As String, iMainType As modAction.Action

        ' A weekly rest day always counts as non-working; otherwise bWorkingDays, indexed by
        ' mWeekDay, decides the base colour used when neither half has an action.
        If mTypeM = Action.ACTION_REPOS_HEBDOMADAIRE Then
            iMainType = Action.ACTION_NON_TRAVAILLE
        Else
            If bWorkingDays(mWeekDay) Then
                iMainType = Action.ACTION_TRAVAILLE
            Else
                iMainType = Action.ACTION_NON_TRAVAILLE
            End If
        End If

        With LabelDay
            If mDayNr = Today.Day Then
                ' Month and year are joined as text and compared with today's joined the same way,
                ' so only the day number is matched as a number.
                If dCurrent.Month & dCurrent.Year = Today.Month & Today.Year Then
                    bCurrentDay = True
                End If
            End If

            If Vacance And Vacance2 And Vacance3 Then
                .Parent.BackColor = cColorB(Action.ACTION_VACANCE3Z)
            ElseIf Vacance And Vacance2 Or Vacance And Vacance3 Or Vacance2 And Vacance3 Then
                .Parent.BackColor = cColorB(Action.ACTION_VACANCE2Z)
            ElseIf Vacance Then
                .Parent.BackColor = cColorB(Action.ACTION_VACANCE)
            ElseIf Vacance2 Then
                .Parent.BackColor = cColorB(Action.ACTION_VACANCE2)
            ElseIf Vacance3 Then
                .Parent.BackColor = cColorB(Action.ACTION_VACANCE3)
            Else
                .Parent.BackColor = cColorB(Action.ACTION_BORDURE_NON_VACANCE)
            End If

            If Ferie Then
                .BackColor = cColorB(Action.ACTION_FERIE)
                .ForeColor = cColorF(Action.ACTION_FERIE)
            Else
                ' Equal halves use that action, or the weekday base when both are NO_ACTION. When
                ' they differ, a NO_ACTION half yields to the other, and two real actions show the
                ' mixed colour.
                If mTypeM = mTypeA Then
                    If mTypeM = Action.ACTION_NO_ACTION Then
                        .BackColor = cColorB(iMainType)
                        .ForeColor = cColorF(iMainType)
                    Else
                        .BackColor = cColorB(mTypeM)
                        .ForeColor = cColorF(mTypeM)
                    End If
                Else
                    If mTypeM = Action.ACTION_NO_ACTION Then
                        .BackColor = cColorB(mTypeA)
                        .ForeColor = cColorF(mTypeA)
                    Else
                        If mTypeA = Action.ACTION_NO_ACTION Then
                            .BackColor = cColorB(mTypeM)
                            .ForeColor = cColorF(mTypeM)
                        Else
                            .BackColor = cColorB(Action.ACTION_MIXTE)
                            .ForeColor = cColorF(Action.ACTION_MIXTE)
                        End If
                    End If

                End If
            End If


            ' Non-breaking spaces keep the padding from collapsing. For example, day 5 becomes "5"
            ' plus one no-break space.
            sTopLine = mDayNr.ToString.PadRight(2, cEspaceInsecable)

            ' The top line ends with one more no-break space, then the holiday letter or a space,
            ' then CRLF, so the codes always sit on the second line.
            sTopLine = sTopLine & cEspaceInsecable & _
            IIf(mFerie, cAction1Letter(Action.ACTION_FERIE), cEspaceInsecable).ToString & vbCrLf

            ' Layout 2 means the same code and no report: the two-letter code. Layout 1 means the
            ' same code and the same report: one letter plus the report. Layout 0 means anything
            ' else: lowercase morning letter, both reports, then lowercase afternoon letter.
            If mTypeM = mTypeA Then
                If mReportM = mReportA Then
                    ' IIf evaluates both branches and returns Object, which is narrowed to Integer
                    ' here.
                    iLayout = IIf(mReportM = cKeyACTION_PERIOD_SAME, 2, 1)
                Else
                    iLayout = 0
                End If
            Else
                iLayout = 0
            End If

            Select Case iLayout
                Case 2
                    .Text = sTopLine & cEspaceInsecable & sAction2Letters(mTypeM)
                Case 1
                    .Text = sTopLine & cEspaceInsecable & cAction1Letter(mTypeM) & mReportM
                Case 0
                    .Text = sTopLine & cAction1Letter(mTypeM).ToString.ToLower & mReportM & mReportA & cAction1Letter(mTypeA).ToString.ToLower
            End Select

            ' Short texts are padded to eight characters so every cell keeps the same text width.
            .Text = .Text.PadRight(8, cEspaceInsecable)

            ' The current day gets a label two pixels smaller and shifted one more pixel, so one
            ' extra pixel of panel colour shows on each side as a frame.
            If bCurrentDay Then
                .Height = 28
                .Width = 28
                .Top = 2
                .Left = 2
                ' If label and frame share a colour the frame would vanish, so the panel colour is
                ' inverted in its low 24 bits, keeping alpha; white FFFFFFFF becomes FF000000.
                If .BackColor.ToArgb = .Parent.BackColor.ToArgb Then .Parent.BackColor = Color.FromArgb(.Parent.BackColor.ToArgb Xor &HFFFFFF)
            Else
                .Height = 30
                .Width = 30
                .Top = 1
                .Left = 1
            End If


        End With

    End Sub

    ''' <summary>
    ''' Splits the panel into quadrants at half width and height, and points exactly on a midline
    ''' count as left or top. With Width 32, X=16 and Y=17 give TYPE_BOTTOM_LEFT. It also flashes
    ''' the label as visual feedback.
    ''' </summary>
    Private Function GetClickType() As eDayType

        If ptMousePostion.X <= Me.Width / 2 Then
            GetClickType = eDayType.TYPE_BOTTOM_LEFT
        Else
            GetClickType = eDayType.TYPE_BOTTOM_RIGHT
        End If

        If ptMousePostion.Y <= Me.Height / 2 Then
            If GetClickType = eDayType.TYPE_BOTTOM_LEFT Then
                GetClickType = eDayType.TYPE_TOP_LEFT
            Else
                GetClickType = eDayType.TYPE_TOP_RIGHT
            End If
        End If

        Dim LabelDay As Label
        Dim cSavedBack As Color, cSavedFore As Color

        LabelDay = CType(Me.Controls(0), Label)
        cSavedBack = LabelDay.BackColor
        cSavedFore = LabelDay.ForeColor

        ' XOR with &HFFFFFF flips RGB but leaves the alpha byte, giving the inverse colour at the
        ' same opacity.
        LabelDay.BackColor = Color.FromArgb((&HFFFFFF Xor cSavedBack.ToArgb))
        LabelDay.ForeColor = Color.FromArgb((&HFFFFFF Xor cSavedFore.ToArgb))

        ' Repainting synchronously eleven times keeps the inverted colours on screen for a moment
        ' before they are restored.
        For iRetry As Integer = 0 To 10
            LabelDay.Refresh()
        Next

        LabelDay.BackColor = cSavedBack
        LabelDay.ForeColor = cSavedFore
    End Function

    ''' <summary>
    ''' The double-click flag is stored in bMouseHol2 before the event is raised, so handlers of
    ''' MonthDayClick can read it.
    ''' </summary>
    Private Sub RaiseMonthDayClick(ByVal sender As Object, ByVal bDoubleClick As Boolean)
        Dim TypeClick As eDayType
        TypeClick = GetClickType()
        bMouseHol2 = bDoubleClick
        RaiseEvent MonthDayClick(Me, TypeClick)
    End Sub

    ''' <summary>
    ''' Tick comes only when no second click arrived within the double-click time, so it reports a
    ''' single click; disabling first stops repeats.
    ''' </summary>
    Private Sub TimerHandler(ByVal sender As Object, ByVal e As EventArgs) Handles eTimer.Tick
        eTimer.Enabled = False
        RaiseMonthDayClick(Me, False)
    End Sub

    ''' <summary>
    ''' A first Click arms the timer; a second Click while it runs cancels it and reports a double
    ''' click. Either way MonthDayClick fires once per gesture.
    ''' </summary>
    Private Sub ClickHandler(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Click
        With eTimer
            If Not .Enabled Then
                .Interval = SystemInformation.DoubleClickTime
                .Enabled = True
            Else
                .Enabled = False
                RaiseMonthDayClick(Me, True)
            End If
        End With
    End Sub

    'fired when the contextmenu pops up
    'and fires a TapAndHold event
    Private Sub TapAndHoldHandler(ByVal sender As Object, ByVal e As EventArgs) Handles cmTapAndHold.Popup
        RaiseEvent TapAndHold(Me)
    End Sub

    Private Sub MonthDayIndex_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        ptMousePostion = New Point(e.X, e.Y)
    End Sub

End Class
