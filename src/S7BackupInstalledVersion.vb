''' <summary>
''' Reads a component's installed version from its uninstall entry in the 32-bit LocalMachine
''' registry view. The first space-separated token of DisplayVersion becomes Version, so "5.1 Build"
''' gives "5.1". An optional VersionDate of six dash-separated parts fills year through second. Any
''' error leaves the base defaults.
''' </summary>
Public Class S7BackupInstalledVersion
   Inherits InstallableVersion
   Public Sub New()
      MyBase.New()
      Try
         Using localpath = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Microsoft.Win32.RegistryView.Registry32),
               uninstallkey = localpath.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\S7 Backup")

            Dim displayVersion = uninstallkey.GetValue("DisplayVersion").ToString
            Version = displayVersion.Split(" ")(0)

            Dim versionDateValue = uninstallkey.GetValue("VersionDate")
            If Not versionDateValue Is Nothing Then
               Dim splitted As String() = versionDateValue.Split("-")
               VersionDate = New Date(splitted(0), splitted(1), splitted(2), splitted(3), splitted(4), splitted(5))
            End If
         End Using
      Catch ex As Exception
         'ignore all Errors, maybe key is not available
      End Try
   End Sub
End Class
