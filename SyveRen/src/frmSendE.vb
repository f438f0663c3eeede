' A borderless dialog for sending a test email through an SMTP server. The constructor fills the
' server and login fields and keeps the password and sender name in fields. The send button
' combines those with the recipient, subject and body the user typed, and shows the result in a
' modal message form. Dragging the title area moves the window, and hover handlers highlight the
' picture-box buttons.
Imports EvmeLia.Classes

Public Class frmSendE
    
    'Usado pela rotina de controlo da janela
    Dim bMoveForm As Boolean
    ''' <summary>
    ''' Offset of the mouse from the form's top-left corner, taken at mouse-down, so the form keeps
    ''' that offset while it is dragged.
    ''' </summary>
    Dim posX As Integer
    Dim posY As Integer

    ''' <summary>
    ''' The password and sender name are not shown in any field; they are only kept here and passed
    ''' to the mail object on send.
    ''' </summary>
    Dim m_senha As String
    Dim m_Nome As String
    Dim objMail As EvmeLia.Classes.Mail.clsMail

    Public Sub New(ByVal sSmtp As String, ByVal sLogin As String, ByVal sSenha As String, ByVal sNome As String)
        Call Me.InitializeComponent
        Me.HelpProvider1.HelpNamespace = My.Application.Info.DirectoryPath + "\" + Rotinas.UtilityFunctions.MyHelpFile()
        m_senha = sSenha
        m_Nome = sNome
        ecrSMTP.Text = sSmtp
        ecrLogin.Text = sLogin
        ecrPara.Text = ""
        ecrAssunto.Text = ""
        ecrMsg.Text = ""
        lblTitulo.Text = " Teste de envio de Email..."
    End Sub


    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pEnviar.Click
        Dim fMsg As frmMSG
        Dim sMsg As String

        sMsg = ecrMsg.Text
        ' CRLF is folded first so that it counts as one break, not two; for example "a" CRLF "b"
        ' CR "c" becomes "a<BR>b<BR>c".
        sMsg = sMsg.Replace(vbCrLf, vbLf).Replace(vbCr, vbLf).Replace(vbLf, "<BR>")
        objMail = New EvmeLia.Classes.Mail.clsMail

        With objMail
            .AddTO(ecrPara.Text)
            .Assunto = ecrAssunto.Text
            .SMTP_Envio = ecrSMTP.Text
            .SMTP_NameUser = m_Nome
            .SMTP_User = ecrLogin.Text
            .SMTP_Senha = m_senha
            ' HTML mode is needed for the <BR> tags made above to render as line breaks.
            .MsgIsHTML = True
            If (.EnviarEmail(sMsg) = False) Then
                ' On failure, the mail object's Mensagem text is shown as the reason.
                fMsg = New frmMSG(Me, "Envio de email", .Mensagem, False)
            Else
                fMsg = New frmMSG(Me, "Envio de email", "Email enviado com sucesso...", False)
            End If
            fMsg.ShowDialog()
        End With
    End Sub


    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btClose.Click, pExit.Click
        ' Both the close icon and the exit button end the dialog with Cancel.
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

#Region "Form layout"
    Private Sub TituloForm_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TituloForm.MouseDown, lblTitulo.MouseDown
        ' Example: mouse at (500,300) and form at (450,280) give an offset of (50,20), so moving
        ' the mouse to (600,400) puts the form at (550,380).
        posX = Control.MousePosition.X - Me.Location.X
        posY = Control.MousePosition.Y - Me.Location.Y
        bMoveForm = True
    End Sub

    Private Sub TituloForm_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TituloForm.MouseMove, lblTitulo.MouseMove
        If bMoveForm = True Then
            Me.Location = New Point(Control.MousePosition.X - posX, Control.MousePosition.Y - posY)
        End If
    End Sub

    Private Sub TituloForm_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TituloForm.MouseUp, lblTitulo.MouseUp
        bMoveForm = False
    End Sub

    Private Sub BtClose_MouseHover(sender As Object, e As EventArgs) Handles btClose.MouseHover
        btClose.BackColor = Color.Aqua
    End Sub

    Private Sub bthelp_MouseHover(sender As Object, e As EventArgs) Handles bthelp.MouseHover
        DirectCast(sender, PictureBox).BackColor = Color.LightGray
    End Sub

    Private Sub BtClose_MouseLeave(sender As Object, e As EventArgs) Handles btClose.MouseLeave, bthelp.MouseLeave
        ' Both title buttons go back to the title bar colour when the mouse leaves.
        DirectCast(sender, PictureBox).BackColor = Me.TituloForm.BackColor
    End Sub


    Private Sub pExit_MouseHover(sender As Object, e As EventArgs) Handles pEnviar.MouseHover, pExit.MouseHover
        ' A border marks the send or exit button under the mouse; MouseLeave removes it again.
        DirectCast(sender, PictureBox).BorderStyle = BorderStyle.FixedSingle
    End Sub

    Private Sub pExit_MouseLeave(sender As Object, e As EventArgs) Handles pEnviar.MouseLeave, pExit.MouseLeave
        DirectCast(sender, PictureBox).BorderStyle = BorderStyle.None
    End Sub

#End Region
End Class
