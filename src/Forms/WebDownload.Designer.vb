Namespace Forms
    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
    Partial Class WebDownload
        Inherits System.Windows.Forms.Form

        <System.Diagnostics.DebuggerStepThrough()> _
        Private Sub InitializeComponent()
            Me.LabelUrl = New System.Windows.Forms.Label()
            Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
            Me.SuspendLayout()
            '
            'LabelUrl
            '
            Me.LabelUrl.AutoEllipsis = True
            Me.LabelUrl.Location = New System.Drawing.Point(12, 9)
            Me.LabelUrl.Name = "LabelUrl"
            Me.LabelUrl.Size = New System.Drawing.Size(410, 20)
            Me.LabelUrl.TabIndex = 0
            '
            'ProgressBar1
            '
            Me.ProgressBar1.Location = New System.Drawing.Point(12, 34)
            Me.ProgressBar1.Name = "ProgressBar1"
            Me.ProgressBar1.Size = New System.Drawing.Size(410, 23)
            Me.ProgressBar1.TabIndex = 1
            '
            'WebDownload
            '
            Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
            Me.ClientSize = New System.Drawing.Size(434, 69)
            Me.Controls.Add(Me.ProgressBar1)
            Me.Controls.Add(Me.LabelUrl)
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
            Me.Name = "WebDownload"
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
            Me.Text = "Download"
            Me.ResumeLayout(False)

        End Sub
        Friend WithEvents LabelUrl As System.Windows.Forms.Label
        Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    End Class
End Namespace
