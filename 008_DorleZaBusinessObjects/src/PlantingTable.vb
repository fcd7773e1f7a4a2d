' Maps one row of the PlantingTable database table onto a business object whose values live in a
' single DataRow (mDataRow), with the columns and defaults set up by mDataTableInit. Reads go
' through FilterArguments, which collects column conditions that the shared Data helpers turn into
' WHERE clauses. Writes build parameterized INSERT or UPDATE text whose output parameters return
' the new id and the row timestamp. Most operations branch on mSysArgs.ClientType: thin and remote
' clients hand the call to DalvaVanProvider, while other clients run SQL directly inside
' mDbTransaction. Saving depends on mbIsNew and OldId being kept in step by AddNew, Clone,
' RecordData and SaveRecord, and ReActivateRecord clears DeletedDate on a record and its Planting
' children.
Imports DorleZa.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.Common
Imports System.ComponentModel.DataAnnotations
Imports System.Text
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Runtime.Serialization
Imports System.Linq


''' <summary>
''' Every column value is held in the inherited mDataRow, and the typed properties below only read
''' and write that row. A column added to the table must therefore also be added to mDataTableInit,
''' FieldNames and each literal SELECT string.
''' </summary>
<DataContract()> _
Public Class PlantingTable
	Inherits BaseBusinessClass

	''' <summary>
	''' Serves as both the column name and the property name of the code, so GetPropertysFieldName,
	''' FindMember, DisplayMember and the validation errors can all use it directly.
	''' </summary>
	Public Const DISPLAY_FIELDNAME As String = "PlantingTableCode"
	''' <summary>
	''' Copied into ClassNameAsWords by NewCommon, so it appears in this class's delete and open
	''' error messages.
	''' </summary>
	Public Const ClassNameToText As String = "Planting Table"
	''' <summary>
	''' Bracketed table name passed to every FilterArguments call so each condition is qualified
	''' with the table; TableName also returns it.
	''' </summary>
	Public Const TABLE_NAME As String = "[dbo].[PlantingTable]"
    ''' <summary>
    ''' Cache behind the SupplierModule property, which reopens it whenever its ID stops matching
    ''' SupplierModuleId.
    ''' </summary>
    Private _supplierModule As SupplierModule
    Public SkipDbUniquesness As Boolean
#Region " Property Descriptions "

	''' <summary>
	''' Attached to the ConcurTimeStamp field when IsTimeStampCurrent reports that the loaded
	''' timestamp no longer matches the row.
	''' </summary>
	Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
	''' <summary>
	''' Used by ListAsDataTable on thick clients; the code column is aliased to a spaced caption,
	''' while the id keeps its column name.
	''' </summary>
	Private Const LIST_SQL As String = "SELECT PlantingTableId, PlantingTableCode As [Planting Table Code] FROM [dbo].[PlantingTable]"
	Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PlantingTableCode"

#End Region

#Region " Fields Names "

	''' <summary>
	''' Column name constants shared by the data row, the parameters and the filters. The literal
	''' SQL strings elsewhere in the class do not use these constants, so a rename must be made in
	''' both places.
	''' </summary>
	Public Class FieldNames
	''' <summary>
	''' Holds the same value as PlantingTableId, for callers that ask for a generic Id field name.
	''' </summary>
	Public Const Id As String = "PlantingTableId"

		Public Const PlantingTableId As String = "PlantingTableId"
		Public Const PlantingTableCode As String = "PlantingTableCode"
        Public Const SupplierModuleId As String = "SupplierModuleId"
		Public Const DeletedDate As String = "DeletedDate"
		Public Const CreatedDateTime As String = "CreatedDateTime"
		Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

		''' <summary>
		''' Its column list matches ToArray and the SELECT text in PlantingTables,
		''' ListAsPlantingTables and GetOpenRecordSelect, which repeat the string instead of
		''' referencing this constant.
		''' </summary>
		Public Const OpenRecordSelect As String = "SELECT  PlantingTableId, PlantingTableCode, SupplierModuleId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PlantingTable]"


		''' <summary>
		''' Follows the column order built in mDataTableInit; InitDataRow and GetFieldNames use this
		''' list to decide which columns to handle.
		''' </summary>
		Public Shared Function ToArray() As String()
			Return New String() {FieldNames.PlantingTableId, FieldNames.PlantingTableCode, FieldNames.SupplierModuleId, FieldNames.DeletedDate, FieldNames.CreatedDateTime, FieldNames.ConcurTimeStamp}
		End Function

	End Class

#End Region

#Region "Filter Arguments Helper Class"

	''' <summary>
	''' Builds typed WHERE conditions. Each property takes an optional comparison operator as its
	''' index, so .Id("&lt;&gt;") = 5 records PlantingTableId &lt;&gt; 5 through SetFilter, and the
	''' getter reads back the stored value or the given default.
	''' </summary>
	Public Class FilterArguments
		Inherits BaseFilterArguments


		''' <summary>
		''' Every new instance starts with the base class's default DeletedDate condition. Callers
		''' that build exact lookups call ClearFilterParameters before adding their own conditions,
		''' as OpenRecord and the validation code do.
		''' </summary>
		Public Sub New()

            AddDefaultDeletedDateParameter(PlantingTable.TABLE_NAME, FieldNames.DeletedDate)

		End Sub

        ''' <summary>
        ''' The getter returns 0 when no Id condition has been set.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(PlantingTable.TABLE_NAME, FieldNames.PlantingTableId, 0)
			End Get
			Set(value As Integer)
				SetFilter(PlantingTable.TABLE_NAME, FieldNames.PlantingTableId, DbType.Int32, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' The getter returns an empty string when no code condition has been set;
		''' OpenRecordByPlantingTableCode and the uniqueness check set it with "=".
		''' </summary>
		Public Property PlantingTableCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(PlantingTable.TABLE_NAME, FieldNames.PlantingTableCode, "")
			End Get
			Set(value As String)
				SetFilter(PlantingTable.TABLE_NAME, FieldNames.PlantingTableCode, DbType.String, value, arithOperator)
			End Set
		End Property

        ''' <summary>
        ''' Used by the uniqueness check and by the ...BySupplierModuleId helpers; the getter falls
        ''' back to 0.
        ''' </summary>
        Public Property SupplierModuleId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(PlantingTable.TABLE_NAME, FieldNames.SupplierModuleId, 0)
            End Get
            Set(value As Integer)
                SetFilter(PlantingTable.TABLE_NAME, FieldNames.SupplierModuleId, DbType.Int32, value, arithOperator)
            End Set
        End Property

		''' <summary>
		''' The getter falls back to Date.MinValue. The list and count helpers set this with "&gt;="
		''' to apply a deleted-date threshold.
		''' </summary>
		Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
			Get
				Return GetFilterValue(Of Date)(PlantingTable.TABLE_NAME, FieldNames.DeletedDate, Date.MinValue)
			End Get
			Set(value As Date)
				SetFilter(PlantingTable.TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' Sets a from/to pair on DeletedDate through SetDateRange instead of a single comparison.
		''' </summary>
		Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
			SetDateRange(PlantingTable.TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
		End Sub

		''' <summary>
		''' Follows the same pattern as DeletedDate, but for the creation time, with a range form
		''' just below.
		''' </summary>
		Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
			Get
				Return GetFilterValue(Of Date)(PlantingTable.TABLE_NAME, FieldNames.CreatedDateTime, Date.MinValue)
			End Get
			Set(value As Date)
				SetFilter(PlantingTable.TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
			End Set
		End Property
		Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
			SetDateRange(PlantingTable.TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
		End Sub

		''' <summary>
		''' Compared as DbType.Binary. IsTimeStampCurrent uses it with "=" to test whether the row
		''' still carries the timestamp this object loaded.
		''' </summary>
		Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
			Get
				Return GetFilterValue(Of Byte())(PlantingTable.TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
			End Get
			Set(value As Byte())
				SetFilter(PlantingTable.TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
			End Set
		End Property

	End Class

	''' <summary>
	''' Lets base-class code create filters of this table's type without knowing the concrete class.
	''' </summary>
	Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
		Return New FilterArguments
	End Function

#End Region

#Region "DbParameter Helper Functions"

	''' <summary>
	''' Translates a reflected property name into its column for filter expressions. "ID" maps to
	''' PlantingTableId, and the code property maps to its own column. Any other member, such as
	''' SupplierModule or Plantings, raises NotSupportedException with the member name.
	''' </summary>
	Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
		Select Case m.Name
			Case "ID"
				Return FieldNames.PlantingTableId
			Case DISPLAY_FIELDNAME
				Return DISPLAY_FIELDNAME
            Case "SupplierModuleId"
                Return FieldNames.SupplierModuleId
            Case "DeletedDate"
				Return FieldNames.DeletedDate
			Case "CreatedDateTime"
				Return FieldNames.CreatedDateTime
			Case "ConcurTimeStamp"
				Return FieldNames.ConcurTimeStamp
			Case Else
				Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
		End Select
	End Function

#End Region

#Region "GenericUI"
	Public Overrides ReadOnly Property GenericUIEnabled As Boolean
		Get
			Return False
		End Get
	End Property

#End Region

#Region "Custom Interface Properties"

	''' <summary>
	''' The display text is UniqueDescription, which here is the code alone.
	''' </summary>
	Public Overrides Function ToString() As String
		Return UniqueDescription
	End Function

	Public Overrides ReadOnly Property UniqueDescription As String
		Get
			' The builder starts empty, so the separator is never added and the result equals
			' PlantingTableCode; for code "T01" the string is "T01".
			Dim sUnique As New System.Text.StringBuilder
			If sUnique.Length > 0 Then sUnique.Append(", ")
            sUnique.Append(PlantingTableCode)
			Return sUnique.ToString
		End Get
	End Property
	Public Overrides ReadOnly Property FindMember As String
		Get
			Return DISPLAY_FIELDNAME
		End Get
	End Property

	''' <summary>
	''' PrimaryKeyFieldName and ValueMember both return the id column, while DisplayMember and
	''' FindMember return the code column.
	''' </summary>
	Public Overrides ReadOnly Property PrimaryKeyFieldName As String
		Get
            Return FieldNames.PlantingTableId
		End Get
	End Property


	Public Overrides ReadOnly Property ValueMember As String
		Get
            Return FieldNames.PlantingTableId
		End Get
	End Property

	Public Overrides ReadOnly Property DisplayMember As String
		Get
			Return DISPLAY_FIELDNAME
		End Get
	End Property

	Public Overrides ReadOnly Property TableName As String
		Get
			Return TABLE_NAME
		End Get
	End Property

	Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
		Get
			Return MyBase.ObjectHasBeenUpdated
		End Get
	End Property

#End Region

#Region "Field Properties"

	''' <summary>
	''' Typed As Object. A DBNull id reads back as 0, the same value mDataTableInit gives a fresh
	''' row, so 0 means a row not yet saved. Setting Nothing or DBNull stores DBNull.
	''' </summary>
	Public Overrides Property ID As Object
		Get
			If IsDBNull(mDataRow(FieldNames.PlantingTableId)) Then Return 0
			Return mDataRow(FieldNames.PlantingTableId)
		End Get
		Set(value As Object)
			If value Is Nothing OrElse IsDBNull(value) Then
				mDataRow(FieldNames.PlantingTableId) = DBNull.Value
			Else
				mDataRow(FieldNames.PlantingTableId) = value
			End If
		End Set
	End Property


    ''' <summary>
    ''' The value is trimmed on write, so "  T01 " is stored as "T01" and the 20-character limit is
    ''' measured on the trimmed text. ValidateRecord separately rejects an empty code, and
    ''' ValidateRecordUsingDatabase rejects a code already used under the same SupplierModuleId.
    ''' </summary>
    <ComponentModel.DisplayName("Code"), RadPropertyKey("[dbo].[PlantingTable]", "PlantingTableCode"), StringLength(20), Required(ErrorMessage:="Code is required")> _
Public Property PlantingTableCode As String
		Get
			Return mDataRow(FieldNames.PlantingTableCode)
		End Get
		Set(value As String)
			mDataRow(FieldNames.PlantingTableCode) = Trim(value)
		End Set
	End Property

    ''' <summary>
    ''' A new row holds -1 here, the mDataTableInit default. ValidateRecord rejects -1 along with 0
    ''' and negatives, so a supplier module must be chosen before saving.
    ''' </summary>
    <ComponentModel.DisplayName("Supplier Module"), RadPropertyKey("[dbo].[PlantingTable]", "SupplierModuleId"), Required(ErrorMessage:="Supplier Module is required"), UIHint("DDLSupplierModules"), RadListFilterAttribute(True, 0)> _
    Public Property SupplierModuleId As Integer
        Get
            Return mDataRow(FieldNames.SupplierModuleId)
        End Get
        Set(value As Integer)
            mDataRow(FieldNames.SupplierModuleId) = value
        End Set
    End Property

    ''' <summary>
    ''' Loads the referenced SupplierModule on demand, using this object's mSysArgs and transaction,
    ''' and keeps it in _supplierModule. On each read the cached ID is compared with
    ''' SupplierModuleId: if they differ, -1 puts the cache back into new-record state and any other
    ''' id reopens it. Changing SupplierModuleId from 7 to 9 therefore makes the next read open
    ''' record 9.
    ''' </summary>
    Public ReadOnly Property SupplierModule As SupplierModule
        Get
            ' The first read creates a blank record, so the ID comparison below decides whether a
            ' stored record has to be opened.
            If _supplierModule Is Nothing Then
                _supplierModule = New SupplierModule(mSysArgs, mDbTransaction)
                _supplierModule.AddNew()
            End If
            With _supplierModule
                If CInt(.ID) <> SupplierModuleId Then
                    If SupplierModuleId = -1 Then
                        .AddNew()
                    Else
                        ' A failed open clears the cache before throwing, so the next read starts
                        ' from a fresh object instead of reusing the one whose open failed.
                        Dim result As IMethodResult = .OpenRecord(SupplierModuleId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            _supplierModule = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _supplierModule
        End Get
    End Property

	''' <summary>
	''' The setter keeps RecordIsDeleted in step with the stored value.
	''' </summary>
	<ComponentModel.DisplayName("Deleted Date"), RadPropertyKey("[dbo].[PlantingTable]", "DeletedDate"), DisplayFormat(DataFormatString:=("{0:dd/MM/yy}"))> _
Public Property DeletedDate As Date
		Get
			Return mDataRow(FieldNames.DeletedDate)
		End Get
		Set(value As Date)
			' Date.MinValue, which is what Nothing becomes for a Date, is replaced by
			' Constants.EmptyDateValue. Both therefore leave RecordIsDeleted False, while any
			' other date sets it True.
			If value = Date.MinValue Then value = Constants.EmptyDateValue
			RecordIsDeleted = value <> Constants.EmptyDateValue
			mDataRow(FieldNames.DeletedDate) = value
		End Set
	End Property

	''' <summary>
	''' Read-only here; AddNew fills it with Date.Now for new rows. A DBNull value reads as Nothing,
	''' which for a Date is Date.MinValue.
	''' </summary>
	<ComponentModel.DisplayName("Created Date Time"), RadPropertyKey("[dbo].[PlantingTable]", "CreatedDateTime"), DisplayFormat(DataFormatString:=("{0:dd/MM/yy}"))> _
Public ReadOnly Property CreatedDateTime As Date
		Get
			If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then Return Nothing
			Return mDataRow(FieldNames.CreatedDateTime)
		End Get
	End Property

	''' <summary>
	''' The row version used for optimistic concurrency. It is loaded with the record, sent as the
	''' update's WHERE value, and replaced by the value the save command returns.
	''' </summary>
	<ComponentModel.DisplayName("Concur Time Stamp"), RadPropertyKey("[dbo].[PlantingTable]", "ConcurTimeStamp"), UIHint("HiddenInput")> _
Public Overrides Property ConcurTimeStamp As Byte()
		Get
			If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then Return Nothing
			Return mDataRow(FieldNames.ConcurTimeStamp)
		End Get
		Set(value As Byte())
			mDataRow(FieldNames.ConcurTimeStamp) = value
		End Set
	End Property

#End Region

#Region "Child Relationships"

    ''' <summary>
    ''' Not cached: each read builds a new Planting with this object's arguments and transaction and
    ''' fetches the children for ID, passing CreatedDateTime as the date argument.
    ''' </summary>
    Public ReadOnly Property Plantings As List(Of Planting)
        Get
            Dim objPlanting As New Planting(mSysArgs, mDbTransaction)
            Return objPlanting.ListAsPlantingsByPlantingTableId(ID, CreatedDateTime)
        End Get
    End Property

#End Region
	
#Region "AddNew"

	''' <summary>
	''' Resets this object to an unsaved row. mbIsNew makes the next save insert, and OldId 0 is
	''' what the concurrency check will use. The new row takes mDataTableInit's defaults before the
	''' creation time and the empty deleted date are filled in.
	''' </summary>
	Public Overrides Sub AddNew()
		mbIsNew = True
		OldId = 0
		RecordIsDeleted = False
		mDataRow = CreateDataRow()
		mDataRow(FieldNames.CreatedDateTime) = Date.Now
		mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue
	End Sub

	''' <summary>
	''' Keeps the loaded column values but marks the row as unsaved, so the next SaveRecord inserts
	''' a copy with a new identity. ConcurTimeStamp is left as it was; on insert the timestamp
	''' parameter is output only.
	''' </summary>
	Public Overrides Sub Clone()
		mbIsNew = True
		OldId = 0
		mDataRow(FieldNames.PlantingTableId) = 0
	End Sub

#End Region

#Region "RecordExists"

    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
	End Function

	''' <summary>
	''' Checks by id. DBNull gives False without a query; otherwise a fresh filter holding only
	''' PlantingTableId = value goes to the filter overload, which defers to the base class.
	''' </summary>
	Public Overrides Function RecordExists(value As Object) As Boolean
		If IsDBNull(value) Then Return False
		Dim objFilterArgs As New FilterArguments
		With objFilterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        Return Me.RecordExists(objFilterArgs)
    End Function

#End Region

#Region " InitDataRow "

	''' <summary>
	''' Builds a throwaway PlantingTable only to get an empty row with this table's schema and
	''' defaults. It then hands both rows and the column list to the base overload.
	''' </summary>
	Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
		Dim datatable As System.Data.DataTable = New PlantingTable(mSysArgs, mDbTransaction).mDataTable
		Dim newRow As System.Data.DataRow = datatable.NewRow
		InitDataRow(dataRow, newRow, FieldNames.ToArray)
	End Sub

#End Region

#Region "GetIdByCode"

    '''' <summary>
    ''''     Get the record ID for a particular Planting Table Code
    '''' </summary>
    '''' <remarks>
    ''''     <para>If the record is not found, returns 0</para>
    '''' </remarks>
    Public Function GetIdByCode(ByVal value As String) As Integer
		Return MyBase.GetIdByCode(Of Integer)(value)
	End Function

#End Region

#Region "GetFieldNames"

	Public Overrides Function GetFieldNames() As String()
		Return FieldNames.ToArray
	End Function

#End Region

#Region "Open Record"

	''' <summary>
	''' CInt(value) = Nothing compares with 0, so an id of 0 fails at once with a Failed result and
	''' no query. Any other id becomes a single equality filter after the default conditions are
	''' cleared.
	''' </summary>
	Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult	'IMethodResult
		If CInt(value) = Nothing Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
		Dim objFilterArgs As New FilterArguments
		With objFilterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        Return OpenRecordByFilterArguments(objFilterArgs)
	End Function

    Public Overloads Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

	''' <summary>
	''' Opens by exact code match without narrowing by supplier module. ValidateRecordUsingDatabase
	''' keeps codes unique only within one SupplierModuleId, so the same code can exist under
	''' several modules.
	''' </summary>
	Public Function OpenRecordByPlantingTableCode(ByVal plantingTableCode As String) As IMethodResult
		Dim objFilterArgs As New FilterArguments
		With objFilterArgs
            .ClearFilterParameters()
            .PlantingTableCode("=") = plantingTableCode
        End With
        Return OpenRecordByFilterArguments(objFilterArgs)
	End Function

#End Region

#Region "RecordExists"

	''' <summary>
	''' Uses the same code-only filter as OpenRecordByPlantingTableCode, so a match under any
	''' supplier module counts.
	''' </summary>
	Public Function RecordExistsForPlantingTableCode(ByVal plantingTableCode As String) As Boolean
		Dim objFilterArgs As New FilterArguments
		With objFilterArgs
            .ClearFilterParameters()
            .PlantingTableCode("=") = plantingTableCode
        End With
        Return Me.RecordExists(objFilterArgs)
	End Function

#End Region

#Region " SaveRecord "

	Public Overrides Function SaveRecord() As IMethodResult	'IMethodResult
		Return MyBase.SaveRecord()
	End Function

	''' <summary>
	''' Reports validation, concurrency and database failures as a MethodResult instead of throwing.
	''' objAction records whether this save is an insert or an update, for auditing and
	''' broadcasting.
	''' </summary>
	Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult	'IMethodResult
		Dim result As IMethodResult = New Torvovia.Core.MethodResult
		Dim objAction As IObjectEvents.zalbeRexAction
		If mbIsNew Then
			objAction = IObjectEvents.zalbeRexAction.Add
		Else
			objAction = IObjectEvents.zalbeRexAction.Update
		End If
		
		' The branch depends only on mSysArgs.ClientType. In either branch, broadcasting happens
		' only after a successful save and only when broadCastEvents is True.
		Select Case mSysArgs.ClientType
			' Thin and remote clients hand the save to DalvaVanProvider. This object runs no local
			' validation or concurrency check in that case.
			Case ISystemArguments.ClientTypeIndex.Thin, ISystemArguments.ClientTypeIndex.Remote
				Dim overriddenResult As New MethodResult
				' The provider is given overriddenResult.ErrorMessage for its failure text, and a
				' False return is reported as ServerError.
				If mSysArgs.DalvaVanProvider.SaveRecordData(Me, overriddenResult.ErrorMessage) Then
					'Added test on broadcast events below....
					If broadCastEvents Then Broadcast(objAction, ID)
					overriddenResult.Result = IMethodResult.MethodResultStatus.Success
				Else
					overriddenResult.Result = IMethodResult.MethodResultStatus.ServerError
				End If
				Return overriddenResult

			Case Else
				'Default functionality for thick client
				ReOpenRequired = False
				' Validate the record
				Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
				' Field checks run first and database checks add to the same list. One call can
				' therefore report an empty code, a missing supplier module, a duplicate code and
				' a stale timestamp together.
				ValidateRecordUsingDatabase(errors)

				' Order matters here: errors return before the HasChanges test, and a valid record
				' with no changes returns Success without touching the database.
				If errors.Count > 0 Then
					Return New MethodResult(errors)
				ElseIf Not HasChanges Then
					Return New MethodResult(IMethodResult.MethodResultStatus.Success)
				Else
					' Save the record
					Try
						' mbIsNew picks the INSERT or UPDATE text. It also tells the parameter
						' builder whether the timestamp parameter is output-only.
						Dim objCmd As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

						' A zero count is treated as a lost concurrency race. The result is
						' Modified, nothing is written back to the row, and ReOpenRequired is set.
						If ExecuteNonQuery(mSysArgs, mDbTransaction, objCmd) = 0 Then
							ReOpenRequired = True
							Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.Modified)
						End If

						' Set row ID only when creating
						If mbIsNew Then
							' ReturnId comes from SCOPE_IDENTITY in the insert batch. Updates skip
							' this step because the command does not change the id.
							mDataRow(FieldNames.PlantingTableId) = CInt(mDb.GetParameterValue(objCmd, "ReturnId"))
						End If

						' The literal is never empty, so the timestamp read back from the database
						' is always copied into the row. Without it, the next update would compare
						' against the old value and match no row.
						If "ConcurTimeStamp".Length > 0 Then mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(objCmd, "ConcurTimeStamp")
						SaveRecordAudit(objAction)
						' AcceptChanges runs after the id and timestamp are stored, so those
						' assignments become part of the accepted row state instead of pending
						' changes.
						mDataRow.AcceptChanges()
						'-----------------------------
						'Added test on broadcast events below....
						If broadCastEvents Then Broadcast(objAction, ID)
						' OldId and mbIsNew are updated last, so a later save of this object
						' issues an UPDATE whose WHERE clause uses the new id.
						OldId = ID
						mbIsNew = False
						result.Result = IMethodResult.MethodResultStatus.Success


					Catch ex As Exception
						' Any exception is turned into a failed MethodResult built from it.
						' mbIsNew and OldId keep their earlier values.
						result = New Torvovia.Core.MethodResult("Error Saving Planting Table", ex)
					End Try

					Return result
				End If

		End Select

	End Function


	''' <summary>
	''' Posts a set of checked and unchecked values in one call. Thin and remote clients pass
	''' everything to DalvaVanProvider. Other clients run the two loops below and return the first
	''' failing result, so values after a failure are not processed.
	''' </summary>
	Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
		'SaveCheckedListData is currently used by GenericUI, by CheckedListBox control
		'Purpose of this function is to "POST" data from the client to the server
		'in a single Hit.
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Thin, ISystemArguments.ClientTypeIndex.Remote

				Dim overriddenResult As New MethodResult
				If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, overriddenResult.ErrorMessage) Then
					overriddenResult.Result = IMethodResult.MethodResultStatus.Success
				Else
					overriddenResult.Result = IMethodResult.MethodResultStatus.ServerError
				End If
				Return overriddenResult

			Case Else
				Dim intParentId As Integer = parentId

				Dim objFilterArgs As New FilterArguments
				With objFilterArgs
					' For each checked value the filter is cleared and RecordExists is asked. Only
					' when it reports False is a new row added and saved without broadcasting.
					For i = 0 To checkedValues.Length - 1
                        Dim childId As Integer = checkedValues(i)
                        .ClearFilterParameters()
                        If RecordExists(objFilterArgs) = False Then
                            AddNew()
                            Dim tmpResult As IMethodResult = SaveRecord(False)
                            'DO NOT BROADCAST EVENTS
                            'Save Ignoring Broadcast events speeds operation up about 5x
                            If tmpResult.Result <> IMethodResult.MethodResultStatus.Success Then Return tmpResult
                        End If
                    Next

                    ' Each unchecked value is matched by id, and an existing row is deleted with
                    ' broadcasting off and warnings ignored.
                    For i = 0 To unCheckedValues.Length - 1
                        Dim childId As Integer = unCheckedValues(i)
                        .ClearFilterParameters()
                        .Id("=") = childId
                        If RecordExists(objFilterArgs) = True Then
                            ' EnforceDelete stays True after this method returns, so later
                            ' DeleteRecord and GetDeleteFilterArguments calls on the same object
                            ' behave as enforced deletes.
                            EnforceDelete = True
                            Dim deleteResult As IMethodResult = DeleteRecordsByFilterArguments(objFilterArgs, False, True)
                            If deleteResult.Result <> IMethodResult.MethodResultStatus.Success Then Return deleteResult
                        End If
                    Next
                End With
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
		End Select
	End Function

	Public Overrides ReadOnly Property HasChanges As Boolean
		Get
			Return MyBase.HasChanges
		End Get
	End Property

#End Region

#Region " SaveRecordDbCommandCreate "

	''' <summary>
	''' Picks the command text from mbIsNew but passes bIsInsert to the parameter step. SaveRecord
	''' passes mbIsNew for both, which keeps the timestamp direction consistent with the statement.
	''' </summary>
	Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, bIsInsert As Boolean) As DbCommand
		Dim objCmd As DbCommand
		If mbIsNew Then
			objCmd = CreateInsertDbCommand(myDb)
		Else
			objCmd = CreateUpdateDbCommand(myDb)
		End If
		SaveRecordDbCommandCreateAddParameters(myDb, objCmd, bIsInsert)
		Return objCmd
	End Function

#End Region

#Region " Add Insert Command "

	Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand
		Dim sSql As New System.Text.StringBuilder
		sSql.Append("INSERT INTO [dbo].[PlantingTable](")
		sSql.Append(FieldNames.PlantingTableCode)
		sSql.Append(", " & FieldNames.SupplierModuleId)
		sSql.Append(", " & FieldNames.DeletedDate)
		sSql.Append(") VALUES(")
		sSql.Append(" @" & FieldNames.PlantingTableCode)
		sSql.Append(", @" & FieldNames.SupplierModuleId)
		sSql.Append(", @" & FieldNames.DeletedDate)
		' SCOPE_IDENTITY returns the identity created in this scope, so identities created by
		' triggers do not end up in ReturnId.
		sSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PlantingTable] WHERE " & FieldNames.PlantingTableId & "= SCOPE_IDENTITY()")
		Return myDb.GetSqlStringCommand(sSql.ToString())
	End Function

#End Region

#Region " Add Update Command "
	''' <summary>
	''' The SET list comes from SaveRecordUpdateSQLGet in the base class. The WHERE clause pairs
	''' OldId with the loaded timestamp, so the UPDATE changes nothing when another save has changed
	''' the timestamp. The trailing SELECT then returns the id and the row's current timestamp.
	''' </summary>
	Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand
		Dim sSql As New System.Text.StringBuilder
		sSql.Append("UPDATE [dbo].[PlantingTable] SET ")
		' Set Updates First
		sSql.Append(SaveRecordUpdateSQLGet)

		'''' Set the WHERE parameters
		sSql.Append(" WHERE PlantingTableId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
		sSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PlantingTable] WHERE PlantingTableId=@WhereId")

		' Create cmd
		Dim objCmd As DbCommand = myDb.GetSqlStringCommand(sSql.ToString())
		' WhereId takes OldId rather than ID, so the row updated is the one that was loaded, even
		' if the id in mDataRow has since changed.
		myDb.AddInParameter(objCmd, "WhereId", DbType.Int32, OldId)
		Return objCmd
	End Function
#End Region

#Region " SaveRecordDbCommandCreateAddParameters "

	''' <summary>
	''' Values are read through the typed properties. The code is therefore already trimmed, and a
	''' row whose deleted date was never set sends Constants.EmptyDateValue.
	''' </summary>
	Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, myDbCommand As DbCommand, bIsInsert As Boolean)

		myDb.AddInParameter(myDbCommand, FieldNames.PlantingTableCode, DbType.String, PlantingTableCode)
        myDb.AddInParameter(myDbCommand, FieldNames.SupplierModuleId, DbType.Int32, SupplierModuleId)
		myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)
		' The timestamp parameter is added through SqlClient directly, so myDbCommand must be a
		' SqlCommand or the DirectCast throws InvalidCastException. On insert it is output only;
		' on update it carries the loaded value into the WHERE clause and receives the new one.
		Dim oParam As System.Data.SqlClient.SqlParameter = (DirectCast(myDbCommand, System.Data.SqlClient.SqlCommand)).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
		If bIsInsert Then
			oParam.Direction = ParameterDirection.Output
		Else
			oParam.Direction = ParameterDirection.InputOutput
			oParam.Value = ConcurTimeStamp
		End If
		' ReturnId is always an output Int32. The insert sets it from SCOPE_IDENTITY, and the
		' update copies @WhereId into it.
		myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
	End Sub

#End Region


#Region " Validate Record "

	''' <summary>
	''' Runs checks that need no database: an empty or Nothing code, and a SupplierModuleId of 0 or
	''' less, which includes the -1 default of a new row.
	''' </summary>
	Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)	'List(Of IValidateRecordResult)
	' General field validation
		Dim errors As New List(Of IValidateRecordResult)

		If String.IsNullOrEmpty(PlantingTableCode) Then errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Code must be specified."))
        If SupplierModuleId <= 0 Then errors.Add(New ValidateRecordResult(FieldNames.SupplierModuleId, "Supplier Module must be specified."))
		Return errors
	End Function

#End Region

#Region " Validate Record using Database"

	''' <summary>
	''' Adds database-backed errors to the caller's list: a duplicate code within the same supplier
	''' module, and a stale timestamp. It is Overridable, so a derived class can change these
	''' checks.
	''' </summary>
	Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
		' Business validation
		Dim objFilterArgs As New FilterArguments
		With objFilterArgs
            .ClearFilterParameters()
            .SupplierModuleId("=") = SupplierModuleId
            .PlantingTableCode("=") = PlantingTableCode
            ' Id <> ID excludes this row itself; for a new row ID is 0, so every row with the same
            ' module and code counts. Example: saving code T01 under module 7 fails if another row
            ' has T01 under 7, but not if T01 exists only under module 8.
            .Id("<>") = ID
        End With
        If RecordCount(objFilterArgs) > 0 Then errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))


		If IsTimeStampCurrent() = False Then
			errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
		End If

	End Sub

#End Region

#Region " Time Stamp is Current "

	''' <summary>
	''' The literal is never empty, so the early return never runs. The filter looks for a row whose
	''' id is OldId and whose timestamp equals the loaded one, and the base overload makes the
	''' decision.
	''' </summary>
	Public Overrides Function IsTimeStampCurrent() As Boolean	'Boolean
		If "ConcurTimeStamp".Length = 0 Then Return True
        Dim objFilterArgs As New FilterArguments
        With objFilterArgs
            .ClearFilterParameters()
            .Id("=") = OldId
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(objFilterArgs)
    End Function

#End Region


#Region " DeleteRecord "

	''' <summary>
	''' Deletes by id. Thin and remote clients delegate to DalvaVanProvider and pass EnforceDelete
	''' along. Other clients open the record, run DeleteRecordOK and DeleteChildren, execute the
	''' delete command, audit, and optionally broadcast, stopping at the first non-success result.
	''' </summary>
	Public Overrides Function DeleteRecord(ByVal value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult	'IMethodResult

		'--------------------------------------------------------------------
		' Test if the unique record id hasn't been passed
		'--------------------------------------------------------------------
        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & ClassNameAsWords & " & record where PlantingTableId has not been specified.")

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Thin, ISystemArguments.ClientTypeIndex.Remote

				Dim result As New MethodResult
				If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
					If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
					result.Result = IMethodResult.MethodResultStatus.Success
				Else
					result.Result = IMethodResult.MethodResultStatus.ServerError
				End If
				Return result

			Case Else

				'--------------------------------------------------------------------
				' Default functionality for session

                Dim result As IMethodResult


				Try
					' Open the record
					result = OpenRecord(value)
					'--------------------------------------------------------------------
					' If the system is set to use an end date for deletion, then this record will only be deleted if its Delete Date has expired
					' --------------------------------------------------------------------
                    If result.Result = IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
                        ' Example: a record whose DeletedDate is yesterday returns Success with no
                        ' command executed, unless EnforceDelete is True.
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If

                    ' Because the early return above also requires Success, a failed open always
                    ' reaches this line and returns its own result.
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result
					'--------------------------------------------------------------------
					' Test if delete is OK
					' --------------------------------------------------------------------
					result = DeleteRecordOK(value, True)
					' DeleteRecordOK was called with True for ignoreWarnings, so only its errors,
					' such as Planting rows still assigned, stop the delete here.
					If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result

					'--------------------------------------------------------------------
					' Delete child objects
					'--------------------------------------------------------------------
					result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
					' DeleteChildren in this class always returns Success, so this step does not
					' stop the delete.
					If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result

					' The filter is reset and given only the id, and CreateDeleteDbCommand turns
					' it into the delete statement.
					Dim objFilterArgs As New FilterArguments
					With objFilterArgs
                        .ClearFilterParameters()
                        .Id() = value
                    End With
                    Using objCmd As DbCommand = Me.CreateDeleteDbCommand(objFilterArgs)
                        ExecuteNonQuery(mSysArgs, mDbTransaction, objCmd)
                    End Using
                    ' RecordIsDeleted is set only after the command ran without an exception, and
                    ' before auditing and broadcasting.
                    RecordIsDeleted = True

                    DeleteRecordAudit()
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                Catch ex As Exception
                    ' SQL Server error 547 = Foreign Key Violation Error
                    If TypeOf (ex) Is System.Data.SqlClient.SqlException AndAlso CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                        ' CoreApplication builds the user message from the SqlException text.
                        ' Other exceptions are reported with the class caption and the exception
                        ' message.
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New MethodResult("Error Deleting 'Planting Table' Record: " & ex.Message, ex)
                    End If
                End Try




		End Select

	End Function

#End Region

#Region "Delete Record OK"

	''' <summary>
	''' Starts from a Failed result, so an error message alone is enough to return it. Thin and
	''' remote clients delegate. Others count Planting rows linked to this id, with Date.Now as the
	''' date argument, and add a message such as "Planting Table is currently assigned to 3 ...
	''' record(s), cannot delete".
	''' </summary>
	Public Overrides Function DeleteRecordOK(ByVal value As Object, ignoreWarnings As Boolean) As IMethodResult
		Dim result As New MethodResult(IMethodResult.MethodResultStatus.Failed)

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Thin, ISystemArguments.ClientTypeIndex.Remote
				If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
					result.Result = IMethodResult.MethodResultStatus.Success
				Else
					result.Result = IMethodResult.MethodResultStatus.Failed
				End If
				Return result

			Case Else

				' Business validation

                Dim objClassName As String = ClassNameAsWords

                Dim objPlanting As New Planting(mSysArgs, mDbTransaction)
                Dim recordCount As Integer = objPlanting.RecordCountByPlantingTableId(value, Date.Now)
                If recordCount > 0 Then result.ErrorMessage += objClassName & " is currently assigned to " & recordCount & " " _
                         & objPlanting.ClassNameAsWords & " record(s), cannot delete" & vbNewLine

                ' Errors take precedence over ignoreWarnings. Warnings are returned only when not
                ' ignored; otherwise the result becomes Success.
                If Len(result.ErrorMessage) > 0 Then
                    Return result
                ElseIf ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                ElseIf Len(result.WarningMessage) > 0 Then
                    Return result
                Else
					result.Result = IMethodResult.MethodResultStatus.Success
					Return result
				End If
		End Select
	End Function

#End Region

#Region "Delete Records by Ids "
	''' <summary>
	''' Hands a new instance built from mSysArgs alone, without mDbTransaction, to the base overload
	''' together with the ids and flags.
	''' </summary>
	Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult 
		Return DeleteRecordsByIds(New PlantingTable(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
	End Function
#End Region

#Region "Delete All records"
	''' <summary>
	''' Uses a new FilterArguments without clearing it, so the constructor's default DeletedDate
	''' condition is included. Events are not broadcast and warnings are not ignored.
	''' </summary>
	Public Overrides Function DeleteAllRecords() As IMethodResult	'IMethodResult
		Dim objFilterArgs As New FilterArguments
		Return DeleteRecordsByFilterArguments(objFilterArgs, False, False)
	End Function
#End Region

#Region "Delete Children"

    ''' <summary>
    ''' Performs no child deletions. Planting rows are not removed here; DeleteRecordOK instead
    ''' refuses the delete while any remain.
    ''' </summary>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

        Try

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Planting Table", ex)
        End Try

    End Function

#End Region

#Region "Delete single record using filterargs"
	''' <summary>
	''' Only an enforced delete clears the constructor's default DeletedDate condition; otherwise
	''' that condition stays in the filter the caller extends.
	''' </summary>
	Private Function GetDeleteFilterArguments() As FilterArguments
		Dim objFilterArgs As New FilterArguments

		If EnforceDelete Then objFilterArgs.ClearFilterParameters()

		Return objFilterArgs
	End Function


    ''' <summary>
    ''' Adds SupplierModuleId = value to the delete filter, so with EnforceDelete off the default
    ''' DeletedDate condition also applies.
    ''' </summary>
    Public Function DeleteRecordsBySupplierModuleId(ByVal value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult	'IMethodResult
        Dim objFilterArgs As FilterArguments = GetDeleteFilterArguments()
        objFilterArgs.SupplierModuleId("=") = value
        Return DeleteRecordsByFilterArguments(objFilterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

#End Region

#Region " Re-Activate Record "

	''' <summary>
	''' Opens the record in a separate instance, clears its DeletedDate and saves it, throwing
	''' ApplicationException with the result's message if either step fails. It then reactivates the
	''' Planting children. The name check is on a non-empty literal, so it never exits early.
	''' </summary>
	Public Overrides Sub ReActivateRecord(value As Object) 
		'-------------------------------------------------------------------
		' Exit to stop errors if object doesn't have a deleted date field
		'-------------------------------------------------------------------
		If "DeletedDate".Length = 0 Then Exit Sub

		'-------------------------------------------------------------------
		' Create a new dataobject to update the deleted date
		' Clear the deleted date, which will update the record as active 
		' (ie. there's no longer a delete date)
		' -------------------------------------------------------------------
        Dim objPlantingTable As New PlantingTable(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = objPlantingTable.OpenRecord(value)
		If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New System.ApplicationException(result.ErrorMessage)

		' Reactivate all related child records of same deleted date
        Dim objDeletedDate As Date = objPlantingTable.DeletedDate.AddMinutes(-1)

        ' The threshold is taken before the date is cleared, one minute before the stored
        ' deletion. Example: a record deleted at 10:30:15 gives 10:29:15, which is passed to
        ' ReActivateChildRecords.
        objPlantingTable.DeletedDate = Constants.EmptyDateValue
		result = objPlantingTable.SaveRecord()
		If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New System.ApplicationException(result.ErrorMessage)

		' Children are handled only after the parent has saved, and they receive the original id
		' value.
		ReActivateChildRecords(value, objDeletedDate)

	End Sub

#End Region

#Region " Re-Activate Child Records "

	''' <summary>
	''' Lists Planting rows for this id, using originalDeletedDate as the date argument, and calls
	''' ReActivateRecord on each one with that child's own ID.
	''' </summary>
	Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
		Dim objPlanting As New Planting(mSysArgs, mDbTransaction)
		Dim lstPlanting As List(Of Planting) = objPlanting.ListAsPlantingsByPlantingTableId(value, originalDeletedDate)
		For Each objRecord As Planting In lstPlanting
			objRecord.ReActivateRecord(objRecord.ID)
		Next
	End Sub

#End Region

#Region " Fetch Record Data "

#Region " Fetch Lists "

	''' <summary>
	''' Starts from a new FilterArguments, so the constructor's default DeletedDate condition
	''' applies.
	''' </summary>
	Public Function PlantingTables() As System.Linq.IQueryable(Of PlantingTable)
		Return PlantingTables(New FilterArguments)
	End Function
	
	''' <summary>
	''' Loads all rows in one query with no ORDER BY, then builds a separate PlantingTable per row
	''' through OpenRecordByDataRow, sharing mSysArgs and mDbTransaction. The array is wrapped with
	''' AsQueryable, so further LINQ operators run in memory, not as SQL.
	''' </summary>
	Private Function PlantingTables(filterArgs As IFilterArguments) As IQueryable(Of PlantingTable)
		Dim lst As New List(Of PlantingTable)
		Dim strSelect As String = "SELECT  PlantingTableId, PlantingTableCode, SupplierModuleId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PlantingTable]"
		Dim strOrderBy As String = String.Empty
		Dim datatable As System.Data.DataTable
        Using objCmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, strSelect, strOrderBy)
            datatable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, objCmd)
        End Using
        For Each dataRow As System.Data.DataRow In datatable.Rows
			Dim obj As New PlantingTable(mSysArgs, mDbTransaction)
			obj.OpenRecordByDataRow(dataRow)
			lst.Add(obj)
		Next
		Return lst.ToArray.AsQueryable
	End Function

	Public Overrides Function ListAsDataTable() As System.Data.DataTable
		Return ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' The result is a list of all records which meet the filter arguments specified.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>
    ''' <example>
    ''' The following example shows how ListAsDataTable is used
    ''' Note: Though ListAsDataTable returns a datatable, it is actually is rows are loaded dynamically from the database.
    ''' <code>
    ''' Dim objFilterArgs As New FilterArguments  OR  Dim objFilterArgs As IFilterArguments = new FilterArguments
    ''' Dim objAccounts As New Accounts(sysArgs)
    ''' With objFilterArgs
    '''.ClearFilterParameters()
    '''objFilterArgs.AccountCode("Like") = "P%"
    '''End With
    ''' Dim results As DataTable = objAccounts.ListAsDataTable(objFilterArgs)
    '''For Each row As DataRow In results.Rows
    ''' Debug.Print(row(Accounts.FieldNames.AccountCode) & " " & row(Accounts.FieldNames.AccountName)
    '''Next
    ''' </code>
    ''' </example>
    ''' </remarks>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
        ' Thin and remote clients get the table from DalvaVanProvider; other clients build the
        ' query here.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Thin, ISystemArguments.ClientTypeIndex.Remote
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else


		Dim strSelect As String
		Dim strOrderBySql As String
		Dim strSelectDistinctColumns As String
		' Only an empty OptionalStringArgument is supported; any other value throws
		' SystemException before a query is built.
		Select Case filterArgs.OptionalStringArgument
			Case ""
				strSelect = LIST_SQL
				strOrderBySql = LIST_SQL_ORDER_BY
				strSelectDistinctColumns = ""
			Case Else
				Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select
		' CreateWhereFromArrayList turns the filter's conditions into WHERE text. The filter is
		' also passed to CreateCommand along with the select, where, order and distinct pieces.
		Dim strWhere As String = Data.CreateWhereFromArrayList(filterArgs)
            Dim datatable As System.Data.DataTable
            Using objCmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, strSelect, strWhere, strOrderBySql, strSelectDistinctColumns)
                datatable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, objCmd)
            End Using
            Return datatable

        End Select

    End Function
    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' Builds a two-column ID/Code query ordered by code ascending. Execution is left to the base
    ''' overload, together with the WHERE text from the filter.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As System.Data.DataTable
        Dim strSelect, strOrderBy, strSelectSubQueryColumns, strWhere As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                strSelectSubQueryColumns = ""
                strOrderBy = ""
                strSelect = "SELECT  [dbo].[PlantingTable].PlantingTableId As [ID], [dbo].[PlantingTable].PlantingTableCode AS [Code] FROM [dbo].[PlantingTable]"
                strOrderBy = " ORDER BY [dbo].[PlantingTable].PlantingTableCode ASC"
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        strWhere = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, strSelect, strWhere, strOrderBy, strSelectSubQueryColumns)
    End Function

	''' <summary>
	''' Reports whether the row's code is unique within datTable. The field list goes through
	''' GetMappedFieldNames first, so the check uses whatever column names that mapping returns.
	''' </summary>
	Public Overridable Overloads Function FetchListTestUnique(datTable As System.Data.DataTable, row As System.Data.DataRow) As Boolean
		Dim arrFields() As String = {FieldNames.PlantingTableCode}
		arrFields = GetMappedFieldNames(arrFields)
        Return Data.IsRecordUniqueInDataTable(datTable, row, arrFields)
	End Function

	Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
		Dim strOrderBySql As String = String.Empty
		Return FetchList(filterArgs, strOrderBySql)
    End Function

    ''' <summary>
    ''' A Nothing filter becomes a new FilterArguments with its default DeletedDate condition. The
    ''' INNER JOIN adds the supplier module description, so rows without a matching SupplierModule
    ''' are left out. orderBySql is passed through as given, and it is empty from the one-argument
    ''' overload.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
        If filterArgs Is Nothing Then filterArgs = New FilterArguments()
        Dim strSelect As String
        Dim strGroupBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                strSelect = "SELECT [dbo].[PlantingTable].PlantingTableId AS [ID], [dbo].[PlantingTable].PlantingTableCode AS [Code], [dbo].[SupplierModule].SupplierModuleId, [dbo].[SupplierModule].SupplierModuleDescription AS [Supplier Module], [dbo].[PlantingTable].DeletedDate AS [Deleted Date], [dbo].[PlantingTable].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[PlantingTable]  INNER JOIN dbo.[SupplierModule] ON [dbo].[PlantingTable].[SupplierModuleId] = dbo.[SupplierModule].[SupplierModuleId]"
                strGroupBy = ""
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim strWhere As String = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, strSelect, strWhere, orderBySql, strGroupBy)
    End Function

    ''' <summary>
    ''' Thin and remote clients delegate. For other clients no fetch name is handled, so every name
    ''' throws SystemException naming the type.
    ''' </summary>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Thin, ISystemArguments.ClientTypeIndex.Remote
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New System.SystemException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name)
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Uses the same split as FetchDataSet, but an unknown method name returns False with errmsg
    ''' set instead of throwing; on thick clients every name takes that path.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Thin, ISystemArguments.ClientTypeIndex.Remote
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType().Name
                        Return False
                End Select
        End Select

    End Function


    ''' <summary>
    ''' The DataSet variant of the generic operation, with the same delegation and the same False
    ''' return for every name on thick clients.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Thin, ISystemArguments.ClientTypeIndex.Remote
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name
                        Return False
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Passes Nothing rather than a new FilterArguments, unlike PlantingTables(), so the
    ''' constructor's default DeletedDate condition is not supplied.
    ''' </summary>
    Public Function ListAsPlantingTables() As List(Of PlantingTable)
        Return ListAsPlantingTables(Nothing)
    End Function
	
	''' <summary>
	''' Uses the same query and per-row loading as PlantingTables, but returns the List itself.
	''' </summary>
	Private Function ListAsPlantingTables(filterArgs As IFilterArguments) As List(Of PlantingTable)
		Dim lst As New List(Of PlantingTable)
		Dim strSelect As String = "SELECT  PlantingTableId, PlantingTableCode, SupplierModuleId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PlantingTable]"
		Dim strOrderBy As String = String.Empty
		Dim datatable As System.Data.DataTable
        Using objCmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, strSelect, strOrderBy)
            datatable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, objCmd)
        End Using
        For Each dataRow As System.Data.DataRow In datatable.Rows
			Dim obj As New PlantingTable(mSysArgs, mDbTransaction)
			obj.OpenRecordByDataRow(dataRow)
			lst.Add(obj)
		Next
		Return lst
	End Function

#End Region

#Region " ListByForeignKeys "

    ''' <summary>
    ''' The ...BySupplierModuleId helpers combine DeletedDate &gt;= deletedDate with
    ''' SupplierModuleId = value. They differ only in the result shape: IQueryable, DataTable, List
    ''' or combo DataTable.
    ''' </summary>
    Public Function PlantingTablesBySupplierModuleId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of PlantingTable)
		Dim objFilterArgs As New FilterArguments
		objFilterArgs.DeletedDate(">=") = deletedDate
        objFilterArgs.SupplierModuleId("=") = value
        Return PlantingTables(objFilterArgs)
    End Function

    Public Function ListAsDataTableBySupplierModuleId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
		Dim objFilterArgs As New FilterArguments
		objFilterArgs.DeletedDate(">=") = deletedDate
        objFilterArgs.SupplierModuleId("=") = value
        Return ListAsDataTable(objFilterArgs)
    End Function

    Public Function ListAsPlantingTablesBySupplierModuleId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of PlantingTable)
		Dim objFilterArgs As New FilterArguments
		objFilterArgs.DeletedDate(">=") = deletedDate
        objFilterArgs.SupplierModuleId("=") = value
        Return ListAsPlantingTables(objFilterArgs)
    End Function

    Public Function FetchListForComboControlBySupplierModuleId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
		Dim objFilterArgs As New FilterArguments
		objFilterArgs.DeletedDate(">=") = deletedDate
        objFilterArgs.SupplierModuleId("=") = value
        Return FetchListForComboControl(objFilterArgs)
    End Function

	''' <summary>
	''' The ...ByDeletedDate helpers keep only rows whose DeletedDate is on or after value, in the
	''' same four result shapes.
	''' </summary>
	Public Function PlantingTablesByDeletedDate(ByVal value As DateTime) As IQueryable(Of PlantingTable)
		Dim objFilterArgs As New FilterArguments
		objFilterArgs.DeletedDate(">=") = value
		Return PlantingTables(objFilterArgs)
	End Function

	Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As System.Data.DataTable
		Dim objFilterArgs As New FilterArguments
		objFilterArgs.DeletedDate(">=") = value
		Return ListAsDataTable(objFilterArgs)
	End Function

	Public Function ListAsPlantingTablesByDeletedDate(ByVal value As DateTime) As List(Of PlantingTable)
		Dim objFilterArgs As New FilterArguments
        objFilterArgs.DeletedDate(">=") = value
        Return ListAsPlantingTables(objFilterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As System.Data.DataTable
        Dim objFilterArgs As New FilterArguments
        objFilterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(objFilterArgs)
    End Function

#End Region

#Region " Record Count "

    ''' <summary>
    ''' Counts with the same two conditions as the list helpers, through the base RecordCount.
    ''' </summary>
    Public Function RecordCountBySupplierModuleId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
		Dim objFilterArgs As New FilterArguments
		objFilterArgs.DeletedDate(">=") = deletedDate
        objFilterArgs.SupplierModuleId("=") = value
        Return RecordCount(objFilterArgs)
    End Function

	Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
		Dim objFilterArgs As New FilterArguments
		objFilterArgs.DeletedDate(">=") = value
		Return RecordCount(objFilterArgs)
	End Function
#End Region

#End Region

#Region "New"

	''' <summary>
	''' All four constructors forward to the base class; class-specific settings are applied in
	''' NewCommon.
	''' </summary>
	Public Sub New()
		MyBase.New()
	End Sub
	Public Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments)
		MyBase.New(sysArgs)
	End Sub
	Public Sub New(transaction As System.Data.Common.DbTransaction)
		MyBase.New(transaction)
	End Sub
	Public Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments, transaction As System.Data.Common.DbTransaction)
		MyBase.New(sysArgs, transaction)
	End Sub
	''' <summary>
	''' Sets the caption used in this class's messages and marks the class as having a DeletedDate
	''' column.
	''' </summary>
	Protected Overrides Sub NewCommon(sysArgs As Torvovia.Interfaces.ISystemArguments, transaction As System.Data.Common.DbTransaction)
		MyBase.NewCommon(sysArgs, transaction)
		ClassNameAsWords = ClassNameToText
		UsesDeletedDate = True
	End Sub

#End Region

#Region "GetOpenRecordSelect"

	''' <summary>
	''' Returns the same column list as FieldNames.OpenRecordSelect; any column change must be
	''' mirrored in mDataTableInit and FieldNames.ToArray.
	''' </summary>
	Public Overrides Function GetOpenRecordSelect() As String
		Return "SELECT  PlantingTableId, PlantingTableCode, SupplierModuleId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PlantingTable]"
	End Function


#End Region

#Region " Data Manipulation Methods "

	''' <summary>
	''' The getter converts the row into a dictionary. The setter does the reverse and rebuilds
	''' state from the data: OldId takes the loaded id, mbIsNew is True only when the id is 0, and
	''' RecordIsDeleted follows DeletedDate. Example: id 12 with an empty deleted date gives OldId
	''' 12 and mbIsNew False, so the next save updates row 12.
	''' </summary>
	Public Overrides Property RecordData As System.Collections.Generic.Dictionary(Of Object, Object)
		Get
			Return DataRowToRecordData(mDataRow)
		End Get
		Set(value As System.Collections.Generic.Dictionary(Of Object, Object))
			' NewData runs only when no row exists yet, so a dictionary can be applied to an
			' object that was never opened.
			If mDataRow Is Nothing Then NewData()
			' Populate the dataset
			RecordDataToDataRow(value, mDataRow)
			OldId = ID
			mbIsNew = CInt(mDataRow(FieldNames.PlantingTableId)) = 0
			RecordIsDeleted = DeletedDate <> Constants.EmptyDateValue
		End Set
	End Property

#End Region

#Region " mDataTableInit "

	''' <summary>
	''' Defines the schema and defaults for every new row: id 0, empty code, SupplierModuleId -1,
	''' DeletedDate Constants.EmptyDateValue and no timestamp. CreatedDateTime has no default, so it
	''' stays DBNull until AddNew or a load fills it.
	''' </summary>
	Protected Overrides Sub mDataTableInit()
		mDataTable = New System.Data.DataTable
		With mDataTable
			Dim col As System.Data.DataColumn
			'bool = 0
			'number = 0
			'string = ""
			'date = Constants.EmptyDateValue
			col = New System.Data.DataColumn(FieldNames.PlantingTableId, GetType(System.Int32))
			col.DefaultValue = 0
			.Columns.Add(col)

			col = New System.Data.DataColumn(FieldNames.PlantingTableCode, GetType(System.String))
			col.DefaultValue = ""
			.Columns.Add(col)

            col = New System.Data.DataColumn(FieldNames.SupplierModuleId, GetType(System.Int32))
            ' -1 marks that no supplier module has been chosen. The SupplierModule property treats
            ' it as a blank record, and ValidateRecord rejects it.
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New System.Data.DataColumn(FieldNames.DeletedDate, GetType(System.DateTime))
			col.DefaultValue = Constants.EmptyDateValue
			.Columns.Add(col)

			col = New System.Data.DataColumn(FieldNames.CreatedDateTime, GetType(System.DateTime))
			.Columns.Add(col)

			col = New System.Data.DataColumn(FieldNames.ConcurTimeStamp, GetType(System.Byte()))
			col.DefaultValue = Nothing
			.Columns.Add(col)

		End With
	End Sub

#End Region

End Class
