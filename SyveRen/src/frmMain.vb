' Main borderless window. On load it opens a license backup tied to the machine ID from m_Hasp,
' shows the license state and greys out the menu buttons when the license can't be used. It also
' watches and toggles the Windows service named by MYSRV through ServiceSS, with TimerSrv polling
' until the service settles. Configuration, history and execution screens open as MDI children
' laid over MenuE, which stays hidden until useFormClosed restores it. m_EcrON tracks the active
' screen for context help, and in automatic mode TmrAuto either opens the execution screen or
' closes the window when bDesliga is set.
Imports System.IO
Imports EvmeLia.Classes.Geral
Imports EvmeLia.Classes.Operacoes
Imports EvmeLia.Classes.Rotinas
Imports EvmeLia.Classes.Base
Imports SyveRen.Cyraren.Rotinas

Public Class frmMain
    Private Const MYSRV As String = "Cyraren - Arquivo de ficheiros"
    Private Const MYINFOSRV As String = "Cyraren - Arquivo de ficheiros"
    ''' <summary>
    ''' Drives the service toggle button: SrvNone when no status could be read, so the service is
    ''' treated as absent; SrvPend while a transition is in progress; SrvON and SrvOFF for settled
    ''' states.
    ''' </summary>
    Private Enum EstadoServico
        SrvON = 1
        SrvOFF = 2
        SrvNone = 0
        SrvPend = 3
    End Enum
    ''' <summary>
    ''' Drag state for moving the window by its title bar; posX and posY hold the cursor's offset
    ''' from the window origin.
    ''' </summary>
    Private bMoveForm As Boolean
    Private posX As Integer
    Private posY As Integer
    Private iImageNotify As Integer
    Private ObjCFG As ClsMultiCfg
    Private ObjLicenca As clsReadLicenca
    Private bTrailVersion As Boolean
    Private m_Hasp As ClsHaspDisc
    Private mvarShedulerTime As String
    Private m_lastdate As Date
    Private m_nextdate As Date
    ''' <summary>
    ''' Last status string read by MyServiceStatus, empty when the service could not be queried.
    ''' </summary>
    Private MySrvStatus As String
    ''' <summary>
    ''' Status just before a start or stop request; TimerSrv_Tick keeps polling while the service
    ''' still reports this value.
    ''' </summary>
    Private LastSrvStatus As String
    Private mySrvBotao As EstadoServico
    Private bExeAuto As Boolean
    ''' <summary>
    ''' True when the license check fails or when a child screen closes in automatic mode;
    ''' TmrAuto_Tick then closes the window instead of running the job.
    ''' </summary>
    Private bDesliga As Boolean
    Private m_ObjProc As ClsProcesso
    ''' <summary>
    ''' Screen currently shown, either this form or an open child; bthelp_Click uses it to pick the
    ''' help topic.
    ''' </summary>
    Private m_EcrON As Form

    Sub New(ByVal bAuto As Boolean)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ObjLicenca = New clsReadLicenca()
        m_Hasp = New ClsHaspDisc()
        ' Add any initialization after the InitializeComponent() call.
        HelpProvider1.HelpNamespace = My.Application.Info.DirectoryPath & "\" & UtilityFunctions.MyHelpFile()
        lblTitulo.Text = My.Application.Info.Title & " v" & My.Application.Info.Version.Major.ToString & "." & My.Application.Info.Version.Minor.ToString("0") & "." & My.Application.Info.Version.Build.ToString("0")
        With ServiceSS
            .ServiceName = MYSRV
            .Refresh()
        End With
        ' Starts with the main form as the active screen, so help shows the main topic until a
        ' child opens.
        m_EcrON = Me
        MostraServiceStatus()
        Me.bExeAuto = bAuto
    End Sub

    ''' <summary>
    ''' Order matters here: the license branches set lblMsg and bDesliga, and the final block uses
    ''' both to decide between greying buttons, logging and starting the automatic timer.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Dim d As Date
        d = Now
        bDesliga = False
        Me.Height = 460
        Me.Width = 670
        lblTitulo.Text = My.Application.Info.Title & " v" & My.Application.Info.Version.Major.ToString & "." & My.Application.Info.Version.Minor.ToString("0") & "." & My.Application.Info.Version.Build.ToString("0")
        Me.bMoveForm = False
        Me.iImageNotify = 0

        ' Configuration is keyed by the machine ID string from the hardware key object, the same
        ' ID used to open the license backup below.
        ObjCFG = New ClsMultiCfg(m_Hasp.GetMachineID().ToString())
        Me.btGoReg.Visible = True

        ' A failed open of the backup license disables the program outright; the message shows the
        ' machine ID and error number for support.
        If Not (ObjLicenca.OpenLicencabackup(My.Application.Info.DirectoryPath, m_Hasp.GetMachineID().ToString())) Then
            Me.lblMsg.Text = " Licença inválida (" & ObjLicenca.HaspMachineID & ") > Erro Nº " & CStr(ObjLicenca.Erro) & " - Contacte os nossos serviços"
            bDesliga = True
        Else
            'Licença carregada...
            If ObjLicenca.Autorizada Then
                ' Se as Subscrições estão pagas o programa está autorisado
                ' Verificar se a data de subscrição é válida . Ultrapassando a data tem o programa bloqueado
                If ObjLicenca.PodeSerUsada() Then
                    If Not ObjLicenca.FreewareVersion Then
                        Me.lblMsg.Text = " Licença válida até " & ObjLicenca.DataSubscricao
                    Else
                        Me.lblMsg.Text = " Licença de avaliação válida até " & ObjLicenca.DataSubscricao
                    End If
                Else
                    If Not ObjLicenca.FreewareVersion Then
                        Me.lblMsg.Text = " Licença terminou em " & ObjLicenca.DataSubscricao & ". Tem de renovar a sua licença..."
                    Else
                        Me.lblMsg.Text = " Licença de avaliação terminou em " & ObjLicenca.DataSubscricao & ". Tem de renovar a licença..."
                    End If
                    bDesliga = True
                End If
                With lblLic1
                    .Text = ObjLicenca.Empresa
                    .Visible = True
                End With
                With lblLic2
                    .Text = "Nº SÉRIE: " & ObjLicenca.NSerie
                    .Visible = True
                End With
            Else
                'Ver o motivo de não estar autorizada. Hasp não existe ou timeout expirado

                If ObjLicenca.LicencaExiste Then
                    Me.lblMsg.Text = " Licença inválida para este PC (" & ObjLicenca.HaspMachineID & ") > Erro Nº " & ObjLicenca.Erro & " - Contacte os nossos serviços"
                    bDesliga = True
                Else
                    ' Não existe a licença
                    ObjLicenca.HaspMachineID = m_Hasp.GetMachineID()
                    ' HaspMachineID is filled from the key just before this, so the message shows
                    ' the current machine's ID even though no license was loaded.
                    Me.lblMsg.Text = " Falha ao ler a licença (" & ObjLicenca.HaspMachineID & ") > Erro Nº " & ObjLicenca.Erro & " - Contacte os nossos serviços"
                    bDesliga = True
                End If
            End If
        End If

        ' Configuration is loaded in every branch, including failed licenses, passing
        ' FreewareVersion so evaluation limits can apply.
        ObjCFG.CarregarConfiguracao(ObjLicenca.FreewareVersion, False)

        ' In automatic mode a failed license is written to the history file and the timer then
        ' closes the window. With a valid license the timer opens the execution screen. In manual
        ' mode a failure only greys the buttons and the window stays open.
        If bDesliga Then
            Me.DesligaBotoes()
            If Me.bExeAuto Then
                Me.RegistarHistorico(Me.lblMsg.Text)
                Me.TmrAuto.Enabled = True
            End If
        ElseIf Me.bExeAuto Then
            Me.TmrAuto.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Changes only the button images; the click handlers make their own license checks (Autorizada
    ''' for configuration, PodeSerUsada for history and execution).
    ''' </summary>
    Private Sub DesligaBotoes()
        With btGoHist
            .BackgroundImage = off_Hist.BackgroundImage
            .BackgroundImageLayout = ImageLayout.Zoom
        End With

        With btGoExec
            .BackgroundImage = off_Exec.BackgroundImage
            .BackgroundImageLayout = ImageLayout.Zoom
        End With

        With btGoLigar
            .BackgroundImage = off_Ligar.BackgroundImage
            .BackgroundImageLayout = ImageLayout.Zoom
        End With
        With btGoCfg
            .BackgroundImage = Off_Cfg.BackgroundImage
            .BackgroundImageLayout = ImageLayout.Zoom
        End With
    End Sub

    ''' <summary>
    ''' Lays out the panels by hand. At the load width of 670, W is 667, TituloForm is 665 wide at
    ''' left 1, and barRight sits at 665 + 1 - 5 = 661. MenuE fills the space between the two side
    ''' bars and from below the title down to the footer.
    ''' </summary>
    Private Sub frmMain_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Resize
        'Form resize
        Dim W As Integer
        Dim L1 As Integer, L2 As Integer
        W = Me.Width - 3
        L1 = 1
        L2 = 2

        ' Tenho que colocar a altura do label a 1
        Me.lblRodaPe.Height = 1
        Me.lblRight.Width = 1

        Me.barRight.Width = 5
        ' Reposicionar os apanéis
        Me.TituloForm.Width = W - L2
        Me.TituloForm.Top = L1
        Me.TituloForm.Left = L1

        Me.BarLeft.Left = L1
        Me.BarLeft.Top = Me.TituloForm.Top + Me.TituloForm.Height
        Me.barRight.Left = Me.TituloForm.Width + Me.TituloForm.Left - Me.barRight.Width
        Me.barRight.Top = Me.BarLeft.Top

        Me.RodaPe.Left = L1
        ' Keeps the footer two pixels above the window's bottom edge.
        Me.RodaPe.Top = Me.Height - Me.RodaPe.Height - (2 * L1)
        Me.RodaPe.Width = W - L2

        Me.MenuE.Left = Me.BarLeft.Left + Me.BarLeft.Width
        Me.MenuE.Top = Me.TituloForm.Top + Me.TituloForm.Height
        Me.MenuE.Height = Me.RodaPe.Top - Me.MenuE.Top
        Me.MenuE.Width = Me.TituloForm.Width - Me.BarLeft.Width - Me.barRight.Width

        Me.BarLeft.Height = Me.MenuE.Height
        Me.barRight.Height = Me.MenuE.Height

        With Me.lblRight
            .Left = Me.barRight.Width + barRight.Left
            .Top = 0
            .Height = Me.MenuE.Height - L1
        End With

        With Me.lblRodaPe
            .Left = 0
            .Top = Me.RodaPe.Height + Me.RodaPe.Top
            .Width = W
        End With

    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs)
        Me.Close()
    End Sub

    Private Sub TituloForm_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles TituloForm.MouseDown, lblTitulo.MouseDown
        ' Cursor at screen (500,300) with the window at (400,250) stores an offset of (100,50).
        ' MouseMove subtracts that offset, so the window follows without jumping.
        posX = Control.MousePosition.X - (Me.Location.X)
        posY = Control.MousePosition.Y - (Me.Location.Y)
        bMoveForm = True
    End Sub

    Private Sub TituloForm_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles TituloForm.MouseMove, lblTitulo.MouseMove
        If (bMoveForm = True) Then
            Me.Location = New Point(Control.MousePosition.X - posX, Control.MousePosition.Y - posY)
        End If
    End Sub

    Private Sub TituloForm_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles TituloForm.MouseUp, lblTitulo.MouseUp
        bMoveForm = False
    End Sub

    Private Sub BtClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btClose.Click
        Me.Close()
    End Sub

    Private Sub btGoLigar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btGoLigar.Click
        ' SrvNone means no status could be read, so there is nothing to start or stop.
        If Me.mySrvBotao = EstadoServico.SrvNone Then Return

        If Me.mySrvBotao = EstadoServico.SrvON Then
            Try
                ' The stop is sent only when the status reads exactly "Running"; LastSrvStatus
                ' records it so the timer can tell when the state changes.
                If MyServiceStatus() = "Running" Then
                    Me.LastSrvStatus = "Running"
                    ServiceSS.Stop()
                End If
            Catch ex As Exception
                Call Dialogos.MostraMensagem(Me, "Alterar estado do Serviço", "Erro ao tentar parar o serviço:" & vbNewLine & _
                    ex.Message, False)
            End Try
        Else
            Try
                If MyServiceStatus() = "Stopped" Then
                    Me.LastSrvStatus = "Stopped"
                    'Ainda não está ativo
                    ServiceSS.Start()
                End If
            Catch ex As Exception
                Call Dialogos.MostraMensagem(Me, "Alterar estado do Serviço", "Erro ao tentar iniciar o serviço:" & vbNewLine & _
                    ex.Message, False)
            End Try
        End If
        ' Polling starts after either branch, even when the start or stop raised an error, so the
        ' status display is always refreshed.
        Me.TimerSrv.Enabled = True
    End Sub

    Private Sub BtClose_MouseHover(ByVal sender As Object, ByVal e As EventArgs) Handles btClose.MouseHover
        Me.btClose.BackColor = Color.Aqua
    End Sub

    Private Sub btMin_MouseHover(ByVal sender As Object, ByVal e As EventArgs) _
        Handles bthelp.MouseHover, btMin.MouseHover
        CType(sender, PictureBox).BackColor = Color.LightGray
    End Sub

    Private Sub BtClose_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles btClose.MouseLeave, btMin.MouseLeave, bthelp.MouseLeave
        CType(sender, PictureBox).BackColor = Me.TituloForm.BackColor
    End Sub
    Private Sub btMin_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btMin.Click

        ' Copies the visible title label into the form caption before minimising so the minimised
        ' window carries the title.
        Me.Text = Me.lblTitulo.Text
        Me.WindowState = FormWindowState.Minimized


    End Sub

    Private Sub btGoHelp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btGoHelp.Click
        Dim f As New frmSplash(False)
        f.ShowDialog()
    End Sub

    Private Sub btGoCfg_MouseHover(ByVal sender As Object, ByVal e As EventArgs) _
        Handles btGoCfg.MouseHover, btGoExec.MouseHover, btGoLigar.MouseHover, _
        btGoHist.MouseHover, btGoReg.MouseHover, btGoHelp.MouseHover


        CType(sender, PictureBox).BorderStyle = BorderStyle.FixedSingle
    End Sub

    Private Sub btGoCfg_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles _
        btGoCfg.MouseLeave, btGoExec.MouseLeave, btGoLigar.MouseLeave, _
        btGoHist.MouseLeave, btGoReg.MouseLeave, btGoHelp.MouseLeave

        CType(sender, PictureBox).BorderStyle = BorderStyle.None
    End Sub
    ''' <summary>
    ''' Handler for any child screen's FormClosed. In automatic mode it sets bDesliga and re-arms
    ''' TmrAuto, so the main window closes once the child closes. Otherwise it brings the menu back
    ''' and re-greys the buttons if the license is no longer usable.
    ''' </summary>
    Private Sub useFormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)
        'Respom com um show dos botões
        If Me.bExeAuto Then
            bDesliga = True
            TmrAuto.Enabled = True
        Else
            MenuE.Visible = True
            If Not ObjLicenca.PodeSerUsada Then Me.DesligaBotoes()
        End If

        m_EcrON = Me
    End Sub
    Private Sub btGoCfg_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btGoCfg.Click

        ' Checks only Autorizada, not PodeSerUsada, so an authorised license past its date can
        ' still open configuration.
        If Not ObjLicenca.Autorizada Then Return

        Dim ObjFCFG As frmCFG
        Dim bOK As Boolean


        bOK = True
        ' When a password is set, the configuration opens only after frmPass returns OK.
        If PasswordManager.HasPassword Then

            Dim f As New frmPass(True)

            If f.ShowDialog() <> DialogResult.OK Then
                bOK = False
            End If
        End If

        If bOK Then
            ' The child is placed 2 pixels up and left of MenuE with the same size and title
            ' colours, so it appears to replace the menu area.
            ObjFCFG = New frmCFG(ObjCFG, MenuE.Top - 2, MenuE.Left - 2, MenuE.Width, MenuE.Height, TituloForm.BackColor, Me.lblTitulo.ForeColor)
            AddHandler ObjFCFG.FormClosed, AddressOf useFormClosed
            MenuE.Visible = False
            m_EcrON = ObjFCFG

            ObjFCFG.MdiParent = Me
            ObjFCFG.Show()
        End If
    End Sub

    Private Sub btGoExec_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btGoExec.Click

        ExecutarTrabalho()
    End Sub

    Private Sub btGoHist_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btGoHist.Click
        Dim FCFG As frmHist
        ' History needs a license that is currently usable, the same test ExecutarTrabalho
        ' applies.
        If Not ObjLicenca.PodeSerUsada Then Return
        FCFG = New frmHist(ObjCFG, MenuE.Top - 2, MenuE.Left - 2, MenuE.Width, MenuE.Height, TituloForm.BackColor, lblTitulo.ForeColor)
        AddHandler FCFG.FormClosed, AddressOf useFormClosed
        MenuE.Visible = False
        m_EcrON = FCFG
        FCFG.MdiParent = Me
        FCFG.Show()
    End Sub

    Private Sub btGoReg_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btGoReg.Click
        Dim f As New frmReg(ObjLicenca)
        f.ShowDialog()
    End Sub

    ''' <summary>
    ''' The main form is matched by reference and children by their Name; a child whose name matches
    ''' none of these opens no help.
    ''' </summary>
    Private Sub bthelp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles bthelp.Click
        'Analisar a form onde estamos
        If m_EcrON Is Me Then
            Help.ShowHelp(Me, HelpProvider1.HelpNamespace, HelpNavigator.TopicId, "1004")
            Exit Sub
        End If

        If m_EcrON.Name = "frmCFG" Then
            Help.ShowHelp(Me, HelpProvider1.HelpNamespace, HelpNavigator.TopicId, "1005")
            Exit Sub
        End If

        If m_EcrON.Name = "frmExe" Then
            Help.ShowHelp(Me, HelpProvider1.HelpNamespace, HelpNavigator.TopicId, "1020")
            Exit Sub
        End If

        If m_EcrON.Name = "frmHist" Then
            Help.ShowHelp(Me, HelpProvider1.HelpNamespace, HelpNavigator.TopicId, "1030")
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' The checks run in order: empty or pending first (red, SrvNone or SrvPend), then "Run"
    ''' (green, stop icon, SrvON), then "Stopp" (black, SrvOFF), and any other state such as
    ''' "Paused" (blue-violet, start icon, SrvOFF). "StopPending" is caught by the first test and
    ''' never reaches the "Stopp" test.
    ''' </summary>
    Private Sub MostraServiceStatus()
        Dim bNoExiste As Boolean
        Dim s As String
        bNoExiste = False
        s = MyServiceStatus()
        Me.lblStatusSrv.Text = "Erro"

        ' An empty string is the only sign used to treat the service as absent; it is also
        ' returned when the query raises an error.
        bNoExiste = (s = "")
        If s = "" Or InStr(s, "Pending") > 0 Then
            With Me.pic_StSRV
                .BackgroundImage = Me.picST_OFF.BackgroundImage
                .BackgroundImageLayout = ImageLayout.Center
            End With

            With Me.lblStatusSrv
                ' Each branch queries the service again for its label text, so the text can show a
                ' newer state than the one used to pick the branch.
                .Text = MYINFOSRV & " ( " & IIf(bNoExiste, "Serviço Não existe neste PC", MyServiceStatus()) & " )"
                .ForeColor = Color.Red
            End With
            With Me.btGoLigar
                .BackgroundImage = off_Ligar.BackgroundImage
                .BackgroundImageLayout = ImageLayout.Zoom
            End With
            Me.lblLigar.Text = "ligar/Desligar"
            If bNoExiste Then
                Me.mySrvBotao = EstadoServico.SrvNone
            Else
                Me.mySrvBotao = EstadoServico.SrvPend
            End If


        ElseIf InStr(s, "Run") > 0 Then
            With Me.pic_StSRV
                .BackgroundImage = Me.picST_ON.BackgroundImage
                .BackgroundImageLayout = ImageLayout.Center
            End With
            With Me.lblStatusSrv
                .Text = MYINFOSRV & " ( " & MyServiceStatus() & " ) "
                .ForeColor = Color.DarkGreen
            End With
            With Me.btGoLigar
                .BackgroundImage = pic_Stop.BackgroundImage
                .BackgroundImageLayout = ImageLayout.Zoom
            End With
            Me.lblLigar.Text = "Desligar"
            Me.mySrvBotao = EstadoServico.SrvON
        ElseIf InStr(s, "Stopp") > 0 Then
            With Me.pic_StSRV
                .BackgroundImage = Me.picST_OFF.BackgroundImage
                .BackgroundImageLayout = ImageLayout.Center
            End With
            With Me.lblStatusSrv
                .Text = MYINFOSRV & "( " & MyServiceStatus() & " )"
                .ForeColor = Color.Black
            End With
            With Me.btGoLigar
                .BackgroundImage = pic_Start.BackgroundImage
                .BackgroundImageLayout = ImageLayout.Zoom
            End With
            Me.lblLigar.Text = "Ligar"
            Me.mySrvBotao = EstadoServico.SrvOFF
        Else
            With Me.pic_StSRV
                .BackgroundImage = Me.picST_OFF.BackgroundImage
                .BackgroundImageLayout = ImageLayout.Center
            End With
            With Me.lblStatusSrv
                .Text = MYINFOSRV & " ( " & MyServiceStatus() & " )"
                .ForeColor = Color.BlueViolet
            End With
            With Me.btGoLigar
                .BackgroundImage = pic_Start.BackgroundImage
                .BackgroundImageLayout = ImageLayout.Zoom
            End With
            Me.lblLigar.Text = "Ligar"
            Me.mySrvBotao = EstadoServico.SrvOFF
        End If
    End Sub

    ''' <summary>
    ''' Refreshes the controller before reading so the status is current. Any exception, such as the
    ''' one raised when the named service isn't installed, yields "". The result is also stored in
    ''' MySrvStatus.
    ''' </summary>
    Private Function MyServiceStatus() As String
        Dim s As String
        s = ""
        Try
            ServiceSS.Refresh()
            s = ServiceSS.Status.ToString
        Catch ex As Exception
            s = ""
        End Try
        Me.MySrvStatus = s
        Return s
    End Function


    ''' <summary>
    ''' Keeps polling while the status contains "Pend" or still equals LastSrvStatus, and stops once
    ''' it reaches a different settled state or the read fails. After a stop on a running service,
    ''' "StopPending" and "Running" keep the timer on, and "Stopped" turns it off.
    ''' </summary>
    Private Sub TimerSrv_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles TimerSrv.Tick
        Dim bOK As Boolean
        Dim s As String
        bOK = Me.TimerSrv.Enabled

        Try
            s = ServiceSS.Status.ToString
            If Not (InStr(s, "Pend") > 0) And Not (s = Me.LastSrvStatus) Then
                bOK = False
            End If
        Catch ex As Exception
            bOK = False
        End Try


        ' The timer is switched off during the refresh so a slow status query can't start a second
        ' tick, then restored to the computed state.
        Me.TimerSrv.Enabled = False
        Me.MostraServiceStatus()
        Me.TimerSrv.Enabled = bOK
    End Sub

    ''' <summary>
    ''' Appends a UTF-16 block with a timestamp to HistSS.txt in the application folder. Write
    ''' errors are swallowed, and Close runs outside the Try so the file is released even after a
    ''' partial write.
    ''' </summary>
    Private Sub RegistarHistorico(ByVal Msg As String)
        Dim sw As StreamWriter = Nothing
        Dim NomeFHist As String
        NomeFHist = My.Application.Info.DirectoryPath & "\" & "HistSS.txt"
        Try
            sw = New StreamWriter(NomeFHist, True, System.Text.UnicodeEncoding.Unicode)
            sw.WriteLine("«««« FALHA PROCESSAMENTO AUTO - " & Now.ToString("yyyy-MM-dd HH:mm:ss") & " »»»»»»")
            sw.WriteLine(Msg)
            sw.WriteLine("------------------------------------------------------------------------")

        Catch
        End Try
        If sw IsNot Nothing Then sw.Close()
    End Sub

    ''' <summary>
    ''' Does nothing when the license isn't usable. Otherwise it opens the execution screen as an
    ''' MDI child, passing the license and bExeAuto, and hides the menu until useFormClosed runs.
    ''' </summary>
    Private Sub ExecutarTrabalho()
        ' Se o programa e o utilizador estin autorizados, então executa
        If ObjLicenca.PodeSerUsada() Then
            Dim FCFG As frmExe
            FCFG = New frmExe(ObjLicenca, MenuE.Top - 2, MenuE.Left - 2, MenuE.Width, MenuE.Height, TituloForm.BackColor, Me.lblTitulo.ForeColor, Me.bExeAuto)
            AddHandler FCFG.FormClosed, AddressOf useFormClosed
            MenuE.Visible = False
            m_EcrON = FCFG
            FCFG.MdiParent = Me
            FCFG.Show()
        End If
    End Sub

    Private Sub TmrAuto_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles TmrAuto.Tick
        ' Disabled first so each enable produces exactly one action: close when bDesliga is set,
        ' otherwise run the job once.
        Me.TmrAuto.Enabled = False
        If bDesliga Then
            Me.Close()
        Else
            ExecutarTrabalho()
        End If
    End Sub

    Private Sub testeZip()
        Call DoBeginExecucao()
    End Sub
    ''' <summary>
    ''' Subscribes to m_ObjProc's progress and stop events before calling Executa, so events raised
    ''' during execution reach the handlers.
    ''' </summary>
    Private Sub DoBeginExecucao()
        AddHandler Me.m_ObjProc.OnExecuta, AddressOf OnExecutar
        AddHandler Me.m_ObjProc.OnStop, AddressOf OnStopExecucao

        Me.m_ObjProc.Executa()


    End Sub
    ''' <summary>
    ''' Shows the process object's own Mensagem property in a message box; the parameters are not
    ''' read.
    ''' </summary>
    Public Sub OnStopExecucao(ByVal bErro As Boolean, ByVal bForcado As Boolean, ByVal sMensagem As String)
        MsgBox(Me.m_ObjProc.Mensagem)
    End Sub

    ''' <summary>
    ''' Returns at once when the event is marked grave.
    ''' </summary>
    Public Sub OnExecutar(ByVal sName As String, ByVal sMensagem As String, ByVal bErro As Boolean, ByVal bGrave As Boolean)
        If bGrave Then
            Return
        End If
    End Sub

    Private Sub MenuE_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles MenuE.Paint

    End Sub
End Class
