' Describes one installable component whose installer is downloaded from a fixed URL to a fixed
' file under the installer base directory. Whether it is installed, and which version, is read
' from the Windows uninstall registry keys.
Imports System.IO


Public Class AnydeskComponent
    Inherits InstallableComponentBase

    Protected Overrides ReadOnly Property DefaultDownloadURL As String
        Get
            Return "https://download.anydesk.com/AnyDesk.exe"
        End Get
    End Property

    Public Sub New()

        MyBase.New("AnyDesk")
        Me.InstallerFileName = New FileInfo(InstallerBaseDir.FullName & "\AnyDesk.exe")
        canDownload = True

    End Sub

    Public Overrides Sub RefreshInstallationData()

        Try

            ' The Wow6432Node key is checked first, so if both keys exist, that key decides;
            ' DisplayVersion is read from the same key that matched.
            If WindowsRegistryKeyExists(Microsoft.Win32.RegistryHive.LocalMachine, "SOFTWARE\Wow6432Node\Microsoft\Windows\CurrentVersion\Uninstall\AnyDesk") Then
                'CASE 64-bit
                isInstalled = True
                Me.InstalledVersion = New InstallableVersion(GetWindowsRetistryKey(Microsoft.Win32.RegistryHive.LocalMachine, "SOFTWARE\Wow6432Node\Microsoft\Windows\CurrentVersion\Uninstall\AnyDesk", "DisplayVersion"))

            ElseIf WindowsRegistryKeyExists(Microsoft.Win32.RegistryHive.LocalMachine, "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\AnyDesk") Then
                'CASE 32-bit
                isInstalled = True
                Me.InstalledVersion = New InstallableVersion(GetWindowsRetistryKey(Microsoft.Win32.RegistryHive.LocalMachine, "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\AnyDesk", "DisplayVersion"))

            Else
                isInstalled = False
                InstalledVersion = Nothing
            End If

        Catch ex As Exception
            InstalledVersion = Nothing

        End Try

    End Sub

End Class
