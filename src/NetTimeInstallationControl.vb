''' <summary>
''' Installation control bound to a new NetTimeComponent, using InstallableControlBase for
''' everything else.
''' </summary>
Public Class NetTimeInstallationControl
    Inherits InstallableControlBase

    Public Sub New()

        MyBase.New(New NetTimeComponent)


    End Sub

End Class
