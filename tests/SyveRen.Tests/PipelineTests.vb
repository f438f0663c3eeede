Imports EvmeLia.Classes.Geral
Imports EvmeLia.Classes.Operacoes

''' <summary>
''' There is no Collection attribute, so xUnit may run these tests alongside the two program-folder
''' classes. Each test works in its own folder from NovaPasta.
''' </summary>
Public Class PipelineTests

    ''' <summary>Runs ClsProcesso as the service does and waits for its closing OnStop.</summary>
    Private Shared Function Correr(c As ClsConfigCopy, Optional passos As List(Of String) = Nothing) As String
        Dim p As New ClsProcesso(c)
        Dim fim As New Threading.ManualResetEvent(False)
        ' Only an unforced OnStop sets the event, so the wait ends on the closing stop and not on
        ' a forced one.
        AddHandler p.OnStop, Sub(bErro, bForcado, sMsg) If Not bForcado Then fim.Set()
        ' Each step is logged as its name, then " ERRO " when it failed, then its message, so
        ' tests can look for prefixes such as "[USAR FTP] ERRO".
        AddHandler p.OnExecuta, Sub(n, m, bErro, bGrave) If passos IsNot Nothing Then passos.Add(n & If(bErro, " ERRO ", " ") & m)
        p.Executa()
        ' Waiting here, up to 60000 ms, means Mensagem is read only after the closing OnStop.
        Assert.True(fim.WaitOne(60000), "o processo não terminou")
        Return p.Mensagem
    End Function

    Private Shared Function Copias(sPasta As String) As ClsConfigCopy
        Dim c As New ClsConfigCopy("1")
        c.Titulo = "Copias"
        Directory.CreateDirectory(sPasta & "origem")
        File.WriteAllText(sPasta & "origem/a.txt", "aaa")
        File.WriteAllText(sPasta & "origem/b.txt", "bbb")
        c.AddFileCopy(sPasta & "origem")
        c.PastaCopy = sPasta & "destino"
        Directory.CreateDirectory(c.PastaCopy)
        c.AddFileFTP(sPasta & "origem/*.txt")
        c.CloudTipo = ClsConfigCopy.enumCloud.None
        Return c
    End Function

    <Fact>
    Public Sub Processo_TodosOsPassosLocaisEEmail()
        Dim sPasta As String = NovaPasta()
        Dim c = Copias(sPasta)
        c.Server = ServidorSql() : c.User = SqlLogin : c.Senha = SqlSenha
        ' No PrefixoBackup is set here, so the backup is expected as plain "Compras.BAK".
        c.AddBD("Compras")
        c.PastaBackup = sPasta & "bk"
        Directory.CreateDirectory(c.PastaBackup)
        File.WriteAllText(c.PastaBackup & "/nota.txt", "n")
        ' A folder and a pattern, in the ZIP and in the copy.
        c.AddFileZIP(sPasta & "origem")
        c.AddFileZIP(sPasta & "bk/*.BAK")
        c.AddFileCopy(sPasta & "bk/*.BAK")
        c.FicheiroZIP = sPasta & "z_![D].zip"
        c.SenhaZIP = "zipsenha"
        c.IncPastaZip = False
        c.CpyDiferencial = True
        Directory.CreateDirectory(sPasta & "lixo")
        File.WriteAllText(sPasta & "lixo/velho.tmp", "x")
        c.AddDirLimpar(sPasta & "lixo")
        c.nDias = 0
        ' The sink is given port 0, and the port it actually uses is read back from s.Porta.
        Using s As New SmtpSink(0)
            c.EmailUse = True : c.EmailSMTP = "127.0.0.1" : c.EmailPort = s.Porta
            c.EmailLogin = "backup@example.com" : c.EmailDestino = "admin@example.com"
            Dim sMsg As String = Correr(c)
            Assert.True(File.Exists(sPasta & "bk/Compras.BAK"), sMsg)
            Using z = Ionic.Zip.ZipFile.Read(sPasta & "z_" & Now.ToString("yyyyMMdd") & ".zip")
                ' The password lets the encrypted a.txt be extracted into memory and compared.
                z.Password = "zipsenha"
                Dim m As New MemoryStream
                z("origem/a.txt").Extract(m)
                Assert.Equal("aaa", Text.Encoding.ASCII.GetString(m.ToArray()))
                ' In the sorted names, the backup sits at the ZIP root, and the folder keeps its
                ' "origem/" entry.
                Assert.Equal({"Compras.BAK", "origem/", "origem/a.txt", "origem/b.txt"}, z.EntryFileNames.OrderBy(Function(n) n))
            End Using
            Assert.Equal("bbb", File.ReadAllText(sPasta & "destino/b.txt"))
            Assert.True(File.Exists(sPasta & "destino/Compras.BAK"))
            Assert.False(File.Exists(sPasta & "destino/nota.txt"))
            Assert.Empty(Directory.GetFiles(sPasta & "lixo"))
            Dim sMail As String = Nothing
            Assert.True(s.Mensagens.TryDequeue(sMail))
            Assert.Contains("Subject: Copias", sMail)
            ' The mail is expected to carry a section for each step that ran.
            For Each sSecao In {"[BACKUP T-SQL]", "[CRIAR ZIP]", "[COPIAR FICHEIROS]", "[ELIMINAR FICHEIROS]"}
                Assert.Contains(sSecao, sMail)
            Next
            Assert.Contains("Envio de email p/ admin@example.com efectuado com sucesso", sMsg)
        End Using

        c.EmailUse = False
        ' The differential copy takes only the new backup.
        Assert.Contains("Copia de 1 Ficheiro(s)", Correr(c))
    End Sub

    <Fact>
    Public Sub Processo_EnviaPorFtp_ERecusaLoginErrado()
        Dim sPasta As String = NovaPasta()
        Dim c = Copias(sPasta)
        c.CloudTipo = ClsConfigCopy.enumCloud.Ftp
        c.CloudDestino = "ftp://" & ServidorFtp()(0)
        c.CloudUser = FtpLogin : c.CloudSenha = FtpSenha
        ' Added to the configurations, saved and loaded again, as the service reads it.
        Dim sId As String = New EvmeLia.Classes.Base.ClsHaspDisc().GetMachineID().ToString()
        ' The list is keyed by the machine id and loaded from sPasta. After a line is added, c is
        ' copied into CfgLinha(2).
        Dim m As New ClsMultiCfg(sId)
        m.CarregarConfiguracao(False, False, sPasta)
        Assert.True(m.AddConfiguracao(0))
        m.CfgLinha(2).Clonar(c)
        Assert.True(m.GuardarConfiguracao(), m.Mensagem)
        ' A new object reloads what was saved, so the run uses the configuration as read back from
        ' disk.
        m = New ClsMultiCfg(sId)
        Assert.True(m.CarregarConfiguracao(False, False, sPasta))
        Dim sMsg As String = Correr(m.CfgLinha(2))
        Assert.Contains("[USAR FTP]", sMsg)
        Assert.Equal("aaa", File.ReadAllText(ServidorFtp()(1) & "a.txt"))
        ' The wrong password is set on c, not on the saved copy, so the failure must show both in
        ' the log and as a failed step.
        c.CloudSenha = "errada"
        Dim passos As New List(Of String)
        Assert.Contains("Erro no FTP", Correr(c, passos))
        Assert.Contains(passos, Function(p) p.StartsWith("[USAR FTP] ERRO"))
    End Sub

    <Fact>
    Public Sub Processo_EnviaParaAzure()
        Dim sPasta As String = NovaPasta()
        Dim c = Copias(sPasta)
        c.CloudTipo = ClsConfigCopy.enumCloud.Azure
        ' The backslash is expected to act as a folder separator, so b.txt lands under
        ' conta/partilha/backups.
        c.CloudDestino = "partilha\backups"
        c.CloudUser = "conta"
        ' The FileEndpoint in this value points the upload at the local Azure server, under the
        ' account conta.
        c.CloudSenha = "abcd;FileEndpoint=http://" & ServidorAzure()(0) & "/conta"
        Dim sMsg As String = Correr(c)
        Assert.Contains("Total de Ficheiros AZURE = 2", sMsg)
        Assert.Equal("bbb", File.ReadAllText(ServidorAzure()(1) & "conta/partilha/backups/b.txt"))
        ' An entry whose folder is missing ends the send as an error.
        c.AddFileFTP(sPasta & "falta/*.txt")
        Dim passos As New List(Of String)
        sMsg = Correr(c, passos)
        Assert.Contains("ERRO(-4)", sMsg)
        Assert.Contains(passos, Function(p) p.StartsWith("[ENVIAR AZURE] ERRO"))
    End Sub

    ''' <summary>
    ''' Points the configuration at moto_server's bucket sBalde, folder sPasta (ending in "/"), and
    ''' a region, which the endpoint overrides; it cleans after one day. The bucket holds
    ''' "velho.txt" in that folder, stored 3 days ago.
    ''' </summary>
    Private Shared Function BaldeComObjetoVelho(c As ClsConfigCopy, sBalde As String, sPasta As String) As Amazon.S3.AmazonS3Client
        c.S3EndPoint = "http://" & ServidorS3()
        c.S3AccessKey = "teste" : c.S3Secretkey = "teste"
        c.S3Bucket = sBalde : c.S3Pasta = sPasta : c.S3Deldays = 1 : c.S3Region = "eu-west-1"
        ' ForcePathStyle puts the bucket in the URL path, so a local server on a single host name
        ' can serve it.
        Dim s3 As New Amazon.S3.AmazonS3Client(c.S3AccessKey, c.S3Secretkey, New Amazon.S3.AmazonS3Config With {.ServiceURL = c.S3EndPoint, .ForcePathStyle = True})
        s3.PutBucket(c.S3Bucket)
        ' RelogioS3 sets the S3 server's clock offset. velho.txt is stored three days back, then
        ' the clock returns to +0 so later uploads are current.
        File.WriteAllText(RelogioS3, "-3d")
        s3.PutObject(New Amazon.S3.Model.PutObjectRequest With {.BucketName = c.S3Bucket, .Key = c.S3Pasta & "velho.txt", .ContentBody = "velho"})
        File.WriteAllText(RelogioS3, "+0")
        Return s3
    End Function

    <Fact>
    Public Sub Processo_EnviaParaS3_LimpaECalculaOEspaco()
        Dim sPasta As String = NovaPasta()
        Dim c = Copias(sPasta)
        c.CloudTipo = ClsConfigCopy.enumCloud.s3
        Using s3 = BaldeComObjetoVelho(c, "balde", "copias/")
            ' One byte more, listed after a.txt and b.txt: on the second page, as velho.txt is.
            s3.PutObject(New Amazon.S3.Model.PutObjectRequest With {.BucketName = "balde", .Key = "copias/n.txt", .ContentBody = "n"})
            Dim sMsg As String = Correr(c)
            Assert.Contains("[FIM ENVIAR S3]", sMsg)
            Assert.Equal(3L, s3.GetObjectMetadata("balde", "copias/a.txt").ContentLength)
            ' Asking for the metadata of a removed object throws, which shows the cleanup deleted
            ' it.
            Assert.Throws(Of Amazon.S3.AmazonS3Exception)(Function() s3.GetObjectMetadata("balde", "copias/velho.txt"))
            ' With S3Deldays 1, only velho.txt, three days old, is old enough, so 1 file is
            ' removed. That leaves a.txt 3 + b.txt 3 + n.txt 1 = 7 bytes.
            Assert.Contains("Nº de ficheiros removidos :1", sMsg)
            Assert.Contains("Espaço em uso S3 :7 bytes", sMsg)
        End Using
    End Sub

    <Fact>
    Public Sub RepositorioS3Copia_EnviaELimpa()
        Dim sPasta As String = NovaPasta()
        Dim c = Copias(sPasta)
        Using s3 = BaldeComObjetoVelho(c, "balde2", "copia/")
            ' The S3 sender is used directly, outside ClsProcesso, while CloudTipo stays None from
            ' Copias.
            Dim o As New ClsSendRepositorioS3Copia(c)
            Dim fim As New Threading.ManualResetEvent(False)
            ' The send and the clean both end on fim, so it is reset between them and the second
            ' wait sees only the clean.
            AddHandler o.OnStop, Sub(bErro, sMsg) fim.Set()
            AddHandler o.OnDeleteStop, Sub(bErro, sMsg) fim.Set()
            o.DoSendFilesS3()
            Assert.True(fim.WaitOne(30000))
            fim.Reset()
            o.DoCleanFilesS3()
            Assert.True(fim.WaitOne(30000))
            Assert.Equal(3L, s3.GetObjectMetadata("balde2", "copia/a.txt").ContentLength)
            Assert.Throws(Of Amazon.S3.AmazonS3Exception)(Function() s3.GetObjectMetadata("balde2", "copia/velho.txt"))
        End Using
    End Sub

    <Fact>
    Public Sub Processo_CaminhosDeErro()
        Dim sPasta As String = NovaPasta()
        Dim c = Copias(sPasta)
        ' With both sources removed, there is nothing to copy or upload.
        File.Delete(sPasta & "origem/a.txt") : File.Delete(sPasta & "origem/b.txt")
        c.CloudTipo = ClsConfigCopy.enumCloud.Ftp
        ' PortaLivre gives a port with nothing listening, so neither the FTP destination nor the
        ' SMTP server can be reached.
        c.CloudDestino = "ftp://127.0.0.1:" & PortaLivre()
        c.EmailUse = True : c.EmailSMTP = "127.0.0.1" : c.EmailPort = PortaLivre()
        c.EmailLogin = "backup@example.com" : c.EmailDestino = "admin@example.com"
        Dim sMsg As String = Correr(c)
        Assert.Contains("Não havia ficheiros para copiar...", sMsg)
        ' With no files, the FTP step does not appear in the log at all.
        Assert.DoesNotContain("[USAR FTP]", sMsg)
        Assert.Contains("Falha ao tentar enviar email: ", sMsg)

        ' A copy entry whose folder is missing: the copy fails with the reason, uploads are skipped.
        File.WriteAllText(sPasta & "origem/a.txt", "aaa")
        c.AddFileCopy(sPasta & "falta/*.txt")
        c.EmailUse = False
        Dim passos As New List(Of String)
        sMsg = Correr(c, passos)
        Assert.Contains("Falha ao obter a lista de ficheiros [" & sPasta & "falta/*.txt]", sMsg)
        Assert.Contains(passos, Function(p) p.StartsWith("[COPIAR FICHEIROS] ERRO"))
        ' The failed copy keeps the FTP step out of the log.
        Assert.DoesNotContain("[USAR FTP]", sMsg)
    End Sub

    <Fact>
    Public Sub Email_SoComErroOuSoComSucesso()
        Dim sPasta As String = NovaPasta()
        Using s As New SmtpSink(0)
            Dim c = Copias(sPasta)
            c.EmailUse = True : c.EmailSMTP = "127.0.0.1" : c.EmailPort = s.Porta
            c.EmailLogin = "backup@example.com" : c.EmailDestino = "admin@example.com"
            ' With EmailOnlyIfError set, a run that succeeds sends no mail.
            c.EmailOnlyIfError = True
            Correr(c)
            Assert.True(s.Mensagens.IsEmpty)
            ' Without sources the run ends with errors, and the subject gains " - Erro(s)".
            File.Delete(sPasta & "origem/a.txt") : File.Delete(sPasta & "origem/b.txt")
            Correr(c)
            Dim sMail As String = Nothing
            Assert.True(s.Mensagens.TryDequeue(sMail))
            Assert.Contains("Subject: Copias - Erro(s)", sMail)
            ' The sources are still missing, so this run fails too, and EmailOnlyIfOK sends
            ' nothing.
            c.EmailOnlyIfError = False : c.EmailOnlyIfOK = True
            Correr(c)
            Assert.True(s.Mensagens.IsEmpty)
        End Using
    End Sub

    <Fact>
    Public Sub GerarNextDate_Regras()
        Dim c As New ClsConfigCopy("1")
        Dim hoje As Date = Today
        ' With type 1 and ShedulerDay "3", the first call is expected to give today and the next
        ' one today + 3.
        c.ShedulerType = 1 : c.ShedulerDay = "3" : c.ShedulerHora = "23:59"
        c.GerarNextDate()
        Assert.Equal(hoje, c.ShedulerDate)
        c.GerarNextDate()
        Assert.Equal(hoje.AddDays(3), c.ShedulerDate)

        c = New ClsConfigCopy("1")
        c.ShedulerType = 2 : c.ShedulerHora = "23:59"
        ' Type 2 reads ShedulerDay as a seven-character mask indexed by DayOfWeek, where Sunday is
        ' 0. Only the day two days ahead is marked.
        Dim mascara As Char() = "0000000".ToCharArray()
        mascara(CInt(hoje.AddDays(2).DayOfWeek)) = "1"c
        c.ShedulerDay = New String(mascara)
        c.GerarNextDate()
        Assert.Equal(hoje.AddDays(2), c.ShedulerDate)
        c.GerarNextDate()
        ' The next call moves one week on: today + 2 + 7 = today + 9.
        Assert.Equal(hoje.AddDays(9), c.ShedulerDate)

        c = New ClsConfigCopy("1")
        c.ShedulerType = -1 : c.ShedulerDay = "31" : c.ShedulerHora = "23:59"
        c.GerarNextDate()
        ' DateSerial rolls an overflowing day forward, so in a 30-day month, day 31 becomes the
        ' 1st of the next month.
        Dim esperado As Date = DateSerial(hoje.Year, hoje.Month, 31)
        If hoje.Day > 31 Then esperado = esperado.AddMonths(1)
        Assert.Equal(esperado, c.ShedulerDate)
    End Sub

End Class
