''' <summary>
''' Builds a version entry from one row of the online version table, taking version, date,
''' application, file name, status and download URL from fixed column names.
''' </summary>
Public Class OnlineVersion
    Inherits InstallableVersion

    Public Property ApplicationID As String
    Public Property Filename As String
    Public Property VersionStatus As String
    Public Property URL As String

    Public Sub New(data As DataRow)
        ' The date text is parsed with de-de culture, so day-first text is read the same whatever
        ' the machine's regional settings; a missing column or unparsable date throws.
        MyBase.New(data("Version").ToString(), DateTime.Parse(data("VersionDate").ToString(), New System.Globalization.CultureInfo("de-de")))

        _ApplicationID = data("ApplicationID").ToString()
        _Filename = data("Filename").ToString()
        _VersionStatus = data("VersionStatus").ToString()
        _URL = data("DownloadURL").ToString()
    End Sub

    Public Sub New(version As String)
        MyBase.New(version)
    End Sub

    Public Sub New(version As String, versionDate As Date)
        MyBase.New(version, versionDate)
    End Sub

    Public Sub New(version As String, versionDate As Date, displayName As String)
        MyBase.New(version, versionDate, displayName)
    End Sub

End Class
