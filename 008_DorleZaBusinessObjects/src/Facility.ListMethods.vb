' Holds the Facility list and lookup operations, plus the cascade that brings a facility's child
' records back when the facility itself is restored. ReActivateChildRecords walks 28 dependent
' record types and restores each one that was deleted at the same moment as the facility. The list
' methods build a SELECT, let Torvovia.Core.Data add filtering from the filter arguments, and turn
' each row into a Facility or return the DataTable as is. Every helper object and query is built
' with this object's mSysArgs and mDbTransaction, so all the work shares one transaction. For
' winform and webservice clients, the DataTable, DataSet and generic-operation methods hand the
' call to mSysArgs.DalvaVanProvider instead of querying the database.
Option Explicit On

Imports System.Data.Common

Partial Public Class Facility
    Inherits Torvovia.Core.BaseBusinessClass


#Region "Remove or Reactivate Child Records"
    'Me is back in its Active State
    'REACTIVATE Child records that were deleted at the time that this record was deleted
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
        Dim child1 As New CreditNote(mSysArgs, mDbTransaction)
        For Each item In child1.ListAsCreditNotesByFacilityId(value, originalDeletedDate)
            item.ReActivateRecord(item.ID)
        Next
        Dim child2 As New DefaultTransportCost(mSysArgs, mDbTransaction)
        For Each item In child2.ListAsDefaultTransportCostsBySourceFacilityId(value, originalDeletedDate)
            item.ReActivateRecord(item.ID)
        Next
        Dim child3 As New DeliveryDaysToRegion(mSysArgs, mDbTransaction)
        For Each item In child3.ListAsDeliveryDaysToRegionsBySourceFacilityId(value, originalDeletedDate)
            item.ReActivateRecord(item.ID)
        Next
        Dim child4 As New FacilityCostsTemplate(mSysArgs, mDbTransaction)
        For Each item In child4.ListAsFacilityCostsTemplatesByFacilityId(value, originalDeletedDate)
            item.ReActivateRecord(item.ID)
        Next
        Dim child5 As New FacilityDaysToArrive(mSysArgs, mDbTransaction)
        For Each item In child5.ListAsFacilityDaysToArrivesByFacilityId(value, originalDeletedDate)
            item.ReActivateRecord(item.ID)
        Next
        Dim child6 As New FacilityUserMapping(mSysArgs, mDbTransaction)
        For Each item In child6.ListAsFacilityUserMappingsByFacilityId(value, originalDeletedDate)
            item.ReActivateRecord(item.ID)
        Next
        ' FreightLeg children are picked up by their source facility.
        Dim child7 As New FreightLeg(mSysArgs, mDbTransaction)
        For Each item In child7.ListAsFreightLegsBySourceFacilityId(value, originalDeletedDate)
            item.ReActivateRecord(item.ID)
        Next
        ' FreightLegTemplate children are matched on the destination facility column, unlike the
        ' source or plain facility column the other blocks use. A change to the cascade needs to
        ' keep this choice in mind.
        Dim child8 As New FreightLegTemplate(mSysArgs, mDbTransaction)
        For Each item In child8.ListAsFreightLegTemplatesByDestinationFacilityId(value, originalDeletedDate)
            item.ReActivateRecord(item.ID)
        Next
        Dim child9 As New Grader(mSysArgs, mDbTransaction)
        For Each item In child9.ListAsGradersByFacilityId(value, originalDeletedDate)
            item.ReActivateRecord(item.ID)
        Next
        Dim child10 As New HarvestEvent(mSysArgs, mDbTransaction)
        For Each item In child10.ListAsHarvestEventsByFacilityId(value, originalDeletedDate)
            item.ReActivateRecord(item.ID)
        Next
        Dim child11 As New InwardsReceiptPack(mSysArgs, mDbTransaction)
        For Each item In child11.ListAsInwardsReceiptPacksByFacilityId(value, originalDeletedDate)
            item.ReActivateRecord(item.ID)
        Next
        Dim child12 As New LabourTemplate(mSysArgs, mDbTransaction)
        For Each item In child12.ListAsLabourTemplatesByFacilityId(value, originalDeletedDate)
            item.ReActivateRecord(item.ID)
        Next
        Dim child13 As New LocationRoom(mSysArgs, mDbTransaction)
        For Each item In child13.ListAsLocationRoomsByFacilityId(value, originalDeletedDate)
            item.ReActivateRecord(item.ID)
        Next
        Dim child14 As New Order(mSysArgs, mDbTransaction)
        For Each item In child14.ListAsOrdersByFacilityId(value, originalDeletedDate)
            item.ReActivateRecord(item.ID)
        Next
        Dim child15 As New OrderTemplate(mSysArgs, mDbTransaction)
        For Each item In child15.ListAsOrderTemplatesBySourceFacilityId(value, originalDeletedDate)
            item.ReActivateRecord(item.ID)
        Next
        Dim child16 As New Pack(mSysArgs, mDbTransaction)
        For Each item In child16.ListAsPacksByFacilityId(value, originalDeletedDate)
            item.ReActivateRecord(item.ID)
        Next
        Dim child17 As New PackagingMaterialInventory(mSysArgs, mDbTransaction)
        For Each item In child17.ListAsPackagingMaterialInventorysByFacilityId(value, originalDeletedDate)
            item.ReActivateRecord(item.ID)
        Next
        Dim child18 As New PackagingMaterialReceipt(mSysArgs, mDbTransaction)
        For Each item In child18.ListAsPackagingMaterialReceiptsByFacilityId(value, originalDeletedDate)
            item.ReActivateRecord(item.ID)
        Next
        Dim child19 As New Packrun(mSysArgs, mDbTransaction)
        For Each item In child19.ListAsPackrunsByFacilityId(value, originalDeletedDate)
            item.ReActivateRecord(item.ID)
        Next
        Dim child20 As New Pallet(mSysArgs, mDbTransaction)
        For Each item In child20.ListAsPalletsByFacilityId(value, originalDeletedDate)
            item.ReActivateRecord(item.ID)
        Next
        Dim child21 As New ProductionPlan(mSysArgs, mDbTransaction)
        For Each item In child21.ListAsProductionPlansByFacilityId(value, originalDeletedDate)
            item.ReActivateRecord(item.ID)
        Next
        Dim child22 As New ProductionPlanTemplate(mSysArgs, mDbTransaction)
        For Each item In child22.ListAsProductionPlanTemplatesByFacilityId(value, originalDeletedDate)
            item.ReActivateRecord(item.ID)
        Next
        Dim child23 As New ProductToPalletTypeFacilityToMaterialSet(mSysArgs, mDbTransaction)
        For Each item In child23.ListAsProductToPalletTypeFacilityToMaterialSetsByFacilityId(value, originalDeletedDate)
            item.ReActivateRecord(item.ID)
        Next
        Dim child24 As New ReworkRun(mSysArgs, mDbTransaction)
        For Each item In child24.ListAsReworkRunsByFacilityId(value, originalDeletedDate)
            item.ReActivateRecord(item.ID)
        Next
        Dim child25 As New SupplierModule(mSysArgs, mDbTransaction)
        For Each item In child25.ListAsSupplierModulesByFacilityId(value, originalDeletedDate)
            item.ReActivateRecord(item.ID)
        Next
        Dim child26 As New TemplateGraderSetup(mSysArgs, mDbTransaction)
        For Each item In child26.ListAsTemplateGraderSetupsByFacilityId(value, originalDeletedDate)
            item.ReActivateRecord(item.ID)
        Next
        Dim child27 As New TransPackagingMaterialInventory(mSysArgs, mDbTransaction)
        For Each item In child27.ListAsTransPackagingMaterialInventorysByFacilityId(value, originalDeletedDate)
            item.ReActivateRecord(item.ID)
        Next
        Dim child28 As New TruckLoad(mSysArgs, mDbTransaction)
        For Each item In child28.ListAsTruckLoadsByFacilityId(value, originalDeletedDate)
            item.ReActivateRecord(item.ID)
        Next
    End Sub
#End Region

#Region "List Methods"

    ''' <summary>
    ''' The explicit column list sets what each row carries into OpenRecordByDataRow. The where
    ''' clause starts empty, and CreateCommand builds any filtering from filterArgs. Every returned
    ''' Facility is a new instance bound to this object's transaction, so further saves or reads
    ''' through it stay in the same unit of work. An empty table gives an empty list, not Nothing.
    ''' </summary>
    Public Overloads Function ListByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of Facility)
        Dim obj As Facility
        Dim datTable As DataTable
        Dim lst As New List(Of Facility)
        Dim strSQL As String
        ' The same column list appears again in the private Facilitys overload. If a column is
        ' added or removed here, make the same change there so both methods fill Facility objects
        ' alike.
        strSQL = "SELECT  FacilityId, FacilityCode, FacilityDescription, FacilityTypeId, DeletedDate, CreatedDateTime, ConcurTimeStamp, IpNumber, EntityId, CustomerGroupId, PackerId, GraderId, LabelAddressText, AutoTransfer, TransferToFacilityId, FreightPayeeCode, AutoLoadAndTransfer, WeightOnInwardsReceipt, EnableSiteToSiteTransfers, AccountingBranchId, MarketCreditSystemCode, LocationRoomID, UseDetailsForDocs, ReportAddress, Phone, Fax, Email, WebAddress, GSTNumber, ABNNumber, Logo, BankDetails, RepName, SpecifyTransferValidation, StrictTransferValidation, RegionId, InwardsCustomFileFormatId, EnableInwardsReceiptEdi, DespatchCustomFileFormatId, EnableDespatchEdi, InwardsEdiDeliveryMethodId, EnablePackrunEdi, DespatchEdiDeliveryMethodId, PackrunCustomFileFormatId, PackrunEdiDeliveryMethodId, InwardsEdiReportFormatId, PackrunEdiReportFormatId, DespatchEdiReportFormatId, EDIName, ExternalPackagingAccount, TwoICPhone, TwoICEmail, TwoICAddress FROM [dbo].[Facility]"
        Dim strSQLWhere As String = String.Empty

        Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, strSQL, strSQLWhere)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, Me.mDbTransaction, cmd)
        End Using

        For Each row As DataRow In datTable.Rows
            obj = New Facility(mSysArgs, Me.mDbTransaction)
            obj.OpenRecordByDataRow(row)
            lst.Add(obj)
        Next

        Return lst
    End Function

    ''' <summary>
    ''' Uses a fresh, empty Facility.FilterArguments, so every Facility row is read.
    ''' </summary>
    Public Overloads Function Facilitys() As System.Linq.IQueryable(Of Facility)
        Return Me.Facilitys(New Facility.FilterArguments())
    End Function
    ''' <summary>
    ''' Loads the rows exactly as ListByFilterArguments does, then wraps the finished array with
    ''' AsQueryable. Any LINQ query a caller writes against the result therefore runs in memory over
    ''' rows already fetched, and is not turned into SQL.
    ''' </summary>
    Private Overloads Function Facilitys(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Linq.IQueryable(Of Facility)
        Dim lst As New List(Of Facility)
        Dim obj As Facility
        Dim datTable As DataTable
        Dim strSQL As String
        strSQL = "SELECT  FacilityId, FacilityCode, FacilityDescription, FacilityTypeId, DeletedDate, CreatedDateTime, ConcurTimeStamp, IpNumber, EntityId, CustomerGroupId, PackerId, GraderId, LabelAddressText, AutoTransfer, TransferToFacilityId, FreightPayeeCode, AutoLoadAndTransfer, WeightOnInwardsReceipt, EnableSiteToSiteTransfers, AccountingBranchId, MarketCreditSystemCode, LocationRoomID, UseDetailsForDocs, ReportAddress, Phone, Fax, Email, WebAddress, GSTNumber, ABNNumber, Logo, BankDetails, RepName, SpecifyTransferValidation, StrictTransferValidation, RegionId, InwardsCustomFileFormatId, EnableInwardsReceiptEdi, DespatchCustomFileFormatId, EnableDespatchEdi, InwardsEdiDeliveryMethodId, EnablePackrunEdi, DespatchEdiDeliveryMethodId, PackrunCustomFileFormatId, PackrunEdiDeliveryMethodId, InwardsEdiReportFormatId, PackrunEdiReportFormatId, DespatchEdiReportFormatId, EDIName, ExternalPackagingAccount, TwoICPhone, TwoICEmail, TwoICAddress FROM [dbo].[Facility]"
        Dim strSQLWhere As String = String.Empty

        Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, strSQL, strSQLWhere)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, Me.mDbTransaction, cmd)
        End Using

        For Each row As DataRow In datTable.Rows
            obj = New Facility(mSysArgs, Me.mDbTransaction)
            obj.OpenRecordByDataRow(row)
            lst.Add(obj)
        Next

        Return lst.ToArray.AsQueryable
    End Function

    ''' <summary>
    ''' Uses a default filter, so the whole list is returned under the rules of the overload below.
    ''' </summary>
    Public Overrides Function ListAsDataTable() As DataTable
        Return Me.ListAsDataTable(New Facility.FilterArguments())
    End Function

    ''' <summary>
    ''' winform and webservice clients get their table from DalvaVanProvider. Every other client
    ''' type builds the query locally from LIST_SQL and LIST_SQL_ORDER_BY.
    ''' </summary>
    Public Overrides Function ListAsDataTable(filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
        Dim datTable As DataTable

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.winform, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.webservice
                datTable = mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Dim sql As String
                Dim sqlOrderBy As String
                Dim sqlWhere2 As String
                ' Only an empty OptionalStringArgument is recognised. Any other value raises a
                ' SystemException, so a caller that wants a different list shape needs a new case
                ' added here.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sql = Facility.LIST_SQL
                        sqlOrderBy = Facility.LIST_SQL_ORDER_BY
                        sqlWhere2 = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select
                ' The where clause is built from the filter argument list before the command is
                ' created. The second where fragment stays empty for the default case.
                Dim sqlWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
                Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, sqlWhere, sqlOrderBy, sqlWhere2)
                    datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
                End Using
        End Select
        Return datTable
    End Function
    ''' <summary>
    ''' Delegates with a default filter. That filter gets the null-record condition added below when
    ''' HideNullRecord is set.
    ''' </summary>
    Public Overrides Function FetchListForComboControl() As DataTable
        Return Me.FetchListForComboControl(New Facility.FilterArguments())
    End Function

    ''' <summary>
    ''' Builds the combo source with ID, Code and Description columns, ordered by FacilityCode
    ''' ascending. The shared base-class overload then runs it with the where clause taken from
    ''' filterArgs. Any OptionalStringArgument other than empty throws.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
        Dim sql As String
        Dim sqlOrderBy As String
        Dim sqlWhere2 As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sqlWhere2 = ""
                sqlOrderBy = ""
                sql = "SELECT  [dbo].[Facility].FacilityId As [ID], [dbo].[Facility].FacilityCode AS [Code] FROM [dbo].[Facility]"
                sqlOrderBy = " ORDER BY [dbo].[Facility].FacilityCode ASC"
                ' This second assignment replaces the statement above. The query that actually
                ' runs also returns the Description column.
                sql = "SELECT  [dbo].[Facility].FacilityId As [ID], [dbo].[Facility].FacilityCode AS [Code], [dbo].[Facility].FacilityDescription AS [Description] FROM [dbo].[Facility]"
                ' When HideNullRecord is set, a condition of Id greater than -1 is written into
                ' the caller's filter object itself. The row with Id -1 is then left out, and the
                ' condition stays on that object after the call returns. The CType needs
                ' filterArgs to really be a Facility.FilterArguments. Another IFilterArguments
                ' type raises InvalidCastException here. This step has to run before
                ' CreateWhereFromArrayList so the condition is part of the generated where clause.
                If Me.HideNullRecord Then
                    CType(filterArgs, Facility.FilterArguments).Id(">") = -1
                End If
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim sqlWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Return Me.FetchListForComboControl(filterArgs, sql, sqlWhere, sqlOrderBy, sqlWhere2)
    End Function

    ''' <summary>
    ''' FacilityCode is the only uniqueness key. For example, a row whose code already appears in
    ''' another row of datTable makes this return False. GetMappedFieldNames turns the logical field
    ''' name into whatever column name the table uses, so the check still works when the DataTable's
    ''' column naming differs.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        Dim lstFields As String() = New String(0) {"FacilityCode"}
        lstFields = Me.GetMappedFieldNames(lstFields)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, lstFields)
    End Function

    ''' <summary>
    ''' Passes an empty SQL string, which leaves the query text entirely to the two-argument
    ''' FetchList overload.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
        Dim strSQL As String = String.Empty
        Return Me.FetchList(filterArgs, strSQL)
    End Function

    ''' <summary>
    ''' No fetch names are handled locally. For client types other than winform and webservice, any
    ''' fetchName raises a SystemException naming the fetch and this type.
    ''' </summary>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As Torvovia.Interfaces.IFilterArguments) As DataSet
        Dim ds As DataSet
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.winform, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.webservice
                ds = mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select

        Return ds
    End Function

    ''' <summary>
    ''' Unlike FetchDataSet, an unsupported method name does not throw. The caller gets False along
    ''' with a message in errmsg that names the method and this type. Provider-backed clients get
    ''' whatever success flag and message DalvaVanProvider returns.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        Dim success As Boolean
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.winform, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.webservice
                success = mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        success = False
                End Select
        End Select

        Return success
    End Function
    ''' <summary>
    ''' Follows the same rule as the string overload. Locally, every fetchName is reported as
    ''' unsupported through errMsg and a False result, and provider-backed clients defer to
    ''' DalvaVanProvider.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
        Dim success As Boolean
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.winform, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.webservice
                success = mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        success = False
                End Select
        End Select

        Return success
    End Function

    ''' <summary>
    ''' Passes Nothing as the argument to the ListAsFacilitys overload, so what comes back depends
    ''' entirely on how that overload treats a Nothing argument.
    ''' </summary>
    Public Function ListAsFacilitys() As System.Collections.Generic.List(Of Facility)
        Return ListAsFacilitys(Nothing)
    End Function

#End Region

End Class
