' Reads the database view dbo.vw_PalletPackruns, which pairs pallet ids with packrun ids, into a
' DataTable. The constructor stores the system arguments and transaction, and every query then
' reuses them. ListAsDataTable selects both columns, builds the WHERE text from a FilterArguments
' instance and executes the resulting command. FieldNames, its ToArray and the column-index enum
' all keep the column order PalletId then PackrunId.
Option Explicit On
Option Strict On

Imports Torvovia.Core
Imports Torvovia.Core.Data
Imports Torvovia.Interfaces
Imports System.ComponentModel
Imports System.Reflection

<Global.System.Runtime.Serialization.DataContract()> _
Public Class vw_PalletPackruns

    ''' <summary>
    ''' Set once in the constructor and passed unchanged to every command ListAsDataTable builds, so
    ''' all queries of one instance share these arguments and this transaction.
    ''' </summary>
    Private mSysArgs As Torvovia.Interfaces.ISystemArguments
    Private mdbTransaction As System.Data.Common.DbTransaction

    Public Const TABLE_NAME As String = "vw_PalletPackruns"

    ''' <summary>
    ''' Maps a member's Name to its column name; for example, a member named PackrunId gives
    ''' "PackrunId". Any other name throws NotSupportedException, including the list properties
    ''' PalletIds and PackrunIds.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
        Select Case m.Name
            Case "PalletId"
                Return FieldNames.PalletId
            Case "PackrunId"
                Return FieldNames.PackrunId
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function

    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    Public Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        Dim sWhere As String
        Dim sSortExpression As String = String.Empty
        Dim sGroupByExpression As String = String.Empty

        Dim openString As String = "SELECT  " & "dbo.vw_PalletPackruns.PalletId, dbo.vw_PalletPackruns.PackrunId" & " FROM dbo.vw_PalletPackruns"
        ' The WHERE text comes from the filter arguments alone, because nothing here sets the sort
        ' and grouping expressions and they stay empty.
        sWhere = CreateWhereFromArrayList(filterArgs)

        Try
            ' The Using disposes the command once the DataTable has been returned.
            Using sqlCmd As System.Data.Common.DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, openString, sWhere, sSortExpression, sGroupByExpression)
                Return ExecuteDataTable(mSysArgs, mdbTransaction, sqlCmd)
            End Using
        Catch ex As Exception
            ' Any failure reaches the caller as a plain System.Exception holding only the original
            ' message, so callers cannot catch it by its original type.
            Throw New System.Exception(ex.Message)
        End Try

    End Function


    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments,
                   ByVal transaction As System.Data.Common.DbTransaction)

        mSysArgs = sysArgs
        mdbTransaction = transaction

    End Sub


    ''' <summary>
    ''' Each property takes an optional comparison operator, defaulting to "=", and records it with
    ''' the value under this view's table name and the matching FieldNames column.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        <DisplayName("False")>
        <RadPropertyKey(vw_PalletPackruns.TABLE_NAME, FieldNames.PalletId)>
        Public Overloads Property PalletId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(vw_PalletPackruns.TABLE_NAME, FieldNames.PalletId, 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_PalletPackruns.TABLE_NAME, FieldNames.PalletId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The write-only list form puts a condition on the same PalletId column as the
        ''' single-value property, using a list of ids instead of one.
        ''' </summary>
        Public Overloads WriteOnly Property PalletIds(Optional arithOperator As String = "=") As List(Of Integer)

            Set(value As List(Of Integer))
                SetFilter(vw_PalletPackruns.TABLE_NAME, FieldNames.PalletId, System.Data.DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
            End Set
        End Property

        <DisplayName("PackrunId")>
        <RadPropertyKey(vw_PalletPackruns.TABLE_NAME, FieldNames.PackrunId)>
        Public Overloads Property PackrunId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(vw_PalletPackruns.TABLE_NAME, FieldNames.PackrunId, 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_PalletPackruns.TABLE_NAME, FieldNames.PackrunId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Overloads WriteOnly Property PackrunIds(Optional arithOperator As String = "=") As List(Of Integer)

            Set(value As List(Of Integer))
                SetFilter(vw_PalletPackruns.TABLE_NAME, FieldNames.PackrunId, System.Data.DbType.Int32, value, arithOperator, "PackrunIds", "PackrunIds")
            End Set
        End Property

    End Class   'end of filter

    Public Class FieldNames

        Public Const PalletId As String = "PalletId"
        Public Const PackrunId As String = "PackrunId"

        Public Const OpenRecordSelect As String = "SELECT  PalletId, PackrunId FROM dbo.vw_PalletPackruns"

        Public Shared Function ToArray() As String()
            Return {PalletId,
                    PackrunId
                   }
        End Function

    End Class

    ''' <summary>
    ''' The ordinals follow the column order of the SELECT in ListAsDataTable, so PackrunId = 1
    ''' addresses the second selected column; reordering that SELECT means renumbering these values.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex

        PalletId = 0
        PackrunId = 1

    End Enum

End Class
