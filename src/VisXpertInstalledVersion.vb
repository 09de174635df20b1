Public Class VisXpertInstalledVersion
        Inherits InstallableVersion

        Public Sub New()
        Try
            ' Reads the 32-bit registry view, as the CyroZa class does.
            Using BaseKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Microsoft.Win32.RegistryView.Registry32),
                  Key As Microsoft.Win32.RegistryKey = BaseKey.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\VisXpert")
                Dim buffer As String = Key.GetValue("DisplayVersion").ToString   '16.5.0.0 - 16-03-09-18-22'
                ' Only the text before the first space is kept as the version.
                Version = buffer.Split(" ")(0)

                Dim versionDateValue = Key.GetValue("VersionDate") '16-03-09-18-22'
                If versionDateValue IsNot Nothing Then
                    Dim splitted As String() = versionDateValue.Split("-")
                    ' Expects six parts in DateTime order; otherwise the exception is swallowed and
                    ' the date stays 1 Jan 1900.
                    VersionDate = New DateTime(splitted(0), splitted(1), splitted(2), splitted(3), splitted(4), splitted(5))
                End If
            End Using
        Catch
            'Doesn't matter which exception is thrown here we set nothing in any way
        End Try
    End Sub
End Class
