' Scoped wait cursor: the constructor shows the wait cursor on the form, and Dispose puts back the
' default cursor, so a Using block restores it even when its work throws.
Imports System.Windows.Forms

Namespace Cyraren.Rotinas
Public Class UseWaitCursor
    Implements IDisposable

    Private ReadOnly _form As Form

    Public Sub New(form As Form)
        _form = form
        form.Cursor = Cursors.WaitCursor
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If _form IsNot Nothing Then _form.Cursor = Cursors.Default
        System.Windows.Forms.Application.UseWaitCursor = False
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub
End Class
End Namespace
