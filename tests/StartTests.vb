<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class StartTests

    ''' <summary>
    ''' SydeZa.exe, started under Mono as the README starts it, still runs past its splash screen
    ''' and has printed no exception.
    ''' </summary>
    <Fact>
    Public Sub Program_runs_past_its_splash_screen()
        Dim Info As New ProcessStartInfo("mono", "SydeZa.exe")
        Info.WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory
        Info.UseShellExecute = False
        Info.RedirectStandardOutput = True
        Info.RedirectStandardError = True
        Using Programm As Process = Process.Start(Info)
            Dim Ausgabe = Programm.StandardOutput.ReadToEndAsync()
            Dim Fehler = Programm.StandardError.ReadToEndAsync()
            Threading.Thread.Sleep(6000)
            Dim Laeuft As Boolean = Not Programm.HasExited
            If Laeuft Then Programm.Kill()
            Assert.True(Laeuft)
            Assert.DoesNotContain("Exception", Ausgabe.Result & Fehler.Result)
        End Using
    End Sub

End Class
