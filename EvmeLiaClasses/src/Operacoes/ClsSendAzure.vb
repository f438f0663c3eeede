' Gathers local files named by configuration entries and uploads them into an Azure file share,
' reporting progress through events. DoSendAzure builds the path list in m_ListaFiles and counts
' it in m_Counter, then creates m_cts and starts SendFilesAsync. SendFilesAsync opens the share
' with CloudUser and CloudSenha, picks the target directory from CloudDestino and uploads each
' listed path. Log text accumulates in m_Mensagem, and outcomes are reported by raising OnStop
' with it. StopJob cancels the running upload through m_cts, and LimparJob drops that source.
Imports Microsoft.WindowsAzure.Storage
Imports Microsoft.WindowsAzure.Storage.File
Imports System.IO
Imports System.Threading

Namespace Operacoes
    Public Class ClsSendAzure

        ''' <summary>
        ''' Paths to upload. Once any path is added it holds exactly m_Counter entries; when nothing
        ''' is found it keeps one empty slot.
        ''' </summary>
        Dim m_ListaFiles(0) As String
        ''' <summary>
        ''' Number of listed paths, which is also the index the next path is written to.
        ''' </summary>
        Dim m_Counter As Integer
        Dim m_Mensagem As String
        Dim m_MsgTask As String
        Private oSettings As Classes.Geral.ClsConfigCopy
        Dim m_ErroGrave As Boolean
        ''' <summary>
        ''' When true, the per-file lines and the listing header are left out of m_Mensagem, so only
        ''' the summary remains.
        ''' </summary>
        Private m_bInfoReduzida As Boolean

        ''' <summary>
        ''' Last error code: -1 storage error creating the share, -2 other share error, -3 file gone
        ''' at upload time, -4 listing or general failure, -9 cancelled.
        ''' </summary>
        Dim m_ErroTask As Integer

        Dim m_Fim As Boolean
        ''' <summary>
        ''' Created fresh by each DoSendAzure. Its token goes to every awaited Azure call, so
        ''' StopJob can interrupt the upload.
        ''' </summary>
        Dim m_cts As CancellationTokenSource

        Public Event OnInformation(sMgs As String)
        Public Event OnSendFilesNumber(nFiles As Integer)
        Public Event OnSendFileBegin(sMgs As String)
        Public Event OnSendFileEnd(sMgs As String)
        Public Event OnBegin()
        Public Event OnStop(bErro As Boolean, Msg As String)
        Public Event OnSendFileError(Msg As String)

        Public Property Fim As Boolean
            Get
                Return m_Fim
            End Get
            Set(value As Boolean)
                m_Fim = value
            End Set
        End Property
        Public Property Errograve As Boolean
            Get
                Return m_ErroGrave
            End Get
            Set(value As Boolean)
                m_ErroGrave = value
            End Set
        End Property


        Public Property Mensagem As String
            Get
                Return m_Mensagem
            End Get
            Set(value As String)
                m_Mensagem = value
            End Set
        End Property

        Public Sub New(ByVal oCfg As Classes.Geral.ClsConfigCopy)
            oSettings = oCfg
            m_Mensagem = ""
            m_ErroGrave = False
            m_ErroTask = 0
            m_MsgTask = ""

            m_bInfoReduzida = oCfg.EmailOnlyResumo

        End Sub

        ''' <summary>
        ''' Only signals the token. The running task stops at its next awaited Azure call and raises
        ''' OnStop(True, ...) with code -9. Returns True even when nothing is running.
        ''' </summary>
        Public Function StopJob() As Boolean
            If m_cts IsNot Nothing Then
                m_cts.Cancel()
            End If
            Return True
        End Function

        ''' <summary>
        ''' After this, StopJob has nothing to cancel until the next DoSendAzure.
        ''' </summary>
        Public Function LimparJob() As Boolean
            m_cts = Nothing
            Return True
        End Function

        Public Function DoSendAzure() As Boolean

            DoSendAzure = True
            Dim sFile As String
            Dim sSourceDir As String
            Dim bolDestinyAddSubDir As Boolean
            m_Mensagem = "Enviar Ficheiros (AZURE) > " & oSettings.CloudDestino
            If m_bInfoReduzida = False Then m_Mensagem = m_Mensagem & vbNewLine & " Obter lista de ficheiros:"


            '' Create ListFiles.
            Dim nTotalEntries As Integer

            ' ReDim to 0 leaves one slot and m_Counter 0. The first ReDim Preserve keeps size 1
            ' and later ones grow by one, so three files give length 3 and m_Counter 3.
            ReDim m_ListaFiles(0)
            m_Counter = m_ListaFiles.GetUpperBound(0)

            ' An entry that cannot be listed (its folder is missing, or it has no folder) ends the
            ' send as an error (-4), with no upload.
            Try
                ' Entries are read 1-based up to NumFilesCloud. Each is expanded by
                ' SubstituirVarBakups before it is tested.
                For i As Integer = 1 To oSettings.NumFilesCloud
                    sSourceDir = Rotinas.UtilityFunctions.SubstituirVarBakups(oSettings.FilesCloud(i))

                    ' A folder contributes only its top-level files; subfolders are not searched.
                    If System.IO.Directory.Exists(sSourceDir) And System.IO.File.Exists(sSourceDir) = False Then

                        For Each sFile In System.IO.Directory.GetFiles(sSourceDir)
                            ReDim Preserve m_ListaFiles(m_Counter)
                            m_ListaFiles(m_Counter) = sFile
                            m_Counter += +1
                        Next

                    Else

                        If System.IO.Directory.Exists(sSourceDir) = False And System.IO.File.Exists(sSourceDir) = True Then
                            ReDim Preserve m_ListaFiles(m_Counter)
                            m_ListaFiles(m_Counter) = sSourceDir
                            m_Counter += +1
                        Else
                            ' file specified includes name supposedly.
                            Dim sName As String = sSourceDir.Split("\"c, "/"c)(sSourceDir.Split("\"c, "/"c).Length - 1)

                            For Each sFile In System.IO.Directory.GetFiles(sSourceDir.Substring(0, sSourceDir.Length - (sName.Length + 1)), sName)
                                ReDim Preserve m_ListaFiles(m_Counter)
                                m_ListaFiles(m_Counter) = sFile
                                m_Counter += +1
                            Next
                        End If
                    End If
                Next
            Catch ex As Exception
                DoSendAzure = False
                m_MsgTask = ex.Message
                m_ErroTask = -4
                m_Mensagem = m_Mensagem & " ERRO(" & m_ErroTask & ") - " & m_MsgTask
                RaiseEvent OnStop(True, m_Mensagem)
                Exit Function
            End Try


            RaiseEvent OnSendFilesNumber(m_Counter)

            ' An empty list returns False and raises OnStop with bErro False, since nothing
            ' failed.
            If m_Counter = 0 Then
                DoSendAzure = False
                m_Mensagem = m_Mensagem & vbNewLine & "------------------------------" & vbNewLine & "Não havia ficheiros para enviar para AZURE..."
                RaiseEvent OnStop(False, m_Mensagem)
                Exit Function
            End If

            DoSendAzure = True

            ' Create the token source.
            m_cts = New CancellationTokenSource()

            Try
                ' Wait returns after at most 10 milliseconds, and its Boolean result is discarded.
                ' The function then returns True while the upload may still be running; its result
                ' arrives later through OnStop.
                SendFilesAsync().Wait(CInt(10), m_cts.Token)
            Catch ex As OperationCanceledException
                RaiseEvent OnStop(False, ex.Message)
            End Try


        End Function


        Private Async Function SendFilesAsync() As Task

            'Configure service client and get a file share reference

            Dim filePath As String

            Dim nIndex As Long = 0
            Dim sFiles() As String = {}
            Dim sNameFile As String = ""
            Dim srcFile As CloudFile = Nothing
            Dim azureDir As CloudFileDirectory = Nothing

            Dim fileShare As CloudFileShare = Nothing
            Dim strShareName As String
            Dim strDirName As String

            ' The account name and key come from CloudUser and CloudSenha, with the public
            ' core.windows.net endpoint.
            Dim strConnectionAz = "DefaultEndpointsProtocol=https;AccountName=" & oSettings.CloudUser & ";AccountKey=" & oSettings.CloudSenha & ";EndpointSuffix=core.windows.net"


            m_ErroTask = 0
            m_MsgTask = ""

            Try
                Dim azStorageAccount As CloudStorageAccount = Rotinas.Common.CreateStorageAccountFromConnectionString(strConnectionAz)

                'Create a reference to the fileshare you want to use and if it exists, return it
                Dim FileClient As CloudFileClient = azStorageAccount.CreateCloudFileClient()

                ' The name of the storage fileshare
                sFiles = oSettings.CloudDestino.Split("\"c)
                ' CloudDestino is split on backslashes, e.g. backups\daily\x gives share backups
                ' and directory daily. Segments after the second are ignored.
                strShareName = sFiles(0)
                strDirName = ""
                If sFiles.Length > 1 Then strDirName = sFiles(1)

                fileShare = FileClient.GetShareReference(strShareName)
                ' A failure creating the share is only recorded in m_ErroTask and m_MsgTask.
                ' Execution goes on to the directory step, where a missing share makes a later
                ' call fail into the general handler.
                Try
                    Await fileShare.CreateIfNotExistsAsync(m_cts.Token)
                Catch ex As StorageException
                    m_MsgTask = ex.Message
                    m_ErroTask = -1
                Catch ex As Exception
                    m_MsgTask = ex.Message
                    m_ErroTask = -2
                End Try
                Dim rootDir = fileShare.GetRootDirectoryReference()

                ' With no directory segment, files go straight into the share root.
                If String.IsNullOrWhiteSpace(strDirName) Then
                    azureDir = rootDir
                Else
                    azureDir = rootDir.GetDirectoryReference(strDirName)
                    Await azureDir.CreateIfNotExistsAsync(m_cts.Token)
                End If

                ' Here the array length equals m_Counter, because DoSendAzure returns before
                ' starting the task when nothing was listed.
                For nIndex = 0 To m_ListaFiles.Length - 1
                    filePath = m_ListaFiles(nIndex)
                    If m_bInfoReduzida = False Then m_Mensagem = m_Mensagem & vbNewLine & "   " & filePath
                    sFiles = filePath.Split("\"c, "/"c)
                    sNameFile = sFiles(sFiles.Length - 1)

                    ' Only the last path segment is kept, so files from different source folders
                    ' land in one flat Azure directory under their bare names.
                    srcFile = azureDir.GetFileReference(sNameFile)
                    ' A path can disappear between listing and upload. It is then logged with -3
                    ' and the loop continues with the next file.
                    If System.IO.File.Exists(filePath) Then
                        RaiseEvent OnSendFileBegin(filePath)
                        Await srcFile.UploadFromFileAsync(filePath, m_cts.Token)
                        RaiseEvent OnSendFileEnd(filePath)
                    Else
                        RaiseEvent OnSendFileError(filePath)
                        m_MsgTask = "File not found, so not uploaded."
                        m_ErroTask = -3
                        m_Mensagem = m_Mensagem & " ERRO(" & m_ErroTask & ") - " & m_MsgTask
                    End If

                Next

                If m_bInfoReduzida = False Then
                    m_Mensagem = m_Mensagem & vbNewLine & "---------------------"
                End If
                ' The total counts every listed path, including any that were skipped as missing.
                m_Mensagem = m_Mensagem & vbNewLine & "Total de Ficheiros AZURE = " & m_ListaFiles.Length
                RaiseEvent OnStop(False, m_Mensagem)

            Catch ex As OperationCanceledException
                ' Raised by any awaited call once StopJob has cancelled m_cts. Files uploaded
                ' before that point stay uploaded.
                m_MsgTask = ex.Message
                m_ErroTask = -9
                m_Mensagem = m_Mensagem & " Processo cancelado - " & m_MsgTask

                RaiseEvent OnStop(True, m_Mensagem)
            Catch ex As Exception
                ' Any other failure, such as a bad connection string or a failed upload, stops the
                ' remaining files and reports -4.
                m_MsgTask = ex.Message
                m_ErroTask = -4
                m_Mensagem = m_Mensagem & " ERRO(" & m_ErroTask & ") - " & m_MsgTask
                RaiseEvent OnStop(True, m_Mensagem)
            End Try


        End Function


    End Class
End Namespace
