' Static helpers that move DataSets between memory, XML text, byte arrays and disk files, and
' reshape DataTables by dropping, adding or copying columns. Every writer calls WriteXml with the
' schema included, so the matching readers (DataSetFromDisk and DataSetFromBytes) can rebuild
' column types. The disk form is either plain XML or that same XML wrapped in gzip, and the reader
' must be told which one it is. DataSetFromDisk and DataSetFromBytes call AcceptChanges, so the
' rows they load start with no pending changes.
Imports System.Collections.Generic
Imports System.IO
Imports System.Linq
Imports System.Text
Imports System.Data
Imports System.IO.Compression
Namespace Helpers
Public Class DataSetHelper
    ''' <summary>
    ''' A null DataSet or one with no tables is ignored. Each table gets the same name list, so a
    ''' name that is missing from one table is simply skipped there.
    ''' </summary>
    Public Shared Sub RemoveColumnsFromDataSet(ByVal ds As DataSet, ByVal ParamArray fieldNames() As String)
        If ds Is Nothing OrElse ds.Tables.Count = 0 Then
            Return
        End If
        For Each dt As DataTable In ds.Tables
            RemoveColumnsFromDataTable(dt, fieldNames)
        Next
    End Sub

    ''' <summary>
    ''' Removes columns from a datatable inplace
    ''' </summary>
    Public Shared Sub RemoveColumnsFromDataTable(ByVal dtSource As DataTable, ByVal ParamArray fieldNames() As String)
        If dtSource Is Nothing OrElse fieldNames Is Nothing OrElse fieldNames.Length = 0 Then
            Return
        End If
        ' A name listed twice is removed only once, because the second pass finds it gone. The
        ' Contains check protects Remove, which would otherwise throw for an unknown column.
        For Each s As String In fieldNames
            If (dtSource.Columns.Contains(s)) Then
                dtSource.Columns.Remove(s)
            End If
        Next
    End Sub

    Public Shared Sub DataSetToDisk(dsData As DataSet, fileName As String, compressed As Boolean)
        If dsData Is Nothing Then Throw New ArgumentNullException("dsData", "dsData is nothing.")
        If String.IsNullOrEmpty(fileName) Then Throw New ArgumentException("fileName is nothing or empty.", "fileName")

        ' Compressed output is the same schema-bearing XML passed through gzip. FileMode.Create
        ' truncates any existing file of that name.
        If compressed Then
            Using fs As New FileStream((fileName), FileMode.Create, FileAccess.ReadWrite)
                Using gz As New GZipStream(fs, CompressionMode.Compress, False)
                    dsData.WriteXml(gz, XmlWriteMode.WriteSchema)
                    ' Returning inside the Using blocks disposes the gzip stream before the file
                    ' stream, and that disposal writes the gzip trailer. Without this Return, the
                    ' plain-XML write below would overwrite the compressed file.
                    Return
                End Using
            End Using
        End If
        dsData.WriteXml(fileName, XmlWriteMode.WriteSchema)

        Return
    End Sub

    Public Shared Function DataSetFromDisk(fileName As String, isCompressed As Boolean) As DataSet
        If String.IsNullOrEmpty(fileName) Then Throw New ArgumentException("fileName is nothing or empty.", "fileName")
        Dim dsData As New DataSet()
        ' isCompressed must match how the file was written, or the read fails.
        If isCompressed Then
            Using ds As New FileStream((fileName), FileMode.Open, FileAccess.Read, FileShare.Read)
                Using destination As New MemoryStream()
                    Using decompressionStream As New GZipStream(ds, CompressionMode.Decompress)
                        decompressionStream.CopyTo(destination)
                    End Using
                    ' The decompressed bytes are buffered in full, then the buffer is rewound to
                    ' position 0. This is needed because ReadXml reads from the stream's current
                    ' position, which is at the end after CopyTo.
                    destination.Seek(0, SeekOrigin.Begin)
                    dsData.ReadXml(destination)
                End Using
            End Using
        Else
            dsData.ReadXml(fileName)
        End If
        ' Marks every loaded row as Unchanged, so later GetChanges or HasChanges calls reflect
        ' only edits made after loading.
        dsData.AcceptChanges()
        Return dsData
    End Function

    ''' <summary>
    ''' A null table or an existing column is left alone, so values already in an existing column
    ''' are never overwritten.
    ''' </summary>
    Public Shared Sub DataTableAddColumnWithValueIfNotExists(dtData As DataTable, fieldName As String, dataType As Type, defaultValue As Object)
        If dtData IsNot Nothing AndAlso Not dtData.Columns.Contains(fieldName) Then
            DataTableAddColumnWithValue(dtData, fieldName, dataType, defaultValue)
        End If
    End Sub

    ''' <summary>
    ''' Only rows present now receive defaultValue. The column's DefaultValue stays unset, so rows
    ''' added later get DBNull unless assigned. Assigning to each row moves previously Unchanged
    ''' rows to Modified.
    ''' </summary>
    Public Shared Sub DataTableAddColumnWithValue(dtData As DataTable, fieldName As String, dataType As Type, defaultValue As Object)
        dtData.Columns.Add(fieldName, dataType)
        For Each dr As DataRow In dtData.Rows
            dr(fieldName) = defaultValue
        Next
    End Sub

    ''' <summary>
    ''' Imports a list of fields from a source datatable to a targetdata table
    ''' imports based on column name
    ''' </summary>
    Public Shared Sub ImportRows(dtSource As DataTable, dtTarget As DataTable, arFields As String())
        ImportRows(dtSource, dtTarget, arFields, arFields)
    End Sub

    ''' <summary>
    ''' imports rows by name
    ''' </summary>
    Public Shared Sub ImportRows(dtSource As DataTable, dtTarget As DataTable, sourceFields As String(), targetFields As String())

        ' Fields pair by position. With sourceFields {"A","B"} and targetFields {"X","Y"}, each
        ' new row gets X = A and Y = B, and target columns not listed keep their default. A
        ' Nothing array throws NullReferenceException here.
        If sourceFields.Length <> targetFields.Length Then Throw New ApplicationException("Source and Target fields list must be of same length")

        For Each dr As DataRow In dtSource.Rows
            Dim _dr As DataRow = dtTarget.NewRow()

            For i As Integer = 0 To sourceFields.Count - 1
                _dr(targetFields(i)) = dr(sourceFields(i))
            Next
            dtTarget.Rows.Add(_dr)

        Next
        ' Commits every pending change in the target table, including changes it held before this
        ' call, not just the imported rows.
        dtTarget.AcceptChanges()

    End Sub


    Public Shared Function DataSetFromString(xmlString As String) As DataSet
        ' Null or empty input yields Nothing rather than an empty DataSet. Unlike
        ' DataSetFromBytes, this method does not call AcceptChanges after loading.
        If String.IsNullOrEmpty(xmlString) Then Return Nothing
        Dim ds As New DataSet()

        Using sr As New MemoryStream(Encoding.UTF8.GetBytes(xmlString))
            ds.ReadXml(sr)
        End Using

        Return ds

    End Function

    ''' <summary>
    ''' Reports the length of the same schema-bearing XML that DataSetToBytes returns, measured by
    ''' serializing the whole DataSet into memory. Nothing gives 0.
    ''' </summary>
    Public Shared Function GetDataSetSizeInBytes(ds As DataSet) As Long
        If ds Is Nothing Then Return 0

        Using mem As New MemoryStream()
            ds.WriteXml(mem, XmlWriteMode.WriteSchema)
            Return mem.Length
        End Using

    End Function

    Public Shared Function DataSetToBytes(ds As DataSet) As Byte()
        If ds Is Nothing Then Return Nothing
        Using mem As New MemoryStream()
            ds.WriteXml(mem, XmlWriteMode.WriteSchema)
            Return mem.ToArray()
        End Using
    End Function

    ''' <summary>
    ''' Reverses DataSetToBytes. A Nothing array makes the MemoryStream constructor throw
    ''' ArgumentNullException.
    ''' </summary>
    Public Shared Function DataSetFromBytes(data As Byte()) As DataSet
        Dim dataset As New DataSet()

        Using mem As New MemoryStream(data)
            dataset.ReadXml(mem)
        End Using

        dataset.AcceptChanges()
        Return dataset

    End Function

End Class
End Namespace
