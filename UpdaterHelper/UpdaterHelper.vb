Imports System.IO
Imports QuameVik.UpdaterHelper.Settings

''' <summary>
''' Replaces a program with a newer build and starts it again. ApplicationUpdater writes this
''' helper from its resources, starts it with -URL="..." -File="..." -StartFile="..." and ends the
''' program.
''' </summary>
Module UpdaterHelper
    Sub Main()
        Try
            Dim parser As New CommandLineParser(Environment.CommandLine)
            Dim file = parser.Item("File")
            WaitUntilEnded(file)

            Dim download = file & ".update"
            Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12
            Using client As New Net.WebClient
                client.DownloadFile(parser.Item("URL"), download)
            End Using
            ' The old file is renamed, not overwritten, so a copy that still runs keeps its file.
            IO.File.Delete(file & ".old")
            IO.File.Move(file, file & ".old")
            IO.File.Move(download, file)

            Process.Start(parser.Item("StartFile"))
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Update", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' A running program's file is locked; it opens alone once the program has ended. Gives up
    ''' after half a minute, as the renaming above is safe either way.
    ''' </summary>
    Private Sub WaitUntilEnded(file As String)
        For attempt = 1 To 300
            Try
                IO.File.Open(file, FileMode.Open, FileAccess.ReadWrite, FileShare.None).Close()
                Return
            Catch ex As IOException
                Threading.Thread.Sleep(100)
            End Try
        Next
    End Sub
End Module
