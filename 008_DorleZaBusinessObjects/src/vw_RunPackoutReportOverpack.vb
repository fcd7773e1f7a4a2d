' Queries dbo.vw_RunPackoutReportOverpack with caller filters and groups the rows in SQL. It then
' reworks the result in memory: overrun rows lose their packed quantity and count, each run's
' totals and every row's Packout are recomputed from the returned rows, and overrun rows are
' folded into one row per run and grade. FieldNames, the enum and OpenRecordSelect describe the
' view's columns in one shared order, while GetPropertysFieldName and FilterArguments translate
' property names into view column names for filtering. The constructor must run first, since it
' supplies the system arguments and transaction that ListAsDataTable hands to every data call.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Data.Common
Imports System.Reflection
Imports System.ComponentModel
Imports System.Runtime.Serialization
''' <summary>
''' Data access for dbo.vw_RunPackoutReportOverpack. Column names, filters and the report query are
''' all keyed by view column name. Renaming a view column means changing FieldNames,
''' GetPropertysFieldName, FilterArguments, the enum and both SELECT strings.
''' </summary>
<DataContract>
Public Class vw_RunPackoutReportOverpack

    ''' <summary>
    ''' Set only by the constructor and passed unchanged as the first argument to both
    ''' Data.CreateCommand and Data.ExecuteDataTable; nothing else in this class reads it.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Also set only by the constructor; ListAsDataTable passes this same transaction to both
    ''' command creation and execution, so both calls receive whatever transaction the caller
    ''' supplied.
    ''' </summary>
    Private mdbTransaction As DbTransaction
    ''' <summary>
    ''' Being Shared and Const, it is reachable unqualified from the nested FilterArguments class,
    ''' where every getter, setter and range method passes it as the first argument; TableName
    ''' returns the same value per instance.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_RunPackoutReportOverpack"

    ''' <summary>
    ''' Maps a property name to its view column for filter expressions. Most names match as they
    ''' stand. PoNumber, TotalTcEs, MmCount, MmCountMin, MmCountMax, TcEs and PalletId differ in
    ''' casing. Any other member name throws NotSupportedException, so a new column needs a case
    ''' here as well as in FieldNames.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
        ' Every Case branch assigns FN and Case Else throws, so the Return below is reached only
        ' with a column name set.
        Dim FN As String
        ' Only the member's name is inspected, not whether it is a property, field or method, so
        ' any member named PalletId, for example, maps to the PalletID column.
        Dim MN = m.Name
        ' Matching is by string. Example: a MemberInfo named TotalTcEs selects the case that
        ' yields TotalTCEs, while one named Marketable yields Marketable unchanged.
        Select Case MN
            Case "PackrunId" : FN = "PackrunId"
            Case "PackrunCode" : FN = "PackrunCode"
            Case "StartDateTime" : FN = "StartDateTime"
            Case "EndDateTime" : FN = "EndDateTime"
            Case "FacilityCode" : FN = "FacilityCode"
            Case "FacilityDescription" : FN = "FacilityDescription"
            Case "PackrunTypeDescription" : FN = "PackrunTypeDescription"
            Case "PlantingCode" : FN = "PlantingCode"
            Case "BatchCode" : FN = "BatchCode"
            Case "SupplierModuleCode" : FN = "SupplierModuleCode"
            Case "SupplierModuleDescription" : FN = "SupplierModuleDescription"
            Case "SupplierCode" : FN = "SupplierCode"
            Case "SupplierDescription" : FN = "SupplierDescription"
            Case "GradeCode" : FN = "GradeCode"
            Case "GradeDescription" : FN = "GradeDescription"
            Case "Marketable" : FN = "Marketable"
            Case "IsRegrade" : FN = "IsRegrade"
            Case "WasteProduct" : FN = "WasteProduct"
            Case "ProductSizeCode" : FN = "ProductSizeCode"
            Case "ProductSizeDescription" : FN = "ProductSizeDescription"
            Case "HandlingUnitCode" : FN = "HandlingUnitCode"
            Case "HandlingUnitDescription" : FN = "HandlingUnitDescription"
            Case "PoNumber" : FN = "PONumber"
            Case "ProduceId" : FN = "ProduceId"
            Case "Packout" : FN = "Packout"
            Case "TotalPackedQuantity" : FN = "TotalPackedQuantity"
            Case "TotalPackedWeight" : FN = "TotalPackedWeight"
            Case "TotalTcEs" : FN = "TotalTCEs"
            Case "Inweight" : FN = "Inweight"
            Case "FruitTipped" : FN = "FruitTipped"
            Case "MmCount" : FN = "MMCount"
            Case "MmCountMin" : FN = "MMCountMin"
            Case "MmCountMax" : FN = "MMCountMax"
            Case "MailingAddress1" : FN = "MailingAddress1"
            Case "MailingAddress2" : FN = "MailingAddress2"
            Case "IsWaste" : FN = "IsWaste"
            Case "EntityName" : FN = "EntityName"
            Case "Tag" : FN = "Tag"
            Case "ProductGroupCode" : FN = "ProductGroupCode"
            Case "ProductGroupDescription" : FN = "ProductGroupDescription"
            Case "WasteProductId" : FN = "WasteProductId"
            Case "WasteProductCode" : FN = "WasteProductCode"
            Case "WasteProductDescription" : FN = "WasteProductDescription"
            Case "WasteGradeCode" : FN = "WasteGradeCode"
            Case "WasteGradeDescription" : FN = "WasteGradeDescription"
            Case "WasteIncludeInSizeProfile" : FN = "WasteIncludeInSizeProfile"
            Case "IncludeInSizeProfile" : FN = "IncludeInSizeProfile"
            Case "ProductCode" : FN = "ProductCode"
            Case "ProductDescription" : FN = "ProductDescription"
            Case "FruitPerPack" : FN = "FruitPerPack"
            Case "PackedQuantity" : FN = "PackedQuantity"
            Case "PackedWeight" : FN = "PackedWeight"
            Case "TcEs" : FN = "TCEs"
            Case "Count" : FN = "Count"
            Case "IsOverrun" : FN = "IsOverrun"
            Case "PalletId" : FN = "PalletID"
            Case "PalletNumber" : FN = "PalletNumber"
            Case "HarvestDate" : FN = "HarvestDate"
            Case "PackoutReportComments" : FN = "PackoutReportComments"
            ' Example: a member named Foo raises NotSupportedException with the message Using the
            ' property 'Foo' in filter expressions is not supported. Members of this class that
            ' have no view column, such as TableName, land here too.
            Case Else
                Throw New NotSupportedException("Using the property '" & MN & "' in filter expressions is not supported.")
        End Select
        ' Each returned value equals the matching FieldNames constant, so it can be compared with
        ' those constants directly.
        Return FN
    End Function

    ''' <summary>
    ''' Returns only the type name, never row or filter data.
    ''' </summary>
    Public Overrides Function ToString() As String
        ' GetType reports the runtime type, so an instance of a class derived from this one would
        ' return the derived class's name.
        Return Me.GetType().Name
    End Function

    ''' <summary>
    ''' An instance-level route to TABLE_NAME; the value does not depend on the system arguments or
    ''' transaction held by the instance.
    ''' </summary>
    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Constants hold view column names, not property names. They differ where casing differs, e.g.
    ''' PoNumber holds "PONumber".
    ''' </summary>
    Public Class FieldNames
        ''' <summary>
        ''' As Const fields, these values are copied into any code that references them when that
        ''' code is compiled, so changing one here also needs the referencing code rebuilt before it
        ''' sees the new name.
        ''' </summary>
        Public Const PackrunId As String = "PackrunId"
        Public Const PackrunCode As String = "PackrunCode"
        Public Const StartDateTime As String = "StartDateTime"
        Public Const EndDateTime As String = "EndDateTime"
        Public Const FacilityCode As String = "FacilityCode"
        Public Const FacilityDescription As String = "FacilityDescription"
        Public Const PackrunTypeDescription As String = "PackrunTypeDescription"
        Public Const PlantingCode As String = "PlantingCode"
        Public Const BatchCode As String = "BatchCode"
        Public Const SupplierModuleCode As String = "SupplierModuleCode"
        Public Const SupplierModuleDescription As String = "SupplierModuleDescription"
        Public Const SupplierCode As String = "SupplierCode"
        Public Const SupplierDescription As String = "SupplierDescription"
        Public Const GradeCode As String = "GradeCode"
        Public Const GradeDescription As String = "GradeDescription"
        Public Const Marketable As String = "Marketable"
        Public Const IsRegrade As String = "IsRegrade"
        Public Const WasteProduct As String = "WasteProduct"
        Public Const ProductSizeCode As String = "ProductSizeCode"
        Public Const ProductSizeDescription As String = "ProductSizeDescription"
        Public Const HandlingUnitCode As String = "HandlingUnitCode"
        Public Const HandlingUnitDescription As String = "HandlingUnitDescription"
        Public Const PoNumber As String = "PONumber"
        Public Const ProduceId As String = "ProduceId"
        Public Const Packout As String = "Packout"
        Public Const TotalPackedQuantity As String = "TotalPackedQuantity"
        Public Const TotalPackedWeight As String = "TotalPackedWeight"
        Public Const TotalTcEs As String = "TotalTCEs"
        Public Const Inweight As String = "Inweight"
        Public Const FruitTipped As String = "FruitTipped"
        Public Const MmCount As String = "MMCount"
        Public Const MmCountMin As String = "MMCountMin"
        Public Const MmCountMax As String = "MMCountMax"
        Public Const MailingAddress1 As String = "MailingAddress1"
        Public Const MailingAddress2 As String = "MailingAddress2"
        Public Const IsWaste As String = "IsWaste"
        Public Const EntityName As String = "EntityName"
        Public Const Tag As String = "Tag"
        Public Const ProductGroupCode As String = "ProductGroupCode"
        Public Const ProductGroupDescription As String = "ProductGroupDescription"
        Public Const WasteProductId As String = "WasteProductId"
        Public Const WasteProductCode As String = "WasteProductCode"
        Public Const WasteProductDescription As String = "WasteProductDescription"
        Public Const WasteGradeCode As String = "WasteGradeCode"
        Public Const WasteGradeDescription As String = "WasteGradeDescription"
        Public Const WasteIncludeInSizeProfile As String = "WasteIncludeInSizeProfile"
        Public Const IncludeInSizeProfile As String = "IncludeInSizeProfile"
        Public Const ProductCode As String = "ProductCode"
        Public Const ProductDescription As String = "ProductDescription"
        Public Const FruitPerPack As String = "FruitPerPack"
        Public Const PackedQuantity As String = "PackedQuantity"
        Public Const PackedWeight As String = "PackedWeight"
        Public Const TcEs As String = "TCEs"
        Public Const Count As String = "Count"
        Public Const IsOverrun As String = "IsOverrun"
        Public Const PalletId As String = "PalletID"
        Public Const PalletNumber As String = "PalletNumber"
        Public Const HarvestDate As String = "HarvestDate"
        ''' <summary>
        ''' Last column constant; ToArray and the enum also end on this column, so a column added to
        ''' the view belongs after it here and at the end of both.
        ''' </summary>
        Public Const PackoutReportComments As String = "PackoutReportComments"

        ''' <summary>
        ''' Lists every view column in the same order as ToArray and ListAsDataTableColumnIndex.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PackrunId, PackrunCode, StartDateTime, EndDateTime, FacilityCode, FacilityDescription, PackrunTypeDescription, PlantingCode, BatchCode, SupplierModuleCode, SupplierModuleDescription, SupplierCode, SupplierDescription, GradeCode, GradeDescription, Marketable, IsRegrade, WasteProduct, ProductSizeCode, ProductSizeDescription, HandlingUnitCode, HandlingUnitDescription, PONumber, ProduceId, Packout, TotalPackedQuantity, TotalPackedWeight, TotalTCEs, Inweight, FruitTipped, MMCount, MMCountMin, MMCountMax, MailingAddress1, MailingAddress2, IsWaste, EntityName, Tag, ProductGroupCode, ProductGroupDescription, WasteProductId, WasteProductCode, WasteProductDescription, WasteGradeCode, WasteGradeDescription, WasteIncludeInSizeProfile, IncludeInSizeProfile, ProductCode, ProductDescription, FruitPerPack, PackedQuantity, PackedWeight, TCEs, Count, IsOverrun, PalletID, PalletNumber, HarvestDate, PackoutReportComments FROM dbo.vw_RunPackoutReportOverpack"

        ''' <summary>
        ''' Builds a new array on each call, in the column order of OpenRecordSelect.
        ''' </summary>
        Public Shared Function ToArray() As String()
            ' The list receives the 59 column constants, one per view column; OpenRecordSelect is
            ' not among them.
            Dim oList As New List(Of String)
            oList.Add(PackrunId)
            oList.Add(PackrunCode)
            oList.Add(StartDateTime)
            oList.Add(EndDateTime)
            oList.Add(FacilityCode)
            oList.Add(FacilityDescription)
            oList.Add(PackrunTypeDescription)
            oList.Add(PlantingCode)
            oList.Add(BatchCode)
            oList.Add(SupplierModuleCode)
            oList.Add(SupplierModuleDescription)
            oList.Add(SupplierCode)
            oList.Add(SupplierDescription)
            oList.Add(GradeCode)
            oList.Add(GradeDescription)
            oList.Add(Marketable)
            oList.Add(IsRegrade)
            oList.Add(WasteProduct)
            oList.Add(ProductSizeCode)
            oList.Add(ProductSizeDescription)
            oList.Add(HandlingUnitCode)
            oList.Add(HandlingUnitDescription)
            oList.Add(PoNumber)
            oList.Add(ProduceId)
            oList.Add(Packout)
            oList.Add(TotalPackedQuantity)
            oList.Add(TotalPackedWeight)
            oList.Add(TotalTcEs)
            oList.Add(Inweight)
            oList.Add(FruitTipped)
            oList.Add(MmCount)
            oList.Add(MmCountMin)
            oList.Add(MmCountMax)
            oList.Add(MailingAddress1)
            oList.Add(MailingAddress2)
            oList.Add(IsWaste)
            oList.Add(EntityName)
            oList.Add(Tag)
            oList.Add(ProductGroupCode)
            oList.Add(ProductGroupDescription)
            oList.Add(WasteProductId)
            oList.Add(WasteProductCode)
            oList.Add(WasteProductDescription)
            oList.Add(WasteGradeCode)
            oList.Add(WasteGradeDescription)
            oList.Add(WasteIncludeInSizeProfile)
            oList.Add(IncludeInSizeProfile)
            oList.Add(ProductCode)
            oList.Add(ProductDescription)
            oList.Add(FruitPerPack)
            oList.Add(PackedQuantity)
            oList.Add(PackedWeight)
            oList.Add(TcEs)
            oList.Add(Count)
            oList.Add(IsOverrun)
            oList.Add(PalletId)
            oList.Add(PalletNumber)
            oList.Add(HarvestDate)
            oList.Add(PackoutReportComments)

            ' The array length equals the number of Add calls above, 59, the same as the number of
            ' enum members.
            Return oList.ToArray
        End Function

    End Class

    ''' <summary>
    ''' Each property takes an optional comparison operator that defaults to "=", e.g.
    ''' args.StartDateTime("&gt;=") = someDate. Getter and setter address the same view column name.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' PackrunId is the only property in this class that carries DisplayName and RadPropertyKey
        ''' attributes.
        ''' </summary>
        <DisplayName("False")>
        <RadPropertyKey("vw_RunPackoutReportOverpack", "PackrunId")>
        Public Property PackrunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The getter ignores arithOperator, so reading args.PackrunId(">") returns the
                ' same value as args.PackrunId; the 0I literal makes the default an Integer to
                ' match the property type.
                Return GetFilterValue(TABLE_NAME, "PackrunId", 0I)
            End Get
            Set(ByVal Value As Integer)
                ' The operator given on assignment is passed along with the value. Example:
                ' args.PackrunId(">=") = 10 passes 10 and >= for the PackrunId column.
                SetFilter(TABLE_NAME, "PackrunId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a list filter on the PackrunId column, the same column as the single-value
        ''' PackrunId property. It is write-only, so there is no getter.
        ''' </summary>
        Public WriteOnly Property PackrunIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal Value As List(Of Integer))
                ' Both trailing arguments are the property's own name, PackrunIds; the other three
                ' list setters follow the same pattern with their own names.
                SetFilter(TABLE_NAME, "PackrunId", DbType.Int32, Value, arithOperator, "PackrunIds", "PackrunIds")
            End Set
        End Property

        Public Property PackrunCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' The empty string is the default argument used by every string getter in this
                ' class.
                Return GetFilterValue(TABLE_NAME, "PackrunCode", "")
            End Get
            Set(ByVal Value As String)
                ' AnsiString sends the value as a non-Unicode parameter, as with every string
                ' filter in this class.
                SetFilter(TABLE_NAME, "PackrunCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property StartDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Nothing has no type of its own, so Of Date is written out; converted to Date,
                ' Nothing becomes Date.MinValue.
                Return GetFilterValue(Of Date)(TABLE_NAME, "StartDateTime", Nothing)
            End Get
            Set(ByVal Value As Date)
                ' DbType.DateTime is used for all three date columns: StartDateTime, EndDateTime
                ' and HarvestDate.
                SetFilter(TABLE_NAME, "StartDateTime", DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Both bounds are passed on as given; this method neither compares nor swaps them.
        ''' </summary>
        Public Sub StartDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "StartDateTime", fromDate, toDate)
        End Sub

        Public Property EndDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "EndDateTime", Nothing)
            End Get
            Set(ByVal Value As Date)
                SetFilter(TABLE_NAME, "EndDateTime", DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same form as StartDateTimeRangeSet; only StartDateTime, EndDateTime and HarvestDate have
        ''' range methods in this class.
        ''' </summary>
        Public Sub EndDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "EndDateTime", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' FacilityCode and FacilityDescription are both grouped in ListAsDataTable, so each
        ''' returned row belongs to a single facility.
        ''' </summary>
        Public Property FacilityCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "FacilityCode", "")
            End Get
            Set(ByVal Value As String)
                ' Like every string setter here, the value is passed through with no trimming or
                ' case change in this class.
                SetFilter(TABLE_NAME, "FacilityCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property FacilityDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "FacilityDescription", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "FacilityDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' PackrunTypeDescription is the third column in ListAsDataTable's select, although it is
        ''' seventh in OpenRecordSelect.
        ''' </summary>
        Public Property PackrunTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "PackrunTypeDescription", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "PackrunTypeDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property PlantingCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "PlantingCode", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "PlantingCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' BatchCode is grouped in ListAsDataTable, so rows of one run from different batches stay
        ''' separate in the returned table.
        ''' </summary>
        Public Property BatchCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "BatchCode", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "BatchCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property SupplierModuleCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "SupplierModuleCode", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "SupplierModuleCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property SupplierModuleDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "SupplierModuleDescription", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "SupplierModuleDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "SupplierCode", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "SupplierCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property SupplierDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "SupplierDescription", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "SupplierDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' GradeCode, with PackrunId, forms the key that merges overrun rows in ListAsDataTable;
        ''' GradeDescription is grouped in SQL but is not part of that merge key.
        ''' </summary>
        Public Property GradeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "GradeCode", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "GradeCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property GradeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "GradeDescription", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "GradeDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' False is the default argument for Boolean getters. Marketable is not among the columns
        ''' ListAsDataTable selects or groups.
        ''' </summary>
        Public Property Marketable(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(TABLE_NAME, "Marketable", False)
            End Get
            Set(ByVal Value As Boolean)
                SetFilter(TABLE_NAME, "Marketable", DbType.Boolean, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' IsRegrade, like Marketable, exists in the view but is in neither ListAsDataTable's
        ''' select list nor its group list.
        ''' </summary>
        Public Property IsRegrade(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(TABLE_NAME, "IsRegrade", False)
            End Get
            Set(ByVal Value As Boolean)
                SetFilter(TABLE_NAME, "IsRegrade", DbType.Boolean, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' WasteProduct is both selected and grouped in ListAsDataTable, so rows with different
        ''' WasteProduct values stay apart.
        ''' </summary>
        Public Property WasteProduct(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(TABLE_NAME, "WasteProduct", False)
            End Get
            Set(ByVal Value As Boolean)
                SetFilter(TABLE_NAME, "WasteProduct", DbType.Boolean, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' ProductSizeCode is grouped in SQL but is not part of the overrun merge key, so overrun
        ''' rows of one run and grade with different sizes merge into one row that carries the first
        ''' row's size.
        ''' </summary>
        Public Property ProductSizeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "ProductSizeCode", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "ProductSizeCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property ProductSizeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "ProductSizeDescription", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "ProductSizeDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property HandlingUnitCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "HandlingUnitCode", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "HandlingUnitCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property HandlingUnitDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "HandlingUnitDescription", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "HandlingUnitDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property PoNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                ' The view column is PONumber; the property name differs in casing only.
                Return GetFilterValue(TABLE_NAME, "PONumber", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "PONumber", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "ProduceId", 0I)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "ProduceId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' A list filter on ProduceId, passing ProduceIds twice as the trailing arguments, in the
        ''' same way as PackrunIds.
        ''' </summary>
        Public WriteOnly Property ProduceIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal Value As List(Of Integer))
                SetFilter(TABLE_NAME, "ProduceId", DbType.Int32, Value, arithOperator, "ProduceIds", "ProduceIds")
            End Set
        End Property

        ''' <summary>
        ''' A Packout filter is built into the query, so it compares the view's stored Packout.
        ''' ListAsDataTable later overwrites that column with its own share of packed weight, so
        ''' returned Packout values can differ from the ones the filter compared.
        ''' </summary>
        Public Property Packout(Optional ByVal arithOperator As String = "=") As Double
            Get
                Return GetFilterValue(TABLE_NAME, "Packout", 0.0R)
            End Get
            Set(ByVal Value As Double)
                SetFilter(TABLE_NAME, "Packout", DbType.Double, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' TotalPackedQuantity and TotalPackedWeight are likewise replaced in ListAsDataTable after
        ''' the query, so a filter on them compares view values rather than the returned totals.
        ''' </summary>
        Public Property TotalPackedQuantity(Optional ByVal arithOperator As String = "=") As Double
            Get
                Return GetFilterValue(TABLE_NAME, "TotalPackedQuantity", 0.0R)
            End Get
            Set(ByVal Value As Double)
                SetFilter(TABLE_NAME, "TotalPackedQuantity", DbType.Double, Value, arithOperator)
            End Set
        End Property

        Public Property TotalPackedWeight(Optional ByVal arithOperator As String = "=") As Double
            Get
                Return GetFilterValue(TABLE_NAME, "TotalPackedWeight", 0.0R)
            End Get
            Set(ByVal Value As Double)
                SetFilter(TABLE_NAME, "TotalPackedWeight", DbType.Double, Value, arithOperator)
            End Set
        End Property

        Public Property TotalTcEs(Optional ByVal arithOperator As String = "=") As Double
            Get
                ' The view column is TotalTCEs; the property name differs in casing only.
                Return GetFilterValue(TABLE_NAME, "TotalTCEs", 0.0R)
            End Get
            Set(ByVal Value As Double)
                SetFilter(TABLE_NAME, "TotalTCEs", DbType.Double, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Inweight is Decimal, unlike the Double totals above; ListAsDataTable groups on it and
        ''' does not recompute it.
        ''' </summary>
        Public Property Inweight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(TABLE_NAME, "Inweight", 0D)
            End Get
            Set(ByVal Value As Decimal)
                SetFilter(TABLE_NAME, "Inweight", DbType.Decimal, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' FruitTipped is grouped, not summed, in ListAsDataTable, so it comes back as the view
        ''' holds it for each group.
        ''' </summary>
        Public Property FruitTipped(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "FruitTipped", 0I)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "FruitTipped", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property MmCount(Optional ByVal arithOperator As String = "=") As String
            Get
                ' The view column is MMCount and holds text, unlike MMCountMin and MMCountMax,
                ' which are Int32.
                Return GetFilterValue(TABLE_NAME, "MMCount", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "MMCount", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' MMCountMin and MMCountMax are sent as Int32 parameters, while MMCount is sent as
        ''' AnsiString.
        ''' </summary>
        Public Property MmCountMin(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "MMCountMin", 0I)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "MMCountMin", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property MmCountMax(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "MMCountMax", 0I)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "MMCountMax", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' MailingAddress1 and MailingAddress2 are not selected by ListAsDataTable; among the query
        ''' strings, only OpenRecordSelect names them.
        ''' </summary>
        Public Property MailingAddress1(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "MailingAddress1", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "MailingAddress1", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property MailingAddress2(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "MailingAddress2", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "MailingAddress2", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' IsWaste is a separate column from WasteProduct; both are Boolean and both are grouped in
        ''' ListAsDataTable.
        ''' </summary>
        Public Property IsWaste(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(TABLE_NAME, "IsWaste", False)
            End Get
            Set(ByVal Value As Boolean)
                SetFilter(TABLE_NAME, "IsWaste", DbType.Boolean, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' EntityName is not among ListAsDataTable's columns.
        ''' </summary>
        Public Property EntityName(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "EntityName", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "EntityName", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Tag is grouped in ListAsDataTable, so rows of one run that differ only in Tag come back
        ''' separately.
        ''' </summary>
        Public Property Tag(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "Tag", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "Tag", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property ProductGroupCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "ProductGroupCode", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "ProductGroupCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property ProductGroupDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "ProductGroupDescription", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "ProductGroupDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' WasteProductId is filtered as Int32 but is not among ListAsDataTable's columns, unlike
        ''' WasteProductCode and WasteProductDescription, which are selected and grouped.
        ''' </summary>
        Public Property WasteProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "WasteProductId", 0I)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "WasteProductId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The third list setter, again passing its own name twice as the trailing arguments.
        ''' </summary>
        Public WriteOnly Property WasteProductIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal Value As List(Of Integer))
                SetFilter(TABLE_NAME, "WasteProductId", DbType.Int32, Value, arithOperator, "WasteProductIds", "WasteProductIds")
            End Set
        End Property

        Public Property WasteProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "WasteProductCode", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "WasteProductCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property WasteProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "WasteProductDescription", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "WasteProductDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property WasteGradeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "WasteGradeCode", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "WasteGradeCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property WasteGradeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "WasteGradeDescription", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "WasteGradeDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property WasteIncludeInSizeProfile(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(TABLE_NAME, "WasteIncludeInSizeProfile", False)
            End Get
            Set(ByVal Value As Boolean)
                SetFilter(TABLE_NAME, "WasteIncludeInSizeProfile", DbType.Boolean, Value, arithOperator)
            End Set
        End Property

        Public Property IncludeInSizeProfile(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(TABLE_NAME, "IncludeInSizeProfile", False)
            End Get
            Set(ByVal Value As Boolean)
                SetFilter(TABLE_NAME, "IncludeInSizeProfile", DbType.Boolean, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' ProductCode is grouped but is not in the overrun merge key, so overrun rows of several
        ''' products in one run and grade become one row that shows the first row's product.
        ''' </summary>
        Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "ProductCode", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "ProductCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "ProductDescription", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "ProductDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' FruitPerPack is grouped, not summed; in a merged overrun row it comes from the first
        ''' row.
        ''' </summary>
        Public Property FruitPerPack(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "FruitPerPack", 0I)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "FruitPerPack", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' PackedQuantity is summed per group in the query and then set to 0 on overrun rows, so
        ''' returned values differ from the per-row view values a filter compares.
        ''' </summary>
        Public Property PackedQuantity(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "PackedQuantity", 0I)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "PackedQuantity", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' PackedWeight is summed per group in the query and then summed again per run and grade
        ''' for overrun rows.
        ''' </summary>
        Public Property PackedWeight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(TABLE_NAME, "PackedWeight", 0D)
            End Get
            Set(ByVal Value As Decimal)
                SetFilter(TABLE_NAME, "PackedWeight", DbType.Decimal, Value, arithOperator)
            End Set
        End Property

        Public Property TcEs(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' The view column is TCEs, typed Decimal here, while TotalTCEs is Double.
                Return GetFilterValue(TABLE_NAME, "TCEs", 0D)
            End Get
            Set(ByVal Value As Decimal)
                SetFilter(TABLE_NAME, "TCEs", DbType.Decimal, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Count names both this view column and the SUM(Count) alias in ListAsDataTable; the
        ''' returned Count is 0 on every overrun row.
        ''' </summary>
        Public Property Count(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "Count", 0I)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "Count", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Setting IsOverrun to True makes ListAsDataTable compute each run's totals and Packout
        ''' from overrun rows alone. Example: overrun weights 12 and 8 of two grades in one run then
        ''' give Packout 0.6 and 0.4 rather than shares of the full run.
        ''' </summary>
        Public Property IsOverrun(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(TABLE_NAME, "IsOverrun", False)
            End Get
            Set(ByVal Value As Boolean)
                SetFilter(TABLE_NAME, "IsOverrun", DbType.Boolean, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The table returned by ListAsDataTable has no PalletID or PalletNumber column, whatever
        ''' filter is set here.
        ''' </summary>
        Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The view column is PalletID; the property name differs in casing only.
                Return GetFilterValue(TABLE_NAME, "PalletID", 0I)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "PalletID", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Last of the four list setters; the column argument is PalletID, while the trailing names
        ''' use the property's spelling, PalletIds.
        ''' </summary>
        Public WriteOnly Property PalletIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal Value As List(Of Integer))
                SetFilter(TABLE_NAME, "PalletID", DbType.Int32, Value, arithOperator, "PalletIds", "PalletIds")
            End Set
        End Property

        ''' <summary>
        ''' PalletNumber is a string filter on a column that ListAsDataTable neither selects nor
        ''' groups.
        ''' </summary>
        Public Property PalletNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "PalletNumber", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "PalletNumber", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property HarvestDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "HarvestDate", Nothing)
            End Get
            Set(ByVal Value As Date)
                SetFilter(TABLE_NAME, "HarvestDate", DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' HarvestDate is selected and grouped in ListAsDataTable, so rows with different harvest
        ''' dates stay separate.
        ''' </summary>
        Public Sub HarvestDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "HarvestDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' PackoutReportComments is grouped in ListAsDataTable, so any difference in comment text
        ''' keeps otherwise equal rows apart.
        ''' </summary>
        Public Property PackoutReportComments(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "PackoutReportComments", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "PackoutReportComments", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Order matches FieldNames.ToArray and OpenRecordSelect. Inserting a member shifts every later
    ''' index.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        ''' <summary>
        ''' Members take values from 0 upward in declaration order: PackrunId is 0, PoNumber 22,
        ''' TcEs 52 and PackoutReportComments 58.
        ''' </summary>
        PackrunId
        PackrunCode
        StartDateTime
        EndDateTime
        FacilityCode
        FacilityDescription
        PackrunTypeDescription
        PlantingCode
        BatchCode
        SupplierModuleCode
        SupplierModuleDescription
        SupplierCode
        SupplierDescription
        GradeCode
        GradeDescription
        Marketable
        IsRegrade
        WasteProduct
        ProductSizeCode
        ProductSizeDescription
        HandlingUnitCode
        HandlingUnitDescription
        PoNumber
        ProduceId
        Packout
        TotalPackedQuantity
        TotalPackedWeight
        TotalTcEs
        Inweight
        FruitTipped
        MmCount
        MmCountMin
        MmCountMax
        MailingAddress1
        MailingAddress2
        IsWaste
        EntityName
        Tag
        ProductGroupCode
        ProductGroupDescription
        WasteProductId
        WasteProductCode
        WasteProductDescription
        WasteGradeCode
        WasteGradeDescription
        WasteIncludeInSizeProfile
        IncludeInSizeProfile
        ProductCode
        ProductDescription
        FruitPerPack
        PackedQuantity
        PackedWeight
        TcEs
        Count
        IsOverrun
        PalletId
        PalletNumber
        HarvestDate
        PackoutReportComments
    End Enum

    ''' <summary>
    ''' Runs one grouped query, then post-processes in a fixed order: zero quantity and count on
    ''' overrun rows, recompute per-run totals and Packout, clone the schema, and copy rows into the
    ''' clone with overrun rows merged per run and grade. The returned columns follow selectStg's
    ''' order; Marketable, IsRegrade, MailingAddress1, MailingAddress2, EntityName, WasteProductId,
    ''' PalletID and PalletNumber are not among them.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        ' Every selected column that is not wrapped in SUM must also appear in groupbyStg, or the
        ' query fails, so the two strings have to be edited together. PalletID and PalletNumber
        ' are not selected, so rows that differ only by pallet collapse into one with summed
        ' weight, quantity, TCEs and Count.
        Dim selectStg As String = "SELECT  PackrunId, PackrunCode, PackrunTypeDescription, StartDateTime, EndDateTime, HarvestDate, FacilityCode, FacilityDescription, PlantingCode, BatchCode, SupplierModuleCode, SupplierModuleDescription, SupplierCode, SupplierDescription, GradeCode, GradeDescription, ProductSizeCode, ProductSizeDescription, HandlingUnitCode, HandlingUnitDescription, ProductCode, ProductDescription, FruitPerPack, WasteProduct, PONumber, ProduceId, SUM(PackedWeight) AS PackedWeight, SUM(PackedQuantity) AS PackedQuantity, SUM(TCEs) AS TCEs, Packout, TotalPackedQuantity, TotalPackedWeight, TotalTCEs, Inweight, FruitTipped, MMCount, MMCountMin, MMCountMax, SUM(Count) AS Count, ProductGroupCode, ProductGroupDescription, WasteProductCode, WasteProductDescription , WasteGradeCode, WasteGradeDescription , WasteIncludeInSizeProfile, IncludeInSizeProfile , IsWaste , IsOverrun , Tag , PackoutReportComments  FROM dbo.vw_RunPackoutReportOverpack"
        ' No ordering is requested, so row order, and with it which row is first in each overrun
        ' grade group, depends on the database.
        Dim orderbyStg As String = String.Empty
        ' Packout and the Total columns are grouped on, not summed, so they arrive as the view
        ' holds them and are overwritten after the query.
        Dim groupbyStg As String = "GROUP BY  PackrunId, PackrunCode, PackrunTypeDescription, StartDateTime, EndDateTime, HarvestDate, FacilityCode, FacilityDescription, PlantingCode, BatchCode, SupplierModuleCode, SupplierModuleDescription, SupplierCode, SupplierDescription, GradeCode, GradeDescription, ProductSizeCode, ProductSizeDescription, HandlingUnitCode, HandlingUnitDescription, ProductCode, ProductDescription, FruitPerPack, WasteProduct, PONumber, ProduceId, Packout, TotalPackedQuantity, TotalPackedWeight, TotalTCEs, Inweight, FruitTipped, MMCount, MMCountMin, MMCountMax, ProductGroupCode, ProductGroupDescription, WasteProductCode, WasteProductDescription , WasteGradeCode, WasteGradeDescription , WasteIncludeInSizeProfile, IncludeInSizeProfile , IsWaste , Tag , PackoutReportComments , IsOverrun "
        ' The WHERE text is built from the same filterArgs that is also passed to CreateCommand
        ' below.
        Dim whereStg As String = Data.CreateWhereFromArrayList(filterArgs)
        ' The Try covers the post-processing as well as the query, so a cast failure on a null
        ' IsOverrun or PackedWeight reaches the caller as the same message-only Exception as a
        ' database error.
        Try
            ' Declared before the Using block so the table stays in scope after the command is
            ' disposed.
            Dim oDt As DataTable
            ' The command is disposed when the Using block ends; the filled DataTable is
            ' disconnected and stays usable after that.
            Using oCmd As DbCommand = Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectStg, whereStg, orderbyStg, groupbyStg)
                ' The same system arguments and transaction go to both the command creation and
                ' this execution.
                oDt = Data.ExecuteDataTable(mSysArgs, mdbTransaction, oCmd)
            End Using
            ' First pass; it changes rows in place and must finish before the totals pass, which
            ' sums the values it leaves.
            For Each row As DataRow In oDt.Rows
                ' Zeroing comes before the run totals below, so TotalPackedQuantity leaves out
                ' overrun quantity while TotalPackedWeight and TotalTCEs still include overrun
                ' weight and TCEs. CBool throws on a null IsOverrun, so the view must return a
                ' value for every row.
                If CBool(row("IsOverrun")) Then
                    ' Only PackedQuantity and Count are cleared; PackedWeight and TCEs of overrun
                    ' rows stay as summed by the query.
                    row("PackedQuantity") = 0
                    ' Count here is the column aliased from SUM(Count) in selectStg, so the whole
                    ' grouped row's count is cleared.
                    row("Count") = 0
                End If
            Next

            ' Totals are worked out per PackrunId from the rows this query returned, not taken
            ' from the view. Filters that drop some rows of a run therefore shrink that run's
            ' totals and change every Packout in it.
            For Each grp In From p In oDt Group p By PackrunId = p.NzInt("PackrunId") Into Group
                ' The quantity sum includes overrun rows, but they were zeroed above, so they add
                ' nothing.
                Dim PackedQuantitySum = grp.Group.Sum(Function(x) x.NzDec("PackedQuantity"))
                ' Overrun rows keep their weight, so the weight total counts them. Example: a run
                ' with a regular row of 40 and an overrun row of 10 gets TotalPackedWeight 50.
                Dim PackedWeightSum = grp.Group.Sum(Function(x) x.NzDec("PackedWeight"))
                ' TCEs are summed the same way, overrun rows included.
                Dim TcEsSum = grp.Group.Sum(Function(x) x.NzDec("TCEs"))
                ' Every row of the run, overrun or not, receives the same three totals.
                For Each row In grp.Group
                    ' Example: quantities 100 on a regular row and 25 on an overrun row, already
                    ' zeroed, give TotalPackedQuantity 100 on both rows.
                    row("TotalPackedQuantity") = PackedQuantitySum
                    row("TotalPackedWeight") = PackedWeightSum
                    row("TotalTCEs") = TcEsSum
                    ' Packout is the row's share of its run's packed weight, as a fraction, not a
                    ' percentage. Example: weights 30, 50 and 20 in one run sum to 100 and give
                    ' Packout 0.3, 0.5 and 0.2. A run whose weights sum to zero gets Packout 0
                    ' on every row.
                    row("Packout") = If(PackedWeightSum = 0D, 0D, row.NzDec("PackedWeight") / PackedWeightSum)
                Next
            Next
            ' Clone copies the columns but no rows, so an empty query result still returns a table
            ' with the full schema.
            Dim tbl As DataTable = oDt.Clone

            ' The loops above do nothing on an empty table, so this check only skips the merge
            ' pass.
            If Not oDt.Rows.Count > 0 Then Return tbl
            '--------------------------------------------------------------
            For Each oRowGrp In oDt.AsEnumerable.GroupBy(Function(x) x("IsOverrun"))
                ' Every row in a group shares the same IsOverrun value, so the first row decides
                ' the branch for the whole group.
                If Not CBool(oRowGrp(0)("IsOverrun")) Then
                    '--- Adding rows which are not overrun .... 
                    For Each row In oRowGrp
                        ' ItemArray copies values by column position. This lines up because tbl
                        ' was cloned from oDt and has the same columns in the same order.
                        tbl.Rows.Add(row.ItemArray)
                    Next
                Else
                    '--- Adding rows which is overrun, summed per run and grade ..
                    For Each row In oRowGrp.GroupBy(Function(y) New With {Key .PackrunId = y("PackrunId"), Key .GradeCode = y("GradeCode")})
                        ' Only PackedWeight, TCEs and Packout are summed here. PackedQuantity and Count
                        ' were already zeroed for overrun rows, so the kept first row needs no
                        ' change to them. The sum is written into the first source row of oDt
                        ' before its ItemArray is copied, so oDt itself is changed. Example: two
                        ' overrun rows of one grade with PackedWeight 12.5 and 7.5 give one added
                        ' row with 20. CDec throws on a null weight.
                        row(0).Item("PackedWeight") = row.Sum(Function(z) CDec(z("PackedWeight")))
                        ' "Tces" finds the TCEs column because DataTable column lookup by name
                        ' falls back to a case-insensitive match when there is no exact one.
                        row(0).Item("TCEs") = row.Sum(Function(z) CDec(z("Tces")))
                        ' Continuing the weight example above, the overrun row at 10 out of 50 has
                        ' Packout 0.2; two overrun rows of one grade with Packout 0.15 and 0.05
                        ' merge to 0.2. Because every Packout in a run divides by the same total,
                        ' the merged Packout equals the merged weight over that total.
                        row(0).Item("Packout") = row.Sum(Function(z) z.NzDec("Packout"))
                        ' Columns that are not summed, such as ProductCode, HarvestDate or Tag,
                        ' come from the group's first row only. Example: overrun rows of run 7
                        ' with grades A and B give two added rows. Groups appear in order of their
                        ' first row in oDt, so regular and overrun rows are appended block by
                        ' block.
                        tbl.Rows.Add(row(0).ItemArray)
                    Next
                End If
            Next
            '--------------------------------------------------------------
            Return tbl
        Catch ex As Exception
            ' Callers receive a plain Exception carrying only the message. The original exception
            ' type, inner exception and stack trace are not kept, so database errors cannot be
            ' caught by their own type.
            Throw New Exception(ex.Message)

        End Try
    End Function
    ''' <summary>
    ''' Both values are stored and passed to every data call in ListAsDataTable. This class never
    ''' commits, rolls back or disposes the transaction.
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
        ' Stored as given with no check; these two assignments are the only places either field is
        ' set.
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

End Class
