' Downloads a semicolon-separated version table once and answers lookups by application ID from
' it. The single shared instance starts the download on a thread-pool thread when it is created,
' so Data stays Nothing until the download ends and each lookup before then returns False or an
' empty list. FileDownloaded or FileDownloadFailed is raised on that worker thread when the
' attempt ends; a handler attached afterwards is not called, so check Data as well. Rows become
' OnlineVersion objects filtered by ApplicationID and, unless allowed, by experimental status.
Imports QuameVik.Logging
Imports QuameVik.Strings
Imports System.Net.Security
Imports System.Security.Cryptography.X509Certificates

Public Class OnlineVersionFile

    ''' <summary>
    ''' Created when the class is first used, which also queues the download.
    ''' </summary>
    Private Shared _Instance As New OnlineVersionFile()
    Public Shared ReadOnly Property Instance As OnlineVersionFile
        Get
            Return _Instance
        End Get
    End Property

    Dim Log As Logger = Logging.Logging.GetLogger(Me.GetType().Name)

    Public Event FileDownloaded As EventHandler
    Public Event FileDownloadFailed As EventHandler

    Private _data As DataTable


    Public ReadOnly Property Data() As DataTable
        Get
            Return _data
        End Get
    End Property

    Private Sub New()
        Threading.ThreadPool.QueueUserWorkItem(Sub() RefreshDataFromOnline())
        End Sub

    ''' <summary>
    ''' Accepts a server certificate only when the framework reports no SSL policy errors.
    ''' </summary>
    Private Shared Function ValidateRemoteCertificate(ByVal sender As Object,
        ByVal cert As X509Certificate, ByVal chain As X509Chain,
        ByVal [error] As SslPolicyErrors) As Boolean
        'If no error, validate certificate
        Return [error] = SslPolicyErrors.None
    End Function

    Private Sub RefreshDataFromOnline()
        Try
            Threading.Thread.Sleep(100)
            Dim downloadURL As String = "https://downloads.example/Install Center/CyroZaVersion.csv"
            ' Both settings are process-wide and apply to later connections made through
            ' ServicePointManager, not only this download.
            Net.ServicePointManager.ServerCertificateValidationCallback = AddressOf ValidateRemoteCertificate
            Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12
            Dim client As New Net.WebClient()
            Dim res = client.DownloadString(downloadURL)

            Log.Info("Downloaded online CSV")
            Log.Debug(res)

            ' The first line supplies the column names used by OnlineVersion and the lookups;
            ' records end at LF.
            Dim reader As New CSVStringReader With {.HeaderIsFirstLine = True, .Delimiter = ";"c, .RecordTerminator = vbLf}

            _data = reader.fromString(res)

            RaiseEvent FileDownloaded(Me, EventArgs.Empty)
        Catch ex As Exception
            Log.Error(ex)
            _data = Nothing
            RaiseEvent FileDownloadFailed(Me, EventArgs.Empty)
        End Try
    End Sub

    Public Function TryGetData(AppID As String, ByRef data As DataRow) As Boolean
        Try
            If _data Is Nothing Then
                data = Nothing
                Return False
            End If
            For Each row As DataRow In _data.Rows
                ' Only the first row with this ApplicationID is returned; later rows for the same
                ' ID are not reached.
                If row("ApplicationID").ToString = AppID Then
                    data = row
                    Return True

                End If
            Next

            data = Nothing
            Return False
        Catch ex As Exception
            Log.Error(ex)
            data = Nothing
            Return False
        End Try
    End Function

    Public Function TryGetData(AppID As String, DataName As String, ByRef data As String) As Boolean
        Dim dataRow As DataRow = Nothing
        If Not TryGetData(AppID, dataRow) Then
            Return False
        Else
            Try
                ' A missing column throws inside the row indexer and is logged and reported as
                ' False.
                data = dataRow(DataName).ToString
                Return True
            Catch ex As Exception
                Log.Error(ex)
                data = Nothing
                Return False
            End Try
        End If
    End Function

    Public Function TryGetNewestVersion(AppID As String, ByRef newestVersion As OnlineVersion, includeExperimentalVersions As Boolean) As Boolean
        Try
            newestVersion = Nothing
            If _data Is Nothing Then
                Return False
            End If
            Dim versions As New List(Of OnlineVersion)
            For Each row As DataRow In _data.Rows
                If row("ApplicationID") = AppID Then
                    ' Status is matched case-insensitively, so Experimental and EXPERIMENTAL are
                    ' both excluded when experimental versions are not allowed.
                    If includeExperimentalVersions OrElse row("VersionStatus").ToString().ToLower() <> "experimental" Then
                        versions.Add(New OnlineVersion(row))
                    End If
                End If
            Next
            If versions.Count = 0 Then
                Return False
            End If
            newestVersion = versions(0)
            For Each version In versions
                ' Strict less-than keeps the earlier row on a tie, so duplicates resolve to the
                ' first listed.
                If newestVersion.CompareVersionTo(version) < 0 Then
                    newestVersion = version
                End If
            Next
            Return True
        Catch ex As Exception
            Log.Error(ex)
            newestVersion = Nothing
            Return False
        End Try
    End Function

    Public Function TryGetVersions(AppID As String, includeExperimentalVersions As Boolean) As IEnumerable(Of OnlineVersion)
        Dim versions As New List(Of OnlineVersion)
        Try
            If _data Is Nothing Then
                Return versions
            End If

            For Each row As DataRow In _data.Rows
                If row("ApplicationID") = AppID Then
                    If includeExperimentalVersions OrElse row("VersionStatus").ToString().ToLower() <> "experimental" Then
                        versions.Add(New OnlineVersion(row))
                    End If
                End If
            Next

            Return versions
        Catch ex As Exception
            Log.Error(ex)
            Return versions
        End Try
    End Function

    Public Function TryGetNewestVersion(AppID As String, ByRef newestVersion As OnlineVersion) As Boolean
        ' Uses the application setting for experimental versions.
        Return TryGetNewestVersion(AppID, newestVersion, My.Settings.AllowExpermentalVersions)
    End Function
End Class
