Namespace Logging
	''' <summary>
	''' Appends trace output to a file. Once the file passes MaxFileSize it is moved to the same name
	''' plus ".1", replacing the older one there, and a new file is begun.
	''' </summary>
	Public Class RollingFileTraceListener
		Inherits TraceListener

		Public Const MaxFileSize As Long = 5 * 1024 * 1024

		Private ReadOnly _FileName As String
		Private ReadOnly _Lock As New Object

		Public Sub New(ByVal fileName As String)
			_FileName = fileName
		End Sub

		Public Overrides Sub Write(ByVal message As String)
			SyncLock _Lock
				Dim file As New IO.FileInfo(_FileName)
				If file.Exists AndAlso file.Length > MaxFileSize Then
					IO.File.Delete(_FileName & ".1")
					file.MoveTo(_FileName & ".1")
				End If
				IO.File.AppendAllText(_FileName, message)
			End SyncLock
		End Sub

		Public Overrides Sub WriteLine(ByVal message As String)
			Write(message & Environment.NewLine)
		End Sub
	End Class
End Namespace
