<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Main
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Main))
        Me.PictureBoxBXLogo = New System.Windows.Forms.PictureBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ButtonHelp = New System.Windows.Forms.Button()
        Me.ButtonInfo = New System.Windows.Forms.Button()
        Me.ButtonSettings = New System.Windows.Forms.Button()
        Me.ButtonNeedsAdminAccess = New System.Windows.Forms.Button()
        Me.TextBoxNoAccessRightToInstallerBase = New System.Windows.Forms.TextBox()
        Me.CultureSelectionButton1 = New QuameVik.Forms.CultureSelectionButton()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPageOnVisXpert = New System.Windows.Forms.TabPage()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.PictureBox8 = New System.Windows.Forms.PictureBox()
        Me.CyroZaInstallationControl2 = New QuameVik.CyroZaInstallationControl()
        Me.ArrowShape6 = New QuameVik.Forms.ArrowShape()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.PictureBox7 = New System.Windows.Forms.PictureBox()
        Me.GraphPic8InstallationControl2 = New QuameVik.VisXpertInstallationControl()
        Me.ArrowShape5 = New QuameVik.Forms.ArrowShape()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.PictureBox6 = New System.Windows.Forms.PictureBox()
        Me.SqlInstallationControl2 = New QuameVik.SQLInstallationControl()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ArrowShape4 = New QuameVik.Forms.ArrowShape()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TabPageTools = New System.Windows.Forms.TabPage()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.S7BackupInstallationControl1 = New QuameVik.S7BackupInstallationControl()
        Me.LinkLabel7 = New System.Windows.Forms.LinkLabel()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.LinkLabel6 = New System.Windows.Forms.LinkLabel()
        Me.AnydeskInstallationControl1 = New QuameVik.AnydeskInstallationControl()
        Me.GroupBoxPDF = New System.Windows.Forms.GroupBox()
        Me.LinkLabel5 = New System.Windows.Forms.LinkLabel()
        Me.PdF24InstallationControl1 = New QuameVik.PDF24InstallationControl()
        Me.GroupBoxPageControl = New System.Windows.Forms.GroupBox()
        Me.NetTimeInstallationControl1 = New QuameVik.NetTimeInstallationControl()
        Me.LinkLabel3 = New System.Windows.Forms.LinkLabel()
        Me.GroupBoxBxSdk = New System.Windows.Forms.GroupBox()
        Me.LinkLabel2 = New System.Windows.Forms.LinkLabel()
        Me.CyroZaSDKInstallationControl1 = New QuameVik.CyroZaSDKInstallationControl()
        Me.GroupBoxSQLServer = New System.Windows.Forms.GroupBox()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.SqlmmInstallationControl1 = New QuameVik.SQLMMInstallationControl()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ImageListTabs = New System.Windows.Forms.ImageList(Me.components)
        Me.LabelNoInternet = New System.Windows.Forms.Label()
        Me.ButtonNewVersion = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        CType(Me.PictureBoxBXLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TabPageOnVisXpert.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox8.SuspendLayout()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox7.SuspendLayout()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageTools.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBoxPDF.SuspendLayout()
        Me.GroupBoxPageControl.SuspendLayout()
        Me.GroupBoxBxSdk.SuspendLayout()
        Me.GroupBoxSQLServer.SuspendLayout()
        Me.SuspendLayout()
        '
        'PictureBoxBXLogo
        '
        resources.ApplyResources(Me.PictureBoxBXLogo, "PictureBoxBXLogo")
        Me.PictureBoxBXLogo.Image = My.Resources.Resources.LogoTop4
        Me.PictureBoxBXLogo.Name = "PictureBoxBXLogo"
        Me.PictureBoxBXLogo.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.Controls.Add(Me.ButtonHelp)
        Me.Panel1.Controls.Add(Me.ButtonInfo)
        Me.Panel1.Controls.Add(Me.ButtonSettings)
        Me.Panel1.Controls.Add(Me.ButtonNeedsAdminAccess)
        Me.Panel1.Controls.Add(Me.TextBoxNoAccessRightToInstallerBase)
        Me.Panel1.Controls.Add(Me.CultureSelectionButton1)
        Me.Panel1.Controls.Add(Me.PictureBox1)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'ButtonHelp
        '
        resources.ApplyResources(Me.ButtonHelp, "ButtonHelp")
        Me.ButtonHelp.Name = "ButtonHelp"
        Me.ButtonHelp.UseVisualStyleBackColor = True
        '
        'ButtonInfo
        '
        resources.ApplyResources(Me.ButtonInfo, "ButtonInfo")
        Me.ButtonInfo.Name = "ButtonInfo"
        Me.ButtonInfo.UseVisualStyleBackColor = True
        '
        'ButtonSettings
        '
        resources.ApplyResources(Me.ButtonSettings, "ButtonSettings")
        Me.ButtonSettings.Name = "ButtonSettings"
        Me.ButtonSettings.UseVisualStyleBackColor = True
        '
        'ButtonNeedsAdminAccess
        '
        resources.ApplyResources(Me.ButtonNeedsAdminAccess, "ButtonNeedsAdminAccess")
        Me.ButtonNeedsAdminAccess.ForeColor = System.Drawing.Color.Red
        Me.ButtonNeedsAdminAccess.Name = "ButtonNeedsAdminAccess"
        Me.ButtonNeedsAdminAccess.UseVisualStyleBackColor = True
        '
        'TextBoxNoAccessRightToInstallerBase
        '
        Me.TextBoxNoAccessRightToInstallerBase.BackColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(190, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.TextBoxNoAccessRightToInstallerBase.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.TextBoxNoAccessRightToInstallerBase, "TextBoxNoAccessRightToInstallerBase")
        Me.TextBoxNoAccessRightToInstallerBase.ForeColor = System.Drawing.Color.Red
        Me.TextBoxNoAccessRightToInstallerBase.Name = "TextBoxNoAccessRightToInstallerBase"
        '
        'CultureSelectionButton1
        '
        resources.ApplyResources(Me.CultureSelectionButton1, "CultureSelectionButton1")
        Me.CultureSelectionButton1.MenuAlignment = System.Windows.Forms.ToolStripDropDownDirection.AboveLeft
        Me.CultureSelectionButton1.Name = "CultureSelectionButton1"
        '
        'PictureBox1
        '
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPageOnVisXpert)
        Me.TabControl1.Controls.Add(Me.TabPageTools)
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.ImageList = Me.ImageListTabs
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'TabPageOnVisXpert
        '
        Me.TabPageOnVisXpert.BackColor = System.Drawing.SystemColors.Control
        Me.TabPageOnVisXpert.Controls.Add(Me.GroupBox9)
        Me.TabPageOnVisXpert.Controls.Add(Me.ArrowShape6)
        Me.TabPageOnVisXpert.Controls.Add(Me.GroupBox8)
        Me.TabPageOnVisXpert.Controls.Add(Me.ArrowShape5)
        Me.TabPageOnVisXpert.Controls.Add(Me.GroupBox7)
        Me.TabPageOnVisXpert.Controls.Add(Me.Label5)
        Me.TabPageOnVisXpert.Controls.Add(Me.ArrowShape4)
        Me.TabPageOnVisXpert.Controls.Add(Me.Label7)
        resources.ApplyResources(Me.TabPageOnVisXpert, "TabPageOnVisXpert")
        Me.TabPageOnVisXpert.Name = "TabPageOnVisXpert"
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.PictureBox8)
        Me.GroupBox9.Controls.Add(Me.CyroZaInstallationControl2)
        resources.ApplyResources(Me.GroupBox9, "GroupBox9")
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.TabStop = False
        '
        'PictureBox8
        '
        resources.ApplyResources(Me.PictureBox8, "PictureBox8")
        Me.PictureBox8.Name = "PictureBox8"
        Me.PictureBox8.TabStop = False
        '
        'CyroZaInstallationControl2
        '
        resources.ApplyResources(Me.CyroZaInstallationControl2, "CyroZaInstallationControl2")
        Me.CyroZaInstallationControl2.Name = "CyroZaInstallationControl2"
        Me.CyroZaInstallationControl2.OnlyV16andEarlier = False
        '
        'ArrowShape6
        '
        Me.ArrowShape6.ArrowDirection = System.Windows.Forms.ArrowDirection.Down
        Me.ArrowShape6.ArrowHeadSize = 15
        resources.ApplyResources(Me.ArrowShape6, "ArrowShape6")
        Me.ArrowShape6.LineWidth = 6
        Me.ArrowShape6.Name = "ArrowShape6"
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.PictureBox7)
        Me.GroupBox8.Controls.Add(Me.GraphPic8InstallationControl2)
        resources.ApplyResources(Me.GroupBox8, "GroupBox8")
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.TabStop = False
        '
        'PictureBox7
        '
        resources.ApplyResources(Me.PictureBox7, "PictureBox7")
        Me.PictureBox7.Name = "PictureBox7"
        Me.PictureBox7.TabStop = False
        '
        'GraphPic8InstallationControl2
        '
        resources.ApplyResources(Me.GraphPic8InstallationControl2, "GraphPic8InstallationControl2")
        Me.GraphPic8InstallationControl2.Name = "GraphPic8InstallationControl2"
        '
        'ArrowShape5
        '
        Me.ArrowShape5.ArrowDirection = System.Windows.Forms.ArrowDirection.Down
        Me.ArrowShape5.ArrowHeadSize = 15
        resources.ApplyResources(Me.ArrowShape5, "ArrowShape5")
        Me.ArrowShape5.LineWidth = 6
        Me.ArrowShape5.Name = "ArrowShape5"
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.PictureBox6)
        Me.GroupBox7.Controls.Add(Me.SqlInstallationControl2)
        resources.ApplyResources(Me.GroupBox7, "GroupBox7")
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.TabStop = False
        '
        'PictureBox6
        '
        resources.ApplyResources(Me.PictureBox6, "PictureBox6")
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.TabStop = False
        '
        'SqlInstallationControl2
        '
        resources.ApplyResources(Me.SqlInstallationControl2, "SqlInstallationControl2")
        Me.SqlInstallationControl2.Name = "SqlInstallationControl2"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'ArrowShape4
        '
        Me.ArrowShape4.ArrowDirection = System.Windows.Forms.ArrowDirection.Down
        Me.ArrowShape4.ArrowHeadSize = 15
        Me.ArrowShape4.LineWidth = 6
        resources.ApplyResources(Me.ArrowShape4, "ArrowShape4")
        Me.ArrowShape4.Name = "ArrowShape4"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'TabPageTools
        '
        resources.ApplyResources(Me.TabPageTools, "TabPageTools")
        Me.TabPageTools.BackColor = System.Drawing.SystemColors.Control
        Me.TabPageTools.Controls.Add(Me.GroupBox6)
        Me.TabPageTools.Controls.Add(Me.GroupBox5)
        Me.TabPageTools.Controls.Add(Me.GroupBoxPDF)
        Me.TabPageTools.Controls.Add(Me.GroupBoxPageControl)
        Me.TabPageTools.Controls.Add(Me.GroupBoxBxSdk)
        Me.TabPageTools.Controls.Add(Me.GroupBoxSQLServer)
        Me.TabPageTools.Controls.Add(Me.Label3)
        Me.TabPageTools.Name = "TabPageTools"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.S7BackupInstallationControl1)
        Me.GroupBox6.Controls.Add(Me.LinkLabel7)
        resources.ApplyResources(Me.GroupBox6, "GroupBox6")
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.TabStop = False
        '
        'S7BackupInstallationControl1
        '
        resources.ApplyResources(Me.S7BackupInstallationControl1, "S7BackupInstallationControl1")
        Me.S7BackupInstallationControl1.Name = "S7BackupInstallationControl1"
        '
        'LinkLabel7
        '
        resources.ApplyResources(Me.LinkLabel7, "LinkLabel7")
        Me.LinkLabel7.Name = "LinkLabel7"
        Me.LinkLabel7.TabStop = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.LinkLabel6)
        Me.GroupBox5.Controls.Add(Me.AnydeskInstallationControl1)
        resources.ApplyResources(Me.GroupBox5, "GroupBox5")
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.TabStop = False
        '
        'LinkLabel6
        '
        resources.ApplyResources(Me.LinkLabel6, "LinkLabel6")
        Me.LinkLabel6.Name = "LinkLabel6"
        Me.LinkLabel6.TabStop = True
        '
        'AnydeskInstallationControl1
        '
        resources.ApplyResources(Me.AnydeskInstallationControl1, "AnydeskInstallationControl1")
        Me.AnydeskInstallationControl1.Name = "AnydeskInstallationControl1"
        '
        'GroupBoxPDF
        '
        Me.GroupBoxPDF.Controls.Add(Me.LinkLabel5)
        Me.GroupBoxPDF.Controls.Add(Me.PdF24InstallationControl1)
        resources.ApplyResources(Me.GroupBoxPDF, "GroupBoxPDF")
        Me.GroupBoxPDF.Name = "GroupBoxPDF"
        Me.GroupBoxPDF.TabStop = False
        '
        'LinkLabel5
        '
        resources.ApplyResources(Me.LinkLabel5, "LinkLabel5")
        Me.LinkLabel5.Name = "LinkLabel5"
        Me.LinkLabel5.TabStop = True
        '
        'PdF24InstallationControl1
        '
        resources.ApplyResources(Me.PdF24InstallationControl1, "PdF24InstallationControl1")
        Me.PdF24InstallationControl1.Name = "PdF24InstallationControl1"
        '
        'GroupBoxPageControl
        '
        Me.GroupBoxPageControl.Controls.Add(Me.NetTimeInstallationControl1)
        Me.GroupBoxPageControl.Controls.Add(Me.LinkLabel3)
        resources.ApplyResources(Me.GroupBoxPageControl, "GroupBoxPageControl")
        Me.GroupBoxPageControl.Name = "GroupBoxPageControl"
        Me.GroupBoxPageControl.TabStop = False
        '
        'NetTimeInstallationControl1
        '
        resources.ApplyResources(Me.NetTimeInstallationControl1, "NetTimeInstallationControl1")
        Me.NetTimeInstallationControl1.Name = "NetTimeInstallationControl1"
        '
        'LinkLabel3
        '
        resources.ApplyResources(Me.LinkLabel3, "LinkLabel3")
        Me.LinkLabel3.Name = "LinkLabel3"
        Me.LinkLabel3.TabStop = True
        '
        'GroupBoxBxSdk
        '
        Me.GroupBoxBxSdk.Controls.Add(Me.LinkLabel2)
        Me.GroupBoxBxSdk.Controls.Add(Me.CyroZaSDKInstallationControl1)
        resources.ApplyResources(Me.GroupBoxBxSdk, "GroupBoxBxSdk")
        Me.GroupBoxBxSdk.Name = "GroupBoxBxSdk"
        Me.GroupBoxBxSdk.TabStop = False
        '
        'LinkLabel2
        '
        resources.ApplyResources(Me.LinkLabel2, "LinkLabel2")
        Me.LinkLabel2.Name = "LinkLabel2"
        Me.LinkLabel2.TabStop = True
        '
        'CyroZaSDKInstallationControl1
        '
        resources.ApplyResources(Me.CyroZaSDKInstallationControl1, "CyroZaSDKInstallationControl1")
        Me.CyroZaSDKInstallationControl1.Name = "CyroZaSDKInstallationControl1"
        '
        'GroupBoxSQLServer
        '
        Me.GroupBoxSQLServer.Controls.Add(Me.LinkLabel1)
        Me.GroupBoxSQLServer.Controls.Add(Me.SqlmmInstallationControl1)
        resources.ApplyResources(Me.GroupBoxSQLServer, "GroupBoxSQLServer")
        Me.GroupBoxSQLServer.Name = "GroupBoxSQLServer"
        Me.GroupBoxSQLServer.TabStop = False
        '
        'LinkLabel1
        '
        resources.ApplyResources(Me.LinkLabel1, "LinkLabel1")
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.TabStop = True
        '
        'SqlmmInstallationControl1
        '
        resources.ApplyResources(Me.SqlmmInstallationControl1, "SqlmmInstallationControl1")
        Me.SqlmmInstallationControl1.Name = "SqlmmInstallationControl1"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'ImageListTabs
        '
        Me.ImageListTabs.ImageStream = CType(resources.GetObject("ImageListTabs.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListTabs.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListTabs.Images.SetKeyName(0, "Tools")
        Me.ImageListTabs.Images.SetKeyName(1, "CyroZa")
        '
        'LabelNoInternet
        '
        resources.ApplyResources(Me.LabelNoInternet, "LabelNoInternet")
        Me.LabelNoInternet.Name = "LabelNoInternet"
        '
        'ButtonNewVersion
        '
        Me.ButtonNewVersion.ForeColor = System.Drawing.Color.Red
        resources.ApplyResources(Me.ButtonNewVersion, "ButtonNewVersion")
        Me.ButtonNewVersion.Name = "ButtonNewVersion"
        Me.ButtonNewVersion.UseVisualStyleBackColor = True
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(148, Byte), Integer), CType(CType(21, Byte), Integer))
        Me.Label4.Name = "Label4"
        '
        'Main
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(190, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.BackgroundImage = My.Resources.Resources.Background_Texture
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.ButtonNewVersion)
        Me.Controls.Add(Me.LabelNoInternet)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.PictureBoxBXLogo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Main"
        CType(Me.PictureBoxBXLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPageOnVisXpert.ResumeLayout(False)
        Me.TabPageOnVisXpert.PerformLayout()
        Me.GroupBox9.ResumeLayout(False)
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox8.ResumeLayout(False)
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox7.ResumeLayout(False)
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageTools.ResumeLayout(False)
        Me.TabPageTools.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBoxPDF.ResumeLayout(False)
        Me.GroupBoxPDF.PerformLayout()
        Me.GroupBoxPageControl.ResumeLayout(False)
        Me.GroupBoxPageControl.PerformLayout()
        Me.GroupBoxBxSdk.ResumeLayout(False)
        Me.GroupBoxBxSdk.PerformLayout()
        Me.GroupBoxSQLServer.ResumeLayout(False)
        Me.GroupBoxSQLServer.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents PictureBoxBXLogo As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPageTools As System.Windows.Forms.TabPage
    Friend WithEvents GroupBoxSQLServer As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBoxBxSdk As System.Windows.Forms.GroupBox
    Friend WithEvents ImageListTabs As System.Windows.Forms.ImageList
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents CyroZaSDKInstallationControl1 As QuameVik.CyroZaSDKInstallationControl
    Friend WithEvents SqlmmInstallationControl1 As QuameVik.SQLMMInstallationControl
    Friend WithEvents GroupBoxPageControl As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBoxPDF As System.Windows.Forms.GroupBox
    Friend WithEvents PdF24InstallationControl1 As QuameVik.PDF24InstallationControl
    Friend WithEvents LabelNoInternet As System.Windows.Forms.Label
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents AnydeskInstallationControl1 As QuameVik.AnydeskInstallationControl
    Friend WithEvents ButtonNewVersion As System.Windows.Forms.Button
    Friend WithEvents CultureSelectionButton1 As QuameVik.Forms.CultureSelectionButton
    Friend WithEvents ButtonNeedsAdminAccess As Button
    Friend WithEvents TextBoxNoAccessRightToInstallerBase As TextBox
    Friend WithEvents LinkLabel3 As LinkLabel
    Friend WithEvents LinkLabel2 As LinkLabel
    Friend WithEvents LinkLabel1 As LinkLabel
    Friend WithEvents LinkLabel5 As LinkLabel
    Friend WithEvents LinkLabel6 As LinkLabel
    Friend WithEvents GroupBox6 As GroupBox
    Friend WithEvents LinkLabel7 As LinkLabel
    Friend WithEvents S7BackupInstallationControl1 As S7BackupInstallationControl
    Friend WithEvents Label4 As Label
    Friend WithEvents NetTimeInstallationControl1 As NetTimeInstallationControl
    Friend WithEvents TabPageOnVisXpert As TabPage
    Friend WithEvents ArrowShape4 As Forms.ArrowShape
    Friend WithEvents Label7 As Label
    Friend WithEvents GroupBox9 As GroupBox
    Friend WithEvents PictureBox8 As PictureBox
    Friend WithEvents CyroZaInstallationControl2 As CyroZaInstallationControl
    Friend WithEvents ArrowShape6 As Forms.ArrowShape
    Friend WithEvents GroupBox8 As GroupBox
    Friend WithEvents PictureBox7 As PictureBox
    Friend WithEvents GraphPic8InstallationControl2 As VisXpertInstallationControl
    Friend WithEvents ArrowShape5 As Forms.ArrowShape
    Friend WithEvents GroupBox7 As GroupBox
    Friend WithEvents PictureBox6 As PictureBox
    Friend WithEvents SqlInstallationControl2 As SQLInstallationControl
    Friend WithEvents Label5 As Label
    Friend WithEvents ButtonSettings As Button
    Friend WithEvents ButtonHelp As Button
    Friend WithEvents ButtonInfo As Button
End Class
