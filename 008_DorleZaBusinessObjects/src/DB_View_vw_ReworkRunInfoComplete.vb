' Reads rows of the vw_ReworkRunInfoComplete view into a DataTable and supplies the column names
' and filters callers use to shape that read. A caller fills a nested FilterArguments, where each
' property setter records a column name, a DbType, a value and a comparison operator. The caller
' then passes it to ListAsDataTable on an instance built with system arguments and a transaction.
' ListAsDataTable gets its WHERE text from CreateWhereFromArrayList, adds a fixed newest-first
' ordering and runs the command with the stored arguments and transaction. FieldNames,
' GetPropertysFieldName, the query template and ListAsDataTableColumnIndex each describe the same
' fifteen columns in the same order, so a column added to one must be added to all of them.
Imports System.Runtime.Serialization
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports DorleZa.Interfaces
Imports System.ServiceModel
Imports System.Reflection
Imports System.ComponentModel
''' <summary>
'''  View Class for view Reworks          
''' </summary>
<DataContract()>
Public Class vw_ReworkRunInfoComplete

''' <summary>
''' Set only by the constructor and passed, together with mdbTransaction, to both CreateCommand and
''' ExecuteDataTable, so every read from one instance uses the same system arguments and
''' transaction.
''' </summary>
Private mSysArgs As ISystemArguments
Private mdbTransaction As System.Data.Common.DbTransaction

''' <summary>
''' Passed as the table argument to every GetFilterValue, SetFilter and SetDateRange call in
''' FilterArguments, and returned by TableName, so renaming the view means changing only this
''' string.
''' </summary>
Public Const TABLE_NAME As String = "vw_ReworkRunInfoComplete"

''' <summary>
''' Given a property on this class return the field name for OrderBy clause or for Filter purposes
''' </summary>
''' <param name="m">MemberInfo for prop selected</param>
Public Shared Function GetPropertysFieldName(m As MemberInfo) As String

    ' Maps a property name to the view's column name. Several columns contain spaces, for example
    ' StartDateTime maps to "Start Date Time", so the result needs brackets when placed in SQL, as
    ' the query template does. Any name not listed, including TableName, throws
    ' NotSupportedException rather than being passed through.
    Select Case m.Name

        Case "ReworkRunId"
            Return "ReworkRunId"

        Case "ReworkRun"
            Return "Rework Run"

        Case "StartDateTime"
            Return "Start Date Time"

        Case "EndDateTime"
            Return "End Date Time"

        Case "Batch"
            Return "Batch"

        Case "ReworkRunPackId"
            Return "ReworkRunPackId"

        Case "Pack"
            Return "Pack"

        Case "Product"
            Return "Product"

        Case "ReworkResult"
            Return "Rework Result"

        Case "ReworkResultId"
            Return "ReworkResultId"

        Case "PackId"
            Return "PackId"

        Case "Completed"
            Return "Completed"

        Case "Pallet"
            Return "Pallet"

        Case "CustomerGroupId"
            Return "CustomerGroupId"

        Case "CreatedDateTime"
            Return "CreatedDateTime"

        Case Else
            Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
    End Select

End Function

Public Overrides Function ToString() As String
    ' Returns the runtime type name, so a derived class would report its own name rather than
    ' vw_ReworkRunInfoComplete.
    Return Me.GetType().Name
End Function

Public ReadOnly Property TableName As String
    Get
        Return TABLE_NAME
    End Get
End Property

''' -----------------------------------------------------------------------------
''' <summary>
''' List As DataTable in descending CreatedDateTime order
''' </summary>
''' <param name="filterArgs">Result filtering parameters</param>
''' <returns>DataTable of objects</returns>
''' -----------------------------------------------------------------------------
Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
    ' The columns are written in the same order as ListAsDataTableColumnIndex, so ordinal 11 of
    ' the returned table is Completed. Only the names containing spaces are bracketed.
    Const cQueryTemplate As String =
              "SELECT " _
            & " dbo.vw_ReworkRunInfoComplete.ReworkRunId, " _
            & "dbo.vw_ReworkRunInfoComplete.[Rework Run], " _
            & "dbo.vw_ReworkRunInfoComplete.[Start Date Time], " _
            & "dbo.vw_ReworkRunInfoComplete.[End Date Time], " _
            & "dbo.vw_ReworkRunInfoComplete.Batch, " _
            & "dbo.vw_ReworkRunInfoComplete.ReworkRunPackId, " _
            & "dbo.vw_ReworkRunInfoComplete.Pack, " _
            & "dbo.vw_ReworkRunInfoComplete.Product, " _
            & "dbo.vw_ReworkRunInfoComplete.[Rework Result], " _
            & "dbo.vw_ReworkRunInfoComplete.ReworkResultId, " _
            & "dbo.vw_ReworkRunInfoComplete.PackId, " _
            & "dbo.vw_ReworkRunInfoComplete.Completed, " _
            & "dbo.vw_ReworkRunInfoComplete.Pallet, " _
            & "dbo.vw_ReworkRunInfoComplete.CustomerGroupId, " _
            & "dbo.vw_ReworkRunInfoComplete.CreatedDateTime " _
            & "FROM dbo.vw_ReworkRunInfoComplete"

    ' The same filterArgs object is also handed to CreateCommand below along with this text.
    Dim whereClause As String = CreateWhereFromArrayList(filterArgs)
    Dim orderByClause As String = String.Empty
    ' Left empty, so no row limit is passed to CreateCommand.
    Dim limitClause As String = String.Empty
    Dim result As DataTable 

    ' Fixed ordering that puts the most recently created rows first, whatever filters are set.
    orderByClause = "ORDER BY CreatedDateTime Desc"
    Try 
        ' The Using block disposes the command once the DataTable is filled. The transaction in
        ' mdbTransaction is not disposed here and stays with whoever supplied it.
        Using dbComm As System.Data.Common.DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, cQueryTemplate, whereClause, orderByClause, limitClause)
            result = ExecuteDataTable(mSysArgs, mdbTransaction, dbComm)
        End Using
        Return result
    Catch ex As Exception
        ' Any failure is rethrown as a plain Exception carrying only the original message, so
        ' callers see neither the original exception type nor an inner exception.
        Throw New Exception(ex.Message)
    End Try
End Function

''' <summary>
''' Stores both arguments without checking them. The transaction given here is used by every later
''' ListAsDataTable call on this instance.
''' </summary>
Public Sub New(ByVal sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction)
    MyBase.New
    mSysArgs = sysArgs
    mdbTransaction = transaction
End Sub

''' <summary>
''' Each property records one filter on the view by column name, DbType, value and operator. The
''' optional arithOperator index lets a caller write, for example, args.ReworkRunId("&gt;") = 5 to
''' compare with &gt; instead of the default =. Each getter reads the stored value through
''' GetFilterValue and falls back to the default passed there: 0, an empty string, Date.MinValue or
''' False.
''' </summary>
Public Class FilterArguments
    Inherits BaseFilterArguments

    <DisplayName("False")>
    <RadPropertyKey(TABLE_NAME, "ReworkRunId")>
    Public Property ReworkRunId(Optional arithOperator As String = "=") As Integer
        Get
            Return GetFilterValue(Of Integer)(TABLE_NAME, "ReworkRunId", 0)
        End Get
        Set(value As Integer)
            SetFilter(TABLE_NAME, "ReworkRunId", DbType.Int32, value, arithOperator)
        End Set
    End Property

    ''' <summary>
    ''' List form of ReworkRunId. It targets the same ReworkRunId column and passes "ReworkRunIds"
    ''' twice as extra SetFilter arguments, so several ids can be given in one assignment.
    ''' </summary>
    Public WriteOnly Property ReworkRunIds(Optional arithOperator As String = "=") As List(Of Integer)
        Set(value As List(Of Integer))
            SetFilter(TABLE_NAME, "ReworkRunId", DbType.Int32, value, arithOperator, "ReworkRunIds", "ReworkRunIds")
        End Set
    End Property

    Public Property ReworkRun(Optional arithOperator As String = "=") As String
        Get
            ' The filter key is the spaced column name "Rework Run", not the property name. It
            ' must match the value in FieldNames.ReworkRun.
            Return GetFilterValue(Of String)(TABLE_NAME, "Rework Run", "")
        End Get
        Set(value As String)
            SetFilter(TABLE_NAME, "Rework Run", DbType.String, value, arithOperator)
        End Set
    End Property
    
    Public Property StartDateTime(Optional arithOperator As String = "=") As DateTime
        Get
            Return GetFilterValue(Of DateTime)(TABLE_NAME, "Start Date Time", Date.MinValue)
        End Get
        Set(value As DateTime)
            SetFilter(TABLE_NAME, "Start Date Time", DbType.DateTime, value, arithOperator)
        End Set
    End Property

    ''' <summary>
    ''' Records a from/to pair on Start Date Time through SetDateRange instead of the single value
    ''' and operator used by the StartDateTime property.
    ''' </summary>
    Public Sub StartDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
        SetDateRange(TABLE_NAME, "Start Date Time", fromDate, toDate)   
    End Sub
    
    Public Property EndDateTime(Optional arithOperator As String = "=") As DateTime
        Get
            Return GetFilterValue(Of DateTime)(TABLE_NAME, "End Date Time", Date.MinValue)
        End Get
        Set(value As DateTime)
            SetFilter(TABLE_NAME, "End Date Time", DbType.DateTime, value, arithOperator)
        End Set
    End Property

    Public Sub EndDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
        SetDateRange(TABLE_NAME, "End Date Time", fromDate, toDate)   
    End Sub
    
    Public Property Batch(Optional arithOperator As String = "=") As String
        Get
            Return GetFilterValue(Of String)(TABLE_NAME, "Batch", "")
        End Get
        Set(value As String)
            SetFilter(TABLE_NAME, "Batch", DbType.String, value, arithOperator)
        End Set
    End Property

    Public Property ReworkRunPackId(Optional arithOperator As String = "=") As Integer
        Get
            Return GetFilterValue(Of Integer)(TABLE_NAME, "ReworkRunPackId", 0)
        End Get
        Set(value As Integer)
            SetFilter(TABLE_NAME, "ReworkRunPackId", DbType.Int32, value, arithOperator)
        End Set
    End Property

    ''' <summary>
    ''' Same list pattern as ReworkRunIds, applied to the ReworkRunPackId column.
    ''' </summary>
    Public WriteOnly Property ReworkRunPackIds(Optional arithOperator As String = "=") As List(Of Integer)
        Set(value As List(Of Integer))
            SetFilter(TABLE_NAME, "ReworkRunPackId", DbType.Int32, value, arithOperator, "ReworkRunPackIds", "ReworkRunPackIds")
        End Set
    End Property

    Public Property Pack(Optional arithOperator As String = "=") As String
        Get
            Return GetFilterValue(Of String)(TABLE_NAME, "Pack", "")
        End Get
        Set(value As String)
            SetFilter(TABLE_NAME, "Pack", DbType.String, value, arithOperator)
        End Set
    End Property
    
    Public Property Product(Optional arithOperator As String = "=") As String
        Get
            Return GetFilterValue(Of String)(TABLE_NAME, "Product", "")
        End Get
        Set(value As String)
            SetFilter(TABLE_NAME, "Product", DbType.String, value, arithOperator)
        End Set
    End Property
    
    Public Property ReworkResult(Optional arithOperator As String = "=") As String
        Get
            ' Keyed on "Rework Result" with a space, which differs from the ReworkResultId column
            ' keyed just below it.
            Return GetFilterValue(Of String)(TABLE_NAME, "Rework Result", "")
        End Get
        Set(value As String)
            SetFilter(TABLE_NAME, "Rework Result", DbType.String, value, arithOperator)
        End Set
    End Property

    Public Property ReworkResultId(Optional arithOperator As String = "=") As Integer
        Get
            Return GetFilterValue(Of Integer)(TABLE_NAME, "ReworkResultId", 0)
        End Get
        Set(value As Integer)
            SetFilter(TABLE_NAME, "ReworkResultId", DbType.Int32, value, arithOperator)
        End Set
    End Property

    Public WriteOnly Property ReworkResultIds(Optional arithOperator As String = "=") As List(Of Integer)
        Set(value As List(Of Integer))
            SetFilter(TABLE_NAME, "ReworkResultId", DbType.Int32, value, arithOperator, "ReworkResultIds", "ReworkResultIds")
        End Set
    End Property

    Public Property PackId(Optional arithOperator As String = "=") As Integer
        Get
            Return GetFilterValue(Of Integer)(TABLE_NAME, "PackId", 0)
        End Get
        Set(value As Integer)
            SetFilter(TABLE_NAME, "PackId", DbType.Int32, value, arithOperator)
        End Set
    End Property

    Public WriteOnly Property PackIds(Optional arithOperator As String = "=") As List(Of Integer)
        Set(value As List(Of Integer))
            SetFilter(TABLE_NAME, "PackId", DbType.Int32, value, arithOperator, "PackIds", "PackIds")
        End Set
    End Property

    Public Property Completed(Optional arithOperator As String = "=") As Boolean
        Get
            ' False is both a valid filter value and the getter's fallback, so reading this
            ' property does not show whether a False filter was ever set.
            Return GetFilterValue(Of Boolean)(TABLE_NAME, "Completed", False)
        End Get
        Set(value As Boolean)
            SetFilter(TABLE_NAME, "Completed", DbType.Boolean, value, arithOperator)
        End Set
    End Property
    
    Public Property Pallet(Optional arithOperator As String = "=") As String
        Get
            Return GetFilterValue(Of String)(TABLE_NAME, "Pallet", "")
        End Get
        Set(value As String)
            SetFilter(TABLE_NAME, "Pallet", DbType.String, value, arithOperator)
        End Set
    End Property

    Public Property CustomerGroupId(Optional arithOperator As String = "=") As Integer
        Get
            Return GetFilterValue(Of Integer)(TABLE_NAME, "CustomerGroupId", 0)
        End Get
        Set(value As Integer)
            SetFilter(TABLE_NAME, "CustomerGroupId", DbType.Int32, value, arithOperator)
        End Set
    End Property

    ''' <summary>
    ''' List pattern for CustomerGroupId, passing "CustomerGroupIds" as the extra SetFilter names.
    ''' </summary>
    Public WriteOnly Property CustomerGroupIds(Optional arithOperator As String = "=") As List(Of Integer)
        Set(value As List(Of Integer))
            SetFilter(TABLE_NAME, "CustomerGroupId", DbType.Int32, value, arithOperator, "CustomerGroupIds", "CustomerGroupIds")
        End Set
    End Property

    Public Property CreatedDateTime(Optional arithOperator As String = "=") As DateTime
        Get
            Return GetFilterValue(Of DateTime)(TABLE_NAME, "CreatedDateTime", Date.MinValue)
        End Get
        Set(value As DateTime)
            SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
        End Set
    End Property

    ''' <summary>
    ''' Range counterpart of CreatedDateTime, which is the column ListAsDataTable orders by.
    ''' </summary>
    Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
        SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)   
    End Sub

End Class

''' <summary>
''' Column-name constants for building SQL or reading DataTable columns by name. The values match
''' GetPropertysFieldName exactly, spaces included.
''' </summary>
Public Class FieldNames

    Public Const ReworkRunId As String = "ReworkRunId"
    Public Const ReworkRun As String = "Rework Run"
    Public Const StartDateTime As String = "Start Date Time"
    Public Const EndDateTime As String = "End Date Time"
    Public Const Batch As String = "Batch"
    Public Const ReworkRunPackId As String = "ReworkRunPackId"
    Public Const Pack As String = "Pack"
    Public Const Product As String = "Product"
    Public Const ReworkResult As String = "Rework Result"
    Public Const ReworkResultId As String = "ReworkResultId"
    Public Const PackId As String = "PackId"
    Public Const Completed As String = "Completed"
    Public Const Pallet As String = "Pallet"
    Public Const CustomerGroupId As String = "CustomerGroupId"
    Public Const CreatedDateTime As String = "CreatedDateTime"
    ''' <summary>
    ''' Selects the same fifteen columns as ListAsDataTable, but unqualified and with no WHERE or
    ''' ORDER BY. Any filtering or ordering has to be appended by the code that uses it.
    ''' </summary>
    Public Const OpenRecordSelect As String = "SELECT  ReworkRunId, [Rework Run], [Start Date Time], [End Date Time], Batch, ReworkRunPackId, Pack, Product, [Rework Result], ReworkResultId, PackId, Completed, Pallet, CustomerGroupId, CreatedDateTime FROM dbo.vw_ReworkRunInfoComplete"

    ''' <summary>
    ''' Returns a new array on each call, in the same order as the query's columns and
    ''' ListAsDataTableColumnIndex.
    ''' </summary>
    Public Shared Function ToArray() As String()
        Return {
              ReworkRunId,
              ReworkRun,
              StartDateTime,
              EndDateTime,
              Batch,
              ReworkRunPackId,
              Pack,
              Product,
              ReworkResult,
              ReworkResultId,
              PackId,
              Completed,
              Pallet,
              CustomerGroupId,
              CreatedDateTime
        }
    End Function

End Class

''' <summary>
''' Zero-based positions of the columns in ListAsDataTable's result. They hold only while the SELECT
''' list keeps its current order. For example, row(ListAsDataTableColumnIndex.Pallet) reads ordinal
''' 12, the thirteenth selected column.
''' </summary>
Public Enum ListAsDataTableColumnIndex
    ReworkRunId = 0
    ReworkRun = 1
    StartDateTime = 2
    EndDateTime = 3
    Batch = 4
    ReworkRunPackId = 5
    Pack = 6
    Product = 7
    ReworkResult = 8
    ReworkResultId = 9
    PackId = 10
    Completed = 11
    Pallet = 12
    CustomerGroupId = 13
    CreatedDateTime = 14
End Enum


End Class
