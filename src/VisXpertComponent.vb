''' <summary>
''' Installable component that offers every online version listed for its ID, detects an
''' installation through the VisXpert uninstall registry entry, and picks the highest-versioned
''' local installer. The three Refresh methods each update their own part of the base-class state,
''' so they can run in any order; online data is empty until OnlineVersionFile has finished its
''' background download.
''' </summary>
Public Class VisXpertComponent
    Inherits InstallableComponentBase

    Private _OnlineVersions As New List(Of OnlineVersion)
    Public Overrides ReadOnly Property OnlineVersions As IEnumerable(Of OnlineVersion)
        Get
            Return _OnlineVersions
        End Get
    End Property
    Public Overrides ReadOnly Property HasMultipleVersions As Boolean
        Get
            Return True
        End Get
    End Property

    Public Sub New()
        MyBase.New("VisXpertSetup")
    End Sub

    ''' <summary>
    ''' Every listed version is kept, newest first. Nothing is filtered as it is for CyroZa.
    ''' </summary>
    Public Overrides Sub RefreshOnlineData()
        Try
            Dim newestVersions = OnlineVersionFile.Instance.TryGetVersions(ComponenentName, My.Settings.AllowExpermentalVersions)
            _OnlineVersions.Clear()
            ' The default comparer goes through IComparable, i.e. CompareVersionTo, so X-marked
            ' versions are ordered by date against the rest.
            For Each ver In newestVersions.OrderByDescending(Function(a) a)
                _OnlineVersions.Add(ver)
            Next
            canDownload = (OnlineVersions.Count > 0)
        Catch ex As Exception
            Log.Error(ex)
            canDownload = False
        End Try
    End Sub


    Public Overrides Sub RefreshInstallationData()
        If WindowsRegistryKeyExists(Microsoft.Win32.RegistryHive.LocalMachine, "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\VisXpert") Then
            isInstalled = True
            ' Reads its version from the 32-bit registry view; if reading fails it still reports
            ' as installed, with version 0.0.0.0.
            InstalledVersion = New VisXpertInstalledVersion()
        Else
            isInstalled = False
            InstalledVersion = Nothing
        End If
    End Sub

    Public Overrides Sub RefreshLocalFileData(version As InstallableVersion)
        Try
            Dim matchingInstallerFiles = InstallerBaseDir.GetFiles("VisXpert Setup*.exe")

            If matchingInstallerFiles.Length = 0 Then
                InstallerFileName = Nothing
                LocalVersion = Nothing
            Else
                ' Seeded with the first file; a later file replaces it only when strictly newer,
                ' so the earliest file in GetFiles order wins a tie.
                Dim newestVersion = New SeldaRioLocalVersion(matchingInstallerFiles(0))
                For Each file As IO.FileInfo In matchingInstallerFiles
                    Dim compareVersion As New SeldaRioLocalVersion(file)
                    If compareVersion.CompareVersionTo(newestVersion) > 0 Then newestVersion = compareVersion
                Next

                InstallerFileName = newestVersion.FileName

                canInstall = InstallerFileName.Exists

                LocalVersion = newestVersion
            End If
        Catch ex As Exception
            ' Any exception while listing files clears both values.
            InstallerFileName = Nothing
            LocalVersion = Nothing
        End Try
    End Sub
End Class
