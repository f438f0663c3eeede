Imports EvmeLia.Classes.Geral

''' <summary>
''' The service's scan (VamosProcessar), run behind the licence check: the licence object it holds
''' is one whose subscription has not ended, as OnStart would hold after a valid Licenca.txt.
''' </summary>
<Collection("Pasta do programa")>
Public Class ServiceTests

    Private Shared Function Servico(sPasta As String) As SsBackWinSrv.SsBakWinSrv
        Dim s As New SsBackWinSrv.SsBakWinSrv()
        Dim lic As New clsReadLicenca() With {.DataSubscricao = Today.AddDays(1)}
        Dim grupo As New ClsMultiCfg("1")
        Assert.True(grupo.CarregarConfiguracao(False, False, sPasta))
        grupo.CfgLinha(1).GerarNextDate()
        ' The timers as OnStart sets them up.
        Dim Temporizador = Function(nMs As Integer, sHandler As String)
                               Dim t As New Timers.Timer(nMs)
                               AddHandler t.Elapsed, CType([Delegate].CreateDelegate(GetType(Timers.ElapsedEventHandler), s,
                                   s.GetType().GetMethod(sHandler, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)), Timers.ElapsedEventHandler)
                               Return t
                           End Function
        For Each v In New Dictionary(Of String, Object) From {{"ObjLicenca", lic}, {"m_GrpCfg", grupo}, {"m_NumMaxCfg", 1}, {"m_CurrentCfg", 1},
                                                             {"Tmr", Temporizador(300000, "MyTickHandler")}, {"TrfSeq", Temporizador(50, "MyTickTarefa")}}
            s.GetType().GetField(v.Key, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(s, v.Value)
        Next
        Return s
    End Function

    <Fact>
    Public Sub Varrimento_CorreATarefaDevidaERegistaOHistorial()
        Dim sPasta As String = NovaPasta()
        Directory.CreateDirectory(sPasta & "origem")
        Directory.CreateDirectory(sPasta & "destino")
        File.WriteAllText(sPasta & "origem/a.txt", "aaa")
        File.WriteAllLines(sPasta & "Copy.txt", {"TT=Agendada", "CC=" & sPasta & "origem", "AC=" & sPasta & "destino", "TA=1", "DA=1", "HA=" & Now.ToString("HH:mm"), "ZU=0"})
        Dim sHist As String = Path.Combine(PastaProgramas(), "HistSS.txt")
        Dim nAntes As Integer = If(File.Exists(sHist), File.ReadAllText(sHist).Length, 0)

        Dim s = Servico(sPasta)
        Chamar(s, "VamosProcessar")
        Assert.Equal("aaa", File.ReadAllText(sPasta & "destino/a.txt"))
        Dim sNovo As String = File.ReadAllText(sHist).Substring(nAntes)
        Assert.Contains("GRAVADO EM", sNovo)
        Assert.Contains("[COPIAR FICHEIROS]", sNovo)
        Dim cfg As ClsConfigCopy = CType(Campo(s, "m_GrpCfg"), ClsMultiCfg).CfgLinha(1)
        Assert.Equal(Today.AddDays(1), cfg.ShedulerDate)

        ' The scan goes on through TrfSeq, which ends it and re-arms the 5-minute timer.
        Dim tmr As Timers.Timer = Campo(s, "Tmr")
        Assert.True(EsperarAte(Function() tmr.Enabled, 10))
        ' At the next tick the job is not due yet: nothing runs and the scan waits again.
        tmr.Enabled = False
        File.Delete(sPasta & "destino/a.txt")
        Chamar(s, "VamosProcessar")
        Assert.False(File.Exists(sPasta & "destino/a.txt"))
        Assert.True(tmr.Enabled)
    End Sub

End Class
