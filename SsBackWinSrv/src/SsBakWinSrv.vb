' A service that checks its licence at start, loads a set of copy configurations and then polls
' them, starting each one that is due and logging to the event log and a history file. OnStart
' reads the licence for this machine, loads the configurations, works out each row's next date and
' sets bGoNextStep, then starts the five-minute timer Tmr. Each Tmr tick either stops the service
' or starts a pass at row 1 through VamosProcessar. A row that is due runs a ClsProcesso whose
' OnStop event moves to the next row, and a row that is not due moves on at once; either way the
' 50 ms timer TrfSeq carries the pass on. After the last row the pass ends and Tmr is enabled
' again, so each handler disables its own timer first and the shared index m_CurrentCfg is only
' moved on inside this chain.
Imports System.ServiceProcess
Imports EvmeLia.Classes.Operacoes
Imports EvmeLia.Classes.Geral
Imports EvmeLia.Classes.Rotinas.UtilityFunctions
Imports System.IO
Imports System.Text
Imports System.Configuration.Install
Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Public Class SsBakWinSrv
    Inherits System.ServiceProcess.ServiceBase

    ''' <summary>
    ''' Main poll timer, disabled on each tick and enabled again only when a pass over the rows has
    ''' ended.
    ''' </summary>
    Private Tmr As Timers.Timer
    ''' <summary>
    ''' One-shot step timer that continues a pass with the row in m_CurrentCfg, so each row is
    ''' handled in a fresh timer event.
    ''' </summary>
    Private TrfSeq As Timers.Timer

    Private MyCounter As Integer
    ''' <summary>
    ''' Service folder, from which the licence and configurations are read and into which the
    ''' history file is written.
    ''' </summary>
    Private MyPastaWork As String = System.AppDomain.CurrentDomain.BaseDirectory

    Private ObjLicenca As EvmeLia.Classes.Geral.clsReadLicenca
    Private ObjCfg As EvmeLia.Classes.Geral.ClsConfigCopy
    ''' <summary>
    ''' Process of the task in progress, replaced by each DoBeginExecucao; its OnStop event
    ''' continues the pass.
    ''' </summary>
    Private m_ObjProc As EvmeLia.Classes.Operacoes.ClsProcesso

    Private m_GrpCfg As EvmeLia.Classes.Geral.ClsMultiCfg
    ''' <summary>
    ''' One-based index of the row being checked, in the range 1 to m_NumMaxCfg during a pass.
    ''' </summary>
    Private m_CurrentCfg As Integer
    ''' <summary>
    ''' Number of rows cycled: RowCount of the loaded group, or 1 under a freeware licence.
    ''' </summary>
    Private m_NumMaxCfg As Integer
    ''' <summary>
    ''' Set only when the licence is usable and the configurations loaded; while false, the first
    ''' Tmr tick stops the service.
    ''' </summary>
    Private bGoNextStep As Boolean

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    'UserService overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    ' The main entry point for the process
    <MTAThread()> _
    <System.Diagnostics.DebuggerNonUserCode()> _
    Shared Sub Main()
        Dim ServicesToRun() As System.ServiceProcess.ServiceBase
        ' The service host runs this single instance.
        ServicesToRun = New System.ServiceProcess.ServiceBase() {New SsBakWinSrv}
        System.ServiceProcess.ServiceBase.Run(ServicesToRun)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        '
        'SsBakWinSrv
        '
        Me.ServiceName = "Service1"

    End Sub

    ''' <summary>
    ''' Tmr is enabled at the end even after a failed check, so the service stays started and stops
    ''' itself on the first tick five minutes later.
    ''' </summary>
    Protected Overrides Sub OnStart(ByVal args() As String)
        Dim ObjHasp As New EvmeLia.Classes.Base.ClsHaspDisc
        Dim Mensagem As String
        Dim iHaspId As Integer = ObjHasp.GetMachineID
        Tmr = New Timers.Timer
        ' 5 * 60000 ms = 300000 ms, one check every five minutes.
        Tmr.Interval = 5 * 60000
        AddHandler Tmr.Elapsed, AddressOf MyTickHandler
        Tmr.Enabled = False

        TrfSeq = New Timers.Timer
        ' Short delay between one row and the next within a pass.
        TrfSeq.Interval = 50
        AddHandler TrfSeq.Elapsed, AddressOf MyTickTarefa
        TrfSeq.Enabled = False

        bGoNextStep = False
        MyCounter = 0
        EventLogger.WriteToEventLog("v2025.1.4 - Arranque do serviço", EventLogEntryType.Information)
        Try

            '-------------------------------------------------------
            '  LICENCE
            '-------------------------------------------------------
            ObjLicenca = New EvmeLia.Classes.Geral.clsReadLicenca(MyFunc.CvPasta(MyPastaWork))
            ' A licence that cannot be opened leaves bGoNextStep False.
            If Not ObjLicenca.OpenLicencabackup(MyPastaWork, iHaspId.ToString) Then
                EventLogger.WriteToEventLog("ERRO GRAVE" & vbCrLf & "Machine ID = " & iHaspId.ToString & " - " & ObjLicenca.Mensagem, EventLogEntryType.Error)

            ElseIf ObjLicenca.Valida And ObjLicenca.Autorizada Or ObjLicenca.FreewareVersion Then

                ' Reached when the licence is valid and authorised, or is freeware, since And
                ' binds tighter than Or. An expired licence only logs a warning and leaves
                ' bGoNextStep False.
                If Not ObjLicenca.PodeSerUsada Then
                    '   Verifica licenca
                    If ObjLicenca.FreewareVersion Then
                        Mensagem = "Tem de renovar a Licença..." & vbCrLf & " Licença de avaliação terminou em " & CStr(ObjLicenca.DataSubscricao)
                        EventLogger.WriteToEventLog(Mensagem, EventLogEntryType.Warning)
                    Else
                        Mensagem = "Tem de renovar a Licença..." & vbCrLf & " Validade terminou em " & CStr(ObjLicenca.DataSubscricao)
                        EventLogger.WriteToEventLog(Mensagem, EventLogEntryType.Warning)
                    End If
                Else
                    If ObjLicenca.FreewareVersion Then
                        Mensagem = "Serviço arrancou..." & vbCrLf & " Licença de avaliação até " & CStr(ObjLicenca.DataSubscricao)
                        EventLogger.WriteToEventLog(Mensagem, EventLogEntryType.Information)
                    Else
                        Mensagem = "Serviço arrancou..." & vbCrLf & " Licença válida até " & CStr(ObjLicenca.DataSubscricao)
                        EventLogger.WriteToEventLog(Mensagem, EventLogEntryType.Information)

                    End If
                    ' The only place that lets the service go on to load its configurations.
                    bGoNextStep = True
                End If
            Else
                ' Logged as Information, though bGoNextStep stays False and the service will stop.
                If ObjLicenca.LicencaExiste Then
                    Mensagem = " Licença inválida (" & MyPastaWork & ") [" & ObjLicenca.HaspMachineID & "] (" & CStr(ObjLicenca.Erro) & ") - Contacte os nossos serviços"
                Else
                    Mensagem = " Não está licenciado(" & MyPastaWork & ") [" & ObjLicenca.HaspMachineID & "] (" & CStr(ObjLicenca.Erro) & ") - Contacte os nossos serviços"
                End If
                Mensagem = "Verifique o licenciamento" & vbCrLf & Mensagem
                EventLogger.WriteToEventLog(Mensagem, EventLogEntryType.Information)
            End If
            '----------------------------------------------

            '-------------------------------------------------------
            '  CREATE CONFIGS
            '-------------------------------------------------------
            If bGoNextStep Then
                m_GrpCfg = New EvmeLia.Classes.Geral.ClsMultiCfg(CStr(ObjHasp.GetMachineID))
                ' Loading takes the freeware flag and the service folder; failure ends the
                ' start-up path below.
                If m_GrpCfg.CarregarConfiguracao(ObjLicenca.FreewareVersion, False, MyFunc.CvPasta(MyPastaWork)) Then
                    m_NumMaxCfg = m_GrpCfg.RowCount
                    ' Freeware keeps only the first row, e.g. three rows loaded still give
                    ' m_NumMaxCfg = 1.
                    If ObjLicenca.FreewareVersion Then m_NumMaxCfg = 1
                    Mensagem = "Configuração(ões) válida(s) " & vbCrLf & m_GrpCfg.Mensagem
                    EventLogger.WriteToEventLog(Mensagem, EventLogEntryType.Information)

                    ' Each row gets its next scheduled date before any tick reads it, and its
                    ' title and schedule are added to the start-up message.
                    For i = 1 To m_NumMaxCfg
                        ObjCfg = m_GrpCfg.CfgLinha(i)
                        ObjCfg.GerarNextDate()
                        '       -------------------------------
                        Mensagem &= vbCrLf & i.ToString & " - " & ObjCfg.Titulo & " ( " & ObjCfg.ShedulerTime & " / " & ObjCfg.ShedulerHora & ") "
                        ObjCfg = Nothing
                    Next
                    ' The first pass begins with row 1.
                    m_CurrentCfg = 1
                    EventLogger.WriteToEventLog(Mensagem, EventLogEntryType.Information)

                Else
                    Mensagem = "Falha na configuração " & vbCrLf & m_GrpCfg.Mensagem
                    EventLogger.WriteToEventLog(Mensagem, EventLogEntryType.Warning)
                    ' The first tick will stop the service.
                    bGoNextStep = False
                End If
            End If

            '   enable timer
            Tmr.Enabled = True

        Catch ex As Exception
            Mensagem = "Falha grave no arranque" & vbCrLf & ex.Message
            EventLogger.WriteToEventLog(Mensagem, EventLogEntryType.Error)
            ' As after a failed check: the first tick stops the service.
            bGoNextStep = False
            Tmr.Enabled = True
        End Try
    End Sub
    ''' <summary>
    ''' Both timers are disabled so no further pass or row step starts after the stop.
    ''' </summary>
    Protected Overrides Sub OnStop()
        Tmr.Enabled = False
        TrfSeq.Enabled = False
        EventLogger.WriteToEventLog("Serviço parou.", EventLogEntryType.Information)
    End Sub

    ''' <summary>
    ''' The service's own stop. Under Mono there is no service manager: ServiceBase.Stop only runs
    ''' OnStop and the mono-service host goes on, so the host is asked with SIGTERM, on which it runs
    ''' OnStop and ends, as the service manager ends a service that stops itself.
    ''' </summary>
    Public Shadows Sub [Stop]()
        ' Type.GetType("Mono.Runtime") is Nothing outside Mono. WaitForExit waits only for the
        ' kill command, not for the host to end.
        If Type.GetType("Mono.Runtime") Is Nothing Then MyBase.Stop() Else Process.Start("kill", "-TERM " & Process.GetCurrentProcess.Id).WaitForExit()
    End Sub

    ''' <summary>
    ''' Tick of the main timer: stop when start-up failed, otherwise begin a pass at row 1.
    ''' </summary>
    Private Sub MyTickHandler(ByVal Obj As Object, ByVal e As EventArgs)
        '   pause
        Tmr.Enabled = False

        '   check licence
        If Not bGoNextStep Then
            Me.Stop()
        Else
            m_CurrentCfg = 1
            VamosProcessar()
        End If
    End Sub
    ''' <summary>
    ''' m_CurrentCfg passes m_NumMaxCfg once OnStopExecucao has moved on from the last row; the pass
    ''' then ends and waits for the main timer.
    ''' </summary>
    Private Sub MyTickTarefa(ByVal Obj As Object, ByVal e As EventArgs)
        '   brake timer
        TrfSeq.Enabled = False
        '   verifica se terminou lista?
        If m_CurrentCfg > m_NumMaxCfg Then
            m_CurrentCfg = 1    '   começa outra vez
            Tmr.Enabled = True  '   enable da thread principal   
        Else
            '   processa a linha do task
            VamosProcessar()
        End If

    End Sub
    ''' <summary>
    ''' Checks the current row: stops the service once the subscription date has passed, runs the
    ''' row when due, otherwise moves to the next row or ends the pass.
    ''' </summary>
    Private Sub VamosProcessar()
        Dim MinCurr As Integer
        Dim CurDateMin As Date
        Dim emIntervalo As Boolean
        Dim Mensagem As String
        Dim bAutorizado As Boolean = True

        MinCurr = MyTimeMinutos()
        CurDateMin = MyDateNow()

        '-------------------------------------------------------
        '  VALIDAR SUBSCRICAO
        '-------------------------------------------------------
        Mensagem = ""

        ' Checked on every row, so a subscription that runs out mid-pass stops the service at the
        ' next row.
        If Now > CDate(ObjLicenca.DataSubscricao) Then
            '  ultrapassado data subscricao.
            '   o servico nao pode continuar
            Mensagem = "Data de subscrição foi ultrapassada. O serviço deixa de funcionar."
            bAutorizado = False
        End If

        If Not bAutorizado Then
            EventLogger.WriteToEventLog(Mensagem, EventLogEntryType.Error)
            Tmr.Enabled = False
            ' Calls the Stop declared above, so the Mono path is taken when running under Mono.
            Me.Stop()
        Else

            '-------------------------------------------------------
            '  PROCESSA TAREFA
            '-------------------------------------------------------
            ObjCfg = m_GrpCfg.CfgLinha(m_CurrentCfg)    '   seguinte linha de config


            ' A row is due on its date once MinCurr reaches ShedulerTime, or on any later date.
            ' E.g. same date with MinCurr 610 and ShedulerTime 600 runs the task; with MinCurr 590
            ' the row is skipped until a later tick.
            With ObjCfg
                EventLogger.WriteToEventLog(MinCurr.ToString & " : Tarefa(" & m_CurrentCfg.ToString & " ) - Processar " &
                    "< " & ObjCfg.Titulo & " > " &
                    .ShedulerDate.ToString("yyyy-MM-dd") & " " & .ShedulerHora & " : " & ObjCfg.ShedulerTime.ToString(""), EventLogEntryType.Information)
                '   -------------------------------------------------------
                '   -------------------------------------------------------

                If (CurDateMin = ObjCfg.ShedulerDate And MinCurr >= ObjCfg.ShedulerTime) Or (CurDateMin > ObjCfg.ShedulerDate) Then
                    '   arranque da execução
                    DoBeginExecucao()
                Else
                    '   proxima tarefa.
                    If m_CurrentCfg >= m_NumMaxCfg Then
                        ' The last row was not due, so the pass ends here instead of through
                        ' MyTickTarefa.
                        EventLogger.WriteToEventLog("Tarefas verificadas : " & MinCurr.ToString & " / " & CurDateMin.ToString("yyyy-MM-dd") & " <> Aguarda próximo timer ", EventLogEntryType.Information)
                        '   começa outra vez
                        m_CurrentCfg = 1
                        Tmr.Enabled = True  '   enable da thread principal   
                    Else
                        ' The next row is handled by TrfSeq after 50 ms rather than by a direct
                        ' call.
                        m_CurrentCfg += 1
                        TrfSeq.Enabled = True   '   thread das configs
                    End If
                End If
            End With
        End If
    End Sub
    ''' <summary>
    ''' Handlers are attached to the new process object before it runs, so its messages and its end
    ''' reach this service.
    ''' </summary>
    Private Sub DoBeginExecucao()
        EventLogger.WriteToEventLog("[" & Now.ToString & " > Execução (" & ObjCfg.Titulo & ")", EventLogEntryType.Information)

        m_ObjProc = New EvmeLia.Classes.Operacoes.ClsProcesso(ObjCfg)
        AddHandler m_ObjProc.OnExecuta, AddressOf OnExecutar
        AddHandler m_ObjProc.OnStop, AddressOf OnStopExecucao

        ' Computed before the run, so OnStopExecucao logs the row's following date.
        ObjCfg.GerarNextDate()
        m_ObjProc.Executa()
    End Sub
    ''' <summary>
    ''' Called by the finished process: writes its message to the history file, then moves to the
    ''' next row.
    ''' </summary>
    Public Sub OnStopExecucao(ByVal bErro As Boolean, ByVal bForcado As Boolean, ByVal sMensagem As String)

        RegistarHistorico(m_ObjProc.Mensagem)

        EventLogger.WriteToEventLog("Terminou a execução. Próxima > " & ObjCfg.ShedulerDate.ToString("yyyy-MM-dd") & " " & ObjCfg.ShedulerHora, EventLogEntryType.Information)

        '       processo principal, liberta evento caso haja
        m_CurrentCfg += 1
        ' If this was the last row, m_CurrentCfg now exceeds m_NumMaxCfg and MyTickTarefa ends the
        ' pass.
        TrfSeq.Enabled = True   '   thread das configs

    End Sub
    ''' <summary>
    ''' Maps the process flags to an entry type: bGrave gives Error and takes precedence over bErro,
    ''' which gives Warning, otherwise Information.
    ''' </summary>
    Public Sub OnExecutar(ByVal sName As String, ByVal sMensagem As String, ByVal bErro As Boolean, ByVal bGrave As Boolean)
        Dim iType As EventLogEntryType = EventLogEntryType.Information
        If bGrave Then
            iType = EventLogEntryType.Error
        ElseIf bErro Then
            iType = EventLogEntryType.Warning
        End If

        EventLogger.WriteToEventLog(sName & vbCrLf & vbCrLf & sMensagem, iType)

    End Sub
    ''' <summary>
    ''' Appends one block to HistSS.txt in the service folder: a separator, the time written, the
    ''' message and a closing double line.
    ''' </summary>
    Private Sub RegistarHistorico(ByVal smensagem As String)
        Const sep As String = "------------------------------------------------------------------------"
        Const sep2 As String = "========================================================================"
        Dim sw As StreamWriter = Nothing

        Dim PastaHistorico As String = MyFunc.CvPasta(MyPastaWork)
        Dim FicheiroHistorico As String = PastaHistorico & "HistSS.txt"

        Try

            ' Opened in append mode with UTF-16 (Encoding.Unicode), so earlier blocks are kept.
            sw = New StreamWriter(FicheiroHistorico, True, Encoding.Unicode)

            sw.WriteLine(sep)
            sw.WriteLine("GRAVADO EM " & Now.ToString("yyyy-MM-dd HH:mm:ss"))
            sw.WriteLine(sep)
            sw.WriteLine(smensagem)
            sw.WriteLine(sep2)

        Catch ex As Exception
            ' A failure to write the history is only logged, and the pass still goes on.
            EventLogger.WriteToEventLog("HISTÓRICO" & vbCrLf & vbCrLf & ex.Message, EventLogEntryType.Error)
        End Try

        ' Closed after the Try, so the writer is closed whether the writes succeeded or failed.
        If sw IsNot Nothing Then sw.Close()
    End Sub
End Class
