' Gives the program read access to the vw_ProductionPlanAllocatedAndRequested view through a fixed
' list of 29 columns, running from request line, plan, supplier and planting through batch,
' product, grade, size and handling unit to dates, quantities and brand. A caller fills a
' FilterArguments object, whose typed properties record column conditions keyed by TABLE_NAME and
' a column name. The caller then passes it to ListAsDataTable on an instance built with system
' arguments and a transaction. ListAsDataTable turns those conditions into a WHERE text, runs one
' fixed SELECT through Torvovia.Core.Data, and returns a DataTable read by
' ListAsDataTableColumnIndex positions. FieldNames, GetPropertysFieldName and the filter
' properties all spell three columns differently from their property names ("Instore Quantity",
' "Allocated Quantity" and "BrandID"), and these spellings must stay identical in every place that
' uses them.
#Region "Imports statements"

Imports System
Imports System.Collections.Generic
Imports System.Data
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Runtime.Serialization
Imports System.Reflection
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core
Imports Torvovia.Interfaces

#End Region

#Region "class vw_ProductionPlanAllocatedAndRequested"

''' <summary>
''' vw_ProductionPlanAllocatedAndRequested table object class.
''' </summary>
<DataContract()> _
Public Class vw_ProductionPlanAllocatedAndRequested

    ''' <summary>
    ''' System arguments passed to both Torvovia.Core.Data calls made by ListAsDataTable; assigned
    ''' only in the constructor and never changed afterwards.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Transaction handed to CreateCommand and ExecuteDataTable together with mSysArgs, so every
    ''' query from this instance is built and executed against the transaction given at
    ''' construction.
    ''' </summary>
    Private mdbTransaction As DbTransaction
    ''' <summary>
    ''' View name that TableName returns and that every FilterArguments property uses as the first
    ''' key of its filter entry. Renaming it changes the key of every filter set through this class.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_ProductionPlanAllocatedAndRequested"
    ''' <summary>
    ''' Translates a property into its database column by matching MemberInfo.Name against a fixed
    ''' list; for most properties the two strings are identical, so the Select Case mostly echoes
    ''' its input. A name not listed, such as TableName, raises NotSupportedException, so adding a
    ''' view column means adding a Case here as well as in FieldNames and FilterArguments.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Dim propertyName As String = m.Name
        Dim fieldName As String
        Select Case propertyName

            Case "ProductionPlanRequestLineId"
                fieldName = "ProductionPlanRequestLineId"

            Case "ProductionPlanId"
                fieldName = "ProductionPlanId"

            Case "SupplierId"
                fieldName = "SupplierId"

            Case "SupplierDescription"
                fieldName = "SupplierDescription"

            Case "SupplierModuleId"
                fieldName = "SupplierModuleId"

            Case "SupplierModuleDescription"
                fieldName = "SupplierModuleDescription"

            Case "PlantingId"
                fieldName = "PlantingId"

            Case "PlantingCode"
                fieldName = "PlantingCode"

            Case "BatchId"
                fieldName = "BatchId"

            Case "BatchCode"
                fieldName = "BatchCode"

            Case "ProductId"
                fieldName = "ProductId"

            Case "ProductDescription"
                fieldName = "ProductDescription"

            Case "ProduceId"
                fieldName = "ProduceId"

            Case "ProduceDescription"
                fieldName = "ProduceDescription"

            Case "VarietyId"
                fieldName = "VarietyId"

            Case "VarietyDescription"
                fieldName = "VarietyDescription"

            Case "GradeId"
                fieldName = "GradeId"

            Case "GradeDescription"
                fieldName = "GradeDescription"

            Case "ProductSizeId"
                fieldName = "ProductSizeId"

            Case "ProductSizeDescription"
                fieldName = "ProductSizeDescription"

            Case "HandlingUnitId"
                fieldName = "HandlingUnitId"

            Case "HandlingUnitDescription"
                fieldName = "HandlingUnitDescription"

            Case "HarvestDate"
                fieldName = "HarvestDate"

            Case "PackDate"
                fieldName = "PackDate"

            ' The column name contains a space: a member named InstoreQuantity yields "Instore
            ' Quantity", the same string held by FieldNames.InstoreQuantity and used as the key of
            ' the InstoreQuantity filter.
            Case "InstoreQuantity"
                fieldName = "Instore Quantity"

            Case "RequestedQuantity"
                fieldName = "RequestedQuantity"

            ' Same space rule as InstoreQuantity: AllocatedQuantity maps to "Allocated Quantity",
            ' while RequestedQuantity just above keeps its name unchanged.
            Case "AllocatedQuantity"
                fieldName = "Allocated Quantity"

            ' Only the case differs here: property BrandId maps to column "BrandID" with a capital
            ' D, matching FieldNames.BrandId and the key used by both brand filters.
            Case "BrandId"
                fieldName = "BrandID"

            Case "BrandDescription"
                fieldName = "BrandDescription"

            ' Catches every unlisted name, so fieldName always has a value when the function
            ' returns; for a member named TableName the message reads "Using the property
            ' 'TableName' in filter expressions is not supported."
            Case Else
                Throw New System.NotSupportedException("Using the property '" & propertyName & "' in filter expressions is not supported.")
        End Select
        ' Returns a column name suitable as a filter key, for example "Instore Quantity" for
        ' InstoreQuantity and "ProductId" for ProductId.
        Return fieldName
    End Function

    ''' <summary>
    ''' Standard ToString method override.
    ''' </summary>
    ''' <returns>String</returns>
    Public Overrides Function ToString() As String
        ' Returns the runtime type name, so an instance prints as
        ' vw_ProductionPlanAllocatedAndRequested (or a derived class's name) and never shows any
        ' row data.
        Return Me.GetType.Name
    End Function

    ''' <summary>
    ''' Returns the table name.
    ''' </summary>
    Public ReadOnly Property TableName() As String
        Get
            ' Instance access to the shared TABLE_NAME constant, so code holding an object can
            ' read the view name without naming the type.
            Return TABLE_NAME
        End Get
    End Property

    #Region "Filter Arguments"

    ''' <summary>
    ''' FilterArguments class derives from Torvovia.Core.BaseFilterArguments. Filter arguments are provided for the
    ''' table vw_ProductionPlanAllocatedAndRequested.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        #Region "ProductionPlanRequestLineId property filter"

        ''' <summary>
        ''' Each filter property pairs a getter and a setter on the same TABLE_NAME and column key
        ''' in BaseFilterArguments. The setter also passes the column's DbType and arithOperator,
        ''' which defaults to "=". The getter never passes arithOperator on, so the operator chosen
        ''' when setting has no effect on which entry is read. Of all the filters, only this one
        ''' carries the DisplayName and RadPropertyKey attributes.
        ''' </summary>
        <System.ComponentModel.DisplayName("False")> _
        <RadPropertyKey("vw_ProductionPlanAllocatedAndRequested", "ProductionPlanRequestLineId")> _
        Public Property ProductionPlanRequestLineId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Reads by the same table and column pair that the setter writes; if either string
                ' is changed, it must change in both places, or the getter and setter will address
                ' different entries.
                Return Me.GetFilterValue(TABLE_NAME, "ProductionPlanRequestLineId", 0)
            End Get
            Set(ByVal value As Integer)
                ' The value goes in as DbType.Int32 with the caller's operator, for example
                ' ProductionPlanRequestLineId(">") = 100 passes ">" and 100.
                Me.SetFilter(TABLE_NAME, "ProductionPlanRequestLineId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' ProductionPlanRequestLineIds property filter.
        ''' </summary>
        Public WriteOnly Property ProductionPlanRequestLineIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' List form of the same column. It passes the values with DbType.Int32 plus the
                ' plural property name twice, so one call can carry several Ids. Being WriteOnly,
                ' a list once set cannot be read back through this class.
                Me.SetFilter(TABLE_NAME, "ProductionPlanRequestLineId", DbType.Int32, value, arithOperator, "ProductionPlanRequestLineIds", "ProductionPlanRequestLineIds")
            End Set
        End Property

        #End Region
        #Region "ProductionPlanId property filter"

        ''' <summary>
        ''' Same Integer pattern keyed on the ProductionPlanId column; unlike
        ''' ProductionPlanRequestLineId it has no attributes.
        ''' </summary>
        Public Property ProductionPlanId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(TABLE_NAME, "ProductionPlanId", 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(TABLE_NAME, "ProductionPlanId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' ProductionPlanIds property filter.
        ''' </summary>
        Public WriteOnly Property ProductionPlanIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' Plural list form for ProductionPlanId, following the same argument layout as
                ' ProductionPlanRequestLineIds.
                Me.SetFilter(TABLE_NAME, "ProductionPlanId", DbType.Int32, value, arithOperator, "ProductionPlanIds", "ProductionPlanIds")
            End Set
        End Property

        #End Region
        #Region "SupplierId property filter"

        ''' <summary>
        ''' Supplier Id filter; the single-value and list forms both use the SupplierId column key.
        ''' </summary>
        Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(TABLE_NAME, "SupplierId", 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' SupplierIds property filter.
        ''' </summary>
        Public WriteOnly Property SupplierIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Me.SetFilter(TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
            End Set
        End Property

        #End Region
        #Region "SupplierDescription property filter"

        ''' <summary>
        ''' Text columns are set as DbType.String, and the getter passes "" where the Id getters
        ''' pass 0. None of the description or code filters in this class has a list form.
        ''' </summary>
        Public Property SupplierDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(TABLE_NAME, "SupplierDescription", "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(TABLE_NAME, "SupplierDescription", DbType.String, value, arithOperator)
            End Set
        End Property

        #End Region
        #Region "SupplierModuleId property filter"

        ''' <summary>
        ''' SupplierModuleId follows the Integer pattern, with a list form below.
        ''' </summary>
        Public Property SupplierModuleId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(TABLE_NAME, "SupplierModuleId", 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(TABLE_NAME, "SupplierModuleId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' SupplierModuleIds property filter.
        ''' </summary>
        Public WriteOnly Property SupplierModuleIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Me.SetFilter(TABLE_NAME, "SupplierModuleId", DbType.Int32, value, arithOperator, "SupplierModuleIds", "SupplierModuleIds")
            End Set
        End Property

        #End Region
        #Region "SupplierModuleDescription property filter"

        Public Property SupplierModuleDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(TABLE_NAME, "SupplierModuleDescription", "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(TABLE_NAME, "SupplierModuleDescription", DbType.String, value, arithOperator)
            End Set
        End Property

        #End Region
        #Region "PlantingId property filter"

        ''' <summary>
        ''' PlantingId filter, paired with the PlantingIds list form that writes to the same column
        ''' key.
        ''' </summary>
        Public Property PlantingId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(TABLE_NAME, "PlantingId", 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(TABLE_NAME, "PlantingId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' PlantingIds property filter.
        ''' </summary>
        Public WriteOnly Property PlantingIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Me.SetFilter(TABLE_NAME, "PlantingId", DbType.Int32, value, arithOperator, "PlantingIds", "PlantingIds")
            End Set
        End Property

        #End Region
        #Region "PlantingCode property filter"

        ''' <summary>
        ''' PlantingCode is a single String filter, like the description columns, with no list form.
        ''' </summary>
        Public Property PlantingCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(TABLE_NAME, "PlantingCode", "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(TABLE_NAME, "PlantingCode", DbType.String, value, arithOperator)
            End Set
        End Property

        #End Region
        #Region "BatchId property filter"

        ''' <summary>
        ''' BatchId filter; BatchCode below is its String counterpart.
        ''' </summary>
        Public Property BatchId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(TABLE_NAME, "BatchId", 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(TABLE_NAME, "BatchId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' BatchIds property filter.
        ''' </summary>
        Public WriteOnly Property BatchIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Me.SetFilter(TABLE_NAME, "BatchId", DbType.Int32, value, arithOperator, "BatchIds", "BatchIds")
            End Set
        End Property

        #End Region
        #Region "BatchCode property filter"

        Public Property BatchCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(TABLE_NAME, "BatchCode", "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(TABLE_NAME, "BatchCode", DbType.String, value, arithOperator)
            End Set
        End Property

        #End Region
        #Region "ProductId property filter"

        ''' <summary>
        ''' ProductId filter, paired with the ProductIds list form that writes to the same column
        ''' key.
        ''' </summary>
        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(TABLE_NAME, "ProductId", 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' ProductIds property filter.
        ''' </summary>
        Public WriteOnly Property ProductIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Me.SetFilter(TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
            End Set
        End Property

        #End Region
        #Region "ProductDescription property filter"

        Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(TABLE_NAME, "ProductDescription", "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(TABLE_NAME, "ProductDescription", DbType.String, value, arithOperator)
            End Set
        End Property

        #End Region
        #Region "ProduceId property filter"

        ''' <summary>
        ''' ProduceId filter, a column distinct from ProductId above; the two names differ by one
        ''' letter.
        ''' </summary>
        Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(TABLE_NAME, "ProduceId", 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(TABLE_NAME, "ProduceId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' ProduceIds property filter.
        ''' </summary>
        Public WriteOnly Property ProduceIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Me.SetFilter(TABLE_NAME, "ProduceId", DbType.Int32, value, arithOperator, "ProduceIds", "ProduceIds")
            End Set
        End Property

        #End Region
        #Region "ProduceDescription property filter"

        Public Property ProduceDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(TABLE_NAME, "ProduceDescription", "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(TABLE_NAME, "ProduceDescription", DbType.String, value, arithOperator)
            End Set
        End Property

        #End Region
        #Region "VarietyId property filter"

        ''' <summary>
        ''' VarietyId filter following the Integer pattern.
        ''' </summary>
        Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(TABLE_NAME, "VarietyId", 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(TABLE_NAME, "VarietyId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' VarietyIds property filter.
        ''' </summary>
        Public WriteOnly Property VarietyIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Me.SetFilter(TABLE_NAME, "VarietyId", DbType.Int32, value, arithOperator, "VarietyIds", "VarietyIds")
            End Set
        End Property

        #End Region
        #Region "VarietyDescription property filter"

        Public Property VarietyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(TABLE_NAME, "VarietyDescription", "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(TABLE_NAME, "VarietyDescription", DbType.String, value, arithOperator)
            End Set
        End Property

        #End Region
        #Region "GradeId property filter"

        ''' <summary>
        ''' GradeId filter following the Integer pattern.
        ''' </summary>
        Public Property GradeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(TABLE_NAME, "GradeId", 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(TABLE_NAME, "GradeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' GradeIds property filter.
        ''' </summary>
        Public WriteOnly Property GradeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Me.SetFilter(TABLE_NAME, "GradeId", DbType.Int32, value, arithOperator, "GradeIds", "GradeIds")
            End Set
        End Property

        #End Region
        #Region "GradeDescription property filter"

        Public Property GradeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(TABLE_NAME, "GradeDescription", "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(TABLE_NAME, "GradeDescription", DbType.String, value, arithOperator)
            End Set
        End Property

        #End Region
        #Region "ProductSizeId property filter"

        ''' <summary>
        ''' ProductSizeId filter following the Integer pattern.
        ''' </summary>
        Public Property ProductSizeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(TABLE_NAME, "ProductSizeId", 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(TABLE_NAME, "ProductSizeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' ProductSizeIds property filter.
        ''' </summary>
        Public WriteOnly Property ProductSizeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Me.SetFilter(TABLE_NAME, "ProductSizeId", DbType.Int32, value, arithOperator, "ProductSizeIds", "ProductSizeIds")
            End Set
        End Property

        #End Region
        #Region "ProductSizeDescription property filter"

        Public Property ProductSizeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(TABLE_NAME, "ProductSizeDescription", "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(TABLE_NAME, "ProductSizeDescription", DbType.String, value, arithOperator)
            End Set
        End Property

        #End Region
        #Region "HandlingUnitId property filter"

        ''' <summary>
        ''' HandlingUnitId filter, the last Id column before the date filters.
        ''' </summary>
        Public Property HandlingUnitId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(TABLE_NAME, "HandlingUnitId", 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(TABLE_NAME, "HandlingUnitId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' HandlingUnitIds property filter.
        ''' </summary>
        Public WriteOnly Property HandlingUnitIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Me.SetFilter(TABLE_NAME, "HandlingUnitId", DbType.Int32, value, arithOperator, "HandlingUnitIds", "HandlingUnitIds")
            End Set
        End Property

        #End Region
        #Region "HandlingUnitDescription property filter"

        Public Property HandlingUnitDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(TABLE_NAME, "HandlingUnitDescription", "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(TABLE_NAME, "HandlingUnitDescription", DbType.String, value, arithOperator)
            End Set
        End Property

        #End Region
        #Region "HarvestDate property filter"

        ''' <summary>
        ''' Date filters are set as DbType.DateTime. Nothing, passed to the generic getter here,
        ''' converts in Visual Basic to Date's default value, midnight on the first day of year 1.
        ''' </summary>
        Public Property HarvestDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, "HarvestDate", Nothing)
            End Get
            Set(ByVal value As Date)
                ' Sets one date with one operator. A bounded period needs either two calls with
                ' different operators or HarvestDateRangeSet below.
                Me.SetFilter(TABLE_NAME, "HarvestDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Set range on HarvestDate.
        ''' </summary>
        Public Sub HarvestDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' Sets both bounds on the HarvestDate column in one call through SetDateRange. How the
            ' bounds are compared, and what happens if fromDate is later than toDate, is decided
            ' by BaseFilterArguments.
            Me.SetDateRange(TABLE_NAME, "HarvestDate", fromDate, toDate)
        End Sub


        #End Region
        #Region "PackDate property filter"

        Public Property PackDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, "PackDate", Nothing)
            End Get
            Set(ByVal value As Date)
                ' Same DbType.DateTime pattern as HarvestDate, keyed on the PackDate column.
                Me.SetFilter(TABLE_NAME, "PackDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Set range on PackDate.
        ''' </summary>
        Public Sub PackDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' PackDate counterpart of HarvestDateRangeSet, with the same parameter order: the
            ' lower bound first.
            Me.SetDateRange(TABLE_NAME, "PackDate", fromDate, toDate)
        End Sub


        #End Region
        #Region "InstoreQuantity property filter"

        ''' <summary>
        ''' Keyed on the spaced column name "Instore Quantity". Writing "InstoreQuantity" here would
        ''' create a different filter entry from the column that GetPropertysFieldName reports.
        ''' </summary>
        Public Property InstoreQuantity(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(TABLE_NAME, "Instore Quantity", 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(TABLE_NAME, "Instore Quantity", DbType.Int32, value, arithOperator)
            End Set
        End Property

        #End Region
        #Region "RequestedQuantity property filter"

        ''' <summary>
        ''' RequestedQuantity has no space in its column name, unlike the InstoreQuantity and
        ''' AllocatedQuantity filters on either side of it.
        ''' </summary>
        Public Property RequestedQuantity(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(TABLE_NAME, "RequestedQuantity", 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(TABLE_NAME, "RequestedQuantity", DbType.Int32, value, arithOperator)
            End Set
        End Property

        #End Region
        #Region "AllocatedQuantity property filter"

        ''' <summary>
        ''' Uses "Allocated Quantity", with a space, for both reading and writing. None of the
        ''' quantity filters has a list form.
        ''' </summary>
        Public Property AllocatedQuantity(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(TABLE_NAME, "Allocated Quantity", 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(TABLE_NAME, "Allocated Quantity", DbType.Int32, value, arithOperator)
            End Set
        End Property

        #End Region
        #Region "BrandId property filter"

        ''' <summary>
        ''' Keyed on "BrandID" with a capital D, matching the view column rather than the property
        ''' name.
        ''' </summary>
        Public Property BrandId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(TABLE_NAME, "BrandID", 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(TABLE_NAME, "BrandID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' BrandIds property filter.
        ''' </summary>
        Public WriteOnly Property BrandIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' List form for brands. The column key keeps the capital D, while the plural name
                ' passed after it is spelled BrandIds.
                Me.SetFilter(TABLE_NAME, "BrandID", DbType.Int32, value, arithOperator, "BrandIds", "BrandIds")
            End Set
        End Property

        #End Region
        #Region "BrandDescription property filter"

        Public Property BrandDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(TABLE_NAME, "BrandDescription", "")
            End Get
            Set(ByVal value As String)
                ' Last filter in the class; BrandDescription is set as DbType.String like the
                ' other description columns.
                Me.SetFilter(TABLE_NAME, "BrandDescription", DbType.String, value, arithOperator)
            End Set
        End Property

        #End Region
    End Class

    #End Region

    #Region "FieldNames class"

    ''' <summary>
    ''' Class of field name constants for table vw_ProductionPlanAllocatedAndRequested.
    ''' </summary>
    Public Class FieldNames
        ''' <summary>
        ''' Each constant holds the view's exact column name. Spaced names appear here without
        ''' brackets, so SQL built from these constants must bracket "Instore Quantity" and
        ''' "Allocated Quantity", as OpenRecordSelect does.
        ''' </summary>
        Public Const ProductionPlanRequestLineId As String = "ProductionPlanRequestLineId"
        Public Const ProductionPlanId As String = "ProductionPlanId"
        Public Const SupplierId As String = "SupplierId"
        Public Const SupplierDescription As String = "SupplierDescription"
        Public Const SupplierModuleId As String = "SupplierModuleId"
        Public Const SupplierModuleDescription As String = "SupplierModuleDescription"
        Public Const PlantingId As String = "PlantingId"
        Public Const PlantingCode As String = "PlantingCode"
        Public Const BatchId As String = "BatchId"
        Public Const BatchCode As String = "BatchCode"
        Public Const ProductId As String = "ProductId"
        Public Const ProductDescription As String = "ProductDescription"
        Public Const ProduceId As String = "ProduceId"
        Public Const ProduceDescription As String = "ProduceDescription"
        Public Const VarietyId As String = "VarietyId"
        Public Const VarietyDescription As String = "VarietyDescription"
        Public Const GradeId As String = "GradeId"
        Public Const GradeDescription As String = "GradeDescription"
        Public Const ProductSizeId As String = "ProductSizeId"
        Public Const ProductSizeDescription As String = "ProductSizeDescription"
        Public Const HandlingUnitId As String = "HandlingUnitId"
        Public Const HandlingUnitDescription As String = "HandlingUnitDescription"
        Public Const HarvestDate As String = "HarvestDate"
        Public Const PackDate As String = "PackDate"
        ''' <summary>
        ''' This value contains a space and differs from the constant's own name; AllocatedQuantity
        ''' and BrandId below also differ from their names.
        ''' </summary>
        Public Const InstoreQuantity As String = "Instore Quantity"
        Public Const RequestedQuantity As String = "RequestedQuantity"
        Public Const AllocatedQuantity As String = "Allocated Quantity"
        Public Const BrandId As String = "BrandID"
        Public Const BrandDescription As String = "BrandDescription"
        ''' <summary>
        ''' Ready-made SELECT over all 29 columns in the same order as ToArray and
        ''' ListAsDataTableColumnIndex, with the two spaced names in square brackets. It has no
        ''' WHERE clause, so on its own it returns every row of the view.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  ProductionPlanRequestLineId, ProductionPlanId, SupplierId, SupplierDescription, SupplierModuleId, SupplierModuleDescription, PlantingId, PlantingCode, BatchId, BatchCode, ProductId, ProductDescription, ProduceId, ProduceDescription, VarietyId, VarietyDescription, GradeId, GradeDescription, ProductSizeId, ProductSizeDescription, HandlingUnitId, HandlingUnitDescription, HarvestDate, PackDate, [Instore Quantity], RequestedQuantity, [Allocated Quantity], BrandID, BrandDescription FROM dbo.vw_ProductionPlanAllocatedAndRequested"

        ''' <summary>
        ''' Returns the 29 column names in declaration order, so ToArray()(i) names the column at
        ''' ListAsDataTableColumnIndex position i; for example, index 24 gives "Instore Quantity". A
        ''' new array is built on each call, so changing one result does not affect later calls.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {ProductionPlanRequestLineId, ProductionPlanId, SupplierId, SupplierDescription, SupplierModuleId, SupplierModuleDescription, PlantingId, PlantingCode, BatchId, BatchCode, ProductId, ProductDescription, ProduceId, ProduceDescription, VarietyId, VarietyDescription, GradeId, GradeDescription, ProductSizeId, ProductSizeDescription, HandlingUnitId, HandlingUnitDescription, HarvestDate, PackDate, InstoreQuantity, RequestedQuantity, AllocatedQuantity, BrandId, BrandDescription}
        End Function
    End Class

    #End Region

    ' Property Enums.

    #Region "ListAsDataTable ColumnIndex enum"

    ''' <summary>
    ''' Enums listing column indexes used with the data table returned from the method ListAsDataTable.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        ''' <summary>
        ''' Positions follow the SELECT list in ListAsDataTable, starting at 0:
        ''' ProductionPlanRequestLineId is column 0 and BrandDescription is column 28. Inserting or
        ''' reordering a column in that SQL therefore requires the same change here and in
        ''' FieldNames.ToArray.
        ''' </summary>
        ProductionPlanRequestLineId
        ProductionPlanId
        SupplierId
        SupplierDescription
        SupplierModuleId
        SupplierModuleDescription
        PlantingId
        PlantingCode
        BatchId
        BatchCode
        ProductId
        ProductDescription
        ProduceId
        ProduceDescription
        VarietyId
        VarietyDescription
        GradeId
        GradeDescription
        ProductSizeId
        ProductSizeDescription
        HandlingUnitId
        HandlingUnitDescription
        ''' <summary>
        ''' HarvestDate is position 22 and PackDate 23. InstoreQuantity (24) and AllocatedQuantity
        ''' (26) read the columns whose names contain spaces.
        ''' </summary>
        HarvestDate
        PackDate
        InstoreQuantity
        RequestedQuantity
        AllocatedQuantity
        BrandId
        BrandDescription
    End Enum

    #End Region
    ' Methods.

    #Region "ListAsDataTable()"

    ''' <summary>
    ''' Returns a list of table row values as a DataTable. Use column indexes from the ListAsDataTableColumnIndex enum to read the data table.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        ' Holds the WHERE text built from filterArgs before the command is created.
        Dim fil As String
        ' colNames and filter start empty and are passed to CreateCommand with sql and fil.
        Dim colNames As String = String.Empty
        Dim filter As String = String.Empty
        ' Declared outside the Using block, so the filled table can still be returned after the
        ' command is disposed.
        Dim dt As DataTable
        ' Fully qualified select list in the order numbered by ListAsDataTableColumnIndex, with
        ' the two spaced columns bracketed. No WHERE clause is written here, because the filter
        ' text goes to CreateCommand separately.
        Dim sql As String = "SELECT  dbo.vw_ProductionPlanAllocatedAndRequested.ProductionPlanRequestLineId, dbo.vw_ProductionPlanAllocatedAndRequested.ProductionPlanId, dbo.vw_ProductionPlanAllocatedAndRequested.SupplierId, dbo.vw_ProductionPlanAllocatedAndRequested.SupplierDescription, dbo.vw_ProductionPlanAllocatedAndRequested.SupplierModuleId, dbo.vw_ProductionPlanAllocatedAndRequested.SupplierModuleDescription, dbo.vw_ProductionPlanAllocatedAndRequested.PlantingId, dbo.vw_ProductionPlanAllocatedAndRequested.PlantingCode, dbo.vw_ProductionPlanAllocatedAndRequested.BatchId, dbo.vw_ProductionPlanAllocatedAndRequested.BatchCode, dbo.vw_ProductionPlanAllocatedAndRequested.ProductId, dbo.vw_ProductionPlanAllocatedAndRequested.ProductDescription, dbo.vw_ProductionPlanAllocatedAndRequested.ProduceId, dbo.vw_ProductionPlanAllocatedAndRequested.ProduceDescription, dbo.vw_ProductionPlanAllocatedAndRequested.VarietyId, dbo.vw_ProductionPlanAllocatedAndRequested.VarietyDescription, dbo.vw_ProductionPlanAllocatedAndRequested.GradeId, dbo.vw_ProductionPlanAllocatedAndRequested.GradeDescription, dbo.vw_ProductionPlanAllocatedAndRequested.ProductSizeId, dbo.vw_ProductionPlanAllocatedAndRequested.ProductSizeDescription, dbo.vw_ProductionPlanAllocatedAndRequested.HandlingUnitId, dbo.vw_ProductionPlanAllocatedAndRequested.HandlingUnitDescription, dbo.vw_ProductionPlanAllocatedAndRequested.HarvestDate, dbo.vw_ProductionPlanAllocatedAndRequested.PackDate, dbo.vw_ProductionPlanAllocatedAndRequested.[Instore Quantity], dbo.vw_ProductionPlanAllocatedAndRequested.RequestedQuantity, dbo.vw_ProductionPlanAllocatedAndRequested.[Allocated Quantity], dbo.vw_ProductionPlanAllocatedAndRequested.BrandID, dbo.vw_ProductionPlanAllocatedAndRequested.BrandDescription FROM dbo.vw_ProductionPlanAllocatedAndRequested"
        ' Builds the filter text from the conditions recorded on filterArgs. This call sits
        ' outside the Try, so an exception raised here reaches the caller with its original type.
        fil = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Try
            ' Built from the stored system arguments and transaction, filterArgs, the base SQL and
            ' the WHERE text. The command is disposed when the block ends, after ExecuteDataTable
            ' has filled dt.
            Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sql, fil, colNames, filter)
                dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
            Return dt
        Catch ex As Exception
            ' Any failure in creating or executing the command reaches the caller as a new
            ' System.Exception with the same message. The original exception type is not kept, and
            ' no InnerException is set, so callers can only catch it as Exception.
            Throw New Exception(ex.Message)
        End Try
    End Function

    #End Region

    #Region "Constructors"

    ''' <summary>
    ''' The only constructor. It stores sysArgs and transaction in private fields that nothing else
    ''' assigns, so every ListAsDataTable call on this object uses the same system arguments and
    ''' transaction.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New()
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

    #End Region

End Class

#End Region
