' Reads rows of the SQL view vw_PackrunsBySupplier into a DataTable, following the same steps as
' vw_PackrunScheduleReport: build the object with system arguments and a transaction, fill a
' nested FilterArguments with typed filters, then call ListAsDataTable. ListAsDataTable turns the
' filters into a WHERE string and passes it, the fixed eight-column SELECT and the stored context
' to CreateCommand and ExecuteDataTable. FieldNames supplies the column strings used by the
' filters and by GetPropertysFieldName. ListAsDataTableColumnIndex numbers the result columns in
' the SELECT's order, which FieldNames.ToArray and OpenRecordSelect follow as well.
Option Strict On
Option Explicit On 


Imports System.Runtime.Serialization
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports Torvovia.Core.Data

''' <summary>BusinessObject class that interfaces with the SQL View vw_PackrunsBySupplier </summary>
''' <version>FreshPack Multi Produce Version 2.0</version>
<DataContractAttribute()> _
Public Class vw_PackrunsBySupplier

#Region "Class-Variables"

    ''' <summary>
    ''' Passed unchanged to CreateCommand and ExecuteDataTable; set only by the constructor.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Caller-owned transaction reference; stored and forwarded, never committed, rolled back or
    ''' disposed here.
    ''' </summary>
    Private mdbTransaction As System.Data.Common.DbTransaction

#End Region

#Region "Constants"

    ''' <summary>
    ''' Table key for every FilterArguments call and the value of TableName; the SELECT strings
    ''' repeat the view name literally and need changing separately.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_PackrunsBySupplier"

#End Region


#Region "PropertysFieldName"

    ''' <summary>This function will get the string name of the property (ColumnName)</summary>
    ''' <param name="m">The classes MemberInfo</param>
    ''' <remarks></remarks>
    ''' <version>FreshPack Multi Produce Version 2.0</version>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String

        ' Exact, case-sensitive match on the member name; 'PackrunStatusId' maps to the column
        ' string 'PackrunStatusID', the only entry whose column spelling differs from the member
        ' name.
        Select Case m.Name
            Case "SupplierId"
                Return FieldNames.SupplierId
            Case "PackrunId"
                Return FieldNames.PackrunId
            Case "StartDateTime"
                Return FieldNames.StartDateTime
            Case "PackrunCode"
                Return FieldNames.PackrunCode
            Case "EndDateTime"
                Return FieldNames.EndDateTime
            Case "GraderCode"
                Return FieldNames.GraderCode
            Case "Active"
                Return FieldNames.Active
            Case "PackrunStatusId"
                Return FieldNames.PackrunStatusId
        End Select
        ' Any other member, including TableName or a list property such as SupplierIds, ends here
        ' with NotSupportedException naming it; eight members are accepted.
        Throw New NotSupportedException("Using the property '" + m.Name + "' in filter expressions is not supported.")
    End Function

    ''' <summary>
    ''' Class name
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' <version>FreshPack Multi Produce Version 2.0</version>
    Public Overrides Function ToString() As String
        ' Yields the runtime class name, which matches TABLE_NAME but is not read from it.
        Return Me.GetType().Name
    End Function

    Public ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

#End Region

#Region "Methods"

    ''' <summary>This Function will Get all records from the SQL View and place them into a DataTable with all the fields populated</summary>
    ''' <param name="filterArgs">The BaseFilterArguments object containing the list of Filters and Sortings to be applied in the search. Either specify the field name as it being filtered on, or you can use the FilterArguments.FieldNames class to obtain the correct field name. </param>
    ''' <returns>DataTable with records and fields populated</returns>
    ''' <remarks></remarks>
    ''' <version>FreshPack Multi Produce Version 2.0</version>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        ' The fields and ORDER BY strings stay empty and are passed to CreateCommand as such;
        ' lstrWhere is replaced by the parsed filters before use.
        Dim lstrFields As String = String.Empty
        Dim lstrWhere As String = String.Empty
        Dim lstrOrderBy As String = String.Empty

        '1. parse filterArgs into strings Where.
        lstrWhere = CreateWhereFromArrayList(filterArgs)

        '2. build SQL Statement.
        Dim Select_Statement As String = "SELECT  dbo.vw_PackrunsBySupplier.SupplierId, dbo.vw_PackrunsBySupplier.PackrunId, dbo.vw_PackrunsBySupplier.StartDateTime, dbo.vw_PackrunsBySupplier.PackrunCode, dbo.vw_PackrunsBySupplier.EndDateTime, dbo.vw_PackrunsBySupplier.GraderCode, dbo.vw_PackrunsBySupplier.Active, dbo.vw_PackrunsBySupplier.PackrunStatusID FROM dbo.vw_PackrunsBySupplier"

        ' The SELECT above returns eight columns in the order ListAsDataTableColumnIndex numbers,
        ' with Active at index 6 and PackrunStatusID at 7.
        Try

            ' The command is disposed at the end of the Using block whether ExecuteDataTable
            ' returns or throws.
            Using Command As System.Data.Common.DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, Select_Statement, lstrWhere, lstrFields, lstrOrderBy)

                Return ExecuteDataTable(mSysArgs, mdbTransaction, Command)

            End Using

        Catch ex As Exception
            ' Failures are rethrown as a plain System.Exception with only the message, so the
            ' original type, inner exception and stack trace do not reach the caller.
            Throw New Exception(ex.Message)
        End Try

    End Function


#End Region

#Region "FilterArguments"
    ''' <summary>
    ''' Typed filters for this view: each setter calls SetFilter with TABLE_NAME, a FieldNames
    ''' column, a DbType, the value and arithOperator ('=' by default), and each getter reads back
    ''' through GetFilterValue. For instance Active = True records column Active, DbType.Boolean,
    ''' value True and operator '='.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' RadPropertyKey is set on SupplierId, PackrunId and PackrunStatusId only; the getter
        ''' passes 0 as its default argument.
        ''' </summary>
        <RadPropertyKey("vw_PackrunsBySupplier", "SupplierId")> Public Property SupplierId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(vw_PackrunsBySupplier.TABLE_NAME, vw_PackrunsBySupplier.FieldNames.SupplierId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_PackrunsBySupplier.TABLE_NAME, vw_PackrunsBySupplier.FieldNames.SupplierId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Write-only list form: the List(Of Integer) goes to the SetFilter overload with two extra
        ''' name arguments and cannot be read back.
        ''' </summary>
        Public WriteOnly Property SupplierIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(vw_PackrunsBySupplier.TABLE_NAME, vw_PackrunsBySupplier.FieldNames.SupplierId, System.Data.DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
            End Set
        End Property
        <RadPropertyKey("vw_PackrunsBySupplier", "PackrunId")> Public Property PackrunId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(vw_PackrunsBySupplier.TABLE_NAME, vw_PackrunsBySupplier.FieldNames.PackrunId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_PackrunsBySupplier.TABLE_NAME, vw_PackrunsBySupplier.FieldNames.PackrunId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property PackrunIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(vw_PackrunsBySupplier.TABLE_NAME, vw_PackrunsBySupplier.FieldNames.PackrunId, System.Data.DbType.Int32, value, arithOperator, "PackrunIds", "PackrunIds")
            End Set
        End Property

        ''' <summary>
        ''' Date filter with DbType.DateTime and Date.MinValue as the getter default;
        ''' StartDateTimeRangeSet below sets both bounds at once instead.
        ''' </summary>
        Public Property StartDateTime(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(vw_PackrunsBySupplier.TABLE_NAME, vw_PackrunsBySupplier.FieldNames.StartDateTime, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(vw_PackrunsBySupplier.TABLE_NAME, vw_PackrunsBySupplier.FieldNames.StartDateTime, System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub StartDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(vw_PackrunsBySupplier.TABLE_NAME, vw_PackrunsBySupplier.FieldNames.StartDateTime, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' String filter with DbType.String and an empty-string getter default; it has no list
        ''' form.
        ''' </summary>
        Public Property PackrunCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(vw_PackrunsBySupplier.TABLE_NAME, vw_PackrunsBySupplier.FieldNames.PackrunCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_PackrunsBySupplier.TABLE_NAME, vw_PackrunsBySupplier.FieldNames.PackrunCode, System.Data.DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property EndDateTime(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(vw_PackrunsBySupplier.TABLE_NAME, vw_PackrunsBySupplier.FieldNames.EndDateTime, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(vw_PackrunsBySupplier.TABLE_NAME, vw_PackrunsBySupplier.FieldNames.EndDateTime, System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Range setter for EndDateTime through SetDateRange, taking both bounds in one call.
        ''' </summary>
        Public Sub EndDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(vw_PackrunsBySupplier.TABLE_NAME, vw_PackrunsBySupplier.FieldNames.EndDateTime, fromDate, toDate)
        End Sub

        Public Property GraderCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(vw_PackrunsBySupplier.TABLE_NAME, vw_PackrunsBySupplier.FieldNames.GraderCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_PackrunsBySupplier.TABLE_NAME, vw_PackrunsBySupplier.FieldNames.GraderCode, System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Boolean filter typed DbType.Boolean; the getter passes False as its default argument.
        ''' </summary>
        Public Property Active(Optional arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(vw_PackrunsBySupplier.TABLE_NAME, vw_PackrunsBySupplier.FieldNames.Active, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(vw_PackrunsBySupplier.TABLE_NAME, vw_PackrunsBySupplier.FieldNames.Active, System.Data.DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filters on the column string 'PackrunStatusID'; PackrunStatusIds below is the list form
        ''' of the same column.
        ''' </summary>
        <RadPropertyKey("vw_PackrunsBySupplier", "PackrunStatusId")> Public Property PackrunStatusId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(vw_PackrunsBySupplier.TABLE_NAME, vw_PackrunsBySupplier.FieldNames.PackrunStatusId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_PackrunsBySupplier.TABLE_NAME, vw_PackrunsBySupplier.FieldNames.PackrunStatusId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property PackrunStatusIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(vw_PackrunsBySupplier.TABLE_NAME, vw_PackrunsBySupplier.FieldNames.PackrunStatusId, System.Data.DbType.Int32, value, arithOperator, "PackrunStatusIds", "PackrunStatusIds")
            End Set
        End Property

    End Class
#End Region


    ''' <summary>
    ''' Keeps the context and transaction used by each later ListAsDataTable call; neither argument
    ''' is validated.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New()
        Me.mSysArgs = sysArgs
        Me.mdbTransaction = transaction
    End Sub


#Region "FieldNames"
    ''' <summary>
    ''' Column strings as the view exposes them; only PackrunStatusId differs in spelling from its
    ''' property name.
    ''' </summary>
    Public Class FieldNames
        Public Const SupplierId As String = "SupplierId"
        Public Const PackrunId As String = "PackrunId"
        Public Const StartDateTime As String = "StartDateTime"
        Public Const PackrunCode As String = "PackrunCode"
        Public Const EndDateTime As String = "EndDateTime"
        Public Const GraderCode As String = "GraderCode"
        Public Const Active As String = "Active"
        Public Const PackrunStatusId As String = "PackrunStatusID"

        ''' <summary>
        ''' Constant built from the eight names above, unqualified, in the same order as the SELECT
        ''' in ListAsDataTable.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  " + SupplierId + ", " + PackrunId + ", " + StartDateTime + ", " + PackrunCode + ", " + EndDateTime + ", " + GraderCode + ", " + Active + ", " + PackrunStatusId + " FROM dbo.vw_PackrunsBySupplier"

        ''' <summary>
        ''' Returns a fresh array on each call, ordered as OpenRecordSelect and the index enum.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Dim list = New List(Of String)
            list.Add(SupplierId)
            list.Add(PackrunId)
            list.Add(StartDateTime)
            list.Add(PackrunCode)
            list.Add(EndDateTime)
            list.Add(GraderCode)
            list.Add(Active)
            list.Add(PackrunStatusId)
            Return list.ToArray()
        End Function
    End Class
#End Region

#Region "ListAsDataTableColumnIndex"
    ''' <summary>
    ''' Zero-based result column positions, valid while the SELECT keeps its order; if a column is
    ''' added or moved there, these values and ToArray have to follow.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        SupplierId = 0
        PackrunId = 1
        StartDateTime = 2
        PackrunCode = 3
        EndDateTime = 4
        GraderCode = 5
        Active = 6
        PackrunStatusId = 7
    End Enum
#End Region


End Class
