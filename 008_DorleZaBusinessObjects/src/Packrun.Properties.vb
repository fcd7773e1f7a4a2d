' Exposes the Packrun record's columns as typed properties that read and write the shared
' mDataRow, with display, validation and list-filter attributes describing each field. Most of the
' foreign-key Id properties have a read-only companion that lazily builds the related business
' object with this object's mSysArgs and mDbTransaction. The companion keeps that object in a
' private field and reopens it only when its ID no longer matches the key. A key of -1 resets the
' cached object to a blank new record, and a failed OpenRecord clears the cache and raises
' ApplicationException. Changing an Id therefore reaches the related object only on the next read
' of its companion property.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.Models
Imports DorleZa.DapperObjects

Partial Public Class Packrun
    Inherits BaseBusinessClass
    Implements ICustomFileExportObject
    Implements ICharacteristicType
    Implements IOperationalCostClass

#Region "Properties"

    ''' <summary>
    ''' The table and column given to RadPropertyKey match the string the accessors index mDataRow
    ''' with, so a renamed column must be changed in all three places. Required, UIHint and
    ''' DisplayName are metadata only: neither accessor below checks them.
    ''' </summary>
    <DisplayName("Group"), _
     RadPropertyKey("[dbo].[Packrun]", "PackrunGroupID"), _
     Required(ErrorMessage:="Group is required"), _
     UIHint("DDLPackrunGroups")> _
    <RadListFilterAttribute(True, 0)> _
    Public Property PackrunGroupId As Integer
        Get
            ' CInt converts whatever the row holds for this column, so a DBNull value here makes
            ' the conversion throw InvalidCastException instead of returning a default.
            Return CInt(mDataRow("PackrunGroupID"))
        End Get
        Set(ByVal value As Integer)
            ' Writes straight into the row with no range or existence check. The cached
            ' _packrunGroup is left alone and is only brought back in line by the next read of
            ' PackrunGroup.
            mDataRow("PackrunGroupID") = value
        End Set
    End Property

    ''' <summary>
    ''' Resolves PackrunGroupId to a PackrunGroup object that shares this object's mSysArgs and
    ''' mDbTransaction, so the related read runs in the same transaction context. The instance is
    ''' cached in _packrunGroup and handed back unchanged while its ID still equals PackrunGroupId.
    ''' </summary>
    Public ReadOnly Property PackrunGroup As PackrunGroup
        Get
            ' Only the first access, or the first after a failed open cleared the field, creates a
            ' new instance.
            If _packrunGroup Is Nothing _
            Then
                _packrunGroup = New PackrunGroup(mSysArgs, mDbTransaction)
                ' AddNew puts the fresh object into new-record state before its ID is compared
                ' with the key below.
                _packrunGroup.AddNew()
            End If

            ' With evaluates _packrunGroup once, so even after the failure branch sets the field
            ' to Nothing, .ClassNameAsWords still reads the object whose open failed and the
            ' message can be built.
            With _packrunGroup
                ' Example: if the cached object has ID 3 and PackrunGroupId is now 7, this branch
                ' runs and record 7 is opened. If PackrunGroupId is still 3, nothing is reloaded
                ' and the same instance is returned.
                If CInt(.ID) <> PackrunGroupId _
                Then
                    ' -1 stands for no related record, so instead of opening one the cached object
                    ' is reset to a new record.
                    If (PackrunGroupId = -1) _
                    Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult

                        ' Loads into the same cached instance, so any caller still holding an
                        ' earlier PackrunGroup reference sees it change to the new record.
                        result = .OpenRecord(PackrunGroupId)
                        If (result.Result <> IMethodResult.MethodResultStatus.Success) _
                        Then
                            ' The cache is cleared before the throw so the next read starts over
                            ' with a fresh object rather than reusing one left by a failed open.
                            _packrunGroup = Nothing
                            ' The message joins the related class's readable name with the error
                            ' text carried in the failed result.
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            ' Callers receive the shared cached instance, not a separate copy per read.
            Return _packrunGroup
        End Get
    End Property

    ''' <summary>
    ''' Same row-backed pattern as PackrunGroupId, against the PackrunTypeID column.
    ''' </summary>
    <DisplayName("Type"), _
     RadPropertyKey("[dbo].[Packrun]", "PackrunTypeID"), _
     Required(ErrorMessage:="Type is required"), _
     UIHint("DDLPackrunTypes")> _
    <RadListFilterAttribute(True, 0)> _
    Public Property PackrunTypeId As Integer
        Get
            ' A DBNull in PackrunTypeID makes CInt throw here.
            Return CInt(mDataRow("PackrunTypeID"))
        End Get
        Set(ByVal value As Integer)
            mDataRow("PackrunTypeID") = value
        End Set
    End Property

    ''' <summary>
    ''' Same lazy, cached resolution as PackrunGroup, held in _packrunType. A -1 key gives a blank
    ''' PackrunType rather than an error.
    ''' </summary>
    Public ReadOnly Property PackrunType As PackrunType
        Get
            If _packrunType Is Nothing _
            Then
                _packrunType = New PackrunType(mSysArgs, mDbTransaction)
                _packrunType.AddNew()
            End If

            With _packrunType
                If CInt(.ID) <> PackrunTypeId _
                Then
                    If (PackrunTypeId = -1) _
                    Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult

                        ' Example: PackrunTypeId 4 against a cached ID of 2 reopens the cached
                        ' object as record 4. If that fails, _packrunType becomes Nothing and the
                        ' exception propagates to the caller of the getter.
                        result = .OpenRecord(PackrunTypeId)
                        If (result.Result <> IMethodResult.MethodResultStatus.Success) _
                        Then
                            _packrunType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _packrunType
        End Get
    End Property

    ''' <summary>
    ''' Key for the ProductOwner lookup below. Only the raw value is stored, and no check is made
    ''' that an owner with this id exists.
    ''' </summary>
    <DisplayName("Product Owner"), _
     RadPropertyKey("[dbo].[Packrun]", "ProductOwnerID"), _
     Required(ErrorMessage:="Product Owner is required"), _
     UIHint("DDLProductOwners")> _
    <RadListFilterAttribute(True, 0)> _
    Public Property ProductOwnerId As Integer
        Get
            Return CInt(mDataRow("ProductOwnerID"))
        End Get
        Set(ByVal value As Integer)
            mDataRow("ProductOwnerID") = value
        End Set
    End Property

    ''' <summary>
    ''' Resolved and cached in _productOwner by the same rules: reuse on a matching ID, reset on -1,
    ''' reopen otherwise.
    ''' </summary>
    Public ReadOnly Property ProductOwner As ProductOwner
        Get
            If _productOwner Is Nothing _
            Then
                _productOwner = New ProductOwner(mSysArgs, mDbTransaction)
                _productOwner.AddNew()
            End If

            With _productOwner
                If CInt(.ID) <> ProductOwnerId _
                Then
                    If (ProductOwnerId = -1) _
                    Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult

                        result = .OpenRecord(ProductOwnerId)
                        If (result.Result <> IMethodResult.MethodResultStatus.Success) _
                        Then
                            ' Clearing the field means the next read builds a new ProductOwner
                            ' instead of retrying the one whose open failed.
                            _productOwner = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _productOwner
        End Get
    End Property

    ''' <summary>
    ''' Stored in PackrunStatusID. Writing it does not reload PackrunStatus until that property is
    ''' read again.
    ''' </summary>
    <DisplayName("Status"), _
     RadPropertyKey("[dbo].[Packrun]", "PackrunStatusID"), _
     Required(ErrorMessage:="Status is required"), _
     UIHint("DDLPackrunStatuss")> _
    <RadListFilterAttribute(True, 0)> _
    Public Property PackrunStatusId As Integer
        Get
            Return CInt(mDataRow("PackrunStatusID"))
        End Get
        Set(ByVal value As Integer)
            mDataRow("PackrunStatusID") = value
        End Set
    End Property

    ''' <summary>
    ''' Lazily opens the status record named by PackrunStatusId and caches it in _packrunStatus
    ''' under the same transaction.
    ''' </summary>
    Public ReadOnly Property PackrunStatus As PackrunStatus
        Get
            If _packrunStatus Is Nothing _
            Then
                _packrunStatus = New PackrunStatus(mSysArgs, mDbTransaction)
                _packrunStatus.AddNew()
            End If

            With _packrunStatus
                If CInt(.ID) <> PackrunStatusId _
                Then
                    If (PackrunStatusId = -1) _
                    Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult

                        result = .OpenRecord(PackrunStatusId)
                        If (result.Result <> IMethodResult.MethodResultStatus.Success) _
                        Then
                            _packrunStatus = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _packrunStatus
        End Get
    End Property

    ''' <summary>
    ''' Key into PaymentRunID. As with the other keys, -1 is the value the companion property treats
    ''' as no record.
    ''' </summary>
    <DisplayName("Payment Run"), _
     RadPropertyKey("[dbo].[Packrun]", "PaymentRunID"), _
     Required(ErrorMessage:="Payment Run is required"), _
     UIHint("DDLPaymentRuns")> _
    <RadListFilterAttribute(True, 0)> _
    Public Property PaymentRunId As Integer
        Get
            Return CInt(mDataRow("PaymentRunID"))
        End Get
        Set(ByVal value As Integer)
            mDataRow("PaymentRunID") = value
        End Set
    End Property

    ''' <summary>
    ''' Cached PaymentRun resolution. Two reads in a row with an unchanged PaymentRunId return the
    ''' same object without touching the database again.
    ''' </summary>
    Public ReadOnly Property PaymentRun As PaymentRun
        Get
            If _paymentRun Is Nothing _
            Then
                _paymentRun = New PaymentRun(mSysArgs, mDbTransaction)
                _paymentRun.AddNew()
            End If

            With _paymentRun
                If CInt(.ID) <> PaymentRunId _
                Then
                    If (PaymentRunId = -1) _
                    Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult

                        result = .OpenRecord(PaymentRunId)
                        If (result.Result <> IMethodResult.MethodResultStatus.Success) _
                        Then
                            _paymentRun = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _paymentRun
        End Get
    End Property

    ''' <summary>
    ''' Stored and returned as an Integer, and CInt accepts any numeric value the column holds, with
    ''' no bound applied.
    ''' </summary>
    <DisplayName("Fruit Tipped"), _
     RadPropertyKey("[dbo].[Packrun]", "FruitTipped"), _
     Required(ErrorMessage:="Fruit Tipped is required")> _
    Public Property FruitTipped As Integer
        Get
            Return CInt(mDataRow("FruitTipped"))
        End Get
        Set(ByVal value As Integer)
            mDataRow("FruitTipped") = value
        End Set
    End Property

    ''' <summary>
    ''' CBool turns a numeric column value into True when it is nonzero. A DBNull value throws
    ''' instead.
    ''' </summary>
    <DisplayName("Invoiced"), _
     RadPropertyKey("[dbo].[Packrun]", "Invoiced"), _
     UIHint("CheckBox")> _
    Public Property Invoiced As Boolean
        Get
            Return CBool(mDataRow("Invoiced"))
        End Get
        Set(ByVal value As Boolean)
            mDataRow("Invoiced") = value
        End Set
    End Property

    ''' <summary>
    ''' DefaultValue(True) is metadata only: the getter still returns whatever the row holds, so a
    ''' new row needs Active written before it is read.
    ''' </summary>
    <DisplayName("Active"), _
     RadPropertyKey("[dbo].[Packrun]", "Active"), _
     DefaultValue(True), _
     UIHint("CheckBox")> _
    Public Property Active As Boolean
        Get
            Return CBool(mDataRow("Active"))
        End Get
        Set(ByVal value As Boolean)
            mDataRow("Active") = value
        End Set
    End Property

    ''' <summary>
    ''' This column string uses "CustomerGroupId" casing, unlike the "...ID" columns above. The
    ''' accessors and RadPropertyKey have to match the row's own column name.
    ''' </summary>
    <DisplayName("Customer Group"), _
     RadPropertyKey("[dbo].[Packrun]", "CustomerGroupId"), _
     Required(ErrorMessage:="Customer Group is required"), _
     UIHint("DDLCustomerGroups")> _
    <RadListFilterAttribute(True, 0)> _
    Public Property CustomerGroupId As Integer
        Get
            Return CInt(mDataRow("CustomerGroupId"))
        End Get
        Set(ByVal value As Integer)
            mDataRow("CustomerGroupId") = value
        End Set
    End Property

    ''' <summary>
    ''' Resolves CustomerGroupId into a cached CustomerGroup, following the same reuse,
    ''' reset-on-minus-one and reopen steps.
    ''' </summary>
    Public ReadOnly Property CustomerGroup As CustomerGroup
        Get
            If _customerGroup Is Nothing _
            Then
                _customerGroup = New CustomerGroup(mSysArgs, mDbTransaction)
                _customerGroup.AddNew()
            End If

            With _customerGroup
                If CInt(.ID) <> CustomerGroupId _
                Then
                    If (CustomerGroupId = -1) _
                    Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult

                        result = .OpenRecord(CustomerGroupId)
                        If (result.Result <> IMethodResult.MethodResultStatus.Success) _
                        Then
                            ' Clearing _customerGroup before throwing keeps a half-opened group
                            ' from being returned on the next read.
                            _customerGroup = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _customerGroup
        End Get
    End Property

    ''' <summary>
    ''' A plain Integer column with no lookup property in this file. The value passes through CInt
    ''' unchanged.
    ''' </summary>
    <DisplayName("Regrade"), _
     RadPropertyKey("[dbo].[Packrun]", "RegradePackrunId"), _
     Required(ErrorMessage:="Regrade is required")> _
    Public Property RegradePackrunId As Integer
        Get
            Return CInt(mDataRow("RegradePackrunId"))
        End Get
        Set(ByVal value As Integer)
            mDataRow("RegradePackrunId") = value
        End Set
    End Property

    ''' <summary>
    ''' Key for PackrunChargeType below. Required on a non-nullable Integer is metadata, and this
    ''' setter applies no check of its own.
    ''' </summary>
    <DisplayName("Charge Type"), _
     RadPropertyKey("[dbo].[Packrun]", "PackrunChargeTypeId"), _
     Required(ErrorMessage:="Charge Type is required"), _
     UIHint("DDLPackrunChargeTypes")> _
    <RadListFilterAttribute(True, 0)> _
    Public Property PackrunChargeTypeId As Integer
        Get
            Return CInt(mDataRow("PackrunChargeTypeId"))
        End Get
        Set(ByVal value As Integer)
            mDataRow("PackrunChargeTypeId") = value
        End Set
    End Property

    ''' <summary>
    ''' Cached PackrunChargeType for PackrunChargeTypeId, opened inside mDbTransaction like the
    ''' other related objects.
    ''' </summary>
    Public ReadOnly Property PackrunChargeType As PackrunChargeType
        Get
            If _packrunChargeType Is Nothing _
            Then
                _packrunChargeType = New PackrunChargeType(mSysArgs, mDbTransaction)
                _packrunChargeType.AddNew()
            End If

            With _packrunChargeType
                If CInt(.ID) <> PackrunChargeTypeId _
                Then
                    If (PackrunChargeTypeId = -1) _
                    Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult

                        result = .OpenRecord(PackrunChargeTypeId)
                        If (result.Result <> IMethodResult.MethodResultStatus.Success) _
                        Then
                            _packrunChargeType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _packrunChargeType
        End Get
    End Property

    ''' <summary>
    ''' Stored in OrderId. Setting it to -1 makes the Order property return a blank new Order.
    ''' </summary>
    <DisplayName("Order"), _
     RadPropertyKey("[dbo].[Packrun]", "OrderId"), _
     Required(ErrorMessage:="Order is required"), _
     UIHint("DDLOrders")> _
    <RadListFilterAttribute(True, 0)> _
    Public Property OrderId As Integer
        Get
            Return CInt(mDataRow("OrderId"))
        End Get
        Set(ByVal value As Integer)
            mDataRow("OrderId") = value
        End Set
    End Property

    ''' <summary>
    ''' Lazily resolves OrderId. Example: OrderId 15 with a cached Order of ID 15 returns that
    ''' instance as is, while OrderId 16 reopens it as record 16.
    ''' </summary>
    Public ReadOnly Property Order As Order
        Get
            If _order Is Nothing _
            Then
                _order = New Order(mSysArgs, mDbTransaction)
                _order.AddNew()
            End If

            With _order
                If CInt(.ID) <> OrderId _
                Then
                    If (OrderId = -1) _
                    Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult

                        result = .OpenRecord(OrderId)
                        If (result.Result <> IMethodResult.MethodResultStatus.Success) _
                        Then
                            _order = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _order
        End Get
    End Property

    ''' <summary>
    ''' Read through CBool, so a DBNull in IsMultiBatch throws rather than reading as False.
    ''' </summary>
    <DisplayName("Is Multi Batch"), _
     RadPropertyKey("[dbo].[Packrun]", "IsMultiBatch"), _
     UIHint("CheckBox")> _
    Public Property IsMultiBatch As Boolean
        Get
            Return CBool(mDataRow("IsMultiBatch"))
        End Get
        Set(ByVal value As Boolean)
            mDataRow("IsMultiBatch") = value
        End Set
    End Property

    ''' <summary>
    ''' Row-backed flag with no side effects: setting it changes nothing else in this object.
    ''' </summary>
    <DisplayName("Tipped Weight From Product"), _
     RadPropertyKey("[dbo].[Packrun]", "TippedWeightFromProduct"), _
     UIHint("CheckBox")> _
    Public Property TippedWeightFromProduct As Boolean
        Get
            Return CBool(mDataRow("TippedWeightFromProduct"))
        End Get
        Set(ByVal value As Boolean)
            mDataRow("TippedWeightFromProduct") = value
        End Set
    End Property

    ''' <summary>
    ''' Boolean column. UIHint("CheckBox") only selects how it is displayed.
    ''' </summary>
    <DisplayName("Approved For Web Portal"), _
     RadPropertyKey("[dbo].[Packrun]", "ApprovedForWebPortal"), _
     UIHint("CheckBox")> _
    Public Property ApprovedForWebPortal As Boolean
        Get
            Return CBool(mDataRow("ApprovedForWebPortal"))
        End Get
        Set(ByVal value As Boolean)
            mDataRow("ApprovedForWebPortal") = value
        End Set
    End Property

    ''' <summary>
    ''' Flag held in the row. The setter writes the value only and performs no export.
    ''' </summary>
    <DisplayName("Tipped Summary Exported To GardeLin"), _
     RadPropertyKey("[dbo].[Packrun]", "TippedSummaryExportedToGardeLin"), _
     UIHint("CheckBox")> _
    Public Property TippedSummaryExportedToGardeLin As Boolean
        Get
            Return CBool(mDataRow("TippedSummaryExportedToGardeLin"))
        End Get
        Set(ByVal value As Boolean)
            mDataRow("TippedSummaryExportedToGardeLin") = value
        End Set
    End Property

    ''' <summary>
    ''' DisplayFormat only shapes how the date is shown, as a zero-padded two-digit day, month and
    ''' year. The stored value keeps the full date and time.
    ''' </summary>
    <DisplayName("Harvest Date"), _
     RadPropertyKey("[dbo].[Packrun]", "HarvestDate"), _
    DisplayFormat(DataFormatString:="{0:dd/MM/yy}"), _
     Required(ErrorMessage:="Harvest Date is required")> _
    Public Property HarvestDate As Date
        Get
            ' CDate needs a value convertible to Date, and a DBNull in HarvestDate makes it throw.
            Return CDate(mDataRow("HarvestDate"))
        End Get
        Set(ByVal value As Date)
            mDataRow("HarvestDate") = value
        End Set
    End Property

    ''' <summary>
    ''' Integer quantity written as given. Negative or zero values are not rejected here.
    ''' </summary>
    <DisplayName("Tipped Quantity"), _
     RadPropertyKey("[dbo].[Packrun]", "TippedQuantity"), _
     Required(ErrorMessage:="Tipped Quantity is required")> _
    Public Property TippedQuantity As Integer
        Get
            Return CInt(mDataRow("TippedQuantity"))
        End Get
        Set(ByVal value As Integer)
            mDataRow("TippedQuantity") = value
        End Set
    End Property

    ''' <summary>
    ''' Stored flag only. Nothing in these accessors checks HarvestDate against it.
    ''' </summary>
    <DisplayName("Validate Harvest Date"), _
     RadPropertyKey("[dbo].[Packrun]", "ValidateHarvestDate"), _
     UIHint("CheckBox")> _
    Public Property ValidateHarvestDate As Boolean
        Get
            Return CBool(mDataRow("ValidateHarvestDate"))
        End Get
        Set(ByVal value As Boolean)
            mDataRow("ValidateHarvestDate") = value
        End Set
    End Property

    ''' <summary>
    ''' PickDays goes into the row unchecked, so any Integer, including negatives, is stored as is.
    ''' </summary>
    <DisplayName("Pick Days"), _
     RadPropertyKey("[dbo].[Packrun]", "PickDays"), _
     Required(ErrorMessage:="Pick Days is required")> _
    Public Property PickDays As Integer
        Get
            Return CInt(mDataRow("PickDays"))
        End Get
        Set(ByVal value As Integer)
            mDataRow("PickDays") = value
        End Set
    End Property

    ''' <summary>
    ''' Key into MarketId. The Market property reopens the cached market only when this value
    ''' differs from its ID.
    ''' </summary>
    <DisplayName("Market"), _
     RadPropertyKey("[dbo].[Packrun]", "MarketId"), _
     Required(ErrorMessage:="Market is required"), _
     UIHint("DDLMarkets")> _
    <RadListFilterAttribute(True, 0)> _
    Public Property MarketId As Integer
        Get
            Return CInt(mDataRow("MarketId"))
        End Get
        Set(ByVal value As Integer)
            mDataRow("MarketId") = value
        End Set
    End Property

    ''' <summary>
    ''' Cached Market resolution sharing mSysArgs and mDbTransaction with this Packrun.
    ''' </summary>
    Public ReadOnly Property Market As Market
        Get
            If _market Is Nothing _
            Then
                _market = New Market(mSysArgs, mDbTransaction)
                _market.AddNew()
            End If

            With _market
                If CInt(.ID) <> MarketId _
                Then
                    If (MarketId = -1) _
                    Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult

                        result = .OpenRecord(MarketId)
                        If (result.Result <> IMethodResult.MethodResultStatus.Success) _
                        Then
                            ' Resetting _market before throwing forces a fresh Market on the next
                            ' read.
                            _market = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _market
        End Get
    End Property

    ''' <summary>
    ''' ProductionPlanId is stored raw. Its companion turns -1 into a blank plan.
    ''' </summary>
    <DisplayName("Production Plan"), _
     RadPropertyKey("[dbo].[Packrun]", "ProductionPlanId"), _
     Required(ErrorMessage:="Production Plan is required"), _
     UIHint("DDLProductionPlans")> _
    <RadListFilterAttribute(True, 0)> _
    Public Property ProductionPlanId As Integer
        Get
            Return CInt(mDataRow("ProductionPlanId"))
        End Get
        Set(ByVal value As Integer)
            mDataRow("ProductionPlanId") = value
        End Set
    End Property

    ''' <summary>
    ''' Lazily opens the ProductionPlan for ProductionPlanId and keeps it in _productionPlan while
    ''' the ID matches.
    ''' </summary>
    Public ReadOnly Property ProductionPlan As ProductionPlan
        Get
            If _productionPlan Is Nothing _
            Then
                _productionPlan = New ProductionPlan(mSysArgs, mDbTransaction)
                _productionPlan.AddNew()
            End If

            With _productionPlan
                If CInt(.ID) <> ProductionPlanId _
                Then
                    If (ProductionPlanId = -1) _
                    Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult

                        result = .OpenRecord(ProductionPlanId)
                        If (result.Result <> IMethodResult.MethodResultStatus.Success) _
                        Then
                            _productionPlan = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _productionPlan
        End Get
    End Property

    ''' <summary>
    ''' Boolean column read with CBool. A DBNull value throws.
    ''' </summary>
    <DisplayName("Only Tip Allocated Pallets"), _
     RadPropertyKey("[dbo].[Packrun]", "OnlyTipAllocatedPallets"), _
     UIHint("CheckBox")> _
    Public Property OnlyTipAllocatedPallets As Boolean
        Get
            Return CBool(mDataRow("OnlyTipAllocatedPallets"))
        End Get
        Set(ByVal value As Boolean)
            mDataRow("OnlyTipAllocatedPallets") = value
        End Set
    End Property

    ''' <summary>
    ''' Row-backed flag with no extra logic in either accessor.
    ''' </summary>
    <DisplayName("Allow Mixed Variety Prepack Retip"), _
     RadPropertyKey("[dbo].[Packrun]", "AllowMixedVarietyPrepackRetip"), _
     UIHint("CheckBox")> _
    Public Property AllowMixedVarietyPrepackRetip As Boolean
        Get
            Return CBool(mDataRow("AllowMixedVarietyPrepackRetip"))
        End Get
        Set(ByVal value As Boolean)
            mDataRow("AllowMixedVarietyPrepackRetip") = value
        End Set
    End Property

    ''' <summary>
    ''' StringLength(50) and Required are checked only by attribute validation. The setter does not
    ''' truncate or reject long values.
    ''' </summary>
    <DisplayName("Production Area"), _
     RadPropertyKey("[dbo].[Packrun]", "ProductionArea"), _
     StringLength(50), _
     Required(ErrorMessage:="Production Area is required")> _
    Public Property ProductionArea As String
        Get
            ' CStr of a DBNull throws, so the column must hold a string before this getter is
            ' used.
            Return CStr(mDataRow("ProductionArea"))
        End Get
        Set(ByVal value As String)
            ' Trim strips leading and trailing spaces before storing, and a Nothing value is
            ' stored as an empty string rather than a null.
            mDataRow("ProductionArea") = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Same trimmed-string handling as ProductionArea, against ReworkReportTitle.
    ''' </summary>
    <DisplayName("Rework Report Title"), _
     RadPropertyKey("[dbo].[Packrun]", "ReworkReportTitle"), _
     StringLength(50), _
     Required(ErrorMessage:="Rework Report Title is required")> _
    Public Property ReworkReportTitle As String
        Get
            Return CStr(mDataRow("ReworkReportTitle"))
        End Get
        Set(ByVal value As String)
            ' Because of the Trim, " Title " is stored and read back as "Title".
            mDataRow("ReworkReportTitle") = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' DataType(MultilineText) only asks for a multi-line editor. Storage is the same trimmed
    ''' string as the other text fields.
    ''' </summary>
    <DisplayName("Instructions"), _
     RadPropertyKey("[dbo].[Packrun]", "Instructions"), _
     DataType(DataType.MultilineText), _
     Required(ErrorMessage:="Instructions is required")> _
    Public Property Instructions As String
        Get
            Return CStr(mDataRow("Instructions"))
        End Get
        Set(ByVal value As String)
            ' Trim applies to the whole text, so spaces at its very start and end are removed
            ' while inner spacing stays.
            mDataRow("Instructions") = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Stored flag. Setting it sends nothing.
    ''' </summary>
    <DisplayName("Edi Sent"), _
     RadPropertyKey("[dbo].[Packrun]", "EdiSent"), _
     UIHint("CheckBox")> _
    Public Property EdiSent As Boolean
        Get
            Return CBool(mDataRow("EdiSent"))
        End Get
        Set(ByVal value As Boolean)
            mDataRow("EdiSent") = value
        End Set
    End Property

    ''' <summary>
    ''' Key for ReworkPackrunTemplate. It is kept as given, with -1 treated as no template by the
    ''' companion property.
    ''' </summary>
    <DisplayName("Rework Template"), _
     RadPropertyKey("[dbo].[Packrun]", "ReworkPackrunTemplateId"), _
     Required(ErrorMessage:="Rework Template is required"), _
     UIHint("DDLReworkPackrunTemplates")> _
    <RadListFilterAttribute(True, 0)> _
    Public Property ReworkPackrunTemplateId As Integer
        Get
            Return CInt(mDataRow("ReworkPackrunTemplateId"))
        End Get
        Set(ByVal value As Integer)
            mDataRow("ReworkPackrunTemplateId") = value
        End Set
    End Property

    ''' <summary>
    ''' Resolves and caches the rework template under the same rules as the other related objects.
    ''' </summary>
    Public ReadOnly Property ReworkPackrunTemplate As ReworkPackrunTemplate
        Get
            If _reworkPackrunTemplate Is Nothing _
            Then
                _reworkPackrunTemplate = New ReworkPackrunTemplate(mSysArgs, mDbTransaction)
                _reworkPackrunTemplate.AddNew()
            End If

            With _reworkPackrunTemplate
                If CInt(.ID) <> ReworkPackrunTemplateId _
                Then
                    If (ReworkPackrunTemplateId = -1) _
                    Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult

                        result = .OpenRecord(ReworkPackrunTemplateId)
                        If (result.Result <> IMethodResult.MethodResultStatus.Success) _
                        Then
                            ' The cache is dropped on failure so a later read can try again from a
                            ' new instance.
                            _reworkPackrunTemplate = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _reworkPackrunTemplate
        End Get
    End Property

    ''' <summary>
    ''' Boolean column accessed directly through the row.
    ''' </summary>
    <DisplayName("Fair Trade"), _
     RadPropertyKey("[dbo].[Packrun]", "FairTrade"), _
     UIHint("CheckBox")> _
    Public Property FairTrade As Boolean
        Get
            Return CBool(mDataRow("FairTrade"))
        End Get
        Set(ByVal value As Boolean)
            mDataRow("FairTrade") = value
        End Set
    End Property

    ''' <summary>
    ''' Stored in PackingAttributeId. The PackingAttribute property is brought into line on its next
    ''' read.
    ''' </summary>
    <DisplayName("Packing Attribute"), _
     RadPropertyKey("[dbo].[Packrun]", "PackingAttributeId"), _
     Required(ErrorMessage:="Packing Attribute is required"), _
     UIHint("DDLPackingAttributes")> _
    <RadListFilterAttribute(True, 0)> _
    Public Property PackingAttributeId As Integer
        Get
            Return CInt(mDataRow("PackingAttributeId"))
        End Get
        Set(ByVal value As Integer)
            mDataRow("PackingAttributeId") = value
        End Set
    End Property

    ''' <summary>
    ''' Cached PackingAttribute, reopened only when PackingAttributeId no longer equals its ID.
    ''' </summary>
    Public ReadOnly Property PackingAttribute As PackingAttribute
        Get
            If _packingAttribute Is Nothing _
            Then
                _packingAttribute = New PackingAttribute(mSysArgs, mDbTransaction)
                _packingAttribute.AddNew()
            End If

            With _packingAttribute
                If CInt(.ID) <> PackingAttributeId _
                Then
                    If (PackingAttributeId = -1) _
                    Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult

                        result = .OpenRecord(PackingAttributeId)
                        If (result.Result <> IMethodResult.MethodResultStatus.Success) _
                        Then
                            _packingAttribute = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _packingAttribute
        End Get
    End Property

    ''' <summary>
    ''' Flag written and read through the row with no side effects.
    ''' </summary>
    <DisplayName("Payment Required"), _
     RadPropertyKey("[dbo].[Packrun]", "PaymentRequired"), _
     UIHint("CheckBox")> _
    Public Property PaymentRequired As Boolean
        Get
            Return CBool(mDataRow("PaymentRequired"))
        End Get
        Set(ByVal value As Boolean)
            mDataRow("PaymentRequired") = value
        End Set
    End Property

    ''' <summary>
    ''' Only the raw key is exposed in this file. Reading and writing work like the other Id
    ''' columns, and a DBNull makes CInt throw.
    ''' </summary>
    <DisplayName("Payment Type"), _
     RadPropertyKey("[dbo].[Packrun]", "PackrunPaymentTypeId"), _
     Required(ErrorMessage:="Payment Type is required"), _
     UIHint("DDLPackrunPaymentTypes")> _
    <RadListFilterAttribute(True, 0)> _
    Public Property PackrunPaymentTypeId As Integer
        Get
            Return CInt(mDataRow("PackrunPaymentTypeId"))
        End Get
        Set(ByVal value As Integer)
            mDataRow("PackrunPaymentTypeId") = value
        End Set
    End Property

#End Region

End Class
