' Reads block codes and descriptions tied to inwards receipts from
' dbo.vw_InwardsReceiptBlockCodes. FilterArguments collects conditions on the three view columns.
' ListAsDataTable turns them into a WHERE clause on a fixed SELECT, run with the constructor's
' system arguments and transaction. GetFieldnameLookupDictionary translates caller-facing names,
' such as supplier module labels, into this view's columns. GetKeyFieldnameMap pairs a caller's
' key column with this view's InwardsReceiptId as an Integer key.
Option Explicit On
Imports System.Data.Common
Imports System.ComponentModel
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Runtime.Serialization
Imports System.Reflection
<DataContract()>
Public Class vw_InwardsReceiptBlockCodes

    Private mSysArgs As ISystemArguments
    Private mdbTransaction As DbTransaction

    Public Const TABLE_NAME As String = "vw_InwardsReceiptBlockCodes"

    ''' <summary>
    ''' Only BlockCode, InwardsReceiptId and BlockDescription resolve. Any other member name,
    ''' including InwardsReceiptIds, throws NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Dim propertyName As String = m.Name
        Select Case propertyName
            Case "BlockCode"
                Return FieldNames.BlockCode
            Case "InwardsReceiptId"
                Return FieldNames.InwardsReceiptId
            Case "BlockDescription"
                Return FieldNames.BlockDescription
            Case Else
                Throw New NotSupportedException("Using the property '" & propertyName & "' in filter expressions is not supported.")
        End Select
    End Function

    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function

    Public ReadOnly Property TableName As String
        Get
            Return "vw_InwardsReceiptBlockCodes"
        End Get
    End Property

    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        ''' <summary>
        ''' Setters record a condition on one column with the given operator, which defaults to "=".
        ''' Getters ignore the operator and read the stored value, with "" or 0 as the fallback.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, FieldNames.BlockCode)>
        <Global.System.ComponentModel.DisplayNameAttribute("False")>
        Public Property BlockCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_InwardsReceiptBlockCodes.TABLE_NAME, FieldNames.BlockCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_InwardsReceiptBlockCodes.TABLE_NAME, FieldNames.BlockCode, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property InwardsReceiptId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_InwardsReceiptBlockCodes.TABLE_NAME, FieldNames.InwardsReceiptId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_InwardsReceiptBlockCodes.TABLE_NAME, FieldNames.InwardsReceiptId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Takes a Microsoft.VisualBasic.Collection rather than a List(Of Integer). It records a
        ''' set of receipt ids against the InwardsReceiptId column under the name InwardsReceiptIds,
        ''' and it has no getter.
        ''' </summary>
        Public WriteOnly Property InwardsReceiptIds(Optional arithOperator As String = "=") As Microsoft.VisualBasic.Collection
            Set(ByVal value As Microsoft.VisualBasic.Collection)
                SetFilter(vw_InwardsReceiptBlockCodes.TABLE_NAME, FieldNames.InwardsReceiptId, DbType.Int32, value, arithOperator, "InwardsReceiptIds", "InwardsReceiptIds")
            End Set
        End Property

        Public Property BlockDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_InwardsReceiptBlockCodes.TABLE_NAME, FieldNames.BlockDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_InwardsReceiptBlockCodes.TABLE_NAME, FieldNames.BlockDescription, DbType.String, value, arithOperator)
            End Set
        End Property

    End Class

    Public Class FieldNames
        Public Const BlockCode As String = "BlockCode"
        Public Const InwardsReceiptId As String = "InwardsReceiptId"
        Public Const BlockDescription As String = "BlockDescription"
        Public Const OpenRecordSelect As String = "SELECT  BlockCode, InwardsReceiptId, BlockDescription FROM dbo.vw_InwardsReceiptBlockCodes"
        Public Shared Function ToArray() As String()
            Return {FieldNames.BlockCode, FieldNames.InwardsReceiptId, FieldNames.BlockDescription}
        End Function
    End Class

    ''' <summary>
    ''' Builds a map from each recognised caller name to a view column and skips names with no
    ''' match. For the input Module, Block Description, Other, the result maps Module to BlockCode
    ''' and Block Description to BlockDescription.
    ''' </summary>
    Public Function GetFieldnameLookupDictionary(ByVal fieldnameList As IEnumerable(Of String)) As Dictionary(Of String, String)
        Dim dict As New Dictionary(Of String, String)
        For Each fieldname As String In fieldnameList
            Select Case fieldname
                Case "SupplierModuleCode", "Modules", "SupplierModule", "Module Code", "Supplier Module Code", "Supplier Module", "Module"
                    ' Dictionary.Add throws ArgumentException when a recognised name appears twice
                    ' in fieldnameList, so callers must pass distinct names.
                    dict.Add(fieldname, FieldNames.BlockCode)
                Case "SupplierModuleDescription", "Supplier Module Description", "BlockDescription", "Block Description"
                    dict.Add(fieldname, FieldNames.BlockDescription)
                Case Else
            End Select
        Next
        Return dict
    End Function

    ''' <summary>
    ''' The result depends only on the argument: the tuple is always (keyFieldName,
    ''' "InwardsReceiptId", Integer). It tells the caller which column of this view matches its key
    ''' and that the key is an Integer.
    ''' </summary>
    Friend Function GetKeyFieldnameMap(ByVal keyFieldName As String) As Global.System.Tuple(Of String, String, Type)
        Return New Tuple(Of String, String, Type)(keyFieldName, FieldNames.InwardsReceiptId, GetType(Integer))
    End Function

    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
        Dim sql As String = String.Empty
        Dim sqlWhere As String
        Dim sqlFrom As String = String.Empty
        Dim sqlOrderBy As String = String.Empty
        ' Column order here is BlockCode, InwardsReceiptId, BlockDescription, the same as ToArray.
        ' This class declares no column index enum, so code reading the table relies on this order
        ' or on column names.
        sql = "SELECT  dbo.vw_InwardsReceiptBlockCodes.BlockCode, dbo.vw_InwardsReceiptBlockCodes.InwardsReceiptId, dbo.vw_InwardsReceiptBlockCodes.BlockDescription FROM dbo.vw_InwardsReceiptBlockCodes"
        sqlWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Try
            Using dbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sql, sqlWhere, sqlFrom, sqlOrderBy)
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, dbCommand)
            End Using
        Catch e As Exception
            ' Failures are rethrown as a plain System.Exception holding only the message. The
            ' original exception type and stack trace are dropped.
            Throw New System.Exception(e.Message)
        End Try
    End Function

    ''' <summary>
    ''' The transaction argument is required here, unlike in vw_InwardsBinsforInvoice, though
    ''' Nothing can still be passed explicitly.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        Me.mSysArgs = sysArgs
        Me.mdbTransaction = transaction
    End Sub
End Class
