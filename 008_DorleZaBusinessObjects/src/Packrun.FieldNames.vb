' Defines the Packrun table's column names, its base SELECT statement and a typed filter builder
' used to query the table. FilterArguments turns each property assignment into a call to SetFilter
' on its base class: it passes the table name, the column name, a parameter type, the value and a
' comparison operator. The FieldNames constants spell out the column names for code that reads or
' writes Packrun rows. OpenRecordSelect and ToArray list the same columns in the same order, so a
' column added to one should be added to the other at the same position.
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces

Partial Public Class Packrun
    Inherits BaseBusinessClass
    Implements ICustomFileExportObject, ICharacteristicType, IOperationalCostClass

    Partial Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' A default DeletedDate parameter is registered as soon as a filter object is built, so
        ''' every query made from a fresh instance carries it before any other filter is set.
        ''' </summary>
        Sub New()
            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub

        ''' <summary>
        ''' Each filter property follows one pattern. Setting it stores the value with the optional
        ''' operator, which is "=" when omitted. Reading it returns the stored value, or the type's
        ''' fallback (0, False, an empty string or DateTime.MinValue). The getter never uses
        ''' arithOperator, so the operator only affects assignment.
        ''' </summary>
        Property PickDays(Optional arithOperator As String = "=") As Integer
            Get
                ' The fallback of 0 means a caller reading this value cannot tell a filter on zero
                ' from no filter at all.
                Return GetFilterValue(TABLE_NAME, "PickDays", 0)
            End Get
            Set
                ' The operator is passed through unchanged, so a caller can write PickDays(">=") =
                ' 3 to filter on PickDays >= 3 instead of an exact match.
                SetFilter(TABLE_NAME, "PickDays", dbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Key-style columns such as MarketId are compared as Int32, like PickDays, so each can
        ''' also be used with range operators through arithOperator.
        ''' </summary>
        Property MarketId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "MarketId", 0)
            End Get
            Set
                SetFilter(TABLE_NAME, "MarketId", dbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' DateTime.MinValue is the fallback for date columns, so a result equal to MinValue should
        ''' be read as "not set" rather than as a real date.
        ''' </summary>
        Property InwardsStartDate(Optional arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(TABLE_NAME, "InwardsStartDate", DateTime.MinValue)
            End Get
            Set
                SetFilter(TABLE_NAME, "InwardsStartDate", dbType.DateTime, Value,
                     arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets both ends of a date window on the same column in one call, instead of two separate
        ''' property assignments with different operators. How the two ends are stored is left to
        ''' SetDateRange in the base class.
        ''' </summary>
        Sub InwardsStartDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, "InwardsStartDate", fromDate, toDate)
        End Sub

        Property InwardsEndDate(Optional arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(TABLE_NAME, "InwardsEndDate", DateTime.MinValue)
            End Get
            Set
                SetFilter(TABLE_NAME, "InwardsEndDate", dbType.DateTime, Value,
                     arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same pattern as the InwardsStartDate range, applied to InwardsEndDate; the two windows
        ''' are independent and can both be set on one filter.
        ''' </summary>
        Sub InwardsEndDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, "InwardsEndDate", fromDate, toDate)
        End Sub

        Property ProductionPlanId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "ProductionPlanId", 0)
            End Get
            Set
                SetFilter(TABLE_NAME, "ProductionPlanId", dbType.Int32, Value,
                     arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Boolean filters fall back to False, so reading the property cannot tell an explicit
        ''' False filter from an unset one.
        ''' </summary>
        Property OnlyTipAllocatedPallets(Optional arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(TABLE_NAME, "OnlyTipAllocatedPallets", False)
            End Get
            Set
                SetFilter(TABLE_NAME, "OnlyTipAllocatedPallets", dbType.Boolean, Value,
                     arithOperator)
            End Set
        End Property

        Property AllowMixedVarietyPrepackRetip(Optional arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(TABLE_NAME, "AllowMixedVarietyPrepackRetip", False)
            End Get
            Set
                SetFilter(TABLE_NAME, "AllowMixedVarietyPrepackRetip", dbType.Boolean, Value,
                     arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Text filters fall back to an empty string when nothing has been set.
        ''' </summary>
        Property ProductionArea(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "ProductionArea", "")
            End Get
            Set
                ' String values are sent with the AnsiString parameter type rather than a Unicode
                ' string type, which matches how the setter declares every text column in this
                ' class.
                SetFilter(TABLE_NAME, "ProductionArea", dbType.AnsiString, Value,
                     arithOperator)
            End Set
        End Property

        Property ReworkReportTitle(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "ReworkReportTitle", "")
            End Get
            Set
                SetFilter(TABLE_NAME, "ReworkReportTitle", dbType.AnsiString, Value,
                     arithOperator)
            End Set
        End Property

        Property Instructions(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "Instructions", "")
            End Get
            Set
                SetFilter(TABLE_NAME, "Instructions", dbType.AnsiString, Value,
                     arithOperator)
            End Set
        End Property

        Property EdiSent(Optional arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(TABLE_NAME, "EdiSent", False)
            End Get
            Set
                SetFilter(TABLE_NAME, "EdiSent", dbType.Boolean, Value,
                     arithOperator)
            End Set
        End Property

        Property ReworkPackrunTemplateId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "ReworkPackrunTemplateId", 0)
            End Get
            Set
                SetFilter(TABLE_NAME, "ReworkPackrunTemplateId", dbType.Int32, Value,
                     arithOperator)
            End Set
        End Property

        Property FairTrade(Optional arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(TABLE_NAME, "FairTrade", False)
            End Get
            Set
                SetFilter(TABLE_NAME, "FairTrade", dbType.Boolean, Value,
                     arithOperator)
            End Set
        End Property

        Property PackingAttributeId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "PackingAttributeId", 0)
            End Get
            Set
                SetFilter(TABLE_NAME, "PackingAttributeId", dbType.Int32, Value,
                     arithOperator)
            End Set
        End Property

        Property PaymentRequired(Optional arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(TABLE_NAME, "PaymentRequired", False)
            End Get
            Set
                SetFilter(TABLE_NAME, "PaymentRequired", dbType.Boolean, Value,
                     arithOperator)
            End Set
        End Property

        Property PackrunPaymentTypeId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "PackrunPaymentTypeId", 0)
            End Get
            Set
                SetFilter(TABLE_NAME, "PackrunPaymentTypeId", dbType.Int32, Value,
                     arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Like the other date properties, this one can be set as a single comparison here, or as a
        ''' window through LastPackagingCalculationDateRangeSet below.
        ''' </summary>
        Property LastPackagingCalculationDate(Optional arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(TABLE_NAME, "LastPackagingCalculationDate", DateTime.MinValue)
            End Get
            Set
                SetFilter(TABLE_NAME, "LastPackagingCalculationDate", dbType.DateTime, Value,
                     arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same date-window helper as the inwards dates, for the packaging calculation timestamp.
        ''' </summary>
        Sub LastPackagingCalculationDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, "LastPackagingCalculationDate", fromDate, toDate)
        End Sub

        Property PlantingSeasonId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "PlantingSeasonId", 0)
            End Get
            Set
                SetFilter(TABLE_NAME, "PlantingSeasonId", dbType.Int32, Value,
                     arithOperator)
            End Set
        End Property

        Property PackoutReportComments(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "PackoutReportComments", "")
            End Get
            Set
                SetFilter(TABLE_NAME, "PackoutReportComments", dbType.AnsiString, Value,
                     arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Last typed filter. Only columns from PickDays onward have properties here; the other
        ''' columns in FieldNames have none in this class, apart from the DeletedDate parameter
        ''' added by the constructor.
        ''' </summary>
        Property SupervisorAppUserId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "SupervisorAppUserId", 0)
            End Get
            Set
                SetFilter(TABLE_NAME, "SupervisorAppUserId", dbType.Int32, Value,
                     arithOperator)
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Holds column-name constants so other code can refer to Packrun columns without repeating
    ''' string literals. Each constant's value is the database column name, whose casing may differ
    ''' from the constant's own name.
    ''' </summary>
    Public Class FieldNames
        ''' <summary>
        ''' Id and PackrunId hold the same column name. Id is the one used in ToArray, so the key
        ''' column is listed only once there.
        ''' </summary>
        Public Const Id As String = "PackrunId"
        Public Const PackrunId As String = "PackrunId"
        Public Const PlantingId As String = "PlantingId"
        Public Const BatchId As String = "BatchId"
        Public Const FacilityId As String = "FacilityId"
        Public Const PackrunCode As String = "PackrunCode"
        Public Const Comments As String = "Comments"
        Public Const StartDateTime As String = "StartDateTime"
        Public Const EndDateTime As String = "EndDateTime"
        Public Const GraderCode As String = "GraderCode"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const Inweight As String = "Inweight"
        Public Const LostKgs As String = "LostKgs"
        ''' <summary>
        ''' These constants keep the capitalised "ID" in their values while the constant names end
        ''' in "Id". Code that compares column names with a case-sensitive match must use the value,
        ''' not the constant name.
        ''' </summary>
        Public Const PackrunGroupId As String = "PackrunGroupID"
        Public Const PackrunTypeId As String = "PackrunTypeID"
        Public Const ProductOwnerId As String = "ProductOwnerID"
        Public Const PackrunStatusId As String = "PackrunStatusID"
        Public Const PaymentRunId As String = "PaymentRunID"
        Public Const LastUpdated As String = "LastUpdated"
        Public Const FruitTipped As String = "FruitTipped"
        Public Const Invoiced As String = "Invoiced"
        Public Const Active As String = "Active"
        Public Const CustomerGroupId As String = "CustomerGroupId"
        Public Const RegradePackrunId As String = "RegradePackrunId"
        Public Const PackrunChargeTypeId As String = "PackrunChargeTypeId"
        Public Const OrderId As String = "OrderId"
        Public Const IsMultiBatch As String = "IsMultiBatch"
        Public Const TippedWeightFromProduct As String = "TippedWeightFromProduct"
        Public Const ApprovedForWebPortal As String = "ApprovedForWebPortal"
        Public Const TippedSummaryExportedToGardeLin As String = "TippedSummaryExportedToGardeLin"
        Public Const HarvestDate As String = "HarvestDate"
        Public Const TippedQuantity As String = "TippedQuantity"
        Public Const ValidateHarvestDate As String = "ValidateHarvestDate"
        Public Const PickDays As String = "PickDays"
        Public Const MarketId As String = "MarketId"
        Public Const InwardsStartDate As String = "InwardsStartDate"
        Public Const InwardsEndDate As String = "InwardsEndDate"
        Public Const ProductionPlanId As String = "ProductionPlanId"
        Public Const OnlyTipAllocatedPallets As String = "OnlyTipAllocatedPallets"
        Public Const AllowMixedVarietyPrepackRetip As String = "AllowMixedVarietyPrepackRetip"
        Public Const ProductionArea As String = "ProductionArea"
        Public Const ReworkReportTitle As String = "ReworkReportTitle"
        Public Const Instructions As String = "Instructions"
        Public Const EdiSent As String = "EdiSent"
        Public Const ReworkPackrunTemplateId As String = "ReworkPackrunTemplateId"
        Public Const FairTrade As String = "FairTrade"
        Public Const PackingAttributeId As String = "PackingAttributeId"
        Public Const PaymentRequired As String = "PaymentRequired"
        Public Const PackrunPaymentTypeId As String = "PackrunPaymentTypeId"
        Public Const LastPackagingCalculationDate As String = "LastPackagingCalculationDate"
        Public Const PlantingSeasonId As String = "PlantingSeasonId"
        Public Const PackoutReportComments As String = "PackoutReportComments"
        Public Const SupervisorAppUserId As String = "SupervisorAppUserId"

        ''' <summary>
        ''' Selects every column listed in this class from the Packrun table, in the same order as
        ''' ToArray. The string itself has no WHERE clause, so on its own it reads all rows, deleted
        ''' ones included.
        ''' </summary>
        Public Const OpenRecordSelect As String =
            "SELECT  PackrunId, PlantingId, BatchId, FacilityId, PackrunCode, Comments, StartDateTime, EndDateTime, GraderCode, DeletedDate, CreatedDateTime, " +
            "ConcurTimeStamp, Inweight, LostKgs, PackrunGroupID, PackrunTypeID, ProductOwnerID, PackrunStatusID, PaymentRunID, LastUpdated, FruitTipped, " +
            "Invoiced, Active, CustomerGroupId, RegradePackrunId, PackrunChargeTypeId, OrderId, IsMultiBatch, TippedWeightFromProduct, " +
            "ApprovedForWebPortal, TippedSummaryExportedToGardeLin, HarvestDate, TippedQuantity, ValidateHarvestDate, PickDays, MarketId, InwardsStartDate, " +
            "InwardsEndDate, ProductionPlanId, OnlyTipAllocatedPallets, AllowMixedVarietyPrepackRetip, ProductionArea, ReworkReportTitle, Instructions, " +
            "EdiSent, ReworkPackrunTemplateId, FairTrade, PackingAttributeId, PaymentRequired, PackrunPaymentTypeId, LastPackagingCalculationDate, " +
            "PlantingSeasonId, PackoutReportComments, SupervisorAppUserId " +
            "FROM [dbo].[Packrun]"

        ''' <summary>
        ''' Returns a new array on each call, so a caller can change the result without affecting
        ''' later calls.
        ''' </summary>
        Public Shared Function ToArray() As String()
            ' The order here matches OpenRecordSelect column by column. Code that pairs the two
            ' lists by position depends on that match, so a column inserted in one place must be
            ' inserted at the same spot in the other.
            Return {Id, PlantingId, BatchId, FacilityId, PackrunCode, Comments, StartDateTime, EndDateTime, GraderCode, DeletedDate, CreatedDateTime,
                    ConcurTimeStamp, Inweight, LostKgs, PackrunGroupId, PackrunTypeId, ProductOwnerId, PackrunStatusId, PaymentRunId, LastUpdated, FruitTipped,
                    Invoiced, Active, CustomerGroupId, RegradePackrunId, PackrunChargeTypeId, OrderId, IsMultiBatch, TippedWeightFromProduct,
                    ApprovedForWebPortal, TippedSummaryExportedToGardeLin, HarvestDate, TippedQuantity, ValidateHarvestDate, PickDays, MarketId, InwardsStartDate,
                    InwardsEndDate, ProductionPlanId, OnlyTipAllocatedPallets, AllowMixedVarietyPrepackRetip, ProductionArea, ReworkReportTitle, Instructions,
                    EdiSent, ReworkPackrunTemplateId, FairTrade, PackingAttributeId, PaymentRequired, PackrunPaymentTypeId, LastPackagingCalculationDate,
                    PlantingSeasonId, PackoutReportComments, SupervisorAppUserId}
        End Function

    End Class

End Class
