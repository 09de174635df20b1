Imports Microsoft.Win32

' These tests need the stand-in servers of stubs/ running (bash stubs/start).
Public Class OnlineTests
    ' Formed as InstallableComponentBase forms it: the test host's base directory has no trailing
    ' separator.
    Private Shared ReadOnly SetupDir As String = AppDomain.CurrentDomain.BaseDirectory & "Setups"

    ''' <summary>
    ''' Polls the condition every 50 ms for up to 30 seconds, so a test that never reaches it fails
    ''' instead of hanging.
    ''' </summary>
    Private Shared Sub WaitFor(condition As Func(Of Boolean))
        Dim deadline = Now.AddSeconds(30)
        Do Until condition() OrElse Now > deadline
            ' DoEvents lets window messages and work posted to this thread run while the test
            ' waits, including events from forms the code under test opens here.
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        Loop
        ' The condition is evaluated once more, so one that turns true right at the deadline still
        ' passes.
        Assert.True(condition())
    End Sub

    <Fact>
    Public Sub OnlineVersionFileIsReadFromTheServer()
        Dim file = OnlineVersionFile.Instance
        ' Data is filled in after the instance is created, so the test waits for it before asking
        ' for versions.
        WaitFor(Function() file.Data IsNot Nothing)
        Dim newest As OnlineVersion = Nothing
        Assert.True(file.TryGetNewestVersion("CyroZaSetup", newest, True))
        Assert.Equal("1.9.0.0", newest.Version)
        Assert.True(file.TryGetNewestVersion("CyroZaSetup", newest, False))
        Assert.Equal("1.8.2.0", newest.Version)
        Assert.Equal("https://downloads.example/Install Center/CyroZa Setup 1.8.2.0.exe", newest.URL)
        ' An unknown ID returns False and sets the ByRef result back to Nothing, replacing the
        ' version found above.
        Assert.False(file.TryGetNewestVersion("NoSuchApplication", newest, True))
        Assert.Null(newest)
        ' TryGetVersions gives an empty sequence, not Nothing, for an unknown ID.
        Assert.Empty(file.TryGetVersions("NoSuchApplication", True))
    End Sub

    <Fact>
    Public Sub DownloadPutsTheSetupIntoTheSetupFolder()
        Dim target = IO.Path.Combine(SetupDir, "AnyDesk.exe")
        ' The old setup is deleted so that the checks below can only pass on a file this download
        ' wrote.
        IO.File.Delete(target)
        Dim component As New AnydeskComponent
        Dim done = False
        AddHandler component.AfterDownloadSuccessfull, Sub() done = True
        component.Download()
        WaitFor(Function() done)
        Assert.True(component.canInstall)
        Assert.Equal("8.0.8.0", component.LocalVersion.Version)

        ' Closing the download window before the download has ended cancels it.
        Dim outcome = ""
        ' The first handler stays attached; outcome records only which of the two events fires.
        AddHandler component.AfterDownloadSuccessfull, Sub() outcome = "downloaded"
        AddHandler component.AfterDownloadFailed, Sub() outcome = "failed"
        component.Download()
        ' Single fails if more than one download window is open. Closing raises FormClosing, which
        ' cancels the client; the cancelled completion deletes the .part file and shows no
        ' message.
        Application.OpenForms.OfType(Of Forms.WebDownload)().Single().Close()
        Assert.Equal("failed", outcome)

        ' A version picked from the list, as the panel's list sets it, then downloaded.
        Dim studio As New SQLMMComponent
        Dim version = studio.OnlineVersions.First()
        ' Deleted so that the download of exactly this version must produce the file.
        IO.File.Delete(IO.Path.Combine(SetupDir, version.Filename))
        studio.OnlineVersion = version
        Dim studioDone = False
        AddHandler studio.AfterDownloadSuccessfull, Sub() studioDone = True
        studio.Download(version)
        WaitFor(Function() studioDone)
        Assert.True(studio.canInstall)
    End Sub

    <Fact>
    Public Sub InstallRunsTheSetupAndReportsItsExitCode()
        IO.Directory.CreateDirectory(SetupDir)
        Dim stubs = IO.Path.GetFullPath(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "stubs"))
        Dim setup = IO.Path.Combine(SetupDir, "AnyDesk.exe")
        IO.File.Copy(IO.Path.Combine(stubs, "www", "AnyDesk.exe"), setup, True)
        ' Without an .args file left from earlier runs, its existence proves this install started
        ' the setup; without an .exitcode file, the setup exits with 0.
        IO.File.Delete(setup & ".args")
        IO.File.Delete(setup & ".exitcode")
        Try
            Dim component As New AnydeskComponent
            Dim succeeded = False
            AddHandler component.AfterInstallationSuccessfull, Sub() succeeded = True
            component.Install()
            WaitFor(Function() succeeded)
            Assert.True(IO.File.Exists(setup & ".args"))
            Assert.False(component.InstallationFailed)

            ' The setup returns this number as its exit code, which the component is expected to
            ' report as a failed installation.
            IO.File.WriteAllText(setup & ".exitcode", "1603")
            Dim failed = False
            AddHandler component.AfterInstallationFailed, Sub() failed = True
            component.Install()
            WaitFor(Function() failed)
            Assert.True(component.InstallationFailed)
            Assert.False(component.isInstalling)
        Finally
            ' Removed even when an assertion fails, so later runs of this copy exit with 0 again.
            IO.File.Delete(setup & ".exitcode")
        End Try

        ' After SQL Server's setup, sqlcmd (here the stand-in setup, which Mono finds in the working
        ' folder) gives the local users group a server role that does not control the server.
        Dim sqlcmd = IO.Path.Combine(SetupDir, "sqlcmd.exe")
        IO.File.Copy(setup, sqlcmd, True)
        IO.File.Copy(setup, IO.Path.Combine(SetupDir, "SQLEXPR_2022_64_EN.exe"), True)
        IO.File.Delete(sqlcmd & ".args")
        Dim workingFolder = Environment.CurrentDirectory
        Environment.CurrentDirectory = SetupDir
        Try
            Dim sql As New SQLComponent
            sql.Install(sql.OnlineVersions.First())
            WaitFor(Function() IO.File.Exists(sqlcmd & ".args"))
        Finally
            ' Restored in Finally so that the changed working folder never leaks into other tests.
            Environment.CurrentDirectory = workingFolder
        End Try
        Assert.Contains("@rolename = N'dbcreator'", IO.File.ReadAllText(sqlcmd & ".args"))
    End Sub

    <Fact>
    Public Sub UpdaterHelperReplacesTheProgramAndStartsIt()
        Dim writeHelper = GetType(ApplicationUpdater).GetMethod("WriteHelperToDisk", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        Dim helper = CStr(writeHelper.Invoke(Nothing, Nothing))
        ' A new GUID per run keeps repeated runs apart; the space in the folder name checks that
        ' quoted switch values keep their spaces.
        Dim folder = IO.Path.Combine(IO.Path.GetTempPath(), "update test " & Guid.NewGuid().ToString())
        Dim program = IO.Path.Combine(folder, "Program.exe")
        IO.Directory.CreateDirectory(folder)
        ' This content lets the test check below that the old file was renamed to .old and not
        ' overwritten.
        IO.File.WriteAllText(program, "old build")
        ' The served stand-in setup takes the program's place; started, it writes Program.exe.args.
        Process.Start(helper, String.Format("-URL=""{0}"" -File=""{1}"" -StartFile=""{1}""", "https://downloads.example/AnyDesk.exe", program)).Dispose()
        WaitFor(Function() IO.File.Exists(program & ".args"))
        ' The helper moves the existing file to .old before moving the download into its place.
        Assert.Equal("old build", IO.File.ReadAllText(program & ".old"))
        IO.Directory.Delete(folder, True)
    End Sub

    <Fact>
    Public Sub UninstallEntryMarksTheProductInstalled()
        Const Key = "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\CyroZa"
        ' The entry is written in the 32-bit registry view.
        Dim machine = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry32)
        Using entry = machine.CreateSubKey(Key)
            ' Only the text before the dash is expected back as the installed version.
            entry.SetValue("DisplayVersion", "1.8.2.0 - 2026-11-02")
            entry.SetValue("VersionDate", "2026-11-02-09-30-00")
        End Using
        Try
            Dim component As New CyroZaComponent
            component.RefreshInstallationData()
            Assert.True(component.isInstalled)
            Assert.Equal("1.8.2.0", component.InstalledVersion.Version)
            Assert.Equal(New Date(2026, 11, 2, 9, 30, 0), component.InstalledVersion.VersionDate)
        Finally
            machine.DeleteSubKeyTree(Key)
        End Try
        ' A new instance after the key's removal shows that the result comes from the registry and
        ' not from the earlier instance.
        Dim removed As New CyroZaComponent
        removed.RefreshInstallationData()
        Assert.False(removed.isInstalled)

        ' NetTime's program folder, left without NetTime.exe, gives no version.
        Dim netTimeDir = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFilesX86) & "\NetTime"
        IO.Directory.CreateDirectory(netTimeDir)
        Try
            Dim netTime As New NetTimeComponent
            netTime.RefreshInstallationData()
            ' The folder alone counts as installed; the missing executable only leaves the version
            ' empty.
            Assert.True(netTime.isInstalled)
            Assert.Null(netTime.InstalledVersion)
        Finally
            IO.Directory.Delete(netTimeDir)
        End Try
    End Sub
End Class
