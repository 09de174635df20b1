Imports QuameVik.Localization

Public Class LanguageTests
    <Fact>
    Public Sub GermanTextsReplaceTheEnglishOnesAndBack()
        Assert.Equal({"Einstellungen", "Installieren", "Installierte Version:", "Settings", "Install", "Installed version:"}, ProgramWindow.Inspect(AddressOf SwitchToGermanAndBack))
    End Sub

    Private Shared Function SwitchToGermanAndBack(window As Main) As String()
        ' A panel derived from a panel class takes the texts of every class it derives from.
        Dim derived As New DerivedSQLInstallationControl
        window.Controls.Add(derived)
        Dim texts As New List(Of String)
        For Each culture In {"de", "en"}
            UICultureChanger.ChangeCulture(culture)
            texts.Add(window.ButtonSettings.Text)
            texts.Add(window.CyroZaInstallationControl2.ButtonInstall.Text)
            texts.Add(derived.Controls.Find("LabelVersion", True).Single().Text)
        Next
        Return texts.ToArray()
    End Function
End Class

''' <summary>
''' A panel three classes below UserControl; its resources (DerivedSQLInstallationControl.resx) are
''' empty.
''' </summary>
Public Class DerivedSQLInstallationControl
    Inherits SQLInstallationControl
End Class
