Imports System.Windows.Forms
Imports EvmeLia.Classes.Base
Imports EvmeLia.Classes.Geral

Public Class RegistrationTests

    <Fact>
    Public Sub IdDaMaquina_NaoZeroEEstavel()
        Dim h As New ClsHaspDisc()
        Dim n1 As Long = h.GetMachineID()
        Assert.NotEqual(0L, n1)
        ' This machine has no WMI: the reason is kept as text.
        Assert.StartsWith("GetNumber:", h.Mensagem)
        ' The same from another folder (another file system) as the service and the program share it.
        Dim sAntes As String = Environment.CurrentDirectory
        Try
            Environment.CurrentDirectory = "/dev/shm"
            Assert.Equal(n1, New ClsHaspDisc().GetMachineID())
        Finally
            Environment.CurrentDirectory = sAntes
        End Try
    End Sub

    ''' <summary>
    ''' The maker's mail server name is mapped to 127.0.0.1 in /etc/hosts by tests/run.sh.
    ''' </summary>
    <Fact>
    Public Sub PedidoDeRegisto_EnviaOFormulario()
        Dim sID As String = New ClsHaspDisc().GetMachineID().ToString()
        Dim lic As New clsReadLicenca()
        lic.OpenLicencabackup(NovaPasta(), sID)
        Dim f As New SyveRen.frmReg(lic)
        f.Show()
        Assert.Equal("V/NIF", CType(Campo(f, "ecrNIF"), Control).Text)
        CType(Campo(f, "ecrNome"), Control).Text = "Empresa Teste Lda"
        CType(Campo(f, "ecrNIF"), Control).Text = "123456789"
        CType(Campo(f, "ecrEmail"), Control).Text = "cliente@example.com"
        Using s As New SmtpSink(25), d As New RespostaDialogos(DialogResult.Yes)
            Clicar(f, "OK_Button_Click")
            Assert.Contains("Email enviado com sucesso...", String.Join("|", d.Textos))
            Dim sMsg As String = Nothing
            Assert.True(s.Mensagens.TryDequeue(sMsg))
            Assert.Contains("Pedido de Registo (" & sID & ")", sMsg)
            For Each sTexto In {"Empresa Teste Lda", "123456789", "cliente@example.com", "Subscrição de 1 ano"}
                Assert.Contains(sTexto, sMsg)
            Next
        End Using
        Assert.True(f.IsDisposed)
    End Sub

End Class
