' Lists the rows of the database view named in TABLE_NAME as a DataTable for an accounting export,
' applying optional filters and a fixed order. A caller builds a FilterArguments, sets the
' properties it wants to match, constructs this class with system arguments and an optional
' transaction, and then calls ListAsDataTable. That method turns the filters into a WHERE clause,
' runs the query, removes the SortOrder column, and can overwrite each row's Job Number with a
' facility value. FieldNames holds the view's column names, which are shared by the SQL text, the
' filter properties and GetPropertysFieldName. ListAsDataTableColumnIndex follows the same column
' order as the SELECT list.
Option Explicit On
Option Strict On

Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Reflection

<DataContract()>
Public Class vw_MYOBAccountRightExport
	''' <summary>
	''' Set only by the constructor, and passed to every data call and registry lookup made by
	''' ListAsDataTable.
	''' </summary>
	Private mSysArgs As ISystemArguments

	''' <summary>
	''' Passed unchanged to command creation and execution, so the query runs within whatever
	''' transaction the caller supplied.
	''' </summary>
	Private mdbTransaction As Common.DbTransaction

	Public Const TABLE_NAME As String = "vw_MYOBAccountRightExport"

	''' <summary>
	''' Maps a property's member name to its view column so filter expressions can be turned into
	''' SQL against the right column; a name with no case here raises NotSupportedException instead
	''' of yielding a column. Most cases return the column whose constant has the same name, for
	''' example "NameonCard" gives "Name on Card". The member name CustomerPlanTypeDate maps to the
	''' MyobArJobNumberDate constant, so it resolves to the "Date" column.
	''' </summary>
	Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
		Select Case m.Name
			Case "Id"
				Return FieldNames.Id

			Case "AccountName"
				Return FieldNames.AccountName

			Case "AccountNumber"
				Return FieldNames.AccountNumber

			Case "NameonCard"
				Return FieldNames.NameonCard

			Case "RawTaxAmount"
				Return FieldNames.RawTaxAmount

			Case "TaxAmount"
				Return FieldNames.TaxAmount

			Case "InvoiceNo"
				Return FieldNames.InvoiceNo

			Case "TermsPaymentisdue"
				Return FieldNames.TermsPaymentisdue

			Case "CustomerPo"
				Return FieldNames.CustomerPo

			Case "TaxCode"
				Return FieldNames.TaxCode

			Case "AccountNo"
				Return FieldNames.AccountNo

			Case "RawAmount"
				Return FieldNames.RawAmount

			Case "Amount"
				Return FieldNames.Amount

			Case "Description"
				Return FieldNames.Description

			Case "Inclusive"
				Return FieldNames.Inclusive

			Case "RawJournalMemo"
				Return FieldNames.RawJournalMemo

			Case "JournalMemo"
				Return FieldNames.JournalMemo

			Case "JobNumber"
				Return FieldNames.JobNumber

			Case "SortOrder"
				Return FieldNames.SortOrder

			Case "CustomerPlanTypeDate"
				Return FieldNames.MyobArJobNumberDate

			Case "SourceFacilityId"
				Return FieldNames.SourceFacilityId

			Case "RawQuantity"
				Return FieldNames.RawQuantity

			Case "Quantity"
				Return FieldNames.Quantity

			Case "ProductCode"
				Return FieldNames.ProductCode

			Case "RawUnitPrice"
				Return FieldNames.RawUnitPrice

			Case "UnitPrice"
				Return FieldNames.UnitPrice

			Case "AccountPaid"
				Return FieldNames.AccountPaid

			Case Else
				Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
		End Select
	End Function

	''' <summary>
	''' Returns the runtime type name, which is "vw_MYOBAccountRightExport" for this class itself.
	''' </summary>
	Public Overrides Function ToString() As String
		Return Me.GetType().Name
	End Function

	Public ReadOnly Property TableName As String
		Get
			Return TABLE_NAME
		End Get
	End Property

	''' <summary>
	''' Returns the filtered rows of the view, ordered by invoice and then line order, without the
	''' SortOrder column. A filterArgs with nothing set still runs the same SELECT and ORDER BY. Any
	''' failure inside the Try reaches the caller as a plain Exception that carries only the
	''' original message text.
	''' </summary>
	Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
		Dim Sql As String
		Dim Where As String
		Dim OrderBy As String = String.Empty
		Dim GroupBy As String = String.Empty
		' The VB XML literal's Value gives the SQL as plain text. Column names that contain spaces
		' are bracketed, and the columns are listed in the same order as FieldNames.ToArray and
		' ListAsDataTableColumnIndex.
		Sql = <SQL>SELECT  dbo.vw_MYOBAccountRightExport.Id, dbo.vw_MYOBAccountRightExport.[Account Name], dbo.vw_MYOBAccountRightExport.[Account Number], dbo.vw_MYOBAccountRightExport.[Name on Card], dbo.vw_MYOBAccountRightExport.RawTaxAmount, dbo.vw_MYOBAccountRightExport.TaxAmount, dbo.vw_MYOBAccountRightExport.[Invoice No], dbo.vw_MYOBAccountRightExport.[Terms Payment is due], dbo.vw_MYOBAccountRightExport.[Customer PO], dbo.vw_MYOBAccountRightExport.[Tax Code], dbo.vw_MYOBAccountRightExport.[Account No], dbo.vw_MYOBAccountRightExport.RawAmount, dbo.vw_MYOBAccountRightExport.Amount, dbo.vw_MYOBAccountRightExport.Description, dbo.vw_MYOBAccountRightExport.Inclusive, dbo.vw_MYOBAccountRightExport.RawJournalMemo, dbo.vw_MYOBAccountRightExport.JournalMemo, dbo.vw_MYOBAccountRightExport.[Job Number], dbo.vw_MYOBAccountRightExport.SortOrder, dbo.vw_MYOBAccountRightExport.Date, dbo.vw_MYOBAccountRightExport.SourceFacilityId, dbo.vw_MYOBAccountRightExport.RawQuantity, dbo.vw_MYOBAccountRightExport.Quantity, dbo.vw_MYOBAccountRightExport.ProductCode, dbo.vw_MYOBAccountRightExport.RawUnitPrice, dbo.vw_MYOBAccountRightExport.UnitPrice, dbo.vw_MYOBAccountRightExport.AccountPaid FROM dbo.vw_MYOBAccountRightExport</SQL>.Value
		' Builds the WHERE text from the filters recorded in filterArgs. CreateCommand receives
		' filterArgs as well as this text.
		Where = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
		' Sorting by invoice first and SortOrder second keeps each invoice's lines together in
		' their stored order. For example, rows (A1, 2), (B2, 1), (A1, 1) come back as (A1, 1),
		' (A1, 2), (B2, 1).
		OrderBy = "ORDER BY dbo.vw_MYOBAccountRightExport.[Invoice No] ASC, sortorder ASC"
		Try
			Dim dt As DataTable
			' The Using block disposes the command once it has run. The DataTable is already
			' filled by then, so it stays usable after disposal.
			Using cmd As Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, Sql, Where, OrderBy, GroupBy)
				dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
			End Using
			' SortOrder is needed only for the ORDER BY, so it is dropped from the result. The
			' Contains check avoids an exception from Remove if the column is absent.
			If (dt.Columns.Contains("SortOrder")) Then
				dt.Columns.Remove("SortOrder")
			End If

			' The registry setting is read once, before the loop, instead of once per row. The Job
			' Number column is overwritten only when DefaultJobNumberId equals 2; otherwise the
			' view's own value is returned.
			Dim bJobNumberAsFacility As Boolean = (Registry.AppReg(mSysArgs).DefaultJobNumberId = 2)
			For Each row As DataRow In dt.Rows
				If (bJobNumberAsFacility) Then
					' When the setting applies, each row opens its own Facility record using the
					' row's SourceFacilityId, so a result of N rows makes N facility lookups. The
					' Job Number cell is then replaced with that facility's IpNumber.
					Dim oSourceFacility As New Facility(mSysArgs)
					oSourceFacility.OpenRecord(row.Item("SourceFacilityId"))
					row.Item("Job Number") = oSourceFacility.IpNumber
					oSourceFacility = Nothing
				End If
			Next

			Return (dt)
		Catch ex As Exception
			Throw New Exception(ex.Message)
		End Try
	End Function

	''' <summary>
	''' Both values are only stored here. No data access happens until ListAsDataTable is called.
	''' </summary>
	Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As Common.DbTransaction)
		mSysArgs = sysArgs
		mdbTransaction = transaction
	End Sub

	''' <summary>
	''' Holds the filter conditions for this view, keyed by table name and column name, through
	''' helpers in BaseFilterArguments. Each property's optional arithOperator, "=" by default, is
	''' stored with the value. The DbType passed to SetFilter gives the parameter type used for that
	''' column.
	''' </summary>
	Public Class FilterArguments
		Inherits BaseFilterArguments

		<RadPropertyKey(TABLE_NAME, FieldNames.Id)>
		<DisplayName("False")>
		Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
			Get
				' Reads back any Id filter already set. The last argument, 0, is the fallback
				' value passed to GetFilterValue.
				Return (GetFilterValue(Of Integer)(vw_MYOBAccountRightExport.TABLE_NAME, vw_MYOBAccountRightExport.FieldNames.Id, 0))
			End Get
			Set(ByVal value As Integer)
				SetFilter(vw_MYOBAccountRightExport.TABLE_NAME, vw_MYOBAccountRightExport.FieldNames.Id, DbType.Int32, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Filters on the same Id column as Id, but with a list of values. The two extra "Ids"
		''' arguments go with the FilterArrayListParameter attribute, which uses the same name.
		''' </summary>
		<FilterArrayListParameter("Ids")>
		Public WriteOnly Property Ids(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				SetFilter(vw_MYOBAccountRightExport.TABLE_NAME, vw_MYOBAccountRightExport.FieldNames.Id, DbType.Int32, value, arithOperator, "Ids", "Ids")
			End Set
		End Property

		<RadPropertyKey(TABLE_NAME, FieldNames.AccountName)>
		Public Property AccountName(Optional ByVal arithOperator As String = "=") As String
			Get
				Return (GetFilterValue(Of String)(vw_MYOBAccountRightExport.TABLE_NAME, vw_MYOBAccountRightExport.FieldNames.AccountName, ""))
			End Get
			Set(ByVal value As String)
				SetFilter(vw_MYOBAccountRightExport.TABLE_NAME, vw_MYOBAccountRightExport.FieldNames.AccountName, DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		<RadPropertyKey(TABLE_NAME, FieldNames.AccountNumber)>
		Public Property AccountNumber(Optional ByVal arithOperator As String = "=") As String
			Get
				Return (GetFilterValue(Of String)(vw_MYOBAccountRightExport.TABLE_NAME, vw_MYOBAccountRightExport.FieldNames.AccountNumber, ""))
			End Get
			Set(ByVal value As String)
				SetFilter(vw_MYOBAccountRightExport.TABLE_NAME, vw_MYOBAccountRightExport.FieldNames.AccountNumber, DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		<RadPropertyKey(TABLE_NAME, FieldNames.NameonCard)>
		Public Property NameonCard(Optional ByVal arithOperator As String = "=") As String
			Get
				Return (GetFilterValue(Of String)(vw_MYOBAccountRightExport.TABLE_NAME, vw_MYOBAccountRightExport.FieldNames.NameonCard, ""))
			End Get
			Set(ByVal value As String)
				SetFilter(vw_MYOBAccountRightExport.TABLE_NAME, vw_MYOBAccountRightExport.FieldNames.NameonCard, DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' The Raw columns (RawTaxAmount, RawAmount, RawQuantity, RawUnitPrice) are filtered as
		''' Decimal. Their counterparts without the prefix are filtered as AnsiString text.
		''' </summary>
		<RadPropertyKey(TABLE_NAME, FieldNames.RawTaxAmount)>
		Public Property RawTaxAmount(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				Return (GetFilterValue(Of Decimal)(vw_MYOBAccountRightExport.TABLE_NAME, vw_MYOBAccountRightExport.FieldNames.RawTaxAmount, 0))
			End Get
			Set(ByVal value As Decimal)
				SetFilter(vw_MYOBAccountRightExport.TABLE_NAME, vw_MYOBAccountRightExport.FieldNames.RawTaxAmount, DbType.Decimal, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Although TaxAmount is paired with the numeric RawTaxAmount, it is filtered as AnsiString
		''' text, so its value is compared as a string.
		''' </summary>
		<RadPropertyKey(TABLE_NAME, FieldNames.TaxAmount)>
		Public Property TaxAmount(Optional ByVal arithOperator As String = "=") As String
			Get
				Return (GetFilterValue(Of String)(vw_MYOBAccountRightExport.TABLE_NAME, vw_MYOBAccountRightExport.FieldNames.TaxAmount, ""))
			End Get
			Set(ByVal value As String)
				SetFilter(vw_MYOBAccountRightExport.TABLE_NAME, vw_MYOBAccountRightExport.FieldNames.TaxAmount, DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		<RadPropertyKey(TABLE_NAME, FieldNames.InvoiceNo)>
		Public Property InvoiceNo(Optional ByVal arithOperator As String = "=") As String
			Get
				Return (GetFilterValue(Of String)(vw_MYOBAccountRightExport.TABLE_NAME, vw_MYOBAccountRightExport.FieldNames.InvoiceNo, ""))
			End Get
			Set(ByVal value As String)
				SetFilter(vw_MYOBAccountRightExport.TABLE_NAME, vw_MYOBAccountRightExport.FieldNames.InvoiceNo, DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		<RadPropertyKey(TABLE_NAME, FieldNames.TermsPaymentisdue)>
		Public Property TermsPaymentisdue(Optional ByVal arithOperator As String = "=") As String
			Get
				Return (GetFilterValue(Of String)(vw_MYOBAccountRightExport.TABLE_NAME, vw_MYOBAccountRightExport.FieldNames.TermsPaymentisdue, ""))
			End Get
			Set(ByVal value As String)
				SetFilter(vw_MYOBAccountRightExport.TABLE_NAME, vw_MYOBAccountRightExport.FieldNames.TermsPaymentisdue, DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		<RadPropertyKey(TABLE_NAME, FieldNames.CustomerPo)>
		Public Property CustomerPo(Optional ByVal arithOperator As String = "=") As String
			Get
				Return (GetFilterValue(Of String)(vw_MYOBAccountRightExport.TABLE_NAME, vw_MYOBAccountRightExport.FieldNames.CustomerPo, ""))
			End Get
			Set(ByVal value As String)
				SetFilter(vw_MYOBAccountRightExport.TABLE_NAME, vw_MYOBAccountRightExport.FieldNames.CustomerPo, DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		<RadPropertyKey(TABLE_NAME, FieldNames.TaxCode)>
		Public Property TaxCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return (GetFilterValue(Of String)(vw_MYOBAccountRightExport.TABLE_NAME, vw_MYOBAccountRightExport.FieldNames.TaxCode, ""))
			End Get
			Set(ByVal value As String)
				SetFilter(vw_MYOBAccountRightExport.TABLE_NAME, vw_MYOBAccountRightExport.FieldNames.TaxCode, DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		<RadPropertyKey(TABLE_NAME, FieldNames.AccountNo)>
		Public Property AccountNo(Optional ByVal arithOperator As String = "=") As String
			Get
				Return (GetFilterValue(Of String)(vw_MYOBAccountRightExport.TABLE_NAME, vw_MYOBAccountRightExport.FieldNames.AccountNo, ""))
			End Get
			Set(ByVal value As String)
				SetFilter(vw_MYOBAccountRightExport.TABLE_NAME, vw_MYOBAccountRightExport.FieldNames.AccountNo, DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		<RadPropertyKey(TABLE_NAME, FieldNames.RawAmount)>
		Public Property RawAmount(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				Return (GetFilterValue(Of Decimal)(vw_MYOBAccountRightExport.TABLE_NAME, vw_MYOBAccountRightExport.FieldNames.RawAmount, 0))
			End Get
			Set(ByVal value As Decimal)
				SetFilter(vw_MYOBAccountRightExport.TABLE_NAME, vw_MYOBAccountRightExport.FieldNames.RawAmount, DbType.Decimal, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Amount, like TaxAmount, Quantity and UnitPrice, is typed String here, and its fallback
		''' value is the empty string.
		''' </summary>
		<RadPropertyKey(TABLE_NAME, FieldNames.Amount)>
		Public Property Amount(Optional ByVal arithOperator As String = "=") As String
			Get
				Return (GetFilterValue(Of String)(vw_MYOBAccountRightExport.TABLE_NAME, vw_MYOBAccountRightExport.FieldNames.Amount, ""))
			End Get
			Set(ByVal value As String)
				SetFilter(vw_MYOBAccountRightExport.TABLE_NAME, vw_MYOBAccountRightExport.FieldNames.Amount, DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		<RadPropertyKey(TABLE_NAME, FieldNames.Description)>
		Public Property Description(Optional ByVal arithOperator As String = "=") As String
			Get
				Return (GetFilterValue(Of String)(vw_MYOBAccountRightExport.TABLE_NAME, vw_MYOBAccountRightExport.FieldNames.Description, ""))
			End Get
			Set(ByVal value As String)
				SetFilter(vw_MYOBAccountRightExport.TABLE_NAME, vw_MYOBAccountRightExport.FieldNames.Description, DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		<RadPropertyKey(TABLE_NAME, FieldNames.Inclusive)>
		Public Property Inclusive(Optional ByVal arithOperator As String = "=") As String
			Get
				Return (GetFilterValue(Of String)(vw_MYOBAccountRightExport.TABLE_NAME, vw_MYOBAccountRightExport.FieldNames.Inclusive, ""))
			End Get
			Set(ByVal value As String)
				SetFilter(vw_MYOBAccountRightExport.TABLE_NAME, vw_MYOBAccountRightExport.FieldNames.Inclusive, DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		<RadPropertyKey(TABLE_NAME, FieldNames.RawJournalMemo)>
		Public Property RawJournalMemo(Optional ByVal arithOperator As String = "=") As String
			Get
				Return (GetFilterValue(Of String)(vw_MYOBAccountRightExport.TABLE_NAME, vw_MYOBAccountRightExport.FieldNames.RawJournalMemo, ""))
			End Get
			Set(ByVal value As String)
				SetFilter(vw_MYOBAccountRightExport.TABLE_NAME, vw_MYOBAccountRightExport.FieldNames.RawJournalMemo, DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		<RadPropertyKey(TABLE_NAME, FieldNames.JournalMemo)>
		Public Property JournalMemo(Optional ByVal arithOperator As String = "=") As String
			Get
				Return (GetFilterValue(Of String)(vw_MYOBAccountRightExport.TABLE_NAME, vw_MYOBAccountRightExport.FieldNames.JournalMemo, ""))
			End Get
			Set(ByVal value As String)
				SetFilter(vw_MYOBAccountRightExport.TABLE_NAME, vw_MYOBAccountRightExport.FieldNames.JournalMemo, DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		<RadPropertyKey(TABLE_NAME, FieldNames.JobNumber)>
		Public Property JobNumber(Optional ByVal arithOperator As String = "=") As String
			Get
				Return (GetFilterValue(Of String)(vw_MYOBAccountRightExport.TABLE_NAME, vw_MYOBAccountRightExport.FieldNames.JobNumber, ""))
			End Get
			Set(ByVal value As String)
				SetFilter(vw_MYOBAccountRightExport.TABLE_NAME, vw_MYOBAccountRightExport.FieldNames.JobNumber, DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' SortOrder can be filtered even though ListAsDataTable removes that column from the
		''' returned table.
		''' </summary>
		<RadPropertyKey(TABLE_NAME, FieldNames.SortOrder)>
		Public Property SortOrder(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return (GetFilterValue(Of Integer)(vw_MYOBAccountRightExport.TABLE_NAME, vw_MYOBAccountRightExport.FieldNames.SortOrder, 0))
			End Get
			Set(ByVal value As Integer)
				SetFilter(vw_MYOBAccountRightExport.TABLE_NAME, vw_MYOBAccountRightExport.FieldNames.SortOrder, DbType.Int32, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' This property's name differs from the column it targets: it filters the view's "Date"
		''' column, which the MyobArJobNumberDate constant holds. Date.MinValue is its fallback
		''' value.
		''' </summary>
		<RadPropertyKey(TABLE_NAME, FieldNames.MyobArJobNumberDate)>
		Public Property MyobArJobNumberDate(Optional ByVal arithOperator As String = "=") As Date
			Get
				Return (GetFilterValue(Of Date)(vw_MYOBAccountRightExport.TABLE_NAME, vw_MYOBAccountRightExport.FieldNames.MyobArJobNumberDate, Date.MinValue))
			End Get
			Set(ByVal value As Date)
				SetFilter(vw_MYOBAccountRightExport.TABLE_NAME, vw_MYOBAccountRightExport.FieldNames.MyobArJobNumberDate, DbType.DateTime, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Sets a from/to range on the "Date" column through SetDateRange, in place of the
		''' single-value MyobArJobNumberDate property.
		''' </summary>
		Public Sub MyobArJobNumberDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
			SetDateRange(vw_MYOBAccountRightExport.TABLE_NAME, vw_MYOBAccountRightExport.FieldNames.MyobArJobNumberDate, fromDate, toDate)
		End Sub

		<RadPropertyKey(TABLE_NAME, FieldNames.SourceFacilityId)>
		Public Property SourceFacilityId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return (GetFilterValue(Of Integer)(vw_MYOBAccountRightExport.TABLE_NAME, vw_MYOBAccountRightExport.FieldNames.SourceFacilityId, 0))
			End Get
			Set(ByVal value As Integer)
				SetFilter(vw_MYOBAccountRightExport.TABLE_NAME, vw_MYOBAccountRightExport.FieldNames.SourceFacilityId, DbType.Int32, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' List form of SourceFacilityId, wired to FilterArrayListParameter in the same way as Ids.
		''' </summary>
		<FilterArrayListParameter("SourceFacilityIds")>
		Public WriteOnly Property SourceFacilityIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				SetFilter(vw_MYOBAccountRightExport.TABLE_NAME, vw_MYOBAccountRightExport.FieldNames.SourceFacilityId, DbType.Int32, value, arithOperator, "SourceFacilityIds", "SourceFacilityIds")
			End Set
		End Property

		<RadPropertyKey(TABLE_NAME, FieldNames.RawQuantity)>
		Public Property RawQuantity(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				Return (GetFilterValue(Of Decimal)(vw_MYOBAccountRightExport.TABLE_NAME, vw_MYOBAccountRightExport.FieldNames.RawQuantity, 0))
			End Get
			Set(ByVal value As Decimal)
				SetFilter(vw_MYOBAccountRightExport.TABLE_NAME, vw_MYOBAccountRightExport.FieldNames.RawQuantity, DbType.Decimal, value, arithOperator)
			End Set
		End Property

		<RadPropertyKey(TABLE_NAME, FieldNames.Quantity)>
		Public Property Quantity(Optional ByVal arithOperator As String = "=") As String
			Get
				Return (GetFilterValue(Of String)(vw_MYOBAccountRightExport.TABLE_NAME, vw_MYOBAccountRightExport.FieldNames.Quantity, ""))
			End Get
			Set(ByVal value As String)
				SetFilter(vw_MYOBAccountRightExport.TABLE_NAME, vw_MYOBAccountRightExport.FieldNames.Quantity, DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		<RadPropertyKey(TABLE_NAME, FieldNames.ProductCode)>
		Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return (GetFilterValue(Of String)(vw_MYOBAccountRightExport.TABLE_NAME, vw_MYOBAccountRightExport.FieldNames.ProductCode, ""))
			End Get
			Set(ByVal value As String)
				SetFilter(vw_MYOBAccountRightExport.TABLE_NAME, vw_MYOBAccountRightExport.FieldNames.ProductCode, DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		<RadPropertyKey(TABLE_NAME, FieldNames.RawUnitPrice)>
		Public Property RawUnitPrice(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				Return (GetFilterValue(Of Decimal)(vw_MYOBAccountRightExport.TABLE_NAME, vw_MYOBAccountRightExport.FieldNames.RawUnitPrice, 0))
			End Get
			Set(ByVal value As Decimal)
				SetFilter(vw_MYOBAccountRightExport.TABLE_NAME, vw_MYOBAccountRightExport.FieldNames.RawUnitPrice, DbType.Decimal, value, arithOperator)
			End Set
		End Property

		<RadPropertyKey(TABLE_NAME, FieldNames.UnitPrice)>
		Public Property UnitPrice(Optional ByVal arithOperator As String = "=") As String
			Get
				Return (GetFilterValue(Of String)(vw_MYOBAccountRightExport.TABLE_NAME, vw_MYOBAccountRightExport.FieldNames.UnitPrice, ""))
			End Get
			Set(ByVal value As String)
				SetFilter(vw_MYOBAccountRightExport.TABLE_NAME, vw_MYOBAccountRightExport.FieldNames.UnitPrice, DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' AccountPaid is the only Boolean filter, with False as its fallback value.
		''' </summary>
		<RadPropertyKey(TABLE_NAME, FieldNames.AccountPaid)>
		Public Property AccountPaid(Optional ByVal arithOperator As String = "=") As Boolean
			Get
				Return (GetFilterValue(Of Boolean)(vw_MYOBAccountRightExport.TABLE_NAME, vw_MYOBAccountRightExport.FieldNames.AccountPaid, False))
			End Get
			Set(ByVal value As Boolean)
				SetFilter(vw_MYOBAccountRightExport.TABLE_NAME, vw_MYOBAccountRightExport.FieldNames.AccountPaid, DbType.Boolean, value, arithOperator)
			End Set
		End Property

		Public Sub New()
		End Sub
	End Class

	''' <summary>
	''' The view's column names as they appear in SQL, some with embedded spaces. The same values
	''' serve as filter keys, as DataTable column names and as the results of GetPropertysFieldName.
	''' </summary>
	Public Class FieldNames
		Public Const Id As String = "Id"
		Public Const AccountName As String = "Account Name"
		Public Const AccountNumber As String = "Account Number"
		Public Const NameonCard As String = "Name on Card"
		Public Const RawTaxAmount As String = "RawTaxAmount"
		Public Const TaxAmount As String = "TaxAmount"
		Public Const InvoiceNo As String = "Invoice No"
		Public Const TermsPaymentisdue As String = "Terms Payment is due"
		Public Const CustomerPo As String = "Customer PO"
		Public Const TaxCode As String = "Tax Code"
		Public Const AccountNo As String = "Account No"
		Public Const RawAmount As String = "RawAmount"
		Public Const Amount As String = "Amount"
		Public Const Description As String = "Description"
		Public Const Inclusive As String = "Inclusive"
		Public Const RawJournalMemo As String = "RawJournalMemo"
		Public Const JournalMemo As String = "JournalMemo"
		Public Const JobNumber As String = "Job Number"
		Public Const SortOrder As String = "SortOrder"
		''' <summary>
		''' The constant's name does not match its value: it holds the plain column name "Date".
		''' </summary>
		Public Const MyobArJobNumberDate As String = "Date"
		Public Const SourceFacilityId As String = "SourceFacilityId"
		Public Const RawQuantity As String = "RawQuantity"
		Public Const Quantity As String = "Quantity"
		Public Const ProductCode As String = "ProductCode"
		Public Const RawUnitPrice As String = "RawUnitPrice"
		Public Const UnitPrice As String = "UnitPrice"
		Public Const AccountPaid As String = "AccountPaid"
		''' <summary>
		''' The same 27 columns as the ListAsDataTable query, without table prefixes and without any
		''' WHERE or ORDER BY.
		''' </summary>
		Public Const OpenRecordSelect As String = "SELECT  Id, [Account Name], [Account Number], [Name on Card], RawTaxAmount, TaxAmount, [Invoice No], [Terms Payment is due], [Customer PO], [Tax Code], [Account No], RawAmount, Amount, Description, Inclusive, RawJournalMemo, JournalMemo, [Job Number], SortOrder, Date, SourceFacilityId, RawQuantity, Quantity, ProductCode, RawUnitPrice, UnitPrice, AccountPaid FROM dbo.vw_MYOBAccountRightExport"

		''' <summary>
		''' Returns a new array of the 27 column names on each call, in the SELECT-list order, from
		''' Id at position 0 to AccountPaid at position 26.
		''' </summary>
		Public Shared Function ToArray() As String()
			Return (New String() {
			 Id,
			 AccountName,
			 AccountNumber,
			 NameonCard,
			 RawTaxAmount,
			 TaxAmount,
			 InvoiceNo,
			 TermsPaymentisdue,
			 CustomerPo,
			 TaxCode,
			 AccountNo,
			 RawAmount,
			 Amount,
			 Description,
			 Inclusive,
			 RawJournalMemo,
			 JournalMemo,
			 JobNumber,
			 SortOrder,
			 MyobArJobNumberDate,
			 SourceFacilityId,
			 RawQuantity,
			 Quantity,
			 ProductCode,
			 RawUnitPrice,
			 UnitPrice,
			 AccountPaid
			})
		End Function

		Public Sub New()
		End Sub
	End Class

	''' <summary>
	''' Positions follow the SELECT-list column order. CustomerPlanTypeDate, at 19, is the "Date"
	''' column.
	''' </summary>
	Public Enum ListAsDataTableColumnIndex As Integer
		Id = 0
		AccountName = 1
		AccountNumber = 2
		NameonCard = 3
		RawTaxAmount = 4
		TaxAmount = 5
		InvoiceNo = 6
		TermsPaymentisdue = 7
		CustomerPo = 8
		TaxCode = 9
		AccountNo = 10
		RawAmount = 11
		Amount = 12
		Description = 13
		Inclusive = 14
		RawJournalMemo = 15
		JournalMemo = 16
		JobNumber = 17
		SortOrder = 18
		CustomerPlanTypeDate = 19
		SourceFacilityId = 20
		RawQuantity = 21
		Quantity = 22
		ProductCode = 23
		RawUnitPrice = 24
		UnitPrice = 25
		AccountPaid = 26
	End Enum
End Class
