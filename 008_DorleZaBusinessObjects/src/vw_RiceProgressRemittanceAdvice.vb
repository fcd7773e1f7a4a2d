' Reads remittance-advice rows for progress payments in two ways: from the
' vw_RiceProgressRemittanceAdvice view, or from a per-invoice summary built over the payment
' tables with matching column names. It also merges year-to-date progress figures into a caller's
' table. FilterArguments collects typed column filters, each with an optional comparison operator,
' and both query methods turn them into WHERE text before building and running a command with the
' constructor's system arguments and transaction. AddProgressPaymentsToDataTable creates its own
' instance, calls FetchProgressPaymentsYtd, which calls ListAsDataTable, and then rewrites
' matching rows. FieldNames, GetPropertysFieldName and ListAsDataTableColumnIndex each describe
' the same 47 columns and must be kept in step.
Imports System.ComponentModel
Imports System.Reflection
Imports System.Runtime.Serialization
Imports DorleZa.Interfaces
Imports DorleZa.StandardModules
Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' DataContract opts the class into DataContractSerializer serialization, under which only members
''' marked DataMember are written.
''' </summary>
<DataContract()> _
Public Class vw_RiceProgressRemittanceAdvice

	''' <summary>
	''' Handed to CreateCommand and ExecuteDataTable in both query methods, and assigned only in the
	''' constructor.
	''' </summary>
	Private mSysArgs As ISystemArguments
	''' <summary>
	''' Passed with mSysArgs to every command this instance creates and executes. It is never
	''' reassigned after construction, so one instance stays bound to one transaction for its whole
	''' lifetime.
	''' </summary>
	Private mdbTransaction As Common.DbTransaction

	''' <summary>
	''' Passed as the table argument by every filter property and range setter, and returned by
	''' TableName. It equals the view name in the FROM clauses of OpenRecordSelect and
	''' ListAsDataTable.
	''' </summary>
	Public Const TABLE_NAME As String = "vw_RiceProgressRemittanceAdvice"

	''' <summary>
	''' Maps a member used in a filter expression to its column name. Any member not listed throws
	''' NotSupportedException, so a new column needs a case here as well as a constant in
	''' FieldNames.
	''' </summary>
	Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
		' The lookup goes by member name. Every case returns a string equal to that name except
		' GlDescription and GlCode, which resolve to the constants' "GLDescription" and "GLCode"
		' spelling.
		Select Case m.Name
			Case "SupplierId"
				Return FieldNames.SupplierId
			Case "SupplierCode"
				Return FieldNames.SupplierCode
			Case "SupplierDescription"
				Return FieldNames.SupplierDescription
			Case "PaymentNote"
				Return FieldNames.PaymentNote
			Case "SupplierModuleId"
				Return FieldNames.SupplierModuleId
			Case "SupplierModuleCode"
				Return FieldNames.SupplierModuleCode
			Case "SupplierModuleDescription"
				Return FieldNames.SupplierModuleDescription
			Case "PlantingId"
				Return FieldNames.PlantingId
			Case "PlantingCode"
				Return FieldNames.PlantingCode
			Case "ProduceId"
				Return FieldNames.ProduceId
			Case "ProduceCode"
				Return FieldNames.ProduceCode
			Case "ProduceDescription"
				Return FieldNames.ProduceDescription
			Case "VarietyId"
				Return FieldNames.VarietyId
			Case "VarietyCode"
				Return FieldNames.VarietyCode
			Case "VarietyDescription"
				Return FieldNames.VarietyDescription
			Case "SubVarietyId"
				Return FieldNames.SubVarietyId
			Case "SubVarietyCode"
				Return FieldNames.SubVarietyCode
			Case "SubVarietyDescription"
				Return FieldNames.SubVarietyDescription
			Case "ReceivedTce"
				Return FieldNames.ReceivedTce
			Case "SoldTce"
				Return FieldNames.SoldTce
			Case "TotalToPay"
				Return FieldNames.TotalToPay
			Case "DeletedDate"
				Return FieldNames.DeletedDate
			Case "InvoiceNumber"
				Return FieldNames.InvoiceNumber
			Case "InvoiceDate"
				Return FieldNames.InvoiceDate
			Case "PaymentInvoiceId"
				Return FieldNames.PaymentInvoiceId
			Case "ExportedTime"
				Return FieldNames.ExportedTime
			Case "ExportedFile"
				Return FieldNames.ExportedFile
			Case "ExportedToBanking"
				Return FieldNames.ExportedToBanking
			Case "Emailed"
				Return FieldNames.Emailed
			Case "AdditionalNote"
				Return FieldNames.AdditionalNote
			Case "Exported"
				Return FieldNames.Exported
			Case "NetPerTce"
				Return FieldNames.NetPerTce
			Case "SalesTotal"
				Return FieldNames.SalesTotal
			Case "SalesActual"
				Return FieldNames.SalesActual
			Case "PaidToDate"
				Return FieldNames.PaidToDate
			Case "PaymentDue"
				Return FieldNames.PaymentDue
			Case "AvailableToPay"
				Return FieldNames.AvailableToPay
			Case "PaymentAccountId"
				Return FieldNames.PaymentAccountId
			Case "PaymentAccountPaymentId"
				Return FieldNames.PaymentAccountPaymentId
			Case "FreightChargeTypeId"
				Return FieldNames.FreightChargeTypeId
			' Type maps to its constant like the rest. In GetProgessInfoForInvoice this column
			' holds either 'RET' or an empty string.
			Case "Type"
				Return FieldNames.Type
			Case "TotalAdvanced"
				Return FieldNames.TotalAdvanced
			Case "SeasonCode"
				Return FieldNames.SeasonCode
			Case "GlDescription"
				Return FieldNames.GlDescription
			Case "GlCode"
				Return FieldNames.GlCode
			Case "CreatedDateTime"
				Return FieldNames.CreatedDateTime
			Case "PaymentGroupId"
				Return FieldNames.PaymentGroupId
			Case Else
				' The message names the rejected member, so an unsupported filter shows which
				' property to add.
				Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
		End Select
	End Function

	''' <summary>
	''' Returns only the class name, not any row values.
	''' </summary>
	Public Overrides Function ToString() As String
		Return Me.GetType().Name
	End Function

	''' <summary>
	''' Instance counterpart of the shared TABLE_NAME constant, for callers that hold an object
	''' rather than the type.
	''' </summary>
	Public ReadOnly Property TableName As String
		Get
			Return TABLE_NAME
		End Get
	End Property

    ''' <summary>
    ''' The transaction may be Nothing, which is what AddProgressPaymentsToDataTable passes.
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments, transaction As Common.DbTransaction)
		' Both values are kept as given, with no checks, and reused by every query this instance
		' runs.
		mSysArgs = sysArgs
		mdbTransaction = transaction
	End Sub


#Region "Class Structures"
	''' <summary>
	''' Each filter property takes an optional comparison operator as its index, for example
	''' InvoiceDate("&lt;=") = someDate. Without an index the comparison is "=".
	''' </summary>
	Public Class FilterArguments
		Inherits BaseFilterArguments

#Region "Public Methods"

		''' <summary>
		''' SupplierId is the only filter property carrying these attributes. DisplayName sets its
		''' displayed name to the literal text "False", not to a Boolean.
		''' </summary>
		<DisplayName("False")>
		<RadPropertyKey("vw_RiceProgressRemittanceAdvice", "SupplierId")>
		Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				' Integer filters fall back to 0 here, so a getter cannot tell an unset filter
				' from one set to 0.
				Return Me.GetFilterValue(vw_RiceProgressRemittanceAdvice.TABLE_NAME, FieldNames.SupplierId, 0)
			End Get

			Set(ByVal value As Integer)
				' Every scalar setter passes the table, the column constant, a DbType matched to
				' the property type, the value and the index operator. For example,
				' SupplierId(">") = 10 hands SetFilter the operator ">" and 10 as an Int32.
				SetFilter(vw_RiceProgressRemittanceAdvice.TABLE_NAME, vw_RiceProgressRemittanceAdvice.FieldNames.SupplierId, DbType.Int32, value, arithOperator)
			End Set

		End Property

		''' <summary>
		''' Write-only list form of the SupplierId filter, on the same column. Every *Ids property
		''' below follows the same pattern for its own column.
		''' </summary>
		Public WriteOnly Property SupplierIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(value As List(Of Integer))
				' This call adds two name arguments, both "SupplierIds", to the five the scalar
				' setter passes.
				SetFilter(vw_RiceProgressRemittanceAdvice.TABLE_NAME, vw_RiceProgressRemittanceAdvice.FieldNames.SupplierId, DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
			End Set
		End Property

		''' <summary>
		''' String filters read back with an empty-string fallback, so an unset filter and a filter
		''' on "" look the same through the getter.
		''' </summary>
		Public Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(vw_RiceProgressRemittanceAdvice.TABLE_NAME, FieldNames.SupplierCode, "")
			End Get

			Set(ByVal value As String)
				' DbType.AnsiString marks the parameter as non-Unicode text, and every String
				' filter in this class uses it.
				SetFilter(vw_RiceProgressRemittanceAdvice.TABLE_NAME, vw_RiceProgressRemittanceAdvice.FieldNames.SupplierCode, DbType.AnsiString, value, arithOperator)
			End Set

		End Property

		Public Property SupplierDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(vw_RiceProgressRemittanceAdvice.TABLE_NAME, FieldNames.SupplierDescription, "")
			End Get

			Set(ByVal value As String)
				SetFilter(vw_RiceProgressRemittanceAdvice.TABLE_NAME, vw_RiceProgressRemittanceAdvice.FieldNames.SupplierDescription, DbType.AnsiString, value, arithOperator)
			End Set

		End Property

		''' <summary>
		''' In GetProgessInfoForInvoice, PaymentNote is taken from the Supplier table reached
		''' through SupplierModule.
		''' </summary>
		Public Property PaymentNote(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(vw_RiceProgressRemittanceAdvice.TABLE_NAME, FieldNames.PaymentNote, "")
			End Get

			Set(ByVal value As String)
				SetFilter(vw_RiceProgressRemittanceAdvice.TABLE_NAME, vw_RiceProgressRemittanceAdvice.FieldNames.PaymentNote, DbType.AnsiString, value, arithOperator)
			End Set

		End Property

		''' <summary>
		''' Every Integer filter in this class, eleven in all, has a write-only list form next to
		''' it, as SupplierModuleId does below.
		''' </summary>
		Public Property SupplierModuleId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(vw_RiceProgressRemittanceAdvice.TABLE_NAME, FieldNames.SupplierModuleId, 0)
			End Get

			Set(ByVal value As Integer)
				SetFilter(vw_RiceProgressRemittanceAdvice.TABLE_NAME, vw_RiceProgressRemittanceAdvice.FieldNames.SupplierModuleId, DbType.Int32, value, arithOperator)
			End Set

		End Property

		Public WriteOnly Property SupplierModuleIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(value As List(Of Integer))
				SetFilter(vw_RiceProgressRemittanceAdvice.TABLE_NAME, vw_RiceProgressRemittanceAdvice.FieldNames.SupplierModuleId, DbType.Int32, value, arithOperator, "SupplierModuleIds", "SupplierModuleIds")
			End Set
		End Property

		Public Property SupplierModuleCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(vw_RiceProgressRemittanceAdvice.TABLE_NAME, FieldNames.SupplierModuleCode, "")
			End Get

			Set(ByVal value As String)
				SetFilter(vw_RiceProgressRemittanceAdvice.TABLE_NAME, vw_RiceProgressRemittanceAdvice.FieldNames.SupplierModuleCode, DbType.AnsiString, value, arithOperator)
			End Set

		End Property

		''' <summary>
		''' SupplierModuleDescription is the fourth part of SortValue and the fourth descending sort
		''' key in both query methods.
		''' </summary>
		Public Property SupplierModuleDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(vw_RiceProgressRemittanceAdvice.TABLE_NAME, FieldNames.SupplierModuleDescription, "")
			End Get

			Set(ByVal value As String)
				SetFilter(vw_RiceProgressRemittanceAdvice.TABLE_NAME, vw_RiceProgressRemittanceAdvice.FieldNames.SupplierModuleDescription, DbType.AnsiString, value, arithOperator)
			End Set

		End Property

		''' <summary>
		''' PlantingId is one of the two columns AddProgressPaymentsToDataTable matches rows on; the
		''' other is PaymentAccountId.
		''' </summary>
		Public Property PlantingId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(vw_RiceProgressRemittanceAdvice.TABLE_NAME, FieldNames.PlantingId, 0)
			End Get

			Set(ByVal value As Integer)
				SetFilter(vw_RiceProgressRemittanceAdvice.TABLE_NAME, vw_RiceProgressRemittanceAdvice.FieldNames.PlantingId, DbType.Int32, value, arithOperator)
			End Set

		End Property

		''' <summary>
		''' Being write-only, the list form has no getter, so the list cannot be read back through
		''' this class.
		''' </summary>
		Public WriteOnly Property PlantingIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(value As List(Of Integer))
				SetFilter(vw_RiceProgressRemittanceAdvice.TABLE_NAME, vw_RiceProgressRemittanceAdvice.FieldNames.PlantingId, DbType.Int32, value, arithOperator, "PlantingIds", "PlantingIds")
			End Set
		End Property

		Public Property PlantingCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(vw_RiceProgressRemittanceAdvice.TABLE_NAME, FieldNames.PlantingCode, "")
			End Get

			Set(ByVal value As String)
				SetFilter(vw_RiceProgressRemittanceAdvice.TABLE_NAME, vw_RiceProgressRemittanceAdvice.FieldNames.PlantingCode, DbType.AnsiString, value, arithOperator)
			End Set

		End Property

		Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(vw_RiceProgressRemittanceAdvice.TABLE_NAME, FieldNames.ProduceId, 0)
			End Get

			Set(ByVal value As Integer)
				SetFilter(vw_RiceProgressRemittanceAdvice.TABLE_NAME, vw_RiceProgressRemittanceAdvice.FieldNames.ProduceId, DbType.Int32, value, arithOperator)
			End Set

		End Property

		Public WriteOnly Property ProduceIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(value As List(Of Integer))
				SetFilter(vw_RiceProgressRemittanceAdvice.TABLE_NAME, vw_RiceProgressRemittanceAdvice.FieldNames.ProduceId, DbType.Int32, value, arithOperator, "ProduceIds", "ProduceIds")
			End Set
		End Property

		Public Property ProduceCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(vw_RiceProgressRemittanceAdvice.TABLE_NAME, FieldNames.ProduceCode, "")
			End Get

			Set(ByVal value As String)
				SetFilter(vw_RiceProgressRemittanceAdvice.TABLE_NAME, vw_RiceProgressRemittanceAdvice.FieldNames.ProduceCode, DbType.AnsiString, value, arithOperator)
			End Set

		End Property

		''' <summary>
		''' ProduceDescription is the first part of SortValue and the first descending sort key in
		''' both query methods.
		''' </summary>
		Public Property ProduceDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(vw_RiceProgressRemittanceAdvice.TABLE_NAME, FieldNames.ProduceDescription, "")
			End Get

			Set(ByVal value As String)
				SetFilter(vw_RiceProgressRemittanceAdvice.TABLE_NAME, vw_RiceProgressRemittanceAdvice.FieldNames.ProduceDescription, DbType.AnsiString, value, arithOperator)
			End Set

		End Property

		Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(vw_RiceProgressRemittanceAdvice.TABLE_NAME, FieldNames.VarietyId, 0)
			End Get

			Set(ByVal value As Integer)
				SetFilter(vw_RiceProgressRemittanceAdvice.TABLE_NAME, vw_RiceProgressRemittanceAdvice.FieldNames.VarietyId, DbType.Int32, value, arithOperator)
			End Set

		End Property

		Public WriteOnly Property VarietyIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(value As List(Of Integer))
				SetFilter(vw_RiceProgressRemittanceAdvice.TABLE_NAME, vw_RiceProgressRemittanceAdvice.FieldNames.VarietyId, DbType.Int32, value, arithOperator, "VarietyIds", "VarietyIds")
			End Set
		End Property

		Public Property VarietyCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(vw_RiceProgressRemittanceAdvice.TABLE_NAME, FieldNames.VarietyCode, "")
			End Get

			Set(ByVal value As String)
				SetFilter(vw_RiceProgressRemittanceAdvice.TABLE_NAME, vw_RiceProgressRemittanceAdvice.FieldNames.VarietyCode, DbType.AnsiString, value, arithOperator)
			End Set

		End Property

		''' <summary>
		''' VarietyDescription is the second part of SortValue and the second descending sort key.
		''' </summary>
		Public Property VarietyDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(vw_RiceProgressRemittanceAdvice.TABLE_NAME, FieldNames.VarietyDescription, "")
			End Get

			Set(ByVal value As String)
				SetFilter(vw_RiceProgressRemittanceAdvice.TABLE_NAME, vw_RiceProgressRemittanceAdvice.FieldNames.VarietyDescription, DbType.AnsiString, value, arithOperator)
			End Set

		End Property

		Public Property SubVarietyId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(vw_RiceProgressRemittanceAdvice.TABLE_NAME, FieldNames.SubVarietyId, 0)
			End Get

			Set(ByVal value As Integer)
				SetFilter(vw_RiceProgressRemittanceAdvice.TABLE_NAME, vw_RiceProgressRemittanceAdvice.FieldNames.SubVarietyId, DbType.Int32, value, arithOperator)
			End Set

		End Property

		Public WriteOnly Property SubVarietyIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(value As List(Of Integer))
				SetFilter(vw_RiceProgressRemittanceAdvice.TABLE_NAME, vw_RiceProgressRemittanceAdvice.FieldNames.SubVarietyId, DbType.Int32, value, arithOperator, "SubVarietyIds", "SubVarietyIds")
			End Set
		End Property

		Public Property SubVarietyCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(vw_RiceProgressRemittanceAdvice.TABLE_NAME, FieldNames.SubVarietyCode, "")
			End Get

			Set(ByVal value As String)
				SetFilter(vw_RiceProgressRemittanceAdvice.TABLE_NAME, vw_RiceProgressRemittanceAdvice.FieldNames.SubVarietyCode, DbType.AnsiString, value, arithOperator)
			End Set

		End Property

		''' <summary>
		''' SubVarietyDescription is the third part of SortValue and the third descending sort key.
		''' </summary>
		Public Property SubVarietyDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(vw_RiceProgressRemittanceAdvice.TABLE_NAME, FieldNames.SubVarietyDescription, "")
			End Get

			Set(ByVal value As String)
				SetFilter(vw_RiceProgressRemittanceAdvice.TABLE_NAME, vw_RiceProgressRemittanceAdvice.FieldNames.SubVarietyDescription, DbType.AnsiString, value, arithOperator)
			End Set

		End Property

		''' <summary>
		''' Decimal filters use 0D, a Decimal literal, so the fallback already has the property's
		''' type. An unset filter reads back the same as one set to zero.
		''' </summary>
		Public Property ReceivedTce(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				Return Me.GetFilterValue(vw_RiceProgressRemittanceAdvice.TABLE_NAME, FieldNames.ReceivedTce, 0D)
			End Get

			Set(ByVal value As Decimal)
				SetFilter(vw_RiceProgressRemittanceAdvice.TABLE_NAME, vw_RiceProgressRemittanceAdvice.FieldNames.ReceivedTce, DbType.Decimal, value, arithOperator)
			End Set

		End Property

		''' <summary>
		''' SoldTce is one of the values AddProgressPaymentsToDataTable copies from progress rows
		''' into the caller's table, and the divisor of its NetPerTce calculation.
		''' </summary>
		Public Property SoldTce(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				Return Me.GetFilterValue(vw_RiceProgressRemittanceAdvice.TABLE_NAME, FieldNames.SoldTce, 0D)
			End Get

			Set(ByVal value As Decimal)
				SetFilter(vw_RiceProgressRemittanceAdvice.TABLE_NAME, vw_RiceProgressRemittanceAdvice.FieldNames.SoldTce, DbType.Decimal, value, arithOperator)
			End Set

		End Property

		''' <summary>
		''' In GetProgessInfoForInvoice, TotalToPay and TotalAdvanced are both the SUM of the line
		''' Total, so in those rows the two columns hold the same number.
		''' </summary>
		Public Property TotalToPay(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				Return Me.GetFilterValue(vw_RiceProgressRemittanceAdvice.TABLE_NAME, FieldNames.TotalToPay, 0D)
			End Get

			Set(ByVal value As Decimal)
				SetFilter(vw_RiceProgressRemittanceAdvice.TABLE_NAME, vw_RiceProgressRemittanceAdvice.FieldNames.TotalToPay, DbType.Decimal, value, arithOperator)
			End Set

		End Property

		Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
			Get
				' DateTime filters pass DateTime.MinValue as their fallback.
				Return Me.GetFilterValue(vw_RiceProgressRemittanceAdvice.TABLE_NAME, FieldNames.DeletedDate, DateTime.MinValue)
			End Get

			Set(ByVal value As DateTime)
				' DateTime filters use DbType.DateTime. The getter's DateTime.MinValue fallback
				' cannot be told apart from a filter set to that value.
				SetFilter(vw_RiceProgressRemittanceAdvice.TABLE_NAME, vw_RiceProgressRemittanceAdvice.FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
			End Set

		End Property

		''' <summary>
		''' Sets both ends of a DeletedDate range in one call, instead of two separate operator
		''' filters.
		''' </summary>
		Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)

			' Like the other RangeSet methods, this hands both ends to SetDateRange in from-to
			' order, without checking one against the other here.
			SetDateRange(vw_RiceProgressRemittanceAdvice.TABLE_NAME, vw_RiceProgressRemittanceAdvice.FieldNames.DeletedDate, fromDate, toDate)

		End Sub

		Public Property InvoiceNumber(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(vw_RiceProgressRemittanceAdvice.TABLE_NAME, FieldNames.InvoiceNumber, "")
			End Get

			Set(ByVal value As String)
				SetFilter(vw_RiceProgressRemittanceAdvice.TABLE_NAME, vw_RiceProgressRemittanceAdvice.FieldNames.InvoiceNumber, DbType.AnsiString, value, arithOperator)
			End Set

		End Property

		''' <summary>
		''' InvoiceDate is the filter FetchProgressPaymentsYtd sets with the "&lt;=" operator,
		''' giving an upper bound only.
		''' </summary>
		Public Property InvoiceDate(Optional ByVal arithOperator As String = "=") As DateTime
			Get
				Return Me.GetFilterValue(vw_RiceProgressRemittanceAdvice.TABLE_NAME, FieldNames.InvoiceDate, DateTime.MinValue)
			End Get

			Set(ByVal value As DateTime)
				SetFilter(vw_RiceProgressRemittanceAdvice.TABLE_NAME, vw_RiceProgressRemittanceAdvice.FieldNames.InvoiceDate, DbType.DateTime, value, arithOperator)
			End Set

		End Property

		''' <summary>
		''' Range form of the InvoiceDate filter. FetchProgressPaymentsYtd needs only an upper
		''' bound, so it uses the operator index instead.
		''' </summary>
		Public Sub InvoiceDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)

			SetDateRange(vw_RiceProgressRemittanceAdvice.TABLE_NAME, vw_RiceProgressRemittanceAdvice.FieldNames.InvoiceDate, fromDate, toDate)

		End Sub

		''' <summary>
		''' PaymentInvoiceId is one of the three grouping keys of the summary CTE in
		''' GetProgessInfoForInvoice.
		''' </summary>
		Public Property PaymentInvoiceId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(vw_RiceProgressRemittanceAdvice.TABLE_NAME, FieldNames.PaymentInvoiceId, 0)
			End Get

			Set(ByVal value As Integer)
				SetFilter(vw_RiceProgressRemittanceAdvice.TABLE_NAME, vw_RiceProgressRemittanceAdvice.FieldNames.PaymentInvoiceId, DbType.Int32, value, arithOperator)
			End Set

		End Property

		Public WriteOnly Property PaymentInvoiceIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(value As List(Of Integer))
				SetFilter(vw_RiceProgressRemittanceAdvice.TABLE_NAME, vw_RiceProgressRemittanceAdvice.FieldNames.PaymentInvoiceId, DbType.Int32, value, arithOperator, "PaymentInvoiceIds", "PaymentInvoiceIds")
			End Set
		End Property

		''' <summary>
		''' ExportedTime is filtered as a string with DbType.AnsiString, not as a DateTime.
		''' </summary>
		Public Property ExportedTime(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(vw_RiceProgressRemittanceAdvice.TABLE_NAME, FieldNames.ExportedTime, "")
			End Get

			Set(ByVal value As String)
				SetFilter(vw_RiceProgressRemittanceAdvice.TABLE_NAME, vw_RiceProgressRemittanceAdvice.FieldNames.ExportedTime, DbType.AnsiString, value, arithOperator)
			End Set

		End Property

		Public Property ExportedFile(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(vw_RiceProgressRemittanceAdvice.TABLE_NAME, FieldNames.ExportedFile, "")
			End Get

			Set(ByVal value As String)
				SetFilter(vw_RiceProgressRemittanceAdvice.TABLE_NAME, vw_RiceProgressRemittanceAdvice.FieldNames.ExportedFile, DbType.AnsiString, value, arithOperator)
			End Set

		End Property

		''' <summary>
		''' Boolean filters read back False when unset, the same as a filter explicitly set to
		''' False.
		''' </summary>
		Public Property ExportedToBanking(Optional ByVal arithOperator As String = "=") As Boolean
			Get
				Return Me.GetFilterValue(vw_RiceProgressRemittanceAdvice.TABLE_NAME, FieldNames.ExportedToBanking, False)
			End Get

			Set(ByVal value As Boolean)
				SetFilter(vw_RiceProgressRemittanceAdvice.TABLE_NAME, vw_RiceProgressRemittanceAdvice.FieldNames.ExportedToBanking, DbType.Boolean, value, arithOperator)
			End Set

		End Property

		Public Property Emailed(Optional ByVal arithOperator As String = "=") As Boolean
			Get
				Return Me.GetFilterValue(vw_RiceProgressRemittanceAdvice.TABLE_NAME, FieldNames.Emailed, False)
			End Get

			Set(ByVal value As Boolean)
				SetFilter(vw_RiceProgressRemittanceAdvice.TABLE_NAME, vw_RiceProgressRemittanceAdvice.FieldNames.Emailed, DbType.Boolean, value, arithOperator)
			End Set

		End Property

		Public Property AdditionalNote(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(vw_RiceProgressRemittanceAdvice.TABLE_NAME, FieldNames.AdditionalNote, "")
			End Get

			Set(ByVal value As String)
				SetFilter(vw_RiceProgressRemittanceAdvice.TABLE_NAME, vw_RiceProgressRemittanceAdvice.FieldNames.AdditionalNote, DbType.AnsiString, value, arithOperator)
			End Set

		End Property

		Public Property Exported(Optional ByVal arithOperator As String = "=") As Boolean
			Get
				Return Me.GetFilterValue(vw_RiceProgressRemittanceAdvice.TABLE_NAME, FieldNames.Exported, False)
			End Get

			Set(ByVal value As Boolean)
				SetFilter(vw_RiceProgressRemittanceAdvice.TABLE_NAME, vw_RiceProgressRemittanceAdvice.FieldNames.Exported, DbType.Boolean, value, arithOperator)
			End Set

		End Property

		''' <summary>
		''' NetPerTce is a per-tce figure. AddProgressPaymentsToDataTable recomputes it as
		''' SalesTotal divided by SoldTce instead of copying it from the progress row.
		''' </summary>
		Public Property NetPerTce(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				Return Me.GetFilterValue(vw_RiceProgressRemittanceAdvice.TABLE_NAME, FieldNames.NetPerTce, 0D)
			End Get

			Set(ByVal value As Decimal)
				SetFilter(vw_RiceProgressRemittanceAdvice.TABLE_NAME, vw_RiceProgressRemittanceAdvice.FieldNames.NetPerTce, DbType.Decimal, value, arithOperator)
			End Set

		End Property

		''' <summary>
		''' SalesTotal is the numerator of NetPerTce both in GetProgessInfoForInvoice's SQL and in
		''' AddProgressPaymentsToDataTable.
		''' </summary>
		Public Property SalesTotal(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				Return Me.GetFilterValue(vw_RiceProgressRemittanceAdvice.TABLE_NAME, FieldNames.SalesTotal, 0D)
			End Get

			Set(ByVal value As Decimal)
				SetFilter(vw_RiceProgressRemittanceAdvice.TABLE_NAME, vw_RiceProgressRemittanceAdvice.FieldNames.SalesTotal, DbType.Decimal, value, arithOperator)
			End Set

		End Property

		Public Property SalesActual(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				Return Me.GetFilterValue(vw_RiceProgressRemittanceAdvice.TABLE_NAME, FieldNames.SalesActual, 0D)
			End Get

			Set(ByVal value As Decimal)
				SetFilter(vw_RiceProgressRemittanceAdvice.TABLE_NAME, vw_RiceProgressRemittanceAdvice.FieldNames.SalesActual, DbType.Decimal, value, arithOperator)
			End Set

		End Property

		''' <summary>
		''' In GetProgessInfoForInvoice, PaidToDate, PaymentDue and AvailableToPay are each a plain
		''' SUM over the grouped invoice lines, with no further adjustment.
		''' </summary>
		Public Property PaidToDate(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				Return Me.GetFilterValue(vw_RiceProgressRemittanceAdvice.TABLE_NAME, FieldNames.PaidToDate, 0D)
			End Get

			Set(ByVal value As Decimal)
				SetFilter(vw_RiceProgressRemittanceAdvice.TABLE_NAME, vw_RiceProgressRemittanceAdvice.FieldNames.PaidToDate, DbType.Decimal, value, arithOperator)
			End Set

		End Property

		Public Property PaymentDue(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				Return Me.GetFilterValue(vw_RiceProgressRemittanceAdvice.TABLE_NAME, FieldNames.PaymentDue, 0D)
			End Get

			Set(ByVal value As Decimal)
				SetFilter(vw_RiceProgressRemittanceAdvice.TABLE_NAME, vw_RiceProgressRemittanceAdvice.FieldNames.PaymentDue, DbType.Decimal, value, arithOperator)
			End Set

		End Property

		Public Property AvailableToPay(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				Return Me.GetFilterValue(vw_RiceProgressRemittanceAdvice.TABLE_NAME, FieldNames.AvailableToPay, 0D)
			End Get

			Set(ByVal value As Decimal)
				SetFilter(vw_RiceProgressRemittanceAdvice.TABLE_NAME, vw_RiceProgressRemittanceAdvice.FieldNames.AvailableToPay, DbType.Decimal, value, arithOperator)
			End Set

		End Property

		''' <summary>
		''' PaymentAccountId is the filter FetchProgressPaymentsYtd sets from the current invoice,
		''' with no operator index.
		''' </summary>
		Public Property PaymentAccountId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(vw_RiceProgressRemittanceAdvice.TABLE_NAME, FieldNames.PaymentAccountId, 0)
			End Get

			Set(ByVal value As Integer)
				SetFilter(vw_RiceProgressRemittanceAdvice.TABLE_NAME, vw_RiceProgressRemittanceAdvice.FieldNames.PaymentAccountId, DbType.Int32, value, arithOperator)
			End Set

		End Property

		Public WriteOnly Property PaymentAccountIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(value As List(Of Integer))
				SetFilter(vw_RiceProgressRemittanceAdvice.TABLE_NAME, vw_RiceProgressRemittanceAdvice.FieldNames.PaymentAccountId, DbType.Int32, value, arithOperator, "PaymentAccountIds", "PaymentAccountIds")
			End Set
		End Property

		''' <summary>
		''' PaymentAccountPaymentId is the last column that sits at the same position, 38, in every
		''' column order this file uses.
		''' </summary>
		Public Property PaymentAccountPaymentId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(vw_RiceProgressRemittanceAdvice.TABLE_NAME, FieldNames.PaymentAccountPaymentId, 0)
			End Get

			Set(ByVal value As Integer)
				SetFilter(vw_RiceProgressRemittanceAdvice.TABLE_NAME, vw_RiceProgressRemittanceAdvice.FieldNames.PaymentAccountPaymentId, DbType.Int32, value, arithOperator)
			End Set

		End Property

		Public WriteOnly Property PaymentAccountPaymentIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(value As List(Of Integer))
				SetFilter(vw_RiceProgressRemittanceAdvice.TABLE_NAME, vw_RiceProgressRemittanceAdvice.FieldNames.PaymentAccountPaymentId, DbType.Int32, value, arithOperator, "PaymentAccountPaymentIds", "PaymentAccountPaymentIds")
			End Set
		End Property

		''' <summary>
		''' AddProgressPaymentsToDataTable branches on this column against
		''' FreightChargeTypeIndex.ReturntoGrower.
		''' </summary>
		Public Property FreightChargeTypeId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(vw_RiceProgressRemittanceAdvice.TABLE_NAME, FieldNames.FreightChargeTypeId, 0)
			End Get

			Set(ByVal value As Integer)
				SetFilter(vw_RiceProgressRemittanceAdvice.TABLE_NAME, vw_RiceProgressRemittanceAdvice.FieldNames.FreightChargeTypeId, DbType.Int32, value, arithOperator)
			End Set

		End Property

		''' <summary>
		''' GetProgessInfoForInvoice outputs only 2 or -1 in this column, whatever value the
		''' underlying lines hold.
		''' </summary>
		Public WriteOnly Property FreightChargeTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(value As List(Of Integer))
				SetFilter(vw_RiceProgressRemittanceAdvice.TABLE_NAME, vw_RiceProgressRemittanceAdvice.FieldNames.FreightChargeTypeId, DbType.Int32, value, arithOperator, "FreightChargeTypeIds", "FreightChargeTypeIds")
			End Set
		End Property

		''' <summary>
		''' Type is the last part of SortValue and the last descending sort key.
		''' GetProgessInfoForInvoice sets it to 'RET' when FreightChargeTypeId is 2 and to an empty
		''' string otherwise.
		''' </summary>
		Public Property Type(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(vw_RiceProgressRemittanceAdvice.TABLE_NAME, FieldNames.Type, "")
			End Get

			Set(ByVal value As String)
				SetFilter(vw_RiceProgressRemittanceAdvice.TABLE_NAME, vw_RiceProgressRemittanceAdvice.FieldNames.Type, DbType.AnsiString, value, arithOperator)
			End Set

		End Property

		Public Property TotalAdvanced(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				Return Me.GetFilterValue(vw_RiceProgressRemittanceAdvice.TABLE_NAME, FieldNames.TotalAdvanced, 0D)
			End Get

			Set(ByVal value As Decimal)
				SetFilter(vw_RiceProgressRemittanceAdvice.TABLE_NAME, vw_RiceProgressRemittanceAdvice.FieldNames.TotalAdvanced, DbType.Decimal, value, arithOperator)
			End Set

		End Property

		''' <summary>
		''' In GetProgessInfoForInvoice, SeasonCode comes from the Season joined through
		''' Planting.SeasonId.
		''' </summary>
		Public Property SeasonCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(vw_RiceProgressRemittanceAdvice.TABLE_NAME, FieldNames.SeasonCode, "")
			End Get

			Set(ByVal value As String)
				SetFilter(vw_RiceProgressRemittanceAdvice.TABLE_NAME, vw_RiceProgressRemittanceAdvice.FieldNames.SeasonCode, DbType.AnsiString, value, arithOperator)
			End Set

		End Property

		Public Property GlDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(vw_RiceProgressRemittanceAdvice.TABLE_NAME, FieldNames.GlDescription, "")
			End Get

			Set(ByVal value As String)
				SetFilter(vw_RiceProgressRemittanceAdvice.TABLE_NAME, vw_RiceProgressRemittanceAdvice.FieldNames.GlDescription, DbType.AnsiString, value, arithOperator)
			End Set

		End Property

		Public Property GlCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(vw_RiceProgressRemittanceAdvice.TABLE_NAME, FieldNames.GlCode, "")
			End Get

			Set(ByVal value As String)
				SetFilter(vw_RiceProgressRemittanceAdvice.TABLE_NAME, vw_RiceProgressRemittanceAdvice.FieldNames.GlCode, DbType.AnsiString, value, arithOperator)
			End Set

		End Property

		''' <summary>
		''' CreatedDateTime breaks ties between progress rows that share an InvoiceDate when
		''' AddProgressPaymentsToDataTable orders its matches.
		''' </summary>
		Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
			Get
				Return Me.GetFilterValue(vw_RiceProgressRemittanceAdvice.TABLE_NAME, FieldNames.CreatedDateTime, DateTime.MinValue)
			End Get

			Set(ByVal value As DateTime)
				SetFilter(vw_RiceProgressRemittanceAdvice.TABLE_NAME, vw_RiceProgressRemittanceAdvice.FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
			End Set

		End Property

		''' <summary>
		''' Range form of the CreatedDateTime filter, built through SetDateRange like the
		''' DeletedDate and InvoiceDate ranges.
		''' </summary>
		Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)

			SetDateRange(vw_RiceProgressRemittanceAdvice.TABLE_NAME, vw_RiceProgressRemittanceAdvice.FieldNames.CreatedDateTime, fromDate, toDate)

		End Sub

        ''' <summary>
        ''' ListAsDataTable does not select PaymentGroupId, so the rows it returns lack that column
        ''' even when this filter is set.
        ''' </summary>
        Public Property PaymentGroupId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(vw_RiceProgressRemittanceAdvice.TABLE_NAME, FieldNames.PaymentGroupId, 0)
            End Get

            Set(ByVal value As Integer)
                SetFilter(vw_RiceProgressRemittanceAdvice.TABLE_NAME, vw_RiceProgressRemittanceAdvice.FieldNames.PaymentGroupId, DbType.Int32, value, arithOperator)
            End Set

        End Property

        Public WriteOnly Property PaymentGroupIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_RiceProgressRemittanceAdvice.TABLE_NAME, vw_RiceProgressRemittanceAdvice.FieldNames.PaymentGroupId, DbType.Int32, value, arithOperator, "PaymentGroupIds", "PaymentGroupIds")
            End Set
        End Property

#End Region

	End Class

	''' <summary>
	''' Holds the column names as string constants read by the filter properties,
	''' GetPropertysFieldName and ToArray. OpenRecordSelect and both query methods spell the names
	''' out in SQL text, so renaming a column means editing those strings too.
	''' </summary>
	Public Class FieldNames

#Region "Public Constants"
		Public Const SupplierId As String = "SupplierId"
		Public Const SupplierCode As String = "SupplierCode"
		Public Const SupplierDescription As String = "SupplierDescription"
		Public Const PaymentNote As String = "PaymentNote"
		Public Const SupplierModuleId As String = "SupplierModuleId"
		Public Const SupplierModuleCode As String = "SupplierModuleCode"
		Public Const SupplierModuleDescription As String = "SupplierModuleDescription"
		Public Const PlantingId As String = "PlantingId"
		Public Const PlantingCode As String = "PlantingCode"
		Public Const ProduceId As String = "ProduceId"
		Public Const ProduceCode As String = "ProduceCode"
		Public Const ProduceDescription As String = "ProduceDescription"
		Public Const VarietyId As String = "VarietyId"
		Public Const VarietyCode As String = "VarietyCode"
		Public Const VarietyDescription As String = "VarietyDescription"
		Public Const SubVarietyId As String = "SubVarietyId"
		Public Const SubVarietyCode As String = "SubVarietyCode"
		Public Const SubVarietyDescription As String = "SubVarietyDescription"
		Public Const ReceivedTce As String = "ReceivedTce"
		Public Const SoldTce As String = "SoldTce"
		Public Const TotalToPay As String = "TotalToPay"
		Public Const DeletedDate As String = "DeletedDate"
		Public Const InvoiceNumber As String = "InvoiceNumber"
		Public Const InvoiceDate As String = "InvoiceDate"
		Public Const PaymentInvoiceId As String = "PaymentInvoiceId"
		Public Const ExportedTime As String = "ExportedTime"
		Public Const ExportedFile As String = "ExportedFile"
		Public Const ExportedToBanking As String = "ExportedToBanking"
		Public Const Emailed As String = "Emailed"
		Public Const AdditionalNote As String = "AdditionalNote"
		Public Const Exported As String = "Exported"
		Public Const NetPerTce As String = "NetPerTce"
		Public Const SalesTotal As String = "SalesTotal"
		Public Const SalesActual As String = "SalesActual"
		Public Const PaidToDate As String = "PaidToDate"
		Public Const PaymentDue As String = "PaymentDue"
		Public Const AvailableToPay As String = "AvailableToPay"
		Public Const PaymentAccountId As String = "PaymentAccountId"
		Public Const PaymentAccountPaymentId As String = "PaymentAccountPaymentId"
		Public Const FreightChargeTypeId As String = "FreightChargeTypeId"
		Public Const Type As String = "Type"
		Public Const TotalAdvanced As String = "TotalAdvanced"
		Public Const SeasonCode As String = "SeasonCode"
		''' <summary>
		''' The constant holds "GLDescription" while the member is GlDescription. SQL text and
		''' DataTable lookups use the constant's casing.
		''' </summary>
		Public Const GlDescription As String = "GLDescription"
		''' <summary>
		''' As with GlDescription, the stored name is "GLCode", not the member's spelling.
		''' </summary>
		Public Const GlCode As String = "GLCode"
		Public Const CreatedDateTime As String = "CreatedDateTime"
		''' <summary>
		''' PaymentGroupId is the last constant and takes the last position, 46, in
		''' ListAsDataTableColumnIndex.
		''' </summary>
		Public Const PaymentGroupId As String = "PaymentGroupId"
#End Region

		''' <summary>
		''' The column order here must match ToArray and ListAsDataTableColumnIndex, whose values
		''' are zero-based positions in this list.
		''' </summary>
		Public Const OpenRecordSelect As String = "SELECT  SupplierId, SupplierCode, SupplierDescription, PaymentNote, SupplierModuleId, SupplierModuleCode, SupplierModuleDescription, PlantingId, PlantingCode, ProduceId, ProduceCode, ProduceDescription, VarietyId, VarietyCode, VarietyDescription, SubVarietyId, SubVarietyCode, SubVarietyDescription, ReceivedTce, SoldTce, TotalToPay, DeletedDate, InvoiceNumber, InvoiceDate, PaymentInvoiceId, ExportedTime, ExportedFile, ExportedToBanking, Emailed, AdditionalNote, Exported, NetPerTce, SalesTotal, SalesActual, PaidToDate, PaymentDue, AvailableToPay, PaymentAccountId, PaymentAccountPaymentId, FreightChargeTypeId, Type, TotalAdvanced, SeasonCode, GLDescription, GLCode, CreatedDateTime, PaymentGroupId FROM dbo.vw_RiceProgressRemittanceAdvice"

		''' <summary>
		''' A new array is built from the constants on each call, so it always has 47 entries and a
		''' caller may change it without affecting others. The GL entries carry the constants'
		''' "GLDescription" and "GLCode" spelling.
		''' </summary>
		Public Shared Function ToArray() As String()

			' Same order as OpenRecordSelect and ListAsDataTableColumnIndex. Adding or moving a
			' name here means doing the same in both.
			Return {SupplierId, SupplierCode, SupplierDescription, PaymentNote, SupplierModuleId, SupplierModuleCode, SupplierModuleDescription, PlantingId, PlantingCode, ProduceId, ProduceCode, ProduceDescription, VarietyId, VarietyCode, VarietyDescription, SubVarietyId, SubVarietyCode, SubVarietyDescription, ReceivedTce, SoldTce, TotalToPay, DeletedDate, InvoiceNumber, InvoiceDate, PaymentInvoiceId, ExportedTime, ExportedFile, ExportedToBanking, Emailed, AdditionalNote, Exported, NetPerTce, SalesTotal, SalesActual, PaidToDate, PaymentDue, AvailableToPay, PaymentAccountId, PaymentAccountPaymentId, FreightChargeTypeId, Type, TotalAdvanced, SeasonCode, GlDescription, GlCode, CreatedDateTime, PaymentGroupId}

		End Function

		''' <summary>
		''' Every member of FieldNames is a constant or shared, so an instance holds nothing of its
		''' own.
		''' </summary>
		Public Sub New()
		End Sub

	End Class

	''' <summary>
	''' Zero-based positions matching OpenRecordSelect and ToArray. They do not match the column
	''' order of ListAsDataTable or GetProgessInfoForInvoice past PaymentAccountPaymentId.
	''' </summary>
	Public Enum ListAsDataTableColumnIndex
		''' <summary>
		''' Values start at 0 and rise by one, so SupplierId is 0 and each later name is one more
		''' than the name before it.
		''' </summary>
		SupplierId
		SupplierCode
		SupplierDescription
		PaymentNote
		SupplierModuleId
		SupplierModuleCode
		SupplierModuleDescription
		PlantingId
		PlantingCode
		ProduceId
		ProduceCode
		ProduceDescription
		VarietyId
		VarietyCode
		VarietyDescription
		SubVarietyId
		SubVarietyCode
		SubVarietyDescription
		ReceivedTce
		SoldTce
		TotalToPay
		DeletedDate
		InvoiceNumber
		InvoiceDate
		PaymentInvoiceId
		ExportedTime
		ExportedFile
		ExportedToBanking
		Emailed
		AdditionalNote
		Exported
		NetPerTce
		SalesTotal
		SalesActual
		PaidToDate
		PaymentDue
		AvailableToPay
		''' <summary>
		''' PaymentAccountId is 37. Position 37 holds PaymentAccountId in the tables from both query
		''' methods, as do all the matching positions before it.
		''' </summary>
		PaymentAccountId
		PaymentAccountPaymentId
		''' <summary>
		''' FreightChargeTypeId is 39. In ListAsDataTable's table, position 39 holds Type and
		''' FreightChargeTypeId sits at 40.
		''' </summary>
		FreightChargeTypeId
		Type
		TotalAdvanced
		SeasonCode
		''' <summary>
		''' GlDescription is 43. Position 43 holds SeasonCode in ListAsDataTable's table and GLCode
		''' in GetProgessInfoForInvoice's table.
		''' </summary>
		GlDescription
		GlCode
		CreatedDateTime
		''' <summary>
		''' PaymentGroupId is 46, but in the tables from both query methods position 46 holds the
		''' literal InvoiceType column, with SortValue at 47.
		''' </summary>
		PaymentGroupId
	End Enum

#End Region

#Region "Public Methods"

	''' <summary>
	''' Reads the view through the filter's WHERE clause. Every row also gets InvoiceType 'Progress'
	''' and a SortValue string.
	''' </summary>
	Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

		' Declared without a value and filled from the filter once the SELECT text is in place.
		Dim whereStatement As String
		Dim orderByStatement As String = String.Empty
		' No grouping is used, so the empty string is passed to CreateCommand as the group-by
		' argument.
		Dim groupByStatement As String = String.Empty

		' From PaymentAccountPaymentId on, columns come in a different order from
		' ListAsDataTableColumnIndex, and PaymentGroupId is not selected, so read this table by
		' column name. SortValue joins strings with +, so under SQL Server's default rules a NULL
		' in any part makes the whole value NULL.
		Dim selectStatement As String = "SELECT  dbo.vw_RiceProgressRemittanceAdvice.SupplierId, dbo.vw_RiceProgressRemittanceAdvice.SupplierCode, dbo.vw_RiceProgressRemittanceAdvice.SupplierDescription, dbo.vw_RiceProgressRemittanceAdvice.PaymentNote, dbo.vw_RiceProgressRemittanceAdvice.SupplierModuleId, dbo.vw_RiceProgressRemittanceAdvice.SupplierModuleCode, dbo.vw_RiceProgressRemittanceAdvice.SupplierModuleDescription, dbo.vw_RiceProgressRemittanceAdvice.PlantingId, dbo.vw_RiceProgressRemittanceAdvice.PlantingCode, dbo.vw_RiceProgressRemittanceAdvice.ProduceId, dbo.vw_RiceProgressRemittanceAdvice.ProduceCode, dbo.vw_RiceProgressRemittanceAdvice.ProduceDescription, dbo.vw_RiceProgressRemittanceAdvice.VarietyId, dbo.vw_RiceProgressRemittanceAdvice.VarietyCode, dbo.vw_RiceProgressRemittanceAdvice.VarietyDescription, dbo.vw_RiceProgressRemittanceAdvice.SubVarietyId, dbo.vw_RiceProgressRemittanceAdvice.SubVarietyCode, dbo.vw_RiceProgressRemittanceAdvice.SubVarietyDescription, dbo.vw_RiceProgressRemittanceAdvice.ReceivedTce, dbo.vw_RiceProgressRemittanceAdvice.SoldTce, dbo.vw_RiceProgressRemittanceAdvice.TotalToPay, dbo.vw_RiceProgressRemittanceAdvice.DeletedDate, dbo.vw_RiceProgressRemittanceAdvice.InvoiceNumber, dbo.vw_RiceProgressRemittanceAdvice.InvoiceDate, dbo.vw_RiceProgressRemittanceAdvice.PaymentInvoiceId, dbo.vw_RiceProgressRemittanceAdvice.ExportedTime, dbo.vw_RiceProgressRemittanceAdvice.ExportedFile, dbo.vw_RiceProgressRemittanceAdvice.ExportedToBanking, dbo.vw_RiceProgressRemittanceAdvice.Emailed, dbo.vw_RiceProgressRemittanceAdvice.AdditionalNote, dbo.vw_RiceProgressRemittanceAdvice.Exported, dbo.vw_RiceProgressRemittanceAdvice.NetPerTce, dbo.vw_RiceProgressRemittanceAdvice.SalesTotal, dbo.vw_RiceProgressRemittanceAdvice.SalesActual, dbo.vw_RiceProgressRemittanceAdvice.PaidToDate, dbo.vw_RiceProgressRemittanceAdvice.PaymentDue, dbo.vw_RiceProgressRemittanceAdvice.AvailableToPay, dbo.vw_RiceProgressRemittanceAdvice.PaymentAccountId, dbo.vw_RiceProgressRemittanceAdvice.PaymentAccountPaymentId, dbo.vw_RiceProgressRemittanceAdvice.Type, dbo.vw_RiceProgressRemittanceAdvice.FreightChargeTypeId, dbo.vw_RiceProgressRemittanceAdvice.GLCode, dbo.vw_RiceProgressRemittanceAdvice.GLDescription, dbo.vw_RiceProgressRemittanceAdvice.SeasonCode, dbo.vw_RiceProgressRemittanceAdvice.TotalAdvanced, dbo.vw_RiceProgressRemittanceAdvice.CreatedDateTime, 'Progress' AS InvoiceType, (dbo.vw_RiceProgressRemittanceAdvice.ProduceDescription + dbo.vw_RiceProgressRemittanceAdvice.VarietyDescription + dbo.vw_RiceProgressRemittanceAdvice.SubVarietyDescription + dbo.vw_RiceProgressRemittanceAdvice.SupplierModuleDescription + dbo.vw_RiceProgressRemittanceAdvice.Type) AS SortValue FROM dbo.vw_RiceProgressRemittanceAdvice"

		' The filter is converted once, and the result goes to CreateCommand as its own where
		' argument, separate from the SELECT text.
		whereStatement = CreateWhereFromArrayList(filterArgs)

        ' Same five parts as SortValue, each descending, so the row order follows SortValue read
        ' right to left by part.
        orderByStatement = " Order By dbo.vw_RiceProgressRemittanceAdvice.ProduceDescription desc,
dbo.vw_RiceProgressRemittanceAdvice.VarietyDescription desc,
dbo.vw_RiceProgressRemittanceAdvice.SubVarietyDescription desc,
dbo.vw_RiceProgressRemittanceAdvice.SupplierModuleDescription desc,
dbo.vw_RiceProgressRemittanceAdvice.Type desc"

		' Building the command, setting its timeout and running it all sit inside the Try, so a
		' failure at any of these steps becomes the plain Exception thrown below.
		Try
			' Execute and return datatable...
			Dim dt As DataTable

			' Using disposes the command when the block ends, including when ExecuteDataTable
			' throws; dt is assigned inside and returned after the block.
			Using myCommand As Common.DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectStatement, whereStatement, orderByStatement, groupByStatement)

				' CommandTimeout is in seconds, so the query may run for two minutes.
				myCommand.CommandTimeout = 120

				' Runs with the same system arguments and transaction the command was created
				' with.
				dt = ExecuteDataTable(mSysArgs, mdbTransaction, myCommand)

			End Using

			' Returned after the Using block has disposed the command.
			Return dt

		Catch ex As Exception

			' Callers receive a plain Exception carrying only the message. The original exception
			' type, stack trace and inner exception are not kept.
			Throw New Exception(ex.Message)

		End Try

	End Function


	''' <summary>
	''' Sums invoice lines per invoice, planting and freight charge type, then joins supplier,
	''' planting, produce and season details. Column names match ListAsDataTable, though not in the
	''' same order.
	''' </summary>
	Public Function GetProgessInfoForInvoice(ByVal filterArgs As IFilterArguments) As DataTable

		' The CTE groups invoice lines by invoice, planting and the line's own
		' FreightChargeTypeId, then relabels that column: 2 stays 2 with Type 'RET', and any other
		' value becomes -1 with an empty Type. Two lines on one invoice and planting with types 1
		' and 3 therefore give two rows that both show -1. NetPerTce is SUM(SalesTotal) over
		' SUM(Quantity), or 0 when the quantity sum is 0; for example, SalesTotal 6,000 and 4,000
		' over 20 and 20 tce give 10,000 / 40 = 250.
		Try

			' The WHERE text is built first so that String.Format can place it verbatim between
			' the CTE's joins and its GROUP BY. It must form a complete clause at that spot, and
			' an empty result leaves every invoice line in the grouping.
			Dim whereStatement = CreateWhereFromArrayList(filterArgs)

			' The filter's WHERE text is spliced into the CTE, so it applies to PaymentInvoice,
			' PaymentAccountPayment and PaymentInvoiceLine rows before grouping. Only columns of
			' those tables can be filtered. This is a String.Format template, so any literal brace
			' added to the SQL must be doubled.
			Dim selectStatement As String = String.Format("			
			WITH CTE_PaymentInvoiceSummaries AS (
				SELECT
						dbo.PaymentInvoice.PaymentInvoiceId,
						dbo.PaymentInvoiceLine.PlantingId,
						SUM(dbo.PaymentInvoiceLine.ReceivedTce) AS ReceivedTce,
						SUM(dbo.PaymentInvoiceLine.Quantity) AS SoldTce,
						SUM(dbo.PaymentInvoiceLine.Total) AS TotalToPay,
						CASE WHEN SUM(PaymentInvoiceLine.Quantity) = 0 THEN 0 ELSE SUM(PaymentInvoiceLine.SalesTotal) / SUM(PaymentInvoiceLine.Quantity) END AS NetPerTce,
						SUM(dbo.PaymentInvoiceLine.SalesTotal) AS SalesTotal,
						SUM(dbo.PaymentInvoiceLine.SalesActual) AS SalesActual,
						SUM(dbo.PaymentInvoiceLine.PaidToDate) AS PaidToDate,
						SUM(dbo.PaymentInvoiceLine.PaymentDue) AS PaymentDue,
						SUM(dbo.PaymentInvoiceLine.AvailableToPay) AS AvailableToPay,
						(
						CASE WHEN PaymentInvoiceLine.FreightChargeTypeId = 2 THEN 'RET' ELSE '' END
						) AS Type,
						(
						CASE WHEN PaymentInvoiceLine.FreightChargeTypeId = 2 THEN 2 ELSE - 1 END
						) AS FreightChargeTypeId,
						SUM(dbo.PaymentInvoiceLine.Total) AS TotalAdvanced
				FROM
						PaymentInvoice
						INNER JOIN PaymentAccountPayment ON PaymentAccountPayment.PaymentAccountPaymentId = PaymentInvoice.PaymentAccountPaymentId
						INNER JOIN PaymentInvoiceLine ON PaymentInvoiceLine.PaymentInvoiceId = PaymentInvoice.PaymentInvoiceId
				{0}
				GROUP BY
						dbo.PaymentInvoiceLine.FreightChargeTypeId,
						dbo.PaymentInvoice.PaymentInvoiceId,
						dbo.PaymentInvoiceLine.PlantingId
			)
			SELECT
					dbo.Supplier.SupplierId,
					dbo.Supplier.SupplierCode,
					dbo.Supplier.SupplierDescription,
					dbo.Supplier.PaymentNote,
					dbo.SupplierModule.SupplierModuleId,
					dbo.SupplierModule.SupplierModuleCode,
					dbo.SupplierModule.SupplierModuleDescription,
					dbo.Planting.PlantingId,
					dbo.Planting.PlantingCode,
					dbo.Produce.ProduceId,
					dbo.Produce.ProduceCode,
					dbo.Produce.ProduceDescription,
					dbo.Variety.VarietyId,
					dbo.Variety.VarietyCode,
					dbo.Variety.VarietyDescription,
					dbo.SubVariety.SubVarietyId,
					dbo.SubVariety.SubVarietyCode,
					dbo.SubVariety.SubVarietyDescription,
					PaymentInvoiceLine.ReceivedTce,
					PaymentInvoiceLine.SoldTce,
					PaymentInvoiceLine.TotalToPay,
					PaymentInvoice.DeletedDate,
					PaymentInvoice.InvoiceNumber,
					PaymentInvoice.InvoiceDate,
					PaymentInvoice.PaymentInvoiceId,
					PaymentInvoice.ExportedTime,
					PaymentInvoice.ExportedFile,
					PaymentInvoice.ExportedToBanking,
					PaymentInvoice.Emailed,
					PaymentInvoice.AdditionalNote,
					PaymentInvoice.Exported,
					PaymentInvoiceLine.NetPerTce,
					(PaymentInvoiceLine.SalesTotal),
					(PaymentInvoiceLine.SalesActual),
					(PaymentInvoiceLine.PaidToDate),
					(PaymentInvoiceLine.PaymentDue),
					(PaymentInvoiceLine.AvailableToPay),
					PaymentInvoice.PaymentAccountId,
					PaymentInvoice.PaymentAccountPaymentId,
					PaymentInvoiceLine.FreightChargeTypeId,
					PaymentInvoiceLine.[Type],
					PaymentInvoiceLine.TotalAdvanced,
					dbo.Season.SeasonCode,
					dbo.Supplier.GLCode,
					dbo.Supplier.GLDescription,
					PaymentInvoice.CreatedDateTime,
					'Progress' AS InvoiceType, 
					ProduceDescription + VarietyDescription + SubVarietyDescription + SupplierModuleDescription + [Type] AS SortValue
			FROM
					CTE_PaymentInvoiceSummaries AS PaymentInvoiceLine
					INNER JOIN PaymentInvoice ON PaymentInvoiceLine.PaymentinvoiceId = PaymentInvoice.PaymentInvoiceId
					INNER JOIN Planting ON Planting.PlantingId = PaymentInvoiceLine.PlantingId
					INNER JOIN SubVariety ON SubVariety.SubVarietyId = Planting.SubVarietyId
					INNER JOIN Season ON Season.SeasonId = Planting.SeasonId
					INNER JOIN Produce ON Produce.ProduceId = Planting.ProduceId
					INNER JOIN Variety ON Variety.VarietyId = Planting.VarietyId
					INNER JOIN SupplierModule ON SupplierModule.SupplierModuleId = Planting.SupplierModuleId
					INNER JOIN Supplier ON Supplier.SupplierId = SupplierModule.SupplierId
", whereStatement)

			' Orders by the same five parts that make up SortValue, all descending.
			Dim orderByStatement As String = " ORDER BY ProduceDescription DESC,
                                     VarietyDescription DESC,
                                     SubVarietyDescription DESC,
                                     SupplierModuleDescription DESC,
                                     [Type] DESC"

			' Execute and return datatable...
			Dim dt As DataTable

			' The where argument is empty because the filter text is already inside the CTE.
			Using myCommand As Common.DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectStatement, String.Empty, orderByStatement, String.Empty)

				' Same two-minute limit, in seconds, as ListAsDataTable.
				myCommand.CommandTimeout = 120

				' Executed with the instance's system arguments and transaction, as in
				' ListAsDataTable.
				dt = ExecuteDataTable(mSysArgs, mdbTransaction, myCommand)

			End Using

			' Summary rows survive only for plantings that match a SubVariety, Season, Produce,
			' Variety, SupplierModule and Supplier row, since every join in the outer query is
			' INNER.
			Return dt

		Catch ex As Exception

			' As in ListAsDataTable, only the message survives, so callers cannot catch
			' database-specific exception types.
			Throw New Exception(ex.Message)

		End Try

	End Function

	''' <summary>
	''' Merges progress figures into sourceTable in place and returns that same table. Rows must
	''' carry PaymentAccountId and PlantingId. The DataRow indexer also needs ReceivedTce and
	''' TotalToPay columns for freight copies, or it throws.
	''' </summary>
	Public Shared Function AddProgressPaymentsToDataTable(sysArgs As ISystemArguments, paymentInvoice As PaymentInvoice, sourceTable As DataTable) As DataTable

		' A new instance with no transaction fetches this account's progress rows dated on or
		' before the invoice's date.
		Dim progressPaymentsTable = New vw_RiceProgressRemittanceAdvice(sysArgs, Nothing).FetchProgressPaymentsYtd(paymentInvoice)

		' These columns are added before the empty check, so both return paths hand back a table
		' with SoldTce, SalesActual, SalesTotal, NetPerTce and Type.
		sourceTable.AddColumn(Of Decimal)("SoldTce", 0)
		' The Decimal columns added here are the ones the non-freight branch overwrites, so a
		' source row with no match keeps whatever AddColumn left in them.
		sourceTable.AddColumn(Of Decimal)("SalesActual", 0)
		sourceTable.AddColumn(Of Decimal)("SalesTotal", 0)
		sourceTable.AddColumn(Of Decimal)("NetPerTce", 0)

		' Non-freight matches never write Type, so source rows keep whatever this column holds
		' after the call; only freight copies get a Type from the progress rows.
		sourceTable.AddColumn(Of String)("Type", "")

        ' With no progress rows, nothing could match, so returning early only skips the loop; the
        ' added columns stay in place.
        If progressPaymentsTable.Rows.Count = 0 Then
            Return sourceTable
        End If

		' New rows are gathered here and added only after the loop. Adding to sourceTable.Rows
		' while For Each walks it would invalidate the enumerator and throw.
		Dim paymentsToAdd As List(Of DataRow) = New List(Of DataRow)

		' Only rows present before the loop are visited. Copies gathered in paymentsToAdd are
		' never matched against progress rows themselves.
		For Each currentRow As DataRow In sourceTable.Rows

            ' Payment rows match on both PaymentAccountId and PlantingId. Each progress invoice
            ' holds season-to-date figures, so matches are taken oldest first by invoice date and
            ' the latest non-freight match's values remain.
            For Each paymentRow In progressPaymentsTable.AsEnumerable().Where(Function(dr) dr.NzInt("PaymentAccountId") = currentRow.NzInt("PaymentAccountId") AndAlso
                                                                                       dr.NzInt("PlantingId") = currentRow.NzInt("PlantingId")).OrderBy(Function(dr) dr.Nz(Of DateTime)("InvoiceDate", Date.MinValue)).ThenBy(Function(dr) dr.Nz(Of DateTime)("CreatedDateTime", Date.MinValue))

                ' Each matching progress row is handled on its own, in the sorted order. With
                ' three matches where the middle one is return freight, the first and third
                ' overwrite the source row and one copy is queued. Sorting passes Date.MinValue as
                ' the fallback for both date columns.
                Dim freightChargeTypeId As Integer = paymentRow.NzInt("FreightChargeTypeId")
                ' 2 is the FreightChargeTypeId that the progress SQL labels 'RET'. Such a payment
                ' leaves the source row untouched and produces a separate copy instead.
                If freightChargeTypeId = FreightChargeType.FreightChargeTypeIndex.ReturntoGrower Then
                    ' NewRow gives a detached row with sourceTable's columns. It joins the table
                    ' only when it is added after the loop.
                    Dim returnRow As DataRow = sourceTable.NewRow()
                    ' The copy starts from every value of the source row, so its supplier,
                    ' planting and invoice columns are identical. Only the fields set below
                    ' differ.
                    returnRow.ItemArray = currentRow.ItemArray
                    ' The copy's SoldTce is the freight row's quantity, not the source row's.
                    returnRow("SoldTce") = paymentRow.NzDec("SoldTce")
                    ' Amounts other than SoldTce are zeroed, so summing the table does not count
                    ' the source row's received quantity or money twice.
                    returnRow("ReceivedTce") = 0
                    returnRow("TotalToPay") = 0
                    returnRow("SalesActual") = 0
                    returnRow("SalesTotal") = 0
                    ' NetPerTce is set to 0 outright rather than divided, so the copy carries no
                    ' per-tce figure even when its SoldTce is nonzero.
                    returnRow("NetPerTce") = 0
                    ' Type comes from the progress row, so the copy shows the label that freight
                    ' row carries, while the source row's Type is left as it was.
                    returnRow("Type") = paymentRow.NzStr("Type")
                    paymentsToAdd.Add(returnRow)
                Else
                    ' Year-to-date figures replace the source row's values rather than adding to
                    ' them. These are raw assignments, so a DBNull in the payment row is copied as
                    ' DBNull.
                    currentRow("SoldTce") = paymentRow("SoldTce")
                    currentRow("SalesTotal") = paymentRow("SalesTotal")
                    ' SalesActual is copied across but plays no part in the NetPerTce calculation
                    ' below.
                    currentRow("SalesActual") = paymentRow("SalesActual")
                    ' At zero sold the division is skipped and NetPerTce keeps its previous value.
                    ' Example: SalesTotal 12,500 over SoldTce 50 gives 250 per tce.
                    If currentRow.NzDec("SoldTce") <> 0 Then
                        ' Both operands are the values copied from paymentRow just above, read
                        ' back through NzDec, so when NetPerTce is set it pairs with this match's
                        ' SoldTce and SalesTotal.
                        currentRow("NetPerTce") = currentRow.NzDec("SalesTotal") / currentRow.NzDec("SoldTce")
                    End If

                End If
            Next

        Next

		' Return-freight copies go to the end of the table, not beside the row they came from.
		' They lose the source rows' descending sort order unless the caller sorts again.
		paymentsToAdd.ForEach(Sub(dr) sourceTable.Rows.Add(dr))

		' The same DataTable object the caller passed in is returned, now with the added columns
		' and any freight copies at its end.
		Return sourceTable

	End Function

	''' <summary>
	''' Filters on the current invoice's account and on invoice dates up to and including its date.
	''' No lower date bound is set here.
	''' </summary>
	Public Function FetchProgressPaymentsYtd(currentPaymentInvoice As PaymentInvoice) As DataTable

		' A fresh filter holds only the two conditions set below, so rows for every planting on
		' the account come back; AddProgressPaymentsToDataTable narrows them by PlantingId
		' afterwards.
		Dim filterArgs As vw_RiceProgressRemittanceAdvice.FilterArguments = New FilterArguments()

		' The index on the property sets the comparison operator, so this matches InvoiceDate <=
		' the current invoice's date, including the current invoice itself.
		filterArgs.InvoiceDate("<=") = currentPaymentInvoice.InvoiceDate
		' No index is given, so the default "=" operator applies.
		filterArgs.PaymentAccountId = currentPaymentInvoice.PaymentAccountId

		' Going through ListAsDataTable gives named PaymentAccountId, PlantingId, InvoiceDate,
		' CreatedDateTime, FreightChargeTypeId, SoldTce, SalesTotal, SalesActual and Type columns,
		' which AddProgressPaymentsToDataTable reads. Invoices dated the same day as the current
		' one are included whatever their creation time.
		Return Me.ListAsDataTable(filterArgs)

	End Function


#End Region

End Class
