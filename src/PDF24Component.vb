' Describes an installable component with a fixed download URL and installer file name. Its
' uninstall registry key decides whether it is installed, and the executable's file metadata gives
' the version.
Imports System.IO

Public Class PDF24Component
    Inherits InstallableComponentBase

    Protected Overrides ReadOnly Property DefaultDownloadURL As String
        Get
            Return "https://stx1.pdf24.org/products/pdf-creator/download/pdf24-creator-6.0.1.exe"
        End Get
    End Property

    Public Sub New()

        MyBase.New("Pdf24")
        Me.InstallerFileName = New FileInfo(InstallerBaseDir.FullName & "\pdf24-creator-6.0.1.exe")
        canDownload = True

    End Sub

    Public Overrides Sub RefreshInstallationData()
        Dim UninstallPath As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\{81A6F461-0DBA-4F12-B56F-0E977EC10576}_is1"

        If WindowsRegistryKeyExists(Microsoft.Win32.RegistryHive.LocalMachine, UninstallPath) Then
            isInstalled = True
            ' The version is read from pdf24.exe in the recorded InstallLocation and stays Nothing
            ' if that file is missing; with no Try block, failed reads reach the caller.
            Dim FullFilePath As New FileInfo(GetWindowsRetistryKey(Microsoft.Win32.RegistryHive.LocalMachine, UninstallPath, "InstallLocation") & "\pdf24.exe")

            If FullFilePath.Exists Then
                InstalledVersion = New InstallableVersion(Diagnostics.FileVersionInfo.GetVersionInfo(FullFilePath.FullName).ProductVersion)
            Else
                InstalledVersion = Nothing
            End If

        Else
            isInstalled = False
            InstalledVersion = Nothing
        End If

    End Sub

End Class
