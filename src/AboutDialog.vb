''' <summary>
''' Fills the About window's caption, labels and description box from the program's assembly
''' information each time the window loads.
''' </summary>
Public Class AboutDialog

    Private Sub AboutDialog_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = "About " & My.Application.Info.Title
        LabelTitle.Text = My.Application.Info.Title
        LabelVersion.Text = "Version " & My.Application.Info.Version.ToString()
        LabelCopyright.Text = My.Application.Info.Copyright
        TextBoxDescription.Text = My.Application.Info.Description
    End Sub
End Class
