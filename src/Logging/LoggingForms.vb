' Logs unhandled exceptions from Windows Forms threads and from the application domain as Critical
' through the shared Logging class, then shows a message box. Both handlers end the process with
' exit code -1. SetUpDefaultErrorDialogs registers both handlers once, guarded by its own flag.
Imports System.Threading


Namespace Logging

	Public Class LoggingForms

		Private Shared InitialSetupDone As Boolean = False
		Public Shared Sub SetUpDefaultErrorDialogs()
			If LoggingForms.InitialSetupDone Then Exit Sub

			LoggingForms.InitialSetupDone = True

			AddHandler System.Windows.Forms.Application.ThreadException, AddressOf ThreadException
			AddHandler System.AppDomain.CurrentDomain.UnhandledException, AddressOf UnhandledExceptionOccured

		End Sub


		Private Shared Sub UnhandledExceptionOccured(ByVal sender As Object, ByVal e As UnhandledExceptionEventArgs)
			Logging.Critical(e.ExceptionObject)
			If Debugger.IsAttached Then
				Debugger.Break()
			End If
			Try
				MsgBox(e.ExceptionObject.ToString)
			Catch ex As Exception
				MsgBox(e.ExceptionObject.ToString)
			Finally
				' The Finally block runs even if showing the dialog throws, so the process ends
				' once a fault reaches this handler.
				Environment.Exit(-1)
			End Try
		End Sub

		Private Shared Sub ThreadException(ByVal sender As Object, ByVal e As System.Threading.ThreadExceptionEventArgs)
			Logging.Critical(e.Exception)
			If Debugger.IsAttached Then
				Debugger.Break()
			End If
			Try
				MsgBox(e.Exception.ToString)
			Catch ex As Exception
				MsgBox(e.Exception.ToString)
			Finally
				Environment.Exit(-1)
			End Try
		End Sub

	End Class


End Namespace
