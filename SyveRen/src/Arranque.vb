''' <summary>
''' Starts the application: a first command-line argument of AUTO, in any letter case, turns on
''' automatic mode, then a splash form shows modally before frmMain runs as the main form with that
''' flag.
''' </summary>
Module Arranque
    Public Enum TipoMensagem
        eMsgInformacao = 0
        eMsgErro
        eMsgAviso
    End Enum

    <STAThread>
    Public Sub Main()
        Dim AutoExec As Boolean = False
        Dim oParam As New ArrayList
        For x As Integer = 0 To My.Application.CommandLineArgs.Count - 1
            oParam.Add(My.Application.CommandLineArgs(x))
        Next
        If oParam.Count > 0 Then
            If UCase(CStr(oParam(0))) = "AUTO" Then
                AutoExec = True
            End If
        End If
        Dim f As New frmSplash(True) With {.StartPosition = FormStartPosition.CenterScreen}
        f.ShowDialog()
        Windows.Forms.Application.Run(New frmMain(AutoExec))

    End Sub

End Module
