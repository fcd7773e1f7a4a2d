' Packrun is a business object whose data lives in a row held by the base class, read and written
' through mDataRow. Each scalar property reads or writes one column of that row. The navigation
' properties Planting, Batch and Facility each cache a related object and reopen it whenever its
' ID no longer matches the foreign key column. GetPropertysFieldName turns property names used in
' filter expressions into column names. The table name, value member and list query constants give
' the identity and shape that generic list and lookup code works with.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Linq.Expressions
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Reflection
Imports System.Runtime.Serialization
Imports DorleZa.Interfaces

<DataContract>
Partial Public Class Packrun
    Inherits BaseBusinessClass
    Implements ICustomFileExportObject, ICharacteristicType, IOperationalCostClass

    ''' <summary>
    ''' Each call returns a new FilterArguments object, so callers never share filter state through
    ''' this method.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments()
    End Function

    ''' <summary>
    ''' Maps a property name to the column name used when filtering. Most names map to themselves.
    ''' ID maps to the primary key PackrunId, and five foreign keys differ only in the casing of the
    ''' suffix: for example, PackrunGroupId becomes PackrunGroupID.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
        Select Case m.Name
            ' This is the same column that ValueMember returns, so filtering by ID and binding by
            ' value use one key.
            Case "ID"
                Return "PackrunId"
            Case "PlantingId"
                Return "PlantingId"
            Case "BatchId"
                Return "BatchId"
            Case "FacilityId"
                Return "FacilityId"
            ' Matched against the shared display field constant, so the display column can be
            ' filtered by whatever name that constant holds.
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "Comments"
                Return "Comments"
            Case "StartDateTime"
                Return "StartDateTime"
            Case "EndDateTime"
                Return "EndDateTime"
            Case "GraderCode"
                Return "GraderCode"
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case "Inweight"
                Return "Inweight"
            Case "LostKgs"
                Return "LostKgs"
            ' Here and in the next four cases, the column name ends in upper-case "ID" although
            ' the property name ends in "Id".
            Case "PackrunGroupId"
                Return "PackrunGroupID"
            Case "PackrunTypeId"
                Return "PackrunTypeID"
            Case "ProductOwnerId"
                Return "ProductOwnerID"
            Case "PackrunStatusId"
                Return "PackrunStatusID"
            Case "PaymentRunId"
                Return "PaymentRunID"
            Case "LastUpdated"
                Return "LastUpdated"
            Case "FruitTipped"
                Return "FruitTipped"
            Case "Invoiced"
                Return "Invoiced"
            Case "Active"
                Return "Active"
            Case "CustomerGroupId"
                Return "CustomerGroupId"
            Case "RegradePackrunId"
                Return "RegradePackrunId"
            Case "PackrunChargeTypeId"
                Return "PackrunChargeTypeId"
            Case "OrderId"
                Return "OrderId"
            Case "IsMultiBatch"
                Return "IsMultiBatch"
            Case "TippedWeightFromProduct"
                Return "TippedWeightFromProduct"
            Case "ApprovedForWebPortal"
                Return "ApprovedForWebPortal"
            Case "TippedSummaryExportedToGardeLin"
                Return "TippedSummaryExportedToGardeLin"
            Case "HarvestDate"
                Return "HarvestDate"
            Case "TippedQuantity"
                Return "TippedQuantity"
            Case "ValidateHarvestDate"
                Return "ValidateHarvestDate"
            Case "PickDays"
                Return "PickDays"
            Case "MarketId"
                Return "MarketId"
            Case "InwardsStartDate"
                Return "InwardsStartDate"
            Case "InwardsEndDate"
                Return "InwardsEndDate"
            Case "ProductionPlanId"
                Return "ProductionPlanId"
            Case "OnlyTipAllocatedPallets"
                Return "OnlyTipAllocatedPallets"
            Case "AllowMixedVarietyPrepackRetip"
                Return "AllowMixedVarietyPrepackRetip"
            Case "ProductionArea"
                Return "ProductionArea"
            Case "ReworkReportTitle"
                Return "ReworkReportTitle"
            Case "Instructions"
                Return "Instructions"
            Case "EdiSent"
                Return "EdiSent"
            Case "ReworkPackrunTemplateId"
                Return "ReworkPackrunTemplateId"
            Case "FairTrade"
                Return "FairTrade"
            Case "PackingAttributeId"
                Return "PackingAttributeId"
            Case "PaymentRequired"
                Return "PaymentRequired"
            Case "PackrunPaymentTypeId"
                Return "PackrunPaymentTypeId"
            Case "LastPackagingCalculationDate"
                Return "LastPackagingCalculationDate"
            Case "PlantingSeasonId"
                Return "PlantingSeasonId"
            Case "PackoutReportComments"
                Return "PackoutReportComments"
            Case "SupervisorAppUserId"
                Return "SupervisorAppUserId"
            ' Every member not listed above throws. This includes the computed GraderIds and
            ' PackrunChargeTypeIds, and also PackrunCode, although LIST_SQL selects that column.
            Case Else
                Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    Public ReadOnly Property DisplayClassName() As String Implements ICharacteristicType.DisplayClassName
        Get
            ' Uses the base class's readable class name, so characteristic consumers see the same
            ' text the base class shows elsewhere.
            Return ClassNameToText
        End Get
    End Property

    Public ReadOnly Property GraderIds() As IEnumerable(Of Integer)
        Get
            ' Projects each grader link row to its GraderId. Select is deferred, so the link
            ' collection is read each time the result is enumerated, not when this property is
            ' read.
            Return PackrunToGraders.Select(Function(p) p.GraderId)
        End Get
    End Property

    Public ReadOnly Property PackrunChargeTypeIds() As IEnumerable(Of Integer)
        Get
            ' Same deferred projection as GraderIds, over the charge type link rows.
            Return PackrunToPackrunChargeTypes.Select(Function(ct) ct.PackrunChargeTypeId)
        End Get
    End Property

    Private _EnablePackingToOrder As Boolean
    Private _AllowVarietyMismatch As Boolean

#Region " Generated by vb.net template "
    Public regenCode As Boolean
#End Region

#Region " Generated by vb.net template "
#Region " Class-specific Declarations "
    ''' <summary>
    ''' The schema-qualified, bracketed name is reused by TableName and by every RadPropertyKey
    ''' attribute. Changing it here changes them all.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[Packrun]"
    Private regenConcurTimeStamp As Object

#End Region

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            ' Hard-coded to match the ID case in GetPropertysFieldName.
            Return "PackrunId"
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

#Region " Generated by vb.net template "
    <RadPropertyKey(TABLE_NAME, "PlantingId")>
    <Required(ErrorMessage:="Planting is required")>
    <UIHint("DDLPlantings")>
    <DisplayName("Planting")>
    <RadListFilterAttribute(True, 0)>
    Public Property PlantingId() As Integer
        Get
            ' Implicitly converts the stored Object to Integer. A DBNull in the column would throw
            ' InvalidCastException here, not return 0.
            Return mDataRow("PlantingId")
        End Get
        Set(ByVal Value As Integer)
            mDataRow("PlantingId") = Value
        End Set
    End Property
    ''' <summary>
    ''' Caches the Planting so repeated reads with an unchanged PlantingId do not reopen the record.
    ''' </summary>
    Private _planting As Planting
    ''' <summary>
    ''' On first access this creates a Planting on the same system arguments and transaction, so any
    ''' load sees uncommitted work in that transaction. AddNew puts the new object in a new-record
    ''' state first. After that, the cached object's ID is compared with PlantingId. For example, if
    ''' the cache holds ID 5 and PlantingId is now 8, record 8 is opened. If PlantingId is -1, the
    ''' cache is reset to a new record instead.
    ''' </summary>
    Public ReadOnly Property Planting() As Planting
        Get
            If _planting Is Nothing Then
                _planting = New Planting(mSysArgs, mDbTransaction)
                _planting.AddNew()
            End If


            With _planting
                If CInt(.ID) <> PlantingId Then
                    If PlantingId = -1 Then
                        .AddNew()
                    Else
                        Dim mResult As IMethodResult = .OpenRecord(PlantingId)
                        If mResult.Result <> IMethodResult.MethodResultStatus.OK Then
                            ' The cache is cleared before throwing, so the next read starts over
                            ' instead of returning a half-opened object. The message below still
                            ' works because a With block evaluates its target once, at the start.
                            _planting = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _planting
        End Get
    End Property
#End Region

#Region " Generated by vb.net template "
    <RadPropertyKey(TABLE_NAME, "BatchId")>
    <Required(ErrorMessage:="Batch is required")>
    <UIHint("DDLBatchs")>
    <DisplayName("Batch")>
    <RadListFilterAttribute(True, 0)>
    Public Property BatchId() As Integer
        Get
            Return mDataRow("BatchId")
        End Get
        Set(ByVal Value As Integer)
            mDataRow("BatchId") = Value
        End Set
    End Property
    Private _batch As Batch
    ''' <summary>
    ''' Follows the same lazy load and ID resync pattern as Planting, keyed on BatchId. A failed
    ''' open clears the cache and throws.
    ''' </summary>
    Public ReadOnly Property Batch() As Batch
        Get
            If _batch Is Nothing Then
                _batch = New Batch(mSysArgs, mDbTransaction)
                _batch.AddNew()
            End If


            With _batch
                If CInt(.ID) <> BatchId Then
                    If BatchId = -1 Then
                        .AddNew()
                    Else
                        Dim mResult As IMethodResult = .OpenRecord(BatchId)
                        If mResult.Result <> IMethodResult.MethodResultStatus.OK Then
                            _batch = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _batch
        End Get
    End Property
#End Region

#Region " Generated by vb.net template "
    <RadPropertyKey(TABLE_NAME, "FacilityId")>
    <Required(ErrorMessage:="Facility is required")>
    <UIHint("DDLFacilitys")>
    <DisplayName("Facility")>
    <RadListFilterAttribute(True, 0)>
    Public Property FacilityId() As Integer
        Get
            Return mDataRow("FacilityId")
        End Get
        Set(ByVal Value As Integer)
            mDataRow("FacilityId") = Value
        End Set
    End Property
    Private _facility As Facility
    ''' <summary>
    ''' Follows the same lazy load and ID resync pattern as Planting, keyed on FacilityId, with -1
    ''' giving a new record.
    ''' </summary>
    Public ReadOnly Property Facility() As Facility
        Get
            If _facility Is Nothing Then
                _facility = New Facility(mSysArgs, mDbTransaction)
                _facility.AddNew()
            End If


            With _facility
                If CInt(.ID) <> FacilityId Then
                    If FacilityId = -1 Then
                        .AddNew()
                    Else
                        Dim mResult As IMethodResult = .OpenRecord(FacilityId)
                        If mResult.Result <> IMethodResult.MethodResultStatus.OK Then
                            _facility = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _facility
        End Get
    End Property
#End Region

#Region " Generated by vb.net template "
    <RadPropertyKey(TABLE_NAME, "Comments")>
    <DisplayName("Comments")>
    <DataType(DataType.MultilineText)>
    Public Property Comments() As String
        Get
            Return mDataRow("Comments")
        End Get
        Set(ByVal Value As String)
            ' VB Trim strips leading and trailing spaces, and turns Nothing into an empty string
            ' before it is stored.
            mDataRow("Comments") = Trim(Value)
        End Set
    End Property
#End Region

#Region " Generated by vb.net template "
    <RadPropertyKey(TABLE_NAME, "StartDateTime")>
    <Required(ErrorMessage:="Start Date Time is required")>
    <DisplayName("Start Date Time")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property StartDateTime() As Date
        Get
            Return mDataRow("StartDateTime")
        End Get
        Set(ByVal Value As Date)
            mDataRow("StartDateTime") = Value
        End Set
    End Property
#End Region

#Region " Generated by vb.net template "
    <RadPropertyKey(TABLE_NAME, "EndDateTime")>
    <Required(ErrorMessage:="End Date Time is required")>
    <DisplayName("End Date Time")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property EndDateTime() As Date
        Get
            Return mDataRow("EndDateTime")
        End Get
        Set(ByVal Value As Date)
            mDataRow("EndDateTime") = Value
        End Set
    End Property
#End Region

#Region " Generated by vb.net template "
    <RadPropertyKey(TABLE_NAME, "GraderCode")>
    <Required(ErrorMessage:="Grader Code is required")>
    <StringLength(50)>
    <DisplayName("Grader Code")>
    Public Property GraderCode() As String
        Get
            Return mDataRow("GraderCode")
        End Get
        Set(ByVal Value As String)
            ' Trimmed like Comments, so " G1 " is stored as "G1". The 50-character limit applies
            ' to the value shown by validation.
            mDataRow("GraderCode") = Trim(Value)
        End Set
    End Property
#End Region

#Region " Generated by vb.net template "
    <RadPropertyKey(TABLE_NAME, "DeletedDate")>
    <DisplayName("Deleted Date")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(value As Date)
            ' Date.MinValue is treated as "not deleted" and stored as the shared empty-date
            ' constant, so both spellings of "no date" end up as one stored value.
            If value = Date.MinValue Then
                value = Constants.EmptyDateValue
            End If
            ' Deletion state follows the date. Any date other than the empty constant marks the
            ' record deleted, and assigning Date.MinValue clears the flag again.
            RecordIsDeleted = value <> Constants.EmptyDateValue
            mDataRow("DeletedDate") = value
        End Set
    End Property
#End Region

#Region " Generated by vb.net template "
    <RadPropertyKey(TABLE_NAME, "CreatedDateTime")>
    <DisplayName("Created Date Time")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' A null created time comes back as Date.MinValue, so callers should test against
            ' MinValue rather than DBNull. The property has no setter, so the value only arrives
            ' with the row.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Date.MinValue
            End If
            Return mDataRow("CreatedDateTime")
        End Get
    End Property
#End Region

#Region " Generated by vb.net template "
    <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")>
    <DisplayName("Concur Time Stamp")>
    <UIHint("HiddenInput")> Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' A null timestamp is returned as Nothing rather than as DBNull, so callers can test
            ' it with Is Nothing.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            End If
            Return mDataRow("ConcurTimeStamp")
        End Get
        Set(ByVal Value As Byte())
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property
#End Region

#Region " Generated by vb.net template "
    <RadPropertyKey(TABLE_NAME, "Inweight")>
    <Required(ErrorMessage:="Inweight is required")>
    <StringLength(12)>
    <DisplayName("Inweight")>
    Public Property Inweight() As Decimal
        Get
            Return mDataRow("Inweight")
        End Get
        Set(ByVal Value As Decimal)
            mDataRow("Inweight") = Value
        End Set
    End Property
#End Region

#Region " Generated by vb.net template "
    <RadPropertyKey(TABLE_NAME, "LostKgs")>
    <Required(ErrorMessage:="Lost Kgs is required")>
    <StringLength(12)>
    <DisplayName("Lost Kgs")>
    Public Property LostKgs() As Decimal
        Get
            Return mDataRow("LostKgs")
        End Get
        Set(ByVal Value As Decimal)
            mDataRow("LostKgs") = Value
        End Set
    End Property
#End Region

#End Region

    Private _packrunGroup As PackrunGroup
    Private _packrunType As PackrunType
    Private _productOwner As ProductOwner
    Private _packrunStatus As PackrunStatus
    Private _paymentRun As PaymentRun
    Private _customerGroup As CustomerGroup
    Private _packrunChargeType As PackrunChargeType
    Private _order As Order
    Private _market As Market
    Private _productionPlan As ProductionPlan
    Private _reworkPackrunTemplate As ReworkPackrunTemplate
    Private _packingAttribute As PackingAttribute
    Private _packrunPaymentType As PackrunPaymentType
    Private _plantingSeason As Season
    Private _supervisorAppUser As AppUser

    ''' <summary>
    ''' Selects the key plus two columns under display aliases. Joined with LIST_SQL_ORDER_BY, it
    ''' yields the full list query sorted by PackrunCode.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT PackrunId, GraderCode As [Grader Code], PackrunCode As [Packrun Code] " &
                "FROM [dbo].[Packrun]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PackrunCode"

    Public SkipDbUniquesness As Boolean

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            ' Always False, whatever the row holds.
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        ' Returns the same text as UniqueDescription, so list displays and debugging show the
        ' description field.
        Return UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            ' The builder starts empty, so no separator is added and the result is just the
            ' DescriptionField text.
            Dim myDesc As New Text.StringBuilder
            If myDesc.Length > 0 Then
                myDesc.Append(", ")
            End If
            myDesc.Append(DescriptionField)
            Return myDesc.ToString
        End Get
    End Property

    Private _regradePackrun As Packrun
    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            ' Adds nothing to the base logic. Changes tracked only in the cached related objects
            ' are not reflected here unless the base class checks them.
            Return MyBase.ObjectHasBeenUpdated

        End Get
    End Property

End Class
