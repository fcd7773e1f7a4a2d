Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Interfaces

<Global.System.Runtime.Serialization.DataContractAttribute()> _
Public Class GrowerPaymentDeductionLine
	Inherits BaseBusinessClass

#Region " Constants "
	Public Const DISPLAY_FIELDNAME As String = ""
	Public Const ClassNameToText As String = "Grower Payment Deduction Line"
	Public Const TABLE_NAME As String = "[dbo].[GrowerPaymentDeductionLine]"
#End Region

#Region " Property local variables "
	Private _growerPayment As GrowerPayment
	Private _deductionType As DeductionType
	Private _product As Product
	''' <summary>
	''' When True, only new records skip the duplicate check against the database. Edits are
	''' always checked, and the timestamp check always runs.
	''' </summary>
	Public SkipDbUniquesness As Boolean
#End Region

#Region " Enumerations "
	Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
#End Region

#Region " Custom Filter Arguments "

	Public Class FilterArguments
		Inherits BaseFilterArguments

		Public Property [Id](Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return MyBase.GetFilterValue(Of Integer)(GrowerPaymentDeductionLine.TABLE_NAME, "GrowerPaymentDeductionLineID", 0)
			End Get
			Set(ByVal value As Integer)
				MyBase.SetFilter(GrowerPaymentDeductionLine.TABLE_NAME, "GrowerPaymentDeductionLineID", DbType.Int32, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Set the Unique Indentifier Filter Argument
		''' </summary>
		Public Property GrowerPaymentId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return MyBase.GetFilterValue(Of Integer)(GrowerPaymentDeductionLine.TABLE_NAME, "GrowerPaymentID", 0)
			End Get
			Set(ByVal value As Integer)
				MyBase.SetFilter(GrowerPaymentDeductionLine.TABLE_NAME, "GrowerPaymentID", DbType.Int32, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Set the Unique Indentifier Filter Argument
		''' </summary>
		Public Property DeductionTypeId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return MyBase.GetFilterValue(Of Integer)(GrowerPaymentDeductionLine.TABLE_NAME, "DeductionTypeID", 0)
			End Get
			Set(ByVal value As Integer)
				MyBase.SetFilter(GrowerPaymentDeductionLine.TABLE_NAME, "DeductionTypeID", DbType.Int32, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Set the Unique Indentifier Filter Argument
		''' </summary>
		Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return MyBase.GetFilterValue(Of Integer)(GrowerPaymentDeductionLine.TABLE_NAME, "ProductID", 0)
			End Get
			Set(ByVal value As Integer)
				MyBase.SetFilter(GrowerPaymentDeductionLine.TABLE_NAME, "ProductID", DbType.Int32, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Set the Unique Indentifier Filter Argument
		''' </summary>
		Public Property Rate(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				Return MyBase.GetFilterValue(Of Decimal)(GrowerPaymentDeductionLine.TABLE_NAME, "Rate", 0D)
			End Get
			Set(ByVal value As Decimal)
				MyBase.SetFilter(GrowerPaymentDeductionLine.TABLE_NAME, "Rate", DbType.Decimal, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Set the Unique Indentifier Filter Argument
		''' </summary>
		Public Property Total(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				Return MyBase.GetFilterValue(Of Decimal)(GrowerPaymentDeductionLine.TABLE_NAME, "Total", 0D)
			End Get
			Set(ByVal value As Decimal)
				MyBase.SetFilter(GrowerPaymentDeductionLine.TABLE_NAME, "Total", DbType.Decimal, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Set the Unique Indentifier Filter Argument
		''' </summary>
		Public Property Gst(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				Return MyBase.GetFilterValue(Of Decimal)(GrowerPaymentDeductionLine.TABLE_NAME, "GST", 0D)
			End Get
			Set(ByVal value As Decimal)
				MyBase.SetFilter(GrowerPaymentDeductionLine.TABLE_NAME, "GST", DbType.Decimal, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Set the Unique Indentifier Filter Argument
		''' </summary>
		Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
			Get
				Return MyBase.GetFilterValue(Of Date)(GrowerPaymentDeductionLine.TABLE_NAME, "DeletedDate", #12:00:00 AM#)
			End Get
			Set(ByVal value As Date)
				MyBase.SetFilter(GrowerPaymentDeductionLine.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
			End Set
		End Property

		Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
			MyBase.SetDateRange(GrowerPaymentDeductionLine.TABLE_NAME, "DeletedDate", fromDate, toDate)
		End Sub

		''' <summary>
		''' Set the Unique Indentifier Filter Argument
		''' </summary>
		Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
			Get
				Return MyBase.GetFilterValue(Of Date)(GrowerPaymentDeductionLine.TABLE_NAME, "CreatedDateTime", #12:00:00 AM#)
			End Get
			Set(ByVal value As Date)
				MyBase.SetFilter(GrowerPaymentDeductionLine.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
			End Set
		End Property

		Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
			MyBase.SetDateRange(GrowerPaymentDeductionLine.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
		End Sub

		''' <summary>
		''' Set the Unique Indentifier Filter Argument
		''' </summary>
		Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
			Get
				Return MyBase.GetFilterValue(Of Byte())(GrowerPaymentDeductionLine.TABLE_NAME, "ConcurTimeStamp", Nothing)
			End Get
			Set(ByVal value As Byte())
				MyBase.SetFilter(GrowerPaymentDeductionLine.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Set the Unique Indentifier Filter Argument
		''' </summary>
		Public Property Quantity(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				Return MyBase.GetFilterValue(Of Decimal)(GrowerPaymentDeductionLine.TABLE_NAME, "Quantity", 0D)
			End Get
			Set(ByVal value As Decimal)
				MyBase.SetFilter(GrowerPaymentDeductionLine.TABLE_NAME, "Quantity", DbType.Decimal, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Every new instance starts with a DeletedDate parameter added by the base class. Code
		''' that calls ClearFilterParameters before setting key filters does not keep it.
		''' </summary>
		Public Sub New()
			MyBase.New()
			MyBase.AddDefaultDeletedDateParameter(GrowerPaymentDeductionLine.TABLE_NAME, "DeletedDate")
		End Sub
	End Class

#End Region

#Region " Field Names "
	Public Class FieldNames

		Public Const [Id] As String = "GrowerPaymentDeductionLineID"
		Public Const GrowerPaymentDeductionLineId As String = "GrowerPaymentDeductionLineID"
		Public Const GrowerPaymentId As String = "GrowerPaymentID"
		Public Const DeductionTypeId As String = "DeductionTypeID"
		Public Const ProductId As String = "ProductID"
		Public Const Rate As String = "Rate"
		Public Const Total As String = "Total"
		Public Const Gst As String = "GST"
		Public Const DeletedDate As String = "DeletedDate"
		Public Const CreatedDateTime As String = "CreatedDateTime"
		Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
		Public Const Quantity As String = "Quantity"

		''' <summary>
		''' The column list must stay in step with GetOpenRecordSelect, the list queries and
		''' mDataTableInit. A column added in one place alone will be missing from rows built
		''' elsewhere.
		''' </summary>
		Public Const OpenRecordSelect As String = "SELECT  GrowerPaymentDeductionLineID, GrowerPaymentID, DeductionTypeID, ProductID, Rate, Total, GST, DeletedDate, CreatedDateTime, ConcurTimeStamp, Quantity FROM [dbo].[GrowerPaymentDeductionLine]"

		''' <summary>
		'''   Returns an array of all field names, constants, defined in the FieldNames class.
		''' </summary>
		Public Shared Function ToArray() As String()
			' Id and GrowerPaymentDeductionLineId hold the same column name, so it is listed
			' only once. The list must hold every table column for InitDataRow to fill gaps.
			Return New String() _
			{FieldNames.Id, FieldNames.GrowerPaymentId, DeductionTypeId, ProductId, Rate, Total, Gst, DeletedDate, CreatedDateTime,
			ConcurTimeStamp, Quantity}
		End Function
	End Class
#End Region

	Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
		Return New GrowerPaymentDeductionLine.FilterArguments
	End Function

	''' <summary>
	''' The case labels must match property names exactly. Column names differ in places, for
	''' example Gst becomes GST and ID becomes GrowerPaymentDeductionLineID. An unlisted member
	''' throws NotSupportedException.
	''' </summary>
	Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
		Dim fieldName As String

		Select Case m.Name
			Case "ID"
				fieldName = "GrowerPaymentDeductionLineID"
			Case "GrowerPaymentId"
				fieldName = "GrowerPaymentID"
			Case "DeductionTypeId"
				fieldName = "DeductionTypeID"
			Case "ProductId"
				fieldName = "ProductID"
			Case "Rate"
				fieldName = "Rate"
			Case "Total"
				fieldName = "Total"
			Case "Gst"
				fieldName = "GST"
			Case "DeletedDate"
				fieldName = "DeletedDate"
			Case "CreatedDateTime"
				fieldName = "CreatedDateTime"
			Case "ConcurTimeStamp"
				fieldName = "ConcurTimeStamp"
			Case "Quantity"
				fieldName = "Quantity"
			Case Else
				Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
		End Select

		Return fieldName
	End Function

#Region " Properties "

	''' <summary>
	''' This type is left out of the generic record screens.
	''' </summary>
	Public Overrides ReadOnly Property GenericUIEnabled As Boolean
		Get
			Return False
		End Get
	End Property

	''' <summary>
	''' ToString goes through UniqueDescription. Showing a line in a list, log or debugger can
	''' therefore run database reads.
	''' </summary>
	Public Overrides Function ToString() As String
		Return UniqueDescription
	End Function

	Public Overrides ReadOnly Property [UniqueDescription]() As String
		Get

			Dim str As New System.Text.StringBuilder

			If str.Length > 0 Then
				str.Append(", ")
			End If
			' Each part comes from a parent property, so building this text can open up to
			' three records and throws if one cannot be opened.
			str.Append(GrowerPayment.UniqueDescription)

			If str.Length > 0 Then
				str.Append(", ")
			End If
			str.Append(DeductionType.UniqueDescription)

			If str.Length > 0 Then
				str.Append(", ")
			End If
			str.Append(Product.UniqueDescription)

			Return str.ToString

		End Get
	End Property

	Public Overrides ReadOnly Property [FindMember]() As String
		Get
			Return DISPLAY_FIELDNAME
		End Get
	End Property

	Public Overrides ReadOnly Property [PrimaryKeyFieldName]() As String
		Get
			Return "GrowerPaymentDeductionLineID"
		End Get
	End Property

	Public Overrides ReadOnly Property [ValueMember]() As String
		Get
			Return "GrowerPaymentDeductionLineID"
		End Get
	End Property

	Public Overrides ReadOnly Property [DisplayMember]() As String
		Get
			Return DISPLAY_FIELDNAME
		End Get
	End Property

	Public Overrides ReadOnly Property [TableName]() As String
		Get
			Return TABLE_NAME
		End Get
	End Property

	Public Overrides ReadOnly Property [ObjectHasBeenUpdated]() As Boolean
		Get
			Return MyBase.ObjectHasBeenUpdated
		End Get
	End Property

	Public Overrides Property [ID]() As Object
		Get
			' A key not yet assigned reads as 0, the value OpenRecord and the new-record tests
			' treat as "no record".
			If IsDBNull(mDataRow("GrowerPaymentDeductionLineID")) Then
				Return 0
			End If
			Return mDataRow("GrowerPaymentDeductionLineID")
		End Get
		Set(ByVal value As Object)
			' Nothing and DBNull are both stored as DBNull, which the getter then reports as
			' 0.
			If value Is Nothing OrElse IsDBNull(value) Then
				mDataRow("GrowerPaymentDeductionLineID") = DBNull.Value
			Else
				mDataRow("GrowerPaymentDeductionLineID") = value
			End If
		End Set
	End Property

	<System.ComponentModel.DisplayName("Grower Payment")> _
	<RadPropertyKey(GrowerPaymentDeductionLine.TABLE_NAME, "GrowerPaymentID")> _
	<System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Grower Payment is required")> _
	<System.ComponentModel.DataAnnotations.UIHint("DDLGrowerPayments")> _
	<RadListFilterAttribute(True, 0)> _
	Public Property GrowerPaymentId() As Integer
		Get
			' The implicit conversion throws InvalidCastException if the column holds DBNull.
			' The column default of 0 keeps new rows from holding it.
			Return mDataRow("GrowerPaymentID")
		End Get
		Set(ByVal value As Integer)
			mDataRow("GrowerPaymentID") = value
		End Set
	End Property

	Public ReadOnly Property GrowerPayment() As GrowerPayment
		Get
			' The first access builds a blank GrowerPayment that shares this object's system
			' arguments and transaction. Its reads therefore see uncommitted changes made in
			' that transaction.
			If _growerPayment Is Nothing Then
				_growerPayment = New GrowerPayment(Me.mSysArgs, Me.mDbTransaction)
				_growerPayment.AddNew()
			End If

			With _growerPayment
				' The cached parent is reused while its ID matches GrowerPaymentId. A changed
				' key reloads it, so reading the property can hit the database.
				If CInt(.ID) <> Me.GrowerPaymentId Then
					' A key of -1 means no payment yet, and the cached object is reset to a
					' blank record instead of being opened.
					If Me.GrowerPaymentId = -1 Then
						.AddNew()
					Else
						Dim result As IMethodResult
						result = .OpenRecord(Me.GrowerPaymentId)
						If result.Result <> 1 Then
							' The cache is cleared so the next access tries the open again.
							' The With block keeps its own reference, so .ClassNameAsWords
							' below still reads the object that failed.
							_growerPayment = Nothing
							Throw New ApplicationException( _
							 "Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
						End If
					End If
				End If
			End With

			Return _growerPayment

		End Get
	End Property
	<System.ComponentModel.DisplayName("Deduction Type")> _
	<RadPropertyKey(GrowerPaymentDeductionLine.TABLE_NAME, "DeductionTypeID")> _
	<System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Deduction Type is required")> _
	<System.ComponentModel.DataAnnotations.UIHint("DDLDeductionTypes")> _
	<RadListFilterAttribute(True, 0)> _
	Public Property DeductionTypeId() As Integer
		Get
			Return mDataRow("DeductionTypeID")
		End Get
		Set(ByVal value As Integer)
			mDataRow("DeductionTypeID") = value
		End Set
	End Property

	Public ReadOnly Property DeductionType() As DeductionType
		Get
			' Same caching rule as GrowerPayment: reuse while the ID matches, -1 resets to
			' blank, and any other key is opened.
			If _deductionType Is Nothing Then
				_deductionType = New DeductionType(Me.mSysArgs, Me.mDbTransaction)
				_deductionType.AddNew()
			End If

			With _deductionType
				If CInt(.ID) <> Me.DeductionTypeId Then
					If Me.DeductionTypeId = -1 Then
						.AddNew()
					Else
						Dim result As IMethodResult
						result = .OpenRecord(Me.DeductionTypeId)
						If result.Result <> 1 Then
							' The cache is cleared so the next access retries. The With block
							' still holds the failed object for the message.
							_deductionType = Nothing
							Throw New ApplicationException( _
							 "Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
						End If
					End If
				End If
			End With

			Return _deductionType

		End Get
	End Property
	<System.ComponentModel.DisplayName("Product")> _
	<RadPropertyKey(GrowerPaymentDeductionLine.TABLE_NAME, "ProductID")> _
	<System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Product is required")> _
	<System.ComponentModel.DataAnnotations.UIHint("DDLProducts")> _
	<RadListFilterAttribute(True, 0)> _
	Public Property ProductId() As Integer
		Get
			Return mDataRow("ProductID")
		End Get
		Set(ByVal value As Integer)
			mDataRow("ProductID") = value
		End Set
	End Property

	Public ReadOnly Property Product() As Product
		Get
			' Same caching rule as GrowerPayment. ProductID starts at -1 in a new row, so the
			' first read gives a blank product.
			If _product Is Nothing Then
				_product = New Product(Me.mSysArgs, Me.mDbTransaction)
				_product.AddNew()
			End If

			With _product
				If CInt(.ID) <> Me.ProductId Then
					If Me.ProductId = -1 Then
						.AddNew()
					Else
						Dim result As IMethodResult
						result = .OpenRecord(Me.ProductId)
						If result.Result <> 1 Then
							' The cache is cleared so the next access retries. The With block
							' still holds the failed object for the message.
							_product = Nothing
							Throw New ApplicationException( _
							 "Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
						End If
					End If
				End If
			End With

			Return _product

		End Get
	End Property
	<System.ComponentModel.DisplayName("Rate")> _
	<RadPropertyKey(GrowerPaymentDeductionLine.TABLE_NAME, "Rate")> _
	<System.ComponentModel.DataAnnotations.StringLength(12)> _
	<System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Rate is required")> _
	Public Property Rate() As Decimal
		Get
			' Rate, Total, GST and Quantity throw on DBNull the same way. Their columns
			' default to 0.
			Return mDataRow("Rate")
		End Get
		Set(ByVal value As Decimal)
			mDataRow("Rate") = value
		End Set
	End Property
	<System.ComponentModel.DisplayName("Total")> _
	<RadPropertyKey(GrowerPaymentDeductionLine.TABLE_NAME, "Total")> _
	<System.ComponentModel.DataAnnotations.StringLength(12)> _
	<System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Total is required")> _
	Public Property Total() As Decimal
		Get
			Return mDataRow("Total")
		End Get
		Set(ByVal value As Decimal)
			mDataRow("Total") = value
		End Set
	End Property
	<System.ComponentModel.DisplayName("GST")> _
	<RadPropertyKey(GrowerPaymentDeductionLine.TABLE_NAME, "GST")> _
	<System.ComponentModel.DataAnnotations.StringLength(12)> _
	<System.ComponentModel.DataAnnotations.Required(ErrorMessage:="GST is required")> _
	Public Property Gst() As Decimal
		Get
			Return mDataRow("GST")
		End Get
		Set(ByVal value As Decimal)
			mDataRow("GST") = value
		End Set
	End Property
	<System.ComponentModel.DisplayName("Deleted Date")> _
	<RadPropertyKey(GrowerPaymentDeductionLine.TABLE_NAME, "DeletedDate")> _
	<System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
	Public Property DeletedDate() As DateTime
		Get
			Return mDataRow("DeletedDate")
		End Get
		Set(ByVal value As DateTime)
			' Nothing for a Date is Date.MinValue. It is stored as EmptyDateValue, so there is
			' one marker for "not deleted".
			If value = Nothing Then
				value = Torvovia.Interfaces.Constants.EmptyDateValue
			End If
			' RecordIsDeleted is recomputed on every set, so it cannot drift from the stored
			' DeletedDate.
			RecordIsDeleted = (value <> Torvovia.Interfaces.Constants.EmptyDateValue)
			mDataRow("DeletedDate") = value
		End Set
	End Property
	<System.ComponentModel.DisplayName("Created Date Time")> _
	<RadPropertyKey(GrowerPaymentDeductionLine.TABLE_NAME, "CreatedDateTime")> _
	<System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
	Public ReadOnly Property CreatedDateTime() As DateTime
		Get
			If IsDBNull(mDataRow("CreatedDateTime")) Then
				Return Nothing
			Else
				Return mDataRow("CreatedDateTime")
			End If
		End Get
	End Property
	<System.ComponentModel.DisplayName("Concur Time Stamp")> _
	<RadPropertyKey(GrowerPaymentDeductionLine.TABLE_NAME, "ConcurTimeStamp")> _
	<System.ComponentModel.DataAnnotations.UIHint("HiddenInput")> _
	Public Overrides Property ConcurTimeStamp() As Byte()
		Get
			' A missing stamp comes back as Nothing, which is what a new record holds before
			' its first insert.
			If IsDBNull(mDataRow("ConcurTimeStamp")) Then
				Return Nothing
			End If
			Return mDataRow("ConcurTimeStamp")
		End Get
		Set(ByVal value As Byte())
			mDataRow("ConcurTimeStamp") = value
		End Set
	End Property
	<System.ComponentModel.DisplayName("Quantity")> _
	<RadPropertyKey(GrowerPaymentDeductionLine.TABLE_NAME, "Quantity")> _
	<System.ComponentModel.DataAnnotations.StringLength(12)> _
	<System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Quantity is required")> _
	Public Property Quantity() As Decimal
		Get
			Return mDataRow("Quantity")
		End Get
		Set(ByVal value As Decimal)
			mDataRow("Quantity") = value
		End Set
	End Property

#End Region

	''' <summary>
	'''   Initilises the data row for a new record.
	''' </summary>
	Public Overrides Sub AddNew()
		' OldId 0 marks that there is no stored row yet. It changes only after a successful
		' insert or when a record is loaded.
		mbIsNew = True
		OldId = 0
		RecordIsDeleted = False
		mDataRow = CreateDataRow()
		' The INSERT does not send CreatedDateTime. This client-side time lives only in the
		' in-memory row, and the stored value is set by the table.
		mDataRow("CreatedDateTime") = DateTime.Now
		mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue
	End Sub

	''' <summary>
	'''   Initilises the data row for a new record.
	''' </summary>
	Public Overrides Sub Clone()
		' Clone keeps every column value but clears the key and marks the object new, so the
		' next save inserts a copy. The copied ConcurTimeStamp is not sent, because inserts
		' use an output-only stamp parameter.
		mbIsNew = True
		OldId = 0
		mDataRow("GrowerPaymentDeductionLineID") = 0
	End Sub

	''' <summary>
	'''   Do a DB query to determine if there are any records in the database
	''' </summary>
	''' <param name="filterArgs">The filter arguments that are to be used to select the record(s)</param>
	Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
		Return MyBase.RecordExists(filterArgs)
	End Function

	''' <summary>
	'''   Do a DB query to determine if there are any records in the database
	''' </summary>
	''' <param name="value">The value of the unique identifier to retrieve the record by</param>
	Public Overrides Function RecordExists(ByVal value As Object) As Boolean
		' DBNull returns False without a query. Any other value goes into the Id filter as
		' given.
		If IsDBNull(value) Then
			Return False
		End If
		Dim args As New GrowerPaymentDeductionLine.FilterArguments
		With args
			.ClearFilterParameters()
			.Id = value
		End With
		Return RecordExists(args)
	End Function

	''' <summary>
	'''   Given a data row, this will add default values for any columns in the table that doesn't exist as a field in the row. 
	'''   This simply makes sure that the row returned contains values for every field from the table.
	''' </summary>
	Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
		Dim blankRecord As New GrowerPaymentDeductionLine(Me.mSysArgs, Me.mDbTransaction)
		' A throwaway instance supplies a row with this table's column defaults, including
		' ProductID -1, for any field the given row lacks.
		Me.InitDataRow(dataRow, blankRecord.mDataTable.NewRow(), GrowerPaymentDeductionLine.FieldNames.ToArray())
	End Sub

	''' <summary>
	''' Will try to return the ID value based on the code passed in as a string. 
	''' </summary>
	Public Function GetIdByCode(value As String) As Integer
		Return MyBase.GetIdByCode(Of Integer)(value)
	End Function


	''' <summary>
	'''   Simply returns the Names of the fields that match the table that this class represents.
	''' </summary>
	Public Overrides Function GetFieldNames() As String()
		Return GrowerPaymentDeductionLine.FieldNames.ToArray()
	End Function

	''' <summary>
	'''   Attempts To Open the Record with the ID specified
	''' </summary>
	''' <param name="value">The value of the unique identifier to retrieve the record by</param>
	Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
		' CInt turns Nothing into 0, so Nothing also takes this short-circuit. A value that
		' cannot convert to Integer throws InvalidCastException.
		If CInt(value) = 0 Then 'shortcircuit- if ID not specified
			Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
		End If
		Dim args As New GrowerPaymentDeductionLine.FilterArguments
		With args
			.ClearFilterParameters()
			.Id = value
		End With
		Return OpenRecordByFilterArguments(args)
	End Function

	Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
		Return MyBase.OpenRecordByFilterArguments(filterArgs)
	End Function

	''' <summary>
	'''   Opens a record from the DB given the unique index of the record to open.
	''' </summary>
	''' <param name="growerPaymentId">The Unique Identifier value used to select the record.</param>
	''' <param name="deductionTypeId">The Unique Identifier value used to select the record.</param>
	''' <param name="productId">The Unique Identifier value used to select the record.</param>
	Public Function OpenRecordByGrowerPaymentIdDeductionTypeIdProductId(ByVal growerPaymentId As Integer, ByVal deductionTypeId As Integer, ByVal productId As Integer) As IMethodResult
		Dim args As New GrowerPaymentDeductionLine.FilterArguments
		With args
			.ClearFilterParameters()
			.GrowerPaymentId("=") = growerPaymentId
			.DeductionTypeId("=") = deductionTypeId
			.ProductId("=") = productId
		End With
		Return OpenRecordByFilterArguments(args)
	End Function

	''' <summary>
	'''   Tests If the record that a Unique Key value given already exists.
	'''   <para>This is used to test To see If adding a New record will create a duplicated 
	'''   Key In the table that has a unique constraint on just the 3 fields only.</para>
	''' </summary>
	''' <param name="growerPaymentId">The Unique Identifier value used to check if the record exists.</param>
	''' <param name="deductionTypeId">The Unique Identifier value used to check if the record exists.</param>
	''' <param name="productId">The Unique Identifier value used to check if the record exists.</param>
	Public Function RecordExistsForGrowerPaymentIdDeductionTypeIdProductId(ByVal growerPaymentId As Integer, ByVal deductionTypeId As Integer, ByVal productId As Integer) As Boolean
		Dim args As New GrowerPaymentDeductionLine.FilterArguments
		With args
			.ClearFilterParameters()
			.GrowerPaymentId("=") = growerPaymentId
			.DeductionTypeId("=") = deductionTypeId
			.ProductId("=") = productId
		End With
		Return RecordExists(args)
	End Function

	''' <summary>
	'''   Saves the Grower Payment Deduction Line Record to the database and warns of any concurrent updates that may be occurring by another user.
	''' </summary>
	Public Overrides Function SaveRecord() As IMethodResult
		Return MyBase.SaveRecord()
	End Function


	''' <summary>
	'''   Saves the Grower Payment Deduction Line Record to the database and warns of any concurrent updates that may be occurring by another user.
	''' </summary>
	Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
		Dim nResult As IMethodResult
		Dim objectEvent As IObjectEvents.zalbeRexAction
		Dim saveResult As IMethodResult = New MethodResult

		If mbIsNew Then
			objectEvent = IObjectEvents.zalbeRexAction.rAdd
		Else
			objectEvent = IObjectEvents.zalbeRexAction.rEdit
		End If

		Dim errors As List(Of IValidateRecordResult)
		' Smart and Web clients hand the whole save to DalvaVanProvider. No local validation,
		' duplicate check or timestamp check runs on that path.
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Smart, ISystemArguments.ClientTypeIndex.Web
				Dim methodResult As New MethodResult
				If mSysArgs.DalvaVanProvider.SaveRecordData(Me, methodResult.ErrorMessage) Then
					If broadCastEvents Then
						Broadcast(objectEvent, ID)
					End If

					methodResult.Result = IMethodResult.MethodResultStatus.Success
				Else
					methodResult.Result = IMethodResult.MethodResultStatus.DataProviderFailed
				End If

				nResult = methodResult
			Case Else
				ReOpenRequired = False

				' Validation runs before the change check, so a record with errors is reported
				' even when nothing has changed.
				errors = Me.ValidateRecord
				Me.ValidateRecordUsingDatabase(errors)

				If errors.Count > 0 Then
					nResult = New MethodResult(errors)
				Else
					' An unchanged record succeeds without touching the database, and no audit
					' or broadcast is raised.
					If Not Me.HasChanges Then
						nResult = New MethodResult(IMethodResult.MethodResultStatus.Success)
					Else
						Try

							Dim dbCommand As DbCommand

							dbCommand = Me.SaveRecordDbCommandCreate(mDb, mbIsNew)

							Dim nRowsAffected As Integer
							nRowsAffected = Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)
							' ExecuteNonQuery counts only rows changed by the INSERT or
							' UPDATE, not the trailing SELECT. An UPDATE whose WHERE misses,
							' because ConcurTimeStamp moved on or the row is gone, gives 0
							' here. The method then returns before the ID, timestamp, audit,
							' AcceptChanges and broadcast steps, and ReOpenRequired tells the
							' caller to reload before trying again.
							If nRowsAffected = 0 Then
								'no rows updated due to concurrency
								ReOpenRequired = True
								nResult = New MethodResult(IMethodResult.MethodResultStatus.RecordChangedByAnotherUser)
								Return nResult
							End If

							' Only an insert changes the key. The new identity must be in the
							' row before OldId is set from ID below, or the next update would
							' target ID 0.
							If mbIsNew Then
								'get return value
								mDataRow("GrowerPaymentDeductionLineID") = CInt(mDb.GetParameterValue(dbCommand, "ReturnId"))
							End If

							If "ConcurTimeStamp".Length > 0 Then
								mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(dbCommand, "ConcurTimeStamp")
							End If

							' The audit runs before AcceptChanges because AcceptChanges drops
							' the row's original version, leaving only current values.
							Me.SaveRecordAudit(objectEvent)

							mDataRow.AcceptChanges()

							If broadCastEvents Then
								Broadcast(objectEvent, ID)
							End If
							' OldId and mbIsNew are updated last, after success, so a failed
							' save leaves the object still new and still pointing at its old
							' key.
							OldId = ID
							mbIsNew = False
							saveResult.Result = IMethodResult.MethodResultStatus.Success
						Catch oEx As Exception
							saveResult = New MethodResult("Error Saving Grower Payment Deduction Line", oEx)
						End Try
						nResult = saveResult
					End If
				End If
		End Select

		Return nResult
	End Function

	''' <summary>
	'''   Saves the data for UI CheckedListboxes as an example it adds and removes entries in a table that represent options that have been selected
	''' </summary>
	''' <param name="datObject">The business class object that is using this function</param>
	''' <param name="parentObjectTypeName">The object type name of the parent business class that has a multi-checkbox set on its UI.</param>
	''' <param name="parentId">The Unique Identifier of the business class of the given parentObjectTypeName Type</param>
	''' <param name="checkedValues">List of id(s) that have been checked and doesn't exist in the database</param>
	''' <param name="unCheckedValues">List of id(s) that have been unchecked and exists in the database </param>
	''' <param name="optionalArgument">Custom Object that is passed through to the DalvaVanProvider only. It can be used to pass additional information to the <see cref="Torvovia.Interfaces.IDalvaVanProvider">DalvaVanProvider</see></param>  
	''' <remarks></remarks>
	Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject,
		 ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object,
		 ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult

		' Remote clients pass the whole checked and unchecked lists to the provider in one
		' call.
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Smart, ISystemArguments.ClientTypeIndex.Web
				Dim methodResult As New MethodResult
				If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, methodResult.ErrorMessage) Then
					methodResult.Result = IMethodResult.MethodResultStatus.Success
				Else
					methodResult.Result = IMethodResult.MethodResultStatus.DataProviderFailed
				End If

				Return methodResult
			Case Else
				Dim parentObjId As Integer = parentId 'example parent object id
				Dim filterArgs As GrowerPaymentDeductionLine.FilterArguments
				filterArgs = New GrowerPaymentDeductionLine.FilterArguments
				With filterArgs
					For idx As Integer = 0 To checkedValues.Length - 1
						Dim checkedId As Integer = checkedValues(idx)
						.ClearFilterParameters()
						.Id = checkedId
						If Not RecordExists(filterArgs) Then
							'add record to DB
							Me.AddNew()
							Dim mResult As IMethodResult = SaveRecord(False)
							If mResult.Result <> IMethodResult.MethodResultStatus.Success Then
								Return mResult
							End If
						End If
					Next

					For idx As Integer = 0 To unCheckedValues.Length - 1
						Dim uncheckedId As Integer = unCheckedValues(idx)
						.ClearFilterParameters()
						.Id = uncheckedId
						If RecordExists(filterArgs) Then
							EnforceDelete = True
							Dim mResult As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
							If mResult.Result <> IMethodResult.MethodResultStatus.Success Then
								Return mResult
							End If
						End If
					Next
				End With

				Return New MethodResult(IMethodResult.MethodResultStatus.Success)
		End Select
	End Function

	Public Overrides ReadOnly Property HasChanges() As Boolean
		Get
			Return MyBase.HasChanges
		End Get
	End Property

	''' <summary>
	'''   Creates the db Command Insert and Update SQL statements and also adds the Parameters
	''' </summary>
	Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
		Dim dbCommand As DbCommand
		If mbIsNew Then
			dbCommand = Me.CreateInsertDbCommand(myDb)
		Else
			dbCommand = Me.CreateUpdateDbCommand(myDb)
		End If

		Me.SaveRecordDbCommandCreateAddParameters(myDb, dbCommand, bIsInsert)

		Return dbCommand
	End Function

	''' <summary>
	'''   Returns the insert DB Command common to this class
	''' </summary>
	''' <param name="myDb"></param>
	Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
		Dim sqlCommand As New System.Text.StringBuilder
		sqlCommand.Append("INSERT INTO [dbo].[GrowerPaymentDeductionLine](")
		sqlCommand.Append("GrowerPaymentID")
		sqlCommand.Append(", DeductionTypeID")
		sqlCommand.Append(", ProductID")
		sqlCommand.Append(", Rate")
		sqlCommand.Append(", Total")
		sqlCommand.Append(", GST")
		sqlCommand.Append(", DeletedDate")
		sqlCommand.Append(", Quantity")
		sqlCommand.Append(") VALUES(")
		sqlCommand.Append(" @GrowerPaymentID")
		sqlCommand.Append(", @DeductionTypeID")
		sqlCommand.Append(", @ProductID")
		sqlCommand.Append(", @Rate")
		sqlCommand.Append(", @Total")
		sqlCommand.Append(", @GST")
		sqlCommand.Append(", @DeletedDate")
		sqlCommand.Append(", @Quantity")
		' SCOPE_IDENTITY gives the identity made by this INSERT in this batch and scope, not
		' one made by a trigger. Reading ConcurTimeStamp from that same row hands the new key
		' and stamp back in one round trip.
		sqlCommand.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[GrowerPaymentDeductionLine] WHERE GrowerPaymentDeductionLineID= SCOPE_IDENTITY()")
		Return myDb.GetSqlStringCommand(sqlCommand.ToString)
	End Function

	''' <summary>
	'''   Returns the update DB Command common to this class
	''' </summary>
	''' <param name="myDb"></param>
	Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
		Dim sqlCommand As New System.Text.StringBuilder
		sqlCommand.Append("UPDATE [dbo].[GrowerPaymentDeductionLine] SET ")
		sqlCommand.Append(Me.SaveRecordUpdateSQLGet)
		' The WHERE pairs the key with the timestamp read at open time, so a row saved by
		' anyone else since then matches nothing and the save reports
		' RecordChangedByAnotherUser instead of overwriting.
		sqlCommand.Append(" WHERE GrowerPaymentDeductionLineID = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")

		' This SELECT still runs when the UPDATE matched nothing, so @ConcurTimeStamp comes
		' back holding the row's newer stamp. SaveRecord returns on zero rows before copying
		' it, so the stale stamp stays in memory.
		sqlCommand.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[GrowerPaymentDeductionLine] WHERE GrowerPaymentDeductionLineID=@WhereId")
		Dim dbCommand As DbCommand = myDb.GetSqlStringCommand(sqlCommand.ToString)
		' WhereId is OldId, not ID. The UPDATE targets the row as it was loaded or last saved,
		' so OldId must stay in step with the stored key.
		myDb.AddInParameter(dbCommand, "WhereId", DbType.Int32, OldId)
		Return dbCommand
	End Function

	''' <summary>
	'''   Adds the column value Parameters to the given Update, Insert DB Command
	''' </summary>
	''' <param name="myDb">The DB object to add the parameters to </param>
	''' <param name="myDbCommand">The DB Command to add the parameters to</param>
	''' <param name="bIsInsert">Indicates if the given DB Command is an Insert or Update statement </param>
	Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
		myDb.AddInParameter(myDbCommand, "GrowerPaymentID", DbType.Int32, Me.GrowerPaymentId)
		myDb.AddInParameter(myDbCommand, "DeductionTypeID", DbType.Int32, Me.DeductionTypeId)
		myDb.AddInParameter(myDbCommand, "ProductID", DbType.Int32, Me.ProductId)
		myDb.AddInParameter(myDbCommand, "Rate", DbType.Decimal, Me.Rate)
		myDb.AddInParameter(myDbCommand, "Total", DbType.Decimal, Me.Total)
		myDb.AddInParameter(myDbCommand, "GST", DbType.Decimal, Me.Gst)
		myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)
		myDb.AddInParameter(myDbCommand, "Quantity", DbType.Decimal, Me.Quantity)
		' The DirectCast needs a SQL Server command. Any other provider behind myDb throws
		' InvalidCastException here.
		Dim oParam As SqlClient.SqlParameter = DirectCast(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
		' On an insert the stamp is output only, because no row exists yet. On an update the
		' loaded stamp goes in for the WHERE and the new stamp comes back in the same
		' parameter.
		If bIsInsert Then
			oParam.Direction = ParameterDirection.Output
		Else
			oParam.Direction = ParameterDirection.InputOutput
			oParam.Value = Me.ConcurTimeStamp
		End If

		' ReturnId is added for both statements, but SaveRecord reads it back only after an
		' insert.
		myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
	End Sub

	''' <summary>
	'''   Tests whether the concurrent updates will occur.
	''' </summary>
	Public Overrides Function IsTimeStampCurrent() As Boolean
		If "ConcurTimeStamp".Length = 0 Then
			'no time stamp field so just return as True
			Return True
		Else
			Dim args As New GrowerPaymentDeductionLine.FilterArguments
			With args
				.ClearFilterParameters()
				.Id = Me.OldId
				.ConcurTimeStamp = Me.ConcurTimeStamp
			End With
			Return Me.IsTimeStampCurrent(args)
		End If
	End Function

	Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

		' Only a boxed Integer 0 matches here. A Long 0 or the string "0" goes on to
		' OpenRecord, where CInt makes it 0 and the open fails. value must not be Nothing, or
		' Equals throws.
		If value.Equals(0) Then
			'shortcircuit- if ID not specified
			Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & Me.ClassNameAsWords & " & record where GrowerPaymentDeductionLineID has not been specified.")
		End If

		' Smart and Web clients let DalvaVanProvider do the whole delete, including the
		' EnforceDelete flag. The local steps below do not run for them.
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Smart, ISystemArguments.ClientTypeIndex.Web
				Dim methodResult As IMethodResult = New MethodResult
				If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, methodResult.ErrorMessage) Then
					If broadCastEvents Then
						Broadcast(IObjectEvents.zalbeRexAction.rDelete, value)
					End If

					methodResult.Result = IMethodResult.MethodResultStatus.Success
				Else
					methodResult.Result = IMethodResult.MethodResultStatus.DataProviderFailed
				End If

				Return methodResult
			Case Else
				Try
					Dim rResult As IMethodResult
					rResult = Me.OpenRecord(value)

					If rResult.Result <> IMethodResult.MethodResultStatus.Success Then
						Return rResult
					End If
					If (Me.DeletedDate < mSysArgs.GetServerDate(Me.mDbTransaction)) And (Not Me.EnforceDelete) Then
						Return New MethodResult(IMethodResult.MethodResultStatus.Success)
					End If

					' Warnings are ignored here because the caller's ignoreWarnings was
					' already passed on to DeleteChildren and the provider path.
					rResult = DeleteRecordOK(value, True)
					If rResult.Result <> IMethodResult.MethodResultStatus.Success Then
						Return rResult
					End If

					' Dependent rows go before this row's own delete command, so a failing
					' child stops the delete with this row untouched.
					rResult = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
					If rResult.Result <> IMethodResult.MethodResultStatus.Success Then
						Return rResult
					End If

					Dim filterArgs As New GrowerPaymentDeductionLine.FilterArguments
					With filterArgs
						.ClearFilterParameters()
						.Id = value
					End With
					Using dbCommand As DbCommand = Me.CreateDeleteDbCommand(filterArgs)
						Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)
					End Using

					' RecordIsDeleted and the audit are set only after the delete command has
					' run without throwing.
					RecordIsDeleted = True
					Me.DeleteRecordAudit()
					If broadCastEvents Then
						Broadcast(IObjectEvents.zalbeRexAction.rDelete, value)
					End If

					Return New MethodResult(IMethodResult.MethodResultStatus.Success)
				Catch oEx As Exception
					' check if SQL Error its a foreign key - 547
					If TypeOf (oEx) Is SqlClient.SqlException AndAlso CType(oEx, SqlClient.SqlException).Number = 547 Then
						' SQL Server error 547 is a constraint conflict. It is turned into the
						' shared foreign-key message instead of the raw text.
						Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(oEx.Message), oEx)
					Else
						Return New MethodResult("Error Deleting 'Grower Payment Deduction Line' Record: " & oEx.Message, oEx)
					End If
				End Try
		End Select
	End Function

	Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

		Dim nResult As New MethodResult(IMethodResult.MethodResultStatus.Failed)

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Smart, ISystemArguments.ClientTypeIndex.Web
				' On the provider path the provider fills in ErrorMessage and WarningMessage,
				' and the result is only Success or Failed.
				nResult.Result = If(mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, nResult.ErrorMessage, nResult.WarningMessage, ignoreWarnings),
					IMethodResult.MethodResultStatus.Success, IMethodResult.MethodResultStatus.Failed)

				Return nResult

			Case Else
				Dim tmpClassname As String = Me.ClassNameAsWords
				If Len(nResult.ErrorMessage) > 0 Then
					Return nResult
				End If
				If ignoreWarnings Then
					Return New MethodResult(IMethodResult.MethodResultStatus.Success)
				End If
				If Len(nResult.WarningMessage) > 0 Then
					Return nResult
				End If

				nResult.Result = IMethodResult.MethodResultStatus.Success
				Return nResult
		End Select
	End Function

	Public Overrides Function DeleteRecordsByIds(ids As Object(), broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
		' Deletion by IDs goes through the base routine, using a fresh instance of this type.
		Return DeleteRecordsByIds(New GrowerPaymentDeductionLine(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
	End Function

	Public Overrides Function DeleteAllRecords() As IMethodResult
		'delete all
		Dim args As New GrowerPaymentDeductionLine.FilterArguments
		' Bulk delete raises no broadcast and does not ignore warnings. The arguments carry
		' whatever the FilterArguments constructor adds by default.
		Return DeleteRecordsByFilterArguments(args, False, False)
	End Function

	''' <summary>
	'''   Deletes Records in the tables that are dependent on this one.
	''' </summary>
	Protected Overloads Overrides Function DeleteChildren(value As [Object], broadCastEvents As [Boolean], ignoreWarnings As [Boolean]) As IMethodResult
		Try
			' This table has no dependent tables, so there is nothing to delete and the result
			' is always Success.
			Return New MethodResult(IMethodResult.MethodResultStatus.Success)
		Catch oEx As Exception
			Return New MethodResult("Error deleting child records for Grower Payment Deduction Line", oEx)
		End Try
	End Function


	Private Function GetDeleteFilterArguments() As GrowerPaymentDeductionLine.FilterArguments
		Dim filterArgs As New GrowerPaymentDeductionLine.FilterArguments
		' if enforce delete then clear all records by default
		If EnforceDelete Then
			' Without EnforceDelete, the arguments keep the parameters the constructor added.
			' With it, they are cleared before the key filter is set.
			filterArgs.ClearFilterParameters()
		End If
		Return filterArgs
	End Function
	''' <summary>
	'''   Deletes record(s) from the table by the given Unique key in the Record
	''' </summary>
	''' <param name = "value">The GrowerPaymentId value used to delete the record.</param>
	''' <param name = "bIgnoreWarnings">Indicates if any warning(s) are to be ignored when deleting. This is achieved by calling the DeletedRecordOK method See if 
	'''    there are any associated records that might prevent this record from being deleted</param>
	''' <param name = "bBroadCastEvents">Indicates if any broadcast events are to be raised when deleting this record(s).</param>
	Public Function DeleteRecordsByGrowerPaymentId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
		' Only the one key filter is added, so every line for that payment is deleted, not
		' just one.
		Dim filterArgs As GrowerPaymentDeductionLine.FilterArguments = Me.GetDeleteFilterArguments

		filterArgs.GrowerPaymentId("=") = value
		Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
	End Function

	''' <summary>
	'''   Deletes record(s) from the table by the given Unique key in the Record
	''' </summary>
	''' <param name = "value">The DeductionTypeId value used to delete the record.</param>
	''' <param name = "bIgnoreWarnings">Indicates if any warning(s) are to be ignored when deleting. This is achieved by calling the DeletedRecordOK method See if 
	'''    there are any associated records that might prevent this record from being deleted</param>
	''' <param name = "bBroadCastEvents">Indicates if any broadcast events are to be raised when deleting this record(s).</param>
	Public Function DeleteRecordsByDeductionTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
		Dim filterArgs As GrowerPaymentDeductionLine.FilterArguments = Me.GetDeleteFilterArguments

		filterArgs.DeductionTypeId("=") = value
		Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
	End Function

	''' <summary>
	'''   Deletes record(s) from the table by the given Unique key in the Record
	''' </summary>
	''' <param name = "value">The ProductId value used to delete the record.</param>
	''' <param name = "bIgnoreWarnings">Indicates if any warning(s) are to be ignored when deleting. This is achieved by calling the DeletedRecordOK method See if 
	'''    there are any associated records that might prevent this record from being deleted</param>
	''' <param name = "bBroadCastEvents">Indicates if any broadcast events are to be raised when deleting this record(s).</param>
	Public Function DeleteRecordsByProductId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
		Dim filterArgs As GrowerPaymentDeductionLine.FilterArguments = Me.GetDeleteFilterArguments

		filterArgs.ProductId("=") = value
		Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
	End Function

	Public Overrides Sub ReActivateRecord(value As [Object])
		' only process if UsesDeletedDate = True
		If "DeletedDate".Length = 0 Then
			Return
		End If
		' A separate instance is used, so this object's row and state stay as they were.
		Dim lineRecord As New GrowerPaymentDeductionLine(Me.mSysArgs, Me.mDbTransaction)
		Dim oMethodResult As IMethodResult = lineRecord.OpenRecord(value)
		If oMethodResult.Result <> IMethodResult.MethodResultStatus.Success Then
			' Failures throw instead of returning a result, because this method has no return
			' value.
			Throw New ApplicationException(oMethodResult.ErrorMessage)
		End If
		' as SQL BulkCop does not except a Minvalue - need to store it  as  1 minute just before the same data stored 
		Dim originalDeletedDate As Date = lineRecord.DeletedDate.AddMinutes(-1)
		lineRecord.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
		' The parent is saved active before its children are reactivated. If this save fails,
		' the children are never touched.
		oMethodResult = lineRecord.SaveRecord()
		If oMethodResult.Result <> IMethodResult.MethodResultStatus.Success Then
			Throw New ApplicationException(oMethodResult.ErrorMessage)
		End If
		Me.ReActivateChildRecords(value, originalDeletedDate)
	End Sub

	''' <summary>
	''' This table has no children, so there is nothing to reactivate.
	''' </summary>
	Public Overrides Sub ReActivateChildRecords(value As [Object], originalDeletedDate As DateTime)
	End Sub
	''' <summary>
	''' Returns a collection GrowerPaymentDeductionLine with the rows filtered by the given filterArg
	''' </summary>
	Public Function GrowerPaymentDeductionLines() As IQueryable(Of GrowerPaymentDeductionLine)
		Return GrowerPaymentDeductionLines(New GrowerPaymentDeductionLine.FilterArguments)
	End Function

	''' <summary>
	''' Returns a collection GrowerPaymentDeductionLine with the rows filtered by the given filterArg
	''' </summary>
	''' <param name="filterArgs">The filter argument used to filter the result set</param>
	Private Function GrowerPaymentDeductionLines(filterArgs As IFilterArguments) As IQueryable(Of GrowerPaymentDeductionLine)
		Dim oList As New List(Of GrowerPaymentDeductionLine)
		Dim oDataTable As DataTable
		Dim sSQL As String = "SELECT  GrowerPaymentDeductionLineID, GrowerPaymentID, DeductionTypeID, ProductID, Rate, Total, GST, DeletedDate, CreatedDateTime, ConcurTimeStamp, Quantity FROM [dbo].[GrowerPaymentDeductionLine]"
		Dim sOrderBy As String = String.Empty
		' get records
		Using myDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sOrderBy)
			oDataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
		End Using

		Dim oRow As DataRow
		For Each oRow In oDataTable.Rows
			' Each item shares this object's system arguments and transaction.
			Dim lineItem As New GrowerPaymentDeductionLine(mSysArgs, mDbTransaction)
			lineItem.OpenRecordByDataRow(oRow)
			oList.Add(lineItem)
		Next

		' AsQueryable over an array runs any further LINQ in memory over the rows already
		' loaded. Filters added afterwards are not sent to SQL.
		Return oList.ToArray.AsQueryable
	End Function


	''' <summary>
	''' Returns a DataTable a result set from all records from the table
	''' </summary>
	Public Overrides Function ListAsDataTable() As System.Data.DataTable
		Return Me.ListAsDataTable(New GrowerPaymentDeductionLine.FilterArguments)
	End Function

	''' <summary>
	''' The LEFT OUTER JOINs keep lines whose parent row is missing. Their caption columns then
	''' come back as NULL.
	''' </summary>
	Private Const LIST_SQL As String = "SELECT GrowerPaymentDeductionLineID, " & _
		" GrowerPayment.InvoiceNumber As [Grower Payment Invoice Number], " & _
		" DeductionType.DeductionTypeDescription As [Deduction Type Deduction Type Description], " & _
		" Product.ProductDescription As [Product Product Description]" & _
		" FROM [dbo].[GrowerPaymentDeductionLine]" & _
		" LEFT OUTER JOIN GrowerPayment ON [dbo].[GrowerPaymentDeductionLine].GrowerPaymentID = GrowerPayment.GrowerPaymentID" & _
		" LEFT OUTER JOIN DeductionType ON [dbo].[GrowerPaymentDeductionLine].DeductionTypeID = DeductionType.DeductionTypeID" & _
		" LEFT OUTER JOIN Product ON [dbo].[GrowerPaymentDeductionLine].ProductID = Product.ProductId"
	''' <summary>
	''' Ordering uses the joined captions, so lines with a missing parent sort by NULL.
	''' </summary>
	Private Const LIST_SQL_ORDER_BY As String = " ORDER BY GrowerPayment.InvoiceNumber, DeductionType.DeductionTypeDescription, Product.ProductDescription"

	''' <summary>
	''' Returns a DataTable a result set from all records from the table filter by the given arguments 
	''' </summary>
	Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Smart, ISystemArguments.ClientTypeIndex.Web
				Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
			Case Else
				Dim sSQL As String
				Dim sOrderBy As String
				Dim sGroupBy As String
				' Visual Basic string comparison treats Nothing as equal to "", so an unset
				' OptionalStringArgument takes the default list. Any other value throws.
				Select Case filterArgs.OptionalStringArgument
					Case ""
						sSQL = LIST_SQL
						sOrderBy = LIST_SQL_ORDER_BY
						sGroupBy = ""
					Case Else
						Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
				End Select

				Dim sWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
				' get records
				Using myDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sWhere, sOrderBy, sGroupBy)
					Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
				End Using
		End Select
	End Function

	''' <summary>
	'''   Returns some common fields suitable for use with a combo control. No filtering rules apply and all data will be returned.
	''' </summary>
	Public Overrides Function FetchListForComboControl() As DataTable
		Return FetchListForComboControl(New GrowerPaymentDeductionLine.FilterArguments)
	End Function

	''' <summary>
	'''   Returns some common fields suitable for use with a combo control. The filterArg is used to determine what fields is returned from is then processed through the normal RadList Check instructions.
	''' </summary>
	''' <param name="filterArgs"></param>
	Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
		Dim sSQL As String
		Dim sGroupBy As String
		Dim sOrderBy As String
		Select Case filterArgs.OptionalStringArgument
			Case ""
				sGroupBy = ""
				sOrderBy = ""

				' The combo list returns only the key and the payment's invoice number, so
				' lines on the same payment show the same text.
				sSQL = "SELECT  [dbo].[GrowerPaymentDeductionLine].GrowerPaymentDeductionLineID As [ID], [dbo].[GrowerPayment].InvoiceNumber AS [Grower Payment] FROM [dbo].[GrowerPaymentDeductionLine] " & _
				" LEFT OUTER JOIN [dbo].[GrowerPayment] ON [dbo].[GrowerPaymentDeductionLine].GrowerPaymentID = [dbo].[GrowerPayment].GrowerPaymentID"
				' This order replaces the empty one set just above.
				sOrderBy = " ORDER BY dbo.GrowerPayment.InvoiceNumber ASC"
			Case Else
				Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select
		Dim sWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
		Return Me.FetchListForComboControl(filterArgs, sSQL, sWhere, sOrderBy, sGroupBy)
	End Function

	''' <summary>
	'''   Test If the record brings in a duplicate record based on the fields defined
	'''   in the UniqueFields array
	''' </summary>
	''' <param name="datTable">The DataTable to search for duplicates</param>
	''' <param name="row">The DataRow to be tested for Uniqueness</param>
	Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
		' These are the same three keys the database duplicate check uses. They are mapped to
		' the table's own column names before the in-memory search.
		Dim UniqueFields() As String = {"GrowerPaymentID", "DeductionTypeID", "ProductID"}
		UniqueFields = Me.GetMappedFieldNames(UniqueFields)
		Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, UniqueFields)
	End Function

	''' <summary>
	'''   Returns some common fields suitable for use with a Multi Record edit control.
	''' </summary>
	''' <param name="filterArgs">Filter the Fetch collection of records on. Nothing means all data will be returned.</param>
	Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
		Dim orderBySql As String = String.Empty
		Return FetchList(filterArgs, orderBySql)
	End Function

	''' <summary>
	'''   Returns some common fields suitable for use with a Multi Record edit control.
	''' </summary>
	''' <param name="filterArgs">Optional Argument Filter the Fetch collection of records on.</param>
	''' <param name="orderBySql">Optional sql Order By fields collection of records on. e.g 'name asc ,JobName desc'</param>
	''' <remarks>Example:1) FetchList()</remarks>
	''' <remarks>Example:2) FetchList(filterArgs:=multiPlant.FilterArguments)</remarks>
	''' <remarks>Example:3) FetchList(filterArgs:=multiPlant.FilterArguments, orderBySql:="Name desc")</remarks>
	''' <remarks>Example:4) FetchList(orderBySql:= "Name Desc")</remarks>
	Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
		' A Nothing filter becomes a fresh FilterArguments, so it still carries the
		' constructor's default parameters.
		If filterArgs Is Nothing Then
			filterArgs = New GrowerPaymentDeductionLine.FilterArguments
		End If
		Dim sSQL As String
		Dim sOrderBy As String
		Dim sWhere As String
		Select Case filterArgs.OptionalStringArgument
			Case ""
				sOrderBy = ""
				' GST is rounded only in this list. ROUND on a decimal goes half away from
				' zero, so 12.345 shows as 12.35 while the stored value stays 12.345.
				sSQL = "SELECT [GrowerPaymentDeductionLine].GrowerPaymentDeductionLineID AS [ID], [GrowerPaymentDeductionLine].GrowerPaymentID, [GrowerPayment].InvoiceNumber AS [Grower Payment], [GrowerPaymentDeductionLine].DeductionTypeID, [DeductionType].DeductionTypeDescription AS [Deduction Type], [GrowerPaymentDeductionLine].ProductID, [Product].ProductDescription AS [Product], [GrowerPaymentDeductionLine].Quantity AS [Quantity], [GrowerPaymentDeductionLine].Rate AS [Rate], [GrowerPaymentDeductionLine].Total AS [Total], ROUND([GrowerPaymentDeductionLine].GST, 2) AS [GST], [GrowerPaymentDeductionLine].DeletedDate AS [Deleted Date], [GrowerPaymentDeductionLine].ConcurTimeStamp AS [Concur Time Stamp] FROM [GrowerPaymentDeductionLine] " & _
				" LEFT OUTER JOIN [GrowerPayment] ON [GrowerPaymentDeductionLine].[GrowerPaymentID] = [GrowerPayment].[GrowerPaymentID]" & _
				" LEFT OUTER JOIN [DeductionType] ON [GrowerPaymentDeductionLine].[DeductionTypeID] = [DeductionType].[DeductionTypeID]" & _
				" LEFT OUTER JOIN [Product] ON [GrowerPaymentDeductionLine].[ProductID] = [Product].[ProductId]"
			Case Else
				Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select
		sWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
		Return FetchList(filterArgs, sSQL, sWhere, orderBySql, sOrderBy)
	End Function

	''' <summary>
	'''  Returns a custom DataSet 
	''' </summary>
	''' <param name = "fetchName">The name of the fetch to be run </param>
	''' <param name = "filterArgs">Filter arguments </param>
	Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As System.Data.DataSet

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Smart, ISystemArguments.ClientTypeIndex.Web
				Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
			Case Else
				Select Case fetchName
					Case Else
						' There are no named local fetches, so every name throws on a local
						' client.
						Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
				End Select
		End Select
	End Function

	''' <summary>
	'''   Custom Generic Function that has a single string data argument which is ProviderData in xml format and
	'''   ErrMsg returned as a string
	''' </summary>
	''' <param name = "methodName">The name of the method to be called to process this generic method</param>
	''' <param name = "szData">The String data argument </param>
	''' <param name = "errmsg">Used to Return any error messages in respect to Method</param>
	Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Smart, ISystemArguments.ClientTypeIndex.Web
				Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
			Case Else
				' There are no named local operations. Any name returns False with errmsg set.
				Select Case methodName
					Case Else
						' return False i.e. Failed
						errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
						Return False
				End Select
		End Select
	End Function

	''' <summary>
	'''   Custom Generic Function that has a Generic Dataset containing the provider to this method to process
	'''   and ErrMsg is  returned as a string
	''' </summary>
	''' <param name = "fetchName">The name of the fetch to be run</param>
	''' <param name = "dsData">A Data Set</param>
	''' <param name = "errMsg">Used to Return any error messages in respect to this method</param>
	Public Overrides Function PerformGenericOperation(fetchName As String, dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Smart, ISystemArguments.ClientTypeIndex.Web
				Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
			Case Else
				' There are no named local operations. Any name returns False with errMsg set.
				Select Case fetchName
					Case Else
						' return False i.e. Failed
						errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
						Return False
				End Select
		End Select
	End Function

	''' <summary>
	'''   Returns all the records from this DB table as a System Collection List of GrowerPaymentDeductionLine
	''' </summary>
	Public Function ListAsGrowerPaymentDeductionLines() As System.Collections.Generic.List(Of GrowerPaymentDeductionLine)
		Return ListAsGrowerPaymentDeductionLines(Nothing)
	End Function

	''' <summary>
	''' Returns a collection GrowerPaymentDeductionLine with the rows filtered by the given filterArg
	''' </summary>
	''' <param name="filterArgs">The filter argument used to filter the result set</param>
	Private Function ListAsGrowerPaymentDeductionLines(ByVal filterArgs As IFilterArguments) As List(Of GrowerPaymentDeductionLine)
		Dim oList As New List(Of GrowerPaymentDeductionLine)
		Dim oDataTable As DataTable
		Dim sSQL As String = "SELECT  GrowerPaymentDeductionLineID, GrowerPaymentID, DeductionTypeID, ProductID, Rate, Total, GST, DeletedDate, CreatedDateTime, ConcurTimeStamp, Quantity FROM [dbo].[GrowerPaymentDeductionLine]"
		Dim sOrderBy As String = String.Empty
		' get records
		Using myDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sOrderBy)
			oDataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
		End Using

		Dim oRow As DataRow
		For Each oRow In oDataTable.Rows
			Dim grower As New GrowerPaymentDeductionLine(mSysArgs, mDbTransaction)
			grower.OpenRecordByDataRow(oRow)
			oList.Add(grower)
		Next

		Return oList
	End Function
	''' <summary>
	'''   Returns a collection of GrowerPaymentDeductionLine for a given GrowerPaymentId 
	''' </summary>
	''' <param name="value">The GrowerPaymentId Value to filter the collection of records returned </param>
	''' <param name="deletedDate"> Excludes any records not equal to this deleted date</param> 
	Public Function GrowerPaymentDeductionLinesByGrowerPaymentId(ByVal value As Integer, deletedDate As Date) As IQueryable(Of GrowerPaymentDeductionLine)
		Dim filterArgs As GrowerPaymentDeductionLine.FilterArguments = New GrowerPaymentDeductionLine.FilterArguments()
		' The filter keeps lines whose DeletedDate is on or after deletedDate, combined with
		' the key match below.
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.GrowerPaymentId("=") = value
		Return GrowerPaymentDeductionLines(filterArgs)
	End Function

	''' <summary>
	'''   Returns a DataTable of GrowerPaymentDeductionLine for a given GrowerPaymentId 
	''' </summary>
	''' <param name="value">The GrowerPaymentId Value to filter the collection of records returned </param>
	''' <param name="deletedDate"> Excludes any records not equal to this deleted date</param> 
	Public Function ListAsDataTableByGrowerPaymentId(ByVal value As Integer, deletedDate As Date) As DataTable
		Dim filterArgs As GrowerPaymentDeductionLine.FilterArguments = New GrowerPaymentDeductionLine.FilterArguments()
		' The same on-or-after DeletedDate rule applies as in the other by-key lookups.
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.GrowerPaymentId("=") = value
		Return ListAsDataTable(filterArgs)
	End Function

	''' <summary>
	'''   Returns a collection of GrowerPaymentDeductionLine for a given GrowerPaymentId 
	''' </summary>
	''' <param name="value">The GrowerPaymentId Value to filter the collection of records returned </param>
	''' <param name="deletedDate"> Excludes any records not equal to this deleted date</param> 
	Public Function ListAsGrowerPaymentDeductionLinesByGrowerPaymentId(ByVal value As Integer, deletedDate As Date) As List(Of GrowerPaymentDeductionLine)
		Dim filterArgs As GrowerPaymentDeductionLine.FilterArguments = New GrowerPaymentDeductionLine.FilterArguments()
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.GrowerPaymentId("=") = value
		Return ListAsGrowerPaymentDeductionLines(filterArgs)
	End Function

	''' <summary>
	'''   Returns a collection of GrowerPaymentDeductionLine mapped to FetchPayloads for a given GrowerPaymentId 
	''' </summary>
	''' <returns>DataTable</returns>
	''' <param name="value">The GrowerPaymentId Value to filter the collection of records returned </param>
	''' <param name="deletedDate"> Excludes any records not equal to this deleted date</param> 
	Public Function FetchListForComboControlByGrowerPaymentId(ByVal value As Integer, deletedDate As Date) As DataTable
		Dim filterArgs As GrowerPaymentDeductionLine.FilterArguments = New GrowerPaymentDeductionLine.FilterArguments()
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.GrowerPaymentId("=") = value
		Return FetchListForComboControl(filterArgs)
	End Function
	''' <summary>
	'''   Returns a collection of GrowerPaymentDeductionLine for a given DeductionTypeId 
	''' </summary>
	''' <param name="value">The DeductionTypeId Value to filter the collection of records returned </param>
	''' <param name="deletedDate"> Excludes any records not equal to this deleted date</param> 
	Public Function GrowerPaymentDeductionLinesByDeductionTypeId(ByVal value As Integer, deletedDate As Date) As IQueryable(Of GrowerPaymentDeductionLine)
		Dim filterArgs As GrowerPaymentDeductionLine.FilterArguments = New GrowerPaymentDeductionLine.FilterArguments()
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.DeductionTypeId("=") = value
		Return GrowerPaymentDeductionLines(filterArgs)
	End Function

	''' <summary>
	'''   Returns a DataTable of GrowerPaymentDeductionLine for a given DeductionTypeId 
	''' </summary>
	''' <param name="value">The DeductionTypeId Value to filter the collection of records returned </param>
	''' <param name="deletedDate"> Excludes any records not equal to this deleted date</param> 
	Public Function ListAsDataTableByDeductionTypeId(ByVal value As Integer, deletedDate As Date) As DataTable
		Dim filterArgs As GrowerPaymentDeductionLine.FilterArguments = New GrowerPaymentDeductionLine.FilterArguments()
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.DeductionTypeId("=") = value
		Return ListAsDataTable(filterArgs)
	End Function

	''' <summary>
	'''   Returns a collection of GrowerPaymentDeductionLine for a given DeductionTypeId 
	''' </summary>
	''' <param name="value">The DeductionTypeId Value to filter the collection of records returned </param>
	''' <param name="deletedDate"> Excludes any records not equal to this deleted date</param> 
	Public Function ListAsGrowerPaymentDeductionLinesByDeductionTypeId(ByVal value As Integer, deletedDate As Date) As List(Of GrowerPaymentDeductionLine)
		Dim filterArgs As GrowerPaymentDeductionLine.FilterArguments = New GrowerPaymentDeductionLine.FilterArguments()
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.DeductionTypeId("=") = value
		Return ListAsGrowerPaymentDeductionLines(filterArgs)
	End Function

	''' <summary>
	'''   Returns a collection of GrowerPaymentDeductionLine mapped to FetchPayloads for a given DeductionTypeId 
	''' </summary>
	''' <returns>DataTable</returns>
	''' <param name="value">The DeductionTypeId Value to filter the collection of records returned </param>
	''' <param name="deletedDate"> Excludes any records not equal to this deleted date</param> 
	Public Function FetchListForComboControlByDeductionTypeId(ByVal value As Integer, deletedDate As Date) As DataTable
		Dim filterArgs As GrowerPaymentDeductionLine.FilterArguments = New GrowerPaymentDeductionLine.FilterArguments()
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.DeductionTypeId("=") = value
		Return FetchListForComboControl(filterArgs)
	End Function
	''' <summary>
	'''   Returns a collection of GrowerPaymentDeductionLine for a given ProductId 
	''' </summary>
	''' <param name="value">The ProductId Value to filter the collection of records returned </param>
	''' <param name="deletedDate"> Excludes any records not equal to this deleted date</param> 
	Public Function GrowerPaymentDeductionLinesByProductId(ByVal value As Integer, deletedDate As Date) As IQueryable(Of GrowerPaymentDeductionLine)
		Dim filterArgs As GrowerPaymentDeductionLine.FilterArguments = New GrowerPaymentDeductionLine.FilterArguments()
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.ProductId("=") = value
		Return GrowerPaymentDeductionLines(filterArgs)
	End Function

	''' <summary>
	'''   Returns a DataTable of GrowerPaymentDeductionLine for a given ProductId 
	''' </summary>
	''' <param name="value">The ProductId Value to filter the collection of records returned </param>
	''' <param name="deletedDate"> Excludes any records not equal to this deleted date</param> 
	Public Function ListAsDataTableByProductId(ByVal value As Integer, deletedDate As Date) As DataTable
		Dim filterArgs As GrowerPaymentDeductionLine.FilterArguments = New GrowerPaymentDeductionLine.FilterArguments()
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.ProductId("=") = value
		Return ListAsDataTable(filterArgs)
	End Function

	''' <summary>
	'''   Returns a collection of GrowerPaymentDeductionLine for a given ProductId 
	''' </summary>
	''' <param name="value">The ProductId Value to filter the collection of records returned </param>
	''' <param name="deletedDate"> Excludes any records not equal to this deleted date</param> 
	Public Function ListAsGrowerPaymentDeductionLinesByProductId(ByVal value As Integer, deletedDate As Date) As List(Of GrowerPaymentDeductionLine)
		Dim filterArgs As GrowerPaymentDeductionLine.FilterArguments = New GrowerPaymentDeductionLine.FilterArguments()
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.ProductId("=") = value
		Return ListAsGrowerPaymentDeductionLines(filterArgs)
	End Function

	''' <summary>
	'''   Returns a collection of GrowerPaymentDeductionLine mapped to FetchPayloads for a given ProductId 
	''' </summary>
	''' <returns>DataTable</returns>
	''' <param name="value">The ProductId Value to filter the collection of records returned </param>
	''' <param name="deletedDate"> Excludes any records not equal to this deleted date</param> 
	Public Function FetchListForComboControlByProductId(ByVal value As Integer, deletedDate As Date) As DataTable
		Dim filterArgs As GrowerPaymentDeductionLine.FilterArguments = New GrowerPaymentDeductionLine.FilterArguments()
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.ProductId("=") = value
		Return FetchListForComboControl(filterArgs)
	End Function
	''' <summary>
	'''   Returns a collection of GrowerPaymentDeductionLine for a given DeletedDate 
	''' </summary>
	''' <param name="value">The DeletedDate Value to filter the collection of records returned </param> 
	Public Function GrowerPaymentDeductionLinesByDeletedDate(ByVal value As Date) As IQueryable(Of GrowerPaymentDeductionLine)
		Dim filterArgs As GrowerPaymentDeductionLine.FilterArguments = New GrowerPaymentDeductionLine.FilterArguments()
		' The filter is on or after value, not equal to it. For example, passing 1 March keeps
		' lines with a DeletedDate of 1 March or later.
		filterArgs.DeletedDate(">=") = value
		Return GrowerPaymentDeductionLines(filterArgs)
	End Function

	''' <summary>
	'''   Returns a DataTable of GrowerPaymentDeductionLine for a given DeletedDate 
	''' </summary>
	''' <param name="value">The DeletedDate Value to filter the collection of records returned </param> 
	Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
		Dim filterArgs As GrowerPaymentDeductionLine.FilterArguments = New GrowerPaymentDeductionLine.FilterArguments()
		filterArgs.DeletedDate(">=") = value
		Return ListAsDataTable(filterArgs)
	End Function

	''' <summary>
	'''   Returns a collection of GrowerPaymentDeductionLine for a given DeletedDate 
	''' </summary>
	''' <param name="value">The DeletedDate Value to filter the collection of records returned </param> 
	Public Function ListAsGrowerPaymentDeductionLinesByDeletedDate(ByVal value As Date) As List(Of GrowerPaymentDeductionLine)
		Dim filterArgs As GrowerPaymentDeductionLine.FilterArguments = New GrowerPaymentDeductionLine.FilterArguments()
		filterArgs.DeletedDate(">=") = value
		Return ListAsGrowerPaymentDeductionLines(filterArgs)
	End Function

	''' <summary>
	'''   Returns a collection of GrowerPaymentDeductionLine mapped to FetchPayloads for a given DeletedDate 
	''' </summary>
	''' <returns>DataTable</returns>
	''' <param name="value">The DeletedDate Value to filter the collection of records returned </param> 
	Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
		Dim filterArgs As GrowerPaymentDeductionLine.FilterArguments = New GrowerPaymentDeductionLine.FilterArguments()
		filterArgs.DeletedDate(">=") = value
		Return FetchListForComboControl(filterArgs)
	End Function
	''' <summary>
	'''   Returns the Total # of GrowerPaymentDeductionLine given a GrowerPaymentId 
	''' </summary>
	''' <param name="value">The GrowerPaymentId value to filter the collection of records returned </param> 
	''' <param name="deletedDate"> Excludes any records not equal to this deleted date</param> 
	Public Function RecordCountByGrowerPaymentId(ByVal value As Integer, deletedDate As Date) As Integer
		Dim filterArgs As GrowerPaymentDeductionLine.FilterArguments = New GrowerPaymentDeductionLine.FilterArguments()
		' The count uses the same on-or-after DeletedDate rule as the matching list methods,
		' so both see the same set.
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.GrowerPaymentId("=") = value
		Return RecordCount(filterArgs)
	End Function
	''' <summary>
	'''   Returns the Total # of GrowerPaymentDeductionLine given a DeductionTypeId 
	''' </summary>
	''' <param name="value">The DeductionTypeId value to filter the collection of records returned </param> 
	''' <param name="deletedDate"> Excludes any records not equal to this deleted date</param> 
	Public Function RecordCountByDeductionTypeId(ByVal value As Integer, deletedDate As Date) As Integer
		Dim filterArgs As GrowerPaymentDeductionLine.FilterArguments = New GrowerPaymentDeductionLine.FilterArguments()
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.DeductionTypeId("=") = value
		Return RecordCount(filterArgs)
	End Function
	''' <summary>
	'''   Returns the Total # of GrowerPaymentDeductionLine given a ProductId 
	''' </summary>
	''' <param name="value">The ProductId value to filter the collection of records returned </param> 
	''' <param name="deletedDate"> Excludes any records not equal to this deleted date</param> 
	Public Function RecordCountByProductId(ByVal value As Integer, deletedDate As Date) As Integer
		Dim filterArgs As GrowerPaymentDeductionLine.FilterArguments = New GrowerPaymentDeductionLine.FilterArguments()
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.ProductId("=") = value
		Return RecordCount(filterArgs)
	End Function
	''' <summary>
	'''   Returns the Total # of GrowerPaymentDeductionLine given a DeletedDate 
	''' </summary>
	''' <param name="value">The DeletedDate value to filter the collection of records returned </param> 
	Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
		Dim filterArgs As GrowerPaymentDeductionLine.FilterArguments = New GrowerPaymentDeductionLine.FilterArguments()
		filterArgs.DeletedDate(">=") = value
		Return RecordCount(filterArgs)
	End Function

#Region " Constructors "

	Public Sub New()
		MyBase.New()
	End Sub
	Public Sub New(ByVal sysArgs As ISystemArguments)
		MyBase.New(sysArgs)
	End Sub
	Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
		MyBase.New(transaction)
	End Sub
	Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
		MyBase.New(sysArgs, transaction)
	End Sub

	Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
		MyBase.NewCommon(sysArgs, transaction)
		Me.ClassNameAsWords = ClassNameToText
		' This marks the table as carrying a DeletedDate column. The setters and RecordData
		' treat EmptyDateValue there as an active record.
		Me.UsesDeletedDate = True
	End Sub

	''' <summary>
	'''   Returns the Select part of the open record SQL statement 
	''' </summary>
	Public Overrides Function GetOpenRecordSelect() As String
		Return "SELECT  GrowerPaymentDeductionLineID, GrowerPaymentID, DeductionTypeID, ProductID, Rate, Total, GST, DeletedDate, CreatedDateTime, ConcurTimeStamp, Quantity FROM [dbo].[GrowerPaymentDeductionLine]"
	End Function

#End Region
	''' <summary>
	'''   Returns or Sets all the Columns for this class in a Dictionary<Object, Object>
	''' </summary>
	Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
		Get
			Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
		End Get
		Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))
			' Setting RecordData without an existing row creates one first, so the copy below
			' has columns to write into.
			If mDataRow Is Nothing Then
				Me.NewData()
			End If
			Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
			' OldId follows the loaded ID, so a later update targets the record these values
			' came from.
			OldId = ID
			' A record counts as new only when its key is 0.
			mbIsNew = (CInt(mDataRow("GrowerPaymentDeductionLineID")) = 0)
			' RecordIsDeleted is rebuilt from the incoming DeletedDate, using the same rule as
			' the DeletedDate setter.
			RecordIsDeleted = (DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)
		End Set
	End Property

	''' <summary>
	'''Initialises the class mDataTable
	''' </summary>
	Protected Overrides Sub mDataTableInit()
		mDataTable = New DataTable
		With mDataTable
			With .Columns
				.Add(New DataColumn("GrowerPaymentDeductionLineID", GetType(System.Int32)) With {.DefaultValue = 0})
				.Add(New DataColumn("GrowerPaymentID", GetType(System.Int32)) With {.DefaultValue = 0})
				.Add(New DataColumn("DeductionTypeID", GetType(System.Int32)) With {.DefaultValue = 0})
				' ProductID defaults to -1 while the other keys default to 0. The Product
				' property treats -1 as a blank new product and calls AddNew instead of
				' OpenRecord.
				.Add(New DataColumn("ProductID", GetType(System.Int32)) With {.DefaultValue = -1})
				.Add(New DataColumn("Rate", GetType(System.Decimal)) With {.DefaultValue = 0})
				.Add(New DataColumn("Total", GetType(System.Decimal)) With {.DefaultValue = 0})
				.Add(New DataColumn("GST", GetType(System.Decimal)) With {.DefaultValue = 0})
				' A new row starts active because DeletedDate holds EmptyDateValue, the marker
				' that RecordIsDeleted is compared against.
				.Add(New DataColumn("DeletedDate", GetType(System.DateTime)) With {.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue})
				' CreatedDateTime has no default, so it stays DBNull until AddNew fills it.
				' The getter turns DBNull into Nothing.
				.Add(New DataColumn("CreatedDateTime", GetType(System.DateTime)))
				' A DataColumn stores a Nothing default as DBNull, so a new row's
				' ConcurTimeStamp reads back as Nothing through the property.
				.Add(New DataColumn("ConcurTimeStamp", GetType(System.Byte())) With {.DefaultValue = Nothing})
				.Add(New DataColumn("Quantity", GetType(System.Decimal)) With {.DefaultValue = 0})
			End With
		End With
	End Sub
	''' <summary>
	''' Validates this object and returns any Validation errors
	''' </summary>
	Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

		Dim errors As New List(Of IValidateRecordResult)
		If Me.GrowerPaymentId = 0 Then
			errors.Add(New ValidateRecordResult("GrowerPaymentID", "Grower Payment must be specified."))
		End If
		If Me.DeductionTypeId = 0 Then
			errors.Add(New ValidateRecordResult("DeductionTypeID", "Deduction Type must be specified."))
		End If
		If Me.ProductId = 0 OrElse Me.ProductId = -1 Then
			errors.Add(New ValidateRecordResult("ProductID", "Product must be specified."))
		End If
		Return errors
	End Function

	''' <summary>
	'''   Validates this object against the Database and returns any validation errors
	''' </summary>
	Private Overloads Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
		' The duplicate check is skipped only when SkipDbUniquesness is set and the record is
		' new. An existing record is always checked.
		If Not (SkipDbUniquesness And IsNew) Then
			' test none deleted records first and then deleted ones
			Dim filterParams As New List(Of IFilterParameter)
			filterParams.Add(New FilterParameter(Me.TableName, "GrowerPaymentID", DbType.Int32, Me.GrowerPaymentId, "="))
			' DeletedDate is matched by equality, so an active line is checked only against
			' lines with the same DeletedDate value. A soft-deleted line with the same three
			' keys does not block it.
			filterParams.Add(New FilterParameter(Me.TableName, "DeletedDate", DbType.DateTime, Me.DeletedDate, "="))
			filterParams.Add(New FilterParameter(Me.TableName, "DeductionTypeID", DbType.Int32, Me.DeductionTypeId, "="))
			filterParams.Add(New FilterParameter(Me.TableName, "ProductID", DbType.Int32, Me.ProductId, "="))
			' Leaving out the record's own ID keeps an edited line from counting itself. A new
			' record has ID 0, so nothing is left out.
			filterParams.Add(New FilterParameter(Me.TableName, "GrowerPaymentDeductionLineID", DbType.Int32, Me.ID, "<>"))
			Dim strSql As String = "SELECT COUNT(GrowerPaymentDeductionLineID) AS Tally FROM [GrowerPaymentDeductionLine]"
			Dim exist As Integer
			Using dbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(Me.mSysArgs, Me.mDbTransaction, filterParams, strSql)
				exist = Torvovia.Core.Data.ExecuteScalar(Me.mSysArgs, Me.mDbTransaction, dbCommand, 0)
			End Using
			If exist > 0 Then
				errors.Add(New ValidateRecordResult("GrowerPaymentDeductionLineID", "Record already exists. Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
			End If

		End If
		' The timestamp check runs whatever SkipDbUniquesness says. It uses OldId, not the
		' current ID.
		If (Not Me.IsTimeStampCurrent()) Then
			errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
		End If
	End Sub
End Class
