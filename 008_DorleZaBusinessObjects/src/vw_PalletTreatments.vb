' Reads rows from the database view dbo.vw_PalletTreatments into a DataTable, narrowed by criteria
' gathered in the nested FilterArguments class. A caller builds this object with a
' system-arguments object and a transaction, fills a FilterArguments instance through its typed
' properties and range setters, and calls ListAsDataTable. ListAsDataTable turns those arguments
' into a WHERE clause and runs a fixed 25-column SELECT through the command helpers. FieldNames,
' ToArray, ListAsDataTableColumnIndex and GetPropertysFieldName all describe the same 25 columns
' in the same order, so they must change together. The two fields set by the constructor are the
' only instance state, and ListAsDataTable passes both to the helpers on each call.
Option Explicit On
Option Strict On


Imports System.Data.Common
Imports System.Xml.Serialization

Imports Torvovia.Core
Imports Torvovia.Interfaces


''' <summary>
''' An instance holds no row values, only the context that ListAsDataTable needs to run its query.
''' </summary>
<System.Runtime.Serialization.DataContract()>
Public Class vw_PalletTreatments

    ''' <summary>
    ''' Set only by the constructor and never changed afterwards. ListAsDataTable passes it
    ''' unchanged to both CreateCommand and ExecuteDataTable.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' The query runs under this transaction. Nothing in this class opens, commits or disposes it,
    ''' so its lifetime belongs to whoever constructed the object.
    ''' </summary>
    Private mdbTransaction As DbTransaction

    ''' <summary>
    ''' Used in two roles: with a dbo. prefix as the SQL object name, and bare as the table key in
    ''' every FilterArguments call. Renaming it changes both the query text and the keys the filters
    ''' are stored under.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_PalletTreatments"

    '- FieldNames ....................................................................................
    Public Class FieldNames
        ''' <summary>
        ''' Each constant is the column name exactly as the SQL text uses it. Build SQL and read
        ''' DataTable columns from these constants rather than from property names, because the two
        ''' do not always match in case.
        ''' </summary>
        Public Const PalletId As String = "PalletId"
        Public Const PalletNumber As String = "PalletNumber"
        Public Const PalletProduct As String = "PalletProduct"
        ''' <summary>
        ''' The spelling differs from the property name here: the PackId property maps to the column
        ''' text "PackID". PackStatusId maps to "PackStatusID" in the same way.
        ''' </summary>
        Public Const PackId As String = "PackID"
        Public Const PackProduct As String = "PackProduct"
        Public Const VarietyCode As String = "VarietyCode"
        Public Const HandlingUnit As String = "HandlingUnit"
        Public Const Grade As String = "Grade"
        Public Const Brand As String = "Brand"
        Public Const ProductSize As String = "ProductSize"
        Public Const PackStatusId As String = "PackStatusID"
        Public Const Supplier As String = "Supplier"
        Public Const Produce As String = "Produce"
        Public Const PackedOnDate As String = "PackedOnDate"
        Public Const HarvestDate As String = "HarvestDate"
        Public Const PalletTreatment As String = "PalletTreatment"
        Public Const TreatmentStartDate As String = "TreatmentStartDate"
        Public Const Reference As String = "Reference"
        Public Const PalletTreatmentTypeId As String = "PalletTreatmentTypeId"
        Public Const SupplierId As String = "SupplierId"
        Public Const ProduceId As String = "ProduceId"
        Public Const VarietyId As String = "VarietyId"
        Public Const HandlingUnitId As String = "HandlingUnitId"
        Public Const GradeId As String = "GradeId"
        Public Const ProductSizeId As String = "ProductSizeId"

        ''' <summary>
        ''' Lists the same 25 columns in the same order as ToArray and ListAsDataTableColumnIndex,
        ''' but without schema-qualified column names and without a WHERE clause.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT " &
                                                  " PalletId, PalletNumber, PalletProduct, " &
                                                  "PackID, PackProduct, VarietyCode, HandlingUnit, " &
                                                  "Grade, Brand, ProductSize, PackStatusID, Supplier, " &
                                                  "Produce, PackedOnDate, HarvestDate, PalletTreatment, " &
                                                  "TreatmentStartDate, Reference, PalletTreatmentTypeId, " &
                                                  "SupplierId, ProduceId, VarietyId, HandlingUnitId, GradeId, " &
                                                  "ProductSizeId " &
                                                  "FROM dbo.vw_PalletTreatments"


        ''' <summary>
        ''' The array literal creates a new array on each call, so a caller may change its copy
        ''' freely. Positions follow the enum; for example,
        ''' ToArray()(ListAsDataTableColumnIndex.Grade) is element 7, "Grade".
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {FieldNames.PalletId, FieldNames.PalletNumber, FieldNames.PalletProduct, FieldNames.PackId, FieldNames.PackProduct, FieldNames.VarietyCode, FieldNames.HandlingUnit, FieldNames.Grade, FieldNames.Brand, FieldNames.ProductSize, FieldNames.PackStatusId, FieldNames.Supplier, FieldNames.Produce, FieldNames.PackedOnDate, FieldNames.HarvestDate, FieldNames.PalletTreatment, FieldNames.TreatmentStartDate, FieldNames.Reference, FieldNames.PalletTreatmentTypeId, FieldNames.SupplierId, FieldNames.ProduceId, FieldNames.VarietyId, FieldNames.HandlingUnitId, FieldNames.GradeId, FieldNames.ProductSizeId}
        End Function
    End Class

    '- GetPropertysFieldName ........................................................................
    Public Shared Function GetPropertysFieldName(m As Reflection.MemberInfo) As String
        ' Matches on the member's Name alone and ignores its declaring type, so any member called
        ' Grade resolves to "Grade". Example: a member named PackStatusId returns "PackStatusID",
        ' the column's own spelling.
        Select Case m.Name
            Case "PalletId" : Return FieldNames.PalletId
            Case "PalletNumber" : Return FieldNames.PalletNumber
            Case "PalletProduct" : Return FieldNames.PalletProduct
            Case "PackId" : Return FieldNames.PackId
            Case "PackProduct" : Return FieldNames.PackProduct
            Case "VarietyCode" : Return FieldNames.VarietyCode
            Case "HandlingUnit" : Return FieldNames.HandlingUnit
            Case "Grade" : Return FieldNames.Grade
            Case "Brand" : Return FieldNames.Brand
            Case "ProductSize" : Return FieldNames.ProductSize
            Case "PackStatusId" : Return FieldNames.PackStatusId
            Case "Supplier" : Return FieldNames.Supplier
            Case "Produce" : Return FieldNames.Produce
            Case "PackedOnDate" : Return FieldNames.PackedOnDate
            Case "HarvestDate" : Return FieldNames.HarvestDate
            Case "PalletTreatment" : Return FieldNames.PalletTreatment
            Case "TreatmentStartDate" : Return FieldNames.TreatmentStartDate
            Case "Reference" : Return FieldNames.Reference
            Case "PalletTreatmentTypeId" : Return FieldNames.PalletTreatmentTypeId
            Case "SupplierId" : Return FieldNames.SupplierId
            Case "ProduceId" : Return FieldNames.ProduceId
            Case "VarietyId" : Return FieldNames.VarietyId
            Case "HandlingUnitId" : Return FieldNames.HandlingUnitId
            Case "GradeId" : Return FieldNames.GradeId
            Case "ProductSizeId" : Return FieldNames.ProductSizeId
            ' Any name outside the 25 listed cases lands here. That includes the plural list
            ' setters such as PalletIds and the date range setters, since their names are not
            ' column names. The exception message quotes the rejected member name.
            Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    '- ToString ..................................................................................
    Public Overrides Function ToString() As String
        ' Me.GetType returns the runtime type, so a derived class would report its own name here
        ' rather than vw_PalletTreatments.
        Return Me.GetType.Name
    End Function

    ''' <summary>
    ''' Each ordinal equals that column's position in the SELECT built by ListAsDataTable. For
    ''' example, row(CInt(ListAsDataTableColumnIndex.Supplier)) reads column 11, Supplier. Inserting
    ''' a column in that SELECT without renumbering here would shift every later index.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        '- List of Entity fields by SortIndex ....................................................
        PalletId = 0
        PalletNumber = 1
        PalletProduct = 2
        PackId = 3
        PackProduct = 4
        VarietyCode = 5
        HandlingUnit = 6
        Grade = 7
        Brand = 8
        ProductSize = 9
        PackStatusId = 10
        Supplier = 11
        Produce = 12
        PackedOnDate = 13
        HarvestDate = 14
        PalletTreatment = 15
        TreatmentStartDate = 16
        Reference = 17
        PalletTreatmentTypeId = 18
        SupplierId = 19
        ProduceId = 20
        VarietyId = 21
        HandlingUnitId = 22
        GradeId = 23
        ''' <summary>
        ''' The highest ordinal is 24, so the enum covers all 25 selected columns. A column appended
        ''' to the SELECT would take ordinal 25.
        ''' </summary>
        ProductSizeId = 24
    End Enum

    Public ReadOnly Property TableName As String
        Get
            ' Instance accessor for the shared constant. It returns the view name without the dbo
            ' schema prefix.
            Return TABLE_NAME
        End Get
    End Property


    '- ListAsDataTable .......................................................................
    ''' <summary>
    ''' Return a filtered list of selected fields from the data as a simple datatable 
    ''' </summary>

    Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        ' Neither this variable nor selectFieldNameList is assigned again in this method; both go
        ' to CreateCommand unchanged.
        Dim sortExpression As String = String.Empty
        Dim selectFieldNameList As String = String.Empty
        Dim whereClause As String
        ' Each column is qualified as dbo.vw_PalletTreatments.<column>, built from TABLE_NAME and
        ' the FieldNames constants. The column order here is what ListAsDataTableColumnIndex
        ' depends on.
        Dim sqlSELECT As String = "SELECT " &
                                " dbo." & TABLE_NAME & "." & FieldNames.PalletId & ", dbo." & TABLE_NAME & "." & FieldNames.PalletNumber & ", dbo." & TABLE_NAME & "." & FieldNames.PalletProduct & ", " &
                                "dbo." & TABLE_NAME & "." & FieldNames.PackId & ", dbo." & TABLE_NAME & "." & FieldNames.PackProduct & ", dbo." & TABLE_NAME & "." & FieldNames.VarietyCode & ", dbo." & TABLE_NAME & "." & FieldNames.HandlingUnit & ", " &
                                "dbo." & TABLE_NAME & "." & FieldNames.Grade & ", dbo." & TABLE_NAME & "." & FieldNames.Brand & ", dbo." & TABLE_NAME & "." & FieldNames.ProductSize & ", dbo." & TABLE_NAME & "." & FieldNames.PackStatusId & ", dbo." & TABLE_NAME & "." & FieldNames.Supplier & ", " &
                                "dbo." & TABLE_NAME & "." & FieldNames.Produce & ", dbo." & TABLE_NAME & "." & FieldNames.PackedOnDate & ", dbo." & TABLE_NAME & "." & FieldNames.HarvestDate & ", dbo." & TABLE_NAME & "." & FieldNames.PalletTreatment & ", " &
                                "dbo." & TABLE_NAME & "." & FieldNames.TreatmentStartDate & ", dbo." & TABLE_NAME & "." & FieldNames.Reference & ", dbo." & TABLE_NAME & "." & FieldNames.PalletTreatmentTypeId & ", " &
                                "dbo." & TABLE_NAME & "." & FieldNames.SupplierId & ", dbo." & TABLE_NAME & "." & FieldNames.ProduceId & ", dbo." & TABLE_NAME & "." & FieldNames.VarietyId & ", dbo." & TABLE_NAME & "." & FieldNames.HandlingUnitId & ", dbo." & TABLE_NAME & "." & FieldNames.GradeId & ", " &
                                "dbo." & TABLE_NAME & "." & FieldNames.ProductSizeId & " " &
                                "FROM dbo." & TABLE_NAME


        ' The WHERE text is derived from filterArgs before the command is created. filterArgs
        ' itself is still passed to CreateCommand alongside this clause.
        whereClause = CreateWhereFromArrayList(filterArgs)

        Try
            ' The Using block disposes the command once ExecuteDataTable returns or throws. The
            ' transaction field is only passed along and is not disposed here.
            Using DBcmd As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, sqlSELECT, whereClause, sortExpression, selectFieldNameList)
                ' The DataTable comes straight from ExecuteDataTable, and its columns follow the
                ' SELECT order above.
                Return ExecuteDataTable(mSysArgs, mdbTransaction, DBcmd)
            End Using
        Catch ex As Exception
            ' Only the message is carried over. The new Exception has no inner exception and its
            ' stack trace starts here, so callers see a plain Exception rather than the provider's
            ' own exception type.
            Throw New Exception(ex.Message)
        End Try

    End Function

    '- FilterArguments Class ....................................................................
    Public Class FilterArguments : Inherits BaseFilterArguments
        '- PalletId Filter argument ........................................................
        <RadPropertyKey(TABLE_NAME, FieldNames.PalletId)>
        <System.ComponentModel.DisplayName("False")>
        Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Every getter in this class follows this pattern. It reads the stored value by
                ' table and column name, with CInt(Nothing), which is 0, as the fallback. The
                ' arithOperator index argument is not used on reads, so PalletId(">") and
                ' PalletId() return the same value.
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PalletId, CInt(Nothing))
            End Get
            Set(value As Integer)
                ' Every scalar setter passes the table, the column, a DbType matching the column's
                ' data and the operator. For example, args.PalletId(">=") = 100 hands SetFilter
                ' the value 100 with operator ">="; omitting the index sends "=".
                SetFilter(TABLE_NAME, FieldNames.PalletId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PalletIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' This property is write-only and has no getter to read the list back. The list
                ' goes to SetFilter under the same PalletId column as the scalar property, with
                ' this property's own name passed twice as extra arguments.
                SetFilter(TABLE_NAME, FieldNames.PalletId, DbType.Int32, value, arithOperator, NameOf(PalletIds), NameOf(PalletIds))
            End Set
        End Property

        Public Property PalletNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                ' String getters pass CStr(Nothing), which is Nothing, as the fallback.
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PalletNumber, CStr(Nothing))
            End Get
            Set(value As String)
                ' Text columns are sent as DbType.String together with the chosen operator, for
                ' example "=" by default.
                SetFilter(TABLE_NAME, FieldNames.PalletNumber, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property PalletProduct(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PalletProduct, CStr(Nothing))
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.PalletProduct, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property PackId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackId, CInt(Nothing))
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PackId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PackIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' Same pattern as PalletIds: the list is keyed by the PackID column, and this
                ' property's name is passed twice.
                SetFilter(TABLE_NAME, FieldNames.PackId, DbType.Int32, value, arithOperator, NameOf(PackIds), NameOf(PackIds))
            End Set
        End Property

        Public Property PackProduct(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackProduct, CStr(Nothing))
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.PackProduct, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property VarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.VarietyCode, CStr(Nothing))
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.VarietyCode, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property HandlingUnit(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.HandlingUnit, CStr(Nothing))
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.HandlingUnit, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property Grade(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Grade, CStr(Nothing))
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.Grade, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property Brand(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Brand, CStr(Nothing))
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.Brand, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property ProductSize(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductSize, CStr(Nothing))
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductSize, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property PackStatusId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackStatusId, CInt(Nothing))
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PackStatusId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PackStatusIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' Shares the PackStatusID column key with the scalar PackStatusId property.
                SetFilter(TABLE_NAME, FieldNames.PackStatusId, DbType.Int32, value, arithOperator, NameOf(PackStatusIds), NameOf(PackStatusIds))
            End Set
        End Property

        Public Property Supplier(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Supplier, CStr(Nothing))
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.Supplier, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property Produce(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Produce, CStr(Nothing))
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.Produce, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property PackedOnDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' CDate(Nothing) is Date.MinValue, so an unset date filter reads back as that
                ' value.
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.PackedOnDate, CDate(Nothing))
            End Get
            Set(value As Date)
                ' Date columns are sent as DbType.DateTime, so the time part of value travels with
                ' it.
                SetFilter(TABLE_NAME, FieldNames.PackedOnDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub PackedOnDateRangeSet(fromDate As Date, toDate As Date)
            ' Passes both bounds to SetDateRange in one call under the PackedOnDate column, in the
            ' order fromDate then toDate. Nothing here checks that fromDate comes before toDate.
            SetDateRange(TABLE_NAME, FieldNames.PackedOnDate, fromDate, toDate)
        End Sub

        Public Property HarvestDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.HarvestDate, CDate(Nothing))
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, FieldNames.HarvestDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub HarvestDateRangeSet(fromDate As Date, toDate As Date)
            ' Same range pattern for HarvestDate, with no ordering check on the two bounds here.
            SetDateRange(TABLE_NAME, FieldNames.HarvestDate, fromDate, toDate)
        End Sub

        Public Property PalletTreatment(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PalletTreatment, CStr(Nothing))
            End Get
            Set(value As String)
                ' PalletTreatment is a text column, so it uses DbType.String, unlike the integer
                ' PalletTreatmentTypeId.
                SetFilter(TABLE_NAME, FieldNames.PalletTreatment, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property TreatmentStartDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.TreatmentStartDate, CDate(Nothing))
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, FieldNames.TreatmentStartDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub TreatmentStartDateRangeSet(fromDate As Date, toDate As Date)
            ' Same range pattern for TreatmentStartDate, with both bounds passed through
            ' unchanged.
            SetDateRange(TABLE_NAME, FieldNames.TreatmentStartDate, fromDate, toDate)
        End Sub

        Public Property Reference(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Reference, CStr(Nothing))
            End Get
            Set(value As String)
                ' Reference is filtered as text using the same getter and setter pattern as the
                ' other string columns.
                SetFilter(TABLE_NAME, FieldNames.Reference, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property PalletTreatmentTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PalletTreatmentTypeId, CInt(Nothing))
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PalletTreatmentTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PalletTreatmentTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' Each column whose name ends in Id has a scalar read/write property plus a
                ' write-only list property, both keyed by the same column.
                SetFilter(TABLE_NAME, FieldNames.PalletTreatmentTypeId, DbType.Int32, value, arithOperator, NameOf(PalletTreatmentTypeIds), NameOf(PalletTreatmentTypeIds))
            End Set
        End Property

        Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.SupplierId, CInt(Nothing))
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.SupplierId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property SupplierIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' The list passed here is stored under SupplierId, the same key that the scalar
                ' SupplierId setter uses.
                SetFilter(TABLE_NAME, FieldNames.SupplierId, DbType.Int32, value, arithOperator, NameOf(SupplierIds), NameOf(SupplierIds))
            End Set
        End Property

        Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProduceId, CInt(Nothing))
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ProduceId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ProduceIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.ProduceId, DbType.Int32, value, arithOperator, NameOf(ProduceIds), NameOf(ProduceIds))
            End Set
        End Property

        Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.VarietyId, CInt(Nothing))
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.VarietyId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property VarietyIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' The list is keyed by VarietyId, which is the integer column, not the text column
                ' VarietyCode.
                SetFilter(TABLE_NAME, FieldNames.VarietyId, DbType.Int32, value, arithOperator, NameOf(VarietyIds), NameOf(VarietyIds))
            End Set
        End Property

        Public Property HandlingUnitId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.HandlingUnitId, CInt(Nothing))
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.HandlingUnitId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property HandlingUnitIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.HandlingUnitId, DbType.Int32, value, arithOperator, NameOf(HandlingUnitIds), NameOf(HandlingUnitIds))
            End Set
        End Property

        Public Property GradeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.GradeId, CInt(Nothing))
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.GradeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property GradeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' The list is keyed by the integer GradeId column, not the text Grade column.
                SetFilter(TABLE_NAME, FieldNames.GradeId, DbType.Int32, value, arithOperator, NameOf(GradeIds), NameOf(GradeIds))
            End Set
        End Property

        Public Property ProductSizeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProductSizeId, CInt(Nothing))
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ProductSizeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ProductSizeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' ProductSizeIds is the last list setter and follows the same pattern, keyed by
                ' the ProductSizeId column.
                SetFilter(TABLE_NAME, FieldNames.ProductSizeId, DbType.Int32, value, arithOperator, NameOf(ProductSizeIds), NameOf(ProductSizeIds))
            End Set
        End Property

        Public Sub New()
            ' FilterArguments declares no fields of its own, so a new instance starts with
            ' whatever state BaseFilterArguments sets up.
            MyBase.New()
        End Sub

    End Class

    '- vw_PalletTreatments ...................................................................
    Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
        ' Stores the arguments without validation. A Nothing given here is passed on as Nothing
        ' when ListAsDataTable calls the command helpers.
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

End Class
