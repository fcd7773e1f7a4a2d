' Maps one row of the PackagingMaterialSetMaterial table onto a business object built on
' BaseBusinessClass; each row pairs a packaging material set with a packaging material and carries
' a quantity and a quantity per pallet. Field values live in the inherited mDataRow, whose columns
' are laid out by mDataTableInit and named by the nested FieldNames class. The nested
' FilterArguments class builds the filter parameters that the open, list, count and delete methods
' pass to the base class and the Data helpers. Save, delete, list and generic-operation methods
' check mSysArgs.ClientType first: service and web clients hand the work to DalvaVanProvider,
' while the forms client validates, builds its own SQL and runs it on the shared mDbTransaction.
' Concurrency rests on the ConcurTimeStamp column, which is compared on update and read back after
' each insert or update.
Imports System.Text
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Runtime.Serialization
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.Common
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

'Added by system. Do not modify
<DataContract()> _
Public Class PackagingMaterialSetMaterial
	Inherits Torvovia.Core.BaseBusinessClass

#Region "Class Description Settings - Required by all business classes"
	''' <summary>
	''' Holds the same string as FieldNames.PackagingMaterialSetId, so the set foreign key doubles
	''' as the display column. That is why the set-id property, DisplayMember and the INSERT all
	''' read and write the row through this constant.
	''' </summary>
	Public Const DISPLAY_FIELDNAME As String = "PackagingMaterialSetId"
	''' <summary>
	''' Copied into ClassNameAsWords by NewCommon, and from there into user-facing messages such as
	''' the failure text of DeleteRecord.
	''' </summary>
	Public Const ClassNameToText As String = "Packaging Material Set Material"
	''' <summary>
	''' Schema-qualified and bracketed so it can go straight into SQL text. It is also the table key
	''' under which every FilterArguments parameter is registered.
	''' </summary>
	Public Const TABLE_NAME As String = "[dbo].[PackagingMaterialSetMaterial]"

	' Objects for accessing Joined Tables (if any)
#End Region

#Region " Foreign Objects "
	''' <summary>
	''' Lazily created cache behind the PackagingMaterialSet property. It is reused across reads and
	''' only reloaded when the set id in the row changes.
	''' </summary>
	Private _packagingMaterialSet As PackagingMaterialSet
	''' <summary>
	''' Lazily created cache behind the PackagingMaterial property, reloaded on demand in the same
	''' way as the set cache.
	''' </summary>
	Private _packagingMaterial As PackagingMaterial

#End Region

#Region " Variable Definitions "
	'
	' Allow valid record checks to be skipped to improve performance on bulk (record) save
	'
	Public SkipDbUniquesness As Boolean

	''' <summary>
	''' Added to the validation errors by ValidateRecordUsingDatabase when IsTimeStampCurrent
	''' reports that the stored row has changed since it was loaded.
	''' </summary>
	Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
	''' <summary>
	''' Resolves to "ConcurTimeStamp", which is both the column name read back after a save and the
	''' key SaveRecord uses to store the fresh timestamp into mDataRow.
	''' </summary>
	Private Const ConcurTimeStampFieldName As String = FieldNames.ConcurTimeStamp

#End Region

#Region "GetPropertysFieldName - Used to translate property names into field names"

	''' <summary>
	''' Translates a property, as met in a filter expression, into its database column. The match is
	''' on the member name only, so a renamed property must be renamed here as well or it will fall
	''' through to the exception.
	''' </summary>
	Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
		' The case labels are compared against MemberInfo.Name as plain strings. Adding a new
		' column therefore needs a new case here, or filtering on it will fail.
		Select Case m.Name
			Case "ID" : Return FieldNames.PackagingMaterialSetMaterialId
			' DISPLAY_FIELDNAME equals "PackagingMaterialSetId", so this case is what matches the
			' PackagingMaterialSetId property.
			Case PackagingMaterialSetMaterial.DISPLAY_FIELDNAME : Return FieldNames.PackagingMaterialSetId
			Case "PackagingMaterialId" : Return FieldNames.PackagingMaterialId
			Case "Quantity" : Return FieldNames.Quantity
			Case "QuantityPerPallet" : Return FieldNames.QuantityPerPallet
			Case "DeletedDate" : Return FieldNames.DeletedDate
			Case "CreatedDateTime" : Return FieldNames.CreatedDateTime
			Case "ConcurTimeStamp" : Return FieldNames.ConcurTimeStamp
			Case Else
				' Any member without a mapped column, such as the PackagingMaterialSet navigation
				' property or Quantity-derived values, is rejected outright rather than ignored.
				Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
		End Select
	End Function

#End Region

#Region "Create filter arguments to match property sets and select all fields."


	''' <summary>
	''' DefaultMember makes Id the default property of the filter class. Each property takes an
	''' optional comparison operator as its index, so .Id("&gt;") = 5 filters on ids above 5, while
	''' a plain assignment uses "=".
	''' </summary>
	<System.Reflection.DefaultMember("Id")> _
	Public Class FilterArguments
		Inherits BaseFilterArguments

		'Added by system. Do not modify
		Public Property [Id](Optional ByVal arithOperator As String = "=") As Integer
			Get
				' Reads back whatever value was last set for this column, or 0 when no Id filter
				' is present. A getter result of 0 therefore cannot tell "no filter" apart from a
				' filter on id 0.
				Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackagingMaterialSetMaterialId, 0)
			End Get
			Set(ByVal value As Integer)   'Setting value
				' Registers or replaces the parameter for this column with the given operator.
				' Every setter below follows the same pattern with its own DbType.
				SetFilter(TABLE_NAME, FieldNames.PackagingMaterialSetMaterialId, DbType.Int32, value, arithOperator)
			End Set
		End Property
		'Added by system. Do not modify
		Public Property [PackagingMaterialSetId](Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackagingMaterialSetId, 0)
			End Get
			Set(ByVal value As Integer)   'Setting value
				SetFilter(TABLE_NAME, FieldNames.PackagingMaterialSetId, DbType.Int32, value, arithOperator)
			End Set
		End Property
		'Added by system. Do not modify
		Public Property [PackagingMaterialId](Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackagingMaterialId, 0)
			End Get
			Set(ByVal value As Integer)   'Setting value
				SetFilter(TABLE_NAME, FieldNames.PackagingMaterialId, DbType.Int32, value, arithOperator)
			End Set
		End Property
		'Added by system. Do not modify
		Public Property [Quantity](Optional ByVal arithOperator As String = "=") As Decimal
			Get
				Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Quantity, 0)
			End Get
			Set(ByVal value As Decimal)   'Setting value
				SetFilter(TABLE_NAME, FieldNames.Quantity, DbType.Decimal, value, arithOperator)
			End Set
		End Property
		'Added by system. Do not modify
		Public Property [QuantityPerPallet](Optional ByVal arithOperator As String = "=") As Decimal
			Get
				Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.QuantityPerPallet, 0)
			End Get
			Set(ByVal value As Decimal)   'Setting value
				SetFilter(TABLE_NAME, FieldNames.QuantityPerPallet, DbType.Decimal, value, arithOperator)
			End Set
		End Property
		'Added by system. Do not modify
		Public Property [DeletedDate](Optional ByVal arithOperator As String = "=") As Date
			Get
				' Date.MinValue is the fallback when no DeletedDate filter has been set.
				Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Date.MinValue)
			End Get
			Set(ByVal value As Date)   'Setting value
				SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
			End Set
		End Property
		'Added by system. Do not modify
		Public Overloads Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
			' Sets both ends of a date window on DeletedDate in one call, as an alternative to the
			' single-operator DeletedDate property.
			SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
		End Sub
		'Added by system. Do not modify
		Public Property [CreatedDateTime](Optional ByVal arithOperator As String = "=") As Date
			Get
				Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Date.MinValue)
			End Get
			Set(ByVal value As Date)   'Setting value
				SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
			End Set
		End Property
		'Added by system. Do not modify
		Public Overloads Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
			SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
		End Sub
		'Added by system. Do not modify
		Public Property [ConcurTimeStamp](Optional ByVal arithOperator As String = "=") As Byte()
			Get
				' Nothing is returned when no timestamp filter is present, since Byte() has no
				' natural zero value.
				Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
			End Get
			Set(ByVal value As Byte())   'Setting value
				SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
			End Set
		End Property


    ''' <summary>
    ''' Each new filter starts with a default DeletedDate parameter added by the base class. Callers
    ''' that must see every row, such as GetDeleteFilterArguments under EnforceDelete, call
    ''' ClearFilterParameters first.
    ''' </summary>
    Public Sub New()
      AddDefaultDeletedDateParameter(PackagingMaterialSetMaterial.TABLE_NAME, FieldNames.DeletedDate)
    End Sub

	End Class

	''' <summary>
	''' Single source of column names for the SQL text, the DataTable columns and the property
	''' mapping. Id and PackagingMaterialSetMaterialId hold the same string.
	''' </summary>
	Public Class FieldNames

		''' <summary>
		''' The order here, with indexes 0 to 7, matches OpenRecordSelect and the columns built in
		''' mDataTableInit. GetFieldNames and InitDataRow both hand this array to the base class.
		''' </summary>
		Public Shared Function ToArray() As String()
			Return New String() {PackagingMaterialSetMaterialId, _
					PackagingMaterialSetId, _
					PackagingMaterialId, _
					Quantity, _
					QuantityPerPallet, _
					DeletedDate, _
					CreatedDateTime, _
					ConcurTimeStamp} '0 - 7
		End Function

		''' <summary>
		''' An alias of PackagingMaterialSetMaterialId, so code can name the key either way.
		''' </summary>
		Public Const Id As String = "PackagingMaterialSetMaterialId"
		Public Const PackagingMaterialSetMaterialId As String = "PackagingMaterialSetMaterialId"
		Public Const PackagingMaterialSetId As String = "PackagingMaterialSetId"
		Public Const PackagingMaterialId As String = "PackagingMaterialId"
		Public Const Quantity As String = "Quantity"
		Public Const QuantityPerPallet As String = "QuantityPerPallet"
		Public Const DeletedDate As String = "DeletedDate"
		Public Const CreatedDateTime As String = "CreatedDateTime"
		Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
		''' <summary>
		''' Returned by GetOpenRecordSelect. Its column list matches ToArray one for one, so a
		''' column added to one must be added to the other.
		''' </summary>
		Public Const OpenRecordSelect As String = "SELECT  PackagingMaterialSetMaterialId, PackagingMaterialSetId, PackagingMaterialId, Quantity, QuantityPerPallet, DeletedDate, CreatedDateTime, ConcurTimeStamp " & "FROM [dbo].[PackagingMaterialSetMaterial]"

	End Class

#End Region

#Region "FilterArguments Method Overrides"

	''' <summary>
	''' Lets base-class code obtain a filter of the right type, including its default DeletedDate
	''' parameter, without knowing this class.
	''' </summary>
	Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
		Return New FilterArguments()
	End Function

#End Region

#Region "Control the UI"

  ''' <summary>
  ''' Always False for this class, so the generic UI, whatever the base class does with it, is not
  ''' offered.
  ''' </summary>
  Overrides ReadOnly Property GenericUIEnabled() As Boolean
    Get
      Return False
    End Get
  End Property

	''' <summary>
	''' Delegates to UniqueDescription. For a row whose set id is 12 the result is "12".
	''' </summary>
	Public Overrides Function ToString() As String
		Return UniqueDescription
	End Function


	''' <summary>
	''' Builds the description from the set id alone, so two rows in the same set describe
	''' themselves alike.
	''' </summary>
	Public Overrides ReadOnly Property UniqueDescription() As String
		Get
			Dim sbUniqueDesc As New System.Text.StringBuilder
			If sbUniqueDesc.Length > 0 Then sbUniqueDesc.Append(", ")

			' The Integer set id is turned into text; a new row that still has the column default
			' gives "0".
			sbUniqueDesc.Append(PackagingMaterialSetId.ToString)
			Return sbUniqueDesc.ToString
		End Get
	End Property

	''' <summary>
	''' Returns an empty string, so no find member is named for this class.
	''' </summary>
	Public Overrides ReadOnly Property FindMember() As String
		Get
			Return ""
		End Get
	End Property

	''' <summary>
	''' Must match the identity column named in the INSERT and UPDATE statements and in FieldNames.
	''' </summary>
	Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
		Get
			Return "PackagingMaterialSetMaterialId"
		End Get
	End Property

	Public Overrides ReadOnly Property ValueMember() As String
		Get
			Return "PackagingMaterialSetMaterialId"
		End Get
	End Property

	''' <summary>
	''' Lists and combos show the set id column, given by DISPLAY_FIELDNAME.
	''' </summary>
	Public Overrides ReadOnly Property DisplayMember() As String
		Get
			Return DISPLAY_FIELDNAME
		End Get
	End Property

#End Region

#Region " Standard Functions - Available In Code Generation Class "
	''' <summary>
	''' Returns the bracketed name for base-class helpers that build SQL for this class.
	''' </summary>
	Public Overrides ReadOnly Property TableName() As String
		Get
			Return TABLE_NAME
		End Get
	End Property

#End Region

#Region "Always include this property"
	'Added by system. Do not modify
	Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
		Get
			' Only forwards to the base class; the override adds nothing of its own.
			Return MyBase.ObjectHasBeenUpdated
		End Get
	End Property

#End Region

#Region "Primary Key"

	'Added by system. Do not modify
	Public Overrides Property ID() As Object
		Get
			' A DBNull key reads back as 0, which OpenRecord treats as "no id" and the lazy
			' loaders compare against the foreign keys.
			If IsDBNull(mDataRow(FieldNames.PackagingMaterialSetMaterialId)) Then
				Return 0
			Else
				Return mDataRow(FieldNames.PackagingMaterialSetMaterialId)
			End If
		End Get
		Set(ByVal value As Object)   'Setting value
			' Both Nothing and DBNull are stored as DBNull.Value, so the getter will then report
			' 0.
			If value Is Nothing OrElse IsDBNull(value) Then
				mDataRow(FieldNames.PackagingMaterialSetMaterialId) = DBNull.Value
			Else
				mDataRow(FieldNames.PackagingMaterialSetMaterialId) = value
			End If
		End Set
	End Property

#End Region

#Region " Table Fields - Primary Key "

#End Region

#Region " Table Fields - Foreign Key "
	'Added by system. Do not modify
	<DisplayName("Packaging Material Set")> _
    <RadPropertyKey(PackagingMaterialSetMaterial.TABLE_NAME, FieldNames.PackagingMaterialSetId)> _
		<Required(ErrorMessage:="Packaging Material Set is required")> _
    <UIHint("DDLPackagingMaterialSets"), RadListFilter(True, 0)> _
		Public Property [PackagingMaterialSetId]() As Integer
		Get
			' The row value is returned as an Integer through implicit conversion. The column
			' defaults to 0 in mDataTableInit, so a fresh row reads 0 rather than DBNull.
			Return mDataRow(DISPLAY_FIELDNAME)
		End Get
		Set(ByVal Value As Integer)
			mDataRow(DISPLAY_FIELDNAME) = Value
		End Set
	End Property

	''' <summary>
	''' Returns the set named by PackagingMaterialSetId, creating, blanking or loading the cached
	''' object as needed. It shares mSysArgs and mDbTransaction, so the load runs inside the same
	''' transaction as this object.
	''' </summary>
	Public ReadOnly Property PackagingMaterialSet() As PackagingMaterialSet
		Get
			' On first use a blank record is created, so its ID is 0 and the comparison below
			' decides whether to load.
			If _packagingMaterialSet Is Nothing Then
				_packagingMaterialSet = New PackagingMaterialSet(mSysArgs, mDbTransaction)
				_packagingMaterialSet.AddNew()
			End If
      With _packagingMaterialSet
        ' Reloads only when the cached ID differs from the key. For example, with a cached ID of 5
        ' and a key of 7, OpenRecord(7) runs; with a key of 0 against a blank cache no load
        ' happens and a blank set is returned.
        If CInt(.ID) <> Me.PackagingMaterialSetId Then
          ' A key of -1 yields a fresh blank set instead of a database lookup.
          If Me.PackagingMaterialSetId = -1 Then
            .AddNew()
          Else
            ' A failed open clears the cache before throwing, so the next read starts again from a
            ' new blank object.
            Dim res As IMethodResult = .OpenRecord(Me.PackagingMaterialSetId)
            If res.Result <> MethodResultStatus.Success Then
              ' Cleared before the throw, yet the message still reads ClassNameAsWords through the
              ' With reference, which keeps pointing at the old object.
              _packagingMaterialSet = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & res.ErrorMessage)
            End If
          End If
        End If
      End With
      Return _packagingMaterialSet
		End Get
	End Property

#End Region

#Region " Table Fields - Normal Fields "
	'Added by system. Do not modify
	<DisplayName("Packaging Material")> _
		<RadPropertyKey(PackagingMaterialSetMaterial.TABLE_NAME, FieldNames.PackagingMaterialId)> _
		<Required(ErrorMessage:="Packaging Material is required")> _
		<UIHint("DDLPackagingMaterials"), RadListFilter(True, 0)> _
		Public Property [PackagingMaterialId]() As Integer
		Get
			' Implicitly converted to Integer; the column default of 0 means a new row reads 0
			' until a material is assigned.
			Return mDataRow(FieldNames.PackagingMaterialId)
		End Get
		Set(ByVal Value As Integer)
			mDataRow(FieldNames.PackagingMaterialId) = Value
		End Set
	End Property

	''' <summary>
	''' Same lazy load as PackagingMaterialSet, but driven by PackagingMaterialId: blank on first
	''' use, reloaded when the key changes, and a fresh blank material for a key of -1.
	''' </summary>
	Public ReadOnly Property PackagingMaterial() As PackagingMaterial
		Get
			If _packagingMaterial Is Nothing Then
				_packagingMaterial = New PackagingMaterial(mSysArgs, mDbTransaction)
				_packagingMaterial.AddNew()
			End If
      With _packagingMaterial
        ' For example, if the cache holds material 4 and the key becomes 9, OpenRecord(9) replaces
        ' its contents; a failure clears the cache and throws ApplicationException.
        If CInt(.ID) <> Me.PackagingMaterialId Then
          If Me.PackagingMaterialId = -1 Then
            .AddNew()
          Else
            Dim res As IMethodResult = .OpenRecord(Me.PackagingMaterialId)
            If res.Result <> MethodResultStatus.Success Then
              _packagingMaterial = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & res.ErrorMessage)
            End If
          End If
        End If
      End With
      Return _packagingMaterial
		End Get
	End Property

	'Added by system. Do not modify
	<DisplayName("Quantity")> _
    <RadPropertyKey(PackagingMaterialSetMaterial.TABLE_NAME, FieldNames.Quantity)> _
		<StringLength(12)> _
    <Required(ErrorMessage:="Quantity is required")> _
		Public Property [Quantity]() As Decimal
		Get
			' Read straight from the row as Decimal. ValidateRecord rejects 0, which is also the
			' column default for a new row.
			Return mDataRow(FieldNames.Quantity)
		End Get
		Set(ByVal Value As Decimal)
			mDataRow(FieldNames.Quantity) = Value
		End Set
	End Property
	'Added by system. Do not modify
  <DisplayName("Quantity Per Pallet")> _
    <RadPropertyKey(PackagingMaterialSetMaterial.TABLE_NAME, FieldNames.QuantityPerPallet)> _
		<StringLength(12)> _
    <Required(ErrorMessage:="Quantity Per Pallet is required")> _
		Public Property [QuantityPerPallet]() As Decimal
		Get
			' Stored and returned as is. No validation rule in this class looks at this value, so
			' 0 is accepted on save.
			Return mDataRow(FieldNames.QuantityPerPallet)
		End Get
		Set(ByVal Value As Decimal)
			mDataRow(FieldNames.QuantityPerPallet) = Value
		End Set
	End Property
	'Added by system. Do not modify
  <DisplayName("Deleted Date")> _
    <RadPropertyKey(PackagingMaterialSetMaterial.TABLE_NAME, FieldNames.DeletedDate)> _
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
		Public Property [DeletedDate]() As Date
		Get
			Return mDataRow(FieldNames.DeletedDate)
		End Get
		Set(ByVal Value As Date)
			' Nothing for a Date is Date.MinValue. It is first normalised to
			' Constants.EmptyDateValue, so "not deleted" is always stored as that one value.
			If Value = Nothing Then Value = Constants.EmptyDateValue
			' Computed after normalising, so passing Nothing or EmptyDateValue marks the record
			' live, and any other date marks it deleted.
			RecordIsDeleted = (Value <> Constants.EmptyDateValue)
			mDataRow(FieldNames.DeletedDate) = Value
		End Set
	End Property
	'Added by system. Do not modify
    <DisplayName("Created Date Time")> _
        <RadPropertyKey(PackagingMaterialSetMaterial.TABLE_NAME, FieldNames.CreatedDateTime)> _
	    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
		Public ReadOnly Property [CreatedDateTime]() As Date
		Get
			' The CreatedDateTime column has no default in mDataTableInit, so a row that did not
			' come through AddNew or a database load holds DBNull. That case is returned as
			' Nothing, which is Date.MinValue.
			If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
				Return Nothing
			Else
				Return mDataRow(FieldNames.CreatedDateTime)
			End If
		End Get
	End Property

#End Region

#Region "Include concurrency property as needed in case of updates"

	''Added by system. Do not modify
  <DisplayName("Concur Time Stamp")> _
    <RadPropertyKey(PackagingMaterialSetMaterial.TABLE_NAME, FieldNames.ConcurTimeStamp)> _
    <UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' The getter yields Nothing when the column is DBNull, as on a record that has never
            ' been saved. An insert sends no timestamp, so that does not matter for new records.
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return mDataRow(FieldNames.ConcurTimeStamp)
            End If
        End Get
        Set(ByVal Value() As Byte)
            mDataRow(FieldNames.ConcurTimeStamp) = Value
        End Set
    End Property

#End Region

#Region "AddNew"

	''' <summary>
	''' Resets the object to an unsaved record. mDataRow is rebuilt from CreateDataRow, so column
	''' defaults apply before the two explicit values are written.
	''' </summary>
	Public Overrides Sub AddNew()
		'Add a default new row to the table.

		mbIsNew = True
		' OldId 0 leaves no existing row for the UPDATE WHERE clause or the timestamp check to
		' point at.
		OldId = 0

		' Cleared together with the new row, so the state cannot carry over from a previously
		' loaded deleted record.
		RecordIsDeleted = False
		'Following code may need changing
		mDataRow = CreateDataRow()
		' Set from the local clock. The INSERT built in CreateInsertDbCommand does not send
		' CreatedDateTime, so this value is only held in memory.
		mDataRow(FieldNames.CreatedDateTime) = Date.Now

		' Written explicitly so that the new record is live, matching what the DeletedDate setter
		' treats as "not deleted".
		mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue
	End Sub

#End Region

#Region "Clone"

	''' <summary>
	''' Turns the loaded record into an unsaved copy: the next SaveRecord goes down the insert path
	''' with every other field kept as loaded.
	''' </summary>
	Public Overrides Sub Clone()
		'Change object state to IsNew = True
		'Concurrency menu item should then be disabled!
		mbIsNew = True
		OldId = 0
		' Resets the key so the copy no longer points at the source row; the database assigns a
		' new id on insert.
		mDataRow("PackagingMaterialSetMaterialId") = 0
	End Sub

#End Region

#Region " Record Exists Functions"
	''' <summary>
	''' Only forwards to the base implementation.
	''' </summary>
	Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
		Return MyBase.RecordExists(filterArgs)
	End Function

	''' <summary>
	''' Checks by primary key. DBNull answers False at once without touching the database.
	''' </summary>
	Public Overrides Function RecordExists(ByVal value As Object) As Boolean
		' Other values, including 0, go on to a real lookup through a fresh Id filter.
		If IsDBNull(value) Then
			Return False
		Else
			Dim filterArgs As New FilterArguments()
			With filterArgs
				.ClearFilterParameters()
				.Id("=") = value
				Return RecordExists(filterArgs)
			End With
		End If
	End Function
#End Region

#Region " GetIdByCode "
	''' <summary>
	''' Shadows the base method with an Integer-typed wrapper over the generic base GetIdByCode.
	''' </summary>
	Public Shadows Function GetIdByCode(ByVal value As String) As Integer
		Return MyBase.GetIdByCode(Of Integer)(value)
	End Function
#End Region

#Region "Common Save Functionality"

	''' <summary>
	''' Prepares a row by way of a throwaway instance, so the new row takes this class's column
	''' layout and defaults from mDataTableInit.
	''' </summary>
	Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
		' The temporary object shares this object's system arguments and transaction.
		Dim tempObj As New PackagingMaterialSetMaterial(mSysArgs, mDbTransaction)
		Dim newDataRow As DataRow = tempObj.mDataTable.NewRow
		' Hands the target row, the blank template row and the ordered field list to the base
		' overload.
		InitDataRow(dataRow, newDataRow, FieldNames.ToArray)
	End Sub
#End Region

#Region "Open Record"

	''' <summary>
	''' Returns the same ordered list used by InitDataRow, so the base class sees the columns in the
	''' order of OpenRecordSelect.
	''' </summary>
	Public Overrides Function GetFieldNames() As String()
		Return FieldNames.ToArray
	End Function

	''' <summary>
	''' Opens one record by id through a fresh Id filter. CInt(Nothing) is 0 in VB, so Nothing gets
	''' the same failure result as 0 without any query.
	''' </summary>
	Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
		' A non-numeric value makes CInt throw an InvalidCastException, which this method does not
		' catch.
		If CInt(value) = 0 Then
			Return New MethodResult(MethodResultStatus.Failure, "Unable to open record where Id has not been specified.")
		Else
			Dim filterArgs As New FilterArguments()
			With filterArgs
				.ClearFilterParameters()
				.Id("=") = value
				Return OpenRecordByFilterArguments(filterArgs)
			End With
		End If
	End Function
#End Region

#Region "Open Record By Filter Arguments"
	''' <summary>
	''' Only forwards to the base implementation.
	''' </summary>
	Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
		Return MyBase.OpenRecordByFilterArguments(filterArgs)
	End Function
#End Region

#Region "Save Record"

	'Added by system. Do not modify
	Public Overrides Function SaveRecord() As IMethodResult
		Return MyBase.SaveRecord()
	End Function
	'Added by system. Do not modify


	Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
		' Starts empty and ends up as either Success or the error result built in the Catch block.
		Dim methResult As IMethodResult = New MethodResult
		Dim myZalbeRexAction As IObjectEvents.zalbeRexAction
		' The audit and broadcast action is chosen before saving, because mbIsNew is cleared once
		' the insert succeeds.
		If mbIsNew Then myZalbeRexAction = IObjectEvents.zalbeRexAction.Save Else myZalbeRexAction = IObjectEvents.zalbeRexAction.Update

    ' Service and web clients hand the whole save to DalvaVanProvider. The validation, timestamp
    ' check and SQL below run only for the forms client.
    Select Case mSysArgs.ClientType
      ' The provider receives the whole object. Only its boolean result and error text decide the
      ' outcome, and the broadcast fires only when the provider reports success.
      Case ISystemArguments.ClientTypeIndex.Service, ISystemArguments.ClientTypeIndex.WebClient
        Dim methRes As New MethodResult
        ' methRes.ErrorMessage is passed in so the provider can fill in the failure text.
        If mSysArgs.DalvaVanProvider.SaveRecordData(Me, methRes.ErrorMessage) Then
          If broadCastEvents Then Me.Broadcast(myZalbeRexAction, Me.ID)
          methRes.Result = MethodResultStatus.Success
        Else
          methRes.Result = MethodResultStatus.SaveRecordUnsuccessful
        End If
        Return methRes
      Case Else   ' ISystemArguments.ClientTypeIndex.FormsClient.  Leave as is
        ' Cleared up front, so only a concurrency failure further down leaves it set.
        ReOpenRequired = False
        ' Field rules are checked first, then the timestamp check adds to the same list, so the
        ' caller gets every error in one result.
        Dim valErrs As List(Of IValidateRecordResult) = ValidateRecord()
        '
        ' Database integrity checks
        '
        ValidateRecordUsingDatabase(valErrs)
        '
        If valErrs.Count > 0 Then
          ' Any error stops the save before SQL is built, and the validation list travels back
          ' inside the result.
          Return New MethodResult(valErrs)
        End If
        '
        ' Saving without changes makes no sense and would fail the timestamp check
        '
        If Not Me.HasChanges Then Return New MethodResult(MethodResultStatus.Success)

        Try
          ' The caller passes mbIsNew as the insert flag, so the command text and its parameter
          ' directions agree.
          Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

          ' Zero affected rows means the UPDATE WHERE clause found no row with the loaded id and
          ' timestamp. ReOpenRequired tells the caller to reload before trying again.
          If Data.ExecuteNonQuery(mSysArgs, Me.mDbTransaction, myDbCommand) = 0 Then
            ReOpenRequired = True
            Return New MethodResult(MethodResultStatus.ConcurrencyError)
          End If
          If mbIsNew Then
            ' Only inserts read ReturnId, which the INSERT batch fills from SCOPE_IDENTITY().
            mDataRow(FieldNames.PackagingMaterialSetMaterialId) = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
          End If
          'Concurrency
          If Me.ConcurTimeStampFieldName.Length > 0 Then mDataRow(Me.ConcurTimeStampFieldName) = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")

          ' Audit runs before AcceptChanges, so anything it reads from the row still sees the
          ' pending changes.
          SaveRecordAudit(myZalbeRexAction)
          ' After this the row holds no pending changes, so an immediate second save returns
          ' Success at the HasChanges check without touching the database.
          Me.mDataRow.AcceptChanges()
          '
          If broadCastEvents Then Me.Broadcast(myZalbeRexAction, Me.ID)

          ' OldId now names the saved row, so the next update and timestamp check target it.
          OldId = Me.ID
          mbIsNew = False
          methResult.Result = MethodResultStatus.Success
        Catch ex As Exception
          ' Every exception from building or running the command, or from auditing or
          ' broadcasting, comes back as an error result rather than being thrown.
          methResult = New MethodResult("Error Saving Packaging Material Set Material", ex)
        End Try
        Return methResult
    End Select

	End Function

#End Region

#Region " Save Checked List Data"

	''' <summary>
	''' Syncs the link rows of one parent set with a checked list: checked materials gain a row if
	''' missing, unchecked ones lose theirs. For example, parent 3 with checked {5, 8} and unchecked
	''' {9} ensures rows (3,5) and (3,8) exist and removes (3,9).
	''' </summary>
	Public Overrides Function SaveCheckedListData(ByVal datObject As Torvovia.Interfaces.IDataObject, _
																				ByVal parentObjectTypeName As String, _
																				ByVal parentId As Object, _
																				ByVal checkedValues() As Object, _
																				ByVal unCheckedValues() As Object, _
																				ByVal optionalArgument As Object) _
			As IMethodResult
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Service, ISystemArguments.ClientTypeIndex.WebClient
        Dim methRes As New MethodResult
        If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, methRes.ErrorMessage) Then
          methRes.Result = MethodResultStatus.Success
        Else
          methRes.Result = MethodResultStatus.SaveRecordUnsuccessful
        End If
        Return methRes
      Case Else   ' ISystemArguments.ClientTypeIndex.FormsClient.  Leave as is
        ' This starting value is replaced on each pass; Object values are converted to Integer
        ' implicitly.
        Dim value As Integer = parentId
        Dim filterArgs As New PackagingMaterialSetMaterial.FilterArguments
        With filterArgs
          ' The same filter object is cleared and refilled on each pass, so conditions from one
          ' pass never leak into the next.
          For i As Integer = 0 To checkedValues.Length - 1
            value = checkedValues(i)
            .ClearFilterParameters()
            .PackagingMaterialSetId("=") = CInt(parentId)
            .PackagingMaterialId("=") = value
            ' AddNew reuses this very object, so whatever record it held before is replaced by
            ' each inserted link.
            If Not RecordExists(filterArgs) Then
              AddNew()
              PackagingMaterialSetId = CInt(parentId)
              PackagingMaterialId = value
              ' Saved without broadcasting; the first failure is returned at once and leaves the
              ' remaining values unprocessed.
              Dim methRes As IMethodResult = SaveRecord(False)
              If methRes.Result <> MethodResultStatus.Success Then Return methRes
            End If
          Next
          '
          ' Handle unchecked values to delete
          '
          For i As Integer = 0 To unCheckedValues.Length - 1
            ' Removal only happens when a matching row is present, so unchecking a value that was
            ' never linked is a no-op.
            value = unCheckedValues(i)
            .ClearFilterParameters()
            .PackagingMaterialSetId("=") = CInt(parentId)
            .PackagingMaterialId("=") = value
            If RecordExists(filterArgs) Then
              ' Set before deleting and never reset, so the flag stays True on this object after
              ' the call.
              Me.EnforceDelete = True
              ' Deletes by the parent-and-material filter, without broadcast and with warnings
              ' ignored.
              Dim methRes As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
              If methRes.Result <> MethodResultStatus.Success Then Return methRes
            End If
          Next
        End With

        ' Reached only when every insert and delete succeeded; empty arrays lead straight here.
        Return New MethodResult(MethodResultStatus.Success)
    End Select

	End Function

#End Region

#Region " Database Reserverd and Concurrency Fields "

	'Added by system. Do not modify
	Public Overrides ReadOnly Property HasChanges() As Boolean
		Get
			Return MyBase.HasChanges
		End Get
	End Property


#Region " Database Access Methods"
	''' <summary>
	''' Chooses INSERT or UPDATE by mbIsNew, then adds the field and output parameters that both
	''' statements share.
	''' </summary>
	Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
		'Adds parameters and return value parameter
    Dim myDbCommand As DbCommand
		' The statement type comes from mbIsNew while parameter directions come from bIsInsert, so
		' the two flags must agree; SaveRecord passes mbIsNew for both.
		If mbIsNew Then myDbCommand = CreateInsertDbCommand(myDb) Else myDbCommand = CreateUpdateDbCommand(myDb)
		SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
		Return myDbCommand
	End Function

	''' <summary>
	''' Inserts the four data columns plus DeletedDate. The key is left to the database, and
	''' CreatedDateTime and ConcurTimeStamp are not sent.
	''' </summary>
	Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
		Dim sbSql As New StringBuilder

		sbSql.Append("INSERT INTO [dbo].[PackagingMaterialSetMaterial](")
		sbSql.Append(PackagingMaterialSetMaterial.DISPLAY_FIELDNAME)
		sbSql.Append(", " & FieldNames.PackagingMaterialId)
		sbSql.Append(", " & FieldNames.Quantity)
		sbSql.Append(", " & FieldNames.QuantityPerPallet)
		sbSql.Append(", " & FieldNames.DeletedDate)
		sbSql.Append(") VALUES(")
		sbSql.Append(" @" & PackagingMaterialSetMaterial.DISPLAY_FIELDNAME)
		sbSql.Append(", @" & FieldNames.PackagingMaterialId)
		sbSql.Append(", @" & FieldNames.Quantity)
		sbSql.Append(", @" & FieldNames.QuantityPerPallet)
		sbSql.Append(", @" & FieldNames.DeletedDate)
		' The trailing SELECT runs in the same batch and reads back the new identity and the
		' database-set timestamp into the output parameters.
		sbSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackagingMaterialSetMaterial] WHERE " & FieldNames.PackagingMaterialSetMaterialId & "= SCOPE_IDENTITY()")
		Return myDb.GetSqlStringCommand(sbSql.ToString)
	End Function

	''' <summary>
	''' Builds the UPDATE, whose SET clause comes from the base SaveRecordUpdateSQLGet. It only
	''' touches the row whose id is OldId and whose timestamp still equals the one loaded.
	''' </summary>
	Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
		Dim sbSql As New StringBuilder

		sbSql.Append("UPDATE [dbo].[PackagingMaterialSetMaterial] SET ")
		sbSql.Append(SaveRecordUpdateSQLGet())
		' When another save has changed the timestamp, this WHERE matches nothing, and SaveRecord
		' turns the zero row count into a ConcurrencyError.
		sbSql.Append(" WHERE PackagingMaterialSetMaterialId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
		' Reads the current timestamp back so the next update compares against the new value;
		' ReturnId simply echoes the id.
		sbSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackagingMaterialSetMaterial] WHERE PackagingMaterialSetMaterialId=@WhereId")
		Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sbSql.ToString)
		' WhereId comes from OldId rather than ID, so the row loaded, not any id set in memory
		' since, is what gets updated.
		myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, Me.OldId)
		Return myDbCommand
	End Function

	''' <summary>
	''' Adds one input parameter per saved column, named to match the @ placeholders in both
	''' statements, then the timestamp and ReturnId parameters.
	''' </summary>
	Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
		'Fields...
		myDb.AddInParameter(myDbCommand, PackagingMaterialSetMaterial.DISPLAY_FIELDNAME, DbType.Int32, PackagingMaterialSetId)
		myDb.AddInParameter(myDbCommand, FieldNames.PackagingMaterialId, DbType.Int32, PackagingMaterialId)
		myDb.AddInParameter(myDbCommand, FieldNames.Quantity, DbType.Decimal, Quantity)
		myDb.AddInParameter(myDbCommand, FieldNames.QuantityPerPallet, DbType.Decimal, QuantityPerPallet)
		myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)

	  ' The DirectCast only works when the Database returns a SqlCommand; any other command type
	  ' throws InvalidCastException here.
	  Dim tsParam As SqlClient.SqlParameter = DirectCast(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
	  ' Inserts only read the timestamp back; updates also send the loaded one for the WHERE
	  ' comparison.
	  If bIsInsert Then
	  	tsParam.Direction = ParameterDirection.Output
	  Else
	  	tsParam.Direction = ParameterDirection.InputOutput
	  	tsParam.Value = Me.ConcurTimeStamp
	  End If
	  ' Filled by the SELECT at the end of either statement and read by SaveRecord after an
	  ' insert.
	  myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
	End Sub

#End Region

#End Region

#Region " Property Error Checking "


	'Added by system. Do not modify
	Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
		' Collects every failed rule rather than stopping at the first, so the caller can show
		' them all at once.
		Dim resCol As New List(Of IValidateRecordResult)

		'PackagingMaterialSetId
		If PackagingMaterialSetId = 0 Then
			resCol.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Packaging Material Set must be specified."))
		End If

    ' 0 is the column default for a new row, so leaving the material unset fails here.
    If PackagingMaterialId = 0 Then
      resCol.Add(New ValidateRecordResult(FieldNames.PackagingMaterialId, "Packaging Material must be specified."))
    End If

    ' Only Quantity is checked; QuantityPerPallet has no rule here.
    If Quantity = 0 Then
      resCol.Add(New ValidateRecordResult(FieldNames.Quantity, "Quantity must be specified."))
    End If

    Return resCol
	End Function
	'
	' Database integrity checks
	'	
	Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
		'
		' Concurrency (timestamp) checks
		'

		If Not IsTimeStampCurrent() Then
			' Added to the same list as the field errors, so SaveRecord stops before sending any
			' SQL.
			errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
		End If
	End Sub

	''' <summary>
	''' Asks the base overload whether a row with this OldId and this timestamp still exists in the
	''' database.
	''' </summary>
	Public Overrides Function IsTimeStampCurrent() As Boolean
		'
		' Concurrency check
		'
		If ConcurTimeStampFieldName.Length = 0 Then Return True
		Dim filterArgs As New PackagingMaterialSetMaterial.FilterArguments
		With filterArgs
			.ClearFilterParameters()
			' OldId is used rather than ID, matching the WHERE clause of the UPDATE.
			.Id("=") = CInt(Me.OldId)
			.ConcurTimeStamp("=") = Me.ConcurTimeStamp
		End With

		' The base overload receives a filter that also carries the constructor's default
		' DeletedDate parameter.
		Return IsTimeStampCurrent(filterArgs)

	End Function
#End Region

#Region "Delete Record"

	''' <summary>
	''' value must not be Nothing, since Equals is called on it. A boxed Integer 0 is rejected with
	''' a failure result before any client branch runs.
	''' </summary>
	Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
		' Equals(0) compares against a boxed Integer, so only an Integer 0 matches; a Long or
		' Decimal zero goes on to the delete path.
		If value.Equals(0) Then
			Return New MethodResult(MethodResultStatus.Failure, "Unable to delete " & Me.ClassNameAsWords & " & record where PackagingMaterialSetMaterialId has not been specified.")
		Else
      Select Case mSysArgs.ClientType
        Case ISystemArguments.ClientTypeIndex.Service, ISystemArguments.ClientTypeIndex.WebClient
          Dim methRes As New MethodResult
          If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, methRes.ErrorMessage) Then
            If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
            methRes.Result = MethodResultStatus.Success
          Else
            methRes.Result = MethodResultStatus.DeleteRecordUnsuccessful
          End If
          Return methRes
        Case Else   ' ISystemArguments.ClientTypeIndex.FormsClient.  Leave as is
          Try

            ' The record is loaded into this object first, so the checks below and the audit see
            ' its current field values.
            Dim methResult As IMethodResult = OpenRecord(value)
            '
            ' Ignore deleting records whose deleted date is already in the past.
            '
            If methResult.Result = MethodResultStatus.Success AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
              Return New MethodResult(MethodResultStatus.Success)
            End If
            ' A failed open is returned as is, with its own message.
            If methResult.Result <> MethodResultStatus.Success Then Return methResult
            '
            methResult = Me.DeleteRecordOK(value, True)
            If methResult.Result <> MethodResultStatus.Success Then Return methResult

            ' DeleteChildren in this class always succeeds, so in practice this step never stops
            ' the delete.
            methResult = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If methResult.Result <> MethodResultStatus.Success Then Return methResult

            '=============  Not EnforcedDelete Start

            Dim filterArgs As New FilterArguments()
            With filterArgs
              .ClearFilterParameters()
              .Id("=") = value
            End With
            ' The SQL comes from the base CreateDeleteDbCommand, driven by the Id filter just
            ' built, and runs on the shared transaction.
            Using myDbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
              Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
            End Using

            '=============  Not EnforcedDelete End


            RecordIsDeleted = True
            ' Audit and broadcast happen only after the command ran without an exception.
            DeleteRecordAudit()
            If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
            Return New MethodResult(MethodResultStatus.Success)

          Catch ex As Exception
            ' A SqlException with this error number has its message reworded by
            ' CreateForeignKeyConstraintErrorMessage. Any other exception is returned with its own
            ' message.
            If TypeOf ex Is System.Data.SqlClient.SqlException AndAlso DirectCast(ex, System.Data.SqlClient.SqlException).Number = 547 Then
              ' Database errors with this number are reworded by
              ' CreateForeignKeyConstraintErrorMessage; the original exception still travels
              ' inside the result.
              Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            Else
              Return New MethodResult("Error Deleting 'Packaging Material Set Material' Record: " & ex.Message, ex)
            End If
          End Try
      End Select
		End If
	End Function

	''' <summary>
	''' Service and web clients ask the provider, which fills the error and warning text. The forms
	''' branch runs its checks against the result created just above.
	''' </summary>
	Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
    Dim res As New MethodResult(MethodResultStatus.Failure)

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Service, ISystemArguments.ClientTypeIndex.WebClient
        ' The provider receives ignoreWarnings and decides; its boolean alone sets the result.
        If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, res.ErrorMessage, res.WarningMessage, ignoreWarnings) Then
          res.Result = MethodResultStatus.Success
        Else
          res.Result = MethodResultStatus.Failure
        End If
        Return res
      Case Else   ' ISystemArguments.ClientTypeIndex.FormsClient.  Leave as is

				' Holds the class name in words; nothing below uses it.
				Dim sObj As String = ClassNameAsWords

				If Len(res.ErrorMessage) > 0 Then Return res

				' With ignoreWarnings set, a fresh Success result is returned and any warning text
				' is dropped.
				If ignoreWarnings Then
					'Ignore warning messages
					Return New MethodResult(MethodResultStatus.Success)
				End If

				' A warning blocks the delete by returning the result while it is still marked
				' Failure.
				If Len(res.WarningMessage) > 0 Then Return res

				res.Result = MethodResultStatus.Success
				Return res

    End Select


	End Function
	''' <summary>
	''' Hands the ids to the base batch delete, with a new instance built from mSysArgs alone.
	''' </summary>
	Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
		Return DeleteRecordsByIds(New PackagingMaterialSetMaterial(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
	End Function

	'Added by system. Do not modify
	Public Overrides Function DeleteAllRecords() As IMethodResult
		' The new filter still carries the default DeletedDate parameter from the FilterArguments
		' constructor, so this deletes whatever rows that filter selects, with no broadcast and
		' warnings not ignored.
		Dim filterArgs As New FilterArguments()
		Return DeleteRecordsByFilterArguments(filterArgs, False, False)
	End Function

	''' <summary>
	''' This class has no child tables to remove, so the method always returns Success.
	''' </summary>
	Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
		Try
			Return New MethodResult(MethodResultStatus.Success)
		Catch ex As Exception
			Return New MethodResult("Error deleting child records for Packaging Material Set Material", ex)
		End Try
	End Function

	''' <summary>
	''' Builds a filter for the bulk deletes below. Without EnforceDelete the filter keeps the
	''' default DeletedDate parameter added by its constructor.
	''' </summary>
	Private Function GetDeleteFilterArguments() As PackagingMaterialSetMaterial.FilterArguments
		Dim filterArgs As New PackagingMaterialSetMaterial.FilterArguments
		' Clearing removes the constructor defaults, so the caller's condition alone decides which
		' rows are deleted.
		If EnforceDelete Then filterArgs.ClearFilterParameters() 'Delete all records regardless of deletedate etc
		Return filterArgs
	End Function

    'Made by system. Do not modify
    Public Function DeleteRecordsByPackagingMaterialSetId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

        ' Removes every link row of one set, within the bounds that GetDeleteFilterArguments
        ' leaves in place.
        Dim filterArgs As PackagingMaterialSetMaterial.FilterArguments = GetDeleteFilterArguments()
        With filterArgs
            .PackagingMaterialSetId("=") = value
            Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
        End With

    End Function
	'Made by system. Do not modify
	Public Function DeleteRecordsByPackagingMaterialId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

		' Removes every link row that points at one material, within the same bounds as the
		' set-based delete.
		Dim filterArgs As PackagingMaterialSetMaterial.FilterArguments = GetDeleteFilterArguments()
		With filterArgs
			.PackagingMaterialId("=") = value
			Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
		End With

	End Function

#End Region

#Region " ReActivate Record "
	''' <summary>
	''' Undeletes a record by clearing DeletedDate on a separate instance and saving it, so this
	''' object's own state is left untouched.
	''' </summary>
	Public Overrides Sub ReActivateRecord(ByVal value As Object)
		'Reactivate this record.
		If Me.DeletedDateFieldName.Length = 0 Then Exit Sub

		' A separate instance on the same transaction keeps the reload and save apart from
		' whatever this object holds.
		Dim obj As New PackagingMaterialSetMaterial(mSysArgs, mDbTransaction)
		Dim methResult As IMethodResult = obj.OpenRecord(value)

		If methResult.Result <> MethodResultStatus.Success Then
			Throw New ApplicationException(methResult.ErrorMessage)
		End If
		' Stepped back one minute before clearing. For example, a deleted date of 10:30 passes
		' 10:29 to the child reactivation.
		Dim originalDeletedDate As Date = obj.DeletedDate.AddMinutes(-1)
		' Going through the DeletedDate setter also resets RecordIsDeleted on that instance.
		obj.DeletedDate = Constants.EmptyDateValue
		methResult = obj.SaveRecord()
		If methResult.Result <> MethodResultStatus.Success Then
			Throw New ApplicationException(methResult.ErrorMessage)
		End If
		' Runs only after the parent save succeeded, since either failure above throws first.
		ReActivateChildRecords(value, originalDeletedDate)

	End Sub

	''' <summary>
	''' This class has no child records, so the body is empty.
	''' </summary>
	Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
	End Sub

#End Region

#Region " IQueryable Methods (Data Services)"

	'Added by system. Do not modify
    Public Function PackagingMaterialSetMaterials() As IQueryable(Of PackagingMaterialSetMaterial)
        Return PackagingMaterialSetMaterials(New PackagingMaterialSetMaterial.FilterArguments)
    End Function

    ''' <summary>
    ''' Loads every matching row into full objects and wraps the array with AsQueryable. Any LINQ
    ''' query a caller adds then runs in memory over loaded objects, not in SQL.
    ''' </summary>
    Private Function PackagingMaterialSetMaterials(ByVal filterArgs As IFilterArguments) As IQueryable(Of PackagingMaterialSetMaterial)
        Dim oArray As New List(Of PackagingMaterialSetMaterial)
        Dim datTable As DataTable
        Dim oBob As PackagingMaterialSetMaterial
        Dim sSelect As String = "SELECT  PackagingMaterialSetMaterialId, PackagingMaterialSetId, PackagingMaterialId, Quantity, QuantityPerPallet, DeletedDate, CreatedDateTime, ConcurTimeStamp " & _
                  "FROM [dbo].[PackagingMaterialSetMaterial]"
        Dim sOrderBy As String = String.Empty

        ' The command, with the filter's WHERE parameters, is disposed as soon as the table is
        ' read.
        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, Me.mDbTransaction, filterArgs, sSelect, sOrderBy)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        ' Each row becomes its own object on the same transaction, filled through
        ' OpenRecordByDataRow.
        For Each row As DataRow In datTable.Rows
            oBob = New PackagingMaterialSetMaterial(mSysArgs, mDbTransaction)
            oBob.OpenRecordByDataRow(row)
            oArray.Add(oBob)
        Next

        ' An empty result gives an empty queryable, never Nothing.
        Return oArray.ToArray.AsQueryable
    End Function
#End Region

#Region " ListAsDataTable "
	'Added by system. Do not modify
	Public Overrides Function ListAsDataTable() As DataTable
		Return ListAsDataTable(New PackagingMaterialSetMaterial.FilterArguments)
	End Function
	''' <summary>
	''' The forms branch supports only an empty OptionalStringArgument; any other value throws
	''' SystemException before a query is built.
	''' </summary>
	Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Service, ISystemArguments.ClientTypeIndex.WebClient
        Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

      Case Else   ' ISystemArguments.ClientTypeIndex.FormsClient.  Leave as is

        Dim sSelect As String
        Dim sOrderBy As String
        Dim sOptionClause As String

        ' Only the empty option picks the short list query and its ordering.
        Select Case filterArgs.OptionalStringArgument
          Case ""
            sSelect = LIST_SQL
            sOrderBy = LIST_SQL_ORDER_BY
            sOptionClause = ""
          Case Else
            Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' The WHERE text comes from the filter parameters, including the default DeletedDate
        ' parameter unless the caller cleared it.
        Dim sWhere As String = Data.CreateWhereFromArrayList(filterArgs)

        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, Me.mDbTransaction, filterArgs, sSelect, sWhere, sOrderBy, sOptionClause)
          Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
    End Select



	End Function

	''' <summary>
	''' Lists just the key and the set id, the latter under the caption "Packaging Material Set".
	''' </summary>
	Private Const LIST_SQL As String = _
					 "SELECT PackagingMaterialSetMaterialId, PackagingMaterialSetId As [Packaging Material Set] " & _
					 "FROM [dbo].[PackagingMaterialSetMaterial]"
	Private Const LIST_SQL_ORDER_BY As String = _
					 " ORDER BY PackagingMaterialSetId"
#End Region

#Region " FetchListForComboControl "
	'Added by system. Do not modify
	Public Overrides Function FetchListForComboControl() As DataTable
		Return FetchListForComboControl(New PackagingMaterialSetMaterial.FilterArguments)
	End Function

	''' <summary>
	''' Supplies an ID column plus the set description for combo boxes. Only an empty
	''' OptionalStringArgument is accepted.
	''' </summary>
	Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable

		Dim sSelect As String
		Dim sOrderBy As String
		Dim sOptionClause As String

		Select Case filterArgs.OptionalStringArgument
			Case ""
				sOptionClause = ""
				sOrderBy = ""
        ' A LEFT OUTER JOIN keeps link rows whose set is missing from the set table; their
        ' description comes back as NULL.
        sSelect = "SELECT  " & _
            "[dbo].[PackagingMaterialSetMaterial].PackagingMaterialSetMaterialId As [ID], " & _
            "[dbo].[PackagingMaterialSet].PackagingMaterialSetDescription AS [Packaging Material Set] " & _
          "FROM [dbo].[PackagingMaterialSetMaterial] " & _
         " LEFT OUTER JOIN [dbo].[PackagingMaterialSet] ON [dbo].[PackagingMaterialSetMaterial].PackagingMaterialSetId = [dbo].[PackagingMaterialSet].PackagingMaterialSetId"
        sOrderBy = " ORDER BY dbo.PackagingMaterialSet.PackagingMaterialSetDescription ASC"
      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select

    ' Filters, the WHERE text and the ordering by set description are handed to the base overload,
    ' which runs the query.
    Dim sWhere As String = Data.CreateWhereFromArrayList(filterArgs)
    Return FetchListForComboControl(filterArgs, sSelect, sWhere, sOrderBy, sOptionClause)
  End Function

  ''' <summary>
  ''' Reports whether the row is unique within the table, comparing only the columns the base
  ''' GetMappedFieldNames returns.
  ''' </summary>
  Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
    Dim mapArray(-1) As String

    ' Starts from an empty array and takes back whatever list the base class fills in.
    mapArray = GetMappedFieldNames(mapArray)
    Return Data.IsRecordUniqueInDataTable(datTable, row, mapArray)
  End Function

#End Region

#Region " FetchList "
	'Added by system. Do not modify
	Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
		Dim orderBySql As String = String.Empty
		Return FetchList(filterArgs, orderBySql)
	End Function


	''' <summary>
	''' Lists link rows with set and material details. A Nothing filter is replaced by a fresh one,
	''' which brings the default DeletedDate parameter along.
	''' </summary>
	Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
    ' Guarantees a filter object, so the OptionalStringArgument check and the WHERE builder never
    ' see Nothing.
    If filterArgs Is Nothing Then filterArgs = New PackagingMaterialSetMaterial.FilterArguments
		Dim sSelect As String
		Dim sFrom As String
		Dim sWhere As String
		Select Case filterArgs.OptionalStringArgument
			Case ""
        sSelect = "SELECT " & _
           "[dbo].[PackagingMaterialSetMaterial].PackagingMaterialSetMaterialId AS [ID], " & _
           "[dbo].[PackagingMaterialSet].PackagingMaterialSetId, " & _
           "[dbo].[PackagingMaterialSet].PackagingMaterialSetDescription AS [Packaging Material Set], " & _
           "[dbo].[PackagingMaterial].PackagingMaterialId, " & _
           "[dbo].[PackagingMaterial].PackagingMaterialDescription AS [Packaging Material], " & _
					"[dbo].[PackagingMaterialSetMaterial].Quantity AS [Quantity], " & _
           "[dbo].[PackagingMaterialSetMaterial].DeletedDate AS [Deleted Date], " & _
           "[dbo].[PackagingMaterialSetMaterial].ConcurTimeStamp AS [Concur Time Stamp] " & _
					"FROM [dbo].[PackagingMaterialSetMaterial] " & _
          " INNER JOIN dbo.[PackagingMaterialSet] ON [dbo].[PackagingMaterialSetMaterial].[PackagingMaterialSetId] = dbo.[PackagingMaterialSet].[PackagingMaterialSetId]" & _
          " INNER JOIN dbo.[PackagingMaterial] ON [dbo].[PackagingMaterialSetMaterial].[PackagingMaterialId] = dbo.[PackagingMaterial].[PackagingMaterialId]"
				sFrom = ""
			Case Else
				Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select
		' This query is what gets passed on. Its INNER JOINs drop rows lacking a matching set or
		' material, and it adds cost totals per row; for example, CostPerItem 2.50 with Quantity 4
		' gives TotalMaterialCost 10.00.
		sSelect = ("SELECT PackagingMaterialSetMaterial.PackagingMaterialSetMaterialId AS ID, PackagingMaterialSet.PackagingMaterialSetId, PackagingMaterialSet.PackagingMaterialSetDescription AS [Packaging Material Set], PackagingMaterial.PackagingMaterialId, PackagingMaterial.PackagingMaterialDescription AS [Packaging Material], PackagingMaterial.PackagingMaterialCode AS [Code], PackagingMaterialSetMaterial.Quantity, PackagingMaterial.CostPerItem, PackagingMaterial.InvoiceChargeRate," & _
     " PackagingMaterialSetMaterial.DeletedDate AS [Deleted Date], PackagingMaterialSetMaterial.ConcurTimeStamp AS [Concur Time Stamp], PackagingMaterial.CostPerItem * PackagingMaterialSetMaterial.Quantity AS 'TotalMaterialCost', PackagingMaterial.InvoiceChargeRate * PackagingMaterialSetMaterial.Quantity AS 'TotalMaterialChargeRate', PackagingMaterial.ProposedRate" & _
     " FROM PackagingMaterialSetMaterial INNER JOIN PackagingMaterialSet ON PackagingMaterialSetMaterial.PackagingMaterialSetId = PackagingMaterialSet.PackagingMaterialSetId" & _
     " INNER JOIN PackagingMaterial ON PackagingMaterialSetMaterial.PackagingMaterialId = PackagingMaterial.PackagingMaterialId")
		sFrom = ""
		' The WHERE text is built from the filter parameters and joined to the query by the base
		' FetchList.
		sWhere = Data.CreateWhereFromArrayList(filterArgs)

		Return FetchList(filterArgs, sSelect, sWhere, orderBySql, sFrom)

	End Function
#End Region

#Region " FetchDataSet "
	'Added by system. Do not modify
	Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
    ' Service and web clients forward to the provider. The forms branch names no fetches, so every
    ' fetchName throws there.
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Service, ISystemArguments.ClientTypeIndex.WebClient
        Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

      Case Else   ' ISystemArguments.ClientTypeIndex.FormsClient.  Leave as is
        ' No named fetch is defined here, so Case Else catches every name.
        Select Case fetchName
          Case Else
            Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select

    End Select


	End Function
	'Added by system. Do not modify
	Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
    ' The forms branch supports no operations: it always returns False with an explanatory errmsg.
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Service, ISystemArguments.ClientTypeIndex.WebClient
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

      Case Else   ' ISystemArguments.ClientTypeIndex.FormsClient.  Leave as is
        Select Case methodName
          Case Else
            errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
            Return False
        End Select
    End Select

	End Function
	'Added by system. Do not modify
	Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
    ' Same pattern as the string overload, but with a DataSet payload; the forms branch always
    ' returns False.
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Service, ISystemArguments.ClientTypeIndex.WebClient
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

      Case Else   ' ISystemArguments.ClientTypeIndex.FormsClient.  Leave as is
        Select Case fetchName
          Case Else
            errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
            Return False
        End Select
    End Select

	End Function

#End Region

#Region " ForeignFieldLoads "

#Region " ListAsPackagingMaterialSetMaterials "

  'Added by system. Do not modify
  Public Function ListAsPackagingMaterialSetMaterials() As List(Of PackagingMaterialSetMaterial)
    Return ListAsPackagingMaterialSetMaterials(Nothing)
  End Function

  ''' <summary>
  ''' Same loading as the queryable version but returns a List; the public overload passes Nothing
  ''' as the filter.
  ''' </summary>
  Private Function ListAsPackagingMaterialSetMaterials(ByVal filterArgs As IFilterArguments) As List(Of PackagingMaterialSetMaterial)
    Dim oArray As New List(Of PackagingMaterialSetMaterial)
    Dim datTable As DataTable
    Dim oBob As PackagingMaterialSetMaterial
    Dim sSelect As String = "SELECT  PackagingMaterialSetMaterialId, PackagingMaterialSetId, PackagingMaterialId, Quantity, QuantityPerPallet, DeletedDate, CreatedDateTime, ConcurTimeStamp " & _
              "FROM [dbo].[PackagingMaterialSetMaterial]"
    Dim sOrderBy As String = String.Empty

    Using myDbCommand As DbCommand = Data.CreateCommand(mDb, Me.mDbTransaction, filterArgs, sSelect, sOrderBy)
      datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
    End Using

    ' Each row is wrapped in its own object sharing this object's transaction.
    For Each row As DataRow In datTable.Rows
      oBob = New PackagingMaterialSetMaterial(mSysArgs, mDbTransaction)
      oBob.OpenRecordByDataRow(row)
      oArray.Add(oBob)
    Next

    Return oArray
  End Function
#End Region
#Region " PackagingMaterialSetMaterialsByPackagingMaterialSetId "
	'Returns the requested records as filtered and sorted by optional caller arguments. Does not alter Object State. 
	'Added by system. Do not modify
    Public Function PackagingMaterialSetMaterialsByPackagingMaterialSetId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of PackagingMaterialSetMaterial)
        ' The helpers in this region all build the same two-part filter and differ only in the
        ' shape they return: queryable, DataTable, List or combo table.
        Dim filterArgs As New PackagingMaterialSetMaterial.FilterArguments
        With filterArgs
            ' Keeps rows whose DeletedDate is on or after the given date. The ">=" operator is
            ' passed as the property index.
            .DeletedDate(">=") = deletedDate
            .PackagingMaterialSetId("=") = value
        End With
        Return PackagingMaterialSetMaterials(filterArgs)
    End Function

	'Added by system. Do not modify
  Public Function ListAsDataTableByPackagingMaterialSetId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
		' The filter goes through ListAsDataTable, so for forms clients it gets the short list
		' columns.
		Dim filterArgs As New PackagingMaterialSetMaterial.FilterArguments
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.PackagingMaterialSetId("=") = value
		End With
    Return ListAsDataTable(filterArgs)
	End Function

	'Added by system. Do not modify
  Public Function ListAsPackagingMaterialSetMaterialsByPackagingMaterialSetId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of PackagingMaterialSetMaterial)
		Dim filterArgs As New PackagingMaterialSetMaterial.FilterArguments
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.PackagingMaterialSetId("=") = value
		End With
    Return ListAsPackagingMaterialSetMaterials(filterArgs)
	End Function

	'Added by system. Do not modify
  Public Function FetchListForComboControlByPackagingMaterialSetId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
		Dim filterArgs As New PackagingMaterialSetMaterial.FilterArguments
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.PackagingMaterialSetId("=") = value
		End With
    Return FetchListForComboControl(filterArgs)
	End Function
#End Region
#Region " PackagingMaterialSetMaterialsByPackagingMaterialId "
	'Returns the requested records as filtered and sorted by optional caller arguments. Does not alter Object State. 
	'Added by system. Do not modify
    Public Function PackagingMaterialSetMaterialsByPackagingMaterialId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of PackagingMaterialSetMaterial)
        ' Mirrors the set-based helpers, filtering on the material instead of the set.
        Dim filterArgs As New PackagingMaterialSetMaterial.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PackagingMaterialId("=") = value
        End With
        Return PackagingMaterialSetMaterials(filterArgs)
    End Function

	'Added by system. Do not modify
  Public Function ListAsDataTableByPackagingMaterialId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
		Dim filterArgs As New PackagingMaterialSetMaterial.FilterArguments
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.PackagingMaterialId("=") = value
		End With
    Return ListAsDataTable(filterArgs)
	End Function

	'Added by system. Do not modify
  Public Function ListAsPackagingMaterialSetMaterialsByPackagingMaterialId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of PackagingMaterialSetMaterial)
		Dim filterArgs As New PackagingMaterialSetMaterial.FilterArguments
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.PackagingMaterialId("=") = value
		End With
    Return ListAsPackagingMaterialSetMaterials(filterArgs)
	End Function

	'Added by system. Do not modify
  Public Function FetchListForComboControlByPackagingMaterialId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
		Dim filterArgs As New PackagingMaterialSetMaterial.FilterArguments
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.PackagingMaterialId("=") = value
		End With
    Return FetchListForComboControl(filterArgs)
	End Function
#End Region
#Region " PackagingMaterialSetMaterialsByDeletedDate "
	'Returns the requested records as filtered and sorted by optional caller arguments. Does not alter Object State. 
	'Added by system. Do not modify
    Public Function PackagingMaterialSetMaterialsByDeletedDate(ByVal value As Date) As IQueryable(Of PackagingMaterialSetMaterial)
        ' Filters on DeletedDate alone, so rows from every set and material are included.
        Dim filterArgs As New PackagingMaterialSetMaterial.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return PackagingMaterialSetMaterials(filterArgs)
    End Function

	'Added by system. Do not modify
  Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
		Dim filterArgs As New PackagingMaterialSetMaterial.FilterArguments
		With filterArgs
			.DeletedDate(">=") = value
		End With
    Return ListAsDataTable(filterArgs)
	End Function

	'Added by system. Do not modify
  Public Function ListAsPackagingMaterialSetMaterialsByDeletedDate(ByVal value As Date) As List(Of PackagingMaterialSetMaterial)
		Dim filterArgs As New PackagingMaterialSetMaterial.FilterArguments
		With filterArgs
			.DeletedDate(">=") = value
		End With
    Return ListAsPackagingMaterialSetMaterials(filterArgs)
	End Function

	'Added by system. Do not modify
  Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
		Dim filterArgs As New PackagingMaterialSetMaterial.FilterArguments
		With filterArgs
			.DeletedDate(">=") = value
		End With
    Return FetchListForComboControl(filterArgs)
	End Function
#End Region
#End Region

#Region " IN Queries "
#Region " RecordCountByPackagingMaterialSetId "
    'Added by system. Do not modify
    Public Function RecordCountByPackagingMaterialSetId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        ' Counts through the base RecordCount with the same two-part filter as the list helpers.
        Dim filterArgs As New PackagingMaterialSetMaterial.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PackagingMaterialSetId("=") = value
        End With
        Return RecordCount(filterArgs)
    End Function
#End Region
#Region " RecordCountByPackagingMaterialId "
    'Added by system. Do not modify
    Public Function RecordCountByPackagingMaterialId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New PackagingMaterialSetMaterial.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PackagingMaterialId("=") = value
        End With
        Return RecordCount(filterArgs)
    End Function
#End Region
#Region " RecordCountByDeletedDate "
    'Added by system. Do not modify
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New PackagingMaterialSetMaterial.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return RecordCount(filterArgs)
    End Function
#End Region
#End Region

#Region "General Area"
	'Added by system. Do not modify
	Public Sub New()
	End Sub
  ''' <summary>
  ''' Each constructor forwards to the matching base constructor.
  ''' </summary>
  Public Sub New(ByVal sysArgs As ISystemArguments)
    MyBase.New(sysArgs)
  End Sub

  Public Sub New(ByVal transaction As DbTransaction)
    MyBase.New(transaction)
  End Sub

  Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
    MyBase.New(sysArgs, transaction)
  End Sub

  ''' <summary>
  ''' Runs the base setup first, then sets this class's defaults.
  ''' </summary>
  Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
    MyBase.NewCommon(sysArgs, transaction)
    'Set class defaults here..
    Me.ClassNameAsWords = ClassNameToText
    ' Tells the base class that this table carries a DeletedDate column.
    UsesDeletedDate = True
  End Sub

	''' <summary>
	''' Supplies the full-column SELECT from FieldNames to the base open methods.
	''' </summary>
	Public Overrides Function GetOpenRecordSelect() As String
		Return FieldNames.OpenRecordSelect
	End Function

  ''' <summary>
  ''' Exposes the row as a column-to-value dictionary and can rebuild the object state from one.
  ''' </summary>
  Public Overrides Property RecordData() As Dictionary(Of Object, Object)
    Get
      'Return the current row fields and values
      Return Data.DataRowToRecordData(mDataRow)
    End Get
    Set(ByVal Value As Dictionary(Of Object, Object))
      'When we know the fields and values
      If mDataRow Is Nothing Then NewData()
      ' A row is created first when none exists, so the copy always has a target.
      Data.RecordDataToDataRow(Value, mDataRow)
      '
      ' Concurrency fix
      '
      Me.OldId = Me.ID

      ' A key of 0, the column default, marks the record as unsaved, so the next save inserts it.
      mbIsNew = (CInt(mDataRow(FieldNames.PackagingMaterialSetMaterialId)) = 0)
      ' Derived from the copied date, in line with the DeletedDate setter.
      RecordIsDeleted = (Me.DeletedDate <> Constants.EmptyDateValue)   'Logical delete
    End Set
  End Property

	''' <summary>
	''' Builds the in-memory column layout that backs every property. The column names and types
	''' must match FieldNames and the SQL column lists.
	''' </summary>
	Protected Overrides Sub mDataTableInit()

    mDataTable = New DataTable
    With mDataTable
      Dim datCol As DataColumn

      ' Integer columns default to 0, which ValidateRecord and OpenRecord read as "not set".
      datCol = New DataColumn(FieldNames.PackagingMaterialSetMaterialId, GetType(Integer))
      datCol.DefaultValue = 0
      .Columns.Add(datCol)

      datCol = New DataColumn(PackagingMaterialSetMaterial.DISPLAY_FIELDNAME, GetType(Integer))
      datCol.DefaultValue = 0
      .Columns.Add(datCol)
      datCol = New DataColumn(FieldNames.PackagingMaterialId, GetType(Integer))
      datCol.DefaultValue = 0
      .Columns.Add(datCol)
      datCol = New DataColumn(FieldNames.Quantity, GetType(Decimal))
      datCol.DefaultValue = 0
      .Columns.Add(datCol)
      datCol = New DataColumn(FieldNames.QuantityPerPallet, GetType(Decimal))
      datCol.DefaultValue = 0
      .Columns.Add(datCol)
      ' Defaults to the empty date, so a fresh row reads as not deleted.
      datCol = New DataColumn(FieldNames.DeletedDate, GetType(Date))
      datCol.DefaultValue = Constants.EmptyDateValue
      .Columns.Add(datCol)
      ' No default is set, so this column stays DBNull until AddNew or a load fills it.
      datCol = New DataColumn(FieldNames.CreatedDateTime, GetType(Date))
      .Columns.Add(datCol)
      ' The timestamp column defaults to Nothing, so an unsaved row has no timestamp to compare.
      datCol = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
      datCol.DefaultValue = Nothing
      .Columns.Add(datCol)

    End With

  End Sub
#End Region



End Class
