Option Explicit On 
Option Strict On

Imports System.Data.Common
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text
Imports Torvovia.Interfaces
Imports Torvovia.Interfaces.Constants

''' <summary>
''' Copies DataTable rows into a SQL Server table, either by appending with bulk copy or by merging
''' through a staging table. It also hashes data for version checks. The sync methods return an
''' IMethodResult rather than throwing.
''' </summary>
Public Class DataSyncHelper
    ''' <summary>
    ''' Reads every column of dbTableName, filtered by the WHERE built from filterArgs. The table is
    ''' named after dbTableName so SyncDataTable can find it in a DataSet, and the merge and bulk
    ''' copy use that name as their target.
    ''' </summary>
    Shared Function GetDataSyncTableStandardMethod(sysArgs As ISystemArguments, dbTrans As DbTransaction, dbTableName As String, filterArgs As IFilterArguments) As DataTable
        '
        '   Standard method of filling a data table. row filtering is done according to the filterArgs object which can be null for no filtering
        '
        Dim clean As DataTable

        Dim sql As String
        sql = "SELECT * FROM " & dbTableName
        Dim whereClause As String
        whereClause = Data.CreateWhereFromArrayList(filterArgs)

        Using dbCmd As DbCommand = Data.CreateCommand(sysArgs, dbTrans, filterArgs, sql, whereClause, "", "")
            '
            '   get the data table
            '
            Dim datSysInfo As DataTable = Data.ExecuteDataTable(sysArgs, dbTrans, dbCmd)
            datSysInfo.TableName = dbTableName

            ' ConcurTimeStamp is dropped so it never appears in the column lists that the merge
            ' and bulk copy build from this table.
            If datSysInfo.Columns.IndexOf("ConcurTimeStamp") > -1 Then
                datSysInfo.Columns.Remove("ConcurTimeStamp")
            End If

            ' Copy gives a separate table with the same schema and rows.
            clean = datSysInfo.Copy

        End Using

        Return clean

    End Function

    ''' <summary>
    ''' Given the name of the datatable in the dataset, this does the datatables sync work with the target database
    ''' </summary>
    ''' <param name="dbConn">No transaction Database Connection</param>
    ''' <param name="dbTrans">Database Transaction used for transactional form of syncing. This is optional only used for the update/insert syncing</param>
    ''' <param name="syncDataTableName"></param>
    ''' <param name="datSet">The source data set to be synced to target database</param>
    ''' <param name="syncMethod"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function SyncDataTable(dbConn As DbConnection,
                                         dbTrans As DbTransaction,
                                         syncDataTableName As String,
                                         datSet As DataSet,
                                         syncMethod As DataSyncMethod) As IMethodResult

        ' Any exception, including the unsupported-version one, becomes a failure result. A
        ' syncMethod with no Case branch writes nothing and still reports Success.
        Try

            '
            '   validate adding inputs
            '
            If datSet.Tables.IndexOf(syncDataTableName) < 0 Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Failure, "Table of name(" & syncDataTableName & ") not found in data set.")
            End If

            '
            '   We now have a data table to sync to target database table
            '   We use SQL as it supports bulk copy and truncation
            '
            '
            Dim sourceDatTable As DataTable
            sourceDatTable = datSet.Tables(syncDataTableName)

            '
            '   determine sql server version (can use major version number to determine sql version)
            '
            Dim sqlMajorVersion As Integer = 0
            ' ServerVersion looks like "11.00.2100": the second '.' is at zero-based index 5, so
            ' Mid(s, 1, 5) gives "11.00" and CInt gives 11. With no second '.', the version stays
            ' 0 and merge requests take the unsupported branch.
            Dim nthIndex As Integer = GetNthIndex(dbConn.ServerVersion, "."c, 2)
            If nthIndex > 0 Then
                sqlMajorVersion = CInt(Mid(dbConn.ServerVersion, 1, nthIndex))
            End If

            Select Case syncMethod

                ' Both merge methods update matched rows. The Boolean passed on is True only for
                ' MergeWithDeleteAndInserts, which also inserts and deletes rows.
                Case DataSyncMethod.MergeFullUpdatesOnly, DataSyncMethod.MergeWithDeleteAndInserts

                    ' MERGE exists from SQL Server 2008, major version 10, onwards.
                    If sqlMajorVersion < 10 Then
                        '
                        '   sql 2005 and before. Therefore only handles simple delete and append case
                        '
                        Throw New ApplicationException("SyncDataTable not yet supported for SQL2005")
                    Else
                        '
                        '   2008 onwards
                        '
                        Return DoSyncMergeUsingSQL2008ThereOn(dbConn, dbTrans, sourceDatTable, syncMethod = DataSyncMethod.MergeWithDeleteAndInserts)
                    End If

                    '
                    '   In this case, we do not compare for any data value changes. We simply add new values from the source set
                    '   Note: column orders must match!!
                    '
                Case DataSyncMethod.Append

                    ' No column mappings are set, so bulk copy maps by ordinal and the source
                    ' column order must match the target table.
                    Return DoSyncAppend(dbConn, dbTrans, sourceDatTable)

                Case Else
                    '
                    '   None other supported so far
                    '
            End Select


            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Return New MethodResult(ex)
        End Try

    End Function

    ''' <summary>
    ''' Gets the position of a nominated occurence (specified nth element) of a character in a string 
    ''' </summary>
    ''' <param name="s">The original string</param>
    ''' <param name="t">The character to search for</param>
    ''' <param name="n">The ordinal count</param>
    ''' <returns>The string index if ocurrence found or -1</returns>
    ''' <remarks></remarks>
    Private Shared Function GetNthIndex(ByVal s As String, ByVal t As Char, ByVal n As Integer) As Integer
        ' Returns the zero-based index, e.g. "11.00.2100", '.', 2 gives 5. An empty string, or n
        ' of zero or less, gives -1.
        Dim count As Integer = 0
        For i As Integer = 0 To s.Length - 1
            If s(i) = t Then
                count += 1
                If count = n Then
                    Return i
                End If
            End If
        Next i
        Return -1
    End Function

    ''' <summary>
    ''' Does the sync using Sql server 2008 onwards Merge statement
    ''' </summary>
    ''' <param name="bulkCopyDataTable"></param>
    ''' <param name="identityInsertEnabled">Set to true to also insert unmatched source rows and delete unmatched target rows</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function DoSyncMergeUsingSQL2008ThereOn(dbConn As DbConnection, dbTrans As DbTransaction, bulkCopyDataTable As DataTable, identityInsertEnabled As Boolean) As IMethodResult
        ' Steps: create an empty staging table named <table>Temp, bulk copy the rows into it,
        ' MERGE it into the target, then drop it. All steps run in one transaction so the outcome
        ' is all or nothing. With dbTrans, the caller commits or rolls back; otherwise a
        ' transaction is started on dbConn and ended here.
        Dim useSystemTransaction As Boolean = False

        Try
            Dim sqlConn As SqlClient.SqlConnection
            Dim sqlCmd As SqlClient.SqlCommand
            '
            '   get table name
            '
            Dim tableNameRaw As String = bulkCopyDataTable.TableName
            ' Brackets are stripped so "[Orders]" gives the staging name "OrdersTemp" rather than
            ' "[Orders]Temp".
            Dim tableName As String = Replace(tableNameRaw, "[", "", , , CompareMethod.Binary)
            tableName = Replace(tableName, "]", "", , , CompareMethod.Binary)
            '
            '   get temp table name
            '
            Dim tempTableName As String = tableName & "Temp"

            '
            '   get the table primary key name
            '
            ' We know the primary key reference is the first column (by database design principles)
            '
            Dim identName As String = bulkCopyDataTable.Columns.Item(0).ColumnName
            '
            '   Explicitly activate identity insert??
            '
            Dim explicitIdentityInsertOn As String
            Dim explicitIdentityInsertOff As String
            ' Lets the MERGE insert the source's explicit values into the first column when the
            ' table has an identity column. The MERGE's INSERT, used only in this mode, lists that column.
            If identityInsertEnabled Then
                explicitIdentityInsertOn = "IF OBJECTPROPERTY(OBJECT_ID('" & tableName & "'), 'TableHasIdentity') = 1 SET IDENTITY_INSERT " & tableName & " ON; "
                explicitIdentityInsertOff = "IF OBJECTPROPERTY(OBJECT_ID('" & tableName & "'), 'TableHasIdentity') = 1 SET IDENTITY_INSERT " & tableName & " OFF "
            Else
                explicitIdentityInsertOn = String.Empty
                explicitIdentityInsertOff = String.Empty

            End If

            '
            '   Create sql connection and transaction ...
            '   We now want to make all tasks (i) copy to sql server side temporary table (ii) perform the merge of source table into target table (iii) remove temporary table including source table
            '   within a single transaction so that any failure should occur and the operation automatically rolled back. We want an "all or nothing" outcome.
            '
            '   Ok. So a local transaction will be used to perform the work
            '
            Dim localDBTrans As DbTransaction = Nothing
            Dim parentTransactionUsed As Boolean
            '
            '   Text for debugging
            '
            Dim selectIntoSQL As String = String.Empty
            ' Kept outside the inner Try so the rethrown exception can carry the SQL that was
            ' generated.
            Dim mergeStatementSQL As String = String.Empty


            ' With a caller transaction, its connection is used. The staging table and merged rows
            ' are only committed when the caller commits.
            If dbTrans IsNot Nothing Then
                parentTransactionUsed = True
                localDBTrans = dbTrans
                sqlConn = CType(dbTrans.Connection, SqlClient.SqlConnection)
            Else
                parentTransactionUsed = False
                sqlConn = CType(dbConn, SqlClient.SqlConnection)
                ' BeginTransaction needs dbConn to be an open SqlConnection; it is not opened
                ' here.
                localDBTrans = sqlConn.BeginTransaction()
            End If

            Try
                ' WHERE 1=2 matches no rows, so SELECT INTO only creates the table, with the
                ' target's types for the listed columns. Every DataTable column must therefore
                ' exist in the target. If a table with the staging name already exists, this fails
                ' and the sync rolls back.
                selectIntoSQL = "SELECT " & GetSelectIntoFields(bulkCopyDataTable) & " INTO " & tempTableName & " FROM " & tableName & " WHERE 1=2"
                sqlCmd = New SqlClient.SqlCommand(selectIntoSQL, sqlConn, CType(localDBTrans, SqlClient.SqlTransaction))

                sqlCmd.ExecuteNonQuery()
                '
                '   Ok, let's do the bulk copy to temp table 
                '   
                Dim sqlBulkCopy As New SqlClient.SqlBulkCopy(sqlConn, SqlClient.SqlBulkCopyOptions.KeepIdentity, CType(localDBTrans, SqlClient.SqlTransaction))
                ' SELECT INTO carries an identity property over to the new table. KeepIdentity
                ' writes the source key values instead of generating new ones, and the MERGE joins
                ' on those values.
                sqlBulkCopy.DestinationTableName = tempTableName
                ' The staging columns are created in DataTable order, so the ordinal mapping of
                ' bulk copy lines up.
                sqlBulkCopy.WriteToServer(bulkCopyDataTable)

                '
                '   sync (merge) the temp table into the main table using the select into data
                '
                '   MERGE statement ...
                '
                'SET IDENTITY_INSERT ... ON
                'MERGE INTO TableName AS t
                'USING TableNameTemp AS s
                'ON t.PersonID = s.PersonID
                'WHEN MATCHED AND (ta.EMail != s.EMail ) THEN 
                'UPDATE SET ta.Item2 = s.Item2,ta.Item3 = s.Item3,ta.Item4 = s.Item4,ta.Item5 = s.Item5,ta.Item6 = s.Item6,ta.EMai2 = s.EMai2,ta.EMai3 = s.EMai3,ta.EMai4 = s.EMai4,ta.EMai5 = s.EMai5  
                'WHEN NOT MATCHED THEN INSERT (PersonID,Item1,Item2,Item3,Item4,Item5,Item6,EMail,EMai2,EMai3,EMai4,EMai5) VALUES(s.PersonID,s.Item1,s.Item2,s.Item3,s.Item4,s.Item5,s.Item6,s.EMail,s.EMai2,s.EMai3,s.EMai4,s.EMai5)  
                'WHEN NOT MATCHED BY SOURCE THEN
                'DELETE
                'OUTPUT $action, inserted.PersonID, deleted.PersonID;
                'SET IDENTITY_INSERT ... OFF
                '
                Dim compareText As String = GetCompareTextForSQLMergeStatement(bulkCopyDataTable)
                Dim whenClausesSQL As String = String.Empty
                If compareText.Length > 0 Then
                    whenClausesSQL = " WHEN MATCHED AND (" & compareText & ") THEN" _
                        & " UPDATE SET " & GetUpdateSetTextForSQLMergeStatement(bulkCopyDataTable)
                End If
                If identityInsertEnabled Then
                    whenClausesSQL &= " WHEN NOT MATCHED THEN INSERT " & GetInsertTextForSQLMergeStatement(bulkCopyDataTable) & _
                        " WHEN NOT MATCHED BY SOURCE THEN" & _
                        " DELETE"
                End If

                mergeStatementSQL = explicitIdentityInsertOn _
                    & "MERGE INTO " & tableName & " AS t" _
                    & " USING " & tempTableName & " AS s" _
                    & " ON t." & identName & " = s." & identName & _
                    whenClausesSQL & _
                    " OUTPUT $action, inserted." & identName & ", deleted." & identName & ";" & _
                    explicitIdentityInsertOff

                ' Column 0 of the DataTable is used as the key. Matched rows are updated only when
                ' a non-binary column differs. In insert and delete mode, unmatched source rows are
                ' inserted and target rows absent from the source are deleted, so an empty source
                ' table empties the target. The OUTPUT rows are discarded by ExecuteNonQuery. With
                ' no WHEN clause the MERGE is not run.
                sqlCmd.CommandText = mergeStatementSQL
                '
                '   We expect multiple rows to be returned
                '
                If whenClausesSQL.Length > 0 Then
                    sqlCmd.ExecuteNonQuery()
                End If

                '
                '   And finally delete the temp table
                '
                sqlCmd.CommandText = "DROP TABLE " & tempTableName

                ' The drop runs inside the transaction, so a rollback also removes the staging
                ' table.
                sqlCmd.ExecuteNonQuery()

                If parentTransactionUsed = False Then
                    localDBTrans.Commit()
                End If

            Catch ex As Exception

                If localDBTrans IsNot Nothing And parentTransactionUsed = False Then
                    localDBTrans.Rollback()
                End If

                ' The outer Catch turns this into a failure result that carries both SQL texts and
                ' the original exception text.
                Throw New ApplicationException("SelectIntoSQL:" & vbCrLf & selectIntoSQL & vbCrLf & "mergeSQL:" & vbCrLf & mergeStatementSQL & "Exception:" & vbCrLf & ex.ToString)

            End Try
            '
            '   close connection
            '
            If useSystemTransaction Then
                sqlConn.Close()
            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception

            Return New MethodResult(ex)

        End Try
    End Function

    ''' <summary>
    ''' Comma-separated column names in DataTable order, e.g. "ID, Name, Email". Names are not
    ''' bracketed.
    ''' </summary>
    Private Shared Function GetSelectIntoFields(datTable As DataTable) As String
        Dim strBuild As New StringBuilder
        For i As Integer = 0 To datTable.Columns.Count - 1

            If strBuild.Length > 0 Then
                strBuild.Append(", ")
            End If

            strBuild.Append(datTable.Columns.Item(i).ColumnName)

        Next

        Return strBuild.ToString
    End Function

    ''' <summary>
    ''' Bulk copies all rows into the table named by the DataTable's TableName, in the caller's
    ''' transaction or in one of its own.
    ''' </summary>
    Private Shared Function DoSyncAppend(dbConn As DbConnection, dbTrans As DbTransaction, bulkCopyDataTable As DataTable) As IMethodResult
        Dim useSystemTransaction As Boolean = False

        Try
            Dim connection As SqlClient.SqlConnection

            '
            '   get sql table name
            '
            Dim sqlTableName As String = bulkCopyDataTable.TableName


            '
            '   Create sql connection and transaction and bulk interface object etc.
            '
            Dim bulkCopyTransaction As DbTransaction = Nothing
            Dim parentTransactionUsed As Boolean


            If dbTrans IsNot Nothing Then
                parentTransactionUsed = True

                connection = CType(dbTrans.Connection, SqlClient.SqlConnection)
                bulkCopyTransaction = dbTrans

            Else
                parentTransactionUsed = False

                connection = CType(dbConn, SqlClient.SqlConnection)
                ' dbConn must already be open.
                bulkCopyTransaction = connection.BeginTransaction()

            End If


            '
            '   Ok, let's do the bulk copy stuff within a try catch block
            '
            '
            Try
                Dim bulkCopy As New SqlClient.SqlBulkCopy(
                    connection,
                    SqlClient.SqlBulkCopyOptions.Default,
                    CType(bulkCopyTransaction, SqlClient.SqlTransaction))

                bulkCopy.DestinationTableName = sqlTableName
                bulkCopy.WriteToServer(bulkCopyDataTable)

                If parentTransactionUsed = False Then
                    bulkCopyTransaction.Commit()
                End If

            Catch ex As Exception

                If bulkCopyTransaction IsNot Nothing And parentTransactionUsed = False Then
                    bulkCopyTransaction.Rollback()
                End If

                ' Caught by the outer Catch and returned as a failure result.
                Throw ex

            End Try
            '
            '   close connection
            '
            If useSystemTransaction Then
                connection.Close()
            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception

            Return New MethodResult(ex)

        End Try
    End Function

    ''' <summary>
    ''' Builds an OR of "t.col != s.col" (also true when exactly one side is NULL) for every
    ''' column after the key, skipping byte-array columns. For example, ID, Name, Photo (Byte())
    ''' gives one such test for Name.
    ''' </summary>
    Private Shared Function GetCompareTextForSQLMergeStatement(datTable As DataTable) As String
        '
        '   WHEN MATCHED AND (ta.EMail != s.EMail ) THEN 
        '   OR ta.EMail2 != s.EMail2 OR ta.EMail3 != s.EMail3 OR ta.EMail4 != s.EMail4 OR ta.EMail5 != s.EMail5"
        '
        Dim strBuild As New StringBuilder
        ' Start from first field to ignoring "Primary Key"
        For i As Integer = 1 To datTable.Columns.Count - 1
            ' A Byte() column reports the CLR type name "Byte[]".
            Dim colName As String = datTable.Columns.Item(i).DataType.Name
            ' Binary (byte() data type) columns are not compared
            If colName <> "Byte[]" Then
                If strBuild.Length > 0 Then

                    strBuild.Append(" OR ")

                End If
                strBuild.Append(String.Format("(t.{0} != s.{0} OR (t.{0} IS NULL AND s.{0} IS NOT NULL) OR (t.{0} IS NOT NULL AND s.{0} IS NULL))", datTable.Columns.Item(i).ColumnName))
            End If
        Next

        Return strBuild.ToString()
    End Function

    ''' <summary>
    ''' Sets every column after the key, binary ones included. A binary change alone does not
    ''' trigger the update, but it is written when another column differs. Example: "t.Name =
    ''' s.Name, t.Photo = s.Photo".
    ''' </summary>
    Private Shared Function GetUpdateSetTextForSQLMergeStatement(datTable As DataTable) As String
        '
        '   UPDATE SET ta.Item2 = s.Item2,ta.Item3 = s.Item3,ta.Item4 = s.Item4,ta.Item5 = s.Item5,ta.Item6 = s.Item6,ta.EMai2 = s.EMai2,ta.EMai3 = s.EMai3,ta.EMai4 = s.EMai4,ta.EMai5 = s.EMai5  
        '
        Dim strBuild As New StringBuilder
        ' Again, start from the first field in order to ignore the "Primary Key"
        For i As Integer = 1 To datTable.Columns.Count - 1
            If strBuild.Length > 0 Then

                strBuild.Append(", ")

            End If
            strBuild.Append(String.Format("t.{0} = s.{0}", datTable.Columns.Item(i).ColumnName))
        Next

        Return strBuild.ToString()
    End Function

    ''' <summary>
    ''' Includes the key column, e.g. "(ID,Name) VALUES(s.ID, s.Name)".
    ''' </summary>
    Private Shared Function GetInsertTextForSQLMergeStatement(datTable As DataTable) As String
        '
        '   WHEN NOT MATCHED THEN INSERT (EMail6, EMail7) VALUES(s.EMail, s.EMai2)  
        '
        Dim strBuild1 As New StringBuilder
        Dim strBuild2 As New StringBuilder
        ' This time, start from field zero in order to include the "Primary Key"
        For i As Integer = 0 To datTable.Columns.Count - 1
            Dim colName As String = datTable.Columns.Item(i).ColumnName
            If strBuild1.Length > 0 Then

                strBuild1.Append(", ")
                strBuild2.Append(",")

            End If
            strBuild1.Append(String.Format("s.{0}", colName))
            strBuild2.Append(colName)
        Next

        Return "(" & strBuild2.ToString & ") VALUES(" & strBuild1.ToString & ")"
    End Function

    ''' <summary>
    ''' Two upper-case hex digits per byte, e.g. {&amp;H0A, &amp;HFF} gives "0AFF". A 16-byte MD5
    ''' gives 32 characters.
    ''' </summary>
    Private Shared Function ByteArrayToString(arrInput() As Byte) As String
        Dim i As Integer
        Dim sb As New System.Text.StringBuilder(arrInput.Length)
        For i = 0 To arrInput.Length - 1
            sb.Append(arrInput(i).ToString("X2"))
        Next
        Return sb.ToString
    End Function

    ''' <summary>
    ''' The hash depends on the XML text of the data, so row order, table and column names, and
    ''' value formatting all change it.
    ''' </summary>
    Public Shared Function GetHashValueOfDataSet(ByRef datSet As DataSet) As String
        Dim clone As DataSet

        '
        '   We now want a MD5 hash of the data for later version checking purposes
        '   First lets serialize the dataset into a string
        '   So we copy the dataset
        '
        clone = datSet.Copy

        '
        '   Memory stream setup
        '
        Dim iInputMemoryStream As New MemoryStream()

        '
        '   Now write the copied dataset to a string for hashing purposes
        '   
        Dim iHashInputStringWriter As String
        Dim iHashInputBytes() As Byte
        Dim iTextWriter As TextWriter = New StringWriter

        ' IgnoreSchema writes only data, so a schema change that leaves the written values
        ' unchanged keeps the same hash.
        clone.WriteXml(iTextWriter, XmlWriteMode.IgnoreSchema)
        iHashInputStringWriter = iTextWriter.ToString
        '
        '   Get the UTF-8 encoding of input string so that MD5 has can be computed
        '
        iHashInputBytes = System.Text.Encoding.UTF8.GetBytes(iHashInputStringWriter)
        '
        '   Now calculate the MD5 of the input bytes
        '
        Return ByteArrayToString(New MD5CryptoServiceProvider().ComputeHash(iHashInputBytes))

    End Function

    ''' <summary>
    ''' Same hashing as GetHashValueOfDataSet, applied to a single table.
    ''' </summary>
    Public Shared Function GetHashValueOfDataTable(ByRef datTable As DataTable) As String
        '
        '   We now want a MD5 hash of the data for later version checking purposes
        '   First lets serialize the data table into a string
        '
        '
        '   Memory stream setup
        '
        Dim iInputMemoryStream As New MemoryStream()

        '
        '   Now write the data table to a string for hashing purposes
        '   
        Dim iHashInputStringWriter As String
        Dim iHashInputBytes() As Byte
        Dim iTextWriter As TextWriter = New StringWriter

        datTable.WriteXml(iTextWriter, XmlWriteMode.IgnoreSchema)
        iHashInputStringWriter = iTextWriter.ToString

        '
        '   Get the UTF-8 encoding of input string so that MD5 has can be computed
        '
        iHashInputBytes = System.Text.Encoding.UTF8.GetBytes(iHashInputStringWriter)
        '
        '   Now calculate the MD5 of the input bytes
        '
        Return ByteArrayToString(New MD5CryptoServiceProvider().ComputeHash(iHashInputBytes))

    End Function

End Class
