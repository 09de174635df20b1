Imports System.Security.Principal

Namespace Security
    ''' <summary>
    ''' Windows user account control: asks whether this process runs with administrator rights and
    ''' restarts it with them.
    ''' </summary>
    Public Class UAC
        Public Shared Function IsElevatedProcess() As Boolean
            Return New WindowsPrincipal(WindowsIdentity.GetCurrent()).IsInRole(WindowsBuiltInRole.Administrator)
        End Function

        ''' <summary>
        ''' Starts this program again with the "runas" verb and the same arguments, then ends this
        ''' process.
        ''' </summary>
        Public Shared Sub ElevateCurrentProcess()
            Dim arguments = Environment.GetCommandLineArgs().Skip(1).Select(Function(a) """" & a & """")
            Process.Start(New ProcessStartInfo(Application.ExecutablePath, String.Join(" ", arguments)) With {.Verb = "runas", .UseShellExecute = True})
            Environment.Exit(0)
        End Sub
    End Class
End Namespace
