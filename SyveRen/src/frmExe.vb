' Runs one saved backup configuration as a chain of phases: SQL Server database backups, a ZIP
' archive, a file copy, one cloud transfer (FTP, Azure or an S3 repository, S3 being followed by
' old-file deletion and a size report), folder cleanup, then history and an optional email.
' iNextFase holds the phase. DecidirTarefas starts or skips it, and each asynchronous job reports
' back through a callback, event or worker completion that sets the next phase and enables
' TimerTarefa, whose tick calls DecidirTarefas again. Worker threads reach controls through
' Invoke. A cancel request raises isCanceling, which the phases check, and stops a running cloud
' job; the run then ends through CancelarOperacoes.
Imports System.IO
Imports System.Data.SqlClient
Imports EvmeLia.Classes
Imports Ionic.Zip

#Disable Warning BC42016 ' Conversão de "Double" para "Integer".
''' <summary>
''' Form that lists the configurations loaded into ClsMultiCfg, lets the user pick one and run it,
''' or, when built with bAuto True, runs the selected one (the first, as set in Load) by itself and
''' closes when done. Progress is shown on three bars: BarSteps counts phases, BarLista counts
''' databases, files or folders within the current phase, and BarItem shows the item being
''' processed.
''' </summary>
Public Class frmExe
    ''' <summary>
    ''' Geometry passed to the constructor and applied in frmExe_Load.
    ''' </summary>
    Private myTop As Integer
    Private myLeft As Integer
    Private myWidth As Integer
    Private myHeight As Integer
    Private eColorBack As Color
    Private eColorTextBack As Color
    ''' <summary>
    ''' Licence object from the caller; here only its FreewareVersion is read, when the
    ''' configurations are loaded.
    ''' </summary>
    Private oLicenca As Geral.clsReadLicenca
    Private WithEvents oSettings As Geral.ClsMultiCfg
    ''' <summary>
    ''' 1-based index into oSettings.CfgLinha of the configuration being shown or run: EcrListaCfg's
    ''' 0-based SelectedIndex plus one.
    ''' </summary>
    Private m_IndiceCfg As Integer
    Private CopySettings As Geral.ClsMultiCfg

    Private WithEvents oConn As SqlConnection   'Ligação ao servidor do SQL
    Private WithEvents oCmd As SqlCommand

    ' Flag que informa quando existe um Backup em execução
    Private isExecuting As Boolean
    ' Flag que indica se foi feito um pedido para cancelar o backup
    Private isCanceling As Boolean
    ' Flag que informa quando existe uma cópia de ficheiros para AZURE em execução
    Private isAzureON As Boolean
    ' Flag que informa quando existe uma cópia de ficheiros para repositório S3 em execução
    Private isRepS3ON As Boolean
    ' Flag que informa quando existe um limpeza de ficheiros no repositório S3 em execução
    Private isDelS3ON As Boolean
    ' Flag que informa quando existe um calculo de espaço dos ficheiros no repositório S3 em execução
    Private isSizeS3ON As Boolean

    ''' <summary>
    ''' Connection of the database backup in progress. ExecAsyncBackup replaces it for each
    ''' database, and HandleCallback or the error path closes it.
    ''' </summary>
    Private WithEvents connection As SqlConnection
    ''' <summary>
    ''' Handle returned by BeginExecuteReader for the current backup; the completion itself is
    ''' handled by HandleCallback.
    ''' </summary>
    Private myResult As IAsyncResult
    ''' <summary>
    ''' Number of phases MostraDadosConfiguracao expects the selected configuration to run. It
    ''' becomes BarSteps.Maximum, and each method that starts a phase adds one to BarSteps.Value.
    ''' </summary>
    Private nPassos As Integer                 'numero de passo a executar
    ''' <summary>
    ''' 1-based position in ListaBDALL of the next database to back up. HandleCallback advances it
    ''' after each BACKUP, whether it succeeded or not.
    ''' </summary>
    Private iNextBackup As Integer
    ''' <summary>
    ''' Phase DecidirTarefas runs next. Each phase's completion handler sets it before enabling
    ''' TimerTarefa.
    ''' </summary>
    Private iNextFase As enumTarefa
    ''' <summary>
    ''' First enabled phase as found by MostraDadosConfiguracao. DoBeginExecucao still starts at
    ''' enFazBackup and lets DecidirTarefas skip the phases that are turned off.
    ''' </summary>
    Private ibeginFase As enumTarefa

    Private WithEvents dzn As CDZipNET
    ''' <summary>
    ''' Name of the item last reported by dzn_ZipMinorStatus, so that each item is logged once
    ''' however many progress events it gets.
    ''' </summary>
    Private LastFileZip As String
    ''' <summary>
    ''' File list shared by the copy and FTP phases, filled on the UI thread before the worker or
    ''' the first upload starts; iTamanho holds the number of real entries. After ReDim
    ''' sListaFiles(0) the array has one empty slot, and each found file is stored at index iTamanho
    ''' before iTamanho grows. So with N ≥ 1 files the array length is N, but with none found it is
    ''' still 1.
    ''' </summary>
    Private sListaFiles(0) As String
    Private iTamanho As Integer
    ''' <summary>
    ''' Worker for the ZIP phase, created anew on each run with only a DoWork handler. The end of
    ''' that phase is signalled by the Saving_Completed progress event, not by RunWorkerCompleted.
    ''' </summary>
    Private _backgroundWorker1 As System.ComponentModel.BackgroundWorker
    Private _totalBytesAfterCompress As Long
    Private _totalBytesBeforeCompress As Long
    Private _nFilesCompleted As Integer
    ''' <summary>
    ''' Number of right shifts StepEntryProgress applies to byte counts so that the current entry
    ''' fits the Integer range of a ProgressBar.
    ''' </summary>
    Private _progress2MaxFactor As Integer
    ''' <summary>
    ''' Entries added before Save; used for BarLista.Maximum and for the "Ficheiro x of y" text.
    ''' </summary>
    Private _entriesToZip As Integer
    ''' <summary>
    ''' Entry name recorded by StepEntryProgress and logged by StepArchiveProgress once that entry
    ''' has been written.
    ''' </summary>
    Private _LastFileCompress As String
    ''' <summary>
    ''' Target archive path after SubstituirVarBakups. It is set on the UI thread in
    ''' ExecutarCriarZIP and read by the worker in DoSaveZipFile.
    ''' </summary>
    Private m_FicheiroZIP As String = ""

    ''' <summary>
    ''' 1-based number of the file being uploaded by FTP; the file itself is
    ''' sListaFiles(m_FileIndexFTP - 1).
    ''' </summary>
    Private m_FileIndexFTP As Integer

    ''' <summary>
    ''' Cloud transfer objects, created anew for each phase so that their events reach the handlers
    ''' at the end of this form. The isAzureON, isRepS3ON, isDelS3ON and isSizeS3ON flags tell
    ''' FormClosing which one to stop.
    ''' </summary>
    Private WithEvents MyAzure As Operacoes.ClsSendAzure
    Private WithEvents MyObjS3 As Operacoes.ClsSendRepositorioS3
    Private sListaDir(0) As String
    Private iLenDir As Integer
    ''' <summary>
    ''' True when the run was started without a user. The run then starts from TimerNow, shows no
    ''' dialogs at its end, and closes the form after writing the history and email.
    ''' </summary>
    Private bExeAuto As Boolean
    ''' <summary>
    ''' Set by a failed step. ExecAsyncBackup checks it before each database, and CancelarOperacoes
    ''' uses it to choose the "ended with errors" message.
    ''' </summary>
    Private bErroExecutar As Boolean
    Private m_hasp As Base.ClsHaspDisc

    ''' <summary>
    ''' Win32 CopyFileEx; Auto selects the Unicode entry point. bw_DoWork passes 0 for the data, the
    ''' cancel pointer and the flags, so COPY_FILE_FAIL_IF_EXISTS is not set and an existing
    ''' destination file is overwritten.
    ''' </summary>
    Private Declare Auto Function CopyFileEx Lib "kernel32.dll" (ByVal lpExistingFileName As String, ByVal lpNewFileName As String, ByVal lpProgressRoutine As CopyProgressRoutine, ByVal lpData As Integer, ByVal lpBool As Integer, ByVal dwCopyFlags As Integer) As Integer

    ''' <summary>
    ''' Only stores its arguments. The geometry is applied later in Load, and the settings object is
    ''' built with the machine ID from ClsHaspDisc before Load fills it through
    ''' CarregarConfiguracao.
    ''' </summary>
    Public Sub New(ByVal ObjLic As Geral.clsReadLicenca, ByVal pTop As Integer, ByVal pLeft As Integer,
                   ByVal pWidth As Integer, ByVal pHeight As Integer,
                   ByVal oBackColor As Color, ByVal oTextColor As Color,
                   bAuto As Boolean)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        myTop = pTop
        myLeft = pLeft
        myWidth = pWidth
        myHeight = pHeight
        m_hasp = New Base.ClsHaspDisc
        oSettings = New Geral.ClsMultiCfg(m_hasp.GetMachineID)
        oLicenca = ObjLic
        bExeAuto = bAuto
        bErroExecutar = False
    End Sub

    ''' <summary>
    ''' Sets up the form: places the hidden InfEmail box exactly over InfMsg, fills EcrListaCfg from
    ''' the loaded configurations and wires both BackgroundWorkers. Setting SelectedIndex to 0
    ''' raises EcrListaCfg_SelectedIndexChanged, which sets m_IndiceCfg to 1 and calls
    ''' MostraDadosConfiguracao. In automatic mode the run begins on the first TimerNow tick, after
    ''' Load has returned.
    ''' </summary>
    Private Sub frmExe_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim j, i As Integer

        HelpProvider1.HelpNamespace = My.Application.Info.DirectoryPath + "\" + Rotinas.UtilityFunctions.MyHelpFile

        Me.Left = myLeft
        Me.Top = myTop
        Me.Width = myWidth
        Me.Height = myHeight


        Me.WindowState = FormWindowState.Normal
        ' InfEmail collects the email body while staying invisible; only InfMsg is shown.
        With InfMsg
            InfEmail.Left = .Left
            InfEmail.Top = .Top
            InfEmail.Width = .Width
            InfEmail.Height = .Height
            InfEmail.Visible = False
            .Visible = True
        End With

        With BarSteps
            .Minimum = 0
            .Value = 0
            .Maximum = 0
        End With

        isExecuting = False

        isCanceling = False

        oSettings.CarregarConfiguracao(oLicenca.FreewareVersion, True)
        EcrListaCfg.Items.Clear()
        With oSettings
            j = .RowCount
            ' Configuration i is added at list position i - 1, the offset that
            ' EcrListaCfg_SelectedIndexChanged undoes.
            For i = 1 To j
                EcrListaCfg.Items.Add(.CfgLinha(i).Titulo)
            Next
            m_IndiceCfg = 1
            EcrListaCfg.SelectedIndex = 0

        End With

        ' The handlers are attached once per form, so each later RunWorkerAsync reuses them. bw
        ' serves the copy phase and BwClean the folder cleanup.
        With bw
            .WorkerSupportsCancellation = True
            .WorkerReportsProgress = True
        End With

        AddHandler bw.DoWork, AddressOf Me.bw_DoWork
        AddHandler bw.RunWorkerCompleted, AddressOf bw_RunWorkerCompleted


        With BwClean
            .WorkerSupportsCancellation = True
            .WorkerReportsProgress = True
        End With

        AddHandler BwClean.DoWork, AddressOf Me.bwClean_DoWork
        AddHandler BwClean.RunWorkerCompleted, AddressOf bwClean_RunWorkerCompleted

        If bExeAuto Then
            TimerNow.Enabled = True
        End If


    End Sub
    ''' <summary>
    ''' Lights the five phase icons for the selected configuration, shows its summary and counts its
    ''' phases into nPassos. The cloud icon stands for FTP, Azure or S3. S3 adds one extra step for
    ''' the size calculation, and another when S3Deldays &gt; 0. Example: databases + ZIP + S3 with
    ''' S3Deldays = 30 gives 1 + 1 + 1 + 1 + 1 = 5. That matches the five BarSteps increments of
    ''' backup, ZIP, S3 send, S3 delete and size.
    ''' </summary>
    Private Sub MostraDadosConfiguracao()
        Dim LinhaCfg As Geral.ClsConfigCopy
        nPassos = 0


        LinhaCfg = oSettings.CfgLinha(m_IndiceCfg)
        With LinhaCfg
            If .TemBDS() Then
                opPic1.BackgroundImage = onP1.BackgroundImage
                lblOP1.ForeColor = Color.Black
                nPassos += 1
                ibeginFase = enumTarefa.enFazBackup


            Else
                opPic1.BackgroundImage = offP1.BackgroundImage
                lblOP1.ForeColor = Color.LightGray
            End If
            If .TemZIP Then
                opPic2.BackgroundImage = onP2.BackgroundImage
                lblOP2.ForeColor = Color.Black
                nPassos += 1
                ' nPassos = 1 at this point means no earlier phase is enabled, so this is the
                ' first phase.
                If nPassos = 1 Then
                    ibeginFase = enumTarefa.enFazZIP
                End If
            Else
                opPic2.BackgroundImage = offP2.BackgroundImage
                lblOP2.ForeColor = Color.LightGray
            End If
            If .TemCopy Then
                opPic3.BackgroundImage = onP3.BackgroundImage
                lblOP3.ForeColor = Color.Black
                nPassos += 1
                If nPassos = 1 Then
                    ibeginFase = enumTarefa.enFazCopia
                End If
            Else
                opPic3.BackgroundImage = offP3.BackgroundImage
                lblOP3.ForeColor = Color.LightGray
            End If
            If .TemFTP Or .TemAZURE Or .TemRepS3 Then
                opPic4.BackgroundImage = onP4.BackgroundImage
                lblOp4.ForeColor = Color.Black
                nPassos += 1
                If nPassos = 1 Then
                    ibeginFase = enumTarefa.enFazEnvioNuven
                End If

                If .TemAZURE Then
                    lblOp4.Text = "Usar AZURE"
                End If
                ' When both Azure and S3 are on, the label ends as "Usar S3".
                If .TemRepS3 Then
                    lblOp4.Text = "Usar S3"
                    If LinhaCfg.S3Deldays > 0 Then
                        nPassos += 1
                    End If

                    nPassos += 1

                End If

            Else
                opPic4.BackgroundImage = offP4.BackgroundImage
                lblOp4.ForeColor = Color.LightGray

            End If


            If .TemLimpeza Then
                opPic5.BackgroundImage = onP5.BackgroundImage
                lblOP5.ForeColor = Color.Black
                nPassos += 1
                If nPassos = 1 Then
                    ibeginFase = enumTarefa.enFazLimpeza
                End If
            Else
                opPic5.BackgroundImage = offP5.BackgroundImage
                lblOP5.ForeColor = Color.LightGray
            End If

            ' The selection is reset after filling so that the box shows the start of the summary.
            InfMsg.Text = LinhaCfg.MostraConfiguracao()
            InfMsg.SelectionStart = 0
            InfMsg.SelectionLength = 0

            BarSteps.Maximum = nPassos
            BarLista.Value = 0
            BarItem.Value = 0

            InfoTarefa.Text = nPassos.ToString & " Tarefa(s) a executar..."
            InfoLista.Text = ""
            InfoItem.Text = ""
        End With

    End Sub
    Private Sub pExit_MouseHover(sender As Object, e As EventArgs) Handles pExit.MouseHover

        Dim org As PictureBox = CType(sender, PictureBox)
        org.BorderStyle = BorderStyle.FixedSingle

    End Sub
    Private Sub pExit_MouseLeave(sender As Object, e As EventArgs) Handles pExit.MouseLeave
        Dim org As PictureBox = CType(sender, PictureBox)
        org.BorderStyle = BorderStyle.None
    End Sub

    Private Sub pExit_Click(sender As Object, e As EventArgs) Handles pExit.Click

        ExitForm()

    End Sub
    ''' <summary>
    ''' Closing is refused while a cancel is being carried out; CancelarOperacoes clears
    ''' isCanceling, after which this works again.
    ''' </summary>
    Private Sub ExitForm()
        If Not isCanceling Then
            Me.Close()
        End If

    End Sub

    Private Function GetConnectionString() As String
        ' ExecAsyncBackup runs BACKUP through BeginExecuteReader and EndExecuteReader, which this
        ' SqlClient allows without the "Asynchronous Processing" keyword (it refuses that keyword).
        Return oSettings.CfgLinha(m_IndiceCfg).GetConnectionString()
    End Function

    Private Delegate Sub DisplayInfoDelegate(ByVal Text As String)
    ''' <summary>
    ''' Appends a line to the on-screen log InfMsg, which RegistarHistorico later writes to the
    ''' history file, and to InfEmail, the email body. VB's And binds tighter than Or. A summary
    ''' line (bDetalhes False) therefore always goes to the email, and a detail line only when
    ''' EmailOnlyResumo is False.
    ''' </summary>
    Private Sub DisplayStatus(ByVal Text As String, bDetalhes As Boolean)
        If (bDetalhes = False) Or (bDetalhes = True) And oSettings.CfgLinha(m_IndiceCfg).EmailOnlyResumo = False Then
            With Me.InfEmail
                .Text &= vbCrLf & Text
                .SelectionStart = Len(.Text)
                .SelectionLength = 0
            End With
        End If

        With InfMsg
            .Text &= vbCrLf & Text
            .SelectionStart = Len(.Text)
            .SelectionLength = 0
            .Refresh()
            .Focus()
            ' The caret is at the end, so this scrolls that box to it (a key sent instead would go to
            ' whichever window is active). DisplayStatus must run on the UI thread, and worker code
            ' reaches it through Invoke.
            .ScrollToCaret()
        End With
    End Sub

    Private Sub DisplayResults(ByVal Text As String)
        ' Summary line: shown on screen and always added to the email body.
        DisplayStatus(Text, False)
    End Sub

    Private Sub DisplayResultsDetalhes(ByVal Text As String)
        ' Detail line: always shown on screen, and added to the email only when the configuration
        ' does not ask for a summary only.
        DisplayStatus(Text, True)
    End Sub

    ''' <summary>
    ''' While a run is active, closing never goes ahead, because both answers set e.Cancel. A "yes"
    ''' turns the close into a cancel request: isCanceling is raised, the copy worker is asked to
    ''' stop and any running cloud job is stopped. The phases then see the flag and end the run
    ''' through CancelarOperacoes. Between runs isExecuting is False and the form closes normally.
    ''' CancelarOperacoes and DecidirTarefas clear the flag before their Me.Close in automatic mode,
    ''' which lets that close go through.
    ''' </summary>
    Private Sub frmExe_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing

        If isExecuting Then
            If Cyraren.Rotinas.Dialogos.MostraMensagem(Me.ParentForm, "Informação", "Pretende interromper esta operação?", True) Then
                e.Cancel = True

                isCanceling = True
                LblExit.Text = " Aguardar um momento por favor..."

                If bw.IsBusy Then
                    bw.CancelAsync()
                End If

                If isAzureON Then
                    MyAzure.StopJob()
                End If
                If isRepS3ON Then
                    MyObjS3.StopJob()
                End If
                If isDelS3ON Then
                    MyObjS3.StopJob()
                End If
                If isSizeS3ON Then
                    MyObjS3.StopJob()
                End If

                ' The history receives the log as it stands at the moment of the request.
                RegistarHistorico()
            Else
                e.Cancel = True
            End If

        End If

    End Sub

    Private Sub ButtonExecutar(sender As Object, e As EventArgs) Handles Button1.Click
        DoBeginExecucao()
    End Sub
    ''' <summary>
    ''' Starts a run of the selected configuration. It resets the bars and both logs, clears the
    ''' flags and always begins at enFazBackup; DecidirTarefas skips the phases the configuration
    ''' leaves off.
    ''' </summary>
    Private Sub DoBeginExecucao()


        BarSteps.Value = 0
        BarSteps.Maximum = nPassos
        BarLista.Value = 0
        BarItem.Value = 0
        InfoTarefa.Text = nPassos.ToString & " Tarefa(s) a executar..."
        InfoLista.Text = ""
        InfoItem.Text = ""
        Button1.Enabled = False
        InfMsg.Text = ""
        InfEmail.Text = ""
        iNextFase = enumTarefa.enFazBackup
        isExecuting = True
        isCanceling = False
        bErroExecutar = False
        DisplayStatus("Inicio > " & Now.ToString("yyyy-MM-dd HH:mm:ss"), False)

        DecidirTarefas()


    End Sub
    '**************************************************************************
    'Carrega a informação inprimida pelo servidor 
    '**************************************************************************
    Private Sub ConnInfoMessage(ByVal sender As Object, ByVal e As SqlInfoMessageEventArgs)
        ' InfoMessage arrives for each progress line the server prints during BACKUP (STATS = 10
        ' reports every ten percent), possibly on a thread other than the UI thread. The bar step
        ' is therefore marshalled through Invoke. BarItem counts messages, not percent.
        Me.Invoke(New DisplayInfoItem(AddressOf AvancarBarra))

    End Sub

    Private Delegate Sub DisplayInfoItem()

    Private Sub AvancarBarra()
        With BarItem

            .Value += 1
        End With
    End Sub

    Private Delegate Sub ProcessarBarra()
    Private Sub IniciarBarra()
        With BarItem
            .Value = 0

        End With
    End Sub

    Private Delegate Sub ReiniciarBarra(ByVal v As Integer)
    Private Sub IniciarBarraItem(ByVal vMax As Integer)
        With BarItem
            .Value = 0

            .Maximum = vMax
        End With
    End Sub

    Private Delegate Sub DisplayValorBarra(ByVal v As Long)
    ''' <summary>
    ''' Sets BarItem to a value the caller keeps within range: a percent from CopyProgress, or a
    ''' file position from bwClean_DoWork.
    ''' </summary>
    Private Sub ValorBarra(ByVal v As Long)
        With BarItem
            .Value = v

        End With
    End Sub

    ''' <summary>
    ''' Called once per database, file or folder, so BarLista.Value counts the items done. Callers
    ''' set BarLista.Maximum to the item count first.
    ''' </summary>
    Private Sub DisplayBarraLista(ByVal s As String)
        InfoLista.Text = s
        InfoLista.Refresh()
        BarLista.Value += 1
    End Sub
    ''' <summary>
    ''' Logs the item as a detail line and shows it under the bars.
    ''' </summary>
    Private Sub DisplayItem(ByVal s As String)
        DisplayResultsDetalhes(s)
        InfoItem.Text = s
        InfoItem.Refresh()

    End Sub

    ''' <summary>
    ''' Starts the backup phase. When GerarBasedadosALL returns True, NumBdsALL gives BarLista's
    ''' range and the databases are backed up one at a time from index 1. Otherwise, or on any
    ''' exception, the run ends with errors, and oSettings.Mensagem or the exception text is logged.
    ''' </summary>
    Private Sub ProcessarBackups()
        Try
            isExecuting = True
            isCanceling = False

            InfoTarefa.Text = " Backups das base de dados..."
            InfoTarefa.Refresh()
            BarSteps.Value += 1
            If oSettings.CfgLinha(m_IndiceCfg).GerarBasedadosALL Then
                With BarLista
                    .Minimum = 0
                    .Value = 0
                    .Maximum = oSettings.CfgLinha(m_IndiceCfg).NumBdsALL


                End With
                iNextBackup = 1


                DisplayResults("Iniciar Backup(s)")


                ExecAsyncBackup()
            Else
                DisplayResults("Falha ao começar backups > " + oSettings.Mensagem)

                bErroExecutar = True
                ConcluirCancelamentoSemMsg()
            End If

        Catch ex As Exception
            DisplayResults("Falha ao começar backups > " + ex.Message)

            bErroExecutar = True
            ConcluirCancelamentoSemMsg()
        End Try
        Exit Sub
    End Sub
    ''' <summary>
    ''' Starts the backup of database iNextBackup and returns at once. The chain is ExecAsyncBackup
    ''' → HandleCallback (thread pool) → LigarTimer → TimerOperacao_Tick → ExecAsyncBackup, until
    ''' every database is done; then the phase moves to enFazZIP through TimerTarefa. A failure
    ''' flagged by HandleCallback is seen at the top of the next call and ends the run, so the
    ''' databases after a failed one are not backed up. It runs on the UI thread, so its Invoke
    ''' calls execute immediately.
    ''' </summary>
    Private Sub ExecAsyncBackup()

        Dim BdName As String = ""
        Dim TxtBk As String = ""

        Dim cmdFullBackupWithFile As SqlClient.SqlCommand = Nothing
        Dim sFile As String = ""
        Dim sPath As String = ""
        If bErroExecutar Then
            ConcluirCancelamentoSemMsg()
            Exit Sub
        End If


        ' Example with NumBdsALL = 3: the calls for 1, 2 and 3 start backups. The fourth call
        ' comes after HandleCallback moved iNextBackup to 4, and it ends the phase.
        If iNextBackup > oSettings.CfgLinha(m_IndiceCfg).NumBdsALL Then
            iNextFase = enumTarefa.enFazZIP
            DisplayResults("Backup(s) concluído(s)")

            TimerTarefa.Enabled = True
            Exit Sub
        End If
        ' One BarLista step per database, with the "x de y" text.
        Me.Invoke(New DisplayInfoDelegate(AddressOf DisplayBarraLista), " Base de dados " & iNextBackup & " de " & oSettings.CfgLinha(m_IndiceCfg).NumBdsALL)

        Try
            With BarItem
                .Minimum = 0
                .Value = 0
                .Maximum = 14
            End With
            BdName = oSettings.CfgLinha(m_IndiceCfg).ListaBDALL(iNextBackup)
            TxtBk = Rotinas.UtilityFunctions.SubstituirVarBakups(oSettings.CfgLinha(m_IndiceCfg).PrefixoBackup)

            ' With CriaSubPasta each database gets its own folder under PastaBackup, created if
            ' missing.
            If oSettings.CfgLinha(m_IndiceCfg).CriaSubPasta Then
                sPath = oSettings.CfgLinha(m_IndiceCfg).PastaBackup & "\" & BdName
                If Not System.IO.Directory.Exists(sPath) Then
                    System.IO.Directory.CreateDirectory(sPath)
                End If
            Else
                sPath = oSettings.CfgLinha(m_IndiceCfg).PastaBackup
            End If

            ' Example: PastaBackup D:\Bk, CriaSubPasta on, database Vendas, and a prefix that
            ' SubstituirVarBakups turns into X_ give D:\Bk\Vendas\X_Vendas.BAK.
            sFile = sPath & "\" & TxtBk & BdName + ".BAK"
            connection = New SqlClient.SqlConnection(GetConnectionString())
            Me.Invoke(New DisplayInfoDelegate(AddressOf DisplayItem), " " & BdName & " > " & sFile)

            ' Closing brackets in the database name are doubled inside [ ], and quotes in the path
            ' are doubled inside N' '. A name a]b becomes [a]]b], and a path containing it's
            ' becomes it''s.
            Dim cmdFullBackupQuery As String = "BACKUP DATABASE [" & Replace(BdName, "]", "]]") & "]  TO DISK = N'" & Replace(sFile, "'", "''") & "' WITH "
            ' COMPRESSION is added only when CompressBD is set.
            If oSettings.CfgLinha(m_IndiceCfg).CompressBD Then
                cmdFullBackupQuery += " COMPRESSION, "
            End If
            ' INIT overwrites any backup sets already in the file, and STATS = 10 makes the server
            ' send a progress message every ten percent. NAME and DESCRIPTION label the backup set
            ' with the database name, escaped for the string literal.
            cmdFullBackupQuery += " INIT, RESTART, STATS = 10, NOFORMAT, " & _
                                    " NAME = N'Copia de " & Replace(BdName, "'", "''") & "', " & _
                                    " DESCRIPTION = N'Copia executada com aplicativo cyraren(" & Replace(BdName, "'", "''") & ")' "


            ' PosBackup 1 appends a second statement to the same batch. After the backup it
            ' switches to the backed-up database and writes today's date in style 104 (dd.mm.yyyy)
            ' into the para1 row ge_dt_Bkp. Any other value runs the backup alone.
            Select Case oSettings.CfgLinha(m_IndiceCfg).PosBackup
                Case 1  'Actualiza data de backup
                    cmdFullBackupQuery = cmdFullBackupQuery & ";  USE [" & Replace(BdName, "]", "]]") &
                    "]; " &
                    "  update para1 set valor=convert(VARCHAR, getdate(), 104) where descricao='ge_dt_Bkp'; "
                Case Else

            End Select


            cmdFullBackupWithFile = New SqlClient.SqlCommand(cmdFullBackupQuery, connection)
            ' TempoCn from the configuration is the command timeout, in seconds.
            cmdFullBackupWithFile.CommandTimeout = oSettings.CfgLinha(m_IndiceCfg).TempoCn
            ' Hook up an event handler for the SqlConnection.InfoMessage event so that
            ' we can display the backup and restore progress
            AddHandler connection.InfoMessage, New SqlInfoMessageEventHandler(AddressOf ConnInfoMessage)
            ' Open the connection
            connection.Open()

            ' Execute the backup command asynchronously
            Dim callback As AsyncCallback = New AsyncCallback(AddressOf HandleCallback)
            ' The command is passed as the state object so that HandleCallback can end it; the
            ' reader is ended and closed there.
            myResult = cmdFullBackupWithFile.BeginExecuteReader(callback, cmdFullBackupWithFile)
        Catch ex As Exception
            ' Any failure to build, open or start the backup closes the connection and ends the
            ' run with errors.
            Me.Invoke(New DisplayInfoDelegate(AddressOf DisplayResults), String.Format("Ready (last error: {0})", ex.Message))

            If connection IsNot Nothing Then
                connection.Close()
            End If
            bErroExecutar = True
            ConcluirCancelamentoSemMsg()
        End Try


    End Sub
    ''' <summary>
    ''' Runs on a thread-pool thread when the BACKUP batch finishes. EndExecuteReader raises any
    ''' server error, which is logged and flagged in bErroExecutar. Finally closes the connection,
    ''' advances iNextBackup and asks the UI thread to enable TimerOperacao, in every case. The next
    ''' ExecAsyncBackup therefore runs on the UI thread and decides whether to continue or to end
    ''' the run.
    ''' </summary>
    Private Sub HandleCallback(ByVal result As IAsyncResult)
        Try
            DirectCast(result.AsyncState, SqlClient.SqlCommand).EndExecuteReader(result).Close()
        Catch ex As Exception
            Me.Invoke(New DisplayInfoDelegate(AddressOf DisplayResults), String.Format("Ready(last error: {0})", ex.Message))
            ' The error is only flagged here; the run ends when ExecAsyncBackup next checks
            ' bErroExecutar.
            bErroExecutar = True
        Finally
            If connection IsNot Nothing Then
                connection.Close()
            End If

            iNextBackup += 1

            Me.Invoke(New EnableTimer(AddressOf LigarTimer))

        End Try
    End Sub
    Private Delegate Sub EnableTimer()
    ''' <summary>
    ''' Runs on the UI thread through Invoke from HandleCallback.
    ''' </summary>
    Private Sub LigarTimer()
        TimerOperacao.Enabled = True
    End Sub
    ''' <summary>
    ''' Runs the phase in iNextFase. When the configuration turns that phase off, it moves to the
    ''' next phase and enables TimerTarefa, so the following phase is decided on the next tick. The
    ''' order is backup, ZIP, copy, cloud, cleanup, end. In the cloud phase FTP takes precedence
    ''' over Azure and Azure over S3, so only one of them runs. Only the S3 path passes through
    ''' enFazCleanNuven and enFazCalcSize, which its OnStop handler selects.
    ''' </summary>
    Private Sub DecidirTarefas()
        Select Case iNextFase
            Case enumTarefa.enFazNada
                Exit Sub
            Case enumTarefa.enFazBackup
                If oSettings.CfgLinha(m_IndiceCfg).TemBDS Then
                    ProcessarBackups()
                Else
                    iNextFase = enumTarefa.enFazZIP

                    TimerTarefa.Enabled = True
                End If

            Case enumTarefa.enFazZIP

                If oSettings.CfgLinha(m_IndiceCfg).TemZIP Then
                    ExecutarCriarZIP()
                Else
                    iNextFase = enumTarefa.enFazCopia

                    TimerTarefa.Enabled = True
                End If
            Case enumTarefa.enFazCopia

                If oSettings.CfgLinha(m_IndiceCfg).TemCopy Then
                    ExecutarCopiarFicheiros()
                Else
                    iNextFase = enumTarefa.enFazEnvioNuven

                    TimerTarefa.Enabled = True
                End If

            Case enumTarefa.enFazEnvioNuven

                If oSettings.CfgLinha(m_IndiceCfg).TemFTP Then
                    ExecutarEnvioFicheirosFTP()
                Else

                    If oSettings.CfgLinha(m_IndiceCfg).TemAZURE Then
                        ExecutarCopiaAzure()
                    Else
                        If oSettings.CfgLinha(m_IndiceCfg).TemRepS3 Then
                            ExecutarCopiaS3()
                        Else
                            iNextFase = enumTarefa.enFazLimpeza
                            TimerTarefa.Enabled = True
                        End If
                    End If
                End If

            ' Reached only from MyObjS3_OnStop. With S3Deldays 0 the deletion step is skipped and
            ' the size step follows.
            Case enumTarefa.enFazCleanNuven
                If oSettings.CfgLinha(m_IndiceCfg).S3Deldays > 0 Then
                    ExecutarDeleteS3()
                Else
                    iNextFase = enumTarefa.enFazCalcSize
                    TimerTarefa.Enabled = True
                End If
            Case enumTarefa.enFazCalcSize

                If oSettings.CfgLinha(m_IndiceCfg).TemRepS3 Then
                    ExecutarCalcSizeS3()
                Else
                    iNextFase = enumTarefa.enFazLimpeza
                    TimerTarefa.Enabled = True
                End If
            Case enumTarefa.enFazLimpeza
                If oSettings.CfgLinha(m_IndiceCfg).TemLimpeza Then
                    ExecutarLimpezaPastas()
                Else
                    iNextFase = enumTarefa.enFazConcluir
                    TimerTarefa.Enabled = True
                End If
            ' The run ended without a cancel. isExecuting is cleared first, the history is written
            ' and the email is sent with bErro False. Then a dialog is shown and the phase set to
            ' enFazNada, or, in automatic mode, the form closes.
            Case enumTarefa.enFazConcluir

                ConcluirExecucaoSemErros()


                RegistarHistorico()
                If oSettings.CfgLinha(m_IndiceCfg).EmailUse Then
                    EnviarEmail(False)
                End If
                If bExeAuto = False Then
                    Cyraren.Rotinas.Dialogos.MostraMensagem(Me.ParentForm, "Informação", "Processo concluído", False)
                    iNextFase = enumTarefa.enFazNada
                Else
                    Me.Close()
                End If


        End Select
    End Sub
    ''' <summary>
    ''' One-shot: it disables itself, then starts the next database. A cancel request during backups
    ''' takes effect here, between databases; the BACKUP already running on the server is not
    ''' interrupted.
    ''' </summary>
    Private Sub TimerOperacao_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerOperacao.Tick
        TimerOperacao.Enabled = False

        If isCanceling Then
            ConcluirCancelamentoComMsg()
        Else
            If iNextFase = enumTarefa.enFazBackup Then
                ExecAsyncBackup()
            End If
        End If

    End Sub

    ''' <summary>
    ''' One-shot step to the next phase, taken from the message loop after the previous phase's
    ''' handler has returned. A pending cancel ends the run here instead.
    ''' </summary>
    Private Sub TimerTarefa_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerTarefa.Tick
        TimerTarefa.Enabled = False


        If isCanceling Then
            ConcluirCancelamentoComMsg()
        Else
            DecidirTarefas()
        End If

    End Sub

    Private Sub ConcluirCancelamentoComMsg()
        ' Ending after a user cancel.
        CancelarOperacoes(True)
    End Sub
    Private Sub ConcluirCancelamentoSemMsg()
        ' Ending after an error or an internal stop. Any dialog reports errors only when
        ' bErroExecutar is set.
        CancelarOperacoes(False)

    End Sub
    ''' <summary>
    ''' Common end of a run that did not reach enFazConcluir. In interactive mode a dialog says
    ''' either that the user cancelled or, when bErroExecutar is set, that the run ended with
    ''' errors. The flags are cleared before Me.Close, so FormClosing does not prompt again. In
    ''' automatic mode the history and an email marked as error are written, and the form closes.
    ''' Bars and labels are then reset.
    ''' </summary>
    Private Sub CancelarOperacoes(bMostraMsg As Boolean)
        If bMostraMsg And bExeAuto = False Then
            Cyraren.Rotinas.Dialogos.MostraMensagem(Me.ParentForm, "Execução de tarefas", "Processo cancelado por sua ordem...", False)
        Else
            If bErroExecutar And bExeAuto = False Then
                Cyraren.Rotinas.Dialogos.MostraMensagem(Me.ParentForm, "Execução de tarefas", "Processo terminou com erros...", False)
            End If
        End If
        Button1.Enabled = True
        isCanceling = False
        isExecuting = False
        LblExit.Text = "Abandonar"
        If bMostraMsg And bExeAuto = False Then
            DisplayResults("Processo cancelado por sua ordem...")
        End If
        DisplayResults("Fim > " & Now.ToString("yyyy-MM-dd HH:mm:ss"))
        If bExeAuto Then
            RegistarHistorico()
            If oSettings.CfgLinha(m_IndiceCfg).EmailUse Then
                EnviarEmail(True)
            End If
            Me.Close()
        End If
        BarItem.Value = 0
        BarLista.Value = 0
        BarSteps.Value = 0
        InfoTarefa.Text = ""
        InfoLista.Text = ""
        InfoItem.Text = ""
        Button1.Enabled = False
    End Sub

    ''' <summary>
    ''' End of a run with no cancel. It clears the flags before DecidirTarefas writes the history
    ''' and may close the form.
    ''' </summary>
    Private Sub ConcluirExecucaoSemErros()
        Button1.Enabled = True
        isCanceling = False
        isExecuting = False
        LblExit.Text = "Sair"
        DisplayResults("Fim > " & Now.ToString("yyyy-MM-dd HH:mm:ss"))
        BarItem.Value = 0
        BarLista.Value = 0
        BarSteps.Value = 0
        InfoTarefa.Text = ""
        InfoLista.Text = ""
        InfoItem.Text = ""
        Button1.Enabled = False
    End Sub


    ''' <summary>
    ''' Progress of the zip component over the whole archive. Percent drives BarLista, and 0 is
    ''' shown as still building the file list. bCancel is returned as 1 while a cancel is pending, 0
    ''' otherwise.
    ''' </summary>
    Private Sub dzn_ZipMajorStatus(ByVal ItemName As String,
               ByVal Percent As Integer, ByRef bCancel As Integer) Handles dzn.ZipMajorStatus
        BarLista.Value = Percent
        If Percent = 0 Then
            InfoLista.Text = " Obter lista de ficheiros... "
        Else
            InfoLista.Text = " Comprimir (" & Percent.ToString & "%)"
        End If
        If isCanceling Then
            bCancel = 1
            ConcluirCancelamentoSemMsg()
        Else
            bCancel = 0
        End If
    End Sub

    ''' <summary>
    ''' Per-item progress. An item's name is logged once, on the first event that reports it, by
    ''' comparing it with LastFileZip.
    ''' </summary>
    Private Sub dzn_ZipMinorStatus(ByVal ItemName As String,
               ByVal Percent As Integer, ByRef bCancel As Integer) Handles dzn.ZipMinorStatus
        BarItem.Value = Percent
        InfoItem.Text = " + " & ItemName & " (" & Percent.ToString & "%)"


        If LastFileZip <> ItemName Then
            DisplayResultsDetalhes(" + " & ItemName)
        End If
        LastFileZip = ItemName
        If isCanceling Then
            bCancel = 1
            ConcluirCancelamentoComMsg()
        Else
            bCancel = 0
        End If
    End Sub
    Private Sub dzn_ZipMessageCallback(ByVal MsgID As CDZipNET.MSGID, ByVal mbType As UInteger, ByVal p1 As Integer, ByVal p2 As Integer, ByRef lpsz1 As String, ByRef lpsz2 As String, ByRef rc As Integer) Handles dzn.ZipMessageCallback

        'Set the return code to "return" (will be "-1" in non-interactive mode)
        rc = -1

        ' Only the title text lpsz2 is set, and only for three message IDs; rc stays -1 for every
        ' message.
        Select Case CInt(MsgID)
            Case 1
                lpsz2 = "DynaZIP .NET Zip Diagnostic Utility"
            Case 7 'FATAL ERROR; FAILURE
                lpsz2 = "DynaZIP .NET Zip Diagnostic Utility - Error"
            Case 0, 2, 3, 4, 5, 6, 8, 9, 10, 11
            Case 12 'WARNING; NONFATAL
                lpsz2 = "DynaZIP .NET Zip Diagnostic Utility - Warning"
        End Select
    End Sub

    ''' <summary>
    ''' Joins the configuration's ZIP entries with single spaces: entries A, B and C give "A B C".
    ''' With no entries it returns an empty string.
    ''' </summary>
    Private Function ObterListaFicheiros() As String
        Dim sListaFicheiros As String = ""
        Dim nFileItem As Integer = 0
        Dim sItem As String
        With oSettings
            For nFileItem = 1 To .CfgLinha(m_IndiceCfg).NumFilesZip
                sItem = .CfgLinha(m_IndiceCfg).FilesZIP(nFileItem)
                If nFileItem = 1 Then
                    sListaFicheiros = sItem
                Else
                    sListaFicheiros = sListaFicheiros & " " & sItem
                End If
            Next
            ObterListaFicheiros = sListaFicheiros
        End With

        Exit Function
    End Function

    ''' <summary>
    ''' Matches the Win32 progress-callback signature that CopyFileEx calls.
    ''' </summary>
    Private Delegate Function CopyProgressRoutine(ByVal totalFileSize As Long, ByVal totalBytesTransferred As Long, ByVal streamSize As Long, ByVal streamBytesTransferred As Long, ByVal dwStreamNumber As Integer, ByVal dwCallbackReason As Integer, ByVal hSourceFile As Integer, ByVal hDestinationFile As Integer, ByVal lpData As Integer) As Integer

    ''' <summary>
    ''' Called by CopyFileEx on the copy worker thread as data is written. It turns the bytes copied
    ''' into a percent for BarItem (range 0 to 100) and passes it through Invoke. A zero file size
    ''' is divided as 1, so an empty file reports 0. For 250 of 1000 bytes the bar gets 25.
    ''' Returning 0 tells CopyFileEx to continue.
    ''' </summary>
    Private Function CopyProgress(ByVal totalFileSize As Long, ByVal totalBytesTransferred As Long, ByVal streamSize As Long, ByVal streamBytesTransferred As Long, ByVal dwStreamNumber As Integer, ByVal dwCallbackReason As Integer, ByVal hSourceFile As Integer, ByVal hDestinationFile As Integer, ByVal lpData As Integer) As Integer
        Me.Invoke(New DisplayValorBarra(AddressOf ValorBarra), Convert.ToInt64(totalBytesTransferred / IIf(totalFileSize = 0, 1, totalFileSize) * 100))

        Return 0
    End Function

    ''' <summary>
    ''' Builds sListaFiles from the copy entries on the UI thread, then lets bw copy them. Each
    ''' entry, after SubstituirVarBakups, is a folder (its top-level files only), a single file, or
    ''' else a folder plus a file pattern taken from the last path segment.
    ''' </summary>
    Private Sub ExecutarCopiarFicheiros()
        isExecuting = True
        isCanceling = False
        Dim sProcessFile As String
        InfoTarefa.Text = " Copiar ficheiros..."
        InfoTarefa.Refresh()
        BarSteps.Value += 1
        With BarLista
            .Minimum = 0
            .Value = 0
            .Maximum = 100
        End With

        With BarItem
            .Minimum = 0
            .Value = 0
            .Maximum = 100
        End With
        DisplayResults("Copiar Ficheiros para > " + oSettings.CfgLinha(m_IndiceCfg).PastaCopy)
        InfoLista.Text = " Obter lista de ficheiros ..."
        ReDim sListaFiles(0)
        iTamanho = sListaFiles.GetUpperBound(0)
        ' An entry that cannot be listed (its folder is missing, or it has no folder) ends the
        ' run with errors.
        Try
            With oSettings
                For nFileItem As Integer = 1 To .CfgLinha(m_IndiceCfg).NumFilesCopy

                    sProcessFile = Rotinas.UtilityFunctions.SubstituirVarBakups(.CfgLinha(m_IndiceCfg).FilesCopy(nFileItem))
                    ' A path that exists as a folder lists every file directly inside it;
                    ' subfolders are not visited.
                    If Directory.Exists(sProcessFile) And Not File.Exists(sProcessFile) Then
                        For Each foundFile As String In Directory.GetFiles(sProcessFile)
                            ReDim Preserve sListaFiles(iTamanho)
                            sListaFiles(iTamanho) = foundFile
                            iTamanho += 1
                        Next

                    ElseIf Not (Directory.Exists(sProcessFile)) And File.Exists(sProcessFile) Then
                        ReDim Preserve sListaFiles(iTamanho)
                        sListaFiles(iTamanho) = sProcessFile
                        iTamanho += 1
                    Else
                        ' Both \ and / count as separators when the pattern is taken from the last
                        ' segment.
                        Dim sStr() As String = sProcessFile.Split("\"c, "/"c)
                        Dim sFicheiro As String = sStr(sStr.Length - 1)
                        ' The folder is the path minus the pattern and its separator. For example,
                        ' C:\Bk\*.BAK (11 characters) minus 5 + 1 leaves C:\Bk.
                        For Each foundFile As String In Directory.GetFiles(sProcessFile.Substring(0, sProcessFile.Length - (sFicheiro.Length + 1)), sFicheiro)
                            ReDim Preserve sListaFiles(iTamanho)
                            sListaFiles(iTamanho) = foundFile
                            iTamanho += 1
                        Next
                    End If
                Next
            End With
        Catch ex As Exception
            DisplayResults(String.Format("Erro ao obter a lista de ficheiros : {0}", ex.Message))
            bErroExecutar = True
            ConcluirCancelamentoSemMsg()
            Exit Sub
        End Try
        ' With no files, bw runs no iterations and the phase ends normally, moving on to the cloud
        ' transfer.
        BarLista.Maximum = iTamanho
        bw.RunWorkerAsync()

    End Sub

    ''' <summary>
    ''' Copies each listed file into PastaCopy under its own file name. Cancellation is checked once
    ''' per file. In differential mode a file is copied only when the destination is missing or the
    ''' source was written later. For example, a source written today over a destination written
    ''' yesterday is copied, while equal times skip the file and log " - " plus the source. A copy
    ''' failure is logged and the loop continues.
    ''' </summary>
    Private Sub bw_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Dim worker As System.ComponentModel.BackgroundWorker = DirectCast(sender, System.ComponentModel.BackgroundWorker)
        Dim err As Integer
        Dim cProgress As CopyProgressRoutine = New CopyProgressRoutine(AddressOf CopyProgress)
        Dim fSource As String
        Dim sPath As String = oSettings.CfgLinha(m_IndiceCfg).PastaCopy & "\"
        Dim vCopy As Boolean

        Dim sDestFile As String = ""

        For iFicheiro As Integer = 0 To iTamanho - 1
            If worker.CancellationPending Then
                e.Cancel = True
                Exit For
            Else
                ' The list entries pass through SubstituirVarBakups again before use.
                fSource = Rotinas.UtilityFunctions.SubstituirVarBakups(sListaFiles(iFicheiro))
                Me.Invoke(New DisplayInfoDelegate(AddressOf DisplayBarraLista), " Ficheiro " & iFicheiro + 1 & " de " & iTamanho)
                Dim sStr() As String = fSource.Split("\"c, "/"c)
                ' BarItem returns to 0 for each file before CopyProgress fills it.
                Me.Invoke(New ProcessarBarra(AddressOf IniciarBarra))

                sDestFile = sPath & sStr(sStr.Length - 1)
                'Verifica se é para fazer copy diferencial
                If Not oSettings.CfgLinha(m_IndiceCfg).CpyDiferencial Then
                    'Não faz diferencial logo copia sempre
                    vCopy = True
                Else
                    'Como faz diferencial verificar se ficheiro destino existe
                    If File.Exists(sDestFile) Then
                        'verifica data de modificação para ver se é superio
                        If File.GetLastWriteTime(fSource) > File.GetLastWriteTime(sDestFile) Then
                            ' Only a strictly newer source is copied.
                            vCopy = True
                        Else
                            vCopy = False
                        End If
                    Else
                        vCopy = True
                    End If
                End If


                If vCopy Then
                    Me.Invoke(New DisplayInfoDelegate(AddressOf DisplayItem), " > " & sStr(sStr.Length - 1))
                    ' CopyFileEx blocks this worker until the file is copied, calling CopyProgress
                    ' along the way.
                    err = CopyFileEx(fSource, sDestFile, cProgress, 0, 0, 0)
                    If err <> 1 Then
                        ' CopyFileEx returns 0 on failure; the reason is the system's last error.
                        Me.Invoke(New DisplayInfoDelegate(AddressOf DisplayResults), " Falha ao copiar " & fSource & " - com o erro nº " + Runtime.InteropServices.Marshal.GetLastWin32Error().ToString)

                    End If


                Else
                    ' Skipped files are logged with " - " as summary lines.
                    Me.Invoke(New DisplayInfoDelegate(AddressOf DisplayResults), " - " & fSource)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Runs on the UI thread. A cancelled worker ends the run with the user-cancel message, and an
    ''' exception thrown in bw_DoWork is logged and ends the run. Otherwise the phase moves to the
    ''' cloud transfer.
    ''' </summary>
    Private Sub bw_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        If e.Cancelled Then
            ConcluirCancelamentoComMsg()
        ElseIf e.Error IsNot Nothing Then
            DisplayResults("Error: " & e.Error.Message)
            ConcluirCancelamentoSemMsg()
        Else

            iNextFase = enumTarefa.enFazEnvioNuven
            DisplayResults("COPIA DE FICHEIROS CONCLUÍDA")

            TimerTarefa.Enabled = True

        End If
    End Sub
    '*********************************************************************************************
    '* Caso o utilizador tenha indicado pastas para limpar
    '* Apaga ficheiros com mais de x dias
    '*********************************************************************************************
    Private Sub ExecutarLimpezaPastas()
        ' Sets the bars for the cleanup phase, with BarLista counting folders, and hands the work
        ' to BwClean; bwClean_RunWorkerCompleted continues the chain.
        isExecuting = True
        isCanceling = False

        InfoTarefa.Text = " Limpar pastas..."
        InfoTarefa.Refresh()

        BarSteps.Value += 1
        With BarLista
            .Minimum = 0
            .Value = 0
            .Maximum = 100
        End With

        With BarItem
            .Minimum = 0
            .Value = 0
            .Maximum = 100
        End With
        DisplayResults("Limpar " & oSettings.CfgLinha(m_IndiceCfg).NumDirLimpar & " pasta(s)")
        InfoLista.Text = "Limpar " & oSettings.CfgLinha(m_IndiceCfg).NumDirLimpar & " pasta(s)"
        BarLista.Maximum = oSettings.CfgLinha(m_IndiceCfg).NumDirLimpar

        BwClean.RunWorkerAsync()

    End Sub
    ''' <summary>
    ''' For each cleanup folder, lists the files directly inside it and deletes those whose
    ''' FileDateTime is at least nDias days before now, as counted by DateDiff in days. With nDias =
    ''' 30, a file dated 31 days ago is deleted and one dated 10 days ago is kept; with nDias = 0,
    ''' every file dated up to now is removed. A file that cannot be deleted is logged and skipped.
    ''' A folder that cannot be listed throws out of the worker, which ends the run through
    ''' RunWorkerCompleted.
    ''' </summary>
    Private Sub bwClean_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs)

        Dim worker As System.ComponentModel.BackgroundWorker = DirectCast(sender, System.ComponentModel.BackgroundWorker)
        Dim sPath As String = ""
        Dim cancelled_by_user As Boolean = False

        With oSettings
            For iPasta As Integer = 1 To .CfgLinha(m_IndiceCfg).NumDirLimpar
                If worker.CancellationPending Then
                    e.Cancel = True
                    cancelled_by_user = True
                    Exit For
                Else
                    sPath = .CfgLinha(m_IndiceCfg).DirLimpar(iPasta)
                    Dim sFile() As String = Directory.GetFiles(sPath)
                    Me.Invoke(New DisplayInfoDelegate(AddressOf DisplayResults), " Limpeza de Ficheiros >" & sPath)
                    Me.Invoke(New DisplayInfoDelegate(AddressOf DisplayBarraLista), " Limpeza " & iPasta.ToString & " de " & oSettings.CfgLinha(m_IndiceCfg).NumDirLimpar)
                    Me.Invoke(New DisplayInfoDelegate(AddressOf DisplayItem), sPath & " >" & sFile.Length.ToString & " ficheiro(s) ")


                    ' BarItem's range becomes the number of files in this folder.
                    Me.Invoke(New ReiniciarBarra(AddressOf IniciarBarraItem), sFile.Length)

                    ' Cancellation is checked before each file as well as before each folder.
                    For i As Integer = 0 To sFile.Length() - 1
                        If worker.CancellationPending Then
                            e.Cancel = True
                            cancelled_by_user = True
                            Exit For
                        Else
                            If DateDiff(DateInterval.Day, FileDateTime(sFile(i)), Now) >= oSettings.CfgLinha(m_IndiceCfg).nDias Then
                                ' BarItem moves only for files being deleted, to that file's
                                ' position in the folder.
                                Me.Invoke(New DisplayValorBarra(AddressOf ValorBarra), i + 1)
                                Try
                                    File.Delete(sFile(i))
                                    Me.Invoke(New DisplayInfoDelegate(AddressOf DisplayResultsDetalhes), " Eliminar : " & sFile(i))
                                Catch ex As Exception
                                    Me.Invoke(New DisplayInfoDelegate(AddressOf DisplayResults), " Erro ao Eliminar : " & sFile(i) & " " & ex.Message)
                                End Try
                            End If
                        End If
                    Next
                End If

            Next

            ' The completion line is left out when the user cancelled.
            If Not cancelled_by_user Then
                Me.Invoke(New DisplayInfoDelegate(AddressOf DisplayResults), " Limpeza de Ficheiros Concluída")
            End If
        End With
    End Sub
    ''' <summary>
    ''' Same three outcomes as the copy worker; success moves to enFazConcluir.
    ''' </summary>
    Private Sub bwClean_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        If e.Cancelled Then
            ConcluirCancelamentoComMsg()
        ElseIf e.Error IsNot Nothing Then
            DisplayResults("Error: " & e.Error.Message)
            ConcluirCancelamentoSemMsg()
        Else
            iNextFase = enumTarefa.enFazConcluir
            DisplayResults("LIMPEZA DE PASTAS CONCLUÍDA")
            TimerTarefa.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Appends the whole on-screen log to HistSS.txt in the application folder, encoded with
    ''' Encoding.Unicode, inside a dashed block whose header says whether the run was automatic. A
    ''' write failure is shown in a dialog. The writer is closed after the Try block, so it is
    ''' closed whether or not writing failed.
    ''' </summary>
    Private Sub RegistarHistorico()
        Dim objWriter As System.IO.StreamWriter = Nothing
        Dim strFileName As String = My.Application.Info.DirectoryPath + "\HistSS.txt"
        Dim i As Integer
        Try
            ' True opens the file for appending, so each run adds a block after the earlier ones.
            objWriter = New System.IO.StreamWriter(strFileName, True, System.Text.Encoding.Unicode)
            objWriter.WriteLine("")
            objWriter.WriteLine("-----------------------------------------------------------------------------")
            objWriter.WriteLine("         " & IIf(bExeAuto, "EXECUÇÃO AUTOMÁTICA", "EXECUÇÃO A PEDIDO DO UTILIZADOR "))
            For i = 0 To InfMsg.Lines.Length - 1
                objWriter.WriteLine(InfMsg.Lines(i))
            Next
            objWriter.WriteLine("-----------------------------------------------------------------------------")

        Catch ex As Exception
            Cyraren.Rotinas.Dialogos.MostraMensagem(Me.ParentForm, "Gravar histório", ex.Message, False)
        End Try
        If objWriter IsNot Nothing Then
            objWriter.Close()
        End If


    End Sub
    ''' <summary>
    ''' Sends the InfEmail lines as an HTML body to the configured recipient, with the configuration
    ''' title as subject and the configuration's SMTP account and login. The mail result is logged
    ''' after the body is built, so that line does not appear in the email.
    ''' </summary>
    Private Sub EnviarEmail(bErro As Boolean)
        Dim oSendMail As Mail.clsMail = New Mail.clsMail
        Dim sBody As String = ""
        Dim i As Integer
        Dim bEnviar As Boolean = False

        ' And binds tighter than Or. Mail goes when neither "only if" flag is set, or on error
        ' with EmailOnlyIfError, or on success with EmailOnlyIfOK. With only EmailOnlyIfError set,
        ' a successful run sends nothing; with both flags set, every run sends.
        With oSettings.CfgLinha(m_IndiceCfg)

            ' if calcula o email a enviar
            bEnviar = Not (.EmailOnlyIfError) And Not (.EmailOnlyIfOK) Or bErro And .EmailOnlyIfError Or Not bErro And .EmailOnlyIfOK
        End With 'oSettings.CfgLinha(m_IndiceCfg)
        If bEnviar Then

            'A enviar por email
            '------------------
            For i = 0 To InfEmail.Lines.Length - 1
                ' Each log line ends with <BR> because the message is sent as HTML.
                sBody += InfEmail.Lines(i) + "<BR>"
            Next
            With oSendMail
                .AddTO(oSettings.CfgLinha(m_IndiceCfg).EmailDestino)
                .Assunto = oSettings.CfgLinha(m_IndiceCfg).Titulo

                .SMTP_Envio = oSettings.CfgLinha(m_IndiceCfg).EmailSMTP
                .SMTP_NameUser = oSettings.CfgLinha(m_IndiceCfg).EmailConta
                .SMTP_User = oSettings.CfgLinha(m_IndiceCfg).EmailLogin
                .SMTP_Senha = oSettings.CfgLinha(m_IndiceCfg).EmailSenha
                .MsgIsHTML = True
                If Not (.EnviarEmail(sBody)) Then
                    DisplayResults("FALHA AO ENVIAR EMAIL")
                    DisplayResults("  >" + .Mensagem)

                Else
                    DisplayResults(.Mensagem)
                End If

            End With 'oSendMail
        End If
    End Sub

    ''' <summary>
    ''' Prepares the ZIP phase on the UI thread. It resolves the target path and deletes an existing
    ''' archive so that Save writes a new one. It then resets the counters and starts a new
    ''' BackgroundWorker that runs DoSaveZipFile. A failure to delete the old archive ends the run
    ''' with errors.
    ''' </summary>
    Private Sub ExecutarCriarZIP()
        isExecuting = True
        isCanceling = False

        InfoTarefa.Text = " Compactar ficheiros..."
        InfoTarefa.Refresh()
        BarSteps.Value += 1
        With BarLista
            .Minimum = 0
            .Value = 0
            .Maximum = 100
        End With

        With BarItem
            .Minimum = 0
            .Value = 0
            .Maximum = 100
        End With
        LastFileZip = ""
        m_FicheiroZIP = Rotinas.UtilityFunctions.SubstituirVarBakups(oSettings.CfgLinha(m_IndiceCfg).FicheiroZIP)
        DisplayResults("Comprimir para > " + m_FicheiroZIP)
        InfoLista.Text = " Obter lista de ficheiros ..."
        Try
            If File.Exists(m_FicheiroZIP) Then
                File.Delete(m_FicheiroZIP)

            End If
        Catch ex As Exception
            DisplayResults(String.Format("Erro ao limpar ficheiro ZIP : {0}", ex.Message))
            bErroExecutar = True
            ConcluirCancelamentoSemMsg()
            Exit Sub
        End Try


        _nFilesCompleted = 0
        _totalBytesAfterCompress = 0
        _totalBytesBeforeCompress = 0


        _backgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        AddHandler _backgroundWorker1.DoWork, AddressOf DoSaveZipFile

        With _backgroundWorker1
            .WorkerSupportsCancellation = False
            .WorkerReportsProgress = False
            .RunWorkerAsync()
        End With


    End Sub
    ''' <summary>
    ''' Builds and saves the archive on the worker thread. Each ZIP entry is a folder, a file, or a
    ''' folder plus a pattern from its last segment. With IncPastaZip the source path is kept inside
    ''' the archive; without it, folders are stored under their last name and files at the archive
    ''' root. Save raises SaveProgress on this thread, and the handlers below move to the UI thread.
    ''' The phase ends through SaveCompleted.
    ''' </summary>
    Private Sub DoSaveZipFile(sender As Object, e As System.ComponentModel.DoWorkEventArgs)
        Try


            Using zip = New ZipFile
                ' ZIP64 extensions are written only when sizes or entry counts need them.
                zip.UseZip64WhenSaving = Zip64Option.AsNecessary
                ' The password applies only when SenhaZIP has characters.
                If oSettings.CfgLinha(m_IndiceCfg).SenhaZIP.Length <> 0 Then
                    zip.Password = oSettings.CfgLinha(m_IndiceCfg).SenhaZIP
                End If
                With oSettings
                    For nFileItem As Integer = 1 To .CfgLinha(m_IndiceCfg).NumFilesZip
                        If IO.Directory.Exists(.CfgLinha(m_IndiceCfg).FilesZIP(nFileItem)) Then
                            If .CfgLinha(m_IndiceCfg).IncPastaZip Then
                                ' Example for D:\Dados\Docs: with IncPastaZip the files are stored
                                ' under the full path; without it, under Docs.
                                zip.AddDirectory(.CfgLinha(m_IndiceCfg).FilesZIP(nFileItem), .CfgLinha(m_IndiceCfg).FilesZIP(nFileItem))

                            Else
                                Dim sStr() As String = .CfgLinha(m_IndiceCfg).FilesZIP(nFileItem).Split("\"c, "/"c)
                                Dim sFolderName As String = sStr(sStr.Count - 1)
                                zip.AddDirectory(.CfgLinha(m_IndiceCfg).FilesZIP(nFileItem), sFolderName)
                            End If
                        ElseIf IO.File.Exists(.CfgLinha(m_IndiceCfg).FilesZIP(nFileItem)) Then
                            If .CfgLinha(m_IndiceCfg).IncPastaZip Then
                                zip.AddFile(.CfgLinha(m_IndiceCfg).FilesZIP(nFileItem))

                            Else
                                zip.AddFile(.CfgLinha(m_IndiceCfg).FilesZIP(nFileItem), "")
                            End If
                        Else 'AAAA*.*
                            Dim sStr() As String = .CfgLinha(m_IndiceCfg).FilesZIP(nFileItem).Split("\"c, "/"c)
                            Dim sFicheiro As String = sStr(sStr.Length - 1)
                            If .CfgLinha(m_IndiceCfg).IncPastaZip Then
                                zip.AddFiles(IO.Directory.GetFiles(.CfgLinha(m_IndiceCfg).FilesZIP(nFileItem).Substring(0, .CfgLinha(m_IndiceCfg).FilesZIP(nFileItem).Length - (sFicheiro.Length + 1)), sFicheiro))
                            Else
                                zip.AddFiles(IO.Directory.GetFiles(.CfgLinha(m_IndiceCfg).FilesZIP(nFileItem).Substring(0, .CfgLinha(m_IndiceCfg).FilesZIP(nFileItem).Length - (sFicheiro.Length + 1)), sFicheiro), False, "")
                            End If
                        End If
                    Next
                End With


                ' The entry count is taken after all entries are added and before Save, so the
                ' bars know the total.
                _entriesToZip = zip.EntryFileNames.Count
                SetProgressBars()
                AddHandler zip.SaveProgress, AddressOf SaveZipProgress
                zip.Save(m_FicheiroZIP)
                ' A cancel stops Save (SaveZipProgress) and the run ends here, on the UI thread.
                If isCanceling Then Me.Invoke(New MethodInvoker(AddressOf ConcluirCancelamentoComMsg))

            End Using
        Catch ex As Exception
            ' This runs on the worker thread: the screen is reached through Invoke (Mono's X11
            ' driver can hang on a control touched from another thread).
            Me.Invoke(New DisplayInfoDelegate(AddressOf DisplayResults), String.Format("Erro enquanto compactava : {0}", ex.Message))

            bErroExecutar = True
            Me.Invoke(New MethodInvoker(AddressOf ConcluirCancelamentoSemMsg))
        End Try
    End Sub


    ''' <summary>
    ''' Called on the worker thread for each Save event. A pending cancel sets e.Cancel, which stops
    ''' Save. Other events are routed by type: entry written, bytes read, and completed.
    ''' </summary>
    Private Sub SaveZipProgress(sender As Object, e As SaveProgressEventArgs)
        If isCanceling Then
            e.Cancel = True
        Else
            Select Case e.EventType
                Case Ionic.Zip.ZipProgressEventType.Saving_AfterWriteEntry
                    StepArchiveProgress(e)
                Case Ionic.Zip.ZipProgressEventType.Saving_EntryBytesRead
                    StepEntryProgress(e)
                Case Ionic.Zip.ZipProgressEventType.Saving_Completed
                    SaveCompleted()
            End Select

        End If

    End Sub

    ''' <summary>
    ''' Runs after an entry is written: counts it, adds its compressed and original sizes, logs its
    ''' name and fills BarItem. Setting Maximum back to 1 is the signal StepEntryProgress uses to
    ''' size the bar for the next entry.
    ''' </summary>
    Private Sub StepArchiveProgress(ByVal e As Ionic.Zip.SaveProgressEventArgs)
        If BarItem.InvokeRequired Then
            BarItem.Invoke(New SaveEntryProgress(AddressOf StepArchiveProgress), e)
        Else
            If Not isCanceling Then
                _nFilesCompleted += 1
                BarLista.Value += 1

                _totalBytesAfterCompress += e.CurrentEntry.CompressedSize
                _totalBytesBeforeCompress += e.CurrentEntry.UncompressedSize
                DisplayResultsDetalhes(" + " & _LastFileCompress)
                BarItem.Value = 1
                BarItem.Maximum = 1

                Me.Update()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Re-runs itself on the UI thread, then moves to the copy phase through TimerTarefa.
    ''' </summary>
    Private Sub SaveCompleted()
        If InfoLista.InvokeRequired Then
            InfoLista.Invoke(New MethodInvoker(AddressOf SaveCompleted))
        Else
            iNextFase = enumTarefa.enFazCopia
            DisplayResults("CRIAÇÃO DO FICHEIRO ZIP CONCLUÍDO")
            TimerTarefa.Enabled = True

        End If

    End Sub
    Private Delegate Sub SaveEntryProgress(ByVal e As Ionic.Zip.SaveProgressEventArgs)
    ''' <summary>
    ''' Runs while an entry is read. When Maximum is 1 a new entry has begun, so the bar is sized to
    ''' its byte count. Counts above Integer.MaxValue are halved until they fit, and the number of
    ''' halvings is kept in _progress2MaxFactor so that BytesTransferred is shifted right by the
    ''' same amount. Example: 6,442,450,944 bytes halves twice to 1,610,612,736, factor 2;
    ''' 4,000,000,000 bytes read then shows as 1,000,000,000. The value is capped at Maximum.
    ''' </summary>
    Private Sub StepEntryProgress(ByVal e As Ionic.Zip.SaveProgressEventArgs)
        If BarLista.InvokeRequired Then
            BarLista.Invoke(New SaveEntryProgress(AddressOf StepEntryProgress), e)
        Else
            If Not isCanceling Then

                If BarItem.Maximum = 1 Then

                    Dim myTotalBytesToTransfer = e.TotalBytesToTransfer
                    Dim FilesizesLimit As Long = Integer.MaxValue
                    _progress2MaxFactor = 0
                    Do While myTotalBytesToTransfer > FilesizesLimit
                        myTotalBytesToTransfer = CType(myTotalBytesToTransfer / 2, Long)
                        _progress2MaxFactor += 1
                    Loop

                    ' A negative total is made positive before it becomes the maximum.
                    If CType(myTotalBytesToTransfer, Integer) < 0 Then
                        myTotalBytesToTransfer = CType(myTotalBytesToTransfer * (-1), Long)
                    End If

                    BarItem.Maximum = CType(myTotalBytesToTransfer, Integer)
                End If

                InfoLista.Text = String.Format("Ficheiro {0} of {1}", _nFilesCompleted + 1, _entriesToZip)
                InfoItem.Text = String.Format("Compactar {0}...", e.CurrentEntry.FileName)
                _LastFileCompress = e.CurrentEntry.FileName

                Dim iValor As Integer

                iValor = CType((e.BytesTransferred >> _progress2MaxFactor), Integer)
                BarItem.Value = CType(IIf(iValor >= BarItem.Maximum, BarItem.Maximum, iValor), Integer)

                Me.Update()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Runs on the UI thread. BarLista gets one step per entry, and BarItem.Maximum = 1 marks the
    ''' first entry as still to be sized.
    ''' </summary>
    Private Sub SetProgressBars()
        If BarItem.InvokeRequired Then
            BarItem.Invoke(New MethodInvoker(AddressOf SetProgressBars))
        Else
            BarLista.Value = 0
            BarLista.Maximum = _entriesToZip
            BarLista.Minimum = 0
            BarLista.Step = 1
            BarItem.Value = 0
            BarItem.Minimum = 0
            BarItem.Maximum = 1
            BarItem.Step = 2
        End If
    End Sub
    '*********************************************************************************************
    '* Envia ficheiros para um local indicado
    '* sKey=> Pasta destino
    '*********************************************************************************************
    Private Sub ExecutarEnvioFicheirosFTP()
        ' Builds sListaFiles from the cloud entries the same way the copy phase does, then uploads
        ' the files one at a time through uploadfile. An empty list moves straight to folder
        ' cleanup.
        Dim sProcessFile As String
        isExecuting = True
        isCanceling = False
        InfoTarefa.Text = " Enviar ficheiros por FTP..."
        InfoTarefa.Refresh()
        BarSteps.Value += 1
        With BarLista
            .Minimum = 0
            .Value = 0
            .Maximum = 100
        End With

        With BarItem
            .Minimum = 0
            .Value = 0
            .Maximum = 100
        End With
        DisplayResults("Enviar Ficheiros por FTP para > " + oSettings.CfgLinha(m_IndiceCfg).CloudDestino)

        InfoLista.Text = " Obter lista de ficheiros ..."
        ReDim sListaFiles(0)
        iTamanho = sListaFiles.GetUpperBound(0)

        ' An entry that cannot be listed (its folder is missing, or it has no folder) ends the
        ' run with errors.
        Try
            With oSettings
                For nFileItem As Integer = 1 To .CfgLinha(m_IndiceCfg).NumFilesCloud
                    sProcessFile = Rotinas.UtilityFunctions.SubstituirVarBakups(.CfgLinha(m_IndiceCfg).FilesCloud(nFileItem))

                    If Directory.Exists(sProcessFile) And Not File.Exists(sProcessFile) Then
                        For Each foundFile As String In Directory.GetFiles(sProcessFile)
                            ReDim Preserve sListaFiles(iTamanho)
                            sListaFiles(iTamanho) = foundFile
                            iTamanho += 1
                        Next

                    ElseIf Not (Directory.Exists(sProcessFile)) And File.Exists(sProcessFile) Then

                        ReDim Preserve sListaFiles(iTamanho)
                        sListaFiles(iTamanho) = sProcessFile
                        iTamanho += 1
                    Else
                        Dim sStr() As String = sProcessFile.Split("\"c, "/"c)
                        Dim sFicheiro As String = sStr(sStr.Length - 1)
                        For Each foundFile As String In Directory.GetFiles(sProcessFile.Substring(0, sProcessFile.Length - (sFicheiro.Length + 1)), sFicheiro)
                            ReDim Preserve sListaFiles(iTamanho)
                            sListaFiles(iTamanho) = foundFile
                            iTamanho += 1
                        Next
                    End If

                Next
            End With
        Catch ex As Exception
            DisplayResults(String.Format("Erro no FTP : {0}", ex.Message))
            bErroExecutar = True
            ConcluirCancelamentoSemMsg()
            Exit Sub
        End Try
        BarLista.Maximum = iTamanho
        If iTamanho = 0 Then
            iNextFase = enumTarefa.enFazLimpeza
            DisplayResults("Não havia ficheiros para enviar por FTP...")
            TimerTarefa.Enabled = True
        Else
            m_FileIndexFTP = 1
            uploadfile()

        End If
    End Sub

    ''' <summary>
    ''' Uploads file m_FileIndexFTP with a new WebClient to CloudDestino + "/" + the file's name,
    ''' using the configured user and password. UploadFileAsync returns at once, and FimUpload
    ''' starts the next file, so uploads run strictly one after another. Any exception while
    ''' starting ends the run with errors.
    ''' </summary>
    Public Sub uploadfile()

        Try
            Dim client As New System.Net.WebClient
            AddHandler client.UploadProgressChanged, AddressOf UpdateProgressBar
            AddHandler client.UploadFileCompleted, AddressOf FimUpload

            Dim sfile = sListaFiles(m_FileIndexFTP - 1)
            BarLista.Value = (m_FileIndexFTP)
            ' The total shown is sListaFiles.Length, which equals iTamanho here because this path
            ' runs only with at least one file.
            InfoLista.Text = " Enviar Ficheiro " & m_FileIndexFTP & " de " & sListaFiles.Length
            InfoItem.Text = " " & sfile
            DisplayResultsDetalhes(" " & sfile)

            Dim ss() As String = sfile.Split("\"c, "/"c)
            Dim sdestFile = ss(ss.Length - 1)

            sdestFile = oSettings.CfgLinha(m_IndiceCfg).CloudDestino + "/" + sdestFile
            client.Credentials = New System.Net.NetworkCredential(oSettings.CfgLinha(m_IndiceCfg).CloudUser, oSettings.CfgLinha(m_IndiceCfg).CloudSenha)
            client.UploadFileAsync(New Uri(sdestFile), sfile)

        Catch ex As Exception
            DisplayResults(String.Format("Erro no FTP : {0}", ex.Message))
            bErroExecutar = True
            ConcluirCancelamentoSemMsg()
        End Try
    End Sub

    ''' <summary>
    ''' Maps the upload percent into BarItem's range: with Minimum 0 and Maximum 100, 37 percent
    ''' gives 37. When called off the UI thread it re-invokes itself there and returns. A pending
    ''' cancel calls CancelAsync on the client.
    ''' </summary>
    Public Sub UpdateProgressBar(ByVal sender As Object, ByVal e As System.Net.UploadProgressChangedEventArgs)

        Dim theClient As System.Net.WebClient = CType(sender, System.Net.WebClient)
        If isCanceling Then
            theClient.CancelAsync()
        Else
            If BarItem.InvokeRequired Then

                BarItem.Invoke(New System.Net.UploadProgressChangedEventHandler(AddressOf UpdateProgressBar), sender, e)
                Exit Sub
            End If
        End If
        BarItem.Value = CType(BarItem.Minimum + ((BarItem.Maximum - BarItem.Minimum) * e.ProgressPercentage / 100), Integer)
    End Sub

    ''' <summary>
    ''' After each successful upload, moves to the next file. Past the last file, or when a cancel
    ''' is pending, the FTP phase ends; in the cancel case the TimerTarefa tick then ends the run as
    ''' cancelled. Example with 3 files: after the third, the index becomes 4, which is above the
    ''' array length 3. An upload error ends the run with errors.
    ''' </summary>
    Public Sub FimUpload(ByVal sender As Object, ByVal e As System.Net.UploadFileCompletedEventArgs)

        If e.Error Is Nothing Then
            m_FileIndexFTP += 1
            If m_FileIndexFTP > sListaFiles.Length Or isCanceling Then
                iNextFase = enumTarefa.enFazLimpeza
                DisplayResults("ENVIO DE FICHEIROS POR FTP FOI CONCLUÍDO")
                TimerTarefa.Enabled = True
            Else
                uploadfile()
            End If

        Else
            DisplayResults(String.Format("Erro no FTP : {0}", e.Error.Message))
            bErroExecutar = True
            ConcluirCancelamentoSemMsg()
        End If
    End Sub

    ''' <summary>
    ''' One-shot: starts the automatic run once the form is up.
    ''' </summary>
    Private Sub TimerNow_Tick(sender As Object, e As EventArgs) Handles TimerNow.Tick

        TimerNow.Enabled = False
        DoBeginExecucao()

    End Sub

    '*********************************************************************************************
    '* Envia ficheiros para o repositório S3
    '*********************************************************************************************
    Private Sub ExecutarCopiaS3()

        ' Starts the S3 upload through a new ClsSendRepositorioS3 built from the configuration.
        ' The object reports through the MyObjS3_ handlers, and MyObjS3_OnStop continues the chain
        ' at enFazCleanNuven.
        isExecuting = True
        isCanceling = False
        InfoTarefa.Text = " Enviar ficheiros para S3..."
        InfoTarefa.Refresh()
        BarSteps.Value += 1
        With BarLista
            .Minimum = 0
            .Value = 0
            .Maximum = 100
        End With

        With BarItem
            .Minimum = 0
            .Value = 0
            .Maximum = 100
        End With
        DisplayResults("Enviar Ficheiros para S3 > " + oSettings.CfgLinha(m_IndiceCfg).S3EndPoint + "/" + oSettings.CfgLinha(m_IndiceCfg).S3Bucket)

        InfoLista.Text = " Obter lista de ficheiros ..."


        MyObjS3 = New Operacoes.ClsSendRepositorioS3(oSettings.CfgLinha(m_IndiceCfg))
        ' These flags tell frmExe_FormClosing which running job to stop.
        isRepS3ON = True
        MyObjS3.DoSendFilesS3()
    End Sub

    '*********************************************************************************************
    '* Apaga ficheiros no S3 com mais de X dias
    '*********************************************************************************************
    Private Sub ExecutarDeleteS3()

        ' Same pattern for deleting old files on S3; MyObjS3_OnDeleteStop continues the chain at
        ' enFazCalcSize.
        isExecuting = True
        isCanceling = False
        InfoTarefa.Text = " Limpar ficheiros no S3..."
        InfoTarefa.Refresh()
        BarSteps.Value += 1
        With BarLista
            .Minimum = 0
            .Value = 0
            .Maximum = 100
        End With

        With BarItem
            .Minimum = 0
            .Value = 0
            .Maximum = 100
        End With
        DisplayResults("Limpar Ficheiros no S3 > " + oSettings.CfgLinha(m_IndiceCfg).S3EndPoint + "/" + oSettings.CfgLinha(m_IndiceCfg).S3Bucket)

        InfoLista.Text = " Lista de ficheiros ..."


        MyObjS3 = New Operacoes.ClsSendRepositorioS3(oSettings.CfgLinha(m_IndiceCfg))
        isDelS3ON = True
        MyObjS3.DoCleanFilesS3()
    End Sub
    '*********************************************************************************************
    '* Obtem a dimensão dos ficheiros alojados no S3
    '*********************************************************************************************
    Private Sub ExecutarCalcSizeS3()

        ' Same pattern for the S3 size report; MyObjS3_OnStopGetFolderSize continues the chain at
        ' enFazLimpeza.
        isExecuting = True
        isCanceling = False
        InfoTarefa.Text = " Calcular espaço em uso no S3..."
        InfoTarefa.Refresh()
        BarSteps.Value += 1
        With BarLista
            .Minimum = 0
            .Value = 0
            .Maximum = 100
        End With

        With BarItem
            .Minimum = 0
            .Value = 0
            .Maximum = 100
        End With
        DisplayResults("Calcular espaço usado no S3 > " + oSettings.CfgLinha(m_IndiceCfg).S3EndPoint + "/" + oSettings.CfgLinha(m_IndiceCfg).S3Bucket)

        InfoLista.Text = " Calcular espaço ..."


        MyObjS3 = New Operacoes.ClsSendRepositorioS3(oSettings.CfgLinha(m_IndiceCfg))
        isSizeS3ON = True
        MyObjS3.DoSizeFilesS3()
    End Sub
    '*********************************************************************************************
    '* Envia ficheiros para o AZURE
    '*********************************************************************************************
    Private Sub ExecutarCopiaAzure()

        ' Same pattern for Azure; MyAzure_OnStop continues the chain at enFazLimpeza.
        isExecuting = True
        isCanceling = False
        InfoTarefa.Text = " Enviar ficheiros para AZURE..."
        InfoTarefa.Refresh()
        BarSteps.Value += 1
        With BarLista
            .Minimum = 0
            .Value = 0
            .Maximum = 100
        End With

        With BarItem
            .Minimum = 0
            .Value = 0
            .Maximum = 100
        End With
        DisplayResults("Enviar Ficheiros para AZURE > " + oSettings.CfgLinha(m_IndiceCfg).CloudDestino)

        InfoLista.Text = " Obter lista de ficheiros ..."


        MyAzure = New Operacoes.ClsSendAzure(oSettings.CfgLinha(m_IndiceCfg))
        isAzureON = True
        MyAzure.DoSendAzure()
    End Sub

    ''' <summary>
    ''' Shared by Azure and S3: the reported file count becomes BarLista's range.
    ''' </summary>
    Private Sub MyAzure_OnSendFilesNumber(nFiles As Integer) Handles MyAzure.OnSendFilesNumber, MyObjS3.OnSendFilesNumber

        With BarLista
            .Value = 0
            .Maximum = nFiles
        End With

    End Sub

    ''' <summary>
    ''' One BarLista step per file. An exception from the bar, such as a Value beyond Maximum, is
    ''' ignored, so the file is still shown and logged. With no byte progress available, TimerItem
    ''' animates BarItem until OnSendFileEnd.
    ''' </summary>
    Private Sub MyAzure_OnSendFileBegin(sMgs As String) Handles MyAzure.OnSendFileBegin
        Try
            With BarLista
                .Value += 1

                InfoLista.Text = " Enviar Ficheiro " & .Value & " de " & .Maximum
            End With
        Catch ex As Exception

        End Try

        InfoItem.Text = " " & sMgs
        DisplayResultsDetalhes(" " & sMgs)
        BarItem.Value = 0
        TimerItem.Enabled = True
    End Sub
    ''' <summary>
    ''' Same as the Azure handler. bUp puts " ^^^ " before the name when True and " (-) " when
    ''' False.
    ''' </summary>
    Private Sub MyObjS3_OnSendFileBegin(ByVal sMgs As String, ByVal bUp As Boolean) Handles MyObjS3.OnSendFileBegin
        Try
            With BarLista
                .Value += 1

                InfoLista.Text = " Enviar Ficheiro " & .Value & " de " & .Maximum
            End With
        Catch ex As Exception

        End Try

        InfoItem.Text = " " & IIf(bUp, " ^^^ ", " (-) ") & sMgs
        DisplayResultsDetalhes(" " & IIf(bUp, " ^^^ ", " (-) ") & sMgs)
        BarItem.Value = 0
        TimerItem.Enabled = True
    End Sub
    ''' <summary>
    ''' End of the Azure job. Errograve -9 is logged with cancel wording and leaves bErroExecutar
    ''' unchanged; any other error sets it. Either way the run ends through
    ''' ConcluirCancelamentoSemMsg. Success moves to folder cleanup.
    ''' </summary>
    Private Sub MyAzure_OnStop(bErro As Boolean, Msg As String) Handles MyAzure.OnStop
        isAzureON = False
        TimerItem.Enabled = False
        If bErro Then
            If MyAzure.Errograve = -9 Then
                DisplayResults(String.Format("Cancelar cópia AZURE : {0}", Msg))
            Else
                bErroExecutar = True
                DisplayResults(String.Format("Erro cópia AZURE : {0}", Msg))
            End If
            ConcluirCancelamentoSemMsg()
        Else
            iNextFase = enumTarefa.enFazLimpeza
            DisplayResults("Operação concluída...")
            TimerTarefa.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' End of the S3 upload. Errograve -9 and -8 are logged with cancel wording and leave
    ''' bErroExecutar unchanged; any other error sets it. Any error ends the run. Success goes to
    ''' enFazCleanNuven, which DecidirTarefas skips when S3Deldays is 0.
    ''' </summary>
    Private Sub MyObjS3_OnStop(bErro As Boolean, Msg As String) Handles MyObjS3.OnStop
        isRepS3ON = False
        isExecuting = False
        TimerItem.Enabled = False
        If bErro Then
            If MyObjS3.Errograve = -9 Then
                DisplayResults(String.Format("Cancelar envio S3 : {0}", Msg))
            ElseIf MyObjS3.Errograve = -8 Then
                DisplayResults(String.Format("Pedido para Cancelar envio S3 : {0}", Msg))
            Else
                bErroExecutar = True
                DisplayResults(String.Format("Erro envio S3 : {0}", Msg))

            End If
            ConcluirCancelamentoSemMsg()
        Else
            iNextFase = enumTarefa.enFazCleanNuven
            DisplayResults("Envio de ficheiros p/ S3 concluído...")
            TimerTarefa.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Cycles BarItem while a cloud file is in transit: with Maximum 100 the values run 1, 2, …
    ''' 100, then restart at 1.
    ''' </summary>
    Private Sub TimerItem_Tick(sender As Object, e As EventArgs) Handles TimerItem.Tick
        With BarItem

            If .Value >= .Maximum Then
                .Value = 1
            Else
                .Value += 1

            End If
        End With

    End Sub
    ''' <summary>
    ''' Shared by Azure and S3: fills BarItem and stops the animation.
    ''' </summary>
    Private Sub MyAzure_OnSendFileEnd(sMgs As String) Handles MyAzure.OnSendFileEnd, MyObjS3.OnSendFileEnd
        With BarItem
            .Value = .Maximum

        End With
        TimerItem.Enabled = False
    End Sub

    Private Sub EcrListaCfg_SelectedIndexChanged(sender As Object, e As EventArgs) Handles EcrListaCfg.SelectedIndexChanged

        ' List positions are 0-based and configurations 1-based, so item 0 is configuration 1.
        ' Changing the selection recounts the phases for the new configuration.
        m_IndiceCfg = EcrListaCfg.SelectedIndex + 1
        MostraDadosConfiguracao()
    End Sub

    ''' <summary>
    ''' End of the S3 deletion, with the same error handling as MyObjS3_OnStop. Success goes to the
    ''' size calculation.
    ''' </summary>
    Private Sub MyObjS3_OnDeleteStop(bErro As Boolean, Msg As String) Handles MyObjS3.OnDeleteStop
        isDelS3ON = False
        isExecuting = False
        TimerItem.Enabled = False
        If bErro Then
            If MyObjS3.Errograve = -9 Then
                DisplayResults(String.Format("Cancelar limpesa S3 : {0}", Msg))
            ElseIf MyObjS3.Errograve = -8 Then
                DisplayResults(String.Format("Pedido para Cancelar limpesa S3 : {0}", Msg))
            Else
                bErroExecutar = True
                DisplayResults(String.Format("Erro limpar S3 : {0}", Msg))
            End If
            ConcluirCancelamentoSemMsg()
        Else
            iNextFase = enumTarefa.enFazCalcSize
            DisplayResults("Limpeza de ficheiros no S3 concluído...")
            TimerTarefa.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' The number of keys to examine becomes BarLista's range.
    ''' </summary>
    Private Sub MyObjS3_OnDeleteFilesNumber(nFiles As Integer) Handles MyObjS3.OnDeleteFilesNumber

        With BarLista
            .Value = 0
            .Maximum = nFiles
        End With
    End Sub

    ''' <summary>
    ''' For each examined S3 key: counts it on BarLista, logs it as a detail and restarts the
    ''' BarItem animation.
    ''' </summary>
    Private Sub MyObjS3_OnDeleteVer(sKey As String) Handles MyObjS3.OnDeleteVerify
        Try
            With BarLista
                .Value += 1

                InfoLista.Text = " Analisar ficheiro " & .Value & " de " & .Maximum
            End With


        Catch ex As Exception

        End Try
        InfoItem.Text = " Analisar o ficheiro : " & sKey
        DisplayResultsDetalhes(" Analisar o ficheiro : " & sKey)
        BarItem.Value = 0
        TimerItem.Enabled = True
    End Sub

    Private Sub MyObjS3_OnInformation(sMgs As String) Handles MyObjS3.OnInformation
        DisplayResultsDetalhes(sMgs)
    End Sub

    Private Sub MyObjS3_OnDeleteDo(sKey As String) Handles MyObjS3.OnDeleteDo
        ' Logs a deleted key. TimerItem keeps running until the next key or OnDeleteStop.
        InfoItem.Text = " Ficheiro : " & sKey & " foi eliminado..."
        DisplayResultsDetalhes(" Eliminado : " & sKey)
    End Sub

    ''' <summary>
    ''' End of the S3 size calculation. Cancel codes are logged with the cleanup wording, other
    ''' errors set bErroExecutar, and any error ends the run. Success moves to folder cleanup.
    ''' </summary>
    Private Sub MyObjS3_OnStopGetFolderSize(bErro As Boolean, Msg As String) Handles MyObjS3.OnGetFolderSizeStop
        isSizeS3ON = False
        isExecuting = False
        TimerItem.Enabled = False
        If bErro Then
            If MyObjS3.Errograve = -9 Then
                DisplayResults(String.Format("Cancelar limpesa S3 : {0}", Msg))
            ElseIf MyObjS3.Errograve = -8 Then
                DisplayResults(String.Format("Pedido para Cancelar limpesa S3 : {0}", Msg))
            Else
                bErroExecutar = True
                DisplayResults(String.Format("Erro calcular espaço em uso no S3 : {0}", Msg))
            End If
            ConcluirCancelamentoSemMsg()
        Else
            iNextFase = enumTarefa.enFazLimpeza
            DisplayResults("Calculo do espaço em uso no S3 concluído...")
            TimerTarefa.Enabled = True
        End If
    End Sub

    Private Sub MyObjS3_OnGetFolderSizeDo(sKey As String) Handles MyObjS3.OnGetFolderSizeDo
        ' sKey is shown and logged as received.
        InfoItem.Text = " Espaço em uso no S3 : " & sKey & " "
        DisplayResultsDetalhes(" Espaço em uso no S3 : " & sKey)
    End Sub

    ''' <summary>
    ''' Phases of a run. The numbers do not fix the order: DecidirTarefas and the completion
    ''' handlers choose each next phase, and enFazCleanNuven and enFazCalcSize are reached only
    ''' after an S3 upload. enFazNada makes DecidirTarefas do nothing.
    ''' </summary>
    Private Enum enumTarefa As Integer
        enFazNada = 0
        enFazBackup = 1
        enFazZIP = 2
        enFazCopia = 3
        enFazEnvioNuven = 4
        enFazCleanNuven = 5
        enFazCalcSize = 6
        enFazLimpeza = 7
        enFazConcluir = 8
    End Enum
End Class
