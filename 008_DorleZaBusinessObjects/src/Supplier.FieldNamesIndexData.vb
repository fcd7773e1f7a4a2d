' Adds query support to the Supplier business class and defines a separate holder for a paged
' supplier list. FilterArguments exposes several Supplier columns as filter properties: each
' setter records a value, a database type and a comparison operator through the base class, and
' each getter reads that entry back, keyed by the table name and a FieldNames constant. FieldNames
' holds the database column names, and both OpenRecordSelect and ToArray are built from those same
' constants. SupplierIndexData keeps a queryable supplier set passed to SetData, page settings and
' filter selections, and wraps the set in a PaginatedList whenever that property is read.
Imports Torvovia.Core
Imports Torvovia.Core.Helpers
Imports DorleZa.Interfaces
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Partial Public Class Supplier
    Inherits BaseBusinessClass
    Implements ICharacteristicType

#Region " Custom Code "
    Partial Public Class FilterArguments
        Inherits BaseFilterArguments
        ''' <summary>
        ''' This is a parameterised property, so a caller can write
        ''' filter.AccountingBranchId("&gt;") = 5 to record the value 5 with the "&gt;" operator.
        ''' The getter ignores arithOperator and returns 0 when no filter entry exists for this
        ''' column.
        ''' </summary>
        Public Property AccountingBranchId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(Supplier.TABLE_NAME, FieldNames.AccountingBranchId, 0)
            End Get
            Set(ByVal value As Integer)
                ' DbType.Int32 matches the Integer property type. The operator given at assignment
                ' time is stored along with the value.
                SetFilter(Supplier.TABLE_NAME, FieldNames.AccountingBranchId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Boolean filters pass False as the getter fallback. A getter returning False therefore
        ''' cannot distinguish "filter set to False" from "no filter set".
        ''' </summary>
        Public Property SpecifySupplierModule(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(Supplier.TABLE_NAME, FieldNames.SpecifySupplierModule, False)
            End Get
            Set(ByVal value As Boolean)
                ' The default "=" operator makes this a plain equality test unless the caller
                ' supplies another operator in the indexer.
                SetFilter(Supplier.TABLE_NAME, FieldNames.SpecifySupplierModule, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' This property follows the same Boolean pattern as SpecifySupplierModule: it uses
        ''' DbType.Boolean and falls back to False.
        ''' </summary>
        Public Property CommitmentToSupply(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(Supplier.TABLE_NAME, FieldNames.CommitmentToSupply, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(Supplier.TABLE_NAME, FieldNames.CommitmentToSupply, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' This property is another Boolean filter. The getter and setter key on the same table and
        ''' column pair, so a value that is set can be read back unchanged.
        ''' </summary>
        Public Property DontChargeCosts(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(Supplier.TABLE_NAME, FieldNames.DontChargeCosts, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(Supplier.TABLE_NAME, FieldNames.DontChargeCosts, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' String filters are sent as DbType.AnsiString, a non-Unicode parameter type, and read
        ''' back with "" as the fallback. A caller can pass an operator other than "=" here when the
        ''' base class supports it.
        ''' </summary>
        Public Property PaymentNote(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(Supplier.TABLE_NAME, FieldNames.PaymentNote, "")
            End Get
            Set(ByVal value As String)
                SetFilter(Supplier.TABLE_NAME, FieldNames.PaymentNote, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The filter keys on FieldNames.GlCode, whose value is "GLCode". The casing of the member
        ''' name plays no part in the stored filter.
        ''' </summary>
        Public Property GlCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(Supplier.TABLE_NAME, FieldNames.GlCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(Supplier.TABLE_NAME, FieldNames.GlCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' This property works like GlCode; the column value it uses is "GLDescription".
        ''' </summary>
        Public Property GlDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(Supplier.TABLE_NAME, FieldNames.GlDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(Supplier.TABLE_NAME, FieldNames.GlDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' This Integer filter works like AccountingBranchId and falls back to 0 when unset.
        ''' </summary>
        Public Property EmptyContainerAccountId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(Supplier.TABLE_NAME, FieldNames.EmptyContainerAccountId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(Supplier.TABLE_NAME, FieldNames.EmptyContainerAccountId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The constructor registers the DeletedDate parameter for the Supplier table before any
        ''' caller sets a filter. As a result, every new FilterArguments starts with that entry
        ''' already in place.
        ''' </summary>
        Public Sub New()
            MyBase.AddDefaultDeletedDateParameter(Supplier.TABLE_NAME, FieldNames.DeletedDate)
        End Sub
    End Class

    ''' <summary>
    ''' These constants are the exact column names used by the filters, by OpenRecordSelect and by
    ''' ToArray. Changing a value here changes every query built from it.
    ''' </summary>
    Public Class FieldNames
        ''' <summary>
        ''' Id and SupplierId hold the same value. Only SupplierId appears in OpenRecordSelect and
        ''' ToArray, so the key column is listed once.
        ''' </summary>
        Public Const Id As String = "SupplierId"
        Public Const SupplierId As String = "SupplierId"
        Public Const EntityId As String = "EntityId"
        Public Const SupplierCode As String = "SupplierCode"
        Public Const SupplierDescription As String = "SupplierDescription"
        Public Const SelfTruck As String = "SelfTruck"
        Public Const ExternalSupplier As String = "ExternalSupplier"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const LogisticsCustomer As String = "LogisticsCustomer"
        Public Const DefaultCustomerCharge As String = "DefaultCustomerCharge"
        Public Const DefaultConsignmentType As String = "DefaultConsignmentType"
        Public Const LabelAddressText As String = "LabelAddressText"
        Public Const HPin As String = "HPin"
        Public Const PropertyNumber As String = "PropertyNumber"
        Public Const ExportSiteName As String = "ExportSiteName"
        Public Const ManualGrowerPayment As String = "ManualGrowerPayment"
        Public Const FreightPayeeCode As String = "FreightPayeeCode"
        Public Const GrowingRegionId As String = "GrowingRegionId"
        Public Const GrowerPaymentApplicable As String = "GrowerPaymentApplicable"
        Public Const PackingChargeApplicable As String = "PackingChargeApplicable"
        Public Const AllowMultiBatchPackruns As String = "AllowMultiBatchPackruns"
        Public Const DebtorId As String = "DebtorId"
        Public Const NzGapNumber As String = "NzGapNumber"
        Public Const NzGapExpiryDate As String = "NzGapExpiryDate"
        Public Const DocProductionSite As String = "DocProductionSite"
        Public Const InternalPackQuality As String = "InternalPackQuality"
        Public Const RequiresPickRate As String = "RequiresPickRate"
        Public Const InternalPickers As String = "InternalPickers"
        Public Const PaymentTermsId As String = "PaymentTermsId"
        ''' <summary>
        ''' The value is spelled "ALRATRACode" while the member is AlratraCode. Build SQL from the
        ''' constant, never from the member name.
        ''' </summary>
        Public Const AlratraCode As String = "ALRATRACode"
        ''' <summary>
        ''' The value is spelled in capitals like AlratraCode. Use the constant rather than the
        ''' member name when building column references.
        ''' </summary>
        Public Const AlratraRegistered As String = "ALRATRARegistered"
        Public Const MarketerId As String = "MarketerId"
        Public Const Longitude As String = "Longitude"
        Public Const Latitude As String = "Latitude"
        Public Const ScaleRebateId As String = "ScaleRebateId"
        Public Const AccountingCode As String = "AccountingCode"
        Public Const IsReceiptByVariety As String = "IsReceiptByVariety"
        Public Const AccountingBranchId As String = "AccountingBranchId"
        Public Const SpecifySupplierModule As String = "SpecifySupplierModule"
        Public Const CommitmentToSupply As String = "CommitmentToSupply"
        Public Const DontChargeCosts As String = "DontChargeCosts"
        Public Const PaymentNote As String = "PaymentNote"
        ''' <summary>
        ''' The value is "GLCode" while the member is GlCode. GlDescription on the next line follows
        ''' the same pattern.
        ''' </summary>
        Public Const GlCode As String = "GLCode"
        Public Const GlDescription As String = "GLDescription"
        Public Const EmptyContainerAccountId As String = "EmptyContainerAccountId"
        ''' <summary>
        ''' Every operand is a constant, so the whole statement is a single compile-time string. It
        ''' lists the 46 columns from SupplierId to EmptyContainerAccountId, separated by commas,
        ''' and ends with the table name without a WHERE clause, so conditions must be appended
        ''' after it. The "SELECT " literal followed by " " leaves two spaces before the first
        ''' column. A new column added here should also be added to ToArray, in the same position.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT " &
                                                  " " & SupplierId & ", " &
                                                  EntityId & ", " &
                                                  SupplierCode & ", " &
                                                  SupplierDescription & ", " &
                                                  SelfTruck & ", " &
                                                  ExternalSupplier & ", " &
                                                  DeletedDate & ", " &
                                                  CreatedDateTime & ", " &
                                                  ConcurTimeStamp & ", " &
                                                  LogisticsCustomer & ", " &
                                                  DefaultCustomerCharge & ", " &
                                                  DefaultConsignmentType & ", " &
                                                  LabelAddressText & ", " &
                                                  HPin & ", " &
                                                  PropertyNumber & ", " &
                                                  ExportSiteName & ", " &
                                                  ManualGrowerPayment & ", " &
                                                  FreightPayeeCode & ", " &
                                                  GrowingRegionId & ", " &
                                                  GrowerPaymentApplicable & ", " &
                                                  PackingChargeApplicable & ", " &
                                                  AllowMultiBatchPackruns & ", " &
                                                  DebtorId & ", " &
                                                  NzGapNumber & ", " &
                                                  NzGapExpiryDate & ", " &
                                                  DocProductionSite & ", " &
                                                  InternalPackQuality & ", " &
                                                  RequiresPickRate & ", " &
                                                  InternalPickers & ", " &
                                                  PaymentTermsId & ", " &
                                                  AlratraCode & ", " &
                                                  AlratraRegistered & ", " &
                                                  MarketerId & ", " &
                                                  Longitude & ", " &
                                                  Latitude & ", " &
                                                  ScaleRebateId & ", " &
                                                  AccountingCode & ", " &
                                                  IsReceiptByVariety & ", " &
                                                  AccountingBranchId & ", " &
                                                  SpecifySupplierModule & ", " &
                                                  CommitmentToSupply & ", " &
                                                  DontChargeCosts & ", " &
                                                  PaymentNote & ", " &
                                                  GlCode & ", " &
                                                  GlDescription & ", " &
                                                  EmptyContainerAccountId & " " &
                                                  "FROM [dbo].[Supplier]"

        ''' <summary>
        ''' A new array is built on each call, so a caller may change its copy without affecting
        ''' later calls. It holds the same 46 names, in the same order, as OpenRecordSelect, and it
        ''' leaves out Id.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {SupplierId,
                                 EntityId,
                                 SupplierCode,
                                 SupplierDescription,
                                 SelfTruck,
                                 ExternalSupplier,
                                 DeletedDate,
                                 CreatedDateTime,
                                 ConcurTimeStamp,
                                 LogisticsCustomer,
                                 DefaultCustomerCharge,
                                 DefaultConsignmentType,
                                 LabelAddressText,
                                 HPin,
                                 PropertyNumber,
                                 ExportSiteName,
                                 ManualGrowerPayment,
                                 FreightPayeeCode,
                                 GrowingRegionId,
                                 GrowerPaymentApplicable,
                                 PackingChargeApplicable,
                                 AllowMultiBatchPackruns,
                                 DebtorId,
                                 NzGapNumber,
                                 NzGapExpiryDate,
                                 DocProductionSite,
                                 InternalPackQuality,
                                 RequiresPickRate,
                                 InternalPickers,
                                 PaymentTermsId,
                                 AlratraCode,
                                 AlratraRegistered,
                                 MarketerId,
                                 Longitude,
                                 Latitude,
                                 ScaleRebateId,
                                 AccountingCode,
                                 IsReceiptByVariety,
                                 AccountingBranchId,
                                 SpecifySupplierModule,
                                 CommitmentToSupply,
                                 DontChargeCosts,
                                 PaymentNote,
                                 GlCode,
                                 GlDescription,
                                 EmptyContainerAccountId}
        End Function
    End Class

#End Region

End Class

''' <summary>
''' This class holds the state for a paged supplier list: the source query, the page settings, and
''' filter choices annotated for display.
''' </summary>
Public Class SupplierIndexData
    ''' <summary>
    ''' This field stays Nothing until SetData is called, and PaginatedList passes it on exactly as
    ''' it is stored.
    ''' </summary>
    Private _queryableItems As IQueryable(Of Supplier)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _entityId As Integer
    Private _growingRegionId As Integer
    Private _debtorId As Integer
    Private _paymentTermsId As Integer
    Private _marketerId As Integer
    Private _scaleRebateId As Integer
    Private _accountingBranchId As Integer
    Private _emptyContainerAccountId As Integer

    ''' <summary>
    ''' SetData stores the reference only. No query runs here, and a later call replaces the earlier
    ''' set.
    ''' </summary>
    Sub SetData(ByVal queryableItems As IQueryable(Of Supplier))
        _queryableItems = queryableItems
    End Sub

    ''' <summary>
    ''' A new PaginatedList is created on every read, so changes to Page, PageSize or the data take
    ''' effect on the next access. A Page of Nothing is passed as 0; for example, with Page unset
    ''' and PageSize 20, the call becomes PaginatedList(items, 0, 20).
    ''' </summary>
    Public ReadOnly Property PaginatedList As PaginatedList(Of Supplier)
        Get
            Return New PaginatedList(Of Supplier)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property
    ''' <summary>
    ''' Page is nullable, so "no page chosen" can be held separately from a page number.
    ''' GetValueOrDefault in PaginatedList turns Nothing into 0.
    ''' </summary>
    Public Property Page As Integer?
        Get
            Return _page
        End Get
        Set(ByVal value As Integer?)
            _page = value
        End Set
    End Property
    ''' <summary>
    ''' PageSize starts at 0 unless it is set, and it is passed to PaginatedList without any check.
    ''' </summary>
    Public Property PageSize As Integer
        Get
            Return _pageSize
        End Get
        Set(ByVal value As Integer)
            _pageSize = value
        End Set
    End Property
    ''' <summary>
    ''' DisplayName supplies the label and UIHint names the "CheckBox" editor template for UI
    ''' frameworks that read these attributes. This class only stores the flag and does not apply it
    ''' to the query.
    ''' </summary>
    <DisplayName("Hide Deleted")> <UIHint("CheckBox")> Public Property HideDeleted As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(ByVal value As Boolean)
            _hideDeleted = value
        End Set
    End Property
    ''' <summary>
    ''' This and the other Integer selections below default to 0. They are plain stored values, and
    ''' none of them is applied to _queryableItems within this class.
    ''' </summary>
    <DisplayName("Entity")> Public Property EntityId As Integer
        Get
            Return _entityId
        End Get
        Set(ByVal value As Integer)
            _entityId = value
        End Set
    End Property
    ''' <summary>
    ''' The label "Growing Region" comes from DisplayName. The value itself pairs with the
    ''' GrowingRegionId column name in FieldNames.
    ''' </summary>
    <DisplayName("Growing Region")> Public Property GrowingRegionId As Integer
        Get
            Return _growingRegionId
        End Get
        Set(ByVal value As Integer)
            _growingRegionId = value
        End Set
    End Property
    ''' <summary>
    ''' This selection pairs with the DebtorId column. It is stored as given, with no range check.
    ''' </summary>
    <DisplayName("Debtor")> Public Property DebtorId As Integer
        Get
            Return _debtorId
        End Get
        Set(ByVal value As Integer)
            _debtorId = value
        End Set
    End Property
    ''' <summary>
    ''' This selection pairs with the PaymentTermsId column and keeps 0 until it is assigned.
    ''' </summary>
    <DisplayName("Payment Terms")> Public Property PaymentTermsId As Integer
        Get
            Return _paymentTermsId
        End Get
        Set(ByVal value As Integer)
            _paymentTermsId = value
        End Set
    End Property
    ''' <summary>
    ''' This selection pairs with the MarketerId column. Like the others, it is not used by
    ''' PaginatedList.
    ''' </summary>
    <DisplayName("Marketer")> Public Property MarketerId As Integer
        Get
            Return _marketerId
        End Get
        Set(ByVal value As Integer)
            _marketerId = value
        End Set
    End Property
    ''' <summary>
    ''' This selection pairs with the ScaleRebateId column and is stored as given.
    ''' </summary>
    <DisplayName("Scale Rebate")> Public Property ScaleRebateId As Integer
        Get
            Return _scaleRebateId
        End Get
        Set(ByVal value As Integer)
            _scaleRebateId = value
        End Set
    End Property
    ''' <summary>
    ''' This selection mirrors the AccountingBranchId filter in FilterArguments. Copying the value
    ''' across is left to the caller.
    ''' </summary>
    <DisplayName("Accounting Branch")> Public Property AccountingBranchId As Integer
        Get
            Return _accountingBranchId
        End Get
        Set(ByVal value As Integer)
            _accountingBranchId = value
        End Set
    End Property
    ''' <summary>
    ''' This selection mirrors the EmptyContainerAccountId filter in FilterArguments and defaults to
    ''' 0 like the other Integer selections.
    ''' </summary>
    <DisplayName("Empty Container Account")> Public Property EmptyContainerAccountId As Integer
        Get
            Return _emptyContainerAccountId
        End Get
        Set(ByVal value As Integer)
            _emptyContainerAccountId = value
        End Set
    End Property
End Class
