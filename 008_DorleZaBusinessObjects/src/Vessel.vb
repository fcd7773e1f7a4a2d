' Maps one row of the [dbo].[Vessel] table onto a business object whose field values all live in
' the inherited mDataRow, with typed properties that read and write its columns. For the RadWSC
' client types, saves, deletes and most list calls are handed to DalvaVanProvider. Otherwise
' SaveRecord runs ValidateRecord and ValidateRecordUsingDatabase, builds an INSERT or UPDATE
' through SaveRecordDbCommandCreate, and writes the output id and ConcurTimeStamp back into the
' row. Updates match on both OldId and the stored timestamp, so OldId and ConcurTimeStamp must
' stay in step with the saved row between calls. The nested FilterArguments class builds the WHERE
' filters used by the open, exists, count, list and delete methods, and FieldNames supplies every
' column name.
Imports System.Reflection
Imports System.Data.Common
Imports Torvovia.Core
Imports System.Text
Imports System.Runtime.Serialization
Imports Torvovia.Interfaces
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Microsoft.Practices.EnterpriseLibrary.Data


''' <summary>
''' Holds one vessel record at a time; mDataTableInit defines the row's columns, and AddNew,
''' OpenRecord or the RecordData setter fill it.
''' </summary>
<DataContract()>
Public Class Vessel
    Inherits BaseBusinessClass

    Public SkipDbUniquesness As Boolean
    ''' <summary>
    ''' Added to the error list by ValidateRecordUsingDatabase when IsTimeStampCurrent returns
    ''' False.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."


    ''' <summary>
    ''' This is also the value of FieldNames.VesselDescription, and GetPropertysFieldName matches it
    ''' against property names, so changing it moves the column name, the attribute key and the
    ''' filter mapping together.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "VesselDescription"
    Public Const ClassNameToText As String = "Vessel"
    ''' <summary>
    ''' Includes schema and brackets, so it is concatenated straight into SQL text and also serves
    ''' as the table key for every filter in FilterArguments.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[Vessel]"

    ''' <summary>
    ''' Used by ListAsDataTable only when OptionalStringArgument is empty; the aliases containing
    ''' spaces become the DataTable column captions.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT VesselId, VesselCode As [Vessel Code], VesselDescription As [Vessel Description] FROM [dbo].[Vessel]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY VesselDescription"

    ''' <summary>
    ''' The returned object already carries the default DeletedDate parameter added by the
    ''' FilterArguments constructor.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Translates a property used in a filter expression into its column name; only the six names
    ''' listed are accepted, so any other property, for example CreatedDateTime's sibling
    ''' RecordData, throws NotSupportedException rather than producing a filter.
    ''' </summary>
    Public Overloads Shared Function GetPropertysFieldName(m As MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return FieldNames.Id
            Case "VesselCode"
                Return FieldNames.VesselCode
            Case DISPLAY_FIELDNAME
                Return FieldNames.VesselDescription
            Case "DeletedDate"
                Return FieldNames.DeletedDate
            Case "CreatedDateTime"
                Return FieldNames.CreatedDateTime
            Case "ConcurTimeStamp"
                Return FieldNames.ConcurTimeStamp

            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property


    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' The builder starts empty, so the result is just VesselCode; ToString returns this, so a
    ''' bound list shows the code.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim str As New System.Text.StringBuilder
            If str.Length > 0 Then str.Append(", ")
            str.Append(VesselCode)

            Return str.ToString
        End Get
    End Property

    ''' <summary>
    ''' Names the code column as the lookup field rather than the id.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return FieldNames.VesselCode
        End Get
    End Property
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.VesselId
        End Get
    End Property

    ''' <summary>
    ''' Used to specify the field that should be used as the ValueMember when binding to a control.
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.VesselId
        End Get
    End Property
    ''' <summary>
    ''' Used to specify the field that should be used as the DisplayMember when binding to a control.
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return FieldNames.VesselDescription
        End Get
    End Property

    Public Overrides ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' A DBNull id reads as 0, which is the value OpenRecord and DeleteRecord treat as "no id
    ''' given"; the setter stores Nothing and DBNull alike as DBNull.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow(FieldNames.Id)) Then
                Return 0
            Else
                Return mDataRow(FieldNames.Id)
            End If
        End Get
        Set(value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow(FieldNames.Id) = DBNull.Value
            Else
                mDataRow(FieldNames.Id) = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The setter trims before storing, so "  V01 " is saved as "V01"; the getter has no DBNull
    ''' guard and relies on the "" default set in mDataTableInit.
    ''' </summary>
    <DisplayName("Code"), RadPropertyKey(TABLE_NAME, FieldNames.VesselCode), StringLength(50), Required(ErrorMessage:="Code is required")>
    Public Property VesselCode() As String
        Get
            Return mDataRow(FieldNames.VesselCode)
        End Get
        Set(value As String)
            mDataRow(FieldNames.VesselCode) = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Trimmed on set like VesselCode, so a description of only spaces becomes "" and fails
    ''' ValidateRecord.
    ''' </summary>
    <DisplayName("Description"), RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME), StringLength(50), Required(ErrorMessage:="Description is required")>
    Public Property VesselDescription() As String
        Get
            Return mDataRow(FieldNames.VesselDescription)
        End Get
        Set(value As String)
            mDataRow(FieldNames.VesselDescription) = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Setting Nothing is normalised to EmptyDateValue, and RecordIsDeleted is recomputed on every
    ''' set: any date other than EmptyDateValue marks the record deleted, and EmptyDateValue clears
    ''' the flag.
    ''' </summary>
    <DisplayName("Deleted Date"), RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return mDataRow(FieldNames.DeletedDate)
        End Get
        Set(value As Date)
            If value = Nothing Then value = Torvovia.Interfaces.Constants.EmptyDateValue

            RecordIsDeleted = value <> Torvovia.Interfaces.Constants.EmptyDateValue

            mDataRow(FieldNames.DeletedDate) = value
        End Set
    End Property

    ''' <summary>
    ''' AddNew stamps this with the local Date.Now, but it is not in the INSERT column list; a
    ''' DBNull value reads back as Nothing, that is Date.MinValue.
    ''' </summary>
    <DisplayName("Created Date Time"), RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                Return mDataRow(FieldNames.CreatedDateTime)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Row version bytes for optimistic concurrency: CreateUpdateDbCommand matches on this value
    ''' and SaveRecord stores the new value returned by the command.
    ''' </summary>
    <DisplayName("Concur Time Stamp"), RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp), UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return CType(mDataRow(FieldNames.ConcurTimeStamp), Byte())
            End If
        End Get
        Set(value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property

    ''' <summary>
    ''' Replaces mDataRow with a fresh row, so column defaults from mDataTableInit apply (Id 0,
    ''' empty strings); mbIsNew makes the next SaveRecord insert and OldId 0 means no existing row
    ''' is targeted.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0

        RecordIsDeleted = False

        mDataRow = CreateDataRow()
        mDataRow(FieldNames.CreatedDateTime) = Date.Now
        mDataRow(FieldNames.DeletedDate) = Torvovia.Interfaces.Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps the current field values but marks the record new with id 0, so the next SaveRecord
    ''' inserts a copy; the old timestamp is not sent because inserts bind ConcurTimeStamp as output
    ''' only.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0

        mDataRow(FieldNames.Id) = 0 ' Prevent Existing Id Being Used
    End Sub

    Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull returns False without a query; any other value becomes an Id filter passed to the
    ''' filter overload.
    ''' </summary>
    Public Overrides Function RecordExists(value As Object) As Boolean
        If IsDBNull(value) Then
            Return False
        Else
            Dim args As New FilterArguments
            With args
                .ClearFilterParameters()
                .Id() = value
            End With
            Return RecordExists(args)
        End If
    End Function

    ''' <summary>
    ''' Takes a blank row from a new Vessel's table as the template of column defaults and hands it,
    ''' with the FieldNames list, to the base overload that initialises dataRow.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim row As DataRow = (New Vessel(mSysArgs, mDbTransaction)).mDataTable.NewRow
        InitDataRow(dataRow, row, FieldNames.ToArray())
    End Sub

    Public Overloads Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    ''' <summary>
    ''' CInt maps Nothing to 0, so a missing id is rejected with an Error result before any query; a
    ''' non-numeric value makes CInt throw.
    ''' </summary>
    Public Overrides Function OpenRecord(value As Object) As IMethodResult
        If CInt(value) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.Error, "Unable to open record where Id has not been specified.")

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id() = value
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Use the Filter Arguments to open a specified record.
    ''' </summary>
    ''' <param name="filterArgs">Filter Arguments</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Filters on the code alone, so the base open decides what happens when no row or several rows
    ''' match.
    ''' </summary>
    Public Overloads Function OpenRecordByVesselCode(vesselCode As String) As IMethodResult
        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            .VesselCode() = vesselCode
        End With
        Return OpenRecordByFilterArguments(args)
    End Function

    ''' <summary>
    ''' True when the base RecordExists finds a row with this exact code.
    ''' </summary>
    Public Overloads Function RecordExistsForVesselCode(vesselCode As String) As Boolean
        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            .VesselCode = vesselCode
        End With
        Return RecordExists(args)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    Public Overrides Function SaveRecord(ByVal BroadCastEvents As Boolean) As IMethodResult
        ' NewRecord or UpdatedRecord is chosen once from mbIsNew before saving and is reused for
        ' both the audit entry and the broadcast.
        Dim myRaA As IObjectEvents.zalbeRexAction
        Dim myMR As New MethodResult

        'Make sure that we are determining the correct zalbeRex event
        If mbIsNew = True Then
            myRaA = IObjectEvents.zalbeRexAction.NewRecord
        Else
            myRaA = IObjectEvents.zalbeRexAction.UpdatedRecord
        End If

        ' For the RadWSC client types the provider performs the whole save and fills ErrorMessage;
        ' the validation, audit, OldId and mbIsNew updates below are not run on this path.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RadWSC, ISystemArguments.ClientTypeIndex.RadWSCSingleTon
                Dim returnObject As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, returnObject.ErrorMessage) Then
                    If BroadCastEvents Then Broadcast(myRaA, Me.ID)
                    returnObject.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    returnObject.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return returnObject
        End Select

        ' Cleared on every local save and set again only when the update hits a concurrency
        ' collision.
        ReOpenRequired = False

        ' Both validation passes fill the same list before anything is returned, so the caller
        ' receives every field error at once.
        Dim errors As List(Of IValidateRecordResult) = Me.ValidateRecord()

        ValidateRecordUsingDatabase(errors)

        If errors.Count > 0 Then
            Return New MethodResult(errors)
        End If

        ' A record without changes returns Successful without touching the database, but only
        ' after it has passed validation.
        If HasChanges = False Then Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        Try
            Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

            ' The UPDATE's WHERE clause includes the stored timestamp, so a row changed by another
            ' user matches nothing and 0 rows are affected; ReOpenRequired tells the caller to
            ' reload before retrying.
            If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.Collision)
            End If

            If mbIsNew Then
                ' ReturnId is filled by SCOPE_IDENTITY() in the second statement of the INSERT
                ' batch.
                mDataRow(FieldNames.Id) = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
            End If

            ' Storing the new timestamp here is what lets the next update of this same object
            ' match the row.
            If FieldNames.ConcurTimeStamp.Length > 0 Then mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")

            ' The audit entry is written while the row still holds its pending changes;
            ' AcceptChanges then resets the row so HasChanges reads False until it is edited
            ' again.
            SaveRecordAudit(myRaA)
            mDataRow.AcceptChanges()

            If BroadCastEvents Then Broadcast(myRaA, Me.ID)
            ' CreateUpdateDbCommand and IsTimeStampCurrent locate the row by OldId, not ID;
            ' without this, after an insert OldId would stay 0 and the next update would find no
            ' row and report a Collision.
            OldId = Me.ID 'OldId...is expected to be something of an obsolete issue but currently still used it would seem so maintainence of the field seems necessary
            mbIsNew = False
            myMR.Result = IMethodResult.MethodResultStatus.Successful

        Catch ex As Exception
            ' mbIsNew and OldId are left untouched on failure, so a retry takes the same insert or
            ' update path.
            myMR = New MethodResult("Error Saving Vessel", ex)
        End Try

        Return myMR
    End Function

    ''' <summary>
    ''' For the RadWSC client types the provider does all the work; locally, each checked id not
    ''' found is added and each unchecked id found is deleted, and the first failed result is
    ''' returned at once without undoing earlier steps.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RadWSC, ISystemArguments.ClientTypeIndex.RadWSCSingleTon
                Dim returnObject As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, returnObject.ErrorMessage) Then
                    returnObject.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    returnObject.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return returnObject
        End Select

        Dim SelectedFacilityId As Integer = parentId

        Dim args As New FilterArguments

        With args
            ' AddNew replaces whatever record this instance held, and SaveRecord(False) saves it
            ' without broadcasting.
            For i As Integer = 0 To checkedValues.Length - 1
                Dim currentVesselId As Integer = checkedValues(i)
                .ClearFilterParameters()
                .Id() = currentVesselId
                If RecordExists(args) = False Then
                    'Add
                    AddNew()
                    Dim mr As IMethodResult = SaveRecord(False)
                    If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return mr
                    End If
                End If
            Next
            'Should never have to remove from list or can we?
            For i As Integer = 0 To unCheckedValues.Length - 1
                ' EnforceDelete is set on this instance and is not reset afterwards, so later
                ' DeleteRecord calls on the same object skip the already-deleted shortcut.
                Dim currentVesselId As Integer = unCheckedValues(i)
                .ClearFilterParameters()
                .Id = currentVesselId
                If RecordExists(args) Then
                    'Delete
                    EnforceDelete = True
                    Dim mr As IMethodResult = Me.DeleteRecordsByFilterArguments(args, False, True)
                    If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return mr
                    End If
                End If
            Next
        End With

        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    End Function


    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <param name="myDb"></param>
    ''' <param name="bIsInsert"></param>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, bIsInsert As Boolean) As DbCommand
        Dim myDbCommand As DbCommand

        If mbIsNew Then
            myDbCommand = Me.CreateInsertDbCommand(myDb)
        Else
            myDbCommand = Me.CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        Return myDbCommand
    End Function

    ''' <param name="myDb"></param>
    Protected Overrides Function CreateInsertDbCommand(myDb As Database) As DbCommand
        Dim strSQL As New StringBuilder


        strSQL.Append("INSERT INTO " & TABLE_NAME & "(")
        strSQL.Append(FieldNames.VesselCode)
        strSQL.Append(", " & FieldNames.VesselDescription)
        strSQL.Append(", " & FieldNames.DeletedDate)
        strSQL.Append(") VALUES(")
        strSQL.Append(" @" & FieldNames.VesselCode)
        strSQL.Append(", @" & FieldNames.VesselDescription)
        strSQL.Append(", @" & FieldNames.DeletedDate)
        strSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE " & FieldNames.VesselId & "= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(strSQL.ToString)
    End Function

    ''' <param name="myDb"></param>
    Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As DbCommand
        Dim strSQL As New StringBuilder

        strSQL.Append("UPDATE " & TABLE_NAME & " SET ")
        strSQL.Append(Me.SaveRecordUpdateSQLGet())
        strSQL.Append(" WHERE " & FieldNames.VesselId & " = @WhereId AND " & FieldNames.ConcurTimeStamp & " = @ConcurTimeStamp")

        strSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE " & FieldNames.VesselId & "=@WhereId")

        Dim myCommand As DbCommand = myDb.GetSqlStringCommand(strSQL.ToString)
        ' WhereId takes OldId, the id the row was opened or last saved with, rather than the
        ' current ID property.
        myDb.AddInParameter(myCommand, "WhereId", DbType.Int32, OldId)


        Return myCommand
    End Function

    ''' <param name="myDb"></param>
    ''' <param name="myDbCommand"></param>
    ''' <param name="bIsInsert"></param>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, myDbCommand As DbCommand, bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, FieldNames.VesselCode, DbType.String, VesselCode)
        myDb.AddInParameter(myDbCommand, FieldNames.VesselDescription, DbType.String, VesselDescription)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)

        ' CType to SqlCommand throws InvalidCastException if the Database produced a command for
        ' any other provider.
        With CType(myDbCommand, System.Data.SqlClient.SqlCommand)
            Dim param As System.Data.SqlClient.SqlParameter = .Parameters.Add("@" & FieldNames.ConcurTimeStamp, System.Data.SqlDbType.Binary, 14)
            ' On insert there is no timestamp yet, so the parameter only receives the new value;
            ' on update it also supplies the current value for the WHERE match.
            If bIsInsert Then
                param.Direction = ParameterDirection.Output
            Else
                param.Direction = ParameterDirection.InputOutput
                param.Value = ConcurTimeStamp
            End If
        End With
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub ' SaveRecordDbCommandCreateAddParameters

    ''' <summary>
    ''' Checks only for missing values; because the setters trim, a code of "   " is stored as ""
    ''' and fails here just like Nothing.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)

        If String.IsNullOrEmpty(VesselCode) Then
            errors.Add(New ValidateRecordResult(FieldNames.VesselCode, "Code must be specified."))
        End If
        If String.IsNullOrEmpty(VesselDescription) Then
            errors.Add(New ValidateRecordResult(FieldNames.VesselDescription, "Description must be specified."))
        End If

        Return errors
    End Function

    ''' <summary>
    ''' Counts rows with the same code but a different id; for a new record ID is 0, so any existing
    ''' row using that code is counted and blocks the save.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            .VesselCode() = Me.VesselCode
            .Id("<>") = Me.ID
        End With

        If RecordCount(args) > 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.VesselCode, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If

        ' Runs for new records too, with OldId 0 and whatever timestamp the row holds; the base
        ' overload decides the outcome.
        If Me.IsTimeStampCurrent = False Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If
    End Sub ' ValidateRecordUsingDatabase

    ''' <summary>
    ''' Builds a filter on OldId and the timestamp held in the row and lets the base overload decide
    ''' whether that row version is still current.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If FieldNames.ConcurTimeStamp.Length = 0 Then
            Return True
        Else
            Dim myargs As New FilterArguments
            With myargs
                .ClearFilterParameters()
                .Id() = OldId
                .ConcurTimeStamp() = ConcurTimeStamp
            End With
            Return IsTimeStampCurrent(myargs)
        End If

    End Function

    ''' <summary>
    ''' Equals compares against a boxed Integer 0, so an Integer 0 is rejected here but a Long 0 or
    ''' the string "0" is not; a Nothing value throws NullReferenceException at this call.
    ''' </summary>
    Public Overrides Function DeleteRecord(value As Object, BroadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Error, "Unable to delete " & ClassNameAsWords & " & record where " & FieldNames.Id & " has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RadWSC, ISystemArguments.ClientTypeIndex.RadWSCSingleTon
                Dim returnObject As New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, returnObject.ErrorMessage) Then
                    If BroadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.DeletedRecord, value)
                    returnObject.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    returnObject.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return returnObject
        End Select

        Try
            Dim returnResult As IMethodResult = OpenRecord(value)
            ' After a successful open, a record whose DeletedDate is earlier than the server date
            ' returns Successful without issuing the delete, unless EnforceDelete is set.
            If returnResult.Result = IMethodResult.MethodResultStatus.Successful AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
            End If
            If returnResult.Result <> IMethodResult.MethodResultStatus.Successful Then Return returnResult

            ' Passes True for ignoreWarnings whatever the caller gave, so only an error result
            ' from DeleteRecordOK can stop the delete.
            returnResult = DeleteRecordOK(value, True)
            If returnResult.Result <> IMethodResult.MethodResultStatus.Successful Then Return returnResult

            ' Child rows are handled before the vessel row itself; any non-successful result ends
            ' the delete before the command runs.
            returnResult = Me.DeleteChildren(CInt(value), BroadCastEvents, ignoreWarnings)
            If returnResult.Result <> IMethodResult.MethodResultStatus.Successful Then Return returnResult

            Dim deleteArgs As New FilterArguments
            With deleteArgs
                .ClearFilterParameters()
                .Id() = value
            End With

            ' The number of rows affected is not checked; a database error raised here is turned
            ' into a result by the Catch block below.
            Using myDbCommand As DbCommand = CreateDeleteDbCommand(deleteArgs)
                Call Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
            End Using

            ' The deleted flag and the audit entry are set only after the delete command has run
            ' without an exception.
            RecordIsDeleted = True
            DeleteRecordAudit()

            If BroadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.DeletedRecord, value)
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        Catch ex As Exception
            ' SQL errors with this error number are reported through the foreign key message
            ' helper. Every other exception gets a generic message carrying ex.Message.
            If TypeOf ex Is System.Data.SqlClient.SqlException AndAlso CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            Else
                Return New MethodResult("Error Deleting 'Vessel' Record: " & ex.Message, ex)
            End If
        End Try
    End Function

    ''' <summary>
    ''' For the RadWSC client types the provider fills the messages and the result becomes
    ''' Successful or Blocked; locally the messages start empty, so the checks below end in
    ''' Successful whichever value ignoreWarnings has.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
        Dim myResults As New MethodResult(IMethodResult.MethodResultStatus.Blocked)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RadWSC, ISystemArguments.ClientTypeIndex.RadWSCSingleTon
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, myResults.ErrorMessage, myResults.WarningMessage, ignoreWarnings) Then
                    myResults.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    myResults.Result = IMethodResult.MethodResultStatus.Blocked
                End If
                Return myResults
        End Select


        Dim sName As String = ClassNameAsWords

        If Len(myResults.ErrorMessage) > 0 Then
            Return myResults
        ElseIf ignoreWarnings = True Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        ElseIf Len(myResults.WarningMessage) > 0 Then
            Return myResults
        Else
            myResults.Result = IMethodResult.MethodResultStatus.Successful
            Return myResults
        End If
    End Function

    ''' <summary>
    ''' Hands the work to the base overload with a new Vessel built from the same system arguments.
    ''' </summary>
    Public Overloads Overrides Function DeleteRecordsByIds(ids As Object(), BroadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New Vessel(mSysArgs), ids, BroadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' The new FilterArguments still carries the default DeletedDate parameter from its
    ''' constructor, so that parameter limits which rows are removed.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim args As New FilterArguments
        Return DeleteRecordsByFilterArguments(args, False, False)
    End Function

    ''' <summary>
    ''' Returns Successful without deleting anything, so DeleteRecord goes straight on to the vessel
    ''' row.
    ''' </summary>
    Protected Overrides Function DeleteChildren(value As Object, BroadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Vessel", ex)
        End Try
    End Function

    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

    ''' <summary>
    ''' Works on a separate Vessel so this instance's row is untouched; the date passed on is one
    ''' minute before the old deletion date, so a record deleted at 10:30 hands 10:29 to
    ''' ReActivateChildRecords, and any failure to open or save throws ApplicationException.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(value As Object)
        If FieldNames.DeletedDate.Length = 0 Then Exit Sub

        Dim obj As New Vessel(mSysArgs, mDbTransaction)
        Dim myResult As IMethodResult = obj.OpenRecord(value)
        If myResult.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New ApplicationException(myResult.ErrorMessage)

        Dim datReconstitutedDate As Date = obj.DeletedDate.AddMinutes(-1)

        obj.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue

        myResult = obj.SaveRecord()
        If myResult.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New ApplicationException(myResult.ErrorMessage)

        Call ReActivateChildRecords(value, datReconstitutedDate)
    End Sub

    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
        'Nothing as yet
    End Sub


    ''' <summary>
    ''' Loads the rows matched by a fresh filter into full Vessel objects; AsQueryable over an
    ''' in-memory array means later LINQ operators run in memory, not in SQL.
    ''' </summary>
    Public Function Vessels() As IQueryable(Of Vessel)
        Return Vessels(New FilterArguments)
    End Function

    Private Function Vessels(filterArgs As IFilterArguments) As IQueryable(Of Vessel)
        Dim alist As New List(Of Vessel)
        Dim datTable As DataTable
        Const SQL As String = "SELECT " &
                                " VesselId," &
                                " VesselCode," &
                                " VesselDescription," &
                                " DeletedDate, CreatedDateTime, ConcurTimeStamp" &
                               " FROM " & TABLE_NAME

        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, SQL, "")
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        For Each row As DataRow In datTable.Rows
            ' Each row gets its own Vessel sharing this instance's system arguments and
            ' transaction, filled through OpenRecordByDataRow.
            Dim obj As New Vessel(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(row)
            alist.Add(obj)
        Next
        Return alist.ToArray.AsQueryable
    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' For the RadWSC client types the provider returns the table; locally only an empty
    ''' OptionalStringArgument is supported and any other value throws SystemException.
    ''' </summary>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RadWSC, ISystemArguments.ClientTypeIndex.RadWSCSingleTon
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        Dim sSelect As String
        Dim sOrderBy As String
        Dim sGroupBy As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sSelect = LIST_SQL
                sOrderBy = LIST_SQL_ORDER_BY
                sGroupBy = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim sWhere As String = Data.CreateWhereFromArrayList(filterArgs)

        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSelect, sWhere, sOrderBy, sGroupBy)
            Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' Returns ID, Code and Description columns ordered by code ascending; as in ListAsDataTable, a
    ''' non-empty OptionalStringArgument throws SystemException.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
        Dim sSelect As String
        Dim sOrderBy As String
        Dim sGroupBy As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sOrderBy = ""
                sGroupBy = ""
                sSelect = "SELECT " _
                        & " " & TABLE_NAME & "." & FieldNames.VesselId & " As [ID]" _
                        & ", " & TABLE_NAME & "." & FieldNames.VesselCode & " AS [Code]" _
                        & ", " & TABLE_NAME & "." & FieldNames.VesselDescription & " AS [Description]" _
                        & " FROM " & TABLE_NAME
                sOrderBy = " ORDER BY " & TABLE_NAME & "." & FieldNames.VesselCode & " ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim sWhere As String = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, sSelect, sWhere, sOrderBy, sGroupBy)
    End Function

    ''' <summary>
    ''' Tests whether the row's code is unique within an already loaded table, using the column
    ''' names returned by GetMappedFieldNames for that table.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        Dim aryFields As String() = {FieldNames.VesselCode}
        aryFields = GetMappedFieldNames(aryFields)
        Return Data.IsRecordUniqueInDataTable(datTable, row, aryFields)
    End Function


    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim orderBySQL As String = String.Empty
        Return FetchList(filterArgs, orderBySQL)
    End Function

    ''' <summary>
    ''' A Nothing filter is replaced by a fresh one, and an Id &gt; 0 condition is added to the
    ''' passed object itself, so rows with id 0 never appear; a filter of another IFilterArguments
    ''' type makes the CType throw InvalidCastException.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySQL As String) As Object
        'If no ListFilterArguments are passed, create one.
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If

        Dim sSelect As String
        Dim sGroupBy As String

        CType(filterArgs, FilterArguments).Id(">") = 0

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sSelect = "SELECT" &
                      " " & TABLE_NAME & "." & FieldNames.VesselId & " AS [ID]" &
                      ", " & TABLE_NAME & "." & FieldNames.VesselCode & " AS [Code]" &
                      ", " & TABLE_NAME & "." & FieldNames.VesselDescription & " AS [Description]" & ", " & TABLE_NAME & "." & FieldNames.DeletedDate & " AS [Deleted Date], " & TABLE_NAME & "." & FieldNames.ConcurTimeStamp & " AS [Concur Time Stamp]" & " FROM " & TABLE_NAME & " "
                sGroupBy = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim sWhere As String = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, sSelect, sWhere, orderBySQL, sGroupBy)
    End Function

    ''' <summary>
    ''' Only the RadWSC client types can fetch a named DataSet; any other client type throws
    ''' SystemException naming fetchName.
    ''' </summary>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
        'fetchName = the name of the class memeber (method or function) to run on the server

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RadWSC, ISystemArguments.ClientTypeIndex.RadWSCSingleTon
                'RETURN A DATASET
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select

    End Function

    ''' <summary>
    ''' Local client types get False with errmsg filled rather than an exception.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RadWSC, ISystemArguments.ClientTypeIndex.RadWSCSingleTon
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function

    Public Overloads Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RadWSC, ISystemArguments.ClientTypeIndex.RadWSCSingleTon
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False
        End Select

    End Function

    Public Function ListAsVessels() As List(Of Vessel)
        Return ListAsVessels(Nothing)
    End Function

    ''' <summary>
    ''' Same query and row loading as the private Vessels overload, but returns the List itself
    ''' rather than a queryable.
    ''' </summary>
    Private Function ListAsVessels(filterArgs As IFilterArguments) As List(Of Vessel)
        Dim alist As New List(Of Vessel)
        Dim datTable As DataTable
        Const SQL As String = "SELECT " &
                                " VesselId," &
                                " VesselCode," &
                                " VesselDescription," &
                                " DeletedDate, CreatedDateTime, ConcurTimeStamp" &
                               " FROM " & TABLE_NAME

        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, SQL, "")
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        For Each row As DataRow In datTable.Rows
            Dim obj As New Vessel(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(row)
            alist.Add(obj)
        Next
        Return alist
    End Function

    ''' <summary>
    ''' This and the four helpers below each set DeletedDate &gt;= value on a fresh FilterArguments
    ''' and pass it to the matching Vessels, ListAsDataTable, ListAsVessels,
    ''' FetchListForComboControl or RecordCount method.
    ''' </summary>
    Public Function VesselsByDeletedDate(value As Date) As IQueryable(Of Vessel)
        Dim args As New FilterArguments
        args.DeletedDate(">=") = value
        Return Vessels(args)
    End Function
    Public Overloads Function ListAsDataTableByDeletedDate(value As Date) As DataTable
        Dim args As New FilterArguments
        args.DeletedDate(">=") = value
        Return ListAsDataTable(args)
    End Function

    Public Function ListAsVesselsByDeletedDate(value As Date) As List(Of Vessel)
        Dim args As New FilterArguments
        args.DeletedDate(">=") = value
        Return ListAsVessels(args)
    End Function

    Public Overloads Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
        Dim args As New FilterArguments
        args.DeletedDate(">=") = value
        Return FetchListForComboControl(args)
    End Function

    Public Function RecordCountByDeletedDate(value As Date) As Integer
        Dim args As New FilterArguments
        args.DeletedDate(">=") = value
        Return RecordCount(args)
    End Function

    Public Sub Main(datObject As Object)

    End Sub

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(transaction As DbTransaction)
        MyBase.new(transaction)
    End Sub

    Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub


    ''' <summary>
    ''' ClassNameAsWords supplies the name in DeleteRecord's error text, and UsesDeletedDate turns
    ''' on handling of the DeletedDate column in the base class.
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

    ''' <summary>
    ''' Lists the same columns as FieldNames.OpenRecordSelect and the Vessels query; these must
    ''' match the columns created in mDataTableInit.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Const SQL_SELECT As String = "SELECT " &
                                " VesselId," &
                                " VesselCode," &
                                " VesselDescription," &
                                " DeletedDate, CreatedDateTime, ConcurTimeStamp" &
                                 " FROM " & TABLE_NAME
        Return SQL_SELECT
    End Function


    ''' <summary>
    ''' The setter creates a row first if none exists, copies the dictionary in, then derives state
    ''' from it: a VesselId of 7 gives OldId 7 and mbIsNew False, so the next SaveRecord updates row
    ''' 7, while an id of 0 gives an insert.
    ''' </summary>
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Collections.Generic.Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then
                NewData()
            End If
            Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID
            mbIsNew = CInt(mDataRow(FieldNames.Id)) = 0
            RecordIsDeleted = (DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' Column defaults decide what AddNew leaves in a blank row: Id 0, empty code and description,
    ''' and EmptyDateValue for DeletedDate; CreatedDateTime has no default and stays DBNull until
    ''' set.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        Dim col As DataColumn

        mDataTable = New DataTable()
        With mDataTable
            col = New DataColumn(FieldNames.Id, GetType(System.Int32))
            col.DefaultValue = 0
            .Columns.Add(col)
            col = New DataColumn(FieldNames.VesselCode, GetType(System.String))
            col.DefaultValue = ""
            .Columns.Add(col)
            col = New DataColumn(FieldNames.VesselDescription, GetType(System.String))
            col.DefaultValue = ""
            .Columns.Add(col)
            col = New DataColumn(FieldNames.DeletedDate, GetType(DateTime))
            col.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(col)
            col = New DataColumn(FieldNames.CreatedDateTime, GetType(DateTime))
            .Columns.Add(col)
            col = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            col.DefaultValue = Nothing
            .Columns.Add(col)
        End With
    End Sub


    ''' <summary>
    ''' Each property records a filter keyed by table and column with an optional operator, so
    ''' .Id("&lt;&gt;") = 5 adds VesselId &lt;&gt; 5; the getters return the stored value or the
    ''' given default (0, "" or Nothing).
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, FieldNames.VesselId, 0)
            End Get
            Set(value As Integer)
                MyBase.SetFilter(TABLE_NAME, FieldNames.VesselId, DbType.Int32, value, arithOperator)
            End Set
        End Property 'Id

        Public Property VesselCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, FieldNames.VesselCode, "")
            End Get
            Set(value As String)
                MyBase.SetFilter(TABLE_NAME, FieldNames.VesselCode, DbType.String, value, arithOperator)
            End Set
        End Property 'VesselCode

        Public Property VesselDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, FieldNames.VesselDescription, "")
            End Get
            Set(value As String)
                MyBase.SetFilter(TABLE_NAME, FieldNames.VesselDescription, DbType.String, value, arithOperator)
            End Set
        End Property 'VesselDescription

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return MyBase.GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Nothing)
            End Get
            Set(value As Date)
                MyBase.SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property 'DeletedDate

        ''' <summary>
        ''' Filters DeletedDate between the two dates through the base SetDateRange.
        ''' </summary>
        Public Sub DeletedDateRangeSet(fromDate As DateTime, toDate As DateTime)
            MyBase.SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return MyBase.GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(value As Date)
                MyBase.SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property 'CreatedDateTime

        Public Sub CreatedDateTimeRangeSet(fromDate As DateTime, toDate As DateTime)
            MyBase.SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return MyBase.GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(value() As Byte)
                MyBase.SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property 'ConcurTimeStamp

        ''' <summary>
        ''' Every instance starts with the base's default DeletedDate parameter for this table,
        ''' before any caller adds its own filters.
        ''' </summary>
        Public Sub New()
            AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub

    End Class

    ''' <summary>
    ''' Id and VesselId name the same column; ToArray lists the columns in the order mDataTableInit
    ''' creates them and feeds InitDataRow and GetFieldNames.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "VesselId"
        Public Const VesselId As String = "VesselId"
        Public Const VesselCode As String = "VesselCode"
        Public Const VesselDescription As String = DISPLAY_FIELDNAME
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        ''' <summary>
        ''' Holds the same SELECT text that GetOpenRecordSelect returns.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT " &
                                                   " VesselId," &
                                                   " VesselCode," &
                                                   " VesselDescription," &
                                                   " DeletedDate, CreatedDateTime, ConcurTimeStamp" &
                                                  " FROM " & TABLE_NAME
        Public Shared Function ToArray() As String()
            Return {VesselId, VesselCode, VesselDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function
    End Class
End Class ' Vessel
