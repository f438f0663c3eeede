' Dialog that handles the access password for the configuration in one of three modes, chosen once
' in the constructor from the bValidar argument and whether PasswordManager already holds a
' password: check an existing password, remove it, or set a new one. btOk_Click branches on the
' same two flags and reports the outcome through DialogResult: OK when a check passes, Ignore when
' protection was added or removed, Cancel from btCancel.
Imports SyveRen.Cyraren.Rotinas

Public Class frmPass

    Dim mValidar As Boolean


    Sub New(ByVal bValidar As Boolean)
        InitializeComponent()
        mValidar = bValidar
        ' Read only here, so a password set or cleared elsewhere while the dialog is open is not
        ' seen.
        bSenha = PasswordManager.HasPassword()

        If mValidar Then
            Me.Text = "Indicar senha de acesso à configuração"
        ElseIf bSenha Then
            Me.Text = "Remover protecção ao acesso à configuração"
        Else
            Me.Text = "Proteger acesso à configuração"

        End If
        Me.AcceptButton = btOk
        Me.CancelButton = btCancel


        ' The confirmation field is only shown when a new password is being set.
        If bSenha Or mValidar Then
            lblPass2.Visible = False
            ecrPass2.Visible = False

        End If


    End Sub

    Dim bSenha As Boolean

    Private Sub btOk_Click(sender As Object, e As EventArgs) Handles btOk.Click


        Me.Cursor = Cursors.WaitCursor
        btOk.Enabled = False
        btCancel.Enabled = False

        ecrPass1.Enabled = True
        ecrPass2.Enabled = True

        ' Stays True unless the two entries differ, and only then is SetPassword skipped.
        Dim bSenhasIguais As Boolean = True

        If bSenha Then

            ' Input is trimmed before checking, so an entry of " abc " is compared as "abc".
            If PasswordManager.ValidatePassword(ecrPass1.Text.Trim()) Then
                If mValidar Then

                    Me.DialogResult = DialogResult.OK
                    Me.Close()
                Else
                    PasswordManager.ClearPassword()

                    ' Ignore rather than OK tells the caller that protection was removed, not that
                    ' access was granted.
                    Me.DialogResult = DialogResult.Ignore
                    Me.Close()

                End If

            Else
                MessageBox.Show("Senha incorreta.", "Erro", MessageBoxButtons.OK, MessageBoxIcon.Error)

            End If

        Else
            Dim password = ecrPass1.Text.Trim()
            ' A blank or all-space entry does nothing and shows no message, leaving the dialog
            ' open.
            If String.IsNullOrWhiteSpace(password) Then
            Else

                Dim confirmPassword = ecrPass2.Text.Trim()

                If password <> confirmPassword Then
                    MessageBox.Show("As senhas não coincidem.", "Erro", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    bSenhasIguais = False
                End If

                If bSenhasIguais Then

                    Try
                        PasswordManager.SetPassword(password)

                        ' The stored password is the trimmed text, matching the trimmed comparison
                        ' in the check branch.
                        Me.DialogResult = DialogResult.Ignore
                        Me.Close()


                    Catch ex As Exception
                        MessageBox.Show("Erro ao definir a senha: " & ex.Message, "Erro", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try
                End If
            End If
        End If

        ' Reached on every path, so the controls are usable again after any error message.
        ecrPass1.Enabled = True
        ecrPass2.Enabled = True
        btOk.Enabled = True
        btCancel.Enabled = True
        Me.Cursor = Cursors.Default

    End Sub

    Private Sub btCancel_Click(sender As Object, e As EventArgs) Handles btCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()

    End Sub

End Class
