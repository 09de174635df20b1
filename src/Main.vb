' The main installer window. The constructor runs a startup update check before any controls are
' built. On load, the form attaches handlers to three shared events (internet loss, online version
' file downloaded, UI culture changed), hides the tools tab and SDK group according to settings,
' applies the UI culture and runs the OS requirement checks. Those events may be raised off the UI
' thread, so the refresh methods marshal themselves back onto it. The update button reads
' _NewestVersion, which only RefreshOnlineVersionStatus fills, so the button depends on that
' refresh having run.
Imports QuameVik.Forms
Imports QuameVik.Localization
Imports QuameVik.Security
Imports QuameVik.Logging

Public Class Main
    Private _OnlineVersionFile As OnlineVersionFile = OnlineVersionFile.Instance
    ''' <summary>
    ''' Set by TryGetNewestVersion during RefreshOnlineVersionStatus and read later by
    ''' ButtonNewVersion_Click.
    ''' </summary>
    Private _NewestVersion As OnlineVersion

    Public Sub New()

        ' Runs before InitializeComponent, so the update check happens while none of the form's
        ' controls exist yet.
        ApplicationUpdater.CheckUpdateOnStartup()

        ' This call is required by the designer.
        InitializeComponent()

    End Sub

#Region "Graphic Settings"
    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            Dim params As CreateParams = MyBase.CreateParams
            ' This extended style makes Windows paint the form and all its child controls through
            ' one double-buffered pass, which reduces flicker when many controls redraw.
            params.ExStyle = params.ExStyle Or &H2000000 ' Turn on WS_EX_COMPOSITED
            Return params
        End Get
    End Property
#End Region

#Region "Form/UI-Events"
    Private Sub Main_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        AddHandler InstallableControlBase.InternetNotConnected, AddressOf OnInternetNotConnected
        AddHandler _OnlineVersionFile.FileDownloaded, AddressOf OnCyroZaOnlineVersionFileLoaded
        AddHandler UICultureChanger.UICultureChanged, AddressOf OnUICultureChanged
        If My.Settings.AllowTools = False Then
            TabControl1.TabPages.Remove(TabPageTools)
        End If
        GroupBoxBxSdk.Visible = My.Settings.AllowCyroZaSDK

        ' The specific UI culture is reduced to its neutral culture before it is applied, so for
        ' example a regional English culture falls back to plain English.
        UICultureChanger.ChangeCulture(UICultureChanger.GetNeutralCultureFromSpecificCulture(My.Application.UICulture))

        ' Called directly here as well as from the culture-changed handler, so the admin-access
        ' controls are set even if no culture event reaches this form.
        RefreshProperties()

        WindowsVersionRequirement.CheckAndShowMessage()
        Windows64BitRequirement.CheckAndShowMessage()

    End Sub

    Private Sub OnUICultureChanged(sender As Object, e As UICultureChangedEventArgs)
        RefreshProperties()
    End Sub

    ''' <summary>
    ''' Gets called if the online version file for CyroZa was fully loaded
    ''' </summary>
    Private Sub OnCyroZaOnlineVersionFileLoaded(sender As Object, e As EventArgs)
        RefreshOnlineVersionStatus()
    End Sub

    ''' <summary>
    ''' Gets called if no internet connection can be acccessed
    ''' </summary>
    Private Sub OnInternetNotConnected(sender As Object, e As EventArgs)
        RefreshInternetStatus()
    End Sub

    Private Sub RefreshInternetStatus()
        ' When called from a background thread, the method re-runs itself on the UI thread and
        ' returns, so its body only ever executes on the UI thread.
        If Me.InvokeRequired Then
            Me.Invoke(New MethodInvoker(AddressOf RefreshInternetStatus))
            Return
        End If

        ' Only shows the label; nothing in this form hides it again.
        LabelNoInternet.Visible = True
    End Sub


    Private Sub RefreshProperties()
        If Not InstallableComponentBase.hasWriteAccessToInstallerBaseDir Then
            Logging.Logging.Warning("no Write Access to base directory")
            ' Without write access, an already elevated process shows the explanatory text box,
            ' because elevating again would not help. A non-elevated process instead gets the
            ' button that requests elevation.
            TextBoxNoAccessRightToInstallerBase.Visible = UAC.IsElevatedProcess()
            ButtonNeedsAdminAccess.Visible = Not UAC.IsElevatedProcess()
        Else
            TextBoxNoAccessRightToInstallerBase.Visible = False
            ButtonNeedsAdminAccess.Visible = False
        End If
    End Sub

    Private Sub RefreshOnlineVersionStatus()
        If Me.InvokeRequired Then
            Me.Invoke(New MethodInvoker(AddressOf RefreshOnlineVersionStatus))
            Return
        End If

        Try
            If _OnlineVersionFile.TryGetNewestVersion("CyroZa Installation Center", _NewestVersion) AndAlso New Version(Application.ProductVersion) < New Version(_NewestVersion.Version) Then
                ButtonNewVersion.Visible = True
            End If

            'serverversion
            Dim cyroZaSDKBase As OnlineVersion = Nothing
            If _OnlineVersionFile.TryGetNewestVersion("CyroZaSetup", cyroZaSDKBase) Then
                ' Upper-casing and replacing X with 9999 lets wildcard versions parse. For
                ' example, "5.3.x" becomes "5.3.9999", and the label then shows only Major.Minor,
                ' "5.3".
                Dim serverVersion As Version = New Version(cyroZaSDKBase.Version.ToUpper().Replace("X", "9999"))

                Label4.Text = serverVersion.Major & "." & serverVersion.Minor
            End If

        Catch ex As Exception
            ' Any failure, such as a version string that Version cannot parse, hides the update
            ' button. Label4 keeps whatever it showed before.
            ButtonNewVersion.Visible = False
        End Try
    End Sub

    Private Sub ButtonNewVersion_Click(sender As Object, e As EventArgs) Handles ButtonNewVersion.Click
        Try
            Logging.Logging.Info("User chose to update Installer")
            ' If no refresh has stored a version yet, _NewestVersion is Nothing, and the resulting
            ' exception is caught and its message shown.
            ApplicationUpdater.ExitAndUpdateOnline(_NewestVersion.URL, 0)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    Private Sub ButtonNeedsAdminAccess_Click(sender As Object, e As EventArgs) Handles ButtonNeedsAdminAccess.Click
        Try
            UAC.ElevateCurrentProcess()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    Private Sub ButtonSettings_Click(sender As Object, e As EventArgs) Handles ButtonSettings.Click
        Dim _SettingsDlg = New SettingsDlg
        ' Passing Me makes this form the dialog's owner, so the settings dialog stays on top of it
        ' while it is open.
        _SettingsDlg.ShowDialog(Me)
    End Sub
    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click
        ' Process.Start on a URL string hands it to the shell, which opens it with the default
        ' browser.
        System.Diagnostics.Process.Start("www.vendor.example")
    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        System.Diagnostics.Process.Start("http://www.microsoft.com/en-us/server-cloud/products/sql-server")
    End Sub
    Private Sub LinkLabel2_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        System.Diagnostics.Process.Start("www.vendor.example")
    End Sub
    Private Sub LinkLabel3_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel3.LinkClicked
        System.Diagnostics.Process.Start("https://www.timesynctool.com/")
    End Sub
    Private Sub LinkLabel5_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel5.LinkClicked
        System.Diagnostics.Process.Start("www.pdf24.org")
    End Sub

    Private Sub LinkLabel6_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel6.LinkClicked
        System.Diagnostics.Process.Start("www.anydesk.com/")
    End Sub

    Private Sub LinkLabel7_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel7.LinkClicked
        System.Diagnostics.Process.Start("https://vendor.example/s7-backup/")
    End Sub

    Private Sub PictureBox7_Click(sender As Object, e As EventArgs) Handles PictureBox7.Click
        System.Diagnostics.Process.Start("https://vendor.example/visxpert/")
    End Sub

    Private Sub PictureBox8_Click(sender As Object, e As EventArgs) Handles PictureBox8.Click
        System.Diagnostics.Process.Start("https://vendor.example/overview/")
    End Sub

    Private Sub ButtonInfo_Click(sender As Object, e As EventArgs) Handles ButtonInfo.Click
        Dim _AboutDialog As New AboutDialog
        ' Unlike the settings dialog, this one is shown modally without an explicit owner.
        _AboutDialog.ShowDialog()
    End Sub

    Private Sub ButtonHelp_Click(sender As Object, e As EventArgs) Handles ButtonHelp.Click
        Try
            ' Unlike the other link handlers, a failure to open the help page is caught here and
            ' silently ignored.
            System.Diagnostics.Process.Start("https://docu.vendor.example/")
        Catch

        End Try
    End Sub

#End Region


End Class
