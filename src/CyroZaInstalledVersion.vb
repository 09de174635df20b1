' Reads the installed version and build time from the CyroZa uninstall entry in the 32-bit
' registry view; if the key or a value is missing or malformed, the properties stay at their
' InstallableVersion defaults.
Imports Microsoft

Public Class CyroZaInstalledVersion
    Inherits InstallableVersion

    Public Sub New()
        Try
            Using BaseKey As Win32.RegistryKey = Win32.RegistryKey.OpenBaseKey(Win32.RegistryHive.LocalMachine, Win32.RegistryView.Registry32),
                  Key As Win32.RegistryKey = BaseKey.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\CyroZa")
                Dim buffer As String = Key.GetValue("DisplayVersion").ToString   '16.5.0.0 - 16-03-09-18-22'

                Version = buffer.Split(" ")(0)

                Dim versionDateValue = Key.GetValue("VersionDate") '16-03-09-18-22'
                If versionDateValue IsNot Nothing Then
                    Dim splitted As String() = versionDateValue.Split("-")
                    VersionDate = New DateTime(splitted(0), splitted(1), splitted(2), splitted(3), splitted(4), splitted(5))
                End If
            End Using
        Catch
            'Doesn't matter which exception is thrown here we set nothing in any way
        End Try
    End Sub
End Class
