''' <summary>
''' Binds the shared installation control to a new VisXpertComponent.
''' </summary>
Public Class VisXpertInstallationControl
    Inherits InstallableControlBase

    Public Sub New()
        MyBase.New(New VisXpertComponent())
    End Sub
End Class
