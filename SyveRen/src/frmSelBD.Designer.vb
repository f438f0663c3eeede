<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelBD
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSelBD))
        Me.TituloForm = New System.Windows.Forms.Panel()
        Me.bthelp = New System.Windows.Forms.PictureBox()
        Me.lblTitulo = New System.Windows.Forms.Label()
        Me.btClose = New System.Windows.Forms.PictureBox()
        Me.panBase = New System.Windows.Forms.Panel()
        Me.LblMsg = New System.Windows.Forms.Label()
        Me.ListBDS = New System.Windows.Forms.CheckedListBox()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.Exit_Button = New System.Windows.Forms.Button()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Clear_Button = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.TituloForm.SuspendLayout()
        CType(Me.bthelp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btClose, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panBase.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.SuspendLayout()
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
        Me.TituloForm.Size = New System.Drawing.Size(297, 32)
        Me.TituloForm.TabIndex = 2
        '
        'bthelp
        '
        Me.bthelp.AccessibleDescription = "Bom dia"
        Me.bthelp.BackColor = System.Drawing.Color.Transparent
        Me.bthelp.BackgroundImage = CType(resources.GetObject("bthelp.BackgroundImage"), System.Drawing.Image)
        Me.bthelp.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.bthelp.Dock = System.Windows.Forms.DockStyle.Right
        Me.bthelp.Location = New System.Drawing.Point(231, 0)
        Me.bthelp.Name = "bthelp"
        Me.bthelp.Size = New System.Drawing.Size(33, 32)
        Me.bthelp.TabIndex = 5
        Me.bthelp.TabStop = False
        '
        'lblTitulo
        '
        Me.lblTitulo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTitulo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpProvider1.SetHelpKeyword(Me.lblTitulo, "10028")
        Me.HelpProvider1.SetHelpNavigator(Me.lblTitulo, System.Windows.Forms.HelpNavigator.TopicId)
        Me.lblTitulo.Location = New System.Drawing.Point(0, 0)
        Me.lblTitulo.Name = "lblTitulo"
        Me.HelpProvider1.SetShowHelp(Me.lblTitulo, True)
        Me.lblTitulo.Size = New System.Drawing.Size(264, 32)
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
        Me.btClose.Location = New System.Drawing.Point(264, 0)
        Me.btClose.Name = "btClose"
        Me.btClose.Size = New System.Drawing.Size(33, 32)
        Me.btClose.TabIndex = 1
        Me.btClose.TabStop = False
        '
        'panBase
        '
        Me.panBase.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.panBase.Controls.Add(Me.LblMsg)
        Me.panBase.Controls.Add(Me.ListBDS)
        Me.panBase.Location = New System.Drawing.Point(14, 45)
        Me.panBase.Name = "panBase"
        Me.panBase.Size = New System.Drawing.Size(270, 140)
        Me.panBase.TabIndex = 3
        '
        'LblMsg
        '
        Me.LblMsg.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblMsg.Location = New System.Drawing.Point(2, 114)
        Me.LblMsg.Name = "LblMsg"
        Me.LblMsg.Size = New System.Drawing.Size(265, 25)
        Me.LblMsg.TabIndex = 4
        Me.LblMsg.Text = "Aguardar um momento por favor..."
        Me.LblMsg.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ListBDS
        '
        Me.ListBDS.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ListBDS.CheckOnClick = True
        Me.ListBDS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListBDS.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListBDS.FormattingEnabled = True
        Me.ListBDS.Location = New System.Drawing.Point(0, 0)
        Me.ListBDS.Name = "ListBDS"
        Me.ListBDS.Size = New System.Drawing.Size(270, 140)
        Me.ListBDS.Sorted = True
        Me.ListBDS.TabIndex = 1
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel2.ColumnCount = 3
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 34.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.Exit_Button, 2, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.OK_Button, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.Clear_Button, 0, 0)
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(14, 188)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(270, 34)
        Me.TableLayoutPanel2.TabIndex = 4
        '
        'Exit_Button
        '
        Me.Exit_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Exit_Button.Location = New System.Drawing.Point(186, 5)
        Me.Exit_Button.Name = "Exit_Button"
        Me.Exit_Button.Size = New System.Drawing.Size(75, 23)
        Me.Exit_Button.TabIndex = 2
        Me.Exit_Button.Text = "Sair"
        Me.ToolTip1.SetToolTip(Me.Exit_Button, "sair do ecrã sem alterações")
        Me.Exit_Button.UseVisualStyleBackColor = True
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Enabled = False
        Me.OK_Button.Location = New System.Drawing.Point(96, 5)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(75, 23)
        Me.OK_Button.TabIndex = 1
        Me.OK_Button.Text = "Confirmar"
        Me.ToolTip1.SetToolTip(Me.OK_Button, "Confirmar a selecção efectuada")
        Me.OK_Button.UseVisualStyleBackColor = True
        '
        'Clear_Button
        '
        Me.Clear_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Clear_Button.Enabled = False
        Me.Clear_Button.Location = New System.Drawing.Point(7, 5)
        Me.Clear_Button.Name = "Clear_Button"
        Me.Clear_Button.Size = New System.Drawing.Size(75, 23)
        Me.Clear_Button.TabIndex = 0
        Me.Clear_Button.Text = "Anular"
        Me.ToolTip1.SetToolTip(Me.Clear_Button, "Remover a selecção efectuada")
        Me.Clear_Button.UseVisualStyleBackColor = True
        '
        'frmSelBD
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(297, 226)
        Me.ControlBox = False
        Me.Controls.Add(Me.TableLayoutPanel2)
        Me.Controls.Add(Me.panBase)
        Me.Controls.Add(Me.TituloForm)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.HelpProvider1.SetHelpKeyword(Me, "1012")
        Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TopicId)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSelBD"
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.TituloForm.ResumeLayout(False)
        CType(Me.bthelp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btClose, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panBase.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btClose As System.Windows.Forms.PictureBox
    Friend WithEvents TituloForm As System.Windows.Forms.Panel
    Friend WithEvents lblTitulo As System.Windows.Forms.Label
    Friend WithEvents bthelp As System.Windows.Forms.PictureBox
    Friend WithEvents panBase As System.Windows.Forms.Panel
    Friend WithEvents LblMsg As System.Windows.Forms.Label
    Friend WithEvents ListBDS As System.Windows.Forms.CheckedListBox
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Exit_Button As System.Windows.Forms.Button
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Clear_Button As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
End Class
