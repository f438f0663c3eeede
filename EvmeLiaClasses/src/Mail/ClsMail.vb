' Builds and sends one e-mail through System.Net.Mail from settings held in the object's fields.
' Callers set the server, sender, subject and flags through the properties, fill the TO, CC, BCC
' and attachment lists with the Add methods, then call EnviarEmail. EnviarEmail takes the body
' from its argument or, if that is empty, from the file named by FileMSG. It returns False on
' failure and puts the error text in Mensagem, which is never used as the body. The lists persist
' across sends until ClearListaDestinosAnexos replaces them.
Namespace Mail
Public Class clsMail

    Private m_FileMSG As String
    Private m_Mensagem As String
    Private m_MsgIsHTML As Boolean
    Private m_SMTP_Envio As String
    Private m_SMTP_Validar As Boolean
    Private m_SMTP_User As String
    Private m_SMTP_NameUser As String
    Private m_SMTP_Senha As String
    Private m_Assunto As String
    Private m_emailTO As ArrayList
    Private m_emailCC As ArrayList
    Private m_emailBCC As ArrayList
    Private m_FileAttach As ArrayList
    Private m_EnableSSL As Boolean
    Private m_Port As Integer
    ''' <summary>
    ''' Sets the defaults: authentication on, HTML body, SSL off, and port 0, which keeps the
    ''' client's default port. SMTP_NameUser is not set here.
    ''' </summary>
    Sub New()

        MyBase.New()
        m_SMTP_Envio = ""
        m_SMTP_User = ""
        m_SMTP_Senha = ""
        m_SMTP_Validar = True
        m_Mensagem = ""
        m_FileMSG = ""
        m_Assunto = ""
        m_MsgIsHTML = True
        m_EnableSSL = False
        m_Port = 0
        ClearListaDestinosAnexos()

    End Sub

    ''' <summary>
    ''' Replaces the four lists with new empty ones, so recipients and attachments from an earlier
    ''' send are not reused. The constructor calls it so the Add methods never find a list unset.
    ''' </summary>
    Public Sub ClearListaDestinosAnexos()

        m_emailBCC = New ArrayList()
        m_emailTO = New ArrayList()
        m_emailCC = New ArrayList()
        m_FileAttach = New ArrayList()

    End Sub

    Public Property MsgIsHTML() As Boolean
        Get
            Return m_MsgIsHTML
        End Get
        Set(ByVal value As Boolean)
            m_MsgIsHTML = value
        End Set
    End Property

    Public Property SMTP_Envio() As String
        Get
            Return m_SMTP_Envio
        End Get
        Set(ByVal Value As String)
            m_SMTP_Envio = Value
        End Set
    End Property

    Public Property SMTP_User() As String
        Get
            Return m_SMTP_User
        End Get
        Set(ByVal Value As String)
            m_SMTP_User = Value
        End Set
    End Property

    Public Property SMTP_NameUser() As String
        Get
            Return m_SMTP_NameUser
        End Get
        Set(ByVal Value As String)
            m_SMTP_NameUser = Value
        End Set
    End Property

    Public Property SMTP_Senha() As String
        Get
            Return m_SMTP_Senha
        End Get
        Set(ByVal Value As String)
            m_SMTP_Senha = Value
        End Set
    End Property

    Public Property SMTP_Validar() As Boolean
        Get
            Return m_SMTP_Validar
        End Get
        Set(ByVal Value As Boolean)
            m_SMTP_Validar = Value
        End Set
    End Property

    Public Property Assunto() As String
        Get
            Return m_Assunto
        End Get
        Set(ByVal Value As String)
            m_Assunto = Value
        End Set
    End Property

    Public Property Mensagem() As String
        Get
            Return m_Mensagem
        End Get
        Set(ByVal Value As String)
            m_Mensagem = Value
        End Set
    End Property

    Public Property FileMSG() As String
        Get
            Return m_FileMSG
        End Get
        Set(ByVal Value As String)
            m_FileMSG = Value
        End Set
    End Property

    Public Property UsarSSL() As Boolean
        Get
            Return m_EnableSSL
        End Get
        Set(ByVal Value As Boolean)
            m_EnableSSL = Value
        End Set
    End Property

    Public Property Porta() As Integer
        Get
            Return m_Port
        End Get
        Set(ByVal Value As Integer)
            m_Port = Value
        End Set
    End Property

    ''' <summary>
    ''' Stores the path only; the file is opened when EnviarEmail builds the attachments.
    ''' </summary>
    Public Function AddFileAttach(ByVal File As String) As Boolean
        m_FileAttach.Add(File)
        Return (True)
    End Function

    ''' <summary>
    ''' sEmail is passed by value, so SeparaEmail consumes a local copy and the caller's string is
    ''' unchanged. The loop always adds at least one entry, even for an empty input.
    ''' </summary>
    Public Function AddTO(ByVal sEmail As String) As Boolean
        Dim sItem As String = ""
        Dim MaisItens As Boolean = False

        Do
            MaisItens = SeparaEmail(sItem, sEmail)
            m_emailTO.Add(sItem)

        Loop Until (MaisItens = False)

        Return True

    End Function

    Public Function AddCC(ByVal sEmail As String) As Boolean
        Dim sItem As String = ""
        Dim MaisItens As Boolean

        Do
            MaisItens = SeparaEmail(sItem, sEmail)
            m_emailCC.Add(sItem)
        Loop Until (MaisItens = False)

        Return True

    End Function

    Public Function AddBCC(ByVal sEmail As String) As Boolean
        Dim sItem As String = ""
        Dim MaisItens As Boolean

        Do
            MaisItens = SeparaEmail(sItem, sEmail)
            m_emailBCC.Add(sItem)
        Loop Until (MaisItens = False)

        Return True
    End Function

    ''' <summary>
    ''' Splits off the text before the first ";" into sEmail and leaves the rest in sLista. It
    ''' returns True while more text may follow. For example, "a@x;b@y" gives "a@x" and leaves "b@y"
    ''' (True), and the next call gives "b@y" and leaves "" (False). A trailing ";" makes the last
    ''' entry an empty string. Because p = 0 counts as "no separator", ";a@x" is returned whole as
    ''' one entry.
    ''' </summary>
    Public Function SeparaEmail(ByRef sEmail As String, ByRef sLista As String) As Boolean
        Dim MaisEmails As Boolean = True
        Dim p As Integer

        p = sLista.IndexOf(";")
        If p <= 0 Then
            sEmail = sLista
            sLista = ""
            MaisEmails = False
        Else
            sEmail = sLista.Substring(0, p)
            sLista = sLista.Substring(p + 1)
        End If

        Return MaisEmails
    End Function

    ''' <summary>
    ''' A non-empty MyMsgHTML takes priority over FileMSG. If both are empty, an empty body is sent.
    ''' </summary>
    Public Function EnviarEmail(ByVal MyMsgHTML As String) As Boolean
        Dim bOk As Boolean = False
        Dim AuxStr As String = ""

        Dim MyMsgFile As String
        Dim MyMsg As String
        Dim MyMsgAux As String
        Dim sMyPath As String

        sMyPath = FileMSG

        ' Recupera informacao do ficheiro ou da string
        MyMsgFile = ""
        MyMsg = MyMsgHTML
        If (MyMsgHTML.Length <> 0) Then
            ' Replace para enter antes de <br>
            MyMsgAux = MyMsg
            ' CRLF is folded to LF first, so each pair becomes one <BR> and not two. Then a lone
            ' CR becomes LF, and every LF becomes <BR>. For example, "a" CRLF "b" CR "c" becomes
            ' "a<BR>b<BR>c". This happens whatever MsgIsHTML says.
            MyMsgAux = MyMsgAux.Replace(Chr(13) + Chr(10), Chr(10))
            MyMsgAux = MyMsgAux.Replace(Chr(13), Chr(10))
            MyMsgAux = MyMsgAux.Replace(Chr(10), "<BR>")
            MyMsgFile = MyMsgAux
            bOk = True
        Else

            ' A blank path is not an error; the mail goes out with no body.
            If (sMyPath.Trim().Length = 0) Then
                bOk = True
                MyMsgFile = ""
            Else
                Try
                    Dim f As New System.IO.FileStream(sMyPath, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
                    ' Reads with the system's default ANSI code page, not UTF-8.
                    Dim sr As New System.IO.StreamReader(f, System.Text.Encoding.Default)
                    sr.BaseStream.Seek(0, IO.SeekOrigin.Begin)

                    Do While sr.Peek() > -1
                        AuxStr = sr.ReadLine()
                        ' Each line, including the last, gets a separator appended: <br> for an
                        ' HTML body, or CRLF for plain text.
                        MyMsgFile = MyMsgFile & AuxStr & IIf(MsgIsHTML, "<br>", vbCrLf)
                    Loop

                    ' terminar leitura
                    f.Close()
                    bOk = True

                Catch e As System.IO.IOException
                    ' Only IOException is caught here. The error text goes to Mensagem and no mail
                    ' is sent.
                    Mensagem = "ERRO na abertura de " & sMyPath & " > " & e.Message
                    bOk = False
                End Try
            End If

        End If

        ' envia MAIL
        If (bOk) Then
            Try
                Dim SmtpMail As New System.Net.Mail.SmtpClient(SMTP_Envio)
                ' SMTP_User is both the sender address and the login name used for the credentials
                ' below. SMTP_NameUser is the display name.
                Dim msgFrom As New System.Net.Mail.MailAddress(SMTP_User, SMTP_NameUser)
                Dim msg As System.Net.Mail.MailMessage = Nothing
                Dim i As Integer
                Dim e_mail As Exception

                msg = New System.Net.Mail.MailMessage()
                msg.From = msgFrom

                For i = 0 To m_emailTO.Count - 1
                    Try
                        ' A TO address that MailMessage rejects is skipped and the send goes on. A
                        ' failed CC or BCC address instead drops to the outer handlers and aborts
                        ' the send.
                        msg.To.Add(m_emailTO(i))
                    Catch ex As Exception
                        e_mail = ex
                    End Try
                Next
                For i = 0 To m_emailCC.Count - 1
                    msg.CC.Add(m_emailCC(i))
                Next
                For i = 0 To m_emailBCC.Count - 1
                    msg.Bcc.Add(m_emailBCC(i))
                Next

                Try
                    msg.Subject = Assunto
                    msg.IsBodyHtml = MsgIsHTML
                    msg.Body = MyMsgFile
                    ' bOk is reset here. After this point only the attachment step or Send can
                    ' turn it False.
                    bOk = True

                Catch ex As Exception
                    m_Mensagem = "Construir Mensagem:" + ex.Message
                    bOk = False
                End Try

                ' Ficheiros attachment-> adicionar
                Try
                    Dim i_ficheiro As Integer
                    ' The loop stops at the first file that cannot be attached. That failure
                    ' blocks the send.
                    For i_ficheiro = 0 To m_FileAttach.Count - 1 Step 1
                        Dim attFile As System.Net.Mail.Attachment = New System.Net.Mail.Attachment(m_FileAttach(i_ficheiro))
                        msg.Attachments.Add(attFile)
                    Next


                Catch ex As Exception
                    Mensagem = "Anexar Ficheiro:" + ex.Message
                    bOk = False

                End Try

                If (bOk) Then
                    Try
                        bOk = True
                        With SmtpMail

                            ' Credentials are only set when SMTP_Validar is True; otherwise the
                            ' client sends with no credentials.
                            If m_SMTP_Validar Then .Credentials = New Net.NetworkCredential(m_SMTP_User, SMTP_Senha)

                            .DeliveryMethod = Net.Mail.SmtpDeliveryMethod.Network

                            .EnableSsl = UsarSSL
                            ' Port is only overridden for positive values, so 0 keeps the
                            ' SmtpClient default.
                            If (Porta > 0) Then
                                .Port = Porta
                            End If

                            ' Exceptions from Send, including recipient failures, are caught by
                            ' the inner handler just below. The outer typed handlers therefore
                            ' only see failures from creating the client or sender address, or
                            ' from adding CC and BCC entries.
                            .Send(msg)
                        End With

                    Catch ex As Exception
                        m_Mensagem = "SEND EMAIL:" + ex.Message
                        bOk = False
                    End Try
                End If
                ' The message, with its attached files, and the connection are released.
                msg.Dispose()
                SmtpMail.Dispose()

            Catch ex As Net.Mail.SmtpFailedRecipientsException
                m_Mensagem = "ERRO nos Receptores:" + ex.Message
                bOk = False
            Catch ex As Net.Mail.SmtpFailedRecipientException
                m_Mensagem = "ERRO no Receptor:" + ex.Message
                bOk = False
            Catch ex As Net.Mail.SmtpException
                m_Mensagem = "ERRO SMTP:" + ex.Message
                bOk = False
            Catch ex As Exception
                m_Mensagem = "ERRO GERAL EMAIL:" + ex.Message
                bOk = False
            End Try
        End If

        ' True only when the body was obtained, the attachments were added and Send finished
        ' without an exception.
        Return bOk
    End Function

End Class

End Namespace
