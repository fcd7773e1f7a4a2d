' Reads rows of the SQL view vw_PackrunScheduleReport into a DataTable, driven by filters
' collected in the nested FilterArguments class. A caller builds the object with system arguments
' and a transaction, fills a FilterArguments instance through its typed properties, then calls
' ListAsDataTable. ListAsDataTable turns those filters into a WHERE string and hands the fixed
' SELECT, that string and the stored context to CreateCommand and ExecuteDataTable. FieldNames
' holds the column strings that both the filters and GetPropertysFieldName use, and
' ListAsDataTableColumnIndex gives each column's position in the returned table. The column order
' of the SELECT, FieldNames.ToArray, OpenRecordSelect and the index enum is the same and has to
' stay so.
Option Strict On
Option Explicit On 


Imports System.Runtime.Serialization
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports Torvovia.Core.Data

''' <summary>BusinessObject class that interfaces with the SQL View vw_PackrunScheduleReport </summary>
''' <version>FreshPack Multi Produce Version 2.0</version>
<DataContractAttribute()> _
Public Class vw_PackrunScheduleReport

#Region "Class-Variables"

    ''' <summary>
    ''' Context handed unchanged to CreateCommand and ExecuteDataTable on every query; it is set
    ''' once in the constructor and never replaced.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Transaction reference supplied by the caller; this class only stores and forwards it, and
    ''' never opens, commits, rolls back or disposes it.
    ''' </summary>
    Private mdbTransaction As System.Data.Common.DbTransaction

#End Region

#Region "Constants"

    ''' <summary>
    ''' View name used as the table key in every FilterArguments call and as the value of TableName;
    ''' the SELECT strings spell the view name out separately, so a rename has to touch them too.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_PackrunScheduleReport"

#End Region


#Region "PropertysFieldName"

    ''' <summary>This function will get the string name of the property (ColumnName)</summary>
    ''' <param name="m">The classes MemberInfo</param>
    ''' <remarks></remarks>
    ''' <version>FreshPack Multi Produce Version 2.0</version>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String

        ' Matching is on the exact member name, and with the default binary string compare it is
        ' case-sensitive, so 'packrunid' falls through to the exception. Each case returns the
        ' column string from FieldNames, which may differ from the member name: 'PackrunTypeId'
        ' maps to 'PackrunTypeID'.
        Select Case m.Name
            Case "PackrunId"
                Return FieldNames.PackrunId
            Case "ProduceId"
                Return FieldNames.ProduceId
            Case "PackrunTypeId"
                Return FieldNames.PackrunTypeId
            Case "RegradePackrunId"
                Return FieldNames.RegradePackrunId
            Case "PackrunCode"
                Return FieldNames.PackrunCode
            Case "SupplierDescription"
                Return FieldNames.SupplierDescription
            Case "TippedQuantity"
                Return FieldNames.TippedQuantity
            Case "StartDateTime"
                Return FieldNames.StartDateTime
            Case "EndDateTime"
                Return FieldNames.EndDateTime
            Case "SupplierCode"
                Return FieldNames.SupplierCode
            Case "ProduceDescription"
                Return FieldNames.ProduceDescription
            Case "RegradePackrunCode"
                Return FieldNames.RegradePackrunCode
        End Select
        ' Only the twelve column members above are accepted; any other name, such as TableName or
        ' a list property like PackrunIds, raises NotSupportedException naming that member.
        Throw New NotSupportedException("Using the property '" + m.Name + "' in filter expressions is not supported.")
    End Function

    ''' <summary>
    ''' Class name
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' <version>FreshPack Multi Produce Version 2.0</version>
    Public Overrides Function ToString() As String
        ' Gives the runtime class name, which here matches TABLE_NAME but is not read from it.
        Return Me.GetType().Name
    End Function

    ''' <summary>
    ''' Instance access to the shared TABLE_NAME constant.
    ''' </summary>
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

        ' lstrFields and lstrOrderBy stay empty and are passed to CreateCommand as such; lstrWhere
        ' is overwritten at once by the result of parsing filterArgs.
        Dim lstrFields As String = String.Empty
        Dim lstrWhere As String = String.Empty
        Dim lstrOrderBy As String = String.Empty

        '1. parse filterArgs into strings Where.
        lstrWhere = CreateWhereFromArrayList(filterArgs)

        '2. build SQL Statement.
        Dim Select_Statement As String = "SELECT  dbo.vw_PackrunScheduleReport.PackrunId, dbo.vw_PackrunScheduleReport.ProduceId, dbo.vw_PackrunScheduleReport.PackrunTypeID, dbo.vw_PackrunScheduleReport.RegradePackrunId, dbo.vw_PackrunScheduleReport.PackrunCode, dbo.vw_PackrunScheduleReport.SupplierDescription, dbo.vw_PackrunScheduleReport.TippedQuantity, dbo.vw_PackrunScheduleReport.StartDateTime, dbo.vw_PackrunScheduleReport.EndDateTime, dbo.vw_PackrunScheduleReport.SupplierCode, dbo.vw_PackrunScheduleReport.ProduceDescription, dbo.vw_PackrunScheduleReport.RegradePackrunCode FROM dbo.vw_PackrunScheduleReport"

        ' The SELECT above lists the twelve columns in the order ListAsDataTableColumnIndex
        ' numbers them, so column 6 of the result is TippedQuantity; the WHERE string built from
        ' the filters is passed alongside it to CreateCommand.
        Try

            ' The Using block disposes the command once ExecuteDataTable returns, and also when it
            ' throws; the filled DataTable is returned out of the block.
            Using Command As System.Data.Common.DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, Select_Statement, lstrWhere, lstrFields, lstrOrderBy)

                ' Passes the stored context and transaction together with the command, the same
                ' pair that CreateCommand received.
                Return ExecuteDataTable(mSysArgs, mdbTransaction, Command)

            End Using

        Catch ex As Exception
            ' Any failure, from building the command or from running it, is rethrown as a plain
            ' System.Exception carrying only the message; the original exception type, inner
            ' exception and stack trace are not passed on, so callers can only catch Exception
            ' here.
            Throw New Exception(ex.Message)
        End Try

    End Function


#End Region

#Region "FilterArguments"
    ''' <summary>
    ''' Typed front end over BaseFilterArguments: each setter records a filter for one view column
    ''' by calling SetFilter with TABLE_NAME, the column string from FieldNames and a DbType, and
    ''' each getter reads it back through GetFilterValue. The optional arithOperator, '=' unless
    ''' given, travels with the value; setting PackrunId("&gt;=") = 100 records column PackrunId,
    ''' DbType.Int32, value 100 and operator '&gt;='.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Only the four Id columns carry RadPropertyKey, naming this view and the property; the
        ''' getter passes 0 as its Integer default argument.
        ''' </summary>
        <RadPropertyKey("vw_PackrunScheduleReport", "PackrunId")> Public Property PackrunId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(vw_PackrunScheduleReport.TABLE_NAME, vw_PackrunScheduleReport.FieldNames.PackrunId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_PackrunScheduleReport.TABLE_NAME, vw_PackrunScheduleReport.FieldNames.PackrunId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Write-only list form of PackrunId: the whole List(Of Integer) goes to the SetFilter
        ''' overload that also takes two extra name arguments, and no getter exists to read it back.
        ''' </summary>
        Public WriteOnly Property PackrunIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(vw_PackrunScheduleReport.TABLE_NAME, vw_PackrunScheduleReport.FieldNames.PackrunId, System.Data.DbType.Int32, value, arithOperator, "PackrunIds", "PackrunIds")
            End Set
        End Property
        <RadPropertyKey("vw_PackrunScheduleReport", "ProduceId")> Public Property ProduceId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(vw_PackrunScheduleReport.TABLE_NAME, vw_PackrunScheduleReport.FieldNames.ProduceId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_PackrunScheduleReport.TABLE_NAME, vw_PackrunScheduleReport.FieldNames.ProduceId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property ProduceIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(vw_PackrunScheduleReport.TABLE_NAME, vw_PackrunScheduleReport.FieldNames.ProduceId, System.Data.DbType.Int32, value, arithOperator, "ProduceIds", "ProduceIds")
            End Set
        End Property
        ''' <summary>
        ''' Filters on the column string 'PackrunTypeID' from FieldNames, even though the property
        ''' is spelled PackrunTypeId.
        ''' </summary>
        <RadPropertyKey("vw_PackrunScheduleReport", "PackrunTypeId")> Public Property PackrunTypeId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(vw_PackrunScheduleReport.TABLE_NAME, vw_PackrunScheduleReport.FieldNames.PackrunTypeId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_PackrunScheduleReport.TABLE_NAME, vw_PackrunScheduleReport.FieldNames.PackrunTypeId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property PackrunTypeIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(vw_PackrunScheduleReport.TABLE_NAME, vw_PackrunScheduleReport.FieldNames.PackrunTypeId, System.Data.DbType.Int32, value, arithOperator, "PackrunTypeIds", "PackrunTypeIds")
            End Set
        End Property
        <RadPropertyKey("vw_PackrunScheduleReport", "RegradePackrunId")> Public Property RegradePackrunId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(vw_PackrunScheduleReport.TABLE_NAME, vw_PackrunScheduleReport.FieldNames.RegradePackrunId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_PackrunScheduleReport.TABLE_NAME, vw_PackrunScheduleReport.FieldNames.RegradePackrunId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property RegradePackrunIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(vw_PackrunScheduleReport.TABLE_NAME, vw_PackrunScheduleReport.FieldNames.RegradePackrunId, System.Data.DbType.Int32, value, arithOperator, "RegradePackrunIds", "RegradePackrunIds")
            End Set
        End Property

        ''' <summary>
        ''' String columns have no list form and no RadPropertyKey; the getter's default argument is
        ''' an empty string and the filter is typed DbType.String.
        ''' </summary>
        Public Property PackrunCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(vw_PackrunScheduleReport.TABLE_NAME, vw_PackrunScheduleReport.FieldNames.PackrunCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_PackrunScheduleReport.TABLE_NAME, vw_PackrunScheduleReport.FieldNames.PackrunCode, System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property SupplierDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(vw_PackrunScheduleReport.TABLE_NAME, vw_PackrunScheduleReport.FieldNames.SupplierDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_PackrunScheduleReport.TABLE_NAME, vw_PackrunScheduleReport.FieldNames.SupplierDescription, System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Integer column with DbType.Int32 but, unlike the Id columns above, no list variant and
        ''' no RadPropertyKey.
        ''' </summary>
        Public Property TippedQuantity(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(vw_PackrunScheduleReport.TABLE_NAME, vw_PackrunScheduleReport.FieldNames.TippedQuantity, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_PackrunScheduleReport.TABLE_NAME, vw_PackrunScheduleReport.FieldNames.TippedQuantity, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Date filters pass Date.MinValue as the getter's default argument and use
        ''' DbType.DateTime.
        ''' </summary>
        Public Property StartDateTime(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(vw_PackrunScheduleReport.TABLE_NAME, vw_PackrunScheduleReport.FieldNames.StartDateTime, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(vw_PackrunScheduleReport.TABLE_NAME, vw_PackrunScheduleReport.FieldNames.StartDateTime, System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets both bounds for StartDateTime in one call through SetDateRange, in place of a
        ''' single value with an operator.
        ''' </summary>
        Public Sub StartDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(vw_PackrunScheduleReport.TABLE_NAME, vw_PackrunScheduleReport.FieldNames.StartDateTime, fromDate, toDate)
        End Sub

        Public Property EndDateTime(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(vw_PackrunScheduleReport.TABLE_NAME, vw_PackrunScheduleReport.FieldNames.EndDateTime, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(vw_PackrunScheduleReport.TABLE_NAME, vw_PackrunScheduleReport.FieldNames.EndDateTime, System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Same as StartDateTimeRangeSet, but the two bounds apply to the EndDateTime column.
        ''' </summary>
        Public Sub EndDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(vw_PackrunScheduleReport.TABLE_NAME, vw_PackrunScheduleReport.FieldNames.EndDateTime, fromDate, toDate)
        End Sub

        Public Property SupplierCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(vw_PackrunScheduleReport.TABLE_NAME, vw_PackrunScheduleReport.FieldNames.SupplierCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_PackrunScheduleReport.TABLE_NAME, vw_PackrunScheduleReport.FieldNames.SupplierCode, System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property ProduceDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(vw_PackrunScheduleReport.TABLE_NAME, vw_PackrunScheduleReport.FieldNames.ProduceDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_PackrunScheduleReport.TABLE_NAME, vw_PackrunScheduleReport.FieldNames.ProduceDescription, System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property RegradePackrunCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(vw_PackrunScheduleReport.TABLE_NAME, vw_PackrunScheduleReport.FieldNames.RegradePackrunCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_PackrunScheduleReport.TABLE_NAME, vw_PackrunScheduleReport.FieldNames.RegradePackrunCode, System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

    End Class
#End Region


    ''' <summary>
    ''' Stores the context and transaction used by every later ListAsDataTable call; neither
    ''' argument is checked here.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New()
        Me.mSysArgs = sysArgs
        Me.mdbTransaction = transaction
    End Sub


#Region "FieldNames"
    ''' <summary>
    ''' Column name strings as the view exposes them; these, not the property names, are what the
    ''' filters and GetPropertysFieldName hand on, so PackrunTypeId here is 'PackrunTypeID'.
    ''' </summary>
    Public Class FieldNames
        Public Const PackrunId As String = "PackrunId"
        Public Const ProduceId As String = "ProduceId"
        Public Const PackrunTypeId As String = "PackrunTypeID"
        Public Const RegradePackrunId As String = "RegradePackrunId"
        Public Const PackrunCode As String = "PackrunCode"
        Public Const SupplierDescription As String = "SupplierDescription"
        Public Const TippedQuantity As String = "TippedQuantity"
        Public Const StartDateTime As String = "StartDateTime"
        Public Const EndDateTime As String = "EndDateTime"
        Public Const SupplierCode As String = "SupplierCode"
        Public Const ProduceDescription As String = "ProduceDescription"
        Public Const RegradePackrunCode As String = "RegradePackrunCode"

        ''' <summary>
        ''' Constant expression built at compile time from the names above, giving the twelve
        ''' unqualified columns in the same order as the SELECT in ListAsDataTable.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  " + PackrunId + ", " + ProduceId + ", " + PackrunTypeId + ", " + RegradePackrunId + ", " + PackrunCode + ", " + SupplierDescription + ", " + TippedQuantity + ", " + StartDateTime + ", " + EndDateTime + ", " + SupplierCode + ", " + ProduceDescription + ", " + RegradePackrunCode + " FROM dbo.vw_PackrunScheduleReport"

        ''' <summary>
        ''' Returns a new array on each call, in the column order shared with OpenRecordSelect and
        ''' ListAsDataTableColumnIndex, so a caller may change it without affecting others.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Dim list = New List(Of String)
            list.Add(PackrunId)
            list.Add(ProduceId)
            list.Add(PackrunTypeId)
            list.Add(RegradePackrunId)
            list.Add(PackrunCode)
            list.Add(SupplierDescription)
            list.Add(TippedQuantity)
            list.Add(StartDateTime)
            list.Add(EndDateTime)
            list.Add(SupplierCode)
            list.Add(ProduceDescription)
            list.Add(RegradePackrunCode)
            Return list.ToArray()
        End Function
    End Class
#End Region

#Region "ListAsDataTableColumnIndex"
    ''' <summary>
    ''' Zero-based positions of the columns in the DataTable from ListAsDataTable, valid only while
    ''' that SELECT keeps its column order; StartDateTime is index 7, the eighth column selected.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        PackrunId = 0
        ProduceId = 1
        PackrunTypeId = 2
        RegradePackrunId = 3
        PackrunCode = 4
        SupplierDescription = 5
        TippedQuantity = 6
        StartDateTime = 7
        EndDateTime = 8
        SupplierCode = 9
        ProduceDescription = 10
        RegradePackrunCode = 11
    End Enum
#End Region


End Class
