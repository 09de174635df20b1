Imports System.ComponentModel
Imports System.Net

Namespace Forms
    ''' <summary>
    ''' Shows the progress of one download. The file is written under a temporary name and takes
    ''' its own name only once complete, so a failed or cancelled download leaves nothing behind.
    ''' DialogResult is OK once the download has completed.
    ''' </summary>
    Public Class WebDownload
        ''' <summary>
        ''' True closes the form as soon as the download has ended.
        ''' </summary>
        Public Property AutoClose As Boolean

        Private WithEvents Client As New WebClient
        Private _FileName As String

        Private ReadOnly Property PartFileName As String
            Get
                Return _FileName & ".part"
            End Get
        End Property

        ''' <summary>
        ''' Shows the form and downloads url to fileName in the background.
        ''' </summary>
        Public Overloads Sub Show(url As String, fileName As String)
            _FileName = fileName
            LabelUrl.Text = url
            Show()
            Client.DownloadFileAsync(New Uri(url), PartFileName)
        End Sub

        Private Sub Client_DownloadProgressChanged(sender As Object, e As DownloadProgressChangedEventArgs) Handles Client.DownloadProgressChanged
            ProgressBar1.Value = e.ProgressPercentage
        End Sub

        Private Sub Client_DownloadFileCompleted(sender As Object, e As AsyncCompletedEventArgs) Handles Client.DownloadFileCompleted
            If e.Error Is Nothing AndAlso Not e.Cancelled Then
                IO.File.Delete(_FileName)
                IO.File.Move(PartFileName, _FileName)
                DialogResult = DialogResult.OK
            Else
                IO.File.Delete(PartFileName)
                If e.Error IsNot Nothing AndAlso Not e.Cancelled Then MessageBox.Show(e.Error.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            If AutoClose AndAlso Not IsDisposed Then Close()
        End Sub

        Private Sub WebDownload_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
            Client.CancelAsync()
        End Sub
    End Class
End Namespace
