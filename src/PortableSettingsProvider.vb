Imports System.Configuration

''' <summary>
''' Keeps the user settings in an XML file beside the program, so they travel with it. A setting
''' the file does not hold takes its DefaultSettingValue.
''' </summary>
Public Class PortableSettingsProvider
    Inherits SettingsProvider

    Public Overrides Property ApplicationName As String = GetType(PortableSettingsProvider).Assembly.GetName().Name

    Private ReadOnly Property SettingsFileName As String
        Get
            Return IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, ApplicationName & ".settings")
        End Get
    End Property

    Public Overrides Sub Initialize(name As String, config As Specialized.NameValueCollection)
        ' ApplicationSettingsBase passes no name, which the base class does not accept.
        MyBase.Initialize(GetType(PortableSettingsProvider).Name, config)
    End Sub

    Private Function LoadSettings() As XElement
        If IO.File.Exists(SettingsFileName) Then Return XElement.Load(SettingsFileName)
        Return New XElement("Settings")
    End Function

    Public Overrides Function GetPropertyValues(context As SettingsContext, collection As SettingsPropertyCollection) As SettingsPropertyValueCollection
        Dim stored = LoadSettings()
        Dim values As New SettingsPropertyValueCollection
        For Each setting As SettingsProperty In collection
            Dim element = stored.Element(setting.Name)
            values.Add(New SettingsPropertyValue(setting) With {
                .SerializedValue = If(element Is Nothing, setting.DefaultValue, element.Value),
                .IsDirty = False})
        Next
        Return values
    End Function

    Public Overrides Sub SetPropertyValues(context As SettingsContext, collection As SettingsPropertyValueCollection)
        Dim stored = LoadSettings()
        For Each value As SettingsPropertyValue In collection
            stored.SetElementValue(value.Name, value.SerializedValue)
        Next
        stored.Save(SettingsFileName)
    End Sub
End Class
