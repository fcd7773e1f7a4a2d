' Reads rows from the database view dbo.vw_GrowerPackingSummary into a DataTable, narrowed by a
' nested FilterArguments object. A caller builds the class with system arguments and a
' transaction, sets properties on a FilterArguments instance, and passes it to ListAsDataTable.
' ListAsDataTable joins a fixed nine-column SELECT with a WHERE text built from those filters and
' runs it through the Torvovia.Core.Data helpers. FieldNames and ListAsDataTableColumnIndex give
' the same nine columns by name and by position in the same order as the SELECT, and
' GetPropertysFieldName limits which members may appear in filter expressions.
#Region " Option Statements "

Option Strict On
Option Explicit On
Option Infer Off

#End Region

#Region " Imports "

Imports DorleZa.Interfaces
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.ComponentModel

#End Region

#Region " Enumerations "

<Global.System.Runtime.Serialization.DataContract()>
Public Class vw_GrowerPackingSummary

#Region " Declarations "

    ''' <summary>
    ''' Set only by the constructor and handed to every Torvovia.Core.Data call in ListAsDataTable,
    ''' together with mdbTransaction, so all queries from one instance share these settings and this
    ''' transaction.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    Private mdbTransaction As System.Data.Common.DbTransaction

    ''' <summary>
    ''' Used as the table key in every FilterArguments getter and setter, so each filter is recorded
    ''' against this view's name.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_GrowerPackingSummary"

#End Region

#Region " Properties of object "

#Region " GetPropertysFieldName "

    ''' <summary>
    ''' Works as a whitelist that maps member names to identical column names: "Weight" returns
    ''' "Weight", but any other name, such as "TableName", throws NotSupportedException instead of
    ''' reaching a query.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String

        Select Case m.Name
            Case "ProduceId"
                Return "ProduceId"
            Case "Units"
                Return "Units"
            Case "GradeCode"
                Return "GradeCode"
            Case "HandlingUnitCode"
                Return "HandlingUnitCode"
            Case "PaymentRunId"
                Return "PaymentRunId"
            Case "SupplierId"
                Return "SupplierId"
            Case "SupplierDescription"
                Return "SupplierDescription"
            Case "ProductSizeCode"
                Return "ProductSizeCode"
            Case "Weight"
                Return "Weight"
            Case Else
                Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

    End Function

#End Region

    ''' <summary>
    ''' Returns the runtime type name, "vw_GrowerPackingSummary" for this class, not any row data.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function

    Public ReadOnly Property TableName() As String
        Get
            Return vw_GrowerPackingSummary.TABLE_NAME
        End Get
    End Property

#Region " ListAsDataTable "

    ''' <summary>
    ''' Returns a DataTable containing records from the database.
    ''' If a filter is supplied only records that meet the filter criteria are selected and if an Orderby string is supplied the resulting select is ordered by those field or fields.
    ''' </summary>
    ''' <param name="filterArgs">The filter arguments.</param>
    ''' <returns>DataTable containing the selected records.</returns>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable

        'Build Order By String
        Dim orderBy As String = String.Empty
        ' orderBy and top stay empty and are still passed to CreateCommand, so this method adds no
        ' ordering or row limit of its own.
        Dim top As String = String.Empty

        ' The column order here matches ListAsDataTableColumnIndex and FieldNames.ToArray; callers
        ' that read columns by ordinal depend on it staying the same.
        Dim sql As String = "SELECT  " _
                            & "dbo.vw_GrowerPackingSummary.ProduceId, dbo.vw_GrowerPackingSummary.Units, dbo.vw_GrowerPackingSummary.GradeCode, dbo.vw_GrowerPackingSummary.HandlingUnitCode, dbo.vw_GrowerPackingSummary.PaymentRunId, dbo.vw_GrowerPackingSummary.SupplierId, dbo.vw_GrowerPackingSummary.SupplierDescription, dbo.vw_GrowerPackingSummary.ProductSizeCode, dbo.vw_GrowerPackingSummary.Weight " _
                            & "FROM dbo.vw_GrowerPackingSummary"


        ' The WHERE text is built from filterArgs before the command exists, and CreateCommand
        ' receives both this text and filterArgs itself.
        Dim zSql As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)


        Try

            ' The Using block disposes the command once ExecuteDataTable has returned the filled
            ' table.
            Using cn As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sql, zSql, orderBy, top)
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cn)
            End Using

        Catch ex As Exception
            ' Callers receive a plain Exception that carries only the original message; the
            ' original exception type, stack trace and inner exception are not attached.
            Throw New Exception(ex.Message)
        End Try

    End Function

#End Region

#End Region

#Region " FilterArguments "

    ''' <summary>
    ''' Each property setter records one condition on a column of this view, using the optional
    ''' arithOperator argument, "=" by default; for example, setting SupplierId("&gt;") = 5 passes
    ''' the value 5 with operator "&gt;" to SetFilter for SupplierId. Getters ignore arithOperator
    ''' and return the stored value, or the default passed to GetFilterValue when none is set.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments


#Region " Properties "

        <DisplayName("False")>
        <RadPropertyKey("vw_GrowerPackingSummary", "ProduceId")>
        Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no ProduceId filter has been set, so 0 cannot be told apart from
                ' an unset filter.
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "ProduceId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "ProduceId", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Targets the same ProduceId column as the single-value property, but passes a list plus
        ''' the name "ProduceIds" twice to SetFilter; it is write-only, so the list cannot be read
        ''' back here.
        ''' </summary>
        Public WriteOnly Property ProduceIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "ProduceId", System.Data.DbType.Int32, value, arithOperator, "ProduceIds", "ProduceIds")
            End Set
        End Property

        Public Property Units(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "Units", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "Units", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property GradeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "GradeCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "GradeCode", System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property HandlingUnitCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "HandlingUnitCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "HandlingUnitCode", System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property PaymentRunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "PaymentRunId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "PaymentRunId", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PaymentRunIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' This is the list form for PaymentRunId and follows the same pattern as
                ' ProduceIds, with the name "PaymentRunIds".
                SetFilter(TABLE_NAME, "PaymentRunId", System.Data.DbType.Int32, value, arithOperator, "PaymentRunIds", "PaymentRunIds")
            End Set
        End Property

        Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "SupplierId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "SupplierId", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property SupplierIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' This is the list form for SupplierId and follows the same pattern as ProduceIds,
                ' with the name "SupplierIds".
                SetFilter(TABLE_NAME, "SupplierId", System.Data.DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
            End Set
        End Property

        Public Property SupplierDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "SupplierDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "SupplierDescription", System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property ProductSizeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "ProductSizeCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ProductSizeCode", System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property Weight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(TABLE_NAME, "Weight", 0D)
            End Get
            Set(value As Decimal)
                ' Weight is the only filter sent as DbType.Decimal, and its getter's default is
                ' 0D.
                SetFilter(TABLE_NAME, "Weight", System.Data.DbType.Decimal, value, arithOperator)
            End Set
        End Property
#End Region

    End Class

#End Region

#Region " FieldNames "

    ''' <summary>
    ''' These constants hold the column names as plain strings, so code can name columns without
    ''' literals; they match the names accepted by GetPropertysFieldName.
    ''' </summary>
    Public Class FieldNames

        Public Const ProduceId As String = "ProduceId"
        Public Const Units As String = "Units"
        Public Const GradeCode As String = "GradeCode"
        Public Const HandlingUnitCode As String = "HandlingUnitCode"
        Public Const PaymentRunId As String = "PaymentRunId"
        Public Const SupplierId As String = "SupplierId"
        Public Const SupplierDescription As String = "SupplierDescription"
        Public Const ProductSizeCode As String = "ProductSizeCode"
        Public Const Weight As String = "Weight"
        ''' <summary>
        ''' Selects the same nine columns, in the same order and without table qualifiers, with no
        ''' WHERE clause.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  ProduceId, Units, GradeCode, HandlingUnitCode, PaymentRunId, SupplierId, SupplierDescription, ProductSizeCode, Weight FROM dbo.vw_GrowerPackingSummary"

        Public Shared Function ToArray() As String()
            ' Returns a new array on each call, in SELECT order, so index n here names the column
            ' at ListAsDataTableColumnIndex value n.
            Return New String() {ProduceId, Units, GradeCode, HandlingUnitCode, PaymentRunId, SupplierId, SupplierDescription, ProductSizeCode, Weight}
        End Function

    End Class

#End Region

#Region " ListAsDataTableColumnIndex "

    ''' <summary>
    ''' These are zero-based ordinals of the columns in the DataTable returned by ListAsDataTable;
    ''' for example, Weight = 8 is the ninth column. They must change together with the SELECT list.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        ProduceId = 0
        Units = 1
        GradeCode = 2
        HandlingUnitCode = 3
        PaymentRunId = 4
        SupplierId = 5
        SupplierDescription = 6
        ProductSizeCode = 7
        Weight = 8
    End Enum

#End Region

#Region " New "

    ''' <summary>
    ''' Stores both arguments without checking them; ListAsDataTable uses them on every call for the
    ''' whole life of the instance.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)

        mSysArgs = sysArgs
        mdbTransaction = transaction

    End Sub

#End Region

End Class

#End Region
