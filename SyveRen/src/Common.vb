''' <summary>
''' Deletes S3 bucket objects last modified more than thirty days ago, and shows a modal message
''' box. MainB sets the credentials and the cutoff, then blocks on MainAsync. MainAsync lists the
''' whole bucket page by page, then deletes each old object one request at a time and prints its
''' key. MostraMensagem turns frmMSG's result into a Boolean.
''' </summary>
Module Module1
    Sub MainB()
        Dim accessKey As String = "SUA_ACCESS_KEY"
        Dim secretKey As String = "SUA_SECRET_KEY"
        Dim bucketName As String = "NOME_DO_BUCKET"
        ' The cutoff is local time now minus 30 days: run at noon on the 31st, the cutoff is noon
        ' on the 1st.
        Dim dataLimite As DateTime = DateTime.Now.AddDays(-30)

        MainAsync(accessKey, secretKey, bucketName, dataLimite).GetAwaiter().GetResult()
        Dim t As Task = MainAsync(accessKey, secretKey, bucketName, dataLimite)
        t.Wait(10)
    End Sub

    Private Async Function MainAsync(accessKey As String, secretKey As String, bucketName As String, dataLimite As DateTime) As Task
        Dim s3Client As New Amazon.S3.AmazonS3Client(accessKey, secretKey, Amazon.RegionEndpoint.USEast1)

        Try
            Dim listObjectsRequest = New Amazon.S3.Model.ListObjectsRequest With {.BucketName = bucketName}
            Dim response As Amazon.S3.Model.ListObjectsResponse = Await s3Client.ListObjectsAsync(listObjectsRequest)
            ' The following pages, each after the last key of the one before, are added to the first.
            Dim pagina As Amazon.S3.Model.ListObjectsResponse = response
            Do While pagina.IsTruncated
                listObjectsRequest.Marker = pagina.S3Objects.Last().Key
                pagina = Await s3Client.ListObjectsAsync(listObjectsRequest)
                response.S3Objects.AddRange(pagina.S3Objects)
            Loop

            For Each s3Obj As Amazon.S3.Model.S3Object In response.S3Objects
                ' The comparison is strict, so an object changed exactly at the cutoff is kept.
                If s3Obj.LastModified < dataLimite Then
                    Dim deleteObjectRequest = New Amazon.S3.Model.DeleteObjectRequest With {.BucketName = bucketName, .Key = s3Obj.Key}
                    Await s3Client.DeleteObjectAsync(deleteObjectRequest)
                    Console.WriteLine("Arquivo removido: " & s3Obj.Key)
                End If
            Next
        Catch e As Exception
            Console.WriteLine("Erro: " & e.Message)
        End Try
    End Function


End Module
Namespace Cyraren.Rotinas
    Public Module Dialogos

        Public Function MostraMensagem(eEcr As Form, Titulo As String, Mensagem As String, bUsarYesNo As Boolean) As Boolean
            Dim frm As New frmMSG(eEcr, Titulo, Mensagem, bUsarYesNo)
            Dim bRet As Boolean = False
            Dim ret As DialogResult = DialogResult.Cancel

            frm.ShowDialog(eEcr)
            ret = frm.DialogResult
            ' Only Yes or OK give True; closing the window or any other result gives False.
            If ret = DialogResult.Yes Or ret = DialogResult.OK Then bRet = True

            Return bRet
        End Function

    End Module
End Namespace
