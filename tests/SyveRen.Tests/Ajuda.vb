Imports System.Reflection

''' <summary>
''' Reaches a form's own controls and handlers as the window does, and waits while its timers run.
''' </summary>
Module Ajuda
    ''' <summary>
    ''' Instance members of any visibility are included, so a form's private controls and handlers
    ''' can be reached; static members are not.
    ''' </summary>
    Private Const Tudo As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public

    ''' <summary>
    ''' Walks from the runtime type up through its base types. At each level it tries a field and
    ''' then a property of that name, so a member declared on the form class is found before a
    ''' same-named one further up.
    ''' </summary>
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

    ''' <summary>
    ''' Looks the method up on the runtime type with the same flags and passes args positionally.
    ''' The name must resolve to a single method, because GetMethod with flags does not choose
    ''' between overloads.
    ''' </summary>
    Function Chamar(o As Object, sNome As String, ParamArray args() As Object) As Object
        Return o.GetType().GetMethod(sNome, Tudo).Invoke(o, args)
    End Function

    ''' <summary>
    ''' Calls an event handler the way a click would, with no sender and empty event arguments,
    ''' which fits the usual (sender, e) signature.
    ''' </summary>
    Sub Clicar(o As Object, sHandler As String)
        Chamar(o, sHandler, Nothing, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' The condition is checked before each wait, so a condition that is already true returns True
    ''' at once. Otherwise the loop pumps messages and sleeps 50 ms until the deadline, which keeps
    ''' form timers and BeginInvoke callbacks on this thread running. Function() False with 1 just
    ''' pumps messages for about a second and returns False.
    ''' </summary>
    Function EsperarAte(condicao As Func(Of Boolean), nSegundos As Integer) As Boolean
        Dim fim As Date = Now.AddSeconds(nSegundos)
        Do Until condicao()
            If Now > fim Then Return False
            Windows.Forms.Application.DoEvents()
            Threading.Thread.Sleep(50)
        Loop
        Return True
    End Function

    Function NovaPasta() As String
        ' A GUID in N format makes each folder unique. The trailing slash lets callers append file
        ' names with a plain &.
        Dim s As String = Path.Combine(Path.GetTempPath(), "syveren-" & Guid.NewGuid().ToString("N")) & "/"
        Directory.CreateDirectory(s)
        Return s
    End Function

    Function TextoDe(c As Windows.Forms.Control) As String
        ' Mono's MessageBox draws its text: it is kept in the form's field msgbox_text.
        If c.GetType().Name = "MessageBoxForm" Then Return CStr(Campo(c, "msgbox_text"))
        ' Joins the control's own text with the text of all its descendants, recursively, so a
        ' single Contains check finds a message wherever the dialog shows it.
        Return c.Text & " " & String.Join(" ", c.Controls.Cast(Of Windows.Forms.Control).Select(Function(k) TextoDe(k)))
    End Function

    Function PastaProgramas() As String
        Return AppDomain.CurrentDomain.BaseDirectory
    End Function
End Module

''' <summary>
''' Answers every modal dialog that opens on this thread (frmMSG, MessageBox) and keeps its text.
''' </summary>
Class RespostaDialogos
    Implements IDisposable
    ''' <summary>
    ''' Filled by the timer and also by BeginInvoke callbacks on other threads, hence a concurrent
    ''' queue. Tests join it with | and search the result.
    ''' </summary>
    Public ReadOnly Textos As New Concurrent.ConcurrentQueue(Of String)
    ''' <summary>
    ''' Each form is answered only once, because a dialog whose DialogResult is set may still be
    ''' listed on the next tick.
    ''' </summary>
    Private ReadOnly m_Respondidos As New HashSet(Of Windows.Forms.Form)
    ''' <summary>
    ''' A Windows Forms timer ticks only while this thread pumps messages, as it does inside a modal
    ''' ShowDialog loop or EsperarAte, which is exactly when dialogs need answering.
    ''' </summary>
    Private ReadOnly m_Timer As New Windows.Forms.Timer With {.Interval = 100}

    Sub New(resposta As Windows.Forms.DialogResult)
        AddHandler m_Timer.Tick, Sub()
                                     ' ToList copies OpenForms first, because answering a dialog
                                     ' closes it and changes that collection during the loop.
                                     For Each f In Windows.Forms.Application.OpenForms.Cast(Of Windows.Forms.Form).ToList()
                                         If f.Modal AndAlso f.Visible AndAlso Not m_Respondidos.Contains(f) Then
                                             m_Respondidos.Add(f)
                                             ' A dialog shown from a worker thread is answered on its own thread.
                                             If f.InvokeRequired Then
                                                 f.BeginInvoke(Sub()
                                                                   Textos.Enqueue(TextoDe(f))
                                                                   f.DialogResult = resposta
                                                               End Sub)
                                             Else
                                                 Textos.Enqueue(TextoDe(f))
                                                 ' Setting DialogResult on a modal form ends its
                                                 ' ShowDialog with that value.
                                                 f.DialogResult = resposta
                                             End If
                                         End If
                                     Next
                                 End Sub
        m_Timer.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Disposing the timer stops further answers, so dialogs opened after the Using block stay
        ' open.
        m_Timer.Dispose()
    End Sub
End Class
