Imports EvmeLia.Classes.Geral
Imports System.IO
Imports System.Net

Namespace Operacoes
''' <summary>
''' Sends the cloud list of a configuration to the FTP folder CloudDestino, one file at a time, as
''' the execution screen does. A failed file stops the sending.
''' </summary>
Public Class ClsUseFTP
    ''' <summary>
    ''' Files to send, 0-based. m_Counter holds how many slots are valid, because slot 0 exists even
    ''' when the list is empty.
    ''' </summary>
    Dim m_ListaFiles() As String
    Dim m_Counter As Integer
    Dim m_Mensagem As String
    Dim oSettings As ClsConfigCopy
    Dim m_ErroGrave As Boolean
    Dim m_bInfoReduzida As Boolean
    Public Property Errograve As Boolean
        Get
            Return m_ErroGrave
        End Get
        Set(value As Boolean)
            m_ErroGrave = value
        End Set
    End Property
    Public Property Mensagem As String
        Set(ByVal Value As String)
            Me.m_Mensagem = Value
        End Set
        Get
            Return (Me.m_Mensagem)
        End Get
    End Property
    Sub New(ByVal oCfg As ClsConfigCopy)
        ReDim m_ListaFiles(0)
        oSettings = oCfg
        m_Mensagem = ""
        m_ErroGrave = False
        m_bInfoReduzida = oCfg.EmailOnlyResumo
    End Sub

    Public Function DoEnvioFicheirosFTP() As Boolean
        Dim sOrigem As String
        Dim sFicheiro As String
        Dim i As Integer

        DoEnvioFicheirosFTP = True
        m_Mensagem = "Enviar Ficheiros por FTP para > " & oSettings.CloudDestino
        ' Reset on every call, so a second call does not resend the previous list.
        ReDim m_ListaFiles(0)
        m_Counter = 0
        Try
            For i = 1 To oSettings.NumFilesCloud
                ' Each entry can be a folder, a single file, or a folder path ending in a file
                ' pattern.
                sOrigem = UtilityFunctions.SubstituirVarBakups(oSettings.FilesCloud(i))
                If Directory.Exists(sOrigem) And File.Exists(sOrigem) = False Then
                    ' Only the folder's top-level files are taken. Subfolders are not searched.
                    For Each sFicheiro In Directory.GetFiles(sOrigem)
                        ReDim Preserve m_ListaFiles(m_Counter)
                        m_ListaFiles(m_Counter) = sFicheiro
                        m_Counter += 1
                    Next sFicheiro
                ElseIf Directory.Exists(sOrigem) = False And File.Exists(sOrigem) Then
                    ReDim Preserve m_ListaFiles(m_Counter)
                    m_ListaFiles(m_Counter) = sOrigem
                    m_Counter += 1
                Else
                    ' Neither a folder nor a file, so the last segment is used as a pattern.
                    ' "C:\Dados\*.bak" searches "C:\Dados" for "*.bak". A missing folder throws
                    ' into the Catch.
                    Dim d = sOrigem.Split("\"c, "/"c)
                    Dim s As String = d(d.Length - 1)
                    For Each sFicheiro In Directory.GetFiles(sOrigem.Substring(0, sOrigem.Length - (s.Length + 1)), s)
                        ReDim Preserve m_ListaFiles(m_Counter)
                        m_ListaFiles(m_Counter) = sFicheiro
                        m_Counter += 1
                    Next sFicheiro
                End If
            Next i

            ' With no files the function returns True and Errograve stays False.
            If m_Counter = 0 Then
                m_Mensagem = m_Mensagem & vbCrLf & "Não havia ficheiros para enviar por FTP..."
                Exit Function
            End If

            Using client As New WebClient
                client.Credentials = New NetworkCredential(oSettings.CloudUser, oSettings.CloudSenha)
                For i = 0 To m_Counter - 1
                    Dim ss() As String = m_ListaFiles(i).Split("\"c, "/"c)
                    ' The remote name is only the local file name, appended to CloudDestino.
                    ' UploadFile throws on failure, which stops the remaining uploads. Files
                    ' already sent stay sent.
                    client.UploadFile(New Uri(oSettings.CloudDestino & "/" & ss(ss.Length - 1)), m_ListaFiles(i))
                    If m_bInfoReduzida = False Then
                        m_Mensagem = m_Mensagem & vbCrLf & "   " & m_ListaFiles(i)
                    End If
                Next i
            End Using
            If m_bInfoReduzida = False Then
                m_Mensagem = m_Mensagem & vbCrLf & "-------------------------"
            End If
            ' Reached only when every upload succeeded, so m_Counter equals the number sent.
            m_Mensagem = m_Mensagem & vbCrLf & "Envio de " & m_Counter.ToString & " Ficheiro(s)"
        Catch ex As Exception
            ' Lines for files already uploaded stay in the message ahead of the error.
            m_Mensagem = m_Mensagem & vbCrLf & "Erro no FTP : " & ex.Message
            m_ErroGrave = True
            DoEnvioFicheirosFTP = False
        End Try

    End Function

End Class
End Namespace
