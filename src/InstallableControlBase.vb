' A WinForms control that shows one installable component's state and lets the user download or
' install it, optionally picking one of several online versions. On Load it asks the component to
' refresh its data, then subscribes to the component's lifecycle events, the shared
' internet-connected event and culture changes. Each of these leads to RefreshProperties, which
' marshals InternalRefreshProperties onto the UI thread to redraw buttons, icons and version
' colours. Internet reachability is shared by all instances: it starts False and is set by one
' background check when the type is first used, which then raises a shared event.
Imports System.Threading
Imports QuameVik.Localization
Imports QuameVik.Logging

Public Class InstallableControlBase

#Region " Protected Properties "

    ''' <summary>
    ''' Set only by the protected constructor; the parameterless constructor leaves it Nothing,
    ''' while Load and InternalRefreshProperties use it without a null check, so derived controls
    ''' must pass a component.
    ''' </summary>
    Protected _InstallableComponent As InstallableComponentBase

    ''' <summary>
    ''' Derived controls override this; Nothing hides the help button on refresh, and any other
    ''' value is what the help button shows in its message box.
    ''' </summary>
    Protected Overridable ReadOnly Property HelpText As String
        Get
            Return Nothing
        End Get
    End Property

#End Region

#Region " Public Properties / Events "

    Public Sub New()
        'This call is required by the designer.
        InitializeComponent()
    End Sub

    Protected Sub New(installableComponent As InstallableComponentBase)
        'This call is required by the designer.
        InitializeComponent()
        _InstallableComponent = installableComponent
    End Sub

    ''' <summary>
    ''' Callers can be on worker threads, so the update runs through Invoke, which blocks until the
    ''' UI thread has run it; while the control has no parent form the refresh is skipped.
    ''' </summary>
    Private Sub RefreshProperties()

        If Not Me.ParentForm Is Nothing Then
            Me.Invoke(New MethodInvoker(AddressOf InternalRefreshProperties))
        End If
    End Sub

    Private Sub InternalRefreshProperties()

        Me.Enabled = Not _InstallableComponent.isInstalling

        ' And here is not short-circuit, so both operands are always evaluated.
        ComboBoxVersions.Visible = _InstallableComponent.HasMultipleVersions And My.Settings.AllowDownload

        ' The list is filled only while empty, so later refreshes keep the user's choice; setting
        ' SelectedIndex to 0 raises SelectedIndexChanged, which pushes the first version into the
        ' component.
        If _InstallableComponent.HasMultipleVersions AndAlso ComboBoxVersions.Items.Count = 0 Then
            ComboBoxVersions.Items.Clear()
            For Each item In _InstallableComponent.OnlineVersions
                ComboBoxVersions.Items.Add(item)
            Next
            If ComboBoxVersions.Items.Count > 0 Then
                ComboBoxVersions.SelectedIndex = 0
            End If
        End If


        ButtonDownload.Visible = My.Settings.AllowDownload
        ' Because the internet flag starts False, the button stays disabled until the background
        ' check succeeds and InternetConnected triggers another refresh.
        ButtonDownload.Enabled = _InstallableComponent.canDownload And isInternetConnected And Not _InstallableComponent.isDownloading
        ButtonInstall.Enabled = _InstallableComponent.canInstall

        ' With a version, the caption gains a second line: if OnlineVersion.ToString gives "2.0",
        ' the text becomes the localized download text, a line break, then "(2.0)".
        If (_InstallableComponent.OnlineVersion Is Nothing) OrElse (String.IsNullOrEmpty(_InstallableComponent.OnlineVersion.Version)) Then
            ButtonDownload.Text = LocalizedTextDownload.ToString()
        Else
            ButtonDownload.Text = LocalizedTextDownload.ToString() + ControlChars.NewLine + "(" + _InstallableComponent.OnlineVersion.ToString + ")"
        End If

        If (_InstallableComponent.LocalVersion Is Nothing) OrElse (String.IsNullOrEmpty(_InstallableComponent.LocalVersion.Version)) Then
            ButtonInstall.Text = LocalizedTextInstall.ToString()
        Else
            ButtonInstall.Text = LocalizedTextInstall.ToString() + ControlChars.NewLine + "(" + _InstallableComponent.LocalVersion.ToString + ")"
        End If

        ' The first matching state wins: failure outranks installing, which outranks downloading,
        ' installed and installable; anything else shows the online icon.
        If _InstallableComponent.InstallationFailed Then
            PictureBoxInstallState.Image = My.Resources._Error
        ElseIf _InstallableComponent.isInstalling Then
            PictureBoxInstallState.Image = My.Resources.Installing
        ElseIf _InstallableComponent.isDownloading Then
            PictureBoxInstallState.Image = My.Resources.Downloading
        ElseIf _InstallableComponent.isInstalled Then
            PictureBoxInstallState.Image = My.Resources.Check
        ElseIf _InstallableComponent.canInstall Then
            PictureBoxInstallState.Image = My.Resources.NotInstalled
        Else
            PictureBoxInstallState.Image = My.Resources.Online
        End If

        ' Or evaluates both sides; the panel shows only when the component is installed and has an
        ' installed version.
        If _InstallableComponent.isInstalled = False Or _InstallableComponent.InstalledVersion Is Nothing Then
            PanelInstalledVersion.Visible = False
        Else
            PanelInstalledVersion.Visible = True
            TextBoxVersion.Text = _InstallableComponent.InstalledVersion.ToString()
        End If

        ' Neutral colour when there is nothing to compare against, green when the installed
        ' version is current, salmon otherwise.
        If _InstallableComponent.InstalledVersion Is Nothing Then
            TextBoxVersion.BackColor = SystemColors.Control
            TextBoxVersionState.Visible = False
        ElseIf (_InstallableComponent.LocalVersion Is Nothing) And (_InstallableComponent.OnlineVersion Is Nothing) Then
            TextBoxVersion.BackColor = SystemColors.Control
            TextBoxVersionState.Visible = False
        Else
            If _InstallableComponent.isInstalledVersionCurrent = True Then
                TextBoxVersion.BackColor = Color.LightGreen
                TextBoxVersionState.Visible = False
            Else
                TextBoxVersion.BackColor = Color.Salmon

                ' With a local version, the label compares local to online: older than online
                ' reports a new online version, otherwise, including equal, a new local version.
                ' Without one, installed is compared to online, and if it is not older the label
                ' keeps its previous text and visibility.
                If Not _InstallableComponent.LocalVersion Is Nothing Then
                    If _InstallableComponent.LocalVersion.CompareVersionTo(_InstallableComponent.OnlineVersion) < 0 Then
                        TextBoxVersionState.Text = LocalizedTextNewOnlineVersion.ToString()
                        TextBoxVersionState.Visible = True
                    Else
                        TextBoxVersionState.Text = LocalizedTextNewLocalVersion.ToString()
                        TextBoxVersionState.Visible = True
                    End If
                ElseIf Not _InstallableComponent.OnlineVersion Is Nothing Then
                    If _InstallableComponent.InstalledVersion.CompareVersionTo(_InstallableComponent.OnlineVersion) < 0 Then
                        TextBoxVersionState.Text = LocalizedTextNewOnlineVersion.ToString()
                        TextBoxVersionState.Visible = True
                    End If
                End If
            End If
        End If

        If HelpText Is Nothing Then
            ButtonHelp.Visible = False
        Else
            ButtonHelp.Visible = True
        End If
    End Sub

    Private Sub OnGenericRefreshPropertiesEvent(sender As Object, e As EventArgs)
        RefreshProperties()
    End Sub

    Private Sub OnUICultureChanged(sender As Object, e As UICultureChangedEventArgs)
        RefreshProperties()
    End Sub

    ''' <summary>
    ''' Keeps Panel1 as wide as the control is tall.
    ''' </summary>
    Private Sub InstallableComponentControlBase_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        Panel1.Width = Me.Height
    End Sub

    ''' <summary>
    ''' The whole control is disabled so no second click or version change can interfere; the next
    ''' refresh restores Enabled from isInstalling.
    ''' </summary>
    Private Sub ButtonInstall_Click(sender As Object, e As EventArgs) Handles ButtonInstall.Click
        If (_InstallableComponent IsNot Nothing) AndAlso _InstallableComponent.canInstall Then
            Me.Enabled = False

            ' this will prevent the Mix-up of indedpendent calls to _InstallableComponent.OnlineVersion = ...


            If _InstallableComponent.HasMultipleVersions Then
                _InstallableComponent.Install(ComboBoxVersions.SelectedItem)
            Else
                _InstallableComponent.Install()
            End If

        End If
    End Sub

    ''' <summary>
    ''' Only this button is disabled; a later refresh sets it again from canDownload, the internet
    ''' flag and isDownloading.
    ''' </summary>
    Private Sub ButtonDownload_Click(sender As Object, e As EventArgs) Handles ButtonDownload.Click
        If (_InstallableComponent IsNot Nothing) AndAlso _InstallableComponent.canDownload Then
            ButtonDownload.Enabled = False
            If _InstallableComponent.HasMultipleVersions Then
                _InstallableComponent.Download(ComboBoxVersions.SelectedItem)
            Else
                _InstallableComponent.Download()
            End If
        End If
    End Sub

    Private Sub ButtonHelp_Click(sender As Object, e As EventArgs) Handles ButtonHelp.Click
        MsgBox(HelpText, MsgBoxStyle.MsgBoxHelp)
    End Sub

    ''' <summary>
    ''' Shared events are raised once from the thread pool with a Nothing sender and reach handlers
    ''' of every instance.
    ''' </summary>
    Public Shared Event InternetConnected As EventHandler
    Public Shared Event InternetNotConnected As EventHandler

#End Region

#Region " Private Properties "

    ''' <summary>
    ''' The initializer only queues the check and returns False at once, so the flag reads False
    ''' until DoInternetCheck finishes.
    ''' </summary>
    Private Shared _isInternetConnected As Boolean = CheckIneternet()
    Private Shared ReadOnly Property isInternetConnected As Boolean
        Get
            Return _isInternetConnected
        End Get
    End Property
#End Region

#Region " Private Methods "
    Private Shared Function CheckIneternet() As Boolean
        ThreadPool.QueueUserWorkItem(AddressOf DoInternetCheck)
        Return False
    End Function

    ''' <summary>
    ''' Runs on a thread pool thread. An instance whose Load has not attached its handler yet misses
    ''' the event but still reads the stored flag on its own refresh.
    ''' </summary>
    Private Shared Sub DoInternetCheck()
        _isInternetConnected = Network.NetTools.IsInternetConnected()

        If isInternetConnected Then
            Logging.Logging.Info("Internet Access detected")
            RaiseEvent InternetConnected(Nothing, EventArgs.Empty)
        Else
            Logging.Logging.Info("No Internet Access")
            RaiseEvent InternetNotConnected(Nothing, EventArgs.Empty)
        End If

    End Sub
#End Region

#Region " Events "
    ''' <summary>
    ''' Only OnlineVersion items are taken; the component gets the chosen version and reloads local
    ''' file data for it, keeping its state in step with the selection.
    ''' </summary>
    Private Sub ComboBoxVersions_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxVersions.SelectedIndexChanged
        If TypeOf (ComboBoxVersions.SelectedItem) Is OnlineVersion Then
            _InstallableComponent.OnlineVersion = ComboBoxVersions.SelectedItem
            _InstallableComponent.RefreshLocalFileData(ComboBoxVersions.SelectedItem)
        End If
    End Sub

    Private Sub InstallableControlBase_Load(sender As Object, e As EventArgs) Handles Me.Load

        ' The three refreshes run in this order: installation data, then local files for the
        ' current online version, then online data. A failure skips the later ones but is
        ' logged and swallowed, so handlers are still attached and the panel still draws.
        Try
            _InstallableComponent.RefreshInstallationData()
            _InstallableComponent.RefreshLocalFileData(_InstallableComponent.OnlineVersion)
            _InstallableComponent.RefreshOnlineData()
        Catch ex As Exception
            Logging.Logging.Error(ex)

        End Try


        ' Handlers are attached after the refresh attempt, so they are in place even if it failed.
        AddHandler _InstallableComponent.PropertyChanged, AddressOf OnGenericRefreshPropertiesEvent
        AddHandler _InstallableComponent.AfterDownloadFailed, AddressOf OnGenericRefreshPropertiesEvent
        AddHandler _InstallableComponent.AfterDownloadSuccessfull, AddressOf OnGenericRefreshPropertiesEvent
        AddHandler _InstallableComponent.AfterInstallationFailed, AddressOf OnGenericRefreshPropertiesEvent
        AddHandler _InstallableComponent.AfterInstallationSuccessfull, AddressOf OnGenericRefreshPropertiesEvent
        AddHandler _InstallableComponent.BeforeDownload, AddressOf OnGenericRefreshPropertiesEvent
        AddHandler _InstallableComponent.BeforeInstallation, AddressOf OnGenericRefreshPropertiesEvent

        ' Only InternetConnected is handled; the not-connected case leaves the flag False, so a
        ' redraw would change nothing.
        AddHandler InternetConnected, AddressOf OnGenericRefreshPropertiesEvent

        AddHandler UICultureChanger.UICultureChanged, AddressOf OnUICultureChanged
        ' Draws the initial state once data has been refreshed and handlers attached.
        RefreshProperties()
    End Sub
#End Region

End Class
