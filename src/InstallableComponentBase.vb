Imports System.ComponentModel
Imports System.IO
Imports QuameVik.Forms
Imports QuameVik.Logging

Public MustInherit Class InstallableComponentBase
   Implements INotifyPropertyChanged

   ''' <summary>
   ''' The logger is named after the runtime subclass type, so entries from derived components carry
   ''' their own class name.
   ''' </summary>
   Protected Log As Logger = QuameVik.Logging.Logging.GetLogger(Me.GetType.Name)

   Private _ComponentName As String = ""
   ''' <summary>
   ''' The value comes from the constructor argument and can be changed only by derived classes.
   ''' RefreshOnlineData uses this name to look up online versions.
   ''' </summary>
   Property ComponenentName As String
      Get
         Return _ComponentName
      End Get
      Protected Set(value As String)
         If Not _ComponentName = value Then
            _ComponentName = value
            OnPropertyChanged("ComponenentName")
         End If
      End Set
   End Property

   Private _isInstalled As Boolean = False
   Overridable Property isInstalled As Boolean
      Get
         Return _isInstalled
      End Get
      Protected Set(value As Boolean)
         If _isInstalled <> value Then
            _isInstalled = value
            OnPropertyChanged("isInstalled")
         End If
      End Set
   End Property

   Private _InstalledVersion As InstallableVersion
   Overridable Property InstalledVersion As InstallableVersion
      Get
         Return _InstalledVersion
      End Get
      Protected Set(value As InstallableVersion)
         ' The four null and non-null cases are handled separately so that the equality operator
         ' only runs when both sides are present. Only a real change raises PropertyChanged.
         ' Clearing, or clearing again, logs that the component is not installed.
         If _InstalledVersion Is Nothing And value Is Nothing Then
            Log.Debug(String.Format("component '{0}' is not installed", ComponenentName))
         ElseIf _InstalledVersion Is Nothing And Not value Is Nothing Then
            _InstalledVersion = value
            OnPropertyChanged("InstalledVersion")
            Log.Debug(String.Format("Installed version of component '{0}' was {1}", ComponenentName, value))
         ElseIf Not _InstalledVersion Is Nothing And value Is Nothing Then
            _InstalledVersion = value
            OnPropertyChanged("InstalledVersion")
            Log.Debug(String.Format("component '{0}' is not installed", ComponenentName))
         ElseIf Not _InstalledVersion = value Then
            _InstalledVersion = value
            OnPropertyChanged("InstalledVersion")
            Log.Debug(String.Format("Installed version of component '{0}' was {1}", ComponenentName, value))
         End If
      End Set
   End Property

   Private _canInstall As Boolean? = Nothing
   ''' <summary>
   ''' Until a value is set explicitly, the getter reports whether the installer file exists on disk
   ''' right now. Once set, the stored value is used. A missing InstallerFileName or any exception
   ''' gives False.
   ''' </summary>
   Overridable Property canInstall As Boolean
      Get
         Try
            If InstallerFileName Is Nothing Then Return False
            If Not _canInstall.HasValue Then
               Return New FileInfo(InstallerFileName.FullName).Exists
            Else
               Return _canInstall
            End If
         Catch ex As Exception
            Return False
         End Try
      End Get
      Protected Set(value As Boolean)
         ' Because of the HasValue test, the first assignment always stores the value and
         ' notifies, even if the file check would have given the same answer.
         If _canInstall <> value Or Not _canInstall.HasValue Then
            _canInstall = value
            OnPropertyChanged("canInstall")
         End If
      End Set
   End Property

   Private _LocalVersion As InstallableVersion = Nothing
   Overridable Property LocalVersion As InstallableVersion
      Get
         Try
            ' With no stored value, the version is read from the installer file's FileVersion
            ' resource and trimmed. A missing file, a missing resource or text that cannot be
            ' parsed all end in Nothing through the catch.
            If _LocalVersion Is Nothing Then
               If InstallerFileName Is Nothing Then Return Nothing
               If Not InstallerFileName.Exists Then Return Nothing
               Return New InstallableVersion(FileVersionInfo.GetVersionInfo(InstallerFileName.FullName).FileVersion.Trim)
            Else
               Return _LocalVersion
            End If
         Catch ex As Exception
            Return Nothing
         End Try
      End Get
      Protected Set(value As InstallableVersion)
         If _LocalVersion Is Nothing And value Is Nothing Then
         ElseIf _LocalVersion Is Nothing And Not value Is Nothing Then
            _LocalVersion = value
            OnPropertyChanged("LocalVersion")
         ElseIf Not _LocalVersion Is Nothing And value Is Nothing Then
            _LocalVersion = value
            OnPropertyChanged("LocalVersion")
         ElseIf Not _LocalVersion = value Then
            _LocalVersion = value
            OnPropertyChanged("LocalVersion")
         End If
      End Set
   End Property

   Private _canDownload As Boolean = False
   Overridable Property canDownload As Boolean
      Get
         Return _canDownload
      End Get
      Protected Set(value As Boolean)
         If _canDownload <> value Then
            _canDownload = value
            OnPropertyChanged("canDownload")
         End If
      End Set
   End Property

   Private _OnlineVersion As InstallableVersion = Nothing
   Overridable Property OnlineVersion As InstallableVersion
      Get
         Return _OnlineVersion
      End Get
      Set(value As InstallableVersion)
         If Not _OnlineVersion = value Then
            _OnlineVersion = value
            OnPropertyChanged("OnlineVersion")
         End If
      End Set
   End Property

   Private _InstallerFileName As FileInfo = Nothing
   Overridable Property InstallerFileName As FileInfo
      Get
         ' Each read returns a new FileInfo built from the stored path, because a FileInfo caches
         ' file state after its first query. Callers therefore always see the current Exists
         ' state.
         If _InstallerFileName Is Nothing Then
            'this will not force the _InstallerFileName to be initialized
            'if want the protected variable to be initialized, we must
            'call the setter for it and cant leave it blank
            Return Nothing
         Else
            Return New FileInfo(_InstallerFileName.FullName)
         End If
      End Get
      Protected Set(value As FileInfo)
         If _InstallerFileName Is Nothing And value Is Nothing Then
            'no action required
         ElseIf _InstallerFileName Is Nothing And Not value Is Nothing Then
            _InstallerFileName = value
            OnPropertyChanged("InstallerFileName")
         ElseIf Not _InstallerFileName Is Nothing And value Is Nothing Then
            _InstallerFileName = value
            OnPropertyChanged("InstallerFileName")
         ElseIf Not _InstallerFileName.FullName = value.FullName Then
            _InstallerFileName = value
            OnPropertyChanged("InstallerFileName")
         End If

         ' This runs on every assignment with a non-null path, even an unchanged one, so assigning
         ' the same name again brings canInstall back in line with the disk.
         If Not _InstallerFileName Is Nothing Then canInstall = New FileInfo(InstallerFileName.FullName).Exists
      End Set
   End Property

   Protected Shared ReadOnly Property InstallerBaseDir As DirectoryInfo
      Get
         ' The Setups folder sits under the application base directory. The plain concatenation
         ' relies on BaseDirectory ending with a separator, which it normally does.
         Return New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory + "Setups")
      End Get
   End Property

   ''' <summary>
   ''' Resolves a file name relative to the Setups folder and refuses anything that normalises to a
   ''' location outside it. Example: with base C:\App\Setups, "sub\a.exe" gives
   ''' C:\App\Setups\sub\a.exe and passes, while "..\a.exe" resolves to C:\App\a.exe and throws
   ''' ArgumentException.
   ''' </summary>
   Private Shared Function GetInstallerPath(fileName As String) As String
      ' The trailing separator stops a sibling folder such as C:\App\SetupsOld from passing the
      ' prefix test.
      Dim baseDir = Path.GetFullPath(InstallerBaseDir.FullName).TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar
      Dim fullPath = Path.GetFullPath(InstallerBaseDir.FullName & "\" & fileName)
      If Not fullPath.StartsWith(baseDir, StringComparison.OrdinalIgnoreCase) Then
         Throw New ArgumentException(String.Format("the file name '{0}' lies outside of the setup folder", fileName))
      End If
      Return fullPath
   End Function

   Protected Overridable ReadOnly Property DefaultDownloadURL As String
      Get
         Return Nothing
      End Get
   End Property

   Shared _hasWriteAccessToInstllerBaseDir As Boolean?
   Public Shared ReadOnly Property hasWriteAccessToInstallerBaseDir
      Get
         ' The check runs once per process and is cached in the shared field. It creates the
         ' folder if needed, then creates and deletes a GUID-named file. Any failure along the way
         ' caches False.
         If Not _hasWriteAccessToInstllerBaseDir.HasValue Then
            Try
               If Not InstallerBaseDir.Exists Then InstallerBaseDir.Create()
               Dim file = New FileInfo(InstallerBaseDir.FullName & "\" & Guid.NewGuid.ToString)
               file.Create.Close()
               file.Delete()
               _hasWriteAccessToInstllerBaseDir = True
            Catch ex As Exception
               _hasWriteAccessToInstllerBaseDir = False
            End Try
         End If
         Return _hasWriteAccessToInstllerBaseDir
      End Get
   End Property

   Private _InstallerReturnCode As Integer
   Protected Property InstallerReturnCode As Integer
      Get
         Return _InstallerReturnCode
      End Get
      Set(value As Integer)
         _InstallerReturnCode = value
      End Set
   End Property

   Overridable ReadOnly Property InstallationFailed As Boolean
      Get
         ' Any nonzero exit code counts as failure, for example 1. The field starts at 0, so this
         ' reports success before any installation has run.
         Return Not InstallerReturnCode = 0
      End Get
   End Property

   Private _HasMultipleVersions As Boolean = False
   Overridable ReadOnly Property HasMultipleVersions As Boolean
      Get
         Return _HasMultipleVersions
      End Get
   End Property

   Private _OnlineVersions As IEnumerable(Of OnlineVersion)
   Overridable ReadOnly Property OnlineVersions As IEnumerable(Of OnlineVersion)
      Get
         Return _OnlineVersions
      End Get
   End Property

   Public Sub New(componentName As String)
      _ComponentName = componentName
      ' Every component subscribes to the shared OnlineVersionFile instance, so each download of
      ' that file triggers RefreshOnlineData. The singleton's event holds a reference to every
      ' component created.
      AddHandler OnlineVersionFile.Instance.FileDownloaded, AddressOf OnOnlineVersionFileDownloaded
   End Sub

   Private Sub OnOnlineVersionFileDownloaded(sender As Object, e As EventArgs)
      RefreshOnlineData()
   End Sub

   Protected Sub OnPropertyChanged(propertyName As String)
      RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
   End Sub

   Overridable Protected Function CompareVersion(Version1 As String, Version2 As String) As Integer
      Return InstallableVersion.CompareVersion(Version1, Version2)
   End Function

   ''' <summary>
   ''' Returns False when nothing is installed, and also when neither a local nor an online version
   ''' is known. When an online version is known, its comparison replaces the local-file result.
   ''' Example: installed 2.0, local 2.1 and online 1.9 give False from the local check, then True
   ''' from the online check, so the result is True.
   ''' </summary>
   Overridable Function isInstalledVersionCurrent() As Boolean
      Dim _result As Boolean = False
      'verify against InstallerFileName
      If InstalledVersion Is Nothing Then
         Return _result
      End If

      If Not LocalVersion Is Nothing Then
         _result = (InstalledVersion.CompareVersionTo(LocalVersion) >= 0)
      End If

      'verify against online version
      If Not OnlineVersion Is Nothing Then
         _result = (InstalledVersion.CompareVersionTo(OnlineVersion) >= 0)
      End If

      Return _result
   End Function

   Overridable Sub RefreshLocalFileData(version As InstallableVersion)
   End Sub

   Overridable Sub RefreshOnlineData()
      Try
         ' Downloading becomes possible when the online file lists a newest version for
         ' ComponenentName. Otherwise only a DefaultDownloadURL enables it. Exceptions are logged
         ' and disable downloading.
         If OnlineVersionFile.Instance.TryGetNewestVersion(ComponenentName, OnlineVersion) Then
            canDownload = True
         Else
            canDownload = Not DefaultDownloadURL Is Nothing
         End If
      Catch ex As Exception
         Log.Error(ex)
         canDownload = False
      End Try
   End Sub

   ''' <summary>
   ''' The version argument is ignored, so this behaves exactly like the parameterless overload.
   ''' </summary>
   Overridable Sub RefreshOnlineData(version As OnlineVersion)
      RefreshOnlineData()
   End Sub

   Overridable Protected Function GetInstallerArguments() As String
      Return ""
   End Function

#Region "Install"
   Private _isInstalling As Boolean = False
   ReadOnly Property isInstalling As Boolean
      Get
         Return _isInstalling
      End Get
   End Property

   ''' <summary>
   ''' Launches the installer and returns at once, while a background thread waits for it to exit.
   ''' BeforeInstallation is raised on the caller's thread and the completion events on the wait
   ''' thread. If InstallerFileName is Nothing or the process cannot start, the catch resets
   ''' isInstalling and raises AfterInstallationFailed.
   ''' </summary>
   Sub Install()
      Try
         Log.Info("Installing component {0}", ComponenentName)
         _isInstalling = True
         RaiseEvent BeforeInstallation(Me, EventArgs.Empty)

         Log.Debug(String.Format("starting '{0}' with command line '{1}'", InstallerFileName.FullName, GetInstallerArguments))
         Dim installProcess = Process.Start(InstallerFileName.FullName, GetInstallerArguments)

         WaitThread = New Threading.Thread(AddressOf WaitForEndOfInstallation)
         WaitThread.Start(installProcess)
      Catch ex As Exception
         Log.Error(ex)
         _isInstalling = False
         RaiseEvent AfterInstallationFailed(Me, New InstallableComponentOperationFailedEventArgs(ex))
      End Try
   End Sub

   Overridable Sub Install(version As OnlineVersion)
      If Not version Is Nothing Then
         ' Assigning InstallerFileName also refreshes canInstall. A file name outside the Setups
         ' folder throws from GetInstallerPath before Install's try block, so the caller gets the
         ' exception instead of the failure event.
         InstallerFileName = New FileInfo(GetInstallerPath(version.Filename))
         Install()
      Else
         'call base function to utilize possible existing InstallerFileName information
         Install()
      End If
   End Sub

   Dim WaitThread As Threading.Thread
   Private Sub WaitForEndOfInstallation(process As Process)
      Try
         Dim pName = ""
         Try
            ' ProcessName throws once the process has exited, so it is read defensively and may
            ' stay empty in the log.
            pName = process.ProcessName
         Catch ex As Exception
         End Try
         process.WaitForExit()
         Log.Debug(String.Format("Installation of '{0}' finished with error code '{1}'", pName, process.ExitCode))

         ' isInstalling is cleared and RefreshInstallationData runs before InstallerReturnCode is
         ' updated. During that refresh, InstallationFailed still reflects the previous run.
         _isInstalling = False
         RefreshInstallationData()
         InstallerReturnCode = process.ExitCode
         ' ExitCode has already been read here, because a disposed process can no longer report
         ' it. InstallationFailed then uses the stored code.
         process.Dispose()
         If InstallationFailed Then
            RaiseEvent AfterInstallationFailed(Me, New InstallableComponentOperationFailedEventArgs(New Exception("the installer did not terminate successfully")))
         Else
            RaiseEvent AfterInstallationSuccessfull(Me, EventArgs.Empty)
         End If
      Catch ex As Exception
         Log.Error(ex)
         _isInstalling = False
         RaiseEvent AfterInstallationFailed(Me, New InstallableComponentOperationFailedEventArgs(ex))
      End Try
   End Sub

   Event BeforeInstallation As EventHandler
   Event AfterInstallationSuccessfull As EventHandler
   Event AfterInstallationFailed As EventHandler(Of InstallableComponentOperationFailedEventArgs)

   Public MustOverride Sub RefreshInstallationData()
#End Region

#Region "Download"
   Private _isDownloading As Boolean = False
   ReadOnly Property isDownloading As Boolean
      Get
         Return _isDownloading
      End Get
   End Property

   Overridable Sub Download()
      ' TryCast gives Nothing when OnlineVersion holds a plain InstallableVersion, which sends the
      ' call to the default-URL branch.
      Dim version As OnlineVersion = TryCast(OnlineVersion, OnlineVersion)
      Download(version)
   End Sub

   Overridable Sub Download(version As OnlineVersion)
      ' With a version, the file is saved in the Setups folder under the version's file name.
      ' Without one, the default URL overwrites the current InstallerFileName. With neither,
      ' nothing is downloaded and no events are raised.
      If Not version Is Nothing Then
         Download(version.URL, GetInstallerPath(version.Filename))
      Else
         If Not DefaultDownloadURL Is Nothing Then
            Download(DefaultDownloadURL, InstallerFileName.FullName)
         End If
      End If
   End Sub

   Protected Sub Download(Url As String, filename As String)
      Try
         _isDownloading = True
         RaiseEvent BeforeDownload(Me, EventArgs.Empty)
         Log.Info(String.Format("downloading from '{0}' to '{1}'", Url, filename))
         Dim f As FileInfo = New FileInfo(filename)
         ' The target folder is created first so the download has somewhere to write.
         If Not f.Directory.Exists Then
            f.Directory.Create()
         End If

         Dim webdl As New QuameVik.Forms.WebDownload With {.AutoClose = True}
         webdl.Show(Url, filename)
         ' Completion is handled when the download form closes. canInstall is recomputed from the
         ' file on disk, local data is refreshed, and the dialog result decides between the
         ' success and failure events.
         AddHandler webdl.FormClosed, Sub(sender As Object, e As FormClosedEventArgs)
                                         canInstall = New FileInfo(filename).Exists
                                         RefreshLocalFileData(OnlineVersion)

                                         _isDownloading = False
                                         If webdl.DialogResult = DialogResult.OK Then
                                            RaiseEvent AfterDownloadSuccessfull(Me, EventArgs.Empty)
                                         Else
                                            RaiseEvent AfterDownloadFailed(Me, New InstallableComponentOperationFailedEventArgs(New Exception("the download did not complete")))
                                         End If
                                      End Sub
      Catch ex As Exception
         Log.Error(ex)

         ' On failure, local data is refreshed and the failure event raised before isDownloading
         ' is cleared, so handlers still see isDownloading as True.
         RefreshLocalFileData(OnlineVersion)
         RaiseEvent AfterDownloadFailed(Me, New InstallableComponentOperationFailedEventArgs(ex))

         _isDownloading = False
      End Try
   End Sub

   Event BeforeDownload As EventHandler
   Event AfterDownloadSuccessfull As EventHandler
   Event AfterDownloadFailed As EventHandler(Of InstallableComponentOperationFailedEventArgs)
#End Region

#Region "windows registry access"
   Protected Function GetWindowsRetistryKey(registryHive As Microsoft.Win32.RegistryHive, RegistryKeyName As String, RegistryValueName As String)
      'open registry
      Try
         ' Reads from the 32-bit view of the hive. A missing subkey makes OpenSubKey return
         ' Nothing, so the GetValue call throws, and the catch rethrows it to the caller. A
         ' missing value returns Nothing.
         Using localpath = Microsoft.Win32.RegistryKey.OpenBaseKey(registryHive, Microsoft.Win32.RegistryView.Registry32), uninstallkey = localpath.OpenSubKey(RegistryKeyName)
            Return uninstallkey.GetValue(RegistryValueName)
         End Using
      Catch ex As Exception
         Throw
      End Try
   End Function

   Protected Function WindowsRegistryKeyExists(registryHive As Microsoft.Win32.RegistryHive, RegistryKeyName As String) As Boolean
      'open registry
      Try
         Using localpath = Microsoft.Win32.RegistryKey.OpenBaseKey(registryHive, Microsoft.Win32.RegistryView.Registry32), key = localpath.OpenSubKey(RegistryKeyName)
            ' True when the subkey can be opened in the 32-bit view. Any error is reported as
            ' False.
            Return Not key Is Nothing
         End Using
      Catch ex As Exception
         Return False
      End Try
   End Function

   Protected Function WindowsRetistryKeyExists(registryHive As Microsoft.Win32.RegistryHive, RegistryKeyName As String, RegistryValueName As String) As Boolean
      'open registry
      Try
         Using localpath = Microsoft.Win32.RegistryKey.OpenBaseKey(registryHive, Microsoft.Win32.RegistryView.Registry32), key = localpath.OpenSubKey(RegistryKeyName)
            ' True only when the named value exists under the subkey. A missing subkey throws
            ' inside the block and ends as False.
            Return Not key.GetValue(RegistryValueName) Is Nothing
         End Using
      Catch ex As Exception
         Return False
      End Try
   End Function
#End Region

   Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
End Class

''' <summary>
''' Carries the exception behind a failed install or download. For a nonzero installer exit code or
''' an unfinished download, it is a new exception with a fixed message.
''' </summary>
Public Class InstallableComponentOperationFailedEventArgs
   Inherits EventArgs
   Private _Exception As Exception
   Public ReadOnly Property Exception As Exception
      Get
         Return _Exception
      End Get
   End Property

   Public Sub New(exception As Exception)
      _Exception = exception
   End Sub
End Class
