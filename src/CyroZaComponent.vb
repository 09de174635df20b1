Public Class CyroZaComponent
    Inherits InstallableComponentBase
    Public Property OnlyV16andEarlier As Boolean = False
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
        MyBase.New("CyroZaSetup")
    End Sub

    Public Overrides Sub RefreshOnlineData()
        Try
            Dim newestVersions = OnlineVersionFile.Instance.TryGetVersions(ComponenentName, My.Settings.AllowExpermentalVersions)

            ' Built from a string only, so its VersionDate is the class default; an online version
            ' containing X is compared by date and so counts as at or above this bound.
            Dim minimumBatcXpertversion As New InstallableVersion("1.7.0.0")

            _OnlineVersions.Clear()
            For Each ver In newestVersions.OrderByDescending(Function(a) a)
                If OnlyV16andEarlier Then
                    If ver < minimumBatcXpertversion Then _OnlineVersions.Add(ver)
                Else
                    If ver >= minimumBatcXpertversion Then _OnlineVersions.Add(ver)
                End If
            Next

            canDownload = (OnlineVersions.Count > 0)
        Catch ex As Exception
            Log.Error(ex)
            canDownload = False
        End Try
    End Sub

    Public Overrides Sub RefreshInstallationData()
        If WindowsRegistryKeyExists(Microsoft.Win32.RegistryHive.LocalMachine, "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\CyroZa") Then
            isInstalled = True
            InstalledVersion = New CyroZaInstalledVersion()
        Else
            isInstalled = False
            InstalledVersion = Nothing
        End If
    End Sub

    Public Overrides Sub RefreshLocalFileData(version As InstallableVersion)
        Try
            Dim matchingInstallerFiles = InstallerBaseDir.GetFiles("CyroZa Setup*.exe")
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
