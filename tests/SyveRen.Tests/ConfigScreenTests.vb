Imports System.Windows.Forms
Imports EvmeLia.Classes.Geral

Public Class ConfigScreenTests

    ''' <summary>
    ''' Shows the configuration screen and pumps messages for about a second, since EsperarAte with
    ''' a condition that is never true just waits out its time. This lets load-time work finish
    ''' before any field is read or written.
    ''' </summary>
    Private Shared Function Abrir(m As ClsMultiCfg) As SyveRen.frmCFG
        Dim f As New SyveRen.frmCFG(m, 0, 0, 650, 380, Drawing.Color.LightBlue, Drawing.Color.Black)
        f.Show()
        EsperarAte(Function() False, 1)
        Return f
    End Function

    ''' <summary>
    ''' Sets the text of a named control through its private field, as typing would.
    ''' </summary>
    Private Shared Sub Escrever(f As Form, sCampo As String, sTexto As String)
        CType(Campo(f, sCampo), Control).Text = sTexto
    End Sub

    ''' <summary>
    ''' Saving goes through PressButton with the pGravar control rather than through a click
    ''' handler, so the screen's own validation and close path runs.
    ''' </summary>
    Private Shared Sub Gravar(f As Form)
        Chamar(f, "PressButton", Campo(f, "pGravar"))
    End Sub

    <Fact>
    Public Sub Freeware_GravaEReabre()
        Dim sPasta As String = NovaPasta()
        Dim m As New ClsMultiCfg("1")
        ' Loading with True as first argument applies the freeware limits, under which the add
        ' button is disabled.
        m.CarregarConfiguracao(True, False, sPasta)
        Dim f = Abrir(m)
        Assert.False(CType(Campo(f, "bt_AddCfg"), Button).Enabled)
        Escrever(f, "ecrTitulo", "Diario")
        Escrever(f, "ecrServer", "127.0.0.1,14330")
        Escrever(f, "ecrLogin", "sa")
        CType(Campo(f, "chkSenha"), CheckBox).Checked = True
        Escrever(f, "ecrSenha", "segredo")
        Escrever(f, "ecrPastaBK", "/tmp/bk")
        Escrever(f, "ecrPrefixo", "![D]_")
        Gravar(f)
        ' A successful save closes and disposes the screen. A refused save leaves it open, as the
        ' weekly schedule test shows.
        Assert.True(f.IsDisposed, "o ecrã não fechou depois de gravar")

        ' Cfg.txt holds one title per configuration, and the first configuration itself is written
        ' to Copy.txt.
        Assert.Equal({"Diario"}, File.ReadAllLines(sPasta & "Cfg.txt"))
        Dim sCopy As String = File.ReadAllText(sPasta & "Copy.txt")
        ' The database password is written as a PS=[SS] entry and never in plain text.
        Assert.Contains("PS=[SS]", sCopy)
        Assert.DoesNotContain("segredo", sCopy)

        ' A new ClsMultiCfg with the same id reads both files back, and the stored password
        ' decodes to its original value.
        Dim n As New ClsMultiCfg("1")
        n.CarregarConfiguracao(True, False, sPasta)
        f = Abrir(n)
        Assert.Equal("127.0.0.1,14330", CType(Campo(f, "ecrServer"), Control).Text)
        Assert.Equal("![D]_", CType(Campo(f, "ecrPrefixo"), Control).Text)
        Assert.Equal("segredo", n.CfgLinha(1).Senha)
        f.Dispose()
    End Sub

    <Fact>
    Public Sub ForaDeFreeware_AdicionaEEliminaConfiguracoes()
        Dim sPasta As String = NovaPasta()
        Dim m As New ClsMultiCfg("1")
        m.CarregarConfiguracao(False, False, sPasta)
        Dim f = Abrir(m)
        ' Deleting the only configuration is refused; the message box is answered OK and its text
        ' is captured.
        Using d As New RespostaDialogos(DialogResult.OK)
            Clicar(f, "bt_DelCfg_Click")
            Assert.Contains("Não pode eliminar a última configuração...", String.Join("|", d.Textos))
        End Using

        Escrever(f, "ecrTitulo", "Diario")
        ' Adding outside freeware gives a second row. Its settings are saved to Copy1.txt, while
        ' the first row keeps Copy.txt.
        Clicar(f, "bt_AddCfg_Click")
        Assert.Equal(2, m.RowCount)
        Escrever(f, "ecrFTPDestino", "ftp://127.0.0.1:2121/up")
        Gravar(f)
        Assert.Equal(2, File.ReadAllLines(sPasta & "Cfg.txt").Length)
        Assert.True(File.Exists(sPasta & "Copy1.txt"))

        Dim n As New ClsMultiCfg("1")
        n.CarregarConfiguracao(False, False, sPasta)
        Assert.Equal(2, n.RowCount)
        f = Abrir(n)
        ' Selects the second configuration. The delete asks for confirmation, which is answered
        ' Yes, and after the next save Cfg.txt has a single line.
        CType(Campo(f, "EcrListaCfg"), ComboBox).SelectedIndex = 1
        Using New RespostaDialogos(DialogResult.Yes)
            Clicar(f, "bt_DelCfg_Click")
        End Using
        Gravar(f)
        Assert.Single(File.ReadAllLines(sPasta & "Cfg.txt"))
    End Sub

    <Fact>
    Public Sub AgendamentoSemanalSemDia_RecusaSemPerderASenhaDoEmail()
        Dim sPasta As String = NovaPasta()
        Dim m As New ClsMultiCfg("1")
        m.CarregarConfiguracao(False, False, sPasta)
        ' The email password is saved first, so the second save, which never retypes it, is
        ' checked for keeping it.
        Dim f = Abrir(m)
        CType(Campo(f, "chkSenhaEmail"), CheckBox).Checked = True
        Escrever(f, "ecrSenhaEmail", "mailpw")
        Gravar(f)

        m = New ClsMultiCfg("1")
        m.CarregarConfiguracao(False, False, sPasta)
        f = Abrir(m)
        CType(Campo(f, "chkShe"), CheckBox).Checked = True
        ' Index 1 of the schedule list with no weekday ticked is refused on save. The form stays
        ' open, so dw2 can be ticked and the save repeated.
        CType(Campo(f, "ListShed"), ComboBox).SelectedIndex = 1
        Using d As New RespostaDialogos(DialogResult.OK)
            Gravar(f)
            Assert.Contains("Indicar o dia da semana no agendamento", String.Join("|", d.Textos))
        End Using
        CType(Campo(f, "dw2"), CheckBox).Checked = True
        Gravar(f)
        Assert.True(f.IsDisposed)

        m = New ClsMultiCfg("1")
        m.CarregarConfiguracao(False, False, sPasta)
        ' ShedulerDay keeps one character per weekday; ticking dw2 alone gives 0100000.
        Assert.Equal("0100000", m.CfgLinha(1).ShedulerDay)
        Assert.Equal("mailpw", m.CfgLinha(1).EmailSenha)
    End Sub

End Class

Public Class PasswordAndMailTests

    ''' <summary>
    ''' Fills both password boxes and clicks OK while message boxes are answered OK. It returns the
    ''' form's DialogResult name followed by any message texts, so callers use StartsWith for the
    ''' result and Contains for a message.
    ''' </summary>
    Private Shared Function Confirmar(bValidar As Boolean, s1 As String, Optional s2 As String = "") As String
        Dim f As New SyveRen.frmPass(bValidar)
        f.Show()
        CType(Campo(f, "ecrPass1"), Control).Text = s1
        CType(Campo(f, "ecrPass2"), Control).Text = s2
        Using d As New RespostaDialogos(DialogResult.OK)
            Clicar(f, "btOk_Click")
            Dim sRet As String = f.DialogResult.ToString & " " & String.Join("|", d.Textos)
            f.Dispose()
            Return sRet
        End Using
    End Function

    ''' <summary>
    ''' The calls run in order against one stored password. Mismatched boxes are refused, matching
    ''' ones set it with Ignore, a wrong validation shows an error and the right one gives OK. After
    ''' the fifth call, which returns Ignore with the second box empty, validation ends with None.
    ''' </summary>
    <Fact>
    Public Sub Senha_DefineValidaERemove()
        Dim sRes As String
        Try
            Assert.Contains("As senhas não coincidem.", Confirmar(False, "abc1", "abc2"))
            Assert.StartsWith("Ignore", Confirmar(False, "abc1", "abc1"))
            Assert.Contains("Senha incorreta.", Confirmar(True, "errada"))
            Assert.StartsWith("OK", Confirmar(True, "abc1"))
            sRes = Confirmar(False, "abc1")
            Assert.StartsWith("Ignore", sRes)
            Assert.StartsWith("None", Confirmar(True, "abc1"))
        Finally
            ' Clearing in Finally leaves no password behind even if an assertion fails.
            ' PasswordManager is reached by reflection on the form's assembly, and its static
            ' ClearPassword is called with no arguments.
            Dim t As Type = GetType(SyveRen.frmPass).Assembly.GetType("SyveRen.Cyraren.Rotinas.PasswordManager")
            t.GetMethod("ClearPassword").Invoke(Nothing, Nothing)
        End Try
    End Sub

    Private Shared Function EnviarTeste(sSmtp As String) As String
        ' The form is given the SMTP server to try; the recipient, the subject and a two-line body
        ' are then typed in.
        Dim f As New SyveRen.frmSendE(sSmtp, "teste@example.com", "x", "Teste")
        f.Show()
        CType(Campo(f, "ecrPara"), Control).Text = "destino@example.com"
        CType(Campo(f, "ecrAssunto"), Control).Text = "Assunto do teste"
        CType(Campo(f, "ecrMsg"), Control).Text = "linha 1" & vbCrLf & "linha 2"
        Using d As New RespostaDialogos(DialogResult.OK)
            Clicar(f, "OK_Button_Click")
            f.Dispose()
            Return String.Join("|", d.Textos)
        End Using
    End Function

    <Fact>
    Public Sub TesteEmail_ChegaAoServidorOuMostraAFalha()
        ' A local sink on port 25 collects what the form sends. Once it is disposed, nothing
        ' listens for the second attempt.
        Using s As New SmtpSink(25)
            Assert.Contains("Email enviado com sucesso...", EnviarTeste("127.0.0.1"))
            Dim sMsg As String = Nothing
            Assert.True(s.Mensagens.TryDequeue(sMsg))
            Assert.Contains("Subject: Assunto do teste", sMsg)
            ' The line break in the body arrives as <BR>.
            Assert.Contains("linha 1<BR>linha 2", sMsg)
        End Using
        ' With no server listening the send fails, and the dialog text carries SEND EMAIL:.
        Assert.Contains("SEND EMAIL:", EnviarTeste("127.0.0.1"))
    End Sub

End Class
