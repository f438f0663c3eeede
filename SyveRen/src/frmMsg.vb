' A message dialog that shows a title and text with either Yes/No buttons or a single close
' button, centred over the form passed in as its owner. Both constructors only store the text, the
' mode and a help topic id; the Load handler later copies them into the controls and sizes the
' form through AjustaDimensao. Resize calls AjustaDimensao again. Dragging the title panel or the
' title label moves the form. The help button opens the help file at the stored topic.
Imports EvmeLia.Classes

Public Class frmMSG
    ''' <summary>
    ''' When True, btYes is shown, btNo reads "Não", and closing returns No instead of OK.
    ''' </summary>
    Private busoYesNo As Boolean
    Private m_Titulo As String
    Private m_Msg As String
    Private m_Dono As Form
    Private bMoveForm As Boolean
    Private posX As Integer
    Private posY As Integer
    Private m_HelpID As String

    Public Sub New(ByVal MyDono As Form, ByVal Titulo As String, ByVal Mensagem As String, ByVal bYesNo As Boolean)
        Me.InitializeComponent()
        ' Inclua qualquer código de inicialização depois da chamada a InitializeComponent().
        Me.busoYesNo = bYesNo
        Me.m_Titulo = Titulo
        Me.m_Msg = Mensagem
        m_Dono = MyDono
        ' Without an explicit id, the help button opens topic "0".
        m_HelpID = "0"
    End Sub

    Public Sub New(ByVal MyDono As Form, ByVal Titulo As String, ByVal Mensagem As String, ByVal bYesNo As Boolean, ByVal sHelpId As String)
        Me.InitializeComponent()
        ' Inclua qualquer código de inicialização depois da chamada a InitializeComponent().
        Me.busoYesNo = bYesNo
        Me.m_Titulo = Titulo
        Me.m_Msg = Mensagem
        m_Dono = MyDono
        m_HelpID = sHelpId
    End Sub


    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btYes.Click
        DialogResult = Windows.Forms.DialogResult.Yes
        Close()
    End Sub

    ''' <summary>
    ''' btClose also lands here, so closing from the title bar gives the same result as btNo.
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btNo.Click, btClose.Click
        If busoYesNo = True Then
            DialogResult = Windows.Forms.DialogResult.No
        Else
            DialogResult = Windows.Forms.DialogResult.OK
        End If
        Close()
    End Sub

    Private Sub frmMsg_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The help file path is the application folder plus the file name from MyHelpFile.
        ' bthelp_Click reads it back from HelpNamespace.
        Me.HelpProvider1.HelpNamespace = My.Application.Info.DirectoryPath & "\" & Rotinas.UtilityFunctions.MyHelpFile()
        bMoveForm = False

        btYes.Visible = busoYesNo
        btNo.Text = CStr(IIf(busoYesNo = True, "Não", "Fechar"))
        lblMsg.Text = Me.m_Msg
        lblTitulo.Text = " " & m_Titulo

        AjustaDimensao()

    End Sub


    Private Sub frmMsg_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        AjustaDimensao()
    End Sub

    ''' <summary>
    ''' Width is the label width plus four times its left margin, for example 300 + 4 × 10 = 340.
    ''' That beats the 210 minimum, so the form becomes 340 wide; smaller results leave the current
    ''' size. Height is checked against 90 in the same way.
    ''' </summary>
    Private Sub AjustaDimensao()
        Dim w_MinWidth As Single = 210
        Dim w_MinHeight As Single = 90
        Dim w_width As Single = 0
        Dim w_Height As Single = 0

        w_width = lblMsg.Width + (4 * lblMsg.Left)
        If w_width > w_MinWidth Then
            Me.Width = CInt(w_width)
        End If

        w_Height = lblMsg.Top + lblMsg.Height + TabPainelLay.Height + 5
        If w_Height > w_MinHeight Then
            Me.Height = CInt(w_Height)
        End If

        If Not m_Dono Is Nothing Then
            With m_Dono
                ' Integer division centres the form over the owner. With no owner, the position is
                ' left as it is.
                Me.Left = .Left + ((.Width - Me.Width) \ 2)
                Me.Top = .Top + ((.Height - Me.Height) \ 2)
            End With
        End If

    End Sub

    Private Sub TituloForm_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TituloForm.MouseDown, lblTitulo.MouseDown
        ' Keeps the cursor's offset from the form's corner, so the form does not jump to the
        ' cursor while dragging.
        posX = MousePosition.X - Me.Location.X
        posY = MousePosition.Y - Me.Location.Y
        bMoveForm = True
    End Sub

    Private Sub TituloForm_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TituloForm.MouseMove, lblTitulo.MouseMove
        If bMoveForm Then
            Me.Location = New Point(MousePosition.X - posX, MousePosition.Y - posY)
        End If
    End Sub

    Private Sub TituloForm_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TituloForm.MouseUp, lblTitulo.MouseUp
        bMoveForm = False
    End Sub

    Private Sub BtClose_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles btClose.MouseHover
        btClose.BackColor = System.Drawing.Color.Aqua
    End Sub

    Private Sub bthelp_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles bthelp.MouseHover
        DirectCast(sender, PictureBox).BackColor = Color.LightGray
    End Sub

    Private Sub BtClose_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btClose.MouseLeave, bthelp.MouseLeave
        ' Both buttons return to the title panel's colour on leave.
        DirectCast(sender, PictureBox).BackColor = TituloForm.BackColor
    End Sub

    Private Sub bthelp_Click(sender As Object, e As EventArgs) Handles bthelp.Click
        Help.ShowHelp(Me, Me.HelpProvider1.HelpNamespace, HelpNavigator.TopicId, m_HelpID)
    End Sub
End Class
