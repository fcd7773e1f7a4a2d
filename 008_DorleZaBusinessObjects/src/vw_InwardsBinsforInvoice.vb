' Reads rows of the dbo.vw_InwardsBinsforInvoice view as a DataTable: pallet, load, product,
' grade, handling unit, crate count, supplier and receipt date. A caller fills a nested
' FilterArguments with one property per condition and passes it to ListAsDataTable. That method
' turns the stored filters into a WHERE clause and runs a fixed SELECT, using the system arguments
' and optional transaction captured by the constructor. FieldNames holds the column names shared
' by the filters, the reflection lookup and the SELECT. ListAsDataTableColumnIndex gives each
' column's position in the returned table.
Option Explicit On
Imports System.Data.Common
Imports System.ComponentModel
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Runtime.Serialization
Imports System.Reflection
<DataContract()>
Public Class vw_InwardsBinsforInvoice

    ''' <summary>
    ''' Set only by the constructor. It is passed unchanged, together with mdbTransaction, to both
    ''' the command build and the execution in ListAsDataTable, so every query from one instance
    ''' uses the same system arguments and transaction.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    Private mdbTransaction As DbTransaction

    ''' <summary>
    ''' Every filter recorded by FilterArguments is keyed by this name plus a FieldNames column. The
    ''' TableName property returns the same text as a separate literal, so the two must be changed
    ''' together.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_InwardsBinsforInvoice"

    ''' <summary>
    ''' Maps a reflected member to its view column by the member's name, for filter expressions
    ''' built from property references. For example, a MemberInfo named ReceiptedDate yields
    ''' "ReceiptedDate".
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Dim propertyName As String = m.Name
        Select Case propertyName
            Case "PalletNumber"
                Return FieldNames.PalletNumber
            Case "ExternalLoadRef"
                Return FieldNames.ExternalLoadRef
            Case "ProductDescription"
                Return FieldNames.ProductDescription
            Case "GradeDescription"
                Return FieldNames.GradeDescription
            Case "HandlingUnitCode"
                Return FieldNames.HandlingUnitCode
            Case "Crates"
                Return FieldNames.Crates
            Case "SupplierId"
                Return FieldNames.SupplierId
            Case "ReceiptedDate"
                Return FieldNames.ReceiptedDate
            ' Any other name, SupplierIds included, throws instead of returning a column, so only
            ' the eight view columns can be used this way.
            Case Else
                Throw New NotSupportedException("Using the property '" & propertyName & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Returns the class name rather than any row data, so displaying an instance shows
    ''' "vw_InwardsBinsforInvoice".
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function

    Public ReadOnly Property TableName As String
        Get
            Return "vw_InwardsBinsforInvoice"
        End Get
    End Property

    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        ''' <summary>
        ''' Each property follows one pattern: the setter records a condition on one column with its
        ''' DbType and a comparison operator that defaults to "=". For example,
        ''' filter.Crates("&gt;=") = 10 records Crates &gt;= 10, while filter.Crates = 10 records
        ''' Crates = 10.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, FieldNames.PalletNumber)>
        <Global.System.ComponentModel.DisplayNameAttribute("False")>
        Public Property PalletNumber(Optional arithOperator As String = "=") As String
            Get
                ' The getter ignores arithOperator. The last argument is the fallback value, an
                ' empty string for text columns.
                Return GetFilterValue(Of String)(vw_InwardsBinsforInvoice.TABLE_NAME, FieldNames.PalletNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_InwardsBinsforInvoice.TABLE_NAME, FieldNames.PalletNumber, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property ExternalLoadRef(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_InwardsBinsforInvoice.TABLE_NAME, FieldNames.ExternalLoadRef, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_InwardsBinsforInvoice.TABLE_NAME, FieldNames.ExternalLoadRef, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property ProductDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_InwardsBinsforInvoice.TABLE_NAME, FieldNames.ProductDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_InwardsBinsforInvoice.TABLE_NAME, FieldNames.ProductDescription, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property GradeDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_InwardsBinsforInvoice.TABLE_NAME, FieldNames.GradeDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_InwardsBinsforInvoice.TABLE_NAME, FieldNames.GradeDescription, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property HandlingUnitCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_InwardsBinsforInvoice.TABLE_NAME, FieldNames.HandlingUnitCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_InwardsBinsforInvoice.TABLE_NAME, FieldNames.HandlingUnitCode, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property Crates(Optional arithOperator As String = "=") As Integer
            Get
                ' Integer columns pass 0 as the fallback, where text columns pass an empty string.
                Return GetFilterValue(Of Integer)(vw_InwardsBinsforInvoice.TABLE_NAME, FieldNames.Crates, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_InwardsBinsforInvoice.TABLE_NAME, FieldNames.Crates, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property SupplierId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_InwardsBinsforInvoice.TABLE_NAME, FieldNames.SupplierId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_InwardsBinsforInvoice.TABLE_NAME, FieldNames.SupplierId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only, and records a list of supplier ids rather than one value. The list goes
        ''' against the same SupplierId column as the single-value property, with SupplierIds given
        ''' as the extra names.
        ''' </summary>
        Public WriteOnly Property SupplierIds(Optional arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
            Set(ByVal value As System.Collections.Generic.List(Of Integer))
                SetFilter(vw_InwardsBinsforInvoice.TABLE_NAME, FieldNames.SupplierId, DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
            End Set
        End Property

        Public Property ReceiptedDate(Optional arithOperator As String = "=") As Date
            Get
                ' Date.MinValue is the fallback here, matching the DbType.DateTime the setter
                ' records.
                Return GetFilterValue(Of Date)(vw_InwardsBinsforInvoice.TABLE_NAME, FieldNames.ReceiptedDate, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(vw_InwardsBinsforInvoice.TABLE_NAME, FieldNames.ReceiptedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Records a from/to pair on ReceiptedDate in one call through SetDateRange, instead of two
        ''' ReceiptedDate assignments with different operators.
        ''' </summary>
        Public Sub ReceiptedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(vw_InwardsBinsforInvoice.TABLE_NAME, FieldNames.ReceiptedDate, fromDate, toDate)
        End Sub

    End Class

    Public Class FieldNames
        Public Const PalletNumber As String = "PalletNumber"
        Public Const ExternalLoadRef As String = "ExternalLoadRef"
        Public Const ProductDescription As String = "ProductDescription"
        Public Const GradeDescription As String = "GradeDescription"
        Public Const HandlingUnitCode As String = "HandlingUnitCode"
        Public Const Crates As String = "Crates"
        Public Const SupplierId As String = "SupplierId"
        Public Const ReceiptedDate As String = "ReceiptedDate"
        ''' <summary>
        ''' Lists the same eight columns in the same order as ToArray and the enum, but without the
        ''' dbo.view prefixes used in ListAsDataTable.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PalletNumber, ExternalLoadRef, ProductDescription, GradeDescription, HandlingUnitCode, Crates, SupplierId, ReceiptedDate FROM dbo.vw_InwardsBinsforInvoice"
        Public Shared Function ToArray() As String()
            Return {FieldNames.PalletNumber, FieldNames.ExternalLoadRef, FieldNames.ProductDescription, FieldNames.GradeDescription, FieldNames.HandlingUnitCode, FieldNames.Crates, FieldNames.SupplierId, FieldNames.ReceiptedDate}
        End Function
    End Class

    ''' <summary>
    ''' These values must follow the column order of the SELECT in ListAsDataTable.
    ''' row(ListAsDataTableColumnIndex.Crates) reads column 5, which is Crates only while Crates
    ''' stays sixth in that statement.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        PalletNumber = 0
        ExternalLoadRef = 1
        ProductDescription = 2
        GradeDescription = 3
        HandlingUnitCode = 4
        Crates = 5
        SupplierId = 6
        ReceiptedDate = 7
    End Enum

    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
        Dim sql As String = String.Empty
        Dim sqlWhere As String
        Dim sqlFrom As String = String.Empty
        Dim sqlOrderBy As String = String.Empty
        sql = "SELECT  dbo.vw_InwardsBinsforInvoice.PalletNumber, dbo.vw_InwardsBinsforInvoice.ExternalLoadRef, dbo.vw_InwardsBinsforInvoice.ProductDescription, dbo.vw_InwardsBinsforInvoice.GradeDescription, dbo.vw_InwardsBinsforInvoice.HandlingUnitCode, dbo.vw_InwardsBinsforInvoice.Crates, dbo.vw_InwardsBinsforInvoice.SupplierId, dbo.vw_InwardsBinsforInvoice.ReceiptedDate FROM dbo.vw_InwardsBinsforInvoice"
        ' The WHERE text comes only from filterArgs. The FROM and ORDER BY parts stay empty, so no
        ' ordering is requested.
        sqlWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Try
            ' The Using block disposes the command after ExecuteDataTable returns the table, and
            ' also when execution throws.
            Using dbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sql, sqlWhere, sqlFrom, sqlOrderBy)
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, dbCommand)
            End Using
        Catch e As Exception
            ' Any failure is rethrown as a plain System.Exception carrying only the message. The
            ' original exception type and stack trace are not attached, so callers can catch only
            ' Exception.
            Throw New System.Exception(e.Message)
        End Try
    End Function

    ''' <summary>
    ''' The transaction is optional here. When it is omitted, Nothing is stored and passed to both
    ''' calls in ListAsDataTable.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, Optional ByVal transaction As DbTransaction = Nothing)
        Me.mSysArgs = sysArgs
        Me.mdbTransaction = transaction
    End Sub
End Class
