' Reads the ProduceDescription and DespatchID columns of the vw_OrderProduceCodes view into a
' DataTable, filtered by conditions collected in the nested FilterArguments. The constructor
' stores the system arguments and transaction, and ListAsDataTable hands both to CreateCommand and
' ExecuteDataTable with empty sort and limit clauses. FieldNames holds the column names shared by
' the filter properties, the property-to-column maps and the SELECT text. The column index enum
' follows the same column order as that SELECT.
Imports System.ComponentModel
Imports Torvovia.Core
Imports Torvovia.Interfaces

<Runtime.Serialization.DataContract()>
Public Class vw_OrderProduceCodes
#Region "Common Propertys and Methods"
    Private mSysArgs As ISystemArguments
    Private mdbTransaction As Common.DbTransaction
    Public Const TABLE_NAME As String = "vw_OrderProduceCodes"

    ''' <summary>
    ''' Maps a member used in a filter expression to its column name. Any member other than the two
    ''' listed throws NotSupportedException, so a new filterable column needs a case here as well as
    ''' a FieldNames constant.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ProduceDescription"
                Return FieldNames.ProduceDescription
            Case "DespatchId"
                Return FieldNames.DespatchId
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function
    Public Overrides Function ToString() As String
        Return Me.GetType().Name
    End Function
    Public ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property
    ''' <summary>
    ''' No ORDER BY or limit clause is supplied, so row order is whatever the query returns. Any
    ''' failure while building or running the command is rethrown as a plain Exception carrying only
    ''' the original message.
    ''' </summary>
    Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Dim sortOrderClause As String = String.Empty
        Dim limitOffsetClause As String = String.Empty
        Dim selectClause As String = "SELECT  dbo.vw_OrderProduceCodes.ProduceDescription, dbo.vw_OrderProduceCodes.DespatchID FROM dbo.vw_OrderProduceCodes"
        Dim whereClause As String = Data.CreateWhereFromArrayList(filterArgs)
        Try
            Using cmd = CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectClause, whereClause, sortOrderClause, limitOffsetClause)
                Return ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Function

    Public Sub New(sysArgs As ISystemArguments, transaction As Common.DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub
    ''' <summary>
    ''' Pairs the caller's key field name with the DespatchID column, typed as Int32, for other code
    ''' in the assembly that needs to match a key to this view.
    ''' </summary>
    Friend Function GetKeyFieldnameMap(keyFieldName As String) As Tuple(Of String, String, Type)
        Return New Tuple(Of String, String, Type)(keyFieldName, FieldNames.DespatchId, GetType(Int32))
    End Function

    ''' <summary>
    ''' Only the three spellings listed resolve, and all of them resolve to ProduceDescription; any
    ''' other name is skipped rather than rejected. A name repeated in the input array makes
    ''' Dictionary.Add throw ArgumentException.
    ''' </summary>
    Friend Function GetFieldnameLookupDictionary(ByVal fieldNameList() As String) As Dictionary(Of String, String)
        Dim returnList As New Dictionary(Of String, String)
        For Each fieldName In fieldNameList
            Select Case fieldName
                Case ("Produce"), ("Produce Description"), ("ProduceDescription")
                    returnList.Add(fieldName, FieldNames.ProduceDescription)
            End Select
        Next
        Return returnList
    End Function
#End Region

#Region " Filter Arguments Class "
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        <RadPropertyKey(TABLE_NAME, FieldNames.ProduceDescription), DisplayName("False")>
        Public Property ProduceDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProduceDescription, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.ProduceDescription, DbType.String, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' The getter passes 0 as the fallback value, so a stored filter of 0 reads back the same
        ''' as the fallback.
        ''' </summary>
        Public Property DespatchId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.DespatchId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.DespatchId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a list filter on the same DespatchID column as DespatchId, tagged with the name
        ''' DespatchIds; having no getter, it can only be written.
        ''' </summary>
        Public WriteOnly Property DespatchIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.DespatchId, DbType.Int32, value, arithOperator, "DespatchIds", "DespatchIds")
            End Set
        End Property

        Public Sub New()
        End Sub
    End Class
#End Region

#Region " FieldNames Nested Class "
    Public Class FieldNames
        Public Const ProduceDescription As String = "ProduceDescription"
        ''' <summary>
        ''' The value is spelled DespatchID while the constant's name is DespatchId; the SQL text
        ''' and the column lookups use this value.
        ''' </summary>
        Public Const DespatchId As String = "DespatchID"

        Public Const OpenRecordSelect As String = "SELECT  ProduceDescription, DespatchID FROM dbo.vw_OrderProduceCodes"

        Public Sub New()

        End Sub
        Public Shared Function ToArray() As String()
            Return New String() {ProduceDescription, DespatchId}
        End Function
    End Class
#End Region

#Region " ListAsDataTableColumnIndex Enum "
    ''' <summary>
    ''' Member order matches the column order in ListAsDataTable's SELECT, so ProduceDescription is
    ''' 0 and DespatchId is 1 when indexing the returned DataTable's columns.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        ProduceDescription
        DespatchId
    End Enum
#End Region

End Class
