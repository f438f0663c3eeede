<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReg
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmReg))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.pEnviar = New System.Windows.Forms.PictureBox()
        Me.pExit = New System.Windows.Forms.PictureBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ecrTipo = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ecrEmail = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ecrNIF = New System.Windows.Forms.TextBox()
        Me.ecrNotas = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ecrNome = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TituloForm = New System.Windows.Forms.Panel()
        Me.bthelp = New System.Windows.Forms.PictureBox()
        Me.lblTitulo = New System.Windows.Forms.Label()
        Me.btClose = New System.Windows.Forms.PictureBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.pEnviar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pExit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.TituloForm.SuspendLayout()
        CType(Me.bthelp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btClose, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.pEnviar, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.pExit, 0, 1)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(375, 74)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(92, 126)
        Me.TableLayoutPanel1.TabIndex = 1
        '
        'pEnviar
        '
        Me.pEnviar.BackgroundImage = Global.SyveRen.My.Resources.Resources.ENVIAR_EMAIL
        Me.pEnviar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.pEnviar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pEnviar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pEnviar.Location = New System.Drawing.Point(3, 3)
        Me.pEnviar.Name = "pEnviar"
        Me.pEnviar.Size = New System.Drawing.Size(86, 57)
        Me.pEnviar.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pEnviar.TabIndex = 29
        Me.pEnviar.TabStop = False
        Me.ToolTip1.SetToolTip(Me.pEnviar, "Enviar o email com pedido/registo")
        '
        'pExit
        '
        Me.pExit.BackgroundImage = CType(resources.GetObject("pExit.BackgroundImage"), System.Drawing.Image)
        Me.pExit.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.pExit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pExit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pExit.Location = New System.Drawing.Point(3, 66)
        Me.pExit.Name = "pExit"
        Me.pExit.Size = New System.Drawing.Size(86, 57)
        Me.pExit.TabIndex = 7
        Me.pExit.TabStop = False
        Me.ToolTip1.SetToolTip(Me.pExit, "Fechar ecrã ")
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.ecrTipo)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.ecrEmail)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.ecrNIF)
        Me.Panel1.Controls.Add(Me.TableLayoutPanel1)
        Me.Panel1.Controls.Add(Me.ecrNotas)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.ecrNome)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Location = New System.Drawing.Point(3, 32)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(470, 203)
        Me.Panel1.TabIndex = 0
        '
        'ecrTipo
        '
        Me.ecrTipo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ecrTipo.FormattingEnabled = True
        Me.ecrTipo.Items.AddRange(New Object() {"Subscrição de 1 ano", "Subscrição de 3 anos", "Renovação de 1 ano", "Renovação de 3 anos"})
        Me.ecrTipo.Location = New System.Drawing.Point(68, 92)
        Me.ecrTipo.Name = "ecrTipo"
        Me.ecrTipo.Size = New System.Drawing.Size(173, 21)
        Me.ecrTipo.TabIndex = 7
        Me.ToolTip1.SetToolTip(Me.ecrTipo, "Tipo de licença pretendida")
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(9, 93)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(73, 20)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "Licença"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ecrEmail
        '
        Me.ecrEmail.Location = New System.Drawing.Point(68, 64)
        Me.ecrEmail.MaxLength = 60
        Me.ecrEmail.Name = "ecrEmail"
        Me.ecrEmail.Size = New System.Drawing.Size(301, 20)
        Me.ecrEmail.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.ecrEmail, "Email para onde será enviada a licença")
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(9, 64)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(73, 20)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Email"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ecrNIF
        '
        Me.ecrNIF.Location = New System.Drawing.Point(68, 38)
        Me.ecrNIF.MaxLength = 20
        Me.ecrNIF.Name = "ecrNIF"
        Me.ecrNIF.Size = New System.Drawing.Size(149, 20)
        Me.ecrNIF.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.ecrNIF, "NIF da entidade à qual será emitida a licença")
        '
        'ecrNotas
        '
        Me.ecrNotas.AcceptsReturn = True
        Me.ecrNotas.Location = New System.Drawing.Point(68, 119)
        Me.ecrNotas.Multiline = True
        Me.ecrNotas.Name = "ecrNotas"
        Me.ecrNotas.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.ecrNotas.Size = New System.Drawing.Size(301, 74)
        Me.ecrNotas.TabIndex = 9
        Me.ToolTip1.SetToolTip(Me.ecrNotas, "Notas sobre este pedido")
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(9, 119)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(73, 20)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Notas"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ecrNome
        '
        Me.ecrNome.Location = New System.Drawing.Point(68, 12)
        Me.ecrNome.MaxLength = 60
        Me.ecrNome.Name = "ecrNome"
        Me.ecrNome.Size = New System.Drawing.Size(393, 20)
        Me.ecrNome.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.ecrNome, "Nome da entidade para emissão da licença")
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(9, 41)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(73, 20)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "NIF"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(9, 12)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(73, 20)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Nome"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TituloForm
        '
        Me.TituloForm.BackColor = System.Drawing.Color.LightBlue
        Me.TituloForm.Controls.Add(Me.bthelp)
        Me.TituloForm.Controls.Add(Me.lblTitulo)
        Me.TituloForm.Controls.Add(Me.btClose)
        Me.TituloForm.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.TituloForm.Dock = System.Windows.Forms.DockStyle.Top
        Me.TituloForm.Location = New System.Drawing.Point(0, 0)
        Me.TituloForm.Name = "TituloForm"
        Me.TituloForm.Size = New System.Drawing.Size(476, 26)
        Me.TituloForm.TabIndex = 0
        '
        'bthelp
        '
        Me.bthelp.AccessibleDescription = "Bom dia"
        Me.bthelp.BackColor = System.Drawing.Color.Transparent
        Me.bthelp.BackgroundImage = CType(resources.GetObject("bthelp.BackgroundImage"), System.Drawing.Image)
        Me.bthelp.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.bthelp.Dock = System.Windows.Forms.DockStyle.Right
        Me.bthelp.Location = New System.Drawing.Point(410, 0)
        Me.bthelp.Name = "bthelp"
        Me.bthelp.Size = New System.Drawing.Size(33, 26)
        Me.bthelp.TabIndex = 5
        Me.bthelp.TabStop = False
        '
        'lblTitulo
        '
        Me.lblTitulo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTitulo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitulo.Location = New System.Drawing.Point(0, 0)
        Me.lblTitulo.Name = "lblTitulo"
        Me.lblTitulo.Size = New System.Drawing.Size(443, 26)
        Me.lblTitulo.TabIndex = 0
        Me.lblTitulo.Text = "Pedido de Registo/renovação"
        Me.lblTitulo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btClose
        '
        Me.btClose.AccessibleDescription = "Bom dia"
        Me.btClose.BackColor = System.Drawing.Color.Transparent
        Me.btClose.BackgroundImage = CType(resources.GetObject("btClose.BackgroundImage"), System.Drawing.Image)
        Me.btClose.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btClose.Dock = System.Windows.Forms.DockStyle.Right
        Me.btClose.Location = New System.Drawing.Point(443, 0)
        Me.btClose.Name = "btClose"
        Me.btClose.Size = New System.Drawing.Size(33, 26)
        Me.btClose.TabIndex = 1
        Me.btClose.TabStop = False
        '
        'frmReg
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(476, 237)
        Me.ControlBox = False
        Me.Controls.Add(Me.TituloForm)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmReg"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.pEnviar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pExit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.TituloForm.ResumeLayout(False)
        CType(Me.bthelp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btClose, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ecrNIF As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ecrNotas As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ecrNome As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TituloForm As System.Windows.Forms.Panel
    Friend WithEvents bthelp As System.Windows.Forms.PictureBox
    Friend WithEvents lblTitulo As System.Windows.Forms.Label
    Friend WithEvents btClose As System.Windows.Forms.PictureBox
    Friend WithEvents pExit As System.Windows.Forms.PictureBox
    Friend WithEvents pEnviar As System.Windows.Forms.PictureBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ecrEmail As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ecrTipo As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
End Class
