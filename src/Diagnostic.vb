Namespace Diagnostic

    ''' <summary>
    ''' What LaunchAppli returns for the program it started.
    ''' </summary>
    Public Class ProcessInfo
    End Class

    ''' <summary>
    ''' Starts other programs of the device, such as the browser for the help and the mail program.
    ''' </summary>
    Public Class Process

        ''' <summary>
        ''' Starts sProgram with sArguments, as they are, as its one argument: quoted, with its
        ''' backslashes and quotes escaped, since the runtime splits the command line as a shell
        ''' would. A program that cannot be started throws.
        ''' </summary>
        Public Shared Function LaunchAppli(ByVal sProgram As String, ByVal sArguments As String) As ProcessInfo
            Dim psi As New System.Diagnostics.ProcessStartInfo(sProgram, _
                """" & sArguments.Replace("\", "\\").Replace("""", "\""") & """")
            psi.UseShellExecute = False
            System.Diagnostics.Process.Start(psi)
            Return New ProcessInfo
        End Function

    End Class

End Namespace
