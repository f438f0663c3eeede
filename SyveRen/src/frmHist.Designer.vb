<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHist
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmHist))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.pExit = New System.Windows.Forms.PictureBox()
        Me.verHist = New System.Windows.Forms.RichTextBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btGoDel = New System.Windows.Forms.PictureBox()
        Me.btGoDown = New System.Windows.Forms.PictureBox()
        Me.btGoUP = New System.Windows.Forms.PictureBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.pExit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.btGoDel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btGoDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btGoUP, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Label15, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.pExit, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.verHist, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 0, 1)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(12, 12)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(680, 335)
        Me.TableLayoutPanel1.TabIndex = 1
        '
        'Label15
        '
        Me.Label15.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label15.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(53, 0)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(624, 50)
        Me.Label15.TabIndex = 7
        Me.Label15.Text = "Sair do Historial"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        'verHist
        '
        Me.verHist.BackColor = System.Drawing.Color.White
        Me.verHist.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.verHist.Dock = System.Windows.Forms.DockStyle.Fill
        Me.verHist.Location = New System.Drawing.Point(53, 53)
        Me.verHist.Name = "verHist"
        Me.verHist.ReadOnly = True
        Me.verHist.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.ForcedBoth
        Me.verHist.Size = New System.Drawing.Size(624, 279)
        Me.verHist.TabIndex = 8
        Me.verHist.Text = ""
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btGoDel)
        Me.Panel1.Controls.Add(Me.btGoDown)
        Me.Panel1.Controls.Add(Me.btGoUP)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(3, 53)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(44, 279)
        Me.Panel1.TabIndex = 9
        '
        'btGoDel
        '
        Me.btGoDel.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btGoDel.BackgroundImage = My.Resources.Resources.DEL
        Me.btGoDel.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btGoDel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btGoDel.Location = New System.Drawing.Point(2, 119)
        Me.btGoDel.Name = "btGoDel"
        Me.btGoDel.Size = New System.Drawing.Size(40, 40)
        Me.btGoDel.TabIndex = 9
        Me.btGoDel.TabStop = False
        Me.ToolTip1.SetToolTip(Me.btGoDel, "Eliminar o historial")
        '
        'btGoDown
        '
        Me.btGoDown.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btGoDown.BackgroundImage = My.Resources.Resources.MOV_DOWN1
        Me.btGoDown.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btGoDown.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btGoDown.Location = New System.Drawing.Point(2, 208)
        Me.btGoDown.Name = "btGoDown"
        Me.btGoDown.Size = New System.Drawing.Size(40, 40)
        Me.btGoDown.TabIndex = 8
        Me.btGoDown.TabStop = False
        Me.ToolTip1.SetToolTip(Me.btGoDown, "Mover para última linha")
        '
        'btGoUP
        '
        Me.btGoUP.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btGoUP.BackgroundImage = My.Resources.Resources.MOV_UP1
        Me.btGoUP.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btGoUP.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btGoUP.Location = New System.Drawing.Point(2, 26)
        Me.btGoUP.Name = "btGoUP"
        Me.btGoUP.Size = New System.Drawing.Size(40, 40)
        Me.btGoUP.TabIndex = 7
        Me.btGoUP.TabStop = False
        Me.ToolTip1.SetToolTip(Me.btGoUP, "Mover para a 1ª linha")
        '
        'frmHist
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(704, 359)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmHist"
        Me.Text = "Form1"
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.pExit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        CType(Me.btGoDel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btGoDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btGoUP, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents pExit As System.Windows.Forms.PictureBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents verHist As System.Windows.Forms.RichTextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btGoUP As System.Windows.Forms.PictureBox
    Friend WithEvents btGoDown As System.Windows.Forms.PictureBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents btGoDel As System.Windows.Forms.PictureBox
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
End Class
