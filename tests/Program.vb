Imports System.IO

''' <summary>
''' Runs the program on the main thread, as its own Sub Main does, and beside it the tests, with
''' xunit's console runner inside this process. The runner's arguments, among them the path of
''' this assembly, stay off the process's command line, where Form1_Load would take an existing
''' file for the library.
''' </summary>
Module Program

    ''' <summary>What the desktop was asked to open (by xdg-open), a line each.</summary>
    Friend Opened As String

    Function Main(ByVal args As String()) As Integer
        ' The settings (registry), the application data and the temporary files of the tests go to
        ' a home of their own; the desktop's opener is one that only notes what it is given, and
        ' stubs/ gives explorer, as the README's start command does.
        Dim home As String = Path.Combine(Path.GetTempPath(), "elib-tests-" & Guid.NewGuid().ToString("N"))
        Dim bin As String = Path.Combine(home, "bin")
        Directory.CreateDirectory(bin)
        Opened = Path.Combine(home, "opened.log")
        File.WriteAllText(Path.Combine(bin, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$1"" >> '" & Opened & "'" & vbLf)
        Process.Start("chmod", "+x """ & Path.Combine(bin, "xdg-open") & """").WaitForExit()
        Dim here As String = AppDomain.CurrentDomain.BaseDirectory
        Environment.SetEnvironmentVariable("HOME", home)
        ' Mono took the registry's folder from HOME as the process started.
        GetType(Microsoft.Win32.RegistryKey).Assembly.GetType("Microsoft.Win32.KeyHandler").GetField("user_store", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).SetValue(Nothing, Path.Combine(home, ".mono", "registry"))
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(home, ".config"))
        Environment.SetEnvironmentVariable("PATH", bin & ":" & Path.GetFullPath(Path.Combine(here, "..", "..", "..", "..", "stubs")) & ":" & Environment.GetEnvironmentVariable("PATH"))
        ' "later-start": the program alone, started on the settings that an earlier start left.
        If args.SequenceEqual({"later-start"}) Then Return Ui.LaterStart()
        Dim results As String = Path.Combine(home, "results.xml")
        Dim runnerArgs As New List(Of String) From {Path.Combine(here, "eLIB.Tests.exe"), "-noappdomain", "-parallel", "none", "-xml", results}
        runnerArgs.AddRange(args)
        Dim result As Integer = 1
        Dim runner As New Threading.Thread(Sub()
                                               result = AppDomain.CurrentDomain.ExecuteAssembly(Path.Combine(here, "xunit", "xunit.console.exe"), runnerArgs.ToArray())
                                               Ui.Run(Sub() Ui.MainForm().Close())
                                           End Sub)
        runner.Start()
        Ui.Launch()
        runner.Join()
        If File.Exists(results) Then
            Dim run As XElement = XDocument.Load(results).Root.Element("assembly")
            Console.WriteLine(run.Attribute("passed").Value & " passed, " & run.Attribute("failed").Value & " failed")
        End If
        Return result
    End Function

End Module
