''' <summary>
''' Installation control bound to a new AnydeskComponent, using InstallableControlBase for
''' everything else.
''' </summary>
Public Class AnydeskInstallationControl
    Inherits InstallableControlBase

    Public Sub New()

        MyBase.New(New AnydeskComponent)


    End Sub

End Class
