' Stand-in for the Windows COM class Scripting.FileSystemObject (no COM on this machine): only
' GetDrive(path).SerialNumber, which ClsHaspDisc reads for the machine id. CreateObject finds it
' by its ProgId. The serial number is the id of the device that holds the path's file system; the
' empty drive (no Windows folder known) is the system drive, the file system that holds "/".
Imports System.Runtime.InteropServices

<ProgId("Scripting.FileSystemObject")>
Public Class FileSystemObject

    Public Function GetDrive(ByVal sDrive As String) As Drive
        Return New Drive(IO.Path.GetFullPath(If(String.IsNullOrEmpty(sDrive), "/", sDrive)))
    End Function

    Public Class Drive
        Private ReadOnly m_Serial As Long

        Public Sub New(ByVal sPath As String)
            m_Serial = CLng(New Mono.Unix.UnixFileInfo(sPath).Device)
        End Sub

        Public ReadOnly Property SerialNumber As Long
            Get
                Return m_Serial
            End Get
        End Property
    End Class

End Class
