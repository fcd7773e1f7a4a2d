' Uploads a stream to Azure blob storage as a PDF block blob and reports the outcome as a method
' result instead of throwing. The connection string is parsed first, the container name is taken
' from the url, and the stream is rewound and written under fileName. An unparsable connection
' string or a StorageException gives a CloudStorageError result, and a finished upload gives
' Success.
Option Strict On

Imports Microsoft.WindowsAzure.Storage
Imports Microsoft.WindowsAzure.Storage.Blob
Imports Torvovia.Interfaces
Public Class CloudStorageWorker
    ' the uploadFile needs the entire folder path after the https://<accountname>/<container>
    Public Shared Function UploadFile(connectionString As String, url As String, fileName As String, stream As System.IO.Stream) As Torvovia.Interfaces.IMethodResult
        Dim rtn As Torvovia.Interfaces.IMethodResult
        Dim storageAccount As CloudStorageAccount = Nothing
        If CloudStorageAccount.TryParse(connectionString, storageAccount) Then
            Try
                Dim client As CloudBlobClient = storageAccount.CreateCloudBlobClient()
                Dim containerName As String = url.Substring(url.LastIndexOf("/") + 1, url.Length - url.LastIndexOf("/") - 1)
                Dim blockBlob As CloudBlockBlob = Nothing
                Dim container = client.GetContainerReference(containerName)
                blockBlob = container.GetBlockBlobReference(fileName)
                blockBlob.Properties.ContentType = "application/pdf"
                ' Rewinding makes the upload start at byte zero even if the stream was just
                ' written; the stream must therefore be seekable.
                stream.Seek(0, IO.SeekOrigin.Begin)
                blockBlob.UploadFromStream(stream)
            Catch ex As StorageException
                ' Only storage errors are caught here; any other exception reaches the caller.
                rtn = New Torvovia.Core.MethodResult(CStr(IMethodResult.MethodResultStatus.CloudStorageError), ex)
                Return rtn
            End Try
        Else
            rtn = New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.CloudStorageError, "Cloud storage connection string invalid. Ensure connection string has been set up correctly.")
            Return rtn
        End If

        rtn = New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.Success)
        Return rtn

    End Function
End Class
