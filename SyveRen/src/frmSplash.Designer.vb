<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSplash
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSplash))
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.btExit = New System.Windows.Forms.Button()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.btPass = New System.Windows.Forms.Button()
        Me.lblTitulo = New System.Windows.Forms.Label()
        Me.btHelp = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Timer1
        '
        Me.Timer1.Interval = 1500
        '
        'btExit
        '
        Me.btExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btExit.BackColor = System.Drawing.Color.SteelBlue
        Me.btExit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btExit.ForeColor = System.Drawing.Color.White
        Me.HelpProvider1.SetHelpString(Me.btExit, "Fechar este ecrã...")
        Me.btExit.Location = New System.Drawing.Point(386, 225)
        Me.btExit.Name = "btExit"
        Me.HelpProvider1.SetShowHelp(Me.btExit, True)
        Me.btExit.Size = New System.Drawing.Size(89, 39)
        Me.btExit.TabIndex = 1
        Me.btExit.Text = "Sair"
        Me.btExit.UseVisualStyleBackColor = False
        Me.btExit.Visible = False
        '
        'HelpProvider1
        '
        Me.HelpProvider1.HelpNamespace = "D:\Projectos\vb2015\2019\CopiasBackups\Backups2\Backups\HelpBackupSrv.chm"
        '
        'btPass
        '
        Me.btPass.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btPass.BackColor = System.Drawing.Color.Transparent
        Me.btPass.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btPass.ForeColor = System.Drawing.Color.Black
        Me.HelpProvider1.SetHelpString(Me.btPass, "")
        Me.btPass.Location = New System.Drawing.Point(12, 232)
        Me.btPass.Name = "btPass"
        Me.HelpProvider1.SetShowHelp(Me.btPass, True)
        Me.btPass.Size = New System.Drawing.Size(216, 24)
        Me.btPass.TabIndex = 6
        Me.btPass.Text = "Proteger a configuração"
        Me.btPass.UseVisualStyleBackColor = False
        Me.btPass.Visible = False
        '
        'lblTitulo
        '
        Me.lblTitulo.BackColor = System.Drawing.Color.Transparent
        Me.lblTitulo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitulo.ForeColor = System.Drawing.Color.Navy
        Me.lblTitulo.Location = New System.Drawing.Point(87, 21)
        Me.lblTitulo.Name = "lblTitulo"
        Me.lblTitulo.Size = New System.Drawing.Size(333, 31)
        Me.lblTitulo.TabIndex = 3
        Me.lblTitulo.Text = "Cyraren - Backups e Copias"
        Me.lblTitulo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btHelp
        '
        Me.btHelp.BackColor = System.Drawing.Color.White
        Me.btHelp.BackgroundImage = My.Resources.Resources.HELP
        Me.btHelp.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btHelp.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btHelp.ForeColor = System.Drawing.Color.White
        Me.btHelp.Location = New System.Drawing.Point(424, 12)
        Me.btHelp.Name = "btHelp"
        Me.btHelp.Size = New System.Drawing.Size(51, 51)
        Me.btHelp.TabIndex = 4
        Me.btHelp.UseVisualStyleBackColor = False
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox1.BackgroundImage = CType(resources.GetObject("PictureBox1.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.PictureBox1.Location = New System.Drawing.Point(12, 12)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(69, 59)
        Me.PictureBox1.TabIndex = 5
        Me.PictureBox1.TabStop = False
        '
        'frmSplash
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = My.Resources.Resources.FUNDO_BACKUP
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(487, 276)
        Me.ControlBox = False
        Me.Controls.Add(Me.btPass)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.btHelp)
        Me.Controls.Add(Me.lblTitulo)
        Me.Controls.Add(Me.btExit)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.HelpProvider1.SetHelpKeyword(Me, "")
        Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TableOfContents)
        Me.HelpProvider1.SetHelpString(Me, "1000")
        Me.Name = "frmSplash"
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents btExit As System.Windows.Forms.Button
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents lblTitulo As System.Windows.Forms.Label
    Friend WithEvents btHelp As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents btPass As System.Windows.Forms.Button
End Class
