' Holds the save routine and event handlers of the configuration form, which edits backup profiles
' kept in oSettings.CfgLinha and selected by the 1-based m_IndiceCfg. GravarCFG validates the
' controls, calls Iniciar on the current profile and rebuilds it from the form. Where a password
' or S3 edit box is left unchecked, it writes back the previously stored value. Most control
' handlers only call RegistarAlteracaoDados to mark unsaved changes, while the CfgChk routines
' enable, clear and recolour the password fields. Switching or adding a profile saves the current
' one first, and bLoadON is set around programmatic changes to EcrListaCfg so its
' SelectedIndexChanged handler does not save or switch again.
Imports SyveRen.Cyraren.Rotinas.Dialogos

Partial Public Class frmCFG
    Inherits Form

#Region "Gravar Configuração"
    '---------------------------------------------------------------------------------
    ' Gravar
    '---------------------------------------------------------------------------------
    Private Function GravarCFG() As Boolean

        Dim x As Integer
        Dim sSenha As String
        Dim sSenhaEMail As String
        Dim sSenhaCloud As String
        Dim sSenhaZip As String

        Dim sSecretKey As String
        Dim sEndPoint As String
        Dim sBucket As String
        Dim sS3Pasta As String
        Dim sRegion As String
        Dim iDelDays As Integer

        ' Captures the stored passwords and S3 settings before Iniciar runs below, so each can be
        ' written back unchanged when its edit checkbox is cleared; m_IndiceCfg is 1-based, as
        ' EcrListaCfg.SelectedIndex = m_IndiceCfg - 1 elsewhere shows.
        With oSettings.CfgLinha(m_IndiceCfg)
            sSenha = .Senha
            sSenhaEMail = .EmailSenha
            sSenhaCloud = .CloudSenha
            sSenhaZip = .SenhaZIP

            sSecretKey = .S3Secretkey
            sEndPoint = .S3EndPoint
            sBucket = .S3Bucket
            sS3Pasta = .S3Pasta
            sRegion = .S3Region
            iDelDays = .S3Deldays


        End With

        ' These checks run before anything is written, so a rejected save leaves the profile as it
        ' was.
        If chkSenhaZip.Checked And (ecrSenhaZip1.Text <> ecrSenhaZip2.Text) Then
            ' The two ZIP password boxes are compared untrimmed here, whereas
            ' ecrSenhaZip1_TextChanged compares trimmed text, so a trailing space can be rejected
            ' without the stop icon showing; returning False keeps the caller on the current
            ' profile.
            MostraMensagem(Me.ParentForm, "Validar Configuração",
                           "Verifique a senha para o ficheiro compactado", False)
            Return False

        ElseIf ecrS3Pasta.Text.Trim.Length = 0 And chkUsarS3.Checked = True Then
            ' The S3 folder is required only while S3 upload is checked, and whitespace alone
            ' counts as empty.
            MostraMensagem(Me.ParentForm, "Validar Configuração",
                           "Tem de indicar a pasta destino no S3", False)
            Return False

        ElseIf chkShe.Checked And ListShed.SelectedIndex + 1 = 2 And Not m_DiasSem.Any(Function(c) c IsNot Nothing AndAlso c.Checked) Then
            ' A weekly schedule needs a day of the week (see the schedule below).
            MostraMensagem(Me.ParentForm, "Validar Configuração",
                           "Indicar o dia da semana no agendamento", False)
            Return False
        End If

        ' Iniciar is called only after validation passes; the fields and lists of the profile are
        ' then assigned from the controls or from the values captured above.
        oSettings.CfgLinha(m_IndiceCfg).Iniciar()

        With oSettings.CfgLinha(m_IndiceCfg)

            .Titulo = ecrTitulo.Text.Trim
            .Server = ecrServer.Text.Trim
            .User = ecrLogin.Text.Trim
            ' With chkSenha checked the typed password replaces the stored one; otherwise the
            ' password captured before Iniciar is kept, trimmed.
            If chkSenha.Checked Then
                .Senha = ecrSenha.Text.Trim
            Else
                .Senha = sSenha.Trim
            End If

            .DiffBackup = chkDiff.Checked
            .CompressBD = chkCompress.Checked
            .TempoCn = CInt(ecrTempo.Value)
            .PrefixoBackup = ecrPrefixo.Text.Trim
            .PastaBackup = ecrPastaBK.Text.Trim
            .CriaSubPasta = chkSubPasta.Checked
            ' PosBackup stores the raw index of the after-backup choice, which is -1 when nothing
            ' is selected.
            .PosBackup = CShort(ecrListOP.SelectedIndex)

            ' Each database name in listBDS, which frmSelBD fills through btSelBDS_Click, is added
            ' to the profile in list order.
            For x = 0 To listBDS.Items.Count - 1
                .AddBD(listBDS.Items(x))
            Next

            ' Ficheiros ZIP
            If chkZIP.Checked = False Or
               ecrDestZip.Text.Trim.Length = 0 Or
               listZIP.Items.Count = 0 Then
                ' ZIP is off when its box is unchecked, no destination is given or no files are
                ' listed; any one of these clears FicheiroZIP and sets IncPastaZip back to True.
                .FicheiroZIP = ""
                .IncPastaZip = True
            Else

                .FicheiroZIP = ecrDestZip.Text.Trim
                For x = 0 To listZIP.Items.Count - 1
                    .AddFileZIP(listZIP.Items(x))
                Next
                ' The ZIP password follows the same keep-or-replace rule as the server password.
                If chkSenhaZip.Checked Then
                    .SenhaZIP = ecrSenhaZip1.Text.Trim
                Else
                    .SenhaZIP = sSenhaZip
                End If

                .IncPastaZip = chkIncPastaZip.Checked


            End If
            ' Copiar ficheiros
            If chkCopiar.Checked = False Or
               ecrPastaCPY.Text.Trim.Length = 0 Or
               listCopiar.Items.Count = 0 Then
                ' Copying is off under the same three conditions as the ZIP block: unchecked, no
                ' target folder, or an empty list.
                .PastaCopy = ""
                .CpyDiferencial = False
            Else

                .PastaCopy = ecrPastaCPY.Text.Trim
                For x = 0 To listCopiar.Items.Count - 1
                    .AddFileCopy(listCopiar.Items(x))
                Next
                ' Differential copy is stored only if chkCpyDiff is checked and the profile is not
                ' in ModoFreeware.
                .CpyDiferencial = chkCpyDiff.Checked And Not .ModoFreeware
            End If
            ' Itens a apagar
            If chkLimpeza.Checked And ListLimpeza.Items.Count > 0 Then
                ' Cleanup folders are added only while chkLimpeza is checked, but nDias below is
                ' saved either way.
                For x = 0 To ListLimpeza.Items.Count - 1
                    .AddDirLimpar(ListLimpeza.Items(x))
                Next
            End If

            ' NºDias a apagares
            .nDias = CShort(Me.ecrNumDias.Value)
            ' Itens em FTP
            If chkUsarAzure.Checked = False And
                chkUsarFtp.Checked = False And
                chkUsarS3.Checked = False Or
                ListFTP.Items.Count = 0 Then
                ' And binds tighter than Or, so this branch runs when none of Azure, FTP or S3 is
                ' checked, or when ListFTP is empty even with a target checked; only the generic
                ' cloud fields and CloudTipo are cleared here.
                .CloudDestino = ""
                .CloudUser = ""
                .CloudSenha = ""
                .CloudTipo = EvmeLia.Classes.Geral.ClsConfigCopy.enumCloud.None
            Else
                ' S3 takes precedence when it is checked together with FTP or Azure, and the FTP
                ' credentials are blanked.
                If chkUsarS3.Checked = True Then
                    .CloudDestino = ""
                    .CloudUser = ""
                    .CloudSenha = ""

                    ' The access key always comes from the form, while the secret key, endpoint,
                    ' region, bucket, folder and retention days come from the form only when
                    ' chkSecretkey is checked, otherwise from the values captured at the start.
                    .S3AccessKey = ecrAccessKey.Text.Trim

                    If chkSecretkey.Checked Then

                        .S3Secretkey = ecrSecretKey.Text.Trim
                        .S3EndPoint = ecrS3EndPoint.Text.Trim
                        .S3Region = ecrS3Region.Text.Trim
                        .S3Bucket = ecrS3Bucket.Text.Trim
                        .S3Pasta = ecrS3Pasta.Text.Trim
                        .S3Deldays = CInt(ecrDelS3.Value)

                    Else

                        .S3Secretkey = sSecretKey.Trim
                        .S3Bucket = sBucket
                        .S3EndPoint = sEndPoint
                        .S3Pasta = sS3Pasta
                        .S3Region = sRegion
                        .S3Deldays = iDelDays

                    End If

                    ' Both cloud branches add the same ListFTP entries; only CloudTipo tells them
                    ' apart.
                    For x = 0 To ListFTP.Items.Count - 1
                        .AddFileFTP(ListFTP.Items(x))
                    Next
                    .CloudTipo = EvmeLia.Classes.Geral.ClsConfigCopy.enumCloud.S3
                Else
                    'FTP
                    .S3Pasta = ""
                    ' Together with S3Pasta above, these lines blank every S3 field, so moving a
                    ' profile to FTP or Azure drops its S3 settings.
                    .S3Region = ""
                    .S3EndPoint = ""
                    .S3Secretkey = ""
                    .S3AccessKey = ""
                    .S3Bucket = ""
                    .S3Deldays = 0

                    .CloudDestino = ecrFTPDestino.Text.Trim
                    .CloudUser = ecrUserFTP.Text.Trim

                    ' The FTP password follows the keep-or-replace rule, driven by chkSenhaFTP.
                    If chkSenhaFTP.Checked Then
                        .CloudSenha = ecrSenhaFTP.Text.Trim
                    Else
                        .CloudSenha = sSenhaCloud.Trim
                    End If

                    For x = 0 To ListFTP.Items.Count - 1
                        .AddFileFTP(ListFTP.Items(x))
                    Next

                    ' This branch is reached only with S3 unchecked and FTP or Azure checked, so
                    ' an unchecked FTP box here means Azure.
                    If chkUsarFtp.Checked Then
                        .CloudTipo = EvmeLia.Classes.Geral.ClsConfigCopy.enumCloud.Ftp
                    Else
                        .CloudTipo = EvmeLia.Classes.Geral.ClsConfigCopy.enumCloud.Azure
                    End If

                End If

            End If

            ' ShedulerType is ListShed.SelectedIndex + 1: index 0 gives 1 (every N days), 1 gives
            ' 2 (weekly) and 2 gives 3 (day N of the month), matching the labels
            ' CfgHorarioExecucao sets; the time is then stored as HH:mm, for example 9:05 becomes
            ' "09:05".
            If chkShe.Checked = True Then
                ' Escolher agendamento

                .ShedulerType = ListShed.SelectedIndex + 1

                If .ShedulerType = 2 Then
                    .ShedulerDay = ""
                    ' Builds one character per weekday box, m_DiasSem(1) to m_DiasSem(7); for
                    ' example, boxes 2 and 5 checked give "0100100".
                    For x = 1 To 7
                        .ShedulerDay = .ShedulerDay & IIf(m_DiasSem(x).Checked, "1", "0")
                    Next x
                    ' Val reads the string as a number, so only "0000000" gives 0; returning here
                    ' leaves the fields assigned above in place.
                    If Val(.ShedulerDay) = 0 Then

                        MostraMensagem(Me.ParentForm, "Validar Configuração",
                           "Indicar o dia da semana no agendamento", False)
                        Return False
                    End If
                Else
                    ' For the other types ShedulerDay holds the updnDias number as text, for
                    ' example "15" for every 15 days or the 15th of the month.
                    .ShedulerDay = updnDias.Value.ToString
                End If

                ' Agendar horas
                .ShedulerHora = Format(ecrDtHr.Value.Hour, "00") & ":" & Format(ecrDtHr.Value.Minute, "00")
            Else
                ' Sem agendamento
                .ShedulerType = 0
                ' Without a schedule the profile gets fixed defaults: type 0, day "1" and time
                ' 00:45.
                .ShedulerDay = CStr(1)
                .ShedulerHora = "00:45"
            End If

            ' Email
            .EmailUse = chkEmail.Checked
            ' chkDoErro and chkDoOK uncheck each other in their CheckedChanged handlers, so at
            ' most one of these two flags is True when set from the form.
            .EmailOnlyIfError = chkDoErro.Checked
            .EmailOnlyIfOK = chkDoOK.Checked
            .EmailOnlyResumo = chkEmailRes.Checked

            .EmailSMTP = ecrSMTP.Text.Trim
            .EmailLogin = ecrLoginEmail.Text.Trim
            ' The email password follows the same keep-or-replace rule, driven by chkSenhaEmail.
            If chkSenhaEmail.Checked Then
                .EmailSenha = ecrSenhaEmail.Text.Trim
            Else
                .EmailSenha = sSenhaEMail.Trim
            End If
            .EmailConta = ecrDesign.Text.Trim
            .EmailDestino = EcrDestTo.Text.Trim
            .EmailPort = CInt(ecrNumPorta.Value)
            .EmailSSL = chkSSL.Checked

        End With
        ' True tells the callers that switch or add profiles that validation passed.
        Return True


    End Function

#End Region

    Private Sub ecrTempo_ValueChanged(sender As Object, e As EventArgs)
        Call RegistarAlteracaoDados()
    End Sub

    ''' <summary>
    ''' Reloads oSettings through CarregarConfiguracao, passing the current freeware flag, before
    ''' closing the form.
    ''' </summary>
    Private Sub ExitForm()
        oSettings.CarregarConfiguracao(oSettings.UsoFreeware, False)
        Me.Close()
    End Sub

    Private Sub chkCompress_CheckedChanged(sender As Object, e As EventArgs)
        Call RegistarAlteracaoDados()
    End Sub


    Private Sub chkSenhaEmail_CheckedChanged(sender As Object, e As EventArgs) Handles chkSenhaEmail.CheckedChanged
        Dim chk As CheckBox = CType(sender, CheckBox)
        Call CfgChkSenhaEmail(chk)
    End Sub
    ''' <summary>
    ''' Checking the box enables the password field, empties it and gives it the ecrRef colour;
    ''' unchecking greys it with eColorBack and leaves any typed text, which GravarCFG then ignores
    ''' in favour of the stored password.
    ''' </summary>
    Private Sub CfgChkSenhaEmail(echk As CheckBox)
        If echk.Checked Then
            With ecrSenhaEmail
                .BackColor = ecrRef.BackColor
                .Enabled = True
                .Text = ""
            End With
        Else
            With ecrSenhaEmail
                .BackColor = eColorBack
                .Enabled = False
            End With
        End If
    End Sub
    ''' <summary>
    ''' Same enable-and-clear pattern, applied to the FTP password box.
    ''' </summary>
    Private Sub CfgChkSenhaFTP(echk As CheckBox)
        If echk.Checked Then
            With ecrSenhaFTP
                .BackColor = ecrRef.BackColor
                .Enabled = True
                .Text = ""
            End With
        Else
            With ecrSenhaFTP
                .BackColor = eColorBack
                .Enabled = False
            End With
        End If
    End Sub
    ''' <summary>
    ''' One checkbox governs the whole S3 block: the secret key box is cleared when enabled, and the
    ''' bucket, endpoint, folder, region, retention days and cloud file-list buttons follow the same
    ''' state, so the cloud list can be edited only while it is checked.
    ''' </summary>
    Private Sub CfgChkSecretKey(echk As CheckBox)
        Dim sTag As Boolean = echk.Checked
        Dim oColor As Color = CType(IIf(sTag, ecrRef.BackColor, eColorBack), Color)

        If sTag Then
            With ecrSecretKey
                .BackColor = oColor
                .Enabled = True
                .Text = ""
            End With
        Else
            With ecrSecretKey
                .BackColor = oColor
                .Enabled = False
            End With
        End If
        ecrS3Bucket.Enabled = sTag
        ecrS3Bucket.BackColor = oColor
        ecrS3EndPoint.Enabled = sTag
        ecrS3EndPoint.BackColor = oColor
        ecrS3Pasta.Enabled = sTag
        ecrS3Pasta.BackColor = oColor
        ecrS3Region.Enabled = sTag
        ecrS3Region.BackColor = oColor
        ecrDelS3.Enabled = sTag
        btGetFileFtp.Enabled = sTag
        btFTPadd.Enabled = sTag
        btFTPdel.Enabled = sTag
        btFTPChange.Enabled = sTag

    End Sub
    Private Sub ListShed_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListShed.SelectedIndexChanged

        Call CfgHorarioExecucao(ListShed.SelectedIndex)
        Call RegistarAlteracaoDados()
    End Sub
    ''' <summary>
    ''' Index 0 and index 2 share panDiaMes with labels for every N days and day N of the month,
    ''' while index 1 shows the weekday boxes in panSemana; other values leave the panels as they
    ''' are.
    ''' </summary>
    Private Sub CfgHorarioExecucao(ByVal iTipo As Integer)
        '' Agendamento
        Select Case iTipo
            Case 0
                panSemana.Visible = False
                panDiaMes.Visible = True
                lblEmcada.Text = "em cada"
                lblTipoE.Text = "dia(s)"

            Case 1
                panSemana.Visible = True
                panDiaMes.Visible = False
            Case 2
                panSemana.Visible = False
                panDiaMes.Visible = True
                lblEmcada.Text = "no dia"
                lblTipoE.Text = "do mês"
        End Select
        Call RegistarAlteracaoDados()
    End Sub
    Private Sub updnDias_ValueChanged(sender As Object, e As EventArgs) Handles updnDias.ValueChanged, ecrNumDias.ValueChanged, ecrTempo.ValueChanged, ecrDelS3.ValueChanged
        Call RegistarAlteracaoDados()
    End Sub
    Private Sub ecrDtHr_ValueChanged(sender As Object, e As EventArgs) Handles ecrDtHr.ValueChanged
        Call RegistarAlteracaoDados()
    End Sub

    ''' <summary>
    ''' LastPIC is skipped on hover and leave, so its border is not touched here; the other
    ''' navigation images get a border only while the mouse is over them.
    ''' </summary>
    Private Sub pBDS_MouseHover(sender As Object, e As EventArgs) Handles pSheduler.MouseHover, pDel.MouseHover, pGravar.MouseHover, pFTP.MouseHover, pExit.MouseHover, pCopiar.MouseHover, pBDS.MouseHover, pZIP.MouseHover
        Dim pb As PictureBox = CType(sender, PictureBox)
        If Not pb Is LastPIC Then
            pb.BorderStyle = BorderStyle.FixedSingle
        End If
    End Sub
    Private Sub pBDS_MouseLeave(sender As Object, e As EventArgs) Handles pSheduler.MouseLeave, pDel.MouseLeave, pGravar.MouseLeave, pFTP.MouseLeave, pExit.MouseLeave, pCopiar.MouseLeave, pBDS.MouseLeave, pZIP.MouseLeave
        Dim pb As PictureBox = CType(sender, PictureBox)
        If Not pb Is LastPIC Then
            pb.BorderStyle = BorderStyle.None
        End If

    End Sub

    Private Sub btSelBDS_Click(sender As Object, e As EventArgs) Handles btSelBDS.Click
        ' Uses the typed password only when chkSenha is checked, otherwise the stored one, the
        ' same rule GravarCFG applies.
        Dim sSenha As String = CStr(IIf(chkSenha.Checked,
                                        ecrSenha.Text,
                                        oSettings.CfgLinha(m_IndiceCfg).Senha))
        ' frmSelBD receives listBDS itself and works on that list; on OK the change is registered.
        Dim f As New frmSelBD(ecrServer.Text, ecrLogin.Text, sSenha,
                              CLng(ecrTempo.Value),
                              listBDS)

        If f.ShowDialog() = DialogResult.OK Then
            Call RegistarAlteracaoDados()

        End If
        f.Dispose()


    End Sub

    Private Sub pTesteEmail_Entrar(sender As Object, e As EventArgs) Handles pTesteEmail.MouseHover
        Dim pb As PictureBox = CType(sender, PictureBox)
        pb.BorderStyle = BorderStyle.FixedSingle

    End Sub
    Private Sub pTesteEmail_Sair(sender As Object, e As EventArgs) Handles pTesteEmail.MouseLeave
        Dim pb As PictureBox = CType(sender, PictureBox)
        pb.BorderStyle = BorderStyle.None
    End Sub
    Private Sub pTesteEmail_Click(sender As Object, e As EventArgs) Handles pTesteEmail.Click
        ' Passes the stored EmailSenha of the profile, not ecrSenhaEmail, so a newly typed
        ' password is tested only after it has been saved.
        Dim f As New frmSendE(ecrSMTP.Text, ecrLoginEmail.Text, oSettings.CfgLinha(m_IndiceCfg).EmailSenha, ecrDesign.Text)
        With f
            .ShowDialog()
        End With
    End Sub

    ''' <summary>
    ''' Copies the clicked item into the text box paired with that list; a click with no selection
    ''' leaves the box unchanged.
    ''' </summary>
    Private Sub Listas_Click(sender As Object, e As EventArgs) Handles listZIP.Click, ListLimpeza.Click, listCopiar.Click, ListFTP.Click
        Dim l As ListBox = CType(sender, ListBox)
        Dim ec As TextBox = Nothing
        If l Is listCopiar Then
            ec = Me.ecrCopiar
        ElseIf l Is ListFTP Then
            ec = Me.ecrFileFTP
        ElseIf l Is ListLimpeza Then
            ec = Me.ecrDirLimpeza
        ElseIf l Is listZIP Then
            ec = Me.ecrFileZip
        End If
        If Not l Is Nothing Then
            If l.SelectedIndex >= 0 Then
                ec.Text = CStr(l.Items(l.SelectedIndex))
            End If

        End If

    End Sub

    Private Sub btGetFileFtp_Click(sender As Object, e As EventArgs) Handles btGetFileZip.Click, btGetFileFtp.Click, btGetFileCopy.Click
        Dim b As Button = CType(sender, Button)
        Dim ecr As TextBox = Nothing
        Dim l As ListBox = Nothing
        Dim sTitulo As String = ""
        Dim iTag As Integer = 0
        ' ecr only decides whether the dialog opens: the chosen file names go to the list l, and
        ' Nothing skips the dialog.
        If b Is Me.btGetFileFtp Then
            ecr = Me.ecrFileFTP
            sTitulo = "Escolher ficheiro(s) para FTP/AZURE"
            l = ListFTP
        ElseIf b Is Me.btGetFileZip Then
            ecr = Me.ecrFileZip
            sTitulo = "Escolher ficheiro(s) para compactar"
            l = listZIP
            ' In freeware mode the ZIP and copy lists take one file: iTag 1 turns off multiselect,
            ' and once the list holds an entry ecr is cleared; for example, with one ZIP file
            ' already listed, the button does nothing.
            If oSettings.UsoFreeware Then
                iTag = 1
                If l.Items.Count >= 1 Then
                    ecr = Nothing
                End If
            End If
        ElseIf b Is Me.btGetFileCopy Then
            ecr = Me.ecrCopiar
            sTitulo = "Escolher ficheiro(s) para copiar"
            l = listCopiar
            If oSettings.UsoFreeware Then
                iTag = 1
                If l.Items.Count >= 1 Then
                    ecr = Nothing
                End If
            End If
        End If
        If Not ecr Is Nothing Then
            With Me.OpenFileName
                .Title = sTitulo
                .Multiselect = (iTag = 0)
                If .ShowDialog(Me) = DialogResult.OK Then
                    Dim i As Integer
                    For i = 0 To .FileNames.Count - 1
                        l.Items.Add(.FileNames(i))
                    Next
                    Call RegistarAlteracaoDados()
                End If
            End With
        End If

    End Sub

    Private Sub btPastaBK_Click(sender As Object, e As EventArgs) Handles btPastaBK.Click, btPastaLimpa.Click, btPasta.Click
        Dim b As Button = CType(sender, Button)
        Dim ecr As TextBox = Nothing
        Dim sTitle As String = ""
        Dim sPath As String
        Dim bNewFolder As Boolean = False


        ' btPastaLimpa adds the chosen folder to ListLimpeza, while the other two buttons write it
        ' into their text box; only the copy and backup pickers offer a new-folder button.
        If b Is Me.btPasta Then
            ecr = Me.ecrPastaCPY
            sTitle = "Pasta para copia de ficheiros..."
            bNewFolder = True
        ElseIf b Is Me.btPastaLimpa Then
            ecr = Me.ecrDirLimpeza
            sTitle = "Pasta a limpar..."
            ' Freeware mode allows one cleanup folder by skipping the dialog once the list has an
            ' entry.
            If oSettings.UsoFreeware Then
                If Me.ListLimpeza.Items.Count >= 1 Then
                    ecr = Nothing
                End If
            End If
        ElseIf b Is Me.btPastaBK Then
            ecr = Me.ecrPastaBK
            bNewFolder = True

            sTitle = "Pasta para backups..."
        End If
        If Not ecr Is Nothing Then
            Dim oFolder As New FolderBrowserDialog
            sPath = ecr.Text
            ' The dialog starts at the current text only if that folder exists.
            oFolder.SelectedPath = CStr(IIf(IO.Directory.Exists(sPath),
                                            sPath, ""))
            oFolder.Description = sTitle
            oFolder.ShowNewFolderButton = bNewFolder
            If oFolder.ShowDialog(Me) = DialogResult.OK Then
                sPath = oFolder.SelectedPath
                If b Is Me.btPastaLimpa Then
                    ListLimpeza.Items.Add(sPath)
                Else
                    ecr.Text = sPath
                End If
                Call RegistarAlteracaoDados()
            End If
        End If


    End Sub

    Private Sub btSaveZip_Click(sender As Object, e As EventArgs) Handles btSaveZip.Click
        With SaveFileName
            .Title = "Selecionar ficheiro ..."
            .Filter = "Ficheiros ZIP|*.zip"
            .OverwritePrompt = True

            ' Suggests ecrFileZip as the initial file name; the chosen path goes to ecrDestZip.
            .FileName = ecrFileZip.Text

            If .ShowDialog(Me) = DialogResult.OK Then
                ecrDestZip.Text = .FileName
                Call RegistarAlteracaoDados()
            End If
        End With
    End Sub

    Private Sub chkDoErro_CheckedChanged(sender As Object, e As EventArgs) Handles chkDoErro.CheckedChanged
        ' Checking one of chkDoErro and chkDoOK unchecks the other; both boxes are also handled by
        ' chkCompress_CheckedChanged_1.
        If chkDoErro.Checked Then chkDoOK.Checked = False
        Call RegistarAlteracaoDados()

    End Sub

    Private Sub chkDoOK_CheckedChanged(sender As Object, e As EventArgs) Handles chkDoOK.CheckedChanged
        If chkDoOK.Checked Then chkDoErro.Checked = False
        Call RegistarAlteracaoDados()


    End Sub

    Private Sub CfgChkSenhaZip(echk As CheckBox)
        If echk.Checked Then
            With ecrSenhaZip1
                .BackColor = ecrRef.BackColor
                .Enabled = True
                .Text = ""
            End With
            With ecrSenhaZip2
                .BackColor = ecrRef.BackColor
                .Enabled = True
                .Text = ""
            End With
        Else
            With ecrSenhaZip1
                .BackColor = eColorBack
                .Enabled = False
            End With
            With ecrSenhaZip2
                .BackColor = eColorBack
                .Enabled = False
            End With
        End If
    End Sub

    Private Sub ecrSenhaZip1_TextChanged(sender As Object, e As EventArgs) Handles ecrSenhaZip2.TextChanged, ecrSenhaZip1.TextChanged
        ' Runs only while bEnableEventChange is set; the stop icon and label show while the
        ' trimmed passwords differ.
        If bEnableEventChange Then
            Dim bStop As Boolean = ecrSenhaZip1.Text.Trim <> ecrSenhaZip2.Text.Trim
            ImgStop.Visible = bStop
            lblStop.Visible = bStop
        End If
    End Sub

    Private Sub ecrServer_TextChanged(sender As Object, e As EventArgs) Handles ecrLogin.TextChanged, ecrPrefixo.TextChanged, ecrServer.TextChanged, ecrAccessKey.TextChanged, ecrS3EndPoint.TextChanged, ecrS3Bucket.TextChanged, ecrS3Region.TextChanged, ecrS3Pasta.TextChanged, EcrDestTo.TextChanged, ecrDesign.TextChanged, ecrLoginEmail.TextChanged, ecrPastaBK.TextChanged, ecrSecretKey.TextChanged, ecrNumPorta.ValueChanged, ecrDelS3.ValueChanged, ecrDestZip.TextChanged
        Call RegistarAlteracaoDados()
    End Sub

    Private Sub chkCompress_CheckedChanged_1(sender As Object, e As EventArgs) Handles chkCompress.CheckedChanged, chkSSL.CheckedChanged, chkSubPasta.CheckedChanged, chkDoErro.CheckedChanged, chkDoOK.CheckedChanged, chkEmailRes.CheckedChanged, chkIncPastaZip.CheckedChanged, dw1.CheckedChanged, dw2.CheckedChanged, dw3.CheckedChanged, dw4.CheckedChanged, dw5.CheckedChanged, dw6.CheckedChanged, dw7.CheckedChanged, chkCpyDiff.CheckedChanged
        Call RegistarAlteracaoDados()
    End Sub

    ''' <summary>
    ''' After the user confirms, calls MostrarConfiguracao to redisplay the current profile.
    ''' </summary>
    Private Sub imgChange_Click(sender As Object, e As EventArgs) Handles imgChange.Click
        If MostraMensagem(Me.ParentForm, "Configurações",
                          "Cancelar as alterações efectuadas?", True) Then
            Call MostrarConfiguracao()
        End If
    End Sub

#Region "EcrCnf"
    Private Sub EcrListaCfg_SelectedIndexChanged(sender As Object, e As EventArgs) Handles EcrListaCfg.SelectedIndexChanged
        ' bLoadON is set whenever code changes the selection, so those changes skip the save and
        ' switch below.
        If bLoadON Then Exit Sub

        Dim iIndexAPOS As Integer = EcrListaCfg.SelectedIndex
        ' The current profile is saved before switching; on failure the list goes back to index
        ' m_IndiceCfg - 1 with bLoadON set so this handler does not run again, and on success, for
        ' example picking list index 2, m_IndiceCfg becomes 3.
        If Not GravarCFG() Then
            bLoadON = True
            EcrListaCfg.SelectedIndex = m_IndiceCfg - 1
            bLoadON = False
            ecrTitulo.Text = EcrListaCfg.Text
        Else
            m_IndiceCfg = iIndexAPOS + 1
            ecrTitulo.Text = EcrListaCfg.Text
            Call MostrarConfiguracao()
        End If

    End Sub

    Private Sub ecrTitulo_TextChanged(sender As Object, e As EventArgs) Handles ecrTitulo.TextChanged
        Call RegistarAlteracaoDados()

    End Sub

    ''' <summary>
    ''' Replaces the selected list entry with the new title by removing it and inserting the title
    ''' at the same index, with bLoadON set while the items change.
    ''' </summary>
    Private Sub ecrTitulo_LostFocus(sender As Object, e As EventArgs) Handles ecrTitulo.LostFocus
        With EcrListaCfg
            Dim iIndex As Integer = .SelectedIndex
            bLoadON = True
            .Items.RemoveAt(iIndex)
            .Items.Insert(iIndex, ecrTitulo.Text)
            bLoadON = False
            .SelectedIndex = iIndex
            .Text = ecrTitulo.Text
        End With
    End Sub

    Private Sub bt_AddCfg_Click(sender As Object, e As EventArgs) Handles bt_AddCfg.Click
        Dim iIndexAPOS As Integer = EcrListaCfg.SelectedIndex
        ' AddConfiguracao gets the selected list index, and the new profile is then read at
        ' RowCount, the last row, its title suffixed with "(2)", so "Diario" becomes "Diario(2)";
        ' selecting the new last entry with bLoadON clear passes through
        ' EcrListaCfg_SelectedIndexChanged.
        If GravarCFG() Then ' Gravar antes de mudar...
            With oSettings
                .AddConfiguracao(iIndexAPOS)  ' nova config
                .CfgLinha(.RowCount).Titulo = .CfgLinha(.RowCount).Titulo & "(2)"
                EcrListaCfg.Items.Add(.CfgLinha(.RowCount).Titulo)
                EcrListaCfg.SelectedIndex = EcrListaCfg.Items.Count - 1
                Call MostrarConfiguracao()
                Call RegistarAlteracaoDados()
            End With
        End If

    End Sub

    Private Sub bt_DelCfg_Click(sender As Object, e As EventArgs) Handles bt_DelCfg.Click

        ' At least one profile must remain.
        If oSettings.RowCount <= 1 Then
            MostraMensagem(Me.ParentForm, "Configurações",
                           "Não pode eliminar a última configuração...", False)
            Exit Sub
        End If

        If MostraMensagem(Me.ParentForm, "Configurações",
                          "Elimina esta configuração?", True) Then
            ' Deletes at the 1-based m_IndiceCfg and at list position iPos - 1; iPos is then
            ' clamped, so deleting profile 3 of 3 leaves 2 entries and selects index 1, and
            ' bLoadON keeps that selection change from running GravarCFG.
            Dim iPos As Integer = m_IndiceCfg

            bLoadON = True
            oSettings.DelConfiguracao(iPos)
            EcrListaCfg.Items.RemoveAt(iPos - 1)
            If iPos > EcrListaCfg.Items.Count Then
                iPos = EcrListaCfg.Items.Count
            End If

            m_IndiceCfg = iPos
            EcrListaCfg.SelectedIndex = iPos - 1
            bLoadON = False
            Call RegistarAlteracaoDados()
            Call MostrarConfiguracao()
        End If


    End Sub


#End Region

End Class
