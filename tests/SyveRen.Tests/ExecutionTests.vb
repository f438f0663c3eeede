Imports System.Windows.Forms
Imports EvmeLia.Classes.Geral

''' <summary>
''' The execution and history screens, created as frmMain creates them, behind the licence check
''' (a clsReadLicenca that is not the freeware one). They read Cfg.txt, Copy.txt and HistSS.txt in
''' the program's folder, so the configuration is saved there first.
''' </summary>
<Collection("Pasta do programa")>
Public Class ExecutionTests
    Implements IDisposable

    ''' <summary>
    ''' The history file is shared by every run and Dispose never deletes it, so the tests note its
    ''' length first and check only the text appended after that point.
    ''' </summary>
    Private ReadOnly sHist As String = Path.Combine(PastaProgramas(), "HistSS.txt")

    ''' <summary>
    ''' Builds one configuration that covers each local step: an SQL backup of the databases
    ''' matching "Vendas*", a ZIP, a copy and a folder cleanup. It also creates the files these
    ''' steps read. sPasta must end in a separator, because every path is built by appending to it.
    ''' Nothing is saved until Gravar is called.
    ''' </summary>
    Private Shared Function Configuracao(sPasta As String) As ClsConfigCopy
        ' Keyed by this machine's id, as the execution screen reads it.
        Dim c As New ClsConfigCopy(New EvmeLia.Classes.Base.ClsHaspDisc().GetMachineID().ToString())
        ' Gravar writes this title to Cfg.txt, and the mail test expects it back as the subject.
        c.Titulo = "Execucao"
        c.Server = ServidorSql() : c.User = SqlLogin : c.Senha = SqlSenha
        ' The tests expect backups of both Vendas and Vendas2, so the SQL server must hold both
        ' databases.
        c.AddBD("Vendas*")
        c.PastaBackup = sPasta & "bk"
        Directory.CreateDirectory(c.PastaBackup)
        ' The run is expected to turn "![D]" into the date as yyyyMMdd, giving names such as
        ' "<yyyyMMdd>_Vendas.BAK" and "z_<yyyyMMdd>.zip".
        c.PrefixoBackup = "![D]_"
        File.WriteAllText(c.PastaBackup & "/nota.txt", "n")
        Directory.CreateDirectory(sPasta & "origem")
        File.WriteAllText(sPasta & "origem/a.txt", "aaa")
        File.WriteAllText(sPasta & "origem/b.txt", "bbb")
        ' A folder and a pattern, in the ZIP and in the copy.
        c.AddFileZIP(sPasta & "origem")
        c.AddFileZIP(sPasta & "bk/*.BAK")
        c.FicheiroZIP = sPasta & "z_![D].zip"
        c.SenhaZIP = "zipsenha"
        ' With this False, the expected ZIP holds "origem/" with its files and keeps the backups
        ' at the root, without "bk/".
        c.IncPastaZip = False
        c.AddFileCopy(sPasta & "origem")
        c.AddFileCopy(sPasta & "bk/*.BAK")
        c.PastaCopy = sPasta & "destino"
        c.CpyDiferencial = True
        Directory.CreateDirectory(c.PastaCopy)
        Directory.CreateDirectory(sPasta & "lixo")
        File.WriteAllText(sPasta & "lixo/velho.tmp", "x")
        c.AddDirLimpar(sPasta & "lixo")
        ' With zero days, the cleanup is expected to remove velho.tmp even though it was written
        ' moments earlier.
        c.nDias = 0
        c.CloudTipo = ClsConfigCopy.enumCloud.None
        Return c
    End Function

    ''' <summary>
    ''' Cfg.txt gets only the title line, and the configuration itself goes to Copy.txt. A failed
    ''' save stops the test with c.Mensagem as its reason.
    ''' </summary>
    Private Shared Sub Gravar(c As ClsConfigCopy)
        File.WriteAllLines(Path.Combine(PastaProgramas(), "Cfg.txt"), {c.Titulo})
        Assert.True(c.GravarConfiguracao(Path.Combine(PastaProgramas(), "Copy.txt")), c.Mensagem)
    End Sub

    ''' <summary>
    ''' bAuto True makes the screen start the run and close by itself, as
    ''' Automatico_CorreSemCliqueEFecha checks.
    ''' </summary>
    Private Shared Function Abrir(bAuto As Boolean) As SyveRen.frmExe
        Dim lic As New clsReadLicenca() With {.FreewareVersion = False}
        Dim f As New SyveRen.frmExe(lic, 0, 0, 650, 380, Drawing.Color.LightBlue, Drawing.Color.Black, bAuto)
        f.Show()
        Return f
    End Function

    ''' <summary>Clicks "Executar" and waits for the closing dialog; returns every dialog's text.</summary>
    Private Shared Function Executar(f As SyveRen.frmExe) As String
        ' Every dialog that opens while d lives is answered with OK, and its text is kept in
        ' d.Textos.
        Using d As New RespostaDialogos(DialogResult.OK)
            Clicar(f, "ButtonExecutar")
            ' "Process" matches both closing texts, "Processo concluído" and "Processo terminou
            ' com erros...", so success and failure both end the wait.
            Assert.True(EsperarAte(Function() d.Textos.Any(Function(t) t.Contains("Process")), 120), "a execução não terminou")
            ' Waits a moment more, so that a second closing dialog would be seen too.
            EsperarAte(Function() False, 1)
            ' The dialog texts and the InfMsg status line are joined with "|" into one string.
            ' Asserts can then search them together, and a count of a phrase also sees a repeated
            ' closing message.
            Return String.Join("|", d.Textos) & "|" & CType(Campo(f, "InfMsg"), Control).Text
        End Using
    End Function

    Private Function Historial() As String
        Return If(File.Exists(sHist), File.ReadAllText(sHist), "")
    End Function

    <Fact>
    Public Sub Executar_PassosLocais()
        Dim sPasta As String = NovaPasta()
        Gravar(Configuracao(sPasta))
        Dim nAntes As Integer = Historial().Length
        Dim f = Abrir(False)
        Dim sEcra As String = Executar(f)
        Assert.Contains("Processo concluído", sEcra)
        Dim sDia As String = Now.ToString("yyyyMMdd")
        For Each sBase In {"Vendas", "Vendas2"}
            Assert.True(File.Exists(sPasta & "bk/" & sDia & "_" & sBase & ".BAK"), sEcra)
            ' Each database that was backed up is expected to appear in the screen text as "
            ' <name> > ".
            Assert.Contains(" " & sBase & " > ", sEcra)
        Next
        ' The ZIP is read without a password, since listing entries and checking UsesEncryption
        ' need none. Both name lists are sorted, so the order of entries does not matter.
        Using z = Ionic.Zip.ZipFile.Read(sPasta & "z_" & sDia & ".zip")
            Assert.True(z("origem/b.txt").UsesEncryption)
            Assert.Equal({"origem/", "origem/a.txt", "origem/b.txt", sDia & "_Vendas.BAK", sDia & "_Vendas2.BAK"}.OrderBy(Function(n) n), z.EntryFileNames.OrderBy(Function(n) n))
        End Using
        Assert.Equal("aaa", File.ReadAllText(sPasta & "destino/a.txt"))
        Assert.True(File.Exists(sPasta & "destino/" & sDia & "_Vendas2.BAK"))
        Assert.False(File.Exists(sPasta & "destino/nota.txt"))
        Assert.Empty(Directory.GetFiles(sPasta & "lixo"))
        ' Only the text this run appended is searched, so older entries with the same label are
        ' not counted.
        Assert.Contains("EXECUÇÃO A PEDIDO DO UTILIZADOR", Historial().Substring(nAntes))

        ' This is a second run on the same form and folders, with the differential copy on.
        sEcra = Executar(f)
        Assert.Contains(" - " & sPasta & "origem/a.txt", sEcra)
        f.Dispose()
    End Sub

    <Fact>
    Public Sub Executar_EnviaPorFtpEEmail()
        Dim sPasta As String = NovaPasta()
        Dim c = Configuracao(sPasta)
        c.CloudTipo = ClsConfigCopy.enumCloud.Ftp
        c.AddFileFTP(sPasta & "origem/*.txt")
        ' ServidorFtp() gives, at index 0, the host used in the URL and, at index 1, the local
        ' folder where uploaded files land.
        c.CloudDestino = "ftp://" & ServidorFtp()(0)
        c.CloudUser = FtpLogin : c.CloudSenha = FtpSenha
        c.EmailUse = True : c.EmailSMTP = "127.0.0.1"
        c.EmailLogin = "backup@example.com" : c.EmailDestino = "admin@example.com"
        Gravar(c)
        ' EmailPort is not set here, so the sink listens on 25, the standard SMTP port.
        Using s As New SmtpSink(25)
            Dim f = Abrir(False)
            Assert.Contains("Processo concluído", Executar(f))
            f.Dispose()
            Assert.Equal("bbb", File.ReadAllText(ServidorFtp()(1) & "b.txt"))
            Dim sMail As String = Nothing
            Assert.True(s.Mensagens.TryDequeue(sMail))
            Assert.Contains("Subject: Execucao", sMail)
            ' Only the prefix is matched, so the accented ending of the word is never compared.
            Assert.Contains("ENVIO DE FICHEIROS POR FTP FOI CONCLU", sMail)
        End Using
    End Sub

    <Fact>
    Public Sub Executar_ErrosTerminamComErros()
        Dim sPasta As String = NovaPasta()
        Dim c = Configuracao(sPasta)
        c.AddBD("Nada")
        Gravar(c)
        Dim f = Abrir(False)
        Dim sEcra As String = Executar(f)
        ' The phrase must match exactly once across dialogs and status line; Executar's extra wait
        ' would catch a second closing dialog.
        Assert.Single(Text.RegularExpressions.Regex.Matches(sEcra, "Processo terminou com erros\.\.\."))
        Assert.Contains("Database 'Nada' does not exist.", sEcra)
        Assert.False(File.Exists(sPasta & "z_" & Now.ToString("yyyyMMdd") & ".zip"))
        f.Dispose()

        c = Configuracao(sPasta)
        c.AddFileZIP(sPasta & "nao_existe/*.txt")
        Gravar(c)
        f = Abrir(False)
        Assert.Contains("Processo terminou com erros...", Executar(f))
        ' destino is still empty after the failed first run, so a missing a.txt means the copy did
        ' not run after the ZIP failed.
        Assert.False(File.Exists(sPasta & "destino/a.txt"))
        f.Dispose()

        ' A copy entry, then an FTP entry, whose folder is missing.
        c = Configuracao(sPasta)
        c.AddFileCopy(sPasta & "nao_existe/*.txt")
        Gravar(c)
        f = Abrir(False)
        sEcra = Executar(f)
        Assert.Contains("Processo terminou com erros...", sEcra)
        Assert.Contains("Erro ao obter a lista de ficheiros : ", sEcra)
        f.Dispose()

        c = Configuracao(sPasta)
        c.CloudTipo = ClsConfigCopy.enumCloud.Ftp
        c.AddFileFTP(sPasta & "nao_existe/*.txt")
        c.CloudDestino = "ftp://" & ServidorFtp()(0)
        Gravar(c)
        f = Abrir(False)
        sEcra = Executar(f)
        Assert.Contains("Processo terminou com erros...", sEcra)
        Assert.Contains("Erro no FTP : ", sEcra)
        f.Dispose()
    End Sub

    <Fact>
    Public Sub Cancelar_DuranteOZip_TerminaAExecucao()
        Dim sPasta As String = NovaPasta()
        ' The upper bound is the last index, so this is 100,000,000 bytes from a fixed seed,
        ' enough that zipping lasts long enough to interrupt.
        Dim dados(99999999) As Byte
        Dim r As New Random(1)
        r.NextBytes(dados)
        Dim c = Configuracao(sPasta)
        File.WriteAllBytes(sPasta & "origem/grande.bin", dados)
        Gravar(c)
        Dim f = Abrir(False)
        Using d As New RespostaDialogos(DialogResult.Yes)
            Clicar(f, "ButtonExecutar")
            ' When InfoItem names grande.bin, the ZIP step has reached the large file.
            Assert.True(EsperarAte(Function() CType(Campo(f, "InfoItem"), Control).Text.Contains("grande.bin"), 60), "o ZIP não começou")
            f.Close()
            ' The first dialog must be the question asked on closing, and a later one the cancel
            ' message.
            Assert.True(EsperarAte(Function() d.Textos.Any(Function(t) t.Contains("Processo cancelado por sua ordem...")), 60), String.Join("|", d.Textos))
            Assert.Contains("Pretende interromper esta operação?", d.Textos.First())
        End Using
        Assert.False(File.Exists(sPasta & "destino/a.txt"))
        ' Closing again after the run has ended is expected to dispose the form.
        f.Close()
        Assert.True(f.IsDisposed)
    End Sub

    <Fact>
    Public Sub Automatico_CorreSemCliqueEFecha()
        Dim sPasta As String = NovaPasta()
        Gravar(Configuracao(sPasta))
        Dim nAntes As Integer = Historial().Length
        Dim f = Abrir(True)
        Assert.True(EsperarAte(Function() f.IsDisposed, 120), "não fechou sozinho")
        Assert.Contains("EXECUÇÃO AUTOMÁTICA", Historial().Substring(nAntes))
        Assert.True(File.Exists(sPasta & "destino/b.txt"))
    End Sub

    <Fact>
    Public Sub Historial_MostraSaltaEElimina()
        ' This writes two records, each opened by a "GRAVADO EM" header line, in UTF-16.
        File.WriteAllLines(sHist, {"GRAVADO EM 2026-01-01", "serviço", "GRAVADO EM 2026-01-02", "fim"}, Text.Encoding.Unicode)
        Dim f As New SyveRen.frmHist(New ClsMultiCfg("1"), 0, 0, 650, 380, Drawing.Color.LightBlue, Drawing.Color.Black)
        f.Show()
        ' A condition that never holds only lets the form finish loading during one wait period.
        EsperarAte(Function() False, 1)
        Dim v As RichTextBox = Campo(f, "verHist")
        Assert.Contains("GRAVADO EM 2026-01-02", v.Text)
        Clicar(f, "btGoUP_Click")
        EsperarAte(Function() False, 1)
        ' After going up, the caret is expected on the header line of the last record.
        Assert.Equal("GRAVADO EM 2026-01-02", v.Lines(v.GetLineFromCharIndex(v.SelectionStart)))
        Using d As New RespostaDialogos(DialogResult.Yes)
            Clicar(f, "btGoDel_Click")
            Assert.Contains("Confirma a eliminação do historial?", String.Join("|", d.Textos))
        End Using
        Assert.Equal("", File.ReadAllText(sHist).Trim())
        f.Dispose()

        ' With no file, the screen is expected to show a text that names HistSS.
        File.Delete(sHist)
        f = New SyveRen.frmHist(New ClsMultiCfg("1"), 0, 0, 650, 380, Drawing.Color.LightBlue, Drawing.Color.Black)
        f.Show()
        Assert.Contains("HistSS", CType(Campo(f, "verHist"), Control).Text)
        f.Dispose()
    End Sub

    ''' <summary>
    ''' xUnit disposes each test's class instance after that test, so a saved configuration never
    ''' reaches the next test.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        File.Delete(Path.Combine(PastaProgramas(), "Cfg.txt"))
        File.Delete(Path.Combine(PastaProgramas(), "Copy.txt"))
    End Sub
End Class
