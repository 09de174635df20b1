' Routes log entries from categorized Logger instances through the shared Logging class to
' System.Diagnostics.Trace. Each public level method funnels into a private Write overload, which
' drops the entry unless its level reaches the shared LoggingThreshold. Otherwise Write builds one
' tab-separated line with the time, level, thread and calling method. The shared Logging class
' reads the threshold from the command line when the type first initializes, and keeps a default
' logger behind its own static shortcuts. SetUpDefaultListeners must be called once to attach the
' rolling file listener and the start, exit and unhandled exception hooks.
Imports System.Threading
Imports System.Reflection
Imports System.IO
Imports System.Text


Namespace Logging
	<CLSCompliant(True)> _
	Public Class Logger

		''' <summary>
		''' Passed to Trace.Write as the category of every entry and fixed at construction.
		''' </summary>
		Private _Category As String = ""
		Private ReadOnly Property Category() As String
			Get
				Return Me._Category
			End Get
		End Property

		''' <summary>
		''' Stack frame index of the code that called a public level method, counted from
		''' GetCallerName. For a Logger used directly, frame 0 is GetCallerName, 1 is Write, 2 is
		''' Info or another level method, and 3 is the caller. Any wrapper that adds frames must
		''' raise this value.
		''' </summary>
		Private _CallerMethodNameDepth As Integer = 3
		Friend Property CallerMethodNameDepth() As Integer
			Get
				Return Me._CallerMethodNameDepth
			End Get
			Set(ByVal value As Integer)
				Me._CallerMethodNameDepth = value
			End Set
		End Property

		Friend Sub New(ByVal category As String)
			Me._Category = category
		End Sub

		''' <summary>
		''' Entry layout is tab separated with a leading tab: time, level name, thread id and name,
		''' caller method, message, then CRLF. A thread without a name gives empty text after the
		''' colon, because &amp; treats Nothing as an empty string.
		''' </summary>
		Private Sub Write(ByVal message As String, ByVal category As String, ByVal LoggingLevel As Logging.LoggingLevel)
			If Me.isAboveThreshold(LoggingLevel) Then
				Dim LogText As New System.Text.StringBuilder
				LogText.Append(vbTab)
				LogText.Append(Now.ToString)
				LogText.Append(vbTab)
				LogText.Append(LoggingLevel.ToString)
				LogText.Append(vbTab)
				LogText.Append(Thread.CurrentThread.ManagedThreadId & ": " & Thread.CurrentThread.Name)
				LogText.Append(vbTab)
				LogText.Append(GetCallerName)
				LogText.Append(vbTab)
				LogText.Append(message)
				LogText.Append(vbCrLf)

				' The logger's category reaches the listeners as the Trace category and is not
				' part of the built text.
				Trace.Write(LogText.ToString, category)
			End If
		End Sub
		''' <summary>
		''' obj may be Nothing, which writes an empty text.
		''' </summary>
		Private Sub Write(ByVal obj As Object, ByVal category As String, ByVal LoggingLevel As Logging.LoggingLevel)
			If Me.isAboveThreshold(LoggingLevel) Then
				Dim LogText As New System.Text.StringBuilder
				LogText.Append(vbTab)
				LogText.Append(Now.ToString)
				LogText.Append(vbTab)
				LogText.Append(LoggingLevel.ToString)
				LogText.Append(vbTab)
				LogText.Append(Thread.CurrentThread.ManagedThreadId & ": " & Thread.CurrentThread.Name)
				LogText.Append(vbTab)
				LogText.Append(GetCallerName)
				LogText.Append(vbTab)
				LogText.Append(obj)
				LogText.Append(vbCrLf)

				Trace.Write(LogText.ToString, category)
			End If
		End Sub
		''' <summary>
		''' The message goes on the first line and the object's text on the next, so the object text
		''' can span several lines.
		''' </summary>
		Private Sub Write(ByVal message As String, ByVal obj As Object, ByVal category As String, ByVal LoggingLevel As Logging.LoggingLevel)
			If Me.isAboveThreshold(LoggingLevel) Then
				Dim LogText As New System.Text.StringBuilder
				LogText.Append(vbTab)
				LogText.Append(Now.ToString)
				LogText.Append(vbTab)
				LogText.Append(LoggingLevel.ToString)
				LogText.Append(vbTab)
				LogText.Append(Thread.CurrentThread.ManagedThreadId & ": " & Thread.CurrentThread.Name)
				LogText.Append(vbTab)
				LogText.Append(GetCallerName)
				LogText.Append(vbTab)
				LogText.Append(message)
				LogText.Append(vbCrLf)
				LogText.Append(obj)
				LogText.Append(vbCrLf)

				Trace.Write(LogText.ToString, category)
			End If
		End Sub

		'************************* Informational *************************
		Public Sub Info(ByVal message As String)
			' Each level method only picks the Write overload by argument shape and passes its own
			' category and a fixed level; the threshold filtering happens inside Write.
			Me.Write(message, Me.Category, Logging.LoggingLevel.Info)
		End Sub


		Public Sub Info(ByVal obj As Object)
			Me.Write(obj, Me.Category, Logging.LoggingLevel.Info)
		End Sub


		Public Sub Info(ByVal message As String, ByVal obj As Object)
			Me.Write(message, obj, Me.Category, Logging.LoggingLevel.Info)
		End Sub

		'************************* Debug *************************
		Public Sub Debug(ByVal message As String)
			Me.Write(message, Me.Category, Logging.LoggingLevel.Debug)
		End Sub


		Public Sub Debug(ByVal obj As Object)
			Me.Write(obj, Me.Category, Logging.LoggingLevel.Debug)
		End Sub


		Public Sub Debug(ByVal message As String, ByVal obj As Object)
			Me.Write(message, obj, Me.Category, Logging.LoggingLevel.Debug)
		End Sub

		'************************* Warning *************************
		Public Sub Warning(ByVal message As String)
			Me.Write(message, Me.Category, Logging.LoggingLevel.Warning)
		End Sub


		Public Sub Warning(ByVal obj As Object)
			Me.Write(obj, Me.Category, Logging.LoggingLevel.Warning)
		End Sub


		Public Sub Warning(ByVal message As String, ByVal obj As Object)
			Me.Write(message, obj, Me.Category, Logging.LoggingLevel.Warning)
		End Sub

		'************************* Error *************************
		Public Sub [Error](ByVal message As String)
			' The brackets are required because Error is a Visual Basic keyword.
			Me.Write(message, Me.Category, Logging.LoggingLevel.Error)
		End Sub


		Public Sub [Error](ByVal obj As Object)
			Me.Write(obj, Me.Category, Logging.LoggingLevel.Error)
		End Sub


		Public Sub [Error](ByVal message As String, ByVal obj As Object)
			Me.Write(message, obj, Me.Category, Logging.LoggingLevel.Error)
		End Sub

		'************************* Critical *************************
		Public Sub Critical(ByVal message As String)
			Me.Write(message, Me.Category, Logging.LoggingLevel.Critical)
		End Sub


		Public Sub Critical(ByVal obj As Object)
			Me.Write(obj, Me.Category, Logging.LoggingLevel.Critical)
		End Sub


		Public Sub Critical(ByVal message As String, ByVal obj As Object)
			Me.Write(message, obj, Me.Category, Logging.LoggingLevel.Critical)
		End Sub

		''' <summary>
		''' Returns the name of the calleer
		''' </summary>
		Private Function GetCallerName() As String
			Dim callerName As String
			Dim stackTraceProviderClass As Diagnostics.StackTrace
			Dim method As Reflection.MethodBase

			' When caller names are switched off, the field stays empty but its tab is still
			' written, so the column positions do not shift.
			If Not Logging.IncludeCallername Then
				Return ""
			End If

			Try
				stackTraceProviderClass = New StackTrace()
				' A stack no deeper than the configured depth has no frame at that index, so the
				' name is reported as Unknown instead of being read; any other failure lands in
				' the Catch with the same result.
				If stackTraceProviderClass.FrameCount <= Me.CallerMethodNameDepth Then
					callerName = "Unknown"
				Else
					method = stackTraceProviderClass.GetFrame(Me.CallerMethodNameDepth).GetMethod()
					' Only the method name is kept, without its declaring type, so same-named
					' methods in different classes look alike in the log.
					callerName = method.Name
				End If
			Catch ex As Exception
				callerName = "Unknown"
			End Try

			Return callerName
		End Function

		''' <summary>
		''' Compares the numeric enum values, so a level passes when it is at or above the
		''' threshold. Example: with the threshold at Warning (4), Info (2) is dropped and Error (8)
		''' is written. With None (128), every level is dropped.
		''' </summary>
		Private Function isAboveThreshold(ByVal loggingLevel As Logging.LoggingLevel) As Boolean
			Return loggingLevel >= Logging.LoggingThreshold
		End Function


	End Class

	Public Class Logging

		''' <summary>
		''' Only the order of these values matters here, because isAboveThreshold compares them with
		''' &gt;=.
		''' </summary>
		Public Enum LoggingLevel
			Debug = 0
			Info = 2
			Warning = 4
			[Error] = 8
			Critical = 16
			None = 128
		End Enum
		''' <summary>
		''' Shared initializers run in textual order when the type is first touched, so the
		''' threshold comes from the command line before any entry is filtered. It can still be
		''' reassigned at run time.
		''' </summary>
		Public Shared Property LoggingThreshold As LoggingLevel = GetCurrentLogLevel()
		Public Shared Property IncludeCallername As Boolean = True


		''' <summary>
		''' Depth 4 because the shared shortcuts add one frame: GetCallerName, Write, the Logger
		''' level method, the Logging level method, and then the real caller.
		''' </summary>
		Private Shared DefLogger As Logger = New Logger("General") With {.CallerMethodNameDepth = 4}

		''' <summary>
		''' Default path next to the entry assembly; the path overload of SetUpDefaultListeners
		''' replaces it.
		''' </summary>
		Private Shared _LogFileName As String = GetDefaultLoggingFileName()
		Public Shared ReadOnly Property LogFileName As String
			Get
				Return _LogFileName
			End Get
		End Property

		''' <summary>
		''' Shared by both SetUpDefaultListeners overloads, so only the first call of either one
		''' does anything.
		''' </summary>
		Private Shared InitialSetupDone As Boolean = False
		Public Shared Sub SetUpDefaultListeners()
			If Logging.InitialSetupDone Then Exit Sub

			' The flag is set before the None check, so a call made while logging is off also
			' blocks later calls, even if the threshold is raised afterwards.
			Logging.InitialSetupDone = True
			If LoggingThreshold = LoggingLevel.None Then Exit Sub

			Dim rft = New RollingFileTraceListener(_LogFileName)
			' AutoFlush pushes each entry to the listener at once instead of holding it in a
			' buffer.
			Trace.AutoFlush = True
			Trace.Listeners.Add(rft)

			' The start entry is written after the listener is attached so that it reaches the
			' file. It is logged at Info level, so it only appears when the threshold is Info or
			' Debug.
			Logging.ProcessStart()
			AddHandler System.AppDomain.CurrentDomain.UnhandledException, AddressOf UnhandledExceptionOccured
			AddHandler System.AppDomain.CurrentDomain.ProcessExit, AddressOf ProcessExit
		End Sub

		Public Shared Sub SetUpDefaultListeners(ByVal loggingPath As String)
			If Logging.InitialSetupDone Then Exit Sub

			Logging.InitialSetupDone = True
			If LoggingThreshold = LoggingLevel.None Then Exit Sub

			Dim fi = New Io.FileInfo(System.Reflection.Assembly.GetEntryAssembly.Location)
			' loggingPath is joined by plain concatenation, so it needs a trailing directory
			' separator. For example, C:\Logs\ with Tool.exe gives C:\Logs\Tool.exe.log.
			_LogFileName = loggingPath & fi.Name & ".log"

			Dim rft = New RollingFileTraceListener(_LogFileName)
			Trace.AutoFlush = True
			Trace.Listeners.Add(rft)

			Logging.ProcessStart()
			AddHandler System.AppDomain.CurrentDomain.UnhandledException, AddressOf UnhandledExceptionOccured
			AddHandler System.AppDomain.CurrentDomain.ProcessExit, AddressOf ProcessExit

		End Sub

		Public Shared Function GetLogger(ByVal category As String) As Logger
			' Each call builds a fresh logger with the default depth of 3; loggers are neither
			' cached nor shared.
			Return New Logger(category)
		End Function

		Private Shared Function GetDefaultLoggingFileName() As String
			Dim fi As IO.FileInfo
			Dim res As String
			Try
				fi = New IO.FileInfo(System.Reflection.Assembly.GetEntryAssembly.Location)
				' Example: an entry assembly at C:\App\Tool.exe gives C:\App\Tool.exe.log. If the
				' entry assembly cannot be resolved, the resulting exception leads to the fixed
				' fallback path.
				res = fi.Directory.FullName & "\" & fi.Name & ".log"
			Catch ex As Exception
				res = "C:\Temp\Temp.log"
			End Try
			Return res
		End Function

		Private Shared Function GetCurrentLogLevel() As LoggingLevel
			'the loglevel can be set using the command line args e.g. /debug, /none
			'if none is specified the none is used

			Dim param As New QuameVik.Settings.CommandLineParser(System.Environment.CommandLine)

			' The checks run in this order and the first key found wins, so /debug together with
			' /Error selects Debug.
			If param.Items.ContainsKey("debug") Then Return LoggingLevel.Debug
			If param.Items.ContainsKey("Info") Then Return LoggingLevel.Info
			If param.Items.ContainsKey("Warning") Then Return LoggingLevel.Warning
			If param.Items.ContainsKey("Error") Then Return LoggingLevel.Error
			If param.Items.ContainsKey("Critical") Then Return LoggingLevel.Critical
			If param.Items.ContainsKey("None") Then Return LoggingLevel.None

			Return LoggingLevel.None
		End Function

		Private Shared Sub UnhandledExceptionOccured(ByVal sender As Object, ByVal e As UnhandledExceptionEventArgs)
			If Debugger.IsAttached Then
				Debugger.Break()
			End If
			' ExceptionObject goes through the object overload, so its ToString text becomes the
			' entry text.
			Logging.Critical(e.ExceptionObject)
		End Sub

		Private Shared Sub ProcessExit(ByVal sender As Object, ByVal e As System.EventArgs)
			Logging.Info("Exit Application")
		End Sub

		Private Shared Sub ProcessStart()
			Logging.Info(String.Format("Starting Application '{0}', Version '{1}'", System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName), My.Application.Info.Version.ToString))
		End Sub

		Public Shared Sub Info(ByVal message As String)
			DefLogger.Info(message)
		End Sub


		Public Shared Sub Info(ByVal obj As Object)
			DefLogger.Info(obj)
		End Sub


		Public Shared Sub Info(ByVal message As String, ByVal obj As Object)
			DefLogger.Info(message, obj)
		End Sub

		Public Shared Sub Debug(ByVal message As String)
			DefLogger.Debug(message)
		End Sub


		Public Shared Sub Debug(ByVal obj As Object)
			DefLogger.Debug(obj)
		End Sub


		Public Shared Sub Debug(ByVal message As String, ByVal obj As Object)
			DefLogger.Debug(message, obj)
		End Sub

		Public Shared Sub Warning(ByVal message As String)
			DefLogger.Warning(message)
		End Sub


		Public Shared Sub Warning(ByVal obj As Object)
			DefLogger.Warning(obj)
		End Sub


		Public Shared Sub Warning(ByVal message As String, ByVal obj As Object)
			DefLogger.Warning(message, obj)
		End Sub

		Public Shared Sub [Error](ByVal message As String)
			DefLogger.Error(message)
		End Sub


		Public Shared Sub [Error](ByVal obj As Object)
			DefLogger.Error(obj)
		End Sub


		Public Shared Sub [Error](ByVal message As String, ByVal obj As Object)
			DefLogger.Error(message, obj)
		End Sub

		Public Shared Sub Critical(ByVal message As String)
			DefLogger.Critical(message)
		End Sub


		Public Shared Sub Critical(ByVal obj As Object)
			DefLogger.Critical(obj)
		End Sub


		Public Shared Sub Critical(ByVal message As String, ByVal obj As Object)
			DefLogger.Critical(message, obj)
		End Sub

	End Class


End Namespace
