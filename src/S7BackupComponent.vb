' Describes one installable component. RefreshInstallationData decides from an uninstall key under
' HKEY_LOCAL_MACHINE whether the component is installed. RefreshLocalFileData picks the newest
' matching setup executable in InstallerBaseDir as the local version.
Imports System.IO

Public Class S7BackupComponent
	Inherits InstallableComponentBase

	Public Sub New()
		MyBase.New("S7 Backup")
	End Sub

	Public Overrides Sub RefreshInstallationData()
		If WindowsRegistryKeyExists(Microsoft.Win32.RegistryHive.LocalMachine, "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\S7 Backup") Then
			Me.isInstalled = True
			Me.InstalledVersion = New S7BackupInstalledVersion
		Else
			Me.isInstalled = False
			Me.InstalledVersion = Nothing
		End If
	End Sub

	Public Overrides Sub RefreshLocalFileData(ByVal version As InstallableVersion)
		Dim latest As SeldaRioLocalVersion
		Dim current As SeldaRioLocalVersion
		Dim files As FileInfo()

		Try
			files = InstallerBaseDir.GetFiles("S7 Backup Setup*.exe")
			If files.Length = 0 Then

				'no file found
				Me.InstallerFileName = Nothing
				Me.LocalVersion = Nothing
				Exit Sub

			Else
				'init with first result 
				latest = New SeldaRioLocalVersion(files(0))

				'check if there is anything newer
				For Each fi In files
					current = New SeldaRioLocalVersion(fi)
					' The strictly-greater comparison keeps the earlier file on a tie. files(0) is
					' compared with itself once, which changes nothing.
					If current.CompareVersionTo(latest) > 0 Then latest = current
				Next

				Me.InstallerFileName = latest.FileName
				' canInstall is only assigned here, so on the no-file and exception paths it keeps
				' its previous value.
				Me.canInstall = Me.InstallerFileName.Exists
				Me.LocalVersion = latest
			End If

		Catch ex As Exception
			Me.InstallerFileName = Nothing
			Me.LocalVersion = Nothing
		End Try
	End Sub


End Class
