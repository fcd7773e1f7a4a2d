' Holds filter and paging state for a paged AppLog list, and hashes objects. SetData stores a
' query, and each read of PaginatedList wraps that query with the current Page and PageSize.
Imports System.ComponentModel

Public Class AppLogIndexData
   
    Private _queryableItems As IQueryable(Of AppLog)

    Public Sub SetData(queryableItems As IQueryable(Of AppLog))
        Me._queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As Torvovia.Core.Helpers.PaginatedList(Of AppLog)
        Get
            ' The list is rebuilt on every read, so SetData must be called first; a Nothing Page
            ' becomes 0.
            Return New Torvovia.Core.Helpers.PaginatedList(Of AppLog)(Me._queryableItems, Me.Page.GetValueOrDefault, Me.PageSize)
        End Get
    End Property

    Public Property Page As Integer?

    Public Property PageSize As Integer

    <DisplayName("Is Flagged")>
    Public Property IsFlagged As Boolean
  
    <DisplayName("App User")>
    Public Property AppUserID As Integer
        
End Class

Public Class ObjectHashCalculator
    ''' <summary>
    ''' Serializes obj with BinaryFormatter and hashes the bytes with MD5. The 16 hash bytes come
    ''' back as hyphen-joined hex pairs, 47 characters in all.
    ''' </summary>
    Public Shared Function GetHashString(ByVal obj As Object) As String
        Dim md5 As System.Security.Cryptography.MD5CryptoServiceProvider = New System.Security.Cryptography.MD5CryptoServiceProvider()
        Dim bytes() As Byte = CType(ObjectToByteArray(obj), Byte())
        Dim hash() As Byte = md5.ComputeHash(bytes)
        Return BitConverter.ToString(hash, 0)
    End Function

    Public Shared Function ObjectToByteArray(ByVal obj As Object)
        Try

            Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
            Using ms As New System.IO.MemoryStream

                bf.Serialize(ms, obj)
                Return ms.ToArray

            End Using

        Catch e As Exception
            Throw e
        End Try

    End Function

End Class
