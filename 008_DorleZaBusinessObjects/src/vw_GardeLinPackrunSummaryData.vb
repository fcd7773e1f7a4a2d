' Reads rows from the database view dbo.vw_GardeLinPackrunSummaryData into a DataTable. A caller
' fills a FilterArguments, whose properties record column conditions keyed by TABLE_NAME and a
' FieldNames constant, then passes it to ListAsDataTable. ListAsDataTable turns those conditions
' into a WHERE clause through Torvovia.Core.Data and runs the query with the system arguments and
' transaction given to the constructor. FieldNames holds the view's column spellings, and
' ListAsDataTableColumnIndex gives each column's position in FieldNames.ToArray and in the first
' query's result. The overload that takes a GardeLinApiConnection narrows the rows further with id
' lists read from that connection's characteristics.
Imports Torvovia.Core
Imports Torvovia.Interfaces

<System.Runtime.Serialization.DataContractAttribute()> _
    Public Class vw_GardeLinPackrunSummaryData
		''' <summary>
		''' Set only in the constructor and handed to CreateCommand and ExecuteDataTable in both
		''' ListAsDataTable overloads, so every query from one instance uses the same system
		''' arguments.
		''' </summary>
		Private mSysArgs As Torvovia.Interfaces.ISystemArguments
		''' <summary>
		''' Passed unchanged to every command build and execution. This class neither commits nor
		''' disposes it, so the caller that supplied it stays responsible for it.
		''' </summary>
		Private mdbTransaction As System.Data.Common.DbTransaction

		''' <summary>
		''' Bare view name without the dbo schema. FilterArguments tags each condition with it,
		''' while the SQL text in ListAsDataTable names dbo.vw_GardeLinPackrunSummaryData in full.
		''' </summary>
		Public Const TABLE_NAME As String = "vw_GardeLinPackrunSummaryData"

        ''' <summary>
        ''' Maps a member name, as met in a filter expression, to the view column it stands for, so
        ''' filters use the database spelling rather than the property name.
        ''' </summary>
        Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
            Select Case m.Name
                ' The returned spelling can differ in case from the member name: PackrunId gives
                ' "PackrunID", PackrunTypeId gives "PackrunTypeID" and BrandId gives "BrandID".
                Case "PackrunSummaryId" : Return FieldNames.PackrunSummaryId
                Case "PackrunId" : Return FieldNames.PackrunId
                Case "ProductionRunCode" : Return FieldNames.ProductionRunCode
                Case "ProductionRunDate" : Return FieldNames.ProductionRunDate
                Case "GrowerCode" : Return FieldNames.GrowerCode
                Case "ProductionAreaCode" : Return FieldNames.ProductionAreaCode
                Case "ProductCode" : Return FieldNames.ProductCode
                Case "PackDate" : Return FieldNames.PackDate
                Case "HarvestDate" : Return FieldNames.HarvestDate
                Case "ExpiryDate" : Return FieldNames.ExpiryDate
                Case "Quantity" : Return FieldNames.Quantity
                Case "ExportedToGardeLin" : Return FieldNames.ExportedToGardeLin
                Case "Weight" : Return FieldNames.Weight
                Case "PackrunTypeId" : Return FieldNames.PackrunTypeId
                Case "ProductionRunTypeDescription" : Return FieldNames.ProductionRunTypeDescription
                Case "GradeId" : Return FieldNames.GradeId
                Case "BrandId" : Return FieldNames.BrandId
                Case "SupplierId" : Return FieldNames.SupplierId
                Case "PackhouseCode" : Return FieldNames.PackhouseCode
                Case "MarketerId" : Return FieldNames.MarketerId
                Case "PalletNumber" : Return FieldNames.PalletNumber
                Case "SeasonId" : Return FieldNames.SeasonId
                Case "PackingAttributeCode" : Return FieldNames.PackingAttributeCode

				' Any name not listed above throws NotSupportedException naming the member. A new
				' column therefore needs a case here as well as a FieldNames constant.
				Case Else
					Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
			End Select
		End Function

		''' <summary>
		''' Uses the run-time type, so a derived class reports its own name rather than this class's
		''' name.
		''' </summary>
		Public Overrides Function toString() As String
			Return Me.GetType.Name
		End Function

		''' <summary>
		''' Instance access to TABLE_NAME, the view name without its schema.
		''' </summary>
		Public ReadOnly Property TableName() As String
			Get
				Return TABLE_NAME
			End Get
		End Property

        ''' <summary>
        ''' Zero-based positions 0 to 22 of the 23 columns, in the same order as OpenRecordSelect
        ''' and the first ListAsDataTable query. FieldNames.ToArray uses these values as array
        ''' indexes, so adding a member also means raising the array bound there.
        ''' </summary>
        Public Enum ListAsDataTableColumnIndex As Integer
            PackrunSummaryId
        	PackrunId
		    ProductionRunCode
		    ProductionRunDate
		    GrowerCode
		    ProductionAreaCode
		    ProductCode
		    PackDate
		    HarvestDate
		    ExpiryDate
		    Quantity
		    ExportedToGardeLin
		    Weight
		    PackrunTypeId
		    ProductionRunTypeDescription
		    GradeId
		    BrandId
		    SupplierId
		    PackhouseCode
		    MarketerId
		    PalletNumber
		    SeasonId
		    PackingAttributeCode

		End Enum

        ''' <summary>
        ''' Typed front for BaseFilterArguments. Each setter records one condition on a column of
        ''' TABLE_NAME through SetFilter, with its DbType and the comparison operator. The operator
        ''' is the property's optional index, as in args.Quantity("&gt;=") = 10D. Each getter reads
        ''' the stored value back through GetFilterValue and falls back to 0, "", False or
        ''' DateTime.MinValue when nothing is set. List properties are write-only, so their values
        ''' can't be read back through this class.
        ''' </summary>
        Public Class FilterArguments
            Inherits Torvovia.Core.BaseFilterArguments
            ''' <summary>
            ''' Write-only list condition on the ProductionRunCode column; the list is handed to
            ''' SetFilter as DbType.String.
            ''' </summary>
            Public WriteOnly Property ProductionRunCodes(Optional ByVal arithOperator As String = "=") As List(Of String)
                Set(value As List(Of String))
                    SetFilter(TABLE_NAME, FieldNames.ProductionRunCode, DbType.String, value, arithOperator)
                End Set
            End Property

            ''' <summary>
            ''' The getter's default of 0 means an unset filter and a filter on 0 read back the
            ''' same.
            ''' </summary>
            Public Property PackrunSummaryId(Optional ByVal arithOperator As String = "=") As Integer
                Get
                    Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackrunSummaryId, 0)
                End Get
                Set(value As Integer)
                    SetFilter(TABLE_NAME, FieldNames.PackrunSummaryId, DbType.Int32, value, arithOperator)
                End Set
            End Property

            ''' <summary>
            ''' This setter and the other Id list setters each pass their own property name twice as
            ''' the trailing SetFilter arguments; what BaseFilterArguments does with them is decided
            ''' there.
            ''' </summary>
            Public WriteOnly Property PackrunSummaryIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
                Set(value As List(Of Integer))
                    SetFilter(TABLE_NAME, FieldNames.PackrunSummaryId, DbType.Int32, value, arithOperator, "PackrunSummaryIds", "PackrunSummaryIds")
                End Set
            End Property

            Public Property PackrunId(Optional ByVal arithOperator As String = "=") As Integer
                Get
                    Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackrunId, 0)
                End Get
                Set(value As Integer)
                    SetFilter(TABLE_NAME, FieldNames.PackrunId, DbType.Int32, value, arithOperator)
                End Set
            End Property

            Public WriteOnly Property PackrunIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
                Set(value As List(Of Integer))
                    SetFilter(TABLE_NAME, FieldNames.PackrunId, DbType.Int32, value, arithOperator, "PackrunIds", "PackrunIds")
                End Set
            End Property

            ''' <summary>
            ''' String conditions go in as DbType.AnsiString, a non-Unicode parameter type. The
            ''' getter returns "" when no condition is set.
            ''' </summary>
            Public Property ProductionRunCode(Optional ByVal arithOperator As String = "=") As String
                Get
                    Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductionRunCode, "")
                End Get
                Set(value As String)
                    SetFilter(TABLE_NAME, FieldNames.ProductionRunCode, DbType.AnsiString, value, arithOperator)
                End Set
            End Property

            ''' <summary>
            ''' DateTime.MinValue is the getter's value when no condition is set on this column.
            ''' </summary>
            Public Property ProductionRunDate(Optional ByVal arithOperator As String = "=") As DateTime
                Get
                    Return Me.GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.ProductionRunDate, DateTime.MinValue)
                End Get
                Set(value As DateTime)
                    SetFilter(TABLE_NAME, FieldNames.ProductionRunDate, DbType.DateTime, value, arithOperator)
                End Set
            End Property

            ''' <summary>
            ''' Records a from/to range on ProductionRunDate through SetDateRange instead of a
            ''' single operator condition. Whether the bounds are inclusive is up to SetDateRange.
            ''' </summary>
            Public Sub ProductionRunDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
                SetDateRange(TABLE_NAME, FieldNames.ProductionRunDate, fromDate, toDate)
            End Sub

            Public Property GrowerCode(Optional ByVal arithOperator As String = "=") As String
                Get
                    Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.GrowerCode, "")
                End Get
                Set(value As String)
                    SetFilter(TABLE_NAME, FieldNames.GrowerCode, DbType.AnsiString, value, arithOperator)
                End Set
            End Property

            Public Property ProductionAreaCode(Optional ByVal arithOperator As String = "=") As String
                Get
                    Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductionAreaCode, "")
                End Get
                Set(value As String)
                    SetFilter(TABLE_NAME, FieldNames.ProductionAreaCode, DbType.AnsiString, value, arithOperator)
                End Set
            End Property

            Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
                Get
                    Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductCode, "")
                End Get
                Set(value As String)
                    SetFilter(TABLE_NAME, FieldNames.ProductCode, DbType.AnsiString, value, arithOperator)
                End Set
            End Property

            Public Property PackDate(Optional ByVal arithOperator As String = "=") As DateTime
                Get
                    Return Me.GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.PackDate, DateTime.MinValue)
                End Get
                Set(value As DateTime)
                    SetFilter(TABLE_NAME, FieldNames.PackDate, DbType.DateTime, value, arithOperator)
                End Set
            End Property

            ''' <summary>
            ''' Same range form as ProductionRunDateRangeSet, applied to PackDate.
            ''' </summary>
            Public Sub PackDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
                SetDateRange(TABLE_NAME, FieldNames.PackDate, fromDate, toDate)
            End Sub

            Public Property HarvestDate(Optional ByVal arithOperator As String = "=") As DateTime
                Get
                    Return Me.GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.HarvestDate, DateTime.MinValue)
                End Get
                Set(value As DateTime)
                    SetFilter(TABLE_NAME, FieldNames.HarvestDate, DbType.DateTime, value, arithOperator)
                End Set
            End Property

            ''' <summary>
            ''' Same range form, applied to HarvestDate.
            ''' </summary>
            Public Sub HarvestDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
                SetDateRange(TABLE_NAME, FieldNames.HarvestDate, fromDate, toDate)
            End Sub

            Public Property ExpiryDate(Optional ByVal arithOperator As String = "=") As DateTime
                Get
                    Return Me.GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.ExpiryDate, DateTime.MinValue)
                End Get
                Set(value As DateTime)
                    SetFilter(TABLE_NAME, FieldNames.ExpiryDate, DbType.DateTime, value, arithOperator)
                End Set
            End Property

            ''' <summary>
            ''' Same range form, applied to ExpiryDate.
            ''' </summary>
            Public Sub ExpiryDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
                SetDateRange(TABLE_NAME, FieldNames.ExpiryDate, fromDate, toDate)
            End Sub

            ''' <summary>
            ''' Decimal condition, read back as 0D when unset.
            ''' </summary>
            Public Property Quantity(Optional ByVal arithOperator As String = "=") As Decimal
                Get
                    Return Me.GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Quantity, 0D)
                End Get
                Set(value As Decimal)
                    SetFilter(TABLE_NAME, FieldNames.Quantity, DbType.Decimal, value, arithOperator)
                End Set
            End Property

            ''' <summary>
            ''' The getter returns False when unset, so it can't tell a missing condition from a
            ''' condition on False.
            ''' </summary>
            Public Property ExportedToGardeLin(Optional ByVal arithOperator As String = "=") As Boolean
                Get
                    Return Me.GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.ExportedToGardeLin, False)
                End Get
                Set(value As Boolean)
                    SetFilter(TABLE_NAME, FieldNames.ExportedToGardeLin, DbType.Boolean, value, arithOperator)
                End Set
            End Property

            ''' <summary>
            ''' Decimal condition like Quantity, read back as 0D when unset.
            ''' </summary>
            Public Property Weight(Optional ByVal arithOperator As String = "=") As Decimal
                Get
                    Return Me.GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Weight, 0D)
                End Get
                Set(value As Decimal)
                    SetFilter(TABLE_NAME, FieldNames.Weight, DbType.Decimal, value, arithOperator)
                End Set
            End Property

            Public Property PackrunTypeId(Optional ByVal arithOperator As String = "=") As Integer
                Get
                    Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackrunTypeId, 0)
                End Get
                Set(value As Integer)
                    SetFilter(TABLE_NAME, FieldNames.PackrunTypeId, DbType.Int32, value, arithOperator)
                End Set
            End Property

            ''' <summary>
            ''' List form of PackrunTypeId, passed to SetFilter with the property name as the
            ''' trailing arguments.
            ''' </summary>
            Public WriteOnly Property PackrunTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
                Set(value As List(Of Integer))
                    SetFilter(TABLE_NAME, FieldNames.PackrunTypeId, DbType.Int32, value, arithOperator, "PackrunTypeIds", "PackrunTypeIds")
                End Set
            End Property

            Public Property ProductionRunTypeDescription(Optional ByVal arithOperator As String = "=") As String
                Get
                    Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductionRunTypeDescription, "")
                End Get
                Set(value As String)
                    SetFilter(TABLE_NAME, FieldNames.ProductionRunTypeDescription, DbType.AnsiString, value, arithOperator)
                End Set
            End Property

            Public Property GradeId(Optional ByVal arithOperator As String = "=") As Integer
                Get
                    Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.GradeId, 0)
                End Get
                Set(value As Integer)
                    SetFilter(TABLE_NAME, FieldNames.GradeId, DbType.Int32, value, arithOperator)
                End Set
            End Property

            ''' <summary>
            ''' The second ListAsDataTable overload may append its own GradeId IN clause after the
            ''' WHERE text built from these arguments, so a caller's list and a connection's list
            ''' can both apply.
            ''' </summary>
            Public WriteOnly Property GradeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
                Set(value As List(Of Integer))
                    SetFilter(TABLE_NAME, FieldNames.GradeId, DbType.Int32, value, arithOperator, "GradeIds", "GradeIds")
                End Set
            End Property

            Public Property BrandId(Optional ByVal arithOperator As String = "=") As Integer
                Get
                    Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.BrandId, 0)
                End Get
                Set(value As Integer)
                    SetFilter(TABLE_NAME, FieldNames.BrandId, DbType.Int32, value, arithOperator)
                End Set
            End Property

            ''' <summary>
            ''' A connection characteristic of type 3 can add a separate BrandId IN clause on top of
            ''' this list.
            ''' </summary>
            Public WriteOnly Property BrandIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
                Set(value As List(Of Integer))
                    SetFilter(TABLE_NAME, FieldNames.BrandId, DbType.Int32, value, arithOperator, "BrandIds", "BrandIds")
                End Set
            End Property

            Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
                Get
                    Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.SupplierId, 0)
                End Get
                Set(value As Integer)
                    SetFilter(TABLE_NAME, FieldNames.SupplierId, DbType.Int32, value, arithOperator)
                End Set
            End Property

            ''' <summary>
            ''' A connection characteristic of type 4 can add a separate SupplierId IN clause on top
            ''' of this list.
            ''' </summary>
            Public WriteOnly Property SupplierIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
                Set(value As List(Of Integer))
                    SetFilter(TABLE_NAME, FieldNames.SupplierId, DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
                End Set
            End Property

            Public Property PackhouseCode(Optional ByVal arithOperator As String = "=") As String
                Get
                    Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackhouseCode, "")
                End Get
                Set(value As String)
                    SetFilter(TABLE_NAME, FieldNames.PackhouseCode, DbType.AnsiString, value, arithOperator)
                End Set
            End Property

            ''' <summary>
            ''' MarketerId filters still work with the connection overload, even though that
            ''' overload's SELECT doesn't return the column.
            ''' </summary>
            Public Property MarketerId(Optional ByVal arithOperator As String = "=") As Integer
                Get
                    Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.MarketerId, 0)
                End Get
                Set(value As Integer)
                    SetFilter(TABLE_NAME, FieldNames.MarketerId, DbType.Int32, value, arithOperator)
                End Set
            End Property

            ''' <summary>
            ''' A connection characteristic of type 2 can add a separate MarketerId IN clause on top
            ''' of this list.
            ''' </summary>
            Public WriteOnly Property MarketerIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
                Set(value As List(Of Integer))
                    SetFilter(TABLE_NAME, FieldNames.MarketerId, DbType.Int32, value, arithOperator, "MarketerIds", "MarketerIds")
                End Set
            End Property

            Public Property PalletNumber(Optional ByVal arithOperator As String = "=") As String
                Get
                    Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.PalletNumber, "")
                End Get
                Set(value As String)
                    SetFilter(TABLE_NAME, FieldNames.PalletNumber, DbType.AnsiString, value, arithOperator)
                End Set
            End Property

            ''' <summary>
            ''' SeasonId can be filtered in both overloads but is returned only by the one without a
            ''' connection.
            ''' </summary>
            Public Property SeasonId(Optional ByVal arithOperator As String = "=") As Integer
                Get
                    Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.SeasonId, 0)
                End Get
                Set(value As Integer)
                    SetFilter(TABLE_NAME, FieldNames.SeasonId, DbType.Int32, value, arithOperator)
                End Set
            End Property

            Public WriteOnly Property SeasonIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
                Set(value As List(Of Integer))
                    SetFilter(TABLE_NAME, FieldNames.SeasonId, DbType.Int32, value, arithOperator, "SeasonIds", "SeasonIds")
                End Set
            End Property

            ''' <summary>
            ''' String condition like the other codes, read back as "" when unset.
            ''' </summary>
            Public Property PackingAttributeCode(Optional ByVal arithOperator As String = "=") As String
                Get
                    Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackingAttributeCode, "")
                End Get
                Set(value As String)
                    SetFilter(TABLE_NAME, FieldNames.PackingAttributeCode, DbType.AnsiString, value, arithOperator)
                End Set
            End Property
        End Class

        ''' <summary>
        ''' Column names as the view spells them. These strings, not the property names, go into the
        ''' SQL and the filter conditions.
        ''' </summary>
        Public Class FieldNames
            Public Const PackrunSummaryId As String = "PackrunSummaryId"
            Public Const PackrunId As String = "PackrunID"
            Public Const ProductionRunCode As String = "ProductionRunCode"
            Public Const ProductionRunDate As String = "ProductionRunDate"
            Public Const GrowerCode As String = "GrowerCode"
            Public Const ProductionAreaCode As String = "ProductionAreaCode"
            Public Const ProductCode As String = "ProductCode"
            Public Const PackDate As String = "PackDate"
            Public Const HarvestDate As String = "HarvestDate"
            Public Const ExpiryDate As String = "ExpiryDate"
            Public Const Quantity As String = "Quantity"
            Public Const ExportedToGardeLin As String = "ExportedToGardeLin"
            Public Const Weight As String = "Weight"
            Public Const PackrunTypeId As String = "PackrunTypeID"
            Public Const ProductionRunTypeDescription As String = "ProductionRunTypeDescription"
            Public Const GradeId As String = "GradeId"
            Public Const BrandId As String = "BrandID"
            Public Const SupplierId As String = "SupplierId"
            Public Const PackhouseCode As String = "PackhouseCode"
            Public Const MarketerId As String = "MarketerId"
            Public Const PalletNumber As String = "PalletNumber"
            Public Const SeasonId As String = "SeasonId"
            Public Const PackingAttributeCode As String = "PackingAttributeCode"
            ''' <summary>
            ''' Unqualified SELECT of all 23 columns, listed in ListAsDataTableColumnIndex order.
            ''' </summary>
            Public Const OpenRecordSelect As String = "SELECT  PackrunSummaryId, PackrunID, ProductionRunCode, ProductionRunDate, GrowerCode, ProductionAreaCode, ProductCode, PackDate, HarvestDate, ExpiryDate, Quantity, ExportedToGardeLin, Weight, PackrunTypeID, ProductionRunTypeDescription, GradeId, BrandID, SupplierId, PackhouseCode, MarketerId, PalletNumber, SeasonId, PackingAttributeCode FROM dbo.vw_GardeLinPackrunSummaryData"

            ''' <summary>
            ''' Returns a new array of the column names, each placed at its enum position, so arr(1)
            ''' is "PackrunID" and arr(22) is "PackingAttributeCode".
            ''' </summary>
            Public Shared Function ToArray() As String()
                ' A VB array bound is the upper index, so 22 gives 23 slots, exactly the enum's
                ' range. A new column needs this bound raised, or its assignment throws
                ' IndexOutOfRangeException.
                Dim arr(22) As String
                arr(ListAsDataTableColumnIndex.PackrunSummaryId) = PackrunSummaryId
                arr(ListAsDataTableColumnIndex.PackrunId) = PackrunId
                arr(ListAsDataTableColumnIndex.ProductionRunCode) = ProductionRunCode
                arr(ListAsDataTableColumnIndex.ProductionRunDate) = ProductionRunDate
                arr(ListAsDataTableColumnIndex.GrowerCode) = GrowerCode
                arr(ListAsDataTableColumnIndex.ProductionAreaCode) = ProductionAreaCode
                arr(ListAsDataTableColumnIndex.ProductCode) = ProductCode
                arr(ListAsDataTableColumnIndex.PackDate) = PackDate
                arr(ListAsDataTableColumnIndex.HarvestDate) = HarvestDate
                arr(ListAsDataTableColumnIndex.ExpiryDate) = ExpiryDate
                arr(ListAsDataTableColumnIndex.Quantity) = Quantity
                arr(ListAsDataTableColumnIndex.ExportedToGardeLin) = ExportedToGardeLin
                arr(ListAsDataTableColumnIndex.Weight) = Weight
                arr(ListAsDataTableColumnIndex.PackrunTypeId) = PackrunTypeId
                arr(ListAsDataTableColumnIndex.ProductionRunTypeDescription) = ProductionRunTypeDescription
                arr(ListAsDataTableColumnIndex.GradeId) = GradeId
                arr(ListAsDataTableColumnIndex.BrandId) = BrandId
                arr(ListAsDataTableColumnIndex.SupplierId) = SupplierId
                arr(ListAsDataTableColumnIndex.PackhouseCode) = PackhouseCode
                arr(ListAsDataTableColumnIndex.MarketerId) = MarketerId
                arr(ListAsDataTableColumnIndex.PalletNumber) = PalletNumber
                arr(ListAsDataTableColumnIndex.SeasonId) = SeasonId
                arr(ListAsDataTableColumnIndex.PackingAttributeCode) = PackingAttributeCode

                Return arr
            End Function

        End Class
#Region "LoadDataSet"
        ''' <summary>
        ''' Runs the 23-column SELECT, qualified with schema and view, using the WHERE built from
        ''' filterArgs and no ORDER BY or GROUP BY. Row order is whatever the database returns, and
        ''' the columns come back in ListAsDataTableColumnIndex order. A one-argument call resolves
        ''' to this overload rather than the one with the optional connection, because VB prefers
        ''' the candidate that needs no default values.
        ''' </summary>
        Public Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
            Dim sqlSelect As String = "SELECT  dbo.vw_GardeLinPackrunSummaryData.PackrunSummaryId, dbo.vw_GardeLinPackrunSummaryData.PackrunID, dbo.vw_GardeLinPackrunSummaryData.ProductionRunCode, dbo.vw_GardeLinPackrunSummaryData.ProductionRunDate, dbo.vw_GardeLinPackrunSummaryData.GrowerCode, dbo.vw_GardeLinPackrunSummaryData.ProductionAreaCode, dbo.vw_GardeLinPackrunSummaryData.ProductCode, dbo.vw_GardeLinPackrunSummaryData.PackDate, dbo.vw_GardeLinPackrunSummaryData.HarvestDate, dbo.vw_GardeLinPackrunSummaryData.ExpiryDate, dbo.vw_GardeLinPackrunSummaryData.Quantity, dbo.vw_GardeLinPackrunSummaryData.ExportedToGardeLin, dbo.vw_GardeLinPackrunSummaryData.Weight, dbo.vw_GardeLinPackrunSummaryData.PackrunTypeID, dbo.vw_GardeLinPackrunSummaryData.ProductionRunTypeDescription, dbo.vw_GardeLinPackrunSummaryData.GradeId, dbo.vw_GardeLinPackrunSummaryData.BrandID, dbo.vw_GardeLinPackrunSummaryData.SupplierId, dbo.vw_GardeLinPackrunSummaryData.PackhouseCode, dbo.vw_GardeLinPackrunSummaryData.MarketerId, dbo.vw_GardeLinPackrunSummaryData.PalletNumber, dbo.vw_GardeLinPackrunSummaryData.SeasonId, dbo.vw_GardeLinPackrunSummaryData.PackingAttributeCode FROM dbo.vw_GardeLinPackrunSummaryData"
            ' The same filterArgs also goes to CreateCommand together with this WHERE text.
            Dim sqlWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
            ' Empty strings pass "no ordering" and "no grouping" to CreateCommand.
            Const sqlOrderBy As String = ""
            Const sqlGroupBy As String = ""
            Dim result As DataTable
            Try
                ' Using disposes the command once ExecuteDataTable has returned; the filled
                ' DataTable is separate from the command and is still returned.
                Using dbCmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sqlSelect, sqlWhere, sqlOrderBy, sqlGroupBy)
                    result = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, dbCmd)
                End Using
                Return result
            Catch ex As Exception
                ' Any failure in building or running the command reaches callers as a plain
                ' Exception with only the message. The original type, inner exception and stack
                ' trace are not attached, so callers can't catch by the original exception type.
                Throw New Exception(ex.Message)
            End Try
        End Function
		''' <summary>
		''' Stores the arguments used by every query from this instance; a Nothing transaction is
		''' kept and passed on as given.
		''' </summary>
		Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
			mSysArgs = sysArgs
			mdbTransaction = transaction
		End Sub

        ''' <summary>
        ''' Same flow as the first overload, but the SELECT lists 21 columns: MarketerId and
        ''' SeasonId are left out. The result therefore has no such columns, and positions after
        ''' PackhouseCode don't match ListAsDataTableColumnIndex. With connection left as Nothing,
        ''' the only difference from the first overload is this column list.
        ''' </summary>
        Public Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, Optional connection As GardeLinApiConnection = Nothing) As DataTable
            Dim sqlSelect As String = "SELECT  dbo.vw_GardeLinPackrunSummaryData.PackrunSummaryId, dbo.vw_GardeLinPackrunSummaryData.PackrunID, dbo.vw_GardeLinPackrunSummaryData.ProductionRunCode, dbo.vw_GardeLinPackrunSummaryData.ProductionRunDate, dbo.vw_GardeLinPackrunSummaryData.GrowerCode, dbo.vw_GardeLinPackrunSummaryData.ProductionAreaCode, dbo.vw_GardeLinPackrunSummaryData.ProductCode, dbo.vw_GardeLinPackrunSummaryData.PackDate, dbo.vw_GardeLinPackrunSummaryData.HarvestDate, dbo.vw_GardeLinPackrunSummaryData.ExpiryDate, dbo.vw_GardeLinPackrunSummaryData.Quantity, dbo.vw_GardeLinPackrunSummaryData.ExportedToGardeLin, dbo.vw_GardeLinPackrunSummaryData.Weight, dbo.vw_GardeLinPackrunSummaryData.PackrunTypeID, dbo.vw_GardeLinPackrunSummaryData.ProductionRunTypeDescription, dbo.vw_GardeLinPackrunSummaryData.GradeId, dbo.vw_GardeLinPackrunSummaryData.BrandID, dbo.vw_GardeLinPackrunSummaryData.SupplierId, dbo.vw_GardeLinPackrunSummaryData.PackhouseCode, dbo.vw_GardeLinPackrunSummaryData.PalletNumber, dbo.vw_GardeLinPackrunSummaryData.PackingAttributeCode FROM dbo.vw_GardeLinPackrunSummaryData"
            Dim sqlWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
            Const sqlOrderBy As String = ""
            Const sqlGroupBy As String = ""

            ' Each characteristic appends one " AND column IN (...)" to the WHERE text from
            ' filterArgs. Several characteristics, even of the same type, each add their own
            ' clause, so a row must satisfy every one. For example, WHERE text X with a type 1
            ' value "5, 6" and a type 3 value "2" becomes "X AND GradeId IN (5,6) AND BrandId IN
            ' (2)".
            If connection IsNot Nothing Then
                For Each characteristics In connection.GardeLinApiConnectionPackSummaryCharacteristics
                    ' Type 1 maps to GradeId, 2 to MarketerId, 3 to BrandId and 4 to SupplierId;
                    ' any other type id adds nothing.
                    Select Case characteristics.CharacteristicTypeId
                        Case 1
                            ' Ids pass through ToIdList, so only parsed integers reach the SQL
                            ' text. A value with no valid ids gives "GradeId IN (NULL)", which
                            ' matches nothing, so the whole query returns an empty table.
                            sqlWhere = String.Format("{0} AND GradeId IN ({1})", sqlWhere, ToIdList(characteristics.CharacteristicValue))
                        Case 3
                            sqlWhere = String.Format("{0} AND BrandId IN ({1})", sqlWhere, ToIdList(characteristics.CharacteristicValue))
                        Case 4
                            sqlWhere = String.Format("{0} AND SupplierId IN ({1})", sqlWhere, ToIdList(characteristics.CharacteristicValue))
                        Case 2
                            ' Filters on MarketerId even though this overload's SELECT does not
                            ' return that column.
                            sqlWhere = String.Format("{0} AND MarketerId IN ({1})", sqlWhere, ToIdList(characteristics.CharacteristicValue))
                    End Select
                Next

            End If
            Dim result As DataTable
            Try
                ' Built the same way as in the first overload, but sqlWhere now carries the
                ' characteristic clauses.
                Using dbCmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sqlSelect, sqlWhere, sqlOrderBy, sqlGroupBy)
                    result = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, dbCmd)
                End Using
                Return result
            Catch ex As Exception
                ' Same rethrow as the first overload: only the message survives.
                Throw New Exception(ex.Message)
            End Try
        End Function

        ''' <summary>
        ''' Turns a comma-separated value into an integer list for an IN clause. Each item is
        ''' trimmed and kept only if it parses as Integer. It is then written back from the parsed
        ''' number, so no other text from the value reaches the SQL. For example, " 12, abc,7,12"
        ''' gives "12,7,12". Duplicates stay, and a number too large for Integer, such as
        ''' "3000000000", is dropped. Nothing, or a value with no valid ids, gives "NULL", so the
        ''' IN clause stays valid SQL and matches no rows.
        ''' </summary>
        Private Shared Function ToIdList(ByVal value As String) As String
            Dim ids As New List(Of String)
            For Each item As String In If(value, "").Split(","c)
                Dim id As Integer
                ' Integer.TryParse also accepts a leading sign, so "+7" is written back as "7" and
                ' "-3" stays "-3". An item such as "1.5", or an empty item between two commas,
                ' fails to parse and is dropped.
                If Integer.TryParse(item.Trim(), id) Then ids.Add(id.ToString())
            Next
            If ids.Count = 0 Then Return "NULL"
            Return String.Join(",", ids)
        End Function

#End Region


    End Class
