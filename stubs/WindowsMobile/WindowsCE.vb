' Stand-ins for Microsoft.WindowsCE.Forms.InputPanel (the device's soft keyboard) and
' InTheHand.Windows.Forms.ColorDialog, which cannot be had here.
Namespace Microsoft.WindowsCE.Forms

    ''' <summary>No soft keyboard here: it only keeps whether it is shown.</summary>
    Public Class InputPanel
        Inherits System.ComponentModel.Component

        Public Property Enabled As Boolean
    End Class

End Namespace

Namespace InTheHand.Windows.Forms

    ''' <summary>Hands on to the desktop colour dialog.</summary>
    Public Class ColorDialog
        Inherits System.Windows.Forms.ColorDialog
    End Class

End Namespace
