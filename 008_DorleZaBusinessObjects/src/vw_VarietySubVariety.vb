' Reads rows from the database view vw_VarietySubVariety. ListAsDataTable builds a fixed SELECT of
' the view's four columns and passes it, with a WHERE clause derived from a FilterArguments
' instance, to the shared command helpers. Those helpers use the system arguments and transaction
' captured by the constructor. FieldNames supplies the column names that the filters, the
' name-mapping functions and the enum all rely on, so the column order is the same throughout.
' Property names, display names and key names are translated into view column names by the three
' mapping functions.
Option Explicit On
Option Strict On
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Runtime.Serialization

<DataContract()> Public Class vw_VarietySubVariety
    ''' <summary>
    ''' Set only by the constructor and passed unchanged, together with the transaction, to
    ''' CreateCommand and ExecuteDataTable on every query.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    Private mdbTransaction As System.Data.Common.DbTransaction

    Public Const TABLE_NAME As String = "vw_VarietySubVariety"

    ''' <summary>
    ''' Creates a new instance of this class.
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub


    ''' <summary>
    ''' Maps a member name to a view column, e.g. a member named "VarietyCode" gives "VarietyCode".
    ''' Only the four view columns are accepted; any other name ends in NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case FieldNames.VarietyId : Return FieldNames.VarietyId
            Case FieldNames.VarietyCode : Return FieldNames.VarietyCode
            Case FieldNames.SubVarietyCode : Return FieldNames.SubVarietyCode
            Case FieldNames.SubVarietyDescription : Return FieldNames.SubVarietyDescription
        End Select
        Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
    End Function

    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function

    Public ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property


    ''' <summary>
    ''' Translates caller-facing names into view columns, accepting spaced and unspaced spellings,
    ''' e.g. "Sub Variety" maps to SubVarietyCode. Names not listed are left out of the result, so
    ''' VarietyId and VarietyCode never appear. Passing the same recognised name twice makes
    ''' Dictionary.Add throw ArgumentException.
    ''' </summary>
    Public Function GetFieldnameLookupDictionary(ByVal fieldnames As System.Collections.Generic.IEnumerable(Of String)) As System.Collections.Generic.Dictionary(Of String, String)
        Dim dic As New System.Collections.Generic.Dictionary(Of String, String)
        For Each fn In fieldnames
            Select Case fn
                Case "SubVariety", "Sub Variety", "SubVarietyCode", "Sub Variety Code" : dic.Add(fn, vw_VarietySubVariety.FieldNames.SubVarietyCode)
                Case "SubVarietyDescription", "Sub Variety Description" : dic.Add(fn, vw_VarietySubVariety.FieldNames.SubVarietyDescription)
            End Select
        Next
        Return dic
    End Function

    ''' <summary>
    ''' Returns the requested key name, the matching column and its CLR type, e.g. "Variety" gives
    ''' ("Variety", "VarietyCode", String). Any other key returns Nothing, so callers must check
    ''' before use.
    ''' </summary>
    Friend Function GetKeyFieldnameMap(ByVal keyFieldName As String) As Tuple(Of String, String, System.Type)
        Select Case keyFieldName
            Case "Variety" : Return New Tuple(Of String, String, System.Type)(keyFieldName, FieldNames.VarietyCode, GetType(String))
            Case "VarietyId" : Return New Tuple(Of String, String, System.Type)(keyFieldName, FieldNames.VarietyId, GetType(Integer))
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the resulting recordset in a datatable. NOTE: Large datatables 
    ''' should not use this method to ensure the available computer memory is not 
    ''' exceeded.
    ''' </summary>
    ''' <param name="filterArgs">Only returns records matching the supplied filter
    ''' arguments.</param>
    ''' <returns>Returns a datatable.</returns>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable

        ' Both stay empty, so CreateCommand receives the plain column list with no added fields or
        ' grouping.
        Dim extraFields As String = String.Empty

        Dim groupByList As String = String.Empty

        Dim stmt As String = "SELECT " _
                                & " dbo.vw_VarietySubVariety.VarietyId" _
                                & ", dbo.vw_VarietySubVariety.VarietyCode" _
                                & ", dbo.vw_VarietySubVariety.SubVarietyCode" _
                                & ", dbo.vw_VarietySubVariety.SubVarietyDescription" _
                            & " FROM dbo.vw_VarietySubVariety"

        ' Built outside the Try, so exceptions from building the WHERE clause reach the caller
        ' without being wrapped.
        Dim WhereClause As String = CreateWhereFromArrayList(filterArgs)

        Try
            ' The Using block disposes the command once ExecuteDataTable has returned the table.
            Using cmd As System.Data.Common.DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, stmt, WhereClause, extraFields, groupByList)
                Return ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
        Catch ex As Exception
            ' Only the message is carried over, so callers lose the original exception type and
            ' stack trace and can catch only Exception.
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Each setter records a filter under this view's table name and a column, with its DbType and
    ''' a comparison operator that defaults to "="; each getter reads back the stored value for that
    ''' column.
    ''' </summary>
    Public Class FilterArguments : Inherits BaseFilterArguments
        <System.ComponentModel.DisplayName("False")>
        <RadPropertyKey("vw_VarietySubVariety", "VarietyId")>
        Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The third argument is Nothing, which as an Integer is 0.
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.VarietyId, Nothing)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.VarietyId, System.Data.DbType.Int32,  value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property VarietyIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
            Set(ByVal value As System.Collections.Generic.List(Of Integer))
                ' Filters the same VarietyId column as VarietyId, but with a list of values
                ' instead of a single value.
                SetFilter(TABLE_NAME, FieldNames.VarietyId, System.Data.DbType.Int32, value, arithOperator, "VarietyIds", "VarietyIds")
            End Set
        End Property

        Public Property VarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.VarietyCode, Nothing)
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.VarietyCode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property SubVarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SubVarietyCode, Nothing)
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.SubVarietyCode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property SubVarietyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SubVarietyDescription, Nothing)
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.SubVarietyDescription, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

    End Class
    Public Class FieldNames
        Public Const VarietyId As String = "VarietyId"
        Public Const VarietyCode As String = "VarietyCode"
        Public Const SubVarietyCode As String = "SubVarietyCode"
        Public Const SubVarietyDescription As String = "SubVarietyDescription"
        ''' <summary>
        ''' Uses unqualified column names in the same order as ListAsDataTable and has no WHERE
        ''' clause.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT " _
                                & " VarietyId" _
                                & ", VarietyCode" _
                                & ", SubVarietyCode" _
                                & ", SubVarietyDescription" _
                            & " FROM dbo.vw_VarietySubVariety"

        ''' <summary>
        ''' The array follows the same column order as ListAsDataTableColumnIndex.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() { VarietyId, VarietyCode, SubVarietyCode, SubVarietyDescription}
        End Function
    End Class
    ''' <summary>
    ''' Indexes into the ListAsDataTable DataTable columns. 
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        ''' <summary>
        ''' The values 0 to 3 follow the SELECT column order in ListAsDataTable, so the query and
        ''' this enum must be reordered together.
        ''' </summary>
        VarietyId
        VarietyCode
        SubVarietyCode
        SubVarietyDescription
    End Enum

End Class
