' Shows a text summary of the application's paths, settings format, system and screen details, and
' can write it to the trace log or prepare an email with it. The text is built once on Load, and
' Paint stretches the box over the form. Both menu handlers call WriteEnvironment first, so the
' log already holds the summary, the raw settings file and the current settings before any message
' box or mail appears.
Imports System.IO

Public Class frmEnvironment

    Private Sub frmEnvironment_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With txtEnvironment
            ' Each item is a label and an "=" value, mostly split over two lines; the log file
            ' entry joins sMyDocsPath and sLogFileName with no separator between them.
            .Text = String.Concat( _
            Now.ToString("u") & vbCrLf, _
            "GarroNo v" & oVersion.ToString, vbCrLf, _
            "Répertoire d'installation" & vbCrLf & "=" & sAppPath, vbCrLf, _
            "Répertoire ""Mes Documents""" & vbCrLf & "=" & sMyDocsPath, vbCrLf, _
            "Fichier Paramètres" & vbCrLf & "=" & sConfigIniFile, vbCrLf, _
            "Format paramètres=" & EXPECTED_INI_FILE_FORMAT, vbCrLf, _
            "Fichier journal" & vbCrLf & "=" & sMyDocsPath, sLogFileName, vbCrLf, _
            "Windows" & vbCrLf & "=" & Environment.OSVersion.ToString & " (" & GetOSVersionText() & ")", vbCrLf, _
            "Compact Framework" & vbCrLf & "=" & Environment.Version.ToString & " (" & GetCFVersionText() & ")", vbCrLf, _
            "Pocket Outlook=" & Outlook.poSession.Version.ToString, vbCrLf, _
            "In The Hand PO=" & Outlook.poSession.GetType().Assembly.GetName().Version.ToString, vbCrLf, _
            "Résolution LxH=" & Screen.PrimaryScreen.Bounds.Width & "x" & Screen.PrimaryScreen.Bounds.Height & _
            " (Work=" & Screen.PrimaryScreen.WorkingArea.Width & "x" & Screen.PrimaryScreen.WorkingArea.Height & ")")
        End With
        InitContextMenuCCC(Me, InputPanel1)
    End Sub

    Private Sub frmEnvironment_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        AdjustScreensize()
    End Sub

    Private Sub AdjustScreensize()
        With txtEnvironment
            ' Keeps the same margin on both sides: a 240-pixel form with the box at Left 4 gives a
            ' width of 232.
            .Width = Me.Width - 2 * .Left
            .Height = Me.Height - 2 * .Top
        End With
    End Sub

    Private Sub miSaveEnvironment_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miSaveEnvironment.Click
        WriteEnvironment()
        MsgBox(sVersionWritten, , "Environnement")
    End Sub

    Private Sub WriteEnvironment()
        Dim sFileNameTemp As String = sConfigIniFile & ".tmp"
        Dim sContents As String

        WriteTrace("=====Environnement=====" & vbCrLf & txtEnvironment.Text & vbCrLf, False)
        Try
            ' A failed read is logged as an error line in place of the contents, so the dump still
            ' goes on.
            With New StreamReader(sConfigIniFile, System.Text.Encoding.Default)
                sContents = .ReadToEnd
                .Close()
            End With
        Catch ex As Exception
            sContents = "Erreur de lecture de " & sConfigIniFile
        End Try
        WriteTrace("=====" & sConfigIniFile & " =====" & vbCrLf & sContents & vbCrLf, False)
        ' The current settings are written to the .tmp file and read back, so the log shows them
        ' next to the file on disk.
        WriteConfigAll(sFileNameTemp)
        Try
            With New StreamReader(sFileNameTemp, System.Text.Encoding.Default)
                sContents = .ReadToEnd
                .Close()
            End With
        Catch ex As Exception
            sContents = "Erreur de lecture de " & sFileNameTemp
        End Try
        WriteTrace("=====Paramètres actuels=====" & vbCrLf & sContents & vbCrLf, False)
        WriteTrace("=====Fin Environnement=====", False)
    End Sub
    Private Sub miSend_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miSend.Click
        WriteEnvironment()
        ' The mail only carries text, so the user is told to attach the log file by hand.
        MsgBox("Joignez également le fichier" & vbCrLf & sMyDocsPath & sLogFileName & vbCrLf & vbCrLf & "Puis envoyez le message à partir de votre boîte d'envoi", , "Email")
        Try
            ' If starting the mail program throws, the user gets an error box instead of the
            ' success one.
            With Diagnostic.Process.LaunchAppli("tmail.exe", "mailto:contact@support.example?subject=Environnement&body=Joignez également le fichier " & sMyDocsPath & sLogFileName & vbCrLf & vbCrLf & txtEnvironment.Text)
                MsgBox("Email prêt dans votre boîte d'envoi.", , "Email")
            End With
        Catch ex As Exception
            MsgBox("Erreur de création de l'email." & vbCrLf & "Essayez autrement :(", , "Email")
        End Try

    End Sub
End Class
