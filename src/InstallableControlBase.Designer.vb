<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class InstallableControlBase
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(InstallableControlBase))
        Me.ButtonInstall = New System.Windows.Forms.Button()
        Me.ButtonDownload = New System.Windows.Forms.Button()
        Me.PanelInstalledVersion = New System.Windows.Forms.Panel()
        Me.TextBoxVersion = New System.Windows.Forms.TextBox()
        Me.LabelVersion = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PictureBoxInstallState = New System.Windows.Forms.PictureBox()
        Me.ButtonHelp = New System.Windows.Forms.Button()
        Me.TextBoxVersionState = New System.Windows.Forms.TextBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.LocalizedTextDownload = New QuameVik.Localization.LocalizedText()
        Me.LocalizedTextNewOnlineVersion = New QuameVik.Localization.LocalizedText()
        Me.LocalizedTextInstall = New QuameVik.Localization.LocalizedText()
        Me.LocalizedTextNewLocalVersion = New QuameVik.Localization.LocalizedText()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.ComboBoxVersions = New System.Windows.Forms.ComboBox()
        Me.PanelInstalledVersion.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBoxInstallState, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButtonInstall
        '
        resources.ApplyResources(Me.ButtonInstall, "ButtonInstall")
        Me.ButtonInstall.Image = My.Resources.Resources.NotInstalled
        Me.ButtonInstall.Name = "ButtonInstall"
        Me.ButtonInstall.UseVisualStyleBackColor = True
        '
        'ButtonDownload
        '
        resources.ApplyResources(Me.ButtonDownload, "ButtonDownload")
        Me.ButtonDownload.Image = My.Resources.Resources.Online
        Me.ButtonDownload.Name = "ButtonDownload"
        Me.ButtonDownload.UseVisualStyleBackColor = True
        '
        'PanelInstalledVersion
        '
        Me.PanelInstalledVersion.Controls.Add(Me.TextBoxVersion)
        Me.PanelInstalledVersion.Controls.Add(Me.LabelVersion)
        resources.ApplyResources(Me.PanelInstalledVersion, "PanelInstalledVersion")
        Me.PanelInstalledVersion.Name = "PanelInstalledVersion"
        '
        'TextBoxVersion
        '
        resources.ApplyResources(Me.TextBoxVersion, "TextBoxVersion")
        Me.TextBoxVersion.Name = "TextBoxVersion"
        Me.TextBoxVersion.ReadOnly = True
        '
        'LabelVersion
        '
        resources.ApplyResources(Me.LabelVersion, "LabelVersion")
        Me.LabelVersion.Name = "LabelVersion"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.PictureBoxInstallState)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'PictureBoxInstallState
        '
        resources.ApplyResources(Me.PictureBoxInstallState, "PictureBoxInstallState")
        Me.PictureBoxInstallState.Name = "PictureBoxInstallState"
        Me.PictureBoxInstallState.TabStop = False
        '
        'ButtonHelp
        '
        resources.ApplyResources(Me.ButtonHelp, "ButtonHelp")
        Me.ButtonHelp.Image = My.Resources.Resources.Help
        Me.ButtonHelp.Name = "ButtonHelp"
        Me.ButtonHelp.UseVisualStyleBackColor = True
        '
        'TextBoxVersionState
        '
        Me.TextBoxVersionState.BackColor = System.Drawing.SystemColors.Control
        Me.TextBoxVersionState.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.TextBoxVersionState, "TextBoxVersionState")
        Me.TextBoxVersionState.ForeColor = System.Drawing.Color.Blue
        Me.TextBoxVersionState.Name = "TextBoxVersionState"
        '
        'Panel2
        '
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Name = "Panel2"
        '
        'LocalizedTextDownload
        '
        resources.ApplyResources(Me.LocalizedTextDownload, "LocalizedTextDownload")
        '
        'LocalizedTextNewOnlineVersion
        '
        resources.ApplyResources(Me.LocalizedTextNewOnlineVersion, "LocalizedTextNewOnlineVersion")
        '
        'LocalizedTextInstall
        '
        resources.ApplyResources(Me.LocalizedTextInstall, "LocalizedTextInstall")
        '
        'LocalizedTextNewLocalVersion
        '
        resources.ApplyResources(Me.LocalizedTextNewLocalVersion, "LocalizedTextNewLocalVersion")
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.ButtonDownload)
        Me.Panel3.Controls.Add(Me.ComboBoxVersions)
        resources.ApplyResources(Me.Panel3, "Panel3")
        Me.Panel3.Name = "Panel3"
        '
        'ComboBoxVersions
        '
        resources.ApplyResources(Me.ComboBoxVersions, "ComboBoxVersions")
        Me.ComboBoxVersions.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxVersions.FormattingEnabled = True
        Me.ComboBoxVersions.Name = "ComboBoxVersions"
        '
        'InstallableControlBase
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TextBoxVersionState)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.ButtonHelp)
        Me.Controls.Add(Me.PanelInstalledVersion)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.ButtonInstall)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "InstallableControlBase"
        Me.PanelInstalledVersion.ResumeLayout(False)
        Me.PanelInstalledVersion.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        CType(Me.PictureBoxInstallState, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ButtonInstall As System.Windows.Forms.Button
    Friend WithEvents ButtonDownload As System.Windows.Forms.Button
    Friend WithEvents PanelInstalledVersion As System.Windows.Forms.Panel
    Private WithEvents TextBoxVersion As System.Windows.Forms.TextBox
    Private WithEvents LabelVersion As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents PictureBoxInstallState As System.Windows.Forms.PictureBox
    Friend WithEvents ButtonHelp As System.Windows.Forms.Button
    Friend WithEvents TextBoxVersionState As System.Windows.Forms.TextBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents LocalizedTextDownload As QuameVik.Localization.LocalizedText
    Friend WithEvents LocalizedTextNewOnlineVersion As QuameVik.Localization.LocalizedText
    Friend WithEvents LocalizedTextInstall As QuameVik.Localization.LocalizedText
    Friend WithEvents LocalizedTextNewLocalVersion As QuameVik.Localization.LocalizedText
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents ComboBoxVersions As System.Windows.Forms.ComboBox

End Class
