' Turns supplier shipment files into inwards receipts, pallets and packs inside database
' transactions. Excel sheets (format 1) go through ImportFile: ValidateFile reads the ZSHIP_CM
' sheet through Excel automation and checks its products, then ProcessImport creates one receipt,
' one pallet per pallet number and the packs for each product and grower, all in a single
' transaction. SollaRex XML files (format 2) take two passes. LoadImportXMLData or LoadXML reads
' the file and builds a mapping DataSet of supplier, product and pallet type ids for the user to
' correct through the ImportDataToFix event. ImportXML then creates one receipt per header row
' from that corrected DataSet, relying on the file name stored by the load pass. The private
' fields carry the loaded file data, the current transaction and the open receipt across these
' calls, and outcomes reach the caller through the ImportError and ProcessError events as well as
' return values.
Imports System.IO
Imports System.ComponentModel
Imports System.Xml
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.RegistryWrappers
Imports DorleZa.DapperObjects
Imports DorleZa.DapperObjects.BusinessObjects

Public Class InwardsReceiptImporter


#Region "Events"
    ''' <summary>
    ''' Raised with a Failed or Exception result when an import or load fails. LoadXML also raises
    ''' it with a Success result whose message lists receipts already imported for the same file, so
    ''' handlers must check Result before treating it as an error.
    ''' </summary>
    Public Event ImportError(ByVal errorResult As IMethodResult)
    ''' <summary>
    ''' Raised on every ImportXML call: with the failure when processing fails, otherwise with a
    ''' Success result.
    ''' </summary>
    Public Event ProcessError(ByVal errorresult As IMethodResult)
    ''' <summary>
    ''' Carries the mapping DataSet built by LoadSollaRexFile: header and product rows plus the id
    ''' columns a user may correct before passing the set back to ImportXML.
    ''' </summary>
    Public Event ImportDataToFix(ByVal importDataToFix As DataSet)
#End Region

#Region "Delegates"
    ''' <summary>
    ''' Its signature matches ImportFile.
    ''' </summary>
    Delegate Sub AsyncFileImportCaller(ByVal fileName As String)
    ''' <summary>
    ''' Its signature matches ImportXML, with the DataSet passed by reference.
    ''' </summary>
    Delegate Sub AsyncXMLImportCaller(ByVal inwardsReceiptFileFormatId As Integer, ByVal fileName As String, ByRef importDataToFix As DataSet)
#End Region

#Region "Private Enums"
    ''' <summary>
    ''' Zero-based column indices into _fileData as read from the Excel sheet. Callers turn them
    ''' into names through _fileData.Columns, so the sheet's column order matters and its header
    ''' text does not.
    ''' </summary>
    Private Enum DataFields
        ShipmentName = 3
        DestinationPort = 4
        PlanShipEn = 5
        ContainerNo = 6
        Grower = 9
        PackType = 11
        PalletNumber = 15
        ProductCode = 16
        PackQuantity = 21
    End Enum

    ''' <summary>
    ''' ValidateXML checks the member names as column names of the product table (table 1), while
    ''' LoadSollaRexStock and CreateSollaRexStock look columns up by each member's EnumDescription.
    ''' pallet carries the Description "Pallet", which ValidateXML also uses to add that column when
    ''' the file lacks it.
    ''' </summary>
    Public Enum SollaRexXMLProductFields
        <Description("Pallet")>
        pallet = 0
        item = 1
        unit = 2
        grade = 3
        size = 4
        quantity = 5

    End Enum

    ''' <summary>
    ''' The values are column positions in the header table (table 0). LoadSollaRexFile and
    ''' ProcessSollaRexFile find column names by these positions, while ValidateXML only checks the
    ''' names. So both the names and their order in the file must match.
    ''' </summary>
    Private Enum SollaRexXMLSupplierFields
        vendor_code = 0
        vendor_reference = 1
        DespatchDate = 2
        Reference = 3
        ''' <summary>
        ''' Positions 4, 6 and 7 have no member, so any column may sit there. Columns that
        ''' LoadSollaRexFile adds are appended after the file's own, so these positions still point
        ''' at file columns.
        ''' </summary>
        DestinationCompanyCode = 5
        freight_company = 8
        freight_reference = 9

    End Enum

#End Region

#Region "Private Constants"
    ''' <summary>
    ''' Three decimal places: ImportMultiplier becomes 10^3 = 1000, the scale CreatePacks uses to
    ''' isolate fractional pack quantities.
    ''' </summary>
    Private Const PRECISION_FACTOR As Integer = 3
#End Region

#Region "Private Variables"
    Private _sysArgs As ISystemArguments
    ''' <summary>
    ''' Rows of the ZSHIP_CM sheet for the Excel path. ReadFileExcelCom fills it, ValidateExcel
    ''' trims it and ClearTempFileData drops it.
    ''' </summary>
    Private _fileData As DataTable
    ''' <summary>
    ''' Raw XML tables for the SollaRex path: table 0 holds header rows and table 1 holds product
    ''' rows, linked by their POHeader_Id column. It must be set before ValidateFile runs for format
    ''' 2, which LoadImportXMLData does.
    ''' </summary>
    Private _fileDataSet As DataSet
    ''' <summary>
    ''' Set by ImportFile and LoadXML. The receipt creation methods and the duplicate checks reuse
    ''' it for ImportFileName, so on the same instance an XML load must come before ImportXML.
    ''' </summary>
    Private _fileName As String
    ''' <summary>
    ''' Receipt used by the Excel path and by the duplicate lookup in LoadSollaRexFile; it is
    ''' recreated whenever a new transaction begins.
    ''' </summary>
    Private _inwardsReceipt As InwardsReceipt
    ''' <summary>
    ''' Current transaction shared by the business objects that helper methods create. Each method
    ''' that begins a transaction overwrites it, so helpers depend on running inside one of those
    ''' methods.
    ''' </summary>
    Private _dbTrans As Global.System.Data.Common.DbTransaction
    ''' <summary>
    ''' Name of the only worksheet read from Excel files.
    ''' </summary>
    Private Const SheetName As String = "ZSHIP_CM"
    Private _importFileFormatId As Integer
    Private _productDataToFix As DataSet
    Private _sourceFacilityID As Integer
    ''' <summary>
    ''' Code of the supplier module for the XML header being processed. ProcessSollaRexFile sets it
    ''' and CreatePalletPacks reads it to find the planting. It keeps its old value if the module
    ''' record cannot be opened.
    ''' </summary>
    Private _supplierModuleCode As String

#End Region

#Region "Public Methods"
    ''' <summary>
    ''' The format id fixed here drives ValidateFile, ValidateXML and the XML processing switches: 1
    ''' selects Excel and 2 selects SollaRex.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal inwardsReceiptFileFormatId As Integer)
        _sysArgs = sysArgs
        _importFileFormatId = inwardsReceiptFileFormatId
    End Sub

    ''' <summary>
    ''' The supplier id feeds the Excel receipt and the grower lookups. The XML path overwrites
    ''' ReceiptSupplierId from the codes in each header row.
    ''' </summary>
    Public Sub Init(ByVal supplierId As Integer, ByVal facilityId As Integer)
        ReceiptSupplierId = supplierId
        ReceiptFacilityId = facilityId
    End Sub

    ''' <summary>
    ''' Facility-only overload for the XML path, where the supplier comes from the file.
    ''' </summary>
    Public Sub Init(ByVal facilityId As Integer)
        ReceiptFacilityId = facilityId
    End Sub

    Public Property ReceiptSupplierId As Integer

    ''' <summary>
    ''' Destination facility of the created receipts and the facility given to new pallets.
    ''' </summary>
    Public Property ReceiptFacilityId As Integer

    ''' <summary>
    ''' Math.Pow returns a Double, which is converted to Integer here, giving 1000 for a precision
    ''' factor of 3.
    ''' </summary>
    Public ReadOnly Property ImportMultiplier As Integer
        Get
            Return Math.Pow(10, PRECISION_FACTOR)
        End Get
    End Property

    ''' <summary>
    ''' When above zero, product lookups in LoadSollaRexStock are limited to this brand, and its
    ''' code is added to the no-match error.
    ''' </summary>
    Public Property ReceiptProductBrandId As Integer


    ''' <summary>
    ''' Excel entry point. Validation and processing failures are reported only through ImportError,
    ''' and the loaded sheet is released in both cases. A missing file returns before _fileName is
    ''' set.
    ''' </summary>
    Public Sub ImportFile(ByVal fileName As String)
        If File.Exists(fileName) = False Then
            RaiseEvent ImportError(New MethodResult(IMethodResult.MethodResultStatus.Failed, "File not found"))
            Exit Sub
        End If
        _fileName = fileName
        Dim validateResult As IMethodResult = ValidateFile()
        If validateResult.Result <> IMethodResult.MethodResultStatus.Success Then
            RaiseEvent ImportError(validateResult)
            ClearTempFileData()
            Exit Sub
        End If
        ' Validation reads and filters _fileData, which ProcessImport then consumes, so this order
        ' is required.
        Dim importResult As IMethodResult = ProcessImport()
        If importResult.Result <> IMethodResult.MethodResultStatus.Success Then
            RaiseEvent ImportError(importResult)
        End If
        ClearTempFileData()

    End Sub

    ''' <summary>
    ''' Second pass of the XML path; importData should be the mapping DataSet from the load pass,
    ''' after any corrections. The stored _importFileFormatId and the _fileName from the earlier
    ''' load decide what is processed.
    ''' </summary>
    Public Sub ImportXML(ByVal inwardsReceiptFileFormatId As Integer, ByVal fileName As String, Optional ByRef importData As DataSet = Nothing)
        Dim importResult As IMethodResult = ProcessXMLImport(importData)
        If importResult.Result <> IMethodResult.MethodResultStatus.Success Then
            RaiseEvent ProcessError(importResult)
        Else
            RaiseEvent ProcessError(New MethodResult(IMethodResult.MethodResultStatus.Success, "Import successful."))
        End If
        ' Drops the raw file tables whatever the outcome.
        ClearTempFileData()
    End Sub

    ''' <summary>
    ''' First pass of the XML path. It checks the file, validates the tables already in
    ''' _fileDataSet, and replaces fileData with the mapping DataSet through the ByRef chain. Every
    ''' failure is both raised through ImportError and returned, and the raw tables are kept for a
    ''' later ImportXML.
    ''' </summary>
    Public Function LoadXML(ByVal fileName As String, Optional ByRef fileData As DataSet = Nothing) As IMethodResult
        Try
            If File.Exists(fileName) = False Then
                Throw New Exception("File Not found")
            End If
            _fileName = fileName

            Dim validateResult As IMethodResult = ValidateFile()
            If validateResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New Exception(validateResult.ErrorMessage)
            End If

            Dim importResult As IMethodResult = LoadXMLImport(fileData)

            If importResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New Exception(importResult.ErrorMessage)
            End If

            ' Success still goes through ImportError. Its message carries any already-imported
            ' warnings from LoadSollaRexFile and is empty when there are none.
            RaiseEvent ImportError(New MethodResult(IMethodResult.MethodResultStatus.Success, importResult.ErrorMessage))
            ' fileData now holds the clone with mapping columns, not the raw file.
            RaiseEvent ImportDataToFix(fileData)

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            RaiseEvent ImportError(New MethodResult(IMethodResult.MethodResultStatus.Failed, ex.Message))
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, ex.Message)
        End Try

    End Function

#End Region

#Region "Private Methods"
    ''' <summary>
    ''' Format 1 is an Excel sheet and format 2 is a SollaRex XML file; any other id fails. Extension
    ''' checks are case-sensitive, apart from the accepted ".XML".
    ''' </summary>
    Private Function ValidateFile() As IMethodResult
        Dim errors As New List(Of String)
        Dim fileInfo As New FileInfo(_fileName)

        ' The extension checks return at once. The content checks only append to errors, which are
        ' joined with line breaks below.
        Select Case _importFileFormatId
            Case = 1
                If fileInfo.Extension <> ".xls" AndAlso fileInfo.Extension <> ".xlsx" Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "File type must be xls Or xlsx")
                End If

                ValidateExcel(errors)
            Case = 2
                If fileInfo.Extension <> ".xml" AndAlso fileInfo.Extension <> ".XML" Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "File type must be xml")
                End If

                ValidateXML(errors)
            Case Else
                Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Invalid Import File Type.")
        End Select

        If errors.Count = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Else
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, String.Join(vbNewLine, errors))
        End If

    End Function

    ''' <summary>
    ''' Reads the sheet into _fileData as a side effect, so ProcessImport works from the same
    ''' filtered rows. Any exception, such as Excel failing to open the file or too few columns,
    ''' becomes a single error message.
    ''' </summary>
    Private Sub ValidateExcel(ByRef errors As List(Of String))
        Try
            ReadFileExcelCom()

            If _fileData.Columns.Count < 23 Then
                Throw New ApplicationException("The selected file does Not contain the correct number Of columns (23 expected)")
            End If

            'remove rows without a pallet number
            For x As Integer = _fileData.Rows.Count - 1 To 0 Step -1
                Dim dr As DataRow = _fileData.Rows(x)
                Dim fieldName As String = _fileData.Columns(DataFields.PalletNumber).ColumnName
                If String.IsNullOrEmpty(dr.NzStr(fieldName)) Then
                    _fileData.Rows.Remove(dr)
                End If
            Next

            'validate the product codes and pallet Types
            errors.AddRange(ValidateProducts())

        Catch ex As Exception
            errors.Add(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Checks the structure of _fileDataSet for format 2: at most two tables, every
    ''' SollaRexXMLSupplierFields name in table 0 and every SollaRexXMLProductFields name in table
    ''' 1. The first problem found stops the check and becomes its only message. A file with a
    ''' single table fails when table 1 is read.
    ''' </summary>
    Private Sub ValidateXML(ByRef errors As List(Of String))
        Try
            Select Case _importFileFormatId
                Case = 2 'Format for SollaRex Xml
                    If _fileDataSet.Tables.Count > 2 Then
                        Throw New Exception("File format does Not match that Of SollaRex. Please check file Or change Import Format type.")
                    End If
                    'check that the header table columns exist
                    For Each supplierField As String In System.Enum.GetNames(GetType(SollaRexXMLSupplierFields))
                        If _fileDataSet.Tables(0).Columns.Contains(supplierField) = False Then
                            Throw New Exception(String.Format("{0} field Not found In file.", supplierField))
                        End If
                    Next

                    For Each productField As String In System.Enum.GetNames(GetType(SollaRexXMLProductFields))
                        ' A product table without a pallet column gets an empty string column
                        ' named by the pallet Description. Files without pallet numbers therefore
                        ' still pass, and later mapping can copy the column.
                        If productField.ToLower = SollaRexXMLProductFields.pallet.EnumDescription.ToLower Then
                            If Not _fileDataSet.Tables(1).Columns.Contains(productField) Then
                                _fileDataSet.Tables(1).Columns.Add(New DataColumn(SollaRexXMLProductFields.pallet.EnumDescription, GetType(String)))

                            End If
                        End If
                        If _fileDataSet.Tables(1).Columns.Contains(productField) = False Then
                            Throw New Exception(String.Format("{0} field Not found In file.", productField))
                        End If
                    Next


            End Select

        Catch ex As Exception
            errors.Add(ex.Message)
        End Try


    End Sub

    ''' <summary>
    ''' Loads the file with DTD processing prohibited and no resolver, so external entities are not
    ''' fetched. _fileDataSet is replaced only when every inferred table has at least one row.
    ''' Exceptions are rethrown with their message only, and the stream is closed in every case.
    ''' </summary>
    Private Sub ReadXMLFile()
        Dim dsReceiptData As New DataSet
        Dim Stream As New FileStream(_fileName, FileMode.Open)
        Try
            dsReceiptData.ReadXml(XmlReader.Create(Stream, New XmlReaderSettings With {.DtdProcessing = DtdProcessing.Prohibit, .XmlResolver = Nothing}))

            If dsReceiptData Is Nothing OrElse dsReceiptData.Tables.Count = 0 Then
                Throw New Exception("File Contains no data. Please check file And import agian.")
            End If

            For Each table As DataTable In dsReceiptData.Tables
                If table.Rows.Count = 0 Then
                    Throw New Exception("File Contains no data rows. Please check file And import agian.")
                End If
            Next

            _fileDataSet = dsReceiptData

        Catch ex As Exception
            Throw New Exception(ex.Message)
        Finally
            Stream.Close()
        End Try

    End Sub
    'this OleDb method is kept for future reference - it is a much cleaner
    'method than using the Interop excel components.
    Private Sub ReadFileOleDb()
        Dim om As OleDb.OleDbConnection
        Dim strSQL As String
        Dim strConn As String
        Dim bFound As Boolean = False

        strConn = String.Format("provider=Microsoft.Jet.OLEDB.4.0;data source={0};Extended Properties=Excel 8.0;", _fileName)
        om = New System.Data.OleDb.OleDbConnection(strConn)
        Try
            om.Open()
        Catch ex As Exception
            strConn = String.Format("Provider=Microsoft.ACE.OLEDB.12.0;Data Source={0};Extended Properties=Excel 12.0;HDR=No;IMEX=1", _fileName)
            om = New System.Data.OleDb.OleDbConnection(strConn)
            om.Open()
        End Try
        Try
            'get the Schema of the connection
            Dim dtMax As DataTable = om.GetSchema("Tables")

            'Do a For Loop In the table names
            For Each row As DataRow In dtMax.Rows
                If row.NzStr("TABLE_NAME") = SheetName Then
                    bFound = True
                End If
            Next

            dtMax.Clear()
            dtMax.Dispose()

            If bFound Then
                'Read values into table
                strSQL = ("Select * From [ZSHIP_CM]")
                Dim adapter As New System.Data.OleDb.OleDbDataAdapter(strSQL, om)
                _fileData = New DataTable(SheetName)
                adapter.Fill(_fileData)
            Else
                Throw New Exception(String.Format("The selected file does Not contain a sheet called {0}", SheetName.Replace("$", "")))
            End If
        Catch ex As Exception
            Throw ex
        Finally
            om.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Reads the ZSHIP_CM sheet cell by cell through Excel automation. Row 1 of the used range
    ''' supplies the column names, rows 2 onward become data rows, and each cell value is stored as
    ''' Excel returns it. The COM objects are released in Finally whether or not reading succeeded.
    ''' </summary>
    Private Sub ReadFileExcelCom()
        Dim objExcel As Microsoft.Office.Interop.Excel.Application = Nothing
        Dim objWorkbook As Microsoft.Office.Interop.Excel.Workbook = Nothing
        Dim objWorksheet As Microsoft.Office.Interop.Excel.Worksheet = Nothing
        Dim objRange As Microsoft.Office.Interop.Excel.Range
        Dim objrow As DataRow
        Try

            objExcel = New Microsoft.Office.Interop.Excel.Application()

            objWorkbook = objExcel.Workbooks.Open(_fileName)
            ' Worksheets throws for an unknown sheet name. Swallowing that leaves objWorksheet as
            ' Nothing, so the check below reports the missing sheet by name.
            Try
                objWorksheet = objWorkbook.Worksheets(SheetName)
            Catch ex As Exception
            End Try

            If objWorksheet Is Nothing Then
                Throw New Exception(String.Format("The selected file does not contain a sheet called {0}", SheetName.Replace("$", "")))
            End If

            objRange = objWorksheet.UsedRange

            _fileData = New DataTable
            'Add Header row to datatable (first row)
            For i As Integer = 1 To objRange.Columns.Count
                _fileData.Columns.Add(objWorksheet.Cells(1, i).value)
            Next

            ' Transfer data from excel to datatable.

            For i As Integer = 2 To objRange.Rows.Count
                objrow = _fileData.NewRow()
                For j As Integer = 1 To objRange.Columns.Count
                    ' DataTable columns are zero-based while Excel cells are one-based, hence j -
                    ' 1.
                    objrow(j - 1) = objWorksheet.Cells(i, j).value
                Next
                _fileData.Rows.Add(objrow)
            Next
            objWorkbook.Close()
            'Quit excel. Since I have used some imported functions,
            'I need to ensure that I have closed EXCEL.EXE and have no dangling
            'instances from this executable
            objExcel.Quit()
        Catch ex As Exception
            Throw ex
        Finally
            ReleaseObject(objExcel)
            ReleaseObject(objWorkbook)
            ReleaseObject(objWorksheet)
        End Try

    End Sub

    ''' <summary>
    ''' Releases the COM reference and forces a garbage collection on each call. Failures are
    ''' ignored, so a Nothing object left by an early failure does not replace the original
    ''' exception.
    ''' </summary>
    Private Sub ReleaseObject(ByVal obj As Object)
        Try
            System.Runtime.InteropServices.Marshal.ReleaseComObject(obj)
            obj = Nothing
        Catch ex As Exception
            obj = Nothing
        Finally

            GC.Collect()
        End Try
    End Sub

    ''' <summary>
    ''' Clears and drops both the Excel table and the XML DataSet. Errors are swallowed so that
    ''' cleanup never replaces the result already reported.
    ''' </summary>
    Private Sub ClearTempFileData()
        Try
            If _fileData IsNot Nothing Then
                _fileData.Clear()
                _fileData = Nothing
            End If
            If _fileDataSet IsNot Nothing Then
                _fileDataSet.Clear()
                _fileDataSet = Nothing
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Groups rows by product code and, within each product, by the first character of the pack
    ''' type, so each database lookup runs once per distinct code. For example, a product with pack
    ''' types 'X10' and 'X20' is checked once against pallet type 'X'. Errors go to three lists that
    ''' are joined in order: missing products, then missing pallet types, then missing
    ''' product-to-pallet-type links.
    ''' </summary>
    Private Function ValidateProducts() As List(Of String)
        Dim errors As New List(Of String)
        Dim palletTypeNotFoundErrors As New List(Of String)
        Dim productToPalletTypeErrors As New List(Of String)
        Dim product As New Product(_sysArgs)
        Dim palletType As New PalletType(_sysArgs)
        Dim productFieldName As String = _fileData.Columns(DataFields.ProductCode).ColumnName
        Dim palletTypeFieldName As String = _fileData.Columns(DataFields.PackType).ColumnName
        For Each productGroup As IGrouping(Of String, DataRow) In _fileData.AsEnumerable.GroupBy(Function(row) row.NzStr(productFieldName))
            ' Decides whether the link check below runs; it is set again for each non-empty
            ' product code.
            Dim productFound As Boolean
            ' Rows with an empty product code are not checked.
            If String.IsNullOrEmpty(productGroup.Key) = False Then
                'check that the product exists in the db
                Dim productResult As IMethodResult = product.OpenRecordByProductCode(productGroup.Key)
                If productResult.Result <> IMethodResult.MethodResultStatus.Success Then
                    AddError(String.Format("Unable to open Product record with code {0}. {1}", productGroup.Key, productResult.ErrorMessage), errors)
                    productFound = False
                Else
                    productFound = True
                End If
                'check if any pallet type rows are invalid
                For Each palletTypeGroup As IGrouping(Of String, DataRow) In productGroup.GroupBy(Function(row) row.NzStr(palletTypeFieldName))
                    Dim palletTypeCode As String = palletTypeGroup.Key.Substring(0, 1)
                    Dim palletTypeResult As IMethodResult = palletType.OpenRecordByPalletTypeCode(palletTypeCode)
                    If palletTypeResult.Result <> IMethodResult.MethodResultStatus.Success Then
                        AddError(String.Format("Unable to open Pallet Type record with code {0}. {1}", palletTypeCode, palletTypeResult.ErrorMessage), palletTypeNotFoundErrors)
                    Else
                        ' The link is checked only when both the product and the pallet type were
                        ' found, so a missing record is not also reported as a missing link.
                        If productFound Then
                            If product.ProductToPalletTypes.Any(Function(x) x.PalletType.PalletTypeCode = palletTypeCode) = False Then
                                AddError(String.Format("Unable to find a Product to Pallet Type record for Product {0} and Pallet Type {1}", productGroup.Key, palletTypeCode), productToPalletTypeErrors)
                            End If
                        End If

                    End If

                Next

            End If
        Next
        errors.AddRange(palletTypeNotFoundErrors)
        errors.AddRange(productToPalletTypeErrors)
        Return errors
    End Function

    ''' <summary>
    ''' Skips exact duplicates, since the same pallet type code can fail under several products.
    ''' </summary>
    Private Sub AddError(ByVal errorMessage As String, ByVal errors As List(Of String))
        If errors.Contains(errorMessage) = False Then
            errors.Add(errorMessage)
        End If
    End Sub

    ''' <summary>
    ''' Creates everything for the Excel file inside one transaction: the receipt, one pallet per
    ''' distinct pallet number with its packs, and the empty-container transactions. Any exception
    ''' rolls all of it back and is returned as an Exception result. The object event cache is
    ''' dropped on both paths.
    ''' </summary>
    Private Function ProcessImport() As IMethodResult
        Dim success As New MethodResult(IMethodResult.MethodResultStatus.Success)
        'Group the table by pallet number
        Dim palletField As String = _fileData.Columns(DataFields.PalletNumber).ColumnName
        Dim pallets As New List(Of Pallet)
        ' Starts object event caching for the run. It is dropped below on success and in the Catch
        ' on failure.
        _sysArgs.ObjectEvents.CacheStart()

        Using conn As Common.DbConnection = CType(_sysArgs, SystemArguments).Db.CreateConnection
            conn.Open()
            _dbTrans = conn.BeginTransaction()
            Try
                ' The receipt object is bound to the new transaction before CreateInwardsReceipt,
                ' CreatePallet and ProcessEmptyContainers use it.
                _inwardsReceipt = New InwardsReceipt(_sysArgs, _dbTrans)

                CreateInwardsReceipt()
                ' Grouping by the pallet number column keeps the rows of one pallet together even
                ' when they are not next to each other in the sheet.
                For Each palletRows As IGrouping(Of String, DataRow) In _fileData.AsEnumerable.GroupBy(Function(row) row.NzStr(palletField))
                    Dim pallet As Pallet = CreatePallet(palletRows.ToList)
                    pallets.Add(pallet)
                Next
                ProcessEmptyContainers(pallets)
                _dbTrans.Commit()
            Catch ex As Exception
                _dbTrans.Rollback()
                _sysArgs.ObjectEvents.CacheDrop()
                Return New MethodResult(IMethodResult.MethodResultStatus.Exception, ex.Message)
            Finally
                conn.Close()
            End Try
        End Using

        _sysArgs.ObjectEvents.CacheDrop()
        Return success
    End Function

    ''' <summary>
    ''' Reads the named property of each object late-bound through CallByName and returns the ID of
    ''' the first object whose value equals description, else defaultValue. Any failure, such as a
    ''' missing property or an ID that does not convert, also yields defaultValue. For example,
    ''' LoadSollaRexStock passes -1, so an unmatched unit name gives HandlingUnitId -1.
    ''' </summary>
    Public Shared Function GetBusinessObjectIdByDesc(ByVal objectList As IEnumerable(Of BaseBusinessClass), ByVal fieldName As String, ByVal description As String, Optional ByVal defaultValue As Integer = 0) As Integer

        Try
            Return (From obj In objectList
                    Where CallByName(obj, fieldName, CallType.Get) = description
                    Select CType(obj.ID, Integer)).DefaultIfEmpty(defaultValue).First
        Catch ex As Exception
            Return defaultValue
        End Try

    End Function

    ''' <summary>
    ''' For each header row, resolves the supplier, supplier module and transport company codes to
    ''' ids and copies the row into a clone of the file's schema. It then appends that header's
    ''' product rows, with their product mappings, through LoadSollaRexStock. Nothing is saved here.
    ''' A receipt already imported for the same supplier, vendor reference and file name only adds a
    ''' line to the returned message.
    ''' </summary>
    Private Function LoadSollaRexFile(ByRef importDataToFix As DataSet) As IMethodResult
        Dim msg As String
        Try
            Dim headertable As DataTable = _fileDataSet.Tables(0)

            ' These columns are added to the raw header table before it is cloned, so the clone's
            ' header table has them and ImportRow below carries their values.
            headertable.Columns.Add(New DataColumn("Supplier", GetType(Integer)))
            headertable.Columns.Add(New DataColumn("TransportCompany", GetType(Integer)))
            headertable.Columns.Add(New DataColumn("Truck", GetType(String)))
            headertable.Columns.Add(New DataColumn("Driver", GetType(String)))
            headertable.Columns.Add(New DataColumn("SupplierModule", GetType(String)))

            ' Column names are found by position, following the SollaRexXMLSupplierFields values.
            Dim SupplierModuleFieldName As String = headertable.Columns(CInt(SollaRexXMLSupplierFields.vendor_code)).ColumnName
            Dim DestinationPortFieldName As String = headertable.Columns(CInt(SollaRexXMLSupplierFields.DestinationCompanyCode)).ColumnName

            Dim InwardsReceiptDocRefFieldName As String = headertable.Columns(CInt(SollaRexXMLSupplierFields.vendor_reference)).ColumnName
            Dim ReferenceFieldName As String = headertable.Columns(CInt(SollaRexXMLSupplierFields.Reference)).ColumnName

            Dim TransportCompanyCodeFieldName As String = headertable.Columns(CInt(SollaRexXMLSupplierFields.freight_company)).ColumnName
            Dim DriverFieldName As String = headertable.Columns(CInt(SollaRexXMLSupplierFields.freight_reference)).ColumnName
            Dim emptyReceiptDate As String = Torvovia.Interfaces.Constants.EmptyDateValue
            Dim supplierModuleFilters As New SupplierModule.FilterArguments
            ' Clone copies the tables, columns and relations but no rows; rows are added per
            ' header below.
            importDataToFix = _fileDataSet.Clone

            ' These mapping columns exist only in the copy. ProcessSollaRexFile and
            ' CreateSollaRexStock later read Product and PalletType from them.
            importDataToFix.Tables(1).Columns.Add(New DataColumn("Product", GetType(Integer)))
            importDataToFix.Tables(1).Columns.Add(New DataColumn("PalletType", GetType(Integer)))
            importDataToFix.Tables(1).Columns.Add(New DataColumn("VarietyId", GetType(Integer)))
            importDataToFix.Tables(1).Columns.Add(New DataColumn("GradeId", GetType(Integer)))
            importDataToFix.Tables(1).Columns.Add(New DataColumn("ProductSizeId", GetType(Integer)))
            importDataToFix.Tables(1).Columns.Add(New DataColumn("HandlingUnitId", GetType(Integer)))

            Dim file As New FileInfo(_fileName)
            msg = String.Empty
            'check that the receipt has not been imported previously
            Dim inwardsReceiptfilters As New InwardsReceipt.FilterArguments

            For Each r As DataRow In headertable.Rows
                Dim supplierModule As New SupplierModule(_sysArgs, _dbTrans)
                ' The filter object is reused across rows and each row overwrites the code. The
                ' DeletedDate filter keeps only modules that are not yet deleted.
                supplierModuleFilters.SupplierModuleCode("=") = CType(r(SupplierModuleFieldName), String)
                supplierModuleFilters.DeletedDate(">") = Now()
                ' Fallback order: an active supplier module with this vendor code gives both ids.
                ' Otherwise a supplier with the same code gives the supplier id and SupplierModule
                ' 0, and failing that both are 0. ReceiptSupplierId keeps its previous value when
                ' neither is found, and the duplicate check below uses it.
                If supplierModule.OpenRecordByFilterArguments(supplierModuleFilters).Result <> IMethodResult.MethodResultStatus.Success Then
                    r("SupplierModule") = 0
                    Dim SupplierTable As New Supplier(_sysArgs, _dbTrans)
                    If (SupplierTable.OpenRecordBySupplierCode(CType(r(SupplierModuleFieldName), String))).Result = IMethodResult.MethodResultStatus.Success Then
                        ReceiptSupplierId = CType(SupplierTable.ID, Integer)
                        r("Supplier") = CType(SupplierTable.ID, Integer)
                    Else
                        r("Supplier") = 0
                    End If
                    SupplierTable = Nothing
                Else
                    ReceiptSupplierId = supplierModule.SupplierId
                    r("Supplier") = supplierModule.SupplierId
                    r("SupplierModule") = CType(supplierModule.ID, Integer)
                End If
                supplierModule = Nothing

                inwardsReceiptfilters.SupplierId("=") = ReceiptSupplierId
                inwardsReceiptfilters.ImportedFromFile("=") = True
                inwardsReceiptfilters.ExternalLoadRef("=") = r(InwardsReceiptDocRefFieldName)
                inwardsReceiptfilters.ImportFileName("=") = file.Name

                ' A match only adds a warning line; the header is still mapped so the user can see
                ' it.
                If _inwardsReceipt.OpenRecordByFilterArguments(inwardsReceiptfilters).Result = IMethodResult.MethodResultStatus.Success Then
                    msg = msg & String.Format("File: {0} has already been imported for Supplier: {1}{2}", file.Name, r(SupplierModuleFieldName), vbNewLine)
                End If

                Dim transportCompany As New TransportCompany(_sysArgs, _dbTrans)

                If transportCompany.OpenRecordByTransportCompanyCode(CType(r(TransportCompanyCodeFieldName), String)).Result = IMethodResult.MethodResultStatus.Success Then
                    r("TransportCompany") = CType(transportCompany.ID, Integer)
                Else
                    r("TransportCompany") = 0
                End If
                transportCompany = Nothing

                ' Truck and driver start blank for the user to fill in; ProcessSollaRexFile reads
                ' them back.
                r("Truck") = ""
                r("Driver") = ""

                importDataToFix.Tables(0).ImportRow(r)
                ' POHeader_Id links this header to its product rows in table 1.
                LoadSollaRexStock(CType(r("POHeader_Id"), Integer), importDataToFix)
            Next

            Return New MethodResult(IMethodResult.MethodResultStatus.Success, msg)
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.Exception, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Creates one receipt, with its pallets and packs, for each header row of the corrected
    ''' mapping DataSet, each header in its own transaction on a reused connection. A header is
    ''' skipped when a receipt already exists for the same supplier, vendor reference and file name.
    ''' The first failure rolls back only the current header and returns, so headers committed
    ''' earlier stay in the database.
    ''' </summary>
    Private Function ProcessSollaRexFile(ByRef importData As DataSet) As IMethodResult

        Dim headerTable As DataTable = importData.Tables(0)

        Dim SupplierModuleFieldName As String = headerTable.Columns(CInt(SollaRexXMLSupplierFields.vendor_code)).ColumnName
        Dim DestinationPortFieldName As String = headerTable.Columns(CInt(SollaRexXMLSupplierFields.DestinationCompanyCode)).ColumnName

        Dim DriverFieldName As String = headerTable.Columns(CInt(SollaRexXMLSupplierFields.freight_reference)).ColumnName
        Dim InwardsReceiptDocRefFieldName As String = headerTable.Columns(CInt(SollaRexXMLSupplierFields.vendor_reference)).ColumnName
        Dim emptyReceiptDate As String = Torvovia.Interfaces.Constants.EmptyDateValue

        Dim receipt As InwardsReceipt
        Using conn As Common.DbConnection = CType(_sysArgs, SystemArguments).Db.CreateConnection
            For Each r As DataRow In headerTable.Rows
                ' The cache is started per header. It is committed after that header's transaction
                ' commits, or dropped on failure.
                _sysArgs.ObjectEvents.CacheStart()
                Try
                    ' The connection is closed in Finally after each header, so it is reopened
                    ' here for the next one.
                    conn.Open()
                    _dbTrans = conn.BeginTransaction

                    Dim supplierModule As New SupplierModule(_sysArgs, _dbTrans)
                    ' The supplier module and supplier ids come from the mapping DataSet.
                    ' _supplierModuleCode is later used by GetSollaRexPlantingId.
                    If (supplierModule.OpenRecord(r("SupplierModule"))).Result = IMethodResult.MethodResultStatus.Success Then
                        _supplierModuleCode = supplierModule.SupplierModuleCode
                    End If
                    supplierModule = Nothing

                    Dim SupplierTable As New Supplier(_sysArgs, _dbTrans)
                    ' When the mapped supplier id does not open, ReceiptSupplierId keeps its
                    ' previous value, which then drives the duplicate check and the new receipt.
                    If (SupplierTable.OpenRecord(r("Supplier"))).Result = IMethodResult.MethodResultStatus.Success Then
                        ReceiptSupplierId = CType(SupplierTable.ID, Integer)
                    End If
                    SupplierTable = Nothing
                    '** Set up my objects
                    Dim InwardsReceiptTable As New InwardsReceipt(_sysArgs, _dbTrans)

                    Dim file As New FileInfo(_fileName)
                    'check that the receipt does not already exist.
                    Dim filters As New InwardsReceipt.FilterArguments
                    filters.SupplierId("=") = ReceiptSupplierId
                    filters.ExternalLoadRef("=") = r(InwardsReceiptDocRefFieldName)
                    filters.ImportedFromFile("=") = True
                    filters.ImportFileName("=") = file.Name
                    If InwardsReceiptTable.OpenRecordByFilterArguments(filters).Result = IMethodResult.MethodResultStatus.Success Then
                        Continue For
                    End If
                    ' Blank truck and driver values from the mapping are stored as empty strings.
                    Dim truck As Object = If(String.IsNullOrEmpty(CType(r("Truck"), String)), "", r("Truck"))
                    Dim driver As Object = If(String.IsNullOrEmpty(CType(r("Driver"), String)), "", r("Driver"))
                    receipt = New InwardsReceipt(_sysArgs, _dbTrans)
                    ' Argument order matters here. The freight reference becomes the external load
                    ' number and the vendor reference the external load reference. The ETA is the
                    ' current time, and the destination port is left empty.
                    CreateInwardsReceipt(CType(r(DriverFieldName), String), _
                                         CType(r(InwardsReceiptDocRefFieldName), String), _
                                         Now(), _
                                         "", _
                                         CType(r("TransportCompany"), Integer), _
                                         CType(truck, String), _
                                         CType(driver, String), _
                                         receipt)

                    CreateSollaRexStock(CType(r("POHeader_Id"), Integer), _
                                        importData,
                                        receipt)

                    _dbTrans.Commit()
                    _sysArgs.ObjectEvents.CacheObjectTypeCommit()
                Catch ex As Exception
                    _dbTrans.Rollback()
                    _sysArgs.ObjectEvents.CacheDrop()
                    Return New MethodResult(IMethodResult.MethodResultStatus.Exception, ex.Message)
                Finally
                    conn.Close()
                End Try
            Next r
        End Using

        Return New MethodResult(IMethodResult.MethodResultStatus.Success)

    End Function

    ''' <summary>
    ''' Dispatches on the constructor's format id. Only format 2 does any work, so any other id
    ''' returns Success without importing.
    ''' </summary>
    Private Function ProcessXMLImport(Optional ByRef importDataToFix As DataSet = Nothing) As IMethodResult
        Dim result As New MethodResult(IMethodResult.MethodResultStatus.Success)
        Try
            Select Case _importFileFormatId
                Case = 2 'sollarex
                    result = ProcessSollaRexFile(importDataToFix)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Throw New Exception(result.ErrorMessage)
                    End If
            End Select
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.Exception, ex.Message)
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Runs the load pass inside a transaction so the business objects opened during mapping share
    ''' _dbTrans. On failure the transaction is rolled back and the error is returned as an
    ''' Exception result.
    ''' </summary>
    Private Function LoadXMLImport(Optional ByRef fileData As DataSet = Nothing) As IMethodResult
        Dim result As New MethodResult(IMethodResult.MethodResultStatus.Success)

        _sysArgs.ObjectEvents.CacheStart()
        Using conn As Common.DbConnection = CType(_sysArgs, SystemArguments).Db.CreateConnection
            conn.Open()
            _dbTrans = conn.BeginTransaction()
            Try
                ' _inwardsReceipt is set here because LoadSollaRexFile uses it for the duplicate
                ' check.
                _inwardsReceipt = New InwardsReceipt(_sysArgs, _dbTrans)
                Select Case _importFileFormatId
                    Case = 2 'sollarex
                        result = LoadSollaRexFile(fileData)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            Throw New Exception(result.ErrorMessage)
                        End If
                End Select
                _dbTrans.Commit()
            Catch ex As Exception
                _dbTrans.Rollback()
                result = New MethodResult(IMethodResult.MethodResultStatus.Exception, ex.Message)

            Finally
                conn.Close()
            End Try
        End Using
        Return result
    End Function

    ''' <summary>
    ''' Copies each product row of one header into the mapping product table and fills its id
    ''' columns. Variety, handling unit and grade are matched by exact description, and the product
    ''' size by code within the variety's produce. The product must then match all of these, and the
    ''' brand when one is set. Reference lists are loaded once per header, so each row needs only
    ''' the product query.
    ''' </summary>
    Private Function LoadSollaRexStock(ByVal supplierTableId As Integer, ByRef dataToFix As DataSet) As IMethodResult


        Dim result As IMethodResult
        Dim filters As New Product.FilterArguments
        Dim p As New Product(_sysArgs, _dbTrans)

        Dim variety As New Variety(_sysArgs, _dbTrans)
        Dim handlingUnit As New HandlingUnit(_sysArgs, _dbTrans)
        Dim grade As New Grade(_sysArgs, _dbTrans)
        Dim productSize As New ProductSize(_sysArgs, _dbTrans)
        Dim productDataToFix As DataTable

        Dim varieties As List(Of Variety) = variety.ListAsVarietys()
        Dim handlingUnits As List(Of HandlingUnit) = handlingUnit.ListAsHandlingUnits()
        Dim grades As List(Of Grade) = grade.ListAsGrades()
        Dim prodSizes As List(Of ProductSize) = productSize.ListAsProductSizes()
        ' Selects this header's product rows by POHeader_Id. A header without product rows makes
        ' CopyToDataTable throw, which fails the load.
        Dim receiptProducts As DataTable = _fileDataSet.Tables(1).AsEnumerable().Where(Function(r As DataRow) r("POHeader_Id") = supplierTableId).CopyToDataTable()

        Dim palletNumberFieldName As String = receiptProducts.Columns(SollaRexXMLProductFields.pallet.EnumDescription).ColumnName
        Dim ProdFieldName As String = receiptProducts.Columns(SollaRexXMLProductFields.item.EnumDescription()).ColumnName
        Dim UnitFieldName As String = receiptProducts.Columns(SollaRexXMLProductFields.unit.EnumDescription()).ColumnName
        Dim GradeFieldName As String = receiptProducts.Columns(SollaRexXMLProductFields.grade.EnumDescription()).ColumnName
        Dim SizeFieldName As String = receiptProducts.Columns(SollaRexXMLProductFields.size.EnumDescription()).ColumnName

        Dim qtyFieldName As String = receiptProducts.Columns(SollaRexXMLProductFields.quantity.EnumDescription()).ColumnName

        For Each r In receiptProducts.Rows
            ' The new row belongs to the mapping table, whose columns include the Product,
            ' PalletType and id columns added by LoadSollaRexFile.
            Dim newRow As DataRow = dataToFix.Tables(1).NewRow
            newRow(palletNumberFieldName) = r(palletNumberFieldName)
            newRow(ProdFieldName) = r(ProdFieldName)
            newRow(UnitFieldName) = r(UnitFieldName)
            newRow(GradeFieldName) = r(GradeFieldName)
            newRow(SizeFieldName) = r(SizeFieldName)
            newRow(qtyFieldName) = r(qtyFieldName)
            newRow("POHeader_Id") = r("POHeader_Id")

            ' Descriptions must match exactly. When several objects share a description, the first
            ' one wins. Handling units and grades keep theirs in DescriptionField.
            filters.VarietyId("=") = GetBusinessObjectIdByDesc(varieties, "VarietyDescription", r(ProdFieldName), -1)
            ' Each id is written both into the product filter and into the mapping row, so the
            ' user sees the value that was searched for. Unmatched descriptions give -1.
            newRow("VarietyId") = filters.VarietyId("=")
            filters.HandlingUnitId("=") = GetBusinessObjectIdByDesc(handlingUnits, "DescriptionField", r(UnitFieldName), -1)
            newRow("HandlingUnitId") = filters.HandlingUnitId("=")
            filters.GradeId("=") = GetBusinessObjectIdByDesc(grades, "DescriptionField", r(GradeFieldName), -1)
            newRow("GradeId") = filters.GradeId("=")

            ' The size lookup depends on the variety id set just above.
            filters.ProductSizeId("=") = GetProductSizeId(r(SizeFieldName), filters.VarietyId("="))
            newRow("ProductSizeId") = filters.ProductSizeId("=")
            ' filters is shared across rows; the brand is set only when configured and is the same
            ' for every row.
            If ReceiptProductBrandId > 0 Then
                filters.BrandId("=") = ReceiptProductBrandId
            End If

            productDataToFix = p.ListAsDataTable(filters)

            ' No match, or a first result with a negative ProductId, aborts the whole load with a
            ' message naming the row's descriptions.
            If productDataToFix.Rows.Count = 0 OrElse CType(productDataToFix.Rows(0)("ProductId"), Integer) < 0 Then

                'mark as mapping error 
                Dim s As String = String.Format("No matching product record found for Variety: {0}, Handling Unit: {1}, Grade: {2}, Size: {3}", r(ProdFieldName), r(UnitFieldName), r(GradeFieldName), r(SizeFieldName))
                If ReceiptProductBrandId > 0 Then
                    Dim brand As New DapperObjects.BusinessObjects.Brand(_sysArgs)
                    brand.OpenRecord(ReceiptProductBrandId)
                    s &= String.Format(", Brand: {0}", brand.Model.BrandCode)
                    brand = Nothing
                End If
                Throw New Exception(s)


            ElseIf productDataToFix.Rows.Count >= 2 Then
                newRow("Product") = 0
                newRow("PalletType") = 0
            Else

                result = p.OpenRecord(CType(productDataToFix.Rows(0)("ProductId"), Integer))
                If result.Result <> IMethodResult.MethodResultStatus.Success Then
                    Throw New Exception(result.ErrorMessage)
                End If

                newRow("Product") = CType(p.ID, Integer)

                ' Exactly one product-to-pallet-type link fills PalletType. No link aborts the
                ' load, and several leave 0 for the user to choose.
                If p.ProductToPalletTypes.Count = 0 Then
                    Throw New Exception(String.Format("Pallet Type not found for product: {0}", p.ProductCode))
                ElseIf p.ProductToPalletTypes.Count > 1 Then

                    newRow("PalletType") = 0
                ElseIf p.ProductToPalletTypes.Count = 1 Then


                    newRow("PalletType") = CType(p.ProductToPalletTypes.First.PalletType.ID, Integer)
                Else
                    newRow("PalletType") = 0
                End If

            End If

            dataToFix.Tables(1).Rows.Add(newRow)

        Next

        Return New MethodResult(IMethodResult.MethodResultStatus.Success)

    End Function

    ''' <summary>
    ''' Creates the pallets and packs for one header's product rows. All pallets are created first,
    ''' one per product row, keyed by pallet number with their pallet type id. Each row is then
    ''' assigned an unused pallet of its mapped type and given packs. Outside minimised-transaction
    ''' mode, every pallet used is finally receipted to the receipt's destination facility in one
    ''' call.
    ''' </summary>
    Private Function CreateSollaRexStock(ByVal supplierTableId As Integer, _
                                            ByVal importData As DataSet, _
                                            ByVal inwardsreceipt As InwardsReceipt) As IMethodResult
        Dim result As IMethodResult
        Dim product As New Product(_sysArgs, _dbTrans)
        Dim palletType As New PalletType(_sysArgs, _dbTrans)
        Dim newPallets As New Dictionary(Of String, Integer)
        Dim firstPalletNo As String = ""
        Dim palletNumbers As New List(Of String)

        Dim receiptProducts As DataTable = importData.Tables(1).AsEnumerable().Where(Function(r As DataRow) r("POHeader_Id") = supplierTableId).CopyToDataTable()
        Dim quantityFieldName As String = receiptProducts.Columns(SollaRexXMLProductFields.quantity.EnumDescription()).ColumnName
        ' Creating the pallets up front gives one pallet per row for each pallet type; for
        ' example, two rows of type 7 and one of type 9 give three pallets.
        newPallets = CreateNewPalletsByPalletType(receiptProducts, inwardsreceipt)

        For i As Integer = 0 To receiptProducts.Rows.Count - 1
            ' Ids come from the mapping columns. If the mapped Product or PalletType id does not
            ' open, the header is aborted.
            result = product.OpenRecord(receiptProducts(i)("Product"))
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New Exception("Unable to open record where Product is not specified")
            End If

            result = palletType.OpenRecord(receiptProducts(i)("palletType"))
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New Exception("Unable to open record where Pallet Type is not specified")
            End If

            Dim quantity As Integer = CType(receiptProducts(i)(quantityFieldName), Integer)

            ' Takes the first remaining pallet whose type matches. Removing it after use below
            ' ensures each pallet receives exactly one row.
            Dim palletNumber As String = (From item In newPallets
                                                Where item.Value = palletType.ID
                                              Select item.Key).First

            result = CreatePalletPacks(product, palletType, quantity, palletNumber, inwardsreceipt, receiptProducts(i).NzStr("Alternate Pallet Number"))
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New Exception(result.ErrorMessage)
            End If

            newPallets.Remove(palletNumber)
            palletNumbers.Add(palletNumber)
        Next

        Dim appReg As AppRegistryWraper = Registry.AppReg(_sysArgs, _dbTrans)

        ' In minimised mode CreatePalletPacks handles each pallet through
        ' InwardsReceiptHelper.ProcessReceipt instead, so this bulk step runs only otherwise.
        If appReg.MinimiseReceiptTransactions = False Then
            Dim pt As New InwardsReceipt(_sysArgs, _dbTrans)
            If pt.ReceiptPalletToFacility(palletNumbers, _
                                          inwardsreceipt.DestinationFacilityId, _
                                          CType(inwardsreceipt.ID, Integer), _
                                          firstPalletNo, , _dbTrans) = False Then
                Throw New ApplicationException("Unable to receipt pallet to facility: " & firstPalletNo)

            End If
        End If

        Return New MethodResult(IMethodResult.MethodResultStatus.Success)

    End Function

    ''' <summary>
    ''' Counts the product rows per mapped pallet type and asks the Pallet object to create that
    ''' many in-store pallets for the receipt at ReceiptFacilityId. newPallets comes back filled
    ''' with pallet number to pallet type id. On failure, the text returned in firstPalletNumber
    ''' becomes the exception message.
    ''' </summary>
    Private Function CreateNewPalletsByPalletType(ByVal productData As DataTable, ByVal inwardsreceipt As InwardsReceipt) As Dictionary(Of String, Integer)
        Dim pallets As New Pallet(_sysArgs, _dbTrans)
        Dim packs As New Pack(_sysArgs, _dbTrans)

        Dim growerCodes As New List(Of String)
        Dim firstPalletNumber As String = ""
        Dim palletTypes As New Dictionary(Of Integer, Integer)
        Dim newPallets As New Dictionary(Of String, Integer)

        For Each palletType As IGrouping(Of Object, DataRow) In productData.AsEnumerable.GroupBy(Function(row) row("PalletType"))

            ' The count is the number of rows whose PalletType equals this key, which is the
            ' group's size.
            palletTypes.Add(CType(palletType.Key, Integer), _
                            (From pt In productData
                             Where pt("PalletType") = palletType.Key
                             Select pt).CopyToDataTable.Rows.Count)

        Next

        If pallets.CreateNewPalletsByPalletType(palletTypes, _
                                   firstPalletNumber, _
                                   newPallets, _
                                   PalletStatus.PalletStatusIndex.Instore, _
                                   CType(inwardsreceipt.ID, Integer), _
                                   _dbTrans, _
                                   ReceiptFacilityId) = False Then

            Throw New ApplicationException(firstPalletNumber)


        End If

        Return newPallets
    End Function

    ''' <summary>
    ''' Fills and saves the given receipt for an XML header. The next receipt number is taken from
    ''' the application registry, and the stored counter is advanced by one before the save.
    ''' </summary>
    Private Sub CreateInwardsReceipt(ByVal externalLoadNumber As String, _
                                    ByVal externalRef As String, _
                                    ByVal eta As Date, _
                                    ByVal destinationPort As String, _
                                    ByVal transportCompanyId As Integer, _
                                     ByVal truck As String, _
                                    ByVal driver As String, ByRef inwardsReceipt As InwardsReceipt)
        Dim result As IMethodResult
        Dim file As New FileInfo(_fileName)
        Dim appReg As AppRegistryWraper = Registry.AppReg(_sysArgs, _dbTrans)
        Dim inwardsReceiptNumber As Integer = appReg.NextReceiptNumber
        appReg.NextReceiptNumber = inwardsReceiptNumber + 1

        With inwardsReceipt
            .AddNew()
            .SupplierId = ReceiptSupplierId
            .DestinationFacilityId = ReceiptFacilityId
            .SourceFacilityId = -1
            .InwardsReceiptTypeId = InwardsReceiptType.InwardsReceiptTypeIndex.FromSupplier
            .InwardsReceiptNumber = inwardsReceiptNumber
            .ReceiptedDate = Now()
            .ExternalLoadNumber = externalLoadNumber
            .ExternalLoadRef = externalRef
            .ImportedFromFile = True
            .ImportFileName = file.Name
            .DestinationPort = destinationPort
            ' An ETA the record rejects falls back to the empty date value.
            Try
                .Eta = eta
            Catch ex As Exception
                .Eta = Torvovia.Interfaces.Constants.EmptyDateValue
            End Try
            .TransportCompanyId = transportCompanyId
            .Truck = truck
            .Driver = driver
            result = .SaveRecord()
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New ApplicationException("Unable to save inwards receipt record: " & result.ErrorMessage)
            End If
        End With

    End Sub

    ''' <summary>
    ''' Creates the single receipt for an Excel import from the first remaining data row: shipment
    ''' name, container number, destination port and planned shipping date. An earlier receipt
    ''' imported from a file with the same name, for any supplier, stops the import.
    ''' </summary>
    Private Sub CreateInwardsReceipt()
        Dim result As IMethodResult
        Dim file As New FileInfo(_fileName)
        'check that the receipt does not already exist.
        Dim filters As New InwardsReceipt.FilterArguments

        filters.ImportedFromFile("=") = True
        filters.ImportFileName("=") = file.Name

        If _inwardsReceipt.OpenRecordByFilterArguments(filters).Result = IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException("An inwards receipt already exists for this file")
        End If

        Dim loadNumberField As String = _fileData.Columns(DataFields.ShipmentName).ColumnName
        Dim refField As String = _fileData.Columns(DataFields.ContainerNo).ColumnName
        Dim etaField As String = _fileData.Columns(DataFields.PlanShipEn).ColumnName
        Dim destPortField As String = _fileData.Columns(DataFields.DestinationPort).ColumnName
        Dim inwardsReceiptNumber As Integer
        Dim appReg As AppRegistryWraper = Registry.AppReg(_sysArgs)
        inwardsReceiptNumber = appReg.NextReceiptNumber
        appReg.NextReceiptNumber = inwardsReceiptNumber + 1

        With _inwardsReceipt
            .AddNew()
            .SupplierId = ReceiptSupplierId
            .DestinationFacilityId = ReceiptFacilityId
            .SourceFacilityId = -1
            .InwardsReceiptTypeId = InwardsReceiptType.InwardsReceiptTypeIndex.FromSupplier
            .InwardsReceiptNumber = inwardsReceiptNumber
            .ReceiptedDate = Now()
            .ExternalLoadNumber = _fileData.Rows(0).NzStr(loadNumberField)
            .ExternalLoadRef = _fileData.Rows(0).NzStr(refField)
            .ImportedFromFile = True
            .ImportFileName = file.Name
            .DestinationPort = _fileData.Rows(0).NzStr(destPortField)
            ' A value that does not convert to a date falls back to the empty date value.
            Try
                .Eta = CType(_fileData.Rows(0)(etaField), Date)
            Catch ex As Exception
                .Eta = Torvovia.Interfaces.Constants.EmptyDateValue
            End Try
            result = .SaveRecord()
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New ApplicationException("Unable to save inwards receipt record: " & result.ErrorMessage)
            End If
        End With

    End Sub

    ''' <summary>
    ''' Fills one pre-created XML pallet. It sets the alternate pallet number, works out the weight
    ''' per pack and finds the grower planting. In minimised-transaction mode it then hands
    ''' everything to InwardsReceiptHelper.ProcessReceipt; otherwise it creates the packs and moves
    ''' them onto the pallet through a receipt transaction. Failures are returned as an Exception
    ''' result rather than thrown, and CreateSollaRexStock turns them into an exception.
    ''' </summary>
    Private Function CreatePalletPacks(ByVal product As Product, _
                                       ByVal pallettype As PalletType, _
                                       ByVal quantity As Integer, _
                                       ByVal palletNumber As String, _
                                       ByVal inwardsreceipt As InwardsReceipt, _
                                        Optional ByVal alternatePalletNumber As String = "") As IMethodResult

        Try
            Dim result As IMethodResult
            Dim auditGroup As String = String.Empty
            Dim pallet As New Pallet(_sysArgs, _dbTrans)
            Dim packs As New Pack(_sysArgs, _dbTrans)
            Dim palletqty As Integer = quantity
            Dim createdPackIds As New List(Of String)
            Dim createdPalletIds As New List(Of String)

            Dim palletWeight As Decimal

            result = pallet.OpenRecordByPalletNumber(palletNumber)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New ApplicationException("Unable to open pallet record: " & result.ErrorMessage)
            End If
            ' Outside minimised mode, the pallet has no facility until ReceiptPalletToFacility in
            ' CreateSollaRexStock assigns the destination.
            If Registry.AppReg(_sysArgs).MinimiseReceiptTransactions = False Then
                pallet.FacilityId = -1
            End If

            pallet.AlternatePalletNumber = alternatePalletNumber
            result = pallet.SaveRecord()
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New ApplicationException("Unable to update pallet record: " & result.ErrorMessage)
            End If

            ' When the produce needs inward weights, the per-pack weight is the product line's
            ' gross pallet weight less the pallet tare and all unit tares, divided by units per
            ' pallet. For example, gross 1000, pallet tare 25 and 50 units of tare 1.5 give 1000 -
            ' 25 - 75 = 900, so 18 per pack. A gross weight below the total tare is rejected.
            If product.Produce.RequiresInwardsWeights Then
                Dim productLine = product.ProductToPalletTypes.FirstOrDefault(Function(x) x.PalletType.PalletTypeCode = pallet.PalletType.PalletTypeCode)

                If productLine.GrossWeight < pallet.PalletType.TareWeight + (productLine.UnitsPerPallet * product.HandlingUnit.TareWeight) Then
                    Throw New Exception(String.Format("The entered pallet weight: {0} for product {1} can not be smaller than the total tare weight: {2}. ", productLine.GrossWeight, product.ProductCode, pallet.PalletType.TareWeight + (productLine.UnitsPerPallet * product.HandlingUnit.TareWeight)))
                End If
                palletWeight = productLine.GrossWeight - pallet.PalletType.TareWeight - (productLine.UnitsPerPallet * product.HandlingUnit.TareWeight)
                palletWeight = palletWeight / productLine.UnitsPerPallet
            Else
                palletWeight = product.Weight
            End If

            ' Uses the supplier module code of the current header, set by ProcessSollaRexFile.
            Dim plantingId As Integer = GetSollaRexPlantingId(_supplierModuleCode, product, inwardsreceipt)

            createdPackIds = New List(Of String)

            If Registry.AppReg(_sysArgs, _dbTrans).MinimiseReceiptTransactions = True Then
                Dim junk As New Dictionary(Of String, IEnumerable(Of Integer))
                Dim rh As New InwardsReceiptHelper(_sysArgs)
                ' The pallet is passed by its lookup number as a one-item list, along with the
                ' quantity, the planting, a new batch and the per-pack weight.
                result = rh.ProcessReceipt(CType(inwardsreceipt.ID, Integer),
                                       (From p As String In {pallet.LookupField}).ToList, palletqty, plantingId, GetBCBatchId(plantingId, inwardsreceipt),
                                product.ID, Now(), palletWeight, -1, -1,
                                _dbTrans, junk, pallettype.EmptyContainerTypeId, product.HandlingUnit.EmptyContainerTypeId)

                If result.Result <> IMethodResult.MethodResultStatus.Success Then
                    Throw New ApplicationException(result.ErrorMessage)
                End If
            Else

                ' Outside minimised mode the packs are created first. They are then moved onto the
                ' existing pallet under a Receipt transaction header using bulk methods, and the
                ' queued transaction objects are processed within _dbTrans.
                packs.CreateReceiptedPacks(plantingId, GetBCBatchId(plantingId, inwardsreceipt), product.ID, Now(), _
                                                        inwardsreceipt.DestinationFacilityId, auditGroup, _
                                                        createdPackIds, palletqty, palletWeight, _
                                                        -1, inwardsreceipt.ReceiptedDate, -1, _
                                                       PackStatus.PackStatusIndex.Instore, _dbTrans)

                createdPalletIds.AddRange(createdPackIds)

                ' move new packs to the pallet that has already been created
                Dim InwardsReceiptTransHeader As TransHeader
                Dim transManager As New TransactionManager(_sysArgs, _dbTrans)
                transManager.UseBulkMethods = True
                InwardsReceiptTransHeader = transManager.CreateTransHeader(DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.Receipt)
                If pallet.MovePacksToPallet(pallet.LookupField, createdPalletIds, _
                                            auditGroup, _dbTrans, _
                                            InwardsReceiptTransHeader, _
                                            False, False, _
                                            DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.MovedPallet, False, True) = False Then

                    Throw New ApplicationException(auditGroup)
                End If
                Dim tp As New TransactionManagerProcessObjects(_sysArgs, _dbTrans, InwardsReceiptTransHeader)
                transManager.Process(tp)
            End If
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)


        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.Exception, ex.Message)

        End Try
    End Function

    ''' <summary>
    ''' Creates one Excel pallet from all rows that share a pallet number, using only the first row
    ''' for the pallet type and number. It then saves the pallet's numbering and adds its packs
    ''' through CreatePacks.
    ''' </summary>
    Private Function CreatePallet(ByVal palletRows As List(Of DataRow)) As Pallet
        Dim errorMessage As String = String.Empty
        Dim palletId As Integer
        Dim palletType As New PalletType(_sysArgs, _dbTrans)
        Dim pallet As New Pallet(_sysArgs, _dbTrans)
        Dim result As IMethodResult

        Dim lineNumberFieldName = _fileData.Columns(DataFields.PalletNumber).ColumnName
        Dim palletTypeFieldName = _fileData.Columns(DataFields.PackType).ColumnName
        'use the first row to create the pallet
        Dim palletTypeCode As String = palletRows(0).NzStr(palletTypeFieldName).Substring(0, 1)

        result = palletType.OpenRecordByPalletTypeCode(palletTypeCode)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(String.Format("Unable to open Pallet Type record with code {0}: {1}", palletTypeCode, result.ErrorMessage))
        End If

        ' row(DataFields.PalletNumber) indexes the column by its position, 15.
        Dim importPalletNumber As Object = (From row In palletRows Select row(DataFields.PalletNumber)).FirstOrDefault

        If pallet.CreateNewPallet(palletType.ID, errorMessage, palletId, _
                                  PalletStatus.PalletStatusIndex.Instore, _
                                  CType(_inwardsReceipt.ID, Integer), _
                                  _dbTrans, ReceiptFacilityId, , _
                                  CType(importPalletNumber, String)) = False Then
            Throw New ApplicationException(errorMessage)
        End If

        result = pallet.OpenRecord(palletId)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException("Unable to open pallet record: " & result.ErrorMessage)
        End If

        ' The sheet's pallet number is left-padded with zeros to nine characters, so 12345 becomes
        ' 000012345; a longer value keeps its last nine characters.
        pallet.LookupField = Right("000000000" & palletRows(0).NzStr(lineNumberFieldName), 9)
        pallet.FullPalletNumber = pallet.CalculatePalletNumber(pallet.LookupField, _dbTrans)
        ' The pallet has no facility until CreatePacks receipts it to the destination facility.
        pallet.FacilityId = -1

        result = pallet.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException("Unable to update pallet number: " & result.ErrorMessage)
        End If
        CreatePacks(pallet, palletRows)
        Return pallet
    End Function

    ''' <summary>
    ''' For each product on the pallet, creates in-store packs per grower planting, moves them onto
    ''' the pallet under a Receipt transaction, and receipts the pallet to the destination facility.
    ''' Pack counts must be whole, so each grower's count is rounded and the difference is carried
    ''' into the last grower's count.
    ''' </summary>
    Private Sub CreatePacks(ByVal pallet As Pallet, ByVal palletRows As List(Of DataRow))
        Dim result As IMethodResult
        Dim auditGroup As String = String.Empty
        Dim packs As New Pack(_sysArgs, _dbTrans)
        Dim product As New Product(_sysArgs, _dbTrans)
        Dim createdPackIds As New List(Of String)

        Dim clientProductFieldName As String = _fileData.Columns(DataFields.ProductCode).ColumnName
        Dim growerFieldName As String = _fileData.Columns(DataFields.Grower).ColumnName
        Dim packQuantityFieldName As String = _fileData.Columns(DataFields.PackQuantity).ColumnName

        ' A missing product or product-to-pallet-type link throws, which rolls back the whole
        ' Excel import in ProcessImport.
        For Each productGroup As IGrouping(Of String, DataRow) In palletRows.GroupBy(Function(row) row.NzStr(clientProductFieldName))
            result = product.OpenRecordByProductCode(productGroup.Key)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New ApplicationException(String.Format("Unable to open product record for code {0}: {1}", productGroup.Key, result.ErrorMessage))
            End If

            Dim palletWeight As Decimal

            If product.Produce.RequiresInwardsWeights Then
                Dim productLine = product.ProductToPalletTypes.FirstOrDefault(Function(x) x.PalletType.PalletTypeCode = pallet.PalletType.PalletTypeCode)
                If productLine Is Nothing Then
                    Throw New ApplicationException(String.Format("Unable to find a Product to Pallet Type record for Product {0} and Pallet Type {1}", productGroup.Key, pallet.PalletType.PalletTypeCode))
                End If
                If productLine.GrossWeight < pallet.PalletType.TareWeight + (productLine.UnitsPerPallet * product.HandlingUnit.TareWeight) Then
                    Throw New Exception("The entered pallet weight " & productLine.GrossWeight & " can not be smaller than the total tare weight " & pallet.PalletType.TareWeight + (productLine.UnitsPerPallet * product.HandlingUnit.TareWeight) & ".")
                End If
                palletWeight = productLine.GrossWeight - pallet.PalletType.TareWeight - (productLine.UnitsPerPallet * product.HandlingUnit.TareWeight)
                palletWeight = palletWeight / productLine.UnitsPerPallet
            Else
                palletWeight = product.Weight
            End If


            ' Total of all rows for this product. Each non-final grower's share is subtracted
            ' below, leaving the last grower's share plus any carried fractions.
            Dim quantity As Decimal = productGroup.Sum(Function(row) row.NzDec(packQuantityFieldName))
            'the quantity must be split by the number of planting records and the split will most likely generate a decimal number. 
            'if the total is a whole number - we should be ok assigning the entire number of packs to the last planting. However, if
            'there is a part number - it needs to be split and assigned to the earlier plantings first with the last number being rounded up to satisfy the whole quantity value.
            'Get all of the batch ids. If there is more than 1 batch id / planting id then calculate a rounding.
            'The last batch id is assigned to the last part of the rounding.
            Dim batches = productGroup.GroupBy(Function(row) row.NzStr(growerFieldName)) _
                                      .OrderBy(Function(x) x.Sum(Function(y) CInt(y(packQuantityFieldName))))

            ' Growers are ordered by their summed CInt-rounded quantities, so the last and largest
            ' grower takes the remainder.
            Dim finalKey As String = batches.Last.Key

            Dim resultArray As List(Of String) = New List(Of String)
            Dim totalPartQuantity As Decimal = Nothing 'to hold the sum of the partial bits of the available pack quantitiess e.g. .5 + .25 = .75
            For Each batch In batches

                Dim batchQty As Decimal = 0

                If batch.Key <> finalKey Then


                    For Each row In batch
                        Dim qty As Object = row(packQuantityFieldName)
                        batchQty += qty

                        ' With a multiplier of 1000 this keeps the fraction in thousandths. A row
                        ' of 2.25 gives 250, below 500, so +250 is carried because Convert.ToInt32
                        ' creates 2 packs. A row of 3.75 gives 750, so -250 is carried because 4
                        ' packs are created.
                        Dim partialQty As Object = ((qty * ImportMultiplier) Mod ImportMultiplier)

                        If partialQty < ImportMultiplier / 2 Then
                            totalPartQuantity += partialQty
                        Else
                            totalPartQuantity -= (ImportMultiplier - partialQty)

                        End If

                    Next
                    quantity = quantity - batchQty
                    ' A grower share under half a pack creates no packs. Its quantity was still
                    ' subtracted and its fraction carried, so a share of 0.3 moves to the last
                    ' grower.
                    If Convert.ToDouble(batchQty) < 0.5 Then
                        Continue For
                    End If
                    ' GetPlantingId may create the grower's supplier module and planting, and
                    ' GetBatchId creates a new batch on each call.
                    Dim batchId As Integer = GetPlantingId(batch.Key, product)

                    resultArray = New List(Of String)
                    If packs.CreateReceiptedPacks(batchId, GetBatchId(batchId), product.ID, Now(), _
                                                            _inwardsReceipt.DestinationFacilityId, auditGroup, _
                                                            resultArray, Convert.ToInt32(batchQty), palletWeight, _
                                                            -1, _inwardsReceipt.ReceiptedDate, -1, _
                                                           PackStatus.PackStatusIndex.Instore, _dbTrans) = False Then
                        Throw New ApplicationException(String.Format("Unable to create pack records for product {0} and grower {1}: {2}", productGroup.Key, batch.Key, auditGroup))
                    End If
                    createdPackIds.AddRange(resultArray)
                End If
                'the previous batches have been completed
                'process that last batch and add any extra rounding
            Next

            Dim finalPlantingId = GetPlantingId(finalKey, product)
            resultArray = New List(Of String)
            ' The carried thousandths are scaled back before rounding; for example, +250 - 250
            ' adds nothing, while +300 adds 0.3.
            quantity += (totalPartQuantity / ImportMultiplier)
            ' Convert.ToInt32 rounds a Decimal to the nearest whole number, with halves going to
            ' the even number.
            If packs.CreateReceiptedPacks(finalPlantingId, GetBatchId(finalPlantingId), product.ID, Now(), _
                                                    _inwardsReceipt.DestinationFacilityId, auditGroup, _
                                                    resultArray, Convert.ToInt32(quantity), palletWeight, _
                                                    -1, _inwardsReceipt.ReceiptedDate, -1, _
                                                   PackStatus.PackStatusIndex.Instore, _dbTrans) = False Then
                Throw New ApplicationException(String.Format("Unable to create pack records for product {0} and grower {1}: {2}", productGroup.Key, finalKey, auditGroup))
            End If

            createdPackIds.AddRange(resultArray)

            ' move new packs to the pallet that has already been created
            Dim InwardsReceiptTransHeader As TransHeader
            Dim transManager As New TransactionManager(_sysArgs, _dbTrans)
            transManager.UseBulkMethods = True
            InwardsReceiptTransHeader = transManager.CreateTransHeader(DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.Receipt)
            ' Moves the created packs onto the pallet identified by its lookup number.
            If pallet.MovePacksToPallet(pallet.LookupField, createdPackIds, _
                                        auditGroup, _dbTrans, _
                                        InwardsReceiptTransHeader, _
                                        False, False, _
                                        DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.MovedPallet, False, True) = False Then

                Throw New ApplicationException(auditGroup)
            Else
                Dim tp As New TransactionManagerProcessObjects(_sysArgs, _dbTrans, InwardsReceiptTransHeader)
                transManager.Process(tp)
                Dim pt As New InwardsReceipt(_sysArgs, _dbTrans)
                ' The pallet is receipted after its packs are moved, once for each product group
                ' on it.
                If pt.ReceiptPalletToFacility((From p As String In {pallet.LookupField}).ToList, _
                                              _inwardsReceipt.DestinationFacilityId, CType(_inwardsReceipt.ID, Integer), auditGroup, , _dbTrans) = False Then
                    Throw New ApplicationException("Unable to receipt pallet to facility: " & auditGroup)

                End If
            End If

        Next

    End Sub

    ''' <summary>
    ''' When empty bins are in use, records one empty-container transaction per pallet type for the
    ''' receipt, with a quantity equal to the number of pallets of that type. For example, five
    ''' pallets of one type and three of another give two transactions, of 5 and 3.
    ''' </summary>
    Private Sub ProcessEmptyContainers(ByVal pallets As List(Of Pallet))
        If Registry.AppReg(_sysArgs).UseEmptyBins = True Then
            For Each palletGroup As IGrouping(Of Integer, Pallet) In pallets.GroupBy(Function(x) x.PalletTypeId)
                Const transType As Integer = 2

                Dim palletType As PalletType = palletGroup(0).PalletType
                Dim pallet As Pallet = palletGroup(0)
                ' The pallet type's empty container type is used when it is above 0; otherwise the
                ' first pallet's product handling unit supplies it.
                Dim emptyContainerTypeId As Integer = If(palletType.EmptyContainerTypeId > 0, palletType.EmptyContainerTypeId, pallet.Product.HandlingUnit.EmptyContainerTypeId)
                Dim emptyContainerTransaction As New EmptyContainerTransaction(_sysArgs, _dbTrans)
                emptyContainerTransaction.AddNew()
                emptyContainerTransaction.TransactionDate = _inwardsReceipt.ReceiptedDate
                emptyContainerTransaction.InwardsReceiptId = _inwardsReceipt.ID
                emptyContainerTransaction.EmptyContainerTransactionTypeId = transType
                emptyContainerTransaction.SupplierId = _inwardsReceipt.SupplierId
                emptyContainerTransaction.Quantity = palletGroup.Count
                emptyContainerTransaction.EmptyContainerTypeId = emptyContainerTypeId

                Dim result As IMethodResult = emptyContainerTransaction.SaveRecord()
                If result.Result <> IMethodResult.MethodResultStatus.Success Then
                    Throw New ApplicationException("Unable to create empty bin transaction: " & result.ErrorMessage)
                End If

            Next
        End If
    End Sub

    ''' <summary>
    ''' Finds or creates the supplier module for the grower code under ReceiptSupplierId, using the
    ''' code as its description and alias. It returns the module's first planting, or a new
    ''' open-ended one for the product's produce and variety when there is none. An existing
    ''' planting is reused whatever its variety.
    ''' </summary>
    Private Function GetPlantingId(ByVal growerCode As String, ByVal product As Product) As Integer
        Dim supplier As New SupplierModule(_sysArgs, _dbTrans)
        Dim planting As New Planting(_sysArgs, _dbTrans)
        Dim result As IMethodResult

        With supplier
            result = .OpenRecordBySupplierIdSupplierModuleCode(ReceiptSupplierId, growerCode)

            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                .AddNew()
                .SupplierId = ReceiptSupplierId
                .SupplierModuleCode = growerCode
                .SupplierModuleDescription = growerCode
                .SupplierModuleAlias = growerCode
                result = .SaveRecord()
                If result.Result <> IMethodResult.MethodResultStatus.Success Then
                    Throw New ApplicationException(String.Format("Unable to create supplier module record for grower {0}: {1}", growerCode, result.ErrorMessage))
                End If
            End If
        End With

        If supplier.Plantings.Count = 0 Then
            With planting
                .AddNew()
                .SupplierModuleId = supplier.ID
                .ProduceId = product.ProduceId
                .VarietyId = product.VarietyId
                .EndDate = Torvovia.Interfaces.Constants.EmptyDateValue
                .PlantedDate = Now()
                .GenerateCode()
                result = .SaveRecord()
                If result.Result <> IMethodResult.MethodResultStatus.Success Then
                    Throw New ApplicationException(String.Format("Unable to create planting record for grower {0}: {1}", growerCode, result.ErrorMessage))
                End If
            End With
        Else
            planting = supplier.Plantings(0)

        End If
        Return CType(planting.ID, Integer)
    End Function

    ''' <summary>
    ''' Creates a new batch on each call, for the planting on the Excel receipt's date and its
    ''' destination facility's packer, so each grower share in CreatePacks gets its own batch.
    ''' </summary>
    Private Function GetBatchId(ByVal plantingId As Object) As Integer
        Dim batchId As Integer
        Dim result As IMethodResult = Batch.CreateBatch(_sysArgs, CType(plantingId, Integer), _inwardsReceipt.ReceiptedDate, _inwardsReceipt.DestinationFacility.PackerId, batchId, _dbTrans)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(String.Format("Unable to create batch record : {0}", result.ErrorMessage))
        End If
        Return batchId
    End Function

    ''' <summary>
    ''' This is the same as GetBatchId, but the receipt date and packer are taken from the receipt passed in.
    ''' </summary>
    Private Function GetBCBatchId(ByVal plantingId As Integer, ByVal inwardsReceipt As InwardsReceipt) As Integer
        Dim batchId As Integer
        Dim result As IMethodResult = Batch.CreateBatch(_sysArgs, plantingId, inwardsReceipt.ReceiptedDate, inwardsReceipt.DestinationFacility.PackerId, batchId, _dbTrans)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(String.Format("Unable to create batch record : {0}", result.ErrorMessage))
        End If
        Return batchId
    End Function


    ''' <summary>
    ''' Entry point for the XML load pass. It reads the file into a DataSet, stores it as importer's
    ''' raw data, then runs importer.LoadXML, whose ByRef argument replaces ds with the mapping
    ''' DataSet. Errors are raised through this instance's ImportError event and returned as an
    ''' Exception result.
    ''' </summary>
    Public Function LoadImportXMLData(ByVal filename As String, ByVal importer As InwardsReceiptImporter) As IMethodResult
        Dim msg As IMethodResult

        'open file And load data into DataSet
        Dim ds As New DataSet

        Dim Stream As New FileStream(filename, FileMode.Open)
        Try
            ds.ReadXml(XmlReader.Create(Stream, New XmlReaderSettings With {.DtdProcessing = DtdProcessing.Prohibit, .XmlResolver = Nothing}))

            If ds Is Nothing OrElse ds.Tables.Count = 0 Then
                Throw New Exception("File Contains no data. Please check file and import agian.")
            End If

            For Each table As DataTable In ds.Tables
                If table.Rows.Count = 0 Then
                    Throw New Exception("File Contains no data rows. Please check file and import agian.")
                End If
            Next

            ' Code in the same class may set another instance's private field. ValidateXML and
            ' LoadSollaRexFile read this data during LoadXML.
            importer._fileDataSet = ds

            msg = importer.LoadXML(filename, ds)

            If msg.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New Exception(msg.ErrorMessage)
            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            RaiseEvent ImportError(New MethodResult(IMethodResult.MethodResultStatus.Failed, ex.Message))
            Return New MethodResult(IMethodResult.MethodResultStatus.Exception, ex.Message)
        Finally
            Stream.Close()
        End Try

    End Function

    ''' <summary>
    ''' Looks up the size code among the sizes of the variety's produce. It returns -1 when the
    ''' variety id is not positive or the size is not found, and 0 when the variety record does not
    ''' open.
    ''' </summary>
    Private Function GetProductSizeId(ByVal prodSizeCode As String, ByVal varietyId As Integer) As Integer
        Dim packSizeID As Integer
        Dim variety As New Variety(_sysArgs)
        If varietyId > 0 Then
            If variety.OpenRecord(varietyId).Result = IMethodResult.MethodResultStatus.Success Then
                Dim ps As New ProductSize(_sysArgs)
                If ps.OpenRecordByProduceIdProductSizeCode(variety.ProduceId, prodSizeCode).Result = IMethodResult.MethodResultStatus.Success Then

                    packSizeID = CType(ps.ID, Integer)
                Else
                    packSizeID = -1
                End If
            End If

        Else
            packSizeID = -1
        End If

        Return packSizeID
    End Function

    ''' <summary>
    ''' Finds or creates the supplier module for the code under ReceiptSupplierId. It then picks a
    ''' planting for the product's variety and produce that is current at the receipt date and not
    ''' deleted. A missing planting is created, with the receipt date as planted date, only when the
    ''' supplier receives by variety; otherwise the import fails with a message naming the variety.
    ''' </summary>
    Private Function GetSollaRexPlantingId(ByVal supplierModuleCode As String, ByVal product As Product, ByVal inwardsreceipt As InwardsReceipt) As Integer
        Dim supplier As New SupplierModule(_sysArgs, _dbTrans)
        Dim planting As New Planting(_sysArgs, _dbTrans)
        Dim result As IMethodResult

        With supplier
            result = .OpenRecordBySupplierIdSupplierModuleCode(ReceiptSupplierId, supplierModuleCode)

            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                .AddNew()
                .SupplierId = ReceiptSupplierId
                .SupplierModuleCode = supplierModuleCode
                .SupplierModuleDescription = supplierModuleCode
                .SupplierModuleAlias = supplierModuleCode
                result = .SaveRecord()
                If result.Result <> IMethodResult.MethodResultStatus.Success Then
                    Throw New ApplicationException(String.Format("Unable to create supplier module record for grower {0}: {1}", supplierModuleCode, result.ErrorMessage))
                End If
            End If
        End With

        ' With no plantings at all a new one is generated; when some exist, a matching one is
        ' searched for first.
        If supplier.Plantings.Count = 0 Then
            With planting
                If supplier.Supplier.IsReceiptByVariety = True Then
                    .AddNew()
                    .SupplierModuleId = supplier.ID
                    .ProduceId = product.ProduceId
                    .VarietyId = product.VarietyId
                    .EndDate = Torvovia.Interfaces.Constants.EmptyDateValue
                    .PlantedDate = inwardsreceipt.ReceiptedDate
                    .GenerateCode()
                    result = .SaveRecord()
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Throw New ApplicationException(String.Format("Unable to create planting record for grower {0}: {1}", supplierModuleCode, result.ErrorMessage))
                    End If
                Else
                    Throw New Exception(String.Format("Cannot receive product. There is no planting that matches this variety. Create the planting for variety: {0} and try again.", product.Variety.VarietyCode))
                End If
            End With
            Return CType(planting.ID, Integer)
        Else
            'there is at least one planting - check to see if any matching planting

            Dim filters As New Planting.FilterArguments
            filters.SupplierModuleId("=") = supplier.ID
            filters.VarietyId("=") = product.VarietyId
            filters.ProduceId("=") = product.ProduceId
            ' The planting's date window must enclose the receipt date.
            filters.PlantedDate("<=") = inwardsreceipt.ReceiptedDate
            filters.EndDate(">=") = inwardsreceipt.ReceiptedDate
            filters.DeletedDate(">") = Now()


            If planting.OpenRecordByFilterArguments(filters).Result = IMethodResult.MethodResultStatus.Success Then
                Return CType(planting.ID, Integer)
            Else
                If supplier.Supplier.IsReceiptByVariety = True Then

                    Return planting.CreateNewPlanting(product.VarietyId, product.ProduceId, supplier.ID, inwardsreceipt.ReceiptedDate)
                Else
                    Throw New Exception(String.Format("Cannot receive product. There is no planting that matches this variety. Create the planting for variety: {0} and try again.", product.Variety.VarietyCode))
                End If

            End If
        End If


    End Function
#End Region


End Class
