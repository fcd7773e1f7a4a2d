' Shared helpers for the business-object layer, grouped around DataTable work, compression, text
' parsing and transactions. The DataTable helpers add comma-separated columns from related rows,
' copy rows, and compare tables by their binary serialisation. The compression helpers come in
' matched pairs: the DataTable pair uses Deflate, and the file and byte pair uses GZip, so the two
' formats cannot be read by each other's decoder. The parsers turn dates, FTP URIs, filter strings
' and scanned pallet barcodes into values. WrapActionInTransactionAsync runs a caller's work
' inside one database transaction and keeps the object-event cache in step with the outcome. The
' only shared state is the lazily built TypeMap.
Imports DorleZa.DapperObjects
Imports DorleZa.RegistryWrappers
Imports DorleZa.Models
Imports Torvovia
Imports Torvovia.Core
Imports System.Data.Common
Imports System.Data.OleDb
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Windows.Forms

Public Class Util

    ''' <summary>
    ''' Ends with a dot, so a class name can be appended directly to form a full type name.
    ''' </summary>
    Public Const BusObjNameSpaceString As String = "DorleZa.BusinessObjects."

    ''' <summary>
    ''' SaveFileDialog filter text made of description and pattern pairs separated by "|". The first
    ''' pair (xlsx) is the default selection, which matches the DefaultExt set in GetExportPath.
    ''' </summary>
    Public Const EXPORT_FORMATS As String = "Excel Workbook (*.xlsx)|*.xlsx|Excel 97-2003 Workbook (*.xls)|*.xls|PDF Document (*.pdf)|*.pdf|Plain Text (*.txt)|*.txt|Html File (*.htm)|*.htm;*.html"

    ''' <summary>
    ''' Accumulates a running Decimal quantity for each integer key. For example, Allocate(5, 2.5)
    ''' and then Allocate(5, 1) leaves key 5 at 3.5.
    ''' </summary>
    Public Class DictionaryHelper

        Public Property Dictionary As New Dictionary(Of Integer, Decimal)

        ''' <summary>
        ''' Returns a copy of the keys, so callers can enumerate it while allocations keep changing
        ''' the dictionary.
        ''' </summary>
        Public ReadOnly Property KeyIds As List(Of Integer)
            Get
                Return New List(Of Integer)(Dictionary.Keys)
            End Get
        End Property

        ''' <summary>
        ''' A zero quantity never creates an entry. Negative quantities are added, so a key can drop
        ''' to zero or below and still stay in the dictionary.
        ''' </summary>
        Public Sub Allocate(keyId As Integer, quantity As Decimal)
            If quantity = 0 Then
                Exit Sub
            End If

            If Dictionary.ContainsKey(keyId) Then
                Dictionary(keyId) += quantity
            Else
                Dictionary.Add(keyId, quantity)
            End If
        End Sub

        ''' <summary>
        ''' A missing key reads as 0, the same as a key that was never allocated.
        ''' </summary>
        Public Function GetQuantity(keyId As Integer) As Decimal
            If Not Dictionary.ContainsKey(keyId) Then
                Return 0
            End If

            Return Dictionary(keyId)
        End Function

        Public Function GetTotalQuantity() As Decimal
            Return Dictionary.Sum(Function(kp) kp.Value)
        End Function

    End Class

    ''' <summary>
    ''' Members without an explicit value count up from the one before, so SalesInvoice through
    ''' PaymentAdvice are 1 to 11. The aliases reuse existing values: SalesCredit is 2,
    ''' SelfBilledPayment is 5 and GrowerPayment is 10. Because GrowerPayment resets the counter to
    ''' 10, RestockingFee must be numbered explicitly; otherwise it would become 11 and collide with
    ''' PaymentAdvice.
    ''' </summary>
    Enum InvoiceType As Integer
        Undefined = 0
        SalesInvoice = 1
        CreditInvoice
        ServiceInvoice
        PurchaseOrder
        BuyerCreatedTaxInvoice
        MarketStoreCreditSystem
        PurchaseOrderGroup
        PackagingPurchaseOrder
        DebitInvoice
        GrowerPaymentInvoice
        PaymentAdvice
        None = Undefined
        SalesCredit = CreditInvoice
        SelfBilledPayment = BuyerCreatedTaxInvoice
        GrowerPayment = GrowerPaymentInvoice
        ' Values not given by any caller, the same as in InvoiceType.InvoiceTypeIndex.
        RestockingFee = 12
        FreightCharge = 13
        StatementInvoice = 14
        LabourChargeInvoice = 15
        LabourPayment = 16
    End Enum

    ''' <summary>
    ''' Daily is 0 and Weekly is 1, because no values are given.
    ''' </summary>
    Enum ScheduleTaskFrequency As Integer
        Daily
        Weekly
    End Enum

    ''' <summary>
    ''' Numbered 1 to 14 in order, with Order as an alias of OrderDocument (9). Names shared with
    ''' InvoiceType have different numbers here (DebitInvoice is 12 in this enum and 9 in
    ''' InvoiceType), so a value cannot be cast from one enum to the other.
    ''' </summary>
    Enum ReportType As Integer
        SalesInvoice = 1
        SalesCredit
        ServiceInvoice
        PurchaseInvoice
        DeliveryDocket
        ConsignmentNote
        InwardsReceipt
        EmptyContainerTransaction
        OrderDocument
        RCTI
        BillofLading
        DebitInvoice
        PaymentAdvice
        BuyerCreatedTaxInvoice
        Order = OrderDocument
    End Enum

    ''' <summary>
    ''' Packout is 1, and the rest follow as 2 to 5.
    ''' </summary>
    Enum PackRunReportType
        Packout = 1
        Actual
        Combined
        Interim
        Presize
    End Enum


    ''' <summary>
    ''' Event-name constants whose text matches their own names.
    ''' </summary>
    Public Class ObjectEventsType

        Public Const PurchaseOrderGroupFinalised As String = "PurchaseOrderGroupFinalised"
        Public Const PurchaseOrderGroupUnfinalised As String = "PurchaseOrderGroupUnfinalised"

    End Class

    ''' <summary>
    ''' Takes a key column (ID) and looks up, in batches, the related values of a lookup relation for each key.
    ''' valueFields map each new column to the relation field whose values are merged into the datatable as comma separated text.
    ''' </summary>
    Public Shared Sub AddCsvColumnsToDatatable(returnData As DataTable, keyFieldMap As Tuple(Of String, String, Type), valueFields As Dictionary(Of String, String), relationValuesLookup As RelationValuesLookup)
        ' Every error, including a duplicate key when PrimaryKey is set, is rethrown as a plain
        ' Exception whose message carries only the original message.
        Try
            Dim baseTable = returnData
            Dim keyFieldName = keyFieldMap.Item1
            Dim keyFieldDatabaseName = keyFieldMap.Item2

            ' The key makes Merge match joined rows to existing rows and fill in their new columns
            ' instead of appending rows. Key values must be unique and convertible with CInt.
            returnData.PrimaryKey = {returnData.Columns(keyFieldName)}
            ' Works in batches of 2000 keys. For example, 4500 rows gives Ceiling(2.25) = 3 passes
            ' of 2000, 2000 and 500 rows. An empty table gives Ceiling(0) - 1 = -1, so the loop
            ' does not run.
            For x As Double = 0 To Math.Ceiling(baseTable.Rows.Count / 2000) - 1
                ' baseTable always holds only the rows not yet processed, so the first 2000 of it
                ' are the current batch.
                Dim rows = baseTable.AsEnumerable().Take(2000)

                'get relation values
                Dim args As New Core.FilterArguments
                ' All keys of the batch go into one filter parameter, so each batch needs a single
                ' lookup call.
                args.AddParameter(String.Empty, keyFieldDatabaseName, DbType.Int32, rows.Select(Function(dr) CInt(dr(keyFieldName))).ToList, "=")
                Dim relationValues = relationValuesLookup.Invoke(args)

                'remove processed rows
                If baseTable.Rows.Count > 2000 Then
                    ' CopyToDataTable creates a new table of the remaining rows, and returnData is
                    ' left untouched. When 2000 or fewer rows remain, this is the last pass, so no
                    ' trimming is needed.
                    baseTable = baseTable.AsEnumerable.Skip(2000).CopyToDataTable
                End If

                'build relation table
                Dim joinTable As New DataTable
                For Each kvp In valueFields
                    joinTable.Columns.Add(New DataColumn(kvp.Key))
                Next
                ' The key column must have the same type as returnData's key column, or Merge
                ' cannot match the rows.
                Dim keyColumn As New DataColumn(keyFieldName, keyFieldMap.Item3)
                joinTable.Columns.Add(keyColumn)
                joinTable.PrimaryKey = {keyColumn}
                ' Groups the related rows by key so that each key becomes one join row. Keys with
                ' no related rows get no join row, and their new columns stay DBNull after the
                ' merge.
                For Each grp In relationValues.AsEnumerable.GroupBy(Function(dr) dr(keyFieldDatabaseName))
                    Dim newRow = joinTable.NewRow
                    newRow(keyFieldName) = grp.Key
                    For Each kvp In valueFields
                        ' Related values are joined with ", ", so a key with related values A and
                        ' B gets "A, B".
                        newRow(kvp.Key) = String.Join(", ", grp.Select(Function(relRow) relRow(kvp.Value)))
                    Next
                    joinTable.Rows.Add(newRow)
                Next

                'merge csv data into returnData
                returnData.Merge(joinTable)
            Next
        Catch ex As Exception
            Throw New Exception("Error populating CSV codes: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Takes a basetable (ie SoldDespatchLine) and merges a new column with comma separated values from the accompanying csvTable (ie JoinSoldDespatchLinePallet). 
    ''' Takes the key columnname (DespatchLineId) and the value columnName (PalletId) to join the tables together.
    ''' </summary>
    Public Shared Function AddCsvColumnsToDataTableUsingGrouping(baseTable As DataTable, baseColumnName As String, newColumnName As String, csvTable As DataTable, keyColumnName As String, valueColumnName As String) As DataTable
        ' The new column is added as a String column only when it is missing, so calling again
        ' overwrites the values instead of failing.
        If Not baseTable.Columns.Contains(newColumnName) Then baseTable.Columns.Add(newColumnName)

        For Each grp In baseTable.AsEnumerable.GroupBy(Function(dr) dr(baseColumnName))
            Dim csvData = Join(csvTable.AsEnumerable.Where(Function(dr) dr(keyColumnName) = grp.Key).Select(Function(dr) NzStr(dr, valueColumnName)).ToArray, ",")
            For Each dr In grp
                dr(newColumnName) = csvData
            Next
        Next

        Return baseTable
    End Function

    ''' <summary>
    ''' Built on first access and then reused. DateTime maps to DbType.Date here, whereas
    ''' GetDbType's SqlParameter inference gives DbType.DateTime.
    ''' </summary>
    Public Shared ReadOnly Property TypeMap As Dictionary(Of Type, DbType)
        Get
            If _typeMap Is Nothing Then
                _typeMap = New Dictionary(Of Type, DbType)
                With _typeMap
                    .Add(GetType(Integer), DbType.Int32)
                    .Add(GetType(Int16), DbType.Int16)
                    .Add(GetType(Int64), DbType.Int64)
                    .Add(GetType(String), DbType.String)
                    .Add(GetType(Boolean), DbType.Boolean)
                    .Add(GetType(Decimal), DbType.Decimal)
                    .Add(GetType(DateTime), DbType.Date)
                    .Add(GetType(Byte()), DbType.Binary)
                    .Add(GetType(Byte), DbType.Byte)
                End With
            End If

            Return _typeMap
        End Get
    End Property
    Private Shared _typeMap As Dictionary(Of Type, DbType)


    ''' <summary>
    ''' Returns the lookupcaption based on fieldname
    ''' </summary>
    Public Shared Function GetLookupCaptionFromFieldname(fieldName As String) As String
        ' Names ending in "id", in any case, are returned unchanged. Other names get a space
        ' before each A to Z capital after the first character, so "GrowerBlockName" becomes
        ' "Grower Block Name".
        If fieldName.EndsWith("id", True, Nothing) Then
            Return fieldName
        Else
            Dim indexList As New List(Of Integer)
            For x = 1 To fieldName.Length - 1
                If Regex.IsMatch(fieldName(x), "[A-Z]") Then
                    indexList.Add(x)
                End If
            Next

            ' Inserting from the highest index down keeps the lower, not yet used indices pointing
            ' at the right characters.
            indexList.Reverse()
            For Each indexitem In indexList
                fieldName = fieldName.Insert(indexitem, " ")
            Next

            Return fieldName
        End If
    End Function

    ''' <summary>
    ''' Returns the ID of the first active packrun whose grader list contains graderId. It returns 0
    ''' when none matches or when any error occurs.
    ''' </summary>
    Public Shared Function GetCurrentActivePackrunForGrader(graderId As Integer, sysargs As Torvovia.Interfaces.ISystemArguments) As Integer
        Try
            Dim packrun As New Packrun(sysargs)
            Dim packrunArgs As New Packrun.FilterArguments
            packrunArgs.GraderId = graderId
            packrunArgs.Active = True
            For Each pr In GetCurrentActivePackruns(sysargs, Nothing)
                If (pr.GraderIds.Contains(graderId)) Then
                    Return pr.ID
                End If
            Next
            Return 0
        Catch ex As Exception
            'swallow error
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' trans may be Nothing, as the grader lookup passes it, in which case the Packrun object is
    ''' built with no transaction.
    ''' </summary>
    Public Shared Function GetCurrentActivePackruns(sysargs As Torvovia.Interfaces.ISystemArguments, trans As DbTransaction) As IEnumerable(Of Packrun)
        Dim packrun As New Packrun(sysargs, trans)
        Dim fargs As New Packrun.FilterArguments
        fargs.Active = True
        Return packrun.ListAsPackruns(fargs)
    End Function

    ''' <summary>
    ''' Returns a compressed byte array of a specified datatable
    ''' </summary>
    Public Shared Function GetCompressedDataTableBytes(dt As DataTable) As Byte()
        ' A Nothing table skips the serialisation and returns an empty array. The result can only
        ' be read by GetDataTableFromCompressedBytes, because it uses Deflate rather than GZip.
        Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
        Using ms As New System.IO.MemoryStream
            Using msDataTable As New System.IO.MemoryStream
                If dt IsNot Nothing Then
                    'serialise datatable to memory stream
                    bf.Serialize(msDataTable, dt.Copy)
                    msDataTable.Flush()
                    msDataTable.Position = 0

                    'copy serialised datatable stream to compressed stream
                    Dim ds As New System.IO.Compression.DeflateStream(ms, IO.Compression.CompressionMode.Compress)
                    msDataTable.CopyTo(ds)
                    ' Closing the Deflate stream writes the final compressed block and also closes
                    ' ms. MemoryStream.ToArray still works after the stream is closed.
                    ds.Close()
                End If
            End Using

            Return ms.ToArray
        End Using
    End Function

    ''' <summary>
    ''' Returns a datatable object from a compressed byte array
    ''' </summary>
    Public Shared Function GetDataTableFromCompressedBytes(bytes As Byte()) As DataTable
        Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
        Dim msCompressedBytes As New System.IO.MemoryStream(bytes)
        Dim msDataTable As New System.IO.MemoryStream()

        'deserialise datatable (uncompress compressed bytes)
        Dim ds As New System.IO.Compression.DeflateStream(msCompressedBytes, IO.Compression.CompressionMode.Decompress)
        ds.CopyTo(msDataTable)
        ds.Close()
        msDataTable.Flush()
        msDataTable.Seek(0, IO.SeekOrigin.Begin)

        ' Inverse of GetCompressedDataTableBytes. The result is whatever object the formatter
        ' reads back, returned as a DataTable.
        Return bf.Deserialize(msDataTable)

    End Function

    ''' <summary>
    ''' Two tables count as equal only when their binary serialisations are byte-for-byte identical.
    ''' Anything the serialiser writes, such as schema, column order and row order, affects the
    ''' result, not just the cell values.
    ''' </summary>
    Public Shared Function DataTablesEqual(dt As DataTable, dt1 As DataTable) As Boolean
        Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
        Using ms As New System.IO.MemoryStream
            bf.Serialize(ms, dt.Copy)
            ms.Flush()
            ms.Position = 0

            Using ms1 As New System.IO.MemoryStream
                bf.Serialize(ms1, dt1.Copy)
                ms1.Flush()
                ms1.Position = 0

                Return ms1.ToArray.SequenceEqual(ms.ToArray)
            End Using

        End Using
    End Function

    ''' <summary>
    ''' Output is GZip, readable by DeCompressBytes and DeCompressBytesToString. The file is opened
    ''' with read sharing, so other readers are not blocked.
    ''' </summary>
    Public Shared Function CompressFileToBytes(fileName As String) As Byte()
        If String.IsNullOrEmpty(fileName) Then
            Throw New ArgumentException("fileName required", "fileName")
        End If
        If Not File.Exists(fileName) Then
            Throw New IO.FileNotFoundException("file not found", fileName)
        End If

        Using fs As New IO.FileStream(fileName, FileMode.Open, FileAccess.Read, FileShare.Read)
            Using ms As New System.IO.MemoryStream
                ' leaveOpen is True so that ms stays usable. Disposing the GZip stream at End
                ' Using writes the GZip footer before ToArray reads the buffer.
                Using gzs As New System.IO.Compression.GZipStream(ms, System.IO.Compression.CompressionMode.Compress, True)
                    fs.CopyTo(gzs)
                End Using
                Return ms.ToArray
            End Using
        End Using
    End Function

    Public Shared Function DeCompressBytesToString(arZippedData As Byte()) As String
        Dim fileBytes = DeCompressBytes(arZippedData)
        If (fileBytes Is Nothing) Then
            Return Nothing
        End If

        Return System.Text.Encoding.UTF8.GetString(fileBytes)
    End Function

    ''' <summary>
    ''' A Nothing input returns Nothing rather than throwing. DeCompressBytesToString passes that
    ''' Nothing through and otherwise decodes the bytes as UTF-8.
    ''' </summary>
    Public Shared Function DeCompressBytes(arZippedData As Byte()) As Byte()
        If (arZippedData Is Nothing) Then
            Return Nothing
        End If

        Using msCompressedLog As New MemoryStream(arZippedData)
            Using ms As New System.IO.MemoryStream
                Using gzs As New System.IO.Compression.GZipStream(msCompressedLog, System.IO.Compression.CompressionMode.Decompress, True)
                    gzs.CopyTo(ms)
                End Using
                Return ms.ToArray
            End Using
        End Using
    End Function

    ''' <summary>
    ''' A new list is built on each call, so a caller that changes the list does not affect other
    ''' callers.
    ''' </summary>
    Public Shared ReadOnly Property ValidPayrollCodeLengths As List(Of Integer)
        Get
            Return New List(Of Integer) From {3, 4}
        End Get
    End Property

    Public Shared Sub WaitUntil(waitCondition As Func(Of Boolean), waitCount As Integer)
        WaitUntil(waitCondition, waitCount, 100)
    End Sub

    ''' <summary>
    ''' The condition is checked before each sleep, so a condition that is already true returns at
    ''' once. With waitCount 3 and an interval of 100, a condition that never becomes true is called
    ''' 4 times with 4 sleeps, about 400 ms, before the loop exits with no error raised.
    ''' </summary>
    Public Shared Sub WaitUntil(waitCondition As Func(Of Boolean), waitCount As Integer, sleepInterval As Integer)
        Dim x = 0
        Do Until x > waitCount OrElse waitCondition.Invoke
            x += 1
            Threading.Thread.Sleep(sleepInterval)
        Loop
    End Sub

    ''' <summary>
    ''' Will return exportpath and/or empty string if export is cancelled by user
    ''' </summary>
    Public Shared Function GetExportPath(enableValidation As Boolean, Optional fileName As String = "", Optional filePath As String = "") As String
        ' With validation on, both the name and the path must be non-empty before the dialog
        ' opens.
        If enableValidation Then
            If String.IsNullOrEmpty(fileName) Then Throw New Exception("No file name set for file export.")
            If String.IsNullOrEmpty(filePath) Then Throw New Exception("No file path set for file export.")
        End If

        Dim dlg As New SaveFileDialog
        With dlg
            .AddExtension = True
            .DefaultExt = "xlsx"
            .Title = "Export As"
            .OverwritePrompt = True
            .InitialDirectory = filePath
            .FileName = fileName
            .Filter = EXPORT_FORMATS
        End With

        ' Any dialog result other than Cancel is treated as a chosen file.
        If dlg.ShowDialog = System.Windows.Forms.DialogResult.Cancel Then
            Return ""
        Else
            Return IO.Path.Combine(dlg.InitialDirectory, dlg.FileName)
        End If
    End Function

    ''' <summary>
    ''' Expects "BSB-account": exactly one hyphen, 6 characters before it and 6 to 10 after it. Only
    ''' lengths are checked, not digits. For example, "123456-1234567" passes and "123456-12345"
    ''' fails on the account length. Both length messages can appear together. Any exception,
    ''' including a Nothing input, comes back as a Fail result instead of being thrown.
    ''' </summary>
    Public Shared Function ValidateAustralianBankAccount(accountNumber As String) As Torvovia.Interfaces.IMethodResult
        Try
            Dim bits = accountNumber.Split("-")
            If bits.Count <> 2 Then
                Throw New Exception("Account number must be in the format ######-######")
            End If

            Dim ex = ""
            If bits(0).Length <> 6 Then ex &= $"BSB number must be 6 characters in length{vbCrLf}"
            If bits(1).Length < 6 OrElse bits(1).Length > 10 Then ex &= $"Account number must be between 6 and 10 characters in length{vbCrLf}"

            If Not String.IsNullOrEmpty(ex) Then Throw New Exception(ex)

            Return New Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Return New Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Fail, $"Invalid account number:{vbCrLf}{ex.Message}")
        End Try
    End Function


    'Convert datatype from db datetime to VB datetime
    Public Shared Function GetSanitisedDate(dateString As String) As Date
        ' Blank input returns the shared empty-date constant instead of throwing.
        If String.IsNullOrEmpty(dateString) Then
            Return Torvovia.Interfaces.Constants.EmptyDateValue
        Else
            ' Turns "p.m."/"a.m." into "PM"/"AM" so the invariant culture's "tt" can parse them.
            dateString = dateString.Replace("p.m.", "PM")
            dateString = dateString.Replace("a.m.", "AM")
            Dim culture As IFormatProvider = System.Globalization.DateTimeFormatInfo.InvariantInfo
            'The order of the below if statements is vitally important.
            ' - dd/MM/yy h:mm:ss tt is australian data
            ' - M/d/yyyy h:mm:ss tt is american data such as 06/16/2009 4:46:00 PM
            'Added latest date format d/MM/yy h:mm:ss tt

            Dim datetimevalue As DateTime
            ' The first pattern that parses wins. "06/16/2009 4:46:00 PM" fails the first pattern
            ' because 16 is not a month, fails the next three because "yy" will not take four
            ' digits, and is read by M/d/yyyy as 16 June. An ambiguous "03/04/2020 1:00:00 PM" is
            ' read day-first as 3 April.
            If Date.TryParseExact(dateString, "d/M/yyyy h:mm:ss tt", culture, Globalization.DateTimeStyles.None, datetimevalue) Then
                Return datetimevalue
            ElseIf Date.TryParseExact(dateString, "dd/MM/yy h:mm:ss tt", culture, Globalization.DateTimeStyles.None, datetimevalue) Then
                Return datetimevalue
            ElseIf Date.TryParseExact(dateString, "dd/MM/yy hh:mm:ss tt", culture, Globalization.DateTimeStyles.None, datetimevalue) Then
                Return datetimevalue
            ElseIf Date.TryParseExact(dateString, "d/MM/yy h:mm:ss tt", culture, Globalization.DateTimeStyles.None, datetimevalue) Then
                Return datetimevalue
            ElseIf Date.TryParseExact(dateString, "M/d/yyyy h:mm:ss tt", culture, Globalization.DateTimeStyles.None, datetimevalue) Then
                Return datetimevalue
            ElseIf Date.TryParseExact(dateString, "dd/MM/yyyy", culture, Globalization.DateTimeStyles.None, datetimevalue) Then
                Return datetimevalue
            ElseIf Date.TryParseExact(dateString, "M/d/yyyy", culture, Globalization.DateTimeStyles.None, datetimevalue) Then
                Return datetimevalue
            ElseIf Date.TryParseExact(dateString, "d/M/yyyy", culture, Globalization.DateTimeStyles.None, datetimevalue) Then
                Return datetimevalue
            End If

        End If


    End Function

    ''' <summary>
    ''' CStr uses the current culture. When the decimal separator is not ".", the text is returned
    ''' unchanged.
    ''' </summary>
    Public Shared Function TrimTrialingZeros(number As Decimal) As String
        Dim regex As New System.Text.RegularExpressions.Regex("[.]?0{1,}$")

        Dim numberText As String = CStr(number)
        ' Without this check, the regex would strip zeros from whole numbers, turning "100" into
        ' "1". With a dot present, "1.500" becomes "1.5" and "2.00" becomes "2".
        If Not numberText.Contains(".") Then Return numberText

        Return regex.Replace(numberText, String.Empty)
    End Function

    '----------------------------------------------------------
    'Converts a collection of Strings to or from PascalCasing
    '----------------------------------------------------------
    Public Shared Sub ConvertPascalCase(ByRef list As IEnumerable(Of String))
        ' Builds a new list and swaps the caller's reference to it, so the original collection is
        ' not modified.
        Dim converted As New List(Of String)
        For Each itm In list
            converted.Add(Core.Util.ConvertPascalCase(itm))
        Next
        list = converted
    End Sub

    '------------------------------------------
    'Converts column names from PascalCasing
    '------------------------------------------
    Public Shared Sub ConvertPascalCase(ByRef datTable As DataTable)
        ' Only Caption is changed, so column lookups by ColumnName still use the original names.
        For Each dc As DataColumn In datTable.Columns
            dc.Caption = Core.Util.ConvertPascalCase(dc.Caption)
        Next
    End Sub

    ''' <summary>
    ''' Parses "A=1,2;B=3" into A → {"1","2"} and B → {"3"}, with the values kept as strings. Empty
    ''' segments, such as the one after a trailing ";", are skipped. A segment with no "=" throws an
    ''' index error, and a repeated key throws from Dictionary.Add.
    ''' </summary>
    Public Shared Function LoadFilterArgDictionary(FilterArgsString As String) As Dictionary(Of String, List(Of Object))
        Dim resDictionary As New Dictionary(Of String, List(Of Object))
        Dim listOfStringElements As String() = FilterArgsString.Split(";")

        For Each element In listOfStringElements
            If Not String.IsNullOrEmpty(element.Split("=")(0)) Then
                Dim key As String = element.Split("=")(0)
                Dim value As List(Of Object) = ConvertFilterArgValueData(element.Split("=")(1))

                resDictionary.Add(key, value)
            End If
        Next
        Return resDictionary
    End Function

    Private Shared Function ConvertFilterArgValueData(valuestring As String) As List(Of Object)
        Dim resList As New List(Of Object)

        Dim elements As String() = valuestring.Split(",")
        For Each element In elements
            resList.Add(element)
        Next
        Return resList
    End Function

    '------------------------------------------
    'Converts a bit column to Yes/No text
    '------------------------------------------
    Public Shared Sub ConvertBooleansToYesNo(ByRef datTable As DataTable, boolColumn As DataColumn)
        ' Replaces a Boolean column with a String column of the same name. Null or missing values
        ' read as False and become "No". The replacement column ends up last, so the column's
        ' position changes.
        Dim oldColName = boolColumn.ColumnName
        Dim newColName = oldColName & "2"

        ' The temporary name is the original name followed by "2". If a column with that name
        ' already exists, Add throws.
        datTable.Columns.Add(New DataColumn(newColName, GetType(String)) With {.DefaultValue = "No"})
        For Each dr As DataRow In datTable.Rows
            dr(newColName) = If(dr.Nz(Of Boolean)(oldColName, False), "Yes", "No")
        Next
        datTable.Columns.Remove(boolColumn)
        ' The original column must be removed first, or renaming would clash with its name.
        datTable.Columns(newColName).ColumnName = oldColName
    End Sub

    Public Shared Function CopyFilterArguments(Of T As Core.BaseFilterArguments)(newArgs As T, oldArgs As Core.BaseFilterArguments) As T
        Return Nothing
    End Function

    Public Class SFtpUri
        ''' <summary>
        ''' Defaults to sftp on port 22, and ParseSFTPUri keeps these when the URI omits them.
        ''' </summary>
        Public Protocol As String = "sftp"
        Public User As String = String.Empty
        Public Host As String = String.Empty
        Public Port As UInt32 = 22
        Public Password As String = String.Empty

        ''' <summary>
        ''' Compares the lower-cased protocol text with the lower-cased description of each WinSCP
        ''' protocol value. Unknown text maps to Ftp.
        ''' </summary>
        ReadOnly Property WinscpProtocol As String
            Get
                Select Case Protocol.ToLower
                    Case WinSCP.Protocol.Ftp.EnumDescription.ToLower() : Return WinSCP.Protocol.Ftp
                    Case WinSCP.Protocol.Sftp.EnumDescription.ToLower : Return WinSCP.Protocol.Sftp
                    Case Else : Return WinSCP.Protocol.Ftp
                End Select
            End Get
        End Property

        Function BuildUri() As String
            Dim pwd As String = If(Password.Length > 0, ":" & Password, "")
            Return $"{Protocol}://{User}{pwd}@{Host}:{Port}"
        End Function
    End Class

    Public Shared Function ParseSFTPUri(uri As String) As SFtpUri
        ' Every part is optional except the host. The protocol must be ftp or sftp, the user comes
        ' before "@", the port follows ":", and the password is the text after "?".
        Dim rex As New Regex("(?<fullproto>(?<protocol>s?ftp)(:\/\/))?(?:(?<user>[^@\s]+)@)?(?<host>[^\?\s\:]+)(?:\:(?<port>[0-9]+))?(?:\?(?<password>.+))?")
        Dim match = rex.Match(uri)
        If match.Groups.Count = 0 Then Throw New Exception()

        Try
            Dim result As New SFtpUri()
            With result
                Dim protocolValue = match.Groups("protocol").Value
                If protocolValue.Length > 0 Then .Protocol = protocolValue
                .User = match.Groups("user").Value
                .Host = match.Groups("host").Value
                Dim portValue = match.Groups("port").Value
                ' A port that does not fit an integer throws here and surfaces as the
                ' MissingInvalidData result below.
                If portValue.Length > 0 Then .Port = CInt(portValue)
                .Password = match.Groups("password").Value
            End With
            Return result
        Catch ex As Exception
            Throw New Core.MethodResultException(New Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.MissingInvalidData, "The provided FTP URI is invalid."))
        End Try
    End Function

    ''' <summary>
    ''' Each of the characters / \ : * ? " &lt; &gt; | becomes "-", so "a/b:c" gives "a-b-c".
    ''' Because fileName is ByRef, the caller's variable is changed too.
    ''' </summary>
    Public Shared Function SanitizeFileName(ByRef fileName As String) As String
        Dim reserved = {"/", "\", ":", "*", "?", Chr(34), "<", ">", "|"}
        For Each c In reserved
            fileName = fileName.Replace(c, "-")
        Next
        Return fileName
    End Function

    ''' <summary>
    ''' Returns the trailing run of characters after the last separator or reserved character, so a
    ''' path with folders gives just the file name. A path ending in a separator gives an empty
    ''' string, because a failed match's Value is empty.
    ''' </summary>
    Public Shared Function GetFileNameFromPath(path As String) As String
        Dim rex As New Regex("[^\\/:*?" & Chr(34) & "<>|\r\n]+$")
        Dim match = rex.Match(path)
        If match.Groups.Count = 0 Then Return String.Empty
        Return match.Value
    End Function

    Public Shared Function GetDbType(type As Type) As DbType
        ' String is handled first because Activator cannot create a String with no arguments.
        If type Is GetType(String) Then Return DbType.String
        ' Nullable types are unwrapped, because a default Nullable instance is Nothing and
        ' SqlParameter could not infer a type from it.
        If type.IsGenericType AndAlso type.GetGenericTypeDefinition() = GetType(Nullable(Of )) Then
            type = Nullable.GetUnderlyingType(type)
        End If
        ' SqlParameter infers the DbType from a default instance, so Integer gives Int32. Types
        ' with no parameterless constructor throw.
        Return New SqlClient.SqlParameter("", Activator.CreateInstance(type)).DbType

    End Function

    Public Shared Function ZipColumnsAndValues(row As DataRow) As List(Of Tuple(Of DataColumn, Object))
        Dim cols(row.Table.Columns.Count) As DataColumn
        row.Table.Columns.CopyTo(cols, 0)
        Dim vals = row.ItemArray
        ' Zip pairs each column with the value at the same position and stops at the shorter
        ' sequence.
        Return cols.ToList().Zip(vals, Function(column, item) New Tuple(Of DataColumn, Object)(column, item)).ToList()
    End Function

    ''' <summary>
    ''' Copies only the columns whose names exist in the target row and ignores the rest. Returns
    ''' the same target row.
    ''' </summary>
    Public Shared Function CopyFromDataRow(fromRow As DataRow, toRow As DataRow) As DataRow
        For Each field In ZipColumnsAndValues(fromRow)
            If toRow.Table.Columns.Contains(field.Item1.ColumnName) Then
                toRow(field.Item1.ColumnName) = field.Item2
            End If
        Next
        Return toRow
    End Function

    ''' <summary>
    ''' Attempts to match the field name on an object of type T with the supplied value and returns the id of the matching record. An error is thrown if no matching record is found
    ''' </summary>
    ''' <param name="fieldName">The fieldname to search in the database</param>
    ''' <param name="fieldValue">The value of the field to search in the database</param>
    ''' <param name="isRequired">If True, an error will be thrown if no value is supplied. If False, -1 will be returned when no value is supplied and a record with id -1 exists</param>
    Public Shared Function GetBusinessObjectId(Of T As Core.BaseBusinessClass)(fieldName As String, fieldValue As Object, Optional isRequired As Boolean = False) As Integer
        ' T needs a parameterless constructor. The instance supplies the filter arguments, key
        ' name and query.
        Dim obj As T = Activator.CreateInstance(GetType(T))
        Dim argsObj As Torvovia.Interfaces.IFilterArguments = obj.CreateInstanceOfFilterArguments()

        ' A blank value resolves to ID -1. This happens only when isRequired is False and a record
        ' with primary key -1 exists; otherwise it throws MissingInvalidData.
        If String.IsNullOrEmpty(fieldValue) Then
            argsObj.SetProperty(obj.PrimaryKeyFieldName, -1, New Object() {"="})
            If isRequired OrElse Not obj.RecordExists(argsObj) Then
                Throw New Core.MethodResultException(New Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.MissingInvalidData, $"Unable to find a record for {Core.Util.ConvertPascalCase(obj.ClassNameAsWords)}: {fieldName} is required."))
            Else
                Return -1
            End If
        Else
            ' The parameter's DbType is taken from the value's runtime type through GetDbType.
            argsObj.FilterParameters.Add(New Core.FilterParameter(fieldName, GetDbType(fieldValue.GetType()), fieldValue))
            Dim dt = RadQueryBuilder.RadQueryBuilderUtils.BuildQuery(obj).SelectFields({obj.PrimaryKeyFieldName}).Execute(argsObj)
            ' Exactly one row is required. Both zero matches and several matches throw the same
            ' "unable to find" error.
            If dt.Rows.Count = 1 Then
                Return dt.AsEnumerable.First.NzInt(obj.PrimaryKeyFieldName)
            Else
                Throw New Core.MethodResultException(New Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.MissingInvalidData, $"Unable to find a {Core.Util.ConvertPascalCase(obj.ClassNameAsWords)} record for {fieldValue}."))
            End If
        End If
    End Function


    ''' <summary>
    ''' Takes the first parameter with the given name out of the filter and returns its value. The
    ''' arguments are changed, so a second call for the same name returns the next match, or T's
    ''' default when there is none.
    ''' </summary>
    Public Shared Function GetFilterParamValue(Of T)(filterArgs As Core.FilterArguments, fieldName As String) As T
        Dim filterParam = filterArgs.FilterParameters.AsEnumerable().Where(Function(fp) fp.FieldName = fieldName).FirstOrDefault()
        Dim val As T
        ' The value is read only when the removal succeeds. When no parameter matched, T's default
        ' is returned.
        If filterArgs.FilterParameters.Remove(filterParam) Then
            val = filterParam.FieldValue
        End If
        Return val
    End Function

    ''' <summary>
    ''' Returns a composite key as a concatenated string from a datarow
    ''' </summary>
    Public Shared Function GroupData(dr As DataRow, groupFields As String()) As String
        Dim parts As New List(Of Object)

        For Each grp In groupFields
            parts.Add(dr(grp))
        Next

        ' For fields {"GrowerId","Variety"}, this produces text such as "12,Gala". DBNull values
        ' become empty text, so a null field leaves an empty slot between commas.
        Return String.Join(",", parts)
    End Function

    ''' <summary>
    ''' Delegate to lookup scalar values from relations - only implemented on the client layer
    ''' </summary>
    Public Delegate Function RelationValuesLookup(args As Torvovia.Interfaces.IFilterArguments) As DataTable

    ''' <summary>
    ''' Function to load datatable from CSV file.
    ''' </summary>
    ''' <param name="FilePath">Path of the CSV file</param>
    ''' <returns>DataTable</returns>

    Public Shared Function CSVToDataTable(FilePath As String) As DataTable

        ' The file name is placed inside [ ] in the SQL text, so a "]" in the name would end the
        ' identifier early. Such names are rejected.
        Dim fileName As String = Path.GetFileName(FilePath)
        If fileName IsNot Nothing AndAlso fileName.Contains("]") Then
            Throw New ArgumentException("Invalid file name.", "FilePath")
        End If
        ' The Jet text driver treats the folder as the database and each file in it as a table.
        Dim connectionBuilder As New OleDbConnectionStringBuilder()
        connectionBuilder.Provider = "Microsoft.Jet.OLEDB.4.0"
        connectionBuilder.DataSource = Path.GetDirectoryName(FilePath)
        connectionBuilder("Extended Properties") = "Text"
        Dim connectionString As String = connectionBuilder.ConnectionString
        Using sConnection As New OleDbConnection(connectionString)
            sConnection.Open()
            Using command As New OleDbCommand(String.Format("SELECT * FROM [{0}]", fileName), sConnection)
                Using adapter As New OleDbDataAdapter()
                    adapter.SelectCommand = command

                    Dim result As New DataTable()
                    adapter.Fill(result)
                    sConnection.Close()

                    Return result
                End Using
            End Using
        End Using

    End Function

    ''' <summary>
    ''' When the alternate-number option is on, the scan is looked up in order as the pallet number,
    ''' the full pallet number and then the alternate pallet number, and the first hit's "Pallet
    ''' Number" is returned. If none of these matches, the scan falls through to the length handling
    ''' below.
    ''' </summary>
    Public Shared Function GetPalletNumber(sysArgs As Torvovia.Interfaces.ISystemArguments, palletNumber As String, Optional ByRef multipleNumbersFound As Boolean = False) As String
        Dim reg As AppRegistryWraper = Registry.AppReg(sysArgs)

        If reg.ScanAlternatePalletNumber Then
            Dim pal As New Pallet(sysArgs)
            Dim args As New Pallet.FilterArguments
            Dim dt As New DataTable

            args.PalletNumber = palletNumber
            dt = pal.ListAsDataTable(args)
            If dt.Rows.Count > 0 Then
                Return CStr(dt.AsEnumerable.First()("Pallet Number"))
            End If

            args = New Pallet.FilterArguments
            args.FullPalletNumber = palletNumber
            dt = pal.ListAsDataTable(args)
            If dt.Rows.Count > 0 Then
                Return CStr(dt.AsEnumerable.First()("Pallet Number"))
            End If

            args = New Pallet.FilterArguments
            args.AlternatePalletNumber = palletNumber
            dt = pal.ListAsDataTable(args)
            If dt.Rows.Count > 0 Then
                'should only return a single pallet by the pallet process. If there is more than one match the pallet process has generated multiple palletids and duplicates are possible
                If dt.Rows.Count > 1 Then
                    multipleNumbersFound = True
                    Return palletNumber
                Else
                    Return CStr(dt.AsEnumerable.First()("Pallet Number"))
                End If
            End If

        End If

        ' Scans of any length other than 18 or 20 are returned unchanged.
        If Not reg.IgnoreSSCCPalletScans Then
            ' An 18-character scan keeps the 9 characters at positions 8 to 16. The start moves to
            ' 9 when alternate barcode scanning is on and the first character equals the
            ' configured indicator.
            If palletNumber.Length = 18 Then
                If reg.EnableAlternateBarcodeScanning AndAlso CStr(palletNumber(0)) = reg.AlternateSscPackIndId Then
                    palletNumber = palletNumber.Substring(9, 9)
                Else
                    palletNumber = palletNumber.Substring(8, 9)
                End If
            ElseIf palletNumber.Length = 20 Then
                If reg.EnableAlternateBarcodeScanning AndAlso CStr(palletNumber(0)) = reg.AlternateSscPackIndId Then
                    palletNumber = palletNumber.Substring(11, 9)
                Else
                    palletNumber = palletNumber.Substring(10, 9)
                End If
            End If
        End If
        Return palletNumber
    End Function

    ''' <summary>
    ''' The action receives the open transaction and decides the outcome by returning Success or
    ''' not. When cacheObjectEvents is on, each path ends by either dropping the event cache or
    ''' committing it.
    ''' </summary>
    Public Shared Async Function WrapActionInTransactionAsync(sysArgs As Torvovia.Interfaces.ISystemArguments, action As Func(Of DbTransaction, Task(Of Torvovia.Interfaces.IMethodResult)), Optional cacheObjectEvents As Boolean = False) As Task(Of Torvovia.Interfaces.IMethodResult)
        If cacheObjectEvents Then sysArgs.ObjectEvents.CacheStart()

        Dim result As Torvovia.Interfaces.IMethodResult
        Try
            Using conn As DbConnection = sysArgs.Db.CreateConnection()
                conn.Open()
                Using trans As DbTransaction = conn.BeginTransaction()
                    result = Await action.Invoke(trans)
                    ' A non-Success result rolls back, drops the cache and returns at once,
                    ' skipping the final cache block.
                    If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                        trans.Rollback()
                        If cacheObjectEvents Then sysArgs.ObjectEvents.CacheDrop()
                        Return result
                    End If
                    ' A failing commit, like any exception from the action, is caught below and
                    ' turned into the returned result.
                    trans.Commit()
                End Using
                conn.Close()
            End Using
        Catch ex As Exception
            result = New Core.MethodResult(ex)
        End Try

        If cacheObjectEvents Then
            ' An exception result is dropped here unless it reports Success.
            If result Is Nothing OrElse result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                sysArgs.ObjectEvents.CacheDrop()
            Else
                Try
                    ' Errors while committing cached events are only logged, so the returned
                    ' result still reports the database outcome.
                    sysArgs.ObjectEvents.CacheObjectTypeCommit()
                Catch ex As Exception
                    sysArgs.LogError(ex)
                End Try
            End If
        End If

        Return result
    End Function

End Class
