' Shows and edits one entry at a time from a multi-entry backup configuration set in a Windows
' Forms dialog. The entry's settings are spread over panels for databases, ZIP, file copy,
' cleanup, cloud upload, scheduling and email. The constructor applies colours and maps the
' weekday checkboxes, Load fills the entry list, and MostrarConfiguracao copies entry m_IndiceCfg
' into the controls. Toolbar clicks go through PressButton, which swaps the visible panel, while
' checkbox changes are routed to the matching CfgChk routine and recorded as an edit. Closing asks
' for confirmation while edits are pending, and the state fields LastPIC, LastPan, bDataChanged
' and bEnableEventChange are shared with the rest of the class.
Imports EvmeLia.Classes.Rotinas
Imports EvmeLia.Classes.Geral
Imports Ionic.Zip
Imports SyveRen.Cyraren.Rotinas

Partial Public Class frmCFG
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Configuration set supplied by the caller; its rows are read through CfgLinha with 1-based
    ''' indexes.
    ''' </summary>
    Private WithEvents oSettings As ClsMultiCfg
    ''' <summary>
    ''' Declared with upper bound 7, so there are eight slots; slot 0 stays empty and slots 1 to 7
    ''' match the character positions of the weekday string, which is read from position 1.
    ''' </summary>
    Dim m_DiasSem As CheckBox() = New CheckBox(7) {}

    ''' <summary>
    ''' Inicializar o Form FORM BASE
    ''' </summary>
    Public Sub New(ByRef ObjCfgs As ClsMultiCfg, ByVal pTop As Integer, ByVal pLeft As Integer, ByVal pWidth As Integer, ByVal pHeight As Integer, ByVal oBackColor As Color, ByVal oTextColor As Color)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Geometry is only stored here and applied to the form in frmCFG_Load.
        myTop = pTop
        myLeft = pLeft
        myWidth = pWidth
        myHeight = pHeight
        oSettings = ObjCfgs

        ' These colours are fixed and ignore the colours passed in.
        eColorBack = Color.LightGray
        eColorTextBack = Color.Black
        eColorDisableBack = Color.LightGray

        lblBAK.BackColor = oBackColor
        lblZIP.BackColor = oBackColor
        lblCopy.BackColor = oBackColor
        lblTarefa.BackColor = oBackColor
        lblLimpeza.BackColor = oBackColor

        chkCopiar.BackColor = oBackColor
        chkCpyDiff.BackColor = oBackColor
        chkZIP.BackColor = oBackColor
        chkLimpeza.BackColor = oBackColor
        chkShe.BackColor = oBackColor

        ' A 1-based index into CfgLinha that selects the entry shown.
        m_IndiceCfg = 1 ' valor por defeito

        ' In freeware mode the email, FTP and cloud controls get the disabled background. Their
        ' Enabled state is set separately in Load and MostrarConfiguracao.
        If oSettings.UsoFreeware Then
            lblMail.BackColor = eColorDisableBack
            lblFTP.BackColor = eColorDisableBack

            chkEmail.BackColor = eColorDisableBack
            chkUsarFtp.BackColor = eColorDisableBack
            chkUsarAzure.BackColor = eColorDisableBack
            chkUsarS3.BackColor = eColorDisableBack
            chkSSL.BackColor = eColorDisableBack
        Else
            lblMail.BackColor = oBackColor
            lblFTP.BackColor = oBackColor

            chkEmail.BackColor = oBackColor
            chkUsarFtp.BackColor = oBackColor
            chkUsarAzure.BackColor = oBackColor
            chkUsarS3.BackColor = oBackColor
            chkSSL.BackColor = oBackColor
        End If

        lblBAK.ForeColor = oTextColor
        lblZIP.ForeColor = oTextColor
        lblCopy.ForeColor = oTextColor
        lblTarefa.ForeColor = oTextColor
        lblLimpeza.ForeColor = oTextColor
        lblMail.ForeColor = oTextColor
        lblFTP.ForeColor = oTextColor

        chkCopiar.ForeColor = oTextColor
        chkCpyDiff.ForeColor = oTextColor
        chkZIP.ForeColor = oTextColor
        chkLimpeza.ForeColor = oTextColor
        chkShe.ForeColor = oTextColor
        chkEmail.ForeColor = oTextColor
        chkUsarFtp.ForeColor = oTextColor
        chkUsarAzure.ForeColor = oTextColor
        chkUsarS3.ForeColor = oTextColor
        chkSSL.ForeColor = oTextColor

        'Form Base
        ToolTipMenu.BackColor = oBackColor
        ToolTipMenu.ForeColor = oTextColor
        ToolTipCampos.BackColor = oBackColor
        ToolTipCampos.ForeColor = oTextColor

        ' Add any initialization after the InitializeComponent() call.
        m_DiasSem(1) = dw1 : m_DiasSem(2) = dw2 : m_DiasSem(3) = dw3
        m_DiasSem(4) = dw4 : m_DiasSem(5) = dw5 : m_DiasSem(6) = dw6
        m_DiasSem(7) = dw7

        ' shedule 
        With Me.ecrListOP
            ' The item positions are the values PosBackup holds: 0 is "Nada a fazer" and 1 is
            ' "Registo PHC".
            .Items.Clear()
            .Items.Add("Nada a fazer")
            .Items.Add("Registo PHC")
        End With

        pTabBase.Dock = DockStyle.Fill


    End Sub

    ''' <summary>
    ''' Mirrors bDataChanged, which MostrarConfiguracao clears whenever an entry is shown.
    ''' </summary>
    Public ReadOnly Property DadosAlterados() As Boolean
        Get
            Return bDataChanged
        End Get
    End Property

    Private Sub frmCFG_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' AndAlso shows the dialog only when edits are pending. Closing is cancelled unless the
        ' user confirms.
        If DadosAlterados AndAlso Dialogos.MostraMensagem(Me.ParentForm, "Fechar aplicação", "Tem alterações por gravar. Confirma esta operação?", True) = False Then
            e.Cancel = True
        End If
    End Sub


    Private Sub frmCFG_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Marks that the form is still loading while the list and controls are filled.
        bLoadON = True

        Me.HelpProvider1.HelpNamespace = My.Application.Info.DirectoryPath & "\" & EvmeLia.Classes.Rotinas.UtilityFunctions.MyHelpFile()

        ' Applies the bounds stored by the constructor.
        Me.Left = myLeft : Me.Top = myTop : Me.Width = myWidth : Me.Height = myHeight
        Me.WindowState = FormWindowState.Normal

        'SHAPE ON CLICK.
        LastPIC = pBDS  ' BUTTON OPTION LAST.
        LastPIC.BorderStyle = BorderStyle.Fixed3D
        LastPan = panBDS
        LastPan.Visible = True

        'EcrListaCfg : lista de configurações a visualizar.
        With EcrListaCfg
            .Items.Clear()
            ' Freeware lists only the first entry, so no other row can be chosen.
            If oSettings.UsoFreeware Then
                .Items.Add(oSettings.CfgLinha(1).Titulo)
            Else
                For i As Integer = 1 To oSettings.RowCount
                    .Items.Add(oSettings.CfgLinha(i).Titulo)
                Next
            End If
            ' List position 0 matches entry 1; list position = entry index - 1.
            .SelectedIndex = 0
        End With

        ' Adding and deleting entries is unavailable in freeware mode.
        bt_AddCfg.Enabled = Not oSettings.UsoFreeware
        bt_DelCfg.Enabled = Not oSettings.UsoFreeware
        m_IndiceCfg = 1
        MostrarConfiguracao()
        bLoadON = False
    End Sub

    ''' <summary>
    ''' Copies every setting of entry m_IndiceCfg into the controls. bEnableEventChange is held
    ''' false for the whole copy and bDataChanged is cleared, so a freshly shown entry starts with
    ''' no pending edits.
    ''' </summary>
    Private Sub MostrarConfiguracao()
        bEnableEventChange = False ' desabilita eventos
        imgChange.Visible = False
        bDataChanged = False


        Dim nCnt As Integer
        'PASSO 1. COPIAR FILES DOS CLIENTES
        With oSettings.CfgLinha(m_IndiceCfg)
            ecrTitulo.Text = .Titulo
            ecrServer.Text = .Server : ecrLogin.Text = .User
            ' Password fields are left blank instead of showing the stored value.
            ecrSenha.Text = ""

            chkSenha.Checked = False
            ecrTempo.Value = .TempoCn

            chkCompress.Checked = .CompressBD

            ecrPrefixo.Text = .PrefixoBackup : ecrPastaBK.Text = .PastaBackup
            chkDiff.Checked = .DiffBackup
            chkSubPasta.Checked = .CriaSubPasta

            ' PosBackup outside 0..1 makes SelectedIndex throw. The catch then falls back to item
            ' 0.
            Try
                ecrListOP.SelectedIndex = .PosBackup
            Catch ex As Exception
                ecrListOP.SelectedIndex = 0
            End Try

            'LOAD BASE DADOS
            listBDS.Items.Clear()
            ' ListaBD is read from 1 to NumBds. When NumBds is 0 the list stays empty.
            For nCnt = 1 To .NumBds
                listBDS.Items.Add(.ListaBD(nCnt))
            Next

            ' Runs after the checkbox is set, so the dependent controls match it.
            CfgChkSenha(chkSenha)
        End With

        'PASSO 2. COPIAR FILES DOS CLIENTES
        With oSettings.CfgLinha(m_IndiceCfg)
            ' ZIP is on only when FicheiroZIP is non-empty; Len of Nothing is 0. For example, ""
            ' unchecks it, clears the list and defaults IncPastaZip to True.
            chkZIP.Checked = (Len(.FicheiroZIP) > 0)
            If chkZIP.Checked Then
                ecrDestZip.Text = .FicheiroZIP
                listZIP.Items.Clear()
                For nCnt = 1 To .NumFilesZip
                    listZIP.Items.Add(.FilesZIP(nCnt))
                Next
                chkIncPastaZip.Checked = .IncPastaZip
            Else
                ecrDestZip.Text = ""
                listZIP.Items.Clear()
                chkIncPastaZip.Checked = True
            End If
            ecrFileZip.Text = ""
            CfgChkSenhaZip(chkSenhaZip)
            CfgChkZIP(chkZIP)
        End With

        'PASSO 3. COPIAR FILES DOS CLIENTES
        With oSettings.CfgLinha(m_IndiceCfg)
            ' Copying follows the same rule, based on PastaCopy. When it is off, differential copy
            ' is forced off.
            chkCopiar.Checked = (Len(.PastaCopy) > 0)
            If chkCopiar.Checked Then
                ecrPastaCPY.Text = .PastaCopy
                listCopiar.Items.Clear()
                For nCnt = 1 To .NumFilesCopy
                    listCopiar.Items.Add(.FilesCopy(nCnt))
                Next
                chkCpyDiff.Checked = .CpyDiferencial
            Else
                ecrPastaCPY.Text = ""
                listCopiar.Items.Clear()
                chkCpyDiff.Checked = False
            End If
            ecrCopiar.Text = ""
            CfgChkCPY(chkCopiar)
        End With

        'PASSO 4. Limpeza. COPIAR FILES DOS CLIENTES
        With oSettings.CfgLinha(m_IndiceCfg)
            ListLimpeza.Items.Clear()
            ' Both conditions must hold. TemLimpeza True with NumDirLimpar 0 leaves cleanup
            ' unchecked. ecrNumDias is still loaded either way.
            chkLimpeza.Checked = (.TemLimpeza) And (.NumDirLimpar > 0)
            If chkLimpeza.Checked Then
                For nCnt = 1 To .NumDirLimpar
                    ListLimpeza.Items.Add(.DirLimpar(nCnt))
                Next
            End If
            ecrNumDias.Value = .nDias
            CfgChkLimpeza(chkLimpeza)
        End With

        'PASSO 5. FTP CLIENTES
        With oSettings.CfgLinha(m_IndiceCfg)
            ' FTP, Azure and S3 are independent flags, but they share one destination field and
            ' one user field.
            chkUsarFtp.Checked = .TemFTP
            chkUsarAzure.Checked = .TemAZURE
            chkUsarS3.Checked = .TemRepS3
            ecrFTPDestino.Text = .CloudDestino
            ecrUserFTP.Text = .CloudUser

            ecrSenha.Text = ""
            chkSenhaFTP.Checked = False

            ecrAccessKey.Text = .S3AccessKey
            ecrS3EndPoint.Text = .S3EndPoint
            ecrS3Region.Text = .S3Region
            ecrS3Bucket.Text = .S3Bucket
            ecrS3Pasta.Text = .S3Pasta
            ecrDelS3.Value = .S3Deldays

            ' The secret key checkbox starts unchecked.
            chkSecretkey.Checked = False


            ListFTP.Items.Clear()
            For nCnt = 1 To .NumFilesCloud
                ListFTP.Items.Add(.FilesCloud(nCnt))
            Next

            ' These run after the values are loaded, so the cloud panels reflect the flags.
            CfgChkUsarFTP(chkUsarFtp)
            CfgChkUsarAZURE(chkUsarAzure)
            CfgChkUsarS3(chkUsarS3)
            'FTP CLIENTES
        End With

        ' Set after the CfgChk calls, so freeware mode has the final say on these checkboxes.
        chkUsarFtp.Enabled = Not oSettings.UsoFreeware
        chkUsarAzure.Enabled = Not oSettings.UsoFreeware
        chkUsarS3.Enabled = Not oSettings.UsoFreeware

        'SHEDULER
        With oSettings.CfgLinha(m_IndiceCfg)
            ' Defaults used when there is no schedule: the first type, 00:45 on a fixed date, and
            ' day 1.
            ListShed.SelectedIndex = 0
            ecrDtHr.Value = "1990-01-01 00:45"
            updnDias.Value = 1

            ' ShedulerType 0 means no schedule; otherwise it is a 1-based position in ListShed.
            ' Type 2 stores weekdays as a string of 0/1 flags.
            If .ShedulerType > 0 Then
                ListShed.SelectedIndex = .ShedulerType - 1
                chkShe.Checked = True

                If .ShedulerType = 2 Then
                    ' Pads with zeros and cuts to seven characters, writing the result back into
                    ' the entry. For example, "101" becomes "1010000", so days 1 and 3 are
                    ' checked.
                    .ShedulerDay = (.ShedulerDay & "00000000").Substring(0, 7)
                    For nCnt = 1 To Len(.ShedulerDay)
                        m_DiasSem(nCnt).Checked = Val(.ShedulerDay.Substring(nCnt - 1, 1)) = 1
                    Next
                Else
                    Try
                        ' Other types hold a day number. & "" guards against Nothing, and Val
                        ' gives 0 for text that isn't a number. A value outside the control's
                        ' range throws and falls back to 1.
                        updnDias.Value = Val(.ShedulerDay & "")
                    Catch ex As Exception
                        updnDias.Value = 1
                    End Try
                End If
                ' The stored time text is joined to a fixed date so the picker can take it.
                ecrDtHr.Value = "1990-01-01 " & .ShedulerHora
            Else
                chkShe.Checked = False
            End If

            'EMAIL
            chkEmail.Enabled = Not oSettings.UsoFreeware
            ' Email settings; the email password checkbox starts unchecked.
            chkEmail.Checked = .EmailUse
            chkDoErro.Checked = .EmailOnlyIfError
            chkDoOK.Checked = .EmailOnlyIfOK
            chkEmailRes.Checked = .EmailOnlyResumo
            ecrSMTP.Text = .EmailSMTP
            ecrLoginEmail.Text = .EmailLogin
            chkSenhaEmail.Checked = False
            ecrDesign.Text = .EmailConta
            EcrDestTo.Text = .EmailDestino
            chkSSL.Checked = .EmailSSL
            ecrNumPorta.Value = .EmailPort

            

            ' Applied last, so the scheduler and email panels follow the loaded values.
            CfgChkSheduler(chkShe)
            CfgChkEmail(chkEmail)
            CfgChkSenhaEmail(chkSenhaEmail)
        End With

        'PARAMETROS.
        bEnableEventChange = True ' habilita eventos

    End Sub

    ''' <summary>
    ''' Gives every option panel the same parent as panBDS so they stack in one place. The weekday
    ''' and day-of-month panels share the spot beside ListShed, and pan_S3 overlays pan_FTPAzure.
    ''' </summary>
    Private Sub frmCFG_Resize(sender As Object, e As System.EventArgs) Handles MyBase.Resize
        With Me.panBDS
            panCOPY.Parent = .Parent
            panDEL.Parent = .Parent
            panSHE.Parent = .Parent
            panZIP.Parent = .Parent
            panFTP.Parent = .Parent
        End With

        With Me.ListShed
            Me.panSemana.Left = .Left + .Width + 1
            Me.panSemana.Top = .Top
            Me.panDiaMes.Left = .Left + .Width + 1
            Me.panDiaMes.Top = .Top
        End With

        With Me.pan_FTPAzure
            Me.pan_S3.Left = .Left
            Me.pan_S3.Top = .Top
        End With
    End Sub

    ''' <summary>
    ''' One handler serves all toolbar picture boxes; the sender is the clicked picture box.
    ''' </summary>
    Private Sub OpcaoClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles pBDS.Click, pZIP.Click, pCopiar.Click, pSheduler.Click, pGravar.Click, pFTP.Click, pExit.Click, pDel.Click
        Dim objPic As PictureBox = sender

        PressButton(objPic)
    End Sub

    Private Sub PressButton(ByVal MyButton As PictureBox)
        ' Clears the raised border of the previously pressed button.
        If LastPIC IsNot Nothing And LastPIC IsNot MyButton Then LastPIC.BorderStyle = BorderStyle.None 'this returns the last clicked button in its main state.

        ' Clicking the button that is already pressed does nothing.
        If MyButton IsNot LastPIC Then
            If MyButton Is pExit Then
                Me.ExitForm()
            ElseIf MyButton Is pGravar Then
                Me.GravarSair()
            ElseIf MyButton Is pBDS Then
                ' Each panel branch hides the current panel, shows its own at 0,0, records it in
                ' LastPan and gives it focus.
                LastPan.Visible = False
                panBDS.Visible = True
                LastPan = panBDS
                LastPan.Left = 0 : LastPan.Top = 0
                LastPan.Focus()
            ElseIf MyButton Is pZIP Then
                LastPan.Visible = False
                panZIP.Visible = True
                LastPan = panZIP
                LastPan.Left = 0 : LastPan.Top = 0
                LastPan.Focus()
            ElseIf MyButton Is pCopiar Then
                LastPan.Visible = False
                panCOPY.Visible = True
                LastPan = panCOPY
                LastPan.Left = 0 : LastPan.Top = 0
                LastPan.Focus()
            ElseIf MyButton Is pDel Then
                LastPan.Visible = False
                panDEL.Visible = True
                LastPan = panDEL
                LastPan.Left = 0 : LastPan.Top = 0
                LastPan.Focus()
            ElseIf MyButton Is pSheduler Then
                LastPan.Visible = False
                panSHE.Visible = True
                LastPan = panSHE
                LastPan.Left = 0 : LastPan.Top = 0
                LastPan.Focus()
            ElseIf MyButton Is pFTP Then
                LastPan.Visible = False
                panFTP.Visible = True
                LastPan = panFTP
                LastPan.Left = 0 : LastPan.Top = 0

                LastPan.Focus()
            End If
            ' Exit and save never become LastPIC. The previous button gets its 3D border back, so
            ' the open panel stays marked.
            If MyButton IsNot pGravar And MyButton IsNot pExit Then
                LastPIC = MyButton
                MyButton.BorderStyle = BorderStyle.Fixed3D
            Else
                LastPIC.BorderStyle = BorderStyle.Fixed3D
            End If
        End If


    End Sub

    ''' <summary>
    ''' One handler serves thirteen checkboxes and dispatches by reference identity to the matching
    ''' CfgChk routine. chkCpyDiff is not among them.
    ''' </summary>
    Private Sub chkCopiar_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkZIP.CheckedChanged, chkCopiar.CheckedChanged, chkUsarFtp.CheckedChanged, chkSenhaFTP.CheckedChanged, chkUsarAzure.CheckedChanged, chkSenha.CheckedChanged, chkSenhaZip.CheckedChanged, chkSenhaEmail.CheckedChanged, chkShe.CheckedChanged, chkEmail.CheckedChanged, chkLimpeza.CheckedChanged, chkUsarS3.CheckedChanged, chkSecretkey.CheckedChanged
        Dim obj As CheckBox = sender

        If obj Is chkZIP Then
            CfgChkZIP(obj)
        ElseIf obj Is chkSenha Then
            CfgChkSenha(obj)
        ElseIf obj Is chkCopiar Then
            CfgChkCPY(obj)
        ElseIf obj Is chkShe Then
            CfgChkSheduler(obj)
        ElseIf obj Is chkSenhaEmail Then
            CfgChkSenhaEmail(obj)
        ElseIf obj Is chkSecretkey Then
            CfgChkSecretKey(obj)
        ElseIf obj Is chkSenhaFTP Then
            CfgChkSenhaFTP(obj)
        ElseIf obj Is chkEmail Then
            CfgChkEmail(obj)
        ElseIf obj Is chkUsarAzure Then
            CfgChkUsarAZURE(obj)
        ElseIf obj Is chkUsarFtp Then
            CfgChkUsarFTP(obj)
        ElseIf obj Is chkUsarS3 Then
            CfgChkUsarS3(obj)
        ElseIf obj Is chkLimpeza Then
            CfgChkLimpeza(obj)
        ElseIf obj Is chkSenhaZip Then
            CfgChkSenhaZip(obj)
        End If

        ' Runs for every checkbox listed, after its CfgChk routine.
        RegistarAlteracaoDados()
    End Sub


End Class
