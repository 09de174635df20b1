Imports System.Globalization
Imports System.ComponentModel

Namespace Localization
   Public Class UICultureChangedEventArgs
      Private _OldCulture As Globalization.CultureInfo
      Private _NewCulture As Globalization.CultureInfo
      Public ReadOnly Property OldCulture As Globalization.CultureInfo
         Get
            Return _OldCulture
         End Get
      End Property
      Public ReadOnly Property NewCulture As Globalization.CultureInfo
         Get
            Return _NewCulture
         End Get
      End Property
      Public Sub New(ByVal OldCulture As Globalization.CultureInfo, ByVal NewCulture As Globalization.CultureInfo)
         _OldCulture = OldCulture
         _NewCulture = NewCulture
      End Sub
   End Class
   ''' <summary>
   ''' Shared members only; the private constructor blocks instances.
   ''' </summary>
   Public Class UICultureChanger
      Public Shared Event UICultureChanged(ByVal sender As Object, ByVal e As UICultureChangedEventArgs)
      Private Sub New()
      End Sub
      Private Class FoundLocalizedObject
         Public _obj As Object
         Public _FieldInfo As Reflection.FieldInfo
         Public Property [Object] As Object
            Get
               Return _obj
            End Get
            Set(ByVal value As Object)
               _obj = value
            End Set
         End Property
         Public Property FieldInfo As System.Reflection.FieldInfo
            Get
               Return _FieldInfo
            End Get
            Set(ByVal value As System.Reflection.FieldInfo)
               _FieldInfo = value
            End Set
         End Property
         Public Sub New(ByVal obj As Object, ByVal FieldInfo As System.Reflection.FieldInfo)
            _obj = obj
            _FieldInfo = FieldInfo
         End Sub
      End Class
      ''' <summary>
      ''' Holds one manager per form, user control or declaring type for the life of the process.
      ''' </summary>
      Private Shared _ResourceManagerCache As New Dictionary(Of Type, ComponentResourceManager)
      ''' <summary>
      ''' Changes the current culture on the base of the passed culture and fires the <see cref="UICultureChanged"/> Event.
      ''' </summary>
      ''' <param name="Culture">Specifies the culture to apply.</param>
      ''' <remarks>The passed culture is expected to be neutral; the <see cref="GetSpecificCultureFromNeutralCulture"/> function gets used to get a specific culture based on it.</remarks>
      Public Shared Sub ChangeCulture(ByVal Culture As System.Globalization.CultureInfo)
         ' Captured before the change so the event can report both cultures.
         Dim OldCulture = System.Globalization.CultureInfo.CurrentUICulture

         'Changing the UICulture and the Culture of the app
         Threading.Thread.CurrentThread.CurrentUICulture = Culture
         ' The UI culture takes the passed culture as it is, even a neutral one. The formatting
         ' culture must be specific, so "de" is widened, for example to "de-DE".
         My.Application.ChangeCulture(GetSpecificCultureFromNeutralCulture(Culture).Name)

         'For each open form do apply culture to form
         For Each frm As Form In Application.OpenForms
            ' Only the forms open at this moment are relocalized.
            ApplyCultureToForm(frm)
         Next

         'Raising UICultureChanged Event
         RaiseEvent UICultureChanged(Nothing, New UICultureChangedEventArgs(OldCulture, System.Globalization.CultureInfo.CurrentUICulture))
      End Sub

      ''' <summary>
      ''' Changes the current cultures on the base of the passed culture name and fires the <see cref="UICultureChanged"/> Event.
      ''' </summary>
      ''' <param name="CultureName">Specifies the culture name to apply.</param>
      ''' <remarks>The passed culture name is expected to be neutral; the <see cref="GetSpecificCultureFromNeutralCulture"/> function gets used to get a specific culture based on it.</remarks>
      Public Shared Sub ChangeCulture(ByVal CultureName As String)
         ' An unknown name throws before any culture has changed.
         ChangeCulture(New System.Globalization.CultureInfo(CultureName))
      End Sub
      ''' <summary>
      ''' Applies the UiCulture on the specified form. 
      ''' </summary>
      ''' <param name="Form">Specifies the form to localize.</param>
      Public Shared Sub ApplyCultureToForm(ByRef Form As System.Windows.Forms.Form)
         Try
            ' Layout is suspended while many properties are written. Finally resumes it even when
            ' a step throws, and the exception still reaches the caller.
            Form.SuspendLayout()
            Dim ResourceManager = GetResourceManager(Form.GetType)

            'localizing the form itself
            ResourceManager.ApplyResources(Form, "$this")

            'If the .Text property was set but the invariant culture name for the Text property was empty, the Text property of the form doesn't get set temporary to empty
            Dim Text = ResourceManager.GetString("$this.Text")
            If Text <> "" Then Form.Text = Text

            'Localizing Controls
            For Each Item As Control In Form.Controls
               ' Only the top-level controls are passed here; ApplyCultureToControl walks into
               ' their children.
               ApplyCultureToControl(Item, Item.GetType, ResourceManager)
            Next

            'apply culture to components
            For Each FndComponent In GetComponents(Form, Form.GetType)
               Try
                  ' A failing component does not stop the others.
                  ApplyCultureToComponent(FndComponent)
               Catch
               End Try
            Next
         Finally
            Form.ResumeLayout(True)
         End Try
      End Sub
      Public Shared Sub ApplyCultureToControl(ByVal Control As Control, ByVal type As Type, ByVal Resources As System.ComponentModel.ComponentResourceManager)
         Try
            ' A user control has its own resource file, so it and its children switch to that
            ' manager.
            If type.IsSubclassOf(GetType(UserControl)) Then
               Resources = GetResourceManager(type)

               'Localizing UserControl subcontrols
               For Each fndComponent In GetComponents(Control, type)
                  Try
                     ApplyCultureToComponent(fndComponent)
                  Catch
                  End Try
               Next

               'Localizing the base usercontrol
               If Not (type.BaseType Is GetType(Control) Or type.BaseType Is GetType(UserControl)) Then
                  Try
                     ' A user control derived from another one also gets the base type's
                     ' resources, applied to the same instance.
                     ApplyCultureToControl(Control, type.BaseType, GetResourceManager(type.BaseType))
                  Catch
                  End Try
               End If
            End If
            ' Resource keys are prefixed with the control name, such as "button1.Text".
            Resources.ApplyResources(Control, Control.Name)
            For Each sc As Control In Control.Controls
               ApplyCultureToControl(sc, sc.GetType, Resources)
            Next
            ' ToolStrip items are not in Controls, so they are walked separately.
            If TypeOf Control Is MenuStrip Then
               Dim MItem = DirectCast(Control, MenuStrip)
               For Each Item As ToolStripItem In MItem.Items
                  ApplyCultureToToolStripItem(Item, Resources)
               Next
            ElseIf TypeOf Control Is ToolStrip Then
               Dim MItem = DirectCast(Control, ToolStrip)
               For Each Item As ToolStripItem In MItem.Items
                  ApplyCultureToToolStripItem(Item, Resources)
               Next
            End If
         Catch ex As Exception
            ' Rethrow keeps the original stack trace.
            Throw
         End Try
      End Sub
      Private Shared Sub ApplyCultureToToolStripItem(ByVal Item As ToolStripItem, ByVal Resources As System.ComponentModel.ComponentResourceManager)
         Resources.ApplyResources(Item, Item.Name)
         If TypeOf Item Is ToolStripMenuItem Then
            Dim MItem = DirectCast(Item, ToolStripMenuItem)
            ' Dropdown items are walked recursively, all with the owning control's manager.
            For Each SubItem As ToolStripItem In MItem.DropDown.Items
               ApplyCultureToToolStripItem(SubItem, Resources)
            Next
         End If
      End Sub
      ''' <summary>
      ''' Collects non-null component fields declared on this type itself, since DeclaredOnly leaves
      ''' out inherited fields. Controls and image lists are left to other paths.
      ''' </summary>
      Private Shared Function GetComponents(ByVal Obj As Object, ByVal type As Type) As List(Of FoundLocalizedObject)
         'Notice: GetComponents() looks just for fields, not for properties

         Dim foundComponents As New List(Of FoundLocalizedObject)
         Dim lsFields As New List(Of Reflection.FieldInfo)
         'I think it isn't important in this case to get private or public fields
         lsFields.AddRange(type.GetFields(Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.DeclaredOnly))
         For Each fInfo In lsFields
            'Controls and image lists are skipped
            If fInfo.FieldType.IsSubclassOf(GetType(Control)) = False AndAlso
               fInfo.FieldType Is GetType(ImageList) = False Then
               If fInfo.FieldType.IsSubclassOf(GetType(Component)) Then
                  Dim Component = TryCast(fInfo.GetValue(Obj), Component)
                  If Component Is Nothing = False Then
                     foundComponents.Add(New FoundLocalizedObject(Component, fInfo))
                  End If
               ElseIf fInfo.FieldType.BaseType Is GetType(DataGridViewColumn) Then
                  Dim dgColumn = TryCast(fInfo.GetValue(Obj), DataGridViewColumn)
                  If dgColumn Is Nothing = False Then
                     foundComponents.Add(New FoundLocalizedObject(dgColumn, fInfo))
                  End If
               End If
            End If
         Next
         Return foundComponents
      End Function
      Private Shared Sub ApplyCultureToComponent(ByVal fndComponent As FoundLocalizedObject)
         Dim fName = fndComponent.FieldInfo.Name
         ' VB stores a WithEvents field as "_Timer1", while its resource keys use "Timer1".
         If fName.StartsWith("_") Then fName = fName.Remove(0, 1)

         ' Uses the declaring type's manager, so a field from a base user control reads that
         ' base's resources.
         GetResourceManager(fndComponent.FieldInfo.DeclaringType).ApplyResources(fndComponent.Object, fName)
         'If the object has components, localize them recursive
         For Each lComponent In GetComponents(fndComponent.Object, fndComponent.Object.GetType)
            Try
               ApplyCultureToComponent(lComponent)
            Catch
            End Try
         Next
      End Sub
      ''' <summary>
      ''' Gets the specific Microsoft natures System culture based on the the specified neutral culture.
      ''' </summary>
      ''' <param name="culture">Specifies the neutral culture to parse</param>
      Public Shared Function GetSpecificCultureFromNeutralCulture(ByVal culture As Globalization.CultureInfo) As Globalization.CultureInfo
         ' A specific culture is returned unchanged.
         If culture.IsNeutralCulture = False Then Return culture
         ' Prefers the installed UI culture when it is a child of the passed one. "de" on a
         ' "de-CH" system gives "de-CH", not "de-DE".
         If System.Globalization.CultureInfo.InstalledUICulture.IsNeutralCulture = False AndAlso System.Globalization.CultureInfo.InstalledUICulture.Parent.Name = culture.Name Then
            Return System.Globalization.CultureInfo.InstalledUICulture
         Else
            Try
               Return System.Globalization.CultureInfo.CreateSpecificCulture(culture.Name)
            Catch ex As Exception
               ' A neutral name with no specific culture falls back to invariant.
               Return Globalization.CultureInfo.InvariantCulture
            End Try
         End If
      End Function
      ''' <summary>
      ''' Gets the neutral Microsoft natures System culture based on the the specified specific culture.
      ''' </summary>
      ''' <param name="culture">Specifies the spefied culture to parse</param>
      Public Shared Function GetNeutralCultureFromSpecificCulture(ByVal culture As Globalization.CultureInfo) As Globalization.CultureInfo
         If culture.IsNeutralCulture Then Return culture

         ' "de-DE" gives "de".
         Return culture.Parent
      End Function

      Private Shared Function GetResourceManager(ByVal type As Type) As ComponentResourceManager

         ' The first request for a type creates and stores its manager.
         If _ResourceManagerCache.Keys.Contains(type) Then
            Return _ResourceManagerCache(type)
         End If
         Dim ResManager = New InternalComponentResourceManager(type)
         _ResourceManagerCache.Add(type, ResManager)
         Return ResManager

      End Function

   End Class
End Namespace
