''' <summary>
''' The popup has no logic of its own; its layout and colors come from InitializeComponent.
''' </summary>
Public Class frmPopup

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.

    End Sub

End Class
