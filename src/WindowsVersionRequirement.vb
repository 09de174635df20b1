Public Class WindowsVersionRequirement

    ''' <summary>
    ''' Tests if OS is at least a certain version and shows a message to the user if the OS is lower.
    ''' </summary>
    Public Shared Sub CheckAndShowMessage()

        If Environment.OSVersion.Version.Major <= 6 AndAlso Not (Environment.OSVersion.Version.Major = 6 And Environment.OSVersion.Version.Minor > 1) Then
            If Environment.OSVersion.Version.Major = 6 And Environment.OSVersion.Version.Minor = 1 Then
                If String.IsNullOrWhiteSpace(Environment.OSVersion.ServicePack) Then
                    Dim frm = New WindowsVersionRequirement
                    frm.ShowDialog()
                End If
            Else
                'show form
                Dim frm = New WindowsVersionRequirement
                frm.ShowDialog()
            End If
        End If

    End Sub


    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub WindowsVersionRequrement_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Label1.Text = Label1.Text.Replace("{0}", Environment.OSVersion.VersionString)
    End Sub
End Class
