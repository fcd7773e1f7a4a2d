' Reads rows from the database view dbo.vw_PalletAllocation into a DataTable, filtered through a
' nested filter-argument class. Callers construct the object with system arguments and a
' transaction, fill a FilterArguments instance through its typed properties, then call
' ListAsDataTable. Each property setter passes a column, a DbType, a value and a comparison
' operator to SetFilter. ListAsDataTable builds a WHERE clause from those recorded parameters,
' rewrites the PalletIndicators entry into a subquery on PalletToPalletIndicator, and runs the
' query through the shared Data helpers with the stored arguments and transaction. The thirty
' columns must stay in the same order in FieldNames, the column-index enum and both select
' strings, and each needs a case in GetPropertysFieldName, so a column added to the view needs an
' entry in each of them.
Imports System.Data.Common
Imports DorleZa.Interfaces
Imports Torvovia.Interfaces
Imports Torvovia.Core

''' <summary>
''' Data Object for the table vw_PalletAllocation. 
''' </summary>
<System.Runtime.Serialization.DataContractAttribute()> _
Public Class vw_PalletAllocation

#Region "Class Variables"

    ''' <summary>
    ''' System arguments handed to both Data calls in ListAsDataTable. The constructor sets them
    ''' once and nothing in this class changes them afterwards.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Transaction the command is created with and executed under. It is stored exactly as the
    ''' caller supplied it, and this class never commits, rolls back or disposes it, so the caller
    ''' keeps ownership.
    ''' </summary>
    Private mdbTransaction As DbTransaction
#End Region

#Region "Public constants"
    ' Table name
    Public Const TABLE_NAME As String = "vw_PalletAllocation"
#End Region

#Region "Public enums"
    ''' <summary>
    ''' Ordinal position of each column in the DataTable returned by ListAsDataTable. The members
    ''' follow the select clause order exactly: PalletId is 0, Weight is 8 and BatchCount is 29.
    ''' Reordering either the enum or the select list silently breaks every read that indexes
    ''' columns by these values.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        PalletId
        PalletNumber
        ProductDescription
        GradeCode
        HandlingUnitCode
        PalletTypeCode
        MixedMaterial
        Quantity
        Weight
        InwardsProduct
        SupplierId
        SupplierModuleId
        PlantingId
        BatchId
        ProduceId
        VarietyId
        GradeId
        ProductSizeId
        PalletTypeId
        HandlingUnitId
        PackrunId
        FacilityId
        PackedOnDate
        HarvestDate
        InwardsReceiptId
        SupplierCode
        FairTrade
        IsPalletFairTrade
        GrowingMethodId
        BatchCount
    End Enum

#End Region

#Region "Field names enum"
    ''' <summary>
    ''' Column name constants spelled as in the view. Most equal the property names, but
    ''' PalletTypeId and PackrunId hold PalletTypeID and PackrunID. Those same spellings appear in
    ''' both select strings, in the filter properties and in GetPropertysFieldName, so a rename must
    ''' touch all of them.
    ''' </summary>
    Public Class FieldNames

        ''' <summary>
        ''' Each constant is the exact text used in SQL and in filter parameters, so changing a
        ''' value changes the generated queries, not just a label.
        ''' </summary>
        Public Const PalletId As String = "PalletId"
        Public Const PalletNumber As String = "PalletNumber"
        Public Const ProductDescription As String = "ProductDescription"
        Public Const GradeCode As String = "GradeCode"
        Public Const HandlingUnitCode As String = "HandlingUnitCode"
        Public Const PalletTypeCode As String = "PalletTypeCode"
        Public Const MixedMaterial As String = "MixedMaterial"
        Public Const Quantity As String = "Quantity"
        Public Const Weight As String = "Weight"
        Public Const InwardsProduct As String = "InwardsProduct"
        Public Const SupplierId As String = "SupplierId"
        Public Const SupplierModuleId As String = "SupplierModuleId"
        Public Const PlantingId As String = "PlantingId"
        Public Const BatchId As String = "BatchId"
        Public Const ProduceId As String = "ProduceId"
        Public Const VarietyId As String = "VarietyId"
        Public Const GradeId As String = "GradeId"
        Public Const ProductSizeId As String = "ProductSizeId"
        Public Const PalletTypeId As String = "PalletTypeID"
        Public Const HandlingUnitId As String = "HandlingUnitId"
        Public Const PackrunId As String = "PackrunID"
        Public Const FacilityId As String = "FacilityId"
        Public Const PackedOnDate As String = "PackedOnDate"
        Public Const HarvestDate As String = "HarvestDate"
        Public Const InwardsReceiptId As String = "InwardsReceiptId"
        Public Const SupplierCode As String = "SupplierCode"
        Public Const FairTrade As String = "FairTrade"
        Public Const IsPalletFairTrade As String = "IsPalletFairTrade"
        Public Const GrowingMethodId As String = "GrowingMethodId"
        Public Const BatchCount As String = "BatchCount"

        ''' <summary>
        ''' Builds a new array on every call holding all thirty names in enum order, so element i
        ''' names the column at ListAsDataTableColumnIndex i. Callers may modify the returned array
        ''' without affecting the constants.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() _
            {
            PalletId,
            PalletNumber,
            ProductDescription,
            GradeCode,
            HandlingUnitCode,
            PalletTypeCode,
            MixedMaterial,
            Quantity,
            Weight,
            InwardsProduct,
            SupplierId,
            SupplierModuleId,
            PlantingId,
            BatchId,
            ProduceId,
            VarietyId,
            GradeId,
            ProductSizeId,
            PalletTypeId,
            HandlingUnitId,
            PackrunId,
            FacilityId,
            PackedOnDate,
            HarvestDate,
            InwardsReceiptId,
            SupplierCode,
            FairTrade,
            IsPalletFairTrade,
            GrowingMethodId,
            BatchCount
            }
        End Function
        ' Select Clause
        Public Const OpenRecordSelect As String = "SELECT  PalletId, PalletNumber, ProductDescription, GradeCode, HandlingUnitCode, PalletTypeCode, MixedMaterial, Quantity, Weight, InwardsProduct, SupplierId, SupplierModuleId, PlantingId, BatchId, ProduceId, VarietyId, GradeId, ProductSizeId, PalletTypeID, HandlingUnitId, PackrunID, FacilityId, PackedOnDate, HarvestDate, InwardsReceiptId, SupplierCode, FairTrade, IsPalletFairTrade, GrowingMethodId, BatchCount FROM dbo.vw_PalletAllocation"

    End Class ' fieldNames
#End Region

#Region "Filter class"
    ''' <summary>
    ''' Class used to pass arguments to filter a list of vw_PalletAllocation objects.
    ''' </summary>
    Public Class FilterArguments

        Inherits BaseFilterArguments

        ''' <summary>
        ''' Filters by indicator ids rather than by a view column. The list is recorded under the
        ''' field name PalletIndicators, which ListAsDataTable looks up, turns into a
        ''' PalletToPalletIndicator subquery and removes before the remaining parameters become SQL.
        ''' The property has no getter.
        ''' </summary>
        Public WriteOnly Property PalletIndicators(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' Recorded with the IN operator under a different table name. Only the field name
                ' PalletIndicators is matched later, so that literal must stay in step with the
                ' lookup in ListAsDataTable.
                SetFilter("vw_PalletTipList", "PalletIndicators", DbType.Int32, value, "IN")
            End Set
        End Property

        ''' <summary>
        ''' Single-value filters take the comparison operator as an optional property argument,
        ''' defaulting to "=". For example, filter.PalletId("&gt;") = 100 passes "&gt;" and 100 to
        ''' SetFilter for column PalletId.
        ''' </summary>
        Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The getter reads back the value recorded for the column, passing 0 as the
                ' fallback, and does not use the operator argument.
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "PalletId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "PalletId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List filters target the same column as the single-value property but call the SetFilter
        ''' overload that also takes the plural name, passed twice. These properties are write-only,
        ''' so a recorded list cannot be read back through this class.
        ''' </summary>
        Public WriteOnly Property PalletIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "PalletId", DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
            End Set
        End Property

        ''' <summary>
        ''' String filters are sent as DbType.AnsiString and read back with an empty string as the
        ''' fallback value.
        ''' </summary>
        Public Property PalletNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "PalletNumber", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "PalletNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "ProductDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ProductDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property GradeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "GradeCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "GradeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property HandlingUnitCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "HandlingUnitCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "HandlingUnitCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PalletTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "PalletTypeCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "PalletTypeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Boolean filters are sent as DbType.Boolean and read back with False as the fallback
        ''' value, so an unset filter and a filter set to False can look the same to a reader.
        ''' </summary>
        Public Property MixedMaterial(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(TABLE_NAME, "MixedMaterial", False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, "MixedMaterial", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "Quantity", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "Quantity", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Weight is the only Decimal filter. It is sent as DbType.Decimal with 0D as the read-back
        ''' fallback.
        ''' </summary>
        Public Property Weight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(TABLE_NAME, "Weight", 0D)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "Weight", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property InwardsProduct(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(TABLE_NAME, "InwardsProduct", False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, "InwardsProduct", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "SupplierId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property SupplierIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
            End Set
        End Property

        Public Property SupplierModuleId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "SupplierModuleId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "SupplierModuleId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property SupplierModuleIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "SupplierModuleId", DbType.Int32, value, arithOperator, "SupplierModuleIds", "SupplierModuleIds")
            End Set
        End Property

        Public Property PlantingId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "PlantingId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "PlantingId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PlantingIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "PlantingId", DbType.Int32, value, arithOperator, "PlantingIds", "PlantingIds")
            End Set
        End Property

        Public Property BatchId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "BatchId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "BatchId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property BatchIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "BatchId", DbType.Int32, value, arithOperator, "BatchIds", "BatchIds")
            End Set
        End Property

        Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "ProduceId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "ProduceId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ProduceIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "ProduceId", DbType.Int32, value, arithOperator, "ProduceIds", "ProduceIds")
            End Set
        End Property

        Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "VarietyId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "VarietyId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property VarietyIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "VarietyId", DbType.Int32, value, arithOperator, "VarietyIds", "VarietyIds")
            End Set
        End Property

        Public Property GradeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "GradeId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "GradeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property GradeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "GradeId", DbType.Int32, value, arithOperator, "GradeIds", "GradeIds")
            End Set
        End Property

        Public Property ProductSizeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "ProductSizeId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "ProductSizeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ProductSizeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "ProductSizeId", DbType.Int32, value, arithOperator, "ProductSizeIds", "ProductSizeIds")
            End Set
        End Property

        ''' <summary>
        ''' Reads and writes the column under its view spelling PalletTypeID, matching
        ''' FieldNames.PalletTypeId and the select clause.
        ''' </summary>
        Public Property PalletTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "PalletTypeID", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "PalletTypeID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PalletTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "PalletTypeID", DbType.Int32, value, arithOperator, "PalletTypeIds", "PalletTypeIds")
            End Set
        End Property

        Public Property HandlingUnitId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "HandlingUnitId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "HandlingUnitId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property HandlingUnitIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "HandlingUnitId", DbType.Int32, value, arithOperator, "HandlingUnitIds", "HandlingUnitIds")
            End Set
        End Property

        ''' <summary>
        ''' Uses the view spelling PackrunID for both reading and writing, as FieldNames.PackrunId
        ''' does.
        ''' </summary>
        Public Property PackrunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "PackrunID", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "PackrunID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PackrunIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "PackrunID", DbType.Int32, value, arithOperator, "PackrunIds", "PackrunIds")
            End Set
        End Property

        Public Property FacilityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "FacilityId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "FacilityId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property FacilityIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "FacilityId", DbType.Int32, value, arithOperator, "FacilityIds", "FacilityIds")
            End Set
        End Property

        ''' <summary>
        ''' Date filters are sent as DbType.DateTime and use Date.MinValue as the read-back
        ''' fallback.
        ''' </summary>
        Public Property PackedOnDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, "PackedOnDate", Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "PackedOnDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from/to filter on PackedOnDate through the base class SetDateRange instead of
        ''' SetFilter, so it takes no operator argument.
        ''' </summary>
        Public Overloads Sub PackedOnDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "PackedOnDate", fromDate, toDate)
        End Sub

        Public Property HarvestDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, "HarvestDate", Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "HarvestDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same range helper applied to HarvestDate, with fromDate and toDate passed in that order.
        ''' </summary>
        Public Overloads Sub HarvestDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "HarvestDate", fromDate, toDate)
        End Sub

        Public Property InwardsReceiptId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "InwardsReceiptId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "InwardsReceiptId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property InwardsReceiptIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "InwardsReceiptId", DbType.Int32, value, arithOperator, "InwardsReceiptIds", "InwardsReceiptIds")
            End Set
        End Property

        Public Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "SupplierCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "SupplierCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' FairTrade and IsPalletFairTrade are separate view columns with separate filters. Setting
        ''' one does not set the other.
        ''' </summary>
        Public Property FairTrade(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(TABLE_NAME, "FairTrade", False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, "FairTrade", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property IsPalletFairTrade(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(TABLE_NAME, "IsPalletFairTrade", False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, "IsPalletFairTrade", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property GrowingMethodId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "GrowingMethodId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "GrowingMethodId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property GrowingMethodIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "GrowingMethodId", DbType.Int32, value, arithOperator, "GrowingMethodIds", "GrowingMethodIds")
            End Set
        End Property

        ''' <summary>
        ''' BatchCount has only the single-value form and no list property, unlike the Id columns.
        ''' </summary>
        Public Property BatchCount(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "BatchCount", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "BatchCount", DbType.Int32, value, arithOperator)
            End Set
        End Property

    End Class

#End Region

    ''' <summary>
    ''' Gets the name of the field which maps to the property in the class.
    ''' </summary>
    ''' <param name="m">The property</param>
    ''' <returns>The name of the database field name.</returns>
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String

        ' Maps a member's name to its view column so that member-based expressions can be turned
        ' into column filters. Each listed name returns the FieldNames constant of the same name.
        Select Case m.Name
            Case "PalletId"
                Return FieldNames.PalletId
            Case "PalletNumber"
                Return FieldNames.PalletNumber
            Case "ProductDescription"
                Return FieldNames.ProductDescription
            Case "GradeCode"
                Return FieldNames.GradeCode
            Case "HandlingUnitCode"
                Return FieldNames.HandlingUnitCode
            Case "PalletTypeCode"
                Return FieldNames.PalletTypeCode
            Case "MixedMaterial"
                Return FieldNames.MixedMaterial
            Case "Quantity"
                Return FieldNames.Quantity
            Case "Weight"
                Return FieldNames.Weight
            Case "InwardsProduct"
                Return FieldNames.InwardsProduct
            Case "SupplierId"
                Return FieldNames.SupplierId
            Case "SupplierModuleId"
                Return FieldNames.SupplierModuleId
            Case "PlantingId"
                Return FieldNames.PlantingId
            Case "BatchId"
                Return FieldNames.BatchId
            Case "ProduceId"
                Return FieldNames.ProduceId
            Case "VarietyId"
                Return FieldNames.VarietyId
            Case "GradeId"
                Return FieldNames.GradeId
            Case "ProductSizeId"
                Return FieldNames.ProductSizeId
            ' One of two cases where the returned column spelling differs from the member name.
            ' Here the result is PalletTypeID; the other is PackrunId, which returns PackrunID.
            Case "PalletTypeId"
                Return FieldNames.PalletTypeId
            Case "HandlingUnitId"
                Return FieldNames.HandlingUnitId
            Case "PackrunId"
                Return FieldNames.PackrunId
            Case "FacilityId"
                Return FieldNames.FacilityId
            Case "PackedOnDate"
                Return FieldNames.PackedOnDate
            Case "HarvestDate"
                Return FieldNames.HarvestDate
            Case "InwardsReceiptId"
                Return FieldNames.InwardsReceiptId
            Case "SupplierCode"
                Return FieldNames.SupplierCode
            Case "FairTrade"
                Return FieldNames.FairTrade
            Case "IsPalletFairTrade"
                Return FieldNames.IsPalletFairTrade
            Case "GrowingMethodId"
                Return FieldNames.GrowingMethodId
            Case "BatchCount"
                Return FieldNames.BatchCount

            ' Any member not listed, TableName included, raises NotSupportedException naming the
            ' member, rather than returning an empty column name.
            Case Else
                Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

    End Function

#Region "Properties"

    ''' <summary>
    ''' Returns the same text as TABLE_NAME, exposed as an instance property.
    ''' </summary>
    Public ReadOnly Property TableName As String
        Get
            Return "vw_PalletAllocation"
        End Get
    End Property

#End Region

#Region "Structors"

    ''' <summary>
    ''' Returns only the type name, vw_PalletAllocation, and no row data.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function

#End Region

#Region "Methods"

    ''' <summary>
    ''' Lists the records matching the filter as a DataTable.
    '''</summary>
    ''' <param name="filterArgs">This holds the filtering information</param>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        ' Order and grouping stay empty, so rows come back ungrouped and in whatever order the
        ' database returns them. Both values are still passed to CreateCommand.
        Dim orderBy As String = String.Empty
        Dim groupBy As String = String.Empty
        ' Column list qualified with dbo.vw_PalletAllocation, in the same order as
        ' ListAsDataTableColumnIndex. It differs from FieldNames.OpenRecordSelect only by that
        ' qualification, so both must change together.
        Dim selectClause As String = "SELECT  dbo.vw_PalletAllocation.PalletId, dbo.vw_PalletAllocation.PalletNumber, dbo.vw_PalletAllocation.ProductDescription, dbo.vw_PalletAllocation.GradeCode, dbo.vw_PalletAllocation.HandlingUnitCode, dbo.vw_PalletAllocation.PalletTypeCode, dbo.vw_PalletAllocation.MixedMaterial, dbo.vw_PalletAllocation.Quantity, dbo.vw_PalletAllocation.Weight, dbo.vw_PalletAllocation.InwardsProduct, dbo.vw_PalletAllocation.SupplierId, dbo.vw_PalletAllocation.SupplierModuleId, dbo.vw_PalletAllocation.PlantingId, dbo.vw_PalletAllocation.BatchId, dbo.vw_PalletAllocation.ProduceId, dbo.vw_PalletAllocation.VarietyId, dbo.vw_PalletAllocation.GradeId, dbo.vw_PalletAllocation.ProductSizeId, dbo.vw_PalletAllocation.PalletTypeID, dbo.vw_PalletAllocation.HandlingUnitId, dbo.vw_PalletAllocation.PackrunID, dbo.vw_PalletAllocation.FacilityId, dbo.vw_PalletAllocation.PackedOnDate, dbo.vw_PalletAllocation.HarvestDate, dbo.vw_PalletAllocation.InwardsReceiptId, dbo.vw_PalletAllocation.SupplierCode, dbo.vw_PalletAllocation.FairTrade, dbo.vw_PalletAllocation.IsPalletFairTrade, dbo.vw_PalletAllocation.GrowingMethodId, dbo.vw_PalletAllocation.BatchCount FROM dbo.vw_PalletAllocation"

        ' Create the WHERE clause from the filter arguments.
        Dim where = Data.CreateWhereFromArrayList(filterArgs)
        ' Holds extra SQL appended after the generated WHERE text. It stays empty when no pallet
        ' indicator filter is present.
        Dim suffix As String = String.Empty

        ' Finds the first parameter whose field name is PalletIndicators, as recorded by
        ' FilterArguments.PalletIndicators. All other parameters are left for the normal WHERE
        ' builder.
        Dim pallIndicatorFilterArg = filterArgs.FilterParameters.AsEnumerable() _
                                               .Where(Function(p) p.FieldName = "PalletIndicators").FirstOrDefault()

        ' A missing parameter, or one whose value is Nothing, leaves the suffix empty and the
        ' parameter list untouched.
        If pallIndicatorFilterArg IsNot Nothing AndAlso pallIndicatorFilterArg.FieldValue IsNot Nothing Then
            ' The stored value is the List(Of Integer) that the PalletIndicators setter passed to
            ' SetFilter.
            Dim asIntList = TryCast(pallIndicatorFilterArg.FieldValue, List(Of Integer))

            ' Boxes each id so the list can be handed to Join as an Object array.
            Dim intsAsObjects = asIntList.ConvertAll(Function(x) CObj(x))

            ' Inlines the ids into a subquery. For indicators 3 and 7 the suffix becomes AND
            ' (PalletId IN (SELECT PalletId FROM PalletToPalletIndicator WHERE (PalletIndicatorId
            ' IN (3,7)))). An empty list becomes IN (NULL), which matches nothing, so an empty
            ' list excludes every pallet rather than applying no restriction.
            suffix &= String.Format(" AND ({0} IN (SELECT PalletId FROM PalletToPalletIndicator WHERE ({1} IN ({2}))))",
                                    FieldNames.PalletId, "PalletIndicatorId", If(intsAsObjects.Count = 0, "NULL", Join(intsAsObjects.ToArray, ",")))
            ' Removes the entry from the caller's own filter object so the WHERE builder does not
            ' treat PalletIndicators as a column. The removal persists, so calling again with the
            ' same filterArgs returns rows without the indicator restriction.
            filterArgs.FilterParameters.Remove(pallIndicatorFilterArg)
        End If

        ' Recreate where because we "may" have removed the pallet indicators filter, which is added as a suffix.
        where = Data.CreateWhereFromArrayList(filterArgs)
        where &= suffix

        ' Any failure while building or running the command is rethrown as a plain
        ' System.Exception carrying only the original message, so callers see neither the original
        ' exception type nor its inner exception.
        Try

            ' Assigned inside the Using block and returned after it, so the command is disposed
            ' before the table reaches the caller.
            Dim returnValue As DataTable
            ' The command is built from the system arguments, the transaction, the remaining
            ' filter parameters and the clauses above. Using disposes it once the table is filled.
            Using command As DbCommand = Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectClause, where,
                                                            orderBy, groupBy)
                ' Runs within the stored transaction and returns the rows as a DataTable whose
                ' columns follow the selectClause order.
                returnValue = Data.ExecuteDataTable(mSysArgs, mdbTransaction, command)
            End Using

            Return returnValue

        Catch ex As System.Exception
            Throw New System.Exception(ex.Message)

        End Try
    End Function

#End Region

    ''' <summary>
    ''' Both arguments are kept as given and reused by every ListAsDataTable call on this instance,
    ''' so one instance always queries under the same transaction.
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)

        mSysArgs = sysArgs
        mdbTransaction = transaction

    End Sub

End Class 'vw_PalletAllocation 
