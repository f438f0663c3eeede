' Stand-in for the Azure File service (no emulator serves Files): a small HTTP server on a loopback
' port that keeps shares, directories and files in a folder, for the program's Azure uploads.
'   mono AzureFiles.exe <port> <folder>
' The program reaches it through its account key setting: "<key>;FileEndpoint=http://127.0.0.1:<port>/<account>".
' It answers create share, create directory, create file, put range and their existence checks.
Public Class AzureFiles
    Private Shared m_Pasta As String

    Public Shared Sub Main(args() As String)
        m_Pasta = Path.GetFullPath(args(1))
        Dim l As New HttpListener()
        l.Prefixes.Add("http://127.0.0.1:" & args(0) & "/")
        l.Start()
        Console.WriteLine("AzureFiles on 127.0.0.1:" & args(0) & ", data in " & m_Pasta)
        Do
            Dim c As HttpListenerContext = l.GetContext()
            Try
                Responder(c.Request, c.Response)
            Catch ex As Exception
                Erro(c.Response, 500, "InternalError")
            End Try
            c.Response.Close()
        Loop
    End Sub

    Private Shared Sub Erro(r As HttpListenerResponse, nEstado As Integer, sCodigo As String)
        r.StatusCode = nEstado
        r.Headers("x-ms-error-code") = sCodigo
        Dim b As Byte() = Text.Encoding.UTF8.GetBytes("<?xml version=""1.0"" encoding=""utf-8""?><Error><Code>" & sCodigo & "</Code><Message>" & sCodigo & "</Message></Error>")
        r.ContentType = "application/xml"
        r.OutputStream.Write(b, 0, b.Length)
    End Sub

    ''' <summary>
    ''' No request is authenticated here: the Authorization header is never checked, while the Azure
    ''' File service refuses unsigned or wrongly signed requests with 403.
    ''' </summary>
    Private Shared Sub Responder(q As HttpListenerRequest, r As HttpListenerResponse)
        Dim sLocal As String = Path.Combine(m_Pasta, Uri.UnescapeDataString(q.Url.AbsolutePath).Trim("/"c))
        Dim sTipo As String = q.QueryString("restype")
        Dim sComp As String = q.QueryString("comp")
        r.Headers("x-ms-request-id") = Guid.NewGuid().ToString()
        r.Headers("x-ms-version") = q.Headers("x-ms-version")
        r.Headers("ETag") = """0x" & Now.Ticks.ToString("X") & """"
        r.Headers("Last-Modified") = Date.UtcNow.ToString("R")
        Select Case q.HttpMethod
            Case "PUT"
                If sTipo = "share" Or sTipo = "directory" Then
                    If Directory.Exists(sLocal) Then
                        Erro(r, 409, If(sTipo = "share", "ShareAlreadyExists", "ResourceAlreadyExists"))
                    ElseIf sTipo = "directory" And Not Directory.Exists(Path.GetDirectoryName(sLocal)) Then
                        Erro(r, 404, "ParentNotFound")
                    Else
                        Directory.CreateDirectory(sLocal)
                        r.StatusCode = 201
                    End If
                ElseIf sComp = "range" Then
                    Dim m = Text.RegularExpressions.Regex.Match(If(q.Headers("x-ms-range"), q.Headers("Range")), "bytes=(\d+)-(\d+)")
                    Dim inicio As Long = CLng(m.Groups(1).Value), n As Long = CLng(m.Groups(2).Value) - inicio + 1
                    Using f As New FileStream(sLocal, FileMode.Open, FileAccess.Write)
                        f.Position = inicio
                        If q.Headers("x-ms-write") = "clear" Then
                            f.Write(New Byte(CInt(n) - 1) {}, 0, CInt(n))
                        Else
                            q.InputStream.CopyTo(f)
                        End If
                    End Using
                    r.StatusCode = 201
                ElseIf sComp = "properties" Or sComp = "metadata" Then
                    ' Set properties and set metadata change nothing here, so a new length sent
                    ' this way does not resize the file as the Azure File service would.
                    r.StatusCode = 200
                ElseIf String.Equals(q.Headers("x-ms-type"), "file", StringComparison.OrdinalIgnoreCase) Then
                    If Not Directory.Exists(Path.GetDirectoryName(sLocal)) Then
                        Erro(r, 404, "ParentNotFound")
                    Else
                        Using f As New FileStream(sLocal, FileMode.Create)
                            f.SetLength(CLng(q.Headers("x-ms-content-length")))
                        End Using
                        r.StatusCode = 201
                    End If
                Else
                    Erro(r, 400, "UnsupportedHttpVerb")
                End If
            Case "HEAD", "GET"
                If sTipo = "share" Or sTipo = "directory" Then
                    If Directory.Exists(sLocal) Then r.StatusCode = 200 Else Erro(r, 404, If(sTipo = "share", "ShareNotFound", "ResourceNotFound"))
                ElseIf File.Exists(sLocal) Then
                    r.Headers("x-ms-type") = "File"
                    ' A GET always sends the whole file and ignores any Range header, where the
                    ' Azure File service returns only the requested bytes.
                    Dim b As Byte() = File.ReadAllBytes(sLocal)
                    r.Headers("x-ms-content-length") = b.Length.ToString()
                    r.ContentLength64 = b.Length
                    If q.HttpMethod = "GET" Then r.OutputStream.Write(b, 0, b.Length)
                Else
                    Erro(r, 404, "ResourceNotFound")
                End If
            Case Else
                Erro(r, 400, "UnsupportedHttpVerb")
        End Select
    End Sub
End Class
