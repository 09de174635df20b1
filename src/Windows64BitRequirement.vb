Public Class Windows64BitRequirement
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Tests if OS is 64-bit and shows a message to the user if it is not.
    ''' </summary>
    Public Shared Sub CheckAndShowMessage()

        If Not Environment.Is64BitOperatingSystem Then
            'show form
            Dim frm = New Windows64BitRequirement
            frm.ShowDialog()
        End If

    End Sub

    Private Sub Windows64BitRequirement_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub
End Class
