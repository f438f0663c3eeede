' Stand-in for SQL Server (no registry serves one for this machine): a small TDS 7.4 server on a
' loopback port, for the program's database list and backups through System.Data.SqlClient.
'   mono TdsServer.exe <port> <data folder> <login> <password>
' Each file or folder in the data folder is a database (a file's name without its extension), with
' master, model, msdb and tempdb beside them. It answers pre-login (no encryption), login, and
' batches or sp_executesql calls of: SELECT NAME FROM MASTER..SYSDATABASES [WHERE NAME LIKE x]
' ORDER BY NAME; USE db; BACKUP DATABASE db TO DISK = N'path' WITH ... (each of the database's
' files as name, length and bytes, gzipped only WITH COMPRESSION, with the STATS progress as info
' messages). Anything else, a wrong login or an unknown database gets SQL Server's error text.
Imports System.IO.Compression
Imports System.Net
Imports System.Net.Sockets

Public Class TdsServer
    Private Shared m_Pasta As String
    Private Shared m_Login As String
    Private Shared m_Senha As String

    Public Shared Sub Main(args() As String)
        m_Pasta = Path.GetFullPath(args(1))
        m_Login = args(2)
        m_Senha = args(3)
        Dim l As New TcpListener(IPAddress.Loopback, CInt(args(0)))
        l.Start()
        Console.WriteLine("TdsServer on 127.0.0.1:" & args(0) & ", data in " & m_Pasta)
        Do
            Dim oSessao As New Sessao(l.AcceptTcpClient().GetStream())
            Dim t As New Threading.Thread(AddressOf oSessao.Servir) With {.IsBackground = True}
            t.Start()
        Loop
    End Sub

    Public Shared Function BasesDeDados() As List(Of String)
        Dim l As New List(Of String) From {"master", "model", "msdb", "tempdb"}
        l.AddRange(Directory.GetDirectories(m_Pasta).Select(Function(s) Path.GetFileName(s)))
        l.AddRange(Directory.GetFiles(m_Pasta).Select(Function(s) Path.GetFileNameWithoutExtension(s)))
        l.Sort(StringComparer.OrdinalIgnoreCase)
        Return l
    End Function

    Private Class Sessao
        Private ReadOnly s As Stream
        Private ReadOnly r As New MemoryStream
        Private m_Base As String = "master"
        Private m_Erro As Boolean

        Sub New(st As Stream)
            s = st
        End Sub

        Sub Servir()
            Try
                Do
                    Dim tipo As Byte
                    Dim dados As Byte() = LerMensagem(tipo)
                    If dados Is Nothing Then Exit Do
                    Select Case tipo
                        Case &H12 : PreLogin()
                        Case &H10 : If Not Login(dados) Then Exit Do
                        Case &H1 : Lote(Encoding.Unicode.GetString(dados, SaltarCabecalhos(dados), dados.Length - SaltarCabecalhos(dados)))
                        Case &H3 : Rpc(dados)
                        Case &H6 : Done(&H20, 0)
                    End Select
                    If r.Length > 0 Then Enviar()
                Loop
            Catch ex As IOException
            End Try
            s.Dispose()
        End Sub

        Private Function LerMensagem(ByRef tipo As Byte) As Byte()
            Dim m As New MemoryStream, h(7) As Byte
            Do
                If Not Ler(h, 8) Then Return Nothing
                tipo = h(0)
                Dim b((h(2) * 256 + h(3)) - 9) As Byte
                If Not Ler(b, b.Length) Then Return Nothing
                m.Write(b, 0, b.Length)
            Loop Until (h(1) And 1) = 1
            Return m.ToArray()
        End Function

        Private Function Ler(b As Byte(), n As Integer) As Boolean
            Dim i As Integer = 0
            Do While i < n
                Dim k As Integer = s.Read(b, i, n - i)
                If k = 0 Then Return False
                i += k
            Loop
            Return True
        End Function

        ' The reply, cut into packets of at most 4096 bytes.
        Private Sub Enviar()
            Dim d As Byte() = r.ToArray()
            r.SetLength(0)
            Dim i As Integer = 0
            Do
                Dim n As Integer = Math.Min(4088, d.Length - i)
                Dim h As Byte() = {4, CByte(If(i + n >= d.Length, 1, 0)), CByte((n + 8) \ 256), CByte((n + 8) Mod 256), 0, 0, 1, 0}
                s.Write(h, 0, 8)
                s.Write(d, i, n)
                i += n
            Loop While i < d.Length
            s.Flush()
        End Sub

        Private Sub B(ParamArray v() As Byte)
            r.Write(v, 0, v.Length)
        End Sub
        Private Sub U16(v As Integer)
            B(CByte(v And &HFF), CByte((v >> 8) And &HFF))
        End Sub
        Private Sub U32(v As Long)
            U16(CInt(v And &HFFFF)) : U16(CInt((v >> 16) And &HFFFF))
        End Sub
        Private Sub Texto(t As String, Optional bLongo As Boolean = False)
            If bLongo Then U16(t.Length) Else B(CByte(t.Length))
            B(Encoding.Unicode.GetBytes(t))
        End Sub

        Private Sub PreLogin()
            ' VERSION, ENCRYPTION (not supported), INSTOPT, THREADID, MARS; then their values.
            B(0, 0, 26, 0, 6, 1, 0, 32, 0, 1, 2, 0, 33, 0, 1, 3, 0, 34, 0, 4, 4, 0, 38, 0, 1, &HFF)
            B(14, 0, 0, 0, 0, 0, 2, 0, 0, 0, 0, 0, 0)
        End Sub

        Private Function Login(d As Byte()) As Boolean
            Dim Campo = Function(i As Integer) Encoding.Unicode.GetString(d, BitConverter.ToUInt16(d, i), 2 * BitConverter.ToUInt16(d, i + 2))
            Dim sUser As String = Campo(40)
            Dim p As Byte() = Encoding.Unicode.GetBytes(Campo(44))
            For i As Integer = 0 To p.Length - 1
                Dim x As Integer = p(i) Xor &HA5
                p(i) = CByte(((x And &HF) << 4) Or (x >> 4))
            Next
            If sUser <> m_Login Or Encoding.Unicode.GetString(p) <> m_Senha Then
                Mensagem(&HAA, 18456, 14, "Login failed for user '" & sUser & "'.")
                Done(2, 0)
                Enviar()
                Return False
            End If
            Dim sBase As String = Campo(68)
            If sBase.Length > 0 AndAlso Not Existe(sBase) Then
                Mensagem(&HAA, 4060, 11, "Cannot open database """ & sBase & """ requested by the login. The login failed.")
                Done(2, 0)
                Enviar()
                Return False
            End If
            m_Base = If(sBase.Length > 0, sBase, "master")
            MudarBase(m_Base, "master")
            B(&HE3) : U16(1 + 21 + 1) : B(2) : Texto("us_english") : B(0)
            B(&HE3) : U16(3 + 8 + 8) : B(4) : Texto("4096") : Texto("4096")
            B(&HE3) : U16(8) : B(7, 5, 9, 4, &HD0, 0, &H34, 0)
            B(&HAD) : U16(1 + 4 + 1 + 2 * 9 + 4) : B(1, &H74, 0, 0, 4) : Texto("TdsServer") : B(15, 0, 0, 1)
            Done(0, 0)
            Return True
        End Function

        Private Sub MudarBase(sNova As String, sAntiga As String)
            B(&HE3) : U16(3 + 2 * (sNova.Length + sAntiga.Length)) : B(1) : Texto(sNova) : Texto(sAntiga)
        End Sub

        Private Sub Mensagem(token As Byte, numero As Integer, classe As Byte, sTexto As String)
            B(token) : U16(4 + 1 + 1 + 2 + 2 * sTexto.Length + 1 + 18 + 1 + 4)
            U32(numero) : B(1, classe) : Texto(sTexto, True) : Texto("TdsServer") : B(0) : U32(1)
            If token = &HAA Then m_Erro = True
        End Sub

        Private Sub Done(estado As Integer, linhas As Long)
            B(&HFD) : U16(estado Or If(m_Erro, 2, 0)) : U16(0) : U32(linhas) : U32(0)
            m_Erro = False
        End Sub

        Private Shared Function SaltarCabecalhos(d As Byte()) As Integer
            Return CInt(BitConverter.ToUInt32(d, 0))
        End Function

        Private Sub Rpc(d As Byte())
            Dim i As Integer = SaltarCabecalhos(d)
            ' The procedure's name or id is skipped unread, so every RPC request is treated as an
            ' sp_executesql call, whereas SQL Server runs the procedure it names.
            If BitConverter.ToUInt16(d, i) = &HFFFF Then
                i += 4
            Else
                i += 2 + 2 * BitConverter.ToUInt16(d, i)
            End If
            i += 2
            Dim valores As New List(Of KeyValuePair(Of String, String))
            Do While i < d.Length
                Dim sNome As String = Encoding.Unicode.GetString(d, i + 1, 2 * d(i))
                i += 1 + 2 * d(i) + 1
                valores.Add(New KeyValuePair(Of String, String)(sNome, LerValor(d, i)))
            Loop
            If valores.Count = 0 Then
                Erro(2812, "Could not find stored procedure.")
                Done(0, 0)
                Return
            End If
            ' sp_executesql: the statement, the declarations, then the named values.
            Dim sSql As String = valores(0).Value
            For Each v In valores.Skip(2)
                ' Each parameter is pasted into the statement as an N'...' literal, numbers
                ' included, instead of being bound as a typed value as SQL Server does.
                sSql = Regex.Replace(sSql, Regex.Escape(v.Key) & "\b", "N'" & v.Value.Replace("'", "''") & "'", RegexOptions.IgnoreCase)
            Next
            Lote(sSql)
        End Sub

        Private Shared Function LerValor(d As Byte(), ByRef i As Integer) As String
            Dim tipo As Byte = d(i)
            i += 1
            Select Case tipo
                Case &HE7, &HEF, &HA7, &HAF
                    Dim max As Integer = BitConverter.ToUInt16(d, i)
                    i += 2 + 5
                    Dim enc As Encoding = If(tipo = &HE7 Or tipo = &HEF, Encoding.Unicode, Encoding.GetEncoding(1252))
                    If max = &HFFFF Then
                        Dim total As ULong = BitConverter.ToUInt64(d, i)
                        i += 8
                        Dim m As New MemoryStream
                        If total <> ULong.MaxValue Then
                            Do
                                Dim n As Integer = CInt(BitConverter.ToUInt32(d, i))
                                i += 4
                                m.Write(d, i, n)
                                i += n
                                If n = 0 Then Exit Do
                            Loop
                        End If
                        Return enc.GetString(m.ToArray())
                    End If
                    Dim len As Integer = BitConverter.ToUInt16(d, i)
                    i += 2
                    If len = &HFFFF Then Return Nothing
                    i += len
                    Return enc.GetString(d, i - len, len)
                Case &H26
                    Dim n As Integer = d(i + 1)
                    i += 2 + n
                    Return If(n = 0, Nothing, BitConverter.ToInt64(d.Skip(i - n).Take(n).Concat(New Byte(7) {}).ToArray(), 0).ToString())
            End Select
            Throw New NotSupportedException("tipo " & tipo)
        End Function

        Private Sub Erro(numero As Integer, sTexto As String)
            Mensagem(&HAA, numero, 16, sTexto)
        End Sub

        Private Shared Function Nome(s As String) As String
            s = s.Trim()
            If s.StartsWith("[") Then Return s.Substring(1, s.Length - 2).Replace("]]", "]")
            Return s
        End Function

        Private Shared Function Existe(sBase As String) As Boolean
            Return BasesDeDados().Contains(sBase, StringComparer.OrdinalIgnoreCase)
        End Function

        Private Sub Lote(sSql As String)
            ' Statements are split only at semicolons outside quotes and brackets, so two
            ' statements on separate lines with no semicolon stay one, which then matches no form
            ' below, whereas SQL Server parses them apart.
            Dim partes As List(Of String) = Regex.Matches(sSql, "(?:'(?:[^']|'')*'|\[(?:[^\]]|\]\])*\]|[^;'\[])+").Cast(Of Match)().
                Select(Function(m) m.Value.Trim()).Where(Function(p) p.Length > 0).ToList()
            If partes.Count = 0 Then Done(0, 0)
            For k As Integer = 0 To partes.Count - 1
                Dim bMais As Integer = If(k < partes.Count - 1, 1, 0)
                Instrucao(partes(k), bMais)
            Next
        End Sub

        Private Sub Instrucao(sSql As String, bMais As Integer)
            Dim m As Match
            m = Regex.Match(sSql, "^SELECT\s+NAME\s+FROM\s+MASTER\.\.SYSDATABASES(?:\s+WHERE\s+NAME\s+LIKE\s+N?'((?:[^']|'')*)')?(?:\s+ORDER\s+BY\s+NAME)?$", RegexOptions.IgnoreCase)
            If m.Success Then
                Dim l As List(Of String) = BasesDeDados()
                If m.Groups(1).Success Then
                    Dim padrao As String = "^" & Regex.Replace(m.Groups(1).Value.Replace("''", "'"), "\[[^\]]*\]|%|_|[^\[%_]+", Function(x) If(x.Value = "%", ".*", If(x.Value = "_", ".", If(x.Value.StartsWith("["), x.Value, Regex.Escape(x.Value))))) & "$"
                    l = l.Where(Function(n) Regex.IsMatch(n, padrao, RegexOptions.IgnoreCase)).ToList()
                End If
                B(&H81) : U16(1) : U32(0) : U16(0) : B(&HE7) : U16(256) : B(9, 4, &HD0, 0, &H34) : Texto("NAME")
                For Each n In l
                    B(&HD1) : U16(2 * n.Length) : B(Encoding.Unicode.GetBytes(n))
                Next
                Done(&H10 Or bMais, l.Count)
                Return
            End If
            m = Regex.Match(sSql, "^USE\s+(\[(?:[^\]]|\]\])*\]|\w+)$", RegexOptions.IgnoreCase)
            If m.Success Then
                Dim sBase As String = Nome(m.Groups(1).Value)
                If Existe(sBase) Then
                    MudarBase(sBase, m_Base)
                    m_Base = sBase
                    Mensagem(&HAB, 5701, 0, "Changed database context to '" & sBase & "'.")
                Else
                    Erro(911, "Database '" & sBase & "' does not exist. Make sure that the name is entered correctly.")
                End If
                Done(bMais, 0)
                Return
            End If
            m = Regex.Match(sSql, "^BACKUP\s+DATABASE\s+(\[(?:[^\]]|\]\])*\]|\w+)\s+TO\s+DISK\s*=\s*N?'((?:[^']|'')*)'(?:\s+WITH\s+(.*))?$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If m.Success Then
                Backup(Nome(m.Groups(1).Value), m.Groups(2).Value.Replace("''", "'").Replace("\", "/"), m.Groups(3).Value)
                Done(bMais, 0)
                Return
            End If
            ' Every other statement fails, even one SQL Server would run: a statement naming a
            ' table gets error 208 as though the table did not exist, and anything else gets error
            ' 102 on its first word.
            m = Regex.Match(sSql, "^(?:UPDATE|DELETE\s+FROM|INSERT\s+INTO|SELECT\s.*?\sFROM)\s+(\[?[\w.]+\]?)", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If m.Success Then
                Erro(208, "Invalid object name '" & Nome(m.Groups(1).Value) & "'.")
            Else
                Erro(102, "Incorrect syntax near '" & sSql.Split({" "c, vbTab, vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)(0) & "'.")
            End If
            Done(bMais, 0)
        End Sub

        Private Sub Backup(sBase As String, sFicheiro As String, sOpcoes As String)
            If Not Existe(sBase) Then
                Erro(911, "Database '" & sBase & "' does not exist. Make sure that the name is entered correctly.")
                Erro(3013, "BACKUP DATABASE is terminating abnormally.")
                Return
            End If
            Dim inicio As Date = Now
            Dim origem As String = Path.Combine(m_Pasta, sBase)
            Dim ficheiros As String() = If(Directory.Exists(origem), Directory.GetFiles(origem, "*", SearchOption.AllDirectories),
                Directory.GetFiles(m_Pasta, sBase & ".*").Concat(Directory.GetFiles(m_Pasta, sBase)).ToArray())
            ' Only COMPRESSION and STATS are read from the WITH options, and the FileMode.Create
            ' below overwrites the device every time, as WITH INIT would; SQL Server appends a new
            ' backup set to an existing device unless told otherwise.
            Dim bComprimir As Boolean = Regex.IsMatch(sOpcoes, "\bCOMPRESSION\b", RegexOptions.IgnoreCase)
            Dim mStats As Match = Regex.Match(sOpcoes, "\bSTATS\s*=\s*(\d+)", RegexOptions.IgnoreCase)
            Dim passo As Integer = If(mStats.Success, Math.Max(1, CInt(mStats.Groups(1).Value)), 0)
            Dim bytes As Long = 0
            Try
                ' Each file of the database as its name, its length and its bytes; gzip WITH COMPRESSION.
                Using fs As New FileStream(sFicheiro, FileMode.Create), w As New BinaryWriter(If(bComprimir, New GZipStream(fs, CompressionLevel.Optimal), CType(fs, Stream)))
                    Dim feito As Integer = 0
                    For k As Integer = 0 To ficheiros.Length - 1
                        Dim dados As Byte() = File.ReadAllBytes(ficheiros(k))
                        w.Write(ficheiros(k).Substring(If(Directory.Exists(origem), origem, m_Pasta).Length + 1))
                        w.Write(CLng(dados.Length))
                        w.Write(dados)
                        bytes += dados.Length
                        If passo > 0 Then
                            ' Progress moves by files done, not bytes: with 3 files and STATS =
                            ' 10, the first file ends at 100 * 1 \ 3 = 33 and sends 10, 20 and 30
                            ' percent, however large it is.
                            Do While feito + passo <= (k + 1) * 100 \ ficheiros.Length
                                feito += passo
                                Mensagem(&HAB, 3211, 0, feito & " percent processed.")
                            Loop
                        End If
                    Next
                    If passo > 0 Then
                        Do While feito + passo <= 100
                            feito += passo
                            Mensagem(&HAB, 3211, 0, feito & " percent processed.")
                        Loop
                    End If
                End Using
            Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is UnauthorizedAccessException
                ' Any IO or access failure is reported as operating system error 3, path not
                ' found, where SQL Server gives the actual system error.
                Erro(3201, "Cannot open backup device '" & sFicheiro & "'. Operating system error 3(The system cannot find the path specified.).")
                Erro(3013, "BACKUP DATABASE is terminating abnormally.")
                Return
            End Try
            Dim paginas As Long = (bytes + 8191) \ 8192
            Dim segundos As Double = Math.Max(0.001, (Now - inicio).TotalSeconds)
            Mensagem(&HAB, 4035, 0, "Processed " & paginas & " pages for database '" & sBase & "', file '" & sBase & "' on file 1.")
            Mensagem(&HAB, 3014, 0, String.Format(Globalization.CultureInfo.InvariantCulture, "BACKUP DATABASE successfully processed {0} pages in {1:0.000} seconds ({2:0.000} MB/sec).", paginas, segundos, paginas * 8192 / 1048576 / segundos))
        End Sub
    End Class
End Class
