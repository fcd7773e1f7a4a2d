' Wraps one row of the Customer table as a business object, reading and writing each typed
' property directly against the base class's data row (mDataRow) and converting DBNull at that
' boundary. GetPropertysFieldName turns property names from filter expressions into column names.
' The Entity and CustomerGroup properties load their related records on demand from the stored
' foreign-key IDs and reuse the cached object until the ID changes. The metadata overrides name
' the table, key, display and find columns for list binding and lookups.
Imports DorleZa.Interfaces
Imports System.ComponentModel
Imports System.Linq.Expressions
Imports Torvovia.Interfaces

<System.Runtime.Serialization.DataContract()> _
Partial Public Class Customer
    Inherits Torvovia.Core.BaseBusinessClass
    Implements ICharacteristicType


#Region " Constants "
    ''' <summary>
    ''' Used as the description column name, as the display member, and as the property name matched
    ''' in GetPropertysFieldName, so the CustomerDescription property and its column must keep this
    ''' same spelling.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "CustomerDescription"
    Public Const ClassNameToText As String = "Customer"
    ''' <summary>
    ''' Returned by TableName; the RadPropertyKey attributes below repeat the same literal rather
    ''' than referring to this constant.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[Customer]"
#End Region

#Region "Fields"
    ''' <summary>
    ''' Held only in this field and never written to mDataRow, so the setting is not stored with the
    ''' record.
    ''' </summary>
    Private _HideNullRecord As Boolean
    ''' <summary>
    ''' Cache for the Entity property, created on first access and then reopened only when EntityId
    ''' no longer matches its ID.
    ''' </summary>
    Private _entity As Entity
    ''' <summary>
    ''' Cache for the CustomerGroup property, handled the same way as _entity.
    ''' </summary>
    Private _customerGroup As CustomerGroup
    Private _orderType As OrderType
    Private _paymentTerms As PaymentTerms
    Private _orderImportFormat As OrderImportFormat
    Private _debtor As Debtor
    Private _freightForwarder As FreightForwarder
    Private _customerPaymentMethod As CustomerPaymentMethod
    Private _region As Region
    Private _accountingBranch As AccountingBranch
    Private _defaultTrader As Trader
    Private _freightCharge As FreightCharge
    Private _deliveryAddress As EntityAddress
    Private _emptyContainerAccount As EmptyContainerAccount
    Public SkipDbUniquesness As Boolean

    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' The aliases give the result columns readable headings with spaces, for example [Customer
    ''' Description].
    ''' </summary>
    Private Const LIST_SQL As String = _
        "SELECT CustomerID, BranchCode As [Branch Code], CustomerDescription As [Customer Description] FROM [dbo].[Customer]"

    ''' <summary>
    ''' The leading space lets this be appended straight after the select text, or after a WHERE
    ''' clause, without running words together.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY CustomerDescription"

#End Region 'Fields

#Region " Business Properties "
    ''' <summary>
    ''' Hands the base class a Customer-specific FilterArguments whenever it needs a new filter
    ''' argument set.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function
    ''' <summary>
    ''' Maps a member name taken from a filter expression to its column in [dbo].[Customer]. Most
    ''' names map to themselves, but a few differ only in case, for example HideGst gives HideGST
    ''' and GlCode gives GLCode, and ID gives CustomerID. A new property can be filtered on only
    ''' after a case is added here.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As Reflection.MemberInfo) As String

        Dim result As String
        Select Case m.Name
            Case "ID" : result = "CustomerID"
            Case "EntityId" : result = "EntityID"
            Case "CustomerGroupId" : result = "CustomerGroupID"
            Case "CustomerCode" : result = "CustomerCode"
            ' Matches the property named CustomerDescription and returns the same column name.
            Case DISPLAY_FIELDNAME : result = DISPLAY_FIELDNAME
            Case "LogisticsCustomer" : result = "LogisticsCustomer"
            Case "DefaultCustomerCharge" : result = "DefaultCustomerCharge"
            Case "DeletedDate" : result = "DeletedDate"
            Case "CreatedDateTime" : result = "CreatedDateTime"
            Case "ConcurTimeStamp" : result = "ConcurTimeStamp"
            Case "OrderTypeId" : result = "OrderTypeID"
            Case "PackagingChargesApplicable" : result = "PackagingChargesApplicable"
            Case "HideGst" : result = "HideGST"
            Case "FreightPayeeCode" : result = "FreightPayeeCode"
            Case "LoadPriority" : result = "LoadPriority"
            Case "PaymentTermsId" : result = "PaymentTermsId"
            Case "BranchCode" : result = "BranchCode"
            Case "GlCode" : result = "GLCode"
            Case "GenerateSingleSalesInvoice" : result = "GenerateSingleSalesInvoice"
            Case "GenerateSingleDeliveryDocket" : result = "GenerateSingleDeliveryDocket"
            Case "OrderImportFormatId" : result = "OrderImportFormatId"
            Case "ExportCustomer" : result = "ExportCustomer"
            Case "LevyExempt" : result = "LevyExempt"
            Case "OrderComment" : result = "OrderComment"
            Case "DebtorId" : result = "DebtorId"
            Case "FreightForwarderId" : result = "FreightForwarderId"
            Case "CustomerPaymentMethodId" : result = "CustomerPaymentMethodId"
            Case "MarketCreditNumber" : result = "MarketCreditNumber"
            Case "ExternalCustomerCode" : result = "ExternalCustomerCode"
            Case "RegionId" : result = "RegionId"
            Case "AccountingBranchId" : result = "AccountingBranchId"
            Case "DefaultTransportCompanyId" : result = "DefaultTransportCompanyId"
            Case "DefaultChargeableFreight" : result = "DefaultChargeableFreight"
            Case "SpecifyDespatchValidation" : result = "SpecifyDespatchValidation"
            Case "StrictDespatchValidation" : result = "StrictDespatchValidation"
            Case "StrictAllocationValidation" : result = "StrictAllocationValidation"
            Case "DefaultSourceFacilityId" : result = "DefaultSourceFacilityId"
            Case "MarketOrdersOnly" : result = "MarketOrdersOnly"
            Case "DefaultTraderId" : result = "DefaultTraderId"
            Case "DefaultOrderNotificationText" : result = "DefaultOrderNotificationText"
            Case "PrintPalletTags" : result = "PrintPalletTags"
            Case "ChargeOperationalCosts" : result = "ChargeOperationalCosts"
            Case "DefaultOperationalCostTemplateId" : result = "DefaultOperationalCostTemplateId"
            Case "ChargeFairTrade" : result = "ChargeFairTrade"
            Case "FreightChargeId" : result = "FreightChargeId"
            Case "DeliveryAddressId" : result = "DeliveryAddressId"
            Case "OrderProductsByDefault" : result = "OrderProductsByDefault"
            Case "ShipToForMasterPo" : result = "ShipToForMasterPO"
            Case "BillToForMasterPo" : result = "BillToForMasterPO"
            Case "PhoneNumber" : result = "PhoneNumber"
            Case "Email" : result = "Email"
            Case "ContactPerson" : result = "ContactPerson"
            Case "BillOfLadingText" : result = "BillOfLadingText"
            Case "CarrierConfirmationText" : result = "CarrierConfirmationText"
            Case "PickTicketText" : result = "PickTicketText"
            Case "DeliveryNoteText" : result = "DeliveryNoteText"
            Case "UseEmailForInvoicing" : result = "UseEmailForInvoicing"
            Case "Blocked" : result = "Blocked"
            Case "EnableMobileOrders" : result = "EnableMobileOrders"
            Case "ExternalPackagingAccount" : result = "ExternalPackagingAccount"
            Case "UseArrivalDatefor2icEffectiveDate" : result = "UseArrivalDatefor2icEffectiveDate"
            Case "EmptyContainerAccountId" : result = "EmptyContainerAccountId"
            Case "TrackEmptyContainers" : result = "TrackEmptyContainers"

            ' Any unmapped member, such as Entity or HideNullRecord, makes the filter fail with
            ' this exception rather than produce SQL for an unknown column.
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
        Return result


    End Function

    ''' <summary>
    ''' Overloads hides any base member of the same name rather than overriding it, so calls made
    ''' through a base-class reference do not reach this property.
    ''' </summary>
    Public Overloads Property HideNullRecord() As Boolean
        Get
            Return _HideNullRecord
        End Get
        Set(ByVal Value As Boolean)
            _HideNullRecord = Value
        End Set
    End Property

    ''' <summary>
    ''' Always False, so customers do not use the base class's generic UI.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property


#Region " Display Properties "
    ''' <summary>
    ''' Lists and debug views therefore show the customer code, not the description.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' The builder starts empty, so the separator is not added and the result is just CustomerCode;
    ''' for example, code "ACME" gives "ACME".
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim builder As New System.Text.StringBuilder
            If builder.Length > 0 Then
                builder.Append(", ")
            End If
            builder.Append(CustomerCode)
            Return builder.ToString
        End Get
    End Property

    ''' <summary>
    ''' Text lookups match on CustomerCode, while lists show CustomerDescription (DisplayMember) and
    ''' bind values to CustomerID (ValueMember).
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return "CustomerCode"
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "CustomerID"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "CustomerID"
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

#End Region

    Public Overrides ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' A row whose key is still DBNull, such as one not yet given an ID, reads as 0. Writing
    ''' Nothing or DBNull stores DBNull, so any missing value round-trips as DBNull rather than as
    ''' 0.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow("CustomerID")) Then
                Return 0
            Else
                Return mDataRow("CustomerID")
            End If
        End Get
        Set(ByVal Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow("CustomerID") = DBNull.Value
            Else
                mDataRow("CustomerID") = Value
            End If
        End Set
    End Property

#Region "Contract: DDLEntitys"
    ''' <summary>
    ''' A required dropdown field that is also offered as a list filter. The getter uses CInt on the
    ''' raw column, so the column must hold a value before it is read.
    ''' </summary>
    <DisplayName("Entity")> _
    <RadPropertyKey("[dbo].[Customer]", "EntityID")> _
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Entity is required")> _
    <System.ComponentModel.DataAnnotations.UIHint("DDLEntitys")> _
    <RadListFilter(True, 0)> _
    Public Property EntityId() As Integer
        Get
            Return CInt(mDataRow("EntityID"))
        End Get
        Set(ByVal Value As Integer)
            mDataRow("EntityID") = Value
        End Set
    End Property

    ''' <summary>
    ''' On first access an empty Entity is created that shares this object's system arguments and
    ''' transaction. On every access its ID is compared with EntityId: -1 resets it to a new blank
    ''' record, and any other value opens that record. For example, with EntityId 5 and a cached ID
    ''' of 3, OpenRecord(5) runs. Changing EntityId is therefore enough to make the next read return
    ''' the matching entity.
    ''' </summary>
    Public ReadOnly Property Entity() As Entity
        Get
            If _entity Is Nothing Then
                _entity = New Entity(mSysArgs, mDbTransaction)
                _entity.AddNew()
            End If
            With _entity
                If CInt(.ID) <> EntityId Then
                    If EntityId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(EntityId)
                        If result.Result <> IMethodResult.MethodResultStatus.Succesful Then
                            ' Clearing the cache first means the next access starts again from a
                            ' fresh object and does not keep a record that failed to load.
                            _entity = Nothing
                            ' The With block still holds the original object, so ClassNameAsWords
                            ' can be read here even though _entity has just been set to Nothing.
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _entity
        End Get
    End Property

#End Region
#Region "Contract: DDLCustomerGroups"
    <DisplayName("Group")> _
    <RadPropertyKey("[dbo].[Customer]", "CustomerGroupID")> _
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Group is required")> _
    <System.ComponentModel.DataAnnotations.UIHint("DDLCustomerGroups")> _
    <RadListFilter(True, 0)> _
    Public Property CustomerGroupId() As Integer
        Get
            Return CInt(mDataRow("CustomerGroupID"))
        End Get
        Set(ByVal Value As Integer)
            mDataRow("CustomerGroupID") = Value
        End Set
    End Property

    ''' <summary>
    ''' Follows the same lazy-load and reload rules as Entity, keyed by CustomerGroupId, with -1
    ''' giving a blank group.
    ''' </summary>
    Public ReadOnly Property CustomerGroup() As CustomerGroup
        Get
            If _customerGroup Is Nothing Then
                _customerGroup = New CustomerGroup(mSysArgs, mDbTransaction)
                _customerGroup.AddNew()
            End If
            With _customerGroup
                If CInt(.ID) <> CustomerGroupId Then
                    If CustomerGroupId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(CustomerGroupId)
                        If result.Result <> IMethodResult.MethodResultStatus.Succesful Then
                            _customerGroup = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _customerGroup
        End Get
    End Property

#End Region

    <DisplayName("Code")> _
    <RadPropertyKey("[dbo].[Customer]", "CustomerCode")> _
    <System.ComponentModel.DataAnnotations.StringLength(20)> _
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Code is required")> _
    Public Property CustomerCode() As String
        Get
            Return CStr(mDataRow("CustomerCode"))
        End Get
        Set(ByVal Value As String)
            ' Trim strips surrounding spaces before storing, so "  AB1 " is saved as "AB1"; VB's
            ' Trim also turns Nothing into an empty string. The 20-character limit is checked
            ' against the trimmed value.
            mDataRow("CustomerCode") = Trim(Value)
        End Set
    End Property

    <DisplayName("Description")> _
    <RadPropertyKey("[dbo].[Customer]", DISPLAY_FIELDNAME)> _
    <System.ComponentModel.DataAnnotations.StringLength(50)> _
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Description is required")> _
    Public Property CustomerDescription() As String
        Get
            Return CStr(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(ByVal Value As String)
            ' Trimmed the same way as the code, with a 50-character limit.
            mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property

    <DisplayName("Logistics")> _
    <RadPropertyKey("[dbo].[Customer]", "LogisticsCustomer")> _
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Logistics is required")> _
    Public Property LogisticsCustomer() As Integer
        Get
            Return CInt(mDataRow("LogisticsCustomer"))
        End Get
        Set(ByVal Value As Integer)
            mDataRow("LogisticsCustomer") = Value
        End Set
    End Property

    <DisplayName("Default Charge")> _
    <RadPropertyKey("[dbo].[Customer]", "DefaultCustomerCharge")> _
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Default Charge is required")> _
    Public Property DefaultCustomerCharge() As Integer
        Get
            Return CInt(mDataRow("DefaultCustomerCharge"))
        End Get
        Set(ByVal Value As Integer)
            mDataRow("DefaultCustomerCharge") = Value
        End Set
    End Property

    <DisplayName("Deleted Date")> _
    <RadPropertyKey("[dbo].[Customer]", "DeletedDate")> _
    <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As Date
        Get
            ' CDate throws if the column is DBNull, so the row is expected to hold a date, using
            ' EmptyDateValue when the record is not deleted.
            Return CDate(mDataRow("DeletedDate"))
        End Get
        Set(ByVal Value As Date)
            ' Date.MinValue is first turned into EmptyDateValue, so that clearing the date with
            ' MinValue does not count as a deletion in the next line.
            If Value = Date.MinValue Then
                Value = EmptyDateValue
            End If
            ' Any date other than EmptyDateValue marks the record deleted. For example, setting
            ' today's date makes RecordIsDeleted True, while setting Date.MinValue leaves it
            ' False.
            Me.RecordIsDeleted = (Value <> EmptyDateValue)
            mDataRow("DeletedDate") = Value
        End Set
    End Property

    <DisplayName("Created Date Time")> _
    <RadPropertyKey("[dbo].[Customer]", "CreatedDateTime")> _
    <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' There is no setter. A DBNull column returns Nothing, which for a Date is
            ' Date.MinValue, so callers see MinValue and not an exception.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return CDate(mDataRow("CreatedDateTime"))
            End If
        End Get
    End Property

    <DisplayName("Concur Time Stamp")> _
    <RadPropertyKey("[dbo].[Customer]", "ConcurTimeStamp")> _
    <System.ComponentModel.DataAnnotations.UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' The stamp is treated as opaque bytes. DBNull gives Nothing, and the HiddenInput hint
            ' lets edit forms carry the value back unchanged.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return CType(mDataRow("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(ByVal Value As Byte())
            ' The array is stored as given, with no null check.
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property

#End Region

End Class
