' Exposes the device clipboard's Unicode text as a string through Coredll.dll calls. Reading
' checks that Unicode text is available, opens the clipboard, copies the text behind the returned
' handle into a managed string and closes it again. Writing opens and empties the clipboard, fills
' a zero-initialised local memory block with the characters and passes it to SetClipboardData.
' Every access opens and closes the clipboard itself.
Imports System.Runtime.InteropServices

Public Class Clipboard
    Private Const CF_UNICODETEXT As Integer = 13
    Private Const LMEM_ZEROINIT As Integer = &H40

    Declare Function OpenClipboard Lib "Coredll.dll" (ByVal hWnd As IntPtr) As Boolean
    Declare Function EmptyClipboard Lib "Coredll.dll" () As Boolean
    Declare Function SetClipboardData Lib "Coredll.dll" (ByVal uFormat As Integer, ByVal hWnd As IntPtr) As IntPtr
    Declare Function CloseClipboard Lib "Coredll.dll" () As Boolean
    Declare Function GetClipboardData Lib "Coredll.dll" (ByVal uFormat As Integer) As IntPtr
    Declare Function IsClipboardFormatAvailable Lib "Coredll.dll" (ByVal uFormat As Integer) As Boolean
    Declare Function LocalAlloc Lib "Coredll.dll" (ByVal uFlags As Integer, _
        ByVal uBytes As Integer) As IntPtr

    Public ReadOnly Property HasContent() As Boolean
        Get
            Return IsClipboardFormatAvailable(CF_UNICODETEXT)
        End Get
    End Property

    Public Property Content() As String
        Get
            If HasContent Then
                ' If the clipboard cannot be opened, the getter returns Nothing, just as it does
                ' when no text is present.
                If OpenClipboard(IntPtr.Zero) Then
                    Dim ip As IntPtr = GetClipboardData(CF_UNICODETEXT)
                    Dim s As String = Marshal.PtrToStringUni(ip)
                    CloseClipboard()
                    Return s
                End If
            End If
            Return Nothing
        End Get
        Set(ByVal Value As String)
            If OpenClipboard(IntPtr.Zero) Then
                EmptyClipboard()

                ' Allocate global heap space for the string and its terminating null
                Dim lPtr As IntPtr = LocalAlloc(LMEM_ZEROINIT, _
                    (Value.ToCharArray.Length + 1) * _
                    Marshal.SystemDefaultCharSize)
                ' For "abc" with 2-byte chars the block is (3+1)*2 = 8 bytes; only 6 bytes are
                ' copied, so the zeroed last 2 bytes end the string.
                If lPtr.ToInt32 > 0 Then
                    ' Copy the string contents into the pointer
                    Marshal.Copy(Value.ToCharArray, 0, lPtr, Value.Length)

                    ' Paste the data
                    SetClipboardData(CF_UNICODETEXT, lPtr)
                End If
                CloseClipboard()
            End If
        End Set
    End Property

End Class
