' Handles supplier deletion, reactivation and listing. Before a delete, DeleteRecordOK either
' defers to the data provider or counts dependent records, so a supplier that is still referenced
' is refused with a message. DeleteChildren cascades deletes to inward receipts and supplier
' modules. The DeleteRecordsBy* methods each turn one foreign key into a filter for
' DeleteRecordsByFilterArguments. The fetch methods build SQL, run it through the Data helpers on
' the current transaction, and return typed objects or DataTables. SeltaRen and FreshPack clients
' take the provider route in both DeleteRecordOK and ListAsDataTable; every other client type runs
' the SQL written here.
Option Strict On
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.Interfaces
Imports DorleZa.Models
Imports DorleZa.RegistryWrappers
Imports DorleZa.FreshPlatformApiCommunication.ApiModel
Imports System.Data.Common
Imports System.Web.Services

Partial Public Class Supplier
  Inherits BaseBusinessClass
  Implements ICharacteristicType

#Region " Class Properties "

  ''' <summary>
  ''' The result starts as Fail and is only moved to Pass on an explicit success path. Callers
  ''' therefore get Fail, with whatever messages were gathered, whenever a blocking reference or a
  ''' warning stops the delete.
  ''' </summary>
  Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
    Dim methodResult As New MethodResult(IMethodResult.MethodResultStatus.Fail)

    ' Provider-backed clients skip the dependency counts below and rely entirely on the provider's
    ' verdict and the messages it writes into the result.
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.SeltaRen, ISystemArguments.ClientTypeIndex.FreshPack
        Dim result As Boolean = True
        result = mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, methodResult.ErrorMessage, methodResult.WarningMessage, ignoreWarnings)
        ' Turns the provider's Boolean into a status. The error and warning text stays on
        ' methodResult for the caller either way.
        If result Then
          methodResult.Result = IMethodResult.MethodResultStatus.Pass
        Else
          methodResult.Result = IMethodResult.MethodResultStatus.Fail
        End If
        Return methodResult
      Case Else
        ' Each dependent type is counted in turn, and a line is appended for every type with a
        ' nonzero count. All checks run, so the user sees every blocking reference at once. For
        ' example, 3 Despatch and 2 GrowerReturn records give two error lines, and the method
        ' returns Fail.
        Dim classDisplayName As String = ClassNameAsWords
        Dim intFoundCount As Integer

        Dim objDespatch As New Despatch(mSysArgs, mDbTransaction)
        ' CInt(value) requires the id to convert to an Integer. A non-numeric value throws here,
        ' before any message is built. Most counters also receive Date.Now as a second argument.
        intFoundCount = objDespatch.RecordCountBySupplierId(CInt(value), Date.Now)
        If intFoundCount > 0 Then
          methodResult.ErrorMessage &= classDisplayName & " is currently assigned to " & intFoundCount.ToString() & " " & objDespatch.ClassNameAsWords & " record(s), cannot delete" & vbCrLf

        End If
        Dim objDespatchAllocatePartPallet As New DespatchAllocatePartPallet(mSysArgs, mDbTransaction)
        intFoundCount = objDespatchAllocatePartPallet.RecordCountBySupplierId(CInt(value), Date.Now)
        If intFoundCount > 0 Then
          methodResult.ErrorMessage &= classDisplayName & " is currently assigned to " & intFoundCount.ToString() & " " & objDespatchAllocatePartPallet.ClassNameAsWords & " record(s), cannot delete" & vbCrLf

        End If
        Dim objEmptyContainerBalance As New EmptyContainerBalance(mSysArgs, mDbTransaction)
        ' The empty-container counters are queried by EmptyContainerAccountId, using the same id
        ' that is passed to the supplier-id counters.
        intFoundCount = objEmptyContainerBalance.RecordCountByEmptyContainerAccountId(CInt(value), Date.Now)
        If intFoundCount > 0 Then
          methodResult.ErrorMessage &= classDisplayName & " is currently assigned to " & intFoundCount.ToString() & " " & objEmptyContainerBalance.ClassNameAsWords & " record(s), cannot delete" & vbCrLf

        End If
        Dim objEmptyContainerTransaction As New EmptyContainerTransaction(mSysArgs, mDbTransaction)
        intFoundCount = objEmptyContainerTransaction.RecordCountByEmptyContainerAccountId(CInt(value), Date.Now)
        If intFoundCount > 0 Then
          methodResult.ErrorMessage &= classDisplayName & " is currently assigned to " & intFoundCount.ToString() & " " & objEmptyContainerTransaction.ClassNameAsWords & " record(s), cannot delete" & vbCrLf

        End If
        Dim objGrowerReturn As New GrowerReturn(mSysArgs, mDbTransaction)
        intFoundCount = objGrowerReturn.RecordCountBySupplierId(CInt(value), Date.Now)
        If intFoundCount > 0 Then
          methodResult.ErrorMessage &= classDisplayName & " is currently assigned to " & intFoundCount.ToString() & " " & objGrowerReturn.ClassNameAsWords & " record(s), cannot delete" & vbCrLf

        End If
        Dim objInwardsTrans As New InwardsTrans(mSysArgs, mDbTransaction)
        ' Unlike most counters, the InwardsTrans count is called with the id alone and receives no
        ' date.
        intFoundCount = objInwardsTrans.RecordCountBySupplierId(CInt(value))
        If intFoundCount > 0 Then
          methodResult.ErrorMessage &= classDisplayName & " is currently assigned to " & intFoundCount.ToString() & " " & objInwardsTrans.ClassNameAsWords & " record(s), cannot delete" & vbCrLf

        End If
        Dim objPackrun As New Packrun(mSysArgs, mDbTransaction)
        ' Packrun records are matched through their ProductOwnerId rather than a supplier id
        ' column.
        intFoundCount = objPackrun.RecordCountByProductOwnerId(CInt(value), Date.Now)
        If intFoundCount > 0 Then
          methodResult.ErrorMessage &= classDisplayName & " is currently assigned to " & intFoundCount.ToString() & " " & objPackrun.ClassNameAsWords & " record(s), cannot delete" & vbCrLf

        End If
        Dim objPaymentInvoice As New PaymentInvoice(mSysArgs, mDbTransaction)
        intFoundCount = objPaymentInvoice.RecordCountBySupplierId(CInt(value), Date.Now)
        If intFoundCount > 0 Then
          methodResult.ErrorMessage &= classDisplayName & " is currently assigned to " & intFoundCount.ToString() & " " & objPaymentInvoice.ClassNameAsWords & " record(s), cannot delete" & vbCrLf

        End If
        Dim objPaymentPoolCost As New PaymentPoolCost(mSysArgs, mDbTransaction)
        intFoundCount = objPaymentPoolCost.RecordCountBySupplierId(CInt(value), Date.Now)
        If intFoundCount > 0 Then
          methodResult.ErrorMessage &= classDisplayName & " is currently assigned to " & intFoundCount.ToString() & " " & objPaymentPoolCost.ClassNameAsWords & " record(s), cannot delete" & vbCrLf

        End If
        Dim objPaymentPoolSupplier As New PaymentPoolSupplier(mSysArgs, mDbTransaction)
        intFoundCount = objPaymentPoolSupplier.RecordCountBySupplierId(CInt(value), Date.Now)
        If intFoundCount > 0 Then
          methodResult.ErrorMessage &= classDisplayName & " is currently assigned to " & intFoundCount.ToString() & " " & objPaymentPoolSupplier.ClassNameAsWords & " record(s), cannot delete" & vbCrLf

        End If
        Dim objPaymentPoolSupplierCostLine As New PaymentPoolSupplierCostLine(mSysArgs, mDbTransaction)
        intFoundCount = objPaymentPoolSupplierCostLine.RecordCountBySupplierId(CInt(value), Date.Now)
        If intFoundCount > 0 Then
          methodResult.ErrorMessage &= classDisplayName & " is currently assigned to " & intFoundCount.ToString() & " " & objPaymentPoolSupplierCostLine.ClassNameAsWords & " record(s), cannot delete" & vbCrLf

        End If
        Dim objPaymentPoolSupplierPaymentLine As New PaymentPoolSupplierPaymentLine(mSysArgs, mDbTransaction)
        intFoundCount = objPaymentPoolSupplierPaymentLine.RecordCountBySupplierId(CInt(value), Date.Now)
        If intFoundCount > 0 Then
          methodResult.ErrorMessage &= classDisplayName & " is currently assigned to " & intFoundCount.ToString() & " " & objPaymentPoolSupplierPaymentLine.ClassNameAsWords & " record(s), cannot delete" & vbCrLf

        End If
        Dim objPurchaseOrderGroup As New PurchaseOrderGroup(mSysArgs, mDbTransaction)
        intFoundCount = objPurchaseOrderGroup.RecordCountBySupplierId(CInt(value), Date.Now)
        If intFoundCount > 0 Then
          methodResult.ErrorMessage &= classDisplayName & " is currently assigned to " & intFoundCount.ToString() & " " & objPurchaseOrderGroup.ClassNameAsWords & " record(s), cannot delete" & vbCrLf

        End If
        Dim objSeedBatch As New SeedBatch(mSysArgs, mDbTransaction)
        intFoundCount = objSeedBatch.RecordCountBySupplierId(CInt(value), Date.Now)
        If intFoundCount > 0 Then
          methodResult.ErrorMessage &= classDisplayName & " is currently assigned to " & intFoundCount.ToString() & " " & objSeedBatch.ClassNameAsWords & " record(s), cannot delete" & vbCrLf

        End If
        Dim objServiceInvoice As New ServiceInvoice(mSysArgs, mDbTransaction)
        intFoundCount = objServiceInvoice.RecordCountBySupplierId(CInt(value), Date.Now)
        If intFoundCount > 0 Then
          methodResult.ErrorMessage &= classDisplayName & " is currently assigned to " & intFoundCount.ToString() & " " & objServiceInvoice.ClassNameAsWords & " record(s), cannot delete" & vbCrLf

        End If
        Dim objServiceInvoiceTemplateDefault As New ServiceInvoiceTemplateDefault(mSysArgs, mDbTransaction)
        intFoundCount = objServiceInvoiceTemplateDefault.RecordCountBySupplierId(CInt(value), Date.Now)
        If intFoundCount > 0 Then
          methodResult.ErrorMessage &= classDisplayName & " is currently assigned to " & intFoundCount.ToString() & " " & objServiceInvoiceTemplateDefault.ClassNameAsWords & " record(s), cannot delete" & vbCrLf

        End If
        Dim objSupplierProductDeductionDefault As New SupplierProductDeductionDefault(mSysArgs, mDbTransaction)
        intFoundCount = objSupplierProductDeductionDefault.RecordCountBySupplierId(CInt(value), Date.Now)
        If intFoundCount > 0 Then
          methodResult.ErrorMessage &= classDisplayName & " is currently assigned to " & intFoundCount.ToString() & " " & objSupplierProductDeductionDefault.ClassNameAsWords & " record(s), cannot delete" & vbCrLf

        End If
        Dim objSupplierSpecificBrand As New SupplierSpecificBrand(mSysArgs, mDbTransaction)
        intFoundCount = objSupplierSpecificBrand.RecordCountBySupplierId(CInt(value), Date.Now)
        If intFoundCount > 0 Then
          methodResult.ErrorMessage &= classDisplayName & " is currently assigned to " & intFoundCount.ToString() & " " & objSupplierSpecificBrand.ClassNameAsWords & " record(s), cannot delete" & vbCrLf

        End If
        Dim objSupplierSpecificVariety As New SupplierSpecificVariety(mSysArgs, mDbTransaction)
        intFoundCount = objSupplierSpecificVariety.RecordCountBySupplierId(CInt(value), Date.Now)
        If intFoundCount > 0 Then
          methodResult.ErrorMessage &= classDisplayName & " is currently assigned to " & intFoundCount.ToString() & " " & objSupplierSpecificVariety.ClassNameAsWords & " record(s), cannot delete" & vbCrLf

        End If
        Dim objTransPack As New TransPack(mSysArgs, mDbTransaction)
        ' TransPack, like InwardsTrans, is counted by id only.
        intFoundCount = objTransPack.RecordCountBySupplierId(CInt(value))
        If intFoundCount > 0 Then
          methodResult.ErrorMessage &= classDisplayName & " is currently assigned to " & intFoundCount.ToString() & " " & objTransPack.ClassNameAsWords & " record(s), cannot delete" & vbCrLf

        End If

        ' Errors always win and cannot be ignored. Len returns 0 for a Nothing string, so an unset
        ' message counts as empty. When ignoreWarnings is set, a fresh Pass result with no
        ' messages is returned. Otherwise any warning text keeps the Fail status so the caller can
        ' show it and retry with ignoreWarnings set.
        If Len(methodResult.ErrorMessage) > 0 Then
          Return methodResult
        ElseIf ignoreWarnings Then
          Return New MethodResult(IMethodResult.MethodResultStatus.Pass)
        ElseIf Len(methodResult.WarningMessage) > 0 Then
          Return methodResult
        Else
          methodResult.Result = IMethodResult.MethodResultStatus.Pass
          Return methodResult
        End If

    End Select

  End Function

  ''' <summary>
  ''' Passes a new Supplier built from mSysArgs only, without mDbTransaction, together with the ids
  ''' and flags to the shared overload that performs the deletes.
  ''' </summary>
  Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
    Return DeleteRecordsByIds(New Supplier(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
  End Function

  ''' <summary>
  ''' An empty FilterArguments carries no conditions. The delete runs with event broadcasting off
  ''' and warnings not ignored.
  ''' </summary>
  Public Overrides Function DeleteAllRecords() As IMethodResult
    Dim filterArgs As New FilterArguments
    Return DeleteRecordsByFilterArguments(filterArgs, False, False)
  End Function

  ''' <summary>
  ''' Cascades to child tables in a fixed order: inward receipts first, then supplier modules, both
  ''' in the parent's transaction. The first non-Pass result is returned at once, so a failure on
  ''' receipts leaves modules untouched. Exceptions are turned into a failed MethodResult instead of
  ''' propagating.
  ''' </summary>
  Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
    Try
      Dim objChild As Torvovia.Interfaces.IDataObject
      Dim objMethodResult As IMethodResult

      objChild = New InwardsReceipt(mSysArgs, mDbTransaction)
      ' Copying EnforceDelete makes the child delete use the same mode as the parent. Its filter
      ' is then built through the child's own rules.
      objChild.EnforceDelete = EnforceDelete
      objMethodResult = DirectCast(objChild, InwardsReceipt).DeleteRecordsBySupplierId(CInt(value), broadCastEvents, ignoreWarnings)
      If objMethodResult.Result <> IMethodResult.MethodResultStatus.Pass Then
        Return objMethodResult
      End If

      objChild = New SupplierModule(mSysArgs, mDbTransaction)
      objChild.EnforceDelete = EnforceDelete
      objMethodResult = DirectCast(objChild, SupplierModule).DeleteRecordsBySupplierId(CInt(value), broadCastEvents, ignoreWarnings)
      If objMethodResult.Result <> IMethodResult.MethodResultStatus.Pass Then
        Return objMethodResult
      End If

      ' Reached only when both child deletes passed.
      Return New MethodResult(IMethodResult.MethodResultStatus.Pass)

    Catch ex As Exception
      Return New MethodResult("Error deleting child records for Supplier", ex)
    End Try
  End Function

  ''' <summary>
  ''' Supplies the starting filter for every DeleteRecordsBy* method. When EnforceDelete is set, it
  ''' removes any parameters the new FilterArguments already carries before the caller adds its own
  ''' key condition.
  ''' </summary>
  Private Function GetDeleteFilterArguments() As FilterArguments
    Dim objFilterArguments As New FilterArguments
    If Me.EnforceDelete Then
      objFilterArguments.ClearFilterParameters()
    End If
    Return objFilterArguments
  End Function

  ''' <summary>
  ''' Each DeleteRecordsBy* method follows this shape: take the delete filter, add a single equality
  ''' condition on one column, and hand it to DeleteRecordsByFilterArguments with the caller's
  ''' broadcast and warning flags.
  ''' </summary>
  Public Function DeleteRecordsByEntityId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
    Dim filterArguments As FilterArguments
    filterArguments = GetDeleteFilterArguments()
    filterArguments.EntityId("=") = value
    Return DeleteRecordsByFilterArguments(filterArguments, bBroadCastEvents, bIgnoreWarnings)
  End Function

  Public Function DeleteRecordsByGrowingRegionId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
    Dim filterArguments As FilterArguments
    filterArguments = GetDeleteFilterArguments()
    filterArguments.GrowingRegionId("=") = value
    Return DeleteRecordsByFilterArguments(filterArguments, bBroadCastEvents, bIgnoreWarnings)
  End Function

  Public Function DeleteRecordsByDebtorId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
    Dim filterArguments As FilterArguments
    filterArguments = GetDeleteFilterArguments()
    filterArguments.DebtorId("=") = value
    Return DeleteRecordsByFilterArguments(filterArguments, bBroadCastEvents, bIgnoreWarnings)
  End Function

  Public Function DeleteRecordsByPaymentTermsId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
    Dim filterArguments As FilterArguments
    filterArguments = GetDeleteFilterArguments()
    filterArguments.PaymentTermsId("=") = value
    Return DeleteRecordsByFilterArguments(filterArguments, bBroadCastEvents, bIgnoreWarnings)
  End Function

  Public Function DeleteRecordsByMarketerId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
    Dim filterArguments As FilterArguments
    filterArguments = GetDeleteFilterArguments()
    filterArguments.MarketerId("=") = value
    Return DeleteRecordsByFilterArguments(filterArguments, bBroadCastEvents, bIgnoreWarnings)
  End Function

  Public Function DeleteRecordsByScaleRebateId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
    Dim filterArguments As FilterArguments
    filterArguments = GetDeleteFilterArguments()
    filterArguments.ScaleRebateId("=") = value
    Return DeleteRecordsByFilterArguments(filterArguments, bBroadCastEvents, bIgnoreWarnings)
  End Function

  Public Function DeleteRecordsByAccountingBranchId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
    Dim filterArguments As FilterArguments
    filterArguments = GetDeleteFilterArguments()
    filterArguments.AccountingBranchId("=") = value
    Return DeleteRecordsByFilterArguments(filterArguments, bBroadCastEvents, bIgnoreWarnings)
  End Function

  ''' <summary>
  ''' Deletes by EmptyContainerAccountId, the same column that DeleteRecordOK counts on the
  ''' empty-container tables.
  ''' </summary>
  Public Function DeleteRecordsByEmptyContainerAccountId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
    Dim filterArguments As FilterArguments
    filterArguments = GetDeleteFilterArguments()
    filterArguments.EmptyContainerAccountId("=") = value
    Return DeleteRecordsByFilterArguments(filterArguments, bBroadCastEvents, bIgnoreWarnings)
  End Function

#End Region

  Public Overrides Sub ReActivateRecord(ByVal value As Object)

    'Has soft deletes been enabled in the entity config?
    If "DeletedDate".Length > 0 Then
      ' Works on a separate Supplier instance in the same transaction, so this object's own field
      ' values are left unchanged. A failed open or save becomes an ApplicationException carrying
      ' the result's error text.
      Dim objBusinessClass As New Supplier(mSysArgs, mDbTransaction)
      Dim methodResult As IMethodResult = objBusinessClass.OpenRecord(value)
      If methodResult.Result <> IMethodResult.MethodResultStatus.Pass Then
        Throw New ApplicationException(methodResult.ErrorMessage)
      End If
      ' The cut-off must be taken before DeletedDate is cleared on the next line. It is set one
      ' minute before the recorded deletion; for example, a DeletedDate of 10:30 passes 10:29 on
      ' to the child reactivation.
      Dim deletedDateTime As DateTime = objBusinessClass.DeletedDate.AddMinutes(-1)
      ' Setting DeletedDate to the shared empty-date constant is what marks the record as no
      ' longer deleted once it is saved.
      objBusinessClass.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
      methodResult = objBusinessClass.SaveRecord()
      If methodResult.Result <> IMethodResult.MethodResultStatus.Pass Then
        Throw New ApplicationException(methodResult.ErrorMessage)
      End If
      ' Child records are reactivated only after the parent has been saved successfully, using the
      ' cut-off captured above.
      ReActivateChildRecords(value, deletedDateTime)
    End If

  End Sub

#Region "Fetch Methods"

  ''' <summary>
  ''' Runs with an empty filter, so no conditions are added to the query.
  ''' </summary>
  Public Function Suppliers() As IQueryable(Of Supplier)
    Return Suppliers(New FilterArguments)
  End Function

  ''' <summary>
  ''' Reads matching rows into a DataTable, then builds one Supplier per row through
  ''' OpenRecordByDataRow in the same transaction. An empty table yields an empty result.
  ''' </summary>
  Private Function Suppliers(ByVal filterArgs As IFilterArguments) As IQueryable(Of Supplier)
    'read a list of the records that exist in the physical DB.  This will return a generic list
    Dim supplierList As New List(Of Supplier)

    Dim dt As DataTable
    Dim row As DataRow
    Dim supplierItem As Supplier

    'create the SQL statement 
    Dim sqlStatement As String = "SELECT  SupplierId, EntityId, SupplierCode, SupplierDescription, SelfTruck, ExternalSupplier, DeletedDate, CreatedDateTime, ConcurTimeStamp, LogisticsCustomer, DefaultCustomerCharge, DefaultConsignmentType, LabelAddressText, HPin, PropertyNumber, ExportSiteName, ManualGrowerPayment, FreightPayeeCode, GrowingRegionId, GrowerPaymentApplicable, PackingChargeApplicable, AllowMultiBatchPackruns, DebtorId, NzGapNumber, NzGapExpiryDate, DocProductionSite, InternalPackQuality, RequiresPickRate, InternalPickers, PaymentTermsId, ALRATRACode, ALRATRARegistered, MarketerId, Longitude, Latitude, ScaleRebateId, AccountingCode, IsReceiptByVariety, AccountingBranchId, SpecifySupplierModule, CommitmentToSupply, DontChargeCosts, PaymentNote, GLCode, GLDescription, EmptyContainerAccountId FROM [dbo].[Supplier]"
    ' No ordering is supplied, so the order of the returned suppliers is not set by this method.
    Dim sqlOrderBy As String = String.Empty

    ' The command is disposed once the table is filled. The DataTable stays usable afterwards.
    Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlStatement, sqlOrderBy)
      dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
    End Using

    For Each row In dt.Rows
      supplierItem = New Supplier(mSysArgs, mDbTransaction)
      supplierItem.OpenRecordByDataRow(row)
      supplierList.Add(supplierItem)
    Next

    ' The list is copied into an array before AsQueryable. Any LINQ the caller applies then runs
    ' in memory over these objects and does not go back to the database.
    Return supplierList.ToArray.AsQueryable

  End Function


  ''' <summary>
  ''' Runs with an empty filter, so the list is not narrowed by any condition.
  ''' </summary>
  Public Overloads Overrides Function ListAsDataTable() As DataTable
    Return ListAsDataTable(New FilterArguments)
  End Function

  Public Overloads Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
    ' SeltaRen and FreshPack clients get the list from the data provider, so LIST_SQL and its
    ' ordering apply only to other client types.
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.SeltaRen, ISystemArguments.ClientTypeIndex.FreshPack
        Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
      Case Else
        Dim sqlStatement As String
        Dim sqlOrderBy As String
        Dim sqlGroupBy As String
        Dim sqlFilter As String

        ' Only the default query is supported. In VB a Nothing string also equals "", so an unset
        ' argument takes the first case; any other value throws SystemException.
        Select Case filterArgs.OptionalStringArgument
          Case ""
            sqlStatement = LIST_SQL
            sqlOrderBy = LIST_SQL_ORDER_BY
            sqlGroupBy = ""
          Case Else
            Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        ' The WHERE text is built from the filter separately from the base statement and passed to
        ' CreateCommand alongside it.
        sqlFilter = Data.CreateWhereFromArrayList(filterArgs)

        Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlStatement, sqlFilter, sqlOrderBy, sqlGroupBy)
          Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

    End Select

  End Function

  ''' <summary>
  ''' Returns the rows a combo box needs, aliased as ID, Code and Description and sorted by code and
  ''' then by description. The actual execution is done by the five-argument overload.
  ''' </summary>
  Public Overloads Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
    Dim sqlStatement As String
    Dim sqlOrderBy As String
    Dim sqlGroupBy As String
    Dim sqlFilter As String

    Select Case filterArgs.OptionalStringArgument
      Case ""

        sqlGroupBy = ""
        sqlOrderBy = ""

        sqlStatement = "SELECT  [dbo].[Supplier].SupplierId As [ID], [dbo].[Supplier].SupplierCode AS [Code], [dbo].[Supplier].SupplierDescription AS [Description] FROM [dbo].[Supplier]"

        sqlOrderBy = " ORDER BY [dbo].[Supplier].SupplierCode ASC, [dbo].[Supplier].SupplierDescription ASC"

        If filterArgs Is Nothing Then filterArgs = New FilterArguments
        ' When the caller has no filter parameter whose FieldName is SupplierId, an Id greater
        ' than -1 condition is added. A caller's own SupplierId condition suppresses it. The
        ' DirectCast requires the filter to be Supplier.FilterArguments, or it throws
        ' InvalidCastException.
        If Not filterArgs.FilterParameters.Any(Function(fp) fp.FieldName = "SupplierId") Then
          DirectCast(filterArgs, Supplier.FilterArguments).Id(">") = -1
        End If
      Case Else
        Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select
    ' The WHERE clause is built after the Id condition above may have been added, so that
    ' condition is included in it.
    sqlFilter = Data.CreateWhereFromArrayList(filterArgs)

    Return FetchListForComboControl(filterArgs, sqlStatement, sqlFilter, sqlOrderBy, sqlGroupBy)
  End Function

  ''' <summary>
  ''' Checks uniqueness on SupplierCode alone, after GetMappedFieldNames translates it to the column
  ''' name the DataTable actually uses. It is Overridable, so a derived class can change which
  ''' fields count.
  ''' </summary>
  Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
    Dim fieldNames() As String = {"SupplierCode"}
    fieldNames = GetMappedFieldNames(fieldNames)
    Return Data.IsRecordUniqueInDataTable(datTable, row, fieldNames)
  End Function

  ''' <summary>
  ''' Passes an empty statement to the two-argument FetchList overload, together with the caller's
  ''' filter.
  ''' </summary>
  Public Overloads Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
    Dim sqlStatement As String = String.Empty
    Return FetchList(filterArgs, sqlStatement)
  End Function

#End Region

#Region "Save and Delete Methods"

#End Region


End Class
