<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMSG
    Inherits System.Windows.Forms.Form

    'Descartar substituições de formulário para limpar a lista de componentes.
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

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMSG))
        Me.lblMsg = New System.Windows.Forms.Label()
        Me.TabPainelLay = New System.Windows.Forms.TableLayoutPanel()
        Me.btYes = New System.Windows.Forms.Button()
        Me.btNo = New System.Windows.Forms.Button()
        Me.TituloForm = New System.Windows.Forms.Panel()
        Me.bthelp = New System.Windows.Forms.PictureBox()
        Me.lblTitulo = New System.Windows.Forms.Label()
        Me.btClose = New System.Windows.Forms.PictureBox()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.TabPainelLay.SuspendLayout()
        Me.TituloForm.SuspendLayout()
        CType(Me.bthelp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btClose, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblMsg
        '
        Me.lblMsg.AutoSize = True
        Me.lblMsg.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMsg.Location = New System.Drawing.Point(12, 38)
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.Size = New System.Drawing.Size(45, 15)
        Me.lblMsg.TabIndex = 3
        Me.lblMsg.Text = "Label1"
        '
        'TabPainelLay
        '
        Me.TabPainelLay.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabPainelLay.ColumnCount = 2
        Me.TabPainelLay.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 49.71098!))
        Me.TabPainelLay.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.28902!))
        Me.TabPainelLay.Controls.Add(Me.btYes, 0, 0)
        Me.TabPainelLay.Controls.Add(Me.btNo, 1, 0)
        Me.TabPainelLay.Location = New System.Drawing.Point(148, 72)
        Me.TabPainelLay.Name = "TabPainelLay"
        Me.TabPainelLay.RowCount = 1
        Me.TabPainelLay.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TabPainelLay.Size = New System.Drawing.Size(167, 29)
        Me.TabPainelLay.TabIndex = 2
        '
        'btYes
        '
        Me.btYes.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btYes.Location = New System.Drawing.Point(3, 3)
        Me.btYes.Name = "btYes"
        Me.btYes.Size = New System.Drawing.Size(76, 23)
        Me.btYes.TabIndex = 0
        Me.btYes.Text = "Sim"
        '
        'btNo
        '
        Me.btNo.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btNo.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btNo.Location = New System.Drawing.Point(87, 3)
        Me.btNo.Name = "btNo"
        Me.btNo.Size = New System.Drawing.Size(76, 23)
        Me.btNo.TabIndex = 1
        Me.btNo.Text = "Não"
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
        Me.TituloForm.Size = New System.Drawing.Size(315, 26)
        Me.TituloForm.TabIndex = 4
        '
        'bthelp
        '
        Me.bthelp.AccessibleDescription = "Bom dia"
        Me.bthelp.BackColor = System.Drawing.Color.Transparent
        Me.bthelp.BackgroundImage = CType(resources.GetObject("bthelp.BackgroundImage"), System.Drawing.Image)
        Me.bthelp.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.bthelp.Dock = System.Windows.Forms.DockStyle.Right
        Me.bthelp.Location = New System.Drawing.Point(249, 0)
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
        Me.lblTitulo.Size = New System.Drawing.Size(282, 26)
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
        Me.btClose.Location = New System.Drawing.Point(282, 0)
        Me.btClose.Name = "btClose"
        Me.btClose.Size = New System.Drawing.Size(33, 26)
        Me.btClose.TabIndex = 1
        Me.btClose.TabStop = False
        '
        'frmMSG
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(315, 104)
        Me.ControlBox = False
        Me.Controls.Add(Me.TituloForm)
        Me.Controls.Add(Me.lblMsg)
        Me.Controls.Add(Me.TabPainelLay)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TopicId)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMSG"
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.TabPainelLay.ResumeLayout(False)
        Me.TituloForm.ResumeLayout(False)
        CType(Me.bthelp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btClose, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblMsg As System.Windows.Forms.Label
    Friend WithEvents TabPainelLay As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btYes As System.Windows.Forms.Button
    Friend WithEvents btNo As System.Windows.Forms.Button
    Friend WithEvents TituloForm As System.Windows.Forms.Panel
    Friend WithEvents bthelp As System.Windows.Forms.PictureBox
    Friend WithEvents lblTitulo As System.Windows.Forms.Label
    Friend WithEvents btClose As System.Windows.Forms.PictureBox
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
End Class
