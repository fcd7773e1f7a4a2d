' Reads packaging-material supplier rows (material id, supplier code, supplier description) from
' the database view named by TABLE_NAME and returns them as a DataTable. Callers set filters on
' the nested FilterArguments and pass them to ListAsDataTable on an instance built with the system
' arguments and transaction that every query uses. The shared Data helpers turn those filters into
' the WHERE clause and run the command. The column-name constants, column index enum and alias
' mapping all line up with that SELECT list.
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports DorleZa.Models
Imports System.Runtime.Serialization

<DataContract()>
Public Class vw_PackagingMaterialSupplierCodes


    ''' <summary>
    ''' Assigned once in the constructor and forwarded to each Data call, so all queries from an
    ''' instance share these settings and transaction.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    Private mdbTransaction As Common.DbTransaction
    Public Const TABLE_NAME As String = "vw_PackagingMaterialSupplierCodes"

    ''' <summary>
    ''' Only these three property names are accepted for filter expressions, each mapping to the
    ''' column of the same name; anything else throws NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "PackagingMaterialId"
                Return "PackagingMaterialId"
            Case "SupplierCode"
                Return "SupplierCode"
            Case "SupplierDescription"
                Return "SupplierDescription"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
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
    ''' Maps several alias spellings onto the two supplier columns, e.g. {"Supplier",
    ''' "PackagingMaterialSupplierDescription"} gives Supplier→SupplierCode and
    ''' PackagingMaterialSupplierDescription→SupplierDescription. Unknown names are silently
    ''' dropped, and a duplicated alias in the input throws from Dictionary.Add.
    ''' </summary>
    Public Function GetFieldnameLookupDictionary(ByVal fieldnames As IEnumerable(Of String)) As Dictionary(Of String, String)
        Dim fieldnameLookup As New Dictionary(Of String, String)
        For Each fieldname In fieldnames
            Select Case fieldname
                Case "Supplier", _
                     "SupplierCode", _
                     "PackagingMaterialSupplier", _
                     "PackagingMaterialSupplierCode"
                    fieldnameLookup.Add(fieldname, "SupplierCode")
                Case "SupplierDescription", _
                     "PackagingMaterialSupplierDescription"
                    fieldnameLookup.Add(fieldname, "SupplierDescription")
            End Select
        Next
        Return fieldnameLookup
    End Function


    ''' <summary>
    ''' Returns the caller's key field name paired with the integer key column PackagingMaterialId.
    ''' </summary>
    Friend Function GetKeyFieldnameMap(ByVal keyFieldName As String) As Tuple(Of String, String, Type)
        Return New Tuple(Of String, String, Type)(keyFieldName, "PackagingMaterialId", GetType(Integer))
    End Function

    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        Dim whereClause As String
        Dim orderByClause As String = String.Empty
        Dim groupByClause As String = String.Empty

        Dim qrySelect As String = "SELECT " & _
           " dbo.vw_PackagingMaterialSupplierCodes.PackagingMaterialId" & _
         ", dbo.vw_PackagingMaterialSupplierCodes.SupplierCode" & _
         ", dbo.vw_PackagingMaterialSupplierCodes.SupplierDescription" & _
          " FROM dbo.vw_PackagingMaterialSupplierCodes"

        ' Only the filters on filterArgs shape the query; no ordering or grouping is applied.
        whereClause = Data.CreateWhereFromArrayList(filterArgs)
        Try

            Using dbCommand As Common.DbCommand = Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, qrySelect, whereClause, orderByClause, groupByClause)

                Return Data.ExecuteDataTable(mSysArgs, mdbTransaction, dbCommand)
            End Using

        Catch ex As Exception
            ' Rethrows as a plain Exception holding just the message, so callers cannot catch by
            ' the original exception type.
            Throw New Exception(ex.Message)
        End Try


    End Function
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Getter falls back to 0 when asked for the value, and the setter adds an Int32 filter
        ''' with the chosen operator, which defaults to "=".
        ''' </summary>
        <System.ComponentModel.DisplayName("False")>
        <RadPropertyKey(TABLE_NAME, "PackagingMaterialId")>
        Public Property PackagingMaterialId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PackagingMaterialId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PackagingMaterialId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Lets a whole list of ids be applied to the PackagingMaterialId column in one write-only
        ''' assignment.
        ''' </summary>
        Public WriteOnly Property PackagingMaterialIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "PackagingMaterialId", DbType.Int32, value, arithOperator, "PackagingMaterialIds", "PackagingMaterialIds")
            End Set
        End Property

        ''' <summary>
        ''' Supplier filters use DbType.String, which is Unicode, unlike the AnsiString tag filters
        ''' in the packaging tags view; the getter passes an empty string as its fallback.
        ''' </summary>
        Public Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SupplierCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "SupplierCode", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property SupplierDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SupplierDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "SupplierDescription", DbType.String, value, arithOperator)
            End Set
        End Property


    End Class
    Public Class FieldNames
        Public Const PackagingMaterialId As String = "PackagingMaterialId"
        Public Const SupplierCode As String = "SupplierCode"
        Public Const SupplierDescription As String = "SupplierDescription"
        ''' <summary>
        ''' An unqualified SELECT of the same three columns, kept apart from the query that
        ''' ListAsDataTable assembles.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PackagingMaterialId, SupplierCode, SupplierDescription FROM dbo.vw_PackagingMaterialSupplierCodes"
        Public Shared Function ToArray() As String()
            Return New String() {PackagingMaterialId, SupplierCode, SupplierDescription}
        End Function
    End Class
    ''' <summary>
    ''' Positions follow the SELECT column order in ListAsDataTable and must be kept in step with
    ''' it.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        PackagingMaterialId = 0
        SupplierCode = 1
        SupplierDescription = 2
    End Enum
End Class
