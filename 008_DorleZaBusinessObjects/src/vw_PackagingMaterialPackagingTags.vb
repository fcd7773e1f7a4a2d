' Reads packaging-material tag rows (material id, tag code, tag description) from the database
' view named by TABLE_NAME and returns them as a DataTable. A caller builds the nested
' FilterArguments, then hands it to ListAsDataTable on an instance whose constructor supplied the
' system arguments and transaction that every query uses. The shared Data helpers turn those
' filters into the WHERE clause and the command that gets executed. FieldNames,
' ListAsDataTableColumnIndex and the field-name mapping methods give callers column names and
' positions that line up with the SELECT list.
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports DorleZa.Models
Imports System.Runtime.Serialization

<DataContract()>
Public Class vw_PackagingMaterialPackagingTags


    ''' <summary>
    ''' Set only by the constructor and passed to every Data call, so one instance always queries
    ''' with the same system arguments and transaction.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    Private mdbTransaction As Common.DbTransaction
    Public Const TABLE_NAME As String = "vw_PackagingMaterialPackagingTags"

    ''' <summary>
    ''' Property names map one-to-one onto column names; any other member name raises
    ''' NotSupportedException, so only these three properties can appear in filter expressions.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "PackagingMaterialId"
                Return "PackagingMaterialId"
            Case "IdentifyingTagCode"
                Return "IdentifyingTagCode"
            Case "IdentifyingTagDescription"
                Return "IdentifyingTagDescription"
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
    ''' Translates caller aliases into view column names, e.g. {"Code", "Description", "Other"}
    ''' gives Code→IdentifyingTagCode and Description→IdentifyingTagDescription, while "Other" is
    ''' left out. PackagingMaterialId has no alias here, and an alias repeated in the input makes
    ''' Dictionary.Add throw ArgumentException.
    ''' </summary>
    Public Function GetFieldnameLookupDictionary(ByVal fieldnames As IEnumerable(Of String)) As Dictionary(Of String, String)
        Dim fieldnameLookup As New Dictionary(Of String, String)
        For Each fieldname In fieldnames
            Select Case fieldname
                Case "IdentifyingTagCode", _
                     "TagCode", _
                     "Code"
                    fieldnameLookup.Add(fieldname, "IdentifyingTagCode")
                Case "IdentifyingTagDescription", _
                     "TagDescription", _
                     "Description"
                    fieldnameLookup.Add(fieldname, "IdentifyingTagDescription")
            End Select
        Next
        Return fieldnameLookup
    End Function


    ''' <summary>
    ''' Pairs the caller's key field name with this view's integer key column PackagingMaterialId.
    ''' </summary>
    Friend Function GetKeyFieldnameMap(ByVal keyFieldName As String) As Tuple(Of String, String, Type)
        Return New Tuple(Of String, String, Type)(keyFieldName, "PackagingMaterialId", GetType(Integer))
    End Function

    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        Dim whereClause As String
        Dim orderByClause As String = String.Empty
        Dim groupByClause As String = String.Empty

        Dim qrySelect As String = "SELECT " & _
           " dbo.vw_PackagingMaterialPackagingTags.PackagingMaterialId" & _
         ", dbo.vw_PackagingMaterialPackagingTags.IdentifyingTagCode" & _
         ", dbo.vw_PackagingMaterialPackagingTags.IdentifyingTagDescription" & _
          " FROM dbo.vw_PackagingMaterialPackagingTags"

        ' The WHERE clause comes only from the filters set on filterArgs; ORDER BY and GROUP BY
        ' stay empty, so row order is whatever the database returns.
        whereClause = Data.CreateWhereFromArrayList(filterArgs)
        Try

            Using dbCommand As Common.DbCommand = Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, qrySelect, whereClause, orderByClause, groupByClause)

                Return Data.ExecuteDataTable(mSysArgs, mdbTransaction, dbCommand)
            End Using

        Catch ex As Exception
            ' Callers receive a plain Exception carrying only the original message, so the
            ' original exception type and stack trace do not reach them.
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
        ''' The getter passes 0 as the fallback value to GetFilterValue, and the setter records an
        ''' Int32 filter that uses the given comparison operator, "=" unless one is passed.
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
        ''' Write-only list variant that filters the same PackagingMaterialId column against several
        ''' ids at once.
        ''' </summary>
        Public WriteOnly Property PackagingMaterialIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "PackagingMaterialId", DbType.Int32, value, arithOperator, "PackagingMaterialIds", "PackagingMaterialIds")
            End Set
        End Property

        ''' <summary>
        ''' Tag code and description filters are sent as DbType.AnsiString, that is non-Unicode
        ''' string parameters; the getter passes an empty string as its fallback.
        ''' </summary>
        Public Property IdentifyingTagCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "IdentifyingTagCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "IdentifyingTagCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property IdentifyingTagDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "IdentifyingTagDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "IdentifyingTagDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property


    End Class
    Public Class FieldNames
        Public Const PackagingMaterialId As String = "PackagingMaterialId"
        Public Const IdentifyingTagCode As String = "IdentifyingTagCode"
        Public Const IdentifyingTagDescription As String = "IdentifyingTagDescription"
        ''' <summary>
        ''' A column-only SELECT of the same three fields with no filter, separate from the
        ''' qualified query that ListAsDataTable builds.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PackagingMaterialId, IdentifyingTagCode, IdentifyingTagDescription FROM dbo.vw_PackagingMaterialPackagingTags"
        Public Shared Function ToArray() As String()
            Return New String() {PackagingMaterialId, IdentifyingTagCode, IdentifyingTagDescription}
        End Function
    End Class
    ''' <summary>
    ''' Ordinals match the column order of the SELECT in ListAsDataTable, so changing one means
    ''' changing the other.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        PackagingMaterialId = 0
        IdentifyingTagCode = 1
        IdentifyingTagDescription = 2
    End Enum
End Class
