Imports System.IO

''' <summary>
''' Runs the program on the main thread, as its own Sub Main does, and beside it the tests, with
''' xunit's console runner inside this process. The runner's arguments, among them the path of
''' this assembly, stay off the process's command line, where Form1_Load would take an existing
''' file for the library.
''' </summary>
Module Program

    Function Main(ByVal args As String()) As Integer
        ' The settings (registry), the application data and the temporary files of the tests go to
        ' a home of their own.
        Dim home As String = Path.Combine(Path.GetTempPath(), "elib-tests-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(home)
        Environment.SetEnvironmentVariable("HOME", home)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(home, ".config"))
        Dim here As String = AppDomain.CurrentDomain.BaseDirectory
        Dim runnerArgs As New List(Of String) From {Path.Combine(here, "eLIB.Tests.exe"), "-noappdomain", "-parallel", "none"}
        runnerArgs.AddRange(args)
        Dim result As Integer = 1
        Dim runner As New Threading.Thread(Sub()
                                               result = AppDomain.CurrentDomain.ExecuteAssembly(Path.Combine(here, "xunit", "xunit.console.exe"), runnerArgs.ToArray())
                                               Ui.Run(Sub() Ui.MainForm().Close())
                                           End Sub)
        runner.Start()
        Ui.Launch()
        runner.Join()
        Return result
    End Function

End Module
