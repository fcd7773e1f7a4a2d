' Exports freight despatches and inwards receipts from a database view as a freight EDI CSV, plus
' optional per-format customer EDI files. Each public entry point sets the view, starts an
' object-event cache, and calls InitEDI. InitEDI validates settings, queries and filters rows,
' marks the records as exported in their own transaction, and strips internal columns. The CSV is
' then written either to a memory stream (CreateEdiFile) or to the export folder (ExportEdiFile).
' Customer exporters then run for each distinct EdiExportFormatId that CleanDataTable gathered, so
' InitEDI must run first, and the cache is committed on success or dropped on any exception.
Imports DorleZa.BusinessObjects
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.IO
Imports System.Xml.Serialization


Public Class ZenrolorEdiExporter
    Implements IFreightEdiExport

    ''' <summary>
    ''' Assigned only in the constructor and reused by every query and registry lookup.
    ''' </summary>
    Dim msysargs As ISystemArguments
    Dim mDbTransaction As System.Data.Common.DbTransaction
    Dim exportFolderPath As String
    Dim OrganisationAddressCode As String
    ''' <summary>
    ''' Set at the start of each public export call before any query runs, because ViewName, and
    ''' therefore the FROM clause and filter table names, is derived from it.
    ''' </summary>
    Dim View As FreightEdiExportArgs.ViewIndex
    ''' <summary>
    ''' Filled by CleanDataTable with the distinct format ids of the exported rows, and read
    ''' afterwards by ExportCustomerData and ExportCustomerDataToStreams, so it reflects only the
    ''' most recent InitEDI call on this instance.
    ''' </summary>
    Dim exportFormatIds As New List(Of Integer)

    ''' <summary>
    ''' The folder path starts as the registry value and is replaced by the ExportFolder of format
    ''' record 1, but only when that record opens successfully and its folder is non-empty;
    ''' otherwise the registry value stands.
    ''' </summary>
    Public Sub New(sysargs As ISystemArguments)
        MyBase.New()

        msysargs = sysargs
        exportFolderPath = BusinessObjects.Registry.AppReg(msysargs).FreightEditFolderPath
        OrganisationAddressCode = BusinessObjects.Registry.AppReg(msysargs).OrganisationAddressCode

        Dim exportFormats As New FreightEdiExportFormat(msysargs)
        If exportFormats.OpenRecord(1).Result = IMethodResult.MethodResultStatus.Successful Then
            If Not String.IsNullOrEmpty(exportFormats.ExportFolder) Then
                exportFolderPath = exportFormats.ExportFolder
            End If
        End If
    End Sub

    ''' <summary>
    ''' Maps the current View to a database view name; any ViewIndex value outside the three listed
    ''' cases yields an empty string.
    ''' </summary>
    Public ReadOnly Property ViewName As String
        Get
            Select Case View
                Case FreightEdiExportArgs.ViewIndex.Despatch
                    Return "vw_FreightDespatch"
                Case FreightEdiExportArgs.ViewIndex.InwardsReceipt
                    Return "vw_FreightInwardsReceipt"
                Case FreightEdiExportArgs.ViewIndex.InwardsReceiptAndDespatch
                    Return "vw_FreightInwardsReceiptAndDespatch"
                Case Else
                    Return ""
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Values are compared with the view's Type column; as a VB enum with no explicit values,
    ''' Despatch is 0 and InwardsReceipt is 1.
    ''' </summary>
    Public Enum ExportTypeIndex
        Despatch
        InwardsReceipt
    End Enum

    ''' <summary>
    ''' Returns a list of (stream, file name, "text/plain") tuples, with the core CSV first, or
    ''' Nothing after the error is shown through ShowErr and the cache is dropped.
    ''' </summary>
    Public Function CreateEdiFile(args As FreightEdiExportArgs, vwIndex As FreightEdiExportArgs.ViewIndex) As List(Of Tuple(Of System.IO.Stream, String, String)) Implements IFreightEdiExport.CreateEdiFile
        Dim attachmentList As New List(Of Tuple(Of Stream, String, String))
        Try
            View = vwIndex

            ' Any exception in the steps below, including validation failures raised from
            ' args.errmsg, lands in the Catch, which drops this cache.
            msysargs.ObjectEvents.CacheStart()

            Dim ExportData As DataTable = InitEDI(args)

            'first file is always the core freight EDI export
            Dim FreightEdiExportStream = New MemoryStream()
            ' The name is the organisation address code followed by a timestamp, producing a
            ' pattern such as ABCFreightEDI_dd-MM-yy_HH-mm-ss.csv for code ABC; two exports in the
            ' same second would get the same name.
            Dim FreightEdiExportFileName As String = String.Format("{0}FreightEDI_{1:dd-MM-yy_HH-mm-ss}.csv", OrganisationAddressCode, Now)
            ExportUtil.DataTableToCSV(ExportData, FreightEdiExportStream, Nothing)
            attachmentList.Add(New Tuple(Of Stream, String, String)(FreightEdiExportStream, FreightEdiExportFileName, "text/plain"))

            ' When the Translogix registry flag is set, customer exports are skipped and only the
            ' core CSV is returned.
            If (Not BusinessObjects.Registry.AppReg(msysargs).UseTranslogixWithFmeFreightExport) AndAlso ExportCustomerDataToStreams(args, args.errmsg, attachmentList) = False Then
                Throw New Exception(args.errmsg)
            End If

            msysargs.ObjectEvents.CacheObjectTypeCommit()

            Return attachmentList
        Catch ex As Exception
            msysargs.ObjectEvents.CacheDrop()
            msysargs.ShowErr(Me, ex.Message)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Writes the core CSV into the export folder and runs the customer exporters, reporting
    ''' success or failure as a MethodResult instead of showing an error.
    ''' </summary>
    Public Function ExportEdiFile(args As FreightEdiExportArgs, vwIndex As FreightEdiExportArgs.ViewIndex) As Torvovia.Interfaces.IMethodResult Implements IFreightEdiExport.ExportEdiFile
        Try
            View = vwIndex
            msysargs.ObjectEvents.CacheStart()

            ' InitEDI runs the same checks again.
            If ValidatePreFetch(args.errmsg) = False Then
                Throw New Exception(args.errmsg)
            End If

            Dim ExportData As DataTable = InitEDI(args)

            'first file is always the core freight EDI export
            Dim FreightEdiExportFileName As String = String.Format("{0}FreightEDI_{1:dd-MM-yy_HH-mm-ss}.csv", OrganisationAddressCode, Now)
            ' The file is written only after InitEDI has already saved the records as exported.
            Torvovia.Core.Data.DataTableToCSV(ExportData, System.IO.Path.Combine(exportFolderPath, FreightEdiExportFileName), Nothing)

            If BusinessObjects.Registry.AppReg(msysargs).UseTranslogixWithFmeFreightExport = False AndAlso ExportCustomerData(args, args.errmsg) = False Then
                Throw New Exception(args.errmsg)
            End If

            msysargs.ObjectEvents.CacheObjectTypeCommit()

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            msysargs.ObjectEvents.CacheDrop()
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' The steps run in a fixed order: settings are checked, rows fetched, rows without the default
    ''' despatch address type removed, required codes validated, records marked as exported, and
    ''' finally internal columns stripped. Each failing step sets args.errmsg and throws it, so
    ''' callers get the first failing step's message.
    ''' </summary>
    Private Function InitEDI(args As FreightEdiExportArgs) As DataTable
        If ValidatePreFetch(args.errmsg) = False Then
            Throw New Exception(args.errmsg)
        End If

        Dim returnDt As New DataTable

        'Fetch according to provided args
        Dim filterParams As New List(Of IFilterParameter)
        ' The list created on the previous line is replaced by the one BuildQueryArgs returns.
        filterParams = BuildQueryArgs(args)
        returnDt = FetchData(filterParams, args)
        ' FetchAsDataTable passes a query error on to the caller, so only an empty result is
        ' reported as no data.
        If returnDt Is Nothing OrElse returnDt.Rows.Count = 0 Then
            args.errmsg = "No data to export"
            Throw New Exception(args.errmsg)
        End If

        If ValidateAddressTypes(returnDt, args.errmsg) = False Then
            Throw New Exception(args.errmsg)
        End If

        If ValidatePostFetch(args.errmsg, returnDt) = False Then
            Throw New Exception(args.errmsg)
        End If

        If SetRecordsToExported(args.errmsg, returnDt) = False Then
            Throw New Exception(args.errmsg)
        End If

        ' Must follow SetRecordsToExported, because it removes the ID and Type columns that the
        ' marking step reads.
        CleanDataTable(returnDt)
        Return returnDt
    End Function

    ''' <summary>
    ''' Checks in order that the folder path is set, that the folder exists, and that the
    ''' organisation address code is set, returning on the first failure with its message in errmsg.
    ''' </summary>
    Private Function ValidatePreFetch(ByRef errmsg As String) As Boolean
        If exportFolderPath = String.Empty Then
            errmsg = "Freight EDI folder path not set please set in application settings"
            Return False
        End If

        If Not System.IO.Directory.Exists(exportFolderPath) Then
            errmsg = "Selected Freight EDI folder path does not exist"
            Return False
        End If

        If OrganisationAddressCode = String.Empty Then
            errmsg = "Organisation Address Code not set please set in application settings"
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Gathers every problem across all rows rather than stopping at the first, then joins them
    ''' with CRLF into errmsg; two problems A and B give "A" &amp; vbCrLf &amp; "B". Rows whose Type
    ''' matches neither enum value are not checked.
    ''' </summary>
    Private Function ValidatePostFetch(ByRef errmsg As String, ExportData As DataTable) As Boolean
        Dim errArry As New ArrayList
        For Each dr As DataRow In ExportData.Rows
            Dim objCode = String.Empty
            Select Case dr("Type")
                Case ExportTypeIndex.Despatch
                    ' For despatches, Delivery Address Code is checked, while Collect Address Code
                    ' may already hold the organisation code that FetchAsDataTable filled in for
                    ' rows with SupplierID -1.
                    If dr.NzStr("Customer Code") = "" Then
                        errArry.Add($"Customer freight payee code not set for customer {dr("Code")} ")
                    End If
                    If dr.NzStr("Delivery Address Code") = "" Then
                        ' A DeliveryAddressId of -1 means no delivery address was chosen at all,
                        ' so a different message is given than for an address whose entity lacks a
                        ' freight code.
                        If dr.NzInt("DeliveryAddressId") = -1 Then
                            errArry.Add($"Despatch reference {dr.NzStr("Consignment Reference")} does not have a Delivery Address set")
                        Else
                            errArry.Add($"Freight Address Code not set for entity {dr.NzStr("Delivery Entity Code")} ")
                        End If

                    End If
                    If dr.NzStr("Collect Address Code") = "" Then
                        errArry.Add($"Freight Address Code not set for entity {dr.NzStr("Collect Entity Code")} ")
                    End If
                    If dr.NzStr("Item Code") = "" Or dr.NzStr("Item Code") = "N/A" Then
                        errArry.Add($"Product Freight Code not set for a product on Despatch Reference {dr.NzStr("Consignment Reference")} ")
                    End If

                ' Receipts have no delivery address check, because FetchAsDataTable has already
                ' set their Delivery Address Code to the organisation code.
                Case ExportTypeIndex.InwardsReceipt
                    If dr.NzStr("Customer Code") = "" Then
                        errArry.Add($"Supplier freight payee code not set for supplier {dr.NzStr("Code")} ")
                    End If
                    If dr.NzStr("Collect Address Code") = "" Then
                        errArry.Add($"Freight Address Code not set for entity {dr.NzStr("Collect Entity Code")} ")
                    End If
                    If dr.NzStr("Item Code") = "" Or dr.NzStr("Item Code") = "N/A" Then
                        errArry.Add($"Product Freight Code not set for a product on Inwards Receipt Number {dr.NzStr("Consignment Reference")} ")
                    End If
            End Select
        Next
        If errArry.Count > 0 Then
            Dim NewError As String = String.Empty
            For Each s As String In errArry
                If NewError.Length > 0 Then
                    NewError += vbCrLf
                End If
                NewError += s
            Next
            errmsg = NewError
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Keeps only rows whose EntityAddressTypeId equals the registry's default despatch address
    ''' type and fails when none remain; for example, with default 2 and rows of types 2, 5 and 2,
    ''' the middle row is removed and two rows remain.
    ''' </summary>
    Private Function ValidateAddressTypes(ByRef returnDt As DataTable, ByRef errmsg As String) As Boolean
        Dim DefaultDespatchAddressTypeIndex As Integer = BusinessObjects.Registry.AppReg(msysargs).DefaultDespatchAddressType
        ' Walks backwards so that removing row i does not shift the indices of rows not yet
        ' visited.
        For i As Integer = returnDt.Rows.Count - 1 To 0 Step -1
            If returnDt.Rows(i)("EntityAddressTypeId") <> DefaultDespatchAddressTypeIndex Then
                returnDt.Rows.Remove(returnDt.Rows(i))
            End If
        Next
        If returnDt.Rows.Count = 0 Then
            errmsg = "No data to export. Please ensure all entities have an address type set up that matches the default despatch address type in the application setting."
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Each filter is added only when its argument is set; ids above zero, dates differing from
    ''' EmptyDateValue, and a Type filter only when exactly one of receipts or despatches is chosen,
    ''' so choosing both or neither leaves Type unfiltered.
    ''' </summary>
    Private Function BuildQueryArgs(args As FreightEdiExportArgs) As List(Of IFilterParameter)
        Dim FilterParams As New List(Of IFilterParameter)
        With args
            If .despatchID > 0 Then
                FilterParams.Add(New FilterParameter(ViewName, "ID", DbType.Int32, .despatchID))
            End If
            If .receiptID > 0 Then
                FilterParams.Add(New FilterParameter(ViewName, "ID", DbType.Int32, .receiptID))
            End If
            If .StartDate <> Torvovia.Interfaces.Constants.EmptyDateValue Then
                ' The two Date filters carry distinct parameter names, StartDate and EndDate,
                ' because both target the same column; both bounds are inclusive.
                FilterParams.Add(New FilterParameter(ViewName, "Date", DbType.DateTime, .StartDate, ">=", "StartDate"))
            End If
            If .EndDate <> Torvovia.Interfaces.Constants.EmptyDateValue Then
                FilterParams.Add(New FilterParameter(ViewName, "Date", DbType.DateTime, .EndDate, "<=", "EndDate"))
            End If
            If .ExportReceipts = True And .ExportDespatches = False Then
                FilterParams.Add(New FilterParameter(ViewName, "Type", DbType.Int32, ExportTypeIndex.InwardsReceipt, "=", "ReceiptType"))
            End If
            If .ExportDespatches = True And .ExportReceipts = False Then
                FilterParams.Add(New FilterParameter(ViewName, "Type", DbType.Int32, ExportTypeIndex.Despatch, "=", "DespatchType"))
            End If
            If .OnlyUnexported = True Then
                FilterParams.Add(New FilterParameter(ViewName, "Exported", DbType.Int32, .OnlyUnexported, "<>"))
            End If
        End With
        Return FilterParams
    End Function

    Private Function FetchData(filterParams As List(Of IFilterParameter), args As FreightEdiExportArgs) As DataTable
        Dim returnDt As New DataTable
        returnDt = FetchAsDataTable(filterParams, args)
        Return returnDt
    End Function

    ''' <summary>
    ''' Builds a grouped SELECT over the current view, so repeated rows for the same record and
    ''' product line are merged, with Quantity and Item Weight summed. Every non-aggregated column
    ''' in the SELECT must also appear in the GROUP BY. The constant columns Item Cubic, Item
    ''' Reference and Special Instruction are the only exceptions.
    ''' </summary>
    Private Function FetchAsDataTable(filterParams As List(Of IFilterParameter), args As FreightEdiExportArgs) As DataTable
        Dim vw As String = ViewName
        Dim SelectStr As String = "SELECT [ID] " _
            & ",[Customer Code] " _
            & ",[Date] " _
            & ",[Consignment] AS [Consignment Reference] " _
            & ",[Customer Reference] " _
            & ",[Collect Address Code] " _
            & ",[Collect Street Number] " _
            & ",[Collect Street Road] " _
            & ",[Collect Suburb] " _
            & ",[Collect City] " _
            & ",[Delivery Address Code] " _
            & ",[Delivery Street Number] " _
            & ",[Delivery Street Road] " _
            & ",[Delivery Suburb] " _
            & ",[Delivery City] " _
            & ",[Type] " _
            & ",[SupplierID] " _
            & ",[Code] " _
            & ",[Delivery Entity Code] " _
            & ",[Collect Entity Code] " _
            & ",[EntityAddressTypeId] " _
            & ",Sum([Quantity]) AS [Item Quantity] " _
            & ",[Pallets] AS [Item Pallets] " _
            & ",[Product Freight Code] AS [Item Code] " _
            & ",[Product Freight Description] AS [Item Description] " _
            & ",[DeliveryAddressId] " _
            & ",[CollectAddressId], Sum([Item Weight]) as [Item Weight], 0 as [Item Cubic], '' as [Item Reference] ,'' as [Special Instruction] , UniqueId , DespatchDocComment , CareOf , EdiExportFormatId " _
            & " FROM " & String.Format("[dbo].[{0}]", vw)

        ' The WHERE text is built from the same filter list that CreateCommand receives, so the
        ' parameter names in the text and on the command match.
        Dim WhereStr As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterParams)
        Dim GroupByString As String = "GROUP BY [ID] " _
            & ",[Customer Code] " _
            & ",[Date] " _
            & ",[Consignment]  " _
            & ",[Customer Reference] " _
            & ",[Collect Address Code] " _
            & ",[Collect Street Number] " _
            & ",[Collect Street Road] " _
            & ",[Collect Suburb] " _
            & ",[Collect City] " _
            & ",[Delivery Address Code] " _
            & ",[Delivery Street Number] " _
            & ",[Delivery Street Road] " _
            & ",[Delivery Suburb] " _
            & ",[Delivery City] " _
            & ",[Type] " _
            & ",[SupplierID] " _
            & ",[Code] " _
            & ",[Delivery Entity Code] " _
            & ",[Collect Entity Code] " _
            & ",[EntityAddressTypeId] " _
            & ",[Pallets] " _
            & " ,[Product Freight Code] " _
            & " ,[Product Freight Description] " _
            & " ,[DeliveryAddressId] " _
            & ",[CollectAddressId], UniqueId , DespatchDocComment , CareOf , EdiExportFormatId "

        Dim OrderByString As String = ""

        Try
            Using command As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(msysargs, mDbTransaction, filterParams, SelectStr, WhereStr, GroupByString & OrderByString)
                Dim osourcedatatable As DataTable = Torvovia.Core.Data.ExecuteDataTable(msysargs, mDbTransaction, command)
                ' Clone copies the schema without rows, and the Date column is retyped to String
                ' before any rows are imported so it can later hold the short date text.
                Dim oreturndatatable As DataTable = osourcedatatable.Clone
                oreturndatatable.Columns("Date").DataType = GetType(String)
                For Each datarow As DataRow In osourcedatatable.Rows
                    oreturndatatable.ImportRow(datarow)
                Next

                For Each datarow As DataRow In oreturndatatable.Rows
                    ' Despatches with SupplierID -1 take the organisation as their collection
                    ' point, and every non-despatch row, meaning receipts, takes the organisation
                    ' as its delivery point.
                    If datarow("Type") = ExportTypeIndex.Despatch Then
                        If datarow("SupplierID") = -1 Then
                            datarow("Collect Address Code") = BusinessObjects.Registry.AppReg(msysargs).OrganisationAddressCode
                        End If
                    Else
                        datarow("Delivery Address Code") = BusinessObjects.Registry.AppReg(msysargs).OrganisationAddressCode
                    End If

                    If IsDBNull(datarow("Item Pallets")) Then
                        datarow("Item Pallets") = 0
                    End If
                    ' The imported date value is converted back to Date and rewritten with
                    ' ToShortDateString, so the CSV date follows the current culture's short date
                    ' format.
                    Dim thedate As Date = datarow("Date")
                    datarow("Date") = thedate.ToShortDateString()

                Next

                Return oreturndatatable
            End Using
        Catch ex As Exception
            ' Any failure is passed on to the caller with its own message.
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Captures the distinct format ids before the EdiExportFormatId column is dropped. It then
    ''' removes the internal id, type and entity columns, so the CSV holds only the remaining
    ''' freight columns.
    ''' </summary>
    Private Sub CleanDataTable(ByRef returnDt As DataTable)
        exportFormatIds = (From row In returnDt Select row.NzInt("EdiExportFormatId")).Distinct.ToList
        returnDt.Columns.Remove("ID")
        returnDt.Columns.Remove("Type")
        returnDt.Columns.Remove("SupplierID")
        returnDt.Columns.Remove("Code")
        returnDt.Columns.Remove("Delivery Entity Code")
        returnDt.Columns.Remove("Collect Entity Code")
        returnDt.Columns.Remove("EntityAddressTypeId")

        returnDt.Columns.Remove("DeliveryAddressId")
        returnDt.Columns.Remove("CollectAddressId")
        returnDt.Columns.Remove("EdiExportFormatId")

        ' Writes the constant defaults into every row again after the grouped query.
        For Each dr As DataRow In returnDt.Rows
            'set defaults
            dr("Item Cubic") = 0
            dr("Item Reference") = ""
            dr("Special Instruction") = ""
        Next
    End Sub

    ''' <summary>
    ''' Saves each distinct record once inside one new connection and transaction; despatches get
    ''' ConsignmentRequiresUpdate and receipts get EdiExported. Any failure throws before Commit is
    ''' reached, so none of the saves in that transaction are committed, and errmsg receives the
    ''' exception message.
    ''' </summary>
    Private Function SetRecordsToExported(ByRef errmsg As String, dt As DataTable) As Boolean
        Dim BufferDt As New DataTable
        BufferDt.Columns.Add("ID")


        ' A second cache is started here, nested inside the one begun by the public entry point,
        ' and committed or dropped on its own.
        msysargs.ObjectEvents.CacheStart()
        Try
            Using DbConnection = msysargs.Db.CreateConnection
                Dim DbTransaction As System.Data.Common.DbTransaction = Nothing
                DbConnection.Open()
                DbTransaction = DbConnection.BeginTransaction()
                ' Grouped rows repeat a record's ID once per product line, so BufferDt tracks IDs
                ' already saved; a despatch 42 with three product lines is opened and saved once.
                For Each dr As DataRow In dt.Rows
                    Dim ID As Integer = dr("ID")
                    ' A new view per row filters BufferDt by ID, and a count of zero means the
                    ' record has not been saved yet.
                    Dim RowDv As New DataView(BufferDt)
                    RowDv.RowFilter = "ID=" & ID
                    If RowDv.Count = 0 Then
                        Dim methodResult As IMethodResult
                        If dr("Type") = ExportTypeIndex.Despatch Then
                            Dim despatch As New Despatch(msysargs, DbTransaction)
                            methodResult = despatch.OpenRecord(ID)
                            If methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Throw New Exception(methodResult.ErrorMessage)
                            End If
                            despatch.ConsignmentRequiresUpdate = True
                            methodResult = despatch.SaveRecord()
                            If methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Throw New Exception(methodResult.ErrorMessage)
                            End If
                        Else
                            Dim inwards As New InwardsReceipt(msysargs, DbTransaction)
                            methodResult = inwards.OpenRecord(ID)
                            If methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Throw New Exception(methodResult.ErrorMessage)
                            End If
                            inwards.EdiExported = True
                            methodResult = inwards.SaveRecord()
                            If methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Throw New Exception(methodResult.ErrorMessage)
                            End If
                        End If

                        'Add to buffer Dt to prevent double saves
                        Dim BufferRow As DataRow = BufferDt.NewRow
                        BufferRow("ID") = ID
                        BufferDt.Rows.Add(BufferRow)
                    End If
                Next

                DbTransaction.Commit()
            End Using
            msysargs.ObjectEvents.CacheObjectTypeCommit()
            Return True
        Catch ex As Exception
            errmsg = ex.Message
            msysargs.ObjectEvents.CacheDrop()
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Runs the customer exporter for each gathered format id and appends its tuple to the list. A
    ''' format id with no exporter from the factory is skipped. Each exporter receives only the
    ''' despatch id from the arguments.
    ''' </summary>
    Public Function ExportCustomerDataToStreams(exportArgs As FreightEdiExportArgs, ByRef errMsg As String, ByRef attachmentList As List(Of Tuple(Of Stream, String, String))) As Boolean
        Dim errorOccurred As Boolean = False
        For Each id As Integer In exportFormatIds
            Dim customerExporter As IDespatchEdiExport = DespatchEdiExportFactory.FetchExporterInstance(msysargs, id)
            If customerExporter IsNot Nothing Then
                Dim ret As Tuple(Of Stream, String, String) = customerExporter.CreateEdiFile(exportArgs.despatchID)
                ' A failing exporter sets the message and the flag but the loop continues, so a
                ' later failure overwrites errMsg and the method returns False if any failed.
                If ret Is Nothing Then
                    errMsg = String.Format("Error exporting customer EDI")
                    errorOccurred = True
                End If
                attachmentList.Add(ret)
            End If
        Next
        Return Not errorOccurred

    End Function


    ''' <summary>
    ''' Works like ExportCustomerDataToStreams but lets each exporter write its own file, keeping
    ''' the exporter's error text in the message; the last failure's text is what remains in errMsg.
    ''' </summary>
    Public Function ExportCustomerData(exportArgs As FreightEdiExportArgs, ByRef errMsg As String) As Boolean
        Dim errorOccurred As Boolean = False
        For Each id As Integer In exportFormatIds
            Dim customerExporter As IDespatchEdiExport = DespatchEdiExportFactory.FetchExporterInstance(msysargs, id)
            If customerExporter IsNot Nothing Then
                Dim mr As IMethodResult = customerExporter.ExportEdiFile(exportArgs.despatchID)
                If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
                    errMsg = String.Format("Error exporting customer EDI: {0}", mr.ErrorMessage)
                    errorOccurred = True
                End If
            End If
        Next
        Return Not errorOccurred

    End Function
End Class
