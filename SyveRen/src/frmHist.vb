Imports EvmeLia
Public Class frmHist
    Dim myTop As Integer
    Dim myLeft As Integer
    Dim myWidth As Integer
    Dim myHeight As Integer
    Dim eColorBack As Color
    Dim eColorTextBack As Color
    Private WithEvents oSettings As Classes.Geral.ClsMultiCfg
    Sub New(ByRef ObjCfgs As Classes.Geral.ClsMultiCfg, ByVal pTop As Integer, ByVal pLeft As Integer, ByVal pWidth As Integer, ByVal pHeight As Integer, ByVal oBackColor As Color, ByVal oTextColor As Color)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        myTop = pTop
        myLeft = pLeft
        myWidth = pWidth
        myHeight = pHeight
        oSettings = ObjCfgs
        eColorBack = Color.LightGray
        eColorTextBack = Color.Black
    End Sub
    Private Sub frmHist_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        HelpProvider1.HelpNamespace = My.Application.Info.DirectoryPath & "\" & Classes.Rotinas.UtilityFunctions.MyHelpFile()
        Me.Left = myLeft
        Me.Top = myTop
        Me.Width = myWidth
        Me.Height = myHeight
        Me.WindowState = FormWindowState.Normal
        Try
            ' The log is read as Unicode plain text, and the delete button writes it back with the
            ' same path and encoding. If loading fails, the viewer shows the error message instead
            ' of the log.
            verHist.Text = IO.File.ReadAllText(My.Application.Info.DirectoryPath & "\" & "HistSS" & ".txt", System.Text.Encoding.Unicode)
        Catch ex As Exception
            verHist.Text = ex.Message
        End Try
        With verHist
            .Focus()
            ' This leaves the caret and view at the end of the log (Ctrl+End, which Mono's
            ' RichTextBox does not act on).
            .Select(.TextLength, 0)
        End With
    End Sub
    Private Sub frmHist_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Colocar no meio
        Me.btGoDel.Top = Me.btGoUP.Top + Me.btGoUP.Height + (Me.btGoDown.Top - (Me.btGoUP.Top + Me.btGoUP.Height)) \ 2
        Me.btGoDel.Top = Me.btGoDel.Top - (Me.btGoDel.Height \ 2)

    End Sub

#Region "BotoesSuperiores"
#Region "Efeitos"
    Private Sub pExit_MouseHover(sender As Object, e As System.EventArgs) Handles btGoUP.MouseHover, btGoDown.MouseHover, pExit.MouseHover
        CType(sender, System.Windows.Forms.PictureBox).BorderStyle = BorderStyle.FixedSingle
    End Sub
    Private Sub pExit_MouseLeave(sender As Object, e As System.EventArgs) Handles btGoUP.MouseLeave, btGoDown.MouseLeave, pExit.MouseLeave
        CType(sender, System.Windows.Forms.PictureBox).BorderStyle = BorderStyle.None
    End Sub
#End Region

    Private Sub pExit_Click(sender As Object, e As EventArgs) Handles pExit.Click
        Me.Close()

    End Sub

    Private Sub btGoUP_Click(sender As Object, e As EventArgs) Handles btGoUP.Click
        With verHist
            .Focus()
            ' Searches backwards from the caret for the previous "GRAVADO EM" and selects it. The
            ' search ignores case because MatchCase is not set. If nothing is found the selection
            ' stays where it was.
            ' Mono's Find does not select the match, so it is selected here.
            Dim iPos As Integer = .Find("GRAVADO EM", 0, .SelectionStart, RichTextBoxFinds.Reverse)
            If iPos >= 0 Then .Select(iPos, 10)
            ' HOME moves the caret to the start of the line holding the match. SendKeys only
            ' reaches verHist because it has the focus.
            SendKeys.Send("{HOME}")
        End With


    End Sub

    Private Sub btGoDown_Click(sender As Object, e As EventArgs) Handles btGoDown.Click

        With verHist
            .Focus()
            .Select(.TextLength, 0)
        End With
    End Sub
#End Region

    Private Sub btGoDel_Click(sender As Object, e As EventArgs) Handles btGoDel.Click
        If Cyraren.Rotinas.Dialogos.MostraMensagem(ParentForm, "Historial", "Confirma a eliminação do historial?", True) Then
            verHist.Text = ""
            verHist.SaveFile(My.Application.Info.DirectoryPath & "\" & "HistSS" & ".txt", RichTextBoxStreamType.UnicodePlainText)
        End If
    End Sub
End Class
