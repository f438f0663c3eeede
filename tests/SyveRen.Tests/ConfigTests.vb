Imports EvmeLia.Classes.Geral
Imports EvmeLia.Classes.Rotinas

Public Class ConfigTests

    <Fact>
    Public Sub GravarELerConfiguracao_GuardaSenhasCodificadas()
        Dim sPasta As String = NovaPasta()
        Dim sFile As String = sPasta & "Copy.txt"
        ' As the configuration screen gets it: loaded through ClsMultiCfg (no Copy.txt yet).
        Dim m As New ClsMultiCfg("1234")
        m.CarregarConfiguracao(False, False, sPasta)
        ' CfgLinha is 1-based; row 1 is the configuration that the screen edits first.
        Dim c As ClsConfigCopy = m.CfgLinha(1)
        With c
            .Titulo = "Diario"
            .Server = "127.0.0.1,1433"
            .User = "sa"
            .Senha = "SenhaBD1"
            .AddBD("Vendas*")
            .PrefixoBackup = "![D]_"
            .PastaBackup = "/tmp/bk"
            .AddFileZIP("/tmp/a.txt")
            .FicheiroZIP = "/tmp/z.zip"
            .SenhaZIP = "SenhaZip2"
            .AddFileCopy("/tmp/src")
            .PastaCopy = "/tmp/dst"
            .CpyDiferencial = True
            .CloudTipo = ClsConfigCopy.enumCloud.Ftp
            .AddFileFTP("/tmp/z.zip")
            .CloudDestino = "ftp://127.0.0.1:2121/up"
            .CloudUser = "u"
            .CloudSenha = "SenhaFtp3"
            .EmailUse = True
            .EmailSMTP = "127.0.0.1"
            .EmailSenha = "SenhaMail4"
            .EmailPort = 2525
        End With
        ' Every password field is set, so the saved file can be checked for each encoded entry.
        Assert.True(c.GravarConfiguracao(sFile), c.Mensagem)

        Dim sTexto As String = File.ReadAllText(sFile)
        ' Each of the four password entries must carry the [SS] marker.
        For Each sLinha In {"PS=[SS]", "SZ=[SS]", "OU=[SS]", "3W=[SS]"}
            Assert.Contains(sLinha, sTexto)
        Next
        ' Every test password contains Senha, so the word's absence shows that none was written in
        ' plain text.
        Assert.DoesNotContain("Senha", sTexto)

        ' A fresh object with the same id 1234 decodes the passwords, and the lists read back
        ' 1-based.
        Dim r As New ClsConfigCopy("1234")
        Assert.True(r.LoadConfiguracao(False, False, sFile), r.Mensagem)
        Assert.Equal("Diario", r.Titulo)
        Assert.Equal("SenhaBD1", r.Senha)
        Assert.Equal("SenhaZip2", r.SenhaZIP)
        Assert.Equal("SenhaFtp3", r.CloudSenha)
        Assert.Equal("SenhaMail4", r.EmailSenha)
        Assert.Equal("Vendas*", r.ListaBD(1))
        Assert.Equal("![D]_", r.PrefixoBackup)
        Assert.Equal("/tmp/src", r.FilesCopy(1))
        Assert.True(r.CpyDiferencial)
        Assert.True(r.TemFTP)
        Assert.Equal("ftp://127.0.0.1:2121/up", r.CloudDestino)
        Assert.Equal(2525, r.EmailPort)
    End Sub

    <Fact>
    Public Sub LoadConfiguracao_RegrasDeFreewareECodigos()
        Dim sFile As String = NovaPasta() & "Copy.txt"
        ' The file has three databases, two entries in each file list, email and FTP settings, and
        ' an unknown QQ key that loading ignores.
        File.WriteAllLines(sFile, {"TT=T", "BS=Vendas*", "BS=Compras", "BS=Stock", "FZ=/a", "FZ=/b", "CC=/c", "CC=/d",
                                   "PE=/e", "PE=/f", "1E=1", "1W=smtp", "ZU=1", "JU=ftp://x", "QQ=desconhecido"})
        Dim c As New ClsConfigCopy("1")
        ' In freeware mode each list keeps a single entry, and Vendas* is not among them, leaving
        ' Compras. Email and cloud settings stay off.
        Assert.True(c.LoadConfiguracao(True, False, sFile))
        Assert.Equal(1, c.NumBds)
        Assert.Equal("Compras", c.ListaBD(1))
        Assert.Equal(1, c.NumFilesZip)
        Assert.Equal(1, c.NumFilesCopy)
        Assert.Equal(1, c.NumDirLimpar)
        Assert.False(c.EmailUse)
        Assert.Equal("", c.CloudDestino)

        ' Without the limits, the same file gives all three databases, both copy entries, email on
        ' and the FTP destination.
        Assert.True(c.LoadConfiguracao(False, False, sFile))
        Assert.Equal(3, c.NumBds)
        Assert.Equal(2, c.NumFilesCopy)
        Assert.True(c.EmailUse)
        Assert.Equal("ftp://x", c.CloudDestino)

        ' The XS line makes loading fail: the method returns False and sets Erro, and Server stays
        ' empty even though an SS line follows.
        File.WriteAllLines(sFile, {"TT=T", "XS=sim", "SS=depois"})
        Assert.False(c.LoadConfiguracao(False, False, sFile))
        Assert.True(c.Erro)
        Assert.Equal("", c.Server)
    End Sub

    <Fact>
    Public Sub MultiCfg_CadaLinhaDoCfgTemOSeuCopy()
        Dim sPasta As String = NovaPasta()
        ' With Copy.txt present but no Cfg.txt, loading still builds one row.
        File.WriteAllText(sPasta & "Copy.txt", "TT=Primeira")
        Dim m As New ClsMultiCfg("1234")
        Assert.True(m.CarregarConfiguracao(False, False, sPasta))
        Assert.Equal(1, m.RowCount)

        m.CfgLinha(1).ShedulerDay = "0101000"
        ' Two adds give three rows. On save, rows 2 and 3 go to Copy1.txt and Copy2.txt, and
        ' Cfg.txt lists the titles in row order.
        Assert.True(m.AddConfiguracao(0))
        Assert.True(m.AddConfiguracao(0))
        m.CfgLinha(2).Titulo = "Segunda"
        m.CfgLinha(3).Titulo = "Terceira"
        m.CfgLinha(2).CloudSenha = "SenhaFtp"
        ' Row 3 uses S3, and its secret key is checked after reloading like the other passwords.
        m.CfgLinha(3).CloudTipo = ClsConfigCopy.enumCloud.s3
        m.CfgLinha(3).S3Secretkey = "SegredoS3"
        Assert.True(m.GuardarConfiguracao(), m.Mensagem)
        Assert.Equal({"Primeira", "Segunda", "Terceira"}, File.ReadAllLines(sPasta & "Cfg.txt"))
        Assert.True(File.Exists(sPasta & "Copy1.txt"))
        Assert.True(File.Exists(sPasta & "Copy2.txt"))

        Dim n As New ClsMultiCfg("1234")
        Assert.True(n.CarregarConfiguracao(False, False, sPasta))
        Assert.Equal(3, n.RowCount)
        Assert.Equal("Terceira", n.CfgLinha(3).Titulo)
        ' An added configuration keeps its source's days and reads its passwords back.
        Assert.Equal("0101000", n.CfgLinha(2).ShedulerDay)
        Assert.Equal("SenhaFtp", n.CfgLinha(2).CloudSenha)
        Assert.Equal("SegredoS3", n.CfgLinha(3).S3Secretkey)
        ' The passwords are keyed by the machine id: another machine does not read them.
        Dim o As New ClsMultiCfg("9999")
        Assert.True(o.CarregarConfiguracao(False, False, sPasta))
        Assert.NotEqual("SenhaFtp", o.CfgLinha(2).CloudSenha)

        ' Deleting row 2 moves Terceira down to row 2, so row 3 no longer exists and deleting it
        ' returns False.
        Assert.True(n.DelConfiguracao(2))
        Assert.Equal("Terceira", n.CfgLinha(2).Titulo)
        Assert.False(n.DelConfiguracao(3))
    End Sub

    <Fact>
    Public Sub UtilityFunctions_Ajudantes()
        ' dates and times
        Assert.Equal(510, UtilityFunctions.CvHoraMinutos("08:30"))
        ' Dates become quoted yyyy-MM-dd text for SQL, and InverteData swaps yyyy-MM-dd and
        ' dd-MM-yyyy in both directions.
        Assert.Equal("'2026-03-04'", UtilityFunctions.CVDataTextoSQL(New Date(2026, 3, 4)))
        Assert.Equal("04-03-2026", UtilityFunctions.InverteData("2026-03-04"))
        Assert.Equal("2026-03-04", UtilityFunctions.InverteData("04-03-2026"))
        ' MyDateNow returns today's date with no time part.
        Assert.Equal(Today, UtilityFunctions.MyDateNow())
        ' ![D] becomes yyyyMMdd, ![M] becomes yyyyMM, ![T] becomes HHmm, and ![S] becomes the
        ' weekday counted from Sunday as 1, so a Wednesday gives 4.
        Dim sTokens As String = UtilityFunctions.SubstituirVarBakups("![D]_![M]_![T]_![S]")
        Dim agora As Date = Now
        Assert.Equal(agora.ToString("yyyyMMdd") & "_" & agora.ToString("yyyyMM") & "_" & agora.ToString("HHmm") & "_" & (CInt(agora.DayOfWeek) + 1).ToString, sTokens)
        ' SQL text
        Assert.Equal("'O´Neil'", UtilityFunctions.CVTextoSQL("O'Neil"))
        Assert.Equal("'O´N'", UtilityFunctions.CVTextoLeftSQL("O'Neil", 3))
        Assert.Equal("1.5", UtilityFunctions.ConverteNumeroSQL("1,5"))
        ' VAT, rounded half up
        Assert.Equal(23D, UtilityFunctions.CalculoIva(False, 100D, 0.23D, 2))
        Assert.Equal(0D, UtilityFunctions.CalculoIva(True, 100D, 0.23D, 2))
        ' With VAT included, 100 − 100 / 1.23 = 18.699..., which rounds to 18.70 at 2 places.
        Assert.Equal(18.7D, UtilityFunctions.CalculoIvaInc(False, 100D, 0.23, 2))
        ' NIF and postal code
        Assert.True(UtilityFunctions.ValContribuintePT("123 456 789"))
        Assert.False(UtilityFunctions.ValContribuintePT("123456780"))
        ' 34567890 weighted the same way sums to 224, and 224 mod 11 = 4 gives check digit 7, not
        ' 1.
        Assert.False(UtilityFunctions.ValContribuintePT("345678901"))
        Assert.True(UtilityFunctions.ValidarNContribuinte("ES", "X1"))
        Dim sMsg As String = ""
        ' A postal code must have the NNNN-NNN form; without the hyphen it fails and the message
        ' mentions its structure.
        Assert.True(UtilityFunctions.ValidarCPostalPT("1000-001 Lisboa", sMsg))
        Assert.False(UtilityFunctions.ValidarCPostalPT("1000001 Lisboa", sMsg))
        Assert.Contains("Estrutura", sMsg)
        ' connection-string keys
        Dim sValor As String = ""
        ' Finds the key among the semicolon-separated pairs and returns its value through the
        ' ByRef argument; a missing key returns False.
        Assert.True(UtilityFunctions.GetKeyConnection("User ID", "Data Source=x;User ID=sa;Password=p", sValor))
        Assert.Equal("sa", sValor)
        Assert.False(UtilityFunctions.GetKeyConnection("Timeout", "Data Source=x", sValor))
    End Sub

End Class
