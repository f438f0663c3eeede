' Helper that appends a backslash to a folder path that lacks one, so file names can be joined by
' concatenation.
Namespace Geral
    Public Class MyFunc
        Public Shared Function CvPasta(sPasta As String) As String
            CvPasta = sPasta
            If Not sPasta.Substring(sPasta.Length - 1) = "\" Then CvPasta = sPasta & "\"

        End Function
    End Class
End Namespace
