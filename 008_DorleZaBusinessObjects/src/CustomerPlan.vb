' Maps one row of the CustomerPlan table onto an editable business object held in a single
' DataRow, and provides its loading, validation, saving, deletion, reactivation and list queries.
' Property accessors read and write mDataRow directly, so the column defaults in mDataTableInit
' decide what a new record holds until AddNew, OpenRecord or RecordData replaces the row. Saves,
' deletes and most list calls branch on mSysArgs.ClientType: API clients hand the whole operation
' to DalvaVanProvider, while other clients build parameterized SQL here and run it through the
' Data helpers in mDbTransaction. Optimistic concurrency relies on ConcurTimeStamp and OldId,
' which each successful local save refreshes and which the UPDATE's WHERE clause checks. The
' nested FilterArguments and FieldNames classes supply the filter parameters and column names that
' the queries build on.
Imports System.ComponentModel
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports System.Text
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.ComponentModel.DataAnnotations
Imports DorleZa.Interfaces

''' <summary>
''' Each instance carries one record in mDataRow plus flags such as mbIsNew, OldId and
''' RecordIsDeleted; DeleteRecord and SaveCheckedListData reload or replace that row, so unsaved
''' edits on an instance do not survive those calls.
''' </summary>
<DataContract()> _
Public Class CustomerPlan
	Inherits BaseBusinessClass

	''' <summary>
	''' Returning the nested FilterArguments means base-class queries built from it start with the
	''' default DeletedDate parameter that its constructor adds.
	''' </summary>
	Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
		Return New FilterArguments()
	End Function

	''' <summary>
	''' Translates a property reached in a filter expression into its database column, so only the
	''' twelve listed properties can be filtered on; any other member, such as the Season or
	''' CustomerPlanType navigation properties, raises NotSupportedException naming that member. ID
	''' maps to CustomerPlanId, the same column as FieldNames.Id.
	''' </summary>
	Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
		Dim fieldName As String
		Select Case m.Name
			Case "ID"
				fieldName = FieldNames.CustomerPlanId
			Case "CustomerPlanCode"
				fieldName = FieldNames.CustomerPlanCode
			Case "CustomerPlanDescription"
				fieldName = FieldNames.CustomerPlanDescription
			Case "CustomerPlanTypeId"
				fieldName = FieldNames.CustomerPlanTypeId
			Case "StartDate"
				fieldName = FieldNames.StartDate
			Case "EndDate"
				fieldName = FieldNames.EndDate
			Case "Active"
				fieldName = FieldNames.Active
			Case "Version"
				fieldName = FieldNames.Version
			Case "SeasonId"
				fieldName = FieldNames.SeasonId
			Case "DeletedDate"
				fieldName = FieldNames.DeletedDate
			Case "CreatedDateTime"
				fieldName = FieldNames.CreatedDateTime
			Case "ConcurTimeStamp"
				fieldName = FieldNames.ConcurTimeStamp
			Case Else
				Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
			End Select
		Return fieldName
	End Function

	#Region " Class Constants and Data Members "

	''' <summary>
	''' Column used as display text; it holds the same name that DisplayMember returns below.
	''' </summary>
	Public Const DISPLAY_FIELDNAME As String = "CustomerPlanDescription"
	Public Const ClassNameToText As String = "Customer Plan"
	''' <summary>
	''' Bracketed, schema-qualified name spliced straight into the INSERT, UPDATE and SELECT text
	''' and used as the table key for every FilterArguments parameter.
	''' </summary>
	Public Const TABLE_NAME As String = "[dbo].[CustomerPlan]"

	Public SkipDbUniquesness As Boolean

	''' <summary>
	''' Reported under the ConcurTimeStamp key when IsTimeStampCurrent fails during database
	''' validation.
	''' </summary>
	Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
	''' <summary>
	''' Base list query for local clients; the aliased columns become the DataTable headings, and
	''' Data.CreateCommand combines it with the filter's WHERE text and the ORDER BY below.
	''' </summary>
	Private Const LIST_SQL As String = "SELECT CustomerPlanId, CustomerPlanCode As [Customer Plan Code], CustomerPlanDescription As [Customer Plan Description] FROM [dbo].[CustomerPlan]"
	Private Const LIST_SQL_ORDER_BY As String = " ORDER BY CustomerPlanDescription"

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

	#End Region


	#Region " Object Property Overrides "

	Public Overrides Function ToString() As String
		Return Me.UniqueDescription
	End Function

    ''' <summary>
    ''' Built from the plan code alone, so two plans with the same code but different versions or
    ''' types give the same text; ToString returns this value.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sb As New StringBuilder()
            If sb.Length > 0 Then
                sb.Append(", ")
            End If
            sb.Append(Me.CustomerPlanCode)
            Return sb.ToString
        End Get
    End Property

    ''' <summary>
    ''' Lookups search the code column, while ValueMember and DisplayMember below pair the numeric
    ''' key with the description for bound lists.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return FieldNames.CustomerPlanCode
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.CustomerPlanId
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.CustomerPlanId
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return FieldNames.CustomerPlanDescription
        End Get
    End Property

    Public Overrides ReadOnly Property TableName() As String
        Get
            Return Me.TABLE_NAME
        End Get
    End Property

	Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
		Get
			Return MyBase.ObjectHasBeenUpdated
		End Get
	End Property


	''' <summary>
	''' A DBNull key reads back as 0, the same value a brand-new row gets from its column default,
	''' so 0 marks an unsaved record; setting Nothing or DBNull stores DBNull, which then also reads
	''' back as 0.
	''' </summary>
	Public Overrides Property ID() As Object
		Get
			If IsDBNull(Me.mDataRow(FieldNames.CustomerPlanId)) Then
				Return 0
			Else
				Return Me.mDataRow(FieldNames.CustomerPlanId)
			End If
		End Get
		Set(ByVal Value As Object)
			If Value Is Nothing OrElse IsDBNull(Value) Then
				Me.mDataRow(FieldNames.CustomerPlanId) = DBNull.Value
			Else
				Me.mDataRow(FieldNames.CustomerPlanId) = Value
			End If
		End Set
	End Property

	<System.ComponentModel.DisplayName("Code")> _
	<RadPropertyKey("[dbo].[CustomerPlan]", "CustomerPlanCode"), StringLength(50)> _
	<Required(ErrorMessage:="Code is required")> _
	Public Property CustomerPlanCode() As String
		Get
			' CStr throws on DBNull; rows from mDataTableInit default this column to an empty
			' string, so the throw only arises from a row whose column actually holds DBNull.
			Return CStr(Me.mDataRow(FieldNames.CustomerPlanCode))
		End Get
		Set(ByVal Value As String)
			' VB's Trim turns Nothing into an empty string, so assigning Nothing stores "" and
			' ValidateRecord then reports the code as missing.
			Me.mDataRow(FieldNames.CustomerPlanCode) = Trim(Value)
		End Set
	End Property

	<System.ComponentModel.DisplayName("Description")> _
	<RadPropertyKey("[dbo].[CustomerPlan]", "CustomerPlanDescription"), StringLength(50)> _
	<Required(ErrorMessage:="Description is required")> _
	Public Property CustomerPlanDescription() As String
		Get
			Return CStr(Me.mDataRow(FieldNames.CustomerPlanDescription))
		End Get
		Set(ByVal Value As String)
			' Trimmed the same way as the code, so a blank or Nothing description is stored as an
			' empty string and fails ValidateRecord.
			Me.mDataRow(FieldNames.CustomerPlanDescription) = Trim(Value)
		End Set
	End Property

	<System.ComponentModel.DisplayName("Type")> _
	<RadPropertyKey("[dbo].[CustomerPlan]", "CustomerPlanTypeId") > _
	<Required(ErrorMessage:="Type is required"), DataAnnotations.UIHint("DDLCustomerPlanTypes")> _
	<RadListFilterAttribute(true, 0)> _
	Public Property CustomerPlanTypeId() As Integer
		Get
			' The column defaults to 0, which ValidateRecord reports as a missing type.
			Return CInt(Me.mDataRow(FieldNames.CustomerPlanTypeId))
		End Get
		Set(ByVal Value As Integer)
			Me.mDataRow(FieldNames.CustomerPlanTypeId) = Value
		End Set
	End Property

	''' <summary>
	''' Cached CustomerPlanType object, created on first access and reloaded whenever its ID stops
	''' matching CustomerPlanTypeId.
	''' </summary>
	Private _customerPlanType As CustomerPlanType
	Public ReadOnly Property CustomerPlanType() As CustomerPlanType
		Get
			' If the _customerPlanType variable is not initialized or the underlying row in CustomerPlanType table
			' is not the same as that specified by this row's CustomerPlanTypeId column value, load the matching row.
			If _customerPlanType Is Nothing Then
				' Built with this object's system arguments and transaction, so the related row is
				' read inside the same transaction.
				_customerPlanType = New CustomerPlanType(mSysArgs, mDbTransaction)
				_customerPlanType.AddNew()
			End If
			With _customerPlanType
				' Example: the cached type has ID 3 and CustomerPlanTypeId is now 5, so record 5
				' is opened into the same cached object; when the IDs already match no query is
				' made. A value of -1 resets the cache to a new blank record instead of querying.
				If Not CType(.ID, Integer) = Me.CustomerPlanTypeId Then
					If Me.CustomerPlanTypeId = -1 Then
						.AddNew()
					Else
						Dim res As IMethodResult = .OpenRecord(Me.CustomerPlanTypeId)
						' On failure the cache is dropped before throwing, so the next access
						' builds a fresh object.
						If Not res.Result = IMethodResult.MethodResultStatus.Success Then
							_customerPlanType = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & res.ErrorMessage)
						End If
					End If
				End If
			End With
			Return _customerPlanType
		End Get
	End Property

	<System.ComponentModel.DisplayName("Start Date")> _
	<RadPropertyKey("[dbo].[CustomerPlan]", "StartDate"), DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
	<Required(ErrorMessage:="Start Date is required")> _
	Public Property StartDate() As Date
		Get
			' CDate throws if the column holds DBNull; the default from mDataTableInit is the day
			' the table was initialized.
			Return CDate(Me.mDataRow(FieldNames.StartDate))
		End Get
		Set(ByVal Value As Date)
			Me.mDataRow(FieldNames.StartDate) = Value
		End Set
	End Property

	<System.ComponentModel.DisplayName("End Date")> _
	<RadPropertyKey("[dbo].[CustomerPlan]", "EndDate"), DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
	<Required(ErrorMessage:="End Date is required")> _
	Public Property EndDate() As Date
		Get
			' New rows take the fixed end date set in mDataTableInit; ValidateRecord requires this
			' value to be later than StartDate.
			Return CDate(Me.mDataRow(FieldNames.EndDate))
		End Get
		Set(ByVal Value As Date)
			Me.mDataRow(FieldNames.EndDate) = Value
		End Set
	End Property

	<System.ComponentModel.DisplayName("Active")> _
	<RadPropertyKey("[dbo].[CustomerPlan]", "Active"), DefaultValue(True), DataAnnotations.UIHint("CheckBox")> _
	Public Property Active() As Boolean
		Get
			' Defaults to True for new rows; Deactivate clears it on other plans that share this
			' plan's code.
			Return CBool(Me.mDataRow(FieldNames.Active))
		End Get
		Set(ByVal Value As Boolean)
			Me.mDataRow(FieldNames.Active) = Value
		End Set
	End Property

	<System.ComponentModel.DisplayName("Version")> _
	<RadPropertyKey("[dbo].[CustomerPlan]", "Version"), Required(ErrorMessage:="Version is required")> _
	Public Property Version() As Integer
		Get
			' Part of the uniqueness key with code and type: ValidateRecordUsingDatabase rejects a
			' save when another row has the same code, version and type, and GetNextVersionNumber
			' searches for the first free value.
			Return CInt(Me.mDataRow(FieldNames.Version))
		End Get
		Set(ByVal Value As Integer)
			Me.mDataRow(FieldNames.Version) = Value
		End Set
	End Property

	<System.ComponentModel.DisplayName("Season")> _
	<RadPropertyKey("[dbo].[CustomerPlan]", "SeasonId") > _
	<Required(ErrorMessage:="Season is required"), DataAnnotations.UIHint("DDLSeasons")> _
	<RadListFilterAttribute(true, 0)> _
	Public Property SeasonId() As Integer
		Get
			' New rows default to -1, which ValidateRecord treats as missing and which the Season
			' property answers with a blank Season instead of a database read.
			Return CInt(Me.mDataRow(FieldNames.SeasonId))
		End Get
		Set(ByVal Value As Integer)
			Me.mDataRow(FieldNames.SeasonId) = Value
		End Set
	End Property

	''' <summary>
	''' Cached Season object, kept in step with SeasonId the same way _customerPlanType follows
	''' CustomerPlanTypeId.
	''' </summary>
	Private _season As Season
	Public ReadOnly Property Season() As Season
		Get
			' If the _season variable is not initialized or the underlying row in Season table
			' is not the same as that specified by this row's SeasonId column value, load the matching row.
			If _season Is Nothing Then
				_season = New Season(mSysArgs, mDbTransaction)
				_season.AddNew()
			End If
			With _season
				' Only a change of SeasonId triggers a reload; -1 gives a new blank Season, any
				' other value is opened, and a failed open clears the cache and throws
				' ApplicationException with the error text.
				If Not CType(.ID, Integer) = Me.SeasonId Then
					If Me.SeasonId = -1 Then
						.AddNew()
					Else
						Dim res As IMethodResult = .OpenRecord(Me.SeasonId)
						If Not res.Result = IMethodResult.MethodResultStatus.Success Then
							_season = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & res.ErrorMessage)
						End If
					End If
				End If
			End With
			Return _season
		End Get
	End Property

	<System.ComponentModel.DisplayName("Deleted Date")> _
	<RadPropertyKey("[dbo].[CustomerPlan]", "DeletedDate"), DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
	Public Property DeletedDate() As Date
		Get
			' Holds Constants.EmptyDateValue rather than DBNull when the record is not deleted, as
			' both AddNew and the column default set it.
			Return CDate(Me.mDataRow(FieldNames.DeletedDate))
		End Get
		Set(ByVal Value As Date)
			' Nothing for a Date is its minimum value, which is normalised to EmptyDateValue so
			' clearing the date reactivates the record; any other value sets RecordIsDeleted
			' before the row is written.
			If Value = Nothing Then Value = Constants.EmptyDateValue
			' The property is being used to DELETE/UNDELETE this record
			Me.RecordIsDeleted = (Value <> Constants.EmptyDateValue)
			Me.mDataRow(FieldNames.DeletedDate) = Value
		End Set
	End Property

	<System.ComponentModel.DisplayName("Created Date Time")> _
	<RadPropertyKey("[dbo].[CustomerPlan]", "CreatedDateTime"), DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
	Public ReadOnly Property CreatedDateTime() As Date
		Get
			' A row that has not received a creation time holds DBNull, returned here as Nothing,
			' the minimum Date; AddNew fills it locally, but the INSERT statement does not write
			' this column.
			If IsDBNull(Me.mDataRow(FieldNames.CreatedDateTime)) Then
				Return Nothing
			Else
				Return CDate(Me.mDataRow(FieldNames.CreatedDateTime))
			End If
		End Get
	End Property

	<System.ComponentModel.DisplayName("Concur Time Stamp")> _
	<RadPropertyKey("[dbo].[CustomerPlan]", "ConcurTimeStamp"), DataAnnotations.UIHint("HiddenInput")> _
	Public Overrides Property ConcurTimeStamp() As Byte()
		Get
			' A never-saved row has no stamp, so Nothing is returned; after a successful local
			' save the row takes the stamp from the command's output parameter.
			If IsDBNull(Me.mDataRow(FieldNames.ConcurTimeStamp)) Then
				Return Nothing
			Else
				Return CType(Me.mDataRow(FieldNames.ConcurTimeStamp), Byte())
			End If
		End Get
		Set(ByVal Value As Byte())
			' The UPDATE compares the value held here with the stored one, so overwriting it with
			' a newer stamp would let a stale edit pass the concurrency check.
			Me.mDataRow(FieldNames.ConcurTimeStamp) = Value
		End Set
	End Property

	#End Region

	#Region " GetRecordCollection Properties "

	''' <summary>
	''' Runs a fresh query on every read through a new CustomerPlanLine helper in this object's
	''' transaction; nothing is cached.
	''' </summary>
	Public ReadOnly Property CustomerPlanLines() As List(Of CustomerPlanLine)
		Get
			Dim obj As New CustomerPlanLine(mSysArgs, mDbTransaction)
			' The server's current date is passed as the date argument of the plan-line lookup.
			Return obj.ListAsCustomerPlanLinesByCustomerPlanId(CInt(Me.ID), mSysArgs.GetServerDate(mDbTransaction))
		End Get
	End Property

	#End Region

    #Region " Methods "

    ''' <summary>
    ''' Replaces the current row with a default-filled one from CreateDataRow and resets the new and
    ''' deleted flags; OldId 0 means no existing key, and DeletedDate starts at EmptyDateValue so
    ''' the record is undeleted.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow(FieldNames.CreatedDateTime) = DateTime.Now
        mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue
    End Sub

	''' <summary>
	''' Keeps every field of the loaded row but zeroes the key and marks it new, so the next
	''' SaveRecord inserts a copy; the old stamp is ignored on insert because that parameter is
	''' output only. Because code, version and type are kept, the uniqueness check rejects the copy
	''' until one of them changes, for example through GetNextVersionNumber.
	''' </summary>
	Public Overrides Sub Clone()
		mbIsNew = True
		OldId = 0
		mDataRow(FieldNames.CustomerPlanId) = 0
	End Sub

    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull means no key, so False is returned without a query; otherwise the value must convert
    ''' with CInt, and the lookup still carries the default DeletedDate parameter of a new
    ''' FilterArguments.
    ''' </summary>
    Public Overrides Function RecordExists(value As Object) As Boolean
        If IsDBNull(value) Then
            Return False
        Else
            Dim fa As New CustomerPlan.FilterArguments
            With fa
                .ClearFilterParameters()
                .Id("=") = CInt(value)
            End With
            Return (Me.RecordExists(fa))
        End If
    End Function

    ''' <summary>
    ''' Builds a template row from a throwaway CustomerPlan so the base class can fill the supplied
    ''' row's columns, listed by FieldNames.ToArray, from this class's column defaults.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim newRow As DataRow
        newRow = New CustomerPlan(mSysArgs, mDbTransaction).mDataTable.NewRow()
        'Initialise all the fields in the supplied row
        MyBase.InitDataRow(dataRow, newRow, FieldNames.ToArray)
    End Sub

    ''' <summary>
    ''' Delegates to the base lookup with Integer as the key type.
    ''' </summary>
    Public Function GetIdByCode(value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

	''' <summary>
	''' Comparing CInt(value) with Nothing is a test for zero, so 0, Nothing and "0" all return
	''' InvalidData without touching the database; a non-numeric value makes CInt throw instead.
	''' </summary>
	Public Overrides Function OpenRecord(value As Object) As IMethodResult
		If CInt(value) = Nothing Then
			Return New MethodResult(IMethodResult.MethodResultStatus.InvalidData, "Unable to open record where Id has not been specified.")
		Else
			Dim fa As New FilterArguments
			With fa
				.ClearFilterParameters()
				.Id("=") = CInt(value)
			End With
			Return Me.OpenRecordByFilterArguments(fa)
		End If
	End Function


    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function


    ''' <summary>
    ''' An exact match on the code; if several versions or types share it, which one is opened
    ''' depends on OpenRecordByFilterArguments.
    ''' </summary>
    Public Function OpenRecordByCustomerPlanCode(customerPlanCode As String) As IMethodResult
        Dim fa As New CustomerPlan.FilterArguments
        With fa
            .ClearFilterParameters()
            .CustomerPlanCode("=") = customerPlanCode
        End With
        Return (Me.OpenRecordByFilterArguments(fa))
    End Function

    ''' <summary>
    ''' True when any row with this exact code passes the filter, whatever its version or type.
    ''' </summary>
    Public Function RecordExistsForCustomerPlanCode(customerPlanCode As String) As Boolean
        Dim fa As New CustomerPlan.FilterArguments
        With fa
            .ClearFilterParameters()
            .CustomerPlanCode("=") = customerPlanCode
        End With
        Return (Me.RecordExists(filterArgs:=fa))
    End Function


	Public Overrides Function SaveRecord() As IMethodResult
		Return MyBase.SaveRecord()
	End Function

	''' <summary>
	''' API clients skip validation, concurrency checks and audit here. Local saves run
	''' ValidateRecord then ValidateRecordUsingDatabase, return every error in one result, return
	''' Success without SQL when the row has no changes, and otherwise execute the insert or update
	''' in mDbTransaction.
	''' </summary>
	Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim result As IMethodResult = New MethodResult
        Dim sysAction As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            sysAction = IObjectEvents.zalbeRexAction.Create
        Else
            sysAction = IObjectEvents.zalbeRexAction.Modify
        End If
        Select Case mSysArgs.ClientType
            ' API clients hand the whole save to DalvaVanProvider. The validation, concurrency
            ' handling and audit below run only for local clients.
            Case ISystemArguments.ClientTypeIndex.WebAPI, ISystemArguments.ClientTypeIndex.InternetAPI
                Dim res As New MethodResult
                ' Events are broadcast only after the provider reports success, using this
                ' object's current ID.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, res.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(sysAction, Me.ID)
                    End If
                    res.Result = IMethodResult.MethodResultStatus.Success
                Else
                    res.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return res
            Case Else
                ' Cleared first so that only a concurrency miss in this save sets it again.
                Me.ReOpenRequired = False
                Dim errorList As List(Of IValidateRecordResult) = Me.ValidateRecord()
                ' Database checks append to the same list, so duplicate-code and stale-stamp
                ' errors are reported together with field errors.
                Me.ValidateRecordUsingDatabase(errorList)
                If errorList.Count > 0 Then
                    Return New MethodResult(errorList)
                ElseIf Not Me.HasChanges Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                Else
                    Dim dbCmd As DbCommand
                    Try
                        dbCmd = Me.SaveRecordDbCommandCreate(mDb, mbIsNew)
                        ' Zero affected rows means the UPDATE's key and stamp test matched
                        ' nothing, which is reported as Concurrency with ReOpenRequired set;
                        ' nothing is written back to the row in that case.
                        If Not (Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCmd) = 0) Then
                            If mbIsNew Then
                                ' Only inserts read ReturnId, the SCOPE_IDENTITY value selected
                                ' after the INSERT; updates keep the key already in the row.
                                mDataRow(FieldNames.CustomerPlanId) = CInt(mDb.GetParameterValue(dbCmd, "ReturnId"))
                            End If
                            If "ConcurTimeStamp".Length > 0 Then
                                ' Stores the stamp the database assigned, so a following update
                                ' from this object passes the concurrency check.
                                mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(dbCmd, "ConcurTimeStamp")
                            End If
                            Me.SaveRecordAudit(sysAction)
                            ' Called after SaveRecordAudit, so the audit runs against the row
                            ' before its changes are accepted.
                            Me.mDataRow.AcceptChanges()
                            If broadCastEvents Then
                                Me.Broadcast(sysAction, Me.ID)
                            End If
                            ' OldId now equals the saved key, which the next UPDATE uses as its
                            ' WHERE key and IsTimeStampCurrent uses for its lookup.
                            Me.OldId = Me.ID
                            mbIsNew = False
                            result.Result = IMethodResult.MethodResultStatus.Success
                        Else
                            Me.ReOpenRequired = True
                            Return New MethodResult(IMethodResult.MethodResultStatus.Concurrency)
                        End If
                    Catch ex As Exception
                        ' Exceptions become a failed result instead of propagating; mbIsNew and
                        ' OldId are left unchanged, so a retry repeats the same insert or update.
                        result = New MethodResult("Error Saving Customer Plan", ex)
                    End Try
                    Return result
                End If
        End Select
    End Function


    ''' <summary>
    ''' API clients hand the checked and unchecked values to DalvaVanProvider. Local clients add or
    ''' delete CustomerPlan records one value at a time and stop at the first failure.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebAPI, ISystemArguments.ClientTypeIndex.InternetAPI
                Dim res As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, res.ErrorMessage) Then
                    res.Result = IMethodResult.MethodResultStatus.Success
                Else
                    res.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return res
            Case Else
                ' Two passes in order: first every checked value, then every unchecked value; the
                ' first failed save or delete returns its result, leaving later values unprocessed
                ' and earlier ones already applied.
                Dim parentIdAsInteger As Integer = CInt(parentId), iNewId As Integer
                Dim filterArgs As New CustomerPlan.FilterArguments
                With filterArgs
                    For intCount As Integer = 0 To checkedValues.Length - 1
                        iNewId = CInt(checkedValues(intCount))
                        .ClearFilterParameters()
                        ' Each checked value starts from cleared filter parameters; if
                        ' RecordExists finds a match the value is skipped, otherwise a new default
                        ' record is created in this instance and saved without broadcasting.
                        If Me.RecordExists(filterArgs:=filterArgs) Then Continue For
                        Me.AddNew()
                        Dim result As IMethodResult = SaveRecord(broadCastEvents:=False)
                        If Not result.Result = IMethodResult.MethodResultStatus.Success Then Return result
                    Next
                    Dim iDelId As Integer
                    For intCount As Integer = 0 To unCheckedValues.Length - 1
                        iDelId = CInt(unCheckedValues(intCount))
                        .ClearFilterParameters()
                        ' Unchecked values are matched by key; a key with no record is skipped,
                        ' and an existing one is deleted with EnforceDelete set, which stays set
                        ' on this instance afterwards.
                        .Id("=") = iDelId
                        If Not Me.RecordExists(filterArgs:=filterArgs) Then Continue For
                        Me.EnforceDelete = True
                        Dim result As IMethodResult = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)
                        If Not result.Result = IMethodResult.MethodResultStatus.Success Then Return result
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
	''' Save the current data record into the database.
	''' </summary>
	''' <param name="myDb">The database object.</param>
	''' <param name="bIsInsert">If true, an insert should be performed, otherwise we perform an update of the record which is already in the database.</param>
	''' <returns>The command object that performs the save.</returns>
	''' <remarks>This method is called by the SaveRecord method to perform the actual save operation.</remarks>
	Protected Overloads Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand

		' The command type follows mbIsNew while the parameters follow bIsInsert; SaveRecord
		' passes mbIsNew for both, so the insert gets an output-only ConcurTimeStamp and the
		' update an input-output one.
		Dim myDbCommand As DbCommand
		If mbIsNew Then
			myDbCommand = Me.CreateInsertDbCommand(myDb)
		Else
			myDbCommand = Me.CreateUpdateDbCommand(myDb)
		End If
		SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
		Return myDbCommand
	End Function


	''' <summary>Creates the SQL statement to insert a new Customer Plan record</summary>
	''' <param name="myDb">The database object.</param>
	''' <remarks>
	''' The SQL statement is simple dynamic SQL with no options that can be adjusted by users or developers.
	''' After creating the appropriate SQL statement, this method calls GetSqlStringCommand passing the
	''' new simple SQL statement to create the command object.
	''' </remarks>
	Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand

		'Define the INSERT SQL statement
		Dim sInsertSQL As New StringBuilder

        ' The column list and the VALUES list must stay in the same order; CustomerPlanId,
        ' CreatedDateTime and ConcurTimeStamp are not written by this statement.
        sInsertSQL.Append("INSERT INTO " & Me.TABLE_NAME & "(")

        sInsertSQL.Append("CustomerPlanCode")
        sInsertSQL.Append(", CustomerPlanDescription")
        sInsertSQL.Append(", CustomerPlanTypeId")
        sInsertSQL.Append(", StartDate")
        sInsertSQL.Append(", EndDate")
        sInsertSQL.Append(", Active")
        sInsertSQL.Append(", Version")
        sInsertSQL.Append(", SeasonId")
        sInsertSQL.Append(", DeletedDate")

		sInsertSQL.Append(") VALUES(")

        sInsertSQL.Append(" @CustomerPlanCode")
        sInsertSQL.Append(", @CustomerPlanDescription")
        sInsertSQL.Append(", @CustomerPlanTypeId")
        sInsertSQL.Append(", @StartDate")
        sInsertSQL.Append(", @EndDate")
        sInsertSQL.Append(", @Active")
        sInsertSQL.Append(", @Version")
        sInsertSQL.Append(", @SeasonId")
        sInsertSQL.Append(", @DeletedDate")

        ' The trailing SELECT runs in the same batch, so SCOPE_IDENTITY returns the key this
        ' INSERT generated and the new row's ConcurTimeStamp is copied into the output parameter
        ' for SaveRecord to read back.
        sInsertSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM " & Me.TABLE_NAME & " WHERE CustomerPlanId= SCOPE_IDENTITY()")
		'Return the appropriate DBCommand object
		Return myDb.GetSqlStringCommand(sInsertSQL.ToString)

	End Function

	''' <summary>Creates the SQL statement to update the current Customer Plan record</summary>
	''' <param name="myDb">The database object.</param>
	''' <remarks>
	''' The SQL statement is simple dynamic SQL with no options that can be adjusted by users or developers.
	''' After creating the appropriate SQL statement, this method calls GetSqlStringCommand passing the
	''' new simple SQL statement to create the command object.
	''' </remarks>
	Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand

		'Define the UPDATE SQL statement
		Dim sUpdateSQL As New StringBuilder

		' SaveRecordUpdateSQLGet supplies the SET list; the WHERE clause matches on the old key
		' and on the stamp held since the record was loaded, so a row changed by someone else is
		' left alone and SaveRecord sees zero affected rows.
		sUpdateSQL.Append("UPDATE " & Me.TABLE_NAME & " SET ")
		sUpdateSQL.Append(SaveRecordUpdateSQLGet())
        sUpdateSQL.Append(" WHERE CustomerPlanId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
		'Even though it is a rare occurrence, the record key of a record can be modified.  So the reserved word ID is used
		'to reference the value of the record key before it was changed.  If no key change occurs, Me.ID or Me.OldID are the same.
        sUpdateSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM " & Me.TABLE_NAME & " WHERE CustomerPlanId=@WhereId")

		' Only the update command gets WhereId; the field parameters shared with the insert are
		' added afterwards by SaveRecordDbCommandCreateAddParameters.
		Dim dbCommand As DbCommand = myDb.GetSqlStringCommand(sUpdateSQL.ToString)
        'Add the WHERE condition record key parameter to the command object
        myDb.AddInParameter(dbCommand, "WhereId", DbType.Int32, Me.OldId)
        Return dbCommand

	End Function

	''' <summary>Adds the Sql command parameters to the command object</summary>
	''' <param name="myDb">The database object.</param>
	''' <param name="myDbCommand">The database command object to which the parameters are added.</param>
	''' <param name="bIsInsert">If true we are adding parameters to an INSERT SQL statement, otherwise we are adding parameters to an UPDATE SQL statement.</param>
	''' <remarks>The parameters are added in the normal .NET way.  Once added to the command object, they are hard coded in the command object and cannot be changed.</remarks>
	Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)

        ' Every field parameter is added for both insert and update; the names must match the @
        ' placeholders in CreateInsertDbCommand and the SET text from SaveRecordUpdateSQLGet.
        myDb.AddInParameter(myDbCommand, "CustomerPlanCode", DbType.String, Me.CustomerPlanCode)
        myDb.AddInParameter(myDbCommand, "CustomerPlanDescription", DbType.String, Me.CustomerPlanDescription)
        myDb.AddInParameter(myDbCommand, "CustomerPlanTypeId", DbType.Int32, Me.CustomerPlanTypeId)
        myDb.AddInParameter(myDbCommand, "StartDate", DbType.DateTime, Me.StartDate)
        myDb.AddInParameter(myDbCommand, "EndDate", DbType.DateTime, Me.EndDate)
        myDb.AddInParameter(myDbCommand, "Active", DbType.Boolean, Me.Active)
        myDb.AddInParameter(myDbCommand, "Version", DbType.Int32, Me.Version)
        myDb.AddInParameter(myDbCommand, "SeasonId", DbType.Int32, Me.SeasonId)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)

		' The direct cast requires a SqlClient command. For an update the stamp goes in as the
		' WHERE value and comes back as the new stamp, while an insert only receives it.
		Dim concurParam As SqlClient.SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
		If bIsInsert Then
			concurParam.Direction = ParameterDirection.Output
		Else
			concurParam.Direction = ParameterDirection.InputOutput
			concurParam.Value = Me.ConcurTimeStamp
		End If


		'Add a parameter to contain the Id of a newly inserted record
		myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

	''' <summary>
	''' Checks only the in-memory values and returns one ValidateRecordResult per problem; an empty
	''' list means the record passes. Example: a new row with no edits has an empty code and
	''' description, type 0 and season -1, giving errors for all four.
	''' </summary>
	Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of IValidateRecordResult)
		Dim valList As New System.Collections.Generic.List(Of IValidateRecordResult)
		If String.IsNullOrEmpty(Me.CustomerPlanCode) Then
			valList.Add(New ValidateRecordResult(FieldNames.CustomerPlanCode, "Code must be specified."))
		End If
		If String.IsNullOrEmpty(Me.CustomerPlanDescription) Then
			valList.Add(New ValidateRecordResult(FieldNames.CustomerPlanDescription, "Description must be specified."))
		End If
        ' An Integer compared with Nothing tests for 0, the column default for a new row.
        If Me.CustomerPlanTypeId = Nothing Then
            valList.Add(New ValidateRecordResult(FieldNames.CustomerPlanTypeId, "Type must be specified."))
        End If
        If Me.StartDate = Constants.EmptyDateValue Then
            valList.Add(New ValidateRecordResult(FieldNames.StartDate, "Start Date must be specified."))
        End If
        If Me.EndDate = Constants.EmptyDateValue Then
            valList.Add(New ValidateRecordResult(FieldNames.EndDate, "End Date must be specified."))
        End If
        ' As above, a SeasonId of 0 counts as missing, as does the column default of -1.
        If Me.SeasonId = Nothing OrElse Me.SeasonId = -1 Then
            valList.Add(New ValidateRecordResult(FieldNames.SeasonId, "Season must be specified."))
        End If
        ' Equal dates fail as well, so a plan that starts and ends on the same moment is rejected;
        ' with both dates missing this adds a second EndDate error.
        If Me.EndDate <= Me.StartDate Then
            valList.Add(New ValidateRecordResult(FieldNames.EndDate, "End Date must be set after the Start Date."))
        End If
		Return valList
	End Function

	''' <summary>
	''' Perform checks on the current data record to ensure that all DB constraints would be observed if an insert or update were to be performed.
	''' Each database error will result in a object being added to the errors list.
	''' </summary>
	''' <param name="errors">The list into which any error objects are to be placed.</param>
	''' <remarks>All error objects must be instantiated from a class which implements the IValidateRecordResult interface.</remarks>
	Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        ' Uniqueness is the combination of code, version and type, excluding this row by key.
        ' Example: saving code A, version 2, type 3 as record 10 fails if any other row passing
        ' the filter has those three values.
        Dim filterArgs As New CustomerPlan.FilterArguments
        filterArgs.CustomerPlanCode("=") = Me.CustomerPlanCode
        filterArgs.Id("<>") = CInt(Me.ID)
        filterArgs.Version("=") = Me.Version
        filterArgs.CustomerPlanTypeId("=") = Me.CustomerPlanTypeId
        If (Me.RecordCount(filterArgs) > 0) Then
            errors.Add(New ValidateRecordResult(FieldNames.CustomerPlanCode, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If
		' A stale stamp is reported as a validation error, so SaveRecord returns it before
		' attempting the UPDATE.
		If Not Me.IsTimeStampCurrent() Then
			errors.Add(New ValidateRecordResult("ConcurTimeStamp", Me.ConcurrencyErrorMessage))
		End If

	End Sub


	''' <summary>Check if the concurrency row version has changed since the original row was fetched from the database.</summary>
	''' <returns>If the concurrency row version is
	'''Me.ConcurTimeStamp unchanged returns True, if it is different return False.</returns>
	Public Overrides Function IsTimeStampCurrent() As Boolean

		'Return True if the ConcurTimeStamp column does not exist.  The RecordExists method will return True if a record has been deleted 
		'by another user, but if the ConcurTimeStamp column does not exist, no problem exists.
		If "ConcurTimeStamp".Length = 0 Then Return True
		' Matches the row by OldId and the stamp held in memory, and lets the base overload decide
		' from that filter whether the stored row still carries the same stamp.
		Dim filterArgs As New CustomerPlan.FilterArguments()
		With filterArgs
			.ClearFilterParameters()
			.Id("=") = CInt(Me.OldId)
			.ConcurTimeStamp("=") = Me.ConcurTimeStamp
		End With
		Return IsTimeStampCurrent(filterArgs)

	End Function

	Public Overrides Function DeleteRecord(value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
		' A zero key is rejected before any client-specific work.
		If value.Equals(0) Then
			Return New MethodResult(IMethodResult.MethodResultStatus.InvalidData, "Unable to delete " & ClassNameAsWords & " & record where CustomerPlanId has not been specified.")
		End If
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebAPI, ISystemArguments.ClientTypeIndex.InternetAPI
                Dim res As IMethodResult = New MethodResult
                ' EnforceDelete and ignoreWarnings are passed through to the provider; events are
                ' broadcast with the key that was passed in.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, res.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    res.Result = IMethodResult.MethodResultStatus.Success
                Else
                    res.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return res
            Case Else
                Try
                    ' Reloading replaces whatever row this instance held, so pending edits are
                    ' lost.
                    Dim result As IMethodResult = Me.OpenRecord(value) ' Re-open record in case any changes have occurred.
                    ' Reads as ((opened AndAlso DeletedDate earlier than the server date) And Not
                    ' EnforceDelete); when all hold, Success is returned without deleting
                    ' anything. A failed open is returned on the next line.
                    If result.Result = IMethodResult.MethodResultStatus.Success AndAlso Not Me.DeletedDate >= mSysArgs.GetServerDate(mDbTransaction) And Not Me.EnforceDelete Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    If Not result.Result = IMethodResult.MethodResultStatus.Success Then Return result
                    ' The dependency check runs with warnings ignored, so only errors stop the
                    ' delete; child lines are then deleted before the parent row is removed.
                    result = Me.DeleteRecordOK(value, True)
                    If Not result.Result = IMethodResult.MethodResultStatus.Success Then Return result
                    result = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If Not result.Result = IMethodResult.MethodResultStatus.Success Then Return result
                    'Define the DELETE SQL statement
                    Dim deleteFilterArgs As New CustomerPlan.FilterArguments
                    With deleteFilterArgs
                        .ClearFilterParameters()
                        .Id("=") = CInt(value)
                    End With
                    Using deleteDbCmd As System.Data.Common.DbCommand = Me.CreateDeleteDbCommand(deleteFilterArgs)
                        Data.ExecuteNonQuery(mSysArgs, mDbTransaction, deleteDbCmd)
                    End Using
                    'Flag this record as having been deleted
                    Me.RecordIsDeleted = True
                    Me.DeleteRecordAudit()
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                Catch ex As System.Exception
                    ' SQL errors with this number are turned into a foreign-key constraint message.
                    ' Any other exception gets the generic delete message.
                    If TypeOf (ex) Is System.Data.SqlClient.SqlException Then
                        With CType(ex, SqlClient.SqlException)
                            If .Number = 547 Then
                                Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                            End If
                        End With
                    End If
                    Return New MethodResult("Error Deleting 'Customer Plan' Record: " & ex.Message, ex)
                End Try
        End Select
    End Function


    ''' <summary>
    ''' Local clients warn when plan lines are still attached, counting them with Date.Now as the
    ''' date argument. The result starts as InvalidData and nothing here writes ErrorMessage, so
    ''' ignoreWarnings gives Success, any warning gives InvalidData with its text, and otherwise
    ''' Success. Example: 3 attached lines with ignoreWarnings False return InvalidData with
    ''' "Customer Plan is currently assigned to 3 ..." text.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim result As New MethodResult(IMethodResult.MethodResultStatus.InvalidData)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebAPI, ISystemArguments.ClientTypeIndex.InternetAPI
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.InvalidData
                End If
                Return result
            Case Else
                Dim deleteCode As String = Me.ClassNameAsWords
                Dim planLine As New CustomerPlanLine(mSysArgs, mDbTransaction)
                Dim iCount As Integer = planLine.RecordCountByCustomerPlanId(CInt(value), Date.Now)
                If iCount > 0 Then
                    result.WarningMessage &= deleteCode & " is currently assigned to " & iCount & " " & planLine.ClassNameAsWords & " record(s)." & vbNewLine
                End If

                If Len(result.ErrorMessage) > 0 Then
                    Return result
                ElseIf ignoreWarnings Then
                    Return New MethodResult((IMethodResult.MethodResultStatus.Success))
                ElseIf Len(result.WarningMessage) > 0 Then
                    Return result
                Else
                    result.Result = IMethodResult.MethodResultStatus.Success
                    Return result
                End If
        End Select
    End Function

    Public Overrides Function DeleteRecordsByIds(ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        ' The base method receives a fresh CustomerPlan built with mSysArgs only, without this
        ' object's transaction.
        Return MyBase.DeleteRecordsByIds(New CustomerPlan(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function


    ''' <summary>
    ''' A new FilterArguments carries only its default DeletedDate parameter, so every row that
    ''' parameter admits is deleted, with broadcasting and warning-ignoring both off.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New CustomerPlan.FilterArguments
        Return (Me.DeleteRecordsByFilterArguments(filterArgs, False, False))
    End Function

    ''' <summary>
    ''' EnforceDelete is copied to the line object so its delete follows the same rule as the
    ''' parent; any exception becomes a failed result instead of escaping to DeleteRecord's caller.
    ''' </summary>
    Protected Overrides Function DeleteChildren(value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            Dim obj As New CustomerPlanLine(mSysArgs, mDbTransaction)
            obj.EnforceDelete = Me.EnforceDelete
            Dim res As IMethodResult = obj.DeleteRecordsByCustomerPlanId(CInt(value), broadCastEvents, ignoreWarnings)
            If res.Result = IMethodResult.MethodResultStatus.Success Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            Else
                Return res
            End If
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Customer Plan", ex)
        End Try
    End Function

    ''' <summary>
    ''' When EnforceDelete is set, ClearFilterParameters is applied to the new filter before the
    ''' caller adds its key; otherwise the filter keeps the DeletedDate parameter its constructor
    ''' added.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As CustomerPlan.FilterArguments
        Dim filterArgs As New CustomerPlan.FilterArguments
        If Me.EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

	#Region " For Each Foreign Key "


	''' <summary>
	''' Deletes the records from the CustomerPlan table that have the provided CustomerPlanTypeId value.
	''' </summary>
	''' <param name="value">The CustomerPlanTypeId of the records to delete.</param>
	''' <returns>The result of the delete operation.</returns>
	Public Function DeleteRecordsByCustomerPlanTypeId(ByVal value As Integer, _
	ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

		Dim filterArgs As CustomerPlan.FilterArguments = Me.GetDeleteFilterArguments()

		' The foreign-key filter is added after any clearing, so it always takes part;
		' DeleteRecordsBySeasonId follows the same order.
		filterArgs.CustomerPlanTypeId("=") = value
		Return (Me.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings))

	End Function

	''' <summary>
	''' Deletes the records from the CustomerPlan table that have the provided SeasonId value.
	''' </summary>
	''' <param name="value">The SeasonId of the records to delete.</param>
	''' <returns>The result of the delete operation.</returns>
	Public Function DeleteRecordsBySeasonId(ByVal value As Integer, _
	ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

		Dim filterArgs As CustomerPlan.FilterArguments = Me.GetDeleteFilterArguments()

		filterArgs.SeasonId("=") = value
		Return (Me.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings))

	End Function


	#End Region

	''' <summary>Re-activates the deleted record identified by value, together with the child records deleted with it.</summary>
	''' <param name="value">The value(s) that identify the parent record to be re-activated.</param>
	Public Overrides Sub ReActivateRecord(value As Object)

		If "DeletedDate".Length = 0 Then Return

        ' A separate instance does the reload and save, so this object's own row is unchanged; a
        ' failed open or save throws ApplicationException with the result's message.
        Dim custPlan As New CustomerPlan(mSysArgs, mDbTransaction)
        Dim res As IMethodResult = custPlan.OpenRecord(value)
        If Not res.Result = IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(res.ErrorMessage)
        End If
        ' Captured before DeletedDate is cleared, moved one minute earlier, and passed to the line
        ' lookup as its date; this class's own By methods use such a date as a lower bound on
        ' DeletedDate.
        Dim dtmDeletedDate As Date = custPlan.DeletedDate.AddMinutes(-1)
        ' Going through the property setter also resets RecordIsDeleted on the reloaded instance.
        custPlan.DeletedDate = Constants.EmptyDateValue
        res = custPlan.SaveRecord()
        If Not res.Result = IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(res.ErrorMessage)
        End If
		' Children are reactivated only after the parent save succeeded, since any failure above
		' throws first.
		Me.ReActivateChildRecords(value, dtmDeletedDate)

	End Sub

	''' <summary>Handles the recursive ReActivation of Data Delegation style child records.</summary>
	''' <param name="value">The key value of the parent record.</param>
	''' <param name="originalDeletedDate">The original Deleted Date of the parent record.</param>
	Public Overrides Sub ReActivateChildRecords(value As Object, ByVal originalDeletedDate As Date)

		Dim obj As New CustomerPlanLine(mSysArgs, mDbTransaction)
		' Each returned line is reactivated one at a time by its own ReActivateRecord; an
		' exception from one stops the rest.
		Dim li As List(Of CustomerPlanLine) = obj.ListAsCustomerPlanLinesByCustomerPlanId(CInt(value), originalDeletedDate)
		For Each item As CustomerPlanLine In li
			item.ReActivateRecord(item.ID)
		Next

	End Sub


	#End Region

	#Region " List Methods "

    ''' <summary>Returns all of the Customer Plan records as an IQueryable object collection of objects.</summary>
    Public Function CustomerPlans() As IQueryable(Of CustomerPlan)
        ' A new FilterArguments is passed so the default DeletedDate parameter applies to this
        ' full list.
        Return Me.CustomerPlans(New FilterArguments)
    End Function

    ''' <summary>Returns a collection of objects from the rows found in the database matching the specified FilterArguments.</summary>
    ''' <param name="filterArgs">The filter arguments to be used to get the required records to be returned as a collection of objects.</param>
    Private Function CustomerPlans(ByVal filterArgs As IFilterArguments) As IQueryable(Of CustomerPlan)

        Dim objColl As New List(Of CustomerPlan)
        Dim myTable As DataTable
        Dim objRow As CustomerPlan
        ' The column list matches GetOpenRecordSelect so that OpenRecordByDataRow receives every
        ' column mDataTableInit defines.
        Dim sSelect As String = "SELECT  CustomerPlanId, CustomerPlanCode, CustomerPlanDescription, CustomerPlanTypeId, StartDate, EndDate, Active, Version, SeasonId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[CustomerPlan]"
        Dim szOptionalOrderBy As String = String.Empty

        '  Move the data from the recordset into a .netDataTable instead so be implementation
        '  independent.  A DataTable is an open ended structure that ensures the net notions of
        '  fields and rows are catered for.
        Using dBCmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSelect, szOptionalOrderBy)
            myTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dBCmd)
        End Using

        ' Each row becomes its own CustomerPlan sharing this object's system arguments and
        ' transaction.
        For Each tempRow As DataRow In myTable.Rows
            objRow = New CustomerPlan(mSysArgs, mDbTransaction)
            objRow.OpenRecordByDataRow(tempRow)

            objColl.Add(objRow)
        Next
        ' AsQueryable over an in-memory array means later LINQ operators run in memory, not as
        ' SQL.
        Return objColl.ToArray.AsQueryable

    End Function

    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        Return Me.ListAsDataTable(New FilterArguments)
    End Function

	Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable

		Dim myTable As DataTable
		' API clients receive the provider's table; local clients run LIST_SQL with the filter's
		' WHERE text, ordered by description.
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WebAPI, ISystemArguments.ClientTypeIndex.InternetAPI
                myTable = mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
			Case Else
				Dim szSelect As String
				Dim szOrderBy As String
				Dim szGroupBy As String
				Dim szWhere As String

				' An unset argument is Nothing, which Select Case treats as "". Any
				' other value throws.
				Select Case filterArgs.OptionalStringArgument
                    Case "" '  No change to basic list SQL
                        szSelect = Me.LIST_SQL
                        szOrderBy = Me.LIST_SQL_ORDER_BY
                        szGroupBy = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                ' The WHERE text is produced from the filter's parameters, including the
                ' constructor's DeletedDate default unless the caller cleared it.
                szWhere = Data.CreateWhereFromArrayList(filterArgs)
                Using dBCmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, szSelect, szWhere, szOrderBy, szGroupBy)
                    myTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dBCmd)
                End Using
        End Select
        Return myTable
    End Function

	Public Overrides Function FetchListForComboControl() As System.Data.DataTable
		Return FetchListForComboControl(New FilterArguments)
	End Function

	Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As System.Data.DataTable

		Dim szSelect As String
		Dim szOrderBy As String
		Dim szGroupBy As String
		Select Case filterArgs.OptionalStringArgument
			Case "" '  No change to basic list SQL
				szGroupBy = ""
				szOrderBy = ""
                ' The first empty ORDER BY is overwritten below, so the combo list always returns
                ' ID and Code columns sorted by code ascending.
                szSelect = "SELECT  [dbo].[CustomerPlan].CustomerPlanId As [ID], [dbo].[CustomerPlan].CustomerPlanCode AS [Code] FROM [dbo].[CustomerPlan]"

                szOrderBy = " ORDER BY [dbo].[CustomerPlan].CustomerPlanCode ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' The base overload assembles and runs the final query from these four pieces.
        Dim szWhere As String = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, szSelect, szWhere, szOrderBy, szGroupBy)
	End Function

	''' <summary>
	''' Tests for uniqueness in the specified DataTable against one or more key fields.
	''' </summary>
	''' <param name="datTable">The table to test against.</param>
	''' <param name="row">The row to test.</param>
	''' <returns>True if the row is unique in the table.</returns>
	''' <remarks>
	''' This method will need to be overridden where the Unique fields are not the default fields (code)
	''' </remarks>
	Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean

		' Uniqueness is tested on the code alone; GetMappedFieldNames converts the column name to
		' the name the DataTable uses before the row is compared.
		Dim aFieldName(0) As String
		aFieldName(0) = FieldNames.CustomerPlanCode
		aFieldName = Me.GetMappedFieldNames(aFieldName)
		Return Data.IsRecordUniqueInDataTable(datTable, row, aFieldName)

	End Function

	Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
		Dim szOrderBySQL As String = String.Empty
		Return Me.FetchList(filterArgs, szOrderBySQL)
	End Function

	Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

		' Nothing is replaced by a new FilterArguments, so the default DeletedDate parameter still
		' applies.
		If filterArgs Is Nothing Then filterArgs = New FilterArguments

		Dim szSelect As String
		Dim szGroupBy As String
		Select Case filterArgs.OptionalStringArgument
			Case "" '  No change to basic list SQL
				szGroupBy = ""
				' The INNER JOINs drop plans whose type or season has no matching row; the Season
				' join adds no columns and only filters. The caller's orderBySql is used as given
				' and is empty from the one-argument overload.
				szSelect = "SELECT [dbo].[CustomerPlan].CustomerPlanId AS [ID], [dbo].[CustomerPlan].CustomerPlanCode AS [Code]" & _
				", [dbo].[CustomerPlan].CustomerPlanDescription AS [Description], [dbo].[CustomerPlanType].CustomerPlanTypeId, [dbo].[CustomerPlanType].CustomerPlanTypeDescription AS [Type]" & _
				", [dbo].[CustomerPlan].StartDate AS [Start Date], [dbo].[CustomerPlan].EndDate AS [End Date], [dbo].[CustomerPlan].Version AS [Version]" & _
				", [dbo].[CustomerPlan].Active AS [Active], [dbo].[CustomerPlan].DeletedDate AS [Deleted Date], [dbo].[CustomerPlan].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[CustomerPlan] " & _
				" INNER JOIN dbo.[CustomerPlanType] ON [dbo].[CustomerPlan].[CustomerPlanTypeId] = dbo.[CustomerPlanType].[CustomerPlanTypeId]" & _
				" INNER JOIN dbo.[Season] ON [dbo].[CustomerPlan].[SeasonId] = dbo.[Season].[SeasonId]"
			Case Else
				Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select

		Dim szWhere As String = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, szSelect, szWhere, orderBySql, szGroupBy)

	End Function

    ''' <summary>
    ''' No fetch names are defined for local clients, so every local call throws SystemException
    ''' naming the fetch and this type; only API clients can obtain a DataSet.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As System.Data.DataSet
        Dim myDataSet As DataSet

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebAPI, ISystemArguments.ClientTypeIndex.InternetAPI
                myDataSet = mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
                End Select
        End Select

        Return myDataSet

    End Function

    ''' <summary>
    ''' Local clients have no named operations: every method name returns False with errmsg set,
    ''' while API clients get the provider's answer.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebAPI, ISystemArguments.ClientTypeIndex.InternetAPI
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
                        Return False
                End Select
        End Select
    End Function 'PerformGenericOperation()

    ''' <summary>
    ''' Same shape for DataSet payloads: locally every fetch name fails with errMsg set.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebAPI, ISystemArguments.ClientTypeIndex.InternetAPI
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
                        Return False
                End Select
        End Select
    End Function 'PerformGenericOperation()

    Public Function ListAsCustomerPlans() As List(Of CustomerPlan)
        ' Passes Nothing rather than a new FilterArguments, so the command is built without the
        ' default DeletedDate parameter that CustomerPlans() supplies.
        Return Me.ListAsCustomerPlans(Nothing)
    End Function
	Private Function ListAsCustomerPlans(ByVal filterArgs As IFilterArguments) As List(Of CustomerPlan)

		Dim objColl As New List(Of CustomerPlan)
		Dim myTable As DataTable
		Dim objRow As CustomerPlan
        Dim sSelect As String = "SELECT  CustomerPlanId, CustomerPlanCode, CustomerPlanDescription, CustomerPlanTypeId, StartDate, EndDate, Active, Version, SeasonId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[CustomerPlan]"
        Dim szOptionalOrderBy As String = String.Empty

        '  Move the data from the recordset into a .netDataTable instead so be implementation
        '  independent.  A DataTable is an open ended structure that ensures the net notions of
        '  fields and rows are catered for.
        Using dBCmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSelect, szOptionalOrderBy)
            myTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dBCmd)
        End Using

        For Each tempRow As DataRow In myTable.Rows
            objRow = New CustomerPlan(mSysArgs, mDbTransaction)
            objRow.OpenRecordByDataRow(tempRow)

            objColl.Add(objRow)
        Next
        ' Returned as a List rather than a queryable, so callers can add or remove entries without
        ' any effect on the database.
        Return objColl

    End Function

    ''' <summary>
    ''' Each ByCustomerPlanTypeId method pairs the type filter with DeletedDate &gt;= deletedDate
    ''' and differs only in what it returns: queryable objects, DataTable, object list or combo
    ''' table. Example: passing the server date keeps rows whose DeletedDate is on or after that
    ''' moment.
    ''' </summary>
    Public Function CustomerPlansByCustomerPlanTypeId(ByVal value As Integer, deletedDate As DateTime) As IQueryable(Of CustomerPlan)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomerPlanTypeId("=") = value
        Return (Me.CustomerPlans(filterArgs))
    End Function

    Public Function ListAsDataTableByCustomerPlanTypeId(ByVal value As Integer, deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomerPlanTypeId("=") = value
        Return (Me.ListAsDataTable(filterArgs))
    End Function

    Public Function ListAsCustomerPlansByCustomerPlanTypeId(ByVal value As Integer, deletedDate As DateTime) As List(Of CustomerPlan)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomerPlanTypeId("=") = value
        Return (Me.ListAsCustomerPlans(filterArgs))
    End Function

    Public Function FetchListForComboControlByCustomerPlanTypeId(ByVal value As Integer, deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomerPlanTypeId("=") = value
        Return (Me.FetchListForComboControl(filterArgs))
    End Function

    ''' <summary>
    ''' The same four return shapes keyed on SeasonId, with the same DeletedDate lower bound.
    ''' </summary>
    Public Function CustomerPlansBySeasonId(ByVal value As Integer, deletedDate As DateTime) As IQueryable(Of CustomerPlan)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SeasonId("=") = value
        Return (Me.CustomerPlans(filterArgs))
    End Function

    Public Function ListAsDataTableBySeasonId(ByVal value As Integer, deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SeasonId("=") = value
        Return (Me.ListAsDataTable(filterArgs))
    End Function

    Public Function ListAsCustomerPlansBySeasonId(ByVal value As Integer, deletedDate As DateTime) As List(Of CustomerPlan)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SeasonId("=") = value
        Return (Me.ListAsCustomerPlans(filterArgs))
    End Function

    Public Function FetchListForComboControlBySeasonId(ByVal value As Integer, deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SeasonId("=") = value
        Return (Me.FetchListForComboControl(filterArgs))
    End Function

	''' <summary>
	''' Filters on DeletedDate alone, keeping rows whose DeletedDate is on or after value.
	''' </summary>
	Public Function CustomerPlansByDeletedDate(ByVal value As Date) As IQueryable(Of CustomerPlan)
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = value
		Return (Me.CustomerPlans(filterArgs))
	End Function

	Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = value
		Return (Me.ListAsDataTable(filterArgs))
	End Function

	Public Function ListAsCustomerPlansByDeletedDate(ByVal value As Date) As List(Of CustomerPlan)
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = value
		Return (Me.ListAsCustomerPlans(filterArgs))
	End Function

	Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = value
		Return (Me.FetchListForComboControl(filterArgs))
	End Function


	''' <summary>
	''' Count the number of records using the CustomerPlanTypeId
	''' </summary>
	''' <param name="value">The value used to match records CustomerPlanTypeId</param>
	''' <returns>An integer which is the number of records found by the method</returns>
	Public Function RecordCountByCustomerPlanTypeId(ByVal value As Integer, deletedDate As DateTime) As Integer
        ' Counts rows matching both the type and DeletedDate >= deletedDate; RecordCountBySeasonId
        ' below follows the same pattern for the season.
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomerPlanTypeId("=") = value
		Return (Me.RecordCount(filterArgs))
	End Function

	''' <summary>
	''' Count the number of records using the SeasonId
	''' </summary>
	''' <param name="value">The value used to match records SeasonId</param>
	''' <returns>An integer which is the number of records found by the method</returns>
	Public Function RecordCountBySeasonId(ByVal value As Integer, deletedDate As DateTime) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SeasonId("=") = value
		Return (Me.RecordCount(filterArgs))
	End Function

	''' <summary>
	''' Count the number of records using the DeletedDate
	''' </summary>
	''' <param name="value">The value used to match records DeletedDate</param>
	''' <returns>An integer which is the number of records found by the method</returns>
	Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = value
		Return (Me.RecordCount(filterArgs))
	End Function

	#End Region

    #Region " Construction "

    ''' <summary>
    ''' All four constructors hand their arguments to the base class; class-specific setup happens
    ''' in NewCommon below.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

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
    ''' Runs the base setup first, then sets the words used in messages such as DeleteRecordOK's
    ''' warning, and marks the class as having a DeletedDate column.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        MyBase.ClassNameAsWords = ClassNameToText
        Me.UsesDeletedDate = True
    End Sub

    #End Region

	#Region " Meta Data Code "

	''' <summary>Return a string containing the Sql used to select one record to be opened.</summary>
	''' <returns>The SQL Select command is returned as a String</returns>
	Public Overrides Function GetOpenRecordSelect() As String
		' Must list the same columns as mDataTableInit and FieldNames.OpenRecordSelect.
		Return "SELECT  CustomerPlanId, CustomerPlanCode, CustomerPlanDescription, CustomerPlanTypeId, StartDate, EndDate, Active, Version, SeasonId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[CustomerPlan]"
	End Function

	#End Region

    #Region " Shared Interface Methods "

    ''' <summary>
    ''' Gets or sets the field values of the current record as a dictionary.
    ''' </summary>
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get

            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As System.Collections.Generic.Dictionary(Of Object, Object))
            ' A missing row is created first. After the dictionary is copied in, OldId takes the
            ' incoming key so a later update targets it, a key of 0 marks the record new, and
            ' RecordIsDeleted follows whether DeletedDate differs from EmptyDateValue. Example: a
            ' dictionary with CustomerPlanId 7 gives OldId 7 and mbIsNew False.
            If mDataRow Is Nothing Then NewData()
            Data.RecordDataToDataRow(value, mDataRow)
            Me.OldId = Me.ID
            mbIsNew = CInt(mDataRow("CustomerPlanId")) = 0
            Me.RecordIsDeleted = (Me.DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

    ''' <summary>Initialize the class data table that contains the specific column structure/definition for objects of this class</summary>
    Protected Overrides Sub mDataTableInit()

        ' These defaults decide what AddNew's row contains: empty strings for code and
        ' description, 0 for type and version, -1 for season and EmptyDateValue for DeletedDate,
        ' values that ValidateRecord and the related-object properties rely on.
        Dim col As DataColumn
        mDataTable = New DataTable
        With mDataTable.Columns
            'Add column definitions to this table for each field in the CustomerPlan Table
            col = New DataColumn(FieldNames.CustomerPlanId, GetType(System.Int32))
            col.DefaultValue = 0
            .Add(col)
            col = New DataColumn(FieldNames.CustomerPlanCode, GetType(System.String))
            col.DefaultValue = ""
            .Add(col)
            col = New DataColumn(FieldNames.CustomerPlanDescription, GetType(System.String))
            col.DefaultValue = ""
            .Add(col)
            col = New DataColumn(FieldNames.CustomerPlanTypeId, GetType(System.Int32))
            col.DefaultValue = 0
            .Add(col)
            col = New DataColumn(FieldNames.StartDate, GetType(System.DateTime))
            col.DefaultValue = Date.Today
            .Add(col)
            col = New DataColumn(FieldNames.EndDate, GetType(System.DateTime))
            col.DefaultValue = New DateTime(2099, 12, 31)
            .Add(col)
            col = New DataColumn(FieldNames.Active, GetType(System.Boolean))
            col.DefaultValue = True
            .Add(col)
            col = New DataColumn(FieldNames.Version, GetType(System.Int32))
            col.DefaultValue = 0
            .Add(col)
            col = New DataColumn(FieldNames.SeasonId, GetType(System.Int32))
            col.DefaultValue = -1
            .Add(col)
            col = New DataColumn(FieldNames.DeletedDate, GetType(System.DateTime))
            col.DefaultValue = Constants.EmptyDateValue
            .Add(col)
            ' No default, so CreatedDateTime is DBNull until AddNew sets it or a loaded row
            ' supplies it.
            col = New DataColumn(FieldNames.CreatedDateTime, GetType(System.DateTime))
            .Add(col)
            ' DBNull until a save or load supplies a stamp; the property getter maps that to
            ' Nothing.
            col = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            col.DefaultValue = Nothing
            .Add(col)
        End With
    End Sub

    #End Region


    ''' <summary>
    ''' Looks for another active plan with this plan's code, of any version or type, and if one
    ''' exists opens it into a new instance built without this object's transaction, sets Active to
    ''' False and saves it with broadcasting.
    ''' </summary>
    Public Sub Deactivate()
        Dim filterArgs As New CustomerPlan.FilterArguments
        filterArgs.CustomerPlanCode("=") = Me.CustomerPlanCode
        filterArgs.Active("=") = True
        filterArgs.Id("<>") = CInt(Me.ID)
        Dim currentCustomerPlan As New CustomerPlan(mSysArgs)
        If Me.RecordExists(filterArgs) Then
            currentCustomerPlan.OpenRecordByFilterArguments(filterArgs)
            currentCustomerPlan.Active = False
            currentCustomerPlan.SaveRecord(True)
        End If
    End Sub

    ''' <summary>
    ''' Starts at the current version, or 1 when it is 0, and counts up until no row with this code,
    ''' type and candidate version is found. Example: version 0 with stored versions 1 and 2 for the
    ''' same code and type checks 1, then 2, then 3 and returns 3. If this record is already saved
    ''' with its version, its own row counts too, so the result is above that version.
    ''' </summary>
    Public Function GetNextVersionNumber() As Integer
        Dim proposedVersion As Integer = If(Me.Version = 0, 1, Me.Version)
        Do
            Dim filterArgs As New CustomerPlan.FilterArguments
            filterArgs.CustomerPlanCode("=") = Me.CustomerPlanCode
            filterArgs.Version("=") = proposedVersion
            filterArgs.CustomerPlanTypeId("=") = Me.CustomerPlanTypeId
            If Me.RecordCount(filterArgs) > 0 Then
                proposedVersion += 1
            Else
                Exit Do
            End If
        Loop
        Return proposedVersion
    End Function

#Region " FilterArguments Class "

	''' <summary>
	''' Filter builder for CustomerPlan queries; each property setter records a column, DbType,
	''' value and comparison operator against TABLE_NAME, and each getter returns the stored value
	''' or a default (0, empty string, False or Nothing) when none was set.
	''' </summary>
	Public Class FilterArguments
		Inherits Torvovia.Core.BaseFilterArguments

		Public Sub New()
			MyBase.New()
			' Every new filter starts with the default DeletedDate parameter for this table's
			' DeletedDate column.
			AddDefaultDeletedDateParameter(CustomerPlan.TABLE_NAME, FieldNames.DeletedDate)
		End Sub

		''' <summary>
		''' Id targets the CustomerPlanId column through FieldNames.Id; the operator argument allows
		''' forms such as Id("&lt;&gt;"), used to exclude the current row.
		''' </summary>
		Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
			Get
                Return (Me.GetFilterValue(Of Integer)(CustomerPlan.TABLE_NAME, FieldNames.Id, 0))
			End Get
			Set(ByVal value As Integer)
                MyBase.SetFilter(CustomerPlan.TABLE_NAME, FieldNames.Id, DbType.Int32, value, arithOperator)
			End Set
		End Property

        Public Property CustomerPlanCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return (Me.GetFilterValue(Of String)(CustomerPlan.TABLE_NAME, FieldNames.CustomerPlanCode, ""))
            End Get
            Set(ByVal value As String)
                ' Code and description filters are sent as AnsiString parameters, while the save
                ' parameters use String.
                MyBase.SetFilter(CustomerPlan.TABLE_NAME, FieldNames.CustomerPlanCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property CustomerPlanDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return (Me.GetFilterValue(Of String)(CustomerPlan.TABLE_NAME, FieldNames.CustomerPlanDescription, ""))
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(CustomerPlan.TABLE_NAME, FieldNames.CustomerPlanDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property CustomerPlanTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return (Me.GetFilterValue(Of Integer)(CustomerPlan.TABLE_NAME, FieldNames.CustomerPlanTypeId, 0))
            End Get
            Set(ByVal value As Integer)
                MyBase.SetFilter(CustomerPlan.TABLE_NAME, FieldNames.CustomerPlanTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property StartDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return (Me.GetFilterValue(Of Date)(CustomerPlan.TABLE_NAME, FieldNames.StartDate, Nothing))
            End Get
            Set(ByVal value As Date)
                MyBase.SetFilter(CustomerPlan.TABLE_NAME, FieldNames.StartDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from-to range on StartDate through the base SetDateRange; EndDate, DeletedDate
        ''' and CreatedDateTime have the same helpers.
        ''' </summary>
        Public Sub StartDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(CustomerPlan.TABLE_NAME, CustomerPlan.FieldNames.StartDate, fromDate, toDate)
        End Sub

        Public Property EndDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return (Me.GetFilterValue(Of Date)(CustomerPlan.TABLE_NAME, FieldNames.EndDate, Nothing))
            End Get
            Set(ByVal value As Date)
                MyBase.SetFilter(CustomerPlan.TABLE_NAME, FieldNames.EndDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub EndDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(CustomerPlan.TABLE_NAME, CustomerPlan.FieldNames.EndDate, fromDate, toDate)
        End Sub

        Public Property Active(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return (Me.GetFilterValue(Of Boolean)(CustomerPlan.TABLE_NAME, FieldNames.Active, False))
            End Get
            Set(ByVal value As Boolean)
                MyBase.SetFilter(CustomerPlan.TABLE_NAME, FieldNames.Active, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property Version(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return (Me.GetFilterValue(Of Integer)(CustomerPlan.TABLE_NAME, FieldNames.Version, 0))
            End Get
            Set(ByVal value As Integer)
                MyBase.SetFilter(CustomerPlan.TABLE_NAME, FieldNames.Version, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property SeasonId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return (Me.GetFilterValue(Of Integer)(CustomerPlan.TABLE_NAME, FieldNames.SeasonId, 0))
            End Get
            Set(ByVal value As Integer)
                MyBase.SetFilter(CustomerPlan.TABLE_NAME, FieldNames.SeasonId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return (Me.GetFilterValue(Of Date)(CustomerPlan.TABLE_NAME, FieldNames.DeletedDate, Nothing))
            End Get
            Set(ByVal value As Date)
                MyBase.SetFilter(CustomerPlan.TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(CustomerPlan.TABLE_NAME, CustomerPlan.FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return (Me.GetFilterValue(Of Date)(CustomerPlan.TABLE_NAME, FieldNames.CreatedDateTime, Nothing))
            End Get
            Set(ByVal value As Date)
                MyBase.SetFilter(CustomerPlan.TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(CustomerPlan.TABLE_NAME, CustomerPlan.FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return (Me.GetFilterValue(Of Byte())(CustomerPlan.TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing))
            End Get
            Set(ByVal value As Byte())
                ' Binary comparison used by IsTimeStampCurrent together with an Id filter.
                MyBase.SetFilter(CustomerPlan.TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

	End Class

#End Region


	''' <summary>
	''' Column names shared by the data table, the filters and the SQL; Id and CustomerPlanId name
	''' the same column.
	''' </summary>
	Public Class FieldNames
        Public Const Id As String = "CustomerPlanId"
        Public Const CustomerPlanId As String = "CustomerPlanId"
        Public Const CustomerPlanCode As String = "CustomerPlanCode"
        Public Const CustomerPlanDescription As String = "CustomerPlanDescription"
        Public Const CustomerPlanTypeId As String = "CustomerPlanTypeId"
        Public Const StartDate As String = "StartDate"
        Public Const EndDate As String = "EndDate"
        Public Const Active As String = "Active"
        Public Const Version As String = "Version"
        Public Const SeasonId As String = "SeasonId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"


		''' <summary>
		''' Same text as GetOpenRecordSelect returns.
		''' </summary>
		Public Const OpenRecordSelect As String = "SELECT  CustomerPlanId, CustomerPlanCode, CustomerPlanDescription, CustomerPlanTypeId, StartDate, EndDate, Active, Version, SeasonId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[CustomerPlan]"

        ''' <summary>
        ''' Lists each column once, leaving out the Id alias, in the order the SELECT statements
        ''' use; InitDataRow and GetFieldNames depend on it.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {CustomerPlanId, CustomerPlanCode, CustomerPlanDescription, CustomerPlanTypeId, StartDate, EndDate, Active, Version, SeasonId, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function

	End Class

End Class
