' Parses an Azure storage connection string into a CloudStorageAccount and reports failure through
' the shared Erro and Mensagem fields instead of throwing. Every call resets both fields, so
' callers must read them right after the call.
Imports Microsoft.WindowsAzure.Storage

Namespace Rotinas
'<summary>
'Common Routines
'</summary>
Public Class Common

    Public Shared Erro As Integer
    Public Shared Mensagem As String = ""

    'AZURE Blob Data
    Public Shared Function CreateStorageAccountFromConnectionString(storageConnectionString As String) As CloudStorageAccount
        Dim storageAccount As CloudStorageAccount = Nothing
        Mensagem = ""
        Erro = 0

        Try
            ' On a parse failure the result stays Nothing. A FormatException sets Erro to -1 and
            ' an ArgumentException sets it to -2, both with the same message.
            storageAccount = CloudStorageAccount.Parse(storageConnectionString)
        Catch e As FormatException
            Erro = -1
            Mensagem = " Invalid storage account information provided. Please confirm the AccountName and AccountKey..."
        Catch e As ArgumentException
            Erro = -2
            Mensagem = " Invalid storage account information provided. Please confirm the AccountName and AccountKey..."
        End Try

        Return storageAccount
    End Function

End Class
End Namespace
