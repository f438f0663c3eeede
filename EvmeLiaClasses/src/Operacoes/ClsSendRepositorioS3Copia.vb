' Copies local backup files to an S3-compatible bucket and deletes old objects from it. It reports
' progress through events and builds a text log in Mensagem. DoSendFilesS3 expands the configured
' paths into m_listaFiles, then starts SendFilesS3Async, which uploads each file under the
' configured prefix only when the bucket has no newer copy. DoCleanFilesS3 starts CleanFilesAsync,
' which lists the bucket under the same prefix and removes objects older than the configured
' number of days. Both jobs share one CancellationTokenSource that StopJob cancels, and each ends
' by raising its stop event with an error flag and a message.
Imports System.IO
Imports System.Net
Imports Amazon.S3
Imports Amazon.S3.Model
Imports Amazon.S3.Transfer
Imports Amazon
Imports Amazon.Runtime
Imports EvmeLia.Classes.Rotinas
Imports EvmeLia.Classes.Geral

Namespace Operacoes
Public Class ClsSendRepositorioS3Copia

    Private m_Dir As String
    Private m_Mensagem As String
    Private m_MsgTask As String
    Private m_ErroGrave As Boolean
    ''' <summary>
    ''' When True, per-file lines are left out of Mensagem, and only headers, totals and errors are
    ''' added to it.
    ''' </summary>
    Private m_bInfoReduzida As Boolean
    ''' <summary>
    ''' Status code of the current job: 0 while running without error, -3 for a listed file that no
    ''' longer exists, -4 for a general failure, -9 after cancellation, and -14 or -24 for send
    ''' failures, as derived in SendFilesS3Async.
    ''' </summary>
    Private m_ErroTask As Integer
    Private m_Fim As Boolean
    ''' <summary>
    ''' Created anew by each Do method. Its token is read again for every upload, so LimparJob must
    ''' not clear it while a send is still running.
    ''' </summary>
    Private m_TaskStop As Threading.CancellationTokenSource
    Private oSettings As Classes.Geral.ClsConfigCopy
    ''' <summary>
    ''' Filled by DoSendFilesS3 and read by SendFilesS3Async. m_counter is both the next free index
    ''' and the number of files found.
    ''' </summary>
    Private m_listaFiles() As String
    Private m_counter As Integer

    Public Event OnInformation(ByVal sMgs As String)
    Public Event OnSendFilesNumber(ByVal nFiles As Integer)
    ''' <summary>
    ''' bUp is True when the file is about to be uploaded, and False when it is skipped because the
    ''' bucket copy is not older.
    ''' </summary>
    Public Event OnSendFileBegin(ByVal sMgs As String, ByVal bUp As Boolean)
    Public Event OnSendFileProgress(ByVal sMsg As String)
    Public Event OnSendFileEnd(ByVal sMgs As String)
    Public Event OnStop(ByVal bErro As Boolean, ByVal Msg As String)
    Public Event OnSendFileError(ByVal Msg As String)

    'remover
    Public Event OnDeleteFilesNumber(ByVal nFiles As Integer)
    Public Event OnDeleteVerify(ByVal sKey As String)
    Public Event OnDeleteDo(ByVal sKey As String)
    Public Event OnDeleteStop(ByVal bErro As Boolean, ByVal Msg As String)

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
    ''' <summary>
    ''' Running log of the current job. Each Do method starts it afresh, and the stop events carry
    ''' it at the end of a send or a failed cleanup.
    ''' </summary>
    Public Property Mensagem As String
        Get
            Return m_Mensagem
        End Get
        Set(value As String)
            m_Mensagem = value
        End Set
    End Property

    ''' <summary>
    ''' The reduced-log choice is read once here, so later changes to the configuration do not
    ''' affect this instance.
    ''' </summary>
    Public Sub New(ByVal oCfg As ClsConfigCopy)
        oSettings = oCfg
        m_Mensagem = ""
        m_ErroGrave = False
        m_ErroTask = 0
        m_MsgTask = ""
        m_bInfoReduzida = oCfg.EmailOnlyResumo
    End Sub

    ''' <summary>
    ''' Only uploads receive the token, so cancelling interrupts a running transfer but not the
    ''' cleanup's listing or deletions. If no job has been started, nothing happens.
    ''' </summary>
    Public Sub StopJob()
        If Not m_TaskStop Is Nothing Then
            m_TaskStop.Cancel()
        End If
    End Sub

    Public Sub LimparJob()
        m_TaskStop = Nothing
    End Sub

    Public Function DoSendFilesS3() As Boolean

        Dim auxPath As String
        Dim bRet As Boolean = True
        m_Mensagem = "Enviar Ficheiros (S3) > " & oSettings.S3EndPoint & " - " & oSettings.S3Bucket
        If m_bInfoReduzida = False Then
            m_Mensagem = m_Mensagem & vbNewLine & " Obter lista de ficheiros:"
        End If
        ' Starts with one empty slot and m_counter at 0. Each found path is stored at m_counter
        ' after resizing the upper bound to it, so three files leave a three-element array with
        ' m_counter = 3. With none found, the single empty slot stays and the count check below
        ' ends the send.
        ReDim m_listaFiles(0)
        m_counter = m_listaFiles.GetUpperBound(0)
        Try
            ' Configured entries are numbered from 1, not 0.
            For i = 1 To oSettings.NumFilesCloud 'Enumerar todos os ficheiros por extensão
                auxPath = UtilityFunctions.SubstituirVarBakups(oSettings.FilesCloud(i))

                ' A folder gives only its top-level files. A file gives itself. Anything else is
                ' split into a parent folder and a pattern, for example "C:\Bak\*.bak" becomes
                ' GetFiles("C:\Bak", "*.bak"). If that parent folder does not exist, the send ends
                ' as an error (-4), with no upload.

                If System.IO.Directory.Exists(auxPath) And System.IO.File.Exists(auxPath) = False Then
                    Dim files As String() = System.IO.Directory.GetFiles(auxPath)
                    For Each f In files
                        ReDim Preserve m_listaFiles(m_counter)
                        m_listaFiles(m_counter) = f
                        m_counter += 1
                    Next
                ElseIf System.IO.Directory.Exists(auxPath) = False And System.IO.File.Exists(auxPath) Then
                    ReDim Preserve m_listaFiles(m_counter)
                    m_listaFiles(m_counter) = auxPath
                    m_counter += 1
                Else
                    ' A value with no separator makes the folder length negative, for example
                    ' "x.bak" gives 5 - (5 + 1) = -1. Substring then throws and the send ends with
                    ' -4.
                    Dim elements As String() = auxPath.Split("\"c, "/"c)
                    Dim fileName As String = elements(elements.Length - 1)
                    Dim files As String() = System.IO.Directory.GetFiles(auxPath.Substring(0, auxPath.Length - (fileName.Length + 1)), fileName)
                    For Each f In files
                        ReDim Preserve m_listaFiles(m_counter)
                        m_listaFiles(m_counter) = f
                        m_counter += 1
                    Next
                End If
            Next
        Catch ex As Exception
            m_MsgTask = ex.Message
            m_ErroTask = -4
            m_Mensagem = m_Mensagem & " ERRO(" & m_ErroTask & ") - " & m_MsgTask
            RaiseEvent OnStop(True, m_Mensagem)
            Return False
        End Try
        RaiseEvent OnSendFilesNumber(m_counter)
        If m_counter = 0 Then
            bRet = False
            m_Mensagem = m_Mensagem & vbNewLine & "------------------------------" & vbNewLine & "Não havia ficheiros para enviar para AZURE..."
            RaiseEvent OnStop(False, m_Mensagem)
        Else
            m_MsgTask = ""
            bRet = True
            m_TaskStop = New Threading.CancellationTokenSource
            Try
                ' SendFilesS3Async runs on this thread until its first upload that does not finish
                ' at once, so the metadata checks of the first files happen before Wait is
                ' reached. Wait then blocks for at most 10 ms and its result is ignored, so this
                ' method can return True while uploads continue. The outcome arrives through
                ' OnStop.
                SendFilesS3Async.Wait(10, m_TaskStop.Token)
            Catch ex As OperationCanceledException
                m_MsgTask = ex.Message
                m_ErroTask = -9
                m_Mensagem = m_Mensagem & " Processo cancelado - " & m_MsgTask
                RaiseEvent OnStop(False, m_Mensagem)
            Catch ex As Exception
                m_MsgTask = ex.Message
                m_ErroTask = -4
                m_Mensagem = m_Mensagem & " ERRO(" & m_ErroTask & ") - " & m_MsgTask
                RaiseEvent OnStop(True, m_Mensagem)
            End Try
        End If
        Return bRet

    End Function

    Public Sub DoCleanFilesS3()

        m_Mensagem = "Limpar ficheiros (S3) > " & oSettings.S3EndPoint & " - " & oSettings.S3Bucket & IIf(oSettings.S3Pasta.Length = 0, "", oSettings.S3Pasta)
        If m_bInfoReduzida = False Then
            m_Mensagem = m_Mensagem & vbNewLine & " Obter lista de ficheiros:"
        End If
        m_TaskStop = New Threading.CancellationTokenSource
        m_MsgTask = ""
        Try
            ' As with the send, Wait blocks for at most 10 ms and its result is ignored.
            ' Completion is reported by OnDeleteStop from CleanFilesAsync.
            CleanFilesAsync.Wait(10, m_TaskStop.Token)
        Catch ex As OperationCanceledException
            m_MsgTask = ex.Message
            m_ErroTask = -9
            m_Mensagem = m_Mensagem & " Processo cancelado - " & m_MsgTask
            RaiseEvent OnDeleteStop(False, m_Mensagem)
        Catch ex As Exception
            m_MsgTask = ex.Message
            m_ErroTask = -4
            m_Mensagem = m_Mensagem & " ERRO(" & m_ErroTask & ") - " & m_MsgTask
            RaiseEvent OnDeleteStop(True, m_Mensagem)
        End Try

    End Sub

    ''' <summary>
    ''' Empty or blank gives "", so keys go to the bucket root. "backups" becomes "backups/", and
    ''' "backups/" is returned unchanged.
    ''' </summary>
    Private Function NormalizePrefix(prefix As String) As String

        If String.IsNullOrWhiteSpace(prefix) Then Return ""
        Return If(prefix.EndsWith("/"), prefix, prefix & "/")

    End Function

    ''' <summary>
    ''' The trailing separator makes the base URI a folder. Without it, "C:\Bak" against
    ''' "C:\Bak\sub\a b.bak" would yield "Bak/sub/...". With it, the relative URI "sub/a%20b.bak" is
    ''' unescaped to "sub/a b.bak".
    ''' </summary>
    Private Function GetRelativePath(baseDir As String, fullPath As String) As String

        Dim abs = If(baseDir.EndsWith(Path.DirectorySeparatorChar), baseDir, baseDir & Path.DirectorySeparatorChar)
        Dim baseUri = New Uri(abs)
        Dim fileUri = New Uri(fullPath)
        Return Uri.UnescapeDataString(baseUri.MakeRelativeUri(fileUri).ToString()).Replace("\", "/")

    End Function

    ''' <summary>
    ''' An explicit endpoint takes precedence over the region. A region name such as "eu-west-1" is
    ''' used only when no endpoint is set. With neither, the SDK's default configuration is
    ''' returned.
    ''' </summary>
    Private Function BuildS3Config() As AmazonS3Config

        Dim cfg = New AmazonS3Config()
        If Not String.IsNullOrWhiteSpace(oSettings.S3EndPoint) Then
            cfg.ServiceURL = oSettings.S3EndPoint
        ElseIf Not String.IsNullOrWhiteSpace(oSettings.S3Region) Then
            cfg.RegionEndpoint = Amazon.RegionEndpoint.GetBySystemName(oSettings.S3Region)
        End If
        Return cfg

    End Function

    Private Async Function SendFilesS3Async() As Task

        Dim auxNamed As String = ""
        Dim FileContent As FileStream = Nothing
        Dim TotalBytes As Long = 0
        Dim elements As String() = {}
        Dim fileName As String
        Dim nLevelInfo As Integer = 0

        ' Every key is this prefix plus the bare file name, so two listed files with the same name
        ' in different folders map to the same object.
        Dim s3Prefix As String = NormalizePrefix(oSettings.S3Pasta)

        m_ErroTask = 0
        m_MsgTask = ""
        Try
            Dim creds As New BasicAWSCredentials(oSettings.S3AccessKey, oSettings.S3Secretkey)
            Dim cfg = BuildS3Config()
            Dim s3Client As New AmazonS3Client(creds, cfg)
            Dim transferUtility As New TransferUtility(s3Client)
            Dim uploadRequest As New TransferUtilityUploadRequest()

            ' TotalBytes serves as the array index here.
            For TotalBytes = 0 To m_listaFiles.Length - 1
                auxNamed = m_listaFiles(TotalBytes)
                fileName = Path.GetFileName(auxNamed)
                ' The level records how far the current file got: 1 once picked, 2 once it exists
                ' and the bucket is being queried or written. It feeds the error code below.
                nLevelInfo = 1
                If File.Exists(auxNamed) Then
                    Dim lastModified As DateTime = File.GetLastWriteTime(auxNamed)
                    nLevelInfo = 2
                    Dim headReq = New GetObjectMetadataRequest With {
                        .BucketName = oSettings.S3Bucket,
                        .Key = s3Prefix & fileName
                    }
                    Dim head As GetObjectMetadataResponse = Nothing
                    Dim remoteLastModified As DateTime? = Nothing
                    Try
                        head = s3Client.GetObjectMetadata(headReq)
                        remoteLastModified = head.LastModified
                    Catch ex As AmazonS3Exception
                        ' A 404 means the object is absent, which leaves remoteLastModified empty
                        ' so the file is uploaded. Any other S3 error leaves the loop for the
                        ' outer handler at level 2.
                        If ex.StatusCode <> HttpStatusCode.NotFound Then Throw
                    End Try

                    ' Uploads when the object is missing or the local write time is later than the
                    ' bucket's. Equal or earlier times skip the file.
                    If (remoteLastModified.HasValue = False OrElse lastModified > remoteLastModified) Then
                        If m_bInfoReduzida = False Then
                            m_Mensagem = m_Mensagem & vbNewLine & " ^^^ " & auxNamed
                        End If

                        FileContent = File.OpenRead(auxNamed)
                        uploadRequest = New TransferUtilityUploadRequest With {
                            .BucketName = oSettings.S3Bucket,
                            .InputStream = FileContent,
                            .Key = s3Prefix & fileName
                        }
                        RaiseEvent OnSendFileBegin(auxNamed, True)
                        ' Passing the job token lets StopJob abort the transfer, which surfaces as
                        ' OperationCanceledException below.
                        Await transferUtility.UploadAsync(uploadRequest, m_TaskStop.Token)

                        RaiseEvent OnSendFileEnd(auxNamed)
                    Else
                        RaiseEvent OnSendFileBegin(auxNamed, False)
                        If m_bInfoReduzida = False Then
                            m_Mensagem = m_Mensagem & vbNewLine & " (-) " & auxNamed
                        End If
                        RaiseEvent OnSendFileEnd(auxNamed)
                    End If
                Else
                    ' A file that vanished after listing is recorded with -3 and the loop goes on.
                    ' The final OnStop still passes False.
                    RaiseEvent OnSendFileError(auxNamed)
                    m_MsgTask = auxNamed & " este ficheiro não existe, não foi possível fazer o carregamento do mesmo."
                    m_ErroTask = -3
                    m_Mensagem = m_Mensagem & " ERRO(" & m_ErroTask & ") - " & m_MsgTask
                End If
            Next
            transferUtility.Dispose() : s3Client.Dispose()

            If m_bInfoReduzida = False Then
                m_Mensagem = m_Mensagem & vbNewLine & "---------------------"
            End If
            ' The total counts every listed file, whether uploaded, skipped or missing.
            m_Mensagem = m_Mensagem & vbNewLine & "Total de Ficheiros S3 = " & m_listaFiles.Length

            RaiseEvent OnStop(False, m_Mensagem)

        Catch ex As OperationCanceledException
            m_MsgTask = ex.Message
            m_ErroTask = -9
            m_Mensagem = m_Mensagem & " Processo cancelado - " & m_MsgTask
            RaiseEvent OnStop(False, m_Mensagem)
        Catch ex As Exception
            m_MsgTask = ex.Message
            ' Level 0 (client setup before the loop) gives -4, level 1 gives -14 and level 2 gives
            ' -24. The level is not reset after the loop, so a failure while disposing reports the
            ' last file's level.
            m_ErroTask = -1 * ((nLevelInfo * 10) + 4)
            m_Mensagem = m_Mensagem & " ERRO(" & m_ErroTask & ") - " & m_MsgTask
            RaiseEvent OnStop(True, m_Mensagem)
        End Try

    End Function

    Private Async Function CleanFilesAsync() As Task

        ' With S3Deldays = 7, objects last modified more than seven days before now are deleted.
        Dim nLimitDate As DateTime = DateTime.Now.AddDays(-1 * oSettings.S3Deldays)
        Dim nCont As Integer = 0

        m_ErroTask = 0 : m_MsgTask = ""
        Try
            Dim creds As New BasicAWSCredentials(oSettings.S3AccessKey, oSettings.S3Secretkey)
            Dim cfg = BuildS3Config()
            Dim s3Client As New AmazonS3Client(creds, cfg)

            'Obter lista de ficheiros
            Dim listRequest As New ListObjectsV2Request With {
                .BucketName = oSettings.S3Bucket
            }
            ' The prefix limits the listing, and so also the deletions, to the configured folder.
            If oSettings.S3Pasta.Length > 0 Then
                listRequest.Prefix = NormalizePrefix(oSettings.S3Pasta)
            End If
            ' Every page of the listing is examined.
            Dim listFiles = Await ClsSendRepositorioS3.ListarTodasAsPaginasAsync(s3Client, listRequest)

            RaiseEvent OnDeleteFilesNumber(listFiles.S3Objects.Count)
            If m_bInfoReduzida = False Then
                m_Mensagem = m_Mensagem & vbNewLine & "   Nº de Ficheiros a analisar: " & listFiles.S3Objects.Count.ToString
            End If

            For Each file In listFiles.S3Objects
                ' Keys ending in "/" are folder markers and are never deleted, whatever their age.
                Dim bIsfolder As Boolean = file.Key.Substring(file.Key.Length - 1, 1) = "/"
                RaiseEvent OnDeleteVerify(file.Key)
                If m_bInfoReduzida = False Then
                    m_Mensagem = m_Mensagem & vbNewLine & "   " & file.Key
                End If
                If file.LastModified < nLimitDate And bIsfolder = False Then
                    ' The request object only holds the bucket and key passed to
                    ' DeleteObjectAsync.
                    With New DeleteObjectRequest With {
                            .BucketName = oSettings.S3Bucket,
                            .Key = file.Key
                        }
                        Dim response = Await s3Client.DeleteObjectAsync(.BucketName, .Key)
                        RaiseEvent OnDeleteDo(file.Key)
                        If m_bInfoReduzida = False Then
                            m_Mensagem = m_Mensagem & vbNewLine & "   Eliminar: " & file.Key
                        End If
                        nCont += 1
                    End With
                End If
            Next
            s3Client.Dispose()
            RaiseEvent OnInformation("Nº de ficheiros removidos :" & nCont.ToString)
            m_Mensagem = m_Mensagem & vbNewLine & "   Nº de ficheiros removidos :" & nCont.ToString & vbNewLine & "Fim da limpeza do repositório"
            ' On success the event carries a fixed text. The full log, including the removal
            ' count, stays in Mensagem.
            RaiseEvent OnDeleteStop(False, "Fim de Limpeza do repositório")

        Catch ex As OperationCanceledException
            m_MsgTask = ex.Message
            m_ErroTask = -9
            m_Mensagem = m_Mensagem & vbNewLine & " Processo cancelado - " & m_MsgTask
            RaiseEvent OnDeleteStop(False, m_Mensagem)
        Catch ex As Exception
            m_MsgTask = ex.Message
            m_ErroTask = -4
            m_Mensagem = m_Mensagem & vbNewLine & " ERRO(" & m_ErroTask & ") - " & m_MsgTask
            RaiseEvent OnDeleteStop(True, m_Mensagem)
        End Try

    End Function

End Class
End Namespace
