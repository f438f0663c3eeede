Imports System.Windows.Forms
Imports EvmeLia.Classes.Geral
Imports EvmeLia.Classes.Operacoes

Public Class BackupTests

    ''' <summary>
    ''' Builds a configuration on the test SQL server with the given database patterns. The prefix
    ''' ![D]_ becomes the day as yyyyMMdd, so on 2026-03-04 Vendas is saved as 20260304_Vendas.BAK,
    ''' the name checked in the backup test.
    ''' </summary>
    Private Shared Function Configuracao(sPastaBk As String, ParamArray bases() As String) As ClsConfigCopy
        Dim c As New ClsConfigCopy("1")
        c.Titulo = "Backups"
        c.Server = ServidorSql()
        c.User = SqlLogin
        c.Senha = SqlSenha
        For Each s In bases
            c.AddBD(s)
        Next
        c.PastaBackup = sPastaBk
        c.PrefixoBackup = "![D]_"
        Return c
    End Function

    <Fact>
    Public Sub SelBD_ListaAsBasesEMarcaAsConfiguradas()
        Dim lista As New ListBox
        lista.Items.Add("VENDAS")
        ' The list passed in holds the databases already chosen. VENDAS in capitals still marks
        ' Vendas as checked, so the match ignores case.
        Dim f As New SyveRen.frmSelBD(ServidorSql(), SqlLogin, SqlSenha, 30, lista)
        f.Show()
        Dim l As CheckedListBox = Campo(f, "ListBDS")
        ' The database list is filled after Show returns, so the test pumps messages until items
        ' appear.
        Assert.True(EsperarAte(Function() l.Items.Count > 0, 20))
        Assert.Equal({"Compras", "master", "model", "msdb", "tempdb", "Vendas", "Vendas2"}, l.Items.Cast(Of String)())
        Assert.Equal({"Vendas"}, l.CheckedItems.Cast(Of String)())
        ' Item 0 is Compras. After OK, the list passed in holds the checked names in list order,
        ' and the upper-case entry is replaced.
        l.SetItemChecked(0, True)
        Clicar(f, "OK_Button_Click")
        Assert.Equal({"Compras", "Vendas"}, lista.Items.Cast(Of String)())

        ' A port with nothing listening makes the connection fail; the form reports this in LblMsg
        ' and leaves OK disabled.
        f = New SyveRen.frmSelBD("127.0.0.1," & PortaLivre(), SqlLogin, SqlSenha, 30, lista)
        f.Show()
        Dim lbl As Label = Campo(f, "LblMsg")
        Assert.True(EsperarAte(Function() lbl.Text.Length > 0, 30))
        Assert.False(CType(Campo(f, "OK_Button"), Button).Enabled)
        f.Dispose()
    End Sub

    <Fact>
    Public Sub Processo_FazUmBackupPorBaseDeDados()
        Dim sPasta As String = NovaPasta()
        ' Vendas* expands to Vendas and Vendas2, so two entries yield three backups.
        Dim c = Configuracao(sPasta, "Vendas*", "Compras")
        Dim p As New ClsProcesso(c)
        Dim passos As New List(Of String)
        ' Each step reports its name, message and error flag. The log keeps them in order, so
        ' passos(0) is the first step.
        AddHandler p.OnExecuta, Sub(n, m, bErro, bGrave) passos.Add(n & If(bErro, " ERRO ", " ") & m)
        p.Executa()
        Dim sDia As String = Now.ToString("yyyyMMdd")
        For Each sBase In {"Vendas", "Vendas2", "Compras"}
            Assert.True(File.Exists(sPasta & sDia & "_" & sBase & ".BAK"), sBase)
            Assert.Contains(sBase & " > ", p.Mensagem)
        Next
        Assert.Contains("Backup de 3 Base(s) de dados", p.Mensagem)
        Assert.DoesNotContain(" ERRO ", passos(0))

        ' A wrong password makes the first step, the T-SQL backup, fail with the server's login
        ' message.
        c.Senha = "errada"
        p = New ClsProcesso(c)
        passos.Clear()
        AddHandler p.OnExecuta, Sub(n, m, bErro, bGrave) passos.Add(n & If(bErro, " ERRO ", " ") & m)
        p.Executa()
        Assert.Contains("Login failed for user 'sa'.", p.Mensagem)
        Assert.Contains("[BACKUP T-SQL] ERRO ", passos(0))
    End Sub

    <Fact>
    Public Sub Backup_Regras_Curingas_SubPastas_Compressao()
        Dim sPasta As String = NovaPasta()
        ' The underscore matches any single character, so V_ndas* expands like Vendas*. Nada has
        ' no wildcard and stays in the list even though it does not exist.
        Dim c = Configuracao(sPasta, "V_ndas*", "Nada")
        Assert.True(c.GerarBasedadosALL(), c.Mensagem)
        ' ListaBDALL is 1-based, hence Range(1, NumBdsALL).
        Assert.Equal({"Vendas", "Vendas2", "Nada"}, Enumerable.Range(1, c.NumBdsALL).Select(Function(i) c.ListaBDALL(i)))

        c = Configuracao(sPasta, "Vendas")
        ' CriaSubPasta puts each file in a folder named after its database, which is the Vendas/
        ' path Tamanho reads.
        c.CriaSubPasta = True
        c.PrefixoBackup = "a_"
        Dim b As New ClsSyveRen(c)
        Assert.True(b.DoBackup(), b.Mensagem)
        c.CompressBD = True
        c.PrefixoBackup = "c_"
        b = New ClsSyveRen(c)
        Assert.True(b.DoBackup(), b.Mensagem)
        Dim Tamanho = Function(sPrefixo As String) New FileInfo(sPasta & "Vendas/" & sPrefixo & "Vendas.BAK").Length
        ' The plain backup must be over 200000 bytes, and the compressed one must be under a tenth
        ' of it.
        Assert.True(Tamanho("a_") > 200000)
        Assert.True(Tamanho("c_") < Tamanho("a_") \ 10)

        c = Configuracao(sPasta, "Nada")
        b = New ClsSyveRen(c)
        ' A missing database makes DoBackup return False, with the server's error in Mensagem.
        Assert.False(b.DoBackup())
        Assert.Contains("Database 'Nada' does not exist.", b.Mensagem)
    End Sub

End Class
