' Reads the database view dbo.vw_PalletPacksExported into a DataTable, with a pallet id, pack id,
' exported flag, pack number and pallet number on each row. The constructor stores the system
' arguments and transaction, and ListAsDataTable reuses them for every query. ListAsDataTable
' selects the five columns, builds the WHERE text from a FilterArguments instance, and executes
' the command inside a Using block. FilterArguments records typed per-column conditions keyed by
' TABLE_NAME and the FieldNames constants. GetPropertysFieldName maps a property name back to
' those same column names.
Option Explicit On
Option Strict On

Imports Torvovia.Core
Imports Torvovia.Core.Data
Imports Torvovia.Interfaces
Imports System.ComponentModel
Imports System.Reflection

<Global.System.Runtime.Serialization.DataContract()> _
Public Class vw_PalletPacksExported

    ''' <summary>
    ''' Set once in the constructor; every command built by ListAsDataTable gets this same pair.
    ''' </summary>
    Private mSysArgs As Torvovia.Interfaces.ISystemArguments
    Private mdbTransaction As System.Data.Common.DbTransaction

    Public Const TABLE_NAME As String = "vw_PalletPacksExported"

    ''' <summary>
    ''' Property names map to column names, and they are not always identical: the member PackId
    ''' returns FieldNames.PackId, which is "PackID". Unlisted names, such as PalletIds or PackIds,
    ''' throw NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
        Select Case m.Name
            Case "PalletId"
                Return FieldNames.PalletId
            Case "PackId"
                Return FieldNames.PackId
            Case "Exported"
                Return FieldNames.Exported
            Case "PackNumber"
                Return FieldNames.PackNumber
            Case "PalletNumber"
                Return FieldNames.PalletNumber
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

        Dim openString As String = "SELECT  " & "dbo.vw_PalletPacksExported.PalletId, dbo.vw_PalletPacksExported.PackID, dbo.vw_PalletPacksExported.Exported, dbo.vw_PalletPacksExported.PackNumber, dbo.vw_PalletPacksExported.PalletNumber" & " FROM dbo.vw_PalletPacksExported"
        ' Only the filter arguments shape the WHERE text, because the sort and grouping
        ' expressions stay empty and nothing in this class sets them.
        sWhere = CreateWhereFromArrayList(filterArgs)

        Try
            ' The command is disposed when the Using block ends, after the DataTable has been
            ' returned.
            Using sqlCmd As System.Data.Common.DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, openString, sWhere, sSortExpression, sGroupByExpression)
                Return ExecuteDataTable(mSysArgs, mdbTransaction, sqlCmd)
            End Using
        Catch ex As Exception
            ' The caller sees a plain System.Exception with only the original message, not the
            ' original exception type.
            Throw New System.Exception(ex.Message)
        End Try

    End Function


    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments,
                   ByVal transaction As System.Data.Common.DbTransaction)

        mSysArgs = sysArgs
        mdbTransaction = transaction

    End Sub


    ''' <summary>
    ''' Every property accepts an optional operator, defaulting to "=", and each setter passes the
    ''' DbType matching its column: Int32 for ids, Boolean for Exported and String for the two
    ''' numbers.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        <DisplayName("False")>
        <RadPropertyKey(vw_PalletPacksExported.TABLE_NAME, FieldNames.PalletId)>
        Public Overloads Property PalletId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(vw_PalletPacksExported.TABLE_NAME, FieldNames.PalletId, 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_PalletPacksExported.TABLE_NAME, FieldNames.PalletId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' This write-only list form targets the same PalletId column as PalletId, using a list of
        ''' ids instead of a single value.
        ''' </summary>
        Public Overloads WriteOnly Property PalletIds(Optional arithOperator As String = "=") As List(Of Integer)

            Set(value As List(Of Integer))
                SetFilter(vw_PalletPacksExported.TABLE_NAME, FieldNames.PalletId, System.Data.DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
            End Set
        End Property

        <DisplayName("PackId")>
        <RadPropertyKey(vw_PalletPacksExported.TABLE_NAME, FieldNames.PackId)>
        Public Overloads Property PackId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(vw_PalletPacksExported.TABLE_NAME, FieldNames.PackId, 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_PalletPacksExported.TABLE_NAME, FieldNames.PackId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Overloads WriteOnly Property PackIds(Optional arithOperator As String = "=") As List(Of Integer)

            Set(value As List(Of Integer))
                SetFilter(vw_PalletPacksExported.TABLE_NAME, FieldNames.PackId, System.Data.DbType.Int32, value, arithOperator, "PackIds", "PackIds")
            End Set
        End Property

        <DisplayName("Exported")>
        <RadPropertyKey(vw_PalletPacksExported.TABLE_NAME, FieldNames.Exported)>
        Public Overloads Property Exported(Optional arithOperator As String = "=") As Boolean
            Get
                ' False is passed as the default value argument, matching the Boolean type of this
                ' column.
                Return GetFilterValue(vw_PalletPacksExported.TABLE_NAME, FieldNames.Exported, False)
            End Get
            Set(value As Boolean)
                SetFilter(vw_PalletPacksExported.TABLE_NAME, FieldNames.Exported, System.Data.DbType.Boolean, value, arithOperator)
            End Set
        End Property

        <DisplayName("PackNumber")>
        <RadPropertyKey(vw_PalletPacksExported.TABLE_NAME, FieldNames.PackNumber)>
        Public Overloads Property PackNumber(Optional arithOperator As String = "=") As String
            Get
                ' The default value argument here is an empty string, in line with the String
                ' DbType used by the setter.
                Return GetFilterValue(vw_PalletPacksExported.TABLE_NAME, FieldNames.PackNumber, "")
            End Get
            Set(value As String)
                SetFilter(vw_PalletPacksExported.TABLE_NAME, FieldNames.PackNumber, System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        <DisplayName("PalletNumber")>
        <RadPropertyKey(vw_PalletPacksExported.TABLE_NAME, FieldNames.PalletNumber)>
        Public Overloads Property PalletNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(vw_PalletPacksExported.TABLE_NAME, FieldNames.PalletNumber, "")
            End Get
            Set(value As String)
                SetFilter(vw_PalletPacksExported.TABLE_NAME, FieldNames.PalletNumber, System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

    End Class   'end of filter

    Public Class FieldNames

        Public Const PalletId As String = "PalletId"
        ''' <summary>
        ''' The column name is spelled "PackID", and this spelling matches the SELECT in
        ''' ListAsDataTable and OpenRecordSelect; the member and filter property keep the spelling
        ''' PackId.
        ''' </summary>
        Public Const PackId As String = "PackID"
        Public Const Exported As String = "Exported"
        Public Const PackNumber As String = "PackNumber"
        Public Const PalletNumber As String = "PalletNumber"

        ''' <summary>
        ''' Lists the same five columns in the same order as the SELECT in ListAsDataTable, but
        ''' without the dbo.vw_PalletPacksExported prefix on each column.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PalletId, PackID, Exported, PackNumber, PalletNumber FROM dbo.vw_PalletPacksExported"

        ''' <summary>
        ''' Returns the column names in the order of the enum below, so the element at index 2 is
        ''' "Exported".
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {PalletId,
                    PackId,
                    Exported,
                    PackNumber,
                    PalletNumber
                   }
        End Function

    End Class

    ''' <summary>
    ''' The ordinals follow the SELECT order in ListAsDataTable; for example, PackNumber = 3 reads
    ''' the fourth selected column. Any change to that column order must be made here and in ToArray
    ''' too.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex

        PalletId = 0
        PackId = 1
        Exported = 2
        PackNumber = 3
        PalletNumber = 4

    End Enum

End Class
