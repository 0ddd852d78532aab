Imports Microsoft.WindowsCE.Forms
Imports System.IO
Imports System.Text

Module modCommon

    ''' <summary>
    ''' Built with useUserOverride True, so user changes to the device's French regional settings
    ''' apply through this provider.
    ''' </summary>
    Public FrenchCultureInfo As IFormatProvider = New System.Globalization.CultureInfo("fr-FR", True)

    ''' <summary>
    ''' Read once, when the module is first used, so a later change of regional settings is not
    ''' picked up. CChar keeps only the first character of the separator.
    ''' </summary>
    Public NumberDecimalSeparator As Char = CChar(System.Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator)

    Public cbClipboard As New Clipboard
    Public cmContextMenuCCC As New ContextMenu
    Private oCurrentTextBox As TextBox
    Private ipnInputPanel As InputPanel

    Public Function GetCFVersionText() As String
        ' Informe sur la version de CF
        Dim sCFVersion As String

        sCFVersion = Environment.Version.ToString

        ' The first nine characters are major.minor.build plus the dot, so any revision matches.
        ' An unlisted build falls through to the full version string.
        Select Case Left(sCFVersion, 9)

            Case "1.0.2268."
                ' - 1.0.2268.x RTM
                GetCFVersionText = "1.0 RTM"

            Case "1.0.3111."
                ' - 1.0.3111.x SP1
                GetCFVersionText = "1.0 SP1"

            Case "1.0.3316."
                ' - 1.0.3316.x SP2
                GetCFVersionText = "1.0 SP2"

            Case "1.0.4292."
                ' - 1.0.4292.x SP3
                GetCFVersionText = "1.0 SP3"

            Case "2.0.5238."
                ' - 2.0.5238.x NetCFv2 Beta1
                GetCFVersionText = "2.0"

            Case "2.0.6129."
                '- 2.0.6129.x NetCFv2 SP1
                GetCFVersionText = "2.0 SP1"

            Case "2.0.7045."
                '- 2.0.7045.x NetCFv2 SP2
                GetCFVersionText = "2.0 SP2"

            Case "3.5.7283."
                '- 3.5.7283.x NetCFv3.5
                GetCFVersionText = "3.5"

            Case Else
                GetCFVersionText = sCFVersion

        End Select

        ' The prefix is added on every path, including the unlisted-version fallback.
        GetCFVersionText = "CF " & GetCFVersionText

    End Function

    Public Function GetOSVersionText() As String

        Dim sOsVersion As String

        ' Stays empty if anything below throws, because the Catch discards the error. Ex: a
        ' version with no dot after its last space makes Substring get a length of -1.
        GetOSVersionText = ""


        Try

            sOsVersion = Environment.OSVersion.ToString
            ' Ex: Microsoft Windows CE 5.1.21043

            sOsVersion = sOsVersion.Substring(sOsVersion.LastIndexOf(" "c) + 1)
            ' Ex: 5.1.21043

            sOsVersion = sOsVersion.Substring(0, sOsVersion.LastIndexOf("."))
            ' Ex: 5.1

            Select Case sOsVersion.Chars(0)

                Case "3"c, "4"c

                    ' An unlisted 3.x or 4.x version leaves just "PPC " with its trailing space. A
                    ' major digit other than 3, 4 or 5 returns an empty string.
                    GetOSVersionText = "PPC "

                    Select Case sOsVersion

                        Case "3.0"
                            GetOSVersionText &= "2000-2002"

                        Case "4.20"
                            GetOSVersionText &= "2003"

                        Case "4.21"
                            GetOSVersionText &= "2003 SE"

                    End Select

                Case "5"c

                    GetOSVersionText = "WM "

                    Select Case sOsVersion

                        Case "5.1"
                            GetOSVersionText &= "5"

                        Case "5.2"
                            GetOSVersionText &= "6"

                            ' Takes the last five characters of the full OS string, so the build
                            ' is assumed to have five digits. At equal length the text comparison
                            ' below orders builds like numbers. Ex: build 20757 gives 6.1, and
                            ' 21043 or above gives 6.5.
                            Dim sBuild As String = Right(Environment.OSVersion.ToString, 5)

                            If sBuild < "19000" Then
                                GetOSVersionText &= ".0"
                            ElseIf sBuild < "21043" Then
                                GetOSVersionText &= ".1"
                            Else
                                GetOSVersionText &= ".5"
                            End If

                    End Select

            End Select

        Catch ex As Exception

        End Try

    End Function

    Public Sub WriteTrace(ByVal sMsg As String, Optional ByVal bMsgBox As Boolean = True)

        ' The file is opened in append mode and closed on every call. The file name is
        ' concatenated directly, so sMyDocsPath must end with a backslash. Encoding.Default is the
        ' device's ANSI code page.
        Dim swLogFileWriter As New StreamWriter(sMyDocsPath & sLogFileName, True, Encoding.Default)

        With swLogFileWriter

            ' An empty message writes a session header with date, version and OS details instead
            ' of an entry, and never shows a box.
            If sMsg = "" Then

                .WriteLine(vbCrLf & "========== " & Now.ToString("u") & " v" & oVersion.ToString & vbCrLf & Environment.OSVersion.ToString & " (" & GetOSVersionText & ")" & vbCrLf & sModeText)

            Else

                ' A non-zero Length counts as True. The input line is attached to one message only
                ' and then cleared.
                If sInputLineError.Length Then
                    sMsg = sMsg & vbCrLf & "Input: " & sInputLineError
                    sInputLineError = ""
                End If

                .WriteLine("---" & Now.ToString("T") & ": " & sMsg)

                If bMsgBox Then MsgBox(sMsg & vbCrLf & vbCrLf & sVersionWritten)

            End If

            .Close()

        End With

    End Sub

    ''' <summary>
    ''' Item order is fixed as Cut, Copy, Paste at positions 0, 1 and 2, and cmCCC_Popup relies on
    ''' it. Each call appends three more items and another Popup handler.
    ''' </summary>
    Public Sub CreateContextMenuCCC()

        With cmContextMenuCCC

            With .MenuItems

                Dim miCut As New MenuItem

                With miCut
                    .Text = "Couper"
                    AddHandler miCut.Click, AddressOf Cut_Click
                End With

                .Add(miCut)

                Dim miCopy As New MenuItem

                With miCopy
                    .Text = "Copier"
                    AddHandler miCopy.Click, AddressOf Copy_Click
                End With

                .Add(miCopy)

                Dim miPaste As New MenuItem

                With miPaste
                    .Text = "Coller"
                    AddHandler miPaste.Click, AddressOf Paste_Click
                End With

                .Add(miPaste)

            End With

            AddHandler cmContextMenuCCC.Popup, AddressOf cmCCC_Popup

        End With

    End Sub

    ''' <summary>
    ''' Hooks every TextBox on the form, however deeply nested. All forms share one panel field, so
    ''' the last call decides which panel every hooked box toggles. A second call on the same form
    ''' adds duplicate handlers.
    ''' </summary>
    Public Sub InitContextMenuCCC(ByRef frm As Form, ByRef ipn As InputPanel)

        For Each c As Control In frm.Controls

            SetHandler(c)
        Next

        ipnInputPanel = ipn

    End Sub

    Private Sub SetHandler(ByVal c As Control)

        ' This is an exact type match. A class derived from TextBox is not hooked, and a TextBox's
        ' own children are not searched.
        If c.GetType Is GetType(TextBox) Then

            AddHandler c.GotFocus, AddressOf txt_GotFocus
            AddHandler c.LostFocus, AddressOf txt_LostFocus

            c.ContextMenu = cmContextMenuCCC

        ElseIf c.Controls.Count Then

            For Each cChild As Control In c.Controls

                SetHandler(cChild)
            Next

        End If

    End Sub

    Private Sub txt_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Une TextBox a pris le focus
        oCurrentTextBox = CType(sender, TextBox)
        ' The input panel is enabled only while a text box has focus. The panel must already have
        ' been stored by InitContextMenuCCC.
        ipnInputPanel.Enabled = True

    End Sub

    Private Sub txt_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Une TextBox a perdu le focus
        oCurrentTextBox = Nothing
        ' With no current box, cmCCC_Popup disables every item.
        ipnInputPanel.Enabled = False

    End Sub

    ''' <summary>
    ''' Copies first, then removes the selection only when the box is editable. A read-only box gets
    ''' a plain copy.
    ''' </summary>
    Private Sub Cut_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Fonction de couper
        Copy_Click(sender, e)
        If oCurrentTextBox.ReadOnly = False Then
            oCurrentTextBox.SelectedText = ""
        End If

    End Sub

    Private Sub Copy_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        With oCurrentTextBox

            ' Copies the selected text to the clipboard.
            cbClipboard.Content = .SelectedText

        End With

    End Sub

    Private Sub Paste_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Retrieves the text from the clipboard and replaces the current selection with it. A
        ' read-only box is left as it is, as with Cut.
        If oCurrentTextBox.ReadOnly Then Exit Sub
        With oCurrentTextBox

            ' Captured before the edit, because assigning Text below resets the selection.
            Dim iPosStart As Integer = .SelectionStart

            If .SelectionLength.Equals(0) Then
                ' Insert current text where the cursor is
                .Text = .Text.Insert(iPosStart, cbClipboard.Content)

            Else
                ' Replace selected text by this text
                .SelectedText = cbClipboard.Content

            End If

            ' Puts the caret after the pasted text. Ex: start 3 with "abc" on the clipboard leaves
            ' the caret at 6.
            .SelectionStart = iPosStart + cbClipboard.Content.Length

            .SelectionLength = 0

        End With

    End Sub

    Private Sub cmCCC_Popup(ByVal sender As Object, ByVal e As System.EventArgs)

        ' ContextMenu is about to be shown
        With cmContextMenuCCC

            If oCurrentTextBox Is Nothing Then

                .MenuItems(0).Enabled = False
                .MenuItems(1).Enabled = False
                .MenuItems(2).Enabled = False

            Else

                ' Cut and Copy need a non-empty selection, and Paste needs clipboard content.
                .MenuItems(0).Enabled = Not oCurrentTextBox.SelectionLength.Equals(0)
                .MenuItems(1).Enabled = Not oCurrentTextBox.SelectionLength.Equals(0)
                If cbClipboard.HasContent Then
                    .MenuItems(2).Enabled = True
                Else
                    .MenuItems(2).Enabled = False
                End If

            End If

        End With

    End Sub

    ''' <summary>
    ''' Items are "0" at index 0, December down to January at indexes 1 to 12, and "13" at index 13.
    ''' The month index is therefore 13 - month. Ex: March gives index 10. Month names follow the
    ''' current culture.
    ''' </summary>
    Public Sub InitUpDowndMonthYear(ByVal dudMonth As DomainUpDown, ByVal nudYear As NumericUpDown)

        ' remplir les mois
        With dudMonth

            With .Items

                .Clear()
                .Add("0")

                For iMonth As Integer = 12 To 1 Step -1

                    .Add(MonthName(iMonth, False))

                Next

                .Add("13")

            End With

            .SelectedIndex = 13 - dCurrent.Month
            .BackColor = Color.Yellow

        End With

        ' remplir les années
        With nudYear
            ' NumericUpDown throws if the year is outside its Minimum and Maximum, so that range
            ' must cover dCurrent.
            .Value = dCurrent.Year
            .BackColor = Color.Yellow
        End With

    End Sub

    ''' <summary>
    ''' Appends a backslash only when it is missing, so a second call changes nothing. An empty path
    ''' throws, since Substring then gets a start of -1.
    ''' </summary>
    Friend Function AddSlash(ByVal sPath As String) As String

        AddSlash = sPath
        If AddSlash.Substring(AddSlash.Length - 1) <> "\" Then AddSlash &= "\"

    End Function

    Public Sub AjustColumns(ByVal lv As ListView, ByVal iWidth As Integer)


        ' Note sur la gestion des colonnes de la listbox et des widths dans smartphone:
        ' SUPER_WIDE est faiblement exploitable. Il réduit la taille du texte pour afficher toutes colonnes.
        ' Malheureusement, seuls AUTOSIZE_HEADER et SUPER_WIDE donnent lieu à un arrondi correct sur SP.
        ' Si on prend (display.width - 1) / nb_column, il reste une largeur de 1 qui est dûe
        ' possiblement aux séparateurs ????
        ' AUTOSIZE_HEADER:
        '   - sur PocketPC, la hauteur des lignes de la listbox est plus haute que pour une largeur fixe,
        '       mais il y a moins de colonnes affichées pour les largeurs importantes.
        '       Ex:
        '       palm 5: largeur standard = 117. Pour AutoSize, on aura 2 jours ordinaire affichés.
        '       palm 6: largeur standard = 157. Pour AutoSize, on aura 3 jours ordinaire affichés.
        '                   avec des largeurs plus petite, on aurait 4 jours.
        '   - sur Pocket, la hauteur de ligne est différente de celle de PocketPC.


        For Each col As ColumnHeader In lv.Columns
            ' Every column gets the same width, and no column is added or removed.
            col.Width = iWidth
        Next

    End Sub

    ''' <summary>
    ''' Digits before the first non-digit are hours and digits after it are minutes. A second
    ''' non-digit ends parsing, so seconds are dropped. Ex: "8h30" gives 08:30, "12:05:40" gives
    ''' 12:05, ":45" gives 00:45 and "" gives 00:00.
    ''' </summary>
    Public Function HHmm2Time(ByVal sHHmm As String) As Date

        Dim [cChar] As Char
        Dim iHH As Integer = 0
        Dim iMM As Integer = 0
        Dim bMinSec As Boolean = False

        For Each [cChar] In sHHmm.ToCharArray

            If IsNumeric([cChar]) Then
                If bMinSec Then
                    iMM = iMM * 10 + Val([cChar])
                Else
                    iHH = iHH * 10 + Val([cChar])
                End If
            ElseIf bMinSec Then
                Exit For
            Else
                bMinSec = True
            End If

        Next

        ' Out-of-range parts become 0 instead of failing, and 24 passes this check. Ex: "0830" has
        ' no separator, so it is read as 830 hours and ends as 00:00.
        If iHH > 24 Then iHH = 0
        If iMM > 59 Then iMM = 0

        Return TimeSerial(iHH, iMM, 0)

    End Function

End Module
