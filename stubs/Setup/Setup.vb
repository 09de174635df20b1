' Stand-in for the vendors' installers (CyroZa, VisXpert, the SDK, SQL Server and its Management
' Studio, AnyDesk, PDF24, NetTime), served under each setup file name. It writes the arguments it
' was started with to a file named like itself plus ".args" and exits with 0, or with the number
' in a file named like itself plus ".exitcode" where there is one.
' stubs/start builds one copy per setup, with the version the program reads from it as
' AssemblyTitle (file description) and FileVersion.
Module Setup
    Function Main(args As String()) As Integer
        Dim self = Reflection.Assembly.GetEntryAssembly().Location
        IO.File.WriteAllText(self & ".args", String.Join(" ", args))
        If IO.File.Exists(self & ".exitcode") Then Return CInt(IO.File.ReadAllText(self & ".exitcode"))
        Return 0
    End Function
End Module
