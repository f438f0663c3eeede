<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExe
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmExe))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.pExit = New System.Windows.Forms.PictureBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.InfEmail = New System.Windows.Forms.TextBox()
        Me.panOFF = New System.Windows.Forms.Panel()
        Me.offP5 = New System.Windows.Forms.PictureBox()
        Me.onP5 = New System.Windows.Forms.PictureBox()
        Me.offP4 = New System.Windows.Forms.PictureBox()
        Me.onP4 = New System.Windows.Forms.PictureBox()
        Me.offP3 = New System.Windows.Forms.PictureBox()
        Me.offP2 = New System.Windows.Forms.PictureBox()
        Me.offP1 = New System.Windows.Forms.PictureBox()
        Me.onP3 = New System.Windows.Forms.PictureBox()
        Me.onP2 = New System.Windows.Forms.PictureBox()
        Me.onP1 = New System.Windows.Forms.PictureBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.InfoItem = New System.Windows.Forms.Label()
        Me.BarItem = New System.Windows.Forms.ProgressBar()
        Me.InfoLista = New System.Windows.Forms.Label()
        Me.BarLista = New System.Windows.Forms.ProgressBar()
        Me.InfoTarefa = New System.Windows.Forms.Label()
        Me.BarSteps = New System.Windows.Forms.ProgressBar()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblOP5 = New System.Windows.Forms.Label()
        Me.lblOP3 = New System.Windows.Forms.Label()
        Me.lblOP2 = New System.Windows.Forms.Label()
        Me.opPic3 = New System.Windows.Forms.PictureBox()
        Me.opPic2 = New System.Windows.Forms.PictureBox()
        Me.opPic1 = New System.Windows.Forms.PictureBox()
        Me.lblOP1 = New System.Windows.Forms.Label()
        Me.lblOp4 = New System.Windows.Forms.Label()
        Me.opPic4 = New System.Windows.Forms.PictureBox()
        Me.opPic5 = New System.Windows.Forms.PictureBox()
        Me.InfMsg = New System.Windows.Forms.TextBox()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.EcrListaCfg = New System.Windows.Forms.ComboBox()
        Me.LblExit = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.TimerOperacao = New System.Windows.Forms.Timer(Me.components)
        Me.TimerTarefa = New System.Windows.Forms.Timer(Me.components)
        Me.bw = New System.ComponentModel.BackgroundWorker()
        Me.TimerNow = New System.Windows.Forms.Timer(Me.components)
        Me.TimerItem = New System.Windows.Forms.Timer(Me.components)
        Me.BwClean = New System.ComponentModel.BackgroundWorker()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.pExit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.panOFF.SuspendLayout()
        CType(Me.offP5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.onP5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.offP4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.onP4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.offP3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.offP2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.offP1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.onP3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.onP2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.onP1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        CType(Me.opPic3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.opPic2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.opPic1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.opPic4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.opPic5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel4.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or (System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.pExit, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel4, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(12, 12)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(573, 372)
        Me.TableLayoutPanel1.TabIndex = 1
        '
        'pExit
        '
        Me.pExit.BackgroundImage = CType(resources.GetObject("pExit.BackgroundImage"), System.Drawing.Image)
        Me.pExit.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.pExit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pExit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pExit.Location = New System.Drawing.Point(3, 3)
        Me.pExit.Name = "pExit"
        Me.pExit.Size = New System.Drawing.Size(44, 44)
        Me.pExit.TabIndex = 6
        Me.pExit.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.InfEmail)
        Me.Panel1.Controls.Add(Me.panOFF)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.InfMsg)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(53, 53)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(517, 316)
        Me.Panel1.TabIndex = 8
        '
        'InfEmail
        '
        Me.InfEmail.Location = New System.Drawing.Point(43, 186)
        Me.InfEmail.Multiline = True
        Me.InfEmail.Name = "InfEmail"
        Me.InfEmail.Size = New System.Drawing.Size(64, 124)
        Me.InfEmail.TabIndex = 4
        '
        'panOFF
        '
        Me.panOFF.Controls.Add(Me.offP5)
        Me.panOFF.Controls.Add(Me.onP5)
        Me.panOFF.Controls.Add(Me.offP4)
        Me.panOFF.Controls.Add(Me.onP4)
        Me.panOFF.Controls.Add(Me.offP3)
        Me.panOFF.Controls.Add(Me.offP2)
        Me.panOFF.Controls.Add(Me.offP1)
        Me.panOFF.Controls.Add(Me.onP3)
        Me.panOFF.Controls.Add(Me.onP2)
        Me.panOFF.Controls.Add(Me.onP1)
        Me.panOFF.Location = New System.Drawing.Point(130, 186)
        Me.panOFF.Name = "panOFF"
        Me.panOFF.Size = New System.Drawing.Size(302, 97)
        Me.panOFF.TabIndex = 2
        Me.panOFF.Visible = False
        '
        'offP5
        '
        Me.offP5.BackgroundImage = CType(resources.GetObject("offP5.BackgroundImage"), System.Drawing.Image)
        Me.offP5.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.offP5.Location = New System.Drawing.Point(168, 42)
        Me.offP5.Name = "offP5"
        Me.offP5.Size = New System.Drawing.Size(36, 33)
        Me.offP5.TabIndex = 10
        Me.offP5.TabStop = False
        '
        'onP5
        '
        Me.onP5.BackgroundImage = My.Resources.Resources.DEL
        Me.onP5.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.onP5.Location = New System.Drawing.Point(168, 3)
        Me.onP5.Name = "onP5"
        Me.onP5.Size = New System.Drawing.Size(36, 33)
        Me.onP5.TabIndex = 9
        Me.onP5.TabStop = False
        '
        'offP4
        '
        Me.offP4.BackgroundImage = My.Resources.Resources.NUVEM_SAVE_OFF1
        Me.offP4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.offP4.Location = New System.Drawing.Point(127, 42)
        Me.offP4.Name = "offP4"
        Me.offP4.Size = New System.Drawing.Size(36, 33)
        Me.offP4.TabIndex = 8
        Me.offP4.TabStop = False
        '
        'onP4
        '
        Me.onP4.BackgroundImage = My.Resources.Resources.NUVEM_SAVE1
        Me.onP4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.onP4.Location = New System.Drawing.Point(127, 3)
        Me.onP4.Name = "onP4"
        Me.onP4.Size = New System.Drawing.Size(36, 33)
        Me.onP4.TabIndex = 7
        Me.onP4.TabStop = False
        '
        'offP3
        '
        Me.offP3.BackgroundImage = My.Resources.Resources.COPY_OFF
        Me.offP3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.offP3.Location = New System.Drawing.Point(85, 42)
        Me.offP3.Name = "offP3"
        Me.offP3.Size = New System.Drawing.Size(36, 33)
        Me.offP3.TabIndex = 6
        Me.offP3.TabStop = False
        '
        'offP2
        '
        Me.offP2.BackgroundImage = My.Resources.Resources.PASTA_MAIS_OFF
        Me.offP2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.offP2.Location = New System.Drawing.Point(45, 42)
        Me.offP2.Name = "offP2"
        Me.offP2.Size = New System.Drawing.Size(36, 33)
        Me.offP2.TabIndex = 5
        Me.offP2.TabStop = False
        '
        'offP1
        '
        Me.offP1.BackgroundImage = My.Resources.Resources.ARQUIVAR_OFF
        Me.offP1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.offP1.Location = New System.Drawing.Point(3, 42)
        Me.offP1.Name = "offP1"
        Me.offP1.Size = New System.Drawing.Size(36, 33)
        Me.offP1.TabIndex = 4
        Me.offP1.TabStop = False
        '
        'onP3
        '
        Me.onP3.BackgroundImage = My.Resources.Resources.COPY
        Me.onP3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.onP3.Location = New System.Drawing.Point(85, 3)
        Me.onP3.Name = "onP3"
        Me.onP3.Size = New System.Drawing.Size(36, 33)
        Me.onP3.TabIndex = 3
        Me.onP3.TabStop = False
        '
        'onP2
        '
        Me.onP2.BackgroundImage = My.Resources.Resources.PASTA_MAIS
        Me.onP2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.onP2.Location = New System.Drawing.Point(43, 3)
        Me.onP2.Name = "onP2"
        Me.onP2.Size = New System.Drawing.Size(36, 33)
        Me.onP2.TabIndex = 2
        Me.onP2.TabStop = False
        '
        'onP1
        '
        Me.onP1.BackgroundImage = My.Resources.Resources.ARQUIVAR
        Me.onP1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.onP1.Location = New System.Drawing.Point(3, 3)
        Me.onP1.Name = "onP1"
        Me.onP1.Size = New System.Drawing.Size(36, 33)
        Me.onP1.TabIndex = 1
        Me.onP1.TabStop = False
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.Controls.Add(Me.Panel3)
        Me.Panel2.Controls.Add(Me.TableLayoutPanel2)
        Me.Panel2.Location = New System.Drawing.Point(3, 5)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(503, 158)
        Me.Panel2.TabIndex = 1
        '
        'Panel3
        '
        Me.Panel3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel3.Controls.Add(Me.InfoItem)
        Me.Panel3.Controls.Add(Me.BarItem)
        Me.Panel3.Controls.Add(Me.InfoLista)
        Me.Panel3.Controls.Add(Me.BarLista)
        Me.Panel3.Controls.Add(Me.InfoTarefa)
        Me.Panel3.Controls.Add(Me.BarSteps)
        Me.Panel3.Location = New System.Drawing.Point(0, 80)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(500, 73)
        Me.Panel3.TabIndex = 4
        '
        'InfoItem
        '
        Me.InfoItem.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.InfoItem.Location = New System.Drawing.Point(3, 53)
        Me.InfoItem.Name = "InfoItem"
        Me.InfoItem.Size = New System.Drawing.Size(328, 17)
        Me.InfoItem.TabIndex = 8
        Me.InfoItem.Text = "Item em processamento..."
        '
        'BarItem
        '
        Me.BarItem.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BarItem.Location = New System.Drawing.Point(337, 53)
        Me.BarItem.Maximum = 3
        Me.BarItem.Name = "BarItem"
        Me.BarItem.Size = New System.Drawing.Size(158, 17)
        Me.BarItem.TabIndex = 7
        '
        'InfoLista
        '
        Me.InfoLista.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.InfoLista.Location = New System.Drawing.Point(3, 30)
        Me.InfoLista.Name = "InfoLista"
        Me.InfoLista.Size = New System.Drawing.Size(134, 17)
        Me.InfoLista.TabIndex = 6
        Me.InfoLista.Text = "Items a processar..."
        '
        'BarLista
        '
        Me.BarLista.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BarLista.Location = New System.Drawing.Point(143, 30)
        Me.BarLista.Maximum = 3
        Me.BarLista.Name = "BarLista"
        Me.BarLista.Size = New System.Drawing.Size(352, 17)
        Me.BarLista.Step = 1
        Me.BarLista.TabIndex = 5
        '
        'InfoTarefa
        '
        Me.InfoTarefa.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.InfoTarefa.Location = New System.Drawing.Point(3, 6)
        Me.InfoTarefa.Name = "InfoTarefa"
        Me.InfoTarefa.Size = New System.Drawing.Size(328, 17)
        Me.InfoTarefa.TabIndex = 4
        Me.InfoTarefa.Text = "Tarefa a executar..."
        '
        'BarSteps
        '
        Me.BarSteps.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BarSteps.Location = New System.Drawing.Point(337, 6)
        Me.BarSteps.Maximum = 3
        Me.BarSteps.Name = "BarSteps"
        Me.BarSteps.Size = New System.Drawing.Size(158, 17)
        Me.BarSteps.TabIndex = 3
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel2.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.Outset
        Me.TableLayoutPanel2.ColumnCount = 5
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.lblOP5, 4, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.lblOP3, 2, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.lblOP2, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.opPic3, 2, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.opPic2, 1, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.opPic1, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.lblOP1, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.lblOp4, 3, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.opPic4, 3, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.opPic5, 4, 1)
        Me.TableLayoutPanel2.GrowStyle = System.Windows.Forms.TableLayoutPanelGrowStyle.AddColumns
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 2
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(497, 76)
        Me.TableLayoutPanel2.TabIndex = 2
        '
        'lblOP5
        '
        Me.lblOP5.AutoSize = True
        Me.lblOP5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblOP5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOP5.Location = New System.Drawing.Point(401, 2)
        Me.lblOP5.Name = "lblOP5"
        Me.lblOP5.Size = New System.Drawing.Size(91, 16)
        Me.lblOP5.TabIndex = 11
        Me.lblOP5.Text = "Limpar Pastas"
        Me.lblOP5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblOP3
        '
        Me.lblOP3.BackColor = System.Drawing.Color.White
        Me.lblOP3.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblOP3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOP3.Location = New System.Drawing.Point(203, 2)
        Me.lblOP3.Name = "lblOP3"
        Me.lblOP3.Size = New System.Drawing.Size(91, 16)
        Me.lblOP3.TabIndex = 5
        Me.lblOP3.Text = "Copiar"
        Me.lblOP3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblOP2
        '
        Me.lblOP2.BackColor = System.Drawing.Color.White
        Me.lblOP2.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblOP2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOP2.Location = New System.Drawing.Point(104, 2)
        Me.lblOP2.Name = "lblOP2"
        Me.lblOP2.Size = New System.Drawing.Size(91, 16)
        Me.lblOP2.TabIndex = 4
        Me.lblOP2.Text = "Compactar"
        Me.lblOP2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'opPic3
        '
        Me.opPic3.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.opPic3.BackgroundImage = My.Resources.Resources.COPY
        Me.opPic3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.opPic3.Location = New System.Drawing.Point(223, 23)
        Me.opPic3.Name = "opPic3"
        Me.opPic3.Size = New System.Drawing.Size(50, 48)
        Me.opPic3.TabIndex = 2
        Me.opPic3.TabStop = False
        '
        'opPic2
        '
        Me.opPic2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.opPic2.BackgroundImage = My.Resources.Resources.PASTA_MAIS
        Me.opPic2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.opPic2.Location = New System.Drawing.Point(124, 23)
        Me.opPic2.Name = "opPic2"
        Me.opPic2.Size = New System.Drawing.Size(50, 48)
        Me.opPic2.TabIndex = 1
        Me.opPic2.TabStop = False
        '
        'opPic1
        '
        Me.opPic1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.opPic1.BackgroundImage = My.Resources.Resources.ARQUIVAR
        Me.opPic1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.opPic1.Location = New System.Drawing.Point(25, 23)
        Me.opPic1.Name = "opPic1"
        Me.opPic1.Size = New System.Drawing.Size(50, 48)
        Me.opPic1.TabIndex = 0
        Me.opPic1.TabStop = False
        '
        'lblOP1
        '
        Me.lblOP1.BackColor = System.Drawing.Color.White
        Me.lblOP1.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblOP1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOP1.Location = New System.Drawing.Point(5, 2)
        Me.lblOP1.Name = "lblOP1"
        Me.lblOP1.Size = New System.Drawing.Size(91, 16)
        Me.lblOP1.TabIndex = 3
        Me.lblOP1.Text = "Backups"
        Me.lblOP1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblOp4
        '
        Me.lblOp4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblOp4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOp4.Location = New System.Drawing.Point(302, 2)
        Me.lblOp4.Name = "lblOp4"
        Me.lblOp4.Size = New System.Drawing.Size(91, 16)
        Me.lblOp4.TabIndex = 12
        Me.lblOp4.Text = "Usar FTP"
        Me.lblOp4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'opPic4
        '
        Me.opPic4.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.opPic4.BackgroundImage = My.Resources.Resources.NUVEM_SAVE1
        Me.opPic4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.opPic4.Location = New System.Drawing.Point(322, 23)
        Me.opPic4.Name = "opPic4"
        Me.opPic4.Size = New System.Drawing.Size(50, 48)
        Me.opPic4.TabIndex = 7
        Me.opPic4.TabStop = False
        '
        'opPic5
        '
        Me.opPic5.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.opPic5.BackgroundImage = My.Resources.Resources.DEL
        Me.opPic5.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.opPic5.Location = New System.Drawing.Point(415, 23)
        Me.opPic5.Name = "opPic5"
        Me.opPic5.Size = New System.Drawing.Size(63, 48)
        Me.opPic5.TabIndex = 13
        Me.opPic5.TabStop = False
        '
        'InfMsg
        '
        Me.InfMsg.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.InfMsg.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.InfMsg.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.InfMsg.Location = New System.Drawing.Point(6, 169)
        Me.InfMsg.Multiline = True
        Me.InfMsg.Name = "InfMsg"
        Me.InfMsg.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.InfMsg.Size = New System.Drawing.Size(500, 135)
        Me.InfMsg.TabIndex = 3
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.EcrListaCfg)
        Me.Panel4.Controls.Add(Me.LblExit)
        Me.Panel4.Controls.Add(Me.Button1)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel4.Location = New System.Drawing.Point(53, 3)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(517, 44)
        Me.Panel4.TabIndex = 9
        '
        'EcrListaCfg
        '
        Me.EcrListaCfg.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.EcrListaCfg.FormattingEnabled = True
        Me.EcrListaCfg.Location = New System.Drawing.Point(133, 11)
        Me.EcrListaCfg.Name = "EcrListaCfg"
        Me.EcrListaCfg.Size = New System.Drawing.Size(277, 21)
        Me.EcrListaCfg.TabIndex = 9
        '
        'LblExit
        '
        Me.LblExit.Dock = System.Windows.Forms.DockStyle.Left
        Me.LblExit.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblExit.Location = New System.Drawing.Point(0, 0)
        Me.LblExit.Name = "LblExit"
        Me.LblExit.Size = New System.Drawing.Size(127, 44)
        Me.LblExit.TabIndex = 8
        Me.LblExit.Text = "Sair "
        Me.LblExit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Button1.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.Button1.FlatAppearance.MouseOverBackColor = System.Drawing.Color.White
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button1.Location = New System.Drawing.Point(420, 7)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(86, 30)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Executar"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'TimerOperacao
        '
        '
        'TimerTarefa
        '
        '
        'bw
        '
        '
        'TimerNow
        '
        '
        'TimerItem
        '
        '
        'BwClean
        '
        '
        'frmExe
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(578, 411)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmExe"
        Me.Text = "Form1"
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.pExit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.panOFF.ResumeLayout(False)
        CType(Me.offP5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.onP5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.offP4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.onP4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.offP3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.offP2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.offP1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.onP3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.onP2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.onP1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        CType(Me.opPic3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.opPic2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.opPic1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.opPic4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.opPic5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel4.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents pExit As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents opPic3 As System.Windows.Forms.PictureBox
    Friend WithEvents opPic2 As System.Windows.Forms.PictureBox
    Friend WithEvents opPic1 As System.Windows.Forms.PictureBox
    Friend WithEvents panOFF As System.Windows.Forms.Panel
    Friend WithEvents offP3 As System.Windows.Forms.PictureBox
    Friend WithEvents offP2 As System.Windows.Forms.PictureBox
    Friend WithEvents offP1 As System.Windows.Forms.PictureBox
    Friend WithEvents onP3 As System.Windows.Forms.PictureBox
    Friend WithEvents onP2 As System.Windows.Forms.PictureBox
    Friend WithEvents onP1 As System.Windows.Forms.PictureBox
    Friend WithEvents BarSteps As System.Windows.Forms.ProgressBar
    Friend WithEvents lblOP3 As System.Windows.Forms.Label
    Friend WithEvents lblOP2 As System.Windows.Forms.Label
    Friend WithEvents lblOP1 As System.Windows.Forms.Label
    Friend WithEvents InfMsg As System.Windows.Forms.TextBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents InfoTarefa As System.Windows.Forms.Label
    Friend WithEvents InfoItem As System.Windows.Forms.Label
    Friend WithEvents BarItem As System.Windows.Forms.ProgressBar
    Friend WithEvents InfoLista As System.Windows.Forms.Label
    Friend WithEvents BarLista As System.Windows.Forms.ProgressBar
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents LblExit As System.Windows.Forms.Label
    Friend WithEvents TimerOperacao As System.Windows.Forms.Timer
    Friend WithEvents TimerTarefa As System.Windows.Forms.Timer
    Friend WithEvents bw As System.ComponentModel.BackgroundWorker
    Friend WithEvents opPic4 As System.Windows.Forms.PictureBox
    Friend WithEvents offP4 As System.Windows.Forms.PictureBox
    Friend WithEvents onP4 As System.Windows.Forms.PictureBox
    Friend WithEvents TimerNow As System.Windows.Forms.Timer
    Friend WithEvents TimerItem As System.Windows.Forms.Timer
    Friend WithEvents lblOP5 As System.Windows.Forms.Label
    Friend WithEvents lblOp4 As System.Windows.Forms.Label
    Friend WithEvents opPic5 As PictureBox
    Friend WithEvents offP5 As PictureBox
    Friend WithEvents onP5 As PictureBox
    Friend WithEvents BwClean As System.ComponentModel.BackgroundWorker
    Friend WithEvents InfEmail As TextBox
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents EcrListaCfg As ComboBox
End Class
