' Lists the databases on a SQL Server and lets the user tick which of them go into a list box the
' caller owns. The constructor builds a connection string to the Master catalog, and loading the
' form starts a timer whose single tick connects and fills the checked list. Names already in the
' caller's list come up ticked. OK replaces the caller's list with the ticked names; Cancel and
' the close button leave it alone. The title bar and its label drag the borderless form by sharing
' an offset across the mouse handlers.
Imports System.Data.SqlClient
Imports EvmeLia.Classes

Public Class frmSelBD

    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "

    Sub New(ByVal sServer As String, ByVal sUser As String, ByVal sSenha As String, ByVal iTempo As Long, ByRef oLista As ListBox)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        bOk = False

        HelpProvider1.HelpNamespace = My.Application.Info.DirectoryPath & "\" & Rotinas.UtilityFunctions.MyHelpFile


        lblTitulo.Text = "  Seleccionar base de dados..."

        ' Only the reference is kept, so OK writes straight into the caller's list box.
        m_lista = oLista

        m_Server = sServer
        m_User = sUser
        m_Senha = sSenha
        m_tempoCn = iTempo

        Dim oBuilder As SqlConnectionStringBuilder = New SqlConnectionStringBuilder
        oBuilder.DataSource = If(m_Server, "")
        oBuilder.InitialCatalog = "Master"
        oBuilder.UserID = If(m_User, "")
        oBuilder.Password = If(m_Senha, "")
        ' The connect timeout is fixed here, while iTempo is used later only as the query's
        ' command timeout.
        oBuilder.ConnectTimeout = 15
        m_ConnectStr = oBuilder.ConnectionString

    End Sub

#End Region

    Private bMoveForm As Boolean
    Private posX As Integer
    Private posY As Integer

    Private m_Server As String
    Private m_User As String
    Private m_Senha As String
    Private m_ConnectStr As String
    Private m_tempoCn As Long

    Private oConn As SqlConnection
    Private bOk As Boolean


    Private m_lista As ListBox

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim sBD As String = ""
        Dim bAdd As Boolean = False
        Dim i As Integer = 0

        ' The timer is switched off first, so the connect-and-list work runs once per opening.
        Timer1.Enabled = False

        Try
            oConn = New SqlConnection(m_ConnectStr)
            oConn.Open()

            LblMsg.Text = ""
            bOk = True

        Catch ex As Exception
            LblMsg.Text = ex.Message
            ' On a failed connection, panBase and Clear_Button are disabled and the message label
            ' is shown.
            panBase.Enabled = False
            Clear_Button.Enabled = False
        End Try

        LblMsg.Visible = Not bOk
        bMoveForm = False
        ListBDS.Items.Clear()

        If bOk Then
            ' A failed query shows its error as a failed connection does, and the connection is
            ' closed (with its reader) whatever happens.
            Try
                Dim oCmd As SqlCommand = New SqlCommand
                Dim oRs As SqlDataReader

                oCmd.Connection = oConn
                oCmd.CommandType = CommandType.Text
                oCmd.CommandText = "SELECT NAME FROM MASTER..SYSDATABASES ORDER BY NAME"
                oCmd.CommandTimeout = CInt(m_tempoCn)

                oRs = oCmd.ExecuteReader
                Do While oRs.Read = True
                    ' Names are trimmed before matching, so a server name "SALES " with a caller
                    ' entry "sales" matches through ToUpper and is added ticked.
                    sBD = Trim(oRs.GetString(oRs.GetOrdinal("NAME")))

                    bAdd = False
                    For i = 0 To m_lista.Items.Count - 1
                        If CStr(m_lista.Items(i)).ToUpper = sBD.ToUpper Then
                            bAdd = True
                            ListBDS.Items.Add(sBD, True)
                            Exit For
                        End If
                    Next

                    If Not bAdd Then
                        ListBDS.Items.Add(sBD, False)
                    End If
                Loop
                ' Mono does not redraw the tick of the last item added checked.
                ListBDS.Invalidate()

                ' OK_Button is enabled here and nowhere else in this form, so a failed connection
                ' or query leaves it as the designer set it.
                OK_Button.Enabled = True
                Clear_Button.Enabled = True
            Catch ex As Exception
                LblMsg.Text = ex.Message
                LblMsg.Visible = True
                panBase.Enabled = False
                Clear_Button.Enabled = False
            Finally
                oConn.Close()
            End Try

        End If

    End Sub

    Private Sub frmSelBD_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Enabling the timer in Load lets the form appear before the possibly slow connection is
        ' attempted.
        Timer1.Enabled = True

    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Dim i As Integer = 0
        ' The caller's list is emptied first, so the ticked items fully replace its earlier
        ' contents.
        m_lista.Items.Clear()
        For i = 0 To ListBDS.Items.Count - 1
            If ListBDS.GetItemChecked(i) Then
                m_lista.Items.Add(ListBDS.Items(i))
            End If
        Next
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub Exit_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Exit_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btClose.Click
        ' DialogResult is not set here, and m_lista is not touched.
        Me.Close()
    End Sub

    Private Sub bthelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bthelp.Click
        ' Opens the help file built in the constructor at a fixed topic id.
        Help.ShowHelp(Me, HelpProvider1.HelpNamespace, HelpNavigator.TopicId, "10028")
    End Sub

    Private Sub Clear_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Clear_Button.Click
        Dim i As Integer = 0
        Dim item As String = ""
        ' The selection is saved because removing and reinserting items disturbs it.
        Dim j As Integer = ListBDS.SelectedIndex

        ' Each item is removed and inserted back at the same index, and Insert adds it unticked.
        ' Every tick is cleared while order and text stay the same, so an item ticked at index 2
        ' comes back unticked at index 2.
        For i = 0 To ListBDS.Items.Count - 1
            item = CStr(ListBDS.Items(i))
            ListBDS.Items.RemoveAt(i)
            ListBDS.Items.Insert(i, item)
        Next

        ListBDS.SelectedIndex = j

    End Sub

    Private Sub TituloForm_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TituloForm.MouseDown, lblTitulo.MouseDown
        ' Stores the cursor's offset from the form's top-left corner. With the form at (100,50)
        ' and the cursor at (130,60), the offset is (30,10).
        posX = System.Windows.Forms.Control.MousePosition.X - Me.Location.X
        posY = System.Windows.Forms.Control.MousePosition.Y - Me.Location.Y
        bMoveForm = True
    End Sub

    Private Sub TituloForm_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TituloForm.MouseMove, lblTitulo.MouseMove
        If bMoveForm = True Then
            ' Keeps that offset as the cursor moves, so the cursor moving to (200,90) puts the
            ' form at (170,80).
            Me.Location = New Point(System.Windows.Forms.Control.MousePosition.X - posX, System.Windows.Forms.Control.MousePosition.Y - posY)
        End If
    End Sub

    Private Sub TituloForm_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TituloForm.MouseUp, lblTitulo.MouseUp
        bMoveForm = False
    End Sub

    Private Sub BtClose_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles btClose.MouseHover
        btClose.BackColor = Color.Aqua
    End Sub

    Private Sub bthelp_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles bthelp.MouseHover
        CType(sender, PictureBox).BackColor = Color.LightGray
    End Sub

    Private Sub BtClose_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btClose.MouseLeave, bthelp.MouseLeave
        ' Shared by both title-bar buttons, this resets either one to the title bar's colour after
        ' its hover highlight.
        CType(sender, PictureBox).BackColor = TituloForm.BackColor
    End Sub
End Class
