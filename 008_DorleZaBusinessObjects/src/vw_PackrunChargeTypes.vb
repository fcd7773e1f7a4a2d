' Reads the dbo.vw_PackrunChargeTypes view, which pairs a PackrunId with a charge type ID and
' description, into a DataTable. It follows the same pattern as vw_PackoutWebPortalApproval:
' FilterArguments collects per-column filters, and ListAsDataTable turns them into a WHERE section
' and runs the query through the stored system arguments and transaction. Two extra helpers serve
' callers working with display labels and keys. One maps the label "Charge Type" to the
' description column; the other pairs a caller's key field name with PackrunId.
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Reflection
Imports Torvovia.Core
Imports DorleZa.Models
<Runtime.Serialization.DataContractAttribute()> _
Public Class vw_PackrunChargeTypes

    ''' <summary>
    ''' Stored by the constructor and passed unchanged, with mdbTransaction, into both data calls in
    ''' ListAsDataTable.
    ''' </summary>
    Private mSysArgs As Torvovia.Interfaces.ISystemArguments
    Private mdbTransaction As System.Data.Common.DbTransaction
    Public Const TABLE_NAME As String = "vw_PackrunChargeTypes"

    ''' <summary>
    ''' Three column filters, each with an optional comparison operator defaulting to "="; the two
    ''' ID columns also have write-only list setters.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        <DisplayName("False"), Torvovia.Interfaces.RadPropertyKey("vw_PackrunChargeTypes", "PackrunId")>
        Public Overloads Property PackrunId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.PackrunId, 0)
            End Get
            Set(ByVal value As Int32)
                SetFilter(TABLE_NAME, FieldNames.PackrunId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Targets the same PackrunId column as the scalar property, with "PackrunIds" as the extra
        ''' name arguments; PackrunChargeTypeIds works the same way for its column.
        ''' </summary>
        Public Overloads WriteOnly Property PackrunIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                SetFilter(TABLE_NAME, FieldNames.PackrunId, DbType.Int32, value, arithOperator, "PackrunIds", "PackrunIds")
            End Set
        End Property

        Public Overloads Property PackrunChargeTypeId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.PackrunChargeTypeId, 0)
            End Get
            Set(ByVal value As Int32)
                SetFilter(TABLE_NAME, FieldNames.PackrunChargeTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Overloads WriteOnly Property PackrunChargeTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                SetFilter(TABLE_NAME, FieldNames.PackrunChargeTypeId, DbType.Int32, value, arithOperator, "PackrunChargeTypeIds", "PackrunChargeTypeIds")
            End Set
        End Property

        Public Overloads Property PackrunChargeTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackrunChargeTypeDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PackrunChargeTypeDescription, DbType.String, value, arithOperator)
            End Set
        End Property


    End Class

    ''' <summary>
    ''' ToArray, OpenRecordSelect and ListAsDataTableColumnIndex all list the three columns in the
    ''' same order.
    ''' </summary>
    Public Class FieldNames
        Public Const PackrunId As String = "PackrunId"
        Public Const PackrunChargeTypeId As String = "PackrunChargeTypeId"
        Public Const PackrunChargeTypeDescription As String = "PackrunChargeTypeDescription"
        Public Const OpenRecordSelect As String = "SELECT  PackrunId, PackrunChargeTypeId, PackrunChargeTypeDescription FROM dbo.vw_PackrunChargeTypes"
        Public Shared Function ToArray() As String()
            Return New String() {PackrunId, PackrunChargeTypeId, PackrunChargeTypeDescription}
        End Function
    End Class


#Region " Public Functions "

    ''' <summary>
    ''' Only the three scalar property names are mapped; list properties such as PackrunIds, and any
    ''' other member, throw NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "PackrunId"
                Return FieldNames.PackrunId
            Case "PackrunChargeTypeId"
                Return FieldNames.PackrunChargeTypeId
            Case "PackrunChargeTypeDescription"
                Return FieldNames.PackrunChargeTypeDescription
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function
    Public Overrides Function ToString() As String
        Return Me.GetType().Name
    End Function
#End Region ' Public Functions

    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Matches the SELECT order in ListAsDataTable; for example, row(2) holds
    ''' PackrunChargeTypeDescription.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        PackrunId = 0
        PackrunChargeTypeId = 1
        PackrunChargeTypeDescription = 2
    End Enum
    ''' <summary>
    ''' Same flow as in vw_PackoutWebPortalApproval, except OrderBySection stays empty, so no ORDER
    ''' BY is sent and row order is left to the database.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        Dim WhereSection As String
        Dim OrderBySection As String = String.Empty
        Dim GroupBySection As String = String.Empty
        Dim SelectSql As String = "SELECT  dbo.vw_PackrunChargeTypes.PackrunId, dbo.vw_PackrunChargeTypes.PackrunChargeTypeId, dbo.vw_PackrunChargeTypes.PackrunChargeTypeDescription FROM dbo.vw_PackrunChargeTypes"
        WhereSection = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Try
            Using myDbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, SelectSql, WhereSection, OrderBySection, GroupBySection)
                Dim myDataTable As System.Data.DataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, myDbCommand)

                Return myDataTable
            End Using
        Catch ex As Exception
            ' Rethrown as a plain Exception carrying only the original message.
            Throw New Exception(ex.Message)
        End Try
    End Function

    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

    ''' <summary>
    ''' Only the label "Charge Type" is recognised, and it maps to PackrunChargeTypeDescription;
    ''' other labels are left out. An empty input gives an empty dictionary, and a repeated "Charge
    ''' Type" makes Dictionary.Add throw ArgumentException.
    ''' </summary>
    Public Overloads Function GetFieldnameLookupDictionary(fieldnameList As IEnumerable(Of String)) As Dictionary(Of String, String)
        Dim result As New Dictionary(Of String, String)
        For Each fieldname In fieldnameList
            Select Case fieldname
                Case "Charge Type"
                    result.Add(fieldname, FieldNames.PackrunChargeTypeDescription)
            End Select
        Next
        Return result
    End Function

    ''' <summary>
    ''' Pairs the caller's key name with the PackrunId column and Integer type; for example,
    ''' keyFieldName "Packrun" gives ("Packrun", "PackrunId", Integer). The argument is not checked.
    ''' </summary>
    Friend Function GetKeyFieldnameMap(keyFieldName As String) As Tuple(Of String, String, System.Type)
        Return New Tuple(Of String, String, Type)(keyFieldName, FieldNames.PackrunId, GetType(Integer))
    End Function

End Class
