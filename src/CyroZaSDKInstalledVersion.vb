' Builds the installed version from the SDK's uninstall entry in the 32-bit registry view.
Imports Microsoft.Win32

Public Class CyroZaSDKInstalledVersion
    Inherits InstallableVersion

    Public Sub New()
        ' Any failure, such as a missing key or DisplayVersion value, is swallowed and leaves the
        ' fields unset.
        Try
            Using baseReg As RegistryKey = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry32),
                  reg As RegistryKey = baseReg.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\CyroZa SDK")
                Dim DisplayedVersion = reg.GetValue("DisplayVersion").ToString()
                ' Keeps only the text before the first space, so "2.1 beta" gives "2.1".
                Me.Version = DisplayedVersion.Split(" "c)(0)
                Dim VersionDate = reg.GetValue("VersionDate")
                If VersionDate IsNot Nothing Then
                    Dim items As String() = VersionDate.Split("-")
                    ' Expects six dash-separated fields: year, month, day, hour, minute and
                    ' second.
                    Me.VersionDate = New Date(items(0), items(1), items(2), items(3), items(4), items(5))
                End If
            End Using
        Catch ex As Exception

        End Try
    End Sub

End Class
