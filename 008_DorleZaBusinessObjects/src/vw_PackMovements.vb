' Reads rows from the database view vw_PackMovements into a DataTable, optionally narrowed by
' caller-supplied filters. The constructor captures system arguments and a transaction.
' ListAsDataTable combines a fixed SELECT with a WHERE clause built from a FilterArguments
' instance and runs it through Torvovia.Core.Data under that transaction. The nested
' FilterArguments class records one condition per view column through its base class. FieldNames
' supplies the column names shared by the filters, the member-name lookup and ToArray, and
' ListAsDataTableColumnIndex gives each column's position in the result.
#Region "Imports"

Imports System.Data.Common
Imports System.Runtime.Serialization
Imports Torvovia.Interfaces
Imports System.Reflection
Imports Torvovia.Core
Imports System.ComponentModel

#End Region

''' <summary>
''' Instances carry no row data, only the context needed to query the view, so one instance can be
''' reused for several ListAsDataTable calls within the same transaction.
''' </summary>
<DataContract>
Public Class vw_PackMovements

#Region "Class Level Declarations"

    ''' <summary>
    ''' Set only by the constructor and passed unchanged to both Torvovia.Core.Data calls in
    ''' ListAsDataTable.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' The caller's transaction is reused so the SELECT runs inside whatever unit of work the
    ''' caller already has open; committing or disposing it stays with the caller.
    ''' </summary>
    Private mdbTransaction As DbTransaction

    ''' <summary>
    ''' Serves both as TableName and as the table key that every FilterArguments property stores
    ''' with its condition, so it has to match the view named in the SELECT.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_PackMovements"

#End Region

#Region "Field Name Lookup"

    ''' <summary>
    ''' Translates a member name used in a filter expression into the view's column name; for
    ''' example, DespatchDate yields "Date" and AppUser yields "App User". Any name not listed,
    ''' including the list property PalletIds, throws NotSupportedException rather than falling back
    ''' to the member name.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        Select Case m.Name
            Case "PalletId"
                Return FieldNames.PalletId
            Case "DespatchDate"
                Return FieldNames.DespatchDate
            Case "Pack"
                Return FieldNames.Pack
            Case "Transaction"
                Return FieldNames.Transaction
            Case "Pc"
                Return FieldNames.Pc
            Case "Version"
                Return FieldNames.Version
            Case "AppUser"
                Return FieldNames.AppUser
            Case "CurrentPallet"
                Return FieldNames.CurrentPallet
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Reports the runtime type name, so a derived class would show its own name rather than
    ''' TABLE_NAME.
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

#Region "List As DataTable"

    ''' <summary>
    ''' Returns the matching rows with the eight columns in the order fixed by
    ''' ListAsDataTableColumnIndex. Only filterArgs narrows the result, and ORDER BY and GROUP BY
    ''' are left empty, so no sort is applied and row order is decided by the database.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        Dim dtResults As DataTable
        Dim orderByArgs As String = String.Empty
        Dim groupByArgs As String = String.Empty

        ' [Transaction] and [App User] need brackets, the first because it is a reserved word and
        ' the second because it contains a space. The column order here is the order the index
        ' enum relies on.
        Dim preFilterSql As String = "SELECT  dbo.vw_PackMovements.PalletID, dbo.vw_PackMovements.Date, dbo.vw_PackMovements.Pack, dbo.vw_PackMovements.[Transaction], dbo.vw_PackMovements.PC, dbo.vw_PackMovements.Version, dbo.vw_PackMovements.[App User], dbo.vw_PackMovements.CurrentPallet FROM dbo.vw_PackMovements"
        ' This runs before the Try, so any failure while building the WHERE text reaches the
        ' caller as its original exception instead of being rewrapped below.
        Dim filterSql As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Try

            ' The command receives the SELECT, WHERE, ORDER BY and GROUP BY pieces along with
            ' filterArgs itself. The Using block disposes it once the table has been filled; the
            ' DataTable stays usable afterwards.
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
            ' Callers receive a plain Exception that carries only the original message, so
            ' catching a specific provider exception type around this method will not match.
            Throw New Exception(ex.Message)
        End Try

    End Function

#End Region

#End Region

#Region "Constructor"

    ''' <summary>
    ''' Both arguments are stored as given, with no checks; every later ListAsDataTable call on this
    ''' instance uses this same transaction.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

#End Region

#Region "FilterArguments"

    ''' <summary>
    ''' The optional arithOperator defaults to "=". So f.PalletId = 42 asks for PalletID = 42, while
    ''' f.PalletId("&gt;") = 42 asks for PalletID &gt; 42.
    ''' </summary>
    <DefaultMember("PalletId")>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        <DisplayName("False")>
        <RadPropertyKey(TABLE_NAME, FieldNames.PalletId)>
        Public Property PalletId(Optional arithOperator As String = "=") As Integer
            Get
                ' Reads back the value recorded for PalletID, passing 0 as the default to
                ' GetFilterValue.
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PalletId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PalletId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Targets the same PalletID column as PalletId but hands SetFilter the whole list together
        ''' with the "PalletIds" names. With no getter, a list once set cannot be read back through
        ''' this property.
        ''' </summary>
        Public WriteOnly Property PalletIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.PalletId, DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
            End Set
        End Property

        ''' <summary>
        ''' Filters the view's Date column; the property name differs from the column name, which is
        ''' why FieldNames.DespatchDate holds "Date". The getter passes DateTime.MinValue as its
        ''' default.
        ''' </summary>
        Public Property DespatchDate(Optional arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DespatchDate, DateTime.MinValue)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, FieldNames.DespatchDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets both bounds on the Date column in a single SetDateRange call, rather than two
        ''' DespatchDate assignments that would share one column key.
        ''' </summary>
        Public Sub DespatchDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.DespatchDate, fromDate, toDate)
        End Sub

        Public Property Pack(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.Pack, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.Pack, DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Brackets are needed because Transaction is a VB keyword; the column it filters is also
        ''' named Transaction.
        ''' </summary>
        Public Property [Transaction](Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.Transaction, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.Transaction, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property Pc(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.Pc, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.Pc, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property Version(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.Version, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.Version, DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Writes to the "App User" column, whose space is kept in FieldNames.AppUser.
        ''' </summary>
        Public Property AppUser(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.AppUser, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.AppUser, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property CurrentPallet(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.CurrentPallet, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.CurrentPallet, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Sub New()
        End Sub

    End Class

#End Region

#Region "FieldNames"

    ''' <summary>
    ''' Holds the view's column names; they must match the SELECT text exactly, including "Date" for
    ''' DespatchDate and the space in "App User".
    ''' </summary>
    Public Class FieldNames

        Public Const PalletId As String = "PalletID"
        Public Const DespatchDate As String = "Date"
        Public Const Pack As String = "Pack"
        Public Const Transaction As String = "Transaction"
        Public Const Pc As String = "PC"
        Public Const Version As String = "Version"
        Public Const AppUser As String = "App User"
        Public Const CurrentPallet As String = "CurrentPallet"
        ''' <summary>
        ''' Lists the same eight columns as ListAsDataTable's SELECT, but unqualified and with no
        ''' filter applied.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PalletID, Date, Pack, [Transaction], PC, Version, [App User], CurrentPallet FROM dbo.vw_PackMovements"

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Returns the names in the same order as ListAsDataTableColumnIndex, so element 1 is
        ''' "Date" and element 6 is "App User".
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {PalletId, DespatchDate, Pack, Transaction, Pc, Version, AppUser, CurrentPallet}
        End Function

    End Class

#End Region

#Region "Column Indexes"

    ''' <summary>
    ''' Positions of the columns that ListAsDataTable returns. For example,
    ''' row(ListAsDataTableColumnIndex.AppUser) reads column 6, which is "App User".
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        PalletId = 0
        DespatchDate = 1
        Pack = 2
        Transaction = 3
        Pc = 4
        Version = 5
        AppUser = 6
        CurrentPallet = 7
    End Enum

#End Region

End Class
