Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' The servers the tests run against, started once for the whole run on loopback ports and ended
''' with it: the SQL Server stand-in (stubs/TdsServer) over a data folder holding the databases
''' Vendas, Vendas2 and Compras.
''' </summary>
Module Servidores
    Public Const SqlLogin As String = "sa"
    Public Const SqlSenha As String = "Senha123"
    Private ReadOnly m_Sql As New Lazy(Of Integer)(AddressOf ArrancarSql)

    Function PortaLivre() As Integer
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        PortaLivre = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
    End Function

    ''' <summary>The SQL stand-in's address, as a configuration's server names it.</summary>
    Function ServidorSql() As String
        Return "127.0.0.1," & m_Sql.Value
    End Function

    Private Function ArrancarSql() As Integer
        Dim sDados As String = NovaPasta()
        Directory.CreateDirectory(sDados & "Vendas")
        File.WriteAllText(sDados & "Vendas/vendas.mdf", New String("v"c, 200000))
        File.WriteAllText(sDados & "Vendas2.mdf", "vendas2")
        Directory.CreateDirectory(sDados & "Compras")
        File.WriteAllText(sDados & "Compras/compras.mdf", "compras")
        Dim nPorta As Integer = PortaLivre()
        Iniciar("mono", String.Join(" ", Path.Combine(PastaProgramas(), "TdsServer.exe"), nPorta, sDados, SqlLogin, SqlSenha), nPorta)
        Return nPorta
    End Function

    ''' <summary>Starts a server program, ends it when the run ends, and waits for its port.</summary>
    Sub Iniciar(sPrograma As String, sArgs As String, nPorta As Integer)
        Dim p As Process = Process.Start(New ProcessStartInfo(sPrograma, sArgs) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        AddHandler AppDomain.CurrentDomain.DomainUnload, Sub() If Not p.HasExited Then p.Kill()
        AddHandler AppDomain.CurrentDomain.ProcessExit, Sub() If Not p.HasExited Then p.Kill()
        Assert.True(EsperarAte(Function()
                                   Try
                                       Using New TcpClient("127.0.0.1", nPorta)
                                       End Using
                                       Return True
                                   Catch ex As SocketException
                                       Return False
                                   End Try
                               End Function, 30), sPrograma & " não arrancou")
    End Sub
End Module
