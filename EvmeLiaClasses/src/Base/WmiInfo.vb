Namespace Base

    ''' <summary>
    ''' Machine data read from WMI: the system's serial number and Windows folder, the board's
    ''' serial number and the computer's id. What WMI can't give stays empty; New never throws.
    ''' </summary>
    Public Class WmiInfo

        ''' <summary>
        ''' Each field starts as "" rather than Nothing, so every getter returns a string even when
        ''' its query throws before assigning.
        ''' </summary>
        Private mvarSerialNumber As String = ""
        Private mvarWindowsDirectory As String = ""
        Private mvarBoardSerialNumber As String = ""
        Private mvarComputerID As String = ""

        Public Sub New()
            Dim objItem As Object

            ' Each WMI class is queried in its own Try, so a failure in one query does not skip
            ' the later ones, and the exception is discarded.
            Try
                ' The "winmgmts:" moniker binds to WMI through late binding, so the properties on
                ' objItem are resolved at run time. When there are several instances, the last one
                ' read wins.
                For Each objItem In GetObject("winmgmts:").InstancesOf("Win32_OperatingSystem")
                    mvarSerialNumber = objItem.SerialNumber
                    mvarWindowsDirectory = objItem.WindowsDirectory
                Next
            Catch ex As Exception
            End Try

            Try
                For Each objItem In GetObject("winmgmts:").InstancesOf("Win32_BaseBoard")
                    mvarBoardSerialNumber = objItem.SerialNumber
                Next
            Catch ex As Exception
            End Try

            Try
                For Each objItem In GetObject("winmgmts:").InstancesOf("Win32_ComputerSystemProduct")
                    ' The id is the UUID property of Win32_ComputerSystemProduct.
                    mvarComputerID = objItem.UUID
                Next
            Catch ex As Exception
            End Try
        End Sub

        Public ReadOnly Property SerialNumber As String
            Get
                Return mvarSerialNumber
            End Get
        End Property

        Public ReadOnly Property WindowsDirectory As String
            Get
                Return mvarWindowsDirectory
            End Get
        End Property

        Public ReadOnly Property BoardSerialNumber As String
            Get
                Return mvarBoardSerialNumber
            End Get
        End Property

        Public ReadOnly Property ComputerID As String
            Get
                Return mvarComputerID
            End Get
        End Property

    End Class

End Namespace
