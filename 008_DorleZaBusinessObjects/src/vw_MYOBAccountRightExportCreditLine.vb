' Reads rows of a database view of credit lines prepared for export, returned as a DataTable, and
' offers typed filters over its columns. A caller builds a FilterArguments, where each scalar or
' list property records a condition on one view column through SetFilter, and passes it to
' ListAsDataTable on an instance built with system arguments and a transaction. ListAsDataTable
' stamps every filter parameter with the view name, builds the WHERE clause, runs a fixed column
' list and may then rewrite JobNumber per row from the row's source facility. FieldNames holds the
' database spellings shared by the filters, both select strings and GetPropertysFieldName, and
' ListAsDataTableColumnIndex gives each column's position in the result.
Imports System.Runtime.Serialization
Imports Torvovia.Interfaces
Imports Torvovia.Core

<DataContract()> _
Public Class vw_MYOBAccountRightExportCreditLine

#Region " Shared Methods and Values "
    ''' <summary>
    ''' Maps a property name to its database column name through FieldNames, so casing differences
    ''' are resolved here: a member named "DespatchId" returns "DespatchID" and "GstApplicable"
    ''' returns "GSTApplicable". Matching is on m.Name only, so any member with a listed name maps,
    ''' whatever type declares it.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As Reflection.MemberInfo) As String
        Select Case m.Name
            Case "Id"
                Return FieldNames.Id
            Case "DespatchId"
                Return FieldNames.DespatchId
            Case "AccountName"
                Return FieldNames.AccountName
            Case "InvoiceNo"
                Return FieldNames.InvoiceNo
            Case "CustomerPo"
                Return FieldNames.CustomerPo
            Case "TaxCode"
                Return FieldNames.TaxCode
            Case "AccountNo"
                Return FieldNames.AccountNo
            Case "Amount"
                Return FieldNames.Amount
            Case "Description"
                Return FieldNames.Description
            Case "JournalMemo"
                Return FieldNames.JournalMemo
            Case "JobNumber"
                Return FieldNames.JobNumber
            Case "Exported"
                Return FieldNames.Exported
            Case "GstApplicable"
                Return FieldNames.GstApplicable
            Case "SalesInvoiceDate"
                Return FieldNames.SalesInvoiceDate
            Case "SourceFacilityId"
                Return FieldNames.SourceFacilityId
            Case "Quantity"
                Return FieldNames.Quantity
            Case "ProductCode"
                Return FieldNames.ProductCode
            Case "UnitPrice"
                Return FieldNames.UnitPrice
            Case "CreditNoteLineId"
                Return FieldNames.CreditNoteLineId
            ' Any name not listed, such as TableName or FilterArguments, is rejected rather than
            ' guessed; adding a column to the view needs a new Case here as well as a FieldNames
            ' constant.
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Used as the table name for every filter parameter and as the value of the TableName
    ''' property.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_MYOBAccountRightExportCreditLine"

    ''' <summary>
    ''' Returns the type name, which is the same text as TABLE_NAME.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function

    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Column filters for this view. Most columns have a scalar property whose getter reads back
    ''' the stored filter value; the Id columns also have a write-only plural form taking a List(Of
    ''' Int32). Every setter defaults arithOperator to "=", so assigning Id = 5 without an operator
    ''' filters on Id equal to 5.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' The plural setter passes two extra names ("Ids", "Ids") to SetFilter, which the scalar
        ''' Id setter does not; both Ids and Id carry the same RadPropertyKey naming the view and
        ''' its Id column.
        ''' </summary>
        <RadPropertyKey("vw_MYOBAccountRightExportCreditLine", "Id")>
        Public WriteOnly Property Ids(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal value As List(Of Int32))
                SetFilter(TABLE_NAME, FieldNames.Id, DbType.Int32, value, arithOperator, "Ids", "Ids")
            End Set
        End Property

        <ComponentModel.DisplayName("False")>
        <RadPropertyKey("vw_MYOBAccountRightExportCreditLine", "Id")>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.Id, Nothing)
            End Get
            Set(ByVal value As Int32)
                SetFilter(TABLE_NAME, FieldNames.Id, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Takes a list of despatch ids; scalar DespatchId below filters on a single value against
        ''' the same DespatchID column.
        ''' </summary>
        Public WriteOnly Property DespatchIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal value As List(Of Int32))
                SetFilter(TABLE_NAME, FieldNames.DespatchId, DbType.Int32, value, arithOperator, "DespatchIds", "DespatchIds")
            End Set
        End Property

        Public Property DespatchId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.DespatchId, Nothing)
            End Get
            Set(ByVal value As Int32)
                SetFilter(TABLE_NAME, FieldNames.DespatchId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Text columns are all sent as DbType.AnsiString, so the parameter is typed as non-Unicode
        ''' text; a setter added for a Unicode column would need a different DbType.
        ''' </summary>
        Public Property AccountName(Optional ByVal arithOperator As String = "=") As [String]
            Get
                Return GetFilterValue(Of [String])(TABLE_NAME, FieldNames.AccountName, Nothing)
            End Get
            Set(ByVal value As [String])
                SetFilter(TABLE_NAME, FieldNames.AccountName, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property InvoiceNo(Optional ByVal arithOperator As String = "=") As [String]
            Get
                Return GetFilterValue(Of [String])(TABLE_NAME, FieldNames.InvoiceNo, Nothing)
            End Get
            Set(ByVal value As [String])
                SetFilter(TABLE_NAME, FieldNames.InvoiceNo, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property CustomerPo(Optional ByVal arithOperator As String = "=") As [String]
            Get
                Return GetFilterValue(Of [String])(TABLE_NAME, FieldNames.CustomerPo, Nothing)
            End Get
            Set(ByVal value As [String])
                SetFilter(TABLE_NAME, FieldNames.CustomerPo, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property TaxCode(Optional ByVal arithOperator As String = "=") As [String]
            Get
                Return GetFilterValue(Of [String])(TABLE_NAME, FieldNames.TaxCode, Nothing)
            End Get
            Set(ByVal value As [String])
                SetFilter(TABLE_NAME, FieldNames.TaxCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property AccountNo(Optional ByVal arithOperator As String = "=") As [String]
            Get
                Return GetFilterValue(Of [String])(TABLE_NAME, FieldNames.AccountNo, Nothing)
            End Get
            Set(ByVal value As [String])
                SetFilter(TABLE_NAME, FieldNames.AccountNo, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Amount and UnitPrice use DbType.Decimal, keeping the filter value exact rather than
        ''' floating point.
        ''' </summary>
        Public Property Amount(Optional ByVal arithOperator As String = "=") As [Decimal]
            Get
                Return GetFilterValue(Of [Decimal])(TABLE_NAME, FieldNames.Amount, Nothing)
            End Get
            Set(ByVal value As [Decimal])
                SetFilter(TABLE_NAME, FieldNames.Amount, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property Description(Optional ByVal arithOperator As String = "=") As [String]
            Get
                Return GetFilterValue(Of [String])(TABLE_NAME, FieldNames.Description, Nothing)
            End Get
            Set(ByVal value As [String])
                SetFilter(TABLE_NAME, FieldNames.Description, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property JournalMemo(Optional ByVal arithOperator As String = "=") As [String]
            Get
                Return GetFilterValue(Of [String])(TABLE_NAME, FieldNames.JournalMemo, Nothing)
            End Get
            Set(ByVal value As [String])
                SetFilter(TABLE_NAME, FieldNames.JournalMemo, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property JobNumber(Optional ByVal arithOperator As String = "=") As [String]
            Get
                Return GetFilterValue(Of [String])(TABLE_NAME, FieldNames.JobNumber, Nothing)
            End Get
            Set(ByVal value As [String])
                SetFilter(TABLE_NAME, FieldNames.JobNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Exported is a Boolean filter; for example Exported = False selects lines whose Exported
        ''' column is false under the default "=" operator.
        ''' </summary>
        Public Property Exported(Optional ByVal arithOperator As String = "=") As [Boolean]
            Get
                Return GetFilterValue(Of [Boolean])(TABLE_NAME, FieldNames.Exported, Nothing)
            End Get
            Set(ByVal value As [Boolean])
                SetFilter(TABLE_NAME, FieldNames.Exported, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' GstApplicable is filtered as Int32, not Boolean, matching the type this class gives the
        ''' GSTApplicable column.
        ''' </summary>
        Public Property GstApplicable(Optional ByVal arithOperator As String = "=") As [Int32]
            Get
                Return GetFilterValue(Of [Int32])(TABLE_NAME, FieldNames.GstApplicable, Nothing)
            End Get
            Set(ByVal value As [Int32])
                SetFilter(TABLE_NAME, FieldNames.GstApplicable, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' A single-value date filter; for a span use SalesInvoiceDateRangeSet instead.
        ''' </summary>
        Public Property SalesInvoiceDate(Optional ByVal arithOperator As String = "=") As [DateTime]
            Get
                Return GetFilterValue(Of [DateTime])(TABLE_NAME, FieldNames.SalesInvoiceDate, Nothing)
            End Get
            Set(ByVal value As [DateTime])
                SetFilter(TABLE_NAME, FieldNames.SalesInvoiceDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a date span on SalesInvoiceDate through SetDateRange with the two dates in from, to
        ''' order, as one call instead of two operator-based filters.
        ''' </summary>
        Public Sub SalesInvoiceDateRangeSet(fromDate AS Date, toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.SalesInvoiceDate, fromDate, toDate)
        End Sub

        Public WriteOnly Property SourceFacilityIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal value As List(Of Int32))
                SetFilter(TABLE_NAME, FieldNames.SourceFacilityId, DbType.Int32, value, arithOperator, "SourceFacilityIds", "SourceFacilityIds")
            End Set
        End Property

        Public Property SourceFacilityId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.SourceFacilityId, Nothing)
            End Get
            Set(ByVal value As Int32)
                SetFilter(TABLE_NAME, FieldNames.SourceFacilityId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.Quantity, Nothing)
            End Get
            Set(ByVal value As Int32)
                SetFilter(TABLE_NAME, FieldNames.Quantity, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property ProductCode(Optional ByVal arithOperator As String = "=") As [String]
            Get
                Return GetFilterValue(Of [String])(TABLE_NAME, FieldNames.ProductCode, Nothing)
            End Get
            Set(ByVal value As [String])
                SetFilter(TABLE_NAME, FieldNames.ProductCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property UnitPrice(Optional ByVal arithOperator As String = "=") As [Decimal]
            Get
                Return GetFilterValue(Of [Decimal])(TABLE_NAME, FieldNames.UnitPrice, Nothing)
            End Get
            Set(ByVal value As [Decimal])
                SetFilter(TABLE_NAME, FieldNames.UnitPrice, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form for credit note line ids, pairing with the scalar CreditNoteLineId property
        ''' below in the same way as Ids and Id.
        ''' </summary>
        Public WriteOnly Property CreditNoteLineIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal value As List(Of Int32))
                SetFilter(TABLE_NAME, FieldNames.CreditNoteLineId, DbType.Int32, value, arithOperator, "CreditNoteLineIds", "CreditNoteLineIds")
            End Set
        End Property

        Public Property CreditNoteLineId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.CreditNoteLineId, Nothing)
            End Get
            Set(ByVal value As Int32)
                SetFilter(TABLE_NAME, FieldNames.CreditNoteLineId, DbType.Int32, value, arithOperator)
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Column names as spelled in the view. Property names differ in casing for DespatchID,
    ''' CustomerPO and GSTApplicable, so code that builds SQL or reads DataRow values should use
    ''' these constants, not the property names.
    ''' </summary>
    Public Class FieldNames

        Public Const Id As String = "Id"
        Public Const DespatchId As String = "DespatchID"
        Public Const AccountName As String = "AccountName"
        Public Const InvoiceNo As String = "InvoiceNo"
        Public Const CustomerPo As String = "CustomerPO"
        Public Const TaxCode As String = "TaxCode"
        Public Const AccountNo As String = "AccountNo"
        Public Const Amount As String = "Amount"
        Public Const Description As String = "Description"
        Public Const JournalMemo As String = "JournalMemo"
        Public Const JobNumber As String = "JobNumber"
        Public Const Exported As String = "Exported"
        Public Const GstApplicable As String = "GSTApplicable"
        Public Const SalesInvoiceDate As String = "SalesInvoiceDate"
        Public Const SourceFacilityId As String = "SourceFacilityId"
        Public Const Quantity As String = "Quantity"
        Public Const ProductCode As String = "ProductCode"
        Public Const UnitPrice As String = "UnitPrice"
        Public Const CreditNoteLineId As String = "CreditNoteLineId"


        ''' <summary>
        ''' Lists the same 19 columns in the same order as ToArray and ListAsDataTableColumnIndex,
        ''' unqualified; a column added to the view must be added to all of these together.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  Id, DespatchID, AccountName, InvoiceNo, CustomerPO, TaxCode, AccountNo, Amount, Description, JournalMemo, JobNumber, Exported, GSTApplicable, SalesInvoiceDate, SourceFacilityId, Quantity, ProductCode, UnitPrice, CreditNoteLineId FROM dbo.vw_MYOBAccountRightExportCreditLine"

        ''' <summary>
        ''' Returns a new array on each call, in the same order as OpenRecordSelect, so changing the
        ''' array a caller receives does not affect later calls.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {Id, DespatchId, AccountName, InvoiceNo, CustomerPo, TaxCode, AccountNo, Amount, Description, JournalMemo, JobNumber, Exported, GstApplicable, SalesInvoiceDate, SourceFacilityId, Quantity, ProductCode, UnitPrice, CreditNoteLineId}
        End Function

    End Class


    ''' <summary>
    ''' Zero-based positions of the columns in the table ListAsDataTable returns, following the
    ''' order of its select list; for example row(ListAsDataTableColumnIndex.JobNumber) reads index
    ''' 10. Reordering that select list shifts these positions and this enum must change with it.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        Id = 0
        DespatchId = 1
        AccountName = 2
        InvoiceNo = 3
        CustomerPo = 4
        TaxCode = 5
        AccountNo = 6
        Amount = 7
        Description = 8
        JournalMemo = 9
        JobNumber = 10
        Exported = 11
        GstApplicable = 12
        SalesInvoiceDate = 13
        SourceFacilityId = 14
        Quantity = 15
        ProductCode = 16
        UnitPrice = 17
        CreditNoteLineId = 18
    End Enum

#End Region

#Region " Local Variables "
    ''' <summary>
    ''' Passed to CreateCommand, ExecuteDataTable, the registry lookup and each Facility built in
    ''' ListAsDataTable.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' The transaction given to the constructor, under which the query is created and executed.
    ''' </summary>
    Private mdbTransaction As Common.DbTransaction
#End Region

#Region " Public Methods "
    ''' <summary>
    ''' Runs the select with the WHERE clause built from filterArgs and no ORDER BY or GROUP BY,
    ''' then adjusts the rows in memory before returning them. Any failure comes back as a general
    ''' Exception carrying only the original message, so callers cannot catch a more specific
    ''' exception type from here.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
        Dim rTbl As DataTable
        Dim lWhere, lOrderBy, lGroupBy As String
        ' Every column is qualified with the view name so the WHERE clause that CreateCommand
        ' joins on can refer to the same view unambiguously.
        Const lSelectFrom As String = "SELECT  dbo.vw_MYOBAccountRightExportCreditLine.Id, dbo.vw_MYOBAccountRightExportCreditLine.DespatchID, dbo.vw_MYOBAccountRightExportCreditLine.AccountName, dbo.vw_MYOBAccountRightExportCreditLine.InvoiceNo, dbo.vw_MYOBAccountRightExportCreditLine.CustomerPO, dbo.vw_MYOBAccountRightExportCreditLine.TaxCode, dbo.vw_MYOBAccountRightExportCreditLine.AccountNo, dbo.vw_MYOBAccountRightExportCreditLine.Amount, dbo.vw_MYOBAccountRightExportCreditLine.Description, dbo.vw_MYOBAccountRightExportCreditLine.JournalMemo, dbo.vw_MYOBAccountRightExportCreditLine.JobNumber, dbo.vw_MYOBAccountRightExportCreditLine.Exported, dbo.vw_MYOBAccountRightExportCreditLine.GSTApplicable, dbo.vw_MYOBAccountRightExportCreditLine.SalesInvoiceDate, dbo.vw_MYOBAccountRightExportCreditLine.SourceFacilityId, dbo.vw_MYOBAccountRightExportCreditLine.Quantity, dbo.vw_MYOBAccountRightExportCreditLine.ProductCode, dbo.vw_MYOBAccountRightExportCreditLine.UnitPrice, dbo.vw_MYOBAccountRightExportCreditLine.CreditNoteLineId FROM dbo.vw_MYOBAccountRightExportCreditLine"
        lOrderBy = String.Empty
        lGroupBy = String.Empty

        lWhere = CreateWhereFromArrayList(filterArgs)
        ' Sets every filter parameter's TableName to this view, including any that arrived with
        ' another name, so conditions are written against this view.
        For Each lFilterParameter As IFilterParameter In filterArgs.FilterParameters
            lFilterParameter.TableName = TABLE_NAME
        Next

        ' This is the WHERE clause passed on, built after the loop so it reflects the table names
        ' just assigned.
        lWhere = CreateWhereFromArrayList(filterArgs)
        Try

            ' The Using block disposes the command once the table has been filled; the returned
            ' DataTable stays usable after that.
            Using lDbCommand As Common.DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, lSelectFrom, lWhere, lOrderBy, lGroupBy)
                rTbl = ExecuteDataTable(mSysArgs, mdbTransaction, lDbCommand)
            End Using
            ' Removes a SortOrder column when the result has one, so the returned columns match
            ' the select list and the positions in ListAsDataTableColumnIndex.
            If rTbl.Columns.Contains("SortOrder") Then
                rTbl.Columns.Remove("SortOrder")
            End If

            ' Read once before the loop rather than per row. When the registry value
            ' DefaultJobNumberId equals 2, every row's JobNumber is replaced; for any other value
            ' the view's JobNumber is returned unchanged.
            Dim lJobNumberIsFacilityId As Boolean = (Registry.AppReg(mSysArgs).DefaultJobNumberId = 2)
            For Each lRow As DataRow In rTbl.Rows
                If lJobNumberIsFacilityId Then
                    ' Builds and opens one Facility per row using that row's SourceFacilityId, so
                    ' a table of 50 rows means 50 facility lookups.
                    Dim lFacility As New Facility(mSysArgs)
                    lFacility.OpenRecord(lRow(FieldNames.SourceFacilityId))
                    ' Changes only the returned DataTable; nothing in this method writes the new
                    ' JobNumber back to the database.
                    lRow(FieldNames.JobNumber) = lFacility.IpNumber
                    lFacility = Nothing
                End If

            Next
            Return rTbl
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function


#End Region

#Region " Constructors "
    ''' <summary>
    ''' Only stores the arguments; no query runs until ListAsDataTable is called.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub
#End Region

End Class
