''' <summary>
''' Wraps two SQL Server pieces, the database engine for the GraphPic instance and the management
''' tools, as components, each passed by a small control class to InstallableControlBase. Each
''' component lists its downloadable versions in the constructor, but only on 64-bit Windows. It
''' finds the installer file for a chosen version in InstallerBaseDir and detects an existing
''' install: the engine by the GRAPHPIC registry key, the tools by Start Menu shortcuts. Installer
''' arguments and the rule for reading return codes come from overrides. After a successful engine
''' install, an elevated sqlcmd call adds a login to the dbcreator server role.
''' </summary>
Public Class SQLInstallationControl
    Inherits InstallableControlBase
    Sub New()
        MyBase.New(New SQLComponent())
    End Sub
End Class
Public Class SQLMMInstallationControl
    Inherits InstallableControlBase
    Sub New()
        MyBase.New(New SQLMMComponent())
    End Sub
End Class

''' <summary>
''' Component for the management tools. It mirrors SQLComponent, except that an install is detected
''' through Start Menu shortcuts instead of the registry.
''' </summary>
Public Class SQLMMComponent
    Inherits InstallableComponentBase
    Public Sub New
        MyBase.New("SQLServerManagementStudio")
        Me.canDownload = True
        ' On a 32-bit OS nothing is added, so OnlineVersions stays an empty list there. Versions
        ' are added newest first.
        If Environment.Is64BitOperatingSystem Then
            Dim version22 As New OnlineVersion(Version2022, Nothing, "Sql Server 2022")
            version22.URL = "https://download.microsoft.com/download/7/7/3/7738e337-ed99-40ea-b8ae-f639162c83c3/SSMS-Setup-ENU.exe"
            version22.Filename = "SQLServer2022_SSMSEE_64_EN.exe"
            _OnlineVersions.Add(version22)
            Dim version19 As New OnlineVersion(Version2019, Nothing, "Sql Server 2019")
            version19.URL = "https://download.microsoft.com/download/1/e/c/1ec92162-142d-4fed-a575-6e2195b65a66/SSMS-Setup-ENU.exe"
            version19.Filename = "SQLServer2019_SSMSEE_64_EN.exe"
            _OnlineVersions.Add(version19)
        End If
    End Sub
    Private Const Version2012 As String = "11.0.2100.60"
    Private Const Version2014 As String = "12.0.2000.8"
    Private Const Version2016 As String = "13.0.16106.4"
    Private Const Version2017 As String = "14.0.17254.0"
    Private Const Version2019 As String = "15.0.18386.0"
    Private Const Version2022 As String = "16.0.1000.6"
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

    ''' <summary>
    ''' Return codes 3010 and -2068643838 count as success. Any other code fails only when negative,
    ''' so 0 or 1 pass and -1 fails.
    ''' </summary>
    Public Overrides ReadOnly Property InstallationFailed As Boolean
        Get
            If Me.InstallerReturnCode = 3010 Then
                Return False
            ElseIf Me.InstallerReturnCode = -2068643838 Then
                Return False
            End If
            Return Me.InstallerReturnCode < 0
        End Get
    End Property
    Protected Overrides ReadOnly Property DefaultDownloadURL As String
        Get
            Return "http://download.microsoft.com/download/8/D/D/8DD7BDBA-CEF7-4D8E-8C16-D9F69527F909/ENU/x64/SQLManagementStudio_x64_ENU.exe"
        End Get
    End Property

    ''' <summary>
    ''' The getter fills the value lazily by calling RefreshLocalFileData for Me.OnlineVersion. It
    ''' does this on every read while no file has been found, so a file that is copied into
    ''' InstallerBaseDir later is picked up.
    ''' </summary>
    Public Overrides Property InstallerFileName As IO.FileInfo
        Get
            If MyBase.InstallerFileName Is Nothing Then RefreshLocalFileData(Me.OnlineVersion)
            Return MyBase.InstallerFileName
        End Get
        Protected Set(value As IO.FileInfo)
            MyBase.InstallerFileName = value
        End Set
    End Property

    Protected Overrides Function GetInstallerArguments() As String
        ' Installs only client features (no SQL engine), quietly, with SQL authentication and the
        ' GraphPic instance name used elsewhere in this file.
        Return "/qs /IACCEPTSQLSERVERLICENSETERMS /Action=Install /IACCEPTSQLSERVERLICENSETERMS /FEATURES=""tools, SDK, Conn"" /SECURITYMODE=SQL /SAPWD=SA_PASSWORD_PLACEHOLDER /INSTANCENAME=GraphPic"
    End Function


    Public Overrides Sub RefreshInstallationData()
        Try
            Dim startMenudir = Environment.GetFolderPath(Environment.SpecialFolder.CommonStartMenu)
            ' The newer shortcut is checked first, so it wins when both are present. The Tools 19
            ' shortcut maps to Version2022 and the Tools 18 shortcut maps to Version2019.
            If System.IO.File.Exists(IO.Path.Combine(startMenudir, "Programs\Microsoft SQL Server Tools 19\SQL Server Management Studio 19.lnk")) Then
                Me.isInstalled = True
                Me.InstalledVersion = New InstallableVersion(Version2022)
            ElseIf System.IO.File.Exists(IO.Path.Combine(startMenudir, "Programs\Microsoft SQL Server Tools 18\Microsoft SQL Server Management Studio 18.lnk")) Then
                Me.isInstalled = True
                Me.InstalledVersion = New InstallableVersion(Version2019)
            Else
                Me.isInstalled = False
                Me.InstalledVersion = Nothing
            End If

        Catch ex As Exception
            ' Any failure while reading the Start Menu folder or probing a file is treated as not
            ' installed.
            Me.isInstalled = False
            Me.InstalledVersion = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Looks for the installer file of the given version and sets canInstall from it. A Nothing
    ''' version clears canInstall and leaves InstallerFileName as it was.
    ''' </summary>
    Public Overrides Sub RefreshLocalFileData(version As InstallableVersion)
        Try
            If version Is Nothing Then
                Me.canInstall = False
                Exit Sub
            End If
            ' A version that is not an OnlineVersion makes this cast throw; the Catch then sets
            ' canInstall False.
            Dim onlineVersion = DirectCast(version, OnlineVersion)
            ' The path is InstallerBaseDir plus a backslash plus Filename, for example
            ' <base>\SQLServer2019_SSMSEE_64_EN.exe.
            Dim fn As New IO.FileInfo(InstallerBaseDir.FullName & "\" & onlineVersion.Filename)
            If fn.Exists Then MyBase.InstallerFileName = fn Else MyBase.InstallerFileName = Nothing
            ' When the file is missing, InstallerFileName is Nothing here, so reading Exists
            ' throws and canInstall ends False through the Catch.
            Me.canInstall = MyBase.InstallerFileName.Exists
            Me.LocalVersion = Nothing
        Catch ex As Exception
            Me.canInstall = False
        End Try
    End Sub

End Class
''' <summary>
''' Component for the SQL Express engine, installed as the named instance GraphPic and detected
''' through that instance's registry key.
''' </summary>
Public Class SQLComponent
    Inherits InstallableComponentBase
    Public Sub New
        MyBase.New("SQLServer")
        Me.canDownload = True
        ' As in the tools component, 32-bit systems get no online versions. Four versions are
        ' listed, newest first.
        If Environment.Is64BitOperatingSystem Then
            Dim version22 As New OnlineVersion(Version2022, Nothing, "Sql Server 2022")
            version22.URL = "https://downloads.example/Install Center/SQLEXPR_2022_64_EN.exe"
            version22.Filename = "SQLEXPR_2022_64_EN.exe"
            _OnlineVersions.Add(version22)
            Dim version19 As New OnlineVersion(Version2019, Nothing, "Sql Server 2019")
            version19.URL = "https://download.microsoft.com/download/7/c/1/7c14e92e-bdcb-4f89-b7cf-93543e7112d1/SQLEXPR_x64_ENU.exe"
            version19.Filename = "SQLEXPR_2019_64_EN.exe"
            _OnlineVersions.Add(version19)
            Dim version17 As New OnlineVersion(Version2017, Nothing, "Sql Server 2017")
            version17.URL = "https://download.microsoft.com/download/E/F/2/EF23C21D-7860-4F05-88CE-39AA114B014B/SQLEXPR_x64_ENU.exe"
            version17.Filename = "SQLEXPR_2017_64_EN.exe"
            _OnlineVersions.Add(version17)
            Dim version16 As New OnlineVersion(Version2016, Nothing, "Sql Server 2016")
            version16.URL = "https://download.microsoft.com/download/9/0/7/907AD35F-9F9C-43A5-9789-52470555DB90/ENU/SQLEXPR_x64_ENU.exe"
            version16.Filename = "SQLEXPR_2016_64_EN.exe"
            _OnlineVersions.Add(version16)
        End If
    End Sub


    Private Const Version2016 As String = "13.0.1601.5"
    Private Const Version2017 As String = "14.0.1000.169"
    Private Const Version2019 As String = "15.0.2000.5"
    Private Const Version2022 As String = "16.0.1000.6"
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
    Public Overrides ReadOnly Property InstallationFailed As Boolean
        Get
            If Me.InstallerReturnCode = 3010 Then
                Return False
            ElseIf Me.InstallerReturnCode = -2068643838 Then
                Return False
            End If
            Return Me.InstallerReturnCode < 0
        End Get
    End Property
    Public Overrides Property InstallerFileName As IO.FileInfo
        Get
            If MyBase.InstallerFileName Is Nothing Then RefreshLocalFileData(Me.OnlineVersion)
            Return MyBase.InstallerFileName
        End Get
        Protected Set(value As IO.FileInfo)
            MyBase.InstallerFileName = value
        End Set
    End Property
    ''' <summary>
    ''' Unlike the version list, this URL has a 32-bit branch, chosen by the bitness of the OS.
    ''' </summary>
    Protected Overrides ReadOnly Property DefaultDownloadURL As String
        Get
            If Environment.Is64BitOperatingSystem Then
                Return "https://download.microsoft.com/download/9/0/7/907AD35F-9F9C-43A5-9789-52470555DB90/ENU/SQLEXPR_x64_ENU.exe"
            Else
                Return "https://download.microsoft.com/download/E/A/E/EAE6F7FC-767A-4038-A954-49B8B05D04EB/Express%2032BIT/SQLEXPR_x86_ENU.exe"
            End If
        End Get
    End Property
    Protected Overrides Function GetInstallerArguments() As String
        ' Same switches as the tools installer plus the SQL engine feature. The instance name must
        ' match the GRAPHPIC registry key and the .\GRAPHPIC server name used below.
        Return "/qs /IACCEPTSQLSERVERLICENSETERMS /Action=Install /IACCEPTSQLSERVERLICENSETERMS /FEATURES=""SQL, tools, SDK, Conn"" /SECURITYMODE=SQL /SAPWD=SA_PASSWORD_PLACEHOLDER /INSTANCENAME=GraphPic"
    End Function


    Public Overrides Sub Install(version As OnlineVersion)
        MyBase.Install(version)
    End Sub

    Public Overrides Sub RefreshInstallationData()
        Try
            ' isInstalled is set from the existence of the instance key first. If reading
            ' CurrentVersion on the next line throws, the Catch resets both values.
            Me.isInstalled = Me.WindowsRegistryKeyExists(Microsoft.Win32.RegistryHive.LocalMachine, "SOFTWARE\Microsoft\Microsoft SQL Server\GRAPHPIC")
            Me.InstalledVersion = New InstallableVersion(CStr(Me.GetWindowsRetistryKey(Microsoft.Win32.RegistryHive.LocalMachine, "SOFTWARE\Microsoft\Microsoft SQL Server\GRAPHPIC\MSSQLServer\CurrentVersion", "CurrentVersion")))
        Catch ex As Exception
            Me.isInstalled = False
            Me.InstalledVersion = Nothing
        End Try
    End Sub
    Public Overrides Sub RefreshLocalFileData(version As InstallableVersion)
        Try

            If version Is Nothing Then
                Me.canInstall = False
                Exit Sub
            End If
            Dim onlineVersion = DirectCast(version, OnlineVersion)
            ' The lookup is the same as in the tools component. A missing file leaves
            ' InstallerFileName Nothing, and the Exists read then falls into the Catch, leaving
            ' canInstall False.
            Dim fn As New IO.FileInfo(InstallerBaseDir.FullName & "\" & onlineVersion.Filename)
            If fn.Exists Then MyBase.InstallerFileName = fn Else MyBase.InstallerFileName = Nothing
            Me.canInstall = MyBase.InstallerFileName.Exists
            Me.LocalVersion = Nothing
        Catch ex As Exception
            Me.canInstall = False
        End Try
    End Sub


    ''' <summary>
    ''' Shared, so it can run without a component instance. It targets the local GRAPHPIC instance,
    ''' which therefore has to be installed and running.
    ''' </summary>
    Public Shared Sub SetStandardUserPermission()

        Try
            ' The login name is resolved at run time by suser_sname from the binary literal and
            ' then passed to sp_addsrvrolemember for the dbcreator role. Both statements travel in
            ' the single -Q string.
            Dim arguments As String = "-S .\GRAPHPIC -Q ""declare @UserName nvarchar(128) set @UserName = suser_sname(0x01020000000000052000000021020000)EXEC master..sp_addsrvrolemember @loginame = @UserName, @rolename = N'dbcreator'"""

            Dim sqlCMDStart As New System.Diagnostics.ProcessStartInfo("sqlcmd.exe", arguments)

            ' The runas verb starts sqlcmd with an elevation request.
            sqlCMDStart.Verb = "runas"
            ' Process.Start returns without waiting, so the role may not be granted yet when this
            ' method returns. Any exception from starting the process is swallowed, so failure
            ' leaves no trace.
            System.Diagnostics.Process.Start(sqlCMDStart)

        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Runs when the base raises AfterInstallationSuccessfull, granting the role right after a
    ''' successful engine install.
    ''' </summary>
    Private Sub SQLComponent_AfterInstallationSuccessfull(sender As Object, e As EventArgs) Handles Me.AfterInstallationSuccessfull
        SetStandardUserPermission()
    End Sub


End Class
