Imports Amazon
Imports Amazon.S3
Imports Amazon.S3.Model
Module ModuleA

    Sub MainA()
        ' Configuração S3
        Dim accessKey As String = "SUA_ACCESS_KEY"
        Dim secretKey As String = "SUA_SECRET_KEY"
        Dim bucketName As String = "NOME_DO_BUCKET"
        ' Objects last modified before now minus 30 days are deleted. Run on the 31st, anything
        ' last changed before the 1st at the same hour goes.
        Dim dataLimite As DateTime = DateTime.Now.AddDays(-30) ' Define o limite para exclusão (30 dias atrás)

        Dim s3Client As New AmazonS3Client(accessKey, secretKey, RegionEndpoint.USEast1)

        ' Any exception ends the loop. Deletions already made are not undone.
        Try
            Dim ListRequest As New ListObjectsRequest()
            ListRequest.BucketName = bucketName

            Dim listResponse As ListObjectsResponse = s3Client.ListObjects(ListRequest)
            ' The following pages, each after the last key of the one before, are added to the first.
            Dim pagina As ListObjectsResponse = listResponse
            Do While pagina.IsTruncated
                ListRequest.Marker = pagina.S3Objects.Last().Key
                pagina = s3Client.ListObjects(ListRequest)
                listResponse.S3Objects.AddRange(pagina.S3Objects)
            Loop

            ' Para cada objeto no bucket, verificar a data e excluir se necessário
            For Each oObj As S3Object In listResponse.S3Objects
                If oObj.LastModified < dataLimite Then
                    Dim deleteRequest As New DeleteObjectRequest()
                    deleteRequest.BucketName = bucketName
                    deleteRequest.Key = oObj.Key

                    s3Client.DeleteObject(deleteRequest)
                    Console.WriteLine($"Arquivo removido: {oObj.Key}")
                End If
            Next

        Catch ex As Exception
            Console.WriteLine($"Erro: {ex.Message}")
        End Try
    End Sub
End Module
