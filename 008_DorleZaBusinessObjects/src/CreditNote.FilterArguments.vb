' Builds the filter arguments for credit note queries. Each property ties one column of the credit
' note table to a filter entry held by the base class. Writes go through SetFilter with a DbType
' and a comparison operator, and reads go through GetFilterValue with a fallback for each type.
' Three date columns also have range setters that hand both ends to SetDateRange in one call.
' TABLE_NAME and DISPLAY_FIELDNAME come from the enclosing CreditNote class, and the constructor
' adds its deleted-date parameter before any caller can set a filter.
Imports Torvovia.Core

Partial Public Class CreditNote

	''' <summary>
	''' DefaultMember makes Ids the default property, so indexing the object directly reads or
	''' sets Ids.
	''' </summary>
	<System.Reflection.DefaultMember("Ids")>
	Public Class FilterArguments
		Inherits BaseFilterArguments

		''' <summary>
		''' Ids and OrderIds take a list of integers for one column; the operator defaults to
		''' "=". When no value is set, the getter returns an empty list.
		''' </summary>
		Public Property Ids(Optional arithOperator As String = "=") As List(Of Integer)
			Get
				' The getter never uses arithOperator, so reading Ids(">") returns the same entry
				' as reading Ids(). The operator only matters on the setter side.
				Return Me.GetFilterValue(Of List(Of Integer))(TABLE_NAME, "CreditNoteID", New List(Of Integer))
			End Get
			Set(value As List(Of Integer))
				' Ids and Id both pass the table and "CreditNoteID" to the base class. Renaming
				' that column means editing both properties, and whether setting one replaces the
				' other's entry is decided by SetFilter.
				SetFilter(TABLE_NAME, "CreditNoteID", DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property OrderIds(Optional arithOperator As String = "=") As List(Of Integer)
			Get
				Return Me.GetFilterValue(Of List(Of Integer))(TABLE_NAME, "OrderId", New List(Of Integer))
			End Get
			Set(value As List(Of Integer))
				' OrderIds and OrderId both pass "OrderId", so the same pairing applies to them as
				' to Ids and Id.
				SetFilter(TABLE_NAME, "OrderId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' When unset, the getters return a fallback: 0 for integers, "" for strings,
		''' Date.MinValue for dates, 0D for decimals, False for booleans and Nothing for the
		''' stamp. A read therefore cannot tell an unset filter from a real value equal to the
		''' fallback.
		''' </summary>
		Public Property Id(Optional arithOperator As String = "=") As Integer
			Get
				' Setting Id("<>") = 5 sends 5, "<>" and DbType.Int32 to SetFilter. A later read
				' of Id, with any operator, calls GetFilterValue with only the table, the column
				' and the 0 fallback.
				Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "CreditNoteID", 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, "CreditNoteID", DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property CreditRef(Optional arithOperator As String = "=") As String
			Get
				' The column is not a literal but the enclosing class's DISPLAY_FIELDNAME
				' constant, so this filter follows whichever column that constant names.
				Return Me.GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
			End Get
			Set(value As String)
				' The string is handed on with its operator as given; no wildcard, trimming or
				' case change is applied here.
				SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
			End Set
		End Property

		Public Property CreditDate(Optional arithOperator As String = "=") As Date
			Get
				Return Me.GetFilterValue(Of Date)(TABLE_NAME, "CreditDate", Date.MinValue)
			End Get
			Set(value As Date)
				SetFilter(TABLE_NAME, "CreditDate", DbType.DateTime, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Sets both ends of a CreditDate range in one call; DeletedDate and CreatedDateTime
		''' have matching methods.
		''' </summary>
		Public Sub CreditDateRangeSet(fromDate As Date, toDate As Date)
			' Both ends go to SetDateRange together, unlike the CreditDate setter, which carries
			' one value and one operator.
			SetDateRange(TABLE_NAME, "CreditDate", fromDate, toDate)
		End Sub

		Public Property AppUserId(Optional arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "AppUserID", 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, "AppUserID", DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property Exported(Optional arithOperator As String = "=") As Boolean
			Get
				Return Me.GetFilterValue(Of Boolean)(TABLE_NAME, "Exported", False)
			End Get
			Set(value As Boolean)
				SetFilter(TABLE_NAME, "Exported", DbType.Boolean, value, arithOperator)
			End Set
		End Property

		Public Property DeletedDate(Optional arithOperator As String = "=") As Date
			Get
				Return Me.GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Date.MinValue)
			End Get
			Set(value As Date)
				' This writes the same table and column that the constructor's default parameter
				' targets. How a caller's DeletedDate filter combines with that default is left to
				' the base class.
				SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
			End Set
		End Property

		Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
			SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
		End Sub

		Public Property CreatedDateTime(Optional arithOperator As String = "=") As Date
			Get
				' The column holds a full date and time, but it is read and written as Date with
				' DbType.DateTime, like the date-only columns.
				Return Me.GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Date.MinValue)
			End Get
			Set(value As Date)
				SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
			End Set
		End Property

		Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
			SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
		End Sub

		''' <summary>
		''' IsTimeStampCurrent uses this together with Id to test whether the stored row still
		''' holds the stamp.
		''' </summary>
		Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
			Get
				' Nothing is the fallback here, so code that reads the stamp must check for
				' Nothing before touching its bytes.
				Return Me.GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
			End Get
			Set(value As Byte())
				' The stamp is the only filter in this class passed as DbType.Binary.
				SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
			End Set
		End Property

		Public Property Total(Optional arithOperator As String = "=") As Decimal
			Get
				Return Me.GetFilterValue(Of Decimal)(TABLE_NAME, "Total", 0D)
			End Get
			Set(value As Decimal)
				' Total, TransportCost and CreditExchangeRate are the three Decimal filters; each
				' is written with DbType.Decimal and read back with 0D as the fallback.
				SetFilter(TABLE_NAME, "Total", DbType.Decimal, value, arithOperator)
			End Set
		End Property

		Public Property CreditTypeId(Optional arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "CreditTypeID", 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, "CreditTypeID", DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property PalletSpaces(Optional arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "PalletSpaces", 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, "PalletSpaces", DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property EntityAddressId(Optional arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "EntityAddressId", 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, "EntityAddressId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property FacilityId(Optional arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "FacilityId", 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, "FacilityId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property TransportCompanyId(Optional arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "TransportCompanyId", 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, "TransportCompanyId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property OrderId(Optional arithOperator As String = "=") As Integer
			Get
				' This reads the same table and column as OrderIds, but asks GetFilterValue for an
				' Integer instead of a list.
				Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "OrderId", 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, "OrderId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property TransportCost(Optional arithOperator As String = "=") As Decimal
			Get
				Return Me.GetFilterValue(Of Decimal)(TABLE_NAME, "TransportCost", 0D)
			End Get
			Set(value As Decimal)
				SetFilter(TABLE_NAME, "TransportCost", DbType.Decimal, value, arithOperator)
			End Set
		End Property

		Public Property Emailed(Optional arithOperator As String = "=") As Boolean
			Get
				Return Me.GetFilterValue(Of Boolean)(TABLE_NAME, "Emailed", False)
			End Get
			Set(value As Boolean)
				SetFilter(TABLE_NAME, "Emailed", DbType.Boolean, value, arithOperator)
			End Set
		End Property

		Public Property Comment(Optional arithOperator As String = "=") As String
			Get
				' Comment, Truck, Driver and ExportedFileName follow the same pattern as
				' CreditRef: DbType.String on write and "" as the fallback on read.
				Return Me.GetFilterValue(Of String)(TABLE_NAME, "Comment", "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, "Comment", DbType.String, value, arithOperator)
			End Set
		End Property

		Public Property Truck(Optional arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(Of String)(TABLE_NAME, "Truck", "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, "Truck", DbType.String, value, arithOperator)
			End Set
		End Property

		Public Property Driver(Optional arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(Of String)(TABLE_NAME, "Driver", "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, "Driver", DbType.String, value, arithOperator)
			End Set
		End Property

		Public Property CreditCurrencyId(Optional arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "CreditCurrencyId", 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, "CreditCurrencyId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property CreditExchangeRate(Optional arithOperator As String = "=") As Decimal
			Get
				' A rate of 0D comes back both when no filter is set and when a zero rate was set
				' on purpose.
				Return Me.GetFilterValue(Of Decimal)(TABLE_NAME, "CreditExchangeRate", 0D)
			End Get
			Set(value As Decimal)
				SetFilter(TABLE_NAME, "CreditExchangeRate", DbType.Decimal, value, arithOperator)
			End Set
		End Property

		Public Property ExportedFileName(Optional arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(Of String)(TABLE_NAME, "ExportedFileName", "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, "ExportedFileName", DbType.String, value, arithOperator)
			End Set
		End Property

		Public Property ExportedDateTime(Optional arithOperator As String = "=") As Date
			Get
				' Unlike CreditDate, DeletedDate and CreatedDateTime, this date column has no
				' paired range setter in this class. Only a single value with one operator can be
				' set through it.
				Return Me.GetFilterValue(Of Date)(TABLE_NAME, "ExportedDateTime", Date.MinValue)
			End Get
			Set(value As Date)
				SetFilter(TABLE_NAME, "ExportedDateTime", DbType.DateTime, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Every new instance starts narrowed by deleted date. OpenRecord, RecordExists and
		''' IsTimeStampCurrent call ClearFilterParameters first so soft-deleted notes are found
		''' by ID. The ByX list methods add their own DeletedDate "&gt;=" bound on top.
		''' </summary>
		Public Sub New()
			' This runs before any property setter can be called on the new instance, so a
			' caller's filters always come after this default parameter.
			MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
		End Sub

	End Class

End Class
