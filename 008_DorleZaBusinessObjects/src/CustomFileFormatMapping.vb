' Holds one row of [dbo].[CustomFileFormatMapping], which links a custom file format to a column
' name and to export field, grouping, sort and format type rows, and loads, checks, saves, deletes
' and lists such rows. Field values live in a single DataRow shaped by mDataTableInit; the typed
' properties read and write that row, and the parent objects are loaded lazily and opened again
' whenever their id on the row changes. FilterArguments gathers column conditions that the open,
' exists, list, count and delete methods pass to the base helpers to build SQL. For the WebServer
' and NotSet client types, save, delete, list and generic calls go to DalvaVanProvider; for other
' client types the class validates, checks that the format id and column name pair is unique and
' that the concurrency stamp is current, then runs its own INSERT or UPDATE. The usual order is
' AddNew or OpenRecord, then property sets, then SaveRecord.
Imports Torvovia.Core ' for BaseBusinessClass, BaseFilterArguments, MethodResult, ValidateRecordResult
Imports Torvovia.Core.Data ' for DataRowToRecordData, RecordDataToDataRow, CreateCommand, CreateWhereFromArrayList, ExecuteScalar(Of T), ExecuteNonQuery, ExecuteDataTable
Imports Torvovia.Core.CoreApplication ' for CreateForeignKeyConstraintErrorMessage
Imports Torvovia.Interfaces ' IFilterArguments, IDataObject, IValidateRecordResult, IMethodResult, Constants
Imports Microsoft.Practices.EnterpriseLibrary.Data ' for Database
Imports System.ComponentModel ' DisplayName
Imports System.ComponentModel.DataAnnotations ' for UIHint, Required, StringLength, DisplayFormat
Imports System.Data.Common ' for DbCommand, DbTransaction
Imports System.Data.SqlClient ' for SqlParameter, SqlCommand, SqlException
Imports System.Reflection ' for MemberInfo
Imports System.Runtime.Serialization ' for DataContract
Imports System.Text ' for StringBuilder

'''**************************************************************************************************
''' <summary>
''' A Custom File Format Mapping business class.
''' </summary>
<DataContract>
Public Class [CustomFileFormatMapping]
	Inherits BaseBusinessClass

	''' <summary>
	''' The display column also serves as the literal column name in the DataRow, the filters, the
	''' SQL parameters and the uniqueness checks, so changing this value renames the column in every
	''' one of those places together.
	''' </summary>
	Public Const DISPLAY_FIELDNAME As String = "ColumnName"
	''' <summary>
	''' NewCommon copies this into ClassNameAsWords. The lazy parent loaders and the delete failure
	''' message then quote that text.
	''' </summary>
	Public Const ClassNameToText As String = "Custom File Format Mapping"
	'''*****************************************************************	
	Public Const TABLE_NAME As String = "[dbo].[CustomFileFormatMapping]"

	''' <summary>
	''' These are caches behind the read-only parent properties. Each is created on first read,
	''' opened again when the matching id on this row changes, and reset to Nothing when an open
	''' fails.
	''' </summary>
	Private _customFileFormat As CustomFileFormat
	Private _customFileFormatMappingExportField As CustomFileFormatMappingExportField
	Private _customFileFormatMappingGroupType As CustomFileFormatMappingGroupType
	Private _customFileFormatMappingSortType As CustomFileFormatMappingSortType
	Private _customFileFormatMappingFormatType As CustomFileFormatMappingFormatType

	''' <summary>
	''' This flag skips the duplicate format id and column name count only when the record is also
	''' new; existing records are always counted. The concurrency stamp check in
	''' ValidateRecordUsingDatabase runs whatever this flag holds.
	''' </summary>
	Public SkipDbUniquesness As Boolean

	''' <summary>
	''' ValidateRecordUsingDatabase files this message under the ConcurTimeStamp field when
	''' IsTimeStampCurrent returns False.
	''' </summary>
	Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
	''' <summary>
	''' Only ListAsDataTable uses this SELECT. It returns the key and the column name under a
	''' display alias, and LIST_SQL_ORDER_BY sorts the rows by ColumnName.
	''' </summary>
	Private Const LIST_SQL As String = "SELECT CustomFileFormatMappingId, ColumnName As [Column Name] FROM [dbo].[CustomFileFormatMapping]"
	Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ColumnName"

#Region "FilterArguments"
	'''**************************************************************************************************
	''' <summary>
	''' A class which provides filter arguments for opening and listing records.
	''' </summary>
	Public Class FilterArguments
		Inherits BaseFilterArguments

#Region "Generated Filter Arguments"
#Region "Standard Filter Arguments"

		'*****************************************************************
		Public Property [Id](Optional ByVal arithOperator As String = "=") As Integer
			Get
				' Each getter here reads back the value stored for its column, with Nothing (0 for
				' Integer, "" for the string filters) when none was set. The arithOperator
				' argument matters only to the setter, which records it with the value; for
				' example, filter.Id("<>") = 5 asks for rows whose key is not 5.
				Return GetFilterValue(Of Integer)(TABLE_NAME, "CustomFileFormatMappingId", Nothing)
			End Get
			Set(ByVal value As Integer)
				' The setter stores the column, DbType, value and operator. Setting the same
				' property twice with different operators is how callers such as the uniqueness
				' check ask for a comparison other than equality.
				SetFilter(TABLE_NAME, "CustomFileFormatMappingId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		'*****************************************************************
		Public Property [CustomFileFormatId](Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "CustomFileFormatId", Nothing)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, "CustomFileFormatId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		'*****************************************************************
		Public Property [CustomFileFormatMappingExportFieldId](Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "CustomFileFormatMappingExportFieldId", Nothing)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, "CustomFileFormatMappingExportFieldId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		'*****************************************************************
		Public Property [ColumnPosition](Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "ColumnPosition", Nothing)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, "ColumnPosition", DbType.Int32, value, arithOperator)
			End Set
		End Property

		'*****************************************************************
		Public Property [DeletedDate](Optional ByVal arithOperator As String = "=") As DateTime
			Get
				Return GetFilterValue(Of DateTime)(TABLE_NAME, "DeletedDate", Nothing)
			End Get
			Set(ByVal value As DateTime)
				SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' This sets a from-and-to range on DeletedDate through the base SetDateRange helper
		''' instead of a single comparison with an operator.
		''' </summary>
		Public Sub DeletedDateRangeSet(fromDate As DateTime, toDate As DateTime)
			SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
		End Sub

		'*****************************************************************
		Public Property [CreatedDateTime](Optional ByVal arithOperator As String = "=") As DateTime
			Get
				Return GetFilterValue(Of DateTime)(TABLE_NAME, "CreatedDateTime", Nothing)
			End Get
			Set(ByVal value As DateTime)
				SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
			End Set
		End Property

		Public Sub CreatedDateTimeRangeSet(fromDate As DateTime, toDate As DateTime)
			SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
		End Sub

		'*****************************************************************
		Public Property [ConcurTimeStamp](Optional ByVal arithOperator As String = "=") As Byte()
			Get
				' IsTimeStampCurrent pairs this binary filter with Id. The resulting lookup
				' matches only when the stored stamp still equals the one this object holds.
				Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
			End Get
			Set(ByVal value As Byte())
				SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
			End Set
		End Property

		'*****************************************************************
		Public Property [ColumnName](Optional ByVal arithOperator As String = "=") As String
			Get
				' The display column is filtered as AnsiString through DISPLAY_FIELDNAME. It is
				' combined with CustomFileFormatId for the natural key lookups and for the
				' duplicate count.
				Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		'*****************************************************************
		Public Property [ImportFieldName](Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "ImportFieldName", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "ImportFieldName", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		'*****************************************************************
		Public Property [CustomFileFormatMappingGroupTypeId](Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "CustomFileFormatMappingGroupTypeId", Nothing)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, "CustomFileFormatMappingGroupTypeId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		'*****************************************************************
		Public Property [CustomFileFormatMappingSortTypeId](Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "CustomFileFormatMappingSortTypeId", Nothing)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, "CustomFileFormatMappingSortTypeId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		'*****************************************************************
		Public Property [SortIndex](Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "SortIndex", Nothing)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, "SortIndex", DbType.Int32, value, arithOperator)
			End Set
		End Property

		'*****************************************************************
		Public Property [FormatString](Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "FormatString", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "FormatString", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		'*****************************************************************
		Public Property [CustomFileFormatMappingFormatTypeId](Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "CustomFileFormatMappingFormatTypeId", Nothing)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, "CustomFileFormatMappingFormatTypeId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		'*****************************************************************
		Public Property [FreeTextValue](Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "FreeTextValue", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "FreeTextValue", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

#End Region
#End Region

		''' <summary>
		''' Every new FilterArguments starts with the base default DeletedDate parameter.
		''' OpenRecord, RecordExists and the delete-by-id path call ClearFilterParameters before
		''' adding their own conditions; ListAsDataTable, the ByX helpers, DeleteAllRecords and the
		''' duplicate count keep it.
		''' </summary>
		Public Sub New()
			Me.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
		End Sub
	End Class
#End Region

	''' <summary>
	''' The base class calls this to create filters of this table's own type, so base-built queries
	''' can use the properties above.
	''' </summary>
	Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
		Return New FilterArguments()
	End Function

	'*****************************************************************
	Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
		' This maps a property name to its column for filter expressions. Every name maps to the
		' identical column except ID, which maps to CustomFileFormatMappingId. Any other member,
		' such as CustomFileFormat or UniqueDescription, raises NotSupportedException with the
		' member's name.
		Select Case m.Name
			Case "ID"
				Return "CustomFileFormatMappingId"
			Case "CustomFileFormatId"
				Return "CustomFileFormatId"
			Case "CustomFileFormatMappingExportFieldId"
				Return "CustomFileFormatMappingExportFieldId"
			Case "ColumnPosition"
				Return "ColumnPosition"
			Case "DeletedDate"
				Return "DeletedDate"
			Case "CreatedDateTime"
				Return "CreatedDateTime"
			Case "ConcurTimeStamp"
				Return "ConcurTimeStamp"
			Case DISPLAY_FIELDNAME
				Return DISPLAY_FIELDNAME
			Case "ImportFieldName"
				Return "ImportFieldName"
			Case "CustomFileFormatMappingGroupTypeId"
				Return "CustomFileFormatMappingGroupTypeId"
			Case "CustomFileFormatMappingSortTypeId"
				Return "CustomFileFormatMappingSortTypeId"
			Case "SortIndex"
				Return "SortIndex"
			Case "FormatString"
				Return "FormatString"
			Case "CustomFileFormatMappingFormatTypeId"
				Return "CustomFileFormatMappingFormatTypeId"
			Case "FreeTextValue"
				Return "FreeTextValue"
			Case Else
				Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
		End Select
	End Function

#Region "Constants"
	'***************************************************************** 
	Public Class FieldNames

		''' <summary>
		''' Id and CustomFileFormatMappingId hold the same column name, so callers can use either
		''' one. ToArray lists the key only once, as Id.
		''' </summary>
		Public Const Id As String = "CustomFileFormatMappingId"
		Public Const CustomFileFormatMappingId As String = "CustomFileFormatMappingId"
		Public Const CustomFileFormatId As String = "CustomFileFormatId"
		Public Const CustomFileFormatMappingExportFieldId As String = "CustomFileFormatMappingExportFieldId"
		Public Const ColumnPosition As String = "ColumnPosition"
		Public Const DeletedDate As String = "DeletedDate"
		Public Const CreatedDateTime As String = "CreatedDateTime"
		Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
		Public Const ColumnName As String = "ColumnName"
		Public Const ImportFieldName As String = "ImportFieldName"
		Public Const CustomFileFormatMappingGroupTypeId As String = "CustomFileFormatMappingGroupTypeId"
		Public Const CustomFileFormatMappingSortTypeId As String = "CustomFileFormatMappingSortTypeId"
		Public Const SortIndex As String = "SortIndex"
		Public Const FormatString As String = "FormatString"
		Public Const CustomFileFormatMappingFormatTypeId As String = "CustomFileFormatMappingFormatTypeId"
		Public Const FreeTextValue As String = "FreeTextValue"

		''' <summary>
		''' This matches GetOpenRecordSelect and the SELECT text in both list builders, with columns
		''' in the same order as ToArray and mDataTableInit. A column change has to be made in all
		''' of these together.
		''' </summary>
		Public Const OpenRecordSelect As String = "SELECT  CustomFileFormatMappingId, CustomFileFormatId, CustomFileFormatMappingExportFieldId, ColumnPosition, DeletedDate, CreatedDateTime, ConcurTimeStamp, ColumnName, ImportFieldName, CustomFileFormatMappingGroupTypeId, CustomFileFormatMappingSortTypeId, SortIndex, FormatString, CustomFileFormatMappingFormatTypeId, FreeTextValue FROM [dbo].[CustomFileFormatMapping]"

		''' <summary>
		''' The array holds the fifteen table columns in table order. GetFieldNames and InitDataRow
		''' use it to decide which columns to handle.
		''' </summary>
		Public Shared Function ToArray() As String()
			Return New String() {
						FieldNames.Id,
						FieldNames.CustomFileFormatId,
						FieldNames.CustomFileFormatMappingExportFieldId,
						FieldNames.ColumnPosition,
						FieldNames.DeletedDate,
						FieldNames.CreatedDateTime,
						FieldNames.ConcurTimeStamp,
						FieldNames.ColumnName,
						FieldNames.ImportFieldName,
						FieldNames.CustomFileFormatMappingGroupTypeId,
						FieldNames.CustomFileFormatMappingSortTypeId,
						FieldNames.SortIndex,
						FieldNames.FormatString,
						FieldNames.CustomFileFormatMappingFormatTypeId,
						FieldNames.FreeTextValue}
		End Function

	End Class
#End Region

#Region "Constructors"

	''' <summary>
	''' Each constructor only passes its system arguments and optional transaction to the base. That
	''' transaction is later handed to every parent object, list item and helper instance this
	''' object creates.
	''' </summary>
	Public Sub New()
		MyBase.New()
	End Sub

	'*****************************************************************
	Public Sub New(ByVal sysArgs As ISystemArguments)
		MyBase.New(sysArgs)
	End Sub

	'*****************************************************************
	Public Sub New(ByVal transaction As DbTransaction)
		MyBase.New(transaction)
	End Sub

	'*****************************************************************
	Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
		MyBase.New(sysArgs, transaction)
	End Sub

	'*****************************************************************
	Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
		' Base setup runs first. Then the readable class name is set for messages, and
		' UsesDeletedDate marks that this table records deletion through the DeletedDate column.
		MyBase.NewCommon(sysArgs, transaction)
		ClassNameAsWords = ClassNameToText
		UsesDeletedDate = True
	End Sub
#End Region

	'*****************************************************************
	Public Overrides Function GetOpenRecordSelect() As String
		' This returns the same text as FieldNames.OpenRecordSelect, so the base open path reads
		' all fifteen columns in the order mDataTableInit defines.
		Return "SELECT  CustomFileFormatMappingId, CustomFileFormatId, CustomFileFormatMappingExportFieldId, ColumnPosition, DeletedDate, CreatedDateTime, ConcurTimeStamp, ColumnName, ImportFieldName, CustomFileFormatMappingGroupTypeId, CustomFileFormatMappingSortTypeId, SortIndex, FormatString, CustomFileFormatMappingFormatTypeId, FreeTextValue FROM [dbo].[CustomFileFormatMapping]"
	End Function

#Region "Properties"

	'*****************************************************************
	Public Overrides ReadOnly Property GenericUIEnabled As Boolean
		Get
			' Returning False turns off the base class's generic UI for this business object.
			Return False
		End Get
	End Property

	'*****************************************************************
	Public Overrides Function ToString() As String
		' This goes through UniqueDescription, so turning the object into text can read the parent
		' format from the database and can throw ApplicationException if that parent cannot be
		' opened.
		Return UniqueDescription
	End Function

	'*****************************************************************
	Public Overrides ReadOnly Property UniqueDescription As String
		Get
			' The builder is still empty at the first check, so no comma goes before the parent's
			' description. The second check adds ", " only when that description is non-empty. For
			' example, parent "Payroll CSV" and ColumnName "Amount" give "Payroll CSV, Amount"; an
			' empty parent description gives just "Amount".
			Dim description As New StringBuilder
			If description.Length > 0 Then
				description.Append(", ")
			End If
			' Reading CustomFileFormat can open the parent record. If the parent's id is -1, the
			' parent is a blank new record, so its description is whatever a new CustomFileFormat
			' holds.
			description.Append(Me.CustomFileFormat.UniqueDescription)
			If description.Length > 0 Then
				description.Append(", ")
			End If
			description.Append(ColumnName)
			Return description.ToString()
		End Get
	End Property

	'*****************************************************************
	Public Overrides ReadOnly Property FindMember As String
		Get
			Return DISPLAY_FIELDNAME
		End Get
	End Property

	'*****************************************************************
	Public Overrides ReadOnly Property PrimaryKeyFieldName As String
		Get
			Return "CustomFileFormatMappingId"
		End Get
	End Property

	'*****************************************************************
	Public Overrides ReadOnly Property ValueMember As String
		Get
			Return "CustomFileFormatMappingId"
		End Get
	End Property

	'*****************************************************************
	Public Overrides ReadOnly Property DisplayMember As String
		Get
			Return DISPLAY_FIELDNAME
		End Get
	End Property

	'*****************************************************************
	Public Overrides ReadOnly Property TableName As String
		Get
			Return TABLE_NAME
		End Get
	End Property

	'*****************************************************************
	Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
		Get
			Return MyBase.ObjectHasBeenUpdated
		End Get
	End Property

	'*****************************************************************
	Public Overrides Property ID As Object
		Get
			' A DBNull key reads as 0. A new row also carries 0 from the column default, and
			' RecordData uses 0 to decide that the object is unsaved.
			If IsDBNull(mDataRow("CustomFileFormatMappingId")) Then
				Return 0
			Else
				Return mDataRow("CustomFileFormatMappingId")
			End If
		End Get
		Set(ByVal value As Object)
			' Nothing and DBNull are both stored as DBNull, which the getter then reports as 0.
			' Any other value is stored as given, unconverted.
			If value Is Nothing OrElse IsDBNull(value) Then
				mDataRow("CustomFileFormatMappingId") = DBNull.Value
				Return
			End If
			mDataRow("CustomFileFormatMappingId") = value
		End Set
	End Property

	'*****************************************************************
	<DisplayName("Custom File Format")>
	<RadPropertyKey("[dbo].[CustomFileFormatMapping]", "CustomFileFormatId")>
	<Required(ErrorMessage:="Custom File Format is required")>
	<UIHint("DDLCustomFileFormats")>
	<RadListFilter(True, 0)>
	Public Property CustomFileFormatId As Integer
		Get
			' CInt converts the row value. The column default is -1, which the CustomFileFormat
			' property reads as having no parent and answers with a blank new parent.
			Return CInt(mDataRow("CustomFileFormatId"))
		End Get
		Set(ByVal value As Integer)
			mDataRow("CustomFileFormatId") = value
		End Set
	End Property

	'*****************************************************************
	Public ReadOnly Property CustomFileFormat As CustomFileFormat
		Get
			' The parent is loaded lazily. The first read creates it with this object's system
			' arguments and transaction and calls AddNew. Every later read compares the parent's
			' ID with CustomFileFormatId: if they are equal, the cached object is returned; -1
			' resets it with AddNew; any other id opens it again. For example, if the cached
			' parent is 5 and the id is now 7, the property calls OpenRecord(7).
			If _customFileFormat Is Nothing Then
				_customFileFormat = New CustomFileFormat(mSysArgs, mDbTransaction)
				_customFileFormat.AddNew()
			End If
			With _customFileFormat
				If CInt(.ID) <> CustomFileFormatId Then
					If CustomFileFormatId = -1 Then
						.AddNew()
					Else
						' On a failed open the cache is cleared before ApplicationException is
						' thrown. The next read then builds a fresh parent object and tries again
						' instead of reusing the failed one.
						Dim result As IMethodResult = .OpenRecord(CustomFileFormatId)
						If result.Result <> IMethodResult.MethodResultStatus.Success Then
							_customFileFormat = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
						End If
					End If
				End If
			End With
			Return _customFileFormat
		End Get
	End Property

	'*****************************************************************
	<DisplayName("Export Field")>
	<RadPropertyKey("[dbo].[CustomFileFormatMapping]", "CustomFileFormatMappingExportFieldId")>
	<Required(ErrorMessage:="Export Field is required")>
	<UIHint("DDLCustomFileFormatMappingExportFields")>
	<RadListFilter(True, 0)>
	Public Property CustomFileFormatMappingExportFieldId As Integer
		Get
			Return CInt(mDataRow("CustomFileFormatMappingExportFieldId"))
		End Get
		Set(ByVal value As Integer)
			mDataRow("CustomFileFormatMappingExportFieldId") = value
		End Set
	End Property

	'*****************************************************************
	Public ReadOnly Property CustomFileFormatMappingExportField As CustomFileFormatMappingExportField
		Get
			' This follows the same lazy pattern as CustomFileFormat, keyed on
			' CustomFileFormatMappingExportFieldId. It answers a blank new export field for -1,
			' the column default, and throws ApplicationException with the export field's result
			' message when an open fails.
			If _customFileFormatMappingExportField Is Nothing Then
				_customFileFormatMappingExportField = New CustomFileFormatMappingExportField(mSysArgs, mDbTransaction)
				_customFileFormatMappingExportField.AddNew()
			End If
			With _customFileFormatMappingExportField
				If CInt(.ID) <> CustomFileFormatMappingExportFieldId Then
					If CustomFileFormatMappingExportFieldId = -1 Then
						.AddNew()
					Else
						' Negative ids other than -1 also reach OpenRecord here. ValidateRecord
						' accepts any negative export field id when the format type is FreeText.
						Dim result As IMethodResult = .OpenRecord(CustomFileFormatMappingExportFieldId)
						If result.Result <> IMethodResult.MethodResultStatus.Success Then
							_customFileFormatMappingExportField = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
						End If
					End If
				End If
			End With
			Return _customFileFormatMappingExportField
		End Get
	End Property

	'*****************************************************************
	<DisplayName("Column Position")>
	<RadPropertyKey("[dbo].[CustomFileFormatMapping]", "ColumnPosition")>
	<Required(ErrorMessage:="Column Position is required")>
	Public Property ColumnPosition As Integer
		Get
			' ColumnPosition defaults to 0. ValidateRecord rejects 0 only when the parent format
			' is an export format.
			Return CInt(mDataRow("ColumnPosition"))
		End Get
		Set(ByVal value As Integer)
			mDataRow("ColumnPosition") = value
		End Set
	End Property

	'*****************************************************************
	<DisplayName("Deleted Date")>
	<RadPropertyKey("[dbo].[CustomFileFormatMapping]", "DeletedDate")>
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	Public Property DeletedDate As DateTime
		Get
			Return CDate(mDataRow("DeletedDate"))
		End Get
		Set(ByVal value As DateTime)
			' DateTime.MinValue is stored as Constants.EmptyDateValue, so an unset date and the
			' not-deleted marker become one value. RecordIsDeleted is then set from whether the
			' final value differs from that marker.
			If value = DateTime.MinValue Then
				value = Constants.EmptyDateValue
			End If
			RecordIsDeleted = value <> Constants.EmptyDateValue
			mDataRow("DeletedDate") = value
		End Set
	End Property

	'*****************************************************************
	<DisplayName("Created Date Time")>
	<RadPropertyKey("[dbo].[CustomFileFormatMapping]", "CreatedDateTime")>
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	Public ReadOnly Property CreatedDateTime As DateTime
		Get
			' AddNew fills this with DateTime.Now for new rows, and a DBNull reads as
			' DateTime.MinValue instead of throwing. Nothing in this class writes the column after
			' AddNew, and the INSERT does not send it.
			If IsDBNull(mDataRow("CreatedDateTime")) Then
				Return DateTime.MinValue
			Else
				Return CDate(mDataRow("CreatedDateTime"))
			End If
		End Get
	End Property

	'*****************************************************************
	<DisplayName("Concur Time Stamp")>
	<RadPropertyKey("[dbo].[CustomFileFormatMapping]", "ConcurTimeStamp")>
	<UIHint("HiddenInput")>
	Public Overrides Property ConcurTimeStamp As Byte()
		Get
			' A DBNull stamp reads as Nothing. The stamp is refreshed from the database after each
			' save and sent back with the next update for the optimistic concurrency match.
			If IsDBNull(mDataRow("ConcurTimeStamp")) Then
				Return Nothing
			Else
				Return CType(mDataRow("ConcurTimeStamp"), Byte())
			End If
		End Get
		Set(ByVal value As Byte())
			' The value is stored as given. SaveRecord also overwrites it with the value the
			' database returns after each successful write.
			mDataRow("ConcurTimeStamp") = value
		End Set
	End Property

	'*****************************************************************
	<DisplayName("Column Name")>
	<RadPropertyKey("[dbo].[CustomFileFormatMapping]", "ColumnName")>
	<StringLength(50)>
	Public Property ColumnName As String
		Get
			' CStr converts the row value. The column default is "", so a new row reads as an
			' empty string.
			Return CStr(mDataRow(DISPLAY_FIELDNAME))
		End Get
		Set(ByVal value As String)
			' Trim removes surrounding spaces before storage, so " Amount " and "Amount" count as
			' the same name in the duplicate check. The VB Trim function returns "" for Nothing.
			mDataRow(DISPLAY_FIELDNAME) = Trim(value)
		End Set
	End Property

	'*****************************************************************
	<DisplayName("Import Field Name")>
	<RadPropertyKey("[dbo].[CustomFileFormatMapping]", "ImportFieldName")>
	<StringLength(50)>
	Public Property ImportFieldName As String
		Get
			' ValidateRecord checks this field only when the parent format is an import format.
			' Export formats may leave it empty.
			Return CStr(mDataRow("ImportFieldName"))
		End Get
		Set(ByVal value As String)
			mDataRow("ImportFieldName") = Trim(value)
		End Set
	End Property

	'*****************************************************************
	<DisplayName("Grouping")>
	<RadPropertyKey("[dbo].[CustomFileFormatMapping]", "CustomFileFormatMappingGroupTypeId")>
	<Required(ErrorMessage:="Grouping is required")>
	<UIHint("DDLCustomFileFormatMappingGroupTypes")>
	<RadListFilter(True, 0)>
	Public Property CustomFileFormatMappingGroupTypeId As Integer
		Get
			' The group type id defaults to -1 in a new row. The CustomFileFormatMappingGroupType
			' property reads -1 as having no group type.
			Return CInt(mDataRow("CustomFileFormatMappingGroupTypeId"))
		End Get
		Set(ByVal value As Integer)
			mDataRow("CustomFileFormatMappingGroupTypeId") = value
		End Set
	End Property

	'*****************************************************************
	Public ReadOnly Property CustomFileFormatMappingGroupType As CustomFileFormatMappingGroupType
		Get
			' This uses the same lazy load and reopen pattern as CustomFileFormat, keyed on
			' CustomFileFormatMappingGroupTypeId, with -1 giving a blank new group type.
			If _customFileFormatMappingGroupType Is Nothing Then
				_customFileFormatMappingGroupType = New CustomFileFormatMappingGroupType(mSysArgs, mDbTransaction)
				_customFileFormatMappingGroupType.AddNew()
			End If
			With _customFileFormatMappingGroupType
				If CInt(.ID) <> CustomFileFormatMappingGroupTypeId Then
					If CustomFileFormatMappingGroupTypeId = -1 Then
						.AddNew()
					Else
						Dim result As IMethodResult = .OpenRecord(CustomFileFormatMappingGroupTypeId)
						If result.Result <> IMethodResult.MethodResultStatus.Success Then
							_customFileFormatMappingGroupType = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
						End If
					End If
				End If
			End With
			Return _customFileFormatMappingGroupType
		End Get
	End Property

	'*****************************************************************
	<DisplayName("Sort Type")>
	<RadPropertyKey("[dbo].[CustomFileFormatMapping]", "CustomFileFormatMappingSortTypeId")>
	<Required(ErrorMessage:="Sort Type is required")>
	<UIHint("DDLCustomFileFormatMappingSortTypes")>
	<RadListFilter(True, 0)>
	Public Property CustomFileFormatMappingSortTypeId As Integer
		Get
			' The sort type id defaults to -1 in a new row. The CustomFileFormatMappingSortType
			' property reads -1 as having no sort type.
			Return CInt(mDataRow("CustomFileFormatMappingSortTypeId"))
		End Get
		Set(ByVal value As Integer)
			mDataRow("CustomFileFormatMappingSortTypeId") = value
		End Set
	End Property

	'*****************************************************************
	Public ReadOnly Property CustomFileFormatMappingSortType As CustomFileFormatMappingSortType
		Get
			' This uses the same lazy load and reopen pattern as CustomFileFormat, keyed on
			' CustomFileFormatMappingSortTypeId. A failed open clears the cache and throws.
			If _customFileFormatMappingSortType Is Nothing Then
				_customFileFormatMappingSortType = New CustomFileFormatMappingSortType(mSysArgs, mDbTransaction)
				_customFileFormatMappingSortType.AddNew()
			End If
			With _customFileFormatMappingSortType
				If CInt(.ID) <> CustomFileFormatMappingSortTypeId Then
					If CustomFileFormatMappingSortTypeId = -1 Then
						.AddNew()
					Else
						Dim result As IMethodResult = .OpenRecord(CustomFileFormatMappingSortTypeId)
						If result.Result <> IMethodResult.MethodResultStatus.Success Then
							_customFileFormatMappingSortType = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
						End If
					End If
				End If
			End With
			Return _customFileFormatMappingSortType
		End Get
	End Property

	'*****************************************************************
	<DisplayName("Sort Index")>
	<RadPropertyKey("[dbo].[CustomFileFormatMapping]", "SortIndex")>
	Public Property SortIndex As Integer
		Get
			' SortIndex defaults to 0. ValidateRecord requires zero or more only for export
			' formats.
			Return CInt(mDataRow("SortIndex"))
		End Get
		Set(ByVal value As Integer)
			mDataRow("SortIndex") = value
		End Set
	End Property

	'*****************************************************************
	<DisplayName("Format String")>
	<RadPropertyKey("[dbo].[CustomFileFormatMapping]", "FormatString")>
	<StringLength(50)>
	<Required(ErrorMessage:="Format String is required")>
	Public Property FormatString As String
		Get
			' The string is trimmed on set like the other text columns, and ValidateRecord does
			' not check it.
			Return CStr(mDataRow("FormatString"))
		End Get
		Set(ByVal value As String)
			mDataRow("FormatString") = Trim(value)
		End Set
	End Property

	'*****************************************************************
	<DisplayName("Format Type")>
	<RadPropertyKey("[dbo].[CustomFileFormatMapping]", "CustomFileFormatMappingFormatTypeId")>
	<Required(ErrorMessage:="Format Type is required")>
	<UIHint("DDLCustomFileFormatMappingFormatTypes")>
	<RadListFilter(True, 0)>
	Public Property CustomFileFormatMappingFormatTypeId As Integer
		Get
			' The format type id defaults to -1. ValidateRecord compares it with FreeText when the
			' export field id is negative.
			Return CInt(mDataRow("CustomFileFormatMappingFormatTypeId"))
		End Get
		Set(ByVal value As Integer)
			mDataRow("CustomFileFormatMappingFormatTypeId") = value
		End Set
	End Property

	'*****************************************************************
	Public ReadOnly Property CustomFileFormatMappingFormatType As CustomFileFormatMappingFormatType
		Get
			' This uses the same lazy load and reopen pattern as CustomFileFormat, keyed on
			' CustomFileFormatMappingFormatTypeId.
			If _customFileFormatMappingFormatType Is Nothing Then
				_customFileFormatMappingFormatType = New CustomFileFormatMappingFormatType(mSysArgs, mDbTransaction)
				_customFileFormatMappingFormatType.AddNew()
			End If
			With _customFileFormatMappingFormatType
				If CInt(.ID) <> CustomFileFormatMappingFormatTypeId Then
					If CustomFileFormatMappingFormatTypeId = -1 Then
						.AddNew()
					Else
						Dim result As IMethodResult = .OpenRecord(CustomFileFormatMappingFormatTypeId)
						If result.Result <> IMethodResult.MethodResultStatus.Success Then
							_customFileFormatMappingFormatType = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
						End If
					End If
				End If
			End With
			Return _customFileFormatMappingFormatType
		End Get
	End Property

	'*****************************************************************
	<DisplayName("Free Text Value")>
	<RadPropertyKey("[dbo].[CustomFileFormatMapping]", "FreeTextValue")>
	<StringLength(50)>
	<Required(ErrorMessage:="Free Text Value is required")>
	Public Property FreeTextValue As String
		Get
			' FreeTextValue is trimmed on set, and ValidateRecord does not check it. The FreeText
			' format type is what allows a negative export field id.
			Return CStr(mDataRow("FreeTextValue"))
		End Get
		Set(ByVal value As String)
			mDataRow("FreeTextValue") = Trim(value)
		End Set
	End Property

	'*****************************************************************
	Public Overrides Property RecordData As Dictionary(Of Object, Object)
		Get
			' The base helper exposes the whole row as a dictionary keyed by column.
			Return DataRowToRecordData(mDataRow)
		End Get
		Set(values As Dictionary(Of Object, Object))
			' A row is created if none exists, and the values are copied in. Then the state a
			' normal open would set is rebuilt: OldId takes the incoming key, a key of 0 marks the
			' object as new so the next save inserts, and RecordIsDeleted follows DeletedDate.
			If mDataRow Is Nothing Then
				NewData()
			End If
			RecordDataToDataRow(values, mDataRow)
			OldId = Me.ID
			mbIsNew = CInt(mDataRow("CustomFileFormatMappingId")) = 0
			RecordIsDeleted = Me.DeletedDate <> Constants.EmptyDateValue
		End Set
	End Property

	'*****************************************************************
	Protected Overrides Sub mDataTableInit()
		' This defines the in-memory row shape, and the defaults carry meaning. Key 0 means
		' unsaved; the five foreign keys default to -1, which the parent properties read as having
		' no parent; DeletedDate defaults to the not-deleted marker; strings default to "".
		mDataTable = New DataTable
		With mDataTable
			Dim col As DataColumn

			col = New DataColumn("CustomFileFormatMappingId", GetType(Integer))
			' Because the key defaults to 0, OpenRecord refuses it, RecordData treats it as new,
			' and the update's @WhereId would not match a saved row.
			col.DefaultValue = 0
			.Columns.Add(col)

			col = New DataColumn("CustomFileFormatId", GetType(Integer))
			' The -1 default passes the zero-only required check in ValidateRecord. The parent
			' properties then answer a blank new object for it, not a database lookup.
			col.DefaultValue = -1
			.Columns.Add(col)

			col = New DataColumn("CustomFileFormatMappingExportFieldId", GetType(Integer))
			col.DefaultValue = -1
			.Columns.Add(col)

			col = New DataColumn("ColumnPosition", GetType(Integer))
			col.DefaultValue = 0
			.Columns.Add(col)

			col = New DataColumn("DeletedDate", GetType(DateTime))
			' The not-deleted marker here agrees with the DeletedDate setter and with the
			' RecordIsDeleted test in RecordData.
			col.DefaultValue = Constants.EmptyDateValue
			.Columns.Add(col)

			' CreatedDateTime has no default, so it stays DBNull until AddNew sets it. The
			' CreatedDateTime property covers that case by returning DateTime.MinValue.
			col = New DataColumn("CreatedDateTime", GetType(DateTime))
			.Columns.Add(col)

			col = New DataColumn("ConcurTimeStamp", GetType(Byte()))
			col.DefaultValue = Nothing
			.Columns.Add(col)

			col = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
			col.DefaultValue = ""
			.Columns.Add(col)

			col = New DataColumn("ImportFieldName", GetType(String))
			col.DefaultValue = ""
			.Columns.Add(col)

			col = New DataColumn("CustomFileFormatMappingGroupTypeId", GetType(Integer))
			col.DefaultValue = -1
			.Columns.Add(col)

			col = New DataColumn("CustomFileFormatMappingSortTypeId", GetType(Integer))
			col.DefaultValue = -1
			.Columns.Add(col)

			col = New DataColumn("SortIndex", GetType(Integer))
			col.DefaultValue = 0
			.Columns.Add(col)

			col = New DataColumn("FormatString", GetType(String))
			col.DefaultValue = ""
			.Columns.Add(col)

			col = New DataColumn("CustomFileFormatMappingFormatTypeId", GetType(Integer))
			col.DefaultValue = -1
			.Columns.Add(col)

			col = New DataColumn("FreeTextValue", GetType(String))
			col.DefaultValue = ""
			.Columns.Add(col)

		End With
	End Sub
#End Region

#Region "Record Management"

	'*****************************************************************
	Public Overrides Sub AddNew()
		' AddNew resets the object to an unsaved record. OldId becomes 0, the record is not
		' deleted, and a fresh row is created from the column defaults.
		mbIsNew = True
		OldId = 0
		RecordIsDeleted = False
		' Replacing mDataRow drops the previous values, but the cached parent objects stay. The
		' parent properties compare ids on their next read and reload when needed.
		mDataRow = CreateDataRow()
		' New rows are stamped with the local clock, not the server date that DeleteRecord uses.
		mDataRow("CreatedDateTime") = DateTime.Now
		mDataRow("DeletedDate") = Constants.EmptyDateValue
	End Sub

	'*****************************************************************
	Public Overrides Sub Clone()
		' Clone keeps every field but drops the key and marks the object new, so the next
		' SaveRecord inserts a copy. While the source row is still counted by the duplicate check,
		' that save fails unless CustomFileFormatId or ColumnName is changed first or
		' SkipDbUniquesness is set.
		mbIsNew = True
		OldId = 0
		mDataRow("CustomFileFormatMappingId") = 0
	End Sub

	'*****************************************************************
	Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
		Return MyBase.RecordExists(filterArgs)
	End Function

	'*****************************************************************
	Public Overrides Function RecordExists(ByVal value As Object) As Boolean
		' DBNull returns False at once. Any other value becomes a single Id filter after the
		' default parameters are cleared, and CInt throws for values that are not numeric.
		If IsDBNull(value) Then
			Return False
		End If
		Dim filterArguments As New FilterArguments
		With filterArguments
			.ClearFilterParameters()
			.Id = CInt(value)
		End With
		Return RecordExists(filterArguments)
	End Function

	'*****************************************************************
	Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
		' A throwaway instance on the same arguments and transaction supplies a new row with this
		' table's column defaults. That row and the field list then go to the base InitDataRow
		' overload.
		Dim defaultRow As DataRow = New CustomFileFormatMapping(mSysArgs, mDbTransaction).mDataTable.NewRow()
		InitDataRow(dataRow, defaultRow, FieldNames.ToArray())
	End Sub

	'*****************************************************************
	Public Function GetIdByCode(ByVal value As String) As Integer
		' This is a typed wrapper over the base code lookup and returns the key as Integer.
		Return MyBase.GetIdByCode(Of Integer)(value)
	End Function

	'*****************************************************************
	Public Overrides Function GetFieldNames() As String()
		Return FieldNames.ToArray()
	End Function

	'*****************************************************************
	Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
		' A zero key fails without touching the database. Any other key becomes a single Id filter
		' with the defaults cleared, so a soft-deleted row can still be opened this way.
		If CInt(value) = 0 Then
			Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
		End If
		Dim filterArguments As New FilterArguments
		With filterArguments
			.ClearFilterParameters()
			.Id = CInt(value)
		End With
		Return OpenRecordByFilterArguments(filterArguments)
	End Function

	'*****************************************************************
	Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
		Return MyBase.OpenRecordByFilterArguments(filterArgs)
	End Function

	'*****************************************************************
	Public Function OpenRecordByCustomFileFormatIdColumnName(ByVal customFileFormatId As Integer, ByVal columnName As String) As IMethodResult
		' This looks a mapping up by format id and column name. The same pair is checked for
		' duplicates by ValidateRecordUsingDatabase and FetchListTestUnique.
		Dim filterArguments As New FilterArguments
		With filterArguments
			.ClearFilterParameters()
			.CustomFileFormatId = customFileFormatId
			.ColumnName = columnName
		End With
		Return OpenRecordByFilterArguments(filterArguments)
	End Function

	'*****************************************************************
	Public Function RecordExistsForCustomFileFormatIdColumnName(ByVal customFileFormatId As Integer, ByVal columnName As String) As Boolean
		' This is the existence test on the same format and column name pair, cleared of default
		' parameters first.
		Dim filterArguments As New FilterArguments
		With filterArguments
			.ClearFilterParameters()
			.CustomFileFormatId = customFileFormatId
			.ColumnName = columnName
		End With
		Return RecordExists(filterArguments)
	End Function

#End Region

#Region "Right Click Tools Implementations"

#Region "GetErrorsInRecord"

	'*****************************************************************
	Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
		' ValidateRecord collects every error instead of stopping at the first one, so SaveRecord
		' can return all problems at once.
		Dim errors As New List(Of IValidateRecordResult)

		' In VB an Integer compared with Nothing is compared with 0, so this fires only for 0. The
		' -1 default of a new row passes this check.
		If CustomFileFormatId = Nothing Then
			errors.Add(New ValidateRecordResult(FieldNames.CustomFileFormatId, String.Format("Custom File Format must be specified.")))
		End If
		' Length = Nothing likewise means Length = 0. A name that was empty or all spaces when set
		' fails, because the setter trims it.
		If Me.ColumnName.Length = Nothing Then
			errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, String.Format("Column Name must be specified.")))
		End If
		' Reading CustomFileFormat can hit the database and can throw ApplicationException if the
		' parent cannot be opened. Export formats check position, export field, format type
		' and sort index. Import formats check only the import field name. Other format types
		' get only the two general checks above.
		If Me.CustomFileFormat.CustomFileFormatTypeId = CustomFileFormatType.CustomFileFormatTypeIndex.Export Then
			If Me.ColumnPosition = Nothing Then
				errors.Add(New ValidateRecordResult(FieldNames.ColumnPosition, String.Format("Column Position must be specified.")))
			End If
			If Me.CustomFileFormatMappingExportFieldId = Nothing Then
				errors.Add(New ValidateRecordResult(FieldNames.CustomFileFormatMappingExportFieldId, String.Format("Custom File Format Field must be specified.")))
			End If
			' A negative export field id is allowed only with the FreeText format type. For
			' example, a new row leaves the export field at -1 and the format type at -1, so this
			' error is added until the format type is set to FreeText.
			If Me.CustomFileFormatMappingExportFieldId < 0 AndAlso Me.CustomFileFormatMappingFormatTypeId <> CustomFileFormatMappingFormatType.CustomFileFormatMappingFormatTypeIndex.FreeText Then
				errors.Add(New ValidateRecordResult(FieldNames.CustomFileFormatMappingExportFieldId, String.Format("When using the 'Not Applicable field', the format type must be set to 'Free Text'")))
			End If
			' Only negative values fail this check; 0 passes as the lowest priority value.
			If Me.SortIndex < 0 Then
				errors.Add(New ValidateRecordResult(FieldNames.ColumnPosition, String.Format("Sort Priority must be zero or greater.")))
			End If
		ElseIf Me.CustomFileFormat.CustomFileFormatTypeId = CustomFileFormatType.CustomFileFormatTypeIndex.Import Then
			' For import formats the import field name must not be empty. Position, export field
			' and sort index go unchecked.
			If Me.ImportFieldName.Length = Nothing Then
				errors.Add(New ValidateRecordResult(FieldNames.ImportFieldName, String.Format("Field Name must be specified.")))
			End If
		End If
		Return errors
	End Function

#End Region

#End Region

#Region "Save Record (Row) from DataTable"

	'*****************************************************************
	Public Overrides Function SaveRecord() As IMethodResult
		Return MyBase.SaveRecord()
	End Function

	'*****************************************************************
	Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
		' The action is taken from mbIsNew before any work. The same value later goes to both
		' Broadcast and SaveRecordAudit.
		Dim action As IObjectEvents.zalbeRexAction
		Dim saveResult As IMethodResult = New MethodResult
		If mbIsNew Then
			action = IObjectEvents.zalbeRexAction.ADD
		Else
			action = IObjectEvents.zalbeRexAction.EDIT
		End If
		Dim errors As List(Of IValidateRecordResult)

		' For the web server and NotSet client types the whole save goes to DalvaVanProvider. The
		' validation, uniqueness, concurrency and audit steps below run only for other client
		' types.
		Select Case mSysArgs.ClientType
			' On the provider path the provider's error text is written into the result. Success
			' is reported only if SaveRecordData returns True, otherwise ParametersInvalid, and
			' the broadcast happens only on success and only when requested.
			Case ISystemArguments.ClientTypeIndex.WebServer, ISystemArguments.ClientTypeIndex.NotSet
				Dim providerResult As New MethodResult
				If mSysArgs.DalvaVanProvider.SaveRecordData(Me, providerResult.ErrorMessage) Then
					If broadCastEvents Then
						Broadcast(action, ID)
					End If
					providerResult.Result = IMethodResult.MethodResultStatus.Success
				Else
					providerResult.Result = IMethodResult.MethodResultStatus.ParametersInvalid
				End If
				Return providerResult
		End Select

		' ReOpenRequired is cleared at the start, so after this call it is True only if this save
		' hit a concurrency miss.
		ReOpenRequired = False
		' Local rules run first, then the database checks for duplicates and the stamp add to the
		' same list. Any error returns the whole list, and nothing is written.
		errors = ValidateRecord()
		ValidateRecordUsingDatabase(errors)
		If errors.Count > 0 Then
			Return New MethodResult(errors)
		End If

		' An unchanged record returns Success without a database call, an audit or a broadcast.
		If Not HasChanges Then
			Return New MethodResult(IMethodResult.MethodResultStatus.Success)
		End If

		Try
			' SaveRecord passes mbIsNew, so the INSERT or UPDATE text and the parameter directions
			' agree.
			Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
			' Zero rows affected means the UPDATE found no row with both OldId and the held stamp,
			' for example because another save changed the stamp after validation. The caller gets
			' ConcurrencyError, and ReOpenRequired asks for a fresh open.
			If ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
				ReOpenRequired = True
				Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
			End If
			If mbIsNew Then
				' Only inserts take the new key, from the ReturnId output that the INSERT fills
				' from SCOPE_IDENTITY().
				mDataRow("CustomFileFormatMappingId") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
			End If
			If "ConcurTimeStamp".Length > 0 Then
				' The stamp the database now holds is stored, so the next update's WHERE can match
				' it.
				mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
			End If
			' The audit runs while the row still has its pending changes. DataRow.AcceptChanges
			' then marks the row unchanged and drops its original values.
			SaveRecordAudit(action)
			mDataRow.AcceptChanges()
			If broadCastEvents Then
				Broadcast(action, ID)
			End If
			' After success OldId follows the saved key, so the next update's @WhereId and
			' IsTimeStampCurrent both target this row.
			OldId = ID
			mbIsNew = False
			saveResult.Result = IMethodResult.MethodResultStatus.Success
		Catch ex As Exception
			' Any exception from building, running or auditing the save becomes a failed
			' MethodResult with that exception instead of propagating to the caller.
			saveResult = New MethodResult("Error Saving Custom File Format Mapping", ex)
		End Try
		Return saveResult
	End Function

	'*****************************************************************
	Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WebServer, ISystemArguments.ClientTypeIndex.NotSet
				Dim providerResult As New MethodResult
				If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, providerResult.ErrorMessage) Then
					providerResult.Result = IMethodResult.MethodResultStatus.Success
				Else
					providerResult.Result = IMethodResult.MethodResultStatus.ParametersInvalid
				End If
				Return providerResult
		End Select

		' On the non-provider path parentId is taken as the CustomFileFormat key, and each
		' unchecked value as an export field id.
		Dim parentIdValue As Integer = CInt(parentId)
		Dim filterArguments As New FilterArguments
		With filterArguments
			' Each checked entry clears the filter and asks RecordExists. When that reports no
			' record, AddNew is saved without broadcasting, and the first failed save ends the
			' method with its result.
			For index As Integer = 0 To checkedValues.Length - 1
				Dim checkedId As Integer = CInt(checkedValues(index))
				.ClearFilterParameters()
				If Not RecordExists(filterArguments) Then
					AddNew()
					Dim result As IMethodResult = SaveRecord(False)
					If result.Result <> IMethodResult.MethodResultStatus.Success Then
						Return result
					End If
				End If
			Next
			' For each unchecked export field id, this format's mappings for that field are
			' removed when any exist. EnforceDelete is set first, and the base delete runs without
			' broadcasting and with warnings ignored.
			For index As Integer = 0 To unCheckedValues.Length - 1
				Dim unCheckedId As Integer = CInt(unCheckedValues(index))
				.ClearFilterParameters()
				.CustomFileFormatId = parentIdValue
				.CustomFileFormatMappingExportFieldId = unCheckedId
				If RecordExists(filterArguments) Then
					EnforceDelete = True
					Dim result As IMethodResult = DeleteRecordsByFilterArguments(filterArguments, False, True)
					If result.Result <> IMethodResult.MethodResultStatus.Success Then
						Return result
					End If
				End If
			Next
		End With
		Return New MethodResult(IMethodResult.MethodResultStatus.Success)
	End Function

	'*****************************************************************
	Public Overrides ReadOnly Property HasChanges As Boolean
		Get
			Return MyBase.HasChanges
		End Get
	End Property

	'*****************************************************************
	Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
		Dim retDbCommand As DbCommand
		' The command text follows mbIsNew, while the stamp direction follows bIsInsert.
		If mbIsNew = True Then
			retDbCommand = CreateInsertDbCommand(myDb)
		Else
			retDbCommand = CreateUpdateDbCommand(myDb)
		End If
		SaveRecordDbCommandCreateAddParameters(myDb, retDbCommand, bIsInsert)
		Return retDbCommand
	End Function

	Protected Overrides Function CreateInsertDbCommand(myDb As Database) As DbCommand
		Dim sSqlStatement As New StringBuilder
		' The key, CreatedDateTime and ConcurTimeStamp are not inserted. The trailing SELECT reads
		' the new key and stamp of the row just inserted into @ReturnId and @ConcurTimeStamp.
		sSqlStatement.Append("INSERT INTO [dbo].[CustomFileFormatMapping](")
		sSqlStatement.Append("CustomFileFormatId")
		sSqlStatement.Append(", CustomFileFormatMappingExportFieldId")
		sSqlStatement.Append(", ColumnPosition")
		sSqlStatement.Append(", DeletedDate")
		sSqlStatement.Append(", ColumnName")
		sSqlStatement.Append(", ImportFieldName")
		sSqlStatement.Append(", CustomFileFormatMappingGroupTypeId")
		sSqlStatement.Append(", CustomFileFormatMappingSortTypeId")
		sSqlStatement.Append(", SortIndex")
		sSqlStatement.Append(", FormatString")
		sSqlStatement.Append(", CustomFileFormatMappingFormatTypeId")
		sSqlStatement.Append(", FreeTextValue")
		sSqlStatement.Append(") VALUES(")
		sSqlStatement.Append(" @CustomFileFormatId")
		sSqlStatement.Append(", @CustomFileFormatMappingExportFieldId")
		sSqlStatement.Append(", @ColumnPosition")
		sSqlStatement.Append(", @DeletedDate")
		sSqlStatement.Append(", @ColumnName")
		sSqlStatement.Append(", @ImportFieldName")
		sSqlStatement.Append(", @CustomFileFormatMappingGroupTypeId")
		sSqlStatement.Append(", @CustomFileFormatMappingSortTypeId")
		sSqlStatement.Append(", @SortIndex")
		sSqlStatement.Append(", @FormatString")
		sSqlStatement.Append(", @CustomFileFormatMappingFormatTypeId")
		sSqlStatement.Append(", @FreeTextValue")
		' SCOPE_IDENTITY() returns the identity produced in this batch's scope, so the read-back
		' names the row this INSERT created.
		sSqlStatement.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[CustomFileFormatMapping] WHERE CustomFileFormatMappingId= SCOPE_IDENTITY()")
		Return myDb.GetSqlStringCommand(sSqlStatement.ToString())
	End Function

	Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As DbCommand
		Dim sSqlUpdate As New StringBuilder
		sSqlUpdate.Append("UPDATE [dbo].[CustomFileFormatMapping] SET ")
		' The SET list comes from the base SaveRecordUpdateSQLGet. The WHERE needs both the
		' original key and the held stamp, which is why a stale save affects zero rows.
		sSqlUpdate.Append(SaveRecordUpdateSQLGet())
		sSqlUpdate.Append(" WHERE CustomFileFormatMappingId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
		sSqlUpdate.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[CustomFileFormatMapping] WHERE CustomFileFormatMappingId=@WhereId")
		Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sSqlUpdate.ToString())
		' @WhereId is OldId, the key as last opened or saved, not the current ID value.
		myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
		Return myDbCommand
	End Function

	Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
		' Values come through the typed properties, so strings arrive trimmed. The parameter names
		' must match the @ placeholders in both SQL builders.
		myDb.AddInParameter(myDbCommand, "CustomFileFormatId", DbType.Int32, CustomFileFormatId)
		myDb.AddInParameter(myDbCommand, "CustomFileFormatMappingExportFieldId", DbType.Int32, CustomFileFormatMappingExportFieldId)
		myDb.AddInParameter(myDbCommand, "ColumnPosition", DbType.Int32, ColumnPosition)
		myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
		myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, Me.ColumnName)
		myDb.AddInParameter(myDbCommand, "ImportFieldName", DbType.String, Me.ImportFieldName)
		myDb.AddInParameter(myDbCommand, "CustomFileFormatMappingGroupTypeId", DbType.Int32, CustomFileFormatMappingGroupTypeId)
		myDb.AddInParameter(myDbCommand, "CustomFileFormatMappingSortTypeId", DbType.Int32, CustomFileFormatMappingSortTypeId)
		myDb.AddInParameter(myDbCommand, "SortIndex", DbType.Int32, SortIndex)
		myDb.AddInParameter(myDbCommand, "FormatString", DbType.String, Me.FormatString)
		myDb.AddInParameter(myDbCommand, "CustomFileFormatMappingFormatTypeId", DbType.Int32, CustomFileFormatMappingFormatTypeId)
		myDb.AddInParameter(myDbCommand, "FreeTextValue", DbType.String, Me.FreeTextValue)

		' The cast means the command must be a SqlCommand. An insert gets an output-only stamp. An
		' update sends the held stamp InputOutput, so it serves the WHERE match and then receives
		' the new stamp.
		Dim timestampParameter As SqlParameter = CType(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
		If bIsInsert = True Then
			timestampParameter.Direction = ParameterDirection.Output
		Else
			timestampParameter.Direction = ParameterDirection.InputOutput
			timestampParameter.Value = ConcurTimeStamp
		End If
		' ReturnId is a four-byte Int32 output. The INSERT fills it from SCOPE_IDENTITY(), and the
		' UPDATE echoes @WhereId into it.
		myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
	End Sub

	'*****************************************************************
	Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
		' This counts rows with the same format and column name but another key. For example, a
		' new record has ID 0, format 3 and name "Amount"; Id <> 0 matches any saved row, so one
		' existing 3/"Amount" row gives a count of 1 and the error. The filter is not cleared, so
		' the default DeletedDate parameter also applies.
		If Not (SkipDbUniquesness And IsNew) Then
			Dim filterArguments As New FilterArguments()
			filterArguments.CustomFileFormatId = Me.CustomFileFormatId
			filterArguments.ColumnName = Me.ColumnName
			filterArguments.Id("<>") = CInt(ID)
			Dim count As Integer
			Using cmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArguments, "SELECT COUNT(CustomFileFormatMappingId) AS Tally FROM [dbo].[CustomFileFormatMapping] ")
				' ExecuteScalar falls back to 0 when there is no value, which is read as no
				' duplicate.
				count = ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, cmd, 0)
			End Using
			If count > 0 Then
				errors.Add(New ValidateRecordResult("CustomFileFormatMappingId", "A record already exists for this column name and custom file format."))
			End If
		End If

		' The stamp check runs for new and existing records alike and adds the concurrency message
		' when it returns False.
		If IsTimeStampCurrent() = False Then
			errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
		End If
	End Sub

	'*****************************************************************
	Public Overrides Function IsTimeStampCurrent() As Boolean
		If "ConcurTimeStamp".Length = 0 Then
			Return True
		End If

		' Create a FilterArguments object which only matches current records.
		Dim filterArguments As New FilterArguments()
		' The filter is cleared first, so the row is matched only by OldId and the held stamp, and
		' the base overload answers from that match.
		filterArguments.ClearFilterParameters()
		filterArguments.Id = CInt(OldId)
		filterArguments.ConcurTimeStamp = Me.ConcurTimeStamp
		Return Me.IsTimeStampCurrent(filterArguments)
	End Function

#End Region

#Region "Delete Record & DeleteRecordOK from dataTable"

	'**************************************************************************************************
	' If hard deleting your records must eternally delete your child records before deleting their parent.
	Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
		Dim methodResult As IMethodResult

		' A zero value is refused before any provider or database work, and the class's readable
		' name goes into the message.
		If value.Equals(0) Then
			Return New MethodResult(IMethodResult.MethodResultStatus.Failed, String.Format("Unable to delete {0} & record where CustomFileFormatMappingId has not been specified.", ClassNameAsWords))
		End If

		Select Case mSysArgs.ClientType
			' The provider receives the current EnforceDelete flag and ignoreWarnings. The DELETE
			' broadcast is sent only when the provider reports success and broadcasting was
			' requested.
			Case ISystemArguments.ClientTypeIndex.WebServer, ISystemArguments.ClientTypeIndex.NotSet
				methodResult = New MethodResult
				If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, methodResult.ErrorMessage) Then
					If broadCastEvents Then
						Broadcast(IObjectEvents.zalbeRexAction.DELETE, value)
					End If
					methodResult.Result = IMethodResult.MethodResultStatus.Success
				Else
					methodResult.Result = IMethodResult.MethodResultStatus.ParametersInvalid
				End If
				Return methodResult
		End Select

		Try
			' Open the existing record so that it can be validated before the delete is allowed.
			methodResult = Me.OpenRecord(value)

			' AndAlso binds looser than And. So after a successful open, a DeletedDate earlier
			' than the server date with EnforceDelete off returns Success with no delete, audit or
			' broadcast. With EnforceDelete on, the delete goes ahead.
			If methodResult.Result = IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
				Return New MethodResult(IMethodResult.MethodResultStatus.Success)
			End If

			If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
				Return methodResult
			End If

			' True is passed for ignoreWarnings here, whatever the caller gave. At this step only
			' an error message can stop the delete.
			methodResult = DeleteRecordOK(value, True)
			If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
				Return methodResult
			End If

			' DeleteChildren returns Success for this class, so this step never stops the delete.
			methodResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
			If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
				Return methodResult
			End If

			' Create a FilterArguments object which only matches current records.
			Dim filterArguments As New FilterArguments
			filterArguments.ClearFilterParameters()
			' Only the key filter is left, so the base CreateDeleteDbCommand targets this one row.
			filterArguments.Id = CInt(value)
			' Locate the current row.
			Using cmd As DbCommand = CreateDeleteDbCommand(filterArguments)
				ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
			End Using

			' Deletion is flagged and audited before any broadcast, so listeners are notified
			' after the audit is written.
			RecordIsDeleted = True
			DeleteRecordAudit()

			' Signal that the record has been deleted.
			If broadCastEvents Then
				Broadcast(IObjectEvents.zalbeRexAction.DELETE, value)
			End If

			Return New MethodResult(IMethodResult.MethodResultStatus.Success)

		Catch ex As Exception
			' SQL Server error number 547 is a constraint conflict and gets the shared message.
			' Every other exception is returned with the generic text and the exception's own
			' message.
			If TypeOf ex Is SqlException AndAlso CType(ex, SqlException).Number = 547 Then
				' Catch Foreign Key Constraint Violation and alert the user appropriately.
				Return New MethodResult(CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
			End If
			Return New MethodResult("Error Deleting 'Custom File Format Mapping' Record: " & ex.Message, ex)
		End Try
	End Function

	'**************************************************************************************************
	Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

		' The result starts as Failed. The provider path sets Success or Failed from the
		' provider's answer and fills the error and warning messages through ByRef.
		Dim methodResult As New MethodResult(IMethodResult.MethodResultStatus.Failed)

		' Only one error and one warning message is returned.
		' The warning message is suppressed if the error message exists.
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WebServer, ISystemArguments.ClientTypeIndex.NotSet
				If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, methodResult.ErrorMessage, methodResult.WarningMessage, ignoreWarnings) Then
					methodResult.Result = IMethodResult.MethodResultStatus.Success
				Else
					methodResult.Result = IMethodResult.MethodResultStatus.Failed
				End If
				Return methodResult
		End Select

		Dim sDescription As String = ClassNameAsWords

		' On the local path an error wins even when ignoreWarnings is True, and a warning is
		' checked only when it is False. Nothing here sets either message, so both come from the
		' newly created MethodResult.
		If Len(methodResult.ErrorMessage) > 0 Then
			' If an error exists, return it and cancel the delete operation.
			Return methodResult

		ElseIf ignoreWarnings = True Then
			' If a warning exists, ignore it and continue with the delete operation.
			Return New MethodResult(IMethodResult.MethodResultStatus.Success)

		ElseIf Len(methodResult.WarningMessage) > 0 Then
			' If a warning exists, return it and cancel the delete operation.
			Return methodResult

		End If

		methodResult.Result = IMethodResult.MethodResultStatus.Success

		Return methodResult
	End Function

	'**************************************************************************************************
	Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
		' The helper instance is built from mSysArgs alone, so it does not carry this object's
		' transaction.
		Return DeleteRecordsByIds(New [CustomFileFormatMapping](mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
	End Function

	'**************************************************************************************************
	Public Overrides Function DeleteAllRecords() As IMethodResult
		Dim filterArguments As New FilterArguments()
		' The filter holds only the constructor's default DeletedDate parameter. The delete runs
		' with no broadcast and warnings not ignored.
		Return DeleteRecordsByFilterArguments(filterArguments, False, False)
	End Function

	'**************************************************************************************************
	Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
		Try
			' This table has no child records, so the method returns Success at once.
			Return New MethodResult(IMethodResult.MethodResultStatus.Success)

		Catch ex As Exception
			Return New MethodResult("Error deleting child records for Custom File Format Mapping", ex)
		End Try
	End Function

	' Return the FilterArguments which will specify the rows to be deleted.
	Private Function GetDeleteFilterArguments() As FilterArguments
		' The default DeletedDate parameter is cleared only under EnforceDelete. Enforced deletes
		' then match by the given column alone, while normal deletes also keep the default
		' parameter.
		Dim filterArguments As New FilterArguments()
		If EnforceDelete = True Then
			filterArguments.ClearFilterParameters()
		End If
		Return filterArguments
	End Function

	'**************************************************************************************************
	Public Function DeleteRecordsByCustomFileFormatId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
		' Each DeleteRecordsBy method starts from GetDeleteFilterArguments, adds an equality on
		' one foreign key, and passes the broadcast and warning flags straight to the base delete.
		Dim filterArguments As FilterArguments = GetDeleteFilterArguments()
		filterArguments.CustomFileFormatId = value
		Return DeleteRecordsByFilterArguments(filterArguments, bBroadCastEvents, bIgnoreWarnings)
	End Function

	'**************************************************************************************************
	Public Function DeleteRecordsByCustomFileFormatMappingExportFieldId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
		Dim filterArguments As FilterArguments = GetDeleteFilterArguments()
		filterArguments.CustomFileFormatMappingExportFieldId = value
		Return DeleteRecordsByFilterArguments(filterArguments, bBroadCastEvents, bIgnoreWarnings)
	End Function

	'**************************************************************************************************
	Public Function DeleteRecordsByCustomFileFormatMappingGroupTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
		Dim filterArguments As FilterArguments = GetDeleteFilterArguments()
		filterArguments.CustomFileFormatMappingGroupTypeId = value
		Return DeleteRecordsByFilterArguments(filterArguments, bBroadCastEvents, bIgnoreWarnings)
	End Function

	'**************************************************************************************************
	Public Function DeleteRecordsByCustomFileFormatMappingSortTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
		Dim filterArguments As FilterArguments = GetDeleteFilterArguments()
		filterArguments.CustomFileFormatMappingSortTypeId = value
		Return DeleteRecordsByFilterArguments(filterArguments, bBroadCastEvents, bIgnoreWarnings)
	End Function

	'**************************************************************************************************
	Public Function DeleteRecordsByCustomFileFormatMappingFormatTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
		Dim filterArguments As FilterArguments = GetDeleteFilterArguments()
		filterArguments.CustomFileFormatMappingFormatTypeId = value
		Return DeleteRecordsByFilterArguments(filterArguments, bBroadCastEvents, bIgnoreWarnings)
	End Function

	'**************************************************************************************************
	Public Overrides Sub ReActivateRecord(value As Object)
		If "DeletedDate".Length = 0 Then Return
		' Reactivation works on a separate instance opened by key. A failed open or save throws
		' InvalidOperationException with that result's message, and this object's own row is left
		' as it was.
		Dim obj As New CustomFileFormatMapping(mSysArgs, mDbTransaction)
		Dim result As IMethodResult = obj.OpenRecord(value)
		If result.Result <> IMethodResult.MethodResultStatus.Success Then
			Throw New InvalidOperationException(result.ErrorMessage)
		End If
		' The time passed on is one minute before the stored deletion date; a mapping deleted at
		' 10:30 gives 10:29. ReActivateChildRecords here does nothing with it.
		Dim originalDeleteDate As DateTime = obj.DeletedDate.AddMinutes(-1)
		' Clearing DeletedDate through the property also clears the instance's RecordIsDeleted.
		' SaveRecord then runs full validation, so another row holding the same format and column
		' name blocks reactivation.
		obj.DeletedDate = Constants.EmptyDateValue
		result = obj.SaveRecord()
		If result.Result <> IMethodResult.MethodResultStatus.Success Then
			Throw New InvalidOperationException(result.ErrorMessage)
		End If
		ReActivateChildRecords(value, originalDeleteDate)
	End Sub

	'**************************************************************************************************
	Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As DateTime)
		' CustomFileFormatMapping has no child records to reactivate.
	End Sub

#End Region

#Region "List & FetchList Functions"

#Region "CustomFileFormatMappings"
	''' <summary>
	''' A new FilterArguments is passed, so the default DeletedDate parameter applies to this full
	''' list.
	''' </summary>
	Public Function CustomFileFormatMappings() As IQueryable(Of CustomFileFormatMapping)
		Return CustomFileFormatMappings(New FilterArguments())
	End Function

	'******************************************************************************
	Private Function CustomFileFormatMappings(filterArgs As IFilterArguments) As IQueryable(Of CustomFileFormatMapping)
		' Populates an array with CustomFileFormatMapping objects.
		Dim allItems As New List(Of CustomFileFormatMapping)

		' The sender is responsible for disposing of supplied command objects.
		Dim dataTable As DataTable
		' Execute the command.
		Dim sSql As String = "SELECT  CustomFileFormatMappingId, CustomFileFormatId, CustomFileFormatMappingExportFieldId, ColumnPosition, DeletedDate, CreatedDateTime, ConcurTimeStamp, ColumnName, ImportFieldName, CustomFileFormatMappingGroupTypeId, CustomFileFormatMappingSortTypeId, SortIndex, FormatString, CustomFileFormatMappingFormatTypeId, FreeTextValue FROM [dbo].[CustomFileFormatMapping]"
		Dim sOrderBy As String = String.Empty
		' There is no provider branch, so the list is read from the database with the filter and
		' an empty ORDER BY for every client type.
		Using cmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sSql, sOrderBy)
			dataTable = ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
		End Using

		Dim row As DataRow
		For Each row In dataTable.Rows
			' Each row becomes its own instance with this object's system arguments and
			' transaction, filled through OpenRecordByDataRow.
			Dim data As New [CustomFileFormatMapping](mSysArgs, mDbTransaction)
			data.OpenRecordByDataRow(row)
			allItems.Add(data)
		Next row

		' The IQueryable wraps an in-memory array, so any further LINQ runs over the loaded
		' objects and is not turned into SQL.
		Return allItems.ToArray.AsQueryable
	End Function

#End Region

	'*****************************************************************
	Public Overrides Function ListAsDataTable() As DataTable
		Return ListAsDataTable(New FilterArguments())
	End Function

	'*****************************************************************
	Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
		' WebServer and NotSet callers get the provider's table; other clients build the SQL
		' below.
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WebServer, ISystemArguments.ClientTypeIndex.NotSet
				Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
		End Select

		Dim sSqlSelect As String
		Dim sSqlOrderBy As String
		Dim sSqlGroupBy As String
		' Only an empty OptionalStringArgument is supported; any other value throws
		' NotImplementedException.
		Select Case filterArgs.OptionalStringArgument
			Case ""
				sSqlSelect = LIST_SQL
				sSqlOrderBy = LIST_SQL_ORDER_BY
				sSqlGroupBy = ""
			Case Else
				Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
		End Select
		' The WHERE clause comes from the filter's conditions, including the default DeletedDate
		' parameter unless it was cleared. The result is sorted by ColumnName with no GROUP BY.
		Dim sSqlWhere As String = CreateWhereFromArrayList(filterArgs)
		Using cmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sSqlSelect, sSqlWhere, sSqlOrderBy, sSqlGroupBy)
			Return ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
		End Using
	End Function

	''' <summary>
	''' Used to populate and to execute the ComboBoxBuild function
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	''' 
	Public Overrides Function FetchListForComboControl() As DataTable
		Return FetchListForComboControl(New FilterArguments())
	End Function

	''' <summary>
	''' Used to populate and to execute the ComboBoxBuild function
	''' </summary>
	''' <param name="filterArgs">
	''' Pass in the required filters and whether to list deleted or non-deleted records or both
	''' Pass in a filter for the Parent ID
	''' Populated by executing the function on an existing record with a corresponding parent record to get the parent Id
	'''  Eg: Dim data As New DefaultEmailText: data.AddNew : intParentId = data.CreatedByUserId : data.ClearFilterParameters : data.UserId = intParentId
	''' </param>
	''' <returns></returns>
	''' <remarks></remarks>
	''' 
	Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
		Dim orderBySql As String
		Dim sqlSelect As String
		Dim sqlFrom As String
		Dim sqlWhere As String
		Select Case filterArgs.OptionalStringArgument
			Case ""
				sqlFrom = ""
				sqlWhere = ""
				' The combo shows the parent format's description under [Custom File Format] with
				' the mapping key as [ID], not the mapping's own column name. The LEFT OUTER JOIN
				' keeps mappings whose format row is missing, with a NULL description.
				sqlSelect = "SELECT  [dbo].[CustomFileFormatMapping].CustomFileFormatMappingId As [ID], [dbo].[CustomFileFormat].CustomFileFormatDescription AS [Custom File Format] FROM [dbo].[CustomFileFormatMapping] " &
				             " LEFT OUTER JOIN [dbo].[CustomFileFormat] ON [dbo].[CustomFileFormatMapping].CustomFileFormatId = [dbo].[CustomFileFormat].CustomFileFormatId"
				' Rows are sorted by the parent format's description, so all mappings of one
				' format sit together in the combo.
				orderBySql = " ORDER BY dbo.CustomFileFormat.CustomFileFormatDescription ASC"
			Case Else
				Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
		End Select

		Dim sqlWherePrimary As String = CreateWhereFromArrayList(filterArgs)
		Return FetchListForComboControl(filterArgs, sqlSelect, sqlWherePrimary, orderBySql, sqlFrom)
	End Function

	Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
		' The in-table uniqueness test uses the same format id and column name pair as the
		' database check. The names go through GetMappedFieldNames before the rows are compared.
		Dim uniqueFieldNames() As String = {FieldNames.CustomFileFormatId, DISPLAY_FIELDNAME}
		uniqueFieldNames = Me.GetMappedFieldNames(uniqueFieldNames)
		Return IsRecordUniqueInDataTable(datTable, row, uniqueFieldNames)
	End Function

	'*****************************************************************
	Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
		Return FetchList(filterArgs, String.Empty)
	End Function

	'*****************************************************************
	Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
		Dim sSqlSelect As String
		Dim sSqlFrom As String
		' A Nothing filter is replaced by a new FilterArguments, which brings its default
		' DeletedDate parameter.
		If filterArgs Is Nothing Then filterArgs = New FilterArguments()
		Select Case filterArgs.OptionalStringArgument
			Case ""
				' INNER JOINs on all five parents mean a mapping is listed only when each
				' referenced row exists. A mapping still holding a -1 id drops out of this list.
				' Each parent contributes its id and an aliased description.
				sSqlSelect = "SELECT [dbo].[CustomFileFormatMapping].CustomFileFormatMappingId AS [ID], dbo.CustomFileFormat.CustomFileFormatId, dbo.CustomFileFormat.CustomFileFormatDescription AS [Custom File Format], dbo.CustomFileFormatMappingExportField.CustomFileFormatMappingExportFieldId, dbo.CustomFileFormatMappingExportField.CustomFileFormatMappingExportFieldDescription AS [Export Field], [dbo].[CustomFileFormatMapping].ColumnPosition AS [Column Position], [dbo].[CustomFileFormatMapping].DeletedDate AS [Deleted Date], [dbo].[CustomFileFormatMapping].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[CustomFileFormatMapping].ColumnName AS [Column Name], dbo.CustomFileFormatMappingGroupType.CustomFileFormatMappingGroupTypeId, dbo.CustomFileFormatMappingGroupType.CustomFileFormatMappingGroupTypeDescription AS [Grouping], dbo.CustomFileFormatMappingSortType.CustomFileFormatMappingSortTypeId, dbo.CustomFileFormatMappingSortType.CustomFileFormatMappingSortTypeDescription AS [Sort Type], [dbo].[CustomFileFormatMapping].SortIndex AS [Sort Index], [dbo].[CustomFileFormatMapping].FormatString AS [Format String], dbo.CustomFileFormatMappingFormatType.CustomFileFormatMappingFormatTypeId, dbo.CustomFileFormatMappingFormatType.CustomFileFormatMappingFormatTypeDescription AS [Format Type], [dbo].[CustomFileFormatMapping].FreeTextValue AS [Free Text Value] FROM [dbo].[CustomFileFormatMapping]  INNER JOIN dbo.CustomFileFormat ON [dbo].[CustomFileFormatMapping].[CustomFileFormatId] = dbo.CustomFileFormat.[CustomFileFormatId] INNER JOIN dbo.CustomFileFormatMappingExportField ON [dbo].[CustomFileFormatMapping].[CustomFileFormatMappingExportFieldId] = dbo.CustomFileFormatMappingExportField.[CustomFileFormatMappingExportFieldId] INNER JOIN dbo.CustomFileFormatMappingGroupType ON [dbo].[CustomFileFormatMapping].[CustomFileFormatMappingGroupTypeId] = dbo.CustomFileFormatMappingGroupType.[CustomFileFormatMappingGroupTypeId] INNER JOIN dbo.CustomFileFormatMappingSortType ON [dbo].[CustomFileFormatMapping].[CustomFileFormatMappingSortTypeId] = dbo.CustomFileFormatMappingSortType.[CustomFileFormatMappingSortTypeId] INNER JOIN dbo.CustomFileFormatMappingFormatType ON [dbo].[CustomFileFormatMapping].[CustomFileFormatMappingFormatTypeId] = dbo.CustomFileFormatMappingFormatType.[CustomFileFormatMappingFormatTypeId]"
				sSqlFrom = ""
			Case Else
				Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
		End Select
		Dim sSqlWhere As String = CreateWhereFromArrayList(filterArgs)
		Return FetchList(filterArgs, sSqlSelect, sSqlWhere, orderBySql, sSqlFrom)
	End Function

	'*****************************************************************
	Public Overrides Function FetchDataSet(ByVal fetchName As String, filterArgs As IFilterArguments) As DataSet
		' No fetch names are defined, so every non-provider call ends in NotImplementedException
		' naming the fetch and the type.
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WebServer, ISystemArguments.ClientTypeIndex.NotSet
				Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
		End Select
		Select Case fetchName

			Case Else
				Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
		End Select
	End Function

	Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
		' No method names are defined, so non-provider callers always get False and an error
		' message naming the method and the type.
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WebServer, ISystemArguments.ClientTypeIndex.NotSet
				Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
		End Select
		Select Case methodName

			Case Else
				errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
				Return False
		End Select
	End Function

	'*****************************************************************
	Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
		' The DataSet overload behaves the same way: the provider handles WebServer and NotSet,
		' and every other client gets False with a message.
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WebServer, ISystemArguments.ClientTypeIndex.NotSet
				Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
		End Select
		Select Case fetchName

			Case Else
				errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
				Return False
		End Select
	End Function

#Region "ListAsCustomFileFormatMappings"
	'******************************************************************************
	Public Function ListAsCustomFileFormatMappings() As List(Of [CustomFileFormatMapping])
		' This passes Nothing instead of a new FilterArguments, so how rows are filtered is left
		' to CreateCommand.
		Return ListAsCustomFileFormatMappings(Nothing)
	End Function

	'******************************************************************************
	Private Function ListAsCustomFileFormatMappings(filterArgs As IFilterArguments) As List(Of [CustomFileFormatMapping])
		' Populates an array with [CustomFileFormatMapping] objects.
		Dim allItems As New List(Of [CustomFileFormatMapping])

		' The sender is responsible for disposing of supplied command objects.
		Dim dataTable As DataTable
		' Execute the command.
		Dim sSql As String = "SELECT  CustomFileFormatMappingId, CustomFileFormatId, CustomFileFormatMappingExportFieldId, ColumnPosition, DeletedDate, CreatedDateTime, ConcurTimeStamp, ColumnName, ImportFieldName, CustomFileFormatMappingGroupTypeId, CustomFileFormatMappingSortTypeId, SortIndex, FormatString, CustomFileFormatMappingFormatTypeId, FreeTextValue FROM [dbo].[CustomFileFormatMapping]"
		Dim sOrderBy As String = String.Empty
		Using cmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sSql, sOrderBy)
			dataTable = ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
		End Using

		Dim row As DataRow
		For Each row In dataTable.Rows
			Dim data As New [CustomFileFormatMapping](mSysArgs, mDbTransaction)
			data.OpenRecordByDataRow(row)
			allItems.Add(data)
		Next row

		Return allItems
	End Function

	'******************************************************************************
	Public Function ListAsCustomFileFormatMappingsWithProperties(ByVal filterArgs As IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As List(Of [CustomFileFormatMapping])
		' Populates an array with [CustomFileFormatMapping] objects holding only the requested properties.
		Dim allItems As New List(Of [CustomFileFormatMapping])
		' Rows come from the base FetchListWithProperties limited to propertyList. Each row is
		' still loaded into a full instance through OpenRecordByDataRow.
		Dim dataTable As DataTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)

		Dim data As [CustomFileFormatMapping]
		Dim row As DataRow
		For Each row In dataTable.Rows
			data = New [CustomFileFormatMapping](mSysArgs, mDbTransaction)
			data.OpenRecordByDataRow(row)
			allItems.Add(data)
		Next row

		Return allItems
	End Function

#End Region

#End Region

#Region "Lists of records using column related filters"

#Region "Methods filtering by CustomFileFormatId"

#Region "CustomFileFormatMappings"

	''' <summary>
	''' Each ByX helper pairs an equality on one column with DeletedDate &gt;= the given date, on a
	''' filter that still holds its constructor default. The same pair of conditions feeds the
	''' queryable, DataTable, list and combo shapes.
	''' </summary>
	Public Function CustomFileFormatMappingsByCustomFileFormatId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of CustomFileFormatMapping)
		Dim filterArguments As New FilterArguments
		filterArguments.DeletedDate(">=") = deletedDate
		filterArguments.CustomFileFormatId = value
		Return CustomFileFormatMappings(filterArguments)
	End Function

#End Region

#Region "ListAsDataTable"

	''' <summary>
	''' ListAsDataTable is used, so WebServer and NotSet callers get the provider's result for this
	''' filter.
	''' </summary>
	Public Function ListAsDataTableByCustomFileFormatId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
		Dim filterArguments As New FilterArguments
		filterArguments.DeletedDate(">=") = deletedDate
		filterArguments.CustomFileFormatId = value
		Return Me.ListAsDataTable(filterArguments)
	End Function

#End Region

#Region "ListAsCustomFileFormatMappings"

	''' <summary>
	''' The private list builder returns full instances for the format. Unlike the parameterless
	''' overload, it receives a real filter instead of Nothing.
	''' </summary>
	Public Function ListAsCustomFileFormatMappingsByCustomFileFormatId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of CustomFileFormatMapping)
		Dim filterArguments As New FilterArguments
		filterArguments.DeletedDate(">=") = deletedDate
		filterArguments.CustomFileFormatId = value
		Return ListAsCustomFileFormatMappings(filterArguments)
	End Function

#End Region

#Region "FetchListForComboControl"

	''' <summary>
	''' The combo variant keeps the parent-description display and LEFT OUTER JOIN of
	''' FetchListForComboControl. For a single format, every row shows the same description.
	''' </summary>
	Public Function FetchListForComboControlByCustomFileFormatId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
		Dim filterArguments As New FilterArguments
		filterArguments.DeletedDate(">=") = deletedDate
		filterArguments.CustomFileFormatId = value
		Return Me.FetchListForComboControl(filterArguments)
	End Function

#End Region

#End Region

#Region "Methods filtering by CustomFileFormatMappingExportFieldId"

#Region "CustomFileFormatMappings"

	''' <summary>
	''' The export field variants follow the same pattern, keyed on
	''' CustomFileFormatMappingExportFieldId, across all four result shapes.
	''' </summary>
	Public Function CustomFileFormatMappingsByCustomFileFormatMappingExportFieldId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of CustomFileFormatMapping)
		Dim filterArguments As New FilterArguments
		filterArguments.DeletedDate(">=") = deletedDate
		filterArguments.CustomFileFormatMappingExportFieldId = value
		Return CustomFileFormatMappings(filterArguments)
	End Function

#End Region

#Region "ListAsDataTable"

	Public Function ListAsDataTableByCustomFileFormatMappingExportFieldId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
		Dim filterArguments As New FilterArguments
		filterArguments.DeletedDate(">=") = deletedDate
		filterArguments.CustomFileFormatMappingExportFieldId = value
		Return Me.ListAsDataTable(filterArguments)
	End Function

#End Region

#Region "ListAsCustomFileFormatMappings"

	Public Function ListAsCustomFileFormatMappingsByCustomFileFormatMappingExportFieldId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of CustomFileFormatMapping)
		Dim filterArguments As New FilterArguments
		filterArguments.DeletedDate(">=") = deletedDate
		filterArguments.CustomFileFormatMappingExportFieldId = value
		Return ListAsCustomFileFormatMappings(filterArguments)
	End Function

#End Region

#Region "FetchListForComboControl"

	Public Function FetchListForComboControlByCustomFileFormatMappingExportFieldId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
		Dim filterArguments As New FilterArguments
		filterArguments.DeletedDate(">=") = deletedDate
		filterArguments.CustomFileFormatMappingExportFieldId = value
		Return Me.FetchListForComboControl(filterArguments)
	End Function

#End Region

#End Region

#Region "Methods filtering by DeletedDate"

#Region "CustomFileFormatMappings"

	''' <summary>
	''' Only DeletedDate &gt;= value is set, so rows from every format are returned.
	''' </summary>
	Public Function CustomFileFormatMappingsByDeletedDate(ByVal value As DateTime) As IQueryable(Of CustomFileFormatMapping)
		Dim filterArguments As New FilterArguments
		filterArguments.DeletedDate(">=") = value
		Return CustomFileFormatMappings(filterArguments)
	End Function

#End Region

#Region "ListAsDataTable"

	Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
		Dim filterArguments As New FilterArguments
		filterArguments.DeletedDate(">=") = value
		Return Me.ListAsDataTable(filterArguments)
	End Function

#End Region

#Region "ListAsCustomFileFormatMappings"

	Public Function ListAsCustomFileFormatMappingsByDeletedDate(ByVal value As DateTime) As List(Of CustomFileFormatMapping)
		Dim filterArguments As New FilterArguments
		filterArguments.DeletedDate(">=") = value
		Return ListAsCustomFileFormatMappings(filterArguments)
	End Function

#End Region

#Region "FetchListForComboControl"

	Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
		Dim filterArguments As New FilterArguments
		filterArguments.DeletedDate(">=") = value
		Return Me.FetchListForComboControl(filterArguments)
	End Function

#End Region

#End Region

#Region "Methods filtering by CustomFileFormatMappingGroupTypeId"

#Region "CustomFileFormatMappings"

	''' <summary>
	''' The group type variants follow the same pattern, keyed on
	''' CustomFileFormatMappingGroupTypeId.
	''' </summary>
	Public Function CustomFileFormatMappingsByCustomFileFormatMappingGroupTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of CustomFileFormatMapping)
		Dim filterArguments As New FilterArguments
		filterArguments.DeletedDate(">=") = deletedDate
		filterArguments.CustomFileFormatMappingGroupTypeId = value
		Return CustomFileFormatMappings(filterArguments)
	End Function

#End Region

#Region "ListAsDataTable"

	Public Function ListAsDataTableByCustomFileFormatMappingGroupTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
		Dim filterArguments As New FilterArguments
		filterArguments.DeletedDate(">=") = deletedDate
		filterArguments.CustomFileFormatMappingGroupTypeId = value
		Return Me.ListAsDataTable(filterArguments)
	End Function

#End Region

#Region "ListAsCustomFileFormatMappings"

	Public Function ListAsCustomFileFormatMappingsByCustomFileFormatMappingGroupTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of CustomFileFormatMapping)
		Dim filterArguments As New FilterArguments
		filterArguments.DeletedDate(">=") = deletedDate
		filterArguments.CustomFileFormatMappingGroupTypeId = value
		Return ListAsCustomFileFormatMappings(filterArguments)
	End Function

#End Region

#Region "FetchListForComboControl"

	Public Function FetchListForComboControlByCustomFileFormatMappingGroupTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
		Dim filterArguments As New FilterArguments
		filterArguments.DeletedDate(">=") = deletedDate
		filterArguments.CustomFileFormatMappingGroupTypeId = value
		Return Me.FetchListForComboControl(filterArguments)
	End Function

#End Region

#End Region

#Region "Methods filtering by CustomFileFormatMappingSortTypeId"

#Region "CustomFileFormatMappings"

	''' <summary>
	''' The sort type variants follow the same pattern, keyed on CustomFileFormatMappingSortTypeId.
	''' </summary>
	Public Function CustomFileFormatMappingsByCustomFileFormatMappingSortTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of CustomFileFormatMapping)
		Dim filterArguments As New FilterArguments
		filterArguments.DeletedDate(">=") = deletedDate
		filterArguments.CustomFileFormatMappingSortTypeId = value
		Return CustomFileFormatMappings(filterArguments)
	End Function

#End Region

#Region "ListAsDataTable"

	Public Function ListAsDataTableByCustomFileFormatMappingSortTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
		Dim filterArguments As New FilterArguments
		filterArguments.DeletedDate(">=") = deletedDate
		filterArguments.CustomFileFormatMappingSortTypeId = value
		Return Me.ListAsDataTable(filterArguments)
	End Function

#End Region

#Region "ListAsCustomFileFormatMappings"

	Public Function ListAsCustomFileFormatMappingsByCustomFileFormatMappingSortTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of CustomFileFormatMapping)
		Dim filterArguments As New FilterArguments
		filterArguments.DeletedDate(">=") = deletedDate
		filterArguments.CustomFileFormatMappingSortTypeId = value
		Return ListAsCustomFileFormatMappings(filterArguments)
	End Function

#End Region

#Region "FetchListForComboControl"

	Public Function FetchListForComboControlByCustomFileFormatMappingSortTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
		Dim filterArguments As New FilterArguments
		filterArguments.DeletedDate(">=") = deletedDate
		filterArguments.CustomFileFormatMappingSortTypeId = value
		Return Me.FetchListForComboControl(filterArguments)
	End Function

#End Region

#End Region

#Region "Methods filtering by CustomFileFormatMappingFormatTypeId"

#Region "CustomFileFormatMappings"

	''' <summary>
	''' The format type variants follow the same pattern, keyed on
	''' CustomFileFormatMappingFormatTypeId.
	''' </summary>
	Public Function CustomFileFormatMappingsByCustomFileFormatMappingFormatTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of CustomFileFormatMapping)
		Dim filterArguments As New FilterArguments
		filterArguments.DeletedDate(">=") = deletedDate
		filterArguments.CustomFileFormatMappingFormatTypeId = value
		Return CustomFileFormatMappings(filterArguments)
	End Function

#End Region

#Region "ListAsDataTable"

	Public Function ListAsDataTableByCustomFileFormatMappingFormatTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
		Dim filterArguments As New FilterArguments
		filterArguments.DeletedDate(">=") = deletedDate
		filterArguments.CustomFileFormatMappingFormatTypeId = value
		Return Me.ListAsDataTable(filterArguments)
	End Function

#End Region

#Region "ListAsCustomFileFormatMappings"

	Public Function ListAsCustomFileFormatMappingsByCustomFileFormatMappingFormatTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of CustomFileFormatMapping)
		Dim filterArguments As New FilterArguments
		filterArguments.DeletedDate(">=") = deletedDate
		filterArguments.CustomFileFormatMappingFormatTypeId = value
		Return ListAsCustomFileFormatMappings(filterArguments)
	End Function

#End Region

#Region "FetchListForComboControl"

	Public Function FetchListForComboControlByCustomFileFormatMappingFormatTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
		Dim filterArguments As New FilterArguments
		filterArguments.DeletedDate(">=") = deletedDate
		filterArguments.CustomFileFormatMappingFormatTypeId = value
		Return Me.FetchListForComboControl(filterArguments)
	End Function

#End Region

#End Region

#End Region

#Region "RecordCount functions"

	'*****************************************************************
	Public Function RecordCountByCustomFileFormatId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
		' The count builds the same filter as the matching list helper and passes it to the base
		' RecordCount, so list and count agree for the same arguments.
		Dim filterArguments As New FilterArguments
		filterArguments.DeletedDate(">=") = deletedDate
		filterArguments.CustomFileFormatId = value
		Return Me.RecordCount(filterArguments)
	End Function

	'*****************************************************************
	Public Function RecordCountByCustomFileFormatMappingExportFieldId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
		Dim filterArguments As New FilterArguments
		filterArguments.DeletedDate(">=") = deletedDate
		filterArguments.CustomFileFormatMappingExportFieldId = value
		Return Me.RecordCount(filterArguments)
	End Function

	'*****************************************************************
	Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
		' Counts all rows with DeletedDate on or after the given value, across every format.
		Dim filterArguments As New FilterArguments
		filterArguments.DeletedDate(">=") = value
		Return Me.RecordCount(filterArguments)
	End Function

	'*****************************************************************
	Public Function RecordCountByCustomFileFormatMappingGroupTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
		Dim filterArguments As New FilterArguments
		filterArguments.DeletedDate(">=") = deletedDate
		filterArguments.CustomFileFormatMappingGroupTypeId = value
		Return Me.RecordCount(filterArguments)
	End Function

	'*****************************************************************
	Public Function RecordCountByCustomFileFormatMappingSortTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
		Dim filterArguments As New FilterArguments
		filterArguments.DeletedDate(">=") = deletedDate
		filterArguments.CustomFileFormatMappingSortTypeId = value
		Return Me.RecordCount(filterArguments)
	End Function

	'*****************************************************************
	Public Function RecordCountByCustomFileFormatMappingFormatTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
		Dim filterArguments As New FilterArguments
		filterArguments.DeletedDate(">=") = deletedDate
		filterArguments.CustomFileFormatMappingFormatTypeId = value
		Return Me.RecordCount(filterArguments)
	End Function

#End Region

End Class ' Public Class [CustomFileFormatMapping] Inherits BaseBusinessClass
