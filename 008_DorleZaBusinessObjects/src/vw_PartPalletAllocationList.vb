' Lists rows of the dbo.vw_PartPalletAllocation view as a DataTable, filtered by criteria the
' caller collects in the nested FilterArguments class. A caller creates the object with system
' arguments and a transaction, then sets typed properties on a FilterArguments. It then calls
' ListAsDataTable, which turns those filters into a WHERE clause, builds a command and runs it
' within that transaction. When the application registry setting ShowOriginalPalletsV2 is on, both
' the query text and every filter are pointed at vw_PartPalletAllocationOriginals instead.
' FieldNames and ListAsDataTableColumnIndex give the view's column names as constants and their
' positions in one fixed 36-column order.
Imports System.Data.SqlClient
Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Collections.Generic
Partial Public Class vw_PartPalletAllocation

#Region "public method ListAsDataTable  - (String, String, String)"
#Region "method comments"
#End Region
    ''' <summary>
    ''' Builds the query text and derives the WHERE clause from filterArgs. It can retarget both at
    ''' the originals view, then executes through the CreateCommand and ExecuteDataTable helpers
    ''' with this object's mSysArgs and mdbTransaction, so the query runs inside the transaction
    ''' given to the constructor. In the ShowOriginalPalletsV2 branch the parameters inside
    ''' filterArgs are renamed in place, and they keep the new table name after this method returns.
    ''' </summary>
    Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable

        ' whereCriteria is filled from the filter parameters, and orderBy and groupBy are set just
        ' below.
        Dim whereCriteria, orderBy, groupBy As String
        ' Both stay empty and are handed to CreateCommand unchanged, so this method asks for no
        ' ORDER BY or GROUP BY text.
        orderBy = String.Empty
        groupBy = String.Empty

        ' Declared outside the Try so the filled table can still be returned after the Using block
        ' has disposed the command.
        Dim dt As DataTable
        Dim sqlString As String = "SELECT  dbo.vw_PartPalletAllocation.PalletId, dbo.vw_PartPalletAllocation.PalletNumber, dbo.vw_PartPalletAllocation.ProductDescription, dbo.vw_PartPalletAllocation.GradeCode, dbo.vw_PartPalletAllocation.HandlingUnitCode, dbo.vw_PartPalletAllocation.PalletTypeCode, dbo.vw_PartPalletAllocation.MixedMaterial, dbo.vw_PartPalletAllocation.PackID, dbo.vw_PartPalletAllocation.Weight, dbo.vw_PartPalletAllocation.InwardsProduct, dbo.vw_PartPalletAllocation.SupplierId, dbo.vw_PartPalletAllocation.SupplierModuleId, dbo.vw_PartPalletAllocation.PlantingId, dbo.vw_PartPalletAllocation.BatchId, dbo.vw_PartPalletAllocation.ProduceId, dbo.vw_PartPalletAllocation.VarietyId, dbo.vw_PartPalletAllocation.GradeId, dbo.vw_PartPalletAllocation.ProductSizeId, dbo.vw_PartPalletAllocation.PalletTypeID, dbo.vw_PartPalletAllocation.HandlingUnitId, dbo.vw_PartPalletAllocation.PackrunID, dbo.vw_PartPalletAllocation.FacilityId, dbo.vw_PartPalletAllocation.PackedOnDate, dbo.vw_PartPalletAllocation.HarvestDate, dbo.vw_PartPalletAllocation.InwardsReceiptId, dbo.vw_PartPalletAllocation.FillByWeight, dbo.vw_PartPalletAllocation.PackNumber, dbo.vw_PartPalletAllocation.Quantity, dbo.vw_PartPalletAllocation.BatchCode, dbo.vw_PartPalletAllocation.FacilityCode, dbo.vw_PartPalletAllocation.ProduceCode, dbo.vw_PartPalletAllocation.VarietyCode, dbo.vw_PartPalletAllocation.SupplierCode, dbo.vw_PartPalletAllocation.ReceiptedDate, dbo.vw_PartPalletAllocation.GrowingMethodId, dbo.vw_PartPalletAllocation.BatchCount FROM dbo.vw_PartPalletAllocation"

        ' The WHERE text is derived from the filter parameters as they stand at this point, each
        ' carrying the table name its property gave it. That is why it has to be built again below
        ' once those table names are changed.
        whereCriteria = CreateWhereFromArrayList(filterArgs)

        ' This is the query that runs. A constant column named Selected with value 0 comes first
        ' on every row, followed by view columns each qualified as
        ' dbo.vw_PartPalletAllocation.Column. That qualifier is what lets one string replacement
        ' retarget the whole statement.
        sqlString = "SELECT  0 AS Selected, dbo.vw_PartPalletAllocation.PalletId, dbo.vw_PartPalletAllocation.PalletNumber, dbo.vw_PartPalletAllocation.ProductDescription, dbo.vw_PartPalletAllocation.GradeCode, dbo.vw_PartPalletAllocation.HandlingUnitCode, dbo.vw_PartPalletAllocation.PalletTypeCode, dbo.vw_PartPalletAllocation.MixedMaterial, dbo.vw_PartPalletAllocation.PackID, dbo.vw_PartPalletAllocation.Weight, dbo.vw_PartPalletAllocation.InwardsProduct, dbo.vw_PartPalletAllocation.SupplierId, dbo.vw_PartPalletAllocation.SupplierModuleId, dbo.vw_PartPalletAllocation.PlantingId, dbo.vw_PartPalletAllocation.BatchId, dbo.vw_PartPalletAllocation.ProduceId, dbo.vw_PartPalletAllocation.VarietyId, dbo.vw_PartPalletAllocation.GradeId, dbo.vw_PartPalletAllocation.ProductSizeId, dbo.vw_PartPalletAllocation.PalletTypeID, dbo.vw_PartPalletAllocation.HandlingUnitId, dbo.vw_PartPalletAllocation.PackrunID, dbo.vw_PartPalletAllocation.FacilityId, dbo.vw_PartPalletAllocation.PackedOnDate, dbo.vw_PartPalletAllocation.HarvestDate, dbo.vw_PartPalletAllocation.InwardsReceiptId, dbo.vw_PartPalletAllocation.SupplierCode, dbo.vw_PartPalletAllocation.FillByWeight, dbo.vw_PartPalletAllocation.PackNumber, dbo.vw_PartPalletAllocation.Quantity, dbo.vw_PartPalletAllocation.BatchCode, dbo.vw_PartPalletAllocation.FacilityCode, dbo.vw_PartPalletAllocation.ProduceCode, dbo.vw_PartPalletAllocation.VarietyCode, dbo.vw_PartPalletAllocation.ReceiptedDate FROM dbo.vw_PartPalletAllocation"


        ' The setting is read from Registry.AppReg through mSysArgs on every call rather than kept
        ' on this object.
        If Registry.AppReg(mSysArgs).ShowOriginalPalletsV2 Then
            ' amend the tablename.
            For Each p As IFilterParameter In filterArgs.FilterParameters
                ' Every parameter in the collection is retargeted, whatever table its property
                ' set, including ones PalletIndicators stored against vw_PalletTipList.
                p.TableName = "vw_PartPalletAllocationOriginals"
            Next
            ' String.Replace swaps every occurrence of TABLE_NAME, ordinally and case-sensitively.
            ' Each column qualifier changes as well as the FROM clause:
            ' dbo.vw_PartPalletAllocation.PalletId becomes
            ' dbo.vw_PartPalletAllocationOriginals.PalletId.
            sqlString = sqlString.Replace(TABLE_NAME, "vw_PartPalletAllocationOriginals")
            ' Rebuilt because the earlier whereCriteria was produced before the parameters were
            ' renamed and would still name the old table.
            whereCriteria = CreateWhereFromArrayList(filterArgs)
        End If


        Try
            ' CreateCommand receives the filter arguments as well as the WHERE text, and the Using
            ' block disposes the command as soon as ExecuteDataTable has returned the table.
            Using sqlComm As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, sqlString, whereCriteria, orderBy, groupBy)
                dt = ExecuteDataTable(mSysArgs, mdbTransaction, sqlComm)
            End Using
            Return dt
        Catch ex As Exception
            ' Callers receive a plain Exception carrying only the original message; the original
            ' exception type, stack trace and inner exception are not attached to it.
            Throw New Exception(ex.Message)
        End Try

    End Function
#End Region

#Region "filter object."
    ''' <summary>
    ''' Typed front end over BaseFilterArguments. Each scalar property stores one filter on one view
    ''' column through SetFilter and reads it back through GetFilterValue, while each List-valued
    ''' property stores a set of values for one column. The optional index argument is the
    ''' comparison operator: args.Weight("&gt;=") = 12.5D records a Weight &gt;= 12.5 filter, and
    ''' args.BatchId = 7 uses the default "=". Getters ignore that argument and pass GetFilterValue
    ''' a fallback of 0, an empty string, False or DateTime.MinValue.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Always stores the list with operator "IN" against table vw_PalletTipList and column
        ''' PalletIndicators. The arithOperator argument is never used, and there is no getter to
        ''' read the value back.
        ''' </summary>
        Public WriteOnly Property PalletIndicators(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter("vw_PalletTipList", "PalletIndicators", DbType.Int32, value, "IN")
            End Set
        End Property

        ''' <summary>
        ''' Integer columns are filtered as DbType.Int32 throughout this class, string columns as
        ''' DbType.AnsiString, and Boolean, Decimal and DateTime columns with the DbType of the same
        ''' name.
        ''' </summary>
        Public Property PalletId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "PalletId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "PalletId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Targets the same PalletId column as the scalar property, passing the list plus the name
        ''' PalletIds in both trailing arguments. Every other Ids property below follows this
        ''' pattern with its own name, and the default "=" operator is passed even though the value
        ''' is a list.
        ''' </summary>
        Public WriteOnly Property PalletIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "PalletId", DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
            End Set
        End Property

        ''' <summary>
        ''' String filters store their text as DbType.AnsiString, and the getter's fallback is an
        ''' empty string.
        ''' </summary>
        Public Property PalletNumber(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "PalletNumber", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "PalletNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProductDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "ProductDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ProductDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property GradeCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "GradeCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "GradeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property HandlingUnitCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "HandlingUnitCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "HandlingUnitCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PalletTypeCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "PalletTypeCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "PalletTypeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Boolean column filtered with DbType.Boolean; MixedMaterial = True with the default
        ''' operator records MixedMaterial = True.
        ''' </summary>
        Public Property MixedMaterial(Optional arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(TABLE_NAME, "MixedMaterial", False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, "MixedMaterial", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The property is PackId, but the column text is PackID, matching the view's spelling in
        ''' the SELECT. PalletTypeId with PalletTypeID and PackrunId with PackrunID follow the same
        ''' pattern, so getter and setter must keep the exact column spelling.
        ''' </summary>
        Public Property PackId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "PackID", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "PackID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PackIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "PackID", DbType.Int32, value, arithOperator, "PackIds", "PackIds")
            End Set
        End Property

        ''' <summary>
        ''' Decimal comparison on Weight. For example, Weight("&gt;") = 0D records Weight &gt; 0,
        ''' and the getter's fallback is 0D.
        ''' </summary>
        Public Property Weight(Optional arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(TABLE_NAME, "Weight", 0D)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "Weight", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property InwardsProduct(Optional arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(TABLE_NAME, "InwardsProduct", False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, "InwardsProduct", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property SupplierId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "SupplierId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property SupplierIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
            End Set
        End Property

        Public Property SupplierModuleId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "SupplierModuleId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "SupplierModuleId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property SupplierModuleIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "SupplierModuleId", DbType.Int32, value, arithOperator, "SupplierModuleIds", "SupplierModuleIds")
            End Set
        End Property

        Public Property PlantingId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "PlantingId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "PlantingId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PlantingIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "PlantingId", DbType.Int32, value, arithOperator, "PlantingIds", "PlantingIds")
            End Set
        End Property

        Public Property BatchId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "BatchId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "BatchId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property BatchIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "BatchId", DbType.Int32, value, arithOperator, "BatchIds", "BatchIds")
            End Set
        End Property

        Public Property ProduceId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "ProduceId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "ProduceId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ProduceIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "ProduceId", DbType.Int32, value, arithOperator, "ProduceIds", "ProduceIds")
            End Set
        End Property

        Public Property VarietyId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "VarietyId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "VarietyId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property VarietyIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "VarietyId", DbType.Int32, value, arithOperator, "VarietyIds", "VarietyIds")
            End Set
        End Property

        Public Property GradeId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "GradeId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "GradeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property GradeIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "GradeId", DbType.Int32, value, arithOperator, "GradeIds", "GradeIds")
            End Set
        End Property

        Public Property ProductSizeId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "ProductSizeId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "ProductSizeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ProductSizeIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "ProductSizeId", DbType.Int32, value, arithOperator, "ProductSizeIds", "ProductSizeIds")
            End Set
        End Property

        Public Property PalletTypeId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "PalletTypeID", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "PalletTypeID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PalletTypeIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "PalletTypeID", DbType.Int32, value, arithOperator, "PalletTypeIds", "PalletTypeIds")
            End Set
        End Property

        Public Property HandlingUnitId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "HandlingUnitId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "HandlingUnitId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property HandlingUnitIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "HandlingUnitId", DbType.Int32, value, arithOperator, "HandlingUnitIds", "HandlingUnitIds")
            End Set
        End Property

        Public Property PackrunId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "PackrunID", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "PackrunID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PackrunIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "PackrunID", DbType.Int32, value, arithOperator, "PackrunIds", "PackrunIds")
            End Set
        End Property

        Public Property FacilityId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "FacilityId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "FacilityId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property FacilityIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "FacilityId", DbType.Int32, value, arithOperator, "FacilityIds", "FacilityIds")
            End Set
        End Property

        ''' <summary>
        ''' DateTime comparison with the given operator and a DateTime.MinValue fallback in the
        ''' getter; a span between two dates goes through PackedOnDateRangeSet instead.
        ''' </summary>
        Public Property PackedOnDate(Optional arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(TABLE_NAME, "PackedOnDate", DateTime.MinValue)
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, "PackedOnDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Hands both bounds to SetDateRange for the PackedOnDate column of TABLE_NAME;
        ''' HarvestDateRangeSet and ReceiptedDateRangeSet do the same for their own columns.
        ''' </summary>
        Public Sub PackedOnDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, "PackedOnDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Same DateTime handling as PackedOnDate, applied to HarvestDate.
        ''' </summary>
        Public Property HarvestDate(Optional arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(TABLE_NAME, "HarvestDate", DateTime.MinValue)
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, "HarvestDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub HarvestDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, "HarvestDate", fromDate, toDate)
        End Sub

        Public Property InwardsReceiptId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "InwardsReceiptId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "InwardsReceiptId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property InwardsReceiptIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "InwardsReceiptId", DbType.Int32, value, arithOperator, "InwardsReceiptIds", "InwardsReceiptIds")
            End Set
        End Property

        Public Property FillByWeight(Optional arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(TABLE_NAME, "FillByWeight", False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, "FillByWeight", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property PackNumber(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "PackNumber", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "PackNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Integer comparison: Quantity("&lt;") = 10 records a filter for rows whose Quantity is
        ''' below 10.
        ''' </summary>
        Public Property Quantity(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "Quantity", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "Quantity", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property BatchCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "BatchCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "BatchCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property FacilityCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "FacilityCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "FacilityCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProduceCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "ProduceCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ProduceCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property VarietyCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "VarietyCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "VarietyCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property SupplierCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "SupplierCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "SupplierCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same DateTime handling as PackedOnDate, with ReceiptedDateRangeSet for a span.
        ''' </summary>
        Public Property ReceiptedDate(Optional arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(TABLE_NAME, "ReceiptedDate", DateTime.MinValue)
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, "ReceiptedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub ReceiptedDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, "ReceiptedDate", fromDate, toDate)
        End Sub

        Public Property GrowingMethodId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "GrowingMethodId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "GrowingMethodId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property GrowingMethodIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "GrowingMethodId", DbType.Int32, value, arithOperator, "GrowingMethodIds", "GrowingMethodIds")
            End Set
        End Property

        Public Property BatchCount(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "BatchCount", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "BatchCount", DbType.Int32, value, arithOperator)
            End Set
        End Property

    End Class

#End Region

#Region "public class FieldNames"
    '''<summary>
    ''' An class listing the field names as String consts to assist in the use of 
    ''' </summary>
    Public Class FieldNames

        ''' <summary>
        ''' Each constant holds the view's exact column text, so a caller can index DataTable
        ''' columns or name filter columns without retyping the strings.
        ''' </summary>
        Public Const PalletId As String = "PalletId"
        Public Const PalletNumber As String = "PalletNumber"
        Public Const ProductDescription As String = "ProductDescription"
        Public Const GradeCode As String = "GradeCode"
        Public Const HandlingUnitCode As String = "HandlingUnitCode"
        Public Const PalletTypeCode As String = "PalletTypeCode"
        Public Const MixedMaterial As String = "MixedMaterial"
        ''' <summary>
        ''' The value is PackID, the view's spelling, although the constant is named PackId;
        ''' PalletTypeId and PackrunId likewise hold PalletTypeID and PackrunID.
        ''' </summary>
        Public Const PackId As String = "PackID"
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
        Public Const FillByWeight As String = "FillByWeight"
        Public Const PackNumber As String = "PackNumber"
        ''' <summary>
        ''' Declared before Quantity here, but ToArray, OpenRecordSelect and
        ''' ListAsDataTableColumnIndex all place SupplierCode after VarietyCode, so declaration
        ''' order is not the column order.
        ''' </summary>
        Public Const SupplierCode As String = "SupplierCode"
        Public Const Quantity As String = "Quantity"
        Public Const BatchCode As String = "BatchCode"
        Public Const FacilityCode As String = "FacilityCode"
        Public Const ProduceCode As String = "ProduceCode"
        Public Const VarietyCode As String = "VarietyCode"
        Public Const ReceiptedDate As String = "ReceiptedDate"
        Public Const GrowingMethodId As String = "GrowingMethodId"
        Public Const BatchCount As String = "BatchCount"
        ''' <summary>
        ''' Unqualified SELECT of all 36 view columns from dbo.vw_PartPalletAllocation, in the same
        ''' order as ToArray and ListAsDataTableColumnIndex. Unlike the query in ListAsDataTable, it
        ''' has no Selected column and carries no WHERE clause.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PalletId, PalletNumber, ProductDescription, GradeCode, HandlingUnitCode, PalletTypeCode, MixedMaterial, PackID, Weight, InwardsProduct, SupplierId, SupplierModuleId, PlantingId, BatchId, ProduceId, VarietyId, GradeId, ProductSizeId, PalletTypeID, HandlingUnitId, PackrunID, FacilityId, PackedOnDate, HarvestDate, InwardsReceiptId, FillByWeight, PackNumber, Quantity, BatchCode, FacilityCode, ProduceCode, VarietyCode, SupplierCode, ReceiptedDate, GrowingMethodId, BatchCount FROM dbo.vw_PartPalletAllocation"


        ''' <summary>
        ''' Builds a new array on each call, so changing it does not affect later calls. Position i
        ''' holds the name for ListAsDataTableColumnIndex value i: element 8 is Weight and element
        ''' 35 is BatchCount.
        ''' </summary>
        Public Overloads Shared Function ToArray() As String()
            Return New String() {PalletId, PalletNumber, ProductDescription, GradeCode, HandlingUnitCode, PalletTypeCode, MixedMaterial, PackId, Weight, InwardsProduct, SupplierId, SupplierModuleId, PlantingId, BatchId, ProduceId, VarietyId, GradeId, ProductSizeId, PalletTypeId, HandlingUnitId, PackrunId, FacilityId, PackedOnDate, HarvestDate, InwardsReceiptId, FillByWeight, PackNumber, Quantity, BatchCode, FacilityCode, ProduceCode, VarietyCode, SupplierCode, ReceiptedDate, GrowingMethodId, BatchCount}
        End Function

    End Class
#End Region

#Region "method ListAsDataTableColumnIndex"
    ''' <summary>
    ''' Zero-based positions 0 to 35 in the order of OpenRecordSelect and ToArray: PalletId = 0,
    ''' Weight = 8, PackedOnDate = 22, BatchCount = 35. Inserting or reordering a member shifts
    ''' every later value.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        PalletId
        PalletNumber
        ProductDescription
        GradeCode
        HandlingUnitCode
        PalletTypeCode
        MixedMaterial
        PackId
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
        FillByWeight
        PackNumber
        Quantity
        BatchCode
        FacilityCode
        ProduceCode
        VarietyCode
        SupplierCode
        ReceiptedDate
        GrowingMethodId
        BatchCount
    End Enum
#End Region

#Region "object initialisation."
    ''' <summary>
    ''' Stores the system arguments and the transaction in the fields declared in the other part of
    ''' this class. ListAsDataTable passes both to its database helpers and reads the registry
    ''' setting through mSysArgs. Nothing shown reassigns them, so an instance keeps one transaction
    ''' for its lifetime.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub
#End Region

End Class
