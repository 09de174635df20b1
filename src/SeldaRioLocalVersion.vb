''' <summary>
''' Reads an installer file's version and build time from its FileDescription: the first
''' space-separated token is the version, the second is six dash-separated numbers for year through
''' second. FileName is set first, so the file stays known even when parsing fails.
''' </summary>
Friend Class SeldaRioLocalVersion
    Inherits InstallableVersion

    Public Property FileName As IO.FileInfo

    Public Sub New(installerFile As IO.FileInfo)
        _FileName = installerFile
        Try
            Dim parts As String() = FileVersionInfo.GetVersionInfo(installerFile.FullName).FileDescription.Split(" "c)
            If parts.Length >= 1 Then
                Version = parts(0)
            End If
            If parts.Length >= 2 Then
                parts = parts(1).Split("-"c)
                VersionDate = New DateTime(CInt(parts(0)), CInt(parts(1)), CInt(parts(2)), CInt(parts(3)), CInt(parts(4)), CInt(parts(5)))
            End If
        Catch ex As Exception
        End Try
    End Sub
End Class
