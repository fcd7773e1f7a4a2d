' Reads rows of the vw_DalrovelPaymentAdvice view into a DataTable and supplies the typed filters,
' column-name constants and result positions that go with that query. A caller creates the outer
' class with system arguments and a transaction, fills a FilterArguments by assigning its
' properties, each with an optional comparison operator, and passes it to ListAsDataTable. That
' method builds a WHERE clause from the filters through Data.CreateWhereFromArrayList, runs one
' fixed SELECT through Data.CreateCommand and Data.ExecuteDataTable, and returns the rows.
' GetPropertysFieldName turns member names into column strings, FieldNames holds those strings and
' a second SELECT, and ListAsDataTableColumnIndex numbers the result columns. These lists overlap
' but are not identical, since SubVarietyCode appears only in the ListAsDataTable SELECT.
Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.ComponentModel
Imports System.Runtime.Serialization

''' <summary>
''' Data access and filter definitions for the vw_DalrovelPaymentAdvice view. Filters reach the
''' query as column-name strings, so FieldNames, FilterArguments, GetPropertysFieldName and the
''' column enum must all use the view's exact spellings.
''' </summary>
<DataContract()> _
Public Class vw_DalrovelPaymentAdvice
    ''' <summary>
    ''' Maps a reflected member name to the view column it filters. Names come back unchanged except
    ''' PaymentRunId and PaymentMethodId, which become "PaymentRunID" and "PaymentMethodID" to match
    ''' the view's casing. Any name not listed throws NotSupportedException. That includes the list
    ''' setters such as PaymentRunIds, the RangeSet methods and SubVarietyCode.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
            ' A Nothing member fails here with NullReferenceException before the lookup is
            ' reached.
            Dim name As String = m.Name
            ' The match uses m.Name alone, so a member of any kind and from any declaring type
            ' maps to the same column when its name is listed. Nothing else about the member is
            ' read.
            Select Case name 
                ' Keep these cases in step with FieldNames. For example, "PaymentRunId" returns
                ' "PaymentRunID"; a property added without a case here cannot be used in filter
                ' expressions.
                Case "PaymentRunId"
                    ' Same string as FieldNames.PaymentRunId and as the column passed by both the
                    ' PaymentRunId and PaymentRunIds setters. A reflected PaymentRunId therefore
                    ' lands on the column the SELECT lists use.
                    Return "PaymentRunID"
                Case "PaymentPoolId"
                    ' From here on, each case returns its own name unchanged, apart from
                    ' PaymentMethodId. A typo in either string of a case affects only that one
                    ' column.
                    Return "PaymentPoolId"
                Case "SupplierId"
                    Return "SupplierId"
                Case "EntityId"
                    Return "EntityId"
                Case "PaymentInvoiceId"
                    Return "PaymentInvoiceId"
                Case "VarietyId"
                    Return "VarietyId"
                Case "GradeId"
                    Return "GradeId"
                Case "HandlingUnitId"
                    Return "HandlingUnitId"
                Case "PaymentRunNumber"
                    ' PaymentRunNumber is a String filter while PaymentRunId is Integer. This
                    ' lookup returns only the column string; the DbType is chosen solely in the
                    ' FilterArguments setters.
                    Return "PaymentRunNumber"
                Case "StartDate"
                    ' StartDate and StartDateTime are separate cases returning separate columns,
                    ' so a name matching one never resolves to the other.
                    Return "StartDate"
                Case "EndDate"
                    Return "EndDate"
                Case "PaymentPoolCode"
                    Return "PaymentPoolCode"
                Case "PaymentPoolDescription"
                    Return "PaymentPoolDescription"
                Case "PoolByVariety"
                    ' The Boolean pool flags map one to one. PoolByProductGroup, also Boolean, has
                    ' its own case further down in column order rather than beside these.
                    Return "PoolByVariety"
                Case "PoolByGrade"
                    Return "PoolByGrade"
                Case "PoolByHandlingUnit"
                    Return "PoolByHandlingUnit"
                Case "PoolByProductSize"
                    Return "PoolByProductSize"
                Case "InvoiceNumber"
                    ' InvoiceNumber is filtered as text and InvoiceDate, the next case, as
                    ' DateTime. Both names come back unchanged.
                    Return "InvoiceNumber"
                Case "InvoiceDate"
                    Return "InvoiceDate"
                Case "EntityCode"
                    Return "EntityCode"
                Case "EntityName"
                    Return "EntityName"
                Case "SupplierCode"
                    Return "SupplierCode"
                Case "SupplierDescription"
                    Return "SupplierDescription"
                Case "VarietyCode"
                    Return "VarietyCode"
                Case "VarietyDescription"
                    Return "VarietyDescription"
                Case "GradeCode"
                    Return "GradeCode"
                Case "GradeDescription"
                    Return "GradeDescription"
                Case "HandlingUnitCode"
                    Return "HandlingUnitCode"
                Case "HandlingUnitDescription"
                    Return "HandlingUnitDescription"
                Case "FruitPerPack"
                    Return "FruitPerPack"
                Case "Quantity"
                    ' Quantity, Units, Rate and Total appear together here. They sit at indexes 30
                    ' to 33 in FieldNames.ToArray and carry the same numbers in
                    ' ListAsDataTableColumnIndex.
                    Return "Quantity"
                Case "Units"
                    Return "Units"
                Case "Rate"
                    Return "Rate"
                Case "Total"
                    Return "Total"
                Case "ProductGroupDescription"
                    Return "ProductGroupDescription"
                Case "PoolByProductGroup"
                    Return "PoolByProductGroup"
                Case "InvoiceByProduct"
                    Return "InvoiceByProduct"
                Case "ProductDescription"
                    Return "ProductDescription"
                Case "SupplierModuleId"
                    Return "SupplierModuleId"
                Case "ProductId"
                    Return "ProductId"
                Case "PaymentMethodDescription"
                    Return "PaymentMethodDescription"
                Case "ShowCostDetailOnInvoice"
                    Return "ShowCostDetailOnInvoice"
                Case "ProduceId"
                    ' ProduceId is a different column from ProductId, which appears a few cases
                    ' earlier. The two names differ in one letter, so copying a case to make
                    ' another needs care.
                    Return "ProduceId"
                ' This is the second of the two cases where the returned column differs from the
                ' property name, and only in case.
                Case "PaymentMethodId"
                    ' This value must stay equal to FieldNames.PaymentMethodId and to the string
                    ' used by the PaymentMethodId getter and setter, so all of them change
                    ' together.
                    Return "PaymentMethodID"
                Case "ProduceCode"
                    Return "ProduceCode"
                Case "SupplierModuleCode"
                    Return "SupplierModuleCode"
                Case "ExternalSupplier"
                    Return "ExternalSupplier"
                Case "PackrunId"
                    Return "PackrunId"
                Case "PackrunCode"
                    Return "PackrunCode"
                Case "StartDateTime"
                    Return "StartDateTime"
                Case "GstRegistrationNo"
                    Return "GstRegistrationNo"
                Case "ProductSizeDescription"
                    Return "ProductSizeDescription"
                Case "SupplierMarketerCode"
                    Return "SupplierMarketerCode"
                Case "SupplierMarketerDescription"
                    Return "SupplierMarketerDescription"
                Case "ProductSizeCode"
                    Return "ProductSizeCode"
                Case "SortOrder"
                    Return "SortOrder"
                Case "Weight"
                    Return "Weight"
                Case "PackrunPaymentTypeId"
                    Return "PackrunPaymentTypeId"
                Case "InwardsReceiptNumber"
                    Return "InwardsReceiptNumber"
                Case "TippedQuantity"
                    Return "TippedQuantity"
                Case "WasteWeight"
                    Return "WasteWeight"
                Case "ReceiptWeight"
                    Return "ReceiptWeight"
                Case "SupplierModuleDescription"
                    Return "SupplierModuleDescription"
                Case "SubVarietyDescription"
                    Return "SubVarietyDescription"
                Case "Description"
                    ' Description is the last listed column. FieldNames.ToArray places it at index
                    ' 64, while ListAsDataTableColumnIndex numbers it 65 because the query also
                    ' selects SubVarietyCode.
                    Return "Description"
                ' The message carries the member name, so the unsupported property can be
                ' identified from the exception alone.
                Case Else
                    ' For example, the member for PaymentRunIds raises NotSupportedException with
                    ' the text Using the property 'PaymentRunIds' in filter expressions is not
                    ' supported.
                    Throw New NotSupportedException("Using the property '" & name & "' in filter expressions is not supported.")
            End Select
        End Function

        ''' <summary>
        ''' Returns the runtime type name. That equals TABLE_NAME for this class, but not for a
        ''' subclass.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return Me.GetType.Name
        End Function
	

	''' <summary>
	''' Both are set only by the constructor and are handed to every query this instance runs. This
	''' class never commits, rolls back or disposes the transaction, so whoever passes it in keeps
	''' ownership of it.
	''' </summary>
	Private mSysArgs As ISystemArguments
	''' <summary>
	''' A class-level Dim declares a Private field, giving it the same access as mSysArgs.
	''' </summary>
	Dim mdbTransaction As DbTransaction

	''' <summary>
	''' Every filter property uses this as its table key, so filters set through FilterArguments are
	''' tagged with this view name.
	''' </summary>
	Public Const TABLE_NAME As String = "vw_DalrovelPaymentAdvice"

	''' <summary>
	''' Declared without an access modifier, so it is Public. It returns the shared constant,
	''' letting code that holds an instance read the view name.
	''' </summary>
	ReadOnly Property TableName() As String
		Get
			Return vw_DalrovelPaymentAdvice.TABLE_NAME
		End Get
	End Property

    ''' <summary>
    ''' Runs one SELECT over the view, using the WHERE clause built from filterArgs, and returns the
    ''' matching rows as a DataTable.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
        ' Both stay empty, so this method supplies no sort column or sort order of its own.
        Dim fieldName As String = String.Empty
        Dim orderBy As String = String.Empty

        ' Every column is qualified with dbo.vw_DalrovelPaymentAdvice. SubVarietyCode is returned
        ' in the result, but it cannot be filtered. FilterArguments has no property for it, and
        ' GetPropertysFieldName has no case for it.
        Dim sqlSelect As String = "SELECT  dbo.vw_DalrovelPaymentAdvice.PaymentRunID, dbo.vw_DalrovelPaymentAdvice.PaymentPoolId, dbo.vw_DalrovelPaymentAdvice.SupplierId, dbo.vw_DalrovelPaymentAdvice.EntityId, dbo.vw_DalrovelPaymentAdvice.PaymentInvoiceId, dbo.vw_DalrovelPaymentAdvice.VarietyId, dbo.vw_DalrovelPaymentAdvice.GradeId, dbo.vw_DalrovelPaymentAdvice.HandlingUnitId, dbo.vw_DalrovelPaymentAdvice.PaymentRunNumber, dbo.vw_DalrovelPaymentAdvice.StartDate, dbo.vw_DalrovelPaymentAdvice.EndDate, dbo.vw_DalrovelPaymentAdvice.PaymentPoolCode, dbo.vw_DalrovelPaymentAdvice.PaymentPoolDescription, dbo.vw_DalrovelPaymentAdvice.PoolByVariety, dbo.vw_DalrovelPaymentAdvice.PoolByGrade, dbo.vw_DalrovelPaymentAdvice.PoolByHandlingUnit, dbo.vw_DalrovelPaymentAdvice.PoolByProductSize, dbo.vw_DalrovelPaymentAdvice.InvoiceNumber, dbo.vw_DalrovelPaymentAdvice.InvoiceDate, dbo.vw_DalrovelPaymentAdvice.EntityCode, dbo.vw_DalrovelPaymentAdvice.EntityName, dbo.vw_DalrovelPaymentAdvice.SupplierCode, dbo.vw_DalrovelPaymentAdvice.SupplierDescription, dbo.vw_DalrovelPaymentAdvice.VarietyCode, dbo.vw_DalrovelPaymentAdvice.VarietyDescription, dbo.vw_DalrovelPaymentAdvice.GradeCode, dbo.vw_DalrovelPaymentAdvice.GradeDescription, dbo.vw_DalrovelPaymentAdvice.HandlingUnitCode, dbo.vw_DalrovelPaymentAdvice.HandlingUnitDescription, dbo.vw_DalrovelPaymentAdvice.FruitPerPack, dbo.vw_DalrovelPaymentAdvice.Quantity, dbo.vw_DalrovelPaymentAdvice.Units, dbo.vw_DalrovelPaymentAdvice.Rate, dbo.vw_DalrovelPaymentAdvice.Total, dbo.vw_DalrovelPaymentAdvice.ProductGroupDescription, dbo.vw_DalrovelPaymentAdvice.PoolByProductGroup, dbo.vw_DalrovelPaymentAdvice.InvoiceByProduct, dbo.vw_DalrovelPaymentAdvice.ProductDescription, dbo.vw_DalrovelPaymentAdvice.SupplierModuleId, dbo.vw_DalrovelPaymentAdvice.ProductId, dbo.vw_DalrovelPaymentAdvice.PaymentMethodDescription, dbo.vw_DalrovelPaymentAdvice.ShowCostDetailOnInvoice, dbo.vw_DalrovelPaymentAdvice.ProduceId, dbo.vw_DalrovelPaymentAdvice.PaymentMethodID, dbo.vw_DalrovelPaymentAdvice.ProduceCode, dbo.vw_DalrovelPaymentAdvice.SupplierModuleCode, dbo.vw_DalrovelPaymentAdvice.ExternalSupplier, dbo.vw_DalrovelPaymentAdvice.PackrunId, dbo.vw_DalrovelPaymentAdvice.PackrunCode, dbo.vw_DalrovelPaymentAdvice.StartDateTime, dbo.vw_DalrovelPaymentAdvice.GstRegistrationNo, dbo.vw_DalrovelPaymentAdvice.ProductSizeDescription, dbo.vw_DalrovelPaymentAdvice.SupplierMarketerCode, dbo.vw_DalrovelPaymentAdvice.SupplierMarketerDescription, dbo.vw_DalrovelPaymentAdvice.ProductSizeCode, dbo.vw_DalrovelPaymentAdvice.SortOrder, dbo.vw_DalrovelPaymentAdvice.Weight, dbo.vw_DalrovelPaymentAdvice.PackrunPaymentTypeId, dbo.vw_DalrovelPaymentAdvice.InwardsReceiptNumber, dbo.vw_DalrovelPaymentAdvice.TippedQuantity, dbo.vw_DalrovelPaymentAdvice.WasteWeight, dbo.vw_DalrovelPaymentAdvice.ReceiptWeight, dbo.vw_DalrovelPaymentAdvice.SupplierModuleDescription, dbo.vw_DalrovelPaymentAdvice.SubVarietyCode, dbo.vw_DalrovelPaymentAdvice.SubVarietyDescription, dbo.vw_DalrovelPaymentAdvice.Description FROM dbo.vw_DalrovelPaymentAdvice" 

        ' The WHERE text is built outside the Try. An exception raised while building it reaches
        ' the caller with its original type and stack trace, unlike failures inside the Try.
        Dim sqlWhere As String = Data.CreateWhereFromArrayList(filterArgs)
        ' Command creation sits inside the Try together with execution, so a failure in
        ' Data.CreateCommand is rewrapped exactly like a failure while reading rows.
        Try
            ' The Using block disposes the command on both the return path and the exception path.
            Using dbCommand As DbCommand = Data.CreateCommand(Me.mSysArgs, Me.mdbTransaction, filterArgs, sqlSelect, sqlWhere, fieldName, orderBy)
                ' Runs with the same system arguments and transaction that were passed to the
                ' constructor.
                Dim table As DataTable = Data.ExecuteDataTable(Me.mSysArgs, Me.mdbTransaction, dbCommand)
                ' Returning from inside Using still disposes the command before control leaves.
                ' The DataTable is handed to the caller undisposed.
                Return table
            End Using
        Catch ex As Exception
            ' Callers get a plain Exception that holds only the message text. The original
            ' exception type, inner exception and stack trace are not carried, so a caller cannot
            ' catch a provider-specific exception type from this method.
            Throw New Exception(ex.Message)
        End Try
    End Function

	''' <summary>
	''' Neither argument is checked here. A Nothing sysArgs or transaction is stored as given and
	''' only reaches the data layer when ListAsDataTable runs.
	''' </summary>
	Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
		' The same two references serve every later ListAsDataTable call on this instance, so
		' several queries can run in one transaction.
		Me.mSysArgs = sysArgs
		Me.mdbTransaction = transaction
	End Sub



	''' <summary>
	''' Filter criteria for ListAsDataTable. Each setter records a filter on one view column with a
	''' DbType and an operator. arithOperator defaults to "=", so args.SupplierId = 5 filters
	''' SupplierId = 5, and args.SupplierId("&gt;") = 5 filters SupplierId &gt; 5.
	''' </summary>
	Public Class FilterArguments
		Inherits BaseFilterArguments

		''' <summary>
		''' Only PaymentRunId carries these attributes and is the Default property. Because of that,
		''' args("&gt;=") = 10 sets a PaymentRunID &gt;= 10 filter without naming the property.
		''' </summary>
		<RadPropertyKey(vw_DalrovelPaymentAdvice.TABLE_NAME, "PaymentRunID")> _
		<DisplayName("False")> _
		Property PaymentRunId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				' The column string is "PaymentRunID", not the property name;
				' GetPropertysFieldName and FieldNames use the same spelling. Only this getter
				' passes an explicit 0 as the third argument to GetFilterValue.
				Return GetFilterValue(Of Integer)(vw_DalrovelPaymentAdvice.TABLE_NAME, "PaymentRunID", 0)
			End Get
			Set(ByVal Value As Integer)
				' arithOperator is passed on without any check in this class. For example,
				' args.PaymentRunId("<") = 100 records PaymentRunID < 100 as an Int32 value.
				Me.SetFilter(vw_DalrovelPaymentAdvice.TABLE_NAME, "PaymentRunID", DbType.Int32, Value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' A list filter can be set here but never read back through this class, because the
		''' property has no getter. It targets the same PaymentRunID column as the single-value
		''' property. The trailing string arguments use the property spelling "PaymentRunIds", not
		''' the column spelling.
		''' </summary>
		WriteOnly Property PaymentRunIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				' The whole list reaches SetFilter as one value, with the Int32 type of its
				' elements. For example, a list holding 3 and 7 is recorded against PaymentRunID
				' in a single call.
				Me.SetFilter(vw_DalrovelPaymentAdvice.TABLE_NAME, "PaymentRunID", DbType.Int32, value, arithOperator, "PaymentRunIds", "PaymentRunIds")
			End Set
		End Property

		Property PaymentPoolId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				' This getter and every one after it call GetFilterValue without the third
				' argument that the PaymentRunId getter passes.
				Return GetFilterValue(Of Integer)(vw_DalrovelPaymentAdvice.TABLE_NAME, "PaymentPoolId")
			End Get
			Set(ByVal Value As Integer)
				' For example, args.PaymentPoolId("<>") = 4 records PaymentPoolId <> 4. The getter
				' passes the same table and column strings, so rename both together or neither.
				Me.SetFilter(vw_DalrovelPaymentAdvice.TABLE_NAME, "PaymentPoolId", DbType.Int32, Value, arithOperator)
			End Set
		End Property

		WriteOnly Property PaymentPoolIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				' arithOperator is forwarded here as in the single-value setters and still
				' defaults to "=". How a list combines with the operator is decided inside
				' SetFilter.
				Me.SetFilter(vw_DalrovelPaymentAdvice.TABLE_NAME, "PaymentPoolId", DbType.Int32, value, arithOperator, "PaymentPoolIds", "PaymentPoolIds")
			End Set
		End Property

		Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(vw_DalrovelPaymentAdvice.TABLE_NAME, "SupplierId")
			End Get
			Set(ByVal Value As Integer)
				Me.SetFilter(vw_DalrovelPaymentAdvice.TABLE_NAME, "SupplierId", DbType.Int32, Value, arithOperator)
			End Set
		End Property

		WriteOnly Property SupplierIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				' Like every list setter, this passes its own property name, SupplierIds, twice
				' after the operator. A renamed list property needs both copies changed.
				Me.SetFilter(vw_DalrovelPaymentAdvice.TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
			End Set
		End Property

		Property EntityId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(vw_DalrovelPaymentAdvice.TABLE_NAME, "EntityId")
			End Get
			Set(ByVal Value As Integer)
				' For example, args.EntityId = 12 with the default operator records EntityId = 12.
				' EntityCode and EntityName filter separate String columns.
				Me.SetFilter(vw_DalrovelPaymentAdvice.TABLE_NAME, "EntityId", DbType.Int32, Value, arithOperator)
			End Set
		End Property

		WriteOnly Property EntityIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				' List form of the EntityId filter. Its name strings are EntityIds, one letter
				' longer than the column.
				Me.SetFilter(vw_DalrovelPaymentAdvice.TABLE_NAME, "EntityId", DbType.Int32, value, arithOperator, "EntityIds", "EntityIds")
			End Set
		End Property

		Property PaymentInvoiceId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(vw_DalrovelPaymentAdvice.TABLE_NAME, "PaymentInvoiceId")
			End Get
			Set(ByVal Value As Integer)
				' For example, args.PaymentInvoiceId(">") = 250 records PaymentInvoiceId > 250 as
				' Int32.
				Me.SetFilter(vw_DalrovelPaymentAdvice.TABLE_NAME, "PaymentInvoiceId", DbType.Int32, Value, arithOperator)
			End Set
		End Property

		WriteOnly Property PaymentInvoiceIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				' PaymentInvoiceIds targets the PaymentInvoiceId column; only the two trailing
				' name strings use the plural.
				Me.SetFilter(vw_DalrovelPaymentAdvice.TABLE_NAME, "PaymentInvoiceId", DbType.Int32, value, arithOperator, "PaymentInvoiceIds", "PaymentInvoiceIds")
			End Set
		End Property

		Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(vw_DalrovelPaymentAdvice.TABLE_NAME, "VarietyId")
			End Get
			Set(ByVal Value As Integer)
				' For example, args.VarietyId(">=") = 2 records VarietyId >= 2. VarietyCode and
				' VarietyDescription are separate AnsiString filters on other columns.
				Me.SetFilter(vw_DalrovelPaymentAdvice.TABLE_NAME, "VarietyId", DbType.Int32, Value, arithOperator)
			End Set
		End Property

		WriteOnly Property VarietyIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				' List form of VarietyId. Its elements are typed Int32, on the same column as the
				' single-value setter.
				Me.SetFilter(vw_DalrovelPaymentAdvice.TABLE_NAME, "VarietyId", DbType.Int32, value, arithOperator, "VarietyIds", "VarietyIds")
			End Set
		End Property

		Property GradeId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(vw_DalrovelPaymentAdvice.TABLE_NAME, "GradeId")
			End Get
			Set(ByVal Value As Integer)
				' For example, args.GradeId("<>") = 1 records GradeId <> 1 as Int32.
				Me.SetFilter(vw_DalrovelPaymentAdvice.TABLE_NAME, "GradeId", DbType.Int32, Value, arithOperator)
			End Set
		End Property

		WriteOnly Property GradeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				' List form of GradeId, passing GradeIds twice as its name strings.
				Me.SetFilter(vw_DalrovelPaymentAdvice.TABLE_NAME, "GradeId", DbType.Int32, value, arithOperator, "GradeIds", "GradeIds")
			End Set
		End Property

		Property HandlingUnitId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(vw_DalrovelPaymentAdvice.TABLE_NAME, "HandlingUnitId")
			End Get
			Set(ByVal Value As Integer)
				' For example, args.HandlingUnitId = 8 records HandlingUnitId = 8.
				' HandlingUnitCode and HandlingUnitDescription filter their own text columns.
				Me.SetFilter(vw_DalrovelPaymentAdvice.TABLE_NAME, "HandlingUnitId", DbType.Int32, Value, arithOperator)
			End Set
		End Property

		WriteOnly Property HandlingUnitIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				' List form of HandlingUnitId, typed Int32 like the single-value setter.
				Me.SetFilter(vw_DalrovelPaymentAdvice.TABLE_NAME, "HandlingUnitId", DbType.Int32, value, arithOperator, "HandlingUnitIds", "HandlingUnitIds")
			End Set
		End Property

		Property PaymentRunNumber(Optional ByVal arithOperator As String = "=") As String
			Get
				' Returns a String, while PaymentRunId returns Integer; the two properties address
				' different columns.
				Return GetFilterValue(Of String)(vw_DalrovelPaymentAdvice.TABLE_NAME, "PaymentRunNumber")
			End Get
			Set(ByVal Value As String)
				' DbType.AnsiString sends the value as a non-Unicode parameter, so characters
				' outside the database code page may not survive the comparison. The same applies
				' to every String filter in this class.
				Me.SetFilter(vw_DalrovelPaymentAdvice.TABLE_NAME, "PaymentRunNumber", DbType.AnsiString, Value, arithOperator)
			End Set
		End Property

        Property StartDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' StartDateRangeSet writes to this same table and column pair through SetDateRange
                ' rather than SetFilter, so both reach the StartDate column.
                Return GetFilterValue(Of Date)(vw_DalrovelPaymentAdvice.TABLE_NAME, "StartDate")
            End Get
            Set(ByVal Value As Date)
                ' DbType.DateTime carries the time of day as well as the date. An "=" filter
                ' therefore compares the full date-and-time value, not just the calendar day.
                Me.SetFilter(vw_DalrovelPaymentAdvice.TABLE_NAME, "StartDate", DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets both ends of a StartDate filter in one call. SetDateRange decides whether each end
        ''' is inclusive.
        ''' </summary>
        Public Sub StartDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' Both bounds go to SetDateRange in fromDate, toDate order. Nothing here checks that
            ' fromDate is not later than toDate.
            Me.SetDateRange(vw_DalrovelPaymentAdvice.TABLE_NAME, "StartDate", fromDate, toDate)
        End Sub

        Property EndDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Date-typed read of the EndDate filter, using the same strings as the setter and
                ' EndDateRangeSet.
                Return GetFilterValue(Of Date)(vw_DalrovelPaymentAdvice.TABLE_NAME, "EndDate")
            End Get
            Set(ByVal Value As Date)
                ' EndDate is its own column, so a StartDate filter places no bound on it. It uses
                ' DbType.DateTime as StartDate does.
                Me.SetFilter(vw_DalrovelPaymentAdvice.TABLE_NAME, "EndDate", DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        Public Sub EndDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' Same pattern as StartDateRangeSet, aimed at the EndDate column.
            Me.SetDateRange(vw_DalrovelPaymentAdvice.TABLE_NAME, "EndDate", fromDate, toDate)
        End Sub

		Property PaymentPoolCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_DalrovelPaymentAdvice.TABLE_NAME, "PaymentPoolCode")
			End Get
			Set(ByVal Value As String)
				' For example, args.PaymentPoolCode = "A1" records PaymentPoolCode = A1 as
				' AnsiString.
				Me.SetFilter(vw_DalrovelPaymentAdvice.TABLE_NAME, "PaymentPoolCode", DbType.AnsiString, Value, arithOperator)
			End Set
		End Property

		Property PaymentPoolDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_DalrovelPaymentAdvice.TABLE_NAME, "PaymentPoolDescription")
			End Get
			Set(ByVal Value As String)
				' PaymentPoolDescription is a separate text column from PaymentPoolCode, and the
				' two are set independently.
				Me.SetFilter(vw_DalrovelPaymentAdvice.TABLE_NAME, "PaymentPoolDescription", DbType.AnsiString, Value, arithOperator)
			End Set
		End Property

		Property PoolByVariety(Optional ByVal arithOperator As String = "=") As Boolean
			Get
				Return GetFilterValue(Of Boolean)(vw_DalrovelPaymentAdvice.TABLE_NAME, "PoolByVariety")
			End Get
			Set(ByVal Value As Boolean)
				' For example, args.PoolByVariety = True records PoolByVariety = True with
				' DbType.Boolean.
				Me.SetFilter(vw_DalrovelPaymentAdvice.TABLE_NAME, "PoolByVariety", DbType.Boolean, Value, arithOperator)
			End Set
		End Property

		Property PoolByGrade(Optional ByVal arithOperator As String = "=") As Boolean
			Get
				Return GetFilterValue(Of Boolean)(vw_DalrovelPaymentAdvice.TABLE_NAME, "PoolByGrade")
			End Get
			Set(ByVal Value As Boolean)
				' For example, args.PoolByGrade("<>") = True records PoolByGrade <> True.
				Me.SetFilter(vw_DalrovelPaymentAdvice.TABLE_NAME, "PoolByGrade", DbType.Boolean, Value, arithOperator)
			End Set
		End Property

		Property PoolByHandlingUnit(Optional ByVal arithOperator As String = "=") As Boolean
			Get
				Return GetFilterValue(Of Boolean)(vw_DalrovelPaymentAdvice.TABLE_NAME, "PoolByHandlingUnit")
			End Get
			Set(ByVal Value As Boolean)
				' Boolean flag filter like PoolByVariety, on the PoolByHandlingUnit column.
				Me.SetFilter(vw_DalrovelPaymentAdvice.TABLE_NAME, "PoolByHandlingUnit", DbType.Boolean, Value, arithOperator)
			End Set
		End Property

		Property PoolByProductSize(Optional ByVal arithOperator As String = "=") As Boolean
			Get
				Return GetFilterValue(Of Boolean)(vw_DalrovelPaymentAdvice.TABLE_NAME, "PoolByProductSize")
			End Get
			Set(ByVal Value As Boolean)
				' Boolean flag filter on PoolByProductSize. ProductSizeCode and
				' ProductSizeDescription are the related text filters.
				Me.SetFilter(vw_DalrovelPaymentAdvice.TABLE_NAME, "PoolByProductSize", DbType.Boolean, Value, arithOperator)
			End Set
		End Property

		Property InvoiceNumber(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_DalrovelPaymentAdvice.TABLE_NAME, "InvoiceNumber")
			End Get
			Set(ByVal Value As String)
				' A numeric-looking invoice number such as "1001" is still passed as AnsiString,
				' since the property type is String.
				Me.SetFilter(vw_DalrovelPaymentAdvice.TABLE_NAME, "InvoiceNumber", DbType.AnsiString, Value, arithOperator)
			End Set
		End Property

        Property InvoiceDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(vw_DalrovelPaymentAdvice.TABLE_NAME, "InvoiceDate")
            End Get
            Set(ByVal Value As Date)
                ' InvoiceDate takes DbType.DateTime. StartDate, EndDate and StartDateTime do the
                ' same, and these are the only four Date filters in this class.
                Me.SetFilter(vw_DalrovelPaymentAdvice.TABLE_NAME, "InvoiceDate", DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        Public Sub InvoiceDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' Range form of InvoiceDate, going through SetDateRange like the other three RangeSet
            ' methods.
            Me.SetDateRange(vw_DalrovelPaymentAdvice.TABLE_NAME, "InvoiceDate", fromDate, toDate)
        End Sub

		Property EntityCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_DalrovelPaymentAdvice.TABLE_NAME, "EntityCode")
			End Get
			Set(ByVal Value As String)
				' For example, args.EntityCode = "E01" records EntityCode = E01 as AnsiString.
				Me.SetFilter(vw_DalrovelPaymentAdvice.TABLE_NAME, "EntityCode", DbType.AnsiString, Value, arithOperator)
			End Set
		End Property

		Property EntityName(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_DalrovelPaymentAdvice.TABLE_NAME, "EntityName")
			End Get
			Set(ByVal Value As String)
				' EntityName filters the text column beside EntityCode. For example,
				' args.EntityName("<>") = "North" records EntityName <> North.
				Me.SetFilter(vw_DalrovelPaymentAdvice.TABLE_NAME, "EntityName", DbType.AnsiString, Value, arithOperator)
			End Set
		End Property

		Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_DalrovelPaymentAdvice.TABLE_NAME, "SupplierCode")
			End Get
			Set(ByVal Value As String)
				' SupplierCode is a text filter, separate from the Integer SupplierId filter.
				Me.SetFilter(vw_DalrovelPaymentAdvice.TABLE_NAME, "SupplierCode", DbType.AnsiString, Value, arithOperator)
			End Set
		End Property

		Property SupplierDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_DalrovelPaymentAdvice.TABLE_NAME, "SupplierDescription")
			End Get
			Set(ByVal Value As String)
				' Text filter on SupplierDescription, independent of SupplierCode.
				Me.SetFilter(vw_DalrovelPaymentAdvice.TABLE_NAME, "SupplierDescription", DbType.AnsiString, Value, arithOperator)
			End Set
		End Property

		Property VarietyCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_DalrovelPaymentAdvice.TABLE_NAME, "VarietyCode")
			End Get
			Set(ByVal Value As String)
				' VarietyCode is text, unlike the Integer VarietyId.
				Me.SetFilter(vw_DalrovelPaymentAdvice.TABLE_NAME, "VarietyCode", DbType.AnsiString, Value, arithOperator)
			End Set
		End Property

		Property VarietyDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_DalrovelPaymentAdvice.TABLE_NAME, "VarietyDescription")
			End Get
			Set(ByVal Value As String)
				' VarietyDescription is a separate text column from VarietyCode, and the two are
				' set independently.
				Me.SetFilter(vw_DalrovelPaymentAdvice.TABLE_NAME, "VarietyDescription", DbType.AnsiString, Value, arithOperator)
			End Set
		End Property

		Property GradeCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_DalrovelPaymentAdvice.TABLE_NAME, "GradeCode")
			End Get
			Set(ByVal Value As String)
				' GradeCode is text, unlike the Integer GradeId.
				Me.SetFilter(vw_DalrovelPaymentAdvice.TABLE_NAME, "GradeCode", DbType.AnsiString, Value, arithOperator)
			End Set
		End Property

		Property GradeDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_DalrovelPaymentAdvice.TABLE_NAME, "GradeDescription")
			End Get
			Set(ByVal Value As String)
				' Text filter on GradeDescription, independent of GradeCode.
				Me.SetFilter(vw_DalrovelPaymentAdvice.TABLE_NAME, "GradeDescription", DbType.AnsiString, Value, arithOperator)
			End Set
		End Property

		Property HandlingUnitCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_DalrovelPaymentAdvice.TABLE_NAME, "HandlingUnitCode")
			End Get
			Set(ByVal Value As String)
				' HandlingUnitCode is text, unlike the Integer HandlingUnitId.
				Me.SetFilter(vw_DalrovelPaymentAdvice.TABLE_NAME, "HandlingUnitCode", DbType.AnsiString, Value, arithOperator)
			End Set
		End Property

		Property HandlingUnitDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_DalrovelPaymentAdvice.TABLE_NAME, "HandlingUnitDescription")
			End Get
			Set(ByVal Value As String)
				' Text filter on HandlingUnitDescription, independent of HandlingUnitCode.
				Me.SetFilter(vw_DalrovelPaymentAdvice.TABLE_NAME, "HandlingUnitDescription", DbType.AnsiString, Value, arithOperator)
			End Set
		End Property

		Property FruitPerPack(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(vw_DalrovelPaymentAdvice.TABLE_NAME, "FruitPerPack")
			End Get
			Set(ByVal Value As Integer)
				' For example, args.FruitPerPack(">") = 20 records FruitPerPack > 20 as Int32.
				Me.SetFilter(vw_DalrovelPaymentAdvice.TABLE_NAME, "FruitPerPack", DbType.Int32, Value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Quantity, Units, Rate, Total, Weight, WasteWeight and ReceiptWeight are all filtered as
		''' DbType.Decimal.
		''' </summary>
		Property Quantity(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				Return GetFilterValue(Of Decimal)(vw_DalrovelPaymentAdvice.TABLE_NAME, "Quantity")
			End Get
			Set(ByVal Value As Decimal)
				' For example, args.Quantity(">") = 12.5D records Quantity > 12.5. The D suffix
				' makes the literal Decimal.
				Me.SetFilter(vw_DalrovelPaymentAdvice.TABLE_NAME, "Quantity", DbType.Decimal, Value, arithOperator)
			End Set
		End Property

		Property Units(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				Return GetFilterValue(Of Decimal)(vw_DalrovelPaymentAdvice.TABLE_NAME, "Units")
			End Get
			Set(ByVal Value As Decimal)
				' For example, args.Units("<=") = 3D records Units <= 3 as Decimal.
				Me.SetFilter(vw_DalrovelPaymentAdvice.TABLE_NAME, "Units", DbType.Decimal, Value, arithOperator)
			End Set
		End Property

		Property Rate(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				Return GetFilterValue(Of Decimal)(vw_DalrovelPaymentAdvice.TABLE_NAME, "Rate")
			End Get
			Set(ByVal Value As Decimal)
				' Rate is Decimal, so a bound such as 0.125D is held exactly in the value passed
				' to SetFilter.
				Me.SetFilter(vw_DalrovelPaymentAdvice.TABLE_NAME, "Rate", DbType.Decimal, Value, arithOperator)
			End Set
		End Property

		Property Total(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				Return GetFilterValue(Of Decimal)(vw_DalrovelPaymentAdvice.TABLE_NAME, "Total")
			End Get
			Set(ByVal Value As Decimal)
				' For example, args.Total(">=") = 1000D records Total >= 1000 as Decimal.
				Me.SetFilter(vw_DalrovelPaymentAdvice.TABLE_NAME, "Total", DbType.Decimal, Value, arithOperator)
			End Set
		End Property

		Property ProductGroupDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_DalrovelPaymentAdvice.TABLE_NAME, "ProductGroupDescription")
			End Get
			Set(ByVal Value As String)
				' ProductGroupDescription is a text filter, while PoolByProductGroup beside it is
				' Boolean.
				Me.SetFilter(vw_DalrovelPaymentAdvice.TABLE_NAME, "ProductGroupDescription", DbType.AnsiString, Value, arithOperator)
			End Set
		End Property

		Property PoolByProductGroup(Optional ByVal arithOperator As String = "=") As Boolean
			Get
				Return GetFilterValue(Of Boolean)(vw_DalrovelPaymentAdvice.TABLE_NAME, "PoolByProductGroup")
			End Get
			Set(ByVal Value As Boolean)
				' Boolean filter. For example, args.PoolByProductGroup = False records
				' PoolByProductGroup = False.
				Me.SetFilter(vw_DalrovelPaymentAdvice.TABLE_NAME, "PoolByProductGroup", DbType.Boolean, Value, arithOperator)
			End Set
		End Property

		Property InvoiceByProduct(Optional ByVal arithOperator As String = "=") As Boolean
			Get
				Return GetFilterValue(Of Boolean)(vw_DalrovelPaymentAdvice.TABLE_NAME, "InvoiceByProduct")
			End Get
			Set(ByVal Value As Boolean)
				' Boolean filter on InvoiceByProduct, set like the PoolBy flags.
				Me.SetFilter(vw_DalrovelPaymentAdvice.TABLE_NAME, "InvoiceByProduct", DbType.Boolean, Value, arithOperator)
			End Set
		End Property

		Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_DalrovelPaymentAdvice.TABLE_NAME, "ProductDescription")
			End Get
			Set(ByVal Value As String)
				' ProductDescription is text, unlike the Integer ProductId.
				Me.SetFilter(vw_DalrovelPaymentAdvice.TABLE_NAME, "ProductDescription", DbType.AnsiString, Value, arithOperator)
			End Set
		End Property

		Property SupplierModuleId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(vw_DalrovelPaymentAdvice.TABLE_NAME, "SupplierModuleId")
			End Get
			Set(ByVal Value As Integer)
				' For example, args.SupplierModuleId = 6 records SupplierModuleId = 6.
				' SupplierModuleCode and SupplierModuleDescription are its text counterparts.
				Me.SetFilter(vw_DalrovelPaymentAdvice.TABLE_NAME, "SupplierModuleId", DbType.Int32, Value, arithOperator)
			End Set
		End Property

		WriteOnly Property SupplierModuleIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				' List form of SupplierModuleId, passing SupplierModuleIds as both name strings.
				Me.SetFilter(vw_DalrovelPaymentAdvice.TABLE_NAME, "SupplierModuleId", DbType.Int32, value, arithOperator, "SupplierModuleIds", "SupplierModuleIds")
			End Set
		End Property

		Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(vw_DalrovelPaymentAdvice.TABLE_NAME, "ProductId")
			End Get
			Set(ByVal Value As Integer)
				' ProductId is a different column from ProduceId further on; the two names differ
				' by one letter.
				Me.SetFilter(vw_DalrovelPaymentAdvice.TABLE_NAME, "ProductId", DbType.Int32, Value, arithOperator)
			End Set
		End Property

		WriteOnly Property ProductIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				' List form of ProductId, passing ProductIds as both name strings.
				Me.SetFilter(vw_DalrovelPaymentAdvice.TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
			End Set
		End Property

		Property PaymentMethodDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_DalrovelPaymentAdvice.TABLE_NAME, "PaymentMethodDescription")
			End Get
			Set(ByVal Value As String)
				' PaymentMethodDescription is text, while PaymentMethodId filters the
				' PaymentMethodID column as Integer.
				Me.SetFilter(vw_DalrovelPaymentAdvice.TABLE_NAME, "PaymentMethodDescription", DbType.AnsiString, Value, arithOperator)
			End Set
		End Property

		Property ShowCostDetailOnInvoice(Optional ByVal arithOperator As String = "=") As Boolean
			Get
				Return GetFilterValue(Of Boolean)(vw_DalrovelPaymentAdvice.TABLE_NAME, "ShowCostDetailOnInvoice")
			End Get
			Set(ByVal Value As Boolean)
				' Boolean filter on ShowCostDetailOnInvoice.
				Me.SetFilter(vw_DalrovelPaymentAdvice.TABLE_NAME, "ShowCostDetailOnInvoice", DbType.Boolean, Value, arithOperator)
			End Set
		End Property

		Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(vw_DalrovelPaymentAdvice.TABLE_NAME, "ProduceId")
			End Get
			Set(ByVal Value As Integer)
				' Integer filter on ProduceId; ProduceCode is its text counterpart.
				Me.SetFilter(vw_DalrovelPaymentAdvice.TABLE_NAME, "ProduceId", DbType.Int32, Value, arithOperator)
			End Set
		End Property

		WriteOnly Property ProduceIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				' List form of ProduceId, passing ProduceIds as both name strings.
				Me.SetFilter(vw_DalrovelPaymentAdvice.TABLE_NAME, "ProduceId", DbType.Int32, value, arithOperator, "ProduceIds", "ProduceIds")
			End Set
		End Property

		''' <summary>
		''' The column string is "PaymentMethodID" with a capital D to match the view, while the
		''' property is spelled PaymentMethodId. A filter built from the property spelling would
		''' name a column the SELECT lists do not use.
		''' </summary>
		Property PaymentMethodId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(vw_DalrovelPaymentAdvice.TABLE_NAME, "PaymentMethodID")
			End Get
			Set(ByVal Value As Integer)
				' For example, args.PaymentMethodId = 2 records PaymentMethodID = 2 as Int32,
				' under the capital-D column string.
				Me.SetFilter(vw_DalrovelPaymentAdvice.TABLE_NAME, "PaymentMethodID", DbType.Int32, Value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' List form of the PaymentMethodID filter. Its string arguments use the property spelling
		''' "PaymentMethodIds", not the column spelling.
		''' </summary>
		WriteOnly Property PaymentMethodIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				Me.SetFilter(vw_DalrovelPaymentAdvice.TABLE_NAME, "PaymentMethodID", DbType.Int32, value, arithOperator, "PaymentMethodIds", "PaymentMethodIds")
			End Set
		End Property

		Property ProduceCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_DalrovelPaymentAdvice.TABLE_NAME, "ProduceCode")
			End Get
			Set(ByVal Value As String)
				' Text filter on ProduceCode, independent of the Integer ProduceId.
				Me.SetFilter(vw_DalrovelPaymentAdvice.TABLE_NAME, "ProduceCode", DbType.AnsiString, Value, arithOperator)
			End Set
		End Property

		Property SupplierModuleCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_DalrovelPaymentAdvice.TABLE_NAME, "SupplierModuleCode")
			End Get
			Set(ByVal Value As String)
				' Text filter on SupplierModuleCode, independent of the Integer SupplierModuleId.
				Me.SetFilter(vw_DalrovelPaymentAdvice.TABLE_NAME, "SupplierModuleCode", DbType.AnsiString, Value, arithOperator)
			End Set
		End Property

		Property ExternalSupplier(Optional ByVal arithOperator As String = "=") As Boolean
			Get
				Return GetFilterValue(Of Boolean)(vw_DalrovelPaymentAdvice.TABLE_NAME, "ExternalSupplier")
			End Get
			Set(ByVal Value As Boolean)
				' Boolean filter. For example, args.ExternalSupplier = True records
				' ExternalSupplier = True.
				Me.SetFilter(vw_DalrovelPaymentAdvice.TABLE_NAME, "ExternalSupplier", DbType.Boolean, Value, arithOperator)
			End Set
		End Property

		Property PackrunId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(vw_DalrovelPaymentAdvice.TABLE_NAME, "PackrunId")
			End Get
			Set(ByVal Value As Integer)
				' PackrunId keeps a lower-case r in its spelling in every string here, in
				' FieldNames and in both SELECT lists.
				Me.SetFilter(vw_DalrovelPaymentAdvice.TABLE_NAME, "PackrunId", DbType.Int32, Value, arithOperator)
			End Set
		End Property

		WriteOnly Property PackrunIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				' List form of PackrunId, passing PackrunIds as both name strings.
				Me.SetFilter(vw_DalrovelPaymentAdvice.TABLE_NAME, "PackrunId", DbType.Int32, value, arithOperator, "PackrunIds", "PackrunIds")
			End Set
		End Property

		Property PackrunCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_DalrovelPaymentAdvice.TABLE_NAME, "PackrunCode")
			End Get
			Set(ByVal Value As String)
				' PackrunCode is text, unlike the Integer PackrunId.
				Me.SetFilter(vw_DalrovelPaymentAdvice.TABLE_NAME, "PackrunCode", DbType.AnsiString, Value, arithOperator)
			End Set
		End Property

        ''' <summary>
        ''' StartDateTime is a separate view column from StartDate, so a filter on one does not
        ''' constrain the other.
        ''' </summary>
        Property StartDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(vw_DalrovelPaymentAdvice.TABLE_NAME, "StartDateTime")
            End Get
            Set(ByVal Value As Date)
                ' Uses DbType.DateTime as StartDate does. StartDateTimeRangeSet writes the same
                ' column through SetDateRange.
                Me.SetFilter(vw_DalrovelPaymentAdvice.TABLE_NAME, "StartDateTime", DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        Public Sub StartDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' Range form for StartDateTime, separate from StartDateRangeSet, which bounds only
            ' StartDate.
            Me.SetDateRange(vw_DalrovelPaymentAdvice.TABLE_NAME, "StartDateTime", fromDate, toDate)
        End Sub

		Property GstRegistrationNo(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_DalrovelPaymentAdvice.TABLE_NAME, "GstRegistrationNo")
			End Get
			Set(ByVal Value As String)
				' GstRegistrationNo is a String filter, so a registration number is passed as
				' AnsiString text.
				Me.SetFilter(vw_DalrovelPaymentAdvice.TABLE_NAME, "GstRegistrationNo", DbType.AnsiString, Value, arithOperator)
			End Set
		End Property

		Property ProductSizeDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_DalrovelPaymentAdvice.TABLE_NAME, "ProductSizeDescription")
			End Get
			Set(ByVal Value As String)
				' Text filter on ProductSizeDescription; PoolByProductSize is the related Boolean.
				Me.SetFilter(vw_DalrovelPaymentAdvice.TABLE_NAME, "ProductSizeDescription", DbType.AnsiString, Value, arithOperator)
			End Set
		End Property

		Property SupplierMarketerCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_DalrovelPaymentAdvice.TABLE_NAME, "SupplierMarketerCode")
			End Get
			Set(ByVal Value As String)
				' Text filter on SupplierMarketerCode.
				Me.SetFilter(vw_DalrovelPaymentAdvice.TABLE_NAME, "SupplierMarketerCode", DbType.AnsiString, Value, arithOperator)
			End Set
		End Property

		Property SupplierMarketerDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_DalrovelPaymentAdvice.TABLE_NAME, "SupplierMarketerDescription")
			End Get
			Set(ByVal Value As String)
				' Text filter on SupplierMarketerDescription, independent of SupplierMarketerCode.
				Me.SetFilter(vw_DalrovelPaymentAdvice.TABLE_NAME, "SupplierMarketerDescription", DbType.AnsiString, Value, arithOperator)
			End Set
		End Property

		Property ProductSizeCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_DalrovelPaymentAdvice.TABLE_NAME, "ProductSizeCode")
			End Get
			Set(ByVal Value As String)
				' Text filter on ProductSizeCode, independent of ProductSizeDescription.
				Me.SetFilter(vw_DalrovelPaymentAdvice.TABLE_NAME, "ProductSizeCode", DbType.AnsiString, Value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' This filters on the SortOrder column's value. It does not order the rows ListAsDataTable
		''' returns.
		''' </summary>
		Property SortOrder(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(vw_DalrovelPaymentAdvice.TABLE_NAME, "SortOrder")
			End Get
			Set(ByVal Value As Integer)
				' For example, args.SortOrder("<") = 5 records SortOrder < 5 as Int32.
				Me.SetFilter(vw_DalrovelPaymentAdvice.TABLE_NAME, "SortOrder", DbType.Int32, Value, arithOperator)
			End Set
		End Property

		Property Weight(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				Return GetFilterValue(Of Decimal)(vw_DalrovelPaymentAdvice.TABLE_NAME, "Weight")
			End Get
			Set(ByVal Value As Decimal)
				' For example, args.Weight(">") = 2.5D records Weight > 2.5 as Decimal.
				' WasteWeight and ReceiptWeight are separate columns.
				Me.SetFilter(vw_DalrovelPaymentAdvice.TABLE_NAME, "Weight", DbType.Decimal, Value, arithOperator)
			End Set
		End Property

		Property PackrunPaymentTypeId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(vw_DalrovelPaymentAdvice.TABLE_NAME, "PackrunPaymentTypeId")
			End Get
			Set(ByVal Value As Integer)
				' Integer filter on PackrunPaymentTypeId.
				Me.SetFilter(vw_DalrovelPaymentAdvice.TABLE_NAME, "PackrunPaymentTypeId", DbType.Int32, Value, arithOperator)
			End Set
		End Property

		WriteOnly Property PackrunPaymentTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				' List form of PackrunPaymentTypeId, passing PackrunPaymentTypeIds as both name
				' strings.
				Me.SetFilter(vw_DalrovelPaymentAdvice.TABLE_NAME, "PackrunPaymentTypeId", DbType.Int32, value, arithOperator, "PackrunPaymentTypeIds", "PackrunPaymentTypeIds")
			End Set
		End Property

		Property InwardsReceiptNumber(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_DalrovelPaymentAdvice.TABLE_NAME, "InwardsReceiptNumber")
			End Get
			Set(ByVal Value As String)
				' InwardsReceiptNumber is a String filter, so receipt numbers are passed as
				' AnsiString text.
				Me.SetFilter(vw_DalrovelPaymentAdvice.TABLE_NAME, "InwardsReceiptNumber", DbType.AnsiString, Value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' TippedQuantity is Integer and DbType.Int32, unlike the Decimal quantity and weight
		''' filters. A fractional bound cannot be passed for this column.
		''' </summary>
		Property TippedQuantity(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(vw_DalrovelPaymentAdvice.TABLE_NAME, "TippedQuantity")
			End Get
			Set(ByVal Value As Integer)
				' For example, args.TippedQuantity(">=") = 10 records TippedQuantity >= 10 as
				' Int32.
				Me.SetFilter(vw_DalrovelPaymentAdvice.TABLE_NAME, "TippedQuantity", DbType.Int32, Value, arithOperator)
			End Set
		End Property

		Property WasteWeight(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				Return GetFilterValue(Of Decimal)(vw_DalrovelPaymentAdvice.TABLE_NAME, "WasteWeight")
			End Get
			Set(ByVal Value As Decimal)
				' For example, args.WasteWeight("<") = 0.5D records WasteWeight < 0.5 as Decimal.
				Me.SetFilter(vw_DalrovelPaymentAdvice.TABLE_NAME, "WasteWeight", DbType.Decimal, Value, arithOperator)
			End Set
		End Property

		Property ReceiptWeight(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				Return GetFilterValue(Of Decimal)(vw_DalrovelPaymentAdvice.TABLE_NAME, "ReceiptWeight")
			End Get
			Set(ByVal Value As Decimal)
				' Decimal filter on ReceiptWeight, separate from Weight and WasteWeight.
				Me.SetFilter(vw_DalrovelPaymentAdvice.TABLE_NAME, "ReceiptWeight", DbType.Decimal, Value, arithOperator)
			End Set
		End Property

		Property SupplierModuleDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_DalrovelPaymentAdvice.TABLE_NAME, "SupplierModuleDescription")
			End Get
			Set(ByVal Value As String)
				' Text filter on SupplierModuleDescription.
				Me.SetFilter(vw_DalrovelPaymentAdvice.TABLE_NAME, "SupplierModuleDescription", DbType.AnsiString, Value, arithOperator)
			End Set
		End Property

		Property SubVarietyDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_DalrovelPaymentAdvice.TABLE_NAME, "SubVarietyDescription")
			End Get
			Set(ByVal Value As String)
				' Text filter on SubVarietyDescription; SubVarietyCode has no property in this
				' class.
				Me.SetFilter(vw_DalrovelPaymentAdvice.TABLE_NAME, "SubVarietyDescription", DbType.AnsiString, Value, arithOperator)
			End Set
		End Property

		Property Description(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_DalrovelPaymentAdvice.TABLE_NAME, "Description")
			End Get
			Set(ByVal Value As String)
				' Text filter on Description, the last column in FieldNames.
				Me.SetFilter(vw_DalrovelPaymentAdvice.TABLE_NAME, "Description", DbType.AnsiString, Value, arithOperator)
			End Set
		End Property


	End Class
 
	''' <summary>
	''' Exact view column spellings. Use these rather than property names whenever a column string
	''' is needed, because PaymentRunId and PaymentMethodId hold "PaymentRunID" and
	''' "PaymentMethodID".
	''' </summary>
	Public Class FieldNames
		''' <summary>
		''' Const values are compiled into the code that uses them, so code reading
		''' FieldNames.PaymentRunId carries PaymentRunID fixed at its own compile time and must be
		''' rebuilt to see a change.
		''' </summary>
		Public Const PaymentRunId As String = "PaymentRunID"
		Public Const PaymentPoolId As String = "PaymentPoolId"
		Public Const SupplierId As String = "SupplierId"
		Public Const EntityId As String = "EntityId"
		Public Const PaymentInvoiceId As String = "PaymentInvoiceId"
		Public Const VarietyId As String = "VarietyId"
		Public Const GradeId As String = "GradeId"
		Public Const HandlingUnitId As String = "HandlingUnitId"
		Public Const PaymentRunNumber As String = "PaymentRunNumber"
		''' <summary>
		''' StartDate and StartDateTime are distinct constants naming distinct columns.
		''' </summary>
		Public Const StartDate As String = "StartDate"
		Public Const EndDate As String = "EndDate"
		Public Const PaymentPoolCode As String = "PaymentPoolCode"
		Public Const PaymentPoolDescription As String = "PaymentPoolDescription"
		Public Const PoolByVariety As String = "PoolByVariety"
		Public Const PoolByGrade As String = "PoolByGrade"
		Public Const PoolByHandlingUnit As String = "PoolByHandlingUnit"
		Public Const PoolByProductSize As String = "PoolByProductSize"
		Public Const InvoiceNumber As String = "InvoiceNumber"
		''' <summary>
		''' InvoiceDate is one of the four date columns, with StartDate, EndDate and StartDateTime.
		''' </summary>
		Public Const InvoiceDate As String = "InvoiceDate"
		Public Const EntityCode As String = "EntityCode"
		Public Const EntityName As String = "EntityName"
		Public Const SupplierCode As String = "SupplierCode"
		Public Const SupplierDescription As String = "SupplierDescription"
		Public Const VarietyCode As String = "VarietyCode"
		Public Const VarietyDescription As String = "VarietyDescription"
		Public Const GradeCode As String = "GradeCode"
		Public Const GradeDescription As String = "GradeDescription"
		Public Const HandlingUnitCode As String = "HandlingUnitCode"
		Public Const HandlingUnitDescription As String = "HandlingUnitDescription"
		Public Const FruitPerPack As String = "FruitPerPack"
		''' <summary>
		''' Quantity opens the run of Decimal-filtered columns at index 30 of ToArray.
		''' </summary>
		Public Const Quantity As String = "Quantity"
		Public Const Units As String = "Units"
		Public Const Rate As String = "Rate"
		Public Const Total As String = "Total"
		Public Const ProductGroupDescription As String = "ProductGroupDescription"
		Public Const PoolByProductGroup As String = "PoolByProductGroup"
		Public Const InvoiceByProduct As String = "InvoiceByProduct"
		Public Const ProductDescription As String = "ProductDescription"
		Public Const SupplierModuleId As String = "SupplierModuleId"
		Public Const ProductId As String = "ProductId"
		Public Const PaymentMethodDescription As String = "PaymentMethodDescription"
		Public Const ShowCostDetailOnInvoice As String = "ShowCostDetailOnInvoice"
		Public Const ProduceId As String = "ProduceId"
		''' <summary>
		''' Holds PaymentMethodID. ToArray places it at index 43, matching
		''' ListAsDataTableColumnIndex.PaymentMethodId = 43.
		''' </summary>
		Public Const PaymentMethodId As String = "PaymentMethodID"
		Public Const ProduceCode As String = "ProduceCode"
		Public Const SupplierModuleCode As String = "SupplierModuleCode"
		Public Const ExternalSupplier As String = "ExternalSupplier"
		Public Const PackrunId As String = "PackrunId"
		Public Const PackrunCode As String = "PackrunCode"
		Public Const StartDateTime As String = "StartDateTime"
		Public Const GstRegistrationNo As String = "GstRegistrationNo"
		Public Const ProductSizeDescription As String = "ProductSizeDescription"
		Public Const SupplierMarketerCode As String = "SupplierMarketerCode"
		Public Const SupplierMarketerDescription As String = "SupplierMarketerDescription"
		Public Const ProductSizeCode As String = "ProductSizeCode"
		Public Const SortOrder As String = "SortOrder"
		Public Const Weight As String = "Weight"
		Public Const PackrunPaymentTypeId As String = "PackrunPaymentTypeId"
		Public Const InwardsReceiptNumber As String = "InwardsReceiptNumber"
		''' <summary>
		''' TippedQuantity is at ToArray index 59, matching its enum value 59.
		''' </summary>
		Public Const TippedQuantity As String = "TippedQuantity"
		Public Const WasteWeight As String = "WasteWeight"
		Public Const ReceiptWeight As String = "ReceiptWeight"
		''' <summary>
		''' SupplierModuleDescription is at index 62, the last position where ToArray and
		''' ListAsDataTableColumnIndex agree.
		''' </summary>
		Public Const SupplierModuleDescription As String = "SupplierModuleDescription"
		''' <summary>
		''' SubVarietyDescription is index 63 here but 64 in ListAsDataTableColumnIndex, because
		''' SubVarietyCode has no constant in this class.
		''' </summary>
		Public Const SubVarietyDescription As String = "SubVarietyDescription"
		Public Const Description As String = "Description"
		''' <summary>
		''' Holds the same 65 columns as ToArray, in the same order and without the view prefix. It
		''' omits SubVarietyCode, which the ListAsDataTable query selects.
		''' </summary>
		Public Const OpenRecordSelect As String = "SELECT  PaymentRunID, PaymentPoolId, SupplierId, EntityId, PaymentInvoiceId, VarietyId, GradeId, HandlingUnitId, PaymentRunNumber, StartDate, EndDate, PaymentPoolCode, PaymentPoolDescription, PoolByVariety, PoolByGrade, PoolByHandlingUnit, PoolByProductSize, InvoiceNumber, InvoiceDate, EntityCode, EntityName, SupplierCode, SupplierDescription, VarietyCode, VarietyDescription, GradeCode, GradeDescription, HandlingUnitCode, HandlingUnitDescription, FruitPerPack, Quantity, Units, Rate, Total, ProductGroupDescription, PoolByProductGroup, InvoiceByProduct, ProductDescription, SupplierModuleId, ProductId, PaymentMethodDescription, ShowCostDetailOnInvoice, ProduceId, PaymentMethodID, ProduceCode, SupplierModuleCode, ExternalSupplier, PackrunId, PackrunCode, StartDateTime, GstRegistrationNo, ProductSizeDescription, SupplierMarketerCode, SupplierMarketerDescription, ProductSizeCode, SortOrder, Weight, PackrunPaymentTypeId, InwardsReceiptNumber, TippedQuantity, WasteWeight, ReceiptWeight, SupplierModuleDescription, SubVarietyDescription, Description FROM dbo.vw_DalrovelPaymentAdvice"

		''' <summary>
		''' Returns a new array on each call, so a caller may change it without affecting later
		''' calls. PaymentRunId is at index 0 and Description at index 64. ListAsDataTableColumnIndex
		''' matches it up to SupplierModuleDescription at 62.
		''' </summary>
		Public Shared Function ToArray() As String()
			' Each element refers to the constant of the same name, so ToArray()(0) is
			' PaymentRunID and ToArray()(43) is PaymentMethodID. The array has 65 elements.
			Return New String() {PaymentRunId, PaymentPoolId, SupplierId, EntityId, PaymentInvoiceId, VarietyId, GradeId, HandlingUnitId, PaymentRunNumber, StartDate, EndDate, PaymentPoolCode, PaymentPoolDescription, PoolByVariety, PoolByGrade, PoolByHandlingUnit, PoolByProductSize, InvoiceNumber, InvoiceDate, EntityCode, EntityName, SupplierCode, SupplierDescription, VarietyCode, VarietyDescription, GradeCode, GradeDescription, HandlingUnitCode, HandlingUnitDescription, FruitPerPack, Quantity, Units, Rate, Total, ProductGroupDescription, PoolByProductGroup, InvoiceByProduct, ProductDescription, SupplierModuleId, ProductId, PaymentMethodDescription, ShowCostDetailOnInvoice, ProduceId, PaymentMethodId, ProduceCode, SupplierModuleCode, ExternalSupplier, PackrunId, PackrunCode, StartDateTime, GstRegistrationNo, ProductSizeDescription, SupplierMarketerCode, SupplierMarketerDescription, ProductSizeCode, SortOrder, Weight, PackrunPaymentTypeId, InwardsReceiptNumber, TippedQuantity, WasteWeight, ReceiptWeight, SupplierModuleDescription, SubVarietyDescription, Description}

		End Function
	End Class

	''' <summary>
	''' Zero-based positions in the ListAsDataTable result. Up to 62 they follow FieldNames.ToArray
	''' and OpenRecordSelect. For example, Total = 33 is ToArray()(33). The query selects
	''' SubVarietyCode at 63, so the last two come one later. When a column is added or moved, update this enum, FieldNames, both
	''' SELECT lists and GetPropertysFieldName together.
	''' </summary>
	Enum ListAsDataTableColumnIndex
		''' <summary>
		''' For example, row(ListAsDataTableColumnIndex.Rate) reads column 32 of a ListAsDataTable
		''' row, which the query fills with Rate.
		''' </summary>
		PaymentRunId = 0
		PaymentPoolId = 1
		SupplierId = 2
		EntityId = 3
		PaymentInvoiceId = 4
		VarietyId = 5
		GradeId = 6
		HandlingUnitId = 7
		PaymentRunNumber = 8
		StartDate = 9
		EndDate = 10
		PaymentPoolCode = 11
		PaymentPoolDescription = 12
		PoolByVariety = 13
		PoolByGrade = 14
		PoolByHandlingUnit = 15
		PoolByProductSize = 16
		InvoiceNumber = 17
		InvoiceDate = 18
		EntityCode = 19
		EntityName = 20
		SupplierCode = 21
		SupplierDescription = 22
		VarietyCode = 23
		VarietyDescription = 24
		GradeCode = 25
		GradeDescription = 26
		HandlingUnitCode = 27
		HandlingUnitDescription = 28
		FruitPerPack = 29
		Quantity = 30
		Units = 31
		Rate = 32
		Total = 33
		ProductGroupDescription = 34
		PoolByProductGroup = 35
		InvoiceByProduct = 36
		ProductDescription = 37
		SupplierModuleId = 38
		ProductId = 39
		PaymentMethodDescription = 40
		ShowCostDetailOnInvoice = 41
		ProduceId = 42
		PaymentMethodId = 43
		ProduceCode = 44
		SupplierModuleCode = 45
		ExternalSupplier = 46
		PackrunId = 47
		PackrunCode = 48
		''' <summary>
		''' StartDateTime = 49 and StartDate = 9 index different result columns.
		''' </summary>
		StartDateTime = 49
		GstRegistrationNo = 50
		ProductSizeDescription = 51
		SupplierMarketerCode = 52
		SupplierMarketerDescription = 53
		ProductSizeCode = 54
		SortOrder = 55
		Weight = 56
		PackrunPaymentTypeId = 57
		InwardsReceiptNumber = 58
		TippedQuantity = 59
		WasteWeight = 60
		ReceiptWeight = 61
		''' <summary>
		''' 62 is the last value that is also the index of the same column in FieldNames.ToArray.
		''' </summary>
		SupplierModuleDescription = 62
		''' <summary>
		''' Converting 63 to this enum gives a value with no member name, since the SubVarietyCode
		''' position has no entry here.
		''' </summary>
		SubVarietyDescription = 64
        ''' <summary>
        ''' The last index is 65, so a full column list in this order has 66 entries.
        ''' </summary>
        Description = 65
	End Enum

End Class
