''' <summary>
''' Two installation controls each give InstallableControlBase a new component at construction, and
''' the second also relays its component's OnlyV16andEarlier flag.
''' </summary>
Public Class CyroZaSDKInstallationControl
    Inherits InstallableControlBase
    Sub New()
        MyBase.New(New CyroZaSDKComponent)
    End Sub
End Class

Public Class CyroZaInstallationControl
    Inherits InstallableControlBase
    ''' <summary>
    ''' Holds no value of its own, so each get and set reads or writes the component kept in
    ''' _InstallableComponent.
    ''' </summary>
    Public Property OnlyV16andEarlier As Boolean
        Get
            ' The cast holds because the constructor always supplies a CyroZaComponent.
            Return CType(Me._InstallableComponent, CyroZaComponent).OnlyV16andEarlier
        End Get
        Set(value As Boolean)
            CType(Me._InstallableComponent, CyroZaComponent).OnlyV16andEarlier = value
        End Set
    End Property
    Sub New()
        MyBase.New(New CyroZaComponent)
    End Sub

End Class
