' Reads rows of the database view vw_LocatedPalletInfo into a DataTable, with a nested
' FilterArguments class that collects typed conditions on the view's columns. Callers construct
' the class with system arguments and a transaction, fill a FilterArguments instance through its
' properties, then call ListAsDataTable. That method derives a WHERE clause from the filters and
' runs the query through the shared Data helpers. FieldNames, ToArray, ListAsDataTableColumnIndex
' and GetPropertysFieldName describe the same ten columns in the same order. That order must match
' the select list so that index-based reads of the result land on the right column.
#Region " vw_LocatedPalletInfo select "

Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Data.Common

<Runtime.Serialization.DataContractAttribute()> _
Partial Public Class vw_LocatedPalletInfo

    ''' <summary>
    ''' Set by the constructor and passed unchanged to both Data calls in ListAsDataTable.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Passed through as given, so a Nothing transaction reaches the Data helpers as Nothing rather
    ''' than being replaced here.
    ''' </summary>
    Private mdbTransaction As DbTransaction

    ''' <summary>
    ''' Shared key used by every filter property and by TableName, tying each filter entry to this
    ''' view.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_LocatedPalletInfo"

    Public Partial Class FilterArguments
        Inherits BaseFilterArguments


        ''' <summary>
        ''' Each property below stores or reads one column's condition, keyed by table name and
        ''' column name. The optional arithOperator lets a caller write, for instance,
        ''' filter.FruitPerPack(op) = 12 to use op instead of ExactMatchOperator. In this class only
        ''' PalletId carries RadPropertyKey.
        ''' </summary>
        <RadPropertyKey(vw_LocatedPalletInfo.TABLE_NAME, vw_LocatedPalletInfo.FieldNames.PalletId)> _
        <System.ComponentModel.DisplayName("False")> _
        Public Property PalletId(Optional ByVal arithOperator As String = BaseFilterArguments.ExactMatchOperator) As Integer
            Get
                ' The third argument is the default handed to GetFilterValue: 0 for integer
                ' filters, an empty string for text filters, and Nothing for the date, which VB
                ' turns into Date.MinValue.
                Return GetFilterValue(Of Integer)(vw_LocatedPalletInfo.TABLE_NAME, vw_LocatedPalletInfo.FieldNames.PalletId, 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_LocatedPalletInfo.TABLE_NAME, vw_LocatedPalletInfo.FieldNames.PalletId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only list form of the PalletId filter. It targets the same PalletId column as
        ''' Int32 and hands SetFilter the whole list plus the name PalletIds twice, and it has no
        ''' getter to read the list back.
        ''' </summary>
        Public WriteOnly Property PalletIds(Optional ByVal arithOperator As String = BaseFilterArguments.ExactMatchOperator) As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_LocatedPalletInfo.TABLE_NAME, vw_LocatedPalletInfo.FieldNames.PalletId, DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
            End Set
        End Property

        Public Property PalletNumber(Optional ByVal arithOperator As String = BaseFilterArguments.ExactMatchOperator) As String
            Get
                Return GetFilterValue(Of String)(vw_LocatedPalletInfo.TABLE_NAME, vw_LocatedPalletInfo.FieldNames.PalletNumber, "")
            End Get
            Set(value As String)
                SetFilter(vw_LocatedPalletInfo.TABLE_NAME, vw_LocatedPalletInfo.FieldNames.PalletNumber, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property ProductCode(Optional ByVal arithOperator As String = BaseFilterArguments.ExactMatchOperator) As String
            Get
                Return GetFilterValue(Of String)(vw_LocatedPalletInfo.TABLE_NAME, vw_LocatedPalletInfo.FieldNames.ProductCode, "")
            End Get
            Set(value As String)
                SetFilter(vw_LocatedPalletInfo.TABLE_NAME, vw_LocatedPalletInfo.FieldNames.ProductCode, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property DespatchRef(Optional ByVal arithOperator As String = BaseFilterArguments.ExactMatchOperator) As String
            Get
                Return GetFilterValue(Of String)(vw_LocatedPalletInfo.TABLE_NAME, vw_LocatedPalletInfo.FieldNames.DespatchRef, "")
            End Get
            Set(value As String)
                SetFilter(vw_LocatedPalletInfo.TABLE_NAME, vw_LocatedPalletInfo.FieldNames.DespatchRef, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property OrderNumber(Optional ByVal arithOperator As String = BaseFilterArguments.ExactMatchOperator) As String
            Get
                Return GetFilterValue(Of String)(vw_LocatedPalletInfo.TABLE_NAME, vw_LocatedPalletInfo.FieldNames.OrderNumber, "")
            End Get
            Set(value As String)
                SetFilter(vw_LocatedPalletInfo.TABLE_NAME, vw_LocatedPalletInfo.FieldNames.OrderNumber, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property CustomerCode(Optional ByVal arithOperator As String = BaseFilterArguments.ExactMatchOperator) As String
            Get
                Return GetFilterValue(Of String)(vw_LocatedPalletInfo.TABLE_NAME, vw_LocatedPalletInfo.FieldNames.CustomerCode, "")
            End Get
            Set(value As String)
                SetFilter(vw_LocatedPalletInfo.TABLE_NAME, vw_LocatedPalletInfo.FieldNames.CustomerCode, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property TransportCompanyCode(Optional ByVal arithOperator As String = BaseFilterArguments.ExactMatchOperator) As String
            Get
                Return GetFilterValue(Of String)(vw_LocatedPalletInfo.TABLE_NAME, vw_LocatedPalletInfo.FieldNames.TransportCompanyCode, "")
            End Get
            Set(value As String)
                SetFilter(vw_LocatedPalletInfo.TABLE_NAME, vw_LocatedPalletInfo.FieldNames.TransportCompanyCode, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property Colour(Optional ByVal arithOperator As String = BaseFilterArguments.ExactMatchOperator) As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_LocatedPalletInfo.TABLE_NAME, vw_LocatedPalletInfo.FieldNames.Colour, 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_LocatedPalletInfo.TABLE_NAME, vw_LocatedPalletInfo.FieldNames.Colour, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property DespatchDate(Optional ByVal arithOperator As String = BaseFilterArguments.ExactMatchOperator) As Date
            Get
                Return GetFilterValue(Of Date)(vw_LocatedPalletInfo.TABLE_NAME, vw_LocatedPalletInfo.FieldNames.DespatchDate, Nothing)
            End Get
            Set(value As Date)
                SetFilter(vw_LocatedPalletInfo.TABLE_NAME, vw_LocatedPalletInfo.FieldNames.DespatchDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets both bounds of a DespatchDate range in one call instead of going through the
        ''' single-value DespatchDate property. Both dates go to SetDateRange as given, with no
        ''' check here that fromDate precedes toDate.
        ''' </summary>
        Public Sub DespatchDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(vw_LocatedPalletInfo.TABLE_NAME, vw_LocatedPalletInfo.FieldNames.DespatchDate, fromDate, toDate)
        End Sub


        Public Property FruitPerPack(Optional ByVal arithOperator As String = BaseFilterArguments.ExactMatchOperator) As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_LocatedPalletInfo.TABLE_NAME, vw_LocatedPalletInfo.FieldNames.FruitPerPack, 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_LocatedPalletInfo.TABLE_NAME, vw_LocatedPalletInfo.FieldNames.FruitPerPack, DbType.Int32, value, arithOperator)
            End Set
        End Property

    End Class

    Public Class FieldNames

        Public Const PalletId As String = "PalletId"
        Public Const PalletNumber As String = "PalletNumber"
        Public Const ProductCode As String = "ProductCode"
        Public Const DespatchRef As String = "DespatchRef"
        Public Const OrderNumber As String = "OrderNumber"
        Public Const CustomerCode As String = "CustomerCode"
        Public Const TransportCompanyCode As String = "TransportCompanyCode"
        Public Const Colour As String = "Colour"
        Public Const DespatchDate As String = "DespatchDate"
        Public Const FruitPerPack As String = "FruitPerPack"
        ''' <summary>
        ''' Lists the columns without the dbo.vw_LocatedPalletInfo prefix that ListAsDataTable uses;
        ''' keep both in the same column order.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PalletId, PalletNumber, ProductCode, DespatchRef, OrderNumber, CustomerCode, TransportCompanyCode, Colour, DespatchDate, FruitPerPack FROM dbo.vw_LocatedPalletInfo"

        ''' <summary>
        ''' Builds a new array on each call, so a caller may change it without affecting later
        ''' calls. Order matches ListAsDataTableColumnIndex, for example element 8 is DespatchDate.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {FieldNames.PalletId, FieldNames.PalletNumber, FieldNames.ProductCode, FieldNames.DespatchRef, FieldNames.OrderNumber, FieldNames.CustomerCode, FieldNames.TransportCompanyCode, FieldNames.Colour, FieldNames.DespatchDate, FieldNames.FruitPerPack}
        End Function

    End Class

    ''' <summary>
    ''' Positions of the columns in the DataTable from ListAsDataTable, which follow the SELECT list
    ''' order. For example, row(ListAsDataTableColumnIndex.Colour) reads index 7, the eighth
    ''' selected column. Adding or reordering a column in sSelect needs a matching change here.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        PalletId = 0
        PalletNumber = 1
        ProductCode = 2
        DespatchRef = 3
        OrderNumber = 4
        CustomerCode = 5
        TransportCompanyCode = 6
        Colour = 7
        DespatchDate = 8
        FruitPerPack = 9
    End Enum

    ''' <summary>
    ''' Translates a member's name into the view column name for filter expressions. Every supported
    ''' name equals its column, so a member named Colour yields "Colour", while any other name, such
    ''' as TableName, throws NotSupportedException. Only m.Name is read, so a member of any type
    ''' with a matching name is accepted.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String

        Select Case m.Name

            Case "PalletId"
                Return vw_LocatedPalletInfo.FieldNames.PalletId

            Case "PalletNumber"
                Return vw_LocatedPalletInfo.FieldNames.PalletNumber

            Case "ProductCode"
                Return vw_LocatedPalletInfo.FieldNames.ProductCode

            Case "DespatchRef"
                Return vw_LocatedPalletInfo.FieldNames.DespatchRef

            Case "OrderNumber"
                Return vw_LocatedPalletInfo.FieldNames.OrderNumber

            Case "CustomerCode"
                Return vw_LocatedPalletInfo.FieldNames.CustomerCode

            Case "TransportCompanyCode"
                Return vw_LocatedPalletInfo.FieldNames.TransportCompanyCode

            Case "Colour"
                Return vw_LocatedPalletInfo.FieldNames.Colour

            Case "DespatchDate"
                Return vw_LocatedPalletInfo.FieldNames.DespatchDate

            Case "FruitPerPack"
                Return vw_LocatedPalletInfo.FieldNames.FruitPerPack

            Case Else
                Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

    End Function

    ''' <summary>
    ''' Returns the runtime type name, which for this class is vw_LocatedPalletInfo whatever the
    ''' field values.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return [GetType]().Name
    End Function

    Public ReadOnly Property TableName As String
        Get
            Return vw_LocatedPalletInfo.TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Combines the fixed column list, WHERE text derived from filterArgs, and empty GROUP BY and
    ''' ORDER BY. Rows therefore come back in whatever order the database chooses.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sWhere As String
        Dim sGroupBy As String = String.Empty
        Dim sOrderBy As String = String.Empty

        Dim sSelect As String = "SELECT  " & _
                "dbo.vw_LocatedPalletInfo.PalletId, " & _
                "dbo.vw_LocatedPalletInfo.PalletNumber, " & _
                "dbo.vw_LocatedPalletInfo.ProductCode, " & _
                "dbo.vw_LocatedPalletInfo.DespatchRef, " & _
                "dbo.vw_LocatedPalletInfo.OrderNumber, " & _
                "dbo.vw_LocatedPalletInfo.CustomerCode, " & _
                "dbo.vw_LocatedPalletInfo.TransportCompanyCode, " & _
                "dbo.vw_LocatedPalletInfo.Colour, " & _
                "dbo.vw_LocatedPalletInfo.DespatchDate, " & _
                "dbo.vw_LocatedPalletInfo.FruitPerPack " & _
            "FROM dbo.vw_LocatedPalletInfo"

        ' The same filterArgs also goes to CreateCommand, so the WHERE text and the command are
        ' built from one filter set.
        sWhere = Data.CreateWhereFromArrayList(filterArgs)

        Try
            ' The Using block disposes the command once ExecuteDataTable returns or throws.
            Using cmd As DbCommand = Data.CreateCommand(Me.mSysArgs, Me.mdbTransaction, filterArgs, sSelect, sWhere, sOrderBy, sGroupBy)
                Return Data.ExecuteDataTable(Me.mSysArgs, Me.mdbTransaction, cmd)
            End Using

        Catch ex As System.Exception
            ' Callers receive a plain Exception carrying only the original message; the original
            ' exception type and inner exception are not attached.
            Throw New Exception(ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Both arguments are stored without checks, and ListAsDataTable reuses them on each call, so
    ''' one instance can run several queries on the same transaction.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        Me.mSysArgs = sysArgs
        Me.mdbTransaction = transaction
    End Sub

End Class
#End Region
