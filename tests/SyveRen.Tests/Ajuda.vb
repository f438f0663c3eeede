Imports System.Reflection

''' <summary>
''' Reaches a form's own controls and handlers as the window does, and waits while its timers run.
''' </summary>
Module Ajuda
    Private Const Tudo As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public

    Function Campo(o As Object, sNome As String) As Object
        Dim t As Type = o.GetType()
        Do
            Dim f = t.GetField(sNome, Tudo)
            If f IsNot Nothing Then Return f.GetValue(o)
            Dim p = t.GetProperty(sNome, Tudo)
            If p IsNot Nothing Then Return p.GetValue(o)
            t = t.BaseType
        Loop
    End Function

    Function Chamar(o As Object, sNome As String, ParamArray args() As Object) As Object
        Return o.GetType().GetMethod(sNome, Tudo).Invoke(o, args)
    End Function

    Sub Clicar(o As Object, sHandler As String)
        Chamar(o, sHandler, Nothing, EventArgs.Empty)
    End Sub

    Function EsperarAte(condicao As Func(Of Boolean), nSegundos As Integer) As Boolean
        Dim fim As Date = Now.AddSeconds(nSegundos)
        Do Until condicao()
            If Now > fim Then Return False
            Windows.Forms.Application.DoEvents()
            Threading.Thread.Sleep(50)
        Loop
        Return True
    End Function

    Function PastaProgramas() As String
        Return AppDomain.CurrentDomain.BaseDirectory
    End Function
End Module
