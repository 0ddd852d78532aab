' Provides the options screen for editing the settings of each action type, which are held in
' per-type arrays indexed by the Action value. Loading builds the type list from iAction2Header.
' The paint handler then sizes the panel and, through AdjustScreenLayout, calls
' cboAction_SelectedIndexChanged, which copies the chosen type's values into the controls and
' decides which of them are visible. Edits go back into the arrays when a control loses focus or
' its selection changes, and the check-box handlers move focus to cboAction so that the LostFocus
' save runs. modAction.eCurrentActionType is the shared pointer the handlers write through, and on
' screens under 320 pixels high only the top or the bottom half of the panel is shown at a time.
Imports GarroNo.modAction
Imports GarroNo.modData
Imports GarroNo.modSystem
Imports InTheHand.Windows.Forms
Imports System.ComponentModel

Public Class frmTypes

    ''' <summary>
    ''' While True, cboAction_SelectedIndexChanged does nothing, so selecting the first entry during
    ''' Load does not fill the fields before the layout flags are known.
    ''' </summary>
    Dim bInitializing As Boolean = True
    ''' <summary>
    ''' Which half of the panel is shown: both True when the screen is at least 320 pixels high,
    ''' exactly one True otherwise; the label row and the Used check box depend on them.
    ''' </summary>
    Dim bShowTop, bShowBottom As Boolean
    ''' <summary>
    ''' Visibility flags recomputed on each type change from the exclusion lists; pnlBack_Click
    ''' reuses bColorFVisible to decide where a chosen background is previewed.
    ''' </summary>
    Dim bCatVisible, bColorFVisible, bColorBVisible, bHeaderVisible, bSensitivityVisible, bPeriodVisible As Boolean
    Dim bBalancesVisible, bPostponeVisible, bAsWorkedVisible, bDeductionVisible As Boolean
    '-------------------------------------------------------------------------------------------
    Dim eCboActionType(27) As Action
    ''' <summary>
    ''' Bounds every IndexOf over eCboActionType so stale slots past the list are never matched.
    ''' </summary>
    Dim iCboActionTypeCount As Integer
    '-------------------------------------------------------------------------------------------
    Private Sub frmTypes_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' The list must exist before the current type is looked up in eCboActionType below.
        InitLabelsList()

        With cboStartPeriod.Items
            .Clear()
            .Add("(Pas de période)")
            ' Index 0 means no period, so month n sits at index n, matching the value stored in
            ' iActionPeriodStartMonth.
            For i As Integer = 1 To 12
                .Add(MonthName(i))
            Next
        End With
        ' IndexOf gives -1 when the current type is not listed, and the first type is then shown.
        cboAction.SelectedIndex = Math.Max(0, Array.IndexOf(eCboActionType, modAction.eCurrentActionType, 0, iCboActionTypeCount))
        ' Clearing the flag before the paint call lets it reach cboAction_SelectedIndexChanged,
        ' which then fills every field once bShowTop and bShowBottom are set.
        bInitializing = False
        modCommon.InitContextMenuCCC(Me, InputPanel1)
        frmTypes_Paint(sender, Nothing)

        ' Focus on 1st control.
        cboAction.Focus()
    End Sub
    '-------------------------------------------------------------------------------------------
    Private Sub miDefault_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miDefault.Click
        ' OnLoad raises Load again, so the list, the month names and the fields are rebuilt from
        ' the reset values.
        ResetDefault(iLoadConfig.LOAD_CONFIG_TYPES)
        OnLoad(e)
    End Sub
    '-------------------------------------------------------------------------------------------
    Private Sub miReload_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miReload.Click
        ' A complete configuration file is written first when none exists, so the partial read has
        ' a file to read.
        If Not (IO.File.Exists(sConfigIniFile)) Then
            WriteConfigAll("")
        End If
        ReadConfigPart(sConfigIniFile, iLoadConfig.LOAD_CONFIG_TYPES)
        OnLoad(e)
    End Sub
    '-------------------------------------------------------------------------------------------
    Private Sub miHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miHelp.Click
        CallHelp("Help\HelpMenuOptionsTypes.html#MenuOptionsTypes")
    End Sub
    '-------------------------------------------------------------------------------------------
    ' Action Type
    '-------------------------------------------------------------------------------------------
    Private Sub cboAction_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboAction.SelectedIndexChanged
        ' Initialize fields if they are visible.
        If Not bInitializing Then
            ' The combo index is translated through eCboActionType because the list order follows
            ' iAction2Header, not the Action values.
            modAction.eCurrentActionType = eCboActionType(cboAction.SelectedIndex)
            txtNewLabel.Text = sActionLabel(modAction.eCurrentActionType)
            ' False when the section is not visible.
            bCatVisible = (Array.IndexOf(eNoCategory, modAction.eCurrentActionType, 0, COUNT_NO_CATEGORY) = -1)    ' Not Category is Period etc... so No Comment.
            ' Each IndexOf here and on the line above searches only the first COUNT_NO_ entries of
            ' its list. Entries added to a list beyond its count are ignored.
            bColorFVisible = (Array.IndexOf(eNoColorF, modAction.eCurrentActionType, 0, COUNT_NO_COLOR_F) = -1)       ' No colors for Period dates etc.
            bColorBVisible = (Array.IndexOf(eNoColorB, modAction.eCurrentActionType, 0, COUNT_NO_COLOR_B) = -1)       ' No colors for Period dates etc.
            bHeaderVisible = (Array.IndexOf(eNoHeader, modAction.eCurrentActionType, 0, COUNT_NO_HEADER) = -1)
            bAsWorkedVisible = (Array.IndexOf(eNoAsWorked, modAction.eCurrentActionType, 0, COUNT_NO_AS_WORKED) = -1)
            bDeductionVisible = (Array.IndexOf(eNoDeduction, modAction.eCurrentActionType, 0, COUNT_NO_DEDUCTION) = -1)
            ' Sensitivity and busy status follow the category exclusion list, and the balances
            ' flag below follows the period list.
            bSensitivityVisible = (Array.IndexOf(eNoCategory, modAction.eCurrentActionType, 0, COUNT_NO_CATEGORY) = -1)
            bPeriodVisible = (Array.IndexOf(eNoPeriod, modAction.eCurrentActionType, 0, COUNT_NO_PERIOD) = -1)
            bBalancesVisible = (Array.IndexOf(eNoPeriod, modAction.eCurrentActionType, 0, COUNT_NO_PERIOD) = -1)
            bPostponeVisible = (Array.IndexOf(eNoReport, modAction.eCurrentActionType, 0, COUNT_NO_REPORT) = -1)
            ' Category = Action group.
            butInitCategory.Visible = bCatVisible
            txtCategory.Visible = bCatVisible
            txtCategory.Text = sActionCat(modAction.eCurrentActionType)
            ' (Not Done for an All Day event)
            butDefaultLabel.Visible = bCatVisible And bShowTop
            txtLabel.Visible = bCatVisible And bShowTop
            txtLabel.Text = sApptLabel(modAction.eCurrentActionType)  ' Appointment label with date and time.
            ' bActionGetActionLabel True means the default label is used, so the box is disabled;
            ' butDefaultLabel toggles it.
            txtLabel.Enabled = Not (bActionGetActionLabel(modAction.eCurrentActionType))
            lblHeader.Visible = bHeaderVisible
            txtHeader.Visible = bHeaderVisible
            txtHeader.Text = sActionHeader(modAction.eCurrentActionType)
            ' 1 letter.
            lbl1Letter.Visible = bHeaderVisible
            txt1Letter.Visible = bHeaderVisible
            txt1Letter.Text = cAction1Letter(modAction.eCurrentActionType)
            '2 letters.
            lbl2Letters.Visible = bHeaderVisible
            txt2letters.Visible = bHeaderVisible
            txt2letters.Text = sAction2Letters(modAction.eCurrentActionType)
            ' Private/Public/Confidential
            lblSensitivity.Visible = bSensitivityVisible
            cboSensitivity.Visible = bSensitivityVisible
            ' Assigning SelectedIndex or Checked here raises the matching change handlers, which
            ' write the value back into the arrays or move focus.
            cboSensitivity.SelectedIndex = iActionSensitivity(modAction.eCurrentActionType)
            ' Free/Busy status
            lblBusyStatus.Visible = bSensitivityVisible
            cboBusyStatus.Visible = bSensitivityVisible
            cboBusyStatus.SelectedIndex = iActionBusyStatus(modAction.eCurrentActionType)
            ' Period start month
            lblStartPeriod.Visible = bPeriodVisible
            cboStartPeriod.Visible = bPeriodVisible
            ' Setting an index from 0 to 12 raises cboStartPeriod_SelectedIndexChanged only if it
            ' differs from the previous index; the explicit call at the end covers the unchanged
            ' case.
            cboStartPeriod.SelectedIndex = iActionPeriodStartMonth(modAction.eCurrentActionType)
            ' Postpone allowed.
            lblPostponeAllowed.Visible = bPostponeVisible
            chkPostponeAllowed.Visible = bPostponeVisible
            ' Checking this box raises chkPostponeAllowed_CheckStateChanged, which clears
            ' chkAsWorked and stores False for it before the next lines read bActionAsWorked, so a
            ' type never shows both checked.
            chkPostponeAllowed.Checked = bActionPostpone(modAction.eCurrentActionType)
            lblAsWorked.Visible = bAsWorkedVisible
            chkAsWorked.Visible = bAsWorkedVisible
            chkAsWorked.Checked = bActionAsWorked(modAction.eCurrentActionType)
            lblDeduction.Visible = bDeductionVisible
            chkDeduction.Visible = bDeductionVisible
            chkDeduction.Checked = bActionDeduction(modAction.eCurrentActionType)
            ' Balances Management.
            lblBalances.Visible = bBalancesVisible
            chkBalances.Visible = bBalancesVisible
            chkBalances.Checked = bActionBalances(modAction.eCurrentActionType)
            ' Used and displayed.
            lblActionUsed.Visible = bShowBottom
            chkActionUsed.Visible = bShowBottom
            ' A positive entry in iAction2Header marks a type in use; a negative one marks it
            ' disabled.
            chkActionUsed.Checked = iAction2Header(modAction.eCurrentActionType) > 0
            ' Back / Fore colors (used in the list).
            pnlBack.Visible = bColorBVisible
            lblBackground.Visible = bColorBVisible
            pnlFore.Visible = bColorFVisible
            lblForeground.Visible = bColorFVisible
            ' Color display
            Dim boxcolor As Boolean = bColorBVisible Or bColorFVisible
            picLabelDay.Visible = boxcolor
            pnlDay.Visible = boxcolor
            lblDay.Visible = boxcolor
            ' Picture in Outlook 1 letter, back/fore colors.
            lblBack.BackColor = cColorB(modAction.eCurrentActionType)
            ' When the foreground is hidden, White is shown in its place.
            lblFore.BackColor = CType(IIf(bColorFVisible, cColorF(modAction.eCurrentActionType), Color.White), Color)
            ' With a foreground, the day preview shows the type's letter in its colors inside a
            ' black frame; with only a background, the letter is blanked and the frame takes the
            ' background color, the same split that pnlBack_Click follows.
            If bColorFVisible Then
                lblColors.Visible = True
                lblDay.ForeColor = lblFore.BackColor
                lblDay.BackColor = lblBack.BackColor
                lblDay.Text = cAction1Letter(modAction.eCurrentActionType)
                pnlDay.BackColor = Color.Black
            ElseIf bColorBVisible Then
                lblColors.Visible = True
                lblDay.ForeColor = Color.White
                lblDay.BackColor = Color.White
                lblDay.Text = ""
                pnlDay.BackColor = lblBack.BackColor
            Else
                lblColors.Visible = False
            End If

            ' Re-applies the postpone enabling for the shown period, since assigning an unchanged
            ' SelectedIndex raises no event.
            cboStartPeriod_SelectedIndexChanged(sender, e)
        End If
    End Sub
    '-------------------------------------------------------------------------------------------
    ' Category - ActionGroup. Is used to sort actions by category in DayView (subs). No need to select a category, always done here.
    '-------------------------------------------------------------------------------------------
    Private Sub butInitCategory_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butInitCategory.Click
        ' Resets the category to the type's label and saves it directly, because focus is given
        ' back to the box afterwards and no LostFocus fires yet.
        txtCategory.Text = sActionLabel(modAction.eCurrentActionType)
        txtCategory_LostFocus(sender, e)
        txtCategory.Focus()
    End Sub
    '-------------------------------------------------------------------------------------------
    Private Sub txtCategory_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCategory.LostFocus
        ' Category edits are stored only when focus leaves the box.
        sActionCat(modAction.eCurrentActionType) = txtCategory.Text
    End Sub
    '-------------------------------------------------------------------------------------------
    ' Appointment Label.
    '-------------------------------------------------------------------------------------------
    Private Sub txtLabel_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLabel.LostFocus
        sApptLabel(modAction.eCurrentActionType) = txtLabel.Text
    End Sub
    '-------------------------------------------------------------------------------------------
    Private Sub butDefaultLabel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butDefaultLabel.Click
        ' Toggle between the default label and a custom label.
        txtLabel.Enabled = Not (txtLabel.Enabled)
        ' The stored flag is the inverse of Enabled: True means the default label is used.
        bActionGetActionLabel(modAction.eCurrentActionType) = Not (txtLabel.Enabled)
        If txtLabel.Enabled Then
            txtLabel.Focus()
        Else
            cboAction.Focus()
        End If
    End Sub
    '-------------------------------------------------------------------------------------------
    ' Header (referring to a parent).
    '-------------------------------------------------------------------------------------------
    Private Sub txtHeader_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtHeader.LostFocus
        sActionHeader(modAction.eCurrentActionType) = txtHeader.Text
    End Sub
    '-------------------------------------------------------------------------------------------
    Private Sub txt1Letter_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt1Letter.TextChanged
        With txt1Letter
            ' Rewriting Text resets the caret, so it is moved back to the end; lblDay previews the
            ' letter as it is typed.
            .Text = .Text.ToUpper
            .SelectionStart = .TextLength
            lblDay.Text = .Text
        End With
    End Sub
    '-------------------------------------------------------------------------------------------
    Private Sub txt1Letter_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt1Letter.LostFocus
        ' CChar keeps only the first character of the text.
        cAction1Letter(modAction.eCurrentActionType) = CChar(txt1Letter.Text)
    End Sub
    '-------------------------------------------------------------------------------------------
    Private Sub txt2Letters_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt2letters.LostFocus
        sAction2Letters(modAction.eCurrentActionType) = txt2letters.Text
    End Sub
    '-------------------------------------------------------------------------------------------
    ' Sensitivity.
    '-------------------------------------------------------------------------------------------
    Private Sub cboSensitivity_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSensitivity.SelectedIndexChanged
        ' The combo index itself is stored, so the item order of cboSensitivity defines the stored
        ' codes.
        iActionSensitivity(modAction.eCurrentActionType) = cboSensitivity.SelectedIndex
    End Sub
    '-------------------------------------------------------------------------------------------
    ' Busy Status
    '-------------------------------------------------------------------------------------------
    Private Sub cboBusyStatus_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBusyStatus.SelectedIndexChanged
        ' As with sensitivity, the item order of cboBusyStatus defines the stored codes.
        iActionBusyStatus(modAction.eCurrentActionType) = cboBusyStatus.SelectedIndex
    End Sub
    '-------------------------------------------------------------------------------------------
    ' Starting period
    '-------------------------------------------------------------------------------------------
    Private Sub cboStartPeriod_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboStartPeriod.SelectedIndexChanged
        ' Index 0 is the "(Pas de période)" entry.
        Dim bHasPeriod As Boolean = (cboStartPeriod.SelectedIndex <> 0)
        ' Disable Postpone if Start Period is disabled.
        lblPostponeAllowed.Enabled = bHasPeriod
        chkPostponeAllowed.Enabled = bHasPeriod
        ' A type without a period cannot allow postponing; the cleared state is saved at once
        ' because the box may never get focus.
        If bHasPeriod = False Then
            chkPostponeAllowed.Checked = False
            chkPostponeAllowed_LostFocus(sender, e)
        End If
        ' Stores 0 for no period, or 1 to 12 for the starting month.
        iActionPeriodStartMonth(modAction.eCurrentActionType) = cboStartPeriod.SelectedIndex
    End Sub
    '-------------------------------------------------------------------------------------------
    Private Sub chkPostponeAllowed_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkPostponeAllowed.LostFocus
        bActionPostpone(modAction.eCurrentActionType) = chkPostponeAllowed.Checked
    End Sub
    '-------------------------------------------------------------------------------------------
    Private Sub chkPostponeAllowed_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkPostponeAllowed.CheckStateChanged
        With chkAsWorked
            ' Postpone and counted-as-worked exclude each other; the cleared box is saved directly
            ' because it is not the one losing focus.
            If chkPostponeAllowed.Checked Then
                .Checked = False
                chkAsWorked_LostFocus(sender, e)
            End If
        End With
        ' Moving focus away raises this box's LostFocus, which stores its new state.
        cboAction.Focus()
    End Sub
    '-------------------------------------------------------------------------------------------
    Private Sub chkDeduction_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDeduction.CheckStateChanged
        ' Moving focus away raises chkDeduction_LostFocus, which stores the new state.
        cboAction.Focus()
    End Sub
    '-------------------------------------------------------------------------------------------
    Private Sub chkDeduction_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDeduction.LostFocus
        bActionDeduction(modAction.eCurrentActionType) = chkDeduction.Checked
    End Sub
    '-------------------------------------------------------------------------------------------
    Private Function SetColor(ByVal lbl As Label) As Color
        ' The dialog opens on the label's current color; on cancel that color is returned
        ' unchanged, so callers can assign the result without checking.
        Dim ColorDialog1 As New InTheHand.Windows.Forms.ColorDialog
        With ColorDialog1
            .Color = lbl.BackColor
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                lbl.BackColor = .Color
                Return .Color
            Else
                Return lbl.BackColor
            End If
        End With
    End Function
    '------------------------------------------------------
    Private Sub pnlBack_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlBack.Click, lblBack.Click
        ' Follows the preview layout: the letter's background when a foreground is shown, the
        ' frame otherwise.
        If bColorFVisible Then
            lblDay.BackColor = SetColor(lblBack)
        Else
            pnlDay.BackColor = SetColor(lblBack)
        End If
        ' Reads back from lblBack, which SetColor has either updated or left as it was.
        cColorB(modAction.eCurrentActionType) = lblBack.BackColor
        cboAction.Focus()
    End Sub
    '------------------------------------------------------
    Private Sub pnlFore_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlFore.Click, lblFore.Click
        lblDay.ForeColor = SetColor(lblFore)
        cColorF(modAction.eCurrentActionType) = lblFore.BackColor
        cboAction.Focus()
    End Sub
    '-------------------------------------------------------------------------------------------
    ' Modified Label
    '-------------------------------------------------------------------------------------------
    Private Sub butNewLabel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butNewLabel.Click
        ' The list text contains the label, so the list is rebuilt and the same type is
        ' reselected, which reloads the fields.
        sActionLabel(modAction.eCurrentActionType) = txtNewLabel.Text
        InitLabelsList()
        cboAction.SelectedIndex = Array.IndexOf(eCboActionType, modAction.eCurrentActionType, 0, iCboActionTypeCount)
    End Sub
    '-------------------------------------------------------------------------------------------
    Private Sub InitLabelsList()
        ' Build the list of action to keep their original ranking (alphabetic order).
        Dim eCurrentType As Action
        Dim iIndex As Integer
        Dim iValue As Integer
        ' Entry 0 is not listed; its value is the threshold at and above which ranks are shifted
        ' down by one.
        Dim iFirstRecord As Integer = iAction2Header(0)
        With cboAction.Items
            .Clear() ' Clean existing items to be able to reinit.
            iCboActionTypeCount = 0
            ' (1) Visible Actions, sorted alphabetically according to the previous sort, not the visual one.
            For iIndex = 1 To 27
                iValue = iAction2Header(iIndex)
                If iValue > 0 Then
                    ' Do not take into account disabled Actions.
                    If iValue >= iFirstRecord Then
                        iValue -= 1 ' for the 1st index to be 0.
                    End If
                    eCboActionType(iValue - 1) = CType(iIndex, Action)
                    iCboActionTypeCount += 1
                End If
            Next
            ' (2) Reserved/Disabled Actions.
            For iIndex = 1 To 27
                iValue = iAction2Header(iIndex)
                If iValue < 0 Then
                    If -iValue >= iFirstRecord Then
                        iValue += 1 ' for the 1st index to be 0.
                    End If
                    eCboActionType(-iValue - 1) = CType(iIndex, Action)
                    iCboActionTypeCount += 1
                End If
            Next
            ' (3) Fill the list.
            For iIndex = 0 To iCboActionTypeCount - 1
                eCurrentType = eCboActionType(iIndex)
                .Add(CStr(cKeyAction1Letter(eCurrentType)) + ": " + sActionLabel(eCurrentType))
            Next
        End With
    End Sub
    '-------------------------------------------------------------------------------------------
    ' Counted as worked.
    '-------------------------------------------------------------------------------------------
    Private Sub chkAsWorked_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAsWorked.LostFocus
        bActionAsWorked(modAction.eCurrentActionType) = chkAsWorked.Checked
    End Sub
    '-------------------------------------------------------------------------------------------
    Private Sub chkAsWorked_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAsWorked.CheckStateChanged
        With chkPostponeAllowed   ' Mutually exclusive.
            ' Checking this box clears postpone and saves that at once, and the deduction caption
            ' switches between adding to and deducting from the days to work.
            If chkAsWorked.Checked Then
                .Checked = False
                chkPostponeAllowed_LostFocus(sender, e)
                lblDeduction.Text = "Ajouté aux"
            Else
                lblDeduction.Text = "Déduit des"
            End If
            lblDeduction.Text &= " jours à travailler"
            ' Postpone stays enabled only when a period is chosen and the type is not counted as
            ' worked.
            .Enabled = (cboStartPeriod.SelectedIndex <> 0) And chkAsWorked.Checked = False
        End With
        cboAction.Focus()
    End Sub
    '-------------------------------------------------------------------------------------------
    Private Sub chkBalances_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkBalances.CheckStateChanged
        ' Balances are saved on every check change, not on LostFocus.
        bActionBalances(modAction.eCurrentActionType) = chkBalances.Checked
    End Sub
    '-------------------------------------------------------------------------------------------
    Private Sub chkActionUsed_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkActionUsed.LostFocus
        ' The sign of the type's entry marks it used or disabled; when the box disagrees, the sign
        ' is flipped (5 becomes -5 on unchecking) and MakeHeader2Action is called.
        Dim iValue As Integer = iAction2Header(modAction.eCurrentActionType)
        If (chkActionUsed.Checked And iValue < 0) Or (Not (chkActionUsed.Checked) And iValue >= 0) Then
            iAction2Header(modAction.eCurrentActionType) = -iValue
            MakeHeader2Action()
        End If
    End Sub
    '-------------------------------------------------------------------------------------------
    Private Sub chkActionUsed_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkActionUsed.CheckStateChanged
        ' Moves focus so chkActionUsed_LostFocus runs and applies the change.
        cboAction.Focus()
    End Sub
    '-------------------------------------------------------------------------------------------
    Private Sub frmTypes_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Check that there is at least one action selected.
        Dim i As Integer
        Dim bSelected As Boolean = False
        ' Closing is cancelled unless some selectable type has a non-negative entry, that is, is
        ' in use.
        For Each ActionType As Action In eActionSelectable
            i = CInt(ActionType)
            If iAction2Header(i) >= 0 Then
                bSelected = True
                Exit For
            End If
        Next
        If Not (bSelected) Then
            MsgBox("Vous devez sélectionner" + vbCrLf + "au moins un type d'absence" + vbCrLf + "comme Utilisé & Affiché", MsgBoxStyle.Exclamation, "Types")
            e.Cancel = True
        End If
    End Sub
    '-------------------------------------------------------------------------------------------
    Private Sub frmTypes_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ' The screen size is read on every paint, so the layout follows a change of orientation;
        ' each paint also reruns AdjustScreenLayout and so reloads the fields from the arrays.
        iScreenWidth = Screen.PrimaryScreen.Bounds.Width
        iScreenHeight = Screen.PrimaryScreen.Bounds.Height
        pnlForm.Width = iScreenWidth
        ' At 320 pixels or more both halves fit, and the panel takes the screen height less two
        ' 26-pixel bands.
        If iScreenHeight >= 320 Then
            btnScroll.Visible = False
            bShowTop = True
            bShowBottom = True
            pnlForm.Top = 0
            pnlForm.Height = iScreenHeight - 26 - 26
            pnlForm.ContextMenu = Nothing
        Else
            ' On a short screen a 3-pixel strip at the right edge switches halves, and the panel
            ' gets the cmLandscape menu.
            With btnScroll
                .Visible = True
                .Top = 0
                .Height = iScreenHeight + 26 + 4
                .Width = 3
                .Left = pnlForm.Width - .Width
            End With
            ' The top half comes first; the half that the strip chose stays on later paints.
            If bShowTop = bShowBottom Then
                bShowTop = True
                bShowBottom = False
            End If
            pnlForm.ContextMenu = cmLandscape
        End If
        AdjustScreenLayout(sender, e)
    End Sub
    '-------------------------------------------------------------------------------------------
    Private Sub AdjustScreenLayout(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim iBottom As Integer
        ' The panel is moved or resized here only when a single half is shown.
        If Not (bShowTop And bShowBottom) Then
            pnlForm.SuspendLayout()
            If bShowBottom Then
                With lblActionUsed
                    ' For the bottom half the panel ends 4 pixels below lblActionUsed and is
                    ' raised so that end meets the usable bottom: with Top 200, Height 20 and a
                    ' 240-pixel screen, iBottom is 224 and the panel Top is -36.
                    iBottom = .Top + .Height + 4
                    pnlForm.Top = iScreenHeight - 26 - 26 - iBottom
                    pnlForm.Height = iBottom
                End With
            Else
                pnlForm.Top = 0
                pnlForm.Height = iScreenHeight - 26 - 26
            End If
            pnlForm.ResumeLayout()
        End If

        If bShowTop Then
            cboAction.Top = 2
        Else
            ' With only the bottom half visible, the type selector is moved onto the header row
            ' and raised above it so it stays on screen.
            cboAction.Top = txtHeader.Top
            cboAction.BringToFront()
        End If

        ' Refreshes field visibility, which depends on bShowTop and bShowBottom.
        cboAction_SelectedIndexChanged(sender, e)
        cboAction.Focus()
    End Sub
    '--------------------------------------------------------------------------------
    Private Sub btnScroll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnScroll.Click, miScroll.Click
        ' Scroll Bar context menu.
        bShowBottom = bShowTop
        bShowTop = Not (bShowTop)
        AdjustScreenLayout(sender, e)
    End Sub
End Class
