' Builds once per process the list of cultures the application can show. It gathers them from
' culture segments in the entry assembly's embedded .resources names, that assembly's neutral
' resources language, and culture-named subfolders of the base directory. The shared list instance
' is returned on later calls, so changes a caller makes to it persist.
Namespace Localization
    Public Class CultureDetector
        Inherits Resources.ResourceManager
        Shared Cultures As List(Of Globalization.CultureInfo)
        Public Sub New()

        End Sub
        Public Shared Function GetAvailableCultures() As System.Collections.Generic.List(Of System.Globalization.CultureInfo)
            If (Cultures Is Nothing = False) Then
                GetAvailableCultures = Cultures
                Exit Function
            End If

            Cultures = New List(Of System.Globalization.CultureInfo)
            For Each ResourceName In System.Reflection.Assembly.GetEntryAssembly.GetManifestResourceNames
                Try
                    If ResourceName.ToLower.EndsWith(".resources") = True Then
                        ' Takes the text between the last dot and ".resources", so
                        ' "App.Form1.de.resources" gives "de". Names that are not cultures throw
                        ' and are skipped.
                        Dim CultureName = ResourceName.Remove(ResourceName.LastIndexOf(".resources")).Substring(ResourceName.Remove(ResourceName.LastIndexOf(".resources")).LastIndexOf(".") + 1)
                        Dim cul = New System.Globalization.CultureInfo(CultureName)
                        If Cultures.Contains(cul) = False Then
                            Cultures.Add(cul)
                        End If
                    End If
                Catch ex As Exception
                End Try
            Next

            Dim nc = Resources.ResourceManager.GetNeutralResourcesLanguage(System.Reflection.Assembly.GetEntryAssembly)
            ' The invariant culture is what is reported when no neutral language is declared, so
            ' it is left out.
            If nc.Equals(System.Globalization.CultureInfo.InvariantCulture) = False Then
                If Cultures.Contains(nc) = False Then
                    Cultures.Add(nc)
                End If
            End If

            For Each dir As String In FileIO.FileSystem.GetDirectories(AppDomain.CurrentDomain.BaseDirectory)
                Try
                    ' Uses the folder name after the last backslash; folders not named after a
                    ' culture throw and are skipped.
                    Dim cul = System.Globalization.CultureInfo.GetCultureInfo(dir.Remove(0, dir.LastIndexOf("\") + 1))
                    If Cultures.Contains(cul) = False Then
                        Cultures.Add(cul)
                    End If
                Catch
                End Try
            Next

            GetAvailableCultures = Cultures
        End Function
    End Class
End Namespace
