Imports QuameVik.Localization

Public Class LanguageTests
    <Fact>
    Public Sub GermanTextsReplaceTheEnglishOnesAndBack()
        Assert.Equal({"Einstellungen", "Installieren", "Settings", "Install"}, ProgramWindow.Inspect(AddressOf SwitchToGermanAndBack))
    End Sub

    Private Shared Function SwitchToGermanAndBack(window As Main) As String()
        Dim texts As New List(Of String)
        For Each culture In {"de", "en"}
            UICultureChanger.ChangeCulture(culture)
            texts.Add(window.ButtonSettings.Text)
            texts.Add(window.CyroZaInstallationControl2.ButtonInstall.Text)
        Next
        Return texts.ToArray()
    End Function
End Class
