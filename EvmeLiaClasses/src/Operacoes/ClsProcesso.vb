' Runs one backup-and-copy job described by a ClsConfigCopy and builds a text report of it in
' m_MsgGlobal. Executa runs the T-SQL backup, the ZIP and the file copy in order, and each enabled
' one appends a titled section to the report and raises OnExecuta. If none of them failed, at most
' one remote target is used, picked in the order S3, Azure, FTP. S3 and Azure are asynchronous:
' the run goes on in handlers wired to the sender's stop events, and the S3 stages chain send,
' optional clean, then size calculation. Each branch taken after the local steps ends in
' DoLimparEnvioEmailStop, which may clean folders, may email the report, closes the report and
' raises OnStop.
Imports EvmeLia.Classes.Geral
Imports Microsoft.WindowsAzure
Imports Ionic.Zip

Namespace Operacoes
Public Class ClsProcesso
Private m_Counter As Integer
    Private m_Mensagem As String
    Private m_MsgGlobal As String
    Private oSettings As ClsConfigCopy
''' <summary>
''' Kept as fields so the stop handlers can read Errograve and Mensagem from the sender that raised
''' the event; m_ObjS3 gets a new instance for every S3 stage, so a handler reads the object of its
''' own stage.
''' </summary>
Private m_ObjAzure As ClsSendAzure
    Private m_ObjS3 As ClsSendRepositorioS3
    ' The error of the S3 stages so far, carried from each stage to the handler of the next.
    Private m_bErroS3 As Boolean
    Private m_NumBackupsEfetuados As Integer
    Private m_NumFicheirosNoZip As Integer
    Private m_NumFicheirosNoCpy As Integer
    Private m_NumFilesSendS3 As Integer
    Private m_NumFilesDelS3 As Integer
    Private m_NumFilesDelDisco As Integer
    Private m_ErroGrave As Boolean

    Event OnStop(ByVal bErro As Boolean, ByVal bForcado As Boolean, ByVal sMensagem As String)
    Event OnExecuta(ByVal sName As String, ByVal sMensagem As String, ByVal bErro As Boolean, ByVal bGrave As Boolean)

    Public Property Errograve() As Boolean
        Get
            Return m_ErroGrave
        End Get
        Set(ByVal Value As Boolean)
            m_ErroGrave = Value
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
    Public Property MsgGlobal() As String
        Get
            Return m_MsgGlobal
        End Get
        Set(ByVal Value As String)
            m_MsgGlobal = Value
        End Set
    End Property

    ''' <summary>
    ''' Every step object and remote sender built later gets this same configuration.
    ''' </summary>
    Public Sub New(ByVal oCfg As ClsConfigCopy)
        oSettings = oCfg
        m_Mensagem = ""
        m_MsgGlobal = ""
        m_ErroGrave = False
    End Sub


    ''' <summary>
    ''' Each step has its own Try. An exception in a step counts as that step's error and raises
    ''' OnStop(True, True), but the run still moves on to the next step, so listeners can receive
    ''' OnStop more than once per run.
    ''' </summary>
    Public Sub Executa()
        ' bErro only grows through Or, so once a step fails the run stays failed; bGrave is
        ' overwritten by each step, so it holds only the most recent step's value.
        Dim bErro As Boolean = False
        Dim bGrave As Boolean = False

        Dim sName As String = ""
        Dim sMensagem As String = ""

        ' sStep names the stage for messages raised from the Catch blocks, while sName is the
        ' section title used in the report.
        Dim sStep As String = "BEGIN"

        m_NumBackupsEfetuados = 0
        m_NumFicheirosNoCpy = 0
        m_NumFicheirosNoZip = 0
        m_NumFilesDelDisco = 0
        m_NumFilesDelS3 = 0
        m_NumFilesSendS3 = 0

        sName = "BEGIN"
        m_MsgGlobal = ""
        Try

            m_MsgGlobal = "*** SERVIÇO DE BACKUPS E/OU COPIAS ***"
            m_MsgGlobal += vbCrLf & " " & Now.ToString
            m_MsgGlobal += vbCrLf & "--------------------------------------------------------"

            Try
                sStep = "BACKUP"
                If oSettings.TemBDS Then
                    sName = "[BACKUP T-SQL]"
                    Dim oBk As New ClsSyveRen(oSettings)
                    ' DoBackup returns True on success, so Not turns it into an error flag; if the
                    ' backup fails, a later successful ZIP cannot reset bErro to False.
                    bErro = bErro Or Not (oBk.DoBackup())
                    bGrave = oBk.Errograve
                    sMensagem = oBk.Mensagem
                    oBk = Nothing
                    RaiseEvent OnExecuta(sName, sMensagem, bErro, bGrave)
                    ' The header is written before any step runs, so the report is never empty
                    ' here and the IIf always adds a line break before the section title.
                    m_MsgGlobal = m_MsgGlobal & IIf(m_MsgGlobal.Length > 0, vbCrLf, "") & sName & vbCrLf & sMensagem
                End If
            Catch ex As Exception
                bErro = True
                RaiseEvent OnExecuta(sStep & " / " & sName & "(ERRO)", ex.Message, True, True)
                RaiseEvent OnStop(True, True, ex.Message)
            End Try

            Try
                sStep = "ZIP"
                If oSettings.TemZIP Then
                    sName = "[CRIAR ZIP]"
                    Dim oZip As New ClsZipFile(oSettings)
                    bErro = bErro Or Not (oZip.CriarZIP())
                    bGrave = oZip.Errograve
                    sMensagem = oZip.Mensagem
                    oZip = Nothing
                    RaiseEvent OnExecuta(sName, sMensagem, bErro, bGrave)
                    m_MsgGlobal = m_MsgGlobal & IIf(m_MsgGlobal.Length > 0, vbCrLf, "") & sName & vbCrLf & sMensagem
                End If
            Catch ex As Exception
                bErro = True
                ' Unlike the backup Catch, the ZIP and COPY Catch blocks put the exception's
                ' HResult before its message.
                RaiseEvent OnExecuta(sStep & " / " & sName & "(ERRO)", ex.HResult.ToString & "_" & ex.Message, True, True)
                RaiseEvent OnStop(True, True, ex.Message)
            End Try

            Try
                sStep = "COPY"
                If oSettings.TemCopy Then
                    sName = "[COPIAR FICHEIROS]"
                    Dim oCpy As New clsCopyFiles(oSettings)
                    bErro = bErro Or Not (oCpy.DoCopyFiles())
                    bGrave = oCpy.Errograve
                    sMensagem = oCpy.Mensagem
                    oCpy = Nothing
                    RaiseEvent OnExecuta(sName, sMensagem, bErro, bGrave)
                    m_MsgGlobal = m_MsgGlobal & IIf(m_MsgGlobal.Length > 0, vbCrLf, "") & sName & vbCrLf & sMensagem
                End If
            Catch ex As Exception
                bErro = True
                RaiseEvent OnExecuta(sStep & " / " & sName & "(ERRO)", ex.HResult.ToString & "_" & ex.Message, True, True)
                RaiseEvent OnStop(True, True, ex.Message)
            End Try

            sStep = "ENVIAR"
            ' Any failure in the local steps skips every remote send, and because bErro is True,
            ' DoLimparEnvioEmailStop also skips the folder cleanup.
            If bErro Then
                DoLimparEnvioEmailStop(bErro) 'limpeza e envio de mails
            Else
                ' S3 and Azure return right after starting the send, so Executa can end before the
                ' run finishes and the closing call comes from their handlers; FTP blocks, so its
                ' closing call follows it directly.
                If oSettings.TemRepS3 Then
                    'Enviar para REP S3 e chama a DoLimparEnvioEmailStop(bErro) do Env
                    DoEnvioRepS3Stop(bErro)
                Else
                    If oSettings.TemAZURE Then
                        DoEnvioAzureStop(bErro)
                    Else
                        If oSettings.TemFTP Then
                            ' bErro is passed ByRef, so an FTP failure changes the value that the
                            ' cleanup and email decision sees next.
                            DoEnvioPorFTP(bErro)
                            DoLimparEnvioEmailStop(bErro) 'limpeza e envio de mails
                        Else
                            DoLimparEnvioEmailStop(bErro) 'limpeza e envio de mails
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            RaiseEvent OnExecuta(sStep & " / " & sName & "(ERRO)", ex.Message, True, True)
            RaiseEvent OnStop(True, True, ex.Message)
        End Try
    End Sub

    Private Sub DoLimparEnvioEmailStop(ByVal bErro As Boolean)
        Dim bGrave As Boolean
        Dim sName As String
        Dim sMensagem As String
        Dim oCpy As clsCopyFiles

        bGrave = False
        sName = ""
        sMensagem = ""
        ' Deleting folders only happens when every earlier stage reported success.
        If Not (bErro) Then
            If oSettings.TemLimpeza Then
                sName = "[ELIMINAR FICHEIROS]"
                oCpy = New clsCopyFiles(oSettings)
                bErro = bErro Or Not (oCpy.DoLimpezaPastas())
                bGrave = oCpy.Errograve
                sMensagem = oCpy.Mensagem
                oCpy = Nothing
                RaiseEvent OnExecuta(sName, sMensagem, bErro, bGrave)
                m_MsgGlobal = m_MsgGlobal & IIf(m_MsgGlobal.Length > 0, vbCrLf, "") & sName & vbCrLf & sMensagem
            End If
        End If

        With oSettings
            ' An email is sent when EmailUse is on and either neither filter flag is set, or the
            ' run failed with EmailOnlyIfError, or it succeeded with EmailOnlyIfOK. Example:
            ' EmailOnlyIfError True, EmailOnlyIfOK False and bErro False makes all three terms
            ' False, so no email is sent. With both flags True, an email is sent whatever the
            ' outcome.
            If (.EmailUse) AndAlso ((Not (.EmailOnlyIfError) And Not (.EmailOnlyIfOK)) Or (bErro And .EmailOnlyIfError) Or (Not (bErro) And .EmailOnlyIfOK)) Then
                sName = "[ENVIAR EMAIL]"
                ' bErro is replaced rather than combined here, so the OnExecuta raised next
                ' reports only whether the email went out; bGrave still holds the cleanup step's
                ' value.
                bErro = Not (EnviarEmail(m_MsgGlobal, bErro))
                sMensagem = m_Mensagem
                RaiseEvent OnExecuta(sName, sMensagem, bErro, bGrave)
                m_MsgGlobal = m_MsgGlobal & IIf(m_MsgGlobal.Length > 0, vbCrLf, "") & sName & vbCrLf & sMensagem
            End If
        End With
        m_MsgGlobal += vbCrLf & "--------------------------------------------------------"
        m_MsgGlobal += vbCrLf & " " & Now.ToString
        ' The full report overwrites the email status in m_Mensagem, so Mensagem read after OnStop
        ' returns the whole report.
        m_Mensagem = m_MsgGlobal
        ' Raised with False flags even when steps failed; failures reach listeners only through
        ' the OnExecuta events raised before this.
        RaiseEvent OnStop(False, False, "")
    End Sub


#Region "REP S3"
    Private Sub DoEnvioRepS3Stop(ByVal bErro As Boolean)
        Dim sName As String
        ' The sender's stop event carries only the outcome of its own stage, so the error so far
        ' is saved here for the handler to combine.
        m_bErroS3 = bErro

        m_ObjS3 = New ClsSendRepositorioS3(oSettings)
        ' Each stage subscribes on a fresh instance, so handlers do not pile up on one object
        ' across stages.
        AddHandler m_ObjS3.OnStop, AddressOf OnStopSendRepS3

        sName = "[BEGIN ENVIAR S3]"
        RaiseEvent OnExecuta(sName, "Começou a copiar para repositório S3", False, False)

        ' Starts the send; the rest of this run continues in OnStopSendRepS3 when the sender
        ' raises OnStop.
        m_ObjS3.DoSendFilesS3()
    End Sub
    Private Sub OnStopSendRepS3(ByVal bErro As Boolean, ByVal sMsg As String)
        Dim bGrave As Boolean
        Dim sName As String
        Dim sMensagem As String
        ' S3 is only reached when the local steps succeeded, so the saved flag starts as False; if
        ' the sender reports True, the result is True, and it is carried into the clean and size
        ' stages.
        bErro = bErro Or m_bErroS3

        bGrave = False
        sName = ""
        sMensagem = ""

        With m_ObjS3
            sName = "[FIM ENVIAR S3]"
            bGrave = .Errograve
            sMensagem = .Mensagem
            RaiseEvent OnExecuta(sName, sMensagem, bErro, bGrave)
            m_MsgGlobal = m_MsgGlobal & IIf(m_MsgGlobal.Length > 0, vbCrLf, "") & sName & vbCrLf & sMensagem
        End With

        ' A grave send error goes straight to the finish. Otherwise, when S3Deldays is greater
        ' than zero the repository is cleaned first and the size is computed after that; zero or
        ' less goes straight to the size calculation.
        If Not (bGrave) Then
            If oSettings.S3Deldays > 0 Then
                DoCleanRepS3Stop(bErro)
            Else
                DoCalcularSizeS3(bErro)
            End If
        Else
            DoLimparEnvioEmailStop(bErro)
        End If


    End Sub

    Private Sub DoCalcularSizeS3(ByVal bErro As Boolean)
        Dim sName As String
        m_bErroS3 = bErro

        m_ObjS3 = New ClsSendRepositorioS3(oSettings)
        ' This stage listens to OnGetFolderSizeStop rather than OnStop, and it is the last S3
        ' stage before the finish.
        AddHandler m_ObjS3.OnGetFolderSizeStop, AddressOf OnStopCalcSizeS3

        sName = "[BEGIN CALCULÇO USO NO S3]"
        RaiseEvent OnExecuta(sName, "Começou a calcular o espaço usado pelo S3", False, False)

        m_ObjS3.DoSizeFilesS3()
    End Sub
    Private Sub OnStopCalcSizeS3(ByVal bErro As Boolean, ByVal sMsg As String)
        Dim bGrave As Boolean
        Dim sName As String
        Dim sMensagem As String
        bErro = bErro Or m_bErroS3

        bGrave = False
        sName = ""
        sMensagem = ""

        With m_ObjS3
            sName = "[FIM CALCULO USO S3]"
            bGrave = .Errograve
            sMensagem = .Mensagem
            RaiseEvent OnExecuta(sName, sMensagem, bErro, bGrave)
            m_MsgGlobal = m_MsgGlobal & IIf(m_MsgGlobal.Length > 0, vbCrLf, "") & sName & vbCrLf & sMensagem
        End With

        ' Reached whether or not the size calculation was grave.
        DoLimparEnvioEmailStop(bErro)

    End Sub

    Private Sub DoCleanRepS3Stop(ByVal bErro As Boolean)
        Dim sName As String
        m_bErroS3 = bErro

        m_ObjS3 = New ClsSendRepositorioS3(oSettings)
        ' Cleanup completion arrives through OnDeleteStop.
        AddHandler m_ObjS3.OnDeleteStop, AddressOf OnStopCleanRepS3

        sName = "[BEGIN CLEAN S3]"
        RaiseEvent OnExecuta(sName, "Começou a limpar repositório S3", False, False)

        m_ObjS3.DoCleanFilesS3()
    End Sub
    Private Sub OnStopCleanRepS3(ByVal bErro As Boolean, ByVal sMsg As String)
        Dim bGrave As Boolean
        Dim sName As String
        Dim sMensagem As String
        bErro = bErro Or m_bErroS3

        bGrave = False
        sName = ""
        sMensagem = ""

        With m_ObjS3
            sName = "[FIM CLEAN S3]"
            bGrave = .Errograve
            sMensagem = .Mensagem
            RaiseEvent OnExecuta(sName, sMensagem, bErro, bGrave)
            m_MsgGlobal = m_MsgGlobal & IIf(m_MsgGlobal.Length > 0, vbCrLf, "") & sName & vbCrLf & sMensagem
        End With

        ' The size calculation always follows the clean, even when the clean reported a grave
        ' error.
        DoCalcularSizeS3(bErro)

    End Sub
#End Region

#Region "AZURE"
    ''' <summary>
    ''' No error flag is saved for Azure; this path is only taken when bErro is False, so the
    ''' handler relies on the sender's flag alone.
    ''' </summary>
    Private Sub DoEnvioAzureStop(ByVal bErro As Boolean)
        Dim sName As String

        m_ObjAzure = New ClsSendAzure(oSettings)
        AddHandler m_ObjAzure.OnStop, AddressOf OnStopSendAzure

        sName = "[BEGIN AZURE]"
        RaiseEvent OnExecuta(sName, "Começou a copia para AZURE", False, False)

        m_ObjAzure.DoSendAzure()
    End Sub
    Private Sub OnStopSendAzure(ByVal bErro As Boolean, ByVal sMsg As String)
        Dim bGrave As Boolean
        Dim sName As String
        Dim sMensagem As String

        bGrave = False
        sName = ""
        sMensagem = ""

        With m_ObjAzure
            sName = "[ENVIAR AZURE]"
            bGrave = .Errograve
            sMensagem = .Mensagem
            RaiseEvent OnExecuta(sName, sMensagem, bErro, bGrave)
            m_MsgGlobal = m_MsgGlobal & IIf(m_MsgGlobal.Length > 0, vbCrLf, "") & sName & vbCrLf & sMensagem
        End With

        ' The Azure flag passed here decides whether folder cleanup runs and which email filter
        ' applies.
        DoLimparEnvioEmailStop(bErro)

    End Sub
#End Region

    ''' <summary>
    ''' Synchronous: the upload finishes before this returns, and its section is appended straight
    ''' away.
    ''' </summary>
    Private Sub DoEnvioPorFTP(ByRef bErro As Boolean)
        Dim bGrave As Boolean
        Dim sName As String
        Dim sMensagem As String
        Dim oFTP As ClsUseFTP

        bGrave = False
        sName = ""
        sMensagem = ""
        sName = "[USAR FTP]"

        oFTP = New ClsUseFTP(oSettings)
        bErro = bErro Or Not (oFTP.DoEnvioFicheirosFTP())
        bGrave = oFTP.Errograve
        sMensagem = oFTP.Mensagem
        oFTP = Nothing
        RaiseEvent OnExecuta(sName, sMensagem, bErro, bGrave)
        m_MsgGlobal = m_MsgGlobal & IIf(m_MsgGlobal.Length > 0, vbCrLf, "") & sName & vbCrLf & sMensagem

    End Sub

    ''' <summary>
    ''' Sends an HTML email to the configured recipient, puts "Erro(s)" in the subject when bErro is
    ''' set, stores a status text in m_Mensagem, and returns the clsMail result.
    ''' </summary>
    Private Function EnviarEmail(ByVal sMsg As String, ByVal bErro As Boolean) As Boolean
        Dim bResult As Boolean
        Dim oMail As New Classes.Mail.clsMail
        ' The footer is added to a local copy of the report, so m_MsgGlobal itself is not changed
        ' here; the caller adds its own footer afterwards.
        sMsg += vbCrLf & "--------------------------------------------------------"
        sMsg += vbCrLf & " " & Now.ToString
        ' The body is sent as HTML, so the CRLF line breaks are turned into <BR>, including those
        ' in the footer just added.
        sMsg = sMsg.Replace(vbCrLf, "<BR>")
        With oMail
            .AddTO(oSettings.EmailDestino)
            If (bErro) Then
                .Assunto = oSettings.Titulo & " - Erro(s)"
            Else
                .Assunto = oSettings.Titulo
            End If
            .SMTP_Envio = oSettings.EmailSMTP
            .SMTP_NameUser = oSettings.EmailConta
            .SMTP_User = oSettings.EmailLogin
            .SMTP_Senha = oSettings.EmailSenha
            .Porta = oSettings.EmailPort
            .UsarSSL = oSettings.EmailSSL
            .MsgIsHTML = True
            'enviar email
            bResult = .EnviarEmail(sMsg)
            If Not (bResult) Then
                m_Mensagem = "Falha ao tentar enviar email: " & .Mensagem
            Else
                m_Mensagem = "Envio de email p/ " & oSettings.EmailDestino & " efectuado com sucesso"
            End If
        End With
        Return bResult
    End Function
End Class
End Namespace
