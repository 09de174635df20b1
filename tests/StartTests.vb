' Forms, My.Settings and the trace listeners are shared by the whole process, so the tests run one
' after another.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class StartTests
    Private Shared Function Panels(parent As Control) As IEnumerable(Of InstallableControlBase)
        ' Recurses through child controls but stops at each InstallableControlBase, so a panel
        ' nested inside another panel is not counted separately.
        Return parent.Controls.Cast(Of Control).SelectMany(Function(c) If(TypeOf c Is InstallableControlBase, {DirectCast(c, InstallableControlBase)}, Panels(c)))
    End Function

    <Fact>
    Public Sub MainWindowOpensWithBothTabsAndNinePanels()
        ' Order matters: the tab names come first, then the panel count, then the install button's
        ' caption.
        Assert.Equal({"TabPageOnVisXpert", "TabPageTools", "9", "Install"}, ProgramWindow.Inspect(AddressOf TabsAndPanels))
    End Sub

    Private Shared Function TabsAndPanels(window As Main) As String()
        Dim tabs = window.TabControl1.TabPages.Cast(Of TabPage).Select(Function(p) p.Name)
        Return tabs.Concat({Panels(window).Count().ToString(), window.CyroZaInstallationControl2.ButtonInstall.Text}).ToArray()
    End Function

    <Fact>
    Public Sub SavedSettingIsReadByTheNextSettingsInstance()
        ' The Finally block deletes this file even when an assertion fails.
        Dim file = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "QuameVik.settings")
        Try
            Dim saved As New QuameVik.My.MySettings
            Assert.True(saved.AllowTools)
            saved.AllowTools = False
            saved.Save()
            ' A fresh instance must see False, so the value has to have gone through Save.
            Dim read As New QuameVik.My.MySettings
            Assert.False(read.AllowTools)
            ' A setting that was never changed keeps its default after the save.
            Assert.True(read.AllowDownload)
        Finally
            IO.File.Delete(file)
        End Try
    End Sub

    <Fact>
    Public Sub DebugSwitchWritesTheLogFileBesideTheProgram()
        Dim program = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "QuameVik.exe")
        Dim log = program & ".log"
        ' An old log could otherwise satisfy the wait below immediately.
        IO.File.Delete(log)
        Using started = Process.Start(program, "/debug")
            Try
                Dim deadline = Now.AddSeconds(60)
                ' Polls every 200 ms for up to 60 seconds, so about 300 checks at most.
                Do Until (IO.File.Exists(log) AndAlso IO.File.ReadAllText(log).Contains("is not installed")) OrElse Now > deadline
                    Threading.Thread.Sleep(200)
                Loop
            Finally
                ' Killing in Finally stops the program outliving the test if polling throws.
                started.Kill()
            End Try
        End Using
        Dim text = IO.File.ReadAllText(log)
        Assert.Contains("Starting Application 'QuameVik'", text)
        Assert.Contains(vbTab & "Debug" & vbTab, text)
    End Sub
End Class
