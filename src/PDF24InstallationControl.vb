''' <summary>
''' Installation control bound to a new PDF24Component, using InstallableControlBase for everything
''' else.
''' </summary>
Public Class PDF24InstallationControl
    Inherits InstallableControlBase

    Public Sub New()

        MyBase.New(New PDF24Component)


    End Sub

End Class
