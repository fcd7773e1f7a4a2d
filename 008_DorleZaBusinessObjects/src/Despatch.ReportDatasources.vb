' Supplies the despatch screens, documents and exports with data tied to a single despatch. It
' checks whether a despatch may be deleted, validates the fields that port EDI needs, and runs SQL
' against views and tables to return report data, pallet lists and crate totals. Most queries
' share one path: a filter list is built, Data.CreateWhereFromArrayList turns it into a WHERE
' clause, and Data.CreateCommand and Data.ExecuteDataTable run it on mSysArgs and mDbTransaction.
' The despatch detail routines use the instance's ID and OrderId, so the record must already be
' open before they are called.
Imports DorleZa.Interfaces
Imports DorleZa.RegistryWrappers
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces

Partial Public Class Despatch
  Inherits BaseBusinessClass

  Implements ICustomFileExportObject
  Implements IOperationalCostClass

  ''' <summary>
  ''' Decides whether a despatch can be deleted and reports why not. Remote clients pass the
  ''' decision to the remote provider. Local clients first count dependent records of seven kinds
  ''' and add one error line per kind found. They then open the record and check its export and
  ''' consignment state. The result starts as Failed, so every early return of result without a
  ''' status change is a failure.
  ''' </summary>
  Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
    Dim result As New MethodResult(IMethodResult.MethodResultStatus.Failed)
    Dim className As String
    Dim allocatePackCount As Integer
    Dim allocatePack As DespatchAllocatePack
    Dim allocatePalletCount As Integer
    Dim allocatePallet As DespatchAllocatePallet
    Dim allocatePartPalletCount As Integer
    Dim allocatePartPallet As DespatchAllocatePartPallet
    Dim packCount As Integer
    Dim packRecord As DespatchPack
    Dim palletCount As Integer
    Dim palletRecord As DespatchPallet
    Dim orderLineCount As Integer
    Dim lineRecord As OrderLine
    Dim invoiceCount As Integer
    Dim invoiceRecord As SalesInvoice
    Dim despatchRecord As Despatch
    Dim openResult As IMethodResult

    Select Case mSysArgs.ClientType
      ' For WCF and Web API clients the provider fills ErrorMessage and WarningMessage directly,
      ' and no local checks run.
      Case ISystemArguments.ClientTypeIndex.WcfClient, ISystemArguments.ClientTypeIndex.WebApiClient
        If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
          result.Result = IMethodResult.MethodResultStatus.Success
        Else
          result.Result = IMethodResult.MethodResultStatus.Failed
        End If
        Return result
      Case Else
        className = ClassNameAsWords

        allocatePack = New DespatchAllocatePack(mSysArgs, mDbTransaction)
        ' value is converted with CInt for every dependency check, so it must convert to an
        ' integer despatch id or the conversion throws.
        allocatePackCount = allocatePack.RecordCountByDespatchId(CInt(value), Date.Now)
        If allocatePackCount > 0 Then
          ' Errors build up rather than stopping at the first one. For example, three packs and
          ' one invoice give two error lines, and the method then returns Failed.
          result.ErrorMessage &= String.Concat(className, " is currently assigned to ", allocatePackCount, " ", allocatePack.ClassNameAsWords, " record(s), cannot delete", vbCrLf)
        End If

        allocatePallet = New DespatchAllocatePallet(mSysArgs, mDbTransaction)
        allocatePalletCount = allocatePallet.RecordCountByDespatchId(CInt(value), Date.Now)
        If allocatePalletCount > 0 Then
          result.ErrorMessage &= String.Concat(className, " is currently assigned to ", allocatePalletCount, " ", allocatePallet.ClassNameAsWords, " record(s), cannot delete", vbCrLf)
        End If

        allocatePartPallet = New DespatchAllocatePartPallet(mSysArgs, mDbTransaction)
        allocatePartPalletCount = allocatePartPallet.RecordCountByDespatchId(CInt(value), Date.Now)
        If allocatePartPalletCount > 0 Then
          result.ErrorMessage &= String.Concat(className, " is currently assigned to ", allocatePartPalletCount, " ", allocatePartPallet.ClassNameAsWords, " record(s), cannot delete", vbCrLf)
        End If

        packRecord = New DespatchPack(mSysArgs, mDbTransaction)
        packCount = packRecord.RecordCountByDespatchId(CInt(value), Date.Now)
        If packCount > 0 Then
          result.ErrorMessage &= String.Concat(className, " is currently assigned to ", packCount, " ", packRecord.ClassNameAsWords, " record(s), cannot delete", vbCrLf)
        End If

        palletRecord = New DespatchPallet(mSysArgs, mDbTransaction)
        palletCount = palletRecord.RecordCountByDespatchId(CInt(value), Date.Now)
        If palletCount > 0 Then
          result.ErrorMessage &= String.Concat(className, " is currently assigned to ", palletCount, " ", palletRecord.ClassNameAsWords, " record(s), cannot delete", vbCrLf)
        End If

        lineRecord = New OrderLine(mSysArgs, mDbTransaction)
        ' Order lines are counted with a cutoff five minutes after now, while every other check
        ' passes the current time.
        orderLineCount = lineRecord.RecordCountByDespatchId(CInt(value), Date.Now.AddMinutes(5))
        If orderLineCount > 0 Then
          result.ErrorMessage &= String.Concat(className, " is currently assigned to ", orderLineCount, " ", lineRecord.ClassNameAsWords, " record(s), cannot delete", vbCrLf)
        End If

        invoiceRecord = New SalesInvoice(mSysArgs, mDbTransaction)
        invoiceCount = invoiceRecord.RecordCountByDespatchId(CInt(value), Date.Now)
        If invoiceCount > 0 Then
          result.ErrorMessage &= String.Concat(className, " is currently assigned to ", invoiceCount, " ", invoiceRecord.ClassNameAsWords, " record(s), cannot delete", vbCrLf)
        End If

        ' Any dependency error ends the method here with status Failed, before the record itself
        ' is opened.
        If Len(result.ErrorMessage) > 0 Then
          Return result
        End If

        ' A separate Despatch instance is opened on the same transaction, so the current object's
        ' own fields are not changed by this check.
        despatchRecord = New Despatch(mSysArgs, mDbTransaction)
        openResult = despatchRecord.OpenRecord(value)
        If openResult.Result <> IMethodResult.MethodResultStatus.Success Then
          ' A failed open returns the open result itself, so the caller sees that status and
          ' message instead of a delete message.
          Return openResult
        End If

        ' An exported despatch cannot be deleted even when ignoreWarnings is True, because this
        ' check runs before the ignoreWarnings test.
        If despatchRecord.Exported Then
          result.ErrorMessage = "Despatch has been invoiced. Cannot delete"
          Return result
        End If

        ' ignoreWarnings skips the consigned check below.
        If ignoreWarnings Then
          Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If

        ' This returns Warning, not Failed. A caller that repeats the call with
        ' ignoreWarnings True gets Success.
        If despatchRecord.ConsignmentId > 0 Then
          Return New MethodResult(IMethodResult.MethodResultStatus.Warning, "Despatch has been consigned")
        End If

        If Len(result.WarningMessage) > 0 Then
          Return result
        End If

        ' Only reached when there are no dependents, the despatch is not exported and it has no
        ' consignment.
        result.Result = IMethodResult.MethodResultStatus.Success
        Return result
    End Select
  End Function

  ''' <summary>
  ''' Sets up standard preferences for PDA EDI export
  ''' </summary>
  ''' <param name="despatchId"></param>
  ''' <param name="errors"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function ValidateForPortEDI(despatchId As Integer, ByRef errors As List(Of String)) As Boolean
    ' Runs every check and adds each failure to errors, so the caller gets all missing fields at
    ' once. It stops early only when the record cannot be opened. errors must already be a list,
    ' because the method only adds to it.
    Dim validatedOK As Boolean = True
    ' The record is opened without mDbTransaction, so it reads outside any transaction this
    ' instance holds.
    Dim despatch As New Despatch(mSysArgs)
    If despatch.OpenRecord(despatchId).Result <> IMethodResult.MethodResultStatus.Success Then
      errors.Add("Unable to open Despatch record.")
      Return False
    End If

    If String.IsNullOrEmpty(despatch.ContainerNumber) Then
      errors.Add("Container Number must be specified")
      validatedOK = False
    End If
    If String.IsNullOrEmpty(despatch.ContainerType.IsoCode) Then
      errors.Add("ISO Code for Container Type must be specified")
      validatedOK = False
    End If
    ' Each weight is tested on its own, so both must be above zero.
    If despatch.ContainerTareWeight <= 0 OrElse despatch.GrossWeight <= 0 Then
      errors.Add("Container Tare Weight and Gross Weight must be specified")
      validatedOK = False
    End If
    ' The shipping company EDI code, booking reference, marketer id and port code are all read
    ' through the despatch's Order.
    If String.IsNullOrEmpty(despatch.Order.ShippingCompany.EdiCode) Then
      errors.Add("EDI Code for Shipping Company must be specified")
      validatedOK = False
    End If
    If String.IsNullOrEmpty(despatch.ContainerType.CommodityCode) Then
      errors.Add("Commodity Code for Container Type must be specified")
      validatedOK = False
    End If
    ' A marketer id of zero or less counts as not set.
    If despatch.Order.MarketerId <= 0 Then
      errors.Add("Marketer must be specified")
      validatedOK = False
    End If
    If String.IsNullOrEmpty(despatch.Order.BookingRefNo) Then
      errors.Add("Booking Reference Number must be specified")
      validatedOK = False
    End If
    If String.IsNullOrEmpty(despatch.SealNumber) Then
      errors.Add("Seal Number must be specified")
      validatedOK = False
    End If
    If String.IsNullOrEmpty(despatch.Order.Marketer.PortCode) Then
      errors.Add("Marketer Port Code must be specified")
      validatedOK = False
    End If
    ' validatedOK is True only if none of the checks above failed.
    despatch = Nothing
    Return validatedOK
  End Function


  ''' <summary>
  ''' Returns pallet number, quantity and product size rows from the summary view for one despatch.
  ''' Any exception is caught and the method returns Nothing, so callers must handle a Nothing table
  ''' as well as an empty one.
  ''' </summary>
  Public Function GetDespatchPalletProductSizeDatasource(nDespatchID As Integer) As DataTable
    Dim sSQL As String
    Dim whereSql As String

    sSQL = "SELECT DespatchId,PalletNumber, Quantity, ProductSizeCode, ProductSizeDescription " _
           & "FROM vw_DespatchPalletProductSizeSummary "

    Dim arguments As New List(Of IFilterParameter)

    arguments.Add(New FilterParameter("DespatchID", DbType.Int32, nDespatchID))

    whereSql = Data.CreateWhereFromArrayList(arguments)

    Try
      Using oCmd As DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, arguments, _
                                                   sSQL, whereSql, "")
        Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, oCmd)
      End Using
    Catch ex As Exception
      Return Nothing
    End Try
  End Function

  ''' <summary>
  ''' Returns one row per pallet type for the despatch, with the PackCount values added up. For
  ''' example, rows of 10, 20 and 5 packs for one pallet type give one row with Quantity 35.
  ''' Exceptions pass through to the caller unchanged.
  ''' </summary>
  Public Function GetDespatchPalletDatasourceForInvoice(nDespatchID As Integer) As DataTable
    Dim sSQL As String
    Dim whereSql As String

    sSQL = "SELECT DespatchID, PalletTypeCode, Sum(PackCount) as Quantity " _
           & "FROM vw_SalesInvoicePallets "

    Dim arguments As New List(Of IFilterParameter)

    arguments.Add(New FilterParameter("DespatchID", DbType.Int32, nDespatchID))

    whereSql = Data.CreateWhereFromArrayList(arguments)

    Try
      Using oCmd As DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, arguments, _
                                                   sSQL, whereSql,
                                                   " GROUP BY DespatchID, PalletTypeCode")
        Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, oCmd)
      End Using
    Catch ex As Exception
      Throw
    End Try
  End Function

  ''' <summary>
  ''' Works the same way as the pallet invoice source, but groups the handling units view by
  ''' HandlingUnitCode instead of pallet type.
  ''' </summary>
  Public Function GetDespatchHandlingUnitDatasourceForInvoice(nDespatchID As Integer) As DataTable
    Dim sSQL As String
    Dim whereSql As String

    sSQL = "SELECT DespatchID, HandlingUnitCode, Sum(PackCount) as Quantity " _
           & "FROM vw_SalesInvoiceHandlingUnits "

    Dim arguments As New List(Of IFilterParameter)

    arguments.Add(New FilterParameter("DespatchID", DbType.Int32, nDespatchID))

    whereSql = Data.CreateWhereFromArrayList(arguments)

    Try
      Using oCmd As DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, arguments, _
                                                   sSQL, whereSql,
                                                   " GROUP BY DespatchID, HandlingUnitCode")
        Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, oCmd)
      End Using
    Catch ex As Exception
      Throw
    End Try
  End Function

  ''' <summary>
  ''' Lists every pack on a despatch with its product, order line and pallet details, taken from the
  ''' tables rather than a view.
  ''' </summary>
  Public Function FetchListofDespatchedPacks(nDespatchID As Integer) As DataTable

    Dim sSQL As String

    ' The RIGHT OUTER JOIN keeps packs that have no matching pallet. Packs with PalletID -1 get
    ' SortOrder 10000 and the pallet label 'Un-palletised' in place of a number. The query has no
    ' ORDER BY, so row order is not fixed.
    sSQL = "SELECT Pack.PackID , Pack.PackNumber , Pack.PackedOnDate , Pack.BestBeforeDate , " _
           & "Pack.DisplayUntilDate , Pack.ProductID , Pack.DespatchOrderLineID , Product.ProductCode , " _
           & "Product.ProduceId , Product.ProductDescription , Product.FruitPerPack , Product.Weight , " _
           & "OrderLine.LineNumber , case Pallet.palletid when -1 then 10000 else Pallet.SortOrder end as SortOrder , " _
           & "case Pallet.palletid when -1 then 'Un-palletised' else convert(varchar, Pallet.PalletNumber) end as PalletNumber, " _
           & "ISNULL( PalletType.PalletTypeDescription,'') as PalletTypeDescription " _
           & "FROM PalletType INNER JOIN Pallet ON PalletType.PalletTypeID = Pallet.PalletTypeID RIGHT OUTER JOIN " _
           & "Pack ON Pallet.PalletID = Pack.PalletID LEFT OUTER JOIN " _
           & "OrderLine ON Pack.DespatchOrderLineID = OrderLine.OrderLineID LEFT OUTER JOIN " _
           & "Product ON Pack.ProductID = Product.ProductId " _
           & "GROUP BY Pack.PackID , Pack.PackNumber , Pack.PackedOnDate , Pack.BestBeforeDate , Pack.DisplayUntilDate , " _
           & "Pack.ProductID , Pack.DespatchOrderLineID , Product.ProductCode , Product.ProduceId , " _
           & "Product.ProductDescription , Pack.DespatchID , OrderLine.LineNumber , Pallet.PalletNumber , " _
           & "PalletType.PalletTypeDescription, Pallet.palletid, Pallet.SortOrder, Product.FruitPerPack , Product.Weight "

    ' Pack.DespatchID is part of the GROUP BY, so the despatch filter can be applied as a HAVING
    ' clause. The id is written into the SQL text as an integer instead of being passed as a
    ' parameter.
    Dim sHaving As String = String.Format(" having (Pack.DespatchID = {0})", nDespatchID)

    ' No filter parameters are passed, because the despatch id is already in the HAVING text.
    Dim arguments As List(Of IFilterParameter) = Nothing

    Dim whereSql As String = ""

    ' sHaving fills the position the other methods use for the WHERE text, and the empty whereSql
    ' fills the trailing clause.
    Using oCmd As DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, arguments, _
                                                 sSQL, sHaving, whereSql)

      Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, oCmd)
    End Using

  End Function

  ''' <summary>
  ''' Returns only the PalletID of each row from the view; the other selected columns are not read.
  ''' With no rows the list comes back empty, never Nothing.
  ''' </summary>
  Public Function GetPalletsOnDespatch(nDespatchID As Integer, useSort As Boolean) As List(Of Integer)

    Dim palletList As New List(Of Integer)()

    'Retrieve a set of pallet IDs by ordering fields according to physical location
    Dim sSQL As String

    sSQL = "SELECT " _
              & "     PalletStatusID, " _
              & " DespatchID, PalletID, DespatchPalletId " _
              & "FROM vw_PalletsOnDespatch"

    Dim arguments As New List(Of IFilterParameter)

    arguments.Add(New FilterParameter("DespatchID", DbType.Int32, nDespatchID))

    Dim whereSql = Data.CreateWhereFromArrayList(arguments)

    Dim sortOrder As String = ""
    ' Without useSort there is no ORDER BY, so the order of the ids depends on the database.
    If useSort = True Then
      sortOrder = " ORDER BY DespatchPalletId ASC"
    End If

    Try
      Using oCmd As DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, arguments,
                                                   sSQL, whereSql, sortOrder)
        Dim dt As DataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, oCmd)

        For Each row As DataRow In dt.Rows
          palletList.Add(CInt(row("PalletID")))
        Next
      End Using
    Catch ex As Exception
      Throw ex
    End Try

    Return palletList

  End Function

  ''' <summary>
  ''' The filters come entirely from the caller, so the rows returned depend only on args.
  ''' </summary>
  Public Function GetListOfDespatchIDs(args As List(Of IFilterParameter)) As DataTable

    Dim sSQL As String = "Select DespatchID from Despatch"

    Dim whereSql As String = Data.CreateWhereFromArrayList(args)

    Using oCmd As DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, args, sSQL, whereSql, "")
      Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, oCmd)
    End Using

  End Function

  ''' <summary>
  ''' Used by Carton Count report - sale order form pdf
  ''' 
  ''' </summary>
  ''' <param name="nDespatchID"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function GetDespatchedPacksSummary(nDespatchID As Integer) As DataTable
    ' Returns one row per contract packing order line for the despatch. Any failure is rethrown as
    ' a plain Exception carrying only the original message.
    Dim sSQL As String
    Dim whereSql As String

    sSQL = "SELECT OrderLineID, ProductId, ProductCode, ProductDescription, OrderUnitTypeCode, " _
           & "Packs, FruitPerPack, Weight " _
           & "FROM vw_ContractPackingDespatchOrderLines "

    Dim arguments As New List(Of IFilterParameter)

    arguments.Add(New FilterParameter("DespatchID", DbType.Int32, nDespatchID))

    whereSql = Data.CreateWhereFromArrayList(arguments)

    Try
      Using oCmd As DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, arguments,
                                                   sSQL, whereSql, "")

        Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, oCmd)
      End Using
    Catch ex As Exception
      Throw New Exception(ex.Message)
    End Try


  End Function

  ''' <summary>
  ''' Adds up handling unit quantities for a despatch. With blCrates True it counts only the crate
  ''' type set as the default in the application registry. With blCrates False it counts every other
  ''' handling unit type.
  ''' </summary>
  Public Function GetCratesQtyForDespatch(nDespatchID As Integer, blCrates As Boolean) As Integer

    Dim sSQL As String
    Dim whereSql As String

    sSQL = "Select DespatchID, Quantity, HandlingUnitTypeID FROM vw_DeliveryHandlingUnitSummary"

    Dim arguments As New List(Of IFilterParameter)

    arguments.Add(New FilterParameter("DespatchID", DbType.Int32, nDespatchID, "="))

    If blCrates Then
      ' The registry default crate type id is read on every call, so a change to that setting
      ' changes the totals without any code change.
      arguments.Add(New FilterParameter("HandlingUnitTypeID", DbType.Int32, Registry.AppReg(mSysArgs).DefaultCrateHandlingUnitTypeId, "="))
    Else
      arguments.Add(New FilterParameter("HandlingUnitTypeID", DbType.Int32, Registry.AppReg(mSysArgs).DefaultCrateHandlingUnitTypeId, "<>"))
    End If

    whereSql = Data.CreateWhereFromArrayList(arguments)

    Try
      Using oCmd As DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, arguments, sSQL, whereSql, "")
        Dim dt As DataTable

        dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, oCmd)

        ' For example, two matching rows with quantities 4 and 6 return 10. No matching rows
        ' return 0.
        If dt.Rows.Count > 0 Then
          'return quantity of Crates
          Dim crateQuantity = (From row In dt
                     Select (NzInt(row, "Quantity"))).Sum
          Return crateQuantity
        Else
          'No Crates for this invoice
          Return 0
        End If

      End Using
    Catch ex As Exception
      Throw New Exception(ex.Message)
    End Try

  End Function

  ''' <summary>
  ''' Returns the delivery docket rows for one despatch, sorted by ItemNumber so that document lines
  ''' print in item order.
  ''' </summary>
  Public Function GetReportSourceForDeliveryDocket(nDespatchID As Integer) As DataTable
    Dim sSQL As String
    Dim whereSql As String

    sSQL = "SELECT [DespatchID] ,[DespatchRef] ,[DespatchDate] ,[OrderID] ,[OrderNumber] ,[PONumber] ,[VersionNo] " _
             & ",[CustomerID] ,[CustomerDescription] ,[CustomerCode] ,[DespatchStatusDescription] ,[DespatchStatusID] " _
             & ",[ConsignmentNo] ,[ConsignmentID] ,[Truck] ,[Driver] ,[EntityAddressId] ,[CareOf] ,[StreetNumber] " _
             & ",[StreetRoad] ,[Suburb] ,[CityTown] ,[Country] ,[PostalCode] ,[POBOX] ,[EntityAddressTypeDescription] " _
             & ",[ProductDescription] ,[FruitPerPack] ,[ProduceCode] ,[ProduceId] ,[ProduceDescription] ,[Packs] " _
             & ",[PalletTypeDescription] ,[ItemNumber] ,[OM] ,[Weight] ,[Count] ,[ReportingUnitID] ,[FullAddress] " _
             & ",[TransportCompanyDescription] ,[ShowCareOfOnConsignmentNote] ,[CustomLabelText] ,[ExternalProductCode] " _
             & ",[VendorNumber] " _
             & "FROM [dbo].[vw_DeliveryDocketPdl]"

    Dim arguments As New List(Of IFilterParameter)

    arguments.Add(New FilterParameter("DespatchID", DbType.Int32, nDespatchID, "="))

    whereSql = Data.CreateWhereFromArrayList(arguments)

    Try
      Using oCmd As DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, arguments,
                                                   sSQL, whereSql, "Order by ItemNumber")
        Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, oCmd)
      End Using
    Catch ex As Exception
      Throw New Exception(ex.Message)
    End Try
  End Function

  ''' <summary>
  ''' Use for Despatch Pack Palletising
  ''' Use for Despatch Pallet Loading
  ''' Get order lines for fixed production or assumed production
  ''' loose oder lines carry forward the OrderUnits remaining on the Order Line 
  ''' where the allocation of a Pack or Cartons will reduce this remaining quantity to Zero
  ''' </summary>
  ''' <param name="orderLines"></param>
  ''' <param name="pallets"></param>
  ''' <remarks></remarks>
  Public Sub GetDespatchDetails(ByRef orderLines As DataTable, ByRef pallets As DataTable)
    ' Appends rows to the caller's tables through Merge rather than replacing them, so both tables
    ' must already exist. Order lines come from OrderLine for this despatch's ID and OrderId, and
    ' pallet rows are added afterwards.
    Dim oTable As New DataTable
    Dim oLine As New OrderLine(mSysArgs)

    oTable = oLine.FetchOrderLineDetails(ID, OrderId)
    orderLines.Merge(oTable)
    GetPalletDetails(pallets)
  End Sub

  ''' <summary>
  ''' Use for Despatch Carton Palletising
  ''' Get order lines for fixed production or assumed production
  ''' loose oder lines carry forward the OrderUnits remaining on the Order Line 
  ''' where the allocation of a Carton will reduce this remaining quantity to Zero
  ''' </summary>
  ''' <param name="orderLines"></param>
  ''' <param name="allocatedLines"></param>
  ''' <param name="pallets"></param>
  ''' <remarks></remarks>
  Public Sub GetDespatchDetailsLoose(ByRef orderLines As DataTable, ByRef allocatedLines As DataTable, ByRef pallets As DataTable)
    ' OrderLine fills both allocatedLines and orderLines in one call, and GetPalletDetails then
    ' adds the pallet rows.
    Dim oLine As New OrderLine(mSysArgs)
    ' fetch the loose order lines, then fetch the pdl allocated lines on despatch

    oLine.FetchOrderLineDetailsLoose(ID, OrderId, allocatedLines, orderLines)
    GetPalletDetails(pallets)
  End Sub

  ''' <summary>
  ''' Builds one summary row per pallet from the pack and pallet summary view and merges the rows
  ''' into the caller's table. Columns are added by name only, so they are string columns.
  ''' </summary>
  Private Sub GetPalletDetails(ByRef pallets As DataTable)

    Dim args As New vw_DespatchPackPalletSummary.FilterArguments
    args.DespatchId("=") = CInt(ID)
    ' The view is read without mDbTransaction.
    Dim Pl As New vw_DespatchPackPalletSummary(mSysArgs, Nothing)
    Dim oTable As New DataTable
    Dim palletPacksAllProductUnit As New DataTable
    ' add the columns
    With palletPacksAllProductUnit.Columns
      .Add("PalletId")
      .Add("Pallet")
      .Add("Packs")
      .Add("Product")
      .Add("LineNo")
    End With

    oTable = Pl.ListAsDataTable(args)

    ' Groups the view rows by PalletId. Each group becomes one output row, and its id, pallet
    ' number, product and line number are taken from the first row of the group.
    For Each PackGroup As IGrouping(Of Integer, DataRow) In oTable.AsEnumerable.GroupBy(Function(row) NzInt(row, "PalletId"))
      Dim row As DataRow = palletPacksAllProductUnit.NewRow
      row("PalletId") = NzInt(PackGroup(0), "PalletId")
      row("Pallet") = NzInt(PackGroup(0), "Pallet")
      row("Packs") = PackGroup.Count ' if a customer needs a fixed qty on some products

      ' Packs is 1 only when every row in the group has CountUnitsAtPalletLevel set. For example,
      ' a pallet with 12 rows that are all flagged shows 1, but if only 11 are flagged it shows
      ' 12.
      If PackGroup.Where(Function(gr) CBool(gr("CountUnitsAtPalletLevel"))).Count >= PackGroup.Count Then
        row("Packs") = 1
      Else
        row("Packs") = PackGroup.Count
      End If

      ' if 1 product per pallet, display the product else leave blank
      row("Product") = NzStr(PackGroup(0), "PalletProduct")
      row("LineNo") = NzStr(PackGroup(0), "LineNumber")
      palletPacksAllProductUnit.Rows.Add(row)
    Next
    ' Merge adds the rows to the caller's table, so calling this twice on the same table adds the
    ' pallets twice unless Merge matches the rows on a primary key.
    pallets.Merge(palletPacksAllProductUnit)

  End Sub

End Class
