' Provides device helpers for the Windows CE platform built on coredll. They look up special
' folders, with French folder paths as a fallback, read a device ID through a kernel I/O control,
' open help pages in the browser and download a URL to a local file. The routines are independent
' of each other and share only sAppPath.
Imports System.Runtime.InteropServices

Module modSystem
    ''' <summary>
    ''' The path is passed as a VB string buffer that the call overwrites, so the caller must
    ''' allocate its length beforehand.
    ''' </summary>
    Private Declare Function SHGetSpecialFolderPath Lib "coredll.dll" (ByVal hwndOwner As Int32, <MarshalAsAttribute(UnmanagedType.VBByRefStr)> ByRef lpszPath As String, ByVal nFolder As ceFolders, ByVal fCreate As Boolean) As Boolean
    Private Const METHOD_BUFFERED As Integer = 0
    Private Const FILE_ANY_ACCESS As Integer = 0
    Private Const FILE_DEVICE_HAL As Integer = &H101
    Private Const ERROR_NOT_SUPPORTED As Integer = 50
    Private Const ERROR_INSUFFICIENT_BUFFER As Integer = 122
    Private Const IOCTL_HAL_GET_DEVICEID As Integer = &H1010054 ' CTL_CODE(FILE_DEVICE_HAL, 21, METHOD_BUFFERED, FILE_ANY_ACCESS)
    Public Declare Function KernelIoControl Lib "CoreDll.dll" (ByVal dwIoControlCode As Integer, ByVal lpInBuf As IntPtr, ByVal nInBufSize As Integer, ByVal lpOutBuf As Byte(), ByVal nOutBufSize As Integer, ByRef lpBytesReturned As Integer) As Boolean

    Friend Enum ceFolders
        PROGRAMS = &H2
        MY_DOCUMENTS = &H5
        STARTUP = &H7
        START_MENU = &HB
        FONTS = &H14
        FAVORITES = &H16
    End Enum

    ''' <summary>
    ''' Opens the help file, named by its path relative to sAppPath, in the browser.
    ''' </summary>
    Public Sub CallHelp(ByVal sFileTag As String)

        Diagnostic.Process.LaunchAppli("iexplore.exe", sAppPath & sFileTag)
    End Sub

    Friend Function GetSpecialFolderPath(ByVal folder As ceFolders) As String
        'pocket language app does not deal with siut and all other special folders
        Dim b As Boolean
        ' The 256 spaces give the call room to write the folder path.
        Dim path As String = New String(" ", 256)
        Try
            b = SHGetSpecialFolderPath(0, path, folder, False)
            ' The path ends at the null that the call writes; the padding after it is dropped.
            path = path.Split(ChrW(0))(0)
        Catch ex As Exception
            b = False
        End Try
        ' These fixed paths are used when the call fails or throws. An unlisted folder falls back
        ' to sAppPath.
        If Not b Then
            Select Case folder
                Case ceFolders.PROGRAMS : path = "\Windows\Menu Démarrer\Programmes"
                Case ceFolders.FAVORITES : path = "\Windows\Favoris"
                Case ceFolders.MY_DOCUMENTS : path = "\My Documents"
                Case ceFolders.STARTUP : path = "\Windows\Démarrage"
                Case ceFolders.START_MENU : path = "\Windows\Menu Démarrer"
                Case ceFolders.FONTS : path = "\Windows\Polices"
                Case Else : path = sAppPath
            End Select
        End If
        path = AddSlash(path)
        Return path
    End Function

    ''' <summary>
    ''' Returns the preset ID bytes and the platform ID bytes as uppercase hex, joined with "-". The
    ''' bytes 0A and FF therefore give "0AFF".
    ''' </summary>
    Public Function GetDeviceID() As String
        Dim fLoopComplete As Boolean

        ' A VB bound is the last index, so this buffer has 257 bytes. Its first four bytes carry
        ' the buffer size to the call.
        Dim rgParam As Byte() = New Byte(256) {}
        Dim dwPresetIDOffset As Integer
        Dim dwPresetIDSize As Integer
        Dim dwPlatformIDOffset As Integer
        Dim dwPlatformIDSize As Integer
        Dim dwSize As Integer
        Dim dwIndex As Integer

        fLoopComplete = False

        dwSize = rgParam.Length
        BitConverter.GetBytes(dwSize).CopyTo(rgParam, 0)
        Dim dwBytes As Integer = 0

        ' The loop retries only after a too-small buffer; a success exits it and any other error
        ' throws.
        While fLoopComplete = False
            If KernelIoControl(IOCTL_HAL_GET_DEVICEID, IntPtr.Zero, 0, rgParam, dwSize, dwBytes) = True Then
                fLoopComplete = True
            Else
                Dim dwError As Integer = System.Runtime.InteropServices.Marshal.GetLastWin32Error()
                Select Case dwError
                    Case ERROR_NOT_SUPPORTED
                        Throw New NotSupportedException("IOCTL_HAL_GET_DEVICEID is not supported on this device", _
                         New System.ComponentModel.Win32Exception(dwError))
                    Case ERROR_INSUFFICIENT_BUFFER
                        ' The call has written the size it needs into the first four bytes. A
                        ' buffer one byte larger is allocated, and that size is written back
                        ' before the retry.
                        dwSize = BitConverter.ToInt32(rgParam, 0)
                        rgParam = New Byte(dwSize) {}
                        BitConverter.GetBytes(dwSize).CopyTo(rgParam, 0)
                    Case Else
                        Throw New System.ComponentModel.Win32Exception(dwError, "Unexpected error")
                End Select
            End If
        End While

        ' The header at bytes 4, 8, 12 and 16 holds the offset and length of each ID inside the
        ' same buffer.
        dwPresetIDOffset = BitConverter.ToInt32(rgParam, 4)
        dwPresetIDSize = BitConverter.ToInt32(rgParam, 8)

        dwPlatformIDOffset = BitConverter.ToInt32(rgParam, 12)
        dwPlatformIDSize = BitConverter.ToInt32(rgParam, 16)

        Dim builder As New Text.StringBuilder()

        For dwIndex = dwPresetIDOffset To dwPresetIDOffset + dwPresetIDSize - 1
            builder.Append(String.Format("{0:X2}", rgParam(dwIndex)))
        Next
        builder.Append("-")
        For dwIndex = dwPlatformIDOffset To dwPlatformIDOffset + dwPlatformIDSize - 1
            builder.Append(String.Format("{0:X2}", rgParam(dwIndex)))
        Next

        Return builder.ToString()

    End Function

    ''' <summary>
    ''' nErrorCode is set to each stage's code before that stage runs, and exceptions are swallowed.
    ''' The returned code therefore names the stage that failed, or ERROR_NONE on success. A failing
    ''' GetResponse, for example, returns ERROR_GETRESPONSE.
    ''' </summary>
    Public Function DownloadFile(ByVal localFile As String, ByVal downloadUrl As String) As ErrorCode

        Dim response As Net.HttpWebResponse
        Dim responseStream As IO.Stream
        Dim nErrorCode As ErrorCode = ErrorCode.ERROR_NONE
        Cursor.Show()
        Cursor.Current = Cursors.WaitCursor
        Try
            nErrorCode = ErrorCode.ERROR_WEBREQUEST
            Dim request As Net.HttpWebRequest
            request = Net.WebRequest.Create(downloadUrl)
            ' The timeout is in milliseconds, so ten seconds.
            request.Timeout = 10000
            request.Method = "GET"
            nErrorCode = ErrorCode.ERROR_GETRESPONSE
            response = request.GetResponse
            nErrorCode = ErrorCode.ERROR_GETRESPONSESTREAM
            responseStream = response.GetResponseStream
            nErrorCode = ErrorCode.ERROR_STREAMREADER
            Dim sr As New IO.StreamReader(responseStream, System.Text.Encoding.Default)
            nErrorCode = ErrorCode.ERROR_READTOEND
            Dim content As String = sr.ReadToEnd
            ' An empty body is an error, and nothing is written.
            If content = "" Then
                nErrorCode = ErrorCode.ERROR_EMPTY_FILE
            Else
                nErrorCode = ErrorCode.ERROR_STREAMWRITER
                ' An existing file is overwritten, and WriteLine adds a line terminator after the
                ' content. The file is closed even when the write fails.
                Using sw As New IO.StreamWriter(localFile, False, System.Text.Encoding.Default)
                    sw.WriteLine(content)
                End Using
                nErrorCode = ErrorCode.ERROR_NONE
            End If
            sr.Close()
        Catch ex As Exception
        Finally
            ' Each close has its own Try, because the stream or response is still unset when an
            ' earlier stage failed.
            Try
                responseStream.Close()
            Catch ex As Exception
            End Try
            Try
                response.Close()
            Catch ex As Exception
            End Try
        End Try
        ' The wait cursor shown at the start is reset on every path, since every error is caught
        ' above.
        Cursor.Current = Cursors.Default
        Cursor.Hide()
        Return nErrorCode

    End Function

End Module
