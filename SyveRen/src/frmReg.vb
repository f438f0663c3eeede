' A small borderless form lets the user request software registration or renewal by email. The
' caller passes in a licence object, which pre-fills the name, tax ID and licence type, and
' supplies the serial number and machine ID for higher licence types. When the user confirms,
' Enviarpedido builds an HTML message body from the fields and sends it through clsMail. The form
' closes with DialogResult.OK only if the send succeeds. Mouse handlers on the title bar let the
' user drag the form, and hover handlers give the image buttons visual feedback.
#Region " Imports "

Imports System.Drawing
Imports System.Windows.Forms
Imports System.Text
Imports EvmeLia
Imports EvmeLia.Classes.Mail
Imports EvmeLia.Classes.Geral
Imports EvmeLia.Classes.Base
Imports System.Environment
Imports System.Environment.SpecialFolder

#End Region

Public Class frmReg
    Inherits System.Windows.Forms.Form

#Region " Definição atributos "

    ''' <summary>
    ''' Drag state shared by the three title-bar mouse handlers: the flag is set on MouseDown and
    ''' cleared on MouseUp, and posX/posY hold the cursor's offset from the form's top-left corner.
    ''' </summary>
    Private bMoveForm As Boolean
    Private posX As Integer, posY As Integer

    Private objMail As clsMail
    ''' <summary>
    ''' The licence given to the constructor, read again in Enviarpedido for the serial number,
    ''' subscription limit and machine ID.
    ''' </summary>
    Private m_lic As clsReadLicenca


#End Region

    Public Sub New(ByVal oLicenca As clsReadLicenca)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        Me.HelpProvider1.HelpNamespace = My.Application.Info.DirectoryPath & "\" & Classes.Rotinas.UtilityFunctions.MyHelpFile

        m_lic = oLicenca
        ' A valid licence pre-fills the real tax ID and company and selects the type entry at
        ' index 2; otherwise prompt texts are shown and the first entry is selected.
        If m_lic.Valida Then
            ecrNIF.Text = m_lic.TaxId
            ecrNome.Text = m_lic.Empresa
            ecrNotas.Text = ""
            ecrTipo.SelectedIndex = 2
        Else
            ecrNIF.Text = "V/NIF"
            ecrNome.Text = "V/NOME OU NOME DA EMPRESA"
            ecrNotas.Text = ""
            ecrTipo.SelectedIndex = 0
        End If

        Me.lblTitulo.Text = " Pedido de Registo/Renovação por Email "

    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pEnviar.Click


        ' Nothing is sent unless the confirmation dialog returns True.
        If Cyraren.Rotinas.Dialogos.MostraMensagem(CType(Me.ParentForm, Form), "Envio de pedido", "Confirma o envio do pedido de registo?", True) Then

            'se o envio for ok então sai desta janela
            If Not Enviarpedido() Then
                Me.DialogResult = DialogResult.OK
                Me.Close()
            End If

        End If

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pExit.Click, btClose.Click

        Me.DialogResult = DialogResult.Cancel
        Me.Close()

    End Sub

    Private Sub TituloForm_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblTitulo.MouseDown, TituloForm.MouseDown

        ' For example, with the cursor at X 500 and the form at X 420, posX is 80, and MouseMove
        ' keeps placing the form 80 pixels left of the cursor, so the grabbed point stays under
        ' the pointer.
        posX = MousePosition.X - Me.Location.X
        posY = MousePosition.Y - Me.Location.Y
        bMoveForm = True

    End Sub

    Private Sub TituloForm_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblTitulo.MouseMove, TituloForm.MouseMove

        If bMoveForm = True Then
            Me.Location = New Point((MousePosition.X - posX), (MousePosition.Y - posY))
        End If

    End Sub

    Private Sub TituloForm_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblTitulo.MouseUp, TituloForm.MouseUp
        bMoveForm = False
    End Sub

    Private Sub BtClose_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles btClose.MouseHover
        btClose.BackColor = System.Drawing.Color.Aqua
    End Sub

    Private Sub bthelp_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles bthelp.MouseHover
        CType(sender, PictureBox).BackColor = System.Drawing.Color.LightGray
    End Sub

    ''' <summary>
    ''' One leave handler serves both images and restores the title bar's own background colour.
    ''' </summary>
    Private Sub BtClose_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btClose.MouseLeave, bthelp.MouseLeave
        CType(sender, PictureBox).BackColor = Me.TituloForm.BackColor
    End Sub

    Private Sub pExit_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles pEnviar.MouseHover, pExit.MouseHover
        CType(sender, PictureBox).BorderStyle = BorderStyle.FixedSingle
    End Sub

    Private Sub pExit_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles pEnviar.MouseLeave, pExit.MouseLeave
        CType(sender, PictureBox).BorderStyle = BorderStyle.None
    End Sub


    Private Function Enviarpedido() As Boolean

        Dim bErro As Boolean = False
        Dim sBody As New StringBuilder
        Dim fMsg As frmMSG
        ' The index is read before the body is built. At index 3 or above, the body also carries
        ' the serial number, subscription limit and machine ID from the licence.
        Dim iTipoLic As Integer = ecrTipo.SelectedIndex

        sBody.Append("Arquivo de Dados v" & My.Application.Info.Version.Major.ToString & "." & My.Application.Info.Version.Minor.ToString("00") & "." & My.Application.Info.Version.Build.ToString("000") & "<BR>")
        sBody.Append("--------------------------------------------------------------------------------<BR>")
        sBody.Append("Dados do Pedido de Registo<BR>")
        sBody.Append("--------------------------------------------------------------------------------<BR>")
        sBody.Append("Nome  : " & ecrNome.Text & "<BR>")
        sBody.Append("Nif   : " & ecrNIF.Text & "<BR>")
        sBody.Append("Email : " & ecrEmail.Text & "<BR>")
        sBody.Append("--------------------------------------------------------------------------------<BR>")
        If iTipoLic >= 3 Then
            sBody.Append("N.Série :" & m_lic.NSerie & "<BR>")
            sBody.Append("Limite  :" & m_lic.DataSubscricao & "<BR>")
            sBody.Append("ID PC   :" & m_lic.HaspMachineID & "<BR>")
            sBody.Append("Licença :" & ecrTipo.Text & "<BR>")
        Else
            sBody.Append("Licença :" & ecrTipo.Text & "<BR>")
        End If
        sBody.Append("--------------------------------------------------------------------------------<BR>")

        ' Notes are copied line by line, each ending in <BR>, because the message is sent as HTML,
        ' where plain line breaks would not show.
        If ecrNotas.Text.Trim.Length > 0 Then
            sBody.Append("Notas : <BR>")
            For i As Integer = 0 To ecrNotas.Lines.Count - 1
                sBody.Append(ecrNotas.Lines(i) & "<BR>")
            Next
            sBody.Append("--------------------------------------------------------------------------------<BR>")
        End If

        sBody.Append("Enviado em " & Now.ToString("yyyy-MM-dd HH:mm") & "<BR>")

        objMail = New clsMail
        With objMail
            .AddTO("registos@fornecedor.example")
            ' The address the user typed is copied, so the requester receives the same message.
            .AddCC(ecrEmail.Text)
            .Assunto = "Arquivo de Dados - Pedido de Registo (" & m_lic.HaspMachineID & ")"
            .SMTP_Envio = "mail.fornecedor.example"
            .SMTP_NameUser = "Fornecedor Registo"
            .SMTP_User = "noreply@fornecedor.example"
            .SMTP_Senha = Classes.Rotinas.UtilityFunctions.DescodificarSenha("[SS]ENCODED_SMTP_PASSWORD_PLACEHOLDER")
            .MsgIsHTML = True

            ' On failure the text from the mail object's Mensagem property is shown. The result
            ' dialog is shown modally in either case before the error flag is returned.
            If Not .EnviarEmail(sBody.ToString) Then
                fMsg = New frmMSG(Me, "Envio de email", .Mensagem, False)
                bErro = True
            Else
                fMsg = New frmMSG(Me, "Envio de email", "Email enviado com sucesso...", False)
            End If

            fMsg.ShowDialog()
        End With

        Return bErro
    End Function

    ''' <summary>
    ''' Builds an encoded password string: the current seconds, then each character shifted down by
    ''' (seconds Mod 7), then the current minutes. The whole string is encrypted with sChave and
    ''' prefixed with "[SS]". An empty input is returned unchanged.
    ''' </summary>
    Private Function CodificarSenha(ByRef MySenha As String, ByVal sChave As String) As String

        Dim objCript2001 As New Cls2001Criptar
        Dim objCript0000 As New cls0000Criptar
        Dim iAux As Short
        Dim sAux As String
        Dim RandonPos As Short
        Dim sPass As String
        sPass = MySenha

        If Len(sPass) < 1 Then Return sPass

        sAux = Mid(TimeString, 7, 2)
        ' Example: if TimeString is "14:32:45", sAux starts as "45" and the shift is 45 Mod 7 = 3.
        ' "AB" becomes ">?", and appending minutes "32" gives "45>?32".
        RandonPos = CShort((Val(Mid(TimeString, 7, 2)) Mod 7))

        For iAux = 1 To Len(sPass)
            sAux = sAux & Chr(Asc(Mid(sPass, iAux, 1)) - RandonPos)
        Next
        sAux = sAux & Mid(TimeString, 4, 2)

        ' Shifts of 4 to 6 use Cls2001Criptar and shifts of 0 to 3 use cls0000Criptar, so the
        ' earlier example with shift 3 goes to cls0000Criptar.
        If RandonPos > 3 Then
            Call objCript2001.DoEncrypta(sAux, sChave)
            sAux = objCript2001.Texto
        Else
            Call objCript0000.DoEncrypta(sAux, sChave)
            sAux = objCript0000.Texto

        End If

        sPass = "[SS]" & sAux

        Return sPass

    End Function

End Class
