' Derives numeric machine identifiers from the operating-system serial number and the Windows
' drive's volume serial. The machine ID also uses board and computer identifiers from WmiInfo. The
' constructor computes HaspNumber straight away through a direct WMI query, then creates the
' WmiInfo instance that WMI_GetNumber and GetMachineID read. All three computations call
' GetDiscSerialNumber first, which stores the volume serial in mvarDiscNS for them to read.
' Failures are reported through Erro and Mensagem rather than thrown, and -1 is returned when a
' computation itself throws.
Namespace Base

    Public Class ClsHaspDisc

        Private mvarHaspNumber As Long
        Private mvarMensagem As String
        ''' <summary>
        ''' Holds the OS serial until a number is computed, then the combined digit-and-volume
        ''' string that SerialNumber exposes.
        ''' </summary>
        Private mvarNS As String
        ''' <summary>
        ''' Written by GetDiscSerialNumber and read immediately afterwards by each caller; it stays
        ''' empty when the volume lookup fails.
        ''' </summary>
        Private mvarDiscNS As String
        Private mvarErro As Boolean
        Private m_WMI As WmiInfo

        Public Sub New()
            Iniciar()
        End Sub

        Public Property HaspNumber As Integer
            Get
                Return mvarHaspNumber
            End Get
            Set(value As Integer)
                mvarHaspNumber = value
            End Set
        End Property

        Public ReadOnly Property Mensagem As String
            Get
                Return mvarMensagem
            End Get
        End Property
        Public ReadOnly Property SerialNumber As String
            Get
                Return mvarNS
            End Get
        End Property
        Public ReadOnly Property Erro As Boolean
            Get
                Return mvarErro
            End Get
        End Property

        Private Sub Iniciar()

            mvarMensagem = ""
            mvarNS = ""
            mvarDiscNS = ""
            mvarErro = False

            ' Runs before m_WMI exists, so GetNumber queries WMI itself rather than going through
            ' WmiInfo.
            mvarHaspNumber = GetNumber()

            m_WMI = New WmiInfo

        End Sub

        Private Function GetNumber() As Long

            Dim aux As Long
            Dim Serial As String
            Dim Win As String

            Dim objItem As Object

            Dim achar As String
            Dim i As Integer

            GetNumber = 0

            Try

                aux = 0

                ' If several instances are returned, the last one's serial and Windows directory
                ' are the ones kept.
                For Each objItem In GetObject("winmgmts:").InstancesOf("Win32_OperatingSystem")
                    mvarNS = objItem.serialnumber
                    Win = objItem.WindowsDirectory
                Next

                Serial = ""
                ' Keeps only the digits, prepending each one so they end up reversed: "12-34"
                ' gives "4321".
                For i = 1 To Len(mvarNS)
                    achar = Mid(mvarNS, i, 1)
                    If achar >= "0" And achar <= "9" Then Serial = achar & Serial
                Next

                If Me.GetDiscSerialNumber(Win) Then
                    ' The reversed digits are followed by the volume serial, appended twice.
                    mvarNS = Serial & mvarDiscNS & mvarDiscNS
                    aux = 0
                    For i = 1 To Len(mvarNS)
                        achar = Mid(mvarNS, i, 1)
                        ' Each character adds its position times a third of its position times its
                        ' character code; at i = 3 an "A" (65) adds 3 * 1 * 65 = 195.
                        aux = aux + i * (i / 3) * Asc(achar)
                    Next
                    GetNumber = CInt(aux)
                Else
                    ' A failed volume lookup yields 0, which keeps it apart from the -1 returned
                    ' when an exception is caught.
                    GetNumber = 0
                End If

            Catch ex As Exception
                mvarErro = True
                mvarMensagem = "GetNumber:" & ex.Message
                GetNumber = -1
            End Try

        End Function

        Private Function GetDiscSerialNumber(ByVal sDrive As String) As Boolean

            Dim fso As Object
            Dim fld As Object

            Try

                mvarDiscNS = ""

                fso = CreateObject("Scripting.FileSystemObject")
                ' Takes the drive letter and colon, so "C:\Windows" gives "C:".
                fld = fso.GetDrive(Left(sDrive, 2))
                mvarDiscNS = fld.serialnumber
                GetDiscSerialNumber = True

            Catch ex As Exception
                mvarMensagem = "GetSerialNumber:" & ex.Message
                GetDiscSerialNumber = False
                mvarErro = True
            End Try

        End Function

        Public Function WMI_GetNumber() As Long

            Dim aux As Long
            Dim Serial As String
            Dim Win As String

            Dim achar As String
            Dim i As Integer

            WMI_GetNumber = 0

            Try

                aux = 0

                ' Same steps as GetNumber, but the OS serial and Windows directory come from the
                ' WmiInfo instance.
                mvarNS = m_WMI.SerialNumber
                Win = m_WMI.WindowsDirectory

                Serial = ""
                For i = 1 To Len(mvarNS)
                    achar = Mid(mvarNS, i, 1)
                    If achar >= "0" And achar <= "9" Then Serial = achar & Serial
                Next

                If Me.GetDiscSerialNumber(Win) Then
                    mvarNS = Serial & mvarDiscNS & mvarDiscNS
                    aux = 0
                    For i = 1 To Len(mvarNS)
                        achar = Mid(mvarNS, i, 1)
                        aux = aux + i * (i / 3) * Asc(achar)
                    Next
                    WMI_GetNumber = CInt(aux)
                Else
                    WMI_GetNumber = 0
                End If

            Catch ex As Exception
                mvarErro = True
                mvarMensagem = "WMI_GetNumber:" & ex.Message
                WMI_GetNumber = -1
            End Try

        End Function

        Public Function GetMachineID() As Long
            Try
                Dim achar As String
                Dim i As Integer
                Dim Win As String
                Dim sID As String

                ' Only this method clears the error flag before running; the other methods leave
                ' an earlier error set.
                mvarErro = False
                GetMachineID = 0

                Win = m_WMI.WindowsDirectory

                If Me.GetDiscSerialNumber(Win) Then

                    ' The volume serial appears only once here, unlike the doubled form used in
                    ' the other two numbers.
                    sID = m_WMI.BoardSerialNumber & m_WMI.ComputerID & mvarDiscNS

                    GetMachineID = 0
                    For i = 1 To Len(sID)
                        achar = Mid(sID, i, 1)
                        ' Weights each character by its position times half its position: at i = 4
                        ' a "0" (48) adds 4 * 2 * 48 = 384. The result stays 0 if the volume
                        ' lookup fails.
                        GetMachineID = GetMachineID + i * (i / 2) * Asc(achar)
                    Next

                End If
            Catch ex As Exception
                mvarErro = True
                mvarMensagem = Err.Description
                GetMachineID = -1
            End Try
        End Function

    End Class


End Namespace
