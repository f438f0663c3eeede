Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' A small SMTP server on a loopback port for the tests: accepts every message and keeps its text.
''' </summary>
Public Class SmtpSink
    Implements IDisposable

    Private ReadOnly m_Listener As TcpListener
    ''' <summary>
    ''' One decoded message per DATA block, filled by the accept thread while the test reads it from
    ''' its own thread, hence the concurrent queue.
    ''' </summary>
    Public ReadOnly Mensagens As New Concurrent.ConcurrentQueue(Of String)

    Public Sub New(nPorta As Integer)
        m_Listener = New TcpListener(IPAddress.Loopback, nPorta)
        m_Listener.Start()
        ' A background thread does not keep the process alive if Dispose is never called.
        Dim t As New Threading.Thread(AddressOf Aceitar) With {.IsBackground = True}
        t.Start()
    End Sub

    ''' <summary>
    ''' With port 0 the system picks a free port, and this reads back the one actually bound.
    ''' </summary>
    Public ReadOnly Property Porta As Integer
        Get
            Return CType(m_Listener.LocalEndpoint, IPEndPoint).Port
        End Get
    End Property

    Private Sub Aceitar()
        Try
            Do
                ' Clients are served one at a time; a session ends on QUIT or when the client
                ' closes the stream.
                Using c As TcpClient = m_Listener.AcceptTcpClient(), s As NetworkStream = c.GetStream()
                    Dim r As New StreamReader(s), w As New StreamWriter(s) With {.AutoFlush = True, .NewLine = vbCrLf}
                    w.WriteLine("220 sink")
                    Do
                        Dim sLinha As String = r.ReadLine()
                        If sLinha Is Nothing Then Exit Do
                        Dim sCmd As String = sLinha.ToUpperInvariant()
                        If sCmd.StartsWith("DATA") Then
                            w.WriteLine("354 go")
                            Dim sb As New Text.StringBuilder
                            Do
                                sLinha = r.ReadLine()
                                ' Body lines are joined with LF, so the header/body gap becomes
                                ' two LFs for Descodificar.
                                If sLinha Is Nothing OrElse sLinha = "." Then Exit Do
                                sb.Append(sLinha & vbLf)
                            Loop
                            Mensagens.Enqueue(Descodificar(sb.ToString()))
                            w.WriteLine("250 ok")
                        ElseIf sCmd.StartsWith("QUIT") Then
                            w.WriteLine("221 bye")
                            Exit Do
                        Else
                            ' Any other command, such as HELO, MAIL or RCPT, gets 250 so the
                            ' client carries on.
                            w.WriteLine("250 ok")
                        End If
                    Loop
                End Using
            Loop
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Headers as sent, with a base64 body decoded.
    ''' </summary>
    Private Shared Function Descodificar(sMsg As String) As String
        Dim i As Integer = sMsg.IndexOf(vbLf & vbLf)
        If i < 0 OrElse Not sMsg.Substring(0, i).Contains("Content-Transfer-Encoding: base64") Then Return sMsg
        ' Index i + 2 keeps the headers and the blank line, and the rest is decoded as UTF-8 text.
        Return sMsg.Substring(0, i + 2) & Text.Encoding.UTF8.GetString(Convert.FromBase64String(sMsg.Substring(i + 2)))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        m_Listener.Stop()
    End Sub
End Class
