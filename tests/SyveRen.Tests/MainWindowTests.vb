Imports EvmeLia.Classes.Geral

''' <summary>
''' This uses the same collection name as ExecutionTests. xUnit never runs tests of one collection
''' in parallel, and both classes use files in the program folder.
''' </summary>
<Collection("Pasta do programa")>
Public Class MainWindowTests

    <Fact>
    Public Sub Licenca_SemFicheiroOuInvalida()
        Dim sPasta As String = Path.Combine(Path.GetTempPath(), "lic-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(sPasta)

        Dim l As New clsReadLicenca()
        ' With no licence file, the load still succeeds and falls back to a freeware licence that
        ' cannot be used.
        Assert.True(l.OpenLicencabackup(sPasta, "1"))
        Assert.True(l.FreewareVersion)
        Assert.False(l.LicencaExiste)
        Assert.Equal(New Date(2025, 12, 31), l.DataSubscricao.Date)
        Assert.False(l.PodeSerUsada())

        ' Three L entries plus a comment line: this load fails and leaves Erro at 99.
        File.WriteAllLines(Path.Combine(sPasta, "Licenca.txt"), {"L1=AAAAAA", "L2=BBBBBB", "# nota", "L3=CCCCCC"})
        Assert.False(l.OpenLicencabackup(sPasta, "1"))
        Assert.Equal(99S, l.Erro)

        ' Six entries of sixteen X each fail with Erro 61. The same l is reused, so Erro reflects
        ' the last call.
        File.WriteAllLines(Path.Combine(sPasta, "Licenca.txt"), Enumerable.Range(1, 6).Select(Function(i) "L" & i & "=XXXXXXXXXXXXXXXX").ToArray())
        Assert.False(l.OpenLicencabackup(sPasta, "1"))
        Assert.Equal(61S, l.Erro)
        Assert.False(l.Valida)
    End Sub

    <Fact>
    Public Sub Auto_LicencaTerminada_RegistaFalhaEFecha()
        Dim sHist As String = Path.Combine(PastaProgramas(), "HistSS.txt")
        Dim nAntes As Integer = If(File.Exists(sHist), File.ReadAllText(sHist).Length, 0)
        ' Starts the program under mono with AUTO in the program folder. WaitForExit takes
        ' milliseconds, so the window has 60 seconds to close itself.
        Dim p As Process = Process.Start(New ProcessStartInfo("mono", "SyveRen.exe AUTO") With {.WorkingDirectory = PastaProgramas(), .UseShellExecute = False})
        Assert.True(p.WaitForExit(60000), "a janela não fechou sozinha")
        Dim sNovo As String = File.ReadAllText(sHist).Substring(nAntes)
        Assert.Contains("FALHA PROCESSAMENTO AUTO", sNovo)
        Assert.Contains("Licença de avaliação terminou em", sNovo)
    End Sub

    <Fact>
    Public Sub Ligar_ArrancaEParaOServico()
        ' A lock file left by a service process that is gone.
        Dim p As Process = Process.Start("true")
        ' Once true has exited, its PID names no running process, so the lock points at a service
        ' that is gone.
        p.WaitForExit()
        File.WriteAllText(Path.Combine(PastaProgramas(), "SsBackWinSrv.exe.lock"), p.Id & vbLf)
        Dim f As New SyveRen.frmMain(False)
        Dim lbl As Windows.Forms.Label = Campo(f, "lblStatusSrv")
        Try
            Assert.Contains("Stopped", lbl.Text)
            ' The same button starts the service and, while it runs, stops it.
            Clicar(f, "btGoLigar_Click")
            Assert.True(EsperarAte(Function() lbl.Text.Contains("Running"), 20), lbl.Text)
            Clicar(f, "btGoLigar_Click")
            Assert.True(EsperarAte(Function() lbl.Text.Contains("Stopped"), 20), lbl.Text)
        Finally
            Dim sLock As String = Path.Combine(PastaProgramas(), "SsBackWinSrv.exe.lock")
            ' If an assert failed while the service was running, its PID is taken from the lock
            ' and sent SIGTERM. WaitForExit waits only for kill, not for the service.
            If File.Exists(sLock) Then Process.Start("kill", "-TERM " & File.ReadAllText(sLock).Trim()).WaitForExit()
            f.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub Servico_ParaSozinhoNoPrimeiroTick_TerminaOProcesso()
        Dim sLock As String = Path.Combine(PastaProgramas(), "SsBackWinSrv.exe.lock")
        Dim f As New SyveRen.frmMain(False)
        Dim lbl As Windows.Forms.Label = Campo(f, "lblStatusSrv")
        ' The service's clock runs 100 times faster (libfaketime): its first 5-minute tick, at which
        ' the ended licence stops it, comes after about 3 seconds.
        Environment.SetEnvironmentVariable("LD_PRELOAD", LibFaketime())
        Environment.SetEnvironmentVariable("FAKETIME", "+0 x100")
        Try
            Clicar(f, "btGoLigar_Click")
            ' The variable is cleared right after the click: the service started by the click has
            ' already inherited it, and later child processes do not get it.
            Environment.SetEnvironmentVariable("LD_PRELOAD", Nothing)
            Assert.True(EsperarAte(Function() lbl.Text.Contains("Running"), 20), lbl.Text)
            ' The PID is read while the service runs, because the lock file is removed when it
            ' stops.
            Dim pid As Integer = CInt(File.ReadAllText(sLock).Trim())
            Assert.True(EsperarAte(Function() Not File.Exists(sLock), 60), "o serviço não terminou")
            ' The process itself must be gone, not only its lock file.
            Assert.True(EsperarAte(Function() Process.GetProcesses().All(Function(p) p.Id <> pid), 10))
            ' Desligar reads the status again, and finds the service stopped.
            Clicar(f, "btGoLigar_Click")
            Assert.True(EsperarAte(Function() lbl.Text.Contains("Stopped"), 20), lbl.Text)
        Finally
            Environment.SetEnvironmentVariable("LD_PRELOAD", Nothing)
            Environment.SetEnvironmentVariable("FAKETIME", Nothing)
            If File.Exists(sLock) Then Process.Start("kill", "-TERM " & File.ReadAllText(sLock).Trim()).WaitForExit()
            f.Dispose()
        End Try
    End Sub

End Class
