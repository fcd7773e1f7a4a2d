' Loads, edits, saves, soft-deletes and lists rows of the PurchaseOrderHandlingUnitSummary table,
' where each row links a purchase order to a handling unit with a quantity, charge rate and GST
' flag. Every property reads and writes the single DataRow held in mDataRow, whose columns and
' defaults come from mDataTableInit. SaveRecord validates the row, checks the concurrency
' timestamp, and then runs an INSERT or UPDATE batch whose output parameters write the new id and
' timestamp back into the row. For the RadWebspeed and RadserverX client types, saving, deleting,
' listing and generic operations go to mSysArgs.DalvaVanProvider instead of the database. The
' nested FilterArguments class builds the WHERE parameters for the queries here, and FieldNames
' holds the column names and the shared SELECT statement.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports System.Text
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.Common
Imports System.Reflection

''' <summary>
''' Business object for one PurchaseOrderHandlingUnitSummary row, built on BaseBusinessClass, which
''' owns mDataRow, mDb, mSysArgs, mDbTransaction, OldId and the mbIsNew flag used throughout this
''' class.
''' </summary>
<DataContract()> _
Public Class PurchaseOrderHandlingUnitSummary : Inherits BaseBusinessClass
    ''' <summary>
    ''' Serves as both the display field and the PurchaseOrderId column name. It is also used as a
    ''' DataRow column, an SQL parameter name and a filter column, so changing it renames the column
    ''' in every one of those places.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "PurchaseOrderId"
    Public Const ClassNameToText As String = "Purchase Order Handling Unit Summary"
    Public Const TABLE_NAME As String = "[dbo].[PurchaseOrderHandlingUnitSummary]"
    ''' <summary>
    ''' Added as a validation error by ValidateRecordUsingDatabase when the stored timestamp no
    ''' longer matches the loaded one.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' Default SQL for ListAsDataTable. It is passed to Data.CreateCommand together with the
    ''' filter's WHERE text and LIST_SQL_ORDER_BY.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT PurchaseOrderHandlingUnitSummaryId, PurchaseOrderId As [Purchase Order] FROM [dbo].[PurchaseOrderHandlingUnitSummary]"
    Private const LIST_SQL_ORDER_BY As String = " ORDER BY PurchaseOrderId"

	Public SkipDbUniquesness As Boolean

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function


	''' <summary>
	''' Maps a property name to its table column for filter expressions; ID maps to the primary key
	''' column. Any other member throws NotSupportedException, including the PurchaseOrder and
	''' HandlingUnit object properties, so only the listed scalar properties can be filtered.
	''' </summary>
	Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
		Select Case m.Name
			Case "ID" : Return "PurchaseOrderHandlingUnitSummaryId"
            Case DISPLAY_FIELDNAME : Return DISPLAY_FIELDNAME
            Case "HandlingUnitId" : Return "HandlingUnitId"
            Case "Quantity" : Return "Quantity"
            Case "GstApplicable" : Return "GstApplicable"
            Case "ChargeRate" : Return "ChargeRate"
            Case "DeletedDate" : Return "DeletedDate"
            Case "CreatedDateTime" : Return "CreatedDateTime"
            Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
			Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
		End Select
	End Function
	''' <summary>
	''' Returns False, so this class turns the generic UI off.
	''' </summary>
	Public Overrides ReadOnly Property GenericUIEnabled As Boolean
	Get
		Return False
	End Get
	End Property
	''' <summary>
	''' Returns the same text as UniqueDescription.
	''' </summary>
	Public Overrides Function ToString() As String
		Return (Me.UniqueDescription)
	End Function
	''' <summary>
	''' The description is just PurchaseOrderId as text; for example, a row with PurchaseOrderId 42
	''' gives "42".
	''' </summary>
	Public Overrides ReadOnly Property UniqueDescription As String
		Get
			Dim description As New System.Text.StringBuilder
			If description.Length > 0 Then
				description.Append(", ")
			End If
			description.Append(PurchaseOrderId.ToString())
			Return description.ToString()
		End Get
	End Property
	Public Overrides ReadOnly Property FindMember As String
		Get
			Return ""
		End Get
	End Property
	''' <summary>
	''' Both the key and the value member name the identity column that SaveRecord fills from
	''' ReturnId after an insert.
	''' </summary>
	Public Overrides ReadOnly Property PrimaryKeyFieldName As String
		Get
			Return "PurchaseOrderHandlingUnitSummaryId"
		End Get
	End Property


	Public Overrides ReadOnly Property ValueMember As String
		Get
			Return "PurchaseOrderHandlingUnitSummaryId"
		End Get
	End Property
    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return PurchaseOrderHandlingUnitSummary.DISPLAY_FIELDNAME
        End Get
    End Property
    Public Overrides ReadOnly Property TableName As String
		Get
			Return PurchaseOrderHandlingUnitSummary.TABLE_NAME
		End Get
	End Property

	Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
		Get
			Return MyBase.ObjectHasBeenUpdated
		End Get
	End Property

	''' <summary>
	''' A DBNull id is reported as 0, which the rest of the class treats as "no record". OpenRecord
	''' rejects 0, and the RecordData setter marks a row with id 0 as new.
	''' </summary>
	Public Overrides Property ID() As Object
		Get
			If IsDBNull(mDataRow("PurchaseOrderHandlingUnitSummaryId")) Then
				Return 0
			Else
				Return mDataRow("PurchaseOrderHandlingUnitSummaryId")
			End If
		End Get
		Set(value As Object)
			' Nothing and DBNull are both stored as DBNull, so the getter then returns 0 for
			' either.
			If (value Is Nothing) OrElse IsDBNull(value) Then
				mDataRow("PurchaseOrderHandlingUnitSummaryId") = DBNull.Value
			Else
				mDataRow("PurchaseOrderHandlingUnitSummaryId") = value
			End If
		End Set
	End Property

    ''' <summary>
    ''' Cached PurchaseOrder object for the PurchaseOrder property; it is reloaded whenever its ID
    ''' no longer matches PurchaseOrderId.
    ''' </summary>
    Private _purchaseOrder As PurchaseOrder
    <DisplayName("Purchase Order")> _
    <RadPropertyKey("[dbo].[PurchaseOrderHandlingUnitSummary]", "PurchaseOrderId")> _
    <Required(ErrorMessage:="Purchase Order is required")> _
    <UIHint("DDLPurchaseOrders")> _
    <RadListFilter(True, 0)> _
    Public Property PurchaseOrderId As Integer
        Set(value As Integer)
            ' Writes straight into the row. No check happens here; ValidateRecord later rejects 0.
            mDataRow(PurchaseOrderHandlingUnitSummary.DISPLAY_FIELDNAME) = value
        End Set
        Get
            ' The column value is converted to Integer on return. A row created by AddNew holds
            ' the default 0 from mDataTableInit.
            Return mDataRow(PurchaseOrderHandlingUnitSummary.DISPLAY_FIELDNAME)
        End Get
    End Property
    ''' <summary>
    ''' Builds the related PurchaseOrder the first time it is read, starting with a blank record
    ''' from AddNew. On every read it then makes the cached object match PurchaseOrderId: -1 gives a
    ''' blank record, and any other differing id is loaded with OpenRecord. For example, after
    ''' PurchaseOrderId changes from 5 to 7, the next read calls OpenRecord(7).
    ''' </summary>
    Public ReadOnly Property PurchaseOrder As PurchaseOrder
        Get
            'Create a new concrete object only when needed
            If _purchaseOrder Is Nothing Then
                _purchaseOrder = New PurchaseOrder(mSysArgs, mDbTransaction)
                _purchaseOrder.AddNew()
            End If
            'Make sure that the concrete object 
            With _purchaseOrder
                ' This comparison runs on every read, so changing PurchaseOrderId and then reading
                ' PurchaseOrder loads the new record without any other call.
                If CInt(.ID) <> PurchaseOrderId Then
                    If PurchaseOrderId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(PurchaseOrderId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The cache is cleared before throwing, so the next read starts from a
                            ' fresh object instead of one that failed to load.
                            _purchaseOrder = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return (_purchaseOrder)
        End Get
    End Property

    Private _handlingUnit As HandlingUnit
    <DisplayName("Handling Unit")> _
    <RadPropertyKey("[dbo].[PurchaseOrderHandlingUnitSummary]", "HandlingUnitId")> _
    <Required(ErrorMessage:="Handling Unit is required")> _
    <UIHint("DDLHandlingUnits")> _
    <RadListFilter(True, 0)> _
    Public Property HandlingUnitId As Integer
        Set(value As Integer)
            mDataRow("HandlingUnitId") = value
        End Set
        Get
            Return mDataRow("HandlingUnitId")
        End Get
    End Property
    ''' <summary>
    ''' Same lazy loading as PurchaseOrder, keyed on HandlingUnitId. HandlingUnitId defaults to -1
    ''' in mDataTableInit, so on an unsaved row this takes the -1 branch and returns a blank
    ''' HandlingUnit without a lookup.
    ''' </summary>
    Public ReadOnly Property HandlingUnit As HandlingUnit
        Get
            'Create a new concrete object only when needed
            If _handlingUnit Is Nothing Then
                _handlingUnit = New HandlingUnit(mSysArgs, mDbTransaction)
                _handlingUnit.AddNew()
            End If
            'Make sure that the concrete object 
            With _handlingUnit
                If CInt(.ID) <> HandlingUnitId Then
                    If HandlingUnitId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(HandlingUnitId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The cache is cleared so that a failed open is not returned by later
                            ' reads.
                            _handlingUnit = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return (_handlingUnit)
        End Get
    End Property

    <DisplayName("Quantity")> _
    <RadPropertyKey("[dbo].[PurchaseOrderHandlingUnitSummary]", "Quantity")> _
    Public Property Quantity As Integer
        Set(value As Integer)
            ' There is no range check; the value goes straight into the row and into the @Quantity
            ' parameter on save.
            mDataRow("Quantity") = value
        End Set
        Get
            Return mDataRow("Quantity")
        End Get
    End Property

    <DisplayName("Gst Applicable")> _
    <RadPropertyKey("[dbo].[PurchaseOrderHandlingUnitSummary]", "GstApplicable")> _
    <UIHint("CheckBox")> _
    Public Property GstApplicable As Boolean
        Set(value As Boolean)
            mDataRow("GstApplicable") = value
        End Set
        Get
            Return mDataRow("GstApplicable")
        End Get
    End Property

    <DisplayName("Charge Rate")> _
    <RadPropertyKey("[dbo].[PurchaseOrderHandlingUnitSummary]", "ChargeRate")> _
    <StringLength(12)> _
    Public Property ChargeRate As Decimal
        Set(value As Decimal)
            ' Stored as Decimal and sent with DbType.Decimal by
            ' SaveRecordDbCommandCreateAddParameters.
            mDataRow("ChargeRate") = value
        End Set
        Get
            Return mDataRow("ChargeRate")
        End Get
    End Property

    <DisplayName("Deleted Date")> _
    <RadPropertyKey("[dbo].[PurchaseOrderHandlingUnitSummary]", "DeletedDate")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate As Date
        Set(value As Date)
            ' Nothing is replaced by Constants.EmptyDateValue, which marks a live row.
            ' RecordIsDeleted is then True only for other values. So assigning EmptyDateValue, as
            ' ReActivateRecord does, un-deletes the record in memory.
            If value = Nothing Then
                value = Constants.EmptyDateValue
            End If
            Me.RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow("DeletedDate") = value
        End Set
        Get
            ' Returns the column value as it stands. AddNew and the column default both start it
            ' at Constants.EmptyDateValue.
            Return mDataRow("DeletedDate")
        End Get
    End Property

    <DisplayName("Created Date Time")> _
    <RadPropertyKey("[dbo].[PurchaseOrderHandlingUnitSummary]", "CreatedDateTime")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime As Date
        Get
            ' A DBNull creation time comes back as Nothing, the default Date, instead of throwing.
            ' CreatedDateTime has no column default, so it is DBNull unless AddNew or a load set
            ' it.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return mDataRow("CreatedDateTime")
            End If
        End Get
    End Property

    ''' <summary>
    ''' Row-version bytes used for optimistic concurrency. They are sent with the UPDATE and its
    ''' WHERE clause, compared in IsTimeStampCurrent, and refreshed from the output parameter after
    ''' each save.
    ''' </summary>
    <DisplayName("Concur Time Stamp")> _
    <RadPropertyKey("[dbo].[PurchaseOrderHandlingUnitSummary]", "ConcurTimeStamp")> _
    <UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp As Byte()
        Set(value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
        Get
            ' DBNull becomes Nothing, so callers get either a byte array or Nothing and never a
            ' DBNull.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return CType(mDataRow("ConcurTimeStamp"), Byte())
            End If
        End Get
    End Property

    ''' <summary>
    ''' Starts a blank record. The fresh row from CreateDataRow carries the mDataTableInit defaults.
    ''' mbIsNew makes the next save an INSERT, and OldId 0 means no existing row is targeted.
    ''' </summary>
    Public Overrides Sub AddNew()
		mbIsNew = True
		OldId = 0
		RecordIsDeleted = false
		mDataRow = CreateDataRow()
		' Set from the local clock. The INSERT column list does not include CreatedDateTime.
		mDataRow("CreatedDateTime") = Date.Now
		' Starting from EmptyDateValue keeps the new record live and RecordIsDeleted False.
		mDataRow("DeletedDate") = Constants.EmptyDateValue
	End Sub

    ''' <summary>
    ''' Keeps every loaded column value but makes the record new with id 0, so the next SaveRecord
    ''' inserts a copy and gets a fresh identity. The old timestamp is not sent, because an insert's
    ''' timestamp parameter is output-only.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        Me.OldId = 0
        mDataRow("PurchaseOrderHandlingUnitSummaryId") =  0
    End Sub


	Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
		Return MyBase.RecordExists(filterArgs)
	End Function
	''' <summary>
	''' A DBNull value returns False without querying. Otherwise the filter is cleared and matched
	''' on the primary key alone, and the base overload runs the check.
	''' </summary>
	Public Overrides Function RecordExists(value As Object) As Boolean
		If IsDBNull(value) Then
			Return false
		End If
        Dim fa As New FilterArguments
        With fa
            .ClearFilterParameters()
            .Id("=") = value
            Return (RecordExists(fa))
        End With
	End Function

	''' <summary>
	''' A throwaway instance supplies a row with this table's column defaults. The base InitDataRow
	''' then uses it, together with the nine names from FieldNames, to initialise the caller's row.
	''' </summary>
	Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        Dim datRowNew As DataRow = (New PurchaseOrderHandlingUnitSummary(mSysArgs, mDbTransaction)).mDataTable.NewRow()
        InitDataRow(dataRow, datRowNew, PurchaseOrderHandlingUnitSummary.FieldNames.ToArray())
    End Sub
    Public Function GetIdByCode(value As String) As Integer
		' Delegates to the generic base lookup with Integer as the id type.
		Return MyBase.GetIdByCode(Of Integer)(value)
	End Function

	''' <summary>
	''' Returns the nine column names from FieldNames.ToArray, with the primary key listed once.
	''' </summary>
	Public Overrides Function GetFieldNames() As String()
        Return PurchaseOrderHandlingUnitSummary.FieldNames.ToArray()
    End Function
	Public Overrides Function OpenRecord(value As Object) As IMethodResult
		' CInt(Nothing) is 0, so both Nothing and 0 return a UIException result without any query.
		' A non-numeric string throws InvalidCastException from CInt.
		If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.UIException, "Unable to open record where Id has not been specified.")
		End If
        Dim fa As New FilterArguments
        With fa
            .ClearFilterParameters()
            .Id("=") = value
            ' Loading goes through OpenRecordByFilterArguments, so the default DeletedDate
            ' parameter that the FilterArguments constructor adds applies unless
            ' ClearFilterParameters removed it.
            Return (Me.OpenRecordByFilterArguments(fa))
        End With
	End Function

	Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
		Return MyBase.OpenRecordByFilterArguments(filterArgs)
	End Function

    Public Overrides Function SaveRecord() As IMethodResult
		' The default save broadcasts events after a successful write.
		Return (Me.SaveRecord(True))
	End Function
	Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
		Dim result As IMethodResult = New MethodResult
		' The action is fixed before saving because mbIsNew is cleared on success. The same action
		' value goes to both the audit and the broadcast.
		Dim action As IObjectEvents.zalbeRexAction
		If mbIsNew Then
			action = IObjectEvents.zalbeRexAction.Insert
		Else
			action = IObjectEvents.zalbeRexAction.Update
		End If

        Select Case mSysArgs.ClientType
            ' Remote clients save through the provider and return at once. Local validation, the
            ' timestamp check and the id and timestamp write-back below do not run on this path.
            Case ISystemArguments.ClientTypeIndex.RadWebspeed, ISystemArguments.ClientTypeIndex.RadserverX'use WebServices/API
                Dim saveResult As New MethodResult
                If Not mSysArgs.DalvaVanProvider.SaveRecordData(Me, saveResult.ErrorMessage) Then
                    saveResult.Result = IMethodResult.MethodResultStatus.BusinessException
                Else
                    If broadCastEvents Then
                        Broadcast(action, ID)
                    End If
                    saveResult.Result = IMethodResult.MethodResultStatus.Success
                End If
                Return saveResult
        End Select

        ' Reset so that only a concurrency miss in this save leaves ReOpenRequired True.
        ReOpenRequired = False 'set following successful save and typically used when database generated RIs are performed (Clones)

		Dim lResults As List(Of IValidateRecordResult)
		' Field checks and the database timestamp check append to the same list. If either adds an
		' entry, every message is returned together and no SQL is sent.
		lResults = Me.ValidateRecord
		Me.ValidateRecordUsingDatabase(lResults)
		If lResults.Count > 0 Then
			Return New MethodResult(lResults)
		Else
			' An unchanged record counts as a successful save without touching the database, so no
			' audit and no broadcast happen.
			If Not HasChanges Then
				Return New MethodResult(IMethodResult.MethodResultStatus.Success)
			End If
		End If

		Try
			Dim cmdInsUp As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
			Dim rows As Integer = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmdInsUp)
			' Zero affected rows means the UPDATE's WHERE found no row with both OldId and the
			' held timestamp, because another writer got in after IsTimeStampCurrent passed.
			' ReOpenRequired tells the caller to reload before trying again.
			If rows = 0 Then
                ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.Concurrency)
			Else
				If mbIsNew Then
					' The insert batch sets @ReturnId from SCOPE_IDENTITY, so the
					' database-assigned id lands in the row before OldId is copied from it.
					mDataRow("PurchaseOrderHandlingUnitSummaryId") = CInt(mDb.GetParameterValue(cmdInsUp, "ReturnId"))
				End If
				' FieldNames.ConcurTimeStamp is a non-empty constant, so this always runs. It
				' stores the new row version so that the next UPDATE matches.
				If PurchaseOrderHandlingUnitSummary.FieldNames.ConcurTimeStamp.Length > 0 Then
					mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(cmdInsUp, "ConcurTimeStamp")
				End If
				Me.SaveRecordAudit(action)
				' Called after the audit, which marks the row's current values as its original
				' values.
				mDataRow.AcceptChanges()
				If broadCastEvents Then
					Broadcast(action, ID)
				End If
                ' OldId must follow the saved id, because CreateUpdateDbCommand and
                ' IsTimeStampCurrent both look the row up by OldId.
                OldId = ID
				mbIsNew = false
				result.Result = IMethodResult.MethodResultStatus.Success
			End If
		Catch ex As Exception
            ' Any exception is wrapped with the class name. mbIsNew and OldId keep their earlier
            ' values, so a retry repeats the same insert or update.
            result = New MethodResult("Error Saving " & ClassNameToText, ex)
		End Try

		Return result
	End Function

	Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
		Select Case mSysArgs.ClientType
			' For remote clients the provider applies both lists in one call and returns only
			' success or BusinessException.
			Case ISystemArguments.ClientTypeIndex.RadWebspeed, ISystemArguments.ClientTypeIndex.RadserverX'use WebServices/API
				Dim saveResult As New MethodResult
				If Not mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, saveResult.ErrorMessage) Then
					saveResult.Result = IMethodResult.MethodResultStatus.BusinessException
				Else
					saveResult.Result = IMethodResult.MethodResultStatus.Success
				End If
				Return saveResult
		End Select

		' CInt throws if parentId is not numeric, before any record is touched.
		Dim fltId As Integer = CInt(parentId)

		Dim fa As New FilterArguments
		' For each checked value, AddNew and a non-broadcasting SaveRecord run when RecordExists
		' finds no row for the filter as left by ClearFilterParameters. The first failed save is
		' returned immediately, and earlier inserts stay in place.
		For i As Integer = 0 To checkedValues.Length - 1
			Dim checkedId As Integer = CInt(checkedValues(i))
			With fa
				.ClearFilterParameters()
				If Not RecordExists(fa) Then
					AddNew()
					Dim resultSave As IMethodResult
					resultSave = SaveRecord(False)
					If resultSave.Result <> IMethodResult.MethodResultStatus.Success Then
						Return resultSave
					End If
				End If
			End With
		Next

		' Each unchecked value is looked up by primary key. If it exists, it is deleted with
		' EnforceDelete set and warnings ignored, and no events are broadcast. EnforceDelete stays
		' True on this instance afterwards.
		For i As Integer = 0 To unCheckedValues.Length - 1
			Dim uncheckedId As Integer = CInt(unCheckedValues(i))
			With fa
				.ClearFilterParameters()
				.Id("=") = uncheckedId
				If RecordExists(fa) Then
					Me.EnforceDelete = True
					Dim resultDel As IMethodResult
					resultDel = DeleteRecordsByFilterArguments(fa, False, True)
					If resultDel.Result <> IMethodResult.MethodResultStatus.Success Then
						Return resultDel
					End If
				End If
			End With
		Next

		Return New MethodResult(IMethodResult.MethodResultStatus.Success)

	End Function

	Public Overrides ReadOnly Property HasChanges As Boolean
		Get
			Return (MyBase.HasChanges)
		End Get
	End Property

	''' <summary>
	''' The command type follows mbIsNew, while bIsInsert only sets the timestamp parameter's
	''' direction. SaveRecord passes mbIsNew for both, so keep the two in step.
	''' </summary>
	Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, bIsInsert As Boolean) As DbCommand
		Dim myCmd As DbCommand
		If mbIsNew Then
			myCmd = CreateInsertDbCommand(myDb)
		Else
			myCmd = CreateUpdateDbCommand(myDb)
		End If
        SaveRecordDbCommandCreateAddParameters(myDb, myCmd, bIsInsert)
		Return myCmd
	End Function

	''' <summary>
	''' The column list must match the parameters added in SaveRecordDbCommandCreateAddParameters.
	''' The id, CreatedDateTime and ConcurTimeStamp columns are left out of the column list.
	''' </summary>
	Protected Overrides Function CreateInsertDbCommand(myDb As Database) As DbCommand
		Dim sql As New StringBuilder
		sql.Append("INSERT INTO " & PurchaseOrderHandlingUnitSummary.TABLE_NAME & "(")
        sql.Append(PurchaseOrderHandlingUnitSummary.DISPLAY_FIELDNAME)
		sql.Append(", HandlingUnitId")
		sql.Append(", Quantity")
		sql.Append(", GstApplicable")
		sql.Append(", ChargeRate")
		sql.Append(", DeletedDate")
		sql.Append(") VALUES(")
        sql.Append(" @" & PurchaseOrderHandlingUnitSummary.DISPLAY_FIELDNAME)
		sql.Append(", @HandlingUnitId")
		sql.Append(", @Quantity")
		sql.Append(", @GstApplicable")
		sql.Append(", @ChargeRate")
		sql.Append(", @DeletedDate")
		' A trailing SELECT in the same batch reads back the identity and the new row version into
		' the @ReturnId and @ConcurTimeStamp output parameters.
		sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM " & PurchaseOrderHandlingUnitSummary.TABLE_NAME & " WHERE PurchaseOrderHandlingUnitSummaryId= SCOPE_IDENTITY()")
		Return (myDb.GetSqlStringCommand(sql.ToString()))
	End Function

	Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As DbCommand
		Dim sql As New StringBuilder
		sql.Append("UPDATE " & PurchaseOrderHandlingUnitSummary.TABLE_NAME & " SET ")
        ' The SET clause comes from the base SaveRecordUpdateSQLGet and uses the parameters added
        ' in SaveRecordDbCommandCreateAddParameters.
        sql.Append(Me.SaveRecordUpdateSQLGet())
		' Requiring both the key and the timestamp held since load means a row changed by someone
		' else is left untouched, and SaveRecord sees zero rows.
		sql.Append(" WHERE PurchaseOrderHandlingUnitSummaryId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
		sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM " & PurchaseOrderHandlingUnitSummary.TABLE_NAME & " WHERE PurchaseOrderHandlingUnitSummaryId=@WhereId")
		Dim cmd As DbCommand = myDb.GetSqlStringCommand(sql.ToString())
		' @WhereId is filled from OldId, not ID, so the update targets the row that was loaded or
		' last saved.
		myDb.AddInParameter(cmd, "WhereId", DbType.Int32, OldId)
		Return (cmd)
	End Function

	Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, myDbCommand As DbCommand, bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, PurchaseOrderHandlingUnitSummary.DISPLAY_FIELDNAME, DbType.Int32, PurchaseOrderId)
        myDb.AddInParameter(myDbCommand, "HandlingUnitId", DbType.Int32, HandlingUnitId)
        myDb.AddInParameter(myDbCommand, "Quantity", DbType.Int32, Quantity)
        myDb.AddInParameter(myDbCommand, "GstApplicable", DbType.Boolean, GstApplicable)
        myDb.AddInParameter(myDbCommand, "ChargeRate", DbType.Decimal, ChargeRate)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        ' The timestamp parameter is added directly on the SqlCommand, so DirectCast throws
        ' InvalidCastException if the Database returns a command of another provider.
        Dim oParam As SqlClient.SqlParameter = DirectCast(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            ' For an insert, the timestamp only comes back from the database.
            oParam.Direction = ParameterDirection.Output
        Else
            ' For an update, the held timestamp goes in for the WHERE comparison, and the new one
            ' comes back from the trailing SELECT.
            oParam.Direction = ParameterDirection.InputOutput
            oParam.Value = ConcurTimeStamp
        End If
        ' ReturnId is an output for both commands. For an update it simply echoes @WhereId.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
	End Sub

    ''' <summary>
    ''' Checks only that both foreign keys are non-zero. On a row fresh from AddNew, PurchaseOrderId
    ''' 0 fails, but HandlingUnitId defaults to -1 and passes this check.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim results As New List(Of IValidateRecordResult)
        If PurchaseOrderId = 0 Then
            results.Add(New ValidateRecordResult(PurchaseOrderHandlingUnitSummary.DISPLAY_FIELDNAME, "Purchase Order must be specified."))
        End If

        If HandlingUnitId = 0 Then
            results.Add(New ValidateRecordResult("HandlingUnitId", "Handling Unit must be specified."))
        End If

        Return (results)
    End Function

	''' <summary>
	''' Overridable so a derived class can add its own database checks to the same error list.
	''' </summary>
	Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
		If Not IsTimeStampCurrent() Then
			errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
		End If
	End Sub

	Public Overrides Function IsTimeStampCurrent() As Boolean
		' The constant is never empty, so the early True return does not happen with the
		' FieldNames shown.
		If PurchaseOrderHandlingUnitSummary.FieldNames.ConcurTimeStamp.Length = 0 Then
			Return True
		End If
        Dim fa As New FilterArguments
		With fa
			.ClearFilterParameters()
			' Uses OldId and the in-memory timestamp, so the base check compares against the row
			' as it was loaded or last saved.
			.Id("=") = OldId
			.ConcurTimeStamp("=") = ConcurTimeStamp
			Return (MyBase.IsTimeStampCurrent(fa))
		End With
	End Function

	Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
		' Object.Equals matches only a boxed Integer 0. A Long 0 or the string "0" is not equal
		' and goes on to OpenRecord, and a Nothing value throws NullReferenceException here.
		If value.Equals(0) Then
			Return New MethodResult(IMethodResult.MethodResultStatus.UIException, "Unable to delete " & Me.ClassNameAsWords & " & record where PurchaseOrderHandlingUnitSummaryId has not been specified.")
		End If

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.RadWebspeed, ISystemArguments.ClientTypeIndex.RadserverX'use WebServices/API
				Dim deleteResult As New MethodResult
				' Remote clients pass EnforceDelete and ignoreWarnings to the provider and skip
				' the local open, checks and audit.
				If Not mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, deleteResult.ErrorMessage) Then
					deleteResult.Result = IMethodResult.MethodResultStatus.BusinessException
				Else
					If broadCastEvents Then
						Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
					End If
					deleteResult.Result = IMethodResult.MethodResultStatus.Success
				End If
				Return deleteResult
		End Select

        Try
            ' Opening the record replaces whatever this instance held with the row being deleted.
            ' If it opened, has a DeletedDate earlier than the server date and EnforceDelete is
            ' off, the method reports success without deleting again.
            Dim result As IMethodResult = OpenRecord(value)
            If result.Result = IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not Me.EnforceDelete Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            End If
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Return result
            End If

            'remove any errors 
            result = DeleteRecordOK(value, True)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Return result
            End If
            ' Children are removed before the row itself, so a failure there leaves the row in
            ' place.
            result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Return result
            End If

            Dim fa As New FilterArguments
            With fa
                .ClearFilterParameters()
                .Id("=") = value
                ' The base builds the delete command from a primary-key filter. The affected-row
                ' count is not checked.
                Using cmdDel As DbCommand = CreateDeleteDbCommand(fa)
                    Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmdDel)
                End Using
            End With

            ' The flag is set before the audit and the broadcast run.
            Me.RecordIsDeleted = True

            DeleteRecordAudit()
            If broadCastEvents Then
                Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            ' SQL Server error 547 goes to the foreign-key message builder. Every other exception
            ' gets a generic message carrying the original text.
            If TypeOf ex Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
                Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            End If
            Return New MethodResult("Error Deleting 'Purchase Order Handling Unit Summary' Record: " & ex.Message, ex)
        End Try

    End Function
	Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult

		' Starts as a UIException result that becomes Success only when no blocking message is
		' found.
		Dim resultRecordDel As New MethodResult(IMethodResult.MethodResultStatus.UIException)
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.RadWebspeed, ISystemArguments.ClientTypeIndex.RadserverX'use WebServices/API
				' The provider fills the error and warning messages by reference and decides
				' success.
				If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, resultRecordDel.ErrorMessage, resultRecordDel.WarningMessage, ignoreWarnings) Then
					resultRecordDel.Result = IMethodResult.MethodResultStatus.Success
				Else
					resultRecordDel.Result = IMethodResult.MethodResultStatus.UIException
				End If
				Return resultRecordDel
		End Select

		Dim sClassName As String = Me.ClassNameAsWords
        ' Len treats Nothing as 0, so an unset message does not block. An error always returns the
        ' failing result, even with ignoreWarnings set.
        If Len(resultRecordDel.ErrorMessage) > 0 Then
            Return resultRecordDel
        End If
        If ignoreWarnings Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If
        ' Warnings block only when the caller did not ask to ignore them.
        If Len(resultRecordDel.WarningMessage) > 0 Then
            Return resultRecordDel
        End If

        resultRecordDel.Result = IMethodResult.MethodResultStatus.Success
        Return resultRecordDel
	End Function

	Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
		' The worker instance is built from mSysArgs only, without mDbTransaction.
		Return Me.DeleteRecordsByIds(New PurchaseOrderHandlingUnitSummary(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
	End Function

	Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim fa As New FilterArguments
		' The FilterArguments constructor adds its default DeletedDate parameter, so that
		' parameter goes with the delete. Events are not broadcast and warnings are not ignored.
		Return (DeleteRecordsByFilterArguments(fa, False, False))
	End Function

	''' <summary>
	''' There are no child tables to delete, so this returns success. Any exception raised by code
	''' added inside the Try comes back as a failure result naming this class.
	''' </summary>
	Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
		Try

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for " & ClassNameToText, ex)
        End Try
	End Function

    ''' <summary>
    ''' Without EnforceDelete, the constructor's default DeletedDate parameter stays on the filter.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim fa As New FilterArguments
        If Me.EnforceDelete Then
            'Don't bother about deleted date for enforced deletes 
            fa.ClearFilterParameters()
        End If
        Return (fa)
    End Function
    ''' <summary>
    ''' Deletes every row for one purchase order, subject to the deleted-date rule from
    ''' GetDeleteFilterArguments.
    ''' </summary>
    Public Function DeleteRecordsByPurchaseOrderId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim fa As FilterArguments = GetDeleteFilterArguments()
        fa.PurchaseOrderId("=") = value
        Return (DeleteRecordsByFilterArguments(fa, bBroadCastEvents, bIgnoreWarnings))
    End Function

    ''' <summary>
    ''' Deletes every row for one handling unit under the same deleted-date rule.
    ''' </summary>
    Public Function DeleteRecordsByHandlingUnitId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim fa As FilterArguments = GetDeleteFilterArguments()
        fa.HandlingUnitId("=") = value
        Return (DeleteRecordsByFilterArguments(fa, bBroadCastEvents, bIgnoreWarnings))
    End Function

    Public Overrides Sub ReActivateRecord(value As Object)
        'code generated for DeletedDate - child class can set funciton call
        If PurchaseOrderHandlingUnitSummary.FieldNames.DeletedDate.Length = 0 Then
            Exit Sub
        End If
        'the deletedDate column name could have another name (or possibly not even exist if it does put in Me.FieldNames.DeletedDate) so use DeletedDate property

        Dim objectWork As New PurchaseOrderHandlingUnitSummary(mSysArgs, mDbTransaction)
        Dim result As IMethodResult

        result = objectWork.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(result.ErrorMessage)
        End If
        ' For example, a row deleted at 10:30 passes 10:29 on as originalDeletedDate.
        Dim originalDeletedDate As Date = objectWork.DeletedDate.AddMinutes(-1)
        'need to remove a minute from the deletedDate as there is a reliance on child records to have a time that is greater than the parent record (for an enforced delete)
        objectWork.DeletedDate = Constants.EmptyDateValue
        ' This parameterless save broadcasts the update. Any failure is thrown as
        ' ApplicationException before the child step runs.
        result = objectWork.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(result.ErrorMessage)
        End If
        ReActivateChildRecords(value, originalDeletedDate)
    End Sub
    ''' <summary>
    ''' This table has no children, so there is nothing to reactivate.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
        'code generated for DeletedDate - child class can set funciton call

         
    End Sub

    Public Function PurchaseOrderHandlingUnitSummarys() As IQueryable(Of PurchaseOrderHandlingUnitSummary)
        ' The new FilterArguments carries only the constructor's default DeletedDate parameter.
        Return PurchaseOrderHandlingUnitSummarys(New FilterArguments)
    End Function
    ''' <summary>
    ''' Runs OpenRecordSelect with the filter and loads each result row into its own instance
    ''' sharing mSysArgs and the transaction. The query runs once here, so further LINQ operators on
    ''' the IQueryable work in memory.
    ''' </summary>
    Private Function PurchaseOrderHandlingUnitSummarys(filterArgs As IFilterArguments) As IQueryable(Of PurchaseOrderHandlingUnitSummary)
        Dim list As New List(Of PurchaseOrderHandlingUnitSummary)
        Dim dt As DataTable
        Dim cmd As DbCommand
        Dim sFrom As String = PurchaseOrderHandlingUnitSummary.FieldNames.OpenRecordSelect
        Dim sWhere As String = String.Empty

        cmd = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sFrom, sWhere)
        Using (cmd)
            dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        Dim summary As PurchaseOrderHandlingUnitSummary
        For Each row As DataRow In dt.Rows
            summary = New PurchaseOrderHandlingUnitSummary(mSysArgs, mDbTransaction)
            summary.OpenRecordByDataRow(row)
            list.Add(summary)
        Next

        Return (list.ToArray().AsQueryable())
    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return (ListAsDataTable(New FilterArguments))
    End Function
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Dim dt As DataTable

        ' Remote clients get the table from the provider. Locally, only an empty
        ' OptionalStringArgument is supported, and any other value throws SystemException.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RadWebspeed, ISystemArguments.ClientTypeIndex.RadserverX'use WebServices/API
                Return (mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs))

            Case Else
                Dim sFrom As String
                Dim sWhere As String
                Dim OrderBy As String
                Dim sSuffix As String
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sFrom = PurchaseOrderHandlingUnitSummary.LIST_SQL
                        OrderBy = PurchaseOrderHandlingUnitSummary.LIST_SQL_ORDER_BY
                        sSuffix = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select
                sWhere = Data.CreateWhereFromArrayList(filterArgs)

                Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sFrom, sWhere, OrderBy, sSuffix)
                    dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
                End Using
        End Select

        Return (dt)
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        ' The parameterless overload uses a new filter that carries the default DeletedDate
        ' parameter.
        Return (FetchListForComboControl(New FilterArguments))
    End Function
	Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
		Dim sFrom As String
		Dim sOrderBy As String
		Dim sGroupBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sGroupBy = ""
                sOrderBy = ""
                ' The LEFT OUTER JOIN keeps rows whose purchase order does not exist, with a null
                ' display text. The list is ordered by purchase order number.
                sFrom = "SELECT  " & PurchaseOrderHandlingUnitSummary.TABLE_NAME & ".PurchaseOrderHandlingUnitSummaryId As [ID]" _
                        & ", [dbo].[PurchaseOrder].PurchaseOrderNumber AS [Purchase Order]" _
                        & " FROM " & PurchaseOrderHandlingUnitSummary.TABLE_NAME & " " _
                        & " LEFT OUTER JOIN [dbo].[PurchaseOrder]" _
                                  & " ON " & PurchaseOrderHandlingUnitSummary.TABLE_NAME & "." & PurchaseOrderHandlingUnitSummary.FieldNames.PurchaseOrderId _
                                   & " = [dbo].[PurchaseOrder].PurchaseOrderId"
                sOrderBy = " ORDER BY dbo.PurchaseOrder.PurchaseOrderNumber ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
		Dim sWhere As String = Data.CreateWhereFromArrayList(filterArgs)

		Return (FetchListForComboControl(filterArgs, sFrom, sWhere, sOrderBy, sGroupBy))
	End Function

	Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
		' An empty array is declared and handed to GetMappedFieldNames, whose result names the
		' columns used for the uniqueness test.
		Dim mappedFieldNames(0 To -1) As String
		mappedFieldNames = GetMappedFieldNames(mappedFieldNames)
		Return (Data.IsRecordUniqueInDataTable(datTable, row, mappedFieldNames))
	End Function

	Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
		' An empty order-by leaves the result order to the database.
		Dim orderBy As String = String.Empty
		Return (FetchList(filterArgs, orderBy))
	End Function

		Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
		'Return a dataset based upon the fecthname
		If filterArgs Is Nothing Then
			filterArgs = New PurchaseOrderHandlingUnitSummary.FilterArguments
		End If
		Dim sFrom As String
		Dim sWhere As String
		Dim sGroupBy As String
		'** Create a new method for each stored procedure ' starts with Fetch and ends with List to expose it in the webservice
		Select Case filterArgs.OptionalStringArgument()
			Case ""
                ' The INNER JOINs drop rows without a matching purchase order or handling unit,
                ' unlike the LEFT JOIN in FetchListForComboControl. The aliases give display
                ' headings such as [Charge Rate].
                sFrom = "SELECT " & PurchaseOrderHandlingUnitSummary.TABLE_NAME & ".PurchaseOrderHandlingUnitSummaryId AS [ID]" _
                    & ", [dbo].[PurchaseOrder].PurchaseOrderId" _
                    & ", [dbo].[PurchaseOrder].PurchaseOrderNumber AS [Purchase Order]" _
                    & ", [dbo].[HandlingUnit].HandlingUnitId" _
                    & ", [dbo].[HandlingUnit].HandlingUnitDescription AS [Handling Unit]" _
                    & ", " & PurchaseOrderHandlingUnitSummary.TABLE_NAME & "." & PurchaseOrderHandlingUnitSummary.FieldNames.Quantity & " AS [Quantity]" _
                    & ", " & PurchaseOrderHandlingUnitSummary.TABLE_NAME & "." & PurchaseOrderHandlingUnitSummary.FieldNames.GstApplicable & " AS [Gst Applicable]" _
                    & ", " & PurchaseOrderHandlingUnitSummary.TABLE_NAME & "." & PurchaseOrderHandlingUnitSummary.FieldNames.ChargeRate & " AS [Charge Rate]" _
                    & ", " & PurchaseOrderHandlingUnitSummary.TABLE_NAME & "." & PurchaseOrderHandlingUnitSummary.FieldNames.DeletedDate & " AS [Deleted Date]" _
                    & ", " & PurchaseOrderHandlingUnitSummary.TABLE_NAME & "." & PurchaseOrderHandlingUnitSummary.FieldNames.ConcurTimeStamp & " AS [Concur Time Stamp]" _
                    & " FROM " & PurchaseOrderHandlingUnitSummary.TABLE_NAME & " " _
                    & " INNER JOIN dbo.[PurchaseOrder] ON " & PurchaseOrderHandlingUnitSummary.TABLE_NAME & ".[PurchaseOrderId] = dbo.[PurchaseOrder].[PurchaseOrderId]" _
                    & " INNER JOIN dbo.[HandlingUnit] ON " & PurchaseOrderHandlingUnitSummary.TABLE_NAME & ".[HandlingUnitId] = dbo.[HandlingUnit].[HandlingUnitId]"
				sGroupBy = ""
			Case Else
				Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select
		sWhere = Data.CreateWhereFromArrayList(filterArgs)
		Return (FetchList(filterArgs, sFrom, sWhere, orderBySql, sGroupBy))
	End Function

	Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As System.Data.DataSet
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.RadWebspeed, ISystemArguments.ClientTypeIndex.RadserverX'use WebServices/API
				Return (mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs))
			Case Else
				' No local fetch names are defined, so every non-provider call throws
				' SystemException naming the fetch and the type.
				Select Case fetchName
					Case Else
						Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
				End Select
		End Select
	End Function

	Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.RadWebspeed, ISystemArguments.ClientTypeIndex.RadserverX'use WebServices/API
				Return (mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg))
			Case Else
				' No local method names are defined, so non-provider calls set errmsg and return
				' False.
				Select Case methodName
					Case Else
						errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
						Return (False)
				End Select
		End Select
	End Function

	Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.RadWebspeed, ISystemArguments.ClientTypeIndex.RadserverX'use WebServices/API
				Return (mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg))
			Case Else
				' The same applies to the DataSet overload: locally, every fetch name fails with a
				' message.
				Select Case fetchName
					Case Else
						errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
						Return (False)
				End Select
		End Select
	End Function

	Public Function ListAsPurchaseOrderHandlingUnitSummarys() As List(Of PurchaseOrderHandlingUnitSummary)
		' Passes Nothing as the filter, unlike PurchaseOrderHandlingUnitSummarys(), which passes a
		' new FilterArguments with its default DeletedDate parameter.
		Return (ListAsPurchaseOrderHandlingUnitSummarys(Nothing))
	End Function
	''' <summary>
	''' Same loading loop as PurchaseOrderHandlingUnitSummarys, but returns the List itself instead
	''' of a queryable array.
	''' </summary>
	Private Function ListAsPurchaseOrderHandlingUnitSummarys(filterArgs As IFilterArguments) As List(Of PurchaseOrderHandlingUnitSummary)
		Dim list As New List(Of PurchaseOrderHandlingUnitSummary)
		Dim dt As DataTable
		Dim cmd As DbCommand
        Dim sFrom As String = PurchaseOrderHandlingUnitSummary.FieldNames.OpenRecordSelect
		Dim sWhere As String = String.Empty
		
		cmd = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sFrom, sWhere)
		Using (cmd)
			dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
		End Using
		
        Dim summary As PurchaseOrderHandlingUnitSummary
		For Each row As DataRow In dt.Rows
            summary = New PurchaseOrderHandlingUnitSummary(mSysArgs, mDbTransaction)
            summary.OpenRecordByDataRow(row)
            list.Add(summary)
		Next

		Return (list)
	End Function



    ''' <summary>
    ''' Returns the rows of one purchase order whose DeletedDate is on or after the given date. For
    ''' example, passing D keeps a row deleted at D and drops one deleted before D.
    ''' </summary>
    Public Function PurchaseOrderHandlingUnitSummarysByPurchaseOrderId(value As Integer, deletedDate As Date) As IQueryable(Of PurchaseOrderHandlingUnitSummary)
        Dim fa As New FilterArguments
        fa.DeletedDate(">=") = deletedDate
        fa.PurchaseOrderId("=") = value
        Return (PurchaseOrderHandlingUnitSummarys(fa))
    End Function


    ''' <summary>
    ''' Same purchase-order and deleted-date filter, returned in the ListAsDataTable layout.
    ''' </summary>
    Public Function ListAsDataTableByPurchaseOrderId(value As Integer, deletedDate As Date) As DataTable
        Dim fa As New FilterArguments
        fa.DeletedDate(">=") = deletedDate
        fa.PurchaseOrderId("=") = value
        Return (ListAsDataTable(fa))
    End Function


    ''' <summary>
    ''' Same filter, loaded as a list of instances.
    ''' </summary>
    Public Function ListAsPurchaseOrderHandlingUnitSummarysByPurchaseOrderId(value As Integer, deletedDate As Date) As List(Of PurchaseOrderHandlingUnitSummary)
        Dim fa As New FilterArguments
        fa.DeletedDate(">=") = deletedDate
        fa.PurchaseOrderId("=") = value
        Return (ListAsPurchaseOrderHandlingUnitSummarys(fa))

    End Function


    ''' <summary>
    ''' Same filter, shaped for a combo box.
    ''' </summary>
    Public Function FetchListForComboControlByPurchaseOrderId(value As Integer, deletedDate As Date) As DataTable
        Dim fa As New FilterArguments
        fa.DeletedDate(">=") = deletedDate
        fa.PurchaseOrderId("=") = value
        Return (FetchListForComboControl(fa))

    End Function

    ''' <summary>
    ''' Returns the rows of one handling unit whose DeletedDate is on or after the given date.
    ''' </summary>
    Public Function PurchaseOrderHandlingUnitSummarysByHandlingUnitId(value As Integer, deletedDate As Date) As IQueryable(Of PurchaseOrderHandlingUnitSummary)
        Dim fa As New FilterArguments
        fa.DeletedDate(">=") = deletedDate
        fa.HandlingUnitId("=") = value
        Return (PurchaseOrderHandlingUnitSummarys(fa))
    End Function


    Public Function ListAsDataTableByHandlingUnitId(value As Integer, deletedDate As Date) As DataTable
        Dim fa As New FilterArguments
        fa.DeletedDate(">=") = deletedDate
        fa.HandlingUnitId("=") = value
        Return (ListAsDataTable(fa))
    End Function


    Public Function ListAsPurchaseOrderHandlingUnitSummarysByHandlingUnitId(value As Integer, deletedDate As Date) As List(Of PurchaseOrderHandlingUnitSummary)
        Dim fa As New FilterArguments
        fa.DeletedDate(">=") = deletedDate
        fa.HandlingUnitId("=") = value
        Return (ListAsPurchaseOrderHandlingUnitSummarys(fa))

    End Function


    Public Function FetchListForComboControlByHandlingUnitId(value As Integer, deletedDate As Date) As DataTable
        Dim fa As New FilterArguments
        fa.DeletedDate(">=") = deletedDate
        fa.HandlingUnitId("=") = value
        Return (FetchListForComboControl(fa))

    End Function


    ''' <summary>
    ''' Filters only on DeletedDate being on or after the given value.
    ''' </summary>
    Public Function PurchaseOrderHandlingUnitSummarysByDeletedDate(value As Date) As IQueryable(Of PurchaseOrderHandlingUnitSummary)
        Dim fa As New FilterArguments
        fa.DeletedDate(">=") = value
        Return (PurchaseOrderHandlingUnitSummarys(fa))
    End Function


    Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
        Dim fa As New FilterArguments
        fa.DeletedDate(">=") = value
        Return (ListAsDataTable(fa))
    End Function


    Public Function ListAsPurchaseOrderHandlingUnitSummarysByDeletedDate(value As Date) As List(Of PurchaseOrderHandlingUnitSummary)
        Dim fa As New FilterArguments
        fa.DeletedDate(">=") = value
        Return (ListAsPurchaseOrderHandlingUnitSummarys(fa))

    End Function


    Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
        Dim fa As New FilterArguments
        fa.DeletedDate(">=") = value
        Return (FetchListForComboControl(fa))

    End Function


    ''' <summary>
    ''' Counts the rows that the matching ByPurchaseOrderId queries would return, using the same two
    ''' filter conditions.
    ''' </summary>
    Public Function RecordCountByPurchaseOrderId(value As Integer, deletedDate As Date) As Integer
        Dim fa As New FilterArguments
        fa.DeletedDate(">=") = deletedDate
        fa.PurchaseOrderId("=") = value
        Return (RecordCount(fa))

    End Function


    ''' <summary>
    ''' Counts the rows of one handling unit with DeletedDate on or after the given date.
    ''' </summary>
    Public Function RecordCountByHandlingUnitId(value As Integer, deletedDate As Date) As Integer
        Dim fa As New FilterArguments
        fa.DeletedDate(">=") = deletedDate
        fa.HandlingUnitId("=") = value
        Return (RecordCount(fa))

    End Function

    ''' <summary>
    ''' Counts rows by the DeletedDate bound alone.
    ''' </summary>
    Public Function RecordCountByDeletedDate(value As Date) As Integer
        Dim fa As New FilterArguments
        fa.DeletedDate(">=") = value
        Return (RecordCount(fa))

    End Function





    ''' <summary>
    ''' All four constructors defer to the base class; the per-class setup lives in NewCommon.
    ''' </summary>
    Public Sub New()
		MyBase.New()
	End Sub
	Public Sub New(sysArgs As ISystemArguments)
		MyBase.New(sysArgs)
	End Sub
	Public Sub New(transaction As DbTransaction)
		MyBase.New(transaction)
	End Sub
	Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
		MyBase.New(sysArgs, transaction)
	End Sub

	''' <summary>
	''' Sets the class text used in error messages such as "Unable to open ... record".
	''' UsesDeletedDate makes the record soft-deleted through DeletedDate.
	''' </summary>
	Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As DbTransaction)
		MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = PurchaseOrderHandlingUnitSummary.ClassNameToText
		UsesDeletedDate = True
	End Sub

    Public Overrides Function GetOpenRecordSelect() As String
        ' Returns the same nine-column SELECT used by the list loaders.
        Return PurchaseOrderHandlingUnitSummary.FieldNames.OpenRecordSelect
    End Function

    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
		Get
			' Exposes the row as a dictionary for serialisation.
			Return (Data.DataRowToRecordData(mDataRow))
		End Get
		Set(value As Dictionary(Of Object, Object))
			' Creates a row first if none exists, so a dictionary can be applied to an instance
			' that was never opened.
			If mDataRow Is Nothing Then
				Me.NewData()
			End If
			Data.RecordDataToDataRow(value, mDataRow)
			' OldId, mbIsNew and RecordIsDeleted are derived after copying. For example, a
			' dictionary carrying id 15 gives OldId 15 and an UPDATE on save, while id 0 makes the
			' record new and gives an INSERT.
			OldId = ID 'new method for child classes
			mbIsNew = (CInt(mDataRow("PurchaseOrderHandlingUnitSummaryId")) = 0)
			RecordIsDeleted = (Me.DeletedDate <> Constants.EmptyDateValue)
		End Set
	End Property

	Protected Overrides Sub mDataTableInit()
		' Column types and defaults here are what AddNew and InitDataRow start from.
		' HandlingUnitId's -1 default drives the blank branch of the HandlingUnit property, and
		' CreatedDateTime has no default, so it stays DBNull until it is set.
		mDataTable = New DataTable
		With mDataTable
			Dim col As DataColumn
			col = New DataColumn("PurchaseOrderHandlingUnitSummaryId", GetType(Integer)) : col.DefaultValue = 0
			.Columns.Add(col)
            col = New DataColumn(PurchaseOrderHandlingUnitSummary.DISPLAY_FIELDNAME, GetType(Integer)) : col.DefaultValue = 0
            .Columns.Add(col)
            col = New DataColumn("HandlingUnitId", GetType(Integer)) : col.DefaultValue = -1
            .Columns.Add(col)
            col = New DataColumn("Quantity", GetType(Integer)) : col.DefaultValue = 0
            .Columns.Add(col)
            col = New DataColumn("GstApplicable", GetType(Boolean)) : col.DefaultValue = False
            .Columns.Add(col)
            col = New DataColumn("ChargeRate", GetType(Decimal)) : col.DefaultValue = 0
            .Columns.Add(col)
            col = New DataColumn("DeletedDate", GetType(Date)) : col.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(col)
            col = New DataColumn("CreatedDateTime", GetType(Date))
            .Columns.Add(col)
            col = New DataColumn("ConcurTimeStamp", GetType(Byte())) : col.DefaultValue = Nothing
            .Columns.Add(col)
        End With
    End Sub
    ''' <summary>
    ''' Filter builder for this table. Each property passes the table, column, DbType, value and
    ''' operator to the base SetFilter, and the getters return the filter's current value or the
    ''' given fallback.
    ''' </summary>
    Public Class FilterArguments : Inherits BaseFilterArguments
		Public Sub New()
			MyBase.New()
			' Every new filter starts with the default DeletedDate parameter, which each query
			' built from it carries unless ClearFilterParameters is called.
			AddDefaultDeletedDateParameter(PurchaseOrderHandlingUnitSummary.TABLE_NAME, "DeletedDate")
		End Sub
		Public Property [Id](Optional arithOperator As String = "=") As Integer
			Get
				' Returns 0 when no primary-key filter is set.
				Return (GetFilterValue(Of Integer)(PurchaseOrderHandlingUnitSummary.TABLE_NAME, "PurchaseOrderHandlingUnitSummaryId", 0))
			End Get
			Set(value As Integer)
				SetFilter(PurchaseOrderHandlingUnitSummary.TABLE_NAME, "PurchaseOrderHandlingUnitSummaryId", DbType.Int32, value, arithOperator)
			End Set
		End Property
        Public Property PurchaseOrderId(Optional arithOperator As String = "=") As Integer
            Get
                Return (GetFilterValue(Of Integer)(PurchaseOrderHandlingUnitSummary.TABLE_NAME, PurchaseOrderHandlingUnitSummary.DISPLAY_FIELDNAME, 0))
            End Get
            Set(value As Integer)
                SetFilter(PurchaseOrderHandlingUnitSummary.TABLE_NAME, PurchaseOrderHandlingUnitSummary.DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property HandlingUnitId(Optional arithOperator As String = "=") As Integer
            Get
                Return (GetFilterValue(Of Integer)(PurchaseOrderHandlingUnitSummary.TABLE_NAME, "HandlingUnitId", 0))
            End Get
            Set(value As Integer)
                SetFilter(PurchaseOrderHandlingUnitSummary.TABLE_NAME, "HandlingUnitId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property Quantity(Optional arithOperator As String = "=") As Integer
            Get
                Return (GetFilterValue(Of Integer)(PurchaseOrderHandlingUnitSummary.TABLE_NAME, "Quantity", 0))
            End Get
            Set(value As Integer)
                SetFilter(PurchaseOrderHandlingUnitSummary.TABLE_NAME, "Quantity", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property GstApplicable(Optional arithOperator As String = "=") As Boolean
            Get
                Return (GetFilterValue(Of Boolean)(PurchaseOrderHandlingUnitSummary.TABLE_NAME, "GstApplicable", False))
            End Get
            Set(value As Boolean)
                SetFilter(PurchaseOrderHandlingUnitSummary.TABLE_NAME, "GstApplicable", DbType.Boolean, value, arithOperator)
            End Set
        End Property
        Public Property ChargeRate(Optional arithOperator As String = "=") As Decimal
            Get
                Return (GetFilterValue(Of Decimal)(PurchaseOrderHandlingUnitSummary.TABLE_NAME, "ChargeRate", 0))
            End Get
            Set(value As Decimal)
                SetFilter(PurchaseOrderHandlingUnitSummary.TABLE_NAME, "ChargeRate", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The ByX helpers set this with "&gt;=" to bound results by deletion date.
        ''' </summary>
        Public Property DeletedDate(Optional arithOperator As String = "=") As Date
            Get
                Return (GetFilterValue(Of Date)(PurchaseOrderHandlingUnitSummary.TABLE_NAME, "DeletedDate", Nothing))
            End Get
            Set(value As Date)
                SetFilter(PurchaseOrderHandlingUnitSummary.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        'Range Operators
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            ' Sets a from-to range on DeletedDate instead of a single comparison.
            SetDateRange(PurchaseOrderHandlingUnitSummary.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub
        Public Property CreatedDateTime(Optional arithOperator As String = "=") As Date
            Get
                Return (GetFilterValue(Of Date)(PurchaseOrderHandlingUnitSummary.TABLE_NAME, "CreatedDateTime", Nothing))
            End Get
            Set(value As Date)
                SetFilter(PurchaseOrderHandlingUnitSummary.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        'Range Operators
        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            ' Sets a from-to range on the creation time.
            SetDateRange(PurchaseOrderHandlingUnitSummary.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Binary comparison used by IsTimeStampCurrent to match the held row version.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                Return (GetFilterValue(Of Byte())(PurchaseOrderHandlingUnitSummary.TABLE_NAME, "ConcurTimeStamp", Nothing))
            End Get
            Set(value As Byte())
                SetFilter(PurchaseOrderHandlingUnitSummary.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

		End Class

	Public Class FieldNames
        ''' <summary>
        ''' Id and PurchaseOrderHandlingUnitSummaryId name the same primary-key column.
        ''' </summary>
        Public Const Id As String = "PurchaseOrderHandlingUnitSummaryId"
        Public Const PurchaseOrderHandlingUnitSummaryId As String = "PurchaseOrderHandlingUnitSummaryId"
        Public Const PurchaseOrderId As String = PurchaseOrderHandlingUnitSummary.DISPLAY_FIELDNAME
        Public Const HandlingUnitId As String = "HandlingUnitId"
        Public Const Quantity As String = "Quantity"
        Public Const GstApplicable As String = "GstApplicable"
        Public Const ChargeRate As String = "ChargeRate"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
    ''' <summary>
    ''' Lists the nine columns created in mDataTableInit. It is used by GetOpenRecordSelect and both
    ''' list loaders.
    ''' </summary>
    Public Const OpenRecordSelect As String = "SELECT  PurchaseOrderHandlingUnitSummaryId, PurchaseOrderId, HandlingUnitId, Quantity, GstApplicable, ChargeRate, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM " & PurchaseOrderHandlingUnitSummary.TABLE_NAME

    ''' <summary>
    ''' Returns the nine column names, with the Id alias left out so the primary key appears once.
    ''' GetFieldNames and InitDataRow both use this array.
    ''' </summary>
    Public Shared Function ToArray() As String()
        Return {PurchaseOrderHandlingUnitSummary.FieldNames.PurchaseOrderHandlingUnitSummaryId, PurchaseOrderHandlingUnitSummary.FieldNames.PurchaseOrderId, PurchaseOrderHandlingUnitSummary.FieldNames.HandlingUnitId, PurchaseOrderHandlingUnitSummary.FieldNames.Quantity, PurchaseOrderHandlingUnitSummary.FieldNames.GstApplicable, PurchaseOrderHandlingUnitSummary.FieldNames.ChargeRate, PurchaseOrderHandlingUnitSummary.FieldNames.DeletedDate, PurchaseOrderHandlingUnitSummary.FieldNames.CreatedDateTime, PurchaseOrderHandlingUnitSummary.FieldNames.ConcurTimeStamp}
    End Function
	End Class

End Class
