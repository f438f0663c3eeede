Partial Class frmCFG
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCFG))
        Me.panCOPY = New System.Windows.Forms.Panel()
        Me.chkCpyDiff = New System.Windows.Forms.CheckBox()
        Me.btPasta = New System.Windows.Forms.Button()
        Me.btCPYChange = New System.Windows.Forms.Button()
        Me.btCPYDel = New System.Windows.Forms.Button()
        Me.btCPYAdd = New System.Windows.Forms.Button()
        Me.ecrCopiar = New System.Windows.Forms.TextBox()
        Me.listCopiar = New System.Windows.Forms.ListBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.ecrPastaCPY = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.chkCopiar = New System.Windows.Forms.CheckBox()
        Me.lblCopy = New System.Windows.Forms.Label()
        Me.btGetFileCopy = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ecrNumDias = New System.Windows.Forms.NumericUpDown()
        Me.panZIP = New System.Windows.Forms.Panel()
        Me.chkIncPastaZip = New System.Windows.Forms.CheckBox()
        Me.lblStop = New System.Windows.Forms.Label()
        Me.ImgStop = New System.Windows.Forms.PictureBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.ecrSenhaZip2 = New System.Windows.Forms.TextBox()
        Me.chkSenhaZip = New System.Windows.Forms.CheckBox()
        Me.ecrSenhaZip1 = New System.Windows.Forms.TextBox()
        Me.btSaveZip = New System.Windows.Forms.Button()
        Me.btZIPChange = New System.Windows.Forms.Button()
        Me.btZIPDel = New System.Windows.Forms.Button()
        Me.btZIPAdd = New System.Windows.Forms.Button()
        Me.ecrFileZip = New System.Windows.Forms.TextBox()
        Me.listZIP = New System.Windows.Forms.ListBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.ecrDestZip = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.chkZIP = New System.Windows.Forms.CheckBox()
        Me.lblZIP = New System.Windows.Forms.Label()
        Me.btGetFileZip = New System.Windows.Forms.Button()
        Me.pTabBase = New System.Windows.Forms.TableLayoutPanel()
        Me.pTabRight = New System.Windows.Forms.TableLayoutPanel()
        Me.ptUp = New System.Windows.Forms.TableLayoutPanel()
        Me.pExit = New System.Windows.Forms.PictureBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.bt_DelCfg = New System.Windows.Forms.Button()
        Me.bt_AddCfg = New System.Windows.Forms.Button()
        Me.ecrTitulo = New System.Windows.Forms.TextBox()
        Me.EcrListaCfg = New System.Windows.Forms.ComboBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.imgChange = New System.Windows.Forms.PictureBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.panBDS = New System.Windows.Forms.Panel()
        Me.ecrListOP = New System.Windows.Forms.ComboBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.chkSubPasta = New System.Windows.Forms.CheckBox()
        Me.btPastaBK = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ecrPastaBK = New System.Windows.Forms.TextBox()
        Me.chkSenha = New System.Windows.Forms.CheckBox()
        Me.btSelBDS = New System.Windows.Forms.Button()
        Me.lblBAK = New System.Windows.Forms.Label()
        Me.ecrPrefixo = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.btBDDel = New System.Windows.Forms.Button()
        Me.btBDAdd = New System.Windows.Forms.Button()
        Me.ecrBD = New System.Windows.Forms.TextBox()
        Me.ecrTempo = New System.Windows.Forms.NumericUpDown()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.chkCompress = New System.Windows.Forms.CheckBox()
        Me.listBDS = New System.Windows.Forms.ListBox()
        Me.ecrSenha = New System.Windows.Forms.TextBox()
        Me.ecrLogin = New System.Windows.Forms.TextBox()
        Me.ecrServer = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.pTabLeft = New System.Windows.Forms.TableLayoutPanel()
        Me.pBDS = New System.Windows.Forms.PictureBox()
        Me.pZIP = New System.Windows.Forms.PictureBox()
        Me.pCopiar = New System.Windows.Forms.PictureBox()
        Me.pGravar = New System.Windows.Forms.PictureBox()
        Me.pSheduler = New System.Windows.Forms.PictureBox()
        Me.pFTP = New System.Windows.Forms.PictureBox()
        Me.pDel = New System.Windows.Forms.PictureBox()
        Me.ecrRef = New System.Windows.Forms.TextBox()
        Me.ToolTipMenu = New System.Windows.Forms.ToolTip(Me.components)
        Me.ToolTipCampos = New System.Windows.Forms.ToolTip(Me.components)
        Me.pTesteEmail = New System.Windows.Forms.PictureBox()
        Me.panFTP = New System.Windows.Forms.Panel()
        Me.pan_delS3 = New System.Windows.Forms.Panel()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.ecrDelS3 = New System.Windows.Forms.NumericUpDown()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.pan_S3 = New System.Windows.Forms.Panel()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.ecrS3Pasta = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.ecrS3Bucket = New System.Windows.Forms.TextBox()
        Me.ecrS3Region = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.ecrS3EndPoint = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.ecrSecretKey = New System.Windows.Forms.TextBox()
        Me.ecrAccessKey = New System.Windows.Forms.TextBox()
        Me.chkSecretkey = New System.Windows.Forms.CheckBox()
        Me.pan_FTPAzure = New System.Windows.Forms.Panel()
        Me.lblFtpDestino = New System.Windows.Forms.Label()
        Me.ecrFTPDestino = New System.Windows.Forms.TextBox()
        Me.lblFtpUser = New System.Windows.Forms.Label()
        Me.ecrSenhaFTP = New System.Windows.Forms.TextBox()
        Me.ecrUserFTP = New System.Windows.Forms.TextBox()
        Me.chkSenhaFTP = New System.Windows.Forms.CheckBox()
        Me.chkUsarS3 = New System.Windows.Forms.CheckBox()
        Me.chkUsarAzure = New System.Windows.Forms.CheckBox()
        Me.btFTPChange = New System.Windows.Forms.Button()
        Me.btFTPdel = New System.Windows.Forms.Button()
        Me.btFTPadd = New System.Windows.Forms.Button()
        Me.ecrFileFTP = New System.Windows.Forms.TextBox()
        Me.ListFTP = New System.Windows.Forms.ListBox()
        Me.lblFtpLista = New System.Windows.Forms.Label()
        Me.chkUsarFtp = New System.Windows.Forms.CheckBox()
        Me.lblFTP = New System.Windows.Forms.Label()
        Me.btGetFileFtp = New System.Windows.Forms.Button()
        Me.OpenFileName = New System.Windows.Forms.OpenFileDialog()
        Me.panDEL = New System.Windows.Forms.Panel()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.btLimpaChange = New System.Windows.Forms.Button()
        Me.btLimpaDel = New System.Windows.Forms.Button()
        Me.btLimpaAdd = New System.Windows.Forms.Button()
        Me.ecrDirLimpeza = New System.Windows.Forms.TextBox()
        Me.ListLimpeza = New System.Windows.Forms.ListBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.chkLimpeza = New System.Windows.Forms.CheckBox()
        Me.lblLimpeza = New System.Windows.Forms.Label()
        Me.btPastaLimpa = New System.Windows.Forms.Button()
        Me.SaveFileName = New System.Windows.Forms.SaveFileDialog()
        Me.chkSenhaEmail = New System.Windows.Forms.CheckBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.lblTarefa = New System.Windows.Forms.Label()
        Me.chkShe = New System.Windows.Forms.CheckBox()
        Me.lblMail = New System.Windows.Forms.Label()
        Me.chkEmail = New System.Windows.Forms.CheckBox()
        Me.ListShed = New System.Windows.Forms.ComboBox()
        Me.ecrDtHr = New System.Windows.Forms.DateTimePicker()
        Me.chkDoErro = New System.Windows.Forms.CheckBox()
        Me.chkDoOK = New System.Windows.Forms.CheckBox()
        Me.ecrLoginEmail = New System.Windows.Forms.TextBox()
        Me.ecrSenhaEmail = New System.Windows.Forms.TextBox()
        Me.ecrDesign = New System.Windows.Forms.TextBox()
        Me.EcrDestTo = New System.Windows.Forms.TextBox()
        Me.ecrSMTP = New System.Windows.Forms.TextBox()
        Me.panDiaMes = New System.Windows.Forms.Panel()
        Me.updnDias = New System.Windows.Forms.NumericUpDown()
        Me.lblEmcada = New System.Windows.Forms.Label()
        Me.lblTipoE = New System.Windows.Forms.Label()
        Me.panSemana = New System.Windows.Forms.Panel()
        Me.dw1 = New System.Windows.Forms.CheckBox()
        Me.dw7 = New System.Windows.Forms.CheckBox()
        Me.dw6 = New System.Windows.Forms.CheckBox()
        Me.dw5 = New System.Windows.Forms.CheckBox()
        Me.dw4 = New System.Windows.Forms.CheckBox()
        Me.dw3 = New System.Windows.Forms.CheckBox()
        Me.dw2 = New System.Windows.Forms.CheckBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.panSHE = New System.Windows.Forms.Panel()
        Me.ecrNumPorta = New System.Windows.Forms.NumericUpDown()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.chkSSL = New System.Windows.Forms.CheckBox()
        Me.chkEmailRes = New System.Windows.Forms.CheckBox()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.chkDiff = New System.Windows.Forms.CheckBox()
        Me.panCOPY.SuspendLayout()
        CType(Me.ecrNumDias, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panZIP.SuspendLayout()
        CType(Me.ImgStop, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pTabBase.SuspendLayout()
        Me.pTabRight.SuspendLayout()
        Me.ptUp.SuspendLayout()
        CType(Me.pExit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.imgChange, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.panBDS.SuspendLayout()
        CType(Me.ecrTempo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pTabLeft.SuspendLayout()
        CType(Me.pBDS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pZIP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pCopiar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pGravar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pSheduler, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pFTP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pDel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pTesteEmail, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panFTP.SuspendLayout()
        Me.pan_delS3.SuspendLayout()
        CType(Me.ecrDelS3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pan_S3.SuspendLayout()
        Me.pan_FTPAzure.SuspendLayout()
        Me.panDEL.SuspendLayout()
        Me.panDiaMes.SuspendLayout()
        CType(Me.updnDias, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panSemana.SuspendLayout()
        Me.panSHE.SuspendLayout()
        CType(Me.ecrNumPorta, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'panCOPY
        '
        Me.panCOPY.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.panCOPY.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panCOPY.Controls.Add(Me.chkCpyDiff)
        Me.panCOPY.Controls.Add(Me.btPasta)
        Me.panCOPY.Controls.Add(Me.btCPYChange)
        Me.panCOPY.Controls.Add(Me.btCPYDel)
        Me.panCOPY.Controls.Add(Me.btCPYAdd)
        Me.panCOPY.Controls.Add(Me.ecrCopiar)
        Me.panCOPY.Controls.Add(Me.listCopiar)
        Me.panCOPY.Controls.Add(Me.Label13)
        Me.panCOPY.Controls.Add(Me.ecrPastaCPY)
        Me.panCOPY.Controls.Add(Me.Label14)
        Me.panCOPY.Controls.Add(Me.chkCopiar)
        Me.panCOPY.Controls.Add(Me.lblCopy)
        Me.panCOPY.Controls.Add(Me.btGetFileCopy)
        Me.HelpProvider1.SetHelpKeyword(Me.panCOPY, "1008")
        Me.HelpProvider1.SetHelpNavigator(Me.panCOPY, System.Windows.Forms.HelpNavigator.TopicId)
        Me.panCOPY.Location = New System.Drawing.Point(86, 417)
        Me.panCOPY.Name = "panCOPY"
        Me.HelpProvider1.SetShowHelp(Me.panCOPY, True)
        Me.panCOPY.Size = New System.Drawing.Size(502, 312)
        Me.panCOPY.TabIndex = 0
        Me.panCOPY.Visible = False
        '
        'chkCpyDiff
        '
        Me.chkCpyDiff.AutoSize = True
        Me.chkCpyDiff.Location = New System.Drawing.Point(287, 73)
        Me.chkCpyDiff.Name = "chkCpyDiff"
        Me.chkCpyDiff.Size = New System.Drawing.Size(162, 17)
        Me.chkCpyDiff.TabIndex = 12
        Me.chkCpyDiff.Text = "só copiar novos ou alterados"
        Me.chkCpyDiff.UseVisualStyleBackColor = True
        '
        'btPasta
        '
        Me.btPasta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btPasta.ForeColor = System.Drawing.Color.Black
        Me.btPasta.Location = New System.Drawing.Point(462, 49)
        Me.btPasta.Name = "btPasta"
        Me.btPasta.Size = New System.Drawing.Size(26, 21)
        Me.btPasta.TabIndex = 5
        Me.btPasta.Text = "..."
        Me.btPasta.UseVisualStyleBackColor = True
        '
        'btCPYChange
        '
        Me.btCPYChange.Location = New System.Drawing.Point(391, 279)
        Me.btCPYChange.Name = "btCPYChange"
        Me.btCPYChange.Size = New System.Drawing.Size(22, 22)
        Me.btCPYChange.TabIndex = 9
        Me.btCPYChange.Text = "<"
        Me.btCPYChange.UseVisualStyleBackColor = True
        '
        'btCPYDel
        '
        Me.btCPYDel.Location = New System.Drawing.Point(441, 279)
        Me.btCPYDel.Name = "btCPYDel"
        Me.btCPYDel.Size = New System.Drawing.Size(22, 22)
        Me.btCPYDel.TabIndex = 11
        Me.btCPYDel.Text = "-"
        Me.btCPYDel.UseVisualStyleBackColor = True
        '
        'btCPYAdd
        '
        Me.btCPYAdd.Location = New System.Drawing.Point(416, 279)
        Me.btCPYAdd.Name = "btCPYAdd"
        Me.btCPYAdd.Size = New System.Drawing.Size(22, 22)
        Me.btCPYAdd.TabIndex = 10
        Me.btCPYAdd.Text = "+"
        Me.btCPYAdd.UseVisualStyleBackColor = True
        '
        'ecrCopiar
        '
        Me.ecrCopiar.Location = New System.Drawing.Point(9, 279)
        Me.ecrCopiar.Name = "ecrCopiar"
        Me.ecrCopiar.Size = New System.Drawing.Size(379, 20)
        Me.ecrCopiar.TabIndex = 8
        '
        'listCopiar
        '
        Me.listCopiar.FormattingEnabled = True
        Me.listCopiar.Location = New System.Drawing.Point(9, 96)
        Me.listCopiar.Name = "listCopiar"
        Me.listCopiar.Size = New System.Drawing.Size(479, 173)
        Me.listCopiar.TabIndex = 7
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(6, 73)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(303, 18)
        Me.Label13.TabIndex = 6
        Me.Label13.Text = "Lista de ficheiro(s)/Grupo(s) de ficheiros a copiar"
        '
        'ecrPastaCPY
        '
        Me.ecrPastaCPY.Location = New System.Drawing.Point(9, 50)
        Me.ecrPastaCPY.Name = "ecrPastaCPY"
        Me.ecrPastaCPY.Size = New System.Drawing.Size(447, 20)
        Me.ecrPastaCPY.TabIndex = 4
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(6, 34)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(416, 16)
        Me.Label14.TabIndex = 3
        Me.Label14.Text = "Pasta de destino (especificar o caminho completo)"
        '
        'chkCopiar
        '
        Me.chkCopiar.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.chkCopiar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCopiar.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.chkCopiar.Location = New System.Drawing.Point(10, 8)
        Me.chkCopiar.Name = "chkCopiar"
        Me.chkCopiar.Size = New System.Drawing.Size(156, 17)
        Me.chkCopiar.TabIndex = 2
        Me.chkCopiar.Text = "Copiar Ficheiros"
        Me.chkCopiar.UseVisualStyleBackColor = False
        '
        'lblCopy
        '
        Me.lblCopy.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.lblCopy.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblCopy.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCopy.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblCopy.Location = New System.Drawing.Point(4, 3)
        Me.lblCopy.Name = "lblCopy"
        Me.lblCopy.Size = New System.Drawing.Size(493, 27)
        Me.lblCopy.TabIndex = 1
        Me.lblCopy.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'btGetFileCopy
        '
        Me.btGetFileCopy.Location = New System.Drawing.Point(464, 279)
        Me.btGetFileCopy.Name = "btGetFileCopy"
        Me.btGetFileCopy.Size = New System.Drawing.Size(24, 22)
        Me.btGetFileCopy.TabIndex = 0
        Me.btGetFileCopy.Text = "..."
        Me.btGetFileCopy.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(342, 283)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(112, 18)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "dias ou mais"
        '
        'ecrNumDias
        '
        Me.ecrNumDias.Location = New System.Drawing.Point(295, 281)
        Me.ecrNumDias.Name = "ecrNumDias"
        Me.ecrNumDias.Size = New System.Drawing.Size(41, 20)
        Me.ecrNumDias.TabIndex = 10
        '
        'panZIP
        '
        Me.panZIP.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.panZIP.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panZIP.Controls.Add(Me.chkIncPastaZip)
        Me.panZIP.Controls.Add(Me.lblStop)
        Me.panZIP.Controls.Add(Me.ImgStop)
        Me.panZIP.Controls.Add(Me.Label6)
        Me.panZIP.Controls.Add(Me.ecrSenhaZip2)
        Me.panZIP.Controls.Add(Me.chkSenhaZip)
        Me.panZIP.Controls.Add(Me.ecrSenhaZip1)
        Me.panZIP.Controls.Add(Me.btSaveZip)
        Me.panZIP.Controls.Add(Me.btZIPChange)
        Me.panZIP.Controls.Add(Me.btZIPDel)
        Me.panZIP.Controls.Add(Me.btZIPAdd)
        Me.panZIP.Controls.Add(Me.ecrFileZip)
        Me.panZIP.Controls.Add(Me.listZIP)
        Me.panZIP.Controls.Add(Me.Label12)
        Me.panZIP.Controls.Add(Me.ecrDestZip)
        Me.panZIP.Controls.Add(Me.Label3)
        Me.panZIP.Controls.Add(Me.chkZIP)
        Me.panZIP.Controls.Add(Me.lblZIP)
        Me.panZIP.Controls.Add(Me.btGetFileZip)
        Me.HelpProvider1.SetHelpKeyword(Me.panZIP, "1007")
        Me.HelpProvider1.SetHelpNavigator(Me.panZIP, System.Windows.Forms.HelpNavigator.TopicId)
        Me.panZIP.Location = New System.Drawing.Point(789, 3)
        Me.panZIP.Name = "panZIP"
        Me.HelpProvider1.SetShowHelp(Me.panZIP, True)
        Me.panZIP.Size = New System.Drawing.Size(502, 312)
        Me.panZIP.TabIndex = 0
        Me.panZIP.Visible = False
        '
        'chkIncPastaZip
        '
        Me.chkIncPastaZip.AutoSize = True
        Me.chkIncPastaZip.Location = New System.Drawing.Point(9, 261)
        Me.chkIncPastaZip.Name = "chkIncPastaZip"
        Me.chkIncPastaZip.Size = New System.Drawing.Size(371, 17)
        Me.chkIncPastaZip.TabIndex = 0
        Me.chkIncPastaZip.Text = "Incluir a estrutura de pastas de cada ficheiro no ficheiro final compactado"
        Me.chkIncPastaZip.UseVisualStyleBackColor = True
        '
        'lblStop
        '
        Me.lblStop.Location = New System.Drawing.Point(385, 88)
        Me.lblStop.Name = "lblStop"
        Me.lblStop.Size = New System.Drawing.Size(105, 18)
        Me.lblStop.TabIndex = 9
        Me.lblStop.Text = "Senhas diferentes"
        Me.lblStop.Visible = False
        '
        'ImgStop
        '
        Me.ImgStop.Image = CType(resources.GetObject("ImgStop.Image"), System.Drawing.Image)
        Me.ImgStop.Location = New System.Drawing.Point(365, 88)
        Me.ImgStop.Name = "ImgStop"
        Me.ImgStop.Size = New System.Drawing.Size(16, 16)
        Me.ImgStop.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.ImgStop.TabIndex = 25
        Me.ImgStop.TabStop = False
        Me.ImgStop.Visible = False
        '
        'Label6
        '
        Me.Label6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label6.Location = New System.Drawing.Point(204, 85)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(12, 17)
        Me.Label6.TabIndex = 7
        Me.Label6.Text = "/"
        '
        'ecrSenhaZip2
        '
        Me.ecrSenhaZip2.Location = New System.Drawing.Point(222, 85)
        Me.ecrSenhaZip2.Name = "ecrSenhaZip2"
        Me.ecrSenhaZip2.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.ecrSenhaZip2.Size = New System.Drawing.Size(136, 20)
        Me.ecrSenhaZip2.TabIndex = 8
        '
        'chkSenhaZip
        '
        Me.chkSenhaZip.AutoSize = True
        Me.chkSenhaZip.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkSenhaZip.Location = New System.Drawing.Point(6, 87)
        Me.chkSenhaZip.Name = "chkSenhaZip"
        Me.chkSenhaZip.Size = New System.Drawing.Size(57, 17)
        Me.chkSenhaZip.TabIndex = 5
        Me.chkSenhaZip.Text = "Senha"
        Me.chkSenhaZip.UseVisualStyleBackColor = True
        '
        'ecrSenhaZip1
        '
        Me.ecrSenhaZip1.Location = New System.Drawing.Point(69, 85)
        Me.ecrSenhaZip1.Name = "ecrSenhaZip1"
        Me.ecrSenhaZip1.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.ecrSenhaZip1.Size = New System.Drawing.Size(129, 20)
        Me.ecrSenhaZip1.TabIndex = 6
        '
        'btSaveZip
        '
        Me.btSaveZip.Location = New System.Drawing.Point(466, 55)
        Me.btSaveZip.Name = "btSaveZip"
        Me.btSaveZip.Size = New System.Drawing.Size(24, 22)
        Me.btSaveZip.TabIndex = 4
        Me.btSaveZip.Text = "..."
        Me.btSaveZip.UseVisualStyleBackColor = True
        '
        'btZIPChange
        '
        Me.btZIPChange.Location = New System.Drawing.Point(393, 279)
        Me.btZIPChange.Name = "btZIPChange"
        Me.btZIPChange.Size = New System.Drawing.Size(22, 22)
        Me.btZIPChange.TabIndex = 14
        Me.btZIPChange.Text = "<"
        Me.btZIPChange.UseVisualStyleBackColor = True
        '
        'btZIPDel
        '
        Me.btZIPDel.Location = New System.Drawing.Point(441, 279)
        Me.btZIPDel.Name = "btZIPDel"
        Me.btZIPDel.Size = New System.Drawing.Size(22, 22)
        Me.btZIPDel.TabIndex = 16
        Me.btZIPDel.Text = "-"
        Me.btZIPDel.UseVisualStyleBackColor = True
        '
        'btZIPAdd
        '
        Me.btZIPAdd.Location = New System.Drawing.Point(417, 279)
        Me.btZIPAdd.Name = "btZIPAdd"
        Me.btZIPAdd.Size = New System.Drawing.Size(22, 22)
        Me.btZIPAdd.TabIndex = 15
        Me.btZIPAdd.Text = "+"
        Me.btZIPAdd.UseVisualStyleBackColor = True
        '
        'ecrFileZip
        '
        Me.ecrFileZip.Location = New System.Drawing.Point(9, 281)
        Me.ecrFileZip.Name = "ecrFileZip"
        Me.ecrFileZip.Size = New System.Drawing.Size(378, 20)
        Me.ecrFileZip.TabIndex = 13
        '
        'listZIP
        '
        Me.listZIP.FormattingEnabled = True
        Me.listZIP.Location = New System.Drawing.Point(9, 136)
        Me.listZIP.Name = "listZIP"
        Me.listZIP.Size = New System.Drawing.Size(479, 121)
        Me.listZIP.TabIndex = 11
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(9, 115)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(416, 18)
        Me.Label12.TabIndex = 10
        Me.Label12.Text = "Lista de ficheiro(s)/Grupo(s) de ficheiros a compactar"
        '
        'ecrDestZip
        '
        Me.ecrDestZip.Location = New System.Drawing.Point(9, 55)
        Me.ecrDestZip.Name = "ecrDestZip"
        Me.ecrDestZip.Size = New System.Drawing.Size(452, 20)
        Me.ecrDestZip.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(9, 35)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(416, 18)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Ficheiro com arquivos compactados (especificar caminho completo)"
        '
        'chkZIP
        '
        Me.chkZIP.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.chkZIP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkZIP.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.chkZIP.Location = New System.Drawing.Point(9, 8)
        Me.chkZIP.Name = "chkZIP"
        Me.chkZIP.Size = New System.Drawing.Size(391, 17)
        Me.chkZIP.TabIndex = 1
        Me.chkZIP.Text = "Criar ficheiro compactado"
        Me.chkZIP.UseVisualStyleBackColor = False
        '
        'lblZIP
        '
        Me.lblZIP.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.lblZIP.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblZIP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblZIP.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblZIP.Location = New System.Drawing.Point(3, 3)
        Me.lblZIP.Name = "lblZIP"
        Me.lblZIP.Size = New System.Drawing.Size(493, 27)
        Me.lblZIP.TabIndex = 0
        Me.lblZIP.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'btGetFileZip
        '
        Me.btGetFileZip.Location = New System.Drawing.Point(464, 279)
        Me.btGetFileZip.Name = "btGetFileZip"
        Me.btGetFileZip.Size = New System.Drawing.Size(24, 22)
        Me.btGetFileZip.TabIndex = 17
        Me.btGetFileZip.Text = "..."
        Me.btGetFileZip.UseVisualStyleBackColor = True
        '
        'pTabBase
        '
        Me.pTabBase.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.pTabBase.BackColor = System.Drawing.Color.White
        Me.pTabBase.ColumnCount = 2
        Me.pTabBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 18.79518!))
        Me.pTabBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 81.20482!))
        Me.pTabBase.Controls.Add(Me.pTabRight, 1, 0)
        Me.pTabBase.Controls.Add(Me.pTabLeft, 0, 0)
        Me.HelpProvider1.SetHelpKeyword(Me.pTabBase, "1005")
        Me.HelpProvider1.SetHelpNavigator(Me.pTabBase, System.Windows.Forms.HelpNavigator.TopicId)
        Me.pTabBase.Location = New System.Drawing.Point(9, -3)
        Me.pTabBase.Margin = New System.Windows.Forms.Padding(0)
        Me.pTabBase.Name = "pTabBase"
        Me.pTabBase.RowCount = 1
        Me.pTabBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.pTabBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 399.0!))
        Me.HelpProvider1.SetShowHelp(Me.pTabBase, True)
        Me.pTabBase.Size = New System.Drawing.Size(633, 399)
        Me.pTabBase.TabIndex = 0
        '
        'pTabRight
        '
        Me.pTabRight.ColumnCount = 1
        Me.pTabRight.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.pTabRight.Controls.Add(Me.ptUp, 0, 0)
        Me.pTabRight.Controls.Add(Me.Panel2, 0, 1)
        Me.pTabRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HelpProvider1.SetHelpKeyword(Me.pTabRight, "1005")
        Me.HelpProvider1.SetHelpNavigator(Me.pTabRight, System.Windows.Forms.HelpNavigator.TopicId)
        Me.pTabRight.Location = New System.Drawing.Point(121, 3)
        Me.pTabRight.Name = "pTabRight"
        Me.pTabRight.RowCount = 2
        Me.pTabRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.26794!))
        Me.pTabRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 83.73206!))
        Me.HelpProvider1.SetShowHelp(Me.pTabRight, True)
        Me.pTabRight.Size = New System.Drawing.Size(509, 393)
        Me.pTabRight.TabIndex = 1
        '
        'ptUp
        '
        Me.ptUp.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ptUp.ColumnCount = 2
        Me.ptUp.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 86.04166!))
        Me.ptUp.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 13.95833!))
        Me.ptUp.Controls.Add(Me.pExit, 1, 0)
        Me.ptUp.Controls.Add(Me.Panel1, 0, 0)
        Me.HelpProvider1.SetHelpKeyword(Me.ptUp, "1005")
        Me.HelpProvider1.SetHelpNavigator(Me.ptUp, System.Windows.Forms.HelpNavigator.TopicId)
        Me.ptUp.Location = New System.Drawing.Point(3, 3)
        Me.ptUp.Name = "ptUp"
        Me.ptUp.RowCount = 1
        Me.ptUp.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.ptUp.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 57.0!))
        Me.HelpProvider1.SetShowHelp(Me.ptUp, True)
        Me.ptUp.Size = New System.Drawing.Size(503, 57)
        Me.ptUp.TabIndex = 0
        '
        'pExit
        '
        Me.pExit.BackgroundImage = CType(resources.GetObject("pExit.BackgroundImage"), System.Drawing.Image)
        Me.pExit.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.pExit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pExit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pExit.Location = New System.Drawing.Point(435, 3)
        Me.pExit.Name = "pExit"
        Me.pExit.Size = New System.Drawing.Size(65, 51)
        Me.pExit.TabIndex = 7
        Me.pExit.TabStop = False
        Me.ToolTipMenu.SetToolTip(Me.pExit, "Fechar configuração")
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.bt_DelCfg)
        Me.Panel1.Controls.Add(Me.bt_AddCfg)
        Me.Panel1.Controls.Add(Me.ecrTitulo)
        Me.Panel1.Controls.Add(Me.EcrListaCfg)
        Me.Panel1.Controls.Add(Me.Label29)
        Me.Panel1.Controls.Add(Me.imgChange)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(3, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(426, 51)
        Me.Panel1.TabIndex = 0
        '
        'bt_DelCfg
        '
        Me.bt_DelCfg.Image = My.Resources.Resources.MENOS_16
        Me.bt_DelCfg.Location = New System.Drawing.Point(337, 16)
        Me.bt_DelCfg.Name = "bt_DelCfg"
        Me.bt_DelCfg.Size = New System.Drawing.Size(33, 30)
        Me.bt_DelCfg.TabIndex = 15
        Me.bt_DelCfg.UseVisualStyleBackColor = True
        '
        'bt_AddCfg
        '
        Me.bt_AddCfg.Image = My.Resources.Resources.MAIS_16
        Me.bt_AddCfg.Location = New System.Drawing.Point(298, 16)
        Me.bt_AddCfg.Name = "bt_AddCfg"
        Me.bt_AddCfg.Size = New System.Drawing.Size(33, 30)
        Me.bt_AddCfg.TabIndex = 14
        Me.bt_AddCfg.UseVisualStyleBackColor = True
        '
        'ecrTitulo
        '
        Me.ecrTitulo.AcceptsReturn = True
        Me.ecrTitulo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ecrTitulo.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.HelpProvider1.SetHelpKeyword(Me.ecrTitulo, "1005")
        Me.HelpProvider1.SetHelpNavigator(Me.ecrTitulo, System.Windows.Forms.HelpNavigator.TopicId)
        Me.ecrTitulo.Location = New System.Drawing.Point(10, 27)
        Me.ecrTitulo.Name = "ecrTitulo"
        Me.HelpProvider1.SetShowHelp(Me.ecrTitulo, True)
        Me.ecrTitulo.Size = New System.Drawing.Size(250, 13)
        Me.ecrTitulo.TabIndex = 0
        '
        'EcrListaCfg
        '
        Me.EcrListaCfg.FormattingEnabled = True
        Me.EcrListaCfg.Location = New System.Drawing.Point(6, 23)
        Me.EcrListaCfg.Name = "EcrListaCfg"
        Me.EcrListaCfg.Size = New System.Drawing.Size(282, 21)
        Me.EcrListaCfg.TabIndex = 13
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(3, 2)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(212, 18)
        Me.Label29.TabIndex = 12
        Me.Label29.Text = "Titulo da configuração"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'imgChange
        '
        Me.imgChange.Image = CType(resources.GetObject("imgChange.Image"), System.Drawing.Image)
        Me.imgChange.Location = New System.Drawing.Point(389, 14)
        Me.imgChange.Name = "imgChange"
        Me.imgChange.Size = New System.Drawing.Size(34, 32)
        Me.imgChange.TabIndex = 10
        Me.imgChange.TabStop = False
        Me.ToolTipMenu.SetToolTip(Me.imgChange, "Configuração foi alterada...")
        Me.imgChange.Visible = False
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.panBDS)
        Me.Panel2.AutoScroll = True
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HelpProvider1.SetHelpKeyword(Me.Panel2, "1006")
        Me.HelpProvider1.SetHelpNavigator(Me.Panel2, System.Windows.Forms.HelpNavigator.TopicId)
        Me.Panel2.Location = New System.Drawing.Point(3, 66)
        Me.Panel2.Name = "Panel2"
        Me.HelpProvider1.SetShowHelp(Me.Panel2, True)
        Me.Panel2.Size = New System.Drawing.Size(503, 324)
        Me.Panel2.TabIndex = 1
        '
        'panBDS
        '
        Me.panBDS.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.panBDS.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panBDS.Controls.Add(Me.chkDiff)
        Me.panBDS.Controls.Add(Me.ecrListOP)
        Me.panBDS.Controls.Add(Me.Label16)
        Me.panBDS.Controls.Add(Me.chkSubPasta)
        Me.panBDS.Controls.Add(Me.btPastaBK)
        Me.panBDS.Controls.Add(Me.Label5)
        Me.panBDS.Controls.Add(Me.ecrPastaBK)
        Me.panBDS.Controls.Add(Me.chkSenha)
        Me.panBDS.Controls.Add(Me.btSelBDS)
        Me.panBDS.Controls.Add(Me.lblBAK)
        Me.panBDS.Controls.Add(Me.ecrPrefixo)
        Me.panBDS.Controls.Add(Me.Label9)
        Me.panBDS.Controls.Add(Me.Label8)
        Me.panBDS.Controls.Add(Me.btBDDel)
        Me.panBDS.Controls.Add(Me.btBDAdd)
        Me.panBDS.Controls.Add(Me.ecrBD)
        Me.panBDS.Controls.Add(Me.ecrTempo)
        Me.panBDS.Controls.Add(Me.Label7)
        Me.panBDS.Controls.Add(Me.chkCompress)
        Me.panBDS.Controls.Add(Me.listBDS)
        Me.panBDS.Controls.Add(Me.ecrSenha)
        Me.panBDS.Controls.Add(Me.ecrLogin)
        Me.panBDS.Controls.Add(Me.ecrServer)
        Me.panBDS.Controls.Add(Me.Label4)
        Me.panBDS.Controls.Add(Me.Label1)
        Me.panBDS.Controls.Add(Me.Label17)
        Me.HelpProvider1.SetHelpKeyword(Me.panBDS, "1006")
        Me.HelpProvider1.SetHelpNavigator(Me.panBDS, System.Windows.Forms.HelpNavigator.TopicId)
        Me.panBDS.Location = New System.Drawing.Point(0, 6)
        Me.panBDS.Name = "panBDS"
        Me.HelpProvider1.SetShowHelp(Me.panBDS, True)
        Me.panBDS.Size = New System.Drawing.Size(500, 315)
        Me.panBDS.TabIndex = 0
        Me.panBDS.Visible = False
        '
        'ecrListOP
        '
        Me.ecrListOP.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ecrListOP.FormattingEnabled = True
        Me.ecrListOP.Location = New System.Drawing.Point(81, 286)
        Me.ecrListOP.Name = "ecrListOP"
        Me.ecrListOP.Size = New System.Drawing.Size(185, 21)
        Me.ecrListOP.TabIndex = 18
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(5, 289)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(89, 20)
        Me.Label16.TabIndex = 17
        Me.Label16.Text = "Após backup :"
        '
        'chkSubPasta
        '
        Me.chkSubPasta.AutoSize = True
        Me.chkSubPasta.Location = New System.Drawing.Point(6, 195)
        Me.chkSubPasta.Name = "chkSubPasta"
        Me.chkSubPasta.Size = New System.Drawing.Size(223, 17)
        Me.chkSubPasta.TabIndex = 12
        Me.chkSubPasta.Text = "Criar uma pasta para cada base de dados"
        Me.chkSubPasta.UseVisualStyleBackColor = True
        '
        'btPastaBK
        '
        Me.btPastaBK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btPastaBK.ForeColor = System.Drawing.Color.Black
        Me.btPastaBK.Location = New System.Drawing.Point(240, 168)
        Me.btPastaBK.Name = "btPastaBK"
        Me.btPastaBK.Size = New System.Drawing.Size(26, 21)
        Me.btPastaBK.TabIndex = 11
        Me.btPastaBK.Text = "..."
        Me.btPastaBK.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(3, 145)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(231, 20)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Pasta p/ os ficheiro(s) de backup(s)"
        '
        'ecrPastaBK
        '
        Me.ecrPastaBK.Location = New System.Drawing.Point(6, 168)
        Me.ecrPastaBK.Name = "ecrPastaBK"
        Me.ecrPastaBK.Size = New System.Drawing.Size(228, 20)
        Me.ecrPastaBK.TabIndex = 10
        '
        'chkSenha
        '
        Me.chkSenha.AutoSize = True
        Me.chkSenha.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkSenha.Location = New System.Drawing.Point(1, 93)
        Me.chkSenha.Name = "chkSenha"
        Me.chkSenha.Size = New System.Drawing.Size(57, 17)
        Me.chkSenha.TabIndex = 5
        Me.chkSenha.Text = "Senha"
        Me.chkSenha.UseVisualStyleBackColor = True
        '
        'btSelBDS
        '
        Me.btSelBDS.Image = CType(resources.GetObject("btSelBDS.Image"), System.Drawing.Image)
        Me.btSelBDS.Location = New System.Drawing.Point(472, 35)
        Me.btSelBDS.Name = "btSelBDS"
        Me.btSelBDS.Size = New System.Drawing.Size(23, 25)
        Me.btSelBDS.TabIndex = 20
        Me.btSelBDS.TabStop = False
        Me.ToolTipMenu.SetToolTip(Me.btSelBDS, "Abir lista das base Dados")
        Me.btSelBDS.UseVisualStyleBackColor = True
        '
        'lblBAK
        '
        Me.lblBAK.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.lblBAK.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblBAK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBAK.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblBAK.Location = New System.Drawing.Point(3, 3)
        Me.lblBAK.Name = "lblBAK"
        Me.lblBAK.Size = New System.Drawing.Size(495, 27)
        Me.lblBAK.TabIndex = 0
        Me.lblBAK.Text = "Backups  do SQL SERVER"
        Me.lblBAK.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ecrPrefixo
        '
        Me.ecrPrefixo.Location = New System.Drawing.Point(6, 240)
        Me.ecrPrefixo.Name = "ecrPrefixo"
        Me.ecrPrefixo.Size = New System.Drawing.Size(258, 20)
        Me.ecrPrefixo.TabIndex = 14
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(3, 220)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(231, 13)
        Me.Label9.TabIndex = 13
        Me.Label9.Text = "Prefixo para os ficheiro(s) de backup"
        '
        'Label8
        '
        Me.Label8.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label8.Location = New System.Drawing.Point(278, 286)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(28, 20)
        Me.Label8.TabIndex = 22
        Me.Label8.Text = " BD"
        '
        'btBDDel
        '
        Me.btBDDel.Image = CType(resources.GetObject("btBDDel.Image"), System.Drawing.Image)
        Me.btBDDel.Location = New System.Drawing.Point(466, 281)
        Me.btBDDel.Name = "btBDDel"
        Me.btBDDel.Size = New System.Drawing.Size(23, 25)
        Me.btBDDel.TabIndex = 25
        Me.ToolTipMenu.SetToolTip(Me.btBDDel, "Remover base de dados da lista")
        Me.btBDDel.UseVisualStyleBackColor = True
        '
        'btBDAdd
        '
        Me.btBDAdd.Image = CType(resources.GetObject("btBDAdd.Image"), System.Drawing.Image)
        Me.btBDAdd.Location = New System.Drawing.Point(442, 281)
        Me.btBDAdd.Name = "btBDAdd"
        Me.btBDAdd.Size = New System.Drawing.Size(23, 25)
        Me.btBDAdd.TabIndex = 24
        Me.ToolTipMenu.SetToolTip(Me.btBDAdd, "Adicionar base de dados")
        Me.btBDAdd.UseVisualStyleBackColor = True
        '
        'ecrBD
        '
        Me.ecrBD.Location = New System.Drawing.Point(310, 286)
        Me.ecrBD.Name = "ecrBD"
        Me.ecrBD.Size = New System.Drawing.Size(128, 20)
        Me.ecrBD.TabIndex = 23
        '
        'ecrTempo
        '
        Me.ecrTempo.Increment = New Decimal(New Integer() {15, 0, 0, 0})
        Me.ecrTempo.Location = New System.Drawing.Point(42, 118)
        Me.ecrTempo.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.ecrTempo.Minimum = New Decimal(New Integer() {45, 0, 0, 0})
        Me.ecrTempo.Name = "ecrTempo"
        Me.ecrTempo.Size = New System.Drawing.Size(62, 20)
        Me.ecrTempo.TabIndex = 8
        Me.ecrTempo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ecrTempo.Value = New Decimal(New Integer() {45, 0, 0, 0})
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(1, 120)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(45, 20)
        Me.Label7.TabIndex = 7
        Me.Label7.Text = "Tempo"
        '
        'chkCompress
        '
        Me.chkCompress.AutoSize = True
        Me.chkCompress.Location = New System.Drawing.Point(146, 266)
        Me.chkCompress.Name = "chkCompress"
        Me.chkCompress.Size = New System.Drawing.Size(120, 17)
        Me.chkCompress.TabIndex = 16
        Me.chkCompress.Text = "Utilizar compressão "
        Me.ToolTipCampos.SetToolTip(Me.chkCompress, "se a versão do SQL server suportar")
        Me.chkCompress.UseVisualStyleBackColor = True
        '
        'listBDS
        '
        Me.listBDS.FormattingEnabled = True
        Me.listBDS.Location = New System.Drawing.Point(278, 62)
        Me.listBDS.Name = "listBDS"
        Me.listBDS.Size = New System.Drawing.Size(214, 212)
        Me.listBDS.TabIndex = 21
        '
        'ecrSenha
        '
        Me.ecrSenha.Location = New System.Drawing.Point(60, 90)
        Me.ecrSenha.Name = "ecrSenha"
        Me.ecrSenha.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.ecrSenha.Size = New System.Drawing.Size(204, 20)
        Me.ecrSenha.TabIndex = 6
        '
        'ecrLogin
        '
        Me.ecrLogin.Location = New System.Drawing.Point(42, 64)
        Me.ecrLogin.Name = "ecrLogin"
        Me.ecrLogin.Size = New System.Drawing.Size(131, 20)
        Me.ecrLogin.TabIndex = 4
        '
        'ecrServer
        '
        Me.ecrServer.Location = New System.Drawing.Point(42, 37)
        Me.ecrServer.Name = "ecrServer"
        Me.ecrServer.Size = New System.Drawing.Size(229, 20)
        Me.ecrServer.TabIndex = 2
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(3, 67)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(57, 17)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Login"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(3, 40)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(45, 20)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Server "
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(275, 39)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(210, 16)
        Me.Label17.TabIndex = 19
        Me.Label17.Text = "Lista das base de dados para Backup"
        '
        'pTabLeft
        '
        Me.pTabLeft.ColumnCount = 1
        Me.pTabLeft.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.pTabLeft.Controls.Add(Me.pBDS, 0, 0)
        Me.pTabLeft.Controls.Add(Me.pZIP, 0, 1)
        Me.pTabLeft.Controls.Add(Me.pCopiar, 0, 2)
        Me.pTabLeft.Controls.Add(Me.pGravar, 0, 6)
        Me.pTabLeft.Controls.Add(Me.pSheduler, 0, 5)
        Me.pTabLeft.Controls.Add(Me.pFTP, 0, 3)
        Me.pTabLeft.Controls.Add(Me.pDel, 0, 4)
        Me.pTabLeft.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HelpProvider1.SetHelpKeyword(Me.pTabLeft, "1005")
        Me.HelpProvider1.SetHelpNavigator(Me.pTabLeft, System.Windows.Forms.HelpNavigator.TopicId)
        Me.pTabLeft.Location = New System.Drawing.Point(3, 3)
        Me.pTabLeft.Name = "pTabLeft"
        Me.pTabLeft.RowCount = 7
        Me.pTabLeft.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.pTabLeft.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.pTabLeft.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.pTabLeft.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.pTabLeft.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.pTabLeft.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.pTabLeft.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.pTabLeft.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.HelpProvider1.SetShowHelp(Me.pTabLeft, True)
        Me.pTabLeft.Size = New System.Drawing.Size(112, 393)
        Me.pTabLeft.TabIndex = 0
        '
        'pBDS
        '
        Me.pBDS.BackgroundImage = My.Resources.Resources.ARQUIVAR
        Me.pBDS.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.pBDS.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pBDS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HelpProvider1.SetHelpKeyword(Me.pBDS, "1006")
        Me.HelpProvider1.SetHelpNavigator(Me.pBDS, System.Windows.Forms.HelpNavigator.TopicId)
        Me.pBDS.Location = New System.Drawing.Point(3, 3)
        Me.pBDS.Name = "pBDS"
        Me.HelpProvider1.SetShowHelp(Me.pBDS, True)
        Me.pBDS.Size = New System.Drawing.Size(106, 50)
        Me.pBDS.TabIndex = 11
        Me.pBDS.TabStop = False
        Me.ToolTipMenu.SetToolTip(Me.pBDS, "Backups SQL SERVER")
        '
        'pZIP
        '
        Me.pZIP.BackgroundImage = CType(resources.GetObject("pZIP.BackgroundImage"), System.Drawing.Image)
        Me.pZIP.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.pZIP.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pZIP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HelpProvider1.SetHelpKeyword(Me.pZIP, "1007")
        Me.HelpProvider1.SetHelpNavigator(Me.pZIP, System.Windows.Forms.HelpNavigator.TopicId)
        Me.pZIP.Location = New System.Drawing.Point(3, 59)
        Me.pZIP.Name = "pZIP"
        Me.HelpProvider1.SetShowHelp(Me.pZIP, True)
        Me.pZIP.Size = New System.Drawing.Size(106, 50)
        Me.pZIP.TabIndex = 12
        Me.pZIP.TabStop = False
        Me.ToolTipMenu.SetToolTip(Me.pZIP, "Compactar ficheiros")
        '
        'pCopiar
        '
        Me.pCopiar.BackColor = System.Drawing.Color.White
        Me.pCopiar.BackgroundImage = My.Resources.Resources.COPY
        Me.pCopiar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.pCopiar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pCopiar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HelpProvider1.SetHelpKeyword(Me.pCopiar, "1008")
        Me.HelpProvider1.SetHelpNavigator(Me.pCopiar, System.Windows.Forms.HelpNavigator.TopicId)
        Me.pCopiar.Location = New System.Drawing.Point(3, 115)
        Me.pCopiar.Name = "pCopiar"
        Me.HelpProvider1.SetShowHelp(Me.pCopiar, True)
        Me.pCopiar.Size = New System.Drawing.Size(106, 50)
        Me.pCopiar.TabIndex = 13
        Me.pCopiar.TabStop = False
        Me.ToolTipMenu.SetToolTip(Me.pCopiar, "Ficheiros a Copiar")
        '
        'pGravar
        '
        Me.pGravar.BackgroundImage = CType(resources.GetObject("pGravar.BackgroundImage"), System.Drawing.Image)
        Me.pGravar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.pGravar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pGravar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HelpProvider1.SetHelpKeyword(Me.pGravar, "10020")
        Me.HelpProvider1.SetHelpNavigator(Me.pGravar, System.Windows.Forms.HelpNavigator.TopicId)
        Me.pGravar.Location = New System.Drawing.Point(3, 339)
        Me.pGravar.Name = "pGravar"
        Me.HelpProvider1.SetShowHelp(Me.pGravar, True)
        Me.pGravar.Size = New System.Drawing.Size(106, 51)
        Me.pGravar.TabIndex = 15
        Me.pGravar.TabStop = False
        Me.ToolTipMenu.SetToolTip(Me.pGravar, "Gravar configurações")
        '
        'pSheduler
        '
        Me.pSheduler.BackgroundImage = CType(resources.GetObject("pSheduler.BackgroundImage"), System.Drawing.Image)
        Me.pSheduler.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.pSheduler.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pSheduler.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HelpProvider1.SetHelpKeyword(Me.pSheduler, "1011")
        Me.HelpProvider1.SetHelpNavigator(Me.pSheduler, System.Windows.Forms.HelpNavigator.TopicId)
        Me.pSheduler.Location = New System.Drawing.Point(3, 283)
        Me.pSheduler.Name = "pSheduler"
        Me.HelpProvider1.SetShowHelp(Me.pSheduler, True)
        Me.pSheduler.Size = New System.Drawing.Size(106, 50)
        Me.pSheduler.TabIndex = 14
        Me.pSheduler.TabStop = False
        Me.ToolTipMenu.SetToolTip(Me.pSheduler, "Horário de execução")
        '
        'pFTP
        '
        Me.pFTP.BackgroundImage = My.Resources.Resources.NUVEM_SAVE1
        Me.pFTP.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.pFTP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HelpProvider1.SetHelpKeyword(Me.pFTP, "1009")
        Me.HelpProvider1.SetHelpNavigator(Me.pFTP, System.Windows.Forms.HelpNavigator.TopicId)
        Me.pFTP.Location = New System.Drawing.Point(3, 171)
        Me.pFTP.Name = "pFTP"
        Me.HelpProvider1.SetShowHelp(Me.pFTP, True)
        Me.pFTP.Size = New System.Drawing.Size(106, 50)
        Me.pFTP.TabIndex = 16
        Me.pFTP.TabStop = False
        Me.ToolTipMenu.SetToolTip(Me.pFTP, "Enviar ficheiros por FTP/AZURE")
        '
        'pDel
        '
        Me.pDel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HelpProvider1.SetHelpKeyword(Me.pDel, "1010")
        Me.HelpProvider1.SetHelpNavigator(Me.pDel, System.Windows.Forms.HelpNavigator.TopicId)
        Me.pDel.Image = My.Resources.Resources.DEL
        Me.pDel.Location = New System.Drawing.Point(3, 227)
        Me.pDel.Name = "pDel"
        Me.HelpProvider1.SetShowHelp(Me.pDel, True)
        Me.pDel.Size = New System.Drawing.Size(106, 50)
        Me.pDel.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pDel.TabIndex = 17
        Me.pDel.TabStop = False
        '
        'ecrRef
        '
        Me.ecrRef.Location = New System.Drawing.Point(677, 32)
        Me.ecrRef.Name = "ecrRef"
        Me.ecrRef.Size = New System.Drawing.Size(56, 20)
        Me.ecrRef.TabIndex = 1
        Me.ecrRef.Visible = False
        '
        'ToolTipMenu
        '
        Me.ToolTipMenu.AutomaticDelay = 250
        '
        'pTesteEmail
        '
        Me.pTesteEmail.BackgroundImage = My.Resources.Resources.EMAIL
        Me.pTesteEmail.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.pTesteEmail.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pTesteEmail.Location = New System.Drawing.Point(428, 182)
        Me.pTesteEmail.Name = "pTesteEmail"
        Me.pTesteEmail.Size = New System.Drawing.Size(64, 47)
        Me.pTesteEmail.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pTesteEmail.TabIndex = 28
        Me.pTesteEmail.TabStop = False
        Me.ToolTipCampos.SetToolTip(Me.pTesteEmail, "Testar o envio de email")
        '
        'panFTP
        '
        Me.panFTP.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.panFTP.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panFTP.Controls.Add(Me.pan_delS3)
        Me.panFTP.Controls.Add(Me.pan_S3)
        Me.panFTP.Controls.Add(Me.pan_FTPAzure)
        Me.panFTP.Controls.Add(Me.chkUsarS3)
        Me.panFTP.Controls.Add(Me.chkUsarAzure)
        Me.panFTP.Controls.Add(Me.btFTPChange)
        Me.panFTP.Controls.Add(Me.btFTPdel)
        Me.panFTP.Controls.Add(Me.btFTPadd)
        Me.panFTP.Controls.Add(Me.ecrFileFTP)
        Me.panFTP.Controls.Add(Me.ListFTP)
        Me.panFTP.Controls.Add(Me.lblFtpLista)
        Me.panFTP.Controls.Add(Me.chkUsarFtp)
        Me.panFTP.Controls.Add(Me.lblFTP)
        Me.panFTP.Controls.Add(Me.btGetFileFtp)
        Me.HelpProvider1.SetHelpKeyword(Me.panFTP, "1009")
        Me.HelpProvider1.SetHelpNavigator(Me.panFTP, System.Windows.Forms.HelpNavigator.TopicId)
        Me.panFTP.Location = New System.Drawing.Point(685, 417)
        Me.panFTP.Name = "panFTP"
        Me.HelpProvider1.SetShowHelp(Me.panFTP, True)
        Me.panFTP.Size = New System.Drawing.Size(502, 312)
        Me.panFTP.TabIndex = 0
        Me.panFTP.Visible = False
        '
        'pan_delS3
        '
        Me.pan_delS3.BackColor = System.Drawing.SystemColors.Window
        Me.pan_delS3.Controls.Add(Me.Label28)
        Me.pan_delS3.Controls.Add(Me.ecrDelS3)
        Me.pan_delS3.Controls.Add(Me.Label30)
        Me.pan_delS3.Location = New System.Drawing.Point(10, 250)
        Me.pan_delS3.Name = "pan_delS3"
        Me.pan_delS3.Size = New System.Drawing.Size(487, 23)
        Me.pan_delS3.TabIndex = 13
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(4, 3)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(252, 18)
        Me.Label28.TabIndex = 12
        Me.Label28.Text = "Eliminar ficheiro(s) no depósito com antiguidade >="
        '
        'ecrDelS3
        '
        Me.ecrDelS3.Location = New System.Drawing.Point(256, 1)
        Me.ecrDelS3.Name = "ecrDelS3"
        Me.ecrDelS3.Size = New System.Drawing.Size(41, 20)
        Me.ecrDelS3.TabIndex = 13
        '
        'Label30
        '
        Me.Label30.Location = New System.Drawing.Point(301, 3)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(112, 18)
        Me.Label30.TabIndex = 14
        Me.Label30.Text = "dia(s)"
        '
        'pan_S3
        '
        Me.pan_S3.Controls.Add(Me.Label27)
        Me.pan_S3.Controls.Add(Me.ecrS3Pasta)
        Me.pan_S3.Controls.Add(Me.Label26)
        Me.pan_S3.Controls.Add(Me.ecrS3Bucket)
        Me.pan_S3.Controls.Add(Me.ecrS3Region)
        Me.pan_S3.Controls.Add(Me.Label25)
        Me.pan_S3.Controls.Add(Me.Label24)
        Me.pan_S3.Controls.Add(Me.ecrS3EndPoint)
        Me.pan_S3.Controls.Add(Me.Label23)
        Me.pan_S3.Controls.Add(Me.ecrSecretKey)
        Me.pan_S3.Controls.Add(Me.ecrAccessKey)
        Me.pan_S3.Controls.Add(Me.chkSecretkey)
        Me.pan_S3.Location = New System.Drawing.Point(5, 106)
        Me.pan_S3.Name = "pan_S3"
        Me.pan_S3.Size = New System.Drawing.Size(489, 70)
        Me.pan_S3.TabIndex = 12
        Me.pan_S3.Visible = False
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(361, 49)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(10, 20)
        Me.Label27.TabIndex = 20
        Me.Label27.Text = "/"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ecrS3Pasta
        '
        Me.ecrS3Pasta.Anchor = CType(((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Top) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ecrS3Pasta.Location = New System.Drawing.Point(377, 47)
        Me.ecrS3Pasta.Name = "ecrS3Pasta"
        Me.ecrS3Pasta.Size = New System.Drawing.Size(109, 20)
        Me.ecrS3Pasta.TabIndex = 19
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(9, 50)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(90, 20)
        Me.Label26.TabIndex = 17
        Me.Label26.Text = "Bucket/Depósito"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ecrS3Bucket
        '
        Me.ecrS3Bucket.Anchor = CType(((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Top) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ecrS3Bucket.Location = New System.Drawing.Point(105, 50)
        Me.ecrS3Bucket.Name = "ecrS3Bucket"
        Me.ecrS3Bucket.Size = New System.Drawing.Size(250, 20)
        Me.ecrS3Bucket.TabIndex = 18
        '
        'ecrS3Region
        '
        Me.ecrS3Region.Location = New System.Drawing.Point(381, 26)
        Me.ecrS3Region.Name = "ecrS3Region"
        Me.ecrS3Region.Size = New System.Drawing.Size(105, 20)
        Me.ecrS3Region.TabIndex = 16
        Me.ecrS3Region.Text = "12345678901212"
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(338, 26)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(50, 20)
        Me.Label25.TabIndex = 15
        Me.Label25.Text = "Region"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(9, 28)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(76, 20)
        Me.Label24.TabIndex = 13
        Me.Label24.Text = "S3 End Point"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ecrS3EndPoint
        '
        Me.ecrS3EndPoint.Anchor = CType(((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Top) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ecrS3EndPoint.Location = New System.Drawing.Point(82, 28)
        Me.ecrS3EndPoint.Name = "ecrS3EndPoint"
        Me.ecrS3EndPoint.Size = New System.Drawing.Size(250, 20)
        Me.ecrS3EndPoint.TabIndex = 14
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(7, 4)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(69, 19)
        Me.Label23.TabIndex = 9
        Me.Label23.Text = "Access Key "
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ecrSecretKey
        '
        Me.ecrSecretKey.Anchor = CType(((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Top) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ecrSecretKey.Location = New System.Drawing.Point(304, 2)
        Me.ecrSecretKey.Name = "ecrSecretKey"
        Me.ecrSecretKey.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.ecrSecretKey.Size = New System.Drawing.Size(180, 20)
        Me.ecrSecretKey.TabIndex = 12
        '
        'ecrAccessKey
        '
        Me.ecrAccessKey.Location = New System.Drawing.Point(82, 3)
        Me.ecrAccessKey.Name = "ecrAccessKey"
        Me.ecrAccessKey.Size = New System.Drawing.Size(133, 20)
        Me.ecrAccessKey.TabIndex = 10
        Me.ecrAccessKey.Text = "12345678901212"
        '
        'chkSecretkey
        '
        Me.chkSecretkey.AutoSize = True
        Me.chkSecretkey.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkSecretkey.Location = New System.Drawing.Point(220, 4)
        Me.chkSecretkey.Name = "chkSecretkey"
        Me.chkSecretkey.Size = New System.Drawing.Size(78, 17)
        Me.chkSecretkey.TabIndex = 11
        Me.chkSecretkey.Text = "Secret Key"
        Me.chkSecretkey.UseVisualStyleBackColor = True
        '
        'pan_FTPAzure
        '
        Me.pan_FTPAzure.Controls.Add(Me.lblFtpDestino)
        Me.pan_FTPAzure.Controls.Add(Me.ecrFTPDestino)
        Me.pan_FTPAzure.Controls.Add(Me.lblFtpUser)
        Me.pan_FTPAzure.Controls.Add(Me.ecrSenhaFTP)
        Me.pan_FTPAzure.Controls.Add(Me.ecrUserFTP)
        Me.pan_FTPAzure.Controls.Add(Me.chkSenhaFTP)
        Me.pan_FTPAzure.Location = New System.Drawing.Point(7, 32)
        Me.pan_FTPAzure.Name = "pan_FTPAzure"
        Me.pan_FTPAzure.Size = New System.Drawing.Size(489, 67)
        Me.pan_FTPAzure.TabIndex = 5
        '
        'lblFtpDestino
        '
        Me.lblFtpDestino.Location = New System.Drawing.Point(0, 2)
        Me.lblFtpDestino.Name = "lblFtpDestino"
        Me.lblFtpDestino.Size = New System.Drawing.Size(416, 16)
        Me.lblFtpDestino.TabIndex = 3
        Me.lblFtpDestino.Text = "FTP de destino (especificar o caminho completo)"
        '
        'ecrFTPDestino
        '
        Me.ecrFTPDestino.Anchor = CType(((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Top) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ecrFTPDestino.Location = New System.Drawing.Point(3, 18)
        Me.ecrFTPDestino.Name = "ecrFTPDestino"
        Me.ecrFTPDestino.Size = New System.Drawing.Size(480, 20)
        Me.ecrFTPDestino.TabIndex = 4
        '
        'lblFtpUser
        '
        Me.lblFtpUser.Location = New System.Drawing.Point(2, 47)
        Me.lblFtpUser.Name = "lblFtpUser"
        Me.lblFtpUser.Size = New System.Drawing.Size(53, 19)
        Me.lblFtpUser.TabIndex = 5
        Me.lblFtpUser.Text = "Utilizador"
        '
        'ecrSenhaFTP
        '
        Me.ecrSenhaFTP.Anchor = CType(((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Top) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ecrSenhaFTP.Location = New System.Drawing.Point(283, 44)
        Me.ecrSenhaFTP.Name = "ecrSenhaFTP"
        Me.ecrSenhaFTP.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.ecrSenhaFTP.Size = New System.Drawing.Size(199, 20)
        Me.ecrSenhaFTP.TabIndex = 8
        '
        'ecrUserFTP
        '
        Me.ecrUserFTP.Location = New System.Drawing.Point(61, 44)
        Me.ecrUserFTP.Name = "ecrUserFTP"
        Me.ecrUserFTP.Size = New System.Drawing.Size(145, 20)
        Me.ecrUserFTP.TabIndex = 6
        '
        'chkSenhaFTP
        '
        Me.chkSenhaFTP.AutoSize = True
        Me.chkSenhaFTP.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkSenhaFTP.Location = New System.Drawing.Point(218, 45)
        Me.chkSenhaFTP.Name = "chkSenhaFTP"
        Me.chkSenhaFTP.Size = New System.Drawing.Size(57, 17)
        Me.chkSenhaFTP.TabIndex = 7
        Me.chkSenhaFTP.Text = "Senha"
        Me.chkSenhaFTP.UseVisualStyleBackColor = True
        '
        'chkUsarS3
        '
        Me.chkUsarS3.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.chkUsarS3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkUsarS3.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.chkUsarS3.Location = New System.Drawing.Point(126, 9)
        Me.chkUsarS3.Name = "chkUsarS3"
        Me.chkUsarS3.Size = New System.Drawing.Size(141, 17)
        Me.chkUsarS3.TabIndex = 1
        Me.chkUsarS3.Text = "para Repositório S3"
        Me.chkUsarS3.UseVisualStyleBackColor = False
        '
        'chkUsarAzure
        '
        Me.chkUsarAzure.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.chkUsarAzure.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkUsarAzure.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.chkUsarAzure.Location = New System.Drawing.Point(390, 9)
        Me.chkUsarAzure.Name = "chkUsarAzure"
        Me.chkUsarAzure.Size = New System.Drawing.Size(101, 17)
        Me.chkUsarAzure.TabIndex = 3
        Me.chkUsarAzure.Text = "para AZURE"
        Me.chkUsarAzure.UseVisualStyleBackColor = False
        '
        'btFTPChange
        '
        Me.btFTPChange.Location = New System.Drawing.Point(379, 277)
        Me.btFTPChange.Name = "btFTPChange"
        Me.btFTPChange.Size = New System.Drawing.Size(23, 24)
        Me.btFTPChange.TabIndex = 9
        Me.btFTPChange.Text = "<"
        Me.btFTPChange.UseVisualStyleBackColor = True
        '
        'btFTPdel
        '
        Me.btFTPdel.Location = New System.Drawing.Point(436, 277)
        Me.btFTPdel.Name = "btFTPdel"
        Me.btFTPdel.Size = New System.Drawing.Size(23, 24)
        Me.btFTPdel.TabIndex = 11
        Me.btFTPdel.Text = "-"
        Me.btFTPdel.UseVisualStyleBackColor = True
        '
        'btFTPadd
        '
        Me.btFTPadd.Location = New System.Drawing.Point(407, 277)
        Me.btFTPadd.Name = "btFTPadd"
        Me.btFTPadd.Size = New System.Drawing.Size(23, 24)
        Me.btFTPadd.TabIndex = 10
        Me.btFTPadd.Text = "+"
        Me.btFTPadd.UseVisualStyleBackColor = True
        '
        'ecrFileFTP
        '
        Me.ecrFileFTP.Location = New System.Drawing.Point(10, 281)
        Me.ecrFileFTP.Name = "ecrFileFTP"
        Me.ecrFileFTP.Size = New System.Drawing.Size(362, 20)
        Me.ecrFileFTP.TabIndex = 8
        '
        'ListFTP
        '
        Me.ListFTP.FormattingEnabled = True
        Me.ListFTP.Location = New System.Drawing.Point(10, 125)
        Me.ListFTP.Name = "ListFTP"
        Me.ListFTP.Size = New System.Drawing.Size(487, 121)
        Me.ListFTP.TabIndex = 7
        '
        'lblFtpLista
        '
        Me.lblFtpLista.Location = New System.Drawing.Point(7, 106)
        Me.lblFtpLista.Name = "lblFtpLista"
        Me.lblFtpLista.Size = New System.Drawing.Size(416, 16)
        Me.lblFtpLista.TabIndex = 6
        Me.lblFtpLista.Text = "Lista de ficheiro(s)/Grupo(s) de ficheiros a enviar por FTP"
        '
        'chkUsarFtp
        '
        Me.chkUsarFtp.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.chkUsarFtp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkUsarFtp.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.chkUsarFtp.Location = New System.Drawing.Point(288, 9)
        Me.chkUsarFtp.Name = "chkUsarFtp"
        Me.chkUsarFtp.Size = New System.Drawing.Size(84, 17)
        Me.chkUsarFtp.TabIndex = 2
        Me.chkUsarFtp.Text = "por FTP"
        Me.chkUsarFtp.UseVisualStyleBackColor = False
        '
        'lblFTP
        '
        Me.lblFTP.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.lblFTP.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblFTP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFTP.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblFTP.Location = New System.Drawing.Point(4, 3)
        Me.lblFTP.Name = "lblFTP"
        Me.lblFTP.Size = New System.Drawing.Size(492, 27)
        Me.lblFTP.TabIndex = 4
        Me.lblFTP.Text = "Envio de ficheiros "
        Me.lblFTP.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btGetFileFtp
        '
        Me.btGetFileFtp.Location = New System.Drawing.Point(463, 277)
        Me.btGetFileFtp.Name = "btGetFileFtp"
        Me.btGetFileFtp.Size = New System.Drawing.Size(26, 24)
        Me.btGetFileFtp.TabIndex = 0
        Me.btGetFileFtp.Text = "..."
        Me.btGetFileFtp.UseVisualStyleBackColor = True
        '
        'OpenFileName
        '
        Me.OpenFileName.FileName = "OpenFileName"
        '
        'panDEL
        '
        Me.panDEL.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panDEL.Controls.Add(Me.Label10)
        Me.panDEL.Controls.Add(Me.btLimpaChange)
        Me.panDEL.Controls.Add(Me.btLimpaDel)
        Me.panDEL.Controls.Add(Me.btLimpaAdd)
        Me.panDEL.Controls.Add(Me.ecrDirLimpeza)
        Me.panDEL.Controls.Add(Me.ListLimpeza)
        Me.panDEL.Controls.Add(Me.Label22)
        Me.panDEL.Controls.Add(Me.chkLimpeza)
        Me.panDEL.Controls.Add(Me.lblLimpeza)
        Me.panDEL.Controls.Add(Me.ecrNumDias)
        Me.panDEL.Controls.Add(Me.Label2)
        Me.panDEL.Controls.Add(Me.btPastaLimpa)
        Me.HelpProvider1.SetHelpKeyword(Me.panDEL, "1010")
        Me.HelpProvider1.SetHelpNavigator(Me.panDEL, System.Windows.Forms.HelpNavigator.TopicId)
        Me.panDEL.Location = New System.Drawing.Point(12, 452)
        Me.panDEL.Name = "panDEL"
        Me.HelpProvider1.SetShowHelp(Me.panDEL, True)
        Me.panDEL.Size = New System.Drawing.Size(502, 312)
        Me.panDEL.TabIndex = 0
        Me.panDEL.Visible = False
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(8, 283)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(286, 18)
        Me.Label10.TabIndex = 9
        Me.Label10.Text = "Eliminar ficheiro(s) nesta(s) pastas com antiguidade de"
        '
        'btLimpaChange
        '
        Me.btLimpaChange.Location = New System.Drawing.Point(380, 242)
        Me.btLimpaChange.Name = "btLimpaChange"
        Me.btLimpaChange.Size = New System.Drawing.Size(23, 24)
        Me.btLimpaChange.TabIndex = 5
        Me.btLimpaChange.Text = "<"
        Me.btLimpaChange.UseVisualStyleBackColor = True
        '
        'btLimpaDel
        '
        Me.btLimpaDel.Location = New System.Drawing.Point(438, 242)
        Me.btLimpaDel.Name = "btLimpaDel"
        Me.btLimpaDel.Size = New System.Drawing.Size(23, 24)
        Me.btLimpaDel.TabIndex = 7
        Me.btLimpaDel.Text = "-"
        Me.btLimpaDel.UseVisualStyleBackColor = True
        '
        'btLimpaAdd
        '
        Me.btLimpaAdd.Location = New System.Drawing.Point(409, 242)
        Me.btLimpaAdd.Name = "btLimpaAdd"
        Me.btLimpaAdd.Size = New System.Drawing.Size(23, 24)
        Me.btLimpaAdd.TabIndex = 6
        Me.btLimpaAdd.Text = "+"
        Me.btLimpaAdd.UseVisualStyleBackColor = True
        '
        'ecrDirLimpeza
        '
        Me.ecrDirLimpeza.Location = New System.Drawing.Point(11, 246)
        Me.ecrDirLimpeza.Name = "ecrDirLimpeza"
        Me.ecrDirLimpeza.Size = New System.Drawing.Size(362, 20)
        Me.ecrDirLimpeza.TabIndex = 4
        '
        'ListLimpeza
        '
        Me.ListLimpeza.FormattingEnabled = True
        Me.ListLimpeza.Location = New System.Drawing.Point(11, 63)
        Me.ListLimpeza.Name = "ListLimpeza"
        Me.ListLimpeza.Size = New System.Drawing.Size(479, 173)
        Me.ListLimpeza.TabIndex = 3
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(8, 40)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(416, 18)
        Me.Label22.TabIndex = 2
        Me.Label22.Text = "Lista de pastas a analisar"
        '
        'chkLimpeza
        '
        Me.chkLimpeza.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.chkLimpeza.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkLimpeza.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.chkLimpeza.Location = New System.Drawing.Point(9, 9)
        Me.chkLimpeza.Name = "chkLimpeza"
        Me.chkLimpeza.Size = New System.Drawing.Size(156, 17)
        Me.chkLimpeza.TabIndex = 1
        Me.chkLimpeza.Text = "Limpeza de ficheiros"
        Me.chkLimpeza.UseVisualStyleBackColor = False
        '
        'lblLimpeza
        '
        Me.lblLimpeza.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.lblLimpeza.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblLimpeza.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLimpeza.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblLimpeza.Location = New System.Drawing.Point(3, 4)
        Me.lblLimpeza.Name = "lblLimpeza"
        Me.lblLimpeza.Size = New System.Drawing.Size(493, 27)
        Me.lblLimpeza.TabIndex = 0
        Me.lblLimpeza.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'btPastaLimpa
        '
        Me.btPastaLimpa.Location = New System.Drawing.Point(466, 242)
        Me.btPastaLimpa.Name = "btPastaLimpa"
        Me.btPastaLimpa.Size = New System.Drawing.Size(24, 24)
        Me.btPastaLimpa.TabIndex = 8
        Me.btPastaLimpa.Text = "..."
        Me.btPastaLimpa.UseVisualStyleBackColor = True
        '
        'chkSenhaEmail
        '
        Me.chkSenhaEmail.AutoSize = True
        Me.chkSenhaEmail.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkSenhaEmail.Location = New System.Drawing.Point(8, 236)
        Me.chkSenhaEmail.Name = "chkSenhaEmail"
        Me.chkSenhaEmail.Size = New System.Drawing.Size(57, 17)
        Me.chkSenhaEmail.TabIndex = 6
        Me.chkSenhaEmail.Text = "Senha"
        Me.chkSenhaEmail.UseVisualStyleBackColor = True
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(7, 287)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(80, 20)
        Me.Label21.TabIndex = 10
        Me.Label21.Text = "Destinatário(s)"
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(7, 188)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(80, 20)
        Me.Label19.TabIndex = 13
        Me.Label19.Text = "Host(smtp)"
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(7, 212)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(68, 20)
        Me.Label18.TabIndex = 4
        Me.Label18.Text = "Utilizador"
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(7, 261)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(80, 20)
        Me.Label20.TabIndex = 8
        Me.Label20.Text = "Designação"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(3, 46)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(66, 21)
        Me.Label11.TabIndex = 2
        Me.Label11.Text = "Executar ás"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTarefa
        '
        Me.lblTarefa.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.lblTarefa.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTarefa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTarefa.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblTarefa.Location = New System.Drawing.Point(3, 4)
        Me.lblTarefa.Name = "lblTarefa"
        Me.lblTarefa.Size = New System.Drawing.Size(492, 28)
        Me.lblTarefa.TabIndex = 0
        Me.lblTarefa.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'chkShe
        '
        Me.chkShe.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.chkShe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkShe.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.chkShe.Location = New System.Drawing.Point(8, 11)
        Me.chkShe.Name = "chkShe"
        Me.chkShe.Size = New System.Drawing.Size(314, 17)
        Me.chkShe.TabIndex = 1
        Me.chkShe.Text = "Tarefa Agendada"
        Me.chkShe.UseVisualStyleBackColor = False
        '
        'lblMail
        '
        Me.lblMail.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.lblMail.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblMail.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMail.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblMail.Location = New System.Drawing.Point(4, 87)
        Me.lblMail.Name = "lblMail"
        Me.lblMail.Size = New System.Drawing.Size(490, 30)
        Me.lblMail.TabIndex = 7
        Me.lblMail.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'chkEmail
        '
        Me.chkEmail.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.chkEmail.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEmail.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.chkEmail.Location = New System.Drawing.Point(9, 95)
        Me.chkEmail.Name = "chkEmail"
        Me.chkEmail.Size = New System.Drawing.Size(314, 17)
        Me.chkEmail.TabIndex = 8
        Me.chkEmail.Text = "Enviar email após a conclusão da(s) tarefa(s)"
        Me.chkEmail.UseVisualStyleBackColor = False
        '
        'ListShed
        '
        Me.ListShed.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ListShed.FormattingEnabled = True
        Me.ListShed.Items.AddRange(New Object() {"Diária", "Semanal", "Mensal"})
        Me.ListShed.Location = New System.Drawing.Point(122, 46)
        Me.ListShed.Name = "ListShed"
        Me.ListShed.Size = New System.Drawing.Size(68, 21)
        Me.ListShed.TabIndex = 4
        '
        'ecrDtHr
        '
        Me.ecrDtHr.CustomFormat = "HH:mm"
        Me.ecrDtHr.DropDownAlign = System.Windows.Forms.LeftRightAlignment.Right
        Me.ecrDtHr.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.ecrDtHr.Location = New System.Drawing.Point(67, 46)
        Me.ecrDtHr.Name = "ecrDtHr"
        Me.ecrDtHr.ShowUpDown = True
        Me.ecrDtHr.Size = New System.Drawing.Size(54, 20)
        Me.ecrDtHr.TabIndex = 3
        '
        'chkDoErro
        '
        Me.chkDoErro.AutoSize = True
        Me.chkDoErro.Location = New System.Drawing.Point(9, 128)
        Me.chkDoErro.Name = "chkDoErro"
        Me.chkDoErro.Size = New System.Drawing.Size(127, 17)
        Me.chkDoErro.TabIndex = 9
        Me.chkDoErro.Text = "Só se ocorrer um erro"
        Me.chkDoErro.UseVisualStyleBackColor = True
        '
        'chkDoOK
        '
        Me.chkDoOK.AutoSize = True
        Me.chkDoOK.Location = New System.Drawing.Point(148, 128)
        Me.chkDoOK.Name = "chkDoOK"
        Me.chkDoOK.Size = New System.Drawing.Size(158, 17)
        Me.chkDoOK.TabIndex = 10
        Me.chkDoOK.Text = "Só se terminar com sucesso"
        Me.chkDoOK.UseVisualStyleBackColor = True
        '
        'ecrLoginEmail
        '
        Me.ecrLoginEmail.Location = New System.Drawing.Point(86, 209)
        Me.ecrLoginEmail.Name = "ecrLoginEmail"
        Me.ecrLoginEmail.Size = New System.Drawing.Size(334, 20)
        Me.ecrLoginEmail.TabIndex = 5
        '
        'ecrSenhaEmail
        '
        Me.ecrSenhaEmail.Location = New System.Drawing.Point(86, 234)
        Me.ecrSenhaEmail.Name = "ecrSenhaEmail"
        Me.ecrSenhaEmail.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.ecrSenhaEmail.Size = New System.Drawing.Size(334, 20)
        Me.ecrSenhaEmail.TabIndex = 7
        '
        'ecrDesign
        '
        Me.ecrDesign.Location = New System.Drawing.Point(86, 258)
        Me.ecrDesign.Name = "ecrDesign"
        Me.ecrDesign.Size = New System.Drawing.Size(404, 20)
        Me.ecrDesign.TabIndex = 9
        '
        'EcrDestTo
        '
        Me.EcrDestTo.Location = New System.Drawing.Point(86, 284)
        Me.EcrDestTo.Name = "EcrDestTo"
        Me.EcrDestTo.Size = New System.Drawing.Size(406, 20)
        Me.EcrDestTo.TabIndex = 11
        '
        'ecrSMTP
        '
        Me.ecrSMTP.Location = New System.Drawing.Point(86, 185)
        Me.ecrSMTP.Name = "ecrSMTP"
        Me.ecrSMTP.Size = New System.Drawing.Size(206, 20)
        Me.ecrSMTP.TabIndex = 0
        '
        'panDiaMes
        '
        Me.panDiaMes.Controls.Add(Me.updnDias)
        Me.panDiaMes.Controls.Add(Me.lblEmcada)
        Me.panDiaMes.Controls.Add(Me.lblTipoE)
        Me.panDiaMes.Location = New System.Drawing.Point(196, 46)
        Me.panDiaMes.Name = "panDiaMes"
        Me.panDiaMes.Size = New System.Drawing.Size(293, 24)
        Me.panDiaMes.TabIndex = 5
        Me.panDiaMes.Visible = False
        '
        'updnDias
        '
        Me.updnDias.Location = New System.Drawing.Point(57, 0)
        Me.updnDias.Name = "updnDias"
        Me.updnDias.Size = New System.Drawing.Size(39, 20)
        Me.updnDias.TabIndex = 1
        '
        'lblEmcada
        '
        Me.lblEmcada.Location = New System.Drawing.Point(0, 0)
        Me.lblEmcada.Name = "lblEmcada"
        Me.lblEmcada.Size = New System.Drawing.Size(55, 21)
        Me.lblEmcada.TabIndex = 0
        Me.lblEmcada.Text = "em cada"
        Me.lblEmcada.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTipoE
        '
        Me.lblTipoE.Location = New System.Drawing.Point(97, 0)
        Me.lblTipoE.Name = "lblTipoE"
        Me.lblTipoE.Size = New System.Drawing.Size(54, 21)
        Me.lblTipoE.TabIndex = 2
        Me.lblTipoE.Text = "dia(s)"
        Me.lblTipoE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'panSemana
        '
        Me.panSemana.Controls.Add(Me.dw1)
        Me.panSemana.Controls.Add(Me.dw7)
        Me.panSemana.Controls.Add(Me.dw6)
        Me.panSemana.Controls.Add(Me.dw5)
        Me.panSemana.Controls.Add(Me.dw4)
        Me.panSemana.Controls.Add(Me.dw3)
        Me.panSemana.Controls.Add(Me.dw2)
        Me.panSemana.Location = New System.Drawing.Point(206, 68)
        Me.panSemana.Name = "panSemana"
        Me.panSemana.Size = New System.Drawing.Size(289, 21)
        Me.panSemana.TabIndex = 6
        Me.panSemana.Visible = False
        '
        'dw1
        '
        Me.dw1.AutoSize = True
        Me.dw1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.dw1.Location = New System.Drawing.Point(249, -1)
        Me.dw1.Name = "dw1"
        Me.dw1.Size = New System.Drawing.Size(45, 17)
        Me.dw1.TabIndex = 6
        Me.dw1.Text = "Dom"
        Me.dw1.UseVisualStyleBackColor = True
        '
        'dw7
        '
        Me.dw7.AutoSize = True
        Me.dw7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.dw7.Location = New System.Drawing.Point(207, -1)
        Me.dw7.Name = "dw7"
        Me.dw7.Size = New System.Drawing.Size(42, 17)
        Me.dw7.TabIndex = 5
        Me.dw7.Text = "Sab"
        Me.dw7.UseVisualStyleBackColor = True
        '
        'dw6
        '
        Me.dw6.AutoSize = True
        Me.dw6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.dw6.Location = New System.Drawing.Point(168, 0)
        Me.dw6.Name = "dw6"
        Me.dw6.Size = New System.Drawing.Size(33, 17)
        Me.dw6.TabIndex = 4
        Me.dw6.Text = "6ª"
        Me.dw6.UseVisualStyleBackColor = True
        '
        'dw5
        '
        Me.dw5.AutoSize = True
        Me.dw5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.dw5.Location = New System.Drawing.Point(129, 0)
        Me.dw5.Name = "dw5"
        Me.dw5.Size = New System.Drawing.Size(33, 17)
        Me.dw5.TabIndex = 3
        Me.dw5.Text = "5ª"
        Me.dw5.UseVisualStyleBackColor = True
        '
        'dw4
        '
        Me.dw4.AutoSize = True
        Me.dw4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.dw4.Location = New System.Drawing.Point(86, 0)
        Me.dw4.Name = "dw4"
        Me.dw4.Size = New System.Drawing.Size(33, 17)
        Me.dw4.TabIndex = 2
        Me.dw4.Text = "4ª"
        Me.dw4.UseVisualStyleBackColor = True
        '
        'dw3
        '
        Me.dw3.AutoSize = True
        Me.dw3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.dw3.Location = New System.Drawing.Point(45, 0)
        Me.dw3.Name = "dw3"
        Me.dw3.Size = New System.Drawing.Size(33, 17)
        Me.dw3.TabIndex = 1
        Me.dw3.Text = "3ª"
        Me.dw3.UseVisualStyleBackColor = True
        '
        'dw2
        '
        Me.dw2.AutoSize = True
        Me.dw2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.dw2.Location = New System.Drawing.Point(9, 0)
        Me.dw2.Name = "dw2"
        Me.dw2.Size = New System.Drawing.Size(33, 17)
        Me.dw2.TabIndex = 0
        Me.dw2.Text = "2ª"
        Me.dw2.UseVisualStyleBackColor = True
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(7, 162)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(479, 20)
        Me.Label15.TabIndex = 12
        Me.Label15.Text = "Envio de email (Configuração)"
        '
        'panSHE
        '
        Me.panSHE.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.panSHE.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panSHE.Controls.Add(Me.ecrNumPorta)
        Me.panSHE.Controls.Add(Me.Label31)
        Me.panSHE.Controls.Add(Me.chkSSL)
        Me.panSHE.Controls.Add(Me.chkEmailRes)
        Me.panSHE.Controls.Add(Me.Label15)
        Me.panSHE.Controls.Add(Me.pTesteEmail)
        Me.panSHE.Controls.Add(Me.panSemana)
        Me.panSHE.Controls.Add(Me.panDiaMes)
        Me.panSHE.Controls.Add(Me.ecrSMTP)
        Me.panSHE.Controls.Add(Me.EcrDestTo)
        Me.panSHE.Controls.Add(Me.ecrDesign)
        Me.panSHE.Controls.Add(Me.ecrSenhaEmail)
        Me.panSHE.Controls.Add(Me.ecrLoginEmail)
        Me.panSHE.Controls.Add(Me.chkDoOK)
        Me.panSHE.Controls.Add(Me.chkDoErro)
        Me.panSHE.Controls.Add(Me.ecrDtHr)
        Me.panSHE.Controls.Add(Me.ListShed)
        Me.panSHE.Controls.Add(Me.chkEmail)
        Me.panSHE.Controls.Add(Me.lblMail)
        Me.panSHE.Controls.Add(Me.chkShe)
        Me.panSHE.Controls.Add(Me.lblTarefa)
        Me.panSHE.Controls.Add(Me.Label11)
        Me.panSHE.Controls.Add(Me.Label20)
        Me.panSHE.Controls.Add(Me.Label18)
        Me.panSHE.Controls.Add(Me.Label19)
        Me.panSHE.Controls.Add(Me.Label21)
        Me.panSHE.Controls.Add(Me.chkSenhaEmail)
        Me.HelpProvider1.SetHelpKeyword(Me.panSHE, "1011")
        Me.HelpProvider1.SetHelpNavigator(Me.panSHE, System.Windows.Forms.HelpNavigator.TopicId)
        Me.panSHE.Location = New System.Drawing.Point(667, 85)
        Me.panSHE.Name = "panSHE"
        Me.HelpProvider1.SetShowHelp(Me.panSHE, True)
        Me.panSHE.Size = New System.Drawing.Size(502, 312)
        Me.panSHE.TabIndex = 0
        Me.panSHE.Visible = False
        '
        'ecrNumPorta
        '
        Me.ecrNumPorta.Location = New System.Drawing.Point(380, 186)
        Me.ecrNumPorta.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.ecrNumPorta.Name = "ecrNumPorta"
        Me.ecrNumPorta.Size = New System.Drawing.Size(42, 20)
        Me.ecrNumPorta.TabIndex = 3
        Me.ecrNumPorta.Value = New Decimal(New Integer() {500, 0, 0, 0})
        '
        'Label31
        '
        Me.Label31.Location = New System.Drawing.Point(341, 188)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(42, 20)
        Me.Label31.TabIndex = 2
        Me.Label31.Text = "Porta :"
        '
        'chkSSL
        '
        Me.chkSSL.AutoSize = True
        Me.chkSSL.Location = New System.Drawing.Point(296, 187)
        Me.chkSSL.Name = "chkSSL"
        Me.chkSSL.Size = New System.Drawing.Size(46, 17)
        Me.chkSSL.TabIndex = 1
        Me.chkSSL.Text = "SSL"
        Me.chkSSL.UseVisualStyleBackColor = True
        '
        'chkEmailRes
        '
        Me.chkEmailRes.AutoSize = True
        Me.chkEmailRes.Location = New System.Drawing.Point(328, 128)
        Me.chkEmailRes.Name = "chkEmailRes"
        Me.chkEmailRes.Size = New System.Drawing.Size(130, 17)
        Me.chkEmailRes.TabIndex = 11
        Me.chkEmailRes.Text = "Só mensagem resumo"
        Me.chkEmailRes.UseVisualStyleBackColor = True
        '
        'HelpProvider1
        '
        Me.HelpProvider1.HelpNamespace = "D:\Projectos\vb2015\2019\CopiasBackups\Backups2\Backups\HelpBackupSrv.chm"
        '
        'chkDiff
        '
        Me.chkDiff.AutoSize = True
        Me.chkDiff.Location = New System.Drawing.Point(6, 266)
        Me.chkDiff.Name = "chkDiff"
        Me.chkDiff.Size = New System.Drawing.Size(114, 17)
        Me.chkDiff.TabIndex = 15
        Me.chkDiff.Text = "Backup diferencial"
        Me.chkDiff.UseVisualStyleBackColor = True
        '
        'frmCFG
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(1300, 896)
        Me.ControlBox = False
        Me.Controls.Add(Me.panSHE)
        Me.Controls.Add(Me.panZIP)
        Me.Controls.Add(Me.panFTP)
        Me.Controls.Add(Me.ecrRef)
        Me.Controls.Add(Me.pTabBase)
        Me.Controls.Add(Me.panCOPY)
        Me.Controls.Add(Me.panDEL)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.HelpProvider1.SetHelpKeyword(Me, "1005")
        Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TopicId)
        Me.KeyPreview = True
        Me.Name = "frmCFG"
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.TransparencyKey = System.Drawing.Color.Transparent
        Me.panCOPY.ResumeLayout(False)
        Me.panCOPY.PerformLayout()
        CType(Me.ecrNumDias, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panZIP.ResumeLayout(False)
        Me.panZIP.PerformLayout()
        CType(Me.ImgStop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pTabBase.ResumeLayout(False)
        Me.pTabRight.ResumeLayout(False)
        Me.ptUp.ResumeLayout(False)
        CType(Me.pExit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.imgChange, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.panBDS.ResumeLayout(False)
        Me.panBDS.PerformLayout()
        CType(Me.ecrTempo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pTabLeft.ResumeLayout(False)
        CType(Me.pBDS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pZIP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pCopiar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pGravar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pSheduler, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pFTP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pDel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pTesteEmail, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panFTP.ResumeLayout(False)
        Me.panFTP.PerformLayout()
        Me.pan_delS3.ResumeLayout(False)
        CType(Me.ecrDelS3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pan_S3.ResumeLayout(False)
        Me.pan_S3.PerformLayout()
        Me.pan_FTPAzure.ResumeLayout(False)
        Me.pan_FTPAzure.PerformLayout()
        Me.panDEL.ResumeLayout(False)
        Me.panDEL.PerformLayout()
        Me.panDiaMes.ResumeLayout(False)
        CType(Me.updnDias, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panSemana.ResumeLayout(False)
        Me.panSemana.PerformLayout()
        Me.panSHE.ResumeLayout(False)
        Me.panSHE.PerformLayout()
        CType(Me.ecrNumPorta, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
