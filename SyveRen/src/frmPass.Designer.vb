<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPass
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPass))
        Me.lblPass1 = New System.Windows.Forms.Label()
        Me.ecrPass1 = New System.Windows.Forms.TextBox()
        Me.ecrPass2 = New System.Windows.Forms.TextBox()
        Me.lblPass2 = New System.Windows.Forms.Label()
        Me.btOk = New System.Windows.Forms.Button()
        Me.btCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblPass1
        '
        Me.lblPass1.Location = New System.Drawing.Point(6, 20)
        Me.lblPass1.Name = "lblPass1"
        Me.lblPass1.Size = New System.Drawing.Size(76, 23)
        Me.lblPass1.TabIndex = 0
        Me.lblPass1.Text = "Senha :"
        Me.lblPass1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ecrPass1
        '
        Me.ecrPass1.Location = New System.Drawing.Point(88, 20)
        Me.ecrPass1.Name = "ecrPass1"
        Me.ecrPass1.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.ecrPass1.Size = New System.Drawing.Size(179, 20)
        Me.ecrPass1.TabIndex = 1
        '
        'ecrPass2
        '
        Me.ecrPass2.Location = New System.Drawing.Point(88, 55)
        Me.ecrPass2.Name = "ecrPass2"
        Me.ecrPass2.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.ecrPass2.Size = New System.Drawing.Size(179, 20)
        Me.ecrPass2.TabIndex = 3
        '
        'lblPass2
        '
        Me.lblPass2.Location = New System.Drawing.Point(6, 58)
        Me.lblPass2.Name = "lblPass2"
        Me.lblPass2.Size = New System.Drawing.Size(76, 17)
        Me.lblPass2.TabIndex = 2
        Me.lblPass2.Text = "Confirmar :"
        Me.lblPass2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btOk
        '
        Me.btOk.Location = New System.Drawing.Point(286, 11)
        Me.btOk.Name = "btOk"
        Me.btOk.Size = New System.Drawing.Size(59, 36)
        Me.btOk.TabIndex = 4
        Me.btOk.Text = "Ok"
        Me.btOk.UseVisualStyleBackColor = True
        '
        'btCancel
        '
        Me.btCancel.Location = New System.Drawing.Point(286, 48)
        Me.btCancel.Name = "btCancel"
        Me.btCancel.Size = New System.Drawing.Size(59, 36)
        Me.btCancel.TabIndex = 5
        Me.btCancel.Text = "Cancelar"
        Me.btCancel.UseVisualStyleBackColor = True
        '
        'frmPass
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(367, 91)
        Me.Controls.Add(Me.btCancel)
        Me.Controls.Add(Me.btOk)
        Me.Controls.Add(Me.ecrPass2)
        Me.Controls.Add(Me.lblPass2)
        Me.Controls.Add(Me.ecrPass1)
        Me.Controls.Add(Me.lblPass1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPass"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "senha"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblPass1 As System.Windows.Forms.Label
    Friend WithEvents ecrPass1 As System.Windows.Forms.TextBox
    Friend WithEvents ecrPass2 As System.Windows.Forms.TextBox
    Friend WithEvents lblPass2 As System.Windows.Forms.Label
    Friend WithEvents btOk As System.Windows.Forms.Button
    Friend WithEvents btCancel As System.Windows.Forms.Button
End Class
