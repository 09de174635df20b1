''' <summary>
''' Binds the shared installation control base to a new S7BackupComponent instance.
''' </summary>
Public Class S7BackupInstallationControl
	Inherits InstallableControlBase

	Public Sub New()
		MyBase.New(New S7BackupComponent)
	End Sub

End Class
