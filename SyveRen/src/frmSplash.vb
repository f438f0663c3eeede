' Form that is either a timed splash screen or an about box, depending on the constructor flag. In
' splash mode the buttons are hidden and the form closes on a click or on the first timer tick. In
' about mode it offers exit, help and the password dialog, and after that dialog closes it
' relabels the password button from PasswordManager.
Imports SyveRen.Cyraren.Rotinas

Public Class frmSplash


    Sub New(ByVal bModoSplash As Boolean)

        ' Esta chamada é requerida pelo Designer.
        InitializeComponent()

        ' Adicionar qualquer inicialização após a chamada InitializeComponent().
        bSplash = bModoSplash
        btExit.Visible = Not bModoSplash
        btHelp.Visible = Not bModoSplash
        btPass.Visible = Not bModoSplash

        ' Enter and Esc both close the about box.
        If Not bModoSplash Then
            Me.AcceptButton = btExit
            Me.CancelButton = btExit
        End If
    End Sub
    Dim bSplash As Boolean

    Private Sub frmSplash_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        HelpProvider1.HelpNamespace = My.Application.Info.DirectoryPath + "\" + EvmeLia.Classes.Rotinas.UtilityFunctions.MyHelpFile()

        InfoProtecao()
        ' The build number is padded to two digits, so version 3.2.5 shows as "v3.2.05".
        lblTitulo.Text = My.Application.Info.Title & " v" & My.Application.Info.Version.Major.ToString & "." & My.Application.Info.Version.Minor.ToString("0") & "." & My.Application.Info.Version.Build.ToString("00")
        ' The timer runs only in splash mode.
        Timer1.Enabled = bSplash
    End Sub

    Private Sub frmSplash_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseClick
        If bSplash Then
            Me.Close()
        End If
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Disabled first so the tick closes the form only once.
        Timer1.Enabled = False
        Me.Close()

    End Sub

    Private Sub btExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btExit.Click
        Me.Close()

    End Sub

    Private Sub btHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btHelp.Click

        ' Exibir a tela inicial do arquivo de ajuda
        Help.ShowHelp(Me, HelpProvider1.HelpNamespace, HelpNavigator.TopicId, "1001")

    End Sub
    Private Sub btPass_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btPass.Click
        Dim frm As New frmPass(False)
        frm.ShowDialog()
        ' The dialog's result is not checked; the label is refreshed from the stored state
        ' instead.
        InfoProtecao()

    End Sub


    Private Sub InfoProtecao()
        If PasswordManager.HasPassword() Then
            btPass.Text = "Desproteger a configuração..."
            ' The Tag records 1 for protected and 0 for unprotected, next to the matching text.
            btPass.Tag = 1
        Else
            btPass.Text = "Proteger a configuração..."
            btPass.Tag = 0

        End If

    End Sub

End Class
