' Copies local files into an S3 bucket, deletes old objects from it and totals the space its
' objects use, reporting progress through events and building a text report in m_Mensagem. Each
' public Do method creates a new cancellation source, starts one private async routine and waits
' on it only briefly, so results and completion arrive through the matching Stop events. StopJob
' cancels the token that the upload loop passes to the transfer. DoSendFilesS3 must build
' filesWithKeys, the pairs of local path and object key, before SendFilesS3Async walks them. The
' three routines read the same settings object for credentials, endpoint or region, bucket and
' folder prefix.
Imports EvmeLia.Classes.Geral
Imports EvmeLia.Classes.Rotinas
Imports System.IO
Imports Amazon.S3
Imports Amazon.S3.Model
Imports Amazon
Imports Amazon.Runtime
Imports Amazon.S3.Transfer


Namespace Operacoes
    Public Class ClsSendRepositorioS3
        ' Atributos

        Private m_Dir As String
        ''' <summary>
        ''' Report text that every operation appends to; each Do method restarts it with a header
        ''' line, and it is exposed through Mensagem.
        ''' </summary>
        Private m_Mensagem As String
        Private m_MsgTask As String
        Private m_ErroGrave As Boolean
        ''' <summary>
        ''' Taken from EmailOnlyResumo; when True the per-file and per-key lines are left out of the
        ''' report and only headers, totals and errors remain.
        ''' </summary>
        Private m_bInfoReduzida As Boolean

        ''' <summary>
        ''' Result code of the last routine: 0 while running cleanly, -9 after cancellation, -4 for
        ''' a general error, -3 for a listed file that vanished, and -14 or -24 for upload errors,
        ''' depending on which step failed.
        ''' </summary>
        Private m_ErroTask As Integer
        Private m_Fim As Boolean
        ''' <summary>
        ''' Created anew by each Do method; StopJob cancels it and LimparJob drops it, after which
        ''' StopJob does nothing.
        ''' </summary>
        Private m_TaskStop As Threading.CancellationTokenSource

        Private oSettings As ClsConfigCopy
        Private m_listaFiles() As String
        Private m_counter As Integer
        ''' <summary>
        ''' Holds the already formatted size text from FormatSize, not a byte count.
        ''' </summary>
        Private m_Totalbytes As String

        ''' <summary>
        ''' Pairs of (local file path, S3 object key), filled by DoSendFilesS3 and read by index in
        ''' SendFilesS3Async.
        ''' </summary>
        Private filesWithKeys As New List(Of (String, String))

        ' Eventos

        Public Event OnInformation(ByVal sMgs As String)
        Public Event OnSendFilesNumber(ByVal nFiles As Integer)
        ''' <summary>
        ''' bUp is True when the file is being uploaded and False when it is skipped because the
        ''' object in S3 is not older.
        ''' </summary>
        Public Event OnSendFileBegin(ByVal sMgs As String, ByVal bUp As Boolean)
        Public Event OnSendFileProgress(ByVal sMsg As String)
        Public Event OnSendFileEnd(ByVal sMgs As String)
        ''' <summary>
        ''' bErro is True only for errors other than cancellation; on cancellation it is raised with
        ''' False.
        ''' </summary>
        Public Event OnStop(ByVal bErro As Boolean, ByVal Msg As String)
        Public Event OnSendFileError(ByVal Msg As String)


        Public Event OnDeleteFilesNumber(ByVal nFiles As Integer)
        ''' <summary>
        ''' Raised for every listed key before the age test, whether or not the key is then deleted.
        ''' </summary>
        Public Event OnDeleteVerify(ByVal sKey As String)
        Public Event OnDeleteDo(ByVal sKey As String)
        Public Event OnDeleteStop(ByVal bErro As Boolean, ByVal Msg As String)

        Public Event OnGetFolderSize(ByVal sKey As String)
        Public Event OnGetFolderSizeDo(ByVal sKey As String)
        Public Event OnGetFolderSizeStop(ByVal bErro As Boolean, ByVal Msg As String)


        ' Propriedades

        Public Property Fim() As Boolean
            Get
                Return m_Fim
            End Get
            Set(ByVal value As Boolean)
                m_Fim = value
            End Set
        End Property
        Public Property Errograve() As Boolean
            Get
                Return m_ErroGrave
            End Get
            Set(ByVal value As Boolean)
                m_ErroGrave = value
            End Set
        End Property
        Public Property Mensagem() As String
            Get
                Return m_Mensagem
            End Get
            Set(ByVal value As String)
                m_Mensagem = value
            End Set
        End Property

        ' Construtor
        Public Sub New(ByVal oCfg As ClsConfigCopy)
            oSettings = oCfg
            m_Mensagem = ""
            m_ErroGrave = False
            m_ErroTask = 0
            m_MsgTask = ""
            m_bInfoReduzida = oCfg.EmailOnlyResumo
        End Sub

        ' Rotinas

        Public Sub StopJob()
            If Not m_TaskStop Is Nothing Then
                m_TaskStop.Cancel()
            End If
        End Sub

        ''' <summary>
        ''' Forgets the cancellation source without cancelling it, so a task already started keeps
        ''' its own token.
        ''' </summary>
        Public Sub LimparJob()
            m_TaskStop = Nothing
        End Sub

        ''' <summary>
        ''' Always returns True once the upload has been started, even if it later fails; False only
        ''' when no file matched. The answer says nothing about whether the upload succeeded.
        ''' </summary>
        Public Function DoSendFilesS3() As Boolean
            Dim sDir As String
            Dim bcontinue As Boolean
            bcontinue = True
            m_Mensagem = "Enviar Ficheiros (S3) > " & oSettings.S3EndPoint & " - " & oSettings.S3Bucket
            If Not m_bInfoReduzida Then
                m_Mensagem += vbCrLf & " Obter lista de ficheiros:"
            End If

            Dim prefix = NormalizePrefix(oSettings.S3Pasta)
            ' The list is rebuilt on every call, so files from an earlier run are not sent again.
            filesWithKeys = New List(Of (String, String))

            m_counter = filesWithKeys.Count
            Dim N = oSettings.NumFilesCloud
            Dim i As Integer
            ' FilesCloud is read from index 1 to NumFilesCloud. Each entry may be a folder (walked
            ' with all subfolders), a single file, or a folder plus a wildcard pattern such as
            ' C:\Bak\*.zip (top level only).
            For i = 1 To N
                sDir = UtilityFunctions.SubstituirVarBakups(oSettings.FilesCloud(i))
                If Not String.IsNullOrWhiteSpace(sDir) Then
                    If Directory.Exists(sDir) Then
                        For Each filePath In Directory.EnumerateFiles(sDir, "*", SearchOption.AllDirectories)
                            Dim relative = GetRelativePath(sDir, filePath)
                            ' A file C:\Bak\sub\a.zip under the entry C:\Bak with prefix
                            ' "backups/" gives the key "backups/sub/a.zip"; the folder's own name
                            ' is not part of the key.
                            Dim logicalKey = prefix & relative.Replace("\", "/")
                            filesWithKeys.Add((filePath, logicalKey))
                        Next
                    ElseIf File.Exists(sDir) Then
                        ' A single file and wildcard matches keep only the file name, so two
                        ' entries can yield the same key; duplicates are not removed.
                        Dim logicalKey = prefix & Path.GetFileName(sDir)
                        filesWithKeys.Add((sDir, logicalKey))
                    Else
                        Dim folder = Path.GetDirectoryName(sDir)
                        Dim pattern = Path.GetFileName(sDir)

                        If Not String.IsNullOrEmpty(folder) AndAlso Directory.Exists(folder) AndAlso Not String.IsNullOrEmpty(pattern) Then
                            For Each filePath In Directory.EnumerateFiles(folder, pattern, SearchOption.TopDirectoryOnly)
                                Dim logicalKey = prefix & Path.GetFileName(filePath)
                                filesWithKeys.Add((filePath, logicalKey))
                            Next
                        End If
                    End If
                End If
            Next

            m_counter = filesWithKeys.Count
            RaiseEvent OnSendFilesNumber(m_counter)
            If m_counter = 0 Then
                bcontinue = False
                m_Mensagem &= vbCrLf & "------------------------------" & vbCrLf & "Não havia ficheiros para enviar para AZURE..."
                RaiseEvent OnStop(False, m_Mensagem)
                Return bcontinue
            End If

            m_MsgTask = ""
            bcontinue = True
            m_TaskStop = New Threading.CancellationTokenSource
            Try
                ' Task.Wait(10, token) waits at most 10 milliseconds and its Boolean result is
                ' ignored, so this usually returns while the upload is still running.
                ' OperationCanceledException here comes from StopJob cancelling during that short
                ' wait.
                SendFilesS3Async().Wait(10, m_TaskStop.Token)
            Catch ex As OperationCanceledException
                m_MsgTask = ex.Message
                m_ErroTask = -9
                m_Mensagem &= " Processo cancelado - " & m_MsgTask
                RaiseEvent OnStop(False, m_Mensagem)
            Catch ex As Exception
                m_MsgTask = ex.Message
                m_ErroTask = -4
                m_Mensagem &= " ERRO(" & m_ErroTask & ") - " & m_MsgTask
                RaiseEvent OnStop(True, m_Mensagem)
            End Try
            Return bcontinue
        End Function

        Public Sub DoCleanFilesS3()

            ' IIf evaluates both branches, and the folder text is placed straight after the bucket
            ' name.
            m_Mensagem = "Limpar ficheiros (S3) > " & oSettings.S3EndPoint & " - " & oSettings.S3Bucket & IIf(oSettings.S3Pasta.Length = 0, "", oSettings.S3Pasta)
            If Not m_bInfoReduzida Then
                m_Mensagem += vbCrLf & " Obter lista de ficheiros:"
            End If

            m_TaskStop = New Threading.CancellationTokenSource
            m_MsgTask = ""
            Try
                ' Same short wait as for the upload; the clean-up reports its own end through
                ' OnDeleteStop.
                CleanFilesAsync().Wait(10, m_TaskStop.Token)
            Catch ex As OperationCanceledException
                m_MsgTask = ex.Message
                m_ErroTask = -9
                m_Mensagem &= " Processo cancelado - " & m_MsgTask
                RaiseEvent OnDeleteStop(False, m_Mensagem)
            Catch ex As Exception
                m_MsgTask = ex.Message
                m_ErroTask = -4
                m_Mensagem &= " ERRO(" & m_ErroTask & ") - " & m_MsgTask
                RaiseEvent OnDeleteStop(True, m_Mensagem)
            End Try

        End Sub
        ''' <summary>
        ''' Turns "backups" into "backups/", leaves "backups/" as it is, and turns Nothing, "" or
        ''' whitespace into "", so the key has no leading slash.
        ''' </summary>
        Private Function NormalizePrefix(prefix As String) As String
            If String.IsNullOrWhiteSpace(prefix) Then
                Return ""
            End If

            If prefix.EndsWith("/") Then
                Return prefix
            End If

            Return prefix & "/"
        End Function

        Private Function GetRelativePath(baseDir As String, fullPath As String) As String
            ' Without the trailing separator, MakeRelativeUri would treat the last folder as a
            ' file and its name would appear in the result.
            Dim baseWithSeparator = If(baseDir.EndsWith(Path.DirectorySeparatorChar), baseDir, baseDir & Path.DirectorySeparatorChar)

            Dim baseUri As New Uri(baseWithSeparator)
            Dim fullUri As New Uri(fullPath)

            ' Unescaping undoes URI encoding, so a file named "a b.txt" gives "a b.txt", not
            ' "a%20b.txt".
            Return Uri.UnescapeDataString(baseUri.MakeRelativeUri(fullUri).ToString()).Replace("\", "/")
        End Function

        ''' <summary>
        ''' One ListObjectsV2 call returns at most one page of keys. The following pages, asked for
        ''' with each page's continuation token, are added to the first, so the answer holds every
        ''' object of the request.
        ''' </summary>
        Friend Shared Async Function ListarTodasAsPaginasAsync(client As IAmazonS3, request As ListObjectsV2Request) As Threading.Tasks.Task(Of ListObjectsV2Response)
            ' Request is changed in place: after the loop its ContinuationToken holds the last
            ' page's token, so the same request object cannot be reused for a fresh listing.
            Dim resposta As ListObjectsV2Response = Await client.ListObjectsV2Async(request)
            Dim pagina As ListObjectsV2Response = resposta
            Do While pagina.IsTruncated
                request.ContinuationToken = pagina.NextContinuationToken
                pagina = Await client.ListObjectsV2Async(request)
                resposta.S3Objects.AddRange(pagina.S3Objects)
            Loop
            Return resposta
        End Function

        ''' <summary>
        ''' A non-empty endpoint URL wins over the region; with neither set, the SDK's default
        ''' configuration is used.
        ''' </summary>
        Private Function BuildS3Config() As AmazonS3Config
            Dim config As New AmazonS3Config()
            If Not String.IsNullOrWhiteSpace(oSettings.S3EndPoint) Then
                config.ServiceURL = oSettings.S3EndPoint
            ElseIf Not String.IsNullOrWhiteSpace(oSettings.S3Region) Then
                config.RegionEndpoint = RegionEndpoint.GetBySystemName(oSettings.S3Region)
            End If
            Return config
        End Function

        ''' <summary>
        ''' Each threshold is strict: 1024 gives "1024 bytes", 1536 gives "1.5 KB" and 3221225472
        ''' gives "3 GB". ToString uses the current culture, so the decimal separator can be a
        ''' comma.
        ''' </summary>
        Public Shared Function FormatSize(bytes As Long) As String
            If bytes > 1073741824 Then
                Return Math.Round(bytes / 1073741824, 2).ToString() & " GB"
            ElseIf bytes > 1048576 Then
                Return Math.Round(bytes / 1048576, 2).ToString() & " MB"
            ElseIf bytes > 1024 Then
                Return Math.Round(bytes / 1024, 2).ToString() & " KB"
            Else
                Return bytes & " bytes"
            End If
        End Function
        Public Sub DoSizeFilesS3()
            m_Mensagem = "Calcular tamanho do uso (S3) > " & oSettings.S3EndPoint & " - " & oSettings.S3Bucket & IIf(oSettings.S3Pasta.Length = 0, "", oSettings.S3Pasta)
            m_TaskStop = New Threading.CancellationTokenSource
            m_MsgTask = ""
            Try
                ' As in the other Do methods, this waits only 10 milliseconds; the total arrives
                ' later through OnInformation and OnGetFolderSizeStop.
                GetS3FolderSizeS3Async().Wait(10, m_TaskStop.Token)
            Catch ex As OperationCanceledException
                m_MsgTask = ex.Message
                m_ErroTask = -9
                m_Mensagem &= " Processo cancelado - " & m_MsgTask
                RaiseEvent OnGetFolderSizeStop(False, m_Mensagem)
            Catch ex As Exception
                m_MsgTask = ex.Message
                m_ErroTask = -4
                m_Mensagem &= " ERRO(" & m_ErroTask & ") - " & m_MsgTask
                RaiseEvent OnGetFolderSizeStop(True, m_Mensagem)
            End Try

        End Sub

        Private Async Function GetS3FolderSizeS3Async() As Threading.Tasks.Task
            Dim totalBytes As Long = 0
            Dim prefix = NormalizePrefix(oSettings.S3Pasta)

            Try
                Dim credentials = New BasicAWSCredentials(oSettings.S3AccessKey, oSettings.S3Secretkey)
                Dim config = BuildS3Config()

                Using client = New AmazonS3Client(credentials, config)

                    Dim request = New ListObjectsV2Request With {.BucketName = oSettings.S3Bucket}
                    ' An empty S3Pasta gives an empty prefix, so the whole bucket is summed.
                    request.Prefix = prefix
                    Dim response = Await ListarTodasAsPaginasAsync(client, request)

                    For Each obj In response.S3Objects
                        ' Every object under the prefix counts, including keys ending in "/".
                        totalBytes += obj.Size
                    Next
                End Using
                m_Totalbytes = FormatSize(totalBytes)
                RaiseEvent OnInformation("Espaço em uso S3 :" & m_Totalbytes)
                m_Mensagem &= vbCrLf & "   Espaço em uso S3 :" & m_Totalbytes

                ' On success the Stop event carries a fixed text; the total is in OnInformation
                ' and the report.
                RaiseEvent OnGetFolderSizeStop(False, "Fim de calculo do espaço no S3")

            Catch ex As OperationCanceledException
                m_MsgTask = ex.Message
                m_ErroTask = -9
                m_Mensagem &= vbCrLf & " Processo cancelado - " & m_MsgTask
                RaiseEvent OnGetFolderSizeStop(False, m_Mensagem)
            Catch ex As Exception
                m_MsgTask = ex.Message
                m_ErroTask = -4
                m_Mensagem &= vbCrLf & " ERRO(" & m_ErroTask & ") - " & m_MsgTask
                RaiseEvent OnGetFolderSizeStop(True, m_Mensagem)
            End Try
        End Function

        ' Rotina auxiliar
        Private Async Function SendFilesS3Async() As Threading.Tasks.Task
            Dim sFile As String = ""
            Dim sKey As String
            Dim oStream As FileStream = Nothing
            ' i is used as an index into filesWithKeys and the loop runs in list order.
            Dim i As Long = 0
            Dim oFiles() As String = {}
            ' Marks the step being worked on (1 before the metadata lookup, 2 from it on) so the
            ' catch can build a code: step 2 gives -(2*10+4) = -24.
            Dim nComponente As Integer = 0


            ' --- Lista ficheiros e prepara S3 ---
            Dim prefix = NormalizePrefix(oSettings.S3Pasta)
            m_ErroTask = 0
            m_MsgTask = ""

            Try
                Dim credentials As New BasicAWSCredentials(oSettings.S3AccessKey, oSettings.S3Secretkey)
                Dim s3Config As AmazonS3Config = BuildS3Config()

                Dim s3Client As New AmazonS3Client(credentials, s3Config)

                Dim transferUtility As New Amazon.S3.Transfer.TransferUtility(s3Client)
                Dim uploadRequest As New Amazon.S3.Transfer.TransferUtilityUploadRequest

                For i = 0 To filesWithKeys.Count - 1

                    ' ElementAt on a List is indexed directly, so this does not walk the list
                    ' again for each file.
                    sFile = filesWithKeys.ElementAt(i).Item1
                    sKey = filesWithKeys.ElementAt(i).Item2
                    nComponente = 1

                    ' A file can disappear between listing and upload; that is reported as error
                    ' -3 and the loop goes on to the next file.
                    If File.Exists(sFile) Then

                        ' --- Data local ---
                        Dim localModified = File.GetLastWriteTime(sFile)

                        ' --- Data S3 via metadata ---
                        nComponente = 2
                        Dim metaRequest As New GetObjectMetadataRequest With {.BucketName = oSettings.S3Bucket, .Key = sKey}
                        Dim metaResponse As GetObjectMetadataResponse = Nothing
                        Dim S3Modified As Date? = Nothing
                        Try
                            ' The metadata call is synchronous and does not use the cancellation
                            ' token, so StopJob takes effect only at an upload.
                            metaResponse = s3Client.GetObjectMetadata(metaRequest)
                            S3Modified = metaResponse.LastModified
                        Catch ex As Amazon.S3.AmazonS3Exception
                            ' A 404 means the key is absent and the file is uploaded; any other S3
                            ' error leaves the loop for the catch below.
                            If ex.StatusCode <> Net.HttpStatusCode.NotFound Then
                                Throw ' outro erro, não é “não existe”
                            End If
                        End Try

                        ' Upload happens when the key is absent or the local write time is later
                        ' than the object's LastModified; equal or earlier times skip the file.
                        If S3Modified.HasValue AndAlso Not (localModified > S3Modified) Then
                            RaiseEvent OnSendFileBegin(sFile, False)
                            If Not m_bInfoReduzida Then m_Mensagem &= vbCrLf & " (-) " & sFile
                            RaiseEvent OnSendFileEnd(sFile)
                        Else
                            ' --- Upload ---
                            If Not m_bInfoReduzida Then m_Mensagem &= vbCrLf & " ^^^ " & sFile
                            oStream = File.OpenRead(sFile)
                            uploadRequest = New Amazon.S3.Transfer.TransferUtilityUploadRequest With {
                            .BucketName = oSettings.S3Bucket,
                            .InputStream = oStream,
                            .Key = sKey
                        }
                            RaiseEvent OnSendFileBegin(sFile, True)
                            ' The token lets StopJob abort a transfer in progress, raising
                            ' OperationCanceledException, which ends the whole loop.
                            Await transferUtility.UploadAsync(uploadRequest, m_TaskStop.Token)

                            RaiseEvent OnSendFileEnd(sFile)
                        End If

                    Else

                        RaiseEvent OnSendFileError(sFile)
                        m_MsgTask = sFile & " este ficheiro não existe, não foi possível fazer o carregamento do mesmo."
                        m_ErroTask = -3
                        m_Mensagem &= " ERRO(" & m_ErroTask & ") - " & m_MsgTask

                    End If

                Next
                ' Clients are disposed only when the loop completes; after an exception they are
                ' left to the garbage collector.
                transferUtility.Dispose() : s3Client.Dispose()

                If Not m_bInfoReduzida Then m_Mensagem &= vbCrLf & "---------------------"

                ' The total counts every listed file, skipped and failed ones included.
                m_Mensagem &= vbCrLf & "Total de Ficheiros S3 = " & filesWithKeys.Count

                RaiseEvent OnStop(False, m_Mensagem)

            Catch ex As OperationCanceledException
                m_MsgTask = ex.Message
                m_ErroTask = -9
                m_Mensagem &= " Processo cancelado - " & m_MsgTask
                RaiseEvent OnStop(False, m_Mensagem)
            Catch ex As Exception
                m_MsgTask = ex.Message
                ' Uses nComponente as set when the exception was thrown, giving -14 or -24.
                m_ErroTask = -1 * (nComponente * 10 + 4)
                m_Mensagem &= " ERRO(" & m_ErroTask & ") - " & m_MsgTask
                RaiseEvent OnStop(True, m_Mensagem)
            End Try

        End Function


        Private Async Function CleanFilesAsync() As Threading.Tasks.Task
            ' With S3Deldays = 30, objects last modified more than 30 days before now are deleted;
            ' 0 puts the limit at the current moment.
            Dim expireDate As DateTime = Date.Now.AddDays(-1 * oSettings.S3Deldays)
            Dim nCont As Integer = 0
            m_ErroTask = 0
            m_MsgTask = ""

            Try
                Dim credentials = New BasicAWSCredentials(oSettings.S3AccessKey, oSettings.S3Secretkey)
                Dim s3Config = BuildS3Config()

                Dim s3Client = New AmazonS3Client(credentials, s3Config)
                Dim listRequest As New ListObjectsV2Request With {
                .BucketName = oSettings.S3Bucket
            }
                ' Unlike the size routine, the prefix is set only when S3Pasta is not empty.
                If oSettings.S3Pasta.Length > 0 Then
                    listRequest.Prefix = NormalizePrefix(oSettings.S3Pasta)
                End If
                Dim listResponse As ListObjectsV2Response = Await ListarTodasAsPaginasAsync(s3Client, listRequest)

                Dim bIsFolder As Boolean
                ' Exceptions from the count event handlers are swallowed so the deletions still
                ' run.
                Try
                    RaiseEvent OnDeleteFilesNumber(listResponse.S3Objects.Count)
                    If Not m_bInfoReduzida Then m_Mensagem &= vbCrLf & "   Nº de Ficheiros a analisar: " & listResponse.S3Objects.Count.ToString
                Catch ex As Exception
                End Try

                For Each obj In listResponse.S3Objects
                    ' Keys ending in "/" are folder placeholders and are never deleted, whatever
                    ' their age.
                    bIsFolder = obj.Key.Substring(obj.Key.Length - 1, 1) = "/"
                    RaiseEvent OnDeleteVerify(obj.Key)
                    If Not m_bInfoReduzida Then m_Mensagem &= vbCrLf & "   " & obj.Key
                    If obj.LastModified < expireDate And Not bIsFolder Then
                        Dim deleteRequest = New DeleteObjectRequest With {
                         .BucketName = oSettings.S3Bucket,
                         .Key = obj.Key
                     }
                        ' Deletions are not undone if a later one fails; the loop stops and the
                        ' catch reports only the error.
                        Await s3Client.DeleteObjectAsync(deleteRequest)
                        RaiseEvent OnDeleteDo(obj.Key)
                        If Not m_bInfoReduzida Then m_Mensagem &= vbCrLf & "   Eliminar: " & obj.Key
                        nCont += 1
                    End If
                Next
                s3Client.Dispose()

                RaiseEvent OnInformation("Nº de ficheiros removidos :" & nCont.ToString)
                m_Mensagem &= vbCrLf & "   Nº de ficheiros removidos :" & nCont.ToString & vbCrLf & "Fim da limpeza do repositório"
                ' On success the Stop event carries a fixed text; the full report stays in
                ' m_Mensagem.
                RaiseEvent OnDeleteStop(False, "Fim de Limpeza do repositório")

            Catch ex As OperationCanceledException
                m_MsgTask = ex.Message
                m_ErroTask = -9
                m_Mensagem &= vbCrLf & " Processo cancelado - " & m_MsgTask
                RaiseEvent OnDeleteStop(False, m_Mensagem)
            Catch ex As Exception
                m_MsgTask = ex.Message
                m_ErroTask = -4
                m_Mensagem &= vbCrLf & " ERRO(" & m_ErroTask & ") - " & m_MsgTask
                RaiseEvent OnDeleteStop(True, m_Mensagem)
            End Try

        End Function

    End Class
End Namespace
