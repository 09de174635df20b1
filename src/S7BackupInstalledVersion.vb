Public Class S7BackupInstalledVersion
   Inherits InstallableVersion
   Public Sub New()
      MyBase.New()
      Try
         Using localpath = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Microsoft.Win32.RegistryView.Registry32),
               uninstallkey = localpath.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\S7 Backup")

            Dim _tmpVersion = uninstallkey.GetValue("DisplayVersion").ToString
            Version = _tmpVersion.Split(" ")(0)

            Dim _tmpDescription = uninstallkey.GetValue("VersionDate")
            If Not _tmpDescription Is Nothing Then
               Dim _tmpArr As String() = _tmpDescription.Split("-")
               VersionDate = New Date(_tmpArr(0), _tmpArr(1), _tmpArr(2), _tmpArr(3), _tmpArr(4), _tmpArr(5))
            End If
         End Using
      Catch ex As Exception
         'ignore all Errors, maybe key is not available
      End Try
   End Sub
End Class
