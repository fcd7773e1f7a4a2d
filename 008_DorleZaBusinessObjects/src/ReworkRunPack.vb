' Maps one row of the ReworkRunPack table, which ties a rework run to a pack, a rework result, a
' product and a pallet, into an in-memory DataRow and moves it to and from the database. Property
' setters write straight into mDataRow, and the lazy ReworkRun, Pack, ReworkResult, Product and
' Pallet getters open the related records on this object's transaction. For CoolStore and
' WebService clients, SaveRecord, deletes and most queries go to DalvaVanProvider. For every other
' client, SaveRecord validates the row and then runs an INSERT or a timestamp-guarded UPDATE,
' reading the new key and ConcurTimeStamp back into the row. The nested FilterArguments class
' turns property assignments into SQL filters. UnprocessReworkPack runs its own transaction that
' posts a rework transaction and then either relocates the pack or clears its pallet.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.Interfaces
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Text
Imports System.Data.SqlClient
Imports System.Runtime.Serialization
Imports System.ComponentModel.DataAnnotations


''' <summary>
''' Data object for one ReworkRunPack row. A ReworkRunPack links a rework run to a pack, with
''' its rework result, product and pallet. The row is held in mDataRow. When ClientType is
''' CoolStore or WebService, calls go to DalvaVanProvider. Every other client type uses SQL run
''' through mDb and mDbTransaction.
''' </summary>
<DataContract()> _
Public Class ReworkRunPack
    Inherits BaseBusinessClass


    ''' <summary>
    ''' DISPLAY_FIELDNAME doubles as the ReworkRunId column name in SQL text, DataRow access, filter
    ''' properties and command parameters. Changing it renames that column everywhere in this class,
    ''' not only the displayed field.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "ReworkRunId"
	Public Const ClassNameToText As String = "Rework Run Pack" 
	''' <summary>
	''' Every FilterArguments property passes this bracketed name to SetFilter and GetFilterValue,
	''' so each filter is qualified against this table.
	''' </summary>
	Public Const TABLE_NAME	As String = "[dbo].[ReworkRunPack]"

    ''' <summary>
    ''' Cache behind the ReworkRun getter. It is built on first read with this object's mSysArgs and
    ''' mDbTransaction, and it is reopened whenever ReworkRunId no longer matches its ID.
    ''' </summary>
    Private _reworkRun As ReworkRun
    
    ''' <summary>
    ''' Cache behind the Pack getter. That getter passes PackId to OpenRecord on every read whose
    ''' PackId is not -1, rather than comparing IDs first as the other getters do.
    ''' </summary>
    Private _pack As Pack
    
    ''' <summary>
    ''' Cache behind the ReworkResult getter, reopened when ReworkResultId changes.
    ''' </summary>
    Private _reworkResult As ReworkResult
    
    ''' <summary>
    ''' Cache behind the Product getter, reopened when ProductId changes.
    ''' </summary>
    Private _product As Product
    
    ''' <summary>
    ''' Cache behind the Pallet getter, reopened when PalletId changes.
    ''' </summary>
    Private _pallet As Pallet
    
       Public SkipDbUniquesness As Boolean		' Set this to True to prevent the unique DB Index check from running.

       ''' <summary>
       ''' ValidateRecordUsingDatabase adds this text against ConcurTimeStamp when
       ''' IsTimeStampCurrent reports that the stored timestamp no longer matches the one this
       ''' object loaded.
       ''' </summary>
       Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
       ''' <summary>
       ''' Base query for ListAsDataTable when OptionalStringArgument is empty. It returns the key
       ''' and ReworkRunId under the caption "Rework Run", and ListAsDataTable hands it to
       ''' CreateCommand together with the filter's WHERE text and LIST_SQL_ORDER_BY.
       ''' </summary>
       Private Const LIST_SQL As String = "SELECT ReworkRunPackId, ReworkRunId As [Rework Run] FROM [dbo].[ReworkRunPack]"
       Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ReworkRunId"

	' ------------------------------------------------------------------------------------------
	Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
		' Returns the nested FilterArguments, so a caller working through the base type gets
		' filters whose constructor has already added the default DeletedDate parameter.
		Return New FilterArguments
	End Function

	' ------------------------------------------------------------------------------------------
	Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
		' Turns a reflected member name into the column used in filter expressions. Only the nine
		' listed names are accepted. Any other name, including the related-object getters such as
		' ReworkRun or Pack, throws NotSupportedException, so a new filterable property needs a
		' case here.
		Dim memberName As String = m.Name
		Select Case memberName
			Case "ID"
				Return "ReworkRunPackId"
			' ReworkRunId is matched through DISPLAY_FIELDNAME, so this case follows that constant
			' if it is renamed.
			Case ReworkRunPack.DISPLAY_FIELDNAME
				Return ReworkRunPack.DISPLAY_FIELDNAME
			Case "PackId"
				Return "PackId"
			Case "ReworkResultId"
				Return "ReworkResultId"
			Case "DeletedDate"
				Return "DeletedDate"
			Case "CreatedDateTime"
				Return "CreatedDateTime"
			Case "ConcurTimeStamp"
				Return "ConcurTimeStamp"
			Case "ProductId"
				Return "ProductId"
			Case "PalletId"
				Return "PalletId"
			Case Else
				Throw New System.NotSupportedException("Using the property '" & memberName & "' in filter expressions is not supported.")
		End Select
   	End Function

	' ------------------------------------------------------------------------------------------
	Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
		Get
			Return False
		End Get
       End Property

	' ------------------------------------------------------------------------------------------
	Public Overrides Function ToString() As String
		' Gives the same text as UniqueDescription. For example, a row whose ReworkRunId is 17
		' prints as "17".
		Return Me.UniqueDescription
       End Function

	' ------------------------------------------------------------------------------------------		
	Public Overrides ReadOnly Property UniqueDescription As String
		Get
               ' ReworkRunId is the only part, so the builder is still empty at the separator
               ' check and the result is just that number as text. A new row that has not been
               ' assigned a run gives "-1", the column default.
               Dim sbValue As New StringBuilder

			If sbValue.Length > 0 Then
				sbValue.Append(", ")
			End If
			sbValue.Append(ReworkRunId.ToString)

			Return sbValue.ToString
		End Get
           
	End Property

	' ------------------------------------------------------------------------------------------
	Public Overrides ReadOnly Property FindMember As String
		Get
			' FindMember and DisplayMember both name the ReworkRunId column, while
			' PrimaryKeyFieldName and ValueMember name ReworkRunPackId.
			Return Me.DISPLAY_FIELDNAME
		End Get
	End Property

	' ------------------------------------------------------------------------------------------
	Public Overrides ReadOnly Property PrimaryKeyFieldName As String
		Get
			Return "ReworkRunPackId"

		End Get
	End Property

       ' ------------------------------------------------------------------------------------------
	Public Overrides ReadOnly Property ValueMember As String
		Get
			Return "ReworkRunPackId"
		End Get
       End Property


       ' ------------------------------------------------------------------------------------------
       Public Overrides ReadOnly Property DisplayMember As String
		Get
			Return ReworkRunPack.DISPLAY_FIELDNAME
		End Get
	End Property

	' ------------------------------------------------------------------------------------------
	Public Overrides ReadOnly Property TableName As String
		Get
			Return ReworkRunPack.TABLE_NAME
		End Get
	End Property

	' ------------------------------------------------------------------------------------------
	Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
		Get

               Return MyBase.ObjectHasBeenUpdated
           End Get
	End Property

	' ------------------------------------------------------------------------------------------
	Public Overrides Property ID() As Object
		Get
	
       
			' A DBNull key reads as 0. That is the same value OpenRecord rejects and RecordData
			' treats as a new record, and it is also the column default for new rows.
			If (IsDBNull(mDataRow("ReworkRunPackId"))) Then
				Return 0 
			Else
				Return mDataRow("ReworkRunPackId")
			End If
		End Get
		Set(ByVal Value As Object)
			' Nothing and DBNull are both stored as DBNull, which the getter turns back into 0.
			If Value Is Nothing OrElse IsDBNull(Value) Then
				mDataRow("ReworkRunPackId") = DBNull.Value
			Else
				mDataRow("ReworkRunPackId") = Value
			End If
		End Set
	End Property

	' ------------------------------------------------------------------------------------------
	<System.ComponentModel.DisplayName("Rework Run")> _
	<RadPropertyKey("[dbo].[ReworkRunPack]", "ReworkRunId")> _
	<Required(errormessage:="Rework Run is required"), UIHint("DDLReworkRuns"), RadListFilter(True, 0)> _
	Public Property ReworkRunId() As Integer
		Get

			' The column defaults to -1, so an unassigned new row reads -1. The ReworkRun getter
			' treats -1 as "no run", and ValidateRecord does not reject it because it checks only
			' for 0.
			Return CInt(mDataRow(ReworkRunPack.DISPLAY_FIELDNAME))
		End Get
		Set(ByVal propertyValue As Integer)
			mDataRow(ReworkRunPack.DISPLAY_FIELDNAME) = propertyValue
           End Set

       End Property

	' ------------------------------------------------------------------------------------------
	Public ReadOnly Property ReworkRun() As ReworkRun
		Get
			' On the first read, the cached ReworkRun is created on this object's transaction and
			' started as a blank new record, so that its ID can be compared below.
			If _reworkRun Is Nothing Then
				_reworkRun = New ReworkRun(mSysArgs, mDbTransaction)
				_reworkRun.AddNew()
			End If

			With _reworkRun
				' The run is reopened only when the cached ID differs from ReworkRunId. For
				' example, after ReworkRunId changes from 5 to 8, the next read opens record 8,
				' while repeated reads with 8 reuse the cached object.
				If CInt(.ID) <> Me.ReworkRunId Then
					' -1 means no run is linked, so a blank new record is returned instead of a
					' database read.
					If Me.ReworkRunId = -1 Then
						.AddNew()
					Else
						Dim objResult As IMethodResult = .OpenRecord(Me.ReworkRunId)
						If objResult.Result <> IMethodResult.MethodResultStatus.Success Then
							' The cache is cleared before throwing, so the next read starts from a
							' fresh object instead of reusing the one whose open failed. The
							' thrown message carries the OpenRecord error text.
							_reworkRun = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & objResult.ErrorMessage)
						End If
					End If

				End If
			End With

			Return _reworkRun
		End Get
	End Property

	' ------------------------------------------------------------------------------------------
	<System.ComponentModel.DisplayName("Pack")> _
	<RadPropertyKey("[dbo].[ReworkRunPack]", "PackId")> _
	<Required(errormessage:="Pack is required"), UIHint("DDLPacks"), RadListFilter(True, 0)> _
	Public Property PackId() As Integer
		Get

			' Unlike the other foreign keys, PackId defaults to 0. A new row therefore fails
			' ValidateRecord's "Pack must be specified" check until a pack is assigned.
			Return CInt(mDataRow("PackId"))
		End Get
		Set(ByVal propertyValue As Integer)
			mDataRow("PackId") = propertyValue
           End Set

       End Property

	' ------------------------------------------------------------------------------------------
	Public ReadOnly Property Pack() As Pack
		Get
			' On the first read, a Pack is created on this object's transaction and started as a
			' blank new record.
			If _pack Is Nothing Then
				_pack = New Pack(mSysArgs, mDbTransaction)
				_pack.AddNew()
			End If

			With _pack
				' There is no cached-ID comparison here, so any PackId other than -1, including
				' the default 0, is passed to Pack's OpenRecord on every read, and a failed result
				' clears the cache and throws.
				If Me.PackId = -1 Then
					.AddNew()
				Else
						Dim objResult As IMethodResult = .OpenRecord(Me.PackId)
						If objResult.Result <> IMethodResult.MethodResultStatus.Success Then
							_pack = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & objResult.ErrorMessage)
						End If
				End If
			End With

			Return _pack
		End Get
	End Property

	' ------------------------------------------------------------------------------------------
	<System.ComponentModel.DisplayName("Rework Result")> _
	<RadPropertyKey("[dbo].[ReworkRunPack]", "ReworkResultId")> _
	<Required(errormessage:="Rework Result is required"), UIHint("DDLReworkResults"), RadListFilter(True, 0)> _
	Public Property ReworkResultId() As Integer
		Get

			' ReworkResultId defaults to -1. When the run is balanced, ValidateRecordUsingDatabase
			' still accepts -1 and 2 and rejects any other value.
			Return CInt(mDataRow("ReworkResultId"))
		End Get
		Set(ByVal propertyValue As Integer)
			mDataRow("ReworkResultId") = propertyValue
           End Set

       End Property

	' ------------------------------------------------------------------------------------------
	Public ReadOnly Property ReworkResult() As ReworkResult
		Get
			' Same lazy pattern as ReworkRun: the object is cached on this transaction, reopened
			' only when ReworkResultId differs from the cached ID, left blank when the ID is -1,
			' and cleared before throwing on a failed open.
			If _reworkResult Is Nothing Then
				_reworkResult = New ReworkResult(mSysArgs, mDbTransaction)
				_reworkResult.AddNew()
			End If

			With _reworkResult
				If CInt(.ID) <> Me.ReworkResultId Then
					If Me.ReworkResultId = -1 Then
						.AddNew()
					Else
						Dim objResult As IMethodResult = .OpenRecord(Me.ReworkResultId)
						If objResult.Result <> IMethodResult.MethodResultStatus.Success Then
							_reworkResult = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & objResult.ErrorMessage)
						End If
					End If

				End If
			End With

			Return _reworkResult
		End Get
	End Property

	' ------------------------------------------------------------------------------------------
	<System.ComponentModel.DisplayName("Deleted Date")> _
	<RadPropertyKey("[dbo].[ReworkRunPack]", "DeletedDate")> _
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
       Public Property DeletedDate As Date
           Get
	
			' There is no DBNull check. Rows built by AddNew or from the mDataTableInit defaults
			' hold EmptyDateValue, and rows loaded from the database are read as stored.
			Return CDate(mDataRow("DeletedDate"))

		End Get
		Set(ByVal Value As Date)
        	' Date.MinValue, which is also what Nothing assigns to a Date in VB, is stored as
        	' EmptyDateValue, so "not deleted" has a single representation in the row.
        	If DateTime.Compare(Value, DateTime.MinValue) = 0 Then
				Value = Constants.EmptyDateValue
        	End If

			' RecordIsDeleted is derived from the date rather than set separately. Any value other
			' than EmptyDateValue marks the record deleted, and assigning EmptyDateValue, as
			' ReActivateRecord does, clears the flag.
			Me.RecordIsDeleted = DateTime.Compare(Value, Constants.EmptyDateValue) <> 0

			mDataRow("DeletedDate") = Value
		End Set

       End Property

	' ------------------------------------------------------------------------------------------
	<System.ComponentModel.DisplayName("Created Date Time")> _
	<RadPropertyKey("[dbo].[ReworkRunPack]", "CreatedDateTime")> _
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
       Public ReadOnly Property CreatedDateTime As Date
		Get
	
			' A NULL creation time reads as Nothing, which for a Date is Date.MinValue. Rows
			' started by AddNew avoid this because AddNew fills the column.
			If (IsDBNull(mDataRow("CreatedDateTime"))) Then
				Return Nothing 
			Else
				Return CDate(mDataRow("CreatedDateTime"))
			End If
		
		End Get

       End Property

	' ------------------------------------------------------------------------------------------
	<System.ComponentModel.DisplayName("Concur Time Stamp")> _
	<RadPropertyKey("[dbo].[ReworkRunPack]", "ConcurTimeStamp")> _
	<UIHint("HiddenInput")> _
	Public Overrides Property ConcurTimeStamp() As Byte()
		Get
	
			' A null timestamp returns Nothing. A new row's ConcurTimeStamp stays empty until
			' SaveRecord copies the value returned by the INSERT batch into the row.
			If (IsDBNull(mDataRow("ConcurTimeStamp"))) Then
				Return Nothing
			Else
				Return CType(mDataRow("ConcurTimeStamp"), Byte())
			End If
		End Get
		Set(ByVal Value As Byte())
			mDataRow("ConcurTimeStamp") = Value
		End Set

       End Property

	' ------------------------------------------------------------------------------------------
	<System.ComponentModel.DisplayName("Product")> _
	<RadPropertyKey("[dbo].[ReworkRunPack]", "ProductId")> _
	<Required(errormessage:="Product is required"), UIHint("DDLProducts"), RadListFilter(True, 0)> _
	Public Property ProductId() As Integer
		Get

			' ProductId defaults to -1, and ValidateRecord rejects only 0.
			Return CInt(mDataRow("ProductId"))
		End Get
		Set(ByVal propertyValue As Integer)
			mDataRow("ProductId") = propertyValue
           End Set

       End Property

	' ------------------------------------------------------------------------------------------
	Public ReadOnly Property Product() As Product
		Get
			' Same lazy pattern: cached on this transaction, reopened only when ProductId differs
			' from the cached ID, blank for -1, and cleared before throwing.
			If _product Is Nothing Then
				_product = New Product(mSysArgs, mDbTransaction)
				_product.AddNew()
			End If

			With _product
				If CInt(.ID) <> Me.ProductId Then
					If Me.ProductId = -1 Then
						.AddNew()
					Else
						Dim objResult As IMethodResult = .OpenRecord(Me.ProductId)
						If objResult.Result <> IMethodResult.MethodResultStatus.Success Then
							_product = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & objResult.ErrorMessage)
						End If
					End If

				End If
			End With

			Return _product
		End Get
	End Property

	' ------------------------------------------------------------------------------------------
	<System.ComponentModel.DisplayName("Pallet")> _
	<RadPropertyKey("[dbo].[ReworkRunPack]", "PalletId")> _
	<Required(errormessage:="Pallet is required"), UIHint("DDLPallets"), RadListFilter(True, 0)> _
	Public Property PalletId() As Integer
		Get

			' PalletId defaults to -1. UnprocessReworkPack relocates a pack only when this value
			' is above 0.
			Return CInt(mDataRow("PalletId"))
		End Get
		Set(ByVal propertyValue As Integer)
			mDataRow("PalletId") = propertyValue
           End Set

       End Property

	' ------------------------------------------------------------------------------------------
	Public ReadOnly Property Pallet() As Pallet
		Get
			' Same lazy pattern: cached on this transaction, reopened only when PalletId differs
			' from the cached ID, blank for -1, and cleared before throwing.
			If _pallet Is Nothing Then
				_pallet = New Pallet(mSysArgs, mDbTransaction)
				_pallet.AddNew()
			End If

			With _pallet
				If CInt(.ID) <> Me.PalletId Then
					If Me.PalletId = -1 Then
						.AddNew()
					Else
						Dim objResult As IMethodResult = .OpenRecord(Me.PalletId)
						If objResult.Result <> IMethodResult.MethodResultStatus.Success Then
							_pallet = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & objResult.ErrorMessage)
						End If
					End If

				End If
			End With

			Return _pallet
		End Get
	End Property

	' ------------------------------------------------------------------------------------------
	Public Overrides Sub AddNew()

           ' Resets the object to a new record. mbIsNew makes SaveRecord build an INSERT, OldId 0
           ' clears the key used by the UPDATE and the timestamp check, and the row is replaced,
           ' so earlier values, including the key, are dropped.
           mbIsNew = True
           Me.OldId = 0
           Me.RecordIsDeleted = False
		mDataRow = Me.CreateDataRow()
		' Set defaults
		mDataRow("CreatedDateTime") = DateTime.Now
		' DeletedDate starts at EmptyDateValue, so the new record counts as not deleted, which
		' matches the RecordIsDeleted reset above.
		mDataRow("DeletedDate") = Constants.EmptyDateValue

       End Sub

       ' ------------------------------------------------------------------------------------------
	Public Overrides Sub Clone()

		' Keeps every field of the current row but zeroes the key and marks the object new, so the
		' next SaveRecord inserts a copy. The old ConcurTimeStamp left in the row is not sent,
		' because on insert that parameter is bound as output only.
		Me.mbIsNew = True
           Me.OldId = 0
		mDataRow.Item("ReworkRunPackId") = 0


       End Sub
	
	' ------------------------------------------------------------------------------------------
	Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean

		Return MyBase.RecordExists(filterArgs)

	End Function

	' ------------------------------------------------------------------------------------------
	Public Overrides Function RecordExists(ByVal value As Object) As Boolean
		' A DBNull key short-circuits to False without a query.
		If IsDBNull(value) Then 
			Return False
		End If

		' Builds an Id equality filter on a fresh FilterArguments, whose constructor has already
		' added the default DeletedDate parameter. ClearFilterParameters is called before Id is
		' set.
		Dim filterArgs As New FilterArguments
		With filterArgs
	    	.ClearFilterParameters()
			.Id = value

		End With

           ' The check goes through the filter overload above, which defers to the base
           ' implementation.
           Return RecordExists(filterArgs)
		
	End Function

	' ------------------------------------------------------------------------------------------
	Public Overloads Overrides Sub InitDataRow(ByRef dataRow As DataRow)
           ' Hands the caller's row to the base InitDataRow overload, together with a blank row
           ' from a new instance's table, which carries the mDataTableInit defaults, and the nine
           ' column names from FieldNames.ToArray.
           InitDataRow(dataRow, New ReworkRunPack(mSysArgs, mDbTransaction).mDataTable.NewRow, FieldNames.ToArray)
       End Sub

	' ------------------------------------------------------------------------------------------
	Public Function GetIdByCode(ByVal value As String) As Integer
		' Delegates to the base generic lookup, typed as Integer. Which column counts as the code
		' is decided there.
		Return MyBase.GetIdByCode(Of Integer)(value)
	End Function

	' ------------------------------------------------------------------------------------------
	Public Overrides Function GetFieldNames() As String()
		' Returns the same nine names, in the same order as the columns created in mDataTableInit.
		Return FieldNames.ToArray
	End Function

	' ------------------------------------------------------------------------------------------
	Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult

		' CInt turns Nothing into 0, so both 0 and Nothing get this error result. A value CInt
		' cannot convert, such as a non-numeric string, throws InvalidCastException instead.
		If CInt(value) = 0 Then
			Return New MethodResult(IMethodResult.MethodResultStatus.Error, "Unable to open record where Id has not been specified.")
		End If

		Dim filterArgs As New FilterArguments()
		With filterArgs
			.ClearFilterParameters()
			.Id = value

		End With
           ' Loading goes through OpenRecordByFilterArguments, which defers to the base class to
           ' fill the row from an Id-filtered query.
           Return OpenRecordByFilterArguments(filterArgs)
	End Function

	' ------------------------------------------------------------------------------------------
	Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult

		Return MyBase.OpenRecordByFilterArguments(filterArgs)

	End Function

	' ------------------------------------------------------------------------------------------
	Public Overrides Function SaveRecord() As IMethodResult
		' The default save broadcasts the add or edit event. SaveCheckedListData calls the False
		' overload to save without broadcasting.
		Return SaveRecord(True)
	End Function

	' ------------------------------------------------------------------------------------------
	Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult

		' objError starts as a blank MethodResult and is set to Success only at the end of the
		' database path. Any exception replaces it with an error result.
		Dim objError As IMethodResult = New MethodResult
		Dim iEventAction As IObjectEvents.zalbeRexAction
		
		' The action is chosen before saving because mbIsNew is cleared once the insert succeeds,
		' yet the audit and the broadcast must still report Add.
		If mbIsNew Then
			iEventAction = IObjectEvents.zalbeRexAction.Add
		Else
			iEventAction = IObjectEvents.zalbeRexAction.Edit
		End If

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.CoolStore, ISystemArguments.ClientTypeIndex.WebService
               ' Provider path: DalvaVanProvider saves the object and fills ErrorMessage on
               ' failure. No local validation or HasChanges check runs on this path, and the event
               ' is broadcast only after a successful save.
               Dim objResult As New MethodResult
			If mSysArgs.DalvaVanProvider.SaveRecordData(Me, objResult.ErrorMessage) Then
				If broadCastEvents = True Then
					Broadcast(iEventAction, ID)
				End If
				objResult.Result = IMethodResult.MethodResultStatus.Success
			Else
				objResult.Result = IMethodResult.MethodResultStatus.Failed
			End If
			Return objResult
			
			Case Else  ' Everything else

			    ' ReOpenRequired is reset on every attempt and set to True only when the statement
			    ' affects no rows.
			    ReOpenRequired = False

			    ' ValidateRecord's field checks run first. ValidateRecordUsingDatabase then
			    ' appends rule and concurrency errors to the same list, so the caller sees every
			    ' problem in one MethodResult. These calls sit outside the Try, so an exception
			    ' from the ReworkRun getter reaches the caller.
			    Dim lstErrors As List(Of IValidateRecordResult) = Me.ValidateRecord()

				ValidateRecordUsingDatabase(lstErrors)

			    If lstErrors.Count > 0 Then
					Return New MethodResult(lstErrors)
                   End If

                   ' With no pending changes nothing is written, and the result is Success without
                   ' an audit or a broadcast.
                   If HasChanges = False Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                   Try

                       ' mbIsNew selects INSERT or UPDATE and also decides whether the timestamp
                       ' parameter is output or input-output, so both follow the same flag.
                       Dim insertCmd As DbCommand = Me.SaveRecordDbCommandCreate(mDb, mbIsNew)

                       ' Zero affected rows means the UPDATE's WHERE found no row with OldId and
                       ' the sent ConcurTimeStamp, for example when another save changed the
                       ' timestamp after this object loaded it. ReOpenRequired tells the caller to
                       ' reload before trying again.
                       If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, insertCmd) = 0 Then
                           ReOpenRequired = True
                           Return New MethodResult(IMethodResult.MethodResultStatus.RecordFailedToSave)
                       End If

                       If mbIsNew Then
                           ' The INSERT batch sets @ReturnId from SCOPE_IDENTITY(), so the row's
                           ' key changes from 0 to the database-generated value, for example from
                           ' 0 to 1234.
                           mDataRow("ReworkRunPackId") = CInt(mDb.GetParameterValue(insertCmd, "ReturnId"))
                       End If

                       ' Assign the new ConcurrencyId value to the Current DataRow
                       If "ConcurTimeStamp".Length > 0 Then
                           ' Both batches select the stored ConcurTimeStamp into the output
                           ' parameter. Keeping it in the row lets the next UPDATE match. The
                           ' length test above checks a non-empty literal, so this assignment
                           ' always runs.
                           mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(insertCmd, "ConcurTimeStamp")
                       End If


                       ' The audit runs before AcceptChanges, while the DataRow still carries its
                       ' pending changes and original values.
                       Me.SaveRecordAudit(iEventAction)
                       ' AcceptChanges commits the row's pending edits in memory, so its original
                       ' values now equal the saved ones.
                       mDataRow.AcceptChanges()

                       If broadCastEvents = True Then
                           Broadcast(iEventAction, ID)
                       End If
                       ' OldId takes the saved key, so the next UPDATE and the next timestamp
                       ' check target this row.
                       OldId = ID

                       ' Changes saved to DB, so just make sure the New flag is set to False
                       mbIsNew = False
                       objError.Result = IMethodResult.MethodResultStatus.Success

                   Catch ex As Exception

                       ' Any exception, including one raised while building the command, is
                       ' returned as a failed MethodResult instead of being thrown. In that case
                       ' mbIsNew keeps its earlier value.
                       objError = New MethodResult("Error Saving " & "Rework Run Pack", ex)

                   End Try
                   Return objError
		End Select

	End Function

	'-----------------------------------------------------------------------------------------------------------------------------------'
	Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues As Object(), ByVal unCheckedValues As Object(), ByVal optionalArgument As Object) As IMethodResult
		' parentId is treated as a ReworkRunId and each checked or unchecked value as a PackId. A
		' checked pack gains a row if none exists, and an unchecked pack loses its row.
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.CoolStore, ISystemArguments.ClientTypeIndex.WebService
			Dim objResult As New MethodResult
			If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, objResult.ErrorMessage) Then
				objResult.Result = IMethodResult.MethodResultStatus.Success
			Else
				objResult.Result = IMethodResult.MethodResultStatus.Failed
			End If
			Return objResult
			
			Case Else  ' Everything else
				' CInt is applied to the parent and to each child, so every value must convert to
				' Integer.
				Dim intparentId As Integer = CInt(parentId)
				Dim filterArgs As New FilterArguments()
				With filterArgs	
					For Each childId In checkedValues
						Dim intChildId As Integer = CInt(childId)
						' The same filter object is reused, so it is cleared on every pass before
						' the run and the pack are set.
						.ClearFilterParameters()
						.ReworkRunId = intparentId
						.PackId = intChildId
						
		                ' Only missing pairs are inserted. An existing pair is left as it is, so
		                ' checking the same pack twice has no further effect.
		                If Not RecordExists(filterArgs) Then
			                ' AddNew replaces this object's own row on each insert, so after the
			                ' loop the object holds the last pack saved. New rows keep the -1
			                ' defaults for ReworkResultId, ProductId and PalletId.
			                Me.AddNew()
			                Me.ReworkRunId = intparentId
			                Me.PackId = intChildId
		                	' Each row is saved without broadcasting. The first failure is
		                	' returned at once, and rows saved earlier in the loop are not undone
		                	' by this method.
		                	Dim objUpdateResult As IMethodResult = Me.SaveRecord(False)
		                	If objUpdateResult.Result <> IMethodResult.MethodResultStatus.Success Then
								Return objUpdateResult
	                    	End If
						End If
					Next
					For Each childId In unCheckedValues
						Dim intChildId As Integer = CInt(childId)
						.ClearFilterParameters()
						.ReworkRunId = intparentId
						.PackId = intChildId
						
			            If RecordExists(filterArgs) Then
			            	' EnforceDelete is set on this object and not reset here, so it stays
			            	' True for later calls on the same instance.
			            	Me.EnforceDelete = True
                           	' Deletes through the base filter delete, with broadcasting off and
                           	' warnings ignored.
                           	Dim objDeleteResult As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                           	If objDeleteResult.Result <> IMethodResult.MethodResultStatus.Success Then
								Return objDeleteResult
	                    	End If
			            End If
					Next
				End With
		End Select
		' Reached when both loops finish without a failure. The provider path has already
		' returned.
		Return New MethodResult(IMethodResult.MethodResultStatus.Success)
	End Function
	
	' ------------------------------------------------------------------------------------------
	Public Overrides ReadOnly Property HasChanges As Boolean
		Get
			Return MyBase.HasChanges
		End Get
	End Property

	' ------------------------------------------------------------------------------------------
	Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, bIsInsert As Boolean) As DbCommand
		' The choice here uses mbIsNew, not bIsInsert. SaveRecord passes mbIsNew as bIsInsert, so
		' the two agree on that path.
		Dim myDbCommand As DbCommand

		If mbIsNew Then
			myDbCommand = CreateInsertDbCommand(myDb)
		Else
			myDbCommand = CreateUpdateDbCommand(myDb)
		End If

		SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

		Return myDbCommand

	End Function

	' ------------------------------------------------------------------------------------------
	Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand

           ' Builds a parameterised INSERT of the five foreign keys and DeletedDate.
           ' ReworkRunPackId, CreatedDateTime and ConcurTimeStamp are left out of the column list.
           Dim sqlStr As StringBuilder = New StringBuilder

           sqlStr.Append("INSERT INTO [dbo].[ReworkRunPack](")
           sqlStr.Append(ReworkRunPack.DISPLAY_FIELDNAME)
		sqlStr.Append(", PackId")
		sqlStr.Append(", ReworkResultId")
           sqlStr.Append(", DeletedDate")
           sqlStr.Append(", ProductId")
           sqlStr.Append(", PalletId")
           sqlStr.Append(") VALUES(")
           sqlStr.Append(" @ReworkRunId")
           sqlStr.Append(", @PackId")
           sqlStr.Append(", @ReworkResultId")
           sqlStr.Append(", @DeletedDate")
           sqlStr.Append(", @ProductId")
           sqlStr.Append(", @PalletId")
		' The trailing SELECT runs in the same batch. It reads the identity created in this scope
		' through SCOPE_IDENTITY() and that row's ConcurTimeStamp into the output parameters
		' SaveRecord reads afterwards.
		sqlStr.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ReworkRunPack] WHERE ReworkRunPackId= SCOPE_IDENTITY()")

		Return myDb.GetSqlStringCommand(sqlStr.ToString)

	End Function

	' ------------------------------------------------------------------------------------------
	Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand

           Dim sqlStr As StringBuilder = New StringBuilder

		sqlStr.Append("UPDATE [dbo].[ReworkRunPack] SET ")
           ' The SET list comes from the base class's SaveRecordUpdateSQLGet.
           sqlStr.Append(Me.SaveRecordUpdateSQLGet)
		' Optimistic concurrency: the row is updated only if its key is OldId and its
		' ConcurTimeStamp still equals the value this object loaded. Otherwise zero rows change
		' and SaveRecord reports RecordFailedToSave.
		sqlStr.Append(" WHERE ReworkRunPackId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")

		' Return the new value of ConcurTimeStamp to the application
		sqlStr.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ReworkRunPack] WHERE ReworkRunPackId=@WhereId")
           ' The same batch returns @ReturnId as the key and reads the new ConcurTimeStamp after
           ' the update.
           Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sqlStr.ToString)

		' WhereId comes from OldId, not ID, so the UPDATE targets the row as it was loaded even if
		' ID was changed in memory.
		myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, Me.OldId)
		Return myDbCommand

	End Function

	' ------------------------------------------------------------------------------------------
       Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As DbCommand, bIsInsert As Boolean)

           ' Values come from the property getters, so unassigned foreign keys are written as
           ' their -1 defaults.
           myDb.AddInParameter(myDbCommand, ReworkRunPack.DISPLAY_FIELDNAME, System.Data.DbType.Int32, Me.ReworkRunId())
	    myDb.AddInParameter(myDbCommand, "PackId", System.Data.DbType.Int32, Me.PackId())
	    myDb.AddInParameter(myDbCommand, "ReworkResultId", System.Data.DbType.Int32, Me.ReworkResultId())
           myDb.AddInParameter(myDbCommand, "DeletedDate", System.Data.DbType.DateTime, Me.DeletedDate())
	    myDb.AddInParameter(myDbCommand, "ProductId", System.Data.DbType.Int32, Me.ProductId())
	    myDb.AddInParameter(myDbCommand, "PalletId", System.Data.DbType.Int32, Me.PalletId())

           ' The command is cast to SqlCommand to add a typed Binary parameter, so this code needs
           ' the SQL Server provider. A command of any other type makes CType throw
           ' InvalidCastException.
           Dim output As System.Data.SqlClient.SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
		' On insert the parameter is output only, because a new row has no timestamp to send. On
		' update it is input-output: it carries the loaded timestamp into the WHERE clause and
		' brings the new one back.
		If bIsInsert Then
               output.Direction = ParameterDirection.Output
		Else
               output.Direction = ParameterDirection.InputOutput
			output.Value = Me.ConcurTimeStamp
		End If

           ' ReturnId is output-only. Both batches set it, and SaveRecord reads it for inserts.
           myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

	End Sub
	
	' ------------------------------------------------------------------------------------------
	Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
       	' Checks only for 0. The table defaults are -1 except for PackId, which is 0, so an
       	' untouched new row reports only "Pack must be specified".
       	Dim lst As New List(Of IValidateRecordResult)

		If Me.ReworkRunId = 0 Then
			lst.Add(New ValidateRecordResult(ReworkRunPack.DISPLAY_FIELDNAME, "Rework Run must be specified."))
		End If

		If Me.PackId = 0 Then
			lst.Add(New ValidateRecordResult("PackId", "Pack must be specified."))
		End If

		If Me.ReworkResultId = 0 Then
			lst.Add(New ValidateRecordResult("ReworkResultId", "Rework Result must be specified."))
		End If

		If Me.ProductId = 0 Then
			lst.Add(New ValidateRecordResult("ProductId", "Product must be specified."))
		End If

		If Me.PalletId = 0 Then
			lst.Add(New ValidateRecordResult("PalletId", "Pallet must be specified."))
		End If

		Return lst 

	End Function

       ' ------------------------------------------------------------------------------------------
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

		'Don't allow any changes to ReworkRunPack if the ReworkRun has Completed set to true
		If Me.ReworkRun.Completed = True Then
               ' Reading ReworkRun opens the run on this transaction and throws
               ' ApplicationException if the open fails. With ReworkRunId -1, a blank new run is
               ' checked instead.
               errors.Add(New ValidateRecordResult(ReworkRunPack.DISPLAY_FIELDNAME, "Rework run is completed"))
           End If

           'Don't allow anything to be changed if there is no tolerance on the Product, reworkrun packs must always be balanced
		Dim successStatuses() As Integer = New Integer() {-1, 2}
		If Me.ReworkRun.IsBalanced() = True AndAlso successStatuses.Contains(Me.ReworkResultId) = False Then
			errors.Add(New ValidateRecordResult(ReworkRunPack.DISPLAY_FIELDNAME, "All product on rework run has been processed"))
		End If

           'ConcurrencyCheck
           If Me.IsTimeStampCurrent = False Then
               ' Checked before any write, so a stale object is rejected during validation. The
               ' UPDATE's WHERE clause repeats the same test at write time.
               errors.Add(New ValidateRecordResult("ConcurTimeStamp", Me.ConcurrencyErrorMessage))
		End If

       End Sub
       ' ------------------------------------------------------------------------------------------

       Public Overrides Function IsTimeStampCurrent() As Boolean
		' The literal length test is never zero, so the filter branch always runs. It asks the
		' base overload whether the row with key OldId still has this object's ConcurTimeStamp.
		Dim bIsCurrent As Boolean = False

		If "ConcurTimeStamp".Length = 0 Then
			bIsCurrent = True
		Else
			Dim fa As New FilterArguments()
			With fa 
				.ClearFilterParameters()
				.ID = Me.OldId
				.ConcurTimeStamp = Me.ConcurTimeStamp
			End With

               bIsCurrent = Me.IsTimeStampCurrent(fa)
		End If

		Return bIsCurrent
       End Function

	' ------------------------------------------------------------------------------------------
	Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

		' value.Equals(0) compares against a boxed Integer 0, so only an Integer zero is caught
		' here. A zero of another numeric type goes on to OpenRecord, which rejects it after CInt.
		If value.Equals(0) Then
               Return New MethodResult(IMethodResult.MethodResultStatus.Error, "Unable to delete " & Me.ClassNameAsWords & " & record where ReworkRunPackId has not been specified.")
		End If

           Dim objError As IMethodResult
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.CoolStore, ISystemArguments.ClientTypeIndex.WebService
               objError = New MethodResult()
			' Provider path: the provider receives ignoreWarnings and this object's EnforceDelete
			' flag, and the Deleted event is broadcast only after a successful delete.
			If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, objError.ErrorMessage) Then
				If broadCastEvents Then
					Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Deleted, value)
				End If
				objError.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
			Else
				objError.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed
			End If
			Return objError
			Case Else
               Try

                   ' Opening the record loads its DeletedDate and ConcurTimeStamp into this
                   ' object, replacing whatever row it held before.
                   objError = OpenRecord(value)

                   ' deleted previously so just record set deleted = true
                   If objError.Result = IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not Me.EnforceDelete Then
                       ' A DeletedDate earlier than the database server's current date counts as
                       ' already deleted, and the method returns Success with no further work.
                       ' Setting EnforceDelete skips this shortcut.
                       Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                   End If

                   If Not objError.Result = IMethodResult.MethodResultStatus.Success Then Return objError
                   ' test that no other records depend on the record use.  DeleteRecordOK just makes sure 
                   ' that the delete cmd will work but does not check that the operation is permitable. That is your job!


                   objError = Me.DeleteRecordOK(value, True)

	            ' DeleteRecordOK is called with ignoreWarnings True, whatever this method's own
	            ' ignoreWarnings argument is. Any result other than Success stops the delete.
	            If Not objError.Result = IMethodResult.MethodResultStatus.Success Then Return objError
                   ' DeleteChildren in this class returns Success without touching other tables.
                   ' CType requires value to convert to Integer.
                   objError = Me.DeleteChildren(CType(value, Integer), broadCastEvents, ignoreWarnings)

                   If Not objError.Result = IMethodResult.MethodResultStatus.Success Then Return objError

                   Dim filterArgs As New FilterArguments()
                   With filterArgs
                      
                       .ClearFilterParameters()
                       .Id = value
                       ' The statement comes from the base CreateDeleteDbCommand for this Id
                       ' filter. Its affected-row count is not checked.
                       Using cmd As DbCommand = Me.CreateDeleteDbCommand(filterArgs)
                           Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
                       End Using

                   End With

				' RecordIsDeleted and the audit are set only after the command succeeds, and the
				' broadcast follows only if requested.
				Me.RecordIsDeleted = True
				Me.DeleteRecordAudit()

                   If broadCastEvents Then
                       Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
                   End If

                   Return New MethodResult(IMethodResult.MethodResultStatus.Success)

               Catch expApp As Exception
                   ' SQL Server error 547 is a constraint violation, such as another table still
                   ' referencing this row. It is turned into the framework's foreign-key message,
                   ' and every other exception becomes a generic delete error.
                   If TypeOf expApp Is SqlException AndAlso CType(expApp, SqlException).Number = 547 Then     '  Error 547 (Foreign key constraint)
                       Return New MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(expApp.Message), expApp)
                   Else
					Return New MethodResult("Error Deleting '" & "Rework Run Pack" & "' Record: " & expApp.Message, expApp)
                   End If
               End Try
		End Select
	End Function

       ' ------------------------------------------------------------------------------------------
       Public Overrides Function DeleteRecordOK(ByVal value As Object, ignoreWarnings As Boolean) As IMethodResult
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.CoolStore, ISystemArguments.ClientTypeIndex.WebService
               Dim objError As IMethodResult = New MethodResult(IMethodResult.MethodResultStatus.Error)
               ' Provider path: the provider fills ErrorMessage and WarningMessage and decides the
               ' outcome. A False answer leaves the result as Error.
               If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, objError.ErrorMessage, objError.WarningMessage, ignoreWarnings) Then
                   objError.Result = IMethodResult.MethodResultStatus.Success
               Else
                   objError.Result = IMethodResult.MethodResultStatus.Error
               End If
               Return objError
               Case Else  ' Everything else
               ' On other clients no dependency query runs. Whatever messages the new MethodResult
               ' carries are checked in order: errors first, then the ignoreWarnings shortcut,
               ' then warnings, and Success otherwise.
               Dim objError As IMethodResult = New MethodResult(IMethodResult.MethodResultStatus.Error)

			If Len(objError.ErrorMessage) > 0 Then
				Return objError
			End If

			If ignoreWarnings Then
				Return New MethodResult(IMethodResult.MethodResultStatus.Success)
			End If

			If Len(objError.WarningMessage) > 0 Then
				Return objError
			End If

			objError.Result = IMethodResult.MethodResultStatus.Success
			Return objError
		End Select
           End Function

	Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
           ' Hands a fresh instance built from mSysArgs alone, together with the ids and flags, to
           ' the base DeleteRecordsByIds overload.
           Return DeleteRecordsByIds(New ReworkRunPack(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
       End Function

	' ------------------------------------------------------------------------------------------
       Public Overrides Function DeleteAllRecords() As IMethodResult
           ' Deletes through a new filter that holds only what the FilterArguments constructor
           ' adds, with broadcasting off and warnings not ignored.
           Dim filterArgs As New FilterArguments
           Return DeleteRecordsByFilterArguments(filterArgs, False, False)
       End Function

       ' ------------------------------------------------------------------------------------------  
       Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
           Try

               Return New MethodResult(IMethodResult.MethodResultStatus.Success)

           Catch ex As Exception
			Return New MethodResult("Error deleting child records for" & " Rework Run Pack", ex)
           End Try
       End Function

       ' ------------------------------------------------------------------------------------------
       Private Function GetDeleteFilterArguments() As FilterArguments
           ' Shared by the DeleteRecordsByX methods below. The filter keeps the constructor's
           ' default DeletedDate parameter unless EnforceDelete is set, in which case
           ' ClearFilterParameters runs before the caller adds its key.
           Dim filterArgs As New FilterArguments()
        If Me.EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
           Return filterArgs
       End Function

	' ------------------------------------------------------------------------------------------
	Public Function DeleteRecordsByReworkRunId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
           ' Adds an equality filter on ReworkRunId and passes it to the base
           ' DeleteRecordsByFilterArguments. For example, DeleteRecordsByReworkRunId(7, ...)
           ' targets rows whose ReworkRunId is 7.
           Dim filterArgs As FilterArguments = Me.GetDeleteFilterArguments
           With filterArgs
			.ReworkRunId = value
           End With
           return Me.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
	End Function

	' ------------------------------------------------------------------------------------------
	Public Function DeleteRecordsByPackId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
           ' Same pattern, filtering on PackId.
           Dim filterArgs As FilterArguments = Me.GetDeleteFilterArguments
           With filterArgs
			.PackId = value
           End With
           return Me.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
	End Function

	' ------------------------------------------------------------------------------------------
	Public Function DeleteRecordsByReworkResultId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
           ' Same pattern, filtering on ReworkResultId.
           Dim filterArgs As FilterArguments = Me.GetDeleteFilterArguments
           With filterArgs
			.ReworkResultId = value
           End With
           return Me.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
	End Function

	' ------------------------------------------------------------------------------------------
	Public Function DeleteRecordsByProductId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
           ' Same pattern, filtering on ProductId.
           Dim filterArgs As FilterArguments = Me.GetDeleteFilterArguments
           With filterArgs
			.ProductId = value
           End With
           return Me.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
	End Function

	' ------------------------------------------------------------------------------------------
	Public Function DeleteRecordsByPalletId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
           ' Same pattern, filtering on PalletId.
           Dim filterArgs As FilterArguments = Me.GetDeleteFilterArguments
           With filterArgs
			.PalletId = value
           End With
           return Me.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
	End Function

	' ------------------------------------------------------------------------------------------
	Public Overrides Sub ReActivateRecord(value As Object)
       	' The literal is non-empty, so this early exit is not taken.
       	If "DeletedDate".Length = 0 Then
            Exit Sub
		End If

		' A separate instance on the same transaction is opened and saved, so this object's own
		' row is left unchanged.
		Dim recReworkRunPack As New ReworkRunPack(mSysArgs, mDbTransaction)
		Dim objError As IMethodResult = recReworkRunPack.OpenRecord(value)
		If objError.Result <> IMethodResult.MethodResultStatus.Success Then
			Throw New ApplicationException(objError.ErrorMessage)
		End If
		' One minute before the old deletion time is handed to ReActivateChildRecords. For
		' example, a record deleted at 14:30 gives 14:29. The value is taken before DeletedDate is
		' cleared below.
		Dim childRecordsDeletedDateSet As Date = recReworkRunPack.DeletedDate.AddMinutes(-1)

           ' Assigning EmptyDateValue also clears RecordIsDeleted through the DeletedDate setter.
           recReworkRunPack.DeletedDate = Constants.EmptyDateValue
		' This is a full SaveRecord, so the completed-run, balanced-run and timestamp rules all
		' apply, and a failure throws ApplicationException with the result's message.
		objError = recReworkRunPack.SaveRecord()
		If objError.Result <> IMethodResult.MethodResultStatus.Success Then
			Throw New ApplicationException(objError.ErrorMessage)
		End If

		' ReActivateChildRecords does nothing in this class, so only this record is restored.
		Me.ReActivateChildRecords(value, childRecordsDeletedDateSet)
       End Sub

	' ------------------------------------------------------------------------------------------
	Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
		'Nothing to do here
	End Sub

	'----------------------------------------------------------------------------------------------------------------------------"
	Public Function ReworkRunPacks() As IQueryable(Of ReworkRunPack)
           ' Passes a new FilterArguments, so the constructor's default DeletedDate parameter
           ' applies, whereas ListAsReworkRunPacks() passes Nothing.
           Return Me.ReworkRunPacks(New FilterArguments)

	End Function

	'-----------------------------------------------------------------------------------------------------------------------------------'
	Private Function ReworkRunPacks(ByVal filterArgs As IFilterArguments) As IQueryable(Of ReworkRunPack)

		Dim lst As New List(Of ReworkRunPack)
		Dim dat As DataTable
		Dim obj As ReworkRunPack
				
	    ' Selects every column in the FieldNames.ToArray order, with no ORDER BY. This path has no
	    ' ClientType check, so it always queries through mDb.
	    Dim sqlStr As String = "SELECT  ReworkRunPackId, ReworkRunId, PackId, ReworkResultId, DeletedDate, CreatedDateTime, ConcurTimeStamp, ProductId, PalletId FROM [dbo].[ReworkRunPack]"
	    Dim sqlOrderBy As String = String.Empty

		Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlStr, sqlOrderBy)
			dat = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
		End Using

		' Each row becomes its own ReworkRunPack on this transaction through OpenRecordByDataRow.
		' The array is returned as an in-memory IQueryable, so further LINQ over it runs on these
		' objects rather than as SQL.
		For Each myDataRow As DataRow In dat.Rows
			obj = New ReworkRunPack(mSysArgs, mDbTransaction)
               obj.OpenRecordByDataRow(myDataRow)
               lst.Add(obj)
		Next

		Return lst.ToArray.AsQueryable

       End Function

       ' ------------------------------------------------------------------------------------------
       ' Returns all records In a Data Table.
	' ------------------------------------------------------------------------------------------
	Public Overrides Function ListAsDataTable() As DataTable

           ' Uses a new filter, so only the constructor's default DeletedDate parameter applies.
           Return ListAsDataTable(New FilterArguments)

	End Function
	
	' ------------------------------------------------------------------------------------------
	''' <summary>
	''' Get all records for dropdown listbox. Display value Is Code
	''' </summary>
	Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.CoolStore, ISystemArguments.ClientTypeIndex.WebService
               ' Provider clients get whatever table DalvaVanProvider builds, and the SQL below is
               ' not used.
               Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

		Case Else  ' Everything else
               Dim sqlStr As String
               Dim sqlOrderBy As String
               Dim sqlGroupBy As String
               ' Only an empty OptionalStringArgument is supported. In VB a Nothing string also
               ' matches "" here, while any other text throws SystemException.
               Select Case filterArgs.OptionalStringArgument
                   Case ""
                       sqlStr = LIST_SQL
                       sqlOrderBy = LIST_SQL_ORDER_BY
                       sqlGroupBy = ""
                   Case Else
                       Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
               End Select


               ' The WHERE text is built from the filter's parameters and passed to CreateCommand
               ' with the select, ORDER BY and empty GROUP BY.
               Dim sqlWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

               Dim dat As DataTable

               Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlStr, sqlWhere, sqlOrderBy, sqlGroupBy)
                   dat = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
               End Using
               Return dat
		End Select

	End Function

	' ------------------------------------------------------------------------------------------
       Public Overrides Function FetchListForComboControl() As DataTable
           Return FetchListForComboControl(New FilterArguments)
       End Function

	' ------------------------------------------------------------------------------------------
       Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
           ' No ClientType check is made here. The SQL is always built and handed to the base
           ' overload.
           Dim selectSQL As String
           Dim orderSql As String
           Dim FieldsSql As String
           Select Case filterArgs.OptionalStringArgument
               Case ""
                   FieldsSql = ""
                   orderSql = ""
                   ' The LEFT OUTER JOIN keeps pack rows whose ReworkRunId finds no run, giving
                   ' them a null "Rework Run" caption. Rows are ordered by ReworkRunCode.
                   selectSQL = "SELECT  [dbo].[ReworkRunPack].ReworkRunPackId As [ID], [dbo].[ReworkRun].ReworkRunCode AS [Rework Run] FROM [dbo].[ReworkRunPack]  LEFT OUTER JOIN [dbo].[ReworkRun] ON [dbo].[ReworkRunPack].ReworkRunId = [dbo].[ReworkRun].ReworkRunId"
                   orderSql = " ORDER BY dbo.ReworkRun.ReworkRunCode ASC"
               Case Else
                   Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
           End Select

           Dim whereSql As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

           Return Me.FetchListForComboControl(filterArgs, selectSQL, whereSql, orderSql, FieldsSql)

	End Function
	' ------------------------------------------------------------------------------------------
       Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
           ' An empty array goes to GetMappedFieldNames, and the names it returns are the columns
           ' IsRecordUniqueInDataTable compares between row and datTable.
           Dim fieldnames() As String = {}
           fieldnames = GetMappedFieldNames(fieldnames)

           Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, fieldnames)
	End Function
	' ------------------------------------------------------------------------------------------
	Public Overrides Function FetchList(filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
           Dim orderBySql As String = String.Empty
           ' An empty ORDER BY text is passed, so the base FetchList receives no ordering from
           ' this overload.
           Return FetchList(filterArgs, orderBySql)

	End Function

	' ------------------------------------------------------------------------------------------
	Public Overrides Function FetchList(filterArgs As Torvovia.Interfaces.IFilterArguments, orderBySql As String) As Object
           ' Nothing becomes a new FilterArguments, so OptionalStringArgument can be read and the
           ' default DeletedDate parameter applies.
           If filterArgs Is Nothing Then
               filterArgs = New FilterArguments
           End If

           Dim sqlStr As String
           Dim sqlGroupBy As String
		Select Case filterArgs.OptionalStringArgument
		    Case ""
		        sqlGroupBy = ""
		        ' The query joins ReworkRun with a RIGHT OUTER JOIN, then joins INNER on
		        ' ReworkRunPack's PackId and ReworkResultId. A run without pack rows has NULL
		        ' there and drops out. Product comes from the pack's ProductId, not from
		        ' ReworkRunPack.ProductId.
		        sqlStr = "SELECT [dbo].[ReworkRunPack].ReworkRunPackId AS [ID], [dbo].[ReworkRun].ReworkRunId, [dbo].[ReworkRun].ReworkRunCode AS [Rework Run], [dbo].[ReworkRun].StartDateTime AS [Start Date Time], [dbo].[ReworkRun].EndDateTime AS [End Date Time], [dbo].[Pack].PackID, [dbo].[Pack].PackNumber AS [Pack], [dbo].[PackStatus].PackStatusDescription AS [Status], [dbo].[Product].ProductCode AS [Product], [dbo].[Batch].BatchCode AS [Batch], [dbo].[ReworkResult].ReworkResultId, [dbo].[ReworkResult].ReworkResultDescription AS [Rework Result], [dbo].[ReworkRunPack].DeletedDate AS [Deleted Date], [dbo].[ReworkRunPack].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[ReworkRunPack]  RIGHT OUTER JOIN dbo.[ReworkRun] ON [dbo].[ReworkRunPack].[ReworkRunId] = dbo.[ReworkRun].[ReworkRunId] INNER JOIN dbo.[Batch] ON [dbo].[ReworkRun].[BatchId] = dbo.[Batch].[BatchId] INNER JOIN dbo.[Pack] ON [dbo].[ReworkRunPack].[PackId] = dbo.[Pack].[PackID] INNER JOIN dbo.[PackStatus] ON [dbo].[Pack].[PackStatusId] = dbo.[PackStatus].[PackStatusId] INNER JOIN dbo.[Product] ON [dbo].[Pack].[ProductId] = dbo.[Product].[ProductId] INNER JOIN dbo.[ReworkResult] ON [dbo].[ReworkRunPack].[ReworkResultId] = dbo.[ReworkResult].[ReworkResultId]"
		Case Else
				Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select

           ' The filter's WHERE text is built separately and combined with the select and GROUP BY
           ' by the base FetchList.
           Dim sqlWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

           Return FetchList(filterArgs, sqlStr, sqlWhere, orderBySql, sqlGroupBy)
       End Function

	' ------------------------------------------------------------------------------------------
	Public Overrides Function FetchDataSet(fetchName As String, filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataSet

           Select Case mSysArgs.ClientType
               Case ISystemArguments.ClientTypeIndex.CoolStore, ISystemArguments.ClientTypeIndex.WebService
               ' Named data sets exist only through DalvaVanProvider. On other clients the inner
               ' Select has no named cases, so every fetchName throws SystemException naming this
               ' type.
               Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

               Case Else  ' Everything else
               Select Case fetchName

                   Case Else
                       Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
               End Select
           End Select

       End Function
	
	' ------------------------------------------------------------------------------------------
       Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
           Select Case mSysArgs.ClientType
               Case ISystemArguments.ClientTypeIndex.CoolStore, ISystemArguments.ClientTypeIndex.WebService
               ' On other clients every methodName fails: errmsg is set and False is returned,
               ' without throwing.
               Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

               Case Else  ' Everything else
               Select Case methodName

                   Case Else
                   errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                   Return False
               End Select
           End Select
       End Function

	' ------------------------------------------------------------------------------------------
	Public Overrides Function PerformGenericOperation(fetchName As String, dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
           Select Case mSysArgs.ClientType
               Case ISystemArguments.ClientTypeIndex.CoolStore, ISystemArguments.ClientTypeIndex.WebService
               ' Same split for the DataSet overload: on other clients any fetchName sets errMsg
               ' and returns False.
               Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

               Case Else  ' Everything else
               Select Case fetchName

                   Case Else
                   errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                   Return False
               End Select
           End Select

       End Function

	'-----------------------------------------------------------------------------------------------------------------------------------'
	Public Function ListAsReworkRunPacks() As List(Of ReworkRunPack)
		' Passes Nothing as the filter, unlike ReworkRunPacks(), which passes a new
		' FilterArguments.
		Return ListAsReworkRunPacks(Nothing)

	End Function

	'----------------------------------------------------------------------------------------
	Private Function ListAsReworkRunPacks(filterArgs As IFilterArguments) As List(Of ReworkRunPack)

		' Same query and per-row loading as ReworkRunPacks, but it returns a concrete List. There
		' is no ClientType check, so this always runs SQL on mDb.
		Dim lst As New List(Of ReworkRunPack)
		Dim dat As DataTable
		Dim obj As ReworkRunPack
			    
	    Dim sqlStr As String = "SELECT  ReworkRunPackId, ReworkRunId, PackId, ReworkResultId, DeletedDate, CreatedDateTime, ConcurTimeStamp, ProductId, PalletId FROM [dbo].[ReworkRunPack]"
	    Dim sqlOrderBy As String = String.Empty
		
		Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlStr, sqlOrderBy)
			dat = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
		End Using

		For Each myDataRow As DataRow In dat.Rows
			obj = New ReworkRunPack(mSysArgs, mDbTransaction)
               obj.OpenRecordByDataRow(myDataRow)
			lst.Add(obj)
		Next

		Return lst

       End Function
	' ------------------------------------------------------------------------------------------
	' Object list by ReworkRunId property.
	' ------------------------------------------------------------------------------------------
	Public Function ReworkRunPacksByReworkRunId(ByVal value As Integer, deletedDate As Date) As IQueryable(Of ReworkRunPack)
           ' Combines DeletedDate >= deletedDate with an equality filter on ReworkRunId. For
           ' example, (7, d) asks for run 7's rows whose DeletedDate is on or after d. The
           ' variants that follow build the same two-part filter and differ only in the method
           ' they call.
           Dim filterArgs As New FilterArguments

           With filterArgs
               .DeletedDate(">=") = deletedDate
               .ReworkRunId = value
           End With

           Return Me.ReworkRunPacks(filterArgs)
       End Function

       ' ------------------------------------------------------------------------------------------ 
	Public Function ListAsDataTableByReworkRunId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable

           Dim filterArgs As New FilterArguments

           With filterArgs
               .DeletedDate(">=") = deletedDate
               .ReworkRunId = value
           End With

           ' Goes through ListAsDataTable, so provider clients get the provider's table for this
           ' filter.
           Return Me.ListAsDataTable(filterArgs)

       End Function
	 
	' ------------------------------------------------------------------------------------------
	Public Function ListAsReworkRunPacksByReworkRunId(ByVal value As Integer, deletedDate As Date) As List(Of ReworkRunPack)
           Dim filterArgs As New FilterArguments

           With filterArgs
               .DeletedDate(">=") = deletedDate
               .ReworkRunId = value
           End With

           ' Goes through ListAsReworkRunPacks, which always queries through mDb.
           Return Me.ListAsReworkRunPacks(filterArgs)

       End Function

       ' ------------------------------------------------------------------------------------------
	Public Function FetchListForComboControlByReworkRunId(ByVal value As Integer, deletedDate As Date) As DataTable
           Dim filterArgs As New FilterArguments

           With filterArgs
               .DeletedDate(">=") = deletedDate
               .ReworkRunId = value
           End With

           ' Goes through FetchListForComboControl, so the result is the ID and "Rework Run"
           ' caption pair ordered by ReworkRunCode.
           Return FetchListForComboControl(filterArgs)
       End Function
	' ------------------------------------------------------------------------------------------
	' Object list by PackId property.
	' ------------------------------------------------------------------------------------------
	Public Function ReworkRunPacksByPackId(ByVal value As Integer, deletedDate As Date) As IQueryable(Of ReworkRunPack)
           ' Same DeletedDate >= plus equality filter, keyed on PackId.
           Dim filterArgs As New FilterArguments

           With filterArgs
               .DeletedDate(">=") = deletedDate
               .PackId = value
           End With

           Return Me.ReworkRunPacks(filterArgs)
       End Function

       ' ------------------------------------------------------------------------------------------ 
	Public Function ListAsDataTableByPackId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable

           Dim filterArgs As New FilterArguments

           With filterArgs
               .DeletedDate(">=") = deletedDate
               .PackId = value
           End With

           Return Me.ListAsDataTable(filterArgs)

       End Function
	 
	' ------------------------------------------------------------------------------------------
	Public Function ListAsReworkRunPacksByPackId(ByVal value As Integer, deletedDate As Date) As List(Of ReworkRunPack)
           Dim filterArgs As New FilterArguments

           With filterArgs
               .DeletedDate(">=") = deletedDate
               .PackId = value
           End With

           Return Me.ListAsReworkRunPacks(filterArgs)

       End Function

       ' ------------------------------------------------------------------------------------------
	Public Function FetchListForComboControlByPackId(ByVal value As Integer, deletedDate As Date) As DataTable
           Dim filterArgs As New FilterArguments

           With filterArgs
               .DeletedDate(">=") = deletedDate
               .PackId = value
           End With

           Return FetchListForComboControl(filterArgs)
       End Function
	' ------------------------------------------------------------------------------------------
	' Object list by ReworkResultId property.
	' ------------------------------------------------------------------------------------------
	Public Function ReworkRunPacksByReworkResultId(ByVal value As Integer, deletedDate As Date) As IQueryable(Of ReworkRunPack)
           ' Same DeletedDate >= plus equality filter, keyed on ReworkResultId.
           Dim filterArgs As New FilterArguments

           With filterArgs
               .DeletedDate(">=") = deletedDate
               .ReworkResultId = value
           End With

           Return Me.ReworkRunPacks(filterArgs)
       End Function

       ' ------------------------------------------------------------------------------------------ 
	Public Function ListAsDataTableByReworkResultId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable

           Dim filterArgs As New FilterArguments

           With filterArgs
               .DeletedDate(">=") = deletedDate
               .ReworkResultId = value
           End With

           Return Me.ListAsDataTable(filterArgs)

       End Function
	 
	' ------------------------------------------------------------------------------------------
	Public Function ListAsReworkRunPacksByReworkResultId(ByVal value As Integer, deletedDate As Date) As List(Of ReworkRunPack)
           Dim filterArgs As New FilterArguments

           With filterArgs
               .DeletedDate(">=") = deletedDate
               .ReworkResultId = value
           End With

           Return Me.ListAsReworkRunPacks(filterArgs)

       End Function

       ' ------------------------------------------------------------------------------------------
	Public Function FetchListForComboControlByReworkResultId(ByVal value As Integer, deletedDate As Date) As DataTable
           Dim filterArgs As New FilterArguments

           With filterArgs
               .DeletedDate(">=") = deletedDate
               .ReworkResultId = value
           End With

           Return FetchListForComboControl(filterArgs)
       End Function
	' ------------------------------------------------------------------------------------------
	' Object list by DeletedDate property.
	' ------------------------------------------------------------------------------------------
	Public Function ReworkRunPacksByDeletedDate(value As Date) As IQueryable(Of ReworkRunPack)
           ' Filters on DeletedDate alone with >=, with no key column, so every row at or after
           ' the given date qualifies.
           Dim filterArgs As New FilterArguments

           With filterArgs
               .DeletedDate(">=") = value
           End With

           Return Me.ReworkRunPacks(filterArgs)
       End Function

       ' ------------------------------------------------------------------------------------------ 
	Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable

           Dim filterArgs As New FilterArguments

           With filterArgs
               .DeletedDate(">=") = value
           End With

           Return Me.ListAsDataTable(filterArgs)

       End Function
	 
	' ------------------------------------------------------------------------------------------
	Public Function ListAsReworkRunPacksByDeletedDate(ByVal value As Date) As List(Of ReworkRunPack)
           Dim filterArgs As New FilterArguments

           With filterArgs
               .DeletedDate(">=") = value
           End With

           Return Me.ListAsReworkRunPacks(filterArgs)

       End Function

       ' ------------------------------------------------------------------------------------------
	Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
           Dim filterArgs As New FilterArguments

           With filterArgs
               .DeletedDate(">=") = value
           End With

           Return FetchListForComboControl(filterArgs)
       End Function
	' ------------------------------------------------------------------------------------------
	' Object list by ProductId property.
	' ------------------------------------------------------------------------------------------
	Public Function ReworkRunPacksByProductId(ByVal value As Integer, deletedDate As Date) As IQueryable(Of ReworkRunPack)
           ' Same DeletedDate >= plus equality filter, keyed on ProductId.
           Dim filterArgs As New FilterArguments

           With filterArgs
               .DeletedDate(">=") = deletedDate
               .ProductId = value
           End With

           Return Me.ReworkRunPacks(filterArgs)
       End Function

       ' ------------------------------------------------------------------------------------------ 
	Public Function ListAsDataTableByProductId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable

           Dim filterArgs As New FilterArguments

           With filterArgs
               .DeletedDate(">=") = deletedDate
               .ProductId = value
           End With

           Return Me.ListAsDataTable(filterArgs)

       End Function
	 
	' ------------------------------------------------------------------------------------------
	Public Function ListAsReworkRunPacksByProductId(ByVal value As Integer, deletedDate As Date) As List(Of ReworkRunPack)
           Dim filterArgs As New FilterArguments

           With filterArgs
               .DeletedDate(">=") = deletedDate
               .ProductId = value
           End With

           Return Me.ListAsReworkRunPacks(filterArgs)

       End Function

       ' ------------------------------------------------------------------------------------------
	Public Function FetchListForComboControlByProductId(ByVal value As Integer, deletedDate As Date) As DataTable
           Dim filterArgs As New FilterArguments

           With filterArgs
               .DeletedDate(">=") = deletedDate
               .ProductId = value
           End With

           Return FetchListForComboControl(filterArgs)
       End Function
	' ------------------------------------------------------------------------------------------
	' Object list by PalletId property.
	' ------------------------------------------------------------------------------------------
	Public Function ReworkRunPacksByPalletId(ByVal value As Integer, deletedDate As Date) As IQueryable(Of ReworkRunPack)
           ' Same DeletedDate >= plus equality filter, keyed on PalletId.
           Dim filterArgs As New FilterArguments

           With filterArgs
               .DeletedDate(">=") = deletedDate
               .PalletId = value
           End With

           Return Me.ReworkRunPacks(filterArgs)
       End Function

       ' ------------------------------------------------------------------------------------------ 
	Public Function ListAsDataTableByPalletId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable

           Dim filterArgs As New FilterArguments

           With filterArgs
               .DeletedDate(">=") = deletedDate
               .PalletId = value
           End With

           Return Me.ListAsDataTable(filterArgs)

       End Function
	 
	' ------------------------------------------------------------------------------------------
	Public Function ListAsReworkRunPacksByPalletId(ByVal value As Integer, deletedDate As Date) As List(Of ReworkRunPack)
           Dim filterArgs As New FilterArguments

           With filterArgs
               .DeletedDate(">=") = deletedDate
               .PalletId = value
           End With

           Return Me.ListAsReworkRunPacks(filterArgs)

       End Function

       ' ------------------------------------------------------------------------------------------
	Public Function FetchListForComboControlByPalletId(ByVal value As Integer, deletedDate As Date) As DataTable
           Dim filterArgs As New FilterArguments

           With filterArgs
               .DeletedDate(">=") = deletedDate
               .PalletId = value
           End With

           Return FetchListForComboControl(filterArgs)
       End Function

       Public Function RecordCountByReworkRunId(ByVal value As Integer, deletedDate As Date) As Integer
           ' Counts through the base RecordCount using the same two-part filter as the list
           ' methods. For example, (7, d) counts run 7's rows whose DeletedDate is on or after d.
           Dim filterArgs As New FilterArguments

           With filterArgs
               .DeletedDate(">=") = deletedDate
			.ReworkRunId = value
           End With

           Return Me.RecordCount(filterArgs)

       End Function
       Public Function RecordCountByPackId(ByVal value As Integer, deletedDate As Date) As Integer
           ' Same count, keyed on PackId.
           Dim filterArgs As New FilterArguments

           With filterArgs
               .DeletedDate(">=") = deletedDate
			.PackId = value
           End With

           Return Me.RecordCount(filterArgs)

       End Function
       Public Function RecordCountByReworkResultId(ByVal value As Integer, deletedDate As Date) As Integer
           ' Same count, keyed on ReworkResultId.
           Dim filterArgs As New FilterArguments

           With filterArgs
               .DeletedDate(">=") = deletedDate
			.ReworkResultId = value
           End With

           Return Me.RecordCount(filterArgs)

       End Function
       Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
           ' Counts on DeletedDate >= value alone.
           Dim filterArgs As New FilterArguments

           With filterArgs
			.DeletedDate(">=") = value
           End With

           Return Me.RecordCount(filterArgs)

       End Function
       Public Function RecordCountByProductId(ByVal value As Integer, deletedDate As Date) As Integer
           ' Same count, keyed on ProductId.
           Dim filterArgs As New FilterArguments

           With filterArgs
               .DeletedDate(">=") = deletedDate
			.ProductId = value
           End With

           Return Me.RecordCount(filterArgs)

       End Function
       Public Function RecordCountByPalletId(ByVal value As Integer, deletedDate As Date) As Integer
           ' Same count, keyed on PalletId.
           Dim filterArgs As New FilterArguments

           With filterArgs
               .DeletedDate(">=") = deletedDate
			.PalletId = value
           End With

           Return Me.RecordCount(filterArgs)

       End Function
'///////////////////////////////////////////////////////////////////////' 
'Custom Public Methods are declared in this section
'//////////////////////////////////////////////////////////////////////'

	Public Sub New()
		' The four constructors differ only in which of sysArgs and transaction they pass to
		' BaseBusinessClass.
		MyBase.New()
	End Sub

	Public Sub New(sysArgs As ISystemArguments)
		MyBase.New(sysArgs)
	End Sub

	Public Sub New(transaction As System.Data.Common.DbTransaction)
		MyBase.New(transaction)
	End Sub

       Public Sub New(sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction)
		MyBase.New(sysArgs, transaction)
	End Sub

       ' ------------------------------------------------------------------------------------------   
	Protected Overrides Sub NewCommon(sysargs As ISystemArguments, transaction As DbTransaction)

		' Base setup runs first. ClassNameAsWords then supplies the "Rework Run Pack" wording used
		' in messages such as DeleteRecord's, and UsesDeletedDate is switched on.
		MyBase.NewCommon(sysargs, transaction)

           MyBase.ClassNameAsWords = ReworkRunPack.ClassNameToText
		MyBase.UsesDeletedDate = True

	End Sub

       ' ------------------------------------------------------------------------------------------   
	Public Overrides Function GetOpenRecordSelect() As String
           ' Same column list and order as FieldNames.OpenRecordSelect and the list queries.
           Return "SELECT  ReworkRunPackId, ReworkRunId, PackId, ReworkResultId, DeletedDate, CreatedDateTime, ConcurTimeStamp, ProductId, PalletId FROM [dbo].[ReworkRunPack]"
	End Function

	' ------------------------------------------------------------------------------------------  
       Public Overrides Property RecordData() As Dictionary(Of Object, Object)
           Get
               Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
           End Get
           Set(ByVal value As Dictionary(Of Object, Object))
               ' When no row exists yet, NewData creates one before the dictionary is copied into
               ' it.
               If mDataRow Is Nothing Then
                   Me.NewData()
               End If
               Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)

               ' After loading, state is derived from the data: OldId takes the key, mbIsNew is
               ' True only for key 0, and RecordIsDeleted follows DeletedDate. For example, data
               ' with ReworkRunPackId 12 gives OldId 12 and an UPDATE on the next save.
               Me.OldId = Me.ID
               mbIsNew = (CInt(mDataRow("ReworkRunPackId")) = 0)
               Me.RecordIsDeleted = (DateTime.Compare(Me.DeletedDate, Constants.EmptyDateValue) <> 0)

           End Set
       End Property

	' ------------------------------------------------------------------------------------------
	Protected Overrides Sub mDataTableInit()

		' Defines the in-memory schema. These defaults are what a blank row carries: key 0, PackId
		' 0, the other foreign keys -1, DeletedDate EmptyDateValue, and no default for
		' CreatedDateTime.
		mDataTable = New DataTable

		With mDataTable

	        With .Columns

						Dim objcol As DataColumn

						objcol = New DataColumn("ReworkRunPackId", GetType(Integer))
						objcol.DefaultValue = 0
						.Add(objcol)

						objcol = New DataColumn(ReworkRunPack.DISPLAY_FIELDNAME, GetType(Integer))
						' With -1, the ReworkRun getter returns a blank run, but ValidateRecord,
						' which checks for 0, does not reject it.
						objcol.DefaultValue = -1
						.Add(objcol)

						objcol = New DataColumn("PackId", GetType(Integer))
						' PackId alone among the foreign keys defaults to 0, which ValidateRecord
						' rejects.
						objcol.DefaultValue = 0
						.Add(objcol)

						objcol = New DataColumn("ReworkResultId", GetType(Integer))
						objcol.DefaultValue = -1
						.Add(objcol)

						objcol = New DataColumn("DeletedDate", GetType(Date))
						objcol.DefaultValue = Constants.EmptyDateValue
						.Add(objcol)

						objcol = New DataColumn("CreatedDateTime", GetType(Date))
						' There is no default, so CreatedDateTime is DBNull until AddNew fills it.
						.Add(objcol)

						objcol = New DataColumn("ConcurTimeStamp", GetType(Byte()))
						objcol.DefaultValue = Nothing
						.Add(objcol)

						objcol = New DataColumn("ProductId", GetType(Integer))
						objcol.DefaultValue = -1
						.Add(objcol)

						objcol = New DataColumn("PalletId", GetType(Integer))
						objcol.DefaultValue = -1
						.Add(objcol)

				End With

		End With

       End Sub

       ''' <summary>
       ''' Removes the items from the pack table
       ''' </summary>
       ''' <param name="reworkPackId"></param>
       ''' <param name="errmsg"></param>
       ''' <returns></returns>
       Public Function UnprocessReworkPack(reworkPackId As Integer, ByRef errmsg As String) As Boolean
           ' Uses its own connection and transaction from mSysArgs.Db instead of mDbTransaction,
           ' so everything below commits or rolls back together, apart from any transaction this
           ' object was built with.
           Dim dbConnection As DbConnection = Nothing
           Dim dbTransaction As DbTransaction = Nothing

           Try
               dbConnection = mSysArgs.Db.CreateConnection()
               dbConnection.Open()
               dbTransaction = dbConnection.BeginTransaction

               ' The TransactionManager and every object created below share the new
               ' dbTransaction.
               Dim tranManager As New TransactionManager(mSysArgs, dbTransaction)
               Dim transHeader As TransHeader = tranManager.CreateTransHeader(DorleZaConstants.TransTypeIndex.ReworkResult, "")


               'Get the Rework Run Pack
               Dim reworkPack As New ReworkRunPack(mSysArgs, dbTransaction)
               ' The rework pack is reopened inside the new transaction rather than taken from
               ' this object's row.
               If reworkPack.OpenRecord(reworkPackId).Result <> IMethodResult.MethodResultStatus.Success Then
                   Throw New ApplicationException("Unable to open rework pack record.")
               End If

               ' TransPack copies the rework pack's keys, product and result. LookupField comes
               ' through the lazy Pack getter, which opens the pack in this same transaction.
               Dim transPack As TransPack = transHeader.CreateTransPack()
               transPack.ReworkRunPackId = reworkPackId
               transPack.ReworkRunId = reworkPack.ReworkRunId
               transPack.PackId = reworkPack.PackId
               transPack.LookupField = reworkPack.Pack.LookupField
               transPack.ProductId = reworkPack.ProductId
               transPack.ReworkResultId = reworkPack.ReworkResultId

               Dim processObjects As New TransactionManagerProcessObjects(mSysArgs, dbTransaction, transHeader)
               ' No result is read from Process, so a failure there surfaces only as an exception,
               ' which rolls everything back.
               tranManager.Process(processObjects)

               ' ReworkResultId is read from transPack after Process. For a result other than -1,
               ' the pack is moved with the PackUnProcess action only when the rework pack's
               ' PalletId is above 0, and PalletId -1 or 0 ends the work here. For -1, the pack's
               ' PalletId is reset instead.
               If transPack.ReworkResultId <> -1 Then
                   'Correct the pack information
                   If transPack.ReworkRunPack.PalletId > 0 Then

                       Dim transTypeAction As DorleZaConstants.TransTypeIndex = DorleZaConstants.TransTypeIndex.PackUnProcess
                       ' errmsg is passed by reference into MovePackToPallet, so whatever it
                       ' writes there follows "Unable to relocate pack." in the thrown message.
                       If New Pallet(mSysArgs, dbTransaction).MovePackToPallet(transPack.ReworkRunPack.Pallet.LookupField, transPack.ReworkRunPack.Pack.LookupField, errmsg, dbTransaction, "", False, transTypeAction, True, False, False).Result <> IMethodResult.MethodResultStatus.Success Then
                           Throw New ApplicationException("Unable to relocate pack. " & errmsg)
                       End If
                   End If
               Else
                   'Reset the pallet values
                   Dim refPack As Pack = transPack.ReworkRunPack.Pack
                   ' -1 is the "no pallet" value, and the pack is saved with its own SaveRecord
                   ' inside the shared transaction.
                   refPack.PalletId = -1
                   Dim objPackResult As IMethodResult = refPack.SaveRecord()
                   If objPackResult.Result <> IMethodResult.MethodResultStatus.Success Then
                       Throw New ApplicationException("Unable to reset pack pallet. " & objPackResult.ErrorMessage)
                   End If

               End If

               ' Commit happens only after every step succeeds. Any exception rolls back, copies
               ' its message to errmsg and returns False, and the connection is closed in Finally
               ' on both paths.
               dbTransaction.Commit()
               Return True
           Catch ex As Exception
               If dbTransaction IsNot Nothing Then
                   dbTransaction.Rollback()
               End If
               errmsg = ex.Message
               Return False
           Finally
               If dbConnection IsNot Nothing Then
                   dbConnection.Close()
               End If
           End Try

       End Function

       ' ------------------------------------------------------------------------------------------
       ' Public class to handle the selection criteria of public DB Methods
       Public Class FilterArguments
           Inherits BaseFilterArguments

		''' <summary>
		''' Each property writes one filter through SetFilter with this table, the column, its
		''' DbType and an operator that defaults to "=". For example, Id = 5 filters ReworkRunPackId
		''' = 5, and DeletedDate("&gt;=") = d filters DeletedDate &gt;= d. The getters read back
		''' through GetFilterValue, returning 0 or Nothing when no value is set.
		''' </summary>
		Public Overloads Property Id(Optional ByVal arithOperator As String = "=") As Integer
               Get
                   Return Me.GetFilterValue(Of Integer)(ReworkRunPack.TABLE_NAME, "ReworkRunPackId", 0)
               End Get
               Set(value As Integer)
                   SetFilter(ReworkRunPack.TABLE_NAME, "ReworkRunPackId", DbType.Int32, value, arithOperator)
               End Set
           End Property

		Public Overloads Property ReworkRunId(Optional ByVal arithOperator As String = "=") As Integer
               Get
				Return Me.GetFilterValue(Of Integer)(ReworkRunPack.TABLE_NAME, ReworkRunPack.DISPLAY_FIELDNAME, 0)
               End Get
               Set(value As Integer)
				SetFilter(ReworkRunPack.TABLE_NAME, ReworkRunPack.DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
               End Set
           End Property

		Public Overloads Property PackId(Optional ByVal arithOperator As String = "=") As Integer
               Get
				Return Me.GetFilterValue(Of Integer)(ReworkRunPack.TABLE_NAME, "PackId", 0)
               End Get
               Set(value As Integer)
				SetFilter(ReworkRunPack.TABLE_NAME, "PackId", DbType.Int32, value, arithOperator)
               End Set
           End Property

		Public Overloads Property ReworkResultId(Optional ByVal arithOperator As String = "=") As Integer
               Get
				Return Me.GetFilterValue(Of Integer)(ReworkRunPack.TABLE_NAME, "ReworkResultId", 0)
               End Get
               Set(value As Integer)
				SetFilter(ReworkRunPack.TABLE_NAME, "ReworkResultId", DbType.Int32, value, arithOperator)
               End Set
           End Property

		Public Overloads Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
               Get
				Return Me.GetFilterValue(Of Date)(ReworkRunPack.TABLE_NAME, "DeletedDate", Nothing)
               End Get
               Set(value As Date)
				SetFilter(ReworkRunPack.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
               End Set
           End Property


           Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
			' Sets a from/to range on DeletedDate through the base SetDateRange, as an alternative
			' to a single operator.
			SetDateRange(ReworkRunPack.TABLE_NAME, "DeletedDate", fromDate, toDate)
           End Sub


		Public Overloads Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
               Get
				Return Me.GetFilterValue(Of Date)(ReworkRunPack.TABLE_NAME, "CreatedDateTime", Nothing)
               End Get
               Set(value As Date)
				SetFilter(ReworkRunPack.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
               End Set
           End Property


           Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
			' Sets a from/to range on CreatedDateTime through the base SetDateRange.
			SetDateRange(ReworkRunPack.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
           End Sub


		Public Overloads Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
               Get
				' IsTimeStampCurrent pairs this Binary filter with Id to find whether the stored
				' timestamp is unchanged.
				Return Me.GetFilterValue(Of Byte())(ReworkRunPack.TABLE_NAME, "ConcurTimeStamp", Nothing)
               End Get
               Set(value As Byte())
				SetFilter(ReworkRunPack.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
               End Set
           End Property

		Public Overloads Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
               Get
				Return Me.GetFilterValue(Of Integer)(ReworkRunPack.TABLE_NAME, "ProductId", 0)
               End Get
               Set(value As Integer)
				SetFilter(ReworkRunPack.TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator)
               End Set
           End Property

		Public Overloads Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
               Get
				Return Me.GetFilterValue(Of Integer)(ReworkRunPack.TABLE_NAME, "PalletId", 0)
               End Get
               Set(value As Integer)
				SetFilter(ReworkRunPack.TABLE_NAME, "PalletId", DbType.Int32, value, arithOperator)
               End Set
           End Property

		Public Sub New()
               MyBase.New()
			' Every new filter starts with the base's default DeletedDate parameter, so list,
			' count and delete methods built on a new FilterArguments carry it.
			MyBase.AddDefaultDeletedDateParameter(ReworkRunPack.TABLE_NAME, "DeletedDate")
           End Sub

	End Class

	' ------------------------------------------------------------------------------------------
	' Public class holding field names for passing to methods
	' ------------------------------------------------------------------------------------------
       Public Class FieldNames	' Intellisense will reference these To the correct database column
		''' <summary>
		''' Id and ReworkRunPackId name the same column, and ToArray lists it once, giving nine
		''' names.
		''' </summary>
		Public Const Id As String = "ReworkRunPackId"
		Public Const ReworkRunPackId As String = "ReworkRunPackId"
		Public Const ReworkRunId As String = "ReworkRunId"
		Public Const PackId As String = "PackId"
		Public Const ReworkResultId As String = "ReworkResultId"
		Public Const DeletedDate As String = "DeletedDate"
		Public Const CreatedDateTime As String = "CreatedDateTime"
		Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
		Public Const ProductId As String = "ProductId"
		Public Const PalletId As String = "PalletId"
		''' <summary>
		''' Matches the select returned by GetOpenRecordSelect.
		''' </summary>
		Public Const OpenRecordSelect As String = "SELECT  ReworkRunPackId, ReworkRunId, PackId, ReworkResultId, DeletedDate, CreatedDateTime, ConcurTimeStamp, ProductId, PalletId FROM [dbo].[ReworkRunPack]"
		Public Shared Function ToArray() As String()
			' Mixes literals and constants whose values are identical. The order matches
			' mDataTableInit and the SELECT lists, and GetFieldNames and InitDataRow pass this
			' array on.
			Return New String() {"ReworkRunPackId", "ReworkRunId", PackId, ReworkResultId, DeletedDate, CreatedDateTime, ConcurTimeStamp, ProductId, PalletId}
		End Function
	End Class

End Class
