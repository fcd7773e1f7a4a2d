Option Explicit On 
Option Strict On

Imports System.IO
Imports Torvovia.Interfaces
Imports Microsoft.WindowsAzure.Storage
Imports Microsoft.WindowsAzure.Storage.Blob


'
'   22/11/2017 0.0.0.2 - Created this worker class to off load some storage functionality from the Company ASP app.
'
Public Class CloudStorageWorker

    ''' <summary>
    ''' Uploads stream as a blob named fileName, always with a PDF content type. Only
    ''' StorageException is turned into a result; other exceptions propagate to the caller.
    ''' </summary>
    Public Shared Function UploadFile(connectionString As String, url As String, fileName As String, stream As Stream) As IMethodResult

        Dim storageAccount As CloudStorageAccount = Nothing

        If CloudStorageAccount.TryParse(connectionString, storageAccount) Then

            Dim containerName As String
            Dim blobName As String


            Try

                Dim theBlobClient As CloudBlobClient = storageAccount.CreateCloudBlobClient()
                '
                '   Get container name
                '
                containerName = url.Substring(url.LastIndexOf("/") + 1, url.Length - url.LastIndexOf("/") - 1)
                '
                '   Set up blob name
                '
                blobName = fileName
                '
                '   Get a reference to block blob
                '
                Dim theBlockBlob As CloudBlockBlob = theBlobClient.GetContainerReference(containerName).GetBlockBlobReference(blobName)
                '
                '   We want content type to be a PDF
                '
                theBlockBlob.Properties.ContentType = "application/pdf"
                '
                '   Let's Write stream to Azure cloud storage
                '
                stream.Seek(0, SeekOrigin.Begin)
                ' The stream was rewound above, so it must be seekable. A stream already written
                ' to is uploaded from its start.
                theBlockBlob.UploadFromStream(stream)

            Catch myException As StorageException

                Return New MethodResult(CStr(10), myException)

            End Try

        Else

            ' An unparsable connection string is reported as a result rather than thrown.
            Return New MethodResult(IMethodResult.MethodResultStatus.Exception, "Cloud storage connection string invalid. Ensure connection string has been set up correctly.")

        End If

        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function


End Class
