' Shared helpers for ADO.NET data: building ID/Description lookup tables, reshaping DataTables,
' reading typed values from DataRows and DbDataReaders with fallback defaults, moving a row
' through a dictionary and back, and exporting to XML or CSV. Tables from CreateGenericDataTable
' hold an Int32 ID at ordinal 0 and a String Description at ordinal 1, and AddGenericDataRow and
' InsertGenericDataRow write by those ordinals, so they expect that shape. Most getters catch
' conversion errors and return a default such as 0, "", False or Nothing, while the date getters
' let errors through. DataRowToRecordData and RecordDataToDataRow share DbNullStringConstant so
' DBNull survives the trip through the dictionary.
Imports System.IO
Imports System.Text
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Interfaces

Partial Public NotInheritable Class Data
    ''' <summary>
    ''' DataRowToRecordData writes this string in place of DBNull, and RecordDataToDataRow turns any
    ''' field equal to it back into DBNull.
    ''' </summary>
    Private Const DbNullStringConstant = "<Null>"

#Region "Datatable Helpers"

    ''' <summary>
    ''' Rows are added in the order any, No, Yes; the No and Yes descriptions are the enum member
    ''' names from ToString.
    ''' </summary>
    Public Shared Function GetTriStateDataTable() As DataTable
        Dim dtTriState As DataTable = CreateGenericDataTable("dtTriState")
        AddGenericDataRow(dtTriState, constants.triStateSelection.anystate, "< Any >")
        AddGenericDataRow(dtTriState, YesNoAnyState.No, YesNoAnyState.No.ToString)
        AddGenericDataRow(dtTriState, YesNoAnyState.Yes, YesNoAnyState.Yes.ToString)

        Return dtTriState
    End Function

    ''' <summary>
    ''' The table is named "dt" plus the enum type name, and each enum value becomes an Int32 ID
    ''' with its member name as description, e.g. an enum Colour with Red = 1 and Blue = 2 gives
    ''' table "dtColour" with rows (1, "Red") and (2, "Blue").
    ''' </summary>
    Public Shared Function CreateDataTableOfEnums(ByVal enumType As Type) As DataTable
        Dim enumDataTable As DataTable

        enumDataTable = CreateGenericDataTable("dt" & enumType.Name)

        ' Create data rows.
        Dim aryEnumValues As Array = System.Enum.GetValues(enumType)
        For index = 0 To aryEnumValues.Length - 1
            ' CInt converts the boxed enum value, so an enum whose values fall outside the Int32
            ' range throws OverflowException here.
            Dim strEnumValue As String = [Enum].ToObject(enumType, CInt(aryEnumValues.GetValue(index))).ToString
            AddGenericDataRow(enumDataTable, CInt(aryEnumValues.GetValue(index)), strEnumValue)
        Next index

        Return enumDataTable
    End Function

    ''' <summary>
    ''' No primary key or unique constraint is set, so duplicate IDs are allowed.
    ''' </summary>
    Public Shared Function CreateGenericDataTable(ByVal dataTableName As String) As DataTable
        Dim dataTable As New DataTable(dataTableName)
        Dim dataColumn As DataColumn

        dataColumn = New DataColumn("ID", GetType(Int32))
        dataTable.Columns.Add(dataColumn)

        dataColumn = New DataColumn("Description", GetType(String))
        dataTable.Columns.Add(dataColumn)

        Return dataTable
    End Function

    ''' <summary>
    ''' Values are written by ordinal, so the table must have the ID column first and Description
    ''' second, as CreateGenericDataTable builds it.
    ''' </summary>
    Public Shared Sub AddGenericDataRow(ByRef datTable As DataTable, ByVal id As ValueType, ByVal description As String)
        Dim datRow As DataRow
        datRow = datTable.NewRow
        datRow(0) = id
        datRow(1) = description
        datTable.Rows.Add(datRow)
    End Sub

    ''' <summary>
    ''' DataRowCollection.InsertAt appends the row when pos is at or beyond the row count, so any
    ''' pos from 0 upwards is accepted.
    ''' </summary>
    Public Shared Sub InsertGenericDataRow(ByRef datTable As DataTable, ByVal id As System.ValueType, ByVal description As String, pos As Integer)
        Dim datRow As DataRow
        datRow = datTable.NewRow
        datRow(0) = id
        datRow(1) = description
        datTable.Rows.InsertAt(datRow, pos)
    End Sub

    ''' <summary>
    ''' Adds an Int32 key column, numbers existing rows 1 to n, then turns on auto-increment seeded
    ''' at n + 1 so new rows carry on the sequence; with 3 rows the values are 1, 2, 3 and the next
    ''' new row gets 4, and an empty table starts at 1. Adding a name that already exists throws
    ''' from Columns.Add.
    ''' </summary>
    Public Shared Sub AddDataTableDummyIdColumn(ByRef datTable As DataTable, ByVal columnName As String)
        Dim myDataColumn As DataColumn

        ' Setup a new key.
        myDataColumn = New DataColumn(columnName, GetType(Int32))
        datTable.Columns.Add(myDataColumn)
        ' After the loop counter is one past the last number assigned, which is why it becomes the
        ' seed.
        Dim counter = 1

        Dim columnIndex As Integer
        If datTable.Rows.Count > 0 Then
            columnIndex = datTable.Columns.IndexOf(columnName)
            For Each dataRow As DataRow In datTable.Rows
                dataRow(columnIndex) = counter
                counter += 1
            Next
        End If

        ' ReadOnly is set only after the existing rows are numbered, since a read-only column
        ' would reject those writes; SetOrdinal(0) then moves the key to the first position.
        With datTable.Columns(columnName)
            .AutoIncrementSeed = counter
            .AllowDBNull = False
            .AutoIncrement = True
            .ReadOnly = True
            .SetOrdinal(0)
        End With
    End Sub

    Public Shared Sub AddDataTableStringColumn(ByRef dataTable As DataTable, columnName As String)
        Dim dc As New DataColumn(columnName, System.Type.GetType("System.String"))
        dataTable.Columns.Add(dc)
    End Sub

    ''' <summary>
    ''' Looks up the row's integer source field in another table of the DataSet with a filter like
    ''' "CountryID = 7" and copies the lookup field into the destination field; zero or several
    ''' matches store "" instead. A DBNull source value makes CInt throw before the lookup runs.
    ''' </summary>
    Public Shared Sub PopulateDataRowFieldWithInDataSet(ByRef dataSet As DataSet, ByRef dataRow As DataRow, sourceFieldName As String, destinationFieldName As String,
                                                        lookUpTableName As String, lookUpIdFieldName As String, lookUpReturnFieldName As String)
        Dim rowsFound As DataRow()
        rowsFound = dataSet.Tables(lookUpTableName).Select(String.Format("{0} = {1}", lookUpIdFieldName, CInt(dataRow(sourceFieldName))))
        If rowsFound.Length = 1 Then
            dataRow(destinationFieldName) = rowsFound(0)(lookUpReturnFieldName)
        Else
            dataRow(destinationFieldName) = ""
        End If
    End Sub

    ''' <summary>
    ''' Moves the columns to keep to the front in the order given, then removes every column at or
    ''' after the first free ordinal; with columns A, B, C, D and keep {"C", "A"} the order becomes
    ''' C, A, B, D and B and D are removed. A name not in the table makes Columns(name) return
    ''' Nothing and the SetOrdinal call fails.
    ''' </summary>
    Public Shared Sub DataTableRemoveUnspecifiedColumns(dataTable As DataTable, columnNames As String())

        Dim indexOfFirstColumnToDelete As Integer

        For columnIndex = 0 To columnNames.Length - 1
            dataTable.Columns(columnNames(columnIndex)).SetOrdinal(indexOfFirstColumnToDelete)
            indexOfFirstColumnToDelete += 1
        Next

        ' Names are gathered first and removed afterwards because removing from Columns while
        ' enumerating it would break the enumerator.
        Dim listToDelete As New List(Of String)
        For Each column As DataColumn In dataTable.Columns
            If column.Ordinal >= indexOfFirstColumnToDelete Then
                listToDelete.Add(column.ColumnName)
            End If
        Next

        For Each itemToDelete In listToDelete
            dataTable.Columns.Remove(itemToDelete)
        Next
    End Sub

    ''' <summary>
    ''' Builds the SQL by joining the table and field names directly, so they must be valid
    ''' identifiers; the result has one row per distinct value, sorted. A Nothing headerCaption
    ''' throws on Length, while "" leaves the caption unchanged.
    ''' </summary>
    Public Shared Function GetDataTableGroupedByFieldName(sysArgs As ISystemArguments, tableName As String, fieldName As String, headerCaption As String) As DataTable

        'NB Placing a where not "" or null filter in here is ridiculous as it just comnfuses the user!
        Dim sqlSelect As String = "SELECT " & fieldName & " FROM " & tableName & " GROUP BY " & fieldName & " ORDER BY " & fieldName
        GetDataTableGroupedByFieldName = sysArgs.DalvaVanProvider.ExecuteDataTable(sqlSelect)
        If headerCaption.Length > 0 Then
            GetDataTableGroupedByFieldName.Columns(0).Caption = headerCaption
        End If
    End Function
#End Region

#Region "DataRow Helpers"

    ''' <summary>
    ''' DBNull, a missing column or a failed conversion all give "".
    ''' </summary>
    Public Shared Function DataRowGetString(dr As System.Data.DataRow, szFieldName As String) As String
        Try
            If (IsDBNull(dr(szFieldName))) Then
                DataRowGetString = ""
            Else
                DataRowGetString = CStr(dr(szFieldName))
            End If
        Catch
            DataRowGetString = ""
        End Try
    End Function

    ''' <summary>
    ''' DBNull makes CInt throw, which is caught and gives 0; VB conversion rules apply otherwise,
    ''' so the string "12" gives 12 and 2.5 rounds to 2.
    ''' </summary>
    Public Shared Function DataRowGetInt32(dr As System.Data.DataRow, szFieldName As String) As Int32
        Try
            DataRowGetInt32 = CInt(dr(szFieldName))
        Catch
            DataRowGetInt32 = 0
        End Try
    End Function

    ''' <summary>
    ''' Unlike the other getters there is no Try, so a missing column or a value CDate cannot
    ''' convert throws; only DBNull maps to DateTime.MinValue.
    ''' </summary>
    Public Shared Function DataRowGetDate(dataRow As System.Data.DataRow, szFieldName As String) As DateTime
        If dataRow(szFieldName).Equals(DBNull.Value) Then
            DataRowGetDate = DateTime.MinValue
        Else
            DataRowGetDate = CDate(dataRow(szFieldName))
        End If
    End Function

    ''' <summary>
    ''' CBool turns any non-zero number into True; DBNull or an unconvertible value gives False.
    ''' </summary>
    Public Shared Function DataRowGetBoolean(dataRow As System.Data.DataRow, szFieldName As String) As Boolean
        Try
            DataRowGetBoolean = CBool(dataRow(szFieldName))
        Catch
            DataRowGetBoolean = False
        End Try
    End Function

    Public Shared Function DataRowGetByte(dataRow As System.Data.DataRow, szFieldName As String) As Byte
        Try
            DataRowGetByte = CByte(dataRow(szFieldName))
        Catch
            ' Nothing for a Byte is 0, so failures return 0.
            DataRowGetByte = Nothing
        End Try
    End Function

    ''' <summary>
    ''' A DBNull or non-byte-array value fails the cast and gives a null array.
    ''' </summary>
    Public Shared Function DataRowGetByteArray(dataRow As System.Data.DataRow, szFieldName As String) As Byte()
        Try
            DataRowGetByteArray = CType(dataRow(szFieldName), Byte())
        Catch
            DataRowGetByteArray = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Trimming strips the padding that fixed-length character columns carry.
    ''' </summary>
    Public Shared Function DataRowGetChar(dataRow As System.Data.DataRow, szFieldName As String) As String
        Try
            DataRowGetChar = Trim(CStr(dataRow(szFieldName)))
        Catch
            DataRowGetChar = ""
        End Try
    End Function

    Public Shared Function DataRowGetSingle(dataRow As System.Data.DataRow, szFieldName As String) As Single
        Try
            DataRowGetSingle = CSng(dataRow(szFieldName))
        Catch
            DataRowGetSingle = 0
        End Try
    End Function

    Public Shared Function DataRowGetDouble(dataRow As System.Data.DataRow, szFieldName As String) As Double
        Try
            DataRowGetDouble = CDbl(dataRow(szFieldName))
        Catch
            ' Nothing assigned to a Double is 0.
            DataRowGetDouble = Nothing
        End Try
    End Function

    Public Shared Function DataRowGetDecimal(ByVal dataRow As System.Data.DataRow, ByVal szFieldName As String) As Decimal
        Try
            DataRowGetDecimal = CType(dataRow(szFieldName), Decimal)
        Catch
            ' Nothing assigned to a Decimal is 0.
            DataRowGetDecimal = Nothing
        End Try
    End Function

    Public Shared Function DataRowGetShort(dataRow As System.Data.DataRow, szFieldName As String) As Int16
        Try
            DataRowGetShort = CShort(dataRow(szFieldName))
        Catch
            DataRowGetShort = 0
        End Try
    End Function

    ''' <summary>
    ''' Behaves the same as DataRowGetShort.
    ''' </summary>
    Public Shared Function DataRowGetInt16(dataRow As System.Data.DataRow, szFieldName As String) As Int16
        Try
            DataRowGetInt16 = CShort(dataRow(szFieldName))
        Catch
            DataRowGetInt16 = 0
        End Try
    End Function

    ''' <summary>
    ''' Builds a literal for a DataTable.Select filter. Strings are wrapped in single quotes, dates
    ''' become #MM/dd/yyyy HH:mm:ss# in the invariant culture, and other types are inserted as CStr
    ''' gives them.
    ''' </summary>
    Private Shared Function SelectExpressionAddDelimiters(datColumn As DataColumn, value As Object) As String

        Select Case datColumn.DataType.Name
            Case "DateTime" : SelectExpressionAddDelimiters = "#" & CDate(value).ToString("MM/dd/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "#"
            Case "String" : SelectExpressionAddDelimiters = "'" & value & "'"
            Case Else : SelectExpressionAddDelimiters = CStr(value)
        End Select

    End Function

    ''' <summary>
    ''' Counts non-deleted rows whose values equal the given row's on every listed field; an
    ''' attached row matches itself, so one match is allowed for it and none for a detached row.
    ''' With fields {"Code"}, an attached row with Code "A" and one other row with "A" gives 2
    ''' matches, which is over 1, so the result is False. An empty field list returns True.
    ''' </summary>
    Public Shared Function IsRecordUniqueInDataTable(dt As DataTable, row As DataRow, szFields() As String) As Boolean

        Dim i As Integer, szField As String

        Dim iNumOfFieldsInIndex As Integer = szFields.GetUpperBound(0) + 1
        Dim iNumMatchesInRecord As Integer
        Dim iFieldMatchCount, intMatchCount As Integer
        Dim iRowInitiallyAttached As Integer

        ' Any state other than Detached counts as already being in the table, so its own match is
        ' tolerated.
        If row.RowState = DataRowState.Detached Then
            iRowInitiallyAttached = 0
        Else
            iRowInitiallyAttached = 1
        End If

        If iNumOfFieldsInIndex <> 0 Then
            For Each datRow As DataRow In dt.Rows
                With datRow
                    Select Case .RowState
                        ' Deleted rows are skipped, since reading their current values would
                        ' throw.
                        Case DataRowState.Deleted
                        Case Else

                            iNumMatchesInRecord = 0
                            For i = 0 To szFields.GetUpperBound(0)

                                szField = szFields(i)
                                ' Object.Equals compares boxed values, so DBNull equals DBNull but
                                ' an Int32 1 does not equal an Int64 1.
                                If row(szField).Equals(datRow(szField)) Then
                                    iNumMatchesInRecord += 1
                                End If
                            Next

                            If iNumMatchesInRecord = iNumOfFieldsInIndex Then
                                intMatchCount += 1
                            End If

                    End Select
                End With
            Next

            If intMatchCount > iRowInitiallyAttached Then
                IsRecordUniqueInDataTable = False
            Else
                IsRecordUniqueInDataTable = True
            End If

        Else
            IsRecordUniqueInDataTable = True
        End If
    End Function

    ''' <summary>
    ''' Keys are the column names, and DBNull values are replaced by DbNullStringConstant.
    ''' </summary>
    Public Shared Function DataRowToRecordData(datRow As DataRow) As Generic.Dictionary(Of Object, Object)
        Dim recordData As New Generic.Dictionary(Of Object, Object)
        Dim columnName As String
        For Each dataColumn As DataColumn In datRow.Table.Columns
            columnName = dataColumn.ColumnName
            If IsDBNull(datRow(columnName)) Then
                recordData(columnName) = DbNullStringConstant
            Else
                recordData(columnName) = datRow(columnName)
            End If
        Next
        Return recordData
    End Function

    ''' <summary>
    ''' Every column of the row needs an entry in the dictionary: a missing key throws
    ''' KeyNotFoundException and a Nothing value throws on Equals.
    ''' </summary>
    Public Shared Sub RecordDataToDataRow(value As Generic.Dictionary(Of Object, Object), datRow As DataRow)
        Dim columnName As String
        For Each dataColumn As DataColumn In datRow.Table.Columns
            columnName = dataColumn.ColumnName
            If value(columnName).Equals(DbNullStringConstant) Then
                datRow(columnName) = DBNull.Value
            Else
                datRow(columnName) = value(columnName)
            End If
        Next
    End Sub

#End Region

    Public Shared Function ObjToGuid(value As Object) As Guid
        ' CType from Object to Guid unboxes, so any non-Guid value throws InvalidCastException.
        Return If(value Is Nothing, Guid.Empty, CType(value, Guid))
    End Function

    ''' <summary>
    ''' Returns 0 for Nothing and for any failed conversion, whereas ObjToInt32 lets conversion
    ''' errors through; VB rules apply, so "5" gives 5 and 3.5 rounds to 4.
    ''' </summary>
    Public Shared Function ObjToInt(value As Object) As Int32
        If value Is Nothing Then
            ObjToInt = 0
        Else
            Try
                ObjToInt = CType(value, Int32)
            Catch
                ObjToInt = 0
            End Try
        End If
    End Function

    Public Shared Function ObjToInt32(value As Object) As Int32
        ' Only Nothing maps to 0; DBNull or an unconvertible value throws.
        ObjToInt32 = If(value Is Nothing, 0, CType(value, Int32))
    End Function

    Public Shared Function ObjToInt16(value As Object) As Int16
        ' CType(0, Int16) keeps both branches of If as Int16.
        ObjToInt16 = If(value Is Nothing, CType(0, Int16), CType(value, Int16))
    End Function

    ''' <summary>
    ''' Takes the text after the last dot and strips square brackets, so "[dbo].[Orders].[Total]"
    ''' becomes "[Total]" and then "Total"; a name with no dot is only stripped, and a trailing dot
    ''' gives "". A Nothing argument throws.
    ''' </summary>
    Public Shared Function GetFieldName(fullyQualifiedFieldName As String) As String
        Dim fieldName As String = String.Empty
        Dim lastDotPos As Integer = fullyQualifiedFieldName.LastIndexOf(".")

        If lastDotPos > -1 Then
            If lastDotPos < fullyQualifiedFieldName.Length Then
                fieldName = fullyQualifiedFieldName.Substring(lastDotPos + 1)
            End If
        Else
            fieldName = fullyQualifiedFieldName
        End If

        ' Remove any square brackets.
        fieldName = fieldName.Replace("[", "")
        fieldName = fieldName.Replace("]", "")

        Return fieldName

    End Function

#Region "DataReader Helpers"

    ''' <summary>
    ''' Like the DataRow getters, these index the reader's current row, so the reader must be
    ''' positioned by a successful Read; otherwise the catching getters return their defaults.
    ''' </summary>
    Public Shared Function ReaderGetString(drReader As System.Data.Common.DbDataReader, szFieldName As String) As String
        Try
            If (IsDBNull(drReader(szFieldName))) Then
                ReaderGetString = ""
            Else
                ReaderGetString = CStr(drReader(szFieldName))
            End If
        Catch
            ReaderGetString = ""
        End Try
    End Function

    ''' <summary>
    ''' No Try here, so a missing column or bad value throws; DBNull gives DateTime.MinValue.
    ''' </summary>
    Public Shared Function ReaderGetDate(drReader As System.Data.Common.DbDataReader, szFieldName As String) As DateTime
        If drReader(szFieldName).Equals(DBNull.Value) Then
            ReaderGetDate = DateTime.MinValue
        Else
            ReaderGetDate = CDate(drReader(szFieldName))
        End If
    End Function

    Public Shared Function ReaderGetBoolean(drReader As System.Data.Common.DbDataReader, szFieldName As String) As Boolean
        Try
            ReaderGetBoolean = CBool(drReader(szFieldName))
        Catch
            ReaderGetBoolean = False
        End Try
    End Function

    Public Shared Function ReaderGetByte(drReader As System.Data.Common.DbDataReader, szFieldName As String) As Byte
        Try
            ReaderGetByte = CByte(drReader(szFieldName))
        Catch
            ' Nothing for a Byte is 0.
            ReaderGetByte = Nothing
        End Try
    End Function

    Public Shared Function ReaderGetByteArray(drReader As System.Data.Common.DbDataReader, szFieldName As String) As Byte()
        Try
            ReaderGetByteArray = CType(drReader(szFieldName), Byte())
        Catch
            ReaderGetByteArray = Nothing
        End Try
    End Function

    Public Shared Function ReaderGetChar(drReader As System.Data.Common.DbDataReader, szFieldName As String) As String
        Try
            ReaderGetChar = Trim(CStr(drReader(szFieldName)))
        Catch
            ReaderGetChar = ""
        End Try
    End Function

    Public Shared Function ReaderGetSingle(drReader As System.Data.Common.DbDataReader, szFieldName As String) As Single
        Try
            ReaderGetSingle = CSng(drReader(szFieldName))
        Catch
            ' Nothing for Single, Double, Decimal, Int16, Int32 and Int64 is 0, so every numeric
            ' reader getter below returns 0 on failure.
            ReaderGetSingle = Nothing
        End Try
    End Function

    Public Shared Function ReaderGetDouble(drReader As System.Data.Common.DbDataReader, szFieldName As String) As Double
        Try
            ReaderGetDouble = CDbl(drReader(szFieldName))
        Catch
            ReaderGetDouble = Nothing
        End Try
    End Function

    Public Shared Function ReaderGetDecimal(drReader As System.Data.Common.DbDataReader, szFieldName As String) As Decimal
        Try
            ReaderGetDecimal = CType(drReader(szFieldName), Decimal)
        Catch
            ReaderGetDecimal = Nothing
        End Try
    End Function

    Public Shared Function ReaderGetShort(drReader As System.Data.Common.DbDataReader, szFieldName As String) As Int16
        Try
            ReaderGetShort = CShort(drReader(szFieldName))
        Catch
            ReaderGetShort = Nothing
        End Try
    End Function

    Public Shared Function ReaderGetInt16(drReader As System.Data.Common.DbDataReader, szFieldName As String) As Int16
        Try
            ReaderGetInt16 = CShort(drReader(szFieldName))
        Catch
            ReaderGetInt16 = Nothing
        End Try
    End Function


    Public Shared Function ReaderGetInt32(drReader As System.Data.Common.DbDataReader, szFieldName As String) As Int32
        Try
            ReaderGetInt32 = CInt(drReader(szFieldName))
        Catch
            ReaderGetInt32 = Nothing
        End Try
    End Function

    ''' <summary>
    ''' DBNull is checked outside the Try, so a missing column still throws; the cast unboxes, so a
    ''' Guid held as text in a string column gives Guid.Empty.
    ''' </summary>
    Public Shared Function ReaderGetGuid(drReader As System.Data.Common.DbDataReader, szFieldName As String) As Guid
        If IsDBNull(drReader(szFieldName)) Then
            ReaderGetGuid = Guid.Empty
        Else
            Try
                ReaderGetGuid = CType(drReader(szFieldName), Guid)
            Catch
                ReaderGetGuid = Guid.Empty
            End Try
        End If
    End Function

    Public Shared Function ReaderGetInt64(drReader As System.Data.Common.DbDataReader, szFieldName As String) As Int64
        Try
            ReaderGetInt64 = CLng(drReader(szFieldName))
        Catch
            ReaderGetInt64 = Nothing
        End Try
    End Function

    ''' <summary>
    ''' DBNull.ToString returns "", and other values use their own ToString rather than CStr, so
    ''' numbers and dates follow their type's default formatting.
    ''' </summary>
    Public Shared Function ReaderGetText(ByRef drReader As System.Data.Common.DbDataReader, ByVal szFieldName As String) As String
        Try
            ReaderGetText = drReader(szFieldName).ToString
        Catch
            ReaderGetText = ""
        End Try
    End Function

#End Region

    ''' <summary>
    ''' WriteSchema writes the column types with the data so ReadXml can rebuild the tables;
    ''' StreamWriter(path) replaces any existing file. SuccessMsg is set only when the write
    ''' completes, and errors are rethrown to the caller.
    ''' </summary>
    Public Shared Function DataSetToXML(MyDataSet As DataSet, FullFileName As String, Optional ByRef SuccessMsg As String = "") As Boolean

        Try
            Using objStreamWriter = New StreamWriter(FullFileName)
                MyDataSet.WriteXml(objStreamWriter, XmlWriteMode.WriteSchema)
            End Using

            SuccessMsg = "Data sent successfully to file: " & FullFileName
            Return True

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Writes the header from CSVHeaderRowCreate, then one line per row: String columns are quoted
    ''' with inner quotes doubled, so He said "hi" becomes "He said ""hi""", while other types are
    ''' written unquoted and DBNull as an empty field.
    ''' </summary>
    Public Shared Sub DataTableToCSV(ByRef MyDataTable As DataTable, szFileName As String, Optional myColHdr As String() = Nothing)
        Dim csvLine As New StringBuilder
        Dim csvRow As New StringBuilder

        Try
            Using objStreamWriter As StreamWriter = New StreamWriter(szFileName)
                csvLine.Append(CSVHeaderRowCreate(MyDataTable, myColHdr))
                objStreamWriter.WriteLine(csvLine)

                For Each dataRow As DataRow In MyDataTable.Rows
                    For Each dataColumn As DataColumn In MyDataTable.Columns
                        ' The comma is decided by whether csvRow already holds text, which is why
                        ' the builder is emptied after each line.
                        If csvRow.Length > 0 Then
                            csvRow.Append(",")
                        End If
                        Select Case dataColumn.DataType.ToString()
                            Case "System.String"
                                csvRow.Append(""""c)
                                csvRow.Append(DataRowValueToString(dataRow, dataColumn.ColumnName).Replace("""", """"""))
                                csvRow.Append(""""c)
                            Case Else
                                csvRow.Append(DataRowValueToString(dataRow, dataColumn.ColumnName))
                        End Select
                    Next
                    objStreamWriter.WriteLine(csvRow)
                    ' Clearing reuses the builder; without it each line would repeat all earlier
                    ' rows.
                    csvRow.Remove(0, csvRow.Length)
                Next

                objStreamWriter.Flush()
                objStreamWriter.Close()
            End Using

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' With no myColHdr the quoted column names are used; when given, its entries are written
    ''' quoted in their own order with no check against the column count.
    ''' </summary>
    Private Shared Function CSVHeaderRowCreate(ByRef MyDataTable As DataTable, Optional myColHdr As String() = Nothing) As String
        Dim csvRow As New StringBuilder

        If myColHdr Is Nothing Then
            For Each dataColumn As DataColumn In MyDataTable.Columns
                If csvRow.Length > 0 Then
                    csvRow.Append(",")
                End If
                csvRow.Append(""""c)
                csvRow.Append(dataColumn.ColumnName)
                csvRow.Append(""""c)
            Next
        Else
            For i As Integer = 0 To UBound(myColHdr)
                If csvRow.Length > 0 Then
                    csvRow.Append(",")
                End If
                csvRow.Append(""""c)
                csvRow.Append(myColHdr(i))
                csvRow.Append(""""c)
            Next i

        End If
        Return csvRow.ToString()
    End Function

    ''' <summary>
    ''' DBNull or a CStr failure gives ""; other values are converted with VB CStr rules.
    ''' </summary>
    Private Shared Function DataRowValueToString(MyDataRow As DataRow, ColumnName As String) As String
        Try
            If (IsDBNull(MyDataRow(ColumnName))) Then
                DataRowValueToString = ""
            Else
                DataRowValueToString = CStr(MyDataRow(ColumnName))
            End If

        Catch
            DataRowValueToString = ""

        End Try

    End Function

    ''' <summary>
    ''' Maps the option to its placeholder label and passes it to the String overload of
    ''' AddItemToDataTable; any other option value returns without adding anything.
    ''' </summary>
    Public Shared Sub AddItemToDataTable(ByRef MyDataTable As DataTable, addItem As constants.addItemIndex)
        Dim stDisp As String
        Select Case addItem
            Case constants.addItemIndex.selectAny : stDisp = "< Any >"
            Case constants.addItemIndex.selectItem : stDisp = "< Select >"
            Case constants.addItemIndex.selectNone : stDisp = "< None >"
            Case constants.addItemIndex.selectNew : stDisp = "< New >"
            Case Else : Exit Sub
        End Select
        AddItemToDataTable(MyDataTable, stDisp)
    End Sub

End Class
