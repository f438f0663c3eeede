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
    Public Const FtpLogin As String = "cliente"
    Public Const FtpSenha As String = "ftp123"
    Private ReadOnly m_Ftp As New Lazy(Of String())(Function() Arrancar("/usr/bin/python3", "-m pyftpdlib -i 127.0.0.1 -p {0} -u " & FtpLogin & " -P " & FtpSenha & " -w -d {1}"))
    Private ReadOnly m_Azure As New Lazy(Of String())(Function() Arrancar("mono", Path.Combine(PastaProgramas(), "AzureFiles.exe") & " {0} {1}"))
    ' moto_server runs under libfaketime, whose offset the file RelogioS3 names sets, so that a
    ' test can store an object dated in the past. Its listings come in pages of two keys, so that
    ' a few objects take more than one page.
    Public ReadOnly RelogioS3 As String = Path.GetTempFileName()
    Private ReadOnly m_S3 As New Lazy(Of String())(Function() Arrancar("moto_server", "-H 127.0.0.1 -p {0}",
        New Dictionary(Of String, String) From {{"LD_PRELOAD", LibFaketime()}, {"MOTO_S3_DEFAULT_MAX_KEYS", "2"},
                                                {"FAKETIME_TIMESTAMP_FILE", RelogioS3}, {"FAKETIME_NO_CACHE", "1"}}))

    ''' <summary>The FTP server (pyftpdlib): its address and the folder it writes to.</summary>
    Function ServidorFtp() As String()
        Return m_Ftp.Value
    End Function

    ''' <summary>The Azure File stand-in (stubs/AzureFiles): its address and its folder.</summary>
    Function ServidorAzure() As String()
        Return m_Azure.Value
    End Function

    ''' <summary>moto_server, for S3: its address.</summary>
    Function ServidorS3() As String
        Return m_S3.Value(0)
    End Function

    Private Function Arrancar(sPrograma As String, sArgs As String, Optional ambiente As Dictionary(Of String, String) = Nothing) As String()
        Dim nPorta As Integer = PortaLivre()
        Dim sPasta As String = NovaPasta()
        File.WriteAllText(RelogioS3, "+0")
        Iniciar(sPrograma, String.Format(sArgs, nPorta, sPasta), nPorta, ambiente)
        Return {"127.0.0.1:" & nPorta, sPasta}
    End Function

    ''' <summary>libfaketime of this machine's architecture, from Debian's multiarch folder.</summary>
    Function LibFaketime() As String
        Return Directory.GetDirectories("/usr/lib", "*-linux-gnu").Select(Function(d) d & "/faketime/libfaketimeMT.so.1").First(AddressOf File.Exists)
    End Function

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
    Sub Iniciar(sPrograma As String, sArgs As String, nPorta As Integer, Optional ambiente As Dictionary(Of String, String) = Nothing)
        Dim psi As New ProcessStartInfo(sPrograma, sArgs) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        If ambiente IsNot Nothing Then
            For Each v In ambiente
                psi.EnvironmentVariables(v.Key) = v.Value
            Next
        End If
        Dim p As Process = Process.Start(psi)
        p.BeginOutputReadLine()
        p.BeginErrorReadLine()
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
