' Reads packrun-to-grader rows from the database view vw_PackrunGraderCodes into a DataTable,
' optionally narrowed by filters. The constructor captures system arguments and a transaction, and
' ListAsDataTable runs a fixed SELECT plus a WHERE clause built from FilterArguments through
' Torvovia.Core.Data in that transaction. GetFieldnameLookupDictionary converts caller-facing
' field labels into view column names. GetKeyFieldnameMap pairs an outside key name with this
' view's PackrunId column. FieldNames and ListAsDataTableColumnIndex hold the four column names
' and their positions in the result.
#Region "Imports"

Imports System.Data.Common
Imports System.Runtime.Serialization
Imports Torvovia.Interfaces
Imports System.Reflection
Imports Torvovia.Core
Imports System.ComponentModel

#End Region

''' <summary>
''' Instances hold only the query context, so one instance can be reused for several calls in the
''' same transaction.
''' </summary>
<DataContract>
Public Class vw_PackrunGraderCodes

#Region "Class Level Declarations"

    ''' <summary>
    ''' Set only in the constructor and passed unchanged to both data calls in ListAsDataTable.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' The caller's transaction, which the query joins; the caller keeps responsibility for
    ''' committing or disposing it.
    ''' </summary>
    Private mdbTransaction As DbTransaction

    ''' <summary>
    ''' Shared by TableName and by every FilterArguments property as the table key for its
    ''' condition.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_PackrunGraderCodes"

#End Region

#Region "Field Name Lookup"

    ''' <summary>
    ''' Maps a filter-expression member name to its column; for example, GraderCode yields
    ''' "GraderCode". Names not listed, such as GraderIds, throw NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        Select Case m.Name
            Case "PackrunId"
                Return FieldNames.PackrunId
            Case "GraderCode"
                Return FieldNames.GraderCode
            Case "GraderDescription"
                Return FieldNames.GraderDescription
            Case "GraderId"
                Return FieldNames.GraderId
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Reports the runtime type name, not TABLE_NAME.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType().Name
    End Function

#End Region

#Region "Properties"

    Public ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' Accepts several spellings of each grader field and maps them to a column name. For example,
    ''' {"Grader", "Grader Code", "Other"} gives {"Grader" -&gt; "GraderCode", "Grader Code" -&gt;
    ''' "GraderCode"}; unrecognised names and PackrunId are silently left out. Because
    ''' Dictionary.Add is used, a name repeated in the input throws ArgumentException.
    ''' </summary>
    Public Function GetFieldnameLookupDictionary(ByVal fieldnames As IEnumerable(Of String)) As Dictionary(Of String, String)

        Dim lookup As New Dictionary(Of String, String)

        For Each fieldname As String In fieldnames
            Select Case fieldname
                Case "Grader", "Grader Code", "GraderCode"
                    lookup.Add(fieldname, "GraderCode")
                Case "Grader Description", "GraderDescription"
                    lookup.Add(fieldname, "GraderDescription")
                Case "GraderId"
                    lookup.Add(fieldname, "GraderId")
            End Select
        Next

        Return lookup

    End Function

    ''' <summary>
    ''' Pairs the caller's key field name with this view's PackrunId column and its Integer type.
    ''' For example, "PackrunID" gives ("PackrunID", "PackrunId", Integer), and the first item is
    ''' returned unchanged.
    ''' </summary>
    Friend Function GetKeyFieldnameMap(ByVal keyFieldName As String) As Tuple(Of String, String, Type)
        Return New Tuple(Of String, String, Type)(keyFieldName, FieldNames.PackrunId, GetType(Integer))
    End Function

#End Region

#Region "List As DataTable"

    ''' <summary>
    ''' Returns the four columns in ListAsDataTableColumnIndex order. Only filterArgs narrows the
    ''' rows, and with ORDER BY and GROUP BY empty, row order is up to the database.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        Dim dtResults As DataTable
        Dim orderByArgs As String = String.Empty
        Dim groupByArgs As String = String.Empty

        Dim preFilterSql As String = "SELECT  dbo.vw_PackrunGraderCodes.PackrunId, dbo.vw_PackrunGraderCodes.GraderCode, dbo.vw_PackrunGraderCodes.GraderDescription, dbo.vw_PackrunGraderCodes.GraderId FROM dbo.vw_PackrunGraderCodes"
        ' Built before the Try, so a failure here reaches the caller as its original exception.
        Dim filterSql As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Try

            ' The command is built from the SELECT, WHERE, ORDER BY and GROUP BY pieces plus
            ' filterArgs, and the Using block disposes it after the fill.
            Using SQL_Select_Command As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs,
                                                                                     mdbTransaction,
                                                                                     filterArgs,
                                                                                     preFilterSql,
                                                                                     filterSql,
                                                                                     orderByArgs,
                                                                                     groupByArgs)

                ' Create the dataadapter and fill the records into the table.
                dtResults = Torvovia.Core.Data.ExecuteDataTable(mSysArgs,
                                                                mdbTransaction,
                                                                SQL_Select_Command)

            End Using

            Return dtResults

        Catch ex As Exception
            ' Failures inside the Try surface as a base Exception carrying only the original
            ' message.
            Throw New Exception(ex.Message)
        End Try

    End Function

#End Region

#Region "Constructor"

    ''' <summary>
    ''' Stores both arguments as given; every later query on this instance uses this transaction.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

#End Region

#Region "FilterArguments"

    ''' <summary>
    ''' The optional arithOperator on each property defaults to "=". For example,
    ''' f.GraderCode("&lt;&gt;") = "X" asks for every row whose GraderCode is not X.
    ''' </summary>
    <DefaultMember("PackrunId")>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        <DisplayName("False")>
        <RadPropertyKey(TABLE_NAME, FieldNames.PackrunId)>
        Public Property PackrunId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackrunId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PackrunId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PackrunIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' Sends a list of ids for the PackrunId column with the "PackrunIds" names; it has
                ' no getter, so the list cannot be read back.
                SetFilter(TABLE_NAME, FieldNames.PackrunId, DbType.Int32, value, arithOperator, "PackrunIds", "PackrunIds")
            End Set
        End Property

        Public Property GraderCode(Optional arithOperator As String = "=") As String
            Get
                ' Passes an empty string as the default to GetFilterValue when reading back the
                ' GraderCode condition.
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.GraderCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.GraderCode, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property GraderDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.GraderDescription, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.GraderDescription, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property GraderId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.GraderId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.GraderId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property GraderIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' Same list form as PackrunIds, applied to the GraderId column.
                SetFilter(TABLE_NAME, FieldNames.GraderId, DbType.Int32, value, arithOperator, "GraderIds", "GraderIds")
            End Set
        End Property

        Public Sub New()
        End Sub

    End Class

#End Region

#Region "FieldNames"

    ''' <summary>
    ''' Column names for the view; they must match the SELECT text in ListAsDataTable and
    ''' OpenRecordSelect.
    ''' </summary>
    Public Class FieldNames

        Public Const PackrunId As String = "PackrunId"
        Public Const GraderCode As String = "GraderCode"
        Public Const GraderDescription As String = "GraderDescription"
        Public Const GraderId As String = "GraderId"
        Public Const OpenRecordSelect As String = "SELECT  PackrunId, GraderCode, GraderDescription, GraderId FROM dbo.vw_PackrunGraderCodes"

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Returns the names in the same order as ListAsDataTableColumnIndex, so element 3 is
        ''' "GraderId".
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {PackrunId, GraderCode, GraderDescription, GraderId}
        End Function

    End Class

#End Region

#Region "Column Indexes"

    ''' <summary>
    ''' Positions of the columns returned by ListAsDataTable; for example,
    ''' row(ListAsDataTableColumnIndex.GraderDescription) reads column 2.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        PackrunId = 0
        GraderCode = 1
        GraderDescription = 2
        GraderId = 3
    End Enum

#End Region

End Class
