' Keeps the backup configuration form's option controls in step with their checkboxes, and edits
' the lists of files, folders and databases on it. Each CfgChk routine reads one checkbox and
' enables or disables a group of controls, painting enabled ones with ecrRef's background and
' disabled ones with eColorBack. The FTP, Azure and S3 routines share one set of destination and
' list controls, and checking one of those boxes unchecks the other two. Any routine that changes
' data calls RegistarAlteracaoDados, which raises bDataChanged and shows imgChange once. Freeware
' mode (oSettings.UsoFreeware) limits some lists to one entry and locks chkCpyDiff.
Option Strict Off

Imports SyveRen.Cyraren.Rotinas
Imports EvmeLia.Classes
Imports EvmeLia.Classes.Geral


Partial Public Class frmCFG
  Inherits System.Windows.Forms.Form

  ''' <summary>
  ''' Turning ZIP off also disables both password boxes and unchecks the password option, so a later
  ''' re-enable starts with no password entry open.
  ''' </summary>
  Private Sub CfgChkZIP(ByVal eChk As CheckBox)
    Dim bEnabled As Boolean = eChk.Checked

    With ecrDestZip
      .Enabled = bEnabled
      ' IIf evaluates both branches and returns Object, hence the CType back to Color. The same
      ' pattern is used in every routine below.
      .BackColor = CType(IIf(bEnabled, ecrRef.BackColor, eColorBack), Drawing.Color)
    End With

    With listZIP
      .Enabled = bEnabled
      .BackColor = CType(IIf(bEnabled, ecrRef.BackColor, eColorBack), Drawing.Color)
    End With

    With ecrFileZip
      .Enabled = bEnabled
      .BackColor = CType(IIf(bEnabled, ecrRef.BackColor, eColorBack), Drawing.Color)
    End With

    chkSenhaZip.Enabled = bEnabled
    ' Unchecked on every toggle, on or off, so the ZIP password fields stay locked until the user
    ' ticks the password box again.
    chkSenhaZip.Checked = False

    With ecrSenhaZip1
      .Enabled = False
      .BackColor = eColorBack
    End With

    With ecrSenhaZip2
      .Enabled = False
      .BackColor = eColorBack
    End With

    chkIncPastaZip.Enabled = bEnabled
    ' When ZIP is off, folder inclusion is forced back to checked. Switching ZIP on leaves
    ' whatever value it had.
    If Not bEnabled Then chkIncPastaZip.Checked = True

    btZIPAdd.Enabled = bEnabled
    btZIPDel.Enabled = bEnabled
    btZIPChange.Enabled = bEnabled

    btGetFileZip.Enabled = bEnabled

  End Sub

  Private Sub CfgChkCPY(ByVal eChk As CheckBox)
    Dim bEnabled As Boolean = eChk.Checked

    With ecrPastaCPY
      .Enabled = bEnabled
      .BackColor = CType(IIf(bEnabled, ecrRef.BackColor, eColorBack), Drawing.Color)
    End With

    With listCopiar
      .Enabled = bEnabled
      .BackColor = CType(IIf(bEnabled, ecrRef.BackColor, eColorBack), Drawing.Color)
    End With

    With ecrCopiar
      .Enabled = bEnabled
      .BackColor = CType(IIf(bEnabled, ecrRef.BackColor, eColorBack), Drawing.Color)
    End With

    With chkCpyDiff
      ' The differential-copy option is available only when copying is on and the program is not
      ' running as freeware. Its colour follows copying alone.
      .Enabled = bEnabled And Not oSettings.UsoFreeware
      .BackColor = CType(IIf(bEnabled, ecrRef.BackColor, eColorBack), Drawing.Color)
    End With

    btCPYChange.Enabled = bEnabled
    btCPYAdd.Enabled = bEnabled
    btCPYDel.Enabled = bEnabled

    btGetFileCopy.Enabled = bEnabled
    btPasta.Enabled = bEnabled

  End Sub


  Private Sub CfgChkLimpeza(ByVal eChk As CheckBox)
    Dim bEnabled As Boolean = eChk.Checked

    With ListLimpeza
      .Enabled = bEnabled
      .BackColor = CType(IIf(bEnabled, ecrRef.BackColor, eColorBack), Drawing.Color)
    End With

    With ecrDirLimpeza
      .Enabled = bEnabled
      .BackColor = CType(IIf(bEnabled, ecrRef.BackColor, eColorBack), Drawing.Color)
    End With

    btLimpaAdd.Enabled = bEnabled
    btLimpaChange.Enabled = bEnabled
    btLimpaDel.Enabled = bEnabled

    btPastaLimpa.Enabled = bEnabled
    ' CfgChkDEL also drives ecrNumDias, so whichever of the two runs last decides whether the day
    ' count is editable.
    ecrNumDias.Enabled = bEnabled

  End Sub

  Private Sub CfgChkEmail(ByVal eChk As CheckBox)
    Dim bEnabled As Boolean = eChk.Checked

    With ecrSMTP
      .Enabled = bEnabled
      .BackColor = CType(IIf(bEnabled, ecrRef.BackColor, eColorBack), Drawing.Color)
    End With

    With ecrLoginEmail
      .Enabled = bEnabled
      .BackColor = CType(IIf(bEnabled, ecrRef.BackColor, eColorBack), Drawing.Color)
    End With

    With EcrDestTo
      .Enabled = bEnabled
      .BackColor = CType(IIf(bEnabled, ecrRef.BackColor, eColorBack), Drawing.Color)
    End With

    With ecrDesign
      .Enabled = bEnabled
      .BackColor = CType(IIf(bEnabled, ecrRef.BackColor, eColorBack), Drawing.Color)
    End With

    With ecrNumPorta
      .Enabled = bEnabled
      .BackColor = CType(IIf(bEnabled, ecrRef.BackColor, eColorBack), Drawing.Color)
    End With


    With chkSSL
      .Enabled = bEnabled
      .BackColor = CType(IIf(bEnabled, ecrRef.BackColor, eColorBack), Drawing.Color)
    End With

    chkSenhaEmail.Enabled = bEnabled
    ' As with ZIP, the email password is unchecked and its box locked whenever email is toggled.
    chkSenhaEmail.Checked = False

    With ecrSenhaEmail
      .Enabled = False
      .BackColor = eColorBack
    End With

    chkDoErro.Enabled = bEnabled
    chkDoOK.Enabled = bEnabled
    chkEmailRes.Enabled = bEnabled

  End Sub

  Private Sub CfgChkUsarFTP(ByVal eChk As CheckBox)
    Dim bEnabled As Boolean = eChk.Checked
    Dim bEnabled1 As Boolean = chkUsarAzure.Checked
    Dim bEnabled2 As Boolean = chkUsarS3.Checked
    ' bongeral is read before the other two boxes are cleared below, so when this box is checked
    ' it is True, and when it is unchecked it reflects whether Azure or S3 is still on.
    Dim bongeral As Boolean = bEnabled Or bEnabled1 Or bEnabled2

    ' The S3 delete panel is always locked in FTP mode. Only CfgChkUsarS3 can enable it.
    pan_delS3.Enabled = False
    pan_delS3.BackColor = eColorBack

    ' Only checking the box makes FTP the exclusive mode and relabels the shared controls for FTP.
    ' Unchecking leaves the labels as they are.
    If bEnabled Then
      chkUsarAzure.Checked = False
      chkUsarS3.Checked = False
      lblFtpDestino.Text = "FTP de destino (especificar o caminho completo)"
      lblFtpUser.Text = "Utilizador"
      lblFtpLista.Text = "Lista de ficheiro(s)/Grupo(s) de ficheiros a enviar por FTP"
      chkSenhaFTP.Text = "Senha"
    End If

    ' FTP and Azure share pan_FTPAzure, so it is shown and pan_S3 hidden if S3 was the visible
    ' panel.
    If Not pan_FTPAzure.Visible Then
      pan_FTPAzure.Visible = True
      pan_S3.Visible = False
    End If

    With ecrFTPDestino
      .Enabled = bongeral
      .BackColor = CType(IIf(bongeral, ecrRef.BackColor, eColorBack), Drawing.Color)
    End With

    With ecrUserFTP
      .Enabled = bongeral
      .BackColor = CType(IIf(bongeral, ecrRef.BackColor, eColorBack), Drawing.Color)
    End With

    chkSenhaFTP.Enabled = bongeral
    ' On every toggle the FTP password or key option is unchecked and ecrSenhaFTP locked,
    ' whichever mode is active.
    chkSenhaFTP.Checked = False

    With ecrSenhaFTP
      .Enabled = False
      .BackColor = eColorBack
    End With

    With ListFTP
      .Enabled = bongeral
      .BackColor = CType(IIf(bongeral, ecrRef.BackColor, eColorBack), Drawing.Color)
    End With

    With ecrFileFTP
      .Enabled = bongeral
      .BackColor = CType(IIf(bongeral, ecrRef.BackColor, eColorBack), Drawing.Color)
    End With

    btFTPChange.Enabled = bongeral
    btFTPadd.Enabled = bongeral
    btFTPdel.Enabled = bongeral

    btGetFileFtp.Enabled = bongeral

  End Sub

  ''' <summary>
  ''' Mirrors CfgChkUsarFTP with Azure wording: the destination becomes an Azure folder, the user
  ''' becomes an account and the password becomes a key.
  ''' </summary>
  Private Sub CfgChkUsarAZURE(ByVal eChk As CheckBox)
    Dim bEnabled As Boolean = eChk.Checked
    Dim bEnabled1 As Boolean = chkUsarFtp.Checked
    Dim bEnabled2 As Boolean = chkUsarS3.Checked
    Dim bongeral As Boolean = bEnabled Or bEnabled1 Or bEnabled2

    pan_delS3.Enabled = False
    pan_delS3.BackColor = eColorBack

    If bEnabled Then
      chkUsarFtp.Checked = False
      chkUsarS3.Checked = False
      lblFtpDestino.Text = "Pasta de destino no Azure"
      lblFtpUser.Text = "Conta"
      lblFtpLista.Text = "Lista de ficheiro(s)/Grupo(s) de ficheiros a enviar para o AZURE"
      chkSenhaFTP.Text = "Chave"
    End If

    If Not pan_FTPAzure.Visible Then
      pan_FTPAzure.Visible = True
      pan_S3.Visible = False
    End If

    With ecrFTPDestino
      .Enabled = bongeral
      .BackColor = CType(IIf(bongeral, ecrRef.BackColor, eColorBack), Drawing.Color)
    End With

    With ecrUserFTP
      .Enabled = bongeral
      .BackColor = CType(IIf(bongeral, ecrRef.BackColor, eColorBack), Drawing.Color)
    End With



    chkSenhaFTP.Enabled = bongeral
    chkSenhaFTP.Checked = False

    With ecrSenhaFTP
      .Enabled = False
      .BackColor = eColorBack
    End With



    With ListFTP
      .Enabled = bongeral
      .BackColor = CType(IIf(bongeral, ecrRef.BackColor, eColorBack), Drawing.Color)
    End With

    With ecrFileFTP
      .Enabled = bongeral
      .BackColor = CType(IIf(bongeral, ecrRef.BackColor, eColorBack), Drawing.Color)
    End With

    btFTPChange.Enabled = bongeral
    btFTPadd.Enabled = bongeral
    btFTPdel.Enabled = bongeral

    btGetFileFtp.Enabled = bongeral

  End Sub

  Private Sub CfgChkUsarS3(ByVal eChk As CheckBox)
    Dim bEnabled As Boolean = eChk.Checked
    Dim bEnabled1 As Boolean = chkUsarFtp.Checked
    Dim bEnabled2 As Boolean = chkUsarAzure.Checked
    ' Same combined test as the FTP and Azure routines. The list controls stay usable while any of
    ' the three transfer modes is checked.
    Dim bongeral As Boolean = bEnabled1 Or bEnabled2 Or bEnabled
    If bEnabled Then
      chkUsarFtp.Checked = False
      chkUsarAzure.Checked = False
    End If

    ' Unlike the other modes, the delete panel follows S3's own box, so it is enabled only while
    ' S3 is the checked mode.
    pan_delS3.Enabled = chkUsarS3.Checked
    pan_delS3.BackColor = CType(IIf(chkUsarS3.Checked, ecrRef.BackColor, eColorBack), Drawing.Color)

    If Not pan_S3.Visible Then
      pan_FTPAzure.Visible = False
      pan_S3.Visible = True
    End If

    ' Only the access key and the secret-key checkbox follow bongeral. Endpoint, region, bucket,
    ' folder and the secret key itself are left disabled here, whatever the state.
    With ecrAccessKey
      .Enabled = bongeral
      .BackColor = CType(IIf(bongeral, ecrRef.BackColor, eColorBack), Drawing.Color)
    End With

    chkSecretkey.Enabled = bongeral
    chkSecretkey.Checked = False

    With ecrSecretKey
      .Enabled = False
      .BackColor = eColorBack
    End With

    With ecrS3EndPoint
      .Enabled = False
      .BackColor = eColorBack
    End With

    With ecrS3Region
      .Enabled = False
      .BackColor = eColorBack
    End With


    With ecrS3Bucket
      .Enabled = False
      .BackColor = eColorBack
    End With


    With ecrS3Pasta
      .Enabled = False
      .BackColor = eColorBack
    End With

    ecrDelS3.Enabled = False
    btGetFileFtp.Enabled = False

    ' These buttons are first disabled and then set again from bongeral further down, so their
    ' final state is bongeral.
    btFTPadd.Enabled = False
    btFTPdel.Enabled = False
    btFTPChange.Enabled = False

    lblFtpLista.Text = "Lista de ficheiro(s)/Grupo(s) de ficheiros a enviar para repositório S3"

    With ListFTP
      .Enabled = bongeral
      .BackColor = CType(IIf(bongeral, ecrRef.BackColor, eColorBack), Drawing.Color)
    End With

    With ecrFileFTP
      .Enabled = bongeral
      .BackColor = CType(IIf(bongeral, ecrRef.BackColor, eColorBack), Drawing.Color)
    End With

    btFTPChange.Enabled = bongeral
    btFTPadd.Enabled = bongeral
    btFTPdel.Enabled = bongeral

    btGetFileFtp.Enabled = bongeral
  End Sub


  ''' <summary>
  ''' Enables the scheduling date/time, schedule list and day counter together with their checkbox.
  ''' </summary>
  Private Sub CfgChkSheduler(ByVal eChk As CheckBox)
    Dim bEnabled As Boolean = eChk.Checked

    With ecrDtHr
      .Enabled = bEnabled
      .BackColor = CType(IIf(bEnabled, ecrRef.BackColor, eColorBack), Drawing.Color)
    End With

    With ListShed
      .Enabled = bEnabled
      .BackColor = CType(IIf(bEnabled, ecrRef.BackColor, eColorBack), Drawing.Color)
    End With

    With updnDias
      .Enabled = bEnabled
      .BackColor = CType(IIf(bEnabled, ecrRef.BackColor, eColorBack), Drawing.Color)
    End With


  End Sub

  ''' <summary>
  ''' Checking or unchecking deletion counts as a data change on top of toggling the day count.
  ''' </summary>
  Private Sub chkDel_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    Dim eChk As CheckBox = CType(sender, CheckBox)
    CfgChkDEL(eChk)
    Call RegistarAlteracaoDados()
  End Sub

  Private Sub CfgChkDEL(ByVal eChk As CheckBox)
    Dim bEnabled As Boolean = eChk.Checked
    ecrNumDias.Enabled = bEnabled


  End Sub


  ''' <summary>
  ''' Once bDataChanged is True, later calls do nothing. While bEnableEventChange is False, no edit
  ''' is recorded at all.
  ''' </summary>
  Private Sub RegistarAlteracaoDados()
    If bEnableEventChange AndAlso Not bDataChanged Then
      bDataChanged = True
      imgChange.Visible = True
    End If
  End Sub

  Private Sub ecrDestZip_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles _
                                                                                      ecrDestZip.GotFocus,
                                                                                      ecrFileZip.GotFocus,
                                                                                      ecrCopiar.GotFocus,
                                                                                      ecrPastaCPY.GotFocus,
                                                                                      EcrDestTo.GotFocus,
                                                                                      ecrSMTP.GotFocus,
                                                                                      ecrLoginEmail.GotFocus,
                                                                                      ecrSenhaEmail.GotFocus,
                                                                                      ecrDesign.GotFocus

    ' Selecting all text on focus lets typing replace the current value instead of appending to
    ' it.
    Dim eTxt As TextBox = CType(sender, TextBox)
    eTxt.SelectionStart = 0
    eTxt.SelectionLength = eTxt.Text.Length
  End Sub

  Private Sub ecrDestZip_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles _
                                                                           ecrDestZip.TextChanged,
                                                                           ecrFTPDestino.TextChanged,
                                                                           ecrUserFTP.TextChanged,
                                                                           EcrDestTo.TextChanged,
                                                                           ecrSMTP.TextChanged,
                                                                           ecrLoginEmail.TextChanged,
                                                                           ecrSenhaEmail.TextChanged,
                                                                           ecrDesign.TextChanged,
                                                                           ecrPastaCPY.TextChanged

    ' Only the boxes listed here mark the form changed as the user types. The entry boxes that
    ' feed the lists count as a change only when Add or Change commits their text.
    RegistarAlteracaoDados()
  End Sub

  Private Sub btZIPAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btZIPAdd.Click, btCPYAdd.Click,
                                                                                   btLimpaAdd.Click, btBDAdd.Click,
                                                                                   btFTPadd.Click

    Dim eBt As Button = CType(sender, Button)
    AddItemLista(eBt)
  End Sub

  ''' <summary>
  ''' The pressed button chooses which list and entry box to use. For ZIP, copy, cleanup and
  ''' database lists in freeware mode, a list that already holds one entry is dropped (eLista =
  ''' Nothing), so nothing is added and focus is not moved. The FTP list has no such cap.
  ''' </summary>
  Private Sub AddItemLista(ByVal eBt As Button)
    Dim eLista As ListBox = Nothing
    Dim eTexto As TextBox = Nothing


    If eBt Is btZIPAdd Then
      eLista = listZIP
      eTexto = ecrFileZip

      If oSettings.UsoFreeware AndAlso eLista.Items.Count >= 1 Then
        eLista = Nothing
      End If

    ElseIf eBt Is btCPYAdd Then
      eLista = listCopiar
      eTexto = ecrCopiar

      If oSettings.UsoFreeware AndAlso eLista.Items.Count >= 1 Then
        eLista = Nothing
      End If

    ElseIf eBt Is btFTPadd Then
      eLista = ListFTP
      eTexto = ecrFileFTP

    ElseIf eBt Is btLimpaAdd Then
      eLista = ListLimpeza
      eTexto = ecrDirLimpeza

      If oSettings.UsoFreeware AndAlso eLista.Items.Count >= 1 Then
        eLista = Nothing
      End If

    ElseIf eBt Is btBDAdd Then
      eLista = listBDS
      eTexto = ecrBD

      If oSettings.UsoFreeware AndAlso eLista.Items.Count >= 1 Then
        eLista = Nothing
      End If

    End If

    If eLista IsNot Nothing Then

      ' Blank or whitespace-only text is ignored. Other text is added exactly as typed, untrimmed,
      ' and the box is cleared for the next entry.
      If eTexto.Text.Trim.Length > 0 Then
        eLista.Items.Add(eTexto.Text)
        eTexto.Text = ""
        Call RegistarAlteracaoDados()
      End If

      eTexto.Focus()
    End If
  End Sub

  Private Sub btCPYDel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btZIPDel.Click, btCPYDel.Click,
                                                                                   btLimpaDel.Click, btBDDel.Click,
                                                                                   btFTPdel.Click
    Dim eBt As Button = CType(sender, Button)
    DelItemLista(eBt)
  End Sub

  ''' <summary>
  ''' Removes the selected item and keeps a selection nearby. For example, with 3 items and index 2
  ''' selected, removal leaves 2 items; iPos 2 is past the last index 1, so index 1 is selected.
  ''' Removing the only item sets SelectedIndex to -1. With no selection, only focus moves to the
  ''' list.
  ''' </summary>
  Private Sub DelItemLista(ByVal eBt As Button)
    Dim eLista As ListBox = Nothing
    Dim eItem As String
    Dim iPos As Int32

    If eBt Is btZIPDel Then
      eLista = listZIP
    ElseIf eBt Is btCPYDel Then
      eLista = listCopiar
    ElseIf eBt Is btBDDel Then
      eLista = listBDS
    ElseIf eBt Is btFTPdel Then
      eLista = ListFTP
    ElseIf eBt Is btLimpaDel Then
      eLista = ListLimpeza
    End If


    If eLista IsNot Nothing Then

      iPos = eLista.SelectedIndex
      If eLista.SelectedIndex >= 0 And eLista.SelectedIndex <= eLista.Items.Count - 1 Then
        eItem = CStr(eLista.Items(eLista.SelectedIndex))
        ' Remove works by value, so the string read from the selected index is what gets passed
        ' in.
        eLista.Items.Remove(eItem)
        Call RegistarAlteracaoDados()
        If iPos > eLista.Items.Count - 1 Then
          eLista.SelectedIndex = eLista.Items.Count - 1

        Else
          eLista.SelectedIndex = iPos
        End If
      End If

      eLista.Focus()

    End If

  End Sub

  Private Sub btZIPChange_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btZIPChange.Click, btCPYChange.Click,
                                                                                   btLimpaChange.Click, btFTPChange.Click
    Dim eBt As Button = CType(sender, Button)
    ChangeItemLista(eBt)
  End Sub

  ''' <summary>
  ''' Replaces the selected list item with the entry box text. The database list has no Change
  ''' button in this handler, so eTxt stays Nothing for any other sender and nothing happens.
  ''' </summary>
  Private Sub ChangeItemLista(ByVal eBt As Button)
    Dim eLista As ListBox = Nothing
    Dim eTxt As TextBox = Nothing


    If eBt Is btZIPChange Then
      eLista = listZIP
      eTxt = ecrFileZip

    ElseIf eBt Is btCPYChange Then
      eLista = listCopiar
      eTxt = ecrCopiar

    ElseIf eBt Is btFTPChange Then
      eLista = ListFTP
      eTxt = ecrFileFTP

    ElseIf eBt Is btLimpaChange Then
      eLista = ListLimpeza
      eTxt = ecrDirLimpeza

    End If

    If eTxt IsNot Nothing Then

      ' Needs both non-blank text and a selected item. Otherwise the list is left untouched and
      ' only focus returns to the box.
      If eTxt.Text.Trim.Length > 0 AndAlso eLista.SelectedIndex >= 0 Then
        eLista.Items(eLista.SelectedIndex) = eTxt.Text
        eTxt.Text = ""
        Call RegistarAlteracaoDados()
      End If

      eTxt.Focus()
    End If
  End Sub

  Private Sub CfgChkSenha(ByVal echk As CheckBox)

    If echk.Checked Then
      With ecrSenha
        .BackColor = ecrRef.BackColor
        .Enabled = True
        ' Enabling the password box clears it, so an earlier value is never silently kept when the
        ' option is re-ticked.
        .Text = ""
      End With
    Else
      With ecrSenha
        .BackColor = eColorBack
        .Enabled = False
      End With
    End If

  End Sub

  ''' <summary>
  ''' Leaves the form only if GravarCFG returns True and oSettings.GuardarConfiguracao then reports
  ''' success. If saving fails, the user is shown oSettings.Mensagem and the form stays open with
  ''' bDataChanged unchanged.
  ''' </summary>
  Private Sub GravarSair()

    If GravarCFG() Then
      If Not oSettings.GuardarConfiguracao Then
        Dialogos.MostraMensagem(ParentForm, "Gravar Configuração...", oSettings.Mensagem, False)
      Else
        ' Cleared before ExitForm runs, so the flag no longer marks unsaved edits at that point.
        bDataChanged = False
        ExitForm()

      End If
    End If

  End Sub
End Class
