''' <summary>
''' Run as a child process by the unknown-device test: the wizard on the port named by UWTC_TEST_PORT
''' (not on the command line, which lists ports to skip), message boxes closed and echoed to stdout,
''' Next clicked up to the link step. The wizard's own End stops it.
''' </summary>
Friend Module Harness
    Friend Sub Main()
        WizardRun.Echo = True
        Using run As New WizardRun(Environment.GetEnvironmentVariable("UWTC_TEST_PORT"))
            run.NextStep(3)
            Console.WriteLine("Still running: " & run.Description)
        End Using
    End Sub
End Module
