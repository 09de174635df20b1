Imports System.Reflection
Imports System.IO

''' <summary>
''' Uses a helper to update the application
''' </summary>
Public Class ApplicationUpdater
    Private Shared Function DirectoryIsWriteable() As Boolean
        Try
            Dim fi As New FileInfo(AppDomain.CurrentDomain.BaseDirectory & "\" & Guid.NewGuid.ToString)
            fi.Create().Close()
            fi.Delete()
            Return True
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Exits the application to be updated by a helper app.
    ''' </summary>
    ''' <param name="url">The URL of update file</param>
    ''' <param name="exitCode">Application will exit with this code for the updater to use after completition</param>
    Public Shared Sub ExitAndUpdateOnline(ByVal url As String, ByVal exitCode As Integer)
        Dim thisFile As String = Application.ExecutablePath
        Dim startInfo As New ProcessStartInfo
        startInfo.UseShellExecute = True
        startInfo.WorkingDirectory = Environment.CurrentDirectory
        startInfo.ErrorDialog = True

        If Not DirectoryIsWriteable() Then
            'restart to get permissions
            If Not Security.UAC.IsElevatedProcess() Then
                startInfo.Verb = "runas"
                startInfo.FileName = thisFile

                startInfo.Arguments = Environment.CommandLine & " -AutoUpdateOnStartupCmdLineURL=""" & url & """ -AutoUpdateOnStartupCmdLineExitCode=""" & exitCode

                Process.Start(startInfo)
                Environment.Exit(0)
            Else
                Throw New Exception("no write access to Application directory")
            End If
        End If

        startInfo.FileName = WriteHelperToDisk()

        'start a new process with URL and this app
        startInfo.Arguments = "-URL=""" & url & """ -File=""" & thisFile & """ -StartFile=""" & thisFile & """"
        'does not require evaluation of return value
        Process.Start(startInfo)

        'exit this process with the code
        Environment.Exit(exitCode)
    End Sub

    Const UpdateHelperResourceName As String = "QuameVik.UpdaterHelper.exe"

    ''' <summary>
    ''' Checks if the application was started with command line settings to update then do the update.
    ''' </summary>
    Public Shared Sub CheckUpdateOnStartup()
        Try
            Dim parser As New QuameVik.Settings.CommandLineParser(Environment.CommandLine)
            If parser.Items.ContainsKey("AutoUpdateOnStartupCmdLineURL") And parser.Items.ContainsKey("AutoUpdateOnStartupCmdLineExitCode") Then
                Dim url As String = parser.Item("AutoUpdateOnStartupCmdLineURL")
                Dim exitCode As Integer = parser.Item("AutoUpdateOnStartupCmdLineExitCode")

                ApplicationUpdater.ExitAndUpdateOnline(url, exitCode)
            End If
        Catch ex As Exception
            'do nothing
        End Try
    End Sub

#Region "Startup Helper Methods"
    Private Shared Function WriteHelperToDisk() As String
        Dim execAsm As Assembly = Assembly.GetExecutingAssembly()
        Dim fi As New FileInfo(IO.Path.GetTempFileName & ".exe")
        If fi.Exists Then
            fi.Delete()
        End If

        Dim helperOutput As FileStream = fi.OpenWrite

        'Extract the helper app from this assembly
        CopyStream(execAsm.GetManifestResourceStream(UpdateHelperResourceName), helperOutput)

        helperOutput.Close()

        Return fi.FullName
    End Function

    Private Shared Sub CopyStream(ByVal sourceStream As Stream, ByVal destinationstream As Stream)
        Dim blockSize As Integer = 4096
        Dim buff(blockSize - 1) As Byte

        Dim readLen As Integer = sourceStream.Read(buff, 0, buff.Length)
        While readLen
            destinationstream.Write(buff, 0, readLen)
            readLen = sourceStream.Read(buff, 0, buff.Length)
        End While
    End Sub

#End Region
End Class
