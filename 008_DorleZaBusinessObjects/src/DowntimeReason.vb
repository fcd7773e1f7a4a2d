' Implements the downtime reason business object: a code, a description, a required
' LabourRoleOffset link, a soft-delete DeletedDate and a concurrency timestamp, all kept in one
' DataRow shaped by mDataTableInit. A local save runs ValidateRecord and then
' ValidateRecordUsingDatabase, builds an INSERT or UPDATE through SaveRecordDbCommandCreate, and
' reads the new Id and ConcurTimeStamp back into the row. A local delete opens the record, checks
' DeleteRecordOK, runs DeleteChildren and then the delete command. The nested FilterArguments
' class builds the WHERE filters that every query, count and delete method here uses. Saves depend
' on mbIsNew, OldId and ConcurTimeStamp being in step with the row that was loaded.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Text
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Reflection

''' <summary>
''' Business object for one DowntimeReason row held in mDataRow. WCFService and BusinessObjectsAPI
''' clients hand save, delete, list and fetch calls to DalvaVanProvider. Other clients build and run
''' SQL against mDb, inside mDbTransaction when one was given.
''' </summary>
<DataContract>
Public Class DowntimeReason
	Inherits BaseBusinessClass

#Region " Constants "

	 ''' <summary>
	 ''' Column name of the description. GetPropertysFieldName uses it as both the property name and
	 ''' the column name it maps to.
	 ''' </summary>
	 Public Const DISPLAY_FIELDNAME As String = "DowntimeReasonDescription"
	 Public Const ClassNameToText As String = "Downtime Reason"
	 Public Const TABLE_NAME As String = "[dbo].[DowntimeReason]"
	 ''' <summary>
	 ''' Shown by ValidateRecordUsingDatabase when IsTimeStampCurrent reports that the stored
	 ''' timestamp no longer matches.
	 ''' </summary>
	 Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
	 ''' <summary>
	 ''' Base query for ListAsDataTable. The aliases become the DataTable column names, for example
	 ''' [Downtime Reason Code].
	 ''' </summary>
	 Private Const LIST_SQL As String = "SELECT DowntimeReasonId, DowntimeReasonCode As [Downtime Reason Code], DowntimeReasonDescription As [Downtime Reason Description] FROM [dbo].[DowntimeReason]"
	 Private Const LIST_SQL_ORDER_BY As String = " ORDER BY DowntimeReasonDescription"

#End Region

#Region " Variables "

	''' <summary>
	''' Cache for the LabourRoleOffset property. It is created on first access and reopened whenever
	''' LabourRoleOffsetId points at a different record.
	''' </summary>
	Private _labourRoleOffset As LabourRoleOffset
	Public SkipDbUniquesness As Boolean

#End Region

#Region " Constructor "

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
	''' <summary>
	''' ClassNameAsWords feeds user-facing messages such as the delete messages, which read
	''' "Downtime Reason ...". UsesDeletedDate marks this table as using DeletedDate for soft
	''' deletion.
	''' </summary>
	Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction)
		MyBase.NewCommon(sysArgs, transaction)
		ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

#End Region

#Region " Framework Property Overriders "

	Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
		Return New DowntimeReason.FilterArguments
	End Function

	''' <summary>
	''' Maps a property used in a filter expression to its column. Example: member "ID" returns
	''' "DowntimeReasonId". A property not listed here, such as DowntimeReasonToLabourRoles, throws
	''' NotSupportedException.
	''' </summary>
	Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
		Select Case m.Name
			Case "ID"
				Return "DowntimeReasonId"
			Case "DowntimeReasonCode"
				Return "DowntimeReasonCode"
			Case DISPLAY_FIELDNAME
				Return DISPLAY_FIELDNAME
			Case "DeletedDate"
				Return "DeletedDate"
			Case "CreatedDateTime"
				Return "CreatedDateTime"
			Case "ConcurTimeStamp"
				Return "ConcurTimeStamp"
			Case "LabourRoleOffsetId"
				Return "LabourRoleOffsetId"
			Case Else
				Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
		End Select
	End Function

	''' <summary>
	''' Returning False opts this class out of the generic UI.
	''' </summary>
	Public Overrides ReadOnly Property GenericUIEnabled As Boolean
		Get
			Return False 
		End Get
	End Property

	Public Overrides Function ToString() As String
		Return UniqueDescription
	End Function

	''' <summary>
	''' The builder starts empty, so no separator is added and the result is the code alone.
	''' Example: code "BRK" gives "BRK". ToString returns this same text.
	''' </summary>
	Public Overrides ReadOnly Property UniqueDescription As String
		Get
            Dim szDescription As New StringBuilder
            If szDescription.Length > 0 Then
                szDescription.Append(", ")
            End If
            szDescription.Append(DowntimeReasonCode)
            Return szDescription.ToString()
		End Get
	End Property

	Public Overrides ReadOnly Property FindMember() As String
		Get
			Return "DowntimeReasonCode" 
		End Get
	End Property

	Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
		Get
			Return "DowntimeReasonId" 
		End Get
	End Property

	Public Overrides ReadOnly Property ValueMember() As String
		Get
			Return "DowntimeReasonId" 
		End Get
	End Property

    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return "DowntimeReasonDescription"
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

#Region " Data Field Properties "

#Region "Id Field"

	''' <summary>
	''' A DBNull id reads as 0, which OpenRecord rejects and RecordData treats as a new record.
	''' </summary>
	Public Overrides Property ID As Object
		Get
            If IsDBNull(mDataRow("DowntimeReasonId")) Then Return 0
            Return mDataRow("DowntimeReasonId")

		End Get
		Set(ByVal value As Object)
            ' Nothing and DBNull are both stored as DBNull, so the getter then reports 0.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("DowntimeReasonId") = DBNull.Value
            Else
                mDataRow("DowntimeReasonId") = value
            End If
		End Set
	End Property

#End Region

   
	''' <summary>
	''' The setter trims the value, so " BRK " is stored as "BRK". Because Visual Basic's Trim
	''' returns an empty string for Nothing, a Nothing assignment ends up as "" and is then caught
	''' by ValidateRecord. The 20-character limit is only an annotation; nothing in the setter
	''' enforces it.
	''' </summary>
	<DisplayName("Code")>
	<RadPropertyKey("[dbo].[DowntimeReason]", "DowntimeReasonCode")>
	<Required(ErrorMessage:="Code is required")>
	<StringLength(20)>
    Public Property DowntimeReasonCode() As String
        Get
            Return CStr(mDataRow("DowntimeReasonCode"))
        End Get
        Set(ByVal value As String)
            mDataRow("DowntimeReasonCode") = Trim(value)

        End Set
    End Property

    ''' <summary>
    ''' Trimmed the same way as the code. The 100-character limit is an annotation only.
    ''' </summary>
    <DisplayName("Description")>
    <RadPropertyKey("[dbo].[DowntimeReason]", "DowntimeReasonDescription")>
    <Required(ErrorMessage:="Description is required")>
    <StringLength(100)>
    Public Property DowntimeReasonDescription() As String
        Get
            Return CStr(mDataRow("DowntimeReasonDescription"))
        End Get
        Set(ByVal value As String)
            mDataRow("DowntimeReasonDescription") = Trim(value)

        End Set
    End Property

	''' <summary>
	''' The setter keeps RecordIsDeleted in step with the value. Date.MinValue is first normalised
	''' to Constants.EmptyDateValue, so assigning either of them marks the record active, and any
	''' other date marks it deleted. The column defaults to EmptyDateValue, so the getter's CDate
	''' has a value on a fresh row.
	''' </summary>
	<DisplayName("Deleted Date")>
	<RadPropertyKey("[dbo].[DowntimeReason]", "DeletedDate")>
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return CDate(mDataRow("DeletedDate"))
        End Get
        Set(ByVal value As Date)
            If value = Date.MinValue Then
                value = Constants.EmptyDateValue
            End If
            If value = Constants.EmptyDateValue Then
                RecordIsDeleted = False
            Else
                RecordIsDeleted = True
            End If
            mDataRow("DeletedDate") = value

        End Set
    End Property

	''' <summary>
	''' Read-only. AddNew stamps the local clock into it, and the INSERT statement does not write
	''' this column. A DBNull value reads as Date.MinValue.
	''' </summary>
	<DisplayName("Created Date Time")>
	<RadPropertyKey("[dbo].[DowntimeReason]", "CreatedDateTime")>
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            If IsDBNull(mDataRow("CreatedDateTime")) Then Return Date.MinValue
            Return CDate(mDataRow("CreatedDateTime"))
        End Get
    End Property

	''' <summary>
	''' Holds the value read back after each save. The UPDATE statement compares it to detect a
	''' concurrent change. A DBNull value reads as Nothing.
	''' </summary>
	<DisplayName("Concur Time Stamp")>
	<RadPropertyKey("[dbo].[DowntimeReason]", "ConcurTimeStamp")>
	<UIHint("HiddenInput")>
	Public Overrides Property ConcurTimeStamp() As Byte()
		Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return CType(mDataRow("ConcurTimeStamp"), Byte())
            End If
		End Get
		Set(ByVal value As Byte())
            mDataRow("ConcurTimeStamp") = value

        End Set
	End Property

	''' <summary>
	''' The column defaults to 0, and ValidateRecord rejects 0. The LabourRoleOffset property treats
	''' -1 as "no record" and gives a blank object for it.
	''' </summary>
	<DisplayName("Labour Role Offset")>
	<RadPropertyKey("[dbo].[DowntimeReason]", "LabourRoleOffsetId")>
	<Required(ErrorMessage:="Labour Role Offset is required")>
	<RadListFilter(True, 0)>
	<UIHint("DDLLabourRoleOffsets")>
    Public Property LabourRoleOffsetId() As Integer
        Get
            Return CInt(mDataRow("LabourRoleOffsetId"))
        End Get
        Set(ByVal value As Integer)
            mDataRow("LabourRoleOffsetId") = value

        End Set
    End Property

#End Region

#Region " Object Property Methods "

    ''' <summary>
    ''' Lazily builds a LabourRoleOffset that shares this object's system arguments and transaction.
    ''' On each access it compares the cached object's ID with LabourRoleOffsetId and reopens it
    ''' only when they differ. Example: cached ID 5 and field value 7 leads to OpenRecord(7). If the
    ''' open fails, the cache is cleared before the exception is thrown, so the next access starts
    ''' again from a fresh instance.
    ''' </summary>
    Public ReadOnly Property LabourRoleOffset() As LabourRoleOffset
        Get
            If _labourRoleOffset Is Nothing Then
				_labourRoleOffset = New LabourRoleOffset(mSysArgs, mDbTransaction)
				_labourRoleOffset.AddNew()
            End If
            With _labourRoleOffset
                If CInt(.ID) <> LabourRoleOffsetId Then
                    If LabourRoleOffsetId = -1 Then
                        .AddNew()
                    Else
                        Dim LabourRoleOffsetResult As IMethodResult = .OpenRecord(LabourRoleOffsetId)
                        If LabourRoleOffsetResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _labourRoleOffset = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & LabourRoleOffsetResult.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _labourRoleOffset
        End Get
    End Property
    
    ' Child Property Access
    Public ReadOnly Property DowntimeReasonToLabourRoles As List(Of DowntimeReasonToLabourRole)
        Get
            ' Runs a new child query on every access and passes CreatedDateTime as the date
            ' argument, so the result is never cached.
            Dim obj As New DowntimeReasonToLabourRole(mSysArgs, mDbTransaction)
            Return obj.ListAsDowntimeReasonToLabourRolesByDowntimeReasonId(CInt(ID), CreatedDateTime)
        End Get
    End Property

#End Region

#Region " Framework Method Overriders "

	''' <summary>
	''' Replaces the row with a fresh one carrying the column defaults. OldId is set to 0 and
	''' mbIsNew is set, so the next SaveRecord takes the INSERT path.
	''' </summary>
	Public Overrides Sub AddNew()
		mbIsNew = True
		OldId = 0
		RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow("CreatedDateTime") = Date.Now
        mDataRow("DeletedDate") = Constants.EmptyDateValue


    End Sub

	''' <summary>
	''' Keeps every field value but zeroes the id and marks the object new, so the next save inserts
	''' a copy as a new row.
	''' </summary>
	Public Overrides Sub Clone()
		mbIsNew = True
		OldId = 0
		mDataRow("DowntimeReasonId") = 0
    End Sub

	Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
		Return MyBase.RecordExists(filterArgs)
	End Function

	''' <summary>
	''' DBNull reports no record. Any other value goes through CInt, so Nothing becomes 0 and is
	''' looked up as Id 0.
	''' </summary>
	Public Overrides Function RecordExists(ByVal value As Object) As Boolean
		If IsDBNull(value) Then Return False
        Dim filterArgs As New DowntimeReason.FilterArguments
		With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
		Return RecordExists(filterArgs)
	End Function

    ''' <summary>
    ''' The reference row comes from a fresh instance's table, so it carries the defaults set in
    ''' mDataTableInit. It is passed to the base overload together with the seven column names from
    ''' FieldNames.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
		Dim _refDataTable As System.Data.DataTable = New DowntimeReason(mSysArgs, mDbTransaction).mDataTable
		Dim _refDataRow = _refDataTable.NewRow()
        Me.InitDataRow(dataRow, _refDataRow, FieldNames.ToArray)
    End Sub

	''' <summary>
	''' Fixes the generic base lookup to an Integer id.
	''' </summary>
	Public Overloads Function GetIdByCode(ByVal value As String) As Integer
		Return GetIdByCode(Of Integer)(value)
	End Function

	Public Overrides Function GetFieldNames() As String()
		Return FieldNames.ToArray
	End Function

	Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
		'Default open record method (can be overridden later)
		'This method can be used as long as there is a single Id and no concurancy Timestamp.
		'Any other unique keys are then identified using FindMethods.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        End If
		Dim filterArgs As New DowntimeReason.FilterArguments
		With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
		Return OpenRecordByFilterArguments(filterArgs)
	End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

	''' <summary>
	''' Filters on the exact code. The FilterArguments constructor adds its default DeletedDate
	''' parameter before ClearFilterParameters runs.
	''' </summary>
	Public Function OpenRecordByDowntimeReasonCode(downtimeReasonCode As String) As IMethodResult
        Dim filterArgs As New DowntimeReason.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .DowntimeReasonCode("=") = downtimeReasonCode
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Function RecordExistsForDowntimeReasonCode(downtimeReasonCode As String) As Boolean
        Dim filterArgs As New DowntimeReason.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .DowntimeReasonCode("=") = downtimeReasonCode
        End With
        Return RecordExists(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
	End Function

    ''' <summary>
    ''' bEventType is chosen before any work is done, so the broadcast reports Insert_ or Update_
    ''' according to the state before the save, even though a successful insert clears mbIsNew.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim bEventType As IObjectEvents.zalbeRexAction
        Dim result As New MethodResult
        If mbIsNew Then
            bEventType = IObjectEvents.zalbeRexAction.Insert_
        Else
            bEventType = IObjectEvents.zalbeRexAction.Update_
        End If
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WCFService, ISystemArguments.ClientTypeIndex.BusinessObjectsAPI
                Dim methResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, methResult.ErrorMessage) Then
                    If broadCastEvents Then
                        ' Broadcasts only after the provider reports success, using the current
                        ' ID.
                        Broadcast(bEventType, ID)
                    End If
                    methResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    methResult.Result = IMethodResult.MethodResultStatus.ServerError
                End If
                Return methResult
            Case Else
                ' Reset first, so the flag is True only when this save hits a concurrency
                ' conflict.
                ReOpenRequired = False
                ' Field checks run first, then the database checks append to the same list. All
                ' errors are returned together, and no SQL runs if any exist.
                Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
                'Check if Record already Exists in the Database
                ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                End If
                ' An unchanged record returns success without running any SQL or audit.
                If Not HasChanges() Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                End If

                Try
                    ' mbIsNew decides both the statement and the direction of the timestamp
                    ' parameter.
                    Dim myDbCommand As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                    ' Zero affected rows means the UPDATE's WHERE on Id and ConcurTimeStamp
                    ' matched nothing, because another writer changed the row or it is gone.
                    ' ReOpenRequired tells the caller to reload before trying again.
                    If ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.Conflict_)
                    End If

                    ' Only inserts read ReturnId. It comes from SCOPE_IDENTITY, which returns the
                    ' identity made by this batch's own INSERT.
                    If mbIsNew Then
                        'Set the Return Id
                        mDataRow("DowntimeReasonId") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                    End If

                    ' The new timestamp is stored on both inserts and updates, so the next
                    ' update's WHERE compares against the current database value.
                    If "ConcurTimeStamp".Length > 0 Then
                        mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
                    End If

                    ' Save an audit of Record.
                    SaveRecordAudit(bEventType)
                    ' The audit runs first, while the row still holds its pending changes.
                    ' AcceptChanges then commits them in memory.
                    mDataRow.AcceptChanges()

                    If broadCastEvents Then
                        Broadcast(bEventType, ID)
                    End If

                    ' OldId drives WhereId in the next UPDATE, so after an insert it must take the
                    ' new identity value.
                    OldId = ID
                    mbIsNew = False

                    result.Result = IMethodResult.MethodResultStatus.Successful
                Catch ex As Exception
                    ' Any exception, including a failing CInt on ReturnId, becomes a failed result
                    ' rather than propagating to the caller.
                    result = New MethodResult("Error Saving Downtime Reason", ex)
                End Try
                Return result
        End Select
    End Function

	''' <summary>
	''' Remote clients hand the checked and unchecked lists to DalvaVanProvider. A false result is
	''' reported as ServerError.
	''' </summary>
	Public Overrides Function SaveCheckedListData(datObject As Torvovia.Interfaces.IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
		Select Case mSysArgs.ClientType 
			Case ISystemArguments.ClientTypeIndex.WCFService, ISystemArguments.ClientTypeIndex.BusinessObjectsAPI 
                Dim methResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, methResult.ErrorMessage) Then
                    methResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    methResult.Result = IMethodResult.MethodResultStatus.ServerError
                End If
				Return methResult
			Case Else
				' Each checked or unchecked value is converted with CInt, so a value that is not
				' numeric throws an InvalidCastException.
				Dim iParentId As Integer = CInt(parentId)
                Dim tempFilterArgs As New DowntimeReason.FilterArguments

                With tempFilterArgs
                    Dim iLoop As Integer
                    Dim iValue As Integer
                    For iLoop = 0 To checkedValues.Length - 1
                        iValue = CInt(checkedValues(iLoop))
                        .ClearFilterParameters()
                        If Not RecordExists(tempFilterArgs) Then
                            ' Item has been checked. Create new record
                            AddNew()

                            Dim methodResult As IMethodResult = SaveRecord(False)
                            If methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Return methodResult
                            End If
                        End If
                    Next

                    ' Each unchecked value becomes an Id filter. If that row exists, it is deleted
                    ' with EnforceDelete turned on. The first delete that does not succeed is
                    ' returned at once, and the remaining values are left unprocessed.
                    For iLoop = 0 To unCheckedValues.Length - 1
                        iValue = CInt(unCheckedValues(iLoop))
                        .ClearFilterParameters()
                        .Id("=") = iValue
                        If RecordExists(tempFilterArgs) Then
                            ' EnforceDelete is set on this object and stays set after the loop.
                            EnforceDelete = True
                            Dim methodResult As IMethodResult = DeleteRecordsByFilterArguments(tempFilterArgs, False, True)
                            If methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Return methodResult
                            End If
                        End If
                    Next

                End With

                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        End Select
    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The command is chosen from mbIsNew, while the parameters follow bIsInsert. SaveRecord passes
    ''' mbIsNew for both, so they agree there.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim myDbCommand As System.Data.Common.DbCommand

        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        Return myDbCommand

    End Function

    ''' <summary>
    ''' The id column is not inserted, since the database assigns it. CreatedDateTime is also left
    ''' out, so the database sets it, while AddNew's in-memory value is a separate local one.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(myDb As Database) As System.Data.Common.DbCommand
        Dim szSql As New StringBuilder

        ' Append the standard insert statement.

        szSql.Append("INSERT INTO [dbo].[DowntimeReason](")
        szSql.Append("DowntimeReasonCode")
        szSql.Append(", DowntimeReasonDescription")
        szSql.Append(", DeletedDate")
        szSql.Append(", LabourRoleOffsetId")
        szSql.Append(") VALUES(")
        szSql.Append(" @DowntimeReasonCode")
        szSql.Append(", @DowntimeReasonDescription")
        szSql.Append(", @DeletedDate")
        szSql.Append(", @LabourRoleOffsetId")
        ' The second statement reads the new identity and the server-set ConcurTimeStamp into
        ' output parameters, so SaveRecord can load both without a second round trip.
        szSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[DowntimeReason] WHERE DowntimeReasonId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(szSql.ToString())

    End Function

    Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As System.Data.Common.DbCommand
        Dim szSql As New StringBuilder

        szSql.Append("UPDATE [dbo].[DowntimeReason] SET ")
        szSql.Append(SaveRecordUpdateSQLGet())
        ' Matching on both Id and ConcurTimeStamp gives optimistic concurrency: a row changed
        ' since it was read has a different timestamp and is not updated.
        szSql.Append(" WHERE DowntimeReasonId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' Returns the same outputs as the insert batch. ReturnId is simply WhereId, and the
        ' timestamp is the one the update produced.
        szSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[DowntimeReason] WHERE DowntimeReasonId=@WhereId")

        Dim myDbCommand As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(szSql.ToString())

        ' WhereId is OldId, the id the object was loaded or last saved under, not the current ID.
        myDb.AddInParameter(myDbCommand, "WhereId", System.Data.DbType.Int32, OldId)

        Return myDbCommand

    End Function

    ''' <summary>
    ''' Parameter values come from the properties, so codes and descriptions are already trimmed and
    ''' DeletedDate is already normalised.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        Dim sqlTimeStamp As System.Data.SqlClient.SqlParameter

        myDb.AddInParameter(myDbCommand, "DowntimeReasonCode", System.Data.DbType.String, DowntimeReasonCode)
        myDb.AddInParameter(myDbCommand, "DowntimeReasonDescription", System.Data.DbType.String, DowntimeReasonDescription)
        myDb.AddInParameter(myDbCommand, "DeletedDate", System.Data.DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, "LabourRoleOffsetId", System.Data.DbType.Int32, LabourRoleOffsetId)

		' The cast requires the command to be a SqlClient command. Any other Database provider
		' throws an InvalidCastException here.
		sqlTimeStamp = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", System.Data.SqlDbType.Binary, 14)
		' On insert there is no timestamp yet, so the parameter is output-only. On update it
		' carries the current value into the WHERE and brings back the new one.
		If bIsInsert Then
			sqlTimeStamp.Direction = System.Data.ParameterDirection.Output
        Else
			sqlTimeStamp.Direction = System.Data.ParameterDirection.InputOutput
			sqlTimeStamp.Value = ConcurTimeStamp()
        End If

		myDb.AddOutParameter(myDbCommand, "ReturnId", System.Data.DbType.Int32, 4)

    End Sub

    ''' <summary>
    ''' Returns an empty list when all checks pass. SaveRecord treats any entry as a reason to skip
    ''' the database write.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

        Dim result As New List(Of IValidateRecordResult)
		' Enter validation code for fields on form.
		If String.IsNullOrEmpty(DowntimeReasonCode()) Then
			result.Add(New ValidateRecordResult("DowntimeReasonCode", "Code must be specified."))
		End If

		If String.IsNullOrEmpty(DowntimeReasonDescription()) Then
			result.Add(New ValidateRecordResult("DowntimeReasonDescription", "Description must be specified."))
		End If

		' For an Integer, Nothing means 0, so the column default of 0 fails this check. -1 passes
		' it.
		If LabourRoleOffsetId() = Nothing Then
			result.Add(New ValidateRecordResult("LabourRoleOffsetId", "Labour Role Offset must be specified."))
		End If

		Return result
	End Function 

    ''' <summary>
    ''' The record's own Id is excluded, so re-saving an unchanged code is not a clash. A new record
    ''' has ID 0 and is compared with every row. Example: record 12 with code "BRK" conflicts only
    ''' if another Id also holds "BRK".
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        Dim myArgs As New DowntimeReason.FilterArguments
        With myArgs
            .ClearFilterParameters()
            .DowntimeReasonCode("=") = DowntimeReasonCode
            .Id("<>") = CInt(ID)
        End With
        If RecordCount(myArgs) > 0 Then
            errors.Add(New ValidateRecordResult("DowntimeReasonCode", "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If
        ' The timestamp check runs as part of validation, so a stale record is reported as a
        ' validation error before the UPDATE itself would see zero rows.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' Compares the database row at OldId with the ConcurTimeStamp held in memory. The Id filter
    ''' uses its default "=" operator.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then Return True
        Dim myArgs As New DowntimeReason.FilterArguments
        With myArgs
            .ClearFilterParameters()
            .Id() = CInt(OldId)
            .ConcurTimeStamp() = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(myArgs)
    End Function
#End Region

#Region " Object Delete & Delete Child Methods "

	Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
		' Only a value equal to 0 is rejected here. Anything else is passed on to OpenRecord.
		If value.Equals(0) Then
			Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & ClassNameAsWords & " & record where DowntimeReasonId has not been specified.")
		End If

		Select Case mSysArgs.ClientType
			' Remote clients delete through DalvaVanProvider with the current EnforceDelete
			' setting, and a false result is reported as ServerError.
			Case ISystemArguments.ClientTypeIndex.WCFService, ISystemArguments.ClientTypeIndex.BusinessObjectsAPI
                Dim methResult As New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, methResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete_, value)
                    End If
                    methResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    methResult.Result = IMethodResult.MethodResultStatus.ServerError
                End If
                Return methResult
            Case Else
                Try
                    ' The record is opened into this object first, so DeletedDate below describes
                    ' the target row.
                    Dim objOpenResult As IMethodResult = OpenRecord(value)
                    ' A successful open whose DeletedDate is earlier than the server date is
                    ' treated as already deleted, and success is returned with no further work
                    ' unless EnforceDelete is set.
                    If objOpenResult.Result = IMethodResult.MethodResultStatus.Successful AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                    End If
                    If objOpenResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return objOpenResult
                    End If
                    ' Warnings are ignored here, so only errors, such as linked labour role rows,
                    ' stop the delete.
                    objOpenResult = DeleteRecordOK(value, True)
                    If objOpenResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return objOpenResult
                    End If
                    ' Children are handled before the row itself, so a failure there leaves the
                    ' parent in place.
                    objOpenResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If objOpenResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return objOpenResult
                    End If
                    ' A fresh filter set keeps the delete command tied to this one Id.
                    Dim myFilterArgs As New DowntimeReason.FilterArguments
                    With myFilterArgs
                        .ClearFilterParameters()
                        .Id("=") = CInt(value)
                    End With
                    Using dbCommand As System.Data.Common.DbCommand = CreateDeleteDbCommand(myFilterArgs)
                        ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)
                    End Using

                    ' The audit and the broadcast follow the command, so both happen only when
                    ' ExecuteNonQuery did not throw.
                    RecordIsDeleted = True
                    DeleteRecordAudit()
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete_, value)
                    End If
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                Catch ex As Exception
                    ' SQL Server error 547 is a constraint conflict. It is turned into the
                    ' framework's foreign-key message, and any other error gets a generic delete
                    ' message.
                    If TypeOf ex Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New MethodResult("Error Deleting 'Downtime Reason' Record: " & ex.Message, ex)
                    End If
                End Try
        End Select

    End Function

	''' <summary>
	''' The result starts as Failed, so any early return carries a failure status together with the
	''' messages gathered so far.
	''' </summary>
	Public Overrides Function DeleteRecordOK(ByVal value As Object, ignoreWarnings As Boolean) As IMethodResult
		
		Dim result As New MethodResult(IMethodResult.MethodResultStatus.Failed)
		' Test if this object can be deleted. Return a result object with any errors/warnings
		Select Case mSysArgs.ClientType 
			Case ISystemArguments.ClientTypeIndex.WCFService, ISystemArguments.ClientTypeIndex.BusinessObjectsAPI 
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return result
			Case Else
				' Normally the class name as words should suffice.
				Dim tableNameAsWords As String = ClassNameAsWords
                Dim DowntimeReasonToLabourRoleObject As New DowntimeReasonToLabourRole(mSysArgs, mDbTransaction)
                ' Counts DowntimeReasonToLabourRole rows for this id, with the current time as the
                ' date argument. Any such rows block the delete with an error that ignoreWarnings
                ' does not bypass.
                Dim DowntimeReasonToLabourRoleCount As Integer = DowntimeReasonToLabourRoleObject.RecordCountByDowntimeReasonId(CInt(value), DateTime.Now)
                If DowntimeReasonToLabourRoleCount > 0 Then
                    result.ErrorMessage &= tableNameAsWords & " is currently assigned to " & DowntimeReasonToLabourRoleCount & " " & DowntimeReasonToLabourRoleObject.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
                End If

				' Errors are returned before ignoreWarnings is looked at, so errors always win
				' over that flag.
				If Len(result.ErrorMessage) > 0 Then
					Return result
				End If

				If ignoreWarnings = True Then
					Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
				End If

				If Len(result.WarningMessage) > 0 Then
					Return result
				End If

				result.Result = IMethodResult.MethodResultStatus.Successful

				Return result
		End Select
	End Function

	''' <summary>
	''' The worker instance is built from mSysArgs alone, without this object's transaction.
	''' </summary>
	Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New DowntimeReason(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' A fresh FilterArguments carries only its default DeletedDate parameter, so that parameter
    ''' alone limits which rows are deleted. Events are not broadcast, and warnings are not ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New DowntimeReason.FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' Succeeds without touching any rows. Linked DowntimeReasonToLabourRole rows are handled by
    ''' the check in DeleteRecordOK rather than deleted here.
    ''' </summary>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Downtime Reason", ex)
        End Try
    End Function

    ''' <summary>
    ''' Without EnforceDelete, the default DeletedDate parameter from the FilterArguments
    ''' constructor stays in place. With EnforceDelete, every filter is cleared before the caller
    ''' adds its own.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As DowntimeReason.FilterArguments
        Dim FilterArgs As New DowntimeReason.FilterArguments
        If EnforceDelete Then FilterArgs.ClearFilterParameters()
        Return FilterArgs
    End Function

    ''' <summary>
    ''' Adds the LabourRoleOffsetId match on top of whatever GetDeleteFilterArguments left in place.
    ''' </summary>
    Public Function DeleteRecordsByLabourRoleOffsetId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim FilterArgs As DowntimeReason.FilterArguments = GetDeleteFilterArguments()
        With FilterArgs
            .LabourRoleOffsetId("=") = value
        End With
        Return DeleteRecordsByFilterArguments(FilterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function


    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If ("DeletedDate").Length = 0 Then
            Exit Sub
        End If
        ' Re-open record
        Dim x As New DowntimeReason(mSysArgs, mDbTransaction)
        Dim openResult As IMethodResult = x.OpenRecord(value)
        If openResult.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New ApplicationException(openResult.ErrorMessage)
        End If
        ' Backed off one minute and handed to ReActivateChildRecords as the date for the child
        ' lookup. Example: a DeletedDate of 10:30 gives 10:29.
        Dim originalDeletedDate As Date = x.DeletedDate.AddMinutes(-1)
        ' Re-activate object;
        x.DeletedDate = Constants.EmptyDateValue
        ' Save object
        openResult = x.SaveRecord
        If openResult.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New ApplicationException(openResult.ErrorMessage)
        End If
        ' Re-activate all child records that were de-activated on the same day.
        ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
        Dim DowntimeReasonToLabourRoleObject As New DowntimeReasonToLabourRole(mSysArgs, mDbTransaction)
        ' Each listed child is reactivated through its own ReActivateRecord.
        Dim DowntimeReasonToLabourRoleObjects As List(Of DowntimeReasonToLabourRole) = DowntimeReasonToLabourRoleObject.ListAsDowntimeReasonToLabourRolesByDowntimeReasonId(CInt(value), originalDeletedDate)
        For Each x As DowntimeReasonToLabourRole In DowntimeReasonToLabourRoleObjects
            x.ReActivateRecord(x.ID)
        Next

    End Sub

#End Region

#Region " Query Methods "

    ''' <summary>
    ''' Uses a fresh FilterArguments, so only its default DeletedDate parameter applies.
    ''' </summary>
    Public Function DowntimeReasons() As IQueryable(Of DowntimeReason)
        Return DowntimeReasons(New DowntimeReason.FilterArguments)
    End Function

    ''' <summary>
    ''' Reads full rows and builds one DowntimeReason per row, each sharing this object's system
    ''' arguments and transaction. The list is returned as an in-memory queryable, so any further
    ''' LINQ runs on the client.
    ''' </summary>
    Private Function DowntimeReasons(filterArgs As IFilterArguments) As IQueryable(Of DowntimeReason)
        Dim result As New List(Of DowntimeReason)
        Dim szSQL As String
        Dim szOrderBy As String
        szSQL = "SELECT  DowntimeReasonId, DowntimeReasonCode, DowntimeReasonDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, LabourRoleOffsetId FROM [dbo].[DowntimeReason]"

        szOrderBy = String.Empty
        Dim datTable As DataTable
        Using dbCommand As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, szSQL, szOrderBy)
            datTable = ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using
        Dim x As DowntimeReason
        For Each row As DataRow In datTable.Rows
            x = New DowntimeReason(mSysArgs, mDbTransaction)
            x.OpenRecordByDataRow(row)
            result.Add(x)
        Next
        Return result.ToArray.AsQueryable

    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New DowntimeReason.FilterArguments)
    End Function

    ''' <summary>
    ''' Remote clients get the provider's table. Locally, only an empty OptionalStringArgument is
    ''' accepted; any other value throws. The WHERE is built from the filters, and the rows are
    ''' ordered by description.
    ''' </summary>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Dim szSQL As String
        Dim szOrderBy As String
        Dim szGroupBy As String
        Dim szWhere As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WCFService, ISystemArguments.ClientTypeIndex.BusinessObjectsAPI
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        szSQL = LIST_SQL
                        szOrderBy = LIST_SQL_ORDER_BY
                        szGroupBy = ""
                    Case Else
                        Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                szWhere = CreateWhereFromArrayList(filterArgs)
                Using dbCommand As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, szSQL, szWhere, szOrderBy, szGroupBy)
                    Return ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
                End Using
        End Select
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New DowntimeReason.FilterArguments)
    End Function
    ''' <summary>
    ''' Gives two columns, ID and Code, ordered by code, for combo lists. This method has no
    ''' client-type switch of its own and hands the pieces to the base overload.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
        Dim szSQL As String
        Dim szOrderBy As String
        Dim szGroupBy As String
        Dim szWhere As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                szGroupBy = ""
                szOrderBy = ""
                szSQL = "SELECT  [dbo].[DowntimeReason].DowntimeReasonId As [ID], [dbo].[DowntimeReason].DowntimeReasonCode AS [Code] FROM [dbo].[DowntimeReason]"
                szOrderBy = " ORDER BY [dbo].[DowntimeReason].DowntimeReasonCode ASC"
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        szWhere = CreateWhereFromArrayList(filterArgs)
        Return MyBase.FetchListForComboControl(filterArgs, szSQL, szWhere, szOrderBy, szGroupBy)
    End Function

    ''' <summary>
    ''' The code is the uniqueness key. It goes through GetMappedFieldNames first, so the check uses
    ''' the names the DataTable actually holds.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim strArray As String() = New String() {"DowntimeReasonCode"}
        strArray = GetMappedFieldNames(strArray)
        Return IsRecordUniqueInDataTable(datTable, row, strArray)
    End Function
    ''' <summary>
    ''' Passing String.Empty leaves the ordering to the overload's order-by handling.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        ' Call the overload function, passing no Sort Order.
        Return FetchList(filterArgs, String.Empty)
    End Function

    ''' <summary>
    ''' A Nothing filter is replaced with a fresh one. The INNER JOIN to LabourRoleOffset leaves out
    ''' any row whose LabourRoleOffsetId has no match, and the second LabourRoleOffsetId column is
    ''' taken from LabourRoleOffset.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
        Dim szSQL As String
        Dim szOrderBy As String
        Dim szGroupBy As String
        Dim szWhere As String

        If filterArgs Is Nothing Then
            filterArgs = New DowntimeReason.FilterArguments
        End If

        Select Case filterArgs.OptionalStringArgument
            Case ""
                szSQL = "SELECT [dbo].[DowntimeReason].DowntimeReasonId AS [ID], [dbo].[DowntimeReason].DowntimeReasonCode AS [Code], [dbo].[DowntimeReason].DowntimeReasonDescription AS [Description], [dbo].[DowntimeReason].DeletedDate AS [Deleted Date], [dbo].[DowntimeReason].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[LabourRoleOffset].LabourRoleOffsetId, [dbo].[LabourRoleOffset].LabourRoleOffsetDescription AS [Labour Role Offset] FROM [dbo].[DowntimeReason]  INNER JOIN dbo.[LabourRoleOffset] ON [dbo].[DowntimeReason].[LabourRoleOffsetId] = dbo.[LabourRoleOffset].[LabourRoleOffsetId]"
                szGroupBy = ""
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        szWhere = CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, szSQL, szWhere, orderBySql, szGroupBy)
    End Function

    ''' <summary>
    ''' Locally, no fetch names are defined, so every name throws a SystemException that includes
    ''' this type's name.
    ''' </summary>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WCFService, ISystemArguments.ClientTypeIndex.BusinessObjectsAPI
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New System.SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select
    End Function

	''' <summary>
	''' Locally, no operations are defined, so this returns False with errmsg naming the method and
	''' the type.
	''' </summary>
	Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
		Select Case mSysArgs.ClientType 
			Case ISystemArguments.ClientTypeIndex.WCFService, ISystemArguments.ClientTypeIndex.BusinessObjectsAPI
				Return  mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errMsg)
			Case Else
				Select Case methodName
					Case Else
						errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
						Return False
				End Select
		End Select
	End Function 


    ''' <summary>
    ''' The DataSet overload behaves the same way: remote clients go to the provider, and locally
    ''' every name returns False.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WCFService, ISystemArguments.ClientTypeIndex.BusinessObjectsAPI
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Passes Nothing as the filter set to the private overload.
    ''' </summary>
    Public Function ListAsDowntimeReasons() As List(Of DowntimeReason)
        Return ListAsDowntimeReasons(Nothing)
    End Function
    ''' <summary>
    ''' Builds one object per row exactly as DowntimeReasons does, but returns a List instead of a
    ''' queryable.
    ''' </summary>
    Private Function ListAsDowntimeReasons(filterArgs As IFilterArguments) As List(Of DowntimeReason)
        Dim result As New List(Of DowntimeReason)
        Dim szSQL As String
        Dim szOrderBy As String
        szSQL = "SELECT  DowntimeReasonId, DowntimeReasonCode, DowntimeReasonDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, LabourRoleOffsetId FROM [dbo].[DowntimeReason]"

        szOrderBy = String.Empty
        Dim datTable As DataTable
        Using dbCommand As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, szSQL, szOrderBy)
            datTable = ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using
        Dim x As DowntimeReason
        For Each row As DataRow In datTable.Rows
            x = New DowntimeReason(mSysArgs, mDbTransaction)
            x.OpenRecordByDataRow(row)
            result.Add(x)
        Next
        Return result

    End Function


#End Region

#Region " Generated Query Methods "


    ''' <summary>
    ''' Sets DeletedDate "&gt;=" value on the filter. Example: passing today's date selects rows
    ''' whose DeletedDate is today or later.
    ''' </summary>
    Public Function DowntimeReasonsByDeletedDate(ByVal value As DateTime) As IQueryable(Of DowntimeReason)
        Dim FilterArgs As New DowntimeReason.FilterArguments
        With FilterArgs
            .DeletedDate(">=") = value
        End With
        Return DowntimeReasons(FilterArgs)
    End Function


    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
        Dim FilterArgs As New DowntimeReason.FilterArguments
        With FilterArgs
            .DeletedDate(">=") = value
        End With
        Return ListAsDataTable(FilterArgs)
    End Function

    Public Function ListAsDowntimeReasonsByDeletedDate(ByVal value As DateTime) As List(Of DowntimeReason)
        Dim FilterArgs As New DowntimeReason.FilterArguments
        With FilterArgs
            .DeletedDate(">=") = value
        End With
        Return ListAsDowntimeReasons(FilterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
        Dim FilterArgs As New DowntimeReason.FilterArguments
        With FilterArgs
            .DeletedDate(">=") = value
        End With
        Return FetchListForComboControl(FilterArgs)
    End Function

    ''' <summary>
    ''' The LabourRoleOffsetId filter uses the default "=" operator, together with DeletedDate
    ''' "&gt;=" deletedDate.
    ''' </summary>
    Public Function DowntimeReasonsByLabourRoleOffsetId(value As Integer, deletedDate As DateTime) As IQueryable(Of DowntimeReason)
        Dim FilterArgs As New DowntimeReason.FilterArguments
        With FilterArgs
			.DeletedDate(">=") = deletedDate
			.LabourRoleOffsetId() = value

        End With
        Return DowntimeReasons(FilterArgs)
    End Function


    Public Function ListAsDataTableByLabourRoleOffsetId(value As Integer, deletedDate As DateTime) As DataTable
        Dim FilterArgs As New DowntimeReason.FilterArguments
        With FilterArgs
			.DeletedDate(">=") = deletedDate
			.LabourRoleOffsetId() = value

        End With
        Return ListAsDataTable(FilterArgs)
    End Function

    Public Function ListAsDowntimeReasonsByLabourRoleOffsetId(value As Integer, deletedDate As DateTime) As List(Of DowntimeReason)
        Dim FilterArgs As New DowntimeReason.FilterArguments
        With FilterArgs
			.DeletedDate(">=") = deletedDate
			.LabourRoleOffsetId() = value

        End With
        Return ListAsDowntimeReasons(FilterArgs)
    End Function

    Public Function FetchListForComboControlByLabourRoleOffsetId(value As Integer, deletedDate As DateTime) As DataTable
        Dim FilterArgs As New DowntimeReason.FilterArguments
        With FilterArgs
			.DeletedDate(">=") = deletedDate
			.LabourRoleOffsetId() = value

        End With
        Return FetchListForComboControl(FilterArgs)
    End Function


    ''' <summary>
    ''' Counts with the same DeletedDate "&gt;=" filter as the list methods above.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
        Dim FilterArgs As New DowntimeReason.FilterArguments
        With FilterArgs
            .DeletedDate(">=") = value
        End With
        Return RecordCount(FilterArgs)
    End Function


    ''' <summary>
    ''' Counts with the same two filters as DowntimeReasonsByLabourRoleOffsetId, so the count
    ''' matches that list's length.
    ''' </summary>
    Public Function RecordCountByLabourRoleOffsetId(value As Integer, deletedDate As DateTime) As Integer
        Dim FilterArgs As New DowntimeReason.FilterArguments
        With FilterArgs
			.DeletedDate(">=") = deletedDate
			.LabourRoleOffsetId() = value

        End With
        Return RecordCount(FilterArgs)
    End Function


#End Region


#Region " Property Access Methods "

    ''' <summary>
    ''' Same column list and text as FieldNames.OpenRecordSelect.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  DowntimeReasonId, DowntimeReasonCode, DowntimeReasonDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, LabourRoleOffsetId FROM [dbo].[DowntimeReason]"
    End Function

    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            ' Creates a row before copying when the object has none yet.
            If mDataRow Is Nothing Then
                NewData()
            End If
            RecordDataToDataRow(value, mDataRow)
            ' The state is rebuilt from the copied data. Example: a dictionary with
            ' DowntimeReasonId 42 gives OldId 42 and mbIsNew False, so the next save updates row
            ' 42, while Id 0 makes it an insert.
            OldId = ID
            mbIsNew = (CInt(mDataRow("DowntimeReasonId")) = 0)
            RecordIsDeleted = Not (DeletedDate = Constants.EmptyDateValue)
        End Set
    End Property

#End Region

#Region " Base Class Overrides "

    ''' <summary>
    ''' The defaults set here are what AddNew and InitDataRow's reference row start from.
    ''' CreatedDateTime gets no default, so it stays DBNull until AddNew or a load fills it.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        Dim newColumn As DataColumn
        mDataTable = New DataTable

        With mDataTable
            ' Id Column
            newColumn = New DataColumn("DowntimeReasonId", GetType(Integer))
            newColumn.DefaultValue = 0
            .Columns.Add(newColumn)
            ' Field Columns
            newColumn = New DataColumn("DowntimeReasonCode", GetType(String))
            newColumn.DefaultValue = ""
            .Columns.Add(newColumn)
            newColumn = New DataColumn("DowntimeReasonDescription", GetType(String))
            newColumn.DefaultValue = ""
            .Columns.Add(newColumn)
            newColumn = New DataColumn("DeletedDate", GetType(Date))
            newColumn.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(newColumn)
            newColumn = New DataColumn("CreatedDateTime", GetType(Date))
            .Columns.Add(newColumn)
            
            newColumn = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            newColumn.DefaultValue = Nothing
            .Columns.Add(newColumn)
            ' Key Columns
            newColumn = New DataColumn("LabourRoleOffsetId", GetType(Integer))
			' The default 0 is rejected by ValidateRecord, so every new record must have a labour
			' role offset chosen before it can be saved.
			newColumn.DefaultValue = 0
			.Columns.Add(newColumn)

        End With

    End Sub

   
	''' <summary>
	''' Each property setter registers one filter, made of table, column, DbType, value and
	''' operator, for CreateWhereFromArrayList to turn into a WHERE. Each getter reads the value
	''' back, or a default when none is set.
	''' </summary>
	Public Class FilterArguments
		Inherits BaseFilterArguments

		Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "DowntimeReasonId", 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, "DowntimeReasonId", System.Data.DbType.Int32, value, arithOperator)
			End Set 
		End Property


		Property DowntimeReasonCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "DowntimeReasonCode", "")
			End Get
			Set(ByVal value As String)
				' The code filter is typed AnsiString, while the save parameters use
				' DbType.String.
				SetFilter(TABLE_NAME, "DowntimeReasonCode", System.Data.DbType.AnsiString, value, arithOperator)
			End Set
		End Property


		Property DowntimeReasonDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "DowntimeReasonDescription", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "DowntimeReasonDescription", System.Data.DbType.AnsiString, value, arithOperator)
			End Set
		End Property


        Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "DeletedDate", DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, "DeletedDate", System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from–to range on DeletedDate instead of a single comparison.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "CreatedDateTime", DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, "CreatedDateTime", System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal Value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", System.Data.DbType.Binary, Value, arithOperator)
            End Set
        End Property


		Property LabourRoleOffsetId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "LabourRoleOffsetId", 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, "LabourRoleOffsetId", System.Data.DbType.Int32, value, arithOperator)
			End Set
		End Property


		''' <summary>
		''' Every new filter set starts with a default DeletedDate parameter. Callers that need
		''' other rows call ClearFilterParameters or set DeletedDate themselves.
		''' </summary>
		Public Sub New()
			MyBase.New()
			AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
		End Sub

	End Class
	''' <summary>
	''' Id and DowntimeReasonId hold the same column name, and ToArray lists it once.
	''' </summary>
	Public Class FieldNames
		Public Const Id As String = "DowntimeReasonId" 
		Public Const DowntimeReasonId As String = "DowntimeReasonId" 
		Public Const DowntimeReasonCode As String = "DowntimeReasonCode" 
		Public Const DowntimeReasonDescription As String = "DowntimeReasonDescription" 
		Public Const DeletedDate As String = "DeletedDate" 
		Public Const CreatedDateTime As String = "CreatedDateTime" 
		Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
		Public Const LabourRoleOffsetId As String = "LabourRoleOffsetId" 
		Public Const OpenRecordSelect As String = "SELECT  DowntimeReasonId, DowntimeReasonCode, DowntimeReasonDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, LabourRoleOffsetId FROM [dbo].[DowntimeReason]"

		''' <summary>
		''' Returns the seven column names in mDataTableInit order. InitDataRow and GetFieldNames
		''' both use it.
		''' </summary>
		Public Shared Function ToArray() As String()
			Return New String() {DowntimeReasonId, DowntimeReasonCode, DowntimeReasonDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, LabourRoleOffsetId}
		End Function
	End Class

#End Region

End Class
