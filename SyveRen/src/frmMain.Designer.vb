<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.TituloForm = New System.Windows.Forms.Panel()
        Me.bthelp = New System.Windows.Forms.PictureBox()
        Me.btMin = New System.Windows.Forms.PictureBox()
        Me.lblTitulo = New System.Windows.Forms.Label()
        Me.picLogo = New System.Windows.Forms.PictureBox()
        Me.btClose = New System.Windows.Forms.PictureBox()
        Me.RodaPe = New System.Windows.Forms.Panel()
        Me.lblMsg = New System.Windows.Forms.Label()
        Me.lblRodaPe = New System.Windows.Forms.Label()
        Me.BarLeft = New System.Windows.Forms.Panel()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btGoHelp = New System.Windows.Forms.PictureBox()
        Me.btGoReg = New System.Windows.Forms.PictureBox()
        Me.btGoCfg = New System.Windows.Forms.PictureBox()
        Me.btGoLigar = New System.Windows.Forms.PictureBox()
        Me.btGoHist = New System.Windows.Forms.PictureBox()
        Me.btGoExec = New System.Windows.Forms.PictureBox()
        Me.barRight = New System.Windows.Forms.Panel()
        Me.Notify = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MaximizarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.DesligarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.ServiceSS = New System.ServiceProcess.ServiceController()
        Me.TimerSrv = New System.Windows.Forms.Timer(Me.components)
        Me.TmrAuto = New System.Windows.Forms.Timer(Me.components)
        Me.MenuE = New System.Windows.Forms.Panel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.pic_StSRV = New System.Windows.Forms.PictureBox()
        Me.lblStatusSrv = New System.Windows.Forms.Label()
        Me.panHelp = New System.Windows.Forms.Panel()
        Me.lblRight = New System.Windows.Forms.Label()
        Me.panLic = New System.Windows.Forms.Panel()
        Me.Panel_OFF = New System.Windows.Forms.Panel()
        Me.Off_Cfg = New System.Windows.Forms.PictureBox()
        Me.picST_OFF = New System.Windows.Forms.PictureBox()
        Me.picST_ON = New System.Windows.Forms.PictureBox()
        Me.pic_Stop = New System.Windows.Forms.PictureBox()
        Me.pic_Start = New System.Windows.Forms.PictureBox()
        Me.off_Hist = New System.Windows.Forms.PictureBox()
        Me.off_Ligar = New System.Windows.Forms.PictureBox()
        Me.off_Exec = New System.Windows.Forms.PictureBox()
        Me.lblLic2 = New System.Windows.Forms.Label()
        Me.lblLic1 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblLigar = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TituloForm.SuspendLayout()
        CType(Me.bthelp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btMin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btClose, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.RodaPe.SuspendLayout()
        CType(Me.btGoHelp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btGoReg, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btGoCfg, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btGoLigar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btGoHist, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btGoExec, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.MenuE.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.pic_StSRV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panHelp.SuspendLayout()
        Me.panLic.SuspendLayout()
        Me.Panel_OFF.SuspendLayout()
        CType(Me.Off_Cfg, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picST_OFF, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picST_ON, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pic_Stop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pic_Start, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.off_Hist, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.off_Ligar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.off_Exec, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TituloForm
        '
        Me.TituloForm.BackColor = System.Drawing.Color.LightBlue
        Me.TituloForm.Controls.Add(Me.bthelp)
        Me.TituloForm.Controls.Add(Me.btMin)
        Me.TituloForm.Controls.Add(Me.lblTitulo)
        Me.TituloForm.Controls.Add(Me.picLogo)
        Me.TituloForm.Controls.Add(Me.btClose)
        Me.TituloForm.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.TituloForm.Location = New System.Drawing.Point(3, 3)
        Me.TituloForm.Name = "TituloForm"
        Me.TituloForm.Size = New System.Drawing.Size(508, 36)
        Me.TituloForm.TabIndex = 1
        '
        'bthelp
        '
        Me.bthelp.AccessibleDescription = "Bom dia"
        Me.bthelp.BackColor = System.Drawing.Color.Transparent
        Me.bthelp.BackgroundImage = CType(resources.GetObject("bthelp.BackgroundImage"), System.Drawing.Image)
        Me.bthelp.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.bthelp.Dock = System.Windows.Forms.DockStyle.Right
        Me.bthelp.Location = New System.Drawing.Point(409, 0)
        Me.bthelp.Name = "bthelp"
        Me.bthelp.Size = New System.Drawing.Size(33, 36)
        Me.bthelp.TabIndex = 4
        Me.bthelp.TabStop = False
        Me.ToolTip1.SetToolTip(Me.bthelp, "Ajuda")
        '
        'btMin
        '
        Me.btMin.AccessibleDescription = "Bom dia"
        Me.btMin.BackColor = System.Drawing.Color.Transparent
        Me.btMin.BackgroundImage = CType(resources.GetObject("btMin.BackgroundImage"), System.Drawing.Image)
        Me.btMin.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btMin.Dock = System.Windows.Forms.DockStyle.Right
        Me.btMin.Location = New System.Drawing.Point(442, 0)
        Me.btMin.Name = "btMin"
        Me.btMin.Size = New System.Drawing.Size(33, 36)
        Me.btMin.TabIndex = 3
        Me.btMin.TabStop = False
        Me.ToolTip1.SetToolTip(Me.btMin, "Minimizar")
        '
        'lblTitulo
        '
        Me.lblTitulo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitulo.Location = New System.Drawing.Point(29, 9)
        Me.lblTitulo.Name = "lblTitulo"
        Me.lblTitulo.Size = New System.Drawing.Size(374, 16)
        Me.lblTitulo.TabIndex = 2
        Me.lblTitulo.Text = "Cyraren - Backups e Copias"
        '
        'picLogo
        '
        Me.picLogo.Image = CType(resources.GetObject("picLogo.Image"), System.Drawing.Image)
        Me.picLogo.Location = New System.Drawing.Point(9, 9)
        Me.picLogo.Name = "picLogo"
        Me.picLogo.Size = New System.Drawing.Size(23, 22)
        Me.picLogo.TabIndex = 0
        Me.picLogo.TabStop = False
        '
        'btClose
        '
        Me.btClose.AccessibleDescription = "Bom dia"
        Me.btClose.BackColor = System.Drawing.Color.Transparent
        Me.btClose.BackgroundImage = CType(resources.GetObject("btClose.BackgroundImage"), System.Drawing.Image)
        Me.btClose.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btClose.Dock = System.Windows.Forms.DockStyle.Right
        Me.btClose.Location = New System.Drawing.Point(475, 0)
        Me.btClose.Name = "btClose"
        Me.btClose.Size = New System.Drawing.Size(33, 36)
        Me.btClose.TabIndex = 1
        Me.btClose.TabStop = False
        Me.ToolTip1.SetToolTip(Me.btClose, "Fechar")
        '
        'RodaPe
        '
        Me.RodaPe.BackColor = System.Drawing.Color.White
        Me.RodaPe.Controls.Add(Me.lblMsg)
        Me.RodaPe.Location = New System.Drawing.Point(23, 364)
        Me.RodaPe.Name = "RodaPe"
        Me.RodaPe.Size = New System.Drawing.Size(597, 30)
        Me.RodaPe.TabIndex = 2
        '
        'lblMsg
        '
        Me.lblMsg.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblMsg.Location = New System.Drawing.Point(0, 0)
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.Size = New System.Drawing.Size(520, 30)
        Me.lblMsg.TabIndex = 1
        Me.lblMsg.Text = " Aplicação não licenciada"
        Me.lblMsg.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblRodaPe
        '
        Me.lblRodaPe.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblRodaPe.Location = New System.Drawing.Point(268, 429)
        Me.lblRodaPe.Name = "lblRodaPe"
        Me.lblRodaPe.Size = New System.Drawing.Size(308, 10)
        Me.lblRodaPe.TabIndex = 2
        '
        'BarLeft
        '
        Me.BarLeft.BackColor = System.Drawing.Color.White
        Me.BarLeft.Location = New System.Drawing.Point(7, 34)
        Me.BarLeft.Name = "BarLeft"
        Me.BarLeft.Size = New System.Drawing.Size(10, 373)
        Me.BarLeft.TabIndex = 5
        '
        'ToolTip1
        '
        Me.ToolTip1.AutoPopDelay = 5000
        Me.ToolTip1.InitialDelay = 10
        Me.ToolTip1.ReshowDelay = 100
        '
        'btGoHelp
        '
        Me.btGoHelp.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btGoHelp.BackgroundImage = Global.SyveRen.My.Resources.Resources.AJUDA
        Me.btGoHelp.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btGoHelp.Cursor = System.Windows.Forms.Cursors.Hand
        Me.HelpProvider1.SetHelpKeyword(Me.btGoHelp, "")
        Me.HelpProvider1.SetHelpNavigator(Me.btGoHelp, System.Windows.Forms.HelpNavigator.TopicId)
        Me.btGoHelp.Location = New System.Drawing.Point(97, 3)
        Me.btGoHelp.Name = "btGoHelp"
        Me.HelpProvider1.SetShowHelp(Me.btGoHelp, True)
        Me.btGoHelp.Size = New System.Drawing.Size(69, 69)
        Me.btGoHelp.TabIndex = 5
        Me.btGoHelp.TabStop = False
        Me.ToolTip1.SetToolTip(Me.btGoHelp, "Acerda de ...")
        '
        'btGoReg
        '
        Me.btGoReg.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btGoReg.BackgroundImage = Global.SyveRen.My.Resources.Resources.EDITAR
        Me.btGoReg.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btGoReg.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btGoReg.Location = New System.Drawing.Point(3, 0)
        Me.btGoReg.Name = "btGoReg"
        Me.btGoReg.Size = New System.Drawing.Size(69, 69)
        Me.btGoReg.TabIndex = 6
        Me.btGoReg.TabStop = False
        Me.ToolTip1.SetToolTip(Me.btGoReg, "Fazer pedido de licença")
        '
        'btGoCfg
        '
        Me.btGoCfg.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btGoCfg.BackgroundImage = Global.SyveRen.My.Resources.Resources.TOOLS
        Me.btGoCfg.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btGoCfg.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btGoCfg.Location = New System.Drawing.Point(25, 18)
        Me.btGoCfg.Name = "btGoCfg"
        Me.btGoCfg.Size = New System.Drawing.Size(120, 82)
        Me.btGoCfg.TabIndex = 3
        Me.btGoCfg.TabStop = False
        Me.ToolTip1.SetToolTip(Me.btGoCfg, "Configuração das tarefas")
        '
        'btGoLigar
        '
        Me.btGoLigar.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btGoLigar.BackgroundImage = Global.SyveRen.My.Resources.Resources.LIGAR_STOP
        Me.btGoLigar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btGoLigar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btGoLigar.Location = New System.Drawing.Point(479, 18)
        Me.btGoLigar.Name = "btGoLigar"
        Me.btGoLigar.Size = New System.Drawing.Size(120, 82)
        Me.btGoLigar.TabIndex = 4
        Me.btGoLigar.TabStop = False
        Me.ToolTip1.SetToolTip(Me.btGoLigar, "Ligar/desligar o serviço")
        '
        'btGoHist
        '
        Me.btGoHist.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btGoHist.BackgroundImage = Global.SyveRen.My.Resources.Resources.HISTORIA
        Me.btGoHist.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btGoHist.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btGoHist.Location = New System.Drawing.Point(327, 18)
        Me.btGoHist.Name = "btGoHist"
        Me.btGoHist.Size = New System.Drawing.Size(120, 82)
        Me.btGoHist.TabIndex = 5
        Me.btGoHist.TabStop = False
        Me.ToolTip1.SetToolTip(Me.btGoHist, "Ver histórico da tarefas executadas")
        '
        'btGoExec
        '
        Me.btGoExec.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btGoExec.BackgroundImage = Global.SyveRen.My.Resources.Resources.FAZ02
        Me.btGoExec.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btGoExec.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btGoExec.Location = New System.Drawing.Point(176, 18)
        Me.btGoExec.Name = "btGoExec"
        Me.btGoExec.Size = New System.Drawing.Size(120, 82)
        Me.btGoExec.TabIndex = 10
        Me.btGoExec.TabStop = False
        Me.ToolTip1.SetToolTip(Me.btGoExec, "Executar as tarefas")
        '
        'barRight
        '
        Me.barRight.BackColor = System.Drawing.Color.White
        Me.barRight.Location = New System.Drawing.Point(615, 18)
        Me.barRight.Name = "barRight"
        Me.barRight.Size = New System.Drawing.Size(5, 317)
        Me.barRight.TabIndex = 7
        '
        'Notify
        '
        Me.Notify.BalloonTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.Notify.BalloonTipText = "Copias e Backups"
        Me.Notify.ContextMenuStrip = Me.ContextMenuStrip1
        Me.Notify.Icon = CType(resources.GetObject("Notify.Icon"), System.Drawing.Icon)
        Me.Notify.Text = "Bakups"
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MaximizarToolStripMenuItem, Me.ToolStripMenuItem1, Me.DesligarToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(117, 54)
        '
        'MaximizarToolStripMenuItem
        '
        Me.MaximizarToolStripMenuItem.Image = CType(resources.GetObject("MaximizarToolStripMenuItem.Image"), System.Drawing.Image)
        Me.MaximizarToolStripMenuItem.Name = "MaximizarToolStripMenuItem"
        Me.MaximizarToolStripMenuItem.Size = New System.Drawing.Size(116, 22)
        Me.MaximizarToolStripMenuItem.Text = "Mostrar"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(113, 6)
        '
        'DesligarToolStripMenuItem
        '
        Me.DesligarToolStripMenuItem.Image = Global.SyveRen.My.Resources.Resources.sair2_16
        Me.DesligarToolStripMenuItem.Name = "DesligarToolStripMenuItem"
        Me.DesligarToolStripMenuItem.Size = New System.Drawing.Size(116, 22)
        Me.DesligarToolStripMenuItem.Text = "Desligar"
        '
        'HelpProvider1
        '
        Me.HelpProvider1.HelpNamespace = "D:\Projectos\vb2015\2019\CopiasBackups\Backups2\Backups\HelpBackupSrv.chm"
        '
        'TimerSrv
        '
        Me.TimerSrv.Interval = 1000
        '
        'MenuE
        '
        Me.MenuE.BackColor = System.Drawing.Color.White
        Me.MenuE.BackgroundImage = CType(resources.GetObject("MenuE.BackgroundImage"), System.Drawing.Image)
        Me.MenuE.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.MenuE.Controls.Add(Me.Panel1)
        Me.MenuE.Controls.Add(Me.panHelp)
        Me.MenuE.Controls.Add(Me.lblRight)
        Me.MenuE.Controls.Add(Me.panLic)
        Me.MenuE.Controls.Add(Me.TableLayoutPanel1)
        Me.MenuE.Location = New System.Drawing.Point(23, 50)
        Me.MenuE.Name = "MenuE"
        Me.MenuE.Size = New System.Drawing.Size(625, 301)
        Me.MenuE.TabIndex = 3
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.Controls.Add(Me.pic_StSRV)
        Me.Panel1.Controls.Add(Me.lblStatusSrv)
        Me.Panel1.Location = New System.Drawing.Point(17, 101)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(593, 46)
        Me.Panel1.TabIndex = 11
        '
        'pic_StSRV
        '
        Me.pic_StSRV.BackgroundImage = Global.SyveRen.My.Resources.Resources.BackON_32
        Me.pic_StSRV.Location = New System.Drawing.Point(5, 7)
        Me.pic_StSRV.Name = "pic_StSRV"
        Me.pic_StSRV.Size = New System.Drawing.Size(32, 32)
        Me.pic_StSRV.TabIndex = 1
        Me.pic_StSRV.TabStop = False
        '
        'lblStatusSrv
        '
        Me.lblStatusSrv.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblStatusSrv.BackColor = System.Drawing.Color.Gainsboro
        Me.lblStatusSrv.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatusSrv.Location = New System.Drawing.Point(43, 7)
        Me.lblStatusSrv.Name = "lblStatusSrv"
        Me.lblStatusSrv.Size = New System.Drawing.Size(540, 33)
        Me.lblStatusSrv.TabIndex = 0
        Me.lblStatusSrv.Text = "Estado do Serviço -"
        Me.lblStatusSrv.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'panHelp
        '
        Me.panHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panHelp.BackColor = System.Drawing.Color.Transparent
        Me.panHelp.Controls.Add(Me.btGoHelp)
        Me.panHelp.Location = New System.Drawing.Point(444, 13)
        Me.panHelp.Name = "panHelp"
        Me.panHelp.Size = New System.Drawing.Size(181, 89)
        Me.panHelp.TabIndex = 10
        '
        'lblRight
        '
        Me.lblRight.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblRight.Location = New System.Drawing.Point(622, -40)
        Me.lblRight.Name = "lblRight"
        Me.lblRight.Size = New System.Drawing.Size(10, 142)
        Me.lblRight.TabIndex = 3
        '
        'panLic
        '
        Me.panLic.BackColor = System.Drawing.Color.Transparent
        Me.panLic.Controls.Add(Me.Panel_OFF)
        Me.panLic.Controls.Add(Me.lblLic2)
        Me.panLic.Controls.Add(Me.lblLic1)
        Me.panLic.Controls.Add(Me.btGoReg)
        Me.panLic.Location = New System.Drawing.Point(3, 13)
        Me.panLic.Name = "panLic"
        Me.panLic.Size = New System.Drawing.Size(407, 82)
        Me.panLic.TabIndex = 1
        '
        'Panel_OFF
        '
        Me.Panel_OFF.Controls.Add(Me.Off_Cfg)
        Me.Panel_OFF.Controls.Add(Me.picST_OFF)
        Me.Panel_OFF.Controls.Add(Me.picST_ON)
        Me.Panel_OFF.Controls.Add(Me.pic_Stop)
        Me.Panel_OFF.Controls.Add(Me.pic_Start)
        Me.Panel_OFF.Controls.Add(Me.off_Hist)
        Me.Panel_OFF.Controls.Add(Me.off_Ligar)
        Me.Panel_OFF.Controls.Add(Me.off_Exec)
        Me.Panel_OFF.Location = New System.Drawing.Point(139, 40)
        Me.Panel_OFF.Name = "Panel_OFF"
        Me.Panel_OFF.Size = New System.Drawing.Size(327, 57)
        Me.Panel_OFF.TabIndex = 7
        Me.Panel_OFF.Visible = False
        '
        'Off_Cfg
        '
        Me.Off_Cfg.BackgroundImage = Global.SyveRen.My.Resources.Resources.LIGAR_OFF
        Me.Off_Cfg.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Off_Cfg.Location = New System.Drawing.Point(3, 10)
        Me.Off_Cfg.Name = "Off_Cfg"
        Me.Off_Cfg.Size = New System.Drawing.Size(34, 31)
        Me.Off_Cfg.TabIndex = 7
        Me.Off_Cfg.TabStop = False
        '
        'picST_OFF
        '
        Me.picST_OFF.BackgroundImage = Global.SyveRen.My.Resources.Resources.BackOFF_32
        Me.picST_OFF.Location = New System.Drawing.Point(214, 0)
        Me.picST_OFF.Name = "picST_OFF"
        Me.picST_OFF.Size = New System.Drawing.Size(32, 32)
        Me.picST_OFF.TabIndex = 6
        Me.picST_OFF.TabStop = False
        '
        'picST_ON
        '
        Me.picST_ON.BackgroundImage = Global.SyveRen.My.Resources.Resources.BackON_32
        Me.picST_ON.Location = New System.Drawing.Point(228, 10)
        Me.picST_ON.Name = "picST_ON"
        Me.picST_ON.Size = New System.Drawing.Size(32, 32)
        Me.picST_ON.TabIndex = 5
        Me.picST_ON.TabStop = False
        '
        'pic_Stop
        '
        Me.pic_Stop.BackgroundImage = Global.SyveRen.My.Resources.Resources.LIGAR_STOP
        Me.pic_Stop.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.pic_Stop.Location = New System.Drawing.Point(188, 11)
        Me.pic_Stop.Name = "pic_Stop"
        Me.pic_Stop.Size = New System.Drawing.Size(34, 31)
        Me.pic_Stop.TabIndex = 4
        Me.pic_Stop.TabStop = False
        '
        'pic_Start
        '
        Me.pic_Start.BackgroundImage = Global.SyveRen.My.Resources.Resources.LIGAR_ON
        Me.pic_Start.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.pic_Start.Location = New System.Drawing.Point(143, 11)
        Me.pic_Start.Name = "pic_Start"
        Me.pic_Start.Size = New System.Drawing.Size(34, 31)
        Me.pic_Start.TabIndex = 3
        Me.pic_Start.TabStop = False
        '
        'off_Hist
        '
        Me.off_Hist.BackgroundImage = Global.SyveRen.My.Resources.Resources.HISTORIA_OFF
        Me.off_Hist.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.off_Hist.Location = New System.Drawing.Point(103, 11)
        Me.off_Hist.Name = "off_Hist"
        Me.off_Hist.Size = New System.Drawing.Size(34, 31)
        Me.off_Hist.TabIndex = 2
        Me.off_Hist.TabStop = False
        '
        'off_Ligar
        '
        Me.off_Ligar.BackgroundImage = Global.SyveRen.My.Resources.Resources.LIGAR_OFF
        Me.off_Ligar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.off_Ligar.Location = New System.Drawing.Point(43, 11)
        Me.off_Ligar.Name = "off_Ligar"
        Me.off_Ligar.Size = New System.Drawing.Size(34, 31)
        Me.off_Ligar.TabIndex = 1
        Me.off_Ligar.TabStop = False
        '
        'off_Exec
        '
        Me.off_Exec.BackgroundImage = Global.SyveRen.My.Resources.Resources.FAZ02_OFF
        Me.off_Exec.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.off_Exec.Location = New System.Drawing.Point(63, 11)
        Me.off_Exec.Name = "off_Exec"
        Me.off_Exec.Size = New System.Drawing.Size(34, 31)
        Me.off_Exec.TabIndex = 0
        Me.off_Exec.TabStop = False
        '
        'lblLic2
        '
        Me.lblLic2.AutoSize = True
        Me.lblLic2.BackColor = System.Drawing.Color.Transparent
        Me.lblLic2.Location = New System.Drawing.Point(78, 47)
        Me.lblLic2.Name = "lblLic2"
        Me.lblLic2.Size = New System.Drawing.Size(18, 13)
        Me.lblLic2.TabIndex = 1
        Me.lblLic2.Text = "-x-"
        Me.lblLic2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblLic2.Visible = False
        '
        'lblLic1
        '
        Me.lblLic1.AutoSize = True
        Me.lblLic1.BackColor = System.Drawing.Color.Transparent
        Me.lblLic1.Location = New System.Drawing.Point(78, 15)
        Me.lblLic1.Name = "lblLic1"
        Me.lblLic1.Size = New System.Drawing.Size(18, 13)
        Me.lblLic1.TabIndex = 0
        Me.lblLic1.Text = "-x-"
        Me.lblLic1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblLic1.Visible = False
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 4
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Label7, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Label6, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.btGoCfg, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.btGoLigar, 3, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.lblLigar, 3, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Label9, 2, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.btGoHist, 2, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.btGoExec, 1, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 159)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(10)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.Padding = New System.Windows.Forms.Padding(10)
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 4.624279!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 72.83237!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 22.54335!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(625, 142)
        Me.TableLayoutPanel1.TabIndex = 9
        '
        'Label7
        '
        Me.Label7.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Arial Black", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(164, 103)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(145, 23)
        Me.Label7.TabIndex = 7
        Me.Label7.Text = "Executar"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label6
        '
        Me.Label6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Arial Black", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(13, 103)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(145, 23)
        Me.Label6.TabIndex = 6
        Me.Label6.Text = "Configurar"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblLigar
        '
        Me.lblLigar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblLigar.AutoSize = True
        Me.lblLigar.Font = New System.Drawing.Font("Arial Black", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLigar.Location = New System.Drawing.Point(466, 103)
        Me.lblLigar.Name = "lblLigar"
        Me.lblLigar.Size = New System.Drawing.Size(146, 23)
        Me.lblLigar.TabIndex = 8
        Me.lblLigar.Text = "Minimizar"
        Me.lblLigar.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label9
        '
        Me.Label9.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Arial Black", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(315, 103)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(145, 23)
        Me.Label9.TabIndex = 9
        Me.Label9.Text = "Historial"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Gainsboro
        Me.ClientSize = New System.Drawing.Size(647, 460)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblRodaPe)
        Me.Controls.Add(Me.TituloForm)
        Me.Controls.Add(Me.MenuE)
        Me.Controls.Add(Me.RodaPe)
        Me.Controls.Add(Me.BarLeft)
        Me.Controls.Add(Me.barRight)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.HelpProvider1.SetHelpKeyword(Me, "1003")
        Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TopicId)
        Me.HelpProvider1.SetHelpString(Me, "")
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.KeyPreview = True
        Me.Name = "frmMain"
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TituloForm.ResumeLayout(False)
        CType(Me.bthelp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btMin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btClose, System.ComponentModel.ISupportInitialize).EndInit()
        Me.RodaPe.ResumeLayout(False)
        CType(Me.btGoHelp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btGoReg, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btGoCfg, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btGoLigar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btGoHist, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btGoExec, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.MenuE.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        CType(Me.pic_StSRV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panHelp.ResumeLayout(False)
        Me.panLic.ResumeLayout(False)
        Me.panLic.PerformLayout()
        Me.Panel_OFF.ResumeLayout(False)
        CType(Me.Off_Cfg, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picST_OFF, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picST_ON, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pic_Stop, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pic_Start, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.off_Hist, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.off_Ligar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.off_Exec, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TituloForm As System.Windows.Forms.Panel
    Friend WithEvents RodaPe As System.Windows.Forms.Panel
    Friend WithEvents MenuE As System.Windows.Forms.Panel
    Friend WithEvents picLogo As System.Windows.Forms.PictureBox
    Friend WithEvents btClose As System.Windows.Forms.PictureBox
    Friend WithEvents lblTitulo As System.Windows.Forms.Label
    Friend WithEvents BarLeft As System.Windows.Forms.Panel
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents btMin As System.Windows.Forms.PictureBox
    Friend WithEvents barRight As System.Windows.Forms.Panel
    Friend WithEvents bthelp As System.Windows.Forms.PictureBox
    Friend WithEvents Notify As System.Windows.Forms.NotifyIcon
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MaximizarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DesligarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblMsg As System.Windows.Forms.Label
    Friend WithEvents panLic As System.Windows.Forms.Panel
    Friend WithEvents lblLic2 As System.Windows.Forms.Label
    Friend WithEvents lblLic1 As System.Windows.Forms.Label
    Friend WithEvents btGoHist As System.Windows.Forms.PictureBox
    Friend WithEvents btGoLigar As System.Windows.Forms.PictureBox
    Friend WithEvents btGoCfg As System.Windows.Forms.PictureBox
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblLigar As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents btGoExec As System.Windows.Forms.PictureBox
    Friend WithEvents panHelp As System.Windows.Forms.Panel
    Friend WithEvents btGoHelp As System.Windows.Forms.PictureBox
    Friend WithEvents btGoReg As System.Windows.Forms.PictureBox
    Friend WithEvents Panel_OFF As System.Windows.Forms.Panel
    Friend WithEvents off_Exec As System.Windows.Forms.PictureBox
    Friend WithEvents off_Hist As System.Windows.Forms.PictureBox
    Friend WithEvents off_Ligar As System.Windows.Forms.PictureBox
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblStatusSrv As System.Windows.Forms.Label
    Friend WithEvents pic_Stop As System.Windows.Forms.PictureBox
    Friend WithEvents pic_Start As System.Windows.Forms.PictureBox
    Friend WithEvents pic_StSRV As System.Windows.Forms.PictureBox
    Friend WithEvents picST_ON As System.Windows.Forms.PictureBox
    Friend WithEvents picST_OFF As System.Windows.Forms.PictureBox
    Friend WithEvents ServiceSS As System.ServiceProcess.ServiceController
    Friend WithEvents TimerSrv As System.Windows.Forms.Timer
    Friend WithEvents lblRodaPe As System.Windows.Forms.Label
    Friend WithEvents lblRight As System.Windows.Forms.Label
    Friend WithEvents TmrAuto As System.Windows.Forms.Timer
    Friend WithEvents Off_Cfg As System.Windows.Forms.PictureBox

End Class
