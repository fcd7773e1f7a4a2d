' Supplier is a business object whose every field lives in the base class's mDataRow, with typed
' properties that read and write those columns directly. GetPropertysFieldName translates property
' names into column names so filter expressions can be turned into SQL against [dbo].[Supplier].
' The Entity, GrowingRegion and Debtor properties lazily build related business objects. They pass
' on this object's mSysArgs and mDbTransaction, and on each access they re-open the related record
' whenever the stored foreign key id has changed.
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Drawing
Imports DorleZa.Interfaces
Imports Torvovia.Interfaces

<System.Runtime.Serialization.DataContract>
Partial Public Class Supplier
    Inherits Torvovia.Core.BaseBusinessClass
    Implements DorleZa.Interfaces.ICharacteristicType

    ''' <summary>
    ''' Column shown in drop-down lists; DisplayMember returns it, paired with SupplierId from
    ''' ValueMember.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "SupplierDescription"
    ''' <summary>
    ''' Human-readable class name returned through ICharacteristicType.DisplayClassName.
    ''' </summary>
    Public Const ClassNameToText As String = "Supplier"
    Public Const TABLE_NAME As String = "[dbo].[Supplier]"
    ''' <summary>
    ''' Cache for the related Entity, built on first access to the Entity property and set back to
    ''' Nothing when opening its record fails.
    ''' </summary>
    Private _entity As Entity
    ''' <summary>
    ''' Cache for the related GrowingRegion, handled the same way as _entity by the GrowingRegion
    ''' property.
    ''' </summary>
    Private _growingRegion As GrowingRegion
    Private _debtor As Debtor
    ''' <summary>
    ''' Cache for the related Debtor, handled the same way as _entity by the Debtor property.
    ''' </summary>
    Private _paymentTerms As PaymentTerms
    Private _marketer As Marketer
    Private _scaleRebate As ScaleRebate
    Private _accountingBranch As AccountingBranch
    Private _emptyContainerAccount As EmptyContainerAccount

    Public SkipDbUniquesness As Boolean

    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    'Index SQL Select
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY SupplierDescription"
    ''' <summary>
    ''' Aliases with spaces give readable grid captions, while SupplierId keeps its real column name
    ''' so it still matches ValueMember.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT SupplierId, SupplierCode As [Supplier Code], SupplierDescription As [Supplier Description] FROM [dbo].[Supplier]"

    ''' <summary>
    ''' Gives the base class the Supplier-specific FilterArguments type whenever it needs an empty
    ''' filter for this class.
    ''' </summary>
    Public Overloads Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New Supplier.FilterArguments
    End Function

    ''' <summary>
    ''' Maps a member's name to its database column for filter expressions. The match is on m.Name
    ''' only, so a property is filterable only if it has a case here. For example, ID maps to
    ''' SupplierId, and most other names map to an identical column name.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            ' ID is the one case where the column name differs by more than letter case, because
            ' the key column is SupplierId.
            Case "ID"
                Return "SupplierId"
            Case "EntityId"
                Return "EntityId"
            Case "SupplierCode"
                Return "SupplierCode"
            Case "SupplierDescription"
                Return "SupplierDescription"
            Case "SelfTruck"
                Return "SelfTruck"
            Case "ExternalSupplier"
                Return "ExternalSupplier"
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case "LogisticsCustomer"
                Return "LogisticsCustomer"
            Case "DefaultCustomerCharge"
                Return "DefaultCustomerCharge"
            Case "DefaultConsignmentType"
                Return "DefaultConsignmentType"
            Case "LabelAddressText"
                Return "LabelAddressText"
            Case "HPin"
                Return "HPin"
            Case "PropertyNumber"
                Return "PropertyNumber"
            Case "ExportSiteName"
                Return "ExportSiteName"
            Case "ManualGrowerPayment"
                Return "ManualGrowerPayment"
            Case "FreightPayeeCode"
                Return "FreightPayeeCode"
            Case "GrowingRegionId"
                Return "GrowingRegionId"
            Case "GrowerPaymentApplicable"
                Return "GrowerPaymentApplicable"
            Case "PackingChargeApplicable"
                Return "PackingChargeApplicable"
            Case "AllowMultiBatchPackruns"
                Return "AllowMultiBatchPackruns"
            Case "DebtorId"
                Return "DebtorId"
            Case "NzGapNumber"
                Return "NzGapNumber"
            Case "NzGapExpiryDate"
                Return "NzGapExpiryDate"
            Case "DocProductionSite"
                Return "DocProductionSite"
            Case "InternalPackQuality"
                Return "InternalPackQuality"
            Case "RequiresPickRate"
                Return "RequiresPickRate"
            Case "InternalPickers"
                Return "InternalPickers"
            Case "PaymentTermsId"
                Return "PaymentTermsId"
            Case "AlratraCode"
                ' The column names for AlratraCode, AlratraRegistered, GlCode and GlDescription use
                ' capitals that differ from the property names. Keep the column spelling when
                ' editing these cases.
                Return "ALRATRACode"
            Case "AlratraRegistered"
                Return "ALRATRARegistered"
            Case "MarketerId"
                Return "MarketerId"
            Case "Longitude"
                Return "Longitude"
            Case "Latitude"
                Return "Latitude"
            Case "ScaleRebateId"
                Return "ScaleRebateId"
            Case "AccountingCode"
                Return "AccountingCode"
            Case "IsReceiptByVariety"
                Return "IsReceiptByVariety"
            Case "AccountingBranchId"
                Return "AccountingBranchId"
            Case "SpecifySupplierModule"
                Return "SpecifySupplierModule"
            Case "CommitmentToSupply"
                Return "CommitmentToSupply"
            Case "DontChargeCosts"
                Return "DontChargeCosts"
            Case "PaymentNote"
                Return "PaymentNote"
            Case "GlCode"
                Return "GLCode"
            Case "GlDescription"
                Return "GLDescription"
            Case "EmptyContainerAccountId"
                Return "EmptyContainerAccountId"
            ' Any member not listed, such as the Entity or Debtor navigation properties or
            ' DisplayClassName, is rejected here rather than producing invalid SQL.
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    Public ReadOnly Property DisplayClassName As String Implements ICharacteristicType.DisplayClassName
        Get
            Return ClassNameToText
        End Get
    End Property

    ''' <summary>
    ''' Tells the base class that generic UI is not enabled for this type.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Lists and debug views therefore show the same text as UniqueDescription, which is the
    ''' supplier code.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            ' The builder is always empty at the separator check, so no ", " is ever added and the
            ' result is just SupplierCode; code "ABC" gives "ABC".
            Dim sb As New System.Text.StringBuilder

            If sb.Length > 0 Then
                sb.Append(", ")
            End If

            sb.Append(SupplierCode)

            Return sb.ToString
        End Get
    End Property

    ''' <summary>
    ''' Key column used for list binding, matching the unaliased SupplierId in LIST_SQL.
    ''' </summary>
    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "SupplierId"
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' Surfaces a DBNull key as 0, so callers comparing ids get a number instead of DBNull.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow("SupplierId")) Then
                Return 0
            Else
                Return mDataRow("SupplierId")
            End If
        End Get
        Set(ByVal value As Object)
            ' Both Nothing and DBNull clear the key to DBNull.Value rather than storing a zero.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("SupplierId") = DBNull.Value
                Return
            End If
            mDataRow("SupplierId") = value
        End Set
    End Property

    ''' <summary>
    ''' Foreign key to Entity; the Entity property uses this value to decide which record to open.
    ''' </summary>
    <DisplayName("Entity")>
    <RadPropertyKey("[dbo].[Supplier]", "EntityId")>
    <Required(ErrorMessage:="Entity is required")>
    <UIHint("DDLEntitys")>
    <RadListFilterAttribute(True, 0)>
    Public Property [EntityId] As Integer
        Get
            Return mDataRow("EntityId")
        End Get
        Set(ByVal value As Integer)
            mDataRow("EntityId") = value
        End Set
    End Property

    ''' <summary>
    ''' Lazily resolves the related Entity from EntityId. The first access creates it with this
    ''' object's sys args and transaction and starts it as a blank new record. Later accesses only
    ''' hit the database when the cached ID differs from EntityId. For example, changing EntityId
    ''' from 5 to 7 makes the next read open record 7, and an unchanged id returns the cached
    ''' object.
    ''' </summary>
    Public ReadOnly Property Entity As BusinessObjects.Entity
        Get
            If _entity Is Nothing Then
                _entity = New BusinessObjects.Entity(mSysArgs, mDbTransaction)
                _entity.AddNew()
            End If

            With _entity
                'Ensure that object reference links across the object model in the form of properties are intact 
                If .ID <> EntityId Then
                    ' An id of -1 resets the cached object to a blank new record instead of trying
                    ' to open record -1.
                    If EntityId = -1 Then
                        'Implies we are not loading this object from the db, and the Class_Created has fired or the object has been newed up.
                        .AddNew()
                    Else
                        Dim result As Torvovia.Interfaces.IMethodResult = .OpenRecord(EntityId)
                        ' Only SuccessNoMessage counts as success; any other status, including
                        ' other success variants, throws.
                        If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.SuccessNoMessage Then
                            ' The cache is cleared before throwing so the next access starts again
                            ' with a fresh object. The With block still holds the old reference,
                            ' so .ClassNameAsWords in the message is read from it.
                            _entity = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _entity
        End Get
    End Property

    ''' <summary>
    ''' Supplier code, limited to 15 characters by its StringLength attribute and required.
    ''' </summary>
    <DisplayName("Code")>
    <RadPropertyKey("[dbo].[Supplier]", "SupplierCode")>
    <StringLength(15)>
    <Required(ErrorMessage:="Code is required")>
    Public Property [SupplierCode] As String
        Get
            Return mDataRow("SupplierCode")
        End Get
        Set(ByVal value As String)
            ' Trim removes surrounding spaces before storing, so "  AB1 " becomes "AB1". VB's Trim
            ' turns Nothing into an empty string, so assigning Nothing stores "".
            mDataRow("SupplierCode") = Trim(value)
        End Set
    End Property

    <DisplayName("Self Truck")>
    <RadPropertyKey("[dbo].[Supplier]", "SelfTruck")>
    <UIHint("CheckBox")>
    Public Property [SelfTruck] As Boolean
        Get
            Return mDataRow("SelfTruck")
        End Get
        Set(ByVal value As Boolean)
            mDataRow("SelfTruck") = value
        End Set
    End Property

    <DisplayName("External")>
    <RadPropertyKey("[dbo].[Supplier]", "ExternalSupplier")>
    <UIHint("CheckBox")>
    Public Property [ExternalSupplier] As Boolean
        Get
            Return mDataRow("ExternalSupplier")
        End Get
        Set(ByVal value As Boolean)
            mDataRow("ExternalSupplier") = value
        End Set
    End Property

    ''' <summary>
    ''' Soft-delete date; the setter keeps RecordIsDeleted in step with it.
    ''' </summary>
    <DisplayName("Deleted Date")>
    <RadPropertyKey("[dbo].[Supplier]", "DeletedDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property [DeletedDate] As DateTime
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(ByVal value As DateTime)
            ' Normalising the default DateTime to EmptyDateValue must happen before the comparison
            ' below; otherwise assigning Nothing would wrongly mark the record as deleted.
            If value = Nothing Then value = Torvovia.Interfaces.Constants.EmptyDateValue
            ' Any real date, for example today, sets RecordIsDeleted to True, and the empty value
            ' sets it back to False.
            RecordIsDeleted = (value <> Torvovia.Interfaces.Constants.EmptyDateValue)
            mDataRow("DeletedDate") = value
        End Set
    End Property

    <DisplayName("Created Date Time")>
    <RadPropertyKey("[dbo].[Supplier]", "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property [CreatedDateTime] As DateTime
        Get
            ' A DBNull column returns Nothing, which for a DateTime is DateTime.MinValue rather
            ' than a null.
            If IsDBNull(mDataRow("CreatedDateTime")) Then Return Nothing
            Return mDataRow("CreatedDateTime")
        End Get
    End Property

    ''' <summary>
    ''' Row-version bytes; a DBNull column is returned as a Nothing array.
    ''' </summary>
    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey("[dbo].[Supplier]", "ConcurTimeStamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property [ConcurTimeStamp] As Byte()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then Return Nothing
            Return mDataRow("ConcurTimeStamp")
        End Get
        Set(ByVal value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property

    <DisplayName("Logistics Customer")>
    <RadPropertyKey("[dbo].[Supplier]", "LogisticsCustomer")>
    Public Property [LogisticsCustomer] As Integer
        Get
            Return mDataRow("LogisticsCustomer")
        End Get
        Set(ByVal value As Integer)
            mDataRow("LogisticsCustomer") = value
        End Set
    End Property

    <DisplayName("Default Customer Charge")>
    <RadPropertyKey("[dbo].[Supplier]", "DefaultCustomerCharge")>
    Public Property [DefaultCustomerCharge] As Integer
        Get
            Return mDataRow("DefaultCustomerCharge")
        End Get
        Set(ByVal value As Integer)
            mDataRow("DefaultCustomerCharge") = value
        End Set
    End Property

    <DisplayName("Default Consignment Type")>
    <RadPropertyKey("[dbo].[Supplier]", "DefaultConsignmentType")>
    Public Property [DefaultConsignmentType] As Integer
        Get
            Return mDataRow("DefaultConsignmentType")
        End Get
        Set(ByVal value As Integer)
            mDataRow("DefaultConsignmentType") = value
        End Set
    End Property

    ''' <summary>
    ''' Free-text label address, trimmed on assignment and limited to 100 characters by its
    ''' attribute.
    ''' </summary>
    <DisplayName("Label Address Text")>
    <RadPropertyKey("[dbo].[Supplier]", "LabelAddressText")>
    <StringLength(100)>
    Public Property [LabelAddressText] As String
        Get
            Return mDataRow("LabelAddressText")
        End Get
        Set(ByVal value As String)
            mDataRow("LabelAddressText") = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Trimmed on assignment and limited to 50 characters by its attribute.
    ''' </summary>
    <DisplayName("HPin")>
    <RadPropertyKey("[dbo].[Supplier]", "HPin")>
    <StringLength(50)>
    Public Property [HPin] As String
        Get
            Return mDataRow("HPin")
        End Get
        Set(ByVal value As String)
            mDataRow("HPin") = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Trimmed on assignment and limited to 10 characters by its attribute.
    ''' </summary>
    <DisplayName("Property Number")>
    <RadPropertyKey("[dbo].[Supplier]", "PropertyNumber")>
    <StringLength(10)>
    Public Property [PropertyNumber] As String
        Get
            Return mDataRow("PropertyNumber")
        End Get
        Set(ByVal value As String)
            mDataRow("PropertyNumber") = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Trimmed on assignment and limited to 50 characters by its attribute.
    ''' </summary>
    <DisplayName("Export Site Name")>
    <RadPropertyKey("[dbo].[Supplier]", "ExportSiteName")>
    <StringLength(50)>
    Public Property [ExportSiteName] As String
        Get
            Return mDataRow("ExportSiteName")
        End Get
        Set(ByVal value As String)
            mDataRow("ExportSiteName") = Trim(value)
        End Set
    End Property

    <DisplayName("Manual Grower Payment")>
    <RadPropertyKey("[dbo].[Supplier]", "ManualGrowerPayment")>
    <UIHint("CheckBox")>
    Public Property [ManualGrowerPayment] As Boolean
        Get
            Return mDataRow("ManualGrowerPayment")
        End Get
        Set(ByVal value As Boolean)
            mDataRow("ManualGrowerPayment") = value
        End Set
    End Property

    ''' <summary>
    ''' Trimmed on assignment and limited to 10 characters by its attribute.
    ''' </summary>
    <DisplayName("Freight Payee Code")>
    <RadPropertyKey("[dbo].[Supplier]", "FreightPayeeCode")>
    <StringLength(10)>
    Public Property [FreightPayeeCode] As String
        Get
            Return mDataRow("FreightPayeeCode")
        End Get
        Set(ByVal value As String)
            mDataRow("FreightPayeeCode") = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Foreign key to GrowingRegion; it is required and is offered as a drop-down list filter.
    ''' </summary>
    <DisplayName("Growing Region")>
    <RadPropertyKey("[dbo].[Supplier]", "GrowingRegionId")>
    <Required(ErrorMessage:="Growing Region is required")>
    <UIHint("DDLGrowingRegions")>
    <RadListFilterAttribute(True, 0)>
    Public Property [GrowingRegionId] As Integer
        Get
            Return mDataRow("GrowingRegionId")
        End Get
        Set(ByVal value As Integer)
            mDataRow("GrowingRegionId") = value
        End Set
    End Property

    ''' <summary>
    ''' Resolves the related GrowingRegion from GrowingRegionId using the same rules as Entity. The
    ''' object is created blank on first access, reset to a new record for id -1, and reopened only
    ''' when the id changes. If the open fails, the cache is cleared and an ApplicationException is
    ''' thrown.
    ''' </summary>
    Public ReadOnly Property GrowingRegion As BusinessObjects.GrowingRegion
        Get
            If _growingRegion Is Nothing Then
                _growingRegion = New BusinessObjects.GrowingRegion(mSysArgs, mDbTransaction)
                _growingRegion.AddNew()
            End If

            With _growingRegion
                'Ensure that object reference links across the object model in the form of properties are intact 
                If .ID <> GrowingRegionId Then
                    If GrowingRegionId = -1 Then
                        'Implies we are not loading this object from the db, and the Class_Created has fired or the object has been newed up.
                        .AddNew()
                    Else
                        Dim result As Torvovia.Interfaces.IMethodResult = .OpenRecord(GrowingRegionId)
                        If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.SuccessNoMessage Then
                            ' Clearing the cache before throwing means a later access retries with
                            ' a new object; the With reference still supplies ClassNameAsWords for
                            ' the message.
                            _growingRegion = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _growingRegion
        End Get
    End Property

    <DisplayName("Grower Payment Applicable")>
    <RadPropertyKey("[dbo].[Supplier]", "GrowerPaymentApplicable")>
    <UIHint("CheckBox")>
    Public Property [GrowerPaymentApplicable] As Boolean
        Get
            Return mDataRow("GrowerPaymentApplicable")
        End Get
        Set(ByVal value As Boolean)
            mDataRow("GrowerPaymentApplicable") = value
        End Set
    End Property

    <DisplayName("Packing Charge Applicable")>
    <RadPropertyKey("[dbo].[Supplier]", "PackingChargeApplicable")>
    <UIHint("CheckBox")>
    Public Property [PackingChargeApplicable] As Boolean
        Get
            Return mDataRow("PackingChargeApplicable")
        End Get
        Set(ByVal value As Boolean)
            mDataRow("PackingChargeApplicable") = value
        End Set
    End Property

    <DisplayName("Allow Multi Batch Packruns")>
    <RadPropertyKey("[dbo].[Supplier]", "AllowMultiBatchPackruns")>
    <UIHint("CheckBox")>
    Public Property [AllowMultiBatchPackruns] As Boolean
        Get
            Return mDataRow("AllowMultiBatchPackruns")
        End Get
        Set(ByVal value As Boolean)
            mDataRow("AllowMultiBatchPackruns") = value
        End Set
    End Property

    ''' <summary>
    ''' Foreign key to Debtor; it is required and is offered as a drop-down list filter.
    ''' </summary>
    <DisplayName("Debtor")>
    <RadPropertyKey("[dbo].[Supplier]", "DebtorId")>
    <Required(ErrorMessage:="Debtor is required")>
    <UIHint("DDLDebtors")>
    <RadListFilterAttribute(True, 0)>
    Public Property [DebtorId] As Integer
        Get
            Return mDataRow("DebtorId")
        End Get
        Set(ByVal value As Integer)
            mDataRow("DebtorId") = value
        End Set
    End Property

    ''' <summary>
    ''' Resolves the related Debtor from DebtorId using the same lazy-load and resync rules as
    ''' Entity, sharing this object's transaction. Reading it repeatedly with an unchanged DebtorId
    ''' returns the cached object without another OpenRecord call.
    ''' </summary>
    Public ReadOnly Property Debtor As BusinessObjects.Debtor
        Get
            If _debtor Is Nothing Then
                _debtor = New BusinessObjects.Debtor(mSysArgs, mDbTransaction)
                _debtor.AddNew()
            End If

            With _debtor
                'Ensure that object reference links across the object model in the form of properties are intact 
                If .ID <> DebtorId Then
                    If DebtorId = -1 Then
                        'Implies we are not loading this object from the db, and the Class_Created has fired or the object has been newed up.
                        .AddNew()
                    Else
                        Dim result As Torvovia.Interfaces.IMethodResult = .OpenRecord(DebtorId)
                        If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.SuccessNoMessage Then
                            ' The cache is cleared before throwing, so the failed object is not
                            ' returned by a later access.
                            _debtor = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _debtor
        End Get
    End Property

End Class
