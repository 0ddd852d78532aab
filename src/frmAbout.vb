Public Class frmAbout

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        lblHomePage.Text = sHomePage
        lblMail.Text = sMail
    End Sub

    Private Sub miOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miOK.Click
        Me.Close()
    End Sub

End Class
