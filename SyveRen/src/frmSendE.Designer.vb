<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSendE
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSendE))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.pEnviar = New System.Windows.Forms.PictureBox()
        Me.pExit = New System.Windows.Forms.PictureBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ecrPara = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ecrMsg = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ecrAssunto = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.ecrSMTP = New System.Windows.Forms.TextBox()
        Me.ecrLogin = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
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
        Me.Panel2.SuspendLayout()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(375, 54)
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
        Me.ToolTip1.SetToolTip(Me.pEnviar, "Enviar o email de teste")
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
        Me.Panel1.Controls.Add(Me.ecrPara)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.TableLayoutPanel1)
        Me.Panel1.Controls.Add(Me.ecrMsg)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.ecrAssunto)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Location = New System.Drawing.Point(3, 32)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(470, 183)
        Me.Panel1.TabIndex = 0
        '
        'ecrPara
        '
        Me.ecrPara.Location = New System.Drawing.Point(68, 54)
        Me.ecrPara.Name = "ecrPara"
        Me.ecrPara.Size = New System.Drawing.Size(307, 20)
        Me.ecrPara.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(7, 54)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(73, 20)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Para"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ecrMsg
        '
        Me.ecrMsg.AcceptsReturn = True
        Me.ecrMsg.Location = New System.Drawing.Point(67, 106)
        Me.ecrMsg.Multiline = True
        Me.ecrMsg.Name = "ecrMsg"
        Me.ecrMsg.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.ecrMsg.Size = New System.Drawing.Size(307, 74)
        Me.ecrMsg.TabIndex = 6
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(7, 106)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(73, 20)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Mensagem"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ecrAssunto
        '
        Me.ecrAssunto.Location = New System.Drawing.Point(67, 80)
        Me.ecrAssunto.Name = "ecrAssunto"
        Me.ecrAssunto.Size = New System.Drawing.Size(307, 20)
        Me.ecrAssunto.TabIndex = 4
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(7, 80)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(73, 20)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Assunto"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.ecrSMTP)
        Me.Panel2.Controls.Add(Me.ecrLogin)
        Me.Panel2.Controls.Add(Me.Label19)
        Me.Panel2.Controls.Add(Me.Label18)
        Me.Panel2.Enabled = False
        Me.Panel2.Location = New System.Drawing.Point(3, 3)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(372, 47)
        Me.Panel2.TabIndex = 0
        '
        'ecrSMTP
        '
        Me.ecrSMTP.BackColor = System.Drawing.SystemColors.MenuBar
        Me.ecrSMTP.Enabled = False
        Me.ecrSMTP.Location = New System.Drawing.Point(64, 3)
        Me.ecrSMTP.Name = "ecrSMTP"
        Me.ecrSMTP.Size = New System.Drawing.Size(207, 20)
        Me.ecrSMTP.TabIndex = 1
        '
        'ecrLogin
        '
        Me.ecrLogin.BackColor = System.Drawing.SystemColors.MenuBar
        Me.ecrLogin.Enabled = False
        Me.ecrLogin.Location = New System.Drawing.Point(64, 23)
        Me.ecrLogin.Name = "ecrLogin"
        Me.ecrLogin.Size = New System.Drawing.Size(207, 20)
        Me.ecrLogin.TabIndex = 3
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(4, 6)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(80, 20)
        Me.Label19.TabIndex = 0
        Me.Label19.Text = "Host(smtp)"
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(3, 26)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(80, 20)
        Me.Label18.TabIndex = 2
        Me.Label18.Text = "Utilizador"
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
        Me.TituloForm.TabIndex = 5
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
        Me.lblTitulo.TabIndex = 2
        Me.lblTitulo.Text = "Cyraren - Backups e Copias"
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
        'frmSendE
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(476, 218)
        Me.ControlBox = False
        Me.Controls.Add(Me.TituloForm)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSendE"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.pEnviar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pExit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.TituloForm.ResumeLayout(False)
        CType(Me.bthelp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btClose, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents Panel1 As Panel
    Friend WithEvents ecrPara As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents ecrMsg As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents ecrAssunto As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Panel2 As Panel
    Friend WithEvents ecrSMTP As TextBox
    Friend WithEvents ecrLogin As TextBox
    Friend WithEvents Label19 As Label
    Friend WithEvents Label18 As Label
    Friend WithEvents TituloForm As Panel
    Friend WithEvents bthelp As PictureBox
    Friend WithEvents lblTitulo As Label
    Friend WithEvents btClose As PictureBox
    Friend WithEvents pExit As PictureBox
    Friend WithEvents pEnviar As PictureBox
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents HelpProvider1 As HelpProvider
End Class
