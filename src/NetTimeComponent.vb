' Describes an installable component whose download URL comes from the online version file when it
' has an entry, and otherwise from a fixed fallback. The local installer's version is parsed from
' its file name.
Imports System.IO

Public Class NetTimeComponent
    Inherits InstallableComponentBase

    Protected Overrides ReadOnly Property DefaultDownloadURL As String
        Get
            Dim url As String = Nothing
            ' When TryGetData returns False, the hard-coded installer URL is returned instead.
            If OnlineVersionFile.Instance.TryGetData("NetTime", "DownloadURL", url) Then
                Return url
            Else
                Return "https://www.timesynctool.com/NetTimeSetup-314.exe"
            End If
        End Get
    End Property

    Public Sub New()

        MyBase.New("NetTime")
        ' This name matches the fallback URL's file and fits the NetTimeSetup*.exe pattern that
        ' RefreshLocalFileData searches for.
        Me.InstallerFileName = New FileInfo(InstallerBaseDir.FullName & "\NetTimeSetup-314.exe")
        canDownload = True

    End Sub

    Public Overrides Sub RefreshInstallationData()
        Dim ProgDir As New DirectoryInfo(Environment.GetFolderPath(Environment.SpecialFolder.ProgramFilesX86) & "\NetTime")
        ' Only the folder's existence decides isInstalled; the version comes from NetTime.exe
        ' inside it, and without NetTime.exe there is no version.
        If ProgDir.Exists Then
            isInstalled = True
            If File.Exists(ProgDir.FullName & "\NetTime.exe") Then
                InstalledVersion = New InstallableVersion(Diagnostics.FileVersionInfo.GetVersionInfo(ProgDir.FullName & "\NetTime.exe").ProductVersion)
            Else
                InstalledVersion = Nothing
            End If

        Else
            isInstalled = False
            InstalledVersion = Nothing
        End If


    End Sub


    Public Overrides Sub RefreshLocalFileData(version As InstallableVersion)

        Try

            Dim dExePathInstallable = InstallerBaseDir
            If dExePathInstallable.Exists = False Then
                Exit Sub
            End If
            ' If several installers match, only the first one in the returned array is used.
            Dim fiExepath = dExePathInstallable.GetFiles("NetTimeSetup*.exe")

            If fiExepath.Count = 0 Then Exit Sub

            Dim fiThisExe As FileInfo = fiExepath(0)
            ' Example: NetTimeSetup-314.exe loses its prefix and extension, leaving 314; a dot
            ' after the first digit then gives 3.14.
            Dim verStr As String = fiThisExe.Name.Remove(0, "NetTimeSetup-".Length).Replace(".exe", "")
            If verStr.Length >= 1 Then _
                verStr = verStr.Insert(1, ".")
            canInstall = fiThisExe.Exists

            LocalVersion = New InstallableVersion(verStr)


        Catch ex As Exception
            InstallerFileName = Nothing
            LocalVersion = Nothing
        End Try


    End Sub

End Class
