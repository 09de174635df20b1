' Resource manager for one component type. It prefers resources embedded in the entry assembly
' under the type's namespace and otherwise falls back to the standard lookup. GetAplicableCulture
' reports which culture will actually supply resources, stepping from the UI culture to its parent
' and then to the declared neutral language.
Imports System.Resources
Imports System.ComponentModel

Namespace Localization
   Friend Class InternalComponentResourceManager
      Inherits ComponentResourceManager
      Private _contextTypeInfo As Type
      Private _neutralResourcesCulture As Globalization.CultureInfo

      Private _RS As New Dictionary(Of Globalization.CultureInfo, ResourceSet)
      Public Sub New(ByVal t As Type)
         MyBase.New(t)
         _contextTypeInfo = t
      End Sub
      Public Function GetAplicableCulture() As Globalization.CultureInfo
         Dim cul = My.Application.UICulture
         Dim ManifestResourceName = GetResourceFileName(cul)
         ' The Type overload prefixes the culture-specific resource file name with the type's
         ' namespace; the stream is opened only to test that it exists.
         Dim ManifestStream = MainAssembly.GetManifestResourceStream(_contextTypeInfo, ManifestResourceName)
         If (ManifestStream Is Nothing = False) Then
            ManifestStream.Dispose()
            Return cul
         Else
            Try
               ' Throws when no satellite exists for the culture, which drives the fallback; for
               ' example "de-AT" without one tries "de".
               _contextTypeInfo.Assembly.GetSatelliteAssembly(cul)
               Return cul
            Catch
               If cul.IsNeutralCulture = True Then
                  Return GetNeutralResourcesLanguage(System.Reflection.Assembly.GetEntryAssembly)
               Else
                  cul = cul.Parent
                  Try
                     _contextTypeInfo.Assembly.GetSatelliteAssembly(cul)
                     Return cul
                  Catch
                     Return GetNeutralResourcesLanguage(System.Reflection.Assembly.GetEntryAssembly)
                  End Try
               End If
            End Try
         End If
      End Function
      Protected Overrides Function InternalGetResourceSet(ByVal culture As Globalization.CultureInfo, ByVal createIfNotExists As Boolean, ByVal tryParents As Boolean) As ResourceSet
         Dim ManifestResourceName = GetResourceFileName(culture)
         ' Looks in the entry assembly, and each hit is wrapped in a new ResourceSet.
         Dim rs = System.Reflection.Assembly.GetEntryAssembly.GetManifestResourceStream(_contextTypeInfo, ManifestResourceName)
         If rs Is Nothing = False Then
            Return New ResourceSet(rs)
         End If
         Return MyBase.InternalGetResourceSet(culture, createIfNotExists, tryParents)
      End Function
   End Class
End Namespace
