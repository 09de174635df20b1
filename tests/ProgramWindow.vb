''' <summary>
''' Runs the program as the entry assembly of an application domain of its own, as it runs when
''' started: InternalComponentResourceManager and CultureDetector read the resources of the entry
''' assembly, which the test host lacks.
''' </summary>
Friend Module ProgramWindow
    ''' <summary>
    ''' Starts the program, calls inspect on its window's thread once the window is loaded and idle,
    ''' closes the window, which ends the program, and returns what inspect returned.
    ''' </summary>
    Function Inspect(inspector As Func(Of Main, String())) As String()
        Dim domain = AppDomain.CreateDomain("QuameVik", Nothing, AppDomain.CurrentDomain.SetupInformation)
        Try
            Dim program As New Threading.Thread(Sub() domain.ExecuteAssemblyByName("QuameVik"))
            program.SetApartmentState(Threading.ApartmentState.STA)
            program.Start()
            domain.SetData("inspector", inspector)
            domain.DoCallBack(AddressOf InspectAndClose)
            Assert.True(program.Join(30000))
            Return DirectCast(domain.GetData("result"), String())
        Finally
            AppDomain.Unload(domain)
        End Try
    End Function

    ''' <summary>
    ''' Runs in the program's domain.
    ''' </summary>
    Private Sub InspectAndClose()
        Dim deadline = Now.AddSeconds(30)
        Do While Application.OpenForms.Count = 0 AndAlso Now < deadline
            Threading.Thread.Sleep(100)
        Loop
        Dim window = DirectCast(Application.OpenForms(0), Main)
        ' Application.Idle comes once the window has loaded and its thread waits for input.
        Dim idle As New Threading.ManualResetEvent(False)
        window.Invoke(Sub() AddHandler Application.Idle, Sub() idle.Set())
        idle.WaitOne(30000)
        Dim inspector = DirectCast(AppDomain.CurrentDomain.GetData("inspector"), Func(Of Main, String()))
        window.Invoke(Sub()
                          AppDomain.CurrentDomain.SetData("result", inspector(window))
                          window.Close()
                      End Sub)
    End Sub
End Module
