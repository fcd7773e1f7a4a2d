Option Explicit On
Option Infer Off
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Text
Imports Torvovia.Core.Data

<DataContract()>
Public Class LossType
    Inherits BaseBusinessClass
    ''' <summary>
    ''' This one constant serves as the column name, the DataRow key, the filter field and the
    ''' insert parameter name. Changing it changes all of them at once.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "LossTypeDescription"
    Public Const ClassNameToText As String = "Loss Type"
    Public Const TABLE_NAME As String = "[dbo].[LossType]"
    Public SkipDbUniquesness As Boolean
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' The alias with spaces becomes the grid column header, while LossTypeID keeps its column name
    ''' for the value member.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT LossTypeID, LossTypeDescription As [Loss Type Description] FROM [dbo].[LossType]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY LossTypeDescription"


    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New LossType.FilterArguments
    End Function

    ''' <summary>
    ''' This maps property names to column names for filter expressions. Any property not listed,
    ''' including ones added later, throws NotSupportedException until it is added here.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return "LossTypeID"
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function toString() As String
        Return UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            ' Change the UniqueDescription to a string which would identify a particular element of this class to a user, e.g. the Description of a BOM
            Dim sResult As New System.Text.StringBuilder

            If sResult.Length > 0 Then sResult.Append(", ")
            sResult.Append(LossTypeDescription)

            Return sResult.ToString

        End Get
    End Property

    Public Overrides ReadOnly Property FindMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "LossTypeID"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "LossTypeID"
        End Get
    End Property
    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return DISPLAY_FIELDNAME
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

    Public Overrides Property ID() As Object
        Get
            ' A null key reads as 0. OpenRecord and DeleteRecord treat 0 as "no record specified".
            If IsDBNull(mDataRow("LossTypeID")) Then
                Return 0
            Else
                Return mDataRow("LossTypeID")
            End If
        End Get
        Set(ByVal Value As Object)
            ' Both Nothing and DBNull are stored as DBNull, which the getter then reports as 0.
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow("LossTypeID") = System.DBNull.Value
            Else
                mDataRow("LossTypeID") = Value
            End If
        End Set
    End Property

    <RadPropertyKey(TABLE_NAME, "LossTypeDescription")>
    <System.ComponentModel.DisplayName("Description"), StringLength(50), Required(ErrorMessage:="Description is required")>
    Public Property LossTypeDescription() As String
        Get
            Return mDataRow.Item(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal Value As String)
            ' VB Trim turns Nothing into "", so a null description reaches ValidateRecord as empty
            ' and is rejected there. Surrounding spaces are removed before the duplicate check, so
            ' " Spoilage" and "Spoilage" clash.
            mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property

    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "DeletedDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    <System.ComponentModel.DisplayName("Deleted Date")>
    Public Property DeletedDate() As Date
        Get
            ' There is no DBNull guard, so this relies on the column default and AddNew always
            ' giving DeletedDate a value.
            Return CType(mDataRow("DeletedDate"), DateTime)
        End Get
        Set(ByVal Value As Date)
            ' Nothing is stored as EmptyDateValue, and RecordIsDeleted is kept in step. Assigning
            ' any real date marks the record deleted in memory before it is saved.
            If Value = Nothing Then Value = Torvovia.Interfaces.Constants.EmptyDateValue
            Me.RecordIsDeleted = (Value <> Torvovia.Interfaces.Constants.EmptyDateValue)
            mDataRow("DeletedDate") = Value
        End Set
    End Property

    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    <System.ComponentModel.DisplayName("Created Date Time")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                ' Returning Nothing from a Date property yields Date.MinValue, not a null.
                Return Nothing
            Else
                Return CType(mDataRow("CreatedDateTime"), DateTime)
            End If
        End Get
    End Property

    <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")>
    <UIHint("HiddenInput")>
    <System.ComponentModel.DisplayName("Concur Time Stamp")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return CType(mDataRow("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(ByVal Value As Byte())
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property

    Public Overrides Sub AddNew()
        '-- overload to set default Values when a new record is added
        Me.mbIsNew = True
        ' OldId 0 and mbIsNew True make the next save an insert.
        Me.OldId = 0
        Me.RecordIsDeleted = False
        Me.mDataRow = Me.CreateDataRow
        ' CreatedDateTime takes the local client clock, not the server date used elsewhere. It is
        ' not in the INSERT column list, so this value is not what the insert writes.
        mDataRow("CreatedDateTime") = DateTime.Now
        ' The empty date marks the record as active; any other DeletedDate makes it count as
        ' deleted.
        mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue

    End Sub

    ''' <summary>
    ''' The field values are kept but the ID is reset to 0 and mbIsNew set. The next SaveRecord
    ''' inserts a copy. Its ConcurTimeStamp is ignored because insert sets that parameter to output
    ''' only.
    ''' </summary>
    Public Overrides Sub Clone()
        Me.mbIsNew = True
        Me.OldId = 0
        mDataRow("LossTypeID") = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        ' returns True if a record exist based on the filter parameters
        Return MyBase.RecordExists(filterArgs)
    End Function

    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' DBNull returns False without querying. Any other value, including 0, is looked up.
        If IsDBNull(value) Then Return False
        Dim filterArgs As New LossType.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = value
        End With
        Return Me.RecordExists(filterArgs)

    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        '-- Methods initializes the Data Row passed from the calling function
        '-- the purpose of the call back is to allow the specific class to set it's own default values rather than the
        '-- default being used. .e.g. DateReceived field should always be set to Now() rather than MinValue by Default.
        Dim record As LossType = New LossType(mSysArgs, mDbTransaction)
        ' NewRow yields a row carrying that table's column defaults, which are then applied to the
        ' passed row for the listed fields.
        Dim dr As DataRow = record.mDataTable.NewRow
        InitDataRow(dataRow, dr, LossType.FieldNames.ToArray())
    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer
        '-- Method to get the Id given a Value
        '-- NOTE:  When using this Method in UI Code it can be a time consuming Method as it needs to create and open another instance of this object class
        '--        if the Id is required for many rows in a DataGridView it is better to create an instance of this class, open the Codes record and cache
        '           the Id value in the calling UI Class for later use.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray()
    End Function

    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        '-- Method to open a record based on the Id
        If CInt(value) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.CriticalFailure, "Unable to open record where Id has not been specified.")
        ' now open the record
        Dim filterArgs As New LossType.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = value
        End With
        Return MyBase.OpenRecordByFilterArguments(filterArgs)


    End Function


    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult  'Return either the Record Object or the DateTable for the control/report
        '-- Use the filterArgs/filterArgs to return the record object 
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function
    Public Function OpenRecordByLossTypeDescription(lossTypeDescription As String) As IMethodResult
        Dim filterArgs As New LossType.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .LossTypeDescription("=") = lossTypeDescription
        End With
        Return Me.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Function RecordExistsForLossTypeDescription(lossTypeDescription As String) As Boolean
        '-- Returns true if the record exists, usefull when importing data from an external file and need to know if the record to be imported already exists.
        Dim filterArgs As New LossType.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .LossTypeDescription("=") = lossTypeDescription
        End With
        Return Me.RecordExists(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return SaveRecord(True)
    End Function

    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        Dim SoftAction As IObjectEvents.zalbeRexAction
        Dim Result As IMethodResult = New MethodResult

        If mbIsNew Then
            SoftAction = IObjectEvents.zalbeRexAction.New1
        Else
            SoftAction = IObjectEvents.zalbeRexAction.Save
        End If
        '-- first Call the functions to validate common fields
        Select Case mSysArgs.ClientType
            ' For these client types the whole save is handed to DalvaVanProvider. The local
            ' validation, duplicate check, timestamp check, audit and AcceptChanges below never
            ' run on that path.
            Case ISystemArguments.ClientTypeIndex.WeldeMexWcf, ISystemArguments.ClientTypeIndex.AzureApi
                Dim providerResult As IMethodResult = New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, ErrorMessage:=providerResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Me.Broadcast(SoftAction, Me.ID)
                    End If
                    providerResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    providerResult.Result = IMethodResult.MethodResultStatus.Failure
                End If
                Return providerResult

        End Select

        Me.ReOpenRequired = False

        ' Validation runs before the HasChanges test. An unchanged record that now clashes with
        ' another description still returns its errors.
        Dim errors As Generic.List(Of IValidateRecordResult) = Me.ValidateRecord

        '-- then call ValidateRecordUsingDatabase to check for unique index errors, validate relationships etc...
        Me.ValidateRecordUsingDatabase(errors)

        If errors.Count > 0 Then
            Return New MethodResult(errors)
        End If

        ' Nothing is written, audited or broadcast here, and mbIsNew and OldId keep their current
        ' values.
        If Me.HasChanges = False Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If

        Try
            Dim iManualDbCommand As System.Data.Common.DbCommand = Me.SaveRecordDbCommandCreate(Me.mDb, Me.mbIsNew)
            Dim iResult As Integer = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, iManualDbCommand)

            ' Zero affected rows means the WHERE matched nothing, either because the timestamp
            ' changed or because the row is gone. ReOpenRequired tells the caller to reload before
            ' retrying.
            If iResult = 0 Then
                Me.ReOpenRequired = True
                Return (New MethodResult(IMethodResult.MethodResultStatus.OptimisticConcurrencyFailure))
            Else
                If Me.mbIsNew Then
                    ' IF IDENTITY CLASS SET THE ID:
                    mDataRow("LossTypeID") = mDb.GetParameterValue(iManualDbCommand, "ReturnId")

                    If "ConcurTimeStamp".Length > 0 Then
                        mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(iManualDbCommand, "ConcurTimeStamp")
                    End If
                    ' The audit is written after the new ID and timestamp are in the row, so it
                    ' records the saved key.
                    Me.SaveRecordAudit(SoftAction)
                Else
                    If "ConcurTimeStamp".Length > 0 Then
                        mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(iManualDbCommand, "ConcurTimeStamp")
                    End If
                    Me.SaveRecordAudit(SoftAction)
                End If
            End If
            ' AcceptChanges comes after the new ID and timestamp are copied in, so those read-back
            ' values are not left as pending changes on the row.
            mDataRow.AcceptChanges()
            ' Broadcast runs after the row is accepted, so a new record is announced with its
            ' database-assigned ID rather than 0.
            If broadCastEvents Then Me.Broadcast(SoftAction, Me.ID)
            ' OldId must follow the saved ID so the next update's WhereId targets this row. For
            ' example, after an insert returning 17, the next update uses WHERE LossTypeID = 17.
            OldId = ID
            mbIsNew = False

            '-- make errorMessage result empty, but return a success result
            Result.Result = IMethodResult.MethodResultStatus.Success

        Catch oEx As System.Exception
            '-- note: we can check the errorMessage for specific errorMessage codes, or check that a violation of a specific field
            '   has occurred by checking ex.Message.IndexOf("FieldName") >0
            '-- we can pass the Exception object 'oEx' in the MethodResult class, but it is here for information purposes only.
            '   this makes the most sense when a method is called from a Transaction Control class.
            Result = New MethodResult("Error Saving Loss Type", oEx)
        End Try

        Return Result


    End Function


    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult

        '-- Overload called when saving a Checked List Property Multi Options 
        '-- This value comes from the RadDragDropRelationshipsCommandStrip.MultiOptionsString method.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WeldeMexWcf, ISystemArguments.ClientTypeIndex.AzureApi
                Dim result As IMethodResult = New MethodResult
                Select Case mSysArgs.ClientType
                    Case ISystemArguments.ClientTypeIndex.WeldeMexWcf, ISystemArguments.ClientTypeIndex.AzureApi
                        If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, ErrorMessage:=result.ErrorMessage) Then
                            result.Result = IMethodResult.MethodResultStatus.Success

                        Else
                            result.Result = IMethodResult.MethodResultStatus.Failure
                        End If
                        Return result

                End Select

        End Select

        Dim myOwnerId As Integer = CInt(parentId)
        Dim iFilterArgs As New LossType.FilterArguments
        With iFilterArgs
            For i As Integer = 0 To checkedValues.Length - 1
                Dim selectedRecId As Integer = CInt(checkedValues(i))
                .ClearFilterParameters()
                If Not RecordExists(iFilterArgs) Then
                    Me.AddNew()
                    Dim iMethodresult As IMethodResult = SaveRecord(False) 'pass false for broadcasting
                    If Not iMethodresult.Result = IMethodResult.MethodResultStatus.Success Then Return iMethodresult
                End If
            Next
            For i As Integer = 0 To unCheckedValues.Length - 1
                Dim unCheckedRecID As Integer = CInt(unCheckedValues(i))
                .ClearFilterParameters()
                .Id("=") = unCheckedRecID
                If Me.RecordExists(iFilterArgs) Then
                    Me.EnforceDelete = True
                    Dim iMethodresult As IMethodResult = Me.DeleteRecordsByFilterArguments(iFilterArgs, False, True) 'pass false for broadcasting, true for ignore warnings
                    If Not iMethodresult.Result = IMethodResult.MethodResultStatus.Success Then Return iMethodresult
                End If
            Next
        End With

        Return New MethodResult(IMethodResult.MethodResultStatus.Success)

    End Function

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        ' standard code for creation of the DBcommand object
        Dim dbCommand As DbCommand

        ' The command type follows mbIsNew, while bIsInsert only sets the timestamp direction.
        ' SaveRecord passes mbIsNew for both so they agree; a mismatched bIsInsert would pair an
        ' insert with an InputOutput timestamp.
        If mbIsNew Then
            dbCommand = Me.CreateInsertDbCommand(myDb)
        Else
            dbCommand = Me.CreateUpdateDbCommand(myDb)
        End If

        Me.SaveRecordDbCommandCreateAddParameters(myDb, dbCommand, bIsInsert)

        ' if you need extra code for your custom object such as foreign keys, then override this method  and add the extra code.

        Return dbCommand

    End Function

    Protected Overrides Function CreateInsertDbCommand(myDb As Database) As DbCommand
        Dim mySQL As New StringBuilder
        mySQL.Append("INSERT INTO [dbo].[LossType](")
        mySQL.Append(DISPLAY_FIELDNAME)
        mySQL.Append(", DeletedDate")
        mySQL.Append(") VALUES(")
        ' This placeholder is hard-coded, but the parameter added in
        ' SaveRecordDbCommandCreateAddParameters is named from DISPLAY_FIELDNAME. The two must
        ' stay equal.
        mySQL.Append(" @LossTypeDescription")
        mySQL.Append(", @DeletedDate")
        ' SCOPE_IDENTITY returns the identity created by this statement's INSERT only. ReturnId
        ' and ConcurTimeStamp therefore describe the row just written, and SaveRecord copies both
        ' into mDataRow.
        mySQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[LossType] WHERE LossTypeID= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(mySQL.ToString)

    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim mySQL As New StringBuilder

        mySQL.Append("UPDATE [dbo].[LossType] SET ")
        mySQL.Append(Me.SaveRecordUpdateSQLGet)
        ' The ConcurTimeStamp test in the WHERE makes the UPDATE match no row when another user
        ' has saved since this record was read. SaveRecord then gets zero affected rows and
        ' reports OptimisticConcurrencyFailure instead of overwriting their change.
        mySQL.Append(" WHERE LossTypeID = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' The new ConcurTimeStamp is read back into the output parameter after the update. Without
        ' it, the next save from this instance would send a stale value and always fail the
        ' concurrency check.
        mySQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[LossType] WHERE LossTypeID=@WhereId")
        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(mySQL.ToString)
        ' WhereId comes from OldId, not ID. The update targets the key the record was opened or
        ' last saved with, even if ID has since been changed on the row.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, Me.OldId)
        Return myDbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        '-- add any relationship parameters here overriding can lead to difficult code checks and should generally be avoided.
        'standard Input Fields..

        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, LossTypeDescription)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)

        'Add standard Output Fields
        Dim parameterConcurTimeStamp As DbParameter = DirectCast(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' An insert has no prior row version, so the parameter is output only. An update sends the
        ' version read at open time for the WHERE comparison and receives the new one back.
        If bIsInsert = True Then
            parameterConcurTimeStamp.Direction = ParameterDirection.Output
        Else
            parameterConcurTimeStamp.Direction = ParameterDirection.InputOutput
            parameterConcurTimeStamp.Value = Me.ConcurTimeStamp
        End If
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, Len(Me.ID))

    End Sub

    Public Overrides Function ValidateRecord() As Generic.List(Of IValidateRecordResult)
        '-- User Code to validate Mandatory Fields are present and Foreign Keys exist also unique indexes.
        '-- performs "light" validation as this Method is not database specific.
        Dim errors As New Generic.List(Of IValidateRecordResult)

        '-- is LossTypeDescription mandatory?
        If String.IsNullOrEmpty(Me.LossTypeDescription) Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
        End If


        Return errors

    End Function

    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As Generic.List(Of IValidateRecordResult))
        '-- Add RecordCount checks for Unique Primary Key, Any Unique Indexes and Foreign Keys
        Dim filter As New LossType.FilterArguments
        With filter
            .ClearFilterParameters()
            .LossTypeDescription("=") = LossTypeDescription
            ' The description is compared against every other row. A new record has ID 0, so it is
            ' compared against all rows.
            .Id("<>") = Me.ID
        End With

        '--  is RecordCount > 0 for other primarykeyvalue
        If RecordCount(filter) > 0 Then
            ' The message directs users to deleted records because a clashing soft-deleted row
            ' blocks this save until it is reactivated or renamed.
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this " & "Description" & " already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If

        ' This check and the WHERE clause on the UPDATE both guard concurrency. The check gives a
        ' validation message before any write; the WHERE covers a change made between the check
        ' and the write.
        If Me.IsTimeStampCurrent = False Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If


    End Sub


    Public Overrides Function IsTimeStampCurrent() As Boolean
        Dim filter As New LossType.FilterArguments
        If "ConcurTimeStamp".Length = 0 Then Return True
        With filter
            .ClearFilterParameters()
            .Id("=") = OldId
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With
        Return MyBase.IsTimeStampCurrent(filter)
    End Function
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

        ' Only a boxed Integer 0 equals 0 here. A Long 0 or the string "0" passes this test, and
        ' value must not be Nothing or Equals throws.
        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.CriticalFailure, "Unable to delete " & ClassNameAsWords & " record where LossTypeID has not been specified.")
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WeldeMexWcf, ISystemArguments.ClientTypeIndex.AzureApi
                Dim result As IMethodResult = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, result.ErrorMessage) Then
                    If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failure
                End If
                Return result

        End Select

        Try
            Dim result As IMethodResult = OpenRecord(value)
            ' A record whose DeletedDate is earlier than the server's current date counts as
            ' already deleted. It is reported as Success without a delete command unless
            ' EnforceDelete is set.
            If result.Result = IMethodResult.MethodResultStatus.Success AndAlso (Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Me.EnforceDelete = False) Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            End If

            If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result
            result = DeleteRecordOK(value, True)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result

            result = DeleteChildren(value, broadCastEvents, ignoreWarnings)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result

            Dim filterArgs As New LossType.FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = value
                Using result2 As DbCommand = Me.CreateDeleteDbCommand(filterArgs)
                    Data.ExecuteNonQuery(mSysArgs, mDbTransaction, result2)
                End Using
            End With
            Me.RecordIsDeleted = True
            ' The audit runs only after the delete command has executed without throwing.
            Call DeleteRecordAudit()

            If broadCastEvents = True Then Call Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Dim sqlExpection As System.Data.SqlClient.SqlException = TryCast(ex, System.Data.SqlClient.SqlException)
            If (sqlExpection IsNot Nothing) Then
                ' A SqlException with this Number is reported through the foreign-key
                ' constraint message. Any other failure gets the generic delete message with the
                ' exception attached.
                If (sqlExpection.Number = 547) Then
                    Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                End If
            End If
            Return New MethodResult("Error Deleting 'Loss Type' Record: " & ex.Message, ex)
        End Try
    End Function

    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

        Dim result As New MethodResult(IMethodResult.MethodResultStatus.CriticalFailure)

        '-- Based on the return value from this method the calling method may choose to perform the delete or not.
        '-- VALUE = Unique record identifier which is used to delete the record if all conditions are met
        '-- Return a MethodResult object with appropriate WeldeMexMethodResult i.e. WeldeMexMethodResult = "Success" if ok to delete or "SoftValidation" if warnings...

        'Check that this record is eligible for deletion...
        ' e.g check no sales have been made of this class before it is deleted
        Select Case mSysArgs.ClientType
            ' The remote provider decides eligibility and fills both messages. Any refusal is
            ' reported as CriticalFailure.
            Case ISystemArguments.ClientTypeIndex.WeldeMexWcf, ISystemArguments.ClientTypeIndex.AzureApi
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.CriticalFailure
                End If
                Return result

        End Select


        Dim sMyClassName As String = Me.ClassNameAsWords

        If Len(result.ErrorMessage) > 0 Then Return result

        ' When warnings are ignored, Success is returned before the warning message is examined.
        If ignoreWarnings = True Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        If Len(result.WarningMessage) > 0 Then Return result

        ' user defined soft and hard system validtion below....
        ' exit as per below if a warning, or unresolved error is reached.

        result.Result = IMethodResult.MethodResultStatus.Success

        Return result

    End Function

    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        ' A fresh instance does the deletes, so this object's loaded row is left as it was.
        Dim iDataObject As New LossType(mSysArgs)
        Return MyBase.DeleteRecordsByIds(iDataObject, ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim iFilterArgs As New LossType.FilterArguments
        ' The filter holds only the default DeletedDate parameter added by the FilterArguments
        ' constructor, so that parameter alone limits which rows are deleted.
        Return Me.DeleteRecordsByFilterArguments(iFilterArgs, False, False)
    End Function

    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        '-- Override this method as needed adding any child objects which need to be deleted together with this object
        '-- It is best to get the user's confirmation before deleting a parent class and all its children by setting EnforceDelete = True

        Try
            Return New MethodResult((IMethodResult.MethodResultStatus.Success))
        Catch ex As Exception
            Return New MethodResult(("Error deleting child records for Loss Type"), ex)
        End Try
    End Function

    Private Function GetDeleteFilterArguments() As LossType.FilterArguments
        '-- Create and return a filterargument list for deletion purposes
        '-- At minimum this should contain the primary key id and value.
        Dim filterArgs As New LossType.FilterArguments
        If EnforceDelete = True Then filterArgs.ClearFilterParameters()
        Return filterArgs
    End Function

    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        '-- Reactivate record where DeletedDate is blank
        '-- Decrement DeletedDate By one Minute
        '-- Nullify DeletedDate
        '-- Set RecordIsDeleted to False

        If "DeletedDate".Length = 0 Then Exit Sub

        'Create class to be reactivated and get the Parent's Deleted Date
        Dim iTM As New LossType(mSysArgs, mDbTransaction)
        Dim result As IMethodResult

        result = iTM.OpenRecord(value)
        ' Unlike most methods here, failures throw ApplicationException instead of returning a
        ' MethodResult.
        If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw (New ApplicationException(result.ErrorMessage))

        ' The date passed to children is one minute before the parent's stored DeletedDate, e.g.
        ' deleted at 10:30 gives 10:29.
        Dim iOldDeletedDate As Date = iTM.DeletedDate.AddMinutes(-1)
        iTM.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
        ' SaveRecord runs the duplicate-description check. Reactivating a record whose description
        ' is now used by an active row fails and throws ApplicationException.
        result = iTM.SaveRecord
        If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw (New ApplicationException(result.ErrorMessage))
        ReActivateChildRecords(value, iOldDeletedDate)

    End Sub

    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
    End Sub

#Region "Fetch OPERATIONS"
    Public Function LossTypes() As IQueryable(Of LossType)
        ''--  use a FilterArgumentList to limit the number of records returned if specified
        Return LossTypes(New LossType.FilterArguments)
    End Function

    Private Function LossTypes(ByVal filterArgs As IFilterArguments) As IQueryable(Of LossType)
        Dim iItems As New Generic.List(Of LossType)
        Dim recordTable As DataTable
        Dim iObjectClass As LossType
        Dim mySQL As String = "SELECT  LossTypeID, LossTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[LossType]"

        Dim sOptionalSQLWhere As String = String.Empty
        Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, mySQL, sOptionalSQLWhere)
            recordTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        Dim iObjectRow As DataRow
        For Each iObjectRow In recordTable.Rows
            iObjectClass = New LossType(mSysArgs, mDbTransaction)
            iObjectClass.OpenRecordByDataRow(iObjectRow)
            iItems.Add(iObjectClass)
        Next
        Return iItems.ToArray.AsQueryable

    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        '-- Returns a DataTable of records for the DataGridView
        Return Me.ListAsDataTable(New LossType.FilterArguments)
    End Function

    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        ' the filterArgs must be set to return the DataTable.
        ' assume a required field in defined in filterArgs.OptionalStringArgument

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WeldeMexWcf, ISystemArguments.ClientTypeIndex.AzureApi
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

        End Select

        Dim mySQLFields As String
        Dim mySQLJoin As String
        Dim mySqlGroupBy As String
        Select Case filterArgs.OptionalStringArgument
            ' Only an empty OptionalStringArgument is supported. Any other value throws
            ' SystemException, as in FetchListForComboControl and FetchList.
            Case ""
                mySQLFields = LossType.LIST_SQL
                mySqlGroupBy = LossType.LIST_SQL_ORDER_BY
                mySQLJoin = ""
            Case Else
                Throw (New SystemException("filterArgs.OptionalStringArgument not supported."))
        End Select

        Dim sOptionalSQLWhere As String = CreateWhereFromArrayList(filterArgs)

        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, mySQLFields, sOptionalSQLWhere, mySqlGroupBy, mySQLJoin)
            Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return Me.FetchListForComboControl(New LossType.FilterArguments)
    End Function

    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        ' the filterArgs must be set to return the DataTable.
        ' assume a optional argument name is defined in filterArgs.OptionalStringArgument
        Dim sSqlSelect As String
        Dim sJoin As String
        Dim sOrderBy As String
        Dim sGroupBy As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sGroupBy = ""
                sJoin = ""
                sSqlSelect = "SELECT  [dbo].[LossType].LossTypeID As [ID], [dbo].[LossType].LossTypeDescription AS [Description] FROM [dbo].[LossType]"
                sOrderBy = " ORDER BY .[dbo].[LossType].LossTypeDescription ASC"
            Case Else
                ' e.g. from button click... Paste New etc..
                Throw (New SystemException("filterArgs.OptionalStringArgument not supported."))
        End Select

        Dim sOptionalSQLWhere As String = CreateWhereFromArrayList(filterArgs)

        Return MyBase.FetchListForComboControl(filterArgs, sSqlSelect, sOptionalSQLWhere, sOrderBy, sGroupBy)

    End Function

    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        '-- Returns true if the row's value parameter members are all unique for the DataTable else false. 
        '-- If true then the calling class can add Fetchlist row to the datatable
        Return Data.IsRecordUniqueInDataTable(datTable, row, GetMappedFieldNames({DISPLAY_FIELDNAME}))

    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return Me.FetchList(filterArgs, orderBySql)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        If filterArgs Is Nothing Then
            filterArgs = New LossType.FilterArguments
        End If
        ' the filterArgs must be set to return the DataTable.
        ' assume a optional argument name is defined in filterArgs.OptionalStringArgument
        Dim mySQLFields As String
        Dim mySQLJoin As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                mySQLFields = "SELECT [dbo].[LossType].LossTypeID AS [ID], [dbo].[LossType].LossTypeDescription AS [Description], [dbo].[LossType].DeletedDate AS [Deleted Date], [dbo].[LossType].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[LossType] "
                mySQLJoin = ""
            Case Else
                ' e.g. from button click... Paste New etc..
                Throw (New SystemException("filterArgs.OptionalStringArgument not supported."))
        End Select

        Dim sOptionalSQLWhere As String = CreateWhereFromArrayList(filterArgs)

        Return MyBase.FetchList(filterArgs, mySQLFields, sOptionalSQLWhere, orderBySql, mySQLJoin)

    End Function

    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WeldeMexWcf, ISystemArguments.ClientTypeIndex.AzureApi
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else
                '-- Return a Dataset for the fetchname specified
                '-- This method supports Windows/Web/Cloud Client Code.
                Select Case fetchName
                    Case Else
                        Throw (New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name))
                End Select
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.AzureApi, ISystemArguments.ClientTypeIndex.WeldeMexWcf
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

            Case Else
                '-- This method supports Windows/Web/Cloud Client Code.
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        '-- This method supports Windows/Web/Cloud Client Code.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.AzureApi, ISystemArguments.ClientTypeIndex.WeldeMexWcf
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select

    End Function

    Public Function ListAsLossTypes() As List(Of LossType)
        Return ListAsLossTypes(Nothing)
    End Function

    Private Function ListAsLossTypes(ByVal filterArgs As IFilterArguments) As List(Of LossType)
        Dim iItems As New List(Of LossType)
        Dim recordTable As DataTable
        Dim iObjectClass As LossType
        Dim mySQL As String = "SELECT  LossTypeID, LossTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[LossType]"

        Dim sOptionalSQLWhere As String = String.Empty
        Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, mySQL, sOptionalSQLWhere)
            recordTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        Dim iObjectRow As DataRow
        For Each iObjectRow In recordTable.Rows
            iObjectClass = New LossType(mSysArgs, mDbTransaction)
            iObjectClass.OpenRecordByDataRow(iObjectRow)
            iItems.Add(iObjectClass)
        Next
        Return iItems

    End Function

    Public Function LossTypesByDeletedDate(ByVal value As Date) As IQueryable(Of LossType)
        Dim filterArgs As New LossType.FilterArguments
        ' This selects rows whose DeletedDate is on or after value, e.g. value 01/03 returns rows
        ' deleted on 01/03 or later. The four methods below use the same rule.
        filterArgs.DeletedDate(arithOperator:=">=") = value
        Return LossTypes(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New LossType.FilterArguments
        filterArgs.DeletedDate(arithOperator:=">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsLossTypesByDeletedDate(ByVal value As Date) As List(Of LossType)
        Dim filterArgs As New LossType.FilterArguments
        filterArgs.DeletedDate(arithOperator:=">=") = value
        Return ListAsLossTypes(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New LossType.FilterArguments
        filterArgs.DeletedDate(arithOperator:=">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New LossType.FilterArguments
        filterArgs.DeletedDate(arithOperator:=">=") = value
        Return RecordCount(filterArgs)
    End Function

#End Region

#Region "Constructors & OPEN/GET/SET Methods"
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

    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        '-- Set default property values here
        Me.ClassNameAsWords = LossType.ClassNameToText
        Me.UsesDeletedDate = True
    End Sub

    Public Overrides Function GetOpenRecordSelect() As String
        Return LossType.FieldNames.OpenRecordSelect
    End Function

    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(Me.mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            If Me.mDataRow Is Nothing Then Me.NewData()
            Torvovia.Core.Data.RecordDataToDataRow(value, Me.mDataRow)
            '-- Ensure that Object Properties Such As IsNew and OldId are set correctly.
            Me.OldId = Me.ID
            Me.mbIsNew = CInt(Me.mDataRow("LossTypeID")) = 0
            ' RecordIsDeleted is recomputed from the loaded DeletedDate, since RecordDataToDataRow
            ' writes the row directly and bypasses the DeletedDate setter.
            Me.RecordIsDeleted = (DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)
        End Set
    End Property

    Protected Overrides Sub mDataTableInit()
        '-- Create the DataTable - next step is to create an initial one row DataView to determine the column data types and widths for reports and controls.
        mDataTable = New DataTable
        With mDataTable
            ' The ID defaults to 0, the value every method here treats as "new / not specified".
            .Columns.Add(New DataColumn("LossTypeID", GetType(Int32)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn("LossTypeDescription", GetType(String)) With {.DefaultValue = ""})
            .Columns.Add(New DataColumn("DeletedDate", GetType(DateTime)) With {.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue})
            ' CreatedDateTime has no default, so it stays DBNull until AddNew sets it, and the
            ' property then reads Date.MinValue.
            .Columns.Add(New DataColumn("CreatedDateTime", GetType(DateTime)))
            .Columns.Add(New DataColumn("ConcurTimeStamp", GetType(Byte())) With {.DefaultValue = Nothing})
        End With
    End Sub

#End Region

#Region "Nested Classes FilterArguments FieldNames"
    Public Class FilterArguments
        Inherits BaseFilterArguments
        ' This is non temporal, i.e. no Historical records.
        ' This method creates a list of filter criteria to pass to TableMethods.

        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(LossType.TABLE_NAME, "LossTypeID", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(LossType.TABLE_NAME, "LossTypeID", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property LossTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(LossType.TABLE_NAME, LossType.DISPLAY_FIELDNAME, "")
            End Get
            Set
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, Value, arithOperator)
            End Set
        End Property

        ' this is a simple call for deleted date, in most cases it sets the Value to be returned on if DeletedDate <> Nothing
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(LossType.TABLE_NAME, "DeletedDate", Date.MinValue)
            End Get
            Set
                SetFilter(LossType.TABLE_NAME, "DeletedDate", DbType.DateTime, Value, arithOperator)
            End Set
        End Property


        ' this is a simple call for deleted date, in most cases it sets the Value to be returned on if DeletedDate <> Nothing
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(LossType.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub


        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(LossType.TABLE_NAME, "CreatedDateTime", Date.MinValue)
            End Get
            Set
                SetFilter(LossType.TABLE_NAME, "CreatedDateTime", DbType.DateTime, Value, arithOperator)
            End Set
        End Property


        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(LossType.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub


        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return Me.GetFilterValue(Of Byte())(LossType.TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set
                SetFilter(LossType.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, Value, arithOperator)
            End Set
        End Property

        Public Sub New()
            MyBase.New()
            ' Every new FilterArguments starts with the default DeletedDate parameter, so callers
            ' building filters begin from that state.
            AddDefaultDeletedDateParameter(LossType.TABLE_NAME, "DeletedDate")
        End Sub
    End Class

    Public Class FieldNames

        Public Const Id As String = "LossTypeID"
        Public Const LossTypeId As String = "LossTypeID"
        Public Const LossTypeDescription As String = DISPLAY_FIELDNAME
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        ''' <summary>
        ''' This column list, the one in LossTypes and ListAsLossTypes, mDataTableInit and ToArray
        ''' must name the same five columns, or rows loaded from the database will not match the
        ''' DataTable.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  LossTypeID, LossTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[LossType]"

        Public Shared Function ToArray() As String()
            ' The order matches OpenRecordSelect. GetFieldNames and InitDataRow both use this
            ' list.
            Return {"LossTypeID", "LossTypeDescription", DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function

    End Class
#End Region

    Public Enum LossTypeIndex
        Undefined = 0
        NotApplicable = -1
        WriteOff = 1
        Deletion = 2
    End Enum


End Class
