Imports System.Collections.Generic
Imports System.Data
Imports DorleZa.DapperObjects.Mapping

Partial Public Class Facility
    Inherits Torvovia.Core.BaseBusinessClass


#Region "Custom List Functions"
    ''' <summary>
    ''' Loads every Facility that matches filterArgs as a fully built object. It is private. The
    ''' ListAsFacilitysBy... wrappers below call it, and each of them sets a DeletedDate cutoff
    ''' first.
    ''' </summary>
    Private Function ListAsFacilitys(filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of Facility)
        Dim listOfFacilitys As New List(Of Facility)
        Dim dt As DataTable
        Dim facilityRow As Facility
        Dim sqlCols As String
        Dim sqlORDERBY As String

        ' The columns are spelled out rather than selected with a star, so this list fixes
        ' exactly which fields each DataRow holds. A column left out here is absent from every
        ' row that OpenRecordByDataRow receives. A field added to the Facility table therefore
        ' has to be added here too before the objects built below can see it. The text has no
        ' WHERE clause, because the restriction travels separately in filterArgs into
        ' CreateCommand.
        sqlCols = "SELECT  FacilityId, FacilityCode, FacilityDescription, FacilityTypeId, DeletedDate, CreatedDateTime, ConcurTimeStamp, " & _
            "IpNumber, EntityId, CustomerGroupId, PackerId, GraderId, LabelAddressText, AutoTransfer, TransferToFacilityId, " & _
            "FreightPayeeCode, AutoLoadAndTransfer, WeightOnInwardsReceipt, EnableSiteToSiteTransfers, AccountingBranchId, " & _
            "MarketCreditSystemCode, LocationRoomID, UseDetailsForDocs, ReportAddress, Phone, Fax, Email, WebAddress, " & _
            "GSTNumber, ABNNumber, Logo, BankDetails, RepName, SpecifyTransferValidation, StrictTransferValidation, RegionId, " & _
            "InwardsCustomFileFormatId, EnableInwardsReceiptEdi, DespatchCustomFileFormatId, EnableDespatchEdi, " & _
            "InwardsEdiDeliveryMethodId, EnablePackrunEdi, DespatchEdiDeliveryMethodId, PackrunCustomFileFormatId, " & _
            "PackrunEdiDeliveryMethodId, InwardsEdiReportFormatId, PackrunEdiReportFormatId, DespatchEdiReportFormatId, " & _
            "EDIName, ExternalPackagingAccount, TwoICPhone, TwoICEmail, TwoICAddress " & _
            "FROM [dbo].[Facility]"
        ' No sort is passed, so this method puts no order on the rows. Callers that need a
        ' stable order, for example for display, must sort the returned list themselves.
        sqlORDERBY = String.Empty
        ' The command is disposed as soon as the DataTable has been returned, and the loop
        ' below works only on that in-memory table. mDbTransaction goes to both calls, so the
        ' select is built and run on the same transaction this object holds.
        Using cmd As Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlCols, sqlORDERBY)
            dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
        ' Zero matching rows give an empty list, never Nothing, because the list is created
        ' before the query runs. Callers can loop over the result without a null check.
        For Each dr As DataRow In dt.Rows
            ' Each row gets its own new Facility carrying this instance's mSysArgs and
            ' mDbTransaction, so every returned object shares the caller's settings and
            ' transaction. The current instance is only used to run the query; its own record
            ' is not opened or changed by the listing.
            facilityRow = New Facility(mSysArgs, mDbTransaction)
            facilityRow.OpenRecordByDataRow(dr)
            listOfFacilitys.Add(facilityRow)
        Next
        Return listOfFacilitys
    End Function
    ''' <summary>
    ''' Works like ListAsFacilitys, but the columns come from FetchListWithProperties for the
    ''' names in propertyList instead of the fixed list above. Each object is opened from a row
    ''' holding only those columns, so fields outside propertyList are not loaded from the
    ''' database on these objects.
    ''' </summary>
    Public Function ListAsFacilitysWithProperties(filterArgs As Torvovia.Interfaces.IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of Facility)
        Dim listOfFacilitys As New List(Of Facility)
        Dim dt As DataTable
        Dim facilityRow As Facility

        ' No filter is added here; filterArgs reaches the base call unchanged. Unlike the
        ' By... wrappers, any DeletedDate cutoff must already be set by the caller, or deleted
        ' sites are not excluded by this method.
        dt = MyBase.FetchListWithProperties(filterArgs, propertyList)
        For Each dr As DataRow In dt.Rows
            facilityRow = New Facility(mSysArgs, mDbTransaction)
            facilityRow.OpenRecordByDataRow(dr)
            listOfFacilitys.Add(facilityRow)
        Next
        Return listOfFacilitys
    End Function
#End Region

#Region "Facilitys By Facility Type Id"

    ''' <summary>
    ''' Fetch queryable list of Facilitys by FacilityTypeId
    ''' </summary>
    ''' <param name="value">value to restrict return</param>
    ''' <returns>queryable collection of Facility objects</returns>
    ''' <remarks>Suit LINQ queries with deferred execution</remarks>
    Public Function FacilitysByFacilityTypeId(value As Integer, deletedDate As Date) As IQueryable(Of Facility)
        ' Each call builds a fresh FilterArguments, so filters set by one call never carry
        ' into the next. The cutoff keeps rows whose DeletedDate is on or after deletedDate.
        ' For example, a cutoff of today keeps sites deleted today or later and drops one
        ' deleted yesterday. An earlier cutoff therefore widens the set.
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = deletedDate
        ' FacilityTypeId must equal value exactly, and both restrictions are set on the same
        ' arguments object before it is handed on.
        myFilterArguments.FacilityTypeId("=") = value
        Return Me.Facilitys(myFilterArguments)
    End Function
    ''' <summary>
    ''' Fetch list of Facilitys as DataTable by FacilityTypeId
    ''' </summary>
    ''' <param name="value">value to restrict return</param>
    ''' <returns>List of Facility as a DataTable</returns>
    ''' <remarks>Suit FormCreate.aspx</remarks>
    Public Function ListAsDataTableByFacilityTypeId(value As Integer, deletedDate As Date) As DataTable
        ' Uses the same two filters as FacilitysByFacilityTypeId but returns a DataTable from
        ' ListAsDataTable. The columns of that table are decided by ListAsDataTable, not by
        ' the SELECT in ListAsFacilitys.
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = deletedDate
        myFilterArguments.FacilityTypeId("=") = value
        Return Me.ListAsDataTable(myFilterArguments)
    End Function
    ''' <summary>
    ''' Fetch list of Facilitys as generic List by FacilityTypeId
    ''' </summary>
    ''' <param name="value">value to restrict return</param>
    ''' <returns>Generic list of Facility</returns>
    ''' <remarks>Suit FormCreate.aspx</remarks>
    Public Function ListAsFacilitysByFacilityTypeId(value As Integer, deletedDate As Date) As List(Of Facility)
        ' Uses the same filters again but goes through the private ListAsFacilitys. Each row
        ' becomes a Facility built from the fixed column list and sharing this instance's
        ' transaction.
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = deletedDate
        myFilterArguments.FacilityTypeId("=") = value
        Return Me.ListAsFacilitys(myFilterArguments)
    End Function
    ''' <summary>
    ''' Fetch list of FacilityId and FacilityDescription Columns of the table as a DataTable filtered by FacilityTypeId
    ''' </summary>
    ''' <returns>DataTable</returns>
    ''' <remarks>Suits WebControls</remarks>
    Public Function FetchListForComboControlByFacilityTypeId(value As Integer, deletedDate As Date) As DataTable
        ' Keep these filters in step with the other three FacilityTypeId methods and
        ' RecordCountByFacilityTypeId. Otherwise a drop-down would offer a different set of
        ' sites than the matching list or count shows.
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = deletedDate
        myFilterArguments.FacilityTypeId("=") = value
        Return Me.FetchListForComboControl(myFilterArguments)
    End Function
#End Region
#Region "Facilitys By Deleted Date"

    ''' <summary>
    ''' Fetch queryable list of Facilitys by DeletedDate
    ''' </summary>
    ''' <param name="value">value to restrict return</param>
    ''' <returns>queryable collection of Facility objects</returns>
    ''' <remarks>Suit LINQ queries with deferred execution</remarks>
    Public Function FacilitysByDeletedDate(value As Date) As IQueryable(Of Facility)
        ' This group takes no second argument. value itself is the cutoff and the only filter,
        ' so every site deleted on or after value comes back whatever its type, group, packer
        ' or region.
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = value
        Return Me.Facilitys(myFilterArguments)
    End Function
    ''' <summary>
    ''' Fetch list of Facilitys as DataTable by DeletedDate
    ''' </summary>
    ''' <param name="value">value to restrict return</param>
    ''' <returns>List of Facility as a DataTable</returns>
    ''' <remarks>Suit FormCreate.aspx</remarks>
    Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
        ' The single cutoff is the only condition, so the table can hold sites of every type.
        ' Narrow it with one of the By...Id methods when a type, group or region matters.
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = value
        Return Me.ListAsDataTable(myFilterArguments)
    End Function
    ''' <summary>
    ''' Fetch list of Facilitys as generic List by DeletedDate
    ''' </summary>
    ''' <param name="value">value to restrict return</param>
    ''' <returns>Generic list of Facility</returns>
    ''' <remarks>Suit FormCreate.aspx</remarks>
    Public Function ListAsFacilitysByDeletedDate(value As Date) As List(Of Facility)
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = value
        Return Me.ListAsFacilitys(myFilterArguments)
    End Function
    ''' <summary>
    ''' Fetch list of FacilityId and FacilityDescription Columns of the table as a DataTable filtered by DeletedDate
    ''' </summary>
    ''' <returns>DataTable</returns>
    ''' <remarks>Suits WebControls</remarks>
    Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
        ' The drop-down filled from this holds every site that passes the cutoff. With an
        ' early value that can include sites from all groups and regions.
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = value
        Return Me.FetchListForComboControl(myFilterArguments)
    End Function
#End Region
#Region "Facilitys By Entity Id"

    ''' <summary>
    ''' Fetch queryable list of Facilitys by EntityId
    ''' </summary>
    ''' <param name="value">value to restrict return</param>
    ''' <returns>queryable collection of Facility objects</returns>
    ''' <remarks>Suit LINQ queries with deferred execution</remarks>
    Public Function FacilitysByEntityId(value As Integer, deletedDate As Date) As IQueryable(Of Facility)
        ' Filters on EntityId with the same cutoff rule as the other groups. The four EntityId
        ' methods differ only in the shape of what they return, so a change to the filter
        ' belongs in all four and in RecordCountByEntityId.
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = deletedDate
        myFilterArguments.EntityId("=") = value
        Return Me.Facilitys(myFilterArguments)
    End Function
    ''' <summary>
    ''' Fetch list of Facilitys as DataTable by EntityId
    ''' </summary>
    ''' <param name="value">value to restrict return</param>
    ''' <returns>List of Facility as a DataTable</returns>
    ''' <remarks>Suit FormCreate.aspx</remarks>
    Public Function ListAsDataTableByEntityId(value As Integer, deletedDate As Date) As DataTable
        ' Same EntityId and cutoff filters as above, returned as a DataTable from
        ' ListAsDataTable instead of as objects.
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = deletedDate
        myFilterArguments.EntityId("=") = value
        Return Me.ListAsDataTable(myFilterArguments)
    End Function
    ''' <summary>
    ''' Fetch list of Facilitys as generic List by EntityId
    ''' </summary>
    ''' <param name="value">value to restrict return</param>
    ''' <returns>Generic list of Facility</returns>
    ''' <remarks>Suit FormCreate.aspx</remarks>
    Public Function ListAsFacilitysByEntityId(value As Integer, deletedDate As Date) As List(Of Facility)
        ' Same filters, returned as full Facility objects through ListAsFacilitys with its
        ' fixed column list.
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = deletedDate
        myFilterArguments.EntityId("=") = value
        Return Me.ListAsFacilitys(myFilterArguments)
    End Function
    ''' <summary>
    ''' Fetch list of FacilityId and FacilityDescription Columns of the table as a DataTable filtered by EntityId
    ''' </summary>
    ''' <returns>DataTable</returns>
    ''' <remarks>Suits WebControls</remarks>
    Public Function FetchListForComboControlByEntityId(value As Integer, deletedDate As Date) As DataTable
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = deletedDate
        myFilterArguments.EntityId("=") = value
        Return Me.FetchListForComboControl(myFilterArguments)
    End Function
#End Region
#Region "Facilitys By Customer Group Id"

    ''' <summary>
    ''' Fetch queryable list of Facilitys by CustomerGroupId
    ''' </summary>
    ''' <param name="value">value to restrict return</param>
    ''' <returns>queryable collection of Facility objects</returns>
    ''' <remarks>Suit LINQ queries with deferred execution</remarks>
    Public Function FacilitysByCustomerGroupId(value As Integer, deletedDate As Date) As IQueryable(Of Facility)
        ' value is compared with "=" against CustomerGroupId, so one call covers a single
        ' group id. Sites in other groups are excluded even if everything else about them
        ' matches.
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = deletedDate
        myFilterArguments.CustomerGroupId("=") = value
        Return Me.Facilitys(myFilterArguments)
    End Function
    ''' <summary>
    ''' Fetch list of Facilitys as DataTable by CustomerGroupId
    ''' </summary>
    ''' <param name="value">value to restrict return</param>
    ''' <returns>List of Facility as a DataTable</returns>
    ''' <remarks>Suit FormCreate.aspx</remarks>
    Public Function ListAsDataTableByCustomerGroupId(value As Integer, deletedDate As Date) As DataTable
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = deletedDate
        myFilterArguments.CustomerGroupId("=") = value
        Return Me.ListAsDataTable(myFilterArguments)
    End Function
    ''' <summary>
    ''' Fetch list of Facilitys as generic List by CustomerGroupId
    ''' </summary>
    ''' <param name="value">value to restrict return</param>
    ''' <returns>Generic list of Facility</returns>
    ''' <remarks>Suit FormCreate.aspx</remarks>
    Public Function ListAsFacilitysByCustomerGroupId(value As Integer, deletedDate As Date) As List(Of Facility)
        ' Each returned Facility is a separate object sharing this instance's transaction.
        ' Changing one does not change the others or this instance.
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = deletedDate
        myFilterArguments.CustomerGroupId("=") = value
        Return Me.ListAsFacilitys(myFilterArguments)
    End Function
    ''' <summary>
    ''' Fetch list of FacilityId and FacilityDescription Columns of the table as a DataTable filtered by CustomerGroupId
    ''' </summary>
    ''' <returns>DataTable</returns>
    ''' <remarks>Suits WebControls</remarks>
    Public Function FetchListForComboControlByCustomerGroupId(value As Integer, deletedDate As Date) As DataTable
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = deletedDate
        myFilterArguments.CustomerGroupId("=") = value
        Return Me.FetchListForComboControl(myFilterArguments)
    End Function
#End Region
#Region "Facilitys By Packer Id"

    ''' <summary>
    ''' Fetch queryable list of Facilitys by PackerId
    ''' </summary>
    ''' <param name="value">value to restrict return</param>
    ''' <returns>queryable collection of Facility objects</returns>
    ''' <remarks>Suit LINQ queries with deferred execution</remarks>
    Public Function FacilitysByPackerId(value As Integer, deletedDate As Date) As IQueryable(Of Facility)
        ' PackerId must equal value, and the cutoff still applies. A site for this packer that
        ' was deleted before deletedDate is left out.
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = deletedDate
        myFilterArguments.PackerId("=") = value
        Return Me.Facilitys(myFilterArguments)
    End Function
    ''' <summary>
    ''' Fetch list of Facilitys as DataTable by PackerId
    ''' </summary>
    ''' <param name="value">value to restrict return</param>
    ''' <returns>List of Facility as a DataTable</returns>
    ''' <remarks>Suit FormCreate.aspx</remarks>
    Public Function ListAsDataTableByPackerId(value As Integer, deletedDate As Date) As DataTable
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = deletedDate
        myFilterArguments.PackerId("=") = value
        Return Me.ListAsDataTable(myFilterArguments)
    End Function
    ''' <summary>
    ''' Fetch list of Facilitys as generic List by PackerId
    ''' </summary>
    ''' <param name="value">value to restrict return</param>
    ''' <returns>Generic list of Facility</returns>
    ''' <remarks>Suit FormCreate.aspx</remarks>
    Public Function ListAsFacilitysByPackerId(value As Integer, deletedDate As Date) As List(Of Facility)
        ' Same filters as FacilitysByPackerId, returned as full objects loaded from the fixed
        ' column list.
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = deletedDate
        myFilterArguments.PackerId("=") = value
        Return Me.ListAsFacilitys(myFilterArguments)
    End Function
    ''' <summary>
    ''' Fetch list of FacilityId and FacilityDescription Columns of the table as a DataTable filtered by PackerId
    ''' </summary>
    ''' <returns>DataTable</returns>
    ''' <remarks>Suits WebControls</remarks>
    Public Function FetchListForComboControlByPackerId(value As Integer, deletedDate As Date) As DataTable
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = deletedDate
        myFilterArguments.PackerId("=") = value
        Return Me.FetchListForComboControl(myFilterArguments)
    End Function
#End Region
#Region "Facilitys By Grader Id"

    ''' <summary>
    ''' Fetch queryable list of Facilitys by GraderId
    ''' </summary>
    ''' <param name="value">value to restrict return</param>
    ''' <returns>queryable collection of Facility objects</returns>
    ''' <remarks>Suit LINQ queries with deferred execution</remarks>
    Public Function FacilitysByGraderId(value As Integer, deletedDate As Date) As IQueryable(Of Facility)
        ' GraderId must equal value, and the cutoff still applies. A site for this grader that
        ' was deleted before deletedDate is left out.
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = deletedDate
        myFilterArguments.GraderId("=") = value
        Return Me.Facilitys(myFilterArguments)
    End Function
    ''' <summary>
    ''' Fetch list of Facilitys as DataTable by GraderId
    ''' </summary>
    ''' <param name="value">value to restrict return</param>
    ''' <returns>List of Facility as a DataTable</returns>
    ''' <remarks>Suit FormCreate.aspx</remarks>
    Public Function ListAsDataTableByGraderId(value As Integer, deletedDate As Date) As DataTable
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = deletedDate
        myFilterArguments.GraderId("=") = value
        Return Me.ListAsDataTable(myFilterArguments)
    End Function
    ''' <summary>
    ''' Fetch list of Facilitys as generic List by GraderId
    ''' </summary>
    ''' <param name="value">value to restrict return</param>
    ''' <returns>Generic list of Facility</returns>
    ''' <remarks>Suit FormCreate.aspx</remarks>
    Public Function ListAsFacilitysByGraderId(value As Integer, deletedDate As Date) As List(Of Facility)
        ' Same filters as FacilitysByGraderId, returned as full objects loaded from the fixed
        ' column list.
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = deletedDate
        myFilterArguments.GraderId("=") = value
        Return Me.ListAsFacilitys(myFilterArguments)
    End Function
    ''' <summary>
    ''' Fetch list of FacilityId and FacilityDescription Columns of the table as a DataTable filtered by GraderId
    ''' </summary>
    ''' <returns>DataTable</returns>
    ''' <remarks>Suits WebControls</remarks>
    Public Function FetchListForComboControlByGraderId(value As Integer, deletedDate As Date) As DataTable
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = deletedDate
        myFilterArguments.GraderId("=") = value
        Return Me.FetchListForComboControl(myFilterArguments)
    End Function
#End Region
#Region "Facilitys By Transfer To Facility Id"

    ''' <summary>
    ''' Fetch queryable list of Facilitys by TransferToFacilityId
    ''' </summary>
    ''' <param name="value">value to restrict return</param>
    ''' <returns>queryable collection of Facility objects</returns>
    ''' <remarks>Suit LINQ queries with deferred execution</remarks>
    Public Function FacilitysByTransferToFacilityId(value As Integer, deletedDate As Date) As IQueryable(Of Facility)
        ' Matches rows by their TransferToFacilityId column. The row whose own FacilityId
        ' equals value is not returned unless its TransferToFacilityId also holds that value.
        ' Passing a site's FacilityId here lists the other rows that name that site in
        ' TransferToFacilityId, not the site itself.
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = deletedDate
        myFilterArguments.TransferToFacilityId("=") = value
        Return Me.Facilitys(myFilterArguments)
    End Function
    ''' <summary>
    ''' Fetch list of Facilitys as DataTable by TransferToFacilityId
    ''' </summary>
    ''' <param name="value">value to restrict return</param>
    ''' <returns>List of Facility as a DataTable</returns>
    ''' <remarks>Suit FormCreate.aspx</remarks>
    Public Function ListAsDataTableByTransferToFacilityId(value As Integer, deletedDate As Date) As DataTable
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = deletedDate
        myFilterArguments.TransferToFacilityId("=") = value
        Return Me.ListAsDataTable(myFilterArguments)
    End Function
    ''' <summary>
    ''' Fetch list of Facilitys as generic List by TransferToFacilityId
    ''' </summary>
    ''' <param name="value">value to restrict return</param>
    ''' <returns>Generic list of Facility</returns>
    ''' <remarks>Suit FormCreate.aspx</remarks>
    Public Function ListAsFacilitysByTransferToFacilityId(value As Integer, deletedDate As Date) As List(Of Facility)
        ' Same TransferToFacilityId match as above. Returned objects carry the AutoTransfer
        ' and transfer validation columns from the fixed list, so callers can check those
        ' settings without a second read.
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = deletedDate
        myFilterArguments.TransferToFacilityId("=") = value
        Return Me.ListAsFacilitys(myFilterArguments)
    End Function
    ''' <summary>
    ''' Fetch list of FacilityId and FacilityDescription Columns of the table as a DataTable filtered by TransferToFacilityId
    ''' </summary>
    ''' <returns>DataTable</returns>
    ''' <remarks>Suits WebControls</remarks>
    Public Function FetchListForComboControlByTransferToFacilityId(value As Integer, deletedDate As Date) As DataTable
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = deletedDate
        myFilterArguments.TransferToFacilityId("=") = value
        Return Me.FetchListForComboControl(myFilterArguments)
    End Function
#End Region
#Region "Facilitys By Accounting Branch Id"

    ''' <summary>
    ''' Fetch queryable list of Facilitys by AccountingBranchId
    ''' </summary>
    ''' <param name="value">value to restrict return</param>
    ''' <returns>queryable collection of Facility objects</returns>
    ''' <remarks>Suit LINQ queries with deferred execution</remarks>
    Public Function FacilitysByAccountingBranchId(value As Integer, deletedDate As Date) As IQueryable(Of Facility)
        ' AccountingBranchId must equal value, and the cutoff still applies. Sites with no
        ' branch in that column are not matched by any integer value passed here.
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = deletedDate
        myFilterArguments.AccountingBranchId("=") = value
        Return Me.Facilitys(myFilterArguments)
    End Function
    ''' <summary>
    ''' Fetch list of Facilitys as DataTable by AccountingBranchId
    ''' </summary>
    ''' <param name="value">value to restrict return</param>
    ''' <returns>List of Facility as a DataTable</returns>
    ''' <remarks>Suit FormCreate.aspx</remarks>
    Public Function ListAsDataTableByAccountingBranchId(value As Integer, deletedDate As Date) As DataTable
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = deletedDate
        myFilterArguments.AccountingBranchId("=") = value
        Return Me.ListAsDataTable(myFilterArguments)
    End Function
    ''' <summary>
    ''' Fetch list of Facilitys as generic List by AccountingBranchId
    ''' </summary>
    ''' <param name="value">value to restrict return</param>
    ''' <returns>Generic list of Facility</returns>
    ''' <remarks>Suit FormCreate.aspx</remarks>
    Public Function ListAsFacilitysByAccountingBranchId(value As Integer, deletedDate As Date) As List(Of Facility)
        ' Same filters as FacilitysByAccountingBranchId, returned as full objects.
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = deletedDate
        myFilterArguments.AccountingBranchId("=") = value
        Return Me.ListAsFacilitys(myFilterArguments)
    End Function
    ''' <summary>
    ''' Fetch list of FacilityId and FacilityDescription Columns of the table as a DataTable filtered by AccountingBranchId
    ''' </summary>
    ''' <returns>DataTable</returns>
    ''' <remarks>Suits WebControls</remarks>
    Public Function FetchListForComboControlByAccountingBranchId(value As Integer, deletedDate As Date) As DataTable
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = deletedDate
        myFilterArguments.AccountingBranchId("=") = value
        Return Me.FetchListForComboControl(myFilterArguments)
    End Function
#End Region
#Region "Facilitys By Location Room ID"

    ''' <summary>
    ''' Fetch queryable list of Facilitys by LocationRoomID
    ''' </summary>
    ''' <param name="value">value to restrict return</param>
    ''' <returns>queryable collection of Facility objects</returns>
    ''' <remarks>Suit LINQ queries with deferred execution</remarks>
    Public Function FacilitysByLocationRoomId(value As Integer, deletedDate As Date) As IQueryable(Of Facility)
        ' Filters on LocationRoomId with the same cutoff rule. Only the one room id in value
        ' is matched.
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = deletedDate
        myFilterArguments.LocationRoomId("=") = value
        Return Me.Facilitys(myFilterArguments)
    End Function
    ''' <summary>
    ''' Fetch list of Facilitys as DataTable by LocationRoomID
    ''' </summary>
    ''' <param name="value">value to restrict return</param>
    ''' <returns>List of Facility as a DataTable</returns>
    ''' <remarks>Suit FormCreate.aspx</remarks>
    Public Function ListAsDataTableByLocationRoomId(value As Integer, deletedDate As Date) As DataTable
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = deletedDate
        myFilterArguments.LocationRoomId("=") = value
        Return Me.ListAsDataTable(myFilterArguments)
    End Function
    ''' <summary>
    ''' Fetch list of Facilitys as generic List by LocationRoomID
    ''' </summary>
    ''' <param name="value">value to restrict return</param>
    ''' <returns>Generic list of Facility</returns>
    ''' <remarks>Suit FormCreate.aspx</remarks>
    Public Function ListAsFacilitysByLocationRoomId(value As Integer, deletedDate As Date) As List(Of Facility)
        ' Same filters as FacilitysByLocationRoomId, returned as full objects loaded from the
        ' fixed column list.
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = deletedDate
        myFilterArguments.LocationRoomId("=") = value
        Return Me.ListAsFacilitys(myFilterArguments)
    End Function
    ''' <summary>
    ''' Fetch list of FacilityId and FacilityDescription Columns of the table as a DataTable filtered by LocationRoomID
    ''' </summary>
    ''' <returns>DataTable</returns>
    ''' <remarks>Suits WebControls</remarks>
    Public Function FetchListForComboControlByLocationRoomId(value As Integer, deletedDate As Date) As DataTable
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = deletedDate
        myFilterArguments.LocationRoomId("=") = value
        Return Me.FetchListForComboControl(myFilterArguments)
    End Function
#End Region
#Region "Facilitys By Region Id"

    ''' <summary>
    ''' Fetch queryable list of Facilitys by RegionId
    ''' </summary>
    ''' <param name="value">value to restrict return</param>
    ''' <returns>queryable collection of Facility objects</returns>
    ''' <remarks>Suit LINQ queries with deferred execution</remarks>
    Public Function FacilitysByRegionId(value As Integer, deletedDate As Date) As IQueryable(Of Facility)
        ' RegionId must equal value, and the cutoff still applies. Deleted sites in the region
        ' drop out once their DeletedDate falls before the cutoff.
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = deletedDate
        myFilterArguments.RegionId("=") = value
        Return Me.Facilitys(myFilterArguments)
    End Function
    ''' <summary>
    ''' Fetch list of Facilitys as DataTable by RegionId
    ''' </summary>
    ''' <param name="value">value to restrict return</param>
    ''' <returns>List of Facility as a DataTable</returns>
    ''' <remarks>Suit FormCreate.aspx</remarks>
    Public Function ListAsDataTableByRegionId(value As Integer, deletedDate As Date) As DataTable
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = deletedDate
        myFilterArguments.RegionId("=") = value
        Return Me.ListAsDataTable(myFilterArguments)
    End Function
    ''' <summary>
    ''' Fetch list of Facilitys as generic List by RegionId
    ''' </summary>
    ''' <param name="value">value to restrict return</param>
    ''' <returns>Generic list of Facility</returns>
    ''' <remarks>Suit FormCreate.aspx</remarks>
    Public Function ListAsFacilitysByRegionId(value As Integer, deletedDate As Date) As List(Of Facility)
        ' Same filters as FacilitysByRegionId, returned as full objects.
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = deletedDate
        myFilterArguments.RegionId("=") = value
        Return Me.ListAsFacilitys(myFilterArguments)
    End Function
    ''' <summary>
    ''' Fetch list of FacilityId and FacilityDescription Columns of the table as a DataTable filtered by RegionId
    ''' </summary>
    ''' <returns>DataTable</returns>
    ''' <remarks>Suits WebControls</remarks>
    Public Function FetchListForComboControlByRegionId(value As Integer, deletedDate As Date) As DataTable
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = deletedDate
        myFilterArguments.RegionId("=") = value
        Return Me.FetchListForComboControl(myFilterArguments)
    End Function
#End Region
#Region "Facilitys By Inwards Custom File Format Id"

    ''' <summary>
    ''' Fetch queryable list of Facilitys by InwardsCustomFileFormatId
    ''' </summary>
    ''' <param name="value">value to restrict return</param>
    ''' <returns>queryable collection of Facility objects</returns>
    ''' <remarks>Suit LINQ queries with deferred execution</remarks>
    Public Function FacilitysByInwardsCustomFileFormatId(value As Integer, deletedDate As Date) As IQueryable(Of Facility)
        ' Matches on InwardsCustomFileFormatId alone. EnableInwardsReceiptEdi is not part of
        ' the filter, so a site with inwards EDI switched off but this format id still stored
        ' is returned too.
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = deletedDate
        myFilterArguments.InwardsCustomFileFormatId("=") = value
        Return Me.Facilitys(myFilterArguments)
    End Function
    ''' <summary>
    ''' Fetch list of Facilitys as DataTable by InwardsCustomFileFormatId
    ''' </summary>
    ''' <param name="value">value to restrict return</param>
    ''' <returns>List of Facility as a DataTable</returns>
    ''' <remarks>Suit FormCreate.aspx</remarks>
    Public Function ListAsDataTableByInwardsCustomFileFormatId(value As Integer, deletedDate As Date) As DataTable
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = deletedDate
        myFilterArguments.InwardsCustomFileFormatId("=") = value
        Return Me.ListAsDataTable(myFilterArguments)
    End Function
    ''' <summary>
    ''' Fetch list of Facilitys as generic List by InwardsCustomFileFormatId
    ''' </summary>
    ''' <param name="value">value to restrict return</param>
    ''' <returns>Generic list of Facility</returns>
    ''' <remarks>Suit FormCreate.aspx</remarks>
    Public Function ListAsFacilitysByInwardsCustomFileFormatId(value As Integer, deletedDate As Date) As List(Of Facility)
        ' Returned objects include EnableInwardsReceiptEdi, so callers that only want active
        ' senders can drop the others from this list.
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = deletedDate
        myFilterArguments.InwardsCustomFileFormatId("=") = value
        Return Me.ListAsFacilitys(myFilterArguments)
    End Function
    ''' <summary>
    ''' Fetch list of FacilityId and FacilityDescription Columns of the table as a DataTable filtered by InwardsCustomFileFormatId
    ''' </summary>
    ''' <returns>DataTable</returns>
    ''' <remarks>Suits WebControls</remarks>
    Public Function FetchListForComboControlByInwardsCustomFileFormatId(value As Integer, deletedDate As Date) As DataTable
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = deletedDate
        myFilterArguments.InwardsCustomFileFormatId("=") = value
        Return Me.FetchListForComboControl(myFilterArguments)
    End Function
#End Region
#Region "Facilitys By Despatch Custom File Format Id"

    ''' <summary>
    ''' Fetch queryable list of Facilitys by DespatchCustomFileFormatId
    ''' </summary>
    ''' <param name="value">value to restrict return</param>
    ''' <returns>queryable collection of Facility objects</returns>
    ''' <remarks>Suit LINQ queries with deferred execution</remarks>
    Public Function FacilitysByDespatchCustomFileFormatId(value As Integer, deletedDate As Date) As IQueryable(Of Facility)
        ' Matches on DespatchCustomFileFormatId alone. EnableDespatchEdi is not part of the
        ' filter, so a site with despatch EDI switched off but this format id still stored is
        ' returned too.
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = deletedDate
        myFilterArguments.DespatchCustomFileFormatId("=") = value
        Return Me.Facilitys(myFilterArguments)
    End Function
    ''' <summary>
    ''' Fetch list of Facilitys as DataTable by DespatchCustomFileFormatId
    ''' </summary>
    ''' <param name="value">value to restrict return</param>
    ''' <returns>List of Facility as a DataTable</returns>
    ''' <remarks>Suit FormCreate.aspx</remarks>
    Public Function ListAsDataTableByDespatchCustomFileFormatId(value As Integer, deletedDate As Date) As DataTable
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = deletedDate
        myFilterArguments.DespatchCustomFileFormatId("=") = value
        Return Me.ListAsDataTable(myFilterArguments)
    End Function
    ''' <summary>
    ''' Fetch list of Facilitys as generic List by DespatchCustomFileFormatId
    ''' </summary>
    ''' <param name="value">value to restrict return</param>
    ''' <returns>Generic list of Facility</returns>
    ''' <remarks>Suit FormCreate.aspx</remarks>
    Public Function ListAsFacilitysByDespatchCustomFileFormatId(value As Integer, deletedDate As Date) As List(Of Facility)
        ' Returned objects include EnableDespatchEdi, so callers can separate active from
        ' inactive despatch senders after loading.
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = deletedDate
        myFilterArguments.DespatchCustomFileFormatId("=") = value
        Return Me.ListAsFacilitys(myFilterArguments)
    End Function
    ''' <summary>
    ''' Fetch list of FacilityId and FacilityDescription Columns of the table as a DataTable filtered by DespatchCustomFileFormatId
    ''' </summary>
    ''' <returns>DataTable</returns>
    ''' <remarks>Suits WebControls</remarks>
    Public Function FetchListForComboControlByDespatchCustomFileFormatId(value As Integer, deletedDate As Date) As DataTable
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = deletedDate
        myFilterArguments.DespatchCustomFileFormatId("=") = value
        Return Me.FetchListForComboControl(myFilterArguments)
    End Function
#End Region
#Region "Facilitys By Inwards Edi Delivery Method Id"

    ''' <summary>
    ''' Fetch queryable list of Facilitys by InwardsEdiDeliveryMethodId
    ''' </summary>
    ''' <param name="value">value to restrict return</param>
    ''' <returns>queryable collection of Facility objects</returns>
    ''' <remarks>Suit LINQ queries with deferred execution</remarks>
    Public Function FacilitysByInwardsEdiDeliveryMethodId(value As Integer, deletedDate As Date) As IQueryable(Of Facility)
        ' Matches on InwardsEdiDeliveryMethodId alone. Neither EnableInwardsReceiptEdi nor the
        ' inwards format id is checked, so a site can match here with no inwards EDI in use.
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = deletedDate
        myFilterArguments.InwardsEdiDeliveryMethodId("=") = value
        Return Me.Facilitys(myFilterArguments)
    End Function
    ''' <summary>
    ''' Fetch list of Facilitys as DataTable by InwardsEdiDeliveryMethodId
    ''' </summary>
    ''' <param name="value">value to restrict return</param>
    ''' <returns>List of Facility as a DataTable</returns>
    ''' <remarks>Suit FormCreate.aspx</remarks>
    Public Function ListAsDataTableByInwardsEdiDeliveryMethodId(value As Integer, deletedDate As Date) As DataTable
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = deletedDate
        myFilterArguments.InwardsEdiDeliveryMethodId("=") = value
        Return Me.ListAsDataTable(myFilterArguments)
    End Function
    ''' <summary>
    ''' Fetch list of Facilitys as generic List by InwardsEdiDeliveryMethodId
    ''' </summary>
    ''' <param name="value">value to restrict return</param>
    ''' <returns>Generic list of Facility</returns>
    ''' <remarks>Suit FormCreate.aspx</remarks>
    Public Function ListAsFacilitysByInwardsEdiDeliveryMethodId(value As Integer, deletedDate As Date) As List(Of Facility)
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = deletedDate
        myFilterArguments.InwardsEdiDeliveryMethodId("=") = value
        Return Me.ListAsFacilitys(myFilterArguments)
    End Function
    ''' <summary>
    ''' Fetch list of FacilityId and FacilityDescription Columns of the table as a DataTable filtered by InwardsEdiDeliveryMethodId
    ''' </summary>
    ''' <returns>DataTable</returns>
    ''' <remarks>Suits WebControls</remarks>
    Public Function FetchListForComboControlByInwardsEdiDeliveryMethodId(value As Integer, deletedDate As Date) As DataTable
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = deletedDate
        myFilterArguments.InwardsEdiDeliveryMethodId("=") = value
        Return Me.FetchListForComboControl(myFilterArguments)
    End Function
#End Region
#Region "Facilitys By Despatch Edi Delivery Method Id"

    ''' <summary>
    ''' Fetch queryable list of Facilitys by DespatchEdiDeliveryMethodId
    ''' </summary>
    ''' <param name="value">value to restrict return</param>
    ''' <returns>queryable collection of Facility objects</returns>
    ''' <remarks>Suit LINQ queries with deferred execution</remarks>
    Public Function FacilitysByDespatchEdiDeliveryMethodId(value As Integer, deletedDate As Date) As IQueryable(Of Facility)
        ' Matches on DespatchEdiDeliveryMethodId alone. EnableDespatchEdi is not checked, so a
        ' site can match with despatch EDI switched off.
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = deletedDate
        myFilterArguments.DespatchEdiDeliveryMethodId("=") = value
        Return Me.Facilitys(myFilterArguments)
    End Function
    ''' <summary>
    ''' Fetch list of Facilitys as DataTable by DespatchEdiDeliveryMethodId
    ''' </summary>
    ''' <param name="value">value to restrict return</param>
    ''' <returns>List of Facility as a DataTable</returns>
    ''' <remarks>Suit FormCreate.aspx</remarks>
    Public Function ListAsDataTableByDespatchEdiDeliveryMethodId(value As Integer, deletedDate As Date) As DataTable
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = deletedDate
        myFilterArguments.DespatchEdiDeliveryMethodId("=") = value
        Return Me.ListAsDataTable(myFilterArguments)
    End Function
    ''' <summary>
    ''' Fetch list of Facilitys as generic List by DespatchEdiDeliveryMethodId
    ''' </summary>
    ''' <param name="value">value to restrict return</param>
    ''' <returns>Generic list of Facility</returns>
    ''' <remarks>Suit FormCreate.aspx</remarks>
    Public Function ListAsFacilitysByDespatchEdiDeliveryMethodId(value As Integer, deletedDate As Date) As List(Of Facility)
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = deletedDate
        myFilterArguments.DespatchEdiDeliveryMethodId("=") = value
        Return Me.ListAsFacilitys(myFilterArguments)
    End Function
    ''' <summary>
    ''' Fetch list of FacilityId and FacilityDescription Columns of the table as a DataTable filtered by DespatchEdiDeliveryMethodId
    ''' </summary>
    ''' <returns>DataTable</returns>
    ''' <remarks>Suits WebControls</remarks>
    Public Function FetchListForComboControlByDespatchEdiDeliveryMethodId(value As Integer, deletedDate As Date) As DataTable
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = deletedDate
        myFilterArguments.DespatchEdiDeliveryMethodId("=") = value
        Return Me.FetchListForComboControl(myFilterArguments)
    End Function
#End Region
#Region "Facilitys By Packrun Custom File Format Id"

    ''' <summary>
    ''' Fetch queryable list of Facilitys by PackrunCustomFileFormatId
    ''' </summary>
    ''' <param name="value">value to restrict return</param>
    ''' <returns>queryable collection of Facility objects</returns>
    ''' <remarks>Suit LINQ queries with deferred execution</remarks>
    Public Function FacilitysByPackrunCustomFileFormatId(value As Integer, deletedDate As Date) As IQueryable(Of Facility)
        ' Matches on PackrunCustomFileFormatId alone. EnablePackrunEdi is not part of the
        ' filter, so sites with packrun EDI switched off but this format id still stored are
        ' returned too.
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = deletedDate
        myFilterArguments.PackrunCustomFileFormatId("=") = value
        Return Me.Facilitys(myFilterArguments)
    End Function
    ''' <summary>
    ''' Fetch list of Facilitys as DataTable by PackrunCustomFileFormatId
    ''' </summary>
    ''' <param name="value">value to restrict return</param>
    ''' <returns>List of Facility as a DataTable</returns>
    ''' <remarks>Suit FormCreate.aspx</remarks>
    Public Function ListAsDataTableByPackrunCustomFileFormatId(value As Integer, deletedDate As Date) As DataTable
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = deletedDate
        myFilterArguments.PackrunCustomFileFormatId("=") = value
        Return Me.ListAsDataTable(myFilterArguments)
    End Function
    ''' <summary>
    ''' Fetch list of Facilitys as generic List by PackrunCustomFileFormatId
    ''' </summary>
    ''' <param name="value">value to restrict return</param>
    ''' <returns>Generic list of Facility</returns>
    ''' <remarks>Suit FormCreate.aspx</remarks>
    Public Function ListAsFacilitysByPackrunCustomFileFormatId(value As Integer, deletedDate As Date) As List(Of Facility)
        ' Returned objects include EnablePackrunEdi and PackrunEdiDeliveryMethodId, so callers
        ' can check both after loading without another query.
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = deletedDate
        myFilterArguments.PackrunCustomFileFormatId("=") = value
        Return Me.ListAsFacilitys(myFilterArguments)
    End Function
    ''' <summary>
    ''' Fetch list of FacilityId and FacilityDescription Columns of the table as a DataTable filtered by PackrunCustomFileFormatId
    ''' </summary>
    ''' <returns>DataTable</returns>
    ''' <remarks>Suits WebControls</remarks>
    Public Function FetchListForComboControlByPackrunCustomFileFormatId(value As Integer, deletedDate As Date) As DataTable
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = deletedDate
        myFilterArguments.PackrunCustomFileFormatId("=") = value
        Return Me.FetchListForComboControl(myFilterArguments)
    End Function
#End Region
#Region "Facilitys By Packrun Edi Delivery Method Id"

    ''' <summary>
    ''' Fetch queryable list of Facilitys by PackrunEdiDeliveryMethodId
    ''' </summary>
    ''' <param name="value">value to restrict return</param>
    ''' <returns>queryable collection of Facility objects</returns>
    ''' <remarks>Suit LINQ queries with deferred execution</remarks>
    Public Function FacilitysByPackrunEdiDeliveryMethodId(value As Integer, deletedDate As Date) As IQueryable(Of Facility)
        ' Matches on PackrunEdiDeliveryMethodId alone. EnablePackrunEdi is not checked, so a
        ' site can match here with packrun EDI switched off.
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = deletedDate
        myFilterArguments.PackrunEdiDeliveryMethodId("=") = value
        Return Me.Facilitys(myFilterArguments)
    End Function
    ''' <summary>
    ''' Fetch list of Facilitys as DataTable by PackrunEdiDeliveryMethodId
    ''' </summary>
    ''' <param name="value">value to restrict return</param>
    ''' <returns>List of Facility as a DataTable</returns>
    ''' <remarks>Suit FormCreate.aspx</remarks>
    Public Function ListAsDataTableByPackrunEdiDeliveryMethodId(value As Integer, deletedDate As Date) As DataTable
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = deletedDate
        myFilterArguments.PackrunEdiDeliveryMethodId("=") = value
        Return Me.ListAsDataTable(myFilterArguments)
    End Function
    ''' <summary>
    ''' Fetch list of Facilitys as generic List by PackrunEdiDeliveryMethodId
    ''' </summary>
    ''' <param name="value">value to restrict return</param>
    ''' <returns>Generic list of Facility</returns>
    ''' <remarks>Suit FormCreate.aspx</remarks>
    Public Function ListAsFacilitysByPackrunEdiDeliveryMethodId(value As Integer, deletedDate As Date) As List(Of Facility)
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = deletedDate
        myFilterArguments.PackrunEdiDeliveryMethodId("=") = value
        Return Me.ListAsFacilitys(myFilterArguments)
    End Function
    ''' <summary>
    ''' Fetch list of FacilityId and FacilityDescription Columns of the table as a DataTable filtered by PackrunEdiDeliveryMethodId
    ''' </summary>
    ''' <returns>DataTable</returns>
    ''' <remarks>Suits WebControls</remarks>
    Public Function FetchListForComboControlByPackrunEdiDeliveryMethodId(value As Integer, deletedDate As Date) As DataTable
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = deletedDate
        myFilterArguments.PackrunEdiDeliveryMethodId("=") = value
        Return Me.FetchListForComboControl(myFilterArguments)
    End Function
#End Region
#Region "Record count By Facility Type Id"

    ''' <summary>
    ''' Gets number of Facility records by FacilityTypeId
    ''' </summary>
    ''' <param name="value">value to restrict count</param>
    ''' <returns>Integer</returns>
    ''' <remarks>Suit FormList.aspx</remarks>
    Public Function RecordCountByFacilityTypeId(value As Integer, deletedDate As Date) As Integer
        ' Uses the same two conditions as the FacilityTypeId list methods. If the filter there
        ' changes, change it here too, or a count shown on a list form will disagree with the
        ' rows it describes.
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = deletedDate
        myFilterArguments.FacilityTypeId("=") = value
        Return Me.RecordCount(myFilterArguments)
    End Function
#End Region
#Region "Record count By Deleted Date"

    ''' <summary>
    ''' Gets number of Facility records by DeletedDate
    ''' </summary>
    ''' <param name="value">value to restrict count</param>
    ''' <returns>Integer</returns>
    ''' <remarks>Suit FormList.aspx</remarks>
    Public Function RecordCountByDeletedDate(value As Date) As Integer
        ' No id filter is set, so this counts every site deleted on or after value. For the
        ' same value it agrees with ListAsFacilitysByDeletedDate while the data is unchanged
        ' between the two calls.
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = value
        Return Me.RecordCount(myFilterArguments)
    End Function
#End Region
#Region "Record count By Entity Id"

    ''' <summary>
    ''' Gets number of Facility records by EntityId
    ''' </summary>
    ''' <param name="value">value to restrict count</param>
    ''' <returns>Integer</returns>
    ''' <remarks>Suit FormList.aspx</remarks>
    Public Function RecordCountByEntityId(value As Integer, deletedDate As Date) As Integer
        ' Counts sites matching the same EntityId and cutoff filters as
        ' ListAsFacilitysByEntityId.
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = deletedDate
        myFilterArguments.EntityId("=") = value
        Return Me.RecordCount(myFilterArguments)
    End Function
#End Region
#Region "Record count By Customer Group Id"

    ''' <summary>
    ''' Gets number of Facility records by CustomerGroupId
    ''' </summary>
    ''' <param name="value">value to restrict count</param>
    ''' <returns>Integer</returns>
    ''' <remarks>Suit FormList.aspx</remarks>
    Public Function RecordCountByCustomerGroupId(value As Integer, deletedDate As Date) As Integer
        ' Counts the sites of one customer group that pass the cutoff. The filter pair must
        ' stay identical to the CustomerGroupId list methods.
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = deletedDate
        myFilterArguments.CustomerGroupId("=") = value
        Return Me.RecordCount(myFilterArguments)
    End Function
#End Region
#Region "Record count By Packer Id"

    ''' <summary>
    ''' Gets number of Facility records by PackerId
    ''' </summary>
    ''' <param name="value">value to restrict count</param>
    ''' <returns>Integer</returns>
    ''' <remarks>Suit FormList.aspx</remarks>
    Public Function RecordCountByPackerId(value As Integer, deletedDate As Date) As Integer
        ' Counts the sites for one packer that pass the cutoff, using the same filters as the
        ' PackerId list methods.
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = deletedDate
        myFilterArguments.PackerId("=") = value
        Return Me.RecordCount(myFilterArguments)
    End Function
#End Region
#Region "Record count By Grader Id"

    ''' <summary>
    ''' Gets number of Facility records by GraderId
    ''' </summary>
    ''' <param name="value">value to restrict count</param>
    ''' <returns>Integer</returns>
    ''' <remarks>Suit FormList.aspx</remarks>
    Public Function RecordCountByGraderId(value As Integer, deletedDate As Date) As Integer
        ' Counts the sites for one grader that pass the cutoff, using the same filters as the
        ' GraderId list methods.
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = deletedDate
        myFilterArguments.GraderId("=") = value
        Return Me.RecordCount(myFilterArguments)
    End Function
#End Region
#Region "Record count By Transfer To Facility Id"

    ''' <summary>
    ''' Gets number of Facility records by TransferToFacilityId
    ''' </summary>
    ''' <param name="value">value to restrict count</param>
    ''' <returns>Integer</returns>
    ''' <remarks>Suit FormList.aspx</remarks>
    Public Function RecordCountByTransferToFacilityId(value As Integer, deletedDate As Date) As Integer
        ' Counts rows whose TransferToFacilityId equals value. The site with that FacilityId
        ' is not counted unless it also names itself in that column.
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = deletedDate
        myFilterArguments.TransferToFacilityId("=") = value
        Return Me.RecordCount(myFilterArguments)
    End Function
#End Region
#Region "Record count By Accounting Branch Id"

    ''' <summary>
    ''' Gets number of Facility records by AccountingBranchId
    ''' </summary>
    ''' <param name="value">value to restrict count</param>
    ''' <returns>Integer</returns>
    ''' <remarks>Suit FormList.aspx</remarks>
    Public Function RecordCountByAccountingBranchId(value As Integer, deletedDate As Date) As Integer
        ' Counts sites in one accounting branch that pass the cutoff, using the same filters
        ' as the AccountingBranchId list methods.
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = deletedDate
        myFilterArguments.AccountingBranchId("=") = value
        Return Me.RecordCount(myFilterArguments)
    End Function
#End Region
#Region "Record count By Location Room ID"

    ''' <summary>
    ''' Gets number of Facility records by LocationRoomID
    ''' </summary>
    ''' <param name="value">value to restrict count</param>
    ''' <returns>Integer</returns>
    ''' <remarks>Suit FormList.aspx</remarks>
    Public Function RecordCountByLocationRoomId(value As Integer, deletedDate As Date) As Integer
        ' Counts sites for one location room that pass the cutoff, using the same filters as
        ' the LocationRoomId list methods.
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = deletedDate
        myFilterArguments.LocationRoomId("=") = value
        Return Me.RecordCount(myFilterArguments)
    End Function
#End Region
#Region "Record count By Region Id"

    ''' <summary>
    ''' Gets number of Facility records by RegionId
    ''' </summary>
    ''' <param name="value">value to restrict count</param>
    ''' <returns>Integer</returns>
    ''' <remarks>Suit FormList.aspx</remarks>
    Public Function RecordCountByRegionId(value As Integer, deletedDate As Date) As Integer
        ' Counts sites in one region that pass the cutoff, using the same filters as the
        ' RegionId list methods.
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = deletedDate
        myFilterArguments.RegionId("=") = value
        Return Me.RecordCount(myFilterArguments)
    End Function
#End Region
#Region "Record count By Inwards Custom File Format Id"

    ''' <summary>
    ''' Gets number of Facility records by InwardsCustomFileFormatId
    ''' </summary>
    ''' <param name="value">value to restrict count</param>
    ''' <returns>Integer</returns>
    ''' <remarks>Suit FormList.aspx</remarks>
    Public Function RecordCountByInwardsCustomFileFormatId(value As Integer, deletedDate As Date) As Integer
        ' Counts every site holding this inwards format id, whether or not
        ' EnableInwardsReceiptEdi is set.
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = deletedDate
        myFilterArguments.InwardsCustomFileFormatId("=") = value
        Return Me.RecordCount(myFilterArguments)
    End Function
#End Region
#Region "Record count By Despatch Custom File Format Id"

    ''' <summary>
    ''' Gets number of Facility records by DespatchCustomFileFormatId
    ''' </summary>
    ''' <param name="value">value to restrict count</param>
    ''' <returns>Integer</returns>
    ''' <remarks>Suit FormList.aspx</remarks>
    Public Function RecordCountByDespatchCustomFileFormatId(value As Integer, deletedDate As Date) As Integer
        ' Counts every site holding this despatch format id, whether or not EnableDespatchEdi
        ' is set.
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = deletedDate
        myFilterArguments.DespatchCustomFileFormatId("=") = value
        Return Me.RecordCount(myFilterArguments)
    End Function
#End Region
#Region "Record count By Inwards Edi Delivery Method Id"

    ''' <summary>
    ''' Gets number of Facility records by InwardsEdiDeliveryMethodId
    ''' </summary>
    ''' <param name="value">value to restrict count</param>
    ''' <returns>Integer</returns>
    ''' <remarks>Suit FormList.aspx</remarks>
    Public Function RecordCountByInwardsEdiDeliveryMethodId(value As Integer, deletedDate As Date) As Integer
        ' Counts every site holding this inwards delivery method id, whether or not inwards
        ' EDI is enabled on it.
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = deletedDate
        myFilterArguments.InwardsEdiDeliveryMethodId("=") = value
        Return Me.RecordCount(myFilterArguments)
    End Function
#End Region
#Region "Record count By Despatch Edi Delivery Method Id"

    ''' <summary>
    ''' Gets number of Facility records by DespatchEdiDeliveryMethodId
    ''' </summary>
    ''' <param name="value">value to restrict count</param>
    ''' <returns>Integer</returns>
    ''' <remarks>Suit FormList.aspx</remarks>
    Public Function RecordCountByDespatchEdiDeliveryMethodId(value As Integer, deletedDate As Date) As Integer
        ' Counts every site holding this despatch delivery method id, whether or not despatch
        ' EDI is enabled on it.
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = deletedDate
        myFilterArguments.DespatchEdiDeliveryMethodId("=") = value
        Return Me.RecordCount(myFilterArguments)
    End Function
#End Region
#Region "Record count By Packrun Custom File Format Id"

    ''' <summary>
    ''' Gets number of Facility records by PackrunCustomFileFormatId
    ''' </summary>
    ''' <param name="value">value to restrict count</param>
    ''' <returns>Integer</returns>
    ''' <remarks>Suit FormList.aspx</remarks>
    Public Function RecordCountByPackrunCustomFileFormatId(value As Integer, deletedDate As Date) As Integer
        ' Counts every site holding this packrun format id, whether or not EnablePackrunEdi is
        ' set.
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = deletedDate
        myFilterArguments.PackrunCustomFileFormatId("=") = value
        Return Me.RecordCount(myFilterArguments)
    End Function
#End Region
End Class
