''' <summary>
''' Loads the app settings into a property grid that edits them directly in memory; changes persist
''' only when Save is clicked.
''' </summary>
Public Class SettingsDlg

    Private Sub ButtonSave_Click(sender As Object, e As EventArgs) Handles ButtonSave.Click
        My.Settings.Save()
    End Sub

    Private Sub SettingsDlg_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        PropertyGrid1.SelectedObject = My.Settings
    End Sub
End Class
