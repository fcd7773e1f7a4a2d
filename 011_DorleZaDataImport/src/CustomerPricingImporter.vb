' Imports customer contract prices from an Excel workbook into pricing records, one per customer,
' product and day. Init sets the file format. ImportFile then checks that the file exists,
' validates and loads the "Contracts" sheet into a shared DataTable, and runs ProcessImport,
' clearing the table afterwards whatever the outcome. ProcessImport opens one database
' transaction, holds it in a field, and calls CreateCustomerPricingPeriod before
' CreateCustomerProductPricing, because the second relies on the day-to-period map and the error
' list that the first builds. Problems are reported through ImportError: a missing region or
' product is skipped, while any exception rolls back the whole import.
Imports DorleZa.ApplicationLogic
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Data.Common
Imports System.IO
Imports DorleZa.BusinessObjects
Imports MethodResultStatus = Torvovia.Interfaces.IMethodResult.MethodResultStatus


''' <summary>
''' Init must be called before ImportFile; without it the format id stays 0 and ValidateFile rejects
''' every file as an invalid import type.
''' </summary>
Public Class CustomerPricingImporter

    Private Const PRECISION_FACTOR As Integer = 3
    Private Const SheetName As String = "Contracts"

    Public Enum ImportFileFormats
        Cmm = 1 ' value not given by any caller
    End Enum

    ''' <summary>
    ''' Zero-based column indexes into the loaded sheet, used as DataRow item positions.
    ''' </summary>
    Private Enum DataFields
        ProductCode = 0
        CaseCost = 15
        DeliveryPeriod = 37
        Region = 39
    End Enum

    Public Delegate Sub AsyncFileImportCaller(fileName As String)
    Public Delegate Sub AsyncXMLImportCaller(inwardsReceiptFileFormatId As Integer, fileName As String, ByRef importDataToFix As DataSet)

    Public Event ImportError(ByVal errorResult As IMethodResult)
    Public Event ProcessError(ByVal errorresult As IMethodResult)
    Public Event ImportDataToFix(ByVal importDataToFix As DataSet)

    Private _sysArgs As ISystemArguments
    Private _fileData As DataTable
    Private _fileDataSet As DataSet
    Private _fileName As String
    Private _dbTrans As DbTransaction
    Private _importFileFormatId As Integer

    Public Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments)
        Me._sysArgs = sysArgs
    End Sub

    ''' <summary>
    ''' 10 ^ 3 is computed as a Double (1000.0) and narrowed to the Integer 1000.
    ''' </summary>
    Public ReadOnly Property ImportMultiplier() As Integer
        Get
            Return 10 ^ PRECISION_FACTOR
        End Get
    End Property

    ''' <summary>
    ''' On success nothing is raised. Every failure path raises ImportError, and the loaded table is
    ''' cleared both after a validation failure and in the Finally block after processing.
    ''' </summary>
    Public Sub ImportFile(fileName As String)
        If Not File.Exists(fileName) Then
            RaiseEvent ImportError(New MethodResult(MethodResultStatus.FailInValid, "File not found"))
            Exit Sub
        End If
        Me._fileName = fileName
        Dim importResult As IMethodResult
        importResult = ValidateFile()
        If importResult.Result <> MethodResultStatus.Success Then
            RaiseEvent ImportError(importResult)
            ClearTempFileData()
            Exit Sub
        End If
        Try
            importResult = ProcessImport()
            If importResult.Result <> MethodResultStatus.Success Then
                RaiseEvent ImportError(importResult)
            End If
        Finally
            Me.ClearTempFileData()
        End Try

    End Sub

    Private _importRegions As Dictionary(Of String, List(Of BusinessObjects.Customer))

    ''' <summary>
    ''' Resets the format used by ValidateFile and replaces the region dictionary with an empty one.
    ''' </summary>
    Public Sub Init(importFormatId As Integer)
        Me._importFileFormatId = importFormatId

        Me._importRegions = New Dictionary(Of String, List(Of BusinessObjects.Customer))()
    End Sub

    Private Function ValidateFile() As IMethodResult
        Dim errors As List(Of String) = New List(Of String)
        Dim fis As FileInfo = New FileInfo(Me._fileName)
        Select Case Me._importFileFormatId
            Case ImportFileFormats.Cmm
                ' The extension comparison is exact, so only the lower-case forms ".xls" and
                ' ".xlsx" pass.
                If Not (fis.Extension = ".xls" OrElse fis.Extension = ".xlsx") Then
                    Return New MethodResult(MethodResultStatus.FailInValid, "File type must be xls Or xlsx")
                End If
                ValidateExcel(errors)
            Case Else
                Return New MethodResult(MethodResultStatus.FailInValid, "Invalid Import File Type.")
        End Select
        If errors.Count = 0 Then
            Return New MethodResult(MethodResultStatus.Success)
        Else
            Return New MethodResult(MethodResultStatus.FailInValid, String.Join(vbCrLf, errors))
        End If
    End Function

    ''' <summary>
    ''' Exceptions are not passed on: a failed open or a short column count becomes a message in
    ''' errors, which ValidateFile joins with CRLF into a FailInValid result.
    ''' </summary>
    Private Sub ValidateExcel(ByRef errors As List(Of String))
        Try
            _fileData = DataImportMethods.OpenExcelFile(Me._fileName, SheetName, 0)
            If _fileData.Columns.Count < 46 Then
                Throw New ApplicationException("The selected file does Not contain the correct number Of columns (46 expected)")
            End If

            ' Walks backwards so that removing a row does not shift the indexes of rows still to
            ' be visited. Rows whose first column is empty are dropped, so later steps see only
            ' rows with an id.
            For rowNum = _fileData.Rows.Count - 1 To 0 Step -1
                Dim row As DataRow = _fileData.Rows(rowNum)
                Dim idColumnName As String = _fileData.Columns(0).ColumnName

                If String.IsNullOrEmpty(row.NzStr(idColumnName)) Then
                    _fileData.Rows.Remove(row)
                End If
            Next
        Catch ex As Exception
            errors.Add(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Any exception here is swallowed, so cleanup never raises into ImportFile's Finally block.
    ''' </summary>
    Private Sub ClearTempFileData()
        Try
            If (Not _fileData Is Nothing) Then
                _fileData.Clear()
                _fileData = Nothing
            End If
            If (Not _fileDataSet Is Nothing) Then
                _fileData.Clear()
                _fileData = Nothing
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the list free of duplicates: a message already present is not added again.
    ''' </summary>
    Private Sub AddError(errorMessage As String, errors As List(Of String))
        If Not errors.Contains(errorMessage) Then
            errors.Add(errorMessage)
        End If

    End Sub

    Private Function ProcessImport() As IMethodResult
        Dim mr As MethodResult = New MethodResult(MethodResultStatus.Success)
        Dim idColumnName As String = _fileData.Columns(0).ColumnName
        _sysArgs.ObjectEvents.CacheStart()
        Try
        ' Both Create methods read _dbTrans, so all period and pricing writes share this one
        ' transaction and are committed together or not at all.
        Using connection = DirectCast(_sysArgs, SystemArguments).Db.CreateConnection()
            connection.Open()
            _dbTrans = connection.BeginTransaction()
            Try
                CreateCustomerPricingPeriod()
                CreateCustomerProductPricing()
                _dbTrans.Commit()
            Catch ex As Exception
                ' Any exception from either step, including date, price or dictionary-key
                ' failures, undoes every write made so far. Because ImportFile also raises
                ' ImportError for the returned failure, listeners get this error twice: once with
                ' the "Import Error:" prefix and once with the bare message.
                _dbTrans.Rollback()
                If mr.Result = MethodResultStatus.Success Then
                    RaiseEvent ImportError(New MethodResult(MethodResultStatus.FailException, "Import Error: " & ex.Message))
                    mr = New MethodResult(MethodResultStatus.FailException, ex.Message)
                End If

            Finally
                connection.Close()
            End Try

        End Using
        Finally
            ' CacheStart and CacheDrop bracket the whole database phase, and the outer Finally
            ' block makes the drop run even if opening the connection throws.
            _sysArgs.ObjectEvents.CacheDrop()
        End Try
        Return mr
    End Function

    ''' <summary>
    ''' Uses late binding to read the property named fieldName on each object and returns the ID of
    ''' the first object whose value equals description, converted to Integer. When nothing matches,
    ''' or anything throws (a missing property, an ID that cannot convert), it returns defaultValue,
    ''' which is 0 unless given.
    ''' </summary>
    Public Shared Function GetBusinessObjectIdByDesc(objectList As IEnumerable(Of BaseBusinessClass), fieldName As String, _
                                                     description As String, Optional defaultValue As Integer = 0) As Integer
        Dim intResult As Integer
        Try
            intResult = objectList.Where(Function(obj) CallByName(obj, fieldName, CallType.Get) = description).Select(Function(obj) CInt(obj.ID)).DefaultIfEmpty(defaultValue).First()
        Catch ex As Exception
            intResult = defaultValue
        End Try
        Return intResult
    End Function

    Private _erroredRegions As List(Of String)
    Private _customerPricingPeriods As Dictionary(Of DateTime, Integer) ' Date, PricingId
    ''' <summary>
    ''' Creates all the pricingperiods in the file in CustomerPricingPeriods
    ''' </summary>
    Private Sub CreateCustomerPricingPeriod()
        _erroredRegions = New List(Of String)
        _customerPricingPeriods = New Dictionary(Of Date, Integer)
        ' Only the first row's delivery period fixes the year. The cell is split on single spaces,
        ' and token 1 is parsed with CDate, so it follows the current culture's date format.
        Dim deliveryPeriod As String() = CStr(_fileData.Rows(0).Item(DataFields.DeliveryPeriod)).Split(" ")
        'startPeriod must be the same year always.
        Dim startPeriod As DateTime
        Try
            startPeriod = CDate(deliveryPeriod(1))
        Catch ex As Exception
            Throw New Exception("Error parsing date, please check file and delivery period format.")
        End Try
        Dim year As Integer = startPeriod.Year
        ' Rewinds to the first day of that year so that the loop covers the whole year and yields
        ' 365 or 366 dictionary entries, keyed by midnight values.
        startPeriod = New DateTime(startPeriod.Year, 1, 1)
        Dim pricingPeriod As New CustomerPricingPeriod(_sysArgs, _dbTrans)
        Do
            With pricingPeriod
                Dim periodFa As New CustomerPricingPeriod.FilterArguments()
                periodFa.StartDate("=") = startPeriod
                ' Reuses an existing period whose start date matches. Otherwise it creates a
                ' Day-type period spanning that single day, and a failed save throws, which rolls
                ' back the transaction.
                If Not pricingPeriod.OpenRecordWithProperties(periodFa, Nothing).Result = MethodResultStatus.Success Then

                    ' need to add period
                    pricingPeriod.AddNew()
                    pricingPeriod.PricingPeriodTypeId = PricingPeriodType.PricingPeriodTypeIndex.Day
                    pricingPeriod.StartDate = startPeriod.StartOfDay
                    pricingPeriod.EndDate = startPeriod.EndOfDay
                    Dim periodSaveResult As IMethodResult = pricingPeriod.SaveRecord()
                    If Not periodSaveResult.Result = MethodResultStatus.Success Then
                        Throw New Exception(periodSaveResult.ErrorMessage)
                    End If

                End If
                ' The dictionary maps each day to its period ID. CreateCustomerProductPricing
                ' looks up every day of a row's range here, so a range outside this year throws a
                ' missing-key exception.
                _customerPricingPeriods.Add(startPeriod, pricingPeriod.ID)
                startPeriod = startPeriod.AddDays(1)
            End With
        Loop While startPeriod.Year = year
        pricingPeriod = Nothing
    End Sub

    Private _erroredProductCodes As List(Of String)
    ''' <summary>
    ''' Creates all the customer ProductPricing from the file into the CustomerProductPricing
    ''' </summary>
    Private Sub CreateCustomerProductPricing()
        Dim currencyId As Integer = Registry.AppReg(_sysArgs, _dbTrans).DefaultCurrencyId

        _erroredProductCodes = New List(Of String)()
        ' Rows are grouped by the Region column, so each region and its customers are looked up
        ' once per group rather than once per row.
        For Each rowGroup In _fileData.AsEnumerable().GroupBy(Function(x) x(DataFields.Region))
            Dim regionFa As Region.FilterArguments = New Region.FilterArguments()
            regionFa.RegionDescription("=") = CStr(rowGroup.ElementAt(0)(DataFields.Region))
            Dim regionItem As Region = New Region(_sysArgs, _dbTrans)
            Dim mrRegion As IMethodResult = regionItem.OpenRecordByFilterArguments(regionFa)
            ' An unknown region description or a region with no customers is reported and
            ' recorded, and the whole group is skipped without stopping the import or the
            ' transaction.
            If Not mrRegion.Result = MethodResultStatus.Success Then
                RaiseEvent ImportError(New MethodResult(MethodResultStatus.FailNotFound, "Could not find Region " & CStr(rowGroup.ElementAt(0)(DataFields.Region))))
                _erroredRegions.Add(CStr(rowGroup.ElementAt(0)(DataFields.Region)))
                Continue For
            End If

            Dim customerList As List(Of BusinessObjects.Customer) = New BusinessObjects.Customer(_sysArgs, _dbTrans).ListAsCustomersByRegionId(CInt(regionItem.ID), Now)
            If customerList.Count = 0 Then
                RaiseEvent ImportError(New MethodResult(MethodResultStatus.FailNotFound, "Could not find any Customers for Region " & CStr(rowGroup.ElementAt(0)(DataFields.Region))))
                _erroredRegions.Add(CStr(rowGroup.ElementAt(0)(DataFields.Region)))
                Continue For
            End If

            For Each row As DataRow In rowGroup.ToArray
                ' A product code that found no products is recorded once, so its later rows are
                ' skipped silently with no repeated ImportError.
                If Not _erroredProductCodes.Contains(CStr(row(DataFields.ProductCode))) Then
                    Dim productFa As New Product.FilterArguments()
                    productFa.ExternalProductCode("=") = CStr(row(DataFields.ProductCode))
                    Dim productList As List(Of Product) = New Product(_sysArgs, _dbTrans).ListAsProductsWithProperties(productFa, Nothing)
                    Dim deliveryPeriod = CStr(row(DataFields.DeliveryPeriod)).Split(" ")

                    Dim startDate, endDate As Date
                    Try
                        ' Tokens 1 and 4 of the delivery period are the start and end dates. A
                        ' malformed cell throws here and rolls back the entire import.
                        startDate = CDate(deliveryPeriod(1)).StartOfDay
                        endDate = CDate(deliveryPeriod(4)).EndOfDay
                    Catch ex As Exception
                        Throw New Exception("Error parsing date, please check file and delivery period format.")
                    End Try

                    If productList.Count = 0 Then
                        RaiseEvent ImportError(New MethodResult(MethodResultStatus.FailNotFound, "Could not find any Products for Product Code " & CStr(row(DataFields.ProductCode))))
                        _erroredProductCodes.Add(CStr(row(DataFields.ProductCode)))
                        ' Moves to the next row of the group, skipping the customer and product
                        ' loops for this code.
                        Continue For
                    End If

                    For Each customerItem As BusinessObjects.Customer In customerList
                        For Each productItem As Product In productList
                            ' Writes one record per day from start to end inclusive. The end is
                            ' the end of its day, so for a range from day D to day D+2 the loop
                            ' runs for D, D+1 and D+2. Do...Loop While runs the body at least
                            ' once, so an end date before the start still writes the start day.
                            Dim startDateIter = startDate

                            Do
                                Dim productPricing As CustomerProductPricing = New CustomerProductPricing(_sysArgs, _dbTrans)
                                Dim filterArguments As CustomerProductPricing.FilterArguments = New CustomerProductPricing.FilterArguments()
                                filterArguments.CustomerId("=") = customerItem.ID
                                filterArguments.ProductId("=") = productItem.ID
                                filterArguments.CurrencyId("=") = currencyId
                                filterArguments.CustomerPricingPeriodId("=") = _customerPricingPeriods(startDateIter)
                                filterArguments.DeletedDate(">") = Now
                                ' Seeks a current, non-deleted record for this customer, product,
                                ' currency and day. The result is not checked: the fields below
                                ' are set and saved whatever this call returned.
                                productPricing.OpenRecordByFilterArguments(filterArguments)

                                Dim price As String = CStr(row(DataFields.CaseCost))
                                Dim splitPrice = price.Split(" ")
                                Dim priceValue As Decimal
                                Try
                                    ' Takes the first space-separated token of the case cost and
                                    ' drops its first character, so "$12.50 each" becomes 12.50.
                                    ' The price is reparsed on every pass, although it depends
                                    ' only on the row.
                                    priceValue = CDec(splitPrice(0).Substring(1))
                                Catch ex As Exception
                                    Throw New Exception("Error parsing price, please check file format and Case Cost Format.")
                                End Try

                                productPricing.CustomerId = customerItem.ID
                                productPricing.ProductId = productItem.ID
                                productPricing.CurrencyId = currencyId
                                productPricing.CustomerPricingPeriodId = _customerPricingPeriods(startDateIter)
                                productPricing.Price = priceValue
                                Dim saveResult = productPricing.SaveRecord()

                                If Not saveResult.Result = MethodResultStatus.Success Then
                                    RaiseEvent ImportError(New MethodResult(MethodResultStatus.FailException, saveResult.ErrorMessage))
                                    ' Continue For exits the Do loop and moves on to the next
                                    ' product, so the remaining days for this customer and product
                                    ' are skipped after the first failed save.
                                    Continue For
                                End If
                                startDateIter = startDateIter.AddDays(1)
                            Loop While startDateIter < endDate
                        Next
                    Next
                End If
            Next
        Next

    End Sub

End Class
