' Component holding one localizable string. Every assignment to Text raises PropertyChanged and
' TextChanged, even if the value is unchanged. The ToString overloads use Text as a composite
' format string.
Imports System.ComponentModel

Namespace Localization
   <Serializable()> _
   Public Class LocalizedText
      Inherits Component
      Implements INotifyPropertyChanged
      Public Event PropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs) Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
      Public Event TextChanged(ByVal sender As Object, ByVal e As EventArgs)
      Dim _Text As String = "LocalizedText"
      ''' <summary>
      ''' Lets the designer write Text into per-culture resources, so applying resources can replace
      ''' it.
      ''' </summary>
      <Localizable(True)> _
      Public Property Text() As String
         Get
            Return _Text
         End Get
         Set(ByVal value As String)
            _Text = value
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs("Text"))
            RaiseEvent TextChanged(Me, EventArgs.Empty)
         End Set
      End Property
      Public Overrides Function ToString() As String
         Return _Text
      End Function
      ''' <summary>
      ''' Text "{0} of {1}" with ToString(3, 5) gives "3 of 5". A placeholder index beyond the given
      ''' arguments makes String.Format throw FormatException.
      ''' </summary>
      Public Overloads Function ToString(ByRef arg0 As Object) As String
         Return String.Format(Text, arg0)
      End Function
      Public Overloads Function ToString(ByRef arg0 As Object, ByRef arg1 As Object) As String
         Return String.Format(Text, arg0, arg1)
      End Function
      Public Overloads Function ToString(ByRef arg0 As Object, ByRef arg1 As Object, ByRef arg2 As Object) As String
         Return String.Format(Text, arg0, arg1, arg2)
      End Function
      Public Overloads Function ToString(ByRef args() As Object) As String
         Return String.Format(Text, args)
      End Function

   End Class
End Namespace
