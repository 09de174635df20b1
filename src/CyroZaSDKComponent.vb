' Tracks one installable SDK component: which versions can be downloaded, whether it is installed,
' and which installer file is available locally. RefreshOnlineData fetches the version list and
' sets canDownload. RefreshInstallationData checks for the SDK's uninstall registry key and builds
' the installed-version object from it. RefreshLocalFileData scans the installer folder and picks
' the highest-versioned executable. Each refresh sets its own state independently of the others.
Imports Microsoft.Win32

Public Class CyroZaSDKComponent
    Inherits InstallableComponentBase

    Public Sub New()
        MyBase.New("CyroZaSDKSetup")
    End Sub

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

    Public Overrides Sub RefreshOnlineData()
        Try
            Dim List As IEnumerable(Of OnlineVersion) = OnlineVersionFile.Instance.TryGetVersions(ComponenentName, My.Settings.AllowExpermentalVersions)
            ' The list is cleared only after the fetch succeeds, so a failed fetch keeps the
            ' previous entries while canDownload becomes False.
            _OnlineVersions.Clear()
            ' Sorting uses OnlineVersion's own default ordering, with the highest first.
            For Each Release In List.OrderByDescending(Function(a) a)
                _OnlineVersions.Add(Release)
            Next
            Me.canDownload = OnlineVersions.Count > 0
        Catch ex As Exception
            Log.Error(ex)
            Me.canDownload = False
        End Try
    End Sub

    Public Overrides Sub RefreshInstallationData()
        If WindowsRegistryKeyExists(RegistryHive.LocalMachine, "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\CyroZa SDK") Then
            Me.isInstalled = True
            Me.InstalledVersion = New CyroZaSDKInstalledVersion()
        Else
            Me.isInstalled = False
            Me.InstalledVersion = Nothing
        End If
    End Sub

    Public Overrides Sub RefreshLocalFileData(version As InstallableVersion)
        'Check if the exe file is there
        Try
            Dim MyFiles = InstallerBaseDir.GetFiles("CyroZaSDKSetup*.exe")
            If MyFiles.Length = 0 Then
                Me.InstallerFileName = Nothing
                Me.LocalVersion = Nothing
                Return
            End If
            ' Seeding with the first file means it is compared with itself in the loop, and a tie
            ' never replaces the current pick, so equal versions keep the earliest file.
            Dim LocalVersion As New SeldaRioLocalVersion(MyFiles(0))
            For Each f In MyFiles
                Dim GottenVersion As New SeldaRioLocalVersion(f)
                If GottenVersion.CompareVersionTo(LocalVersion) > 0 Then LocalVersion = GottenVersion
            Next
            Me.InstallerFileName = LocalVersion.FileName
            Me.canInstall = Me.InstallerFileName.Exists
            Me.LocalVersion = LocalVersion
        Catch ex As Exception
            Me.InstallerFileName = Nothing
            Me.LocalVersion = Nothing
        End Try
    End Sub
End Class
