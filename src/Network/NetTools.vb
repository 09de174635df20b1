Imports System.Net

Namespace Network
    Public Class NetTools
        ''' <summary>
        ''' True when the server the online version file comes from answers within a few seconds,
        ''' whatever the status it answers with.
        ''' </summary>
        Public Shared Function IsInternetConnected() As Boolean
            Try
                Dim request = WebRequest.Create("https://downloads.example/")
                request.Method = "HEAD"
                request.Timeout = 5000
                request.GetResponse().Close()
                Return True
            Catch ex As WebException
                Return ex.Response IsNot Nothing
            End Try
        End Function
    End Class
End Namespace
