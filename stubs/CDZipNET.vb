' Stand-in for the DynaZip CDZipNET component (commercial, served by no registry): only the events
' and the MSGID enum that frmExe declares and handles. Nothing creates it; the program zips with
' DotNetZip.
Public Class CDZipNET

    Public Enum MSGID
        MSGID_0 = 0
    End Enum

    Public Event ZipMajorStatus(ByVal ItemName As String, ByVal Percent As Integer, ByRef bCancel As Integer)
    Public Event ZipMinorStatus(ByVal ItemName As String, ByVal Percent As Integer, ByRef bCancel As Integer)
    Public Event ZipMessageCallback(ByVal MsgID As MSGID, ByVal mbType As UInteger, ByVal p1 As Integer, ByVal p2 As Integer, ByRef lpsz1 As String, ByRef lpsz2 As String, ByRef rc As Integer)

End Class
