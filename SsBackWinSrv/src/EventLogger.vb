Imports System.ServiceProcess
Imports System.IO
Public Class EventLogger
    Private Shared myAppName As String = "Arquivo de Ficheiros" ' Event source name used for entries written by this service
    Private Shared myAppProd As String = "Cyraren" ' Event log in which the event source is registered
    ''' <summary>
    ''' Returns False instead of throwing on any failure, so logging can never stop the service.
    ''' Callers here ignore the result, so a failed entry is simply lost.
    ''' </summary>
    Public Shared Function WriteToEventLog(ByVal entry As String, Optional ByVal eventType As EventLogEntryType = EventLogEntryType.Information) As Boolean
        Dim objEventLog As New EventLog
        Try
            'Register the App as an Event Source
            If Not EventLog.SourceExists(myAppName) Then
                ' Creating an event source needs administrative rights. The installer runs the
                ' service as LocalSystem.
                EventLog.CreateEventSource(myAppName, myAppProd)
            End If

            objEventLog.Source = myAppName

            'WriteEntry is overloaded; this is one
            'of 10 ways to call it
            objEventLog.WriteEntry(entry, eventType)
            Return True
        Catch ex As Exception
            Return False
        Finally
            objEventLog.Dispose()
        End Try
    End Function
End Class

Public Class FileIO
    ' Handle Writing to File
    Public Shared Sub WriteToFile(ByVal strToWrite As String)
        Dim sw As StreamWriter
        Try
            sw = New StreamWriter(System.AppDomain.CurrentDomain.BaseDirectory & "\MyFile.txt", True)
            sw.Write(strToWrite)
            sw.Flush()
            sw.Close()

        Catch ex As Exception
            If sw IsNot Nothing Then sw.Close()
        End Try
    End Sub
End Class
