Option Strict On
Option Explicit On

Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Text
Imports System.Data.Common
Imports System.ComponentModel
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Microsoft.Practices.EnterpriseLibrary.Data.Sql
Imports System.ComponentModel.DataAnnotations

<Global.System.Runtime.Serialization.DataContractAttribute()>
Public Class InspectionOperator
    Inherits Global.Torvovia.Core.BaseBusinessClass

#Region "Definition"


    'This should be set to True if the class is to skip Uniqueness checking during Database Update, ie: if using a view...
    Public SkipDbUniquesness As Boolean
#End Region
#Region "Constants"
    ''' <summary>
    ''' The value equals FieldNames.InspectionOperatorDescription. The data column, filter and
    ''' combo display all rely on that match.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "InspectionOperatorDescription" 'Will be used when using the default List method. - This is the field that the combo is displayed as.
    ' this is message which is used when concurrency error occurs
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' The display aliases contain spaces, so grid columns bound to this list must use the
    ''' bracketed names rather than the field names.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT InspectionOperatorId, InspectionOperatorCode As [Inspection Operator Code], InspectionOperatorDescription As [Inspection Operator Description] FROM [dbo].[InspectionOperator]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY InspectionOperatorDescription"

#End Region


#Region "Properties"

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

    Public Shared Function GetPropertysFieldName(ByVal m As Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                ' "ID" maps to the key column so that filter expressions on the ID property
                ' reach InspectionOperatorId.
                Return ("InspectionOperatorId")
            Case "InspectionOperatorCode"
                Return ("InspectionOperatorCode")
            Case DISPLAY_FIELDNAME
                Return (DISPLAY_FIELDNAME)
            Case "DeletedDate"
                Return ("DeletedDate")
            Case "CreatedDateTime"
                Return ("CreatedDateTime")
            Case "ConcurTimeStamp"
                Return ("ConcurTimeStamp")
            Case Else
                ' Any property not listed above cannot be used in filter expressions; this
                ' includes UniqueDescription and InspectionOperatorId by its own name.
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

#Region "IDataObject Implementation"

    ' Normally a DO acts in the UI as a normal enterprise application.  However, sometimes the UI might want to display an audit trail - in which case the LoadUiDictionary will be used.
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            ' False keeps this object on the normal edit screens rather than the audit-trail
            ' display.
            Return False
        End Get
    End Property
    ' This function returns a unique description for an instance of a record for comboboxes, listboxes, error messages, exceptions, etc.
    ' Usually includes the 'Code' field if there is one.
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' The description is the code alone. Codes are kept unique by ValidateRecordUsingDatabase,
    ''' which makes this value unique among active and deleted records.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sb As New StringBuilder
            If (sb.Length > 0) Then sb.Append(", ")
            sb.Append(InspectionOperatorCode)
            Return sb.ToString
        End Get
    End Property

    ' This is used with the user control radBrowse2 to specify the field on which to do a incremental search
    Public Overrides ReadOnly Property FindMember() As String
        Get
            ' Incremental search in the browse control works on the code, the same field
            ' ToString shows.
            Return FieldNames.InspectionOperatorCode
        End Get
    End Property


#End Region

#Region "IRADPropertySupport Implementations"


    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.Id
        End Get
    End Property
    ' This should be the same as the Primary Key Fieldname specified in your override of the 'FieldNames.DefaultDisplayMember' property
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.Id
        End Get
    End Property

    ' This should be the same as the PropertyName that contains the 'UniqueDescription' of an Instance of a record.
    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property


    Public Overrides ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' The base value is returned unchanged; the override adds no extra condition.
    ''' </summary>
    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

#End Region

#Region "IDataObjectIDRead"

    ' However, not all Primary Keys are of type 'Integer'.  Sometimes they might be of type System.Guid.
    Public Overrides Property ID() As Object
        Get
            ' A DBNull key is reported as a boxed Integer 0, the same value the code elsewhere
            ' treats as "no record".
            If IsDBNull(mDataRow.Item(FieldNames.InspectionOperatorId)) Then Return (0)
            Return mDataRow.Item(FieldNames.InspectionOperatorId)
        End Get
        Set(ByVal value As Object)
            If (value Is Nothing OrElse IsDBNull(value)) Then
                mDataRow.Item(FieldNames.InspectionOperatorId) = DBNull.Value
            Else
                mDataRow.Item(FieldNames.InspectionOperatorId) = value
            End If
        End Set
    End Property

#End Region

#Region "Properties generated By Radical Visualisation (clsRadProperty.vb)"


#Region "  InspectionOperatorCode - "

    <StringLength(50)> _
    <Required(ErrorMessage:="Code is required")> _
    <DisplayName("Code")> _
    <RadPropertyKey(InspectionOperator.TABLE_NAME, InspectionOperator.FieldNames.InspectionOperatorCode)> _
    Public Overloads Property InspectionOperatorCode() As [String]
        Get
            ' CStr would throw on DBNull. The column's default of "" in mDataTableInit keeps
            ' new rows safe.
            Return CStr(mDataRow.Item(FieldNames.InspectionOperatorCode))
        End Get
        Set(ByVal value As [String])
            ' Trim turns Nothing into "" and strips spaces. A code of only spaces is therefore
            ' stored as "", which ValidateRecord then rejects as missing.
            mDataRow.Item(FieldNames.InspectionOperatorCode) = Trim(value)
        End Set
    End Property
#End Region
#Region "  InspectionOperatorDescription - "

    <DataType(DataType.MultilineText)> _
    <Required(ErrorMessage:="Description is required")> _
    <DisplayName("Description")> _
    <RadPropertyKey(InspectionOperator.TABLE_NAME, InspectionOperator.DISPLAY_FIELDNAME)> _
    Public Overloads Property InspectionOperatorDescription() As [String]
        Get
            Return CStr(mDataRow.Item(FieldNames.InspectionOperatorDescription))
        End Get
        Set(ByVal value As [String])
            ' Trimmed like the code, so whitespace-only descriptions fail the required check
            ' in ValidateRecord.
            mDataRow.Item(FieldNames.InspectionOperatorDescription) = Trim(value)
        End Set
    End Property
#End Region
#Region "  DeletedDate - "

    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    <DisplayName("Deleted Date")> _
    <RadPropertyKey(InspectionOperator.TABLE_NAME, InspectionOperator.FieldNames.DeletedDate)> _
    Public Overloads Property DeletedDate() As [DateTime]
        Get
            ' CDate would throw on DBNull. The column defaults to Constants.EmptyDateValue,
            ' and AddNew sets it explicitly.
            Return CDate(mDataRow.Item(FieldNames.DeletedDate))
        End Get
        Set(ByVal value As [DateTime])
            ' A Nothing date is stored as Constants.EmptyDateValue, the value meaning "not
            ' deleted". RecordIsDeleted is kept in step with the stored date, so the two
            ' cannot disagree.
            If value = Nothing Then value = Constants.EmptyDateValue
            RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow.Item(FieldNames.DeletedDate) = value
        End Set
    End Property
#End Region
#Region "  CreatedDateTime - "

    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    <DisplayName("Created Date Time")> _
    <RadPropertyKey(InspectionOperator.TABLE_NAME, InspectionOperator.FieldNames.CreatedDateTime)> _
    Public Overloads ReadOnly Property CreatedDateTime As [DateTime]
        Get
            ' CreatedDateTime has no column default, so a row that never had it set reads as
            ' Date.MinValue rather than throwing.
            If IsDBNull(mDataRow.Item(FieldNames.CreatedDateTime)) Then Return Nothing 'Default Date Value
            Return CDate(mDataRow.Item(FieldNames.CreatedDateTime))
        End Get
    End Property
#End Region
#Region "  ConcurTimeStamp - "

    <UIHint("HiddenInput")> _
    <DisplayName("Concur Time Stamp")> _
    <RadPropertyKey(InspectionOperator.TABLE_NAME, InspectionOperator.FieldNames.ConcurTimeStamp)> _
    Public Overrides Property ConcurTimeStamp As [Byte]()
        Get
            If IsDBNull(mDataRow.Item(FieldNames.ConcurTimeStamp)) Then Return Nothing
            Return CType(mDataRow.Item(FieldNames.ConcurTimeStamp), [Byte]())
        End Get
        Set(ByVal value As [Byte]())
            mDataRow.Item(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property
#End Region

#End Region


    ' override Add New to set default values if any
    Public Overrides Sub AddNew()
        ' The flags are reset before the row is replaced. A following save then builds an
        ' INSERT and never an UPDATE against an earlier key.
        mbIsNew = True
        OldId = 0
        'Default the new record as being not deleted
        RecordIsDeleted = False
        ' Create a new Data Row
        mDataRow = CreateDataRow()
        ' This in-memory creation time is used for display only; the INSERT statement does not
        ' include CreatedDateTime.
        mDataRow.Item(FieldNames.CreatedDateTime) = Date.Now()
        ' set default deleted date value
        mDataRow.Item(FieldNames.DeletedDate) = Constants.EmptyDateValue
    End Sub
    ''' <summary>
    ''' The current field values are kept and only the key is reset, so the next SaveRecord
    ''' inserts a copy. The copy must still pass the code-uniqueness check.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow.Item(FieldNames.InspectionOperatorId) = 0
    End Sub


#End Region

#Region "Database Operations"

    ''' <summary>
    ''' This routine will return true / false if a record exists based upon the unique fields for tis record (Usually Code)
    ''' </summary>
    ''' <returns>Boolean - True if found, False if not found or missing parameters.</returns>
    ''' <remarks>Note - Ensure that you include the field name in the filterArgumenst when overriding</remarks>
    Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
        'Default Unique Determinator Routine
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' This routine will return true / false if a record exists based upon the Primary Key
    ''' If value is DbNull, then False will be returned
    ''' </summary>
    ''' <returns>Boolean - True if found, False if not found or missing parameters.</returns>
    ''' <remarks>Note - Ensure that you include the field name in the filterArgumenst when overriding</remarks>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' A DBNull key can never match a row, so the database is not queried.
        If IsDBNull(value) Then Return False
        Dim filterArgs As New InspectionOperator.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CType(value, Integer)
        End With
        Return RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' This routine will be called to initialize the initial values of member variables not part of the DataSet typically fields in the class which are used internally
    ''' </summary>
    ''' <remarks>Note - This is useful for setting a default value for a class member variable</remarks>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        'Create an Empty DataRow
        Dim newDataRow As DataRow = (New InspectionOperator(mSysArgs, mDbTransaction)).mDataTable.NewRow
        ' This routine will use reflection to initialize the properties specified by the FieldNames class to the values from dataRow - Useful when there are no internal fields
        InitDataRow(dataRow, newDataRow, FieldNames.ToArray)
    End Sub
    ''' <summary>
    ''' Get The PrimaryKey from a code
    ''' </summary>
    Public Function GetIdByCode(ByVal value As String) As Integer
        ' The key is looked up by the code, which is unique, so at most one Id can match.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        'Trap call where id not specified.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        End If
        Dim filterArgs As New InspectionOperator.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CType(value, Integer)
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' This routine takes the filterArgs, and determines if multiple records will be returned if yes an error is returned
    ''' it it is 0 records, then it is a new record and all fields will be defult values
    ''' and will return a MethodResultStatus.Success, otherwise it will return a MethodResultStatus.Failed and warning message
    ''' with the error.
    ''' </summary>
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Codes are unique, so this filter returns at most one record and never trips the
    ''' multiple-records failure.
    ''' </summary>
    Public Function OpenRecordByInspectionOperatorCode(inspectionOperatorCode As String) As IMethodResult
        Dim filterArgs As New InspectionOperator.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .InspectionOperatorCode("=") = inspectionOperatorCode
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function
    Public Function RecordExistsForInspectionOperatorCode(inspectionOperatorCode As String) As Boolean
        Dim filterArgs As New InspectionOperator.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .InspectionOperatorCode("=") = inspectionOperatorCode
        End With
        Return RecordExists(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult
        Return MyBase.SaveRecord()
    End Function

    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim oReturn As IMethodResult = New MethodResult
        Dim zalbeRexAction As IObjectEvents.zalbeRexAction
        'Update the Data
        ' Set the Soft Action
        If mbIsNew Then
            zalbeRexAction = IObjectEvents.zalbeRexAction.Create
        Else
            zalbeRexAction = IObjectEvents.zalbeRexAction.Edit
        End If
        Select Case mSysArgs.ClientType
            ' Mobile and async clients hand the whole save to DalvaVanProvider. None of the
            ' local validation, timestamp handling, audit or AcceptChanges in the other branch
            ' runs here; only the broadcast does.
            Case ISystemArguments.ClientTypeIndex.fatMobile _
                , ISystemArguments.ClientTypeIndex.fatAsync
                Dim result As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, result.ErrorMessage) Then
                    ' The ID broadcast is the one held in this object. No key is read back in
                    ' this branch.
                    If broadCastEvents Then Broadcast(zalbeRexAction, ID)
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.[Error]
                End If
                Return result
            Case Else
                'ReOpenRequired may be set to true is a save fails - typically when saving lookup values with a date field.  As the start date is the lookup value, if this fails then the record must be re-opened as it is out of sync
                ReOpenRequired = False
                ' set the list of validation errors and add any from inherited class
                Dim oValidationErrors As List(Of IValidateRecordResult) = ValidateRecord()
                'Validate the record against the database
                ValidateRecordUsingDatabase(oValidationErrors)
                ' Validation runs before the HasChanges check. A record with a duplicate code
                ' or a stale timestamp is therefore reported even when nothing was edited.
                If oValidationErrors.Count > 0 Then
                    Return New MethodResult(oValidationErrors)
                Else
                    'ValidateRecord Succeeded
                    'Only Save if data has changed
                    If Not HasChanges Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If
                    Dim saveReturn As Integer
                    Try
                        'If all OK then we need to save the record to the table
                        Dim db As Database = mDb
                        Dim sqlCommand As DbCommand = SaveRecordDbCommandCreate(db, mbIsNew)
                        saveReturn = Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, sqlCommand)
                        'Return the Id value back to the DO
                        If saveReturn = 0 Then
                            ReOpenRequired = True
                            Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
                        Else
                            If mbIsNew Then
                                ' Only inserts take the key from ReturnId. Updates keep their
                                ' existing ID, even though the update batch also sets
                                ' ReturnId.
                                mDataRow.Item(FieldNames.InspectionOperatorId) = CType(db.GetParameterValue(sqlCommand, "ReturnId"), Integer)
                            End If
                            ' The literal is never empty, so the timestamp is always refreshed
                            ' after a successful save. Without it, the next update would send
                            ' the old timestamp and fail as a concurrency error.
                            If "ConcurTimeStamp".Length > 0 Then mDataRow.Item(FieldNames.ConcurTimeStamp) = db.GetParameterValue(sqlCommand, "ConcurTimeStamp")
                            SaveRecordAudit(zalbeRexAction)
                            ' make changes permanent
                            mDataRow.AcceptChanges()
                            ' boradcast everything
                            If broadCastEvents Then
                                Broadcast(zalbeRexAction, Me.ID)
                            End If
                            ' OldId must track the saved key. The next update's @WhereId and
                            ' IsTimeStampCurrent's Id filter both use OldId.
                            OldId = ID
                            ' The record now exists in the database, so the next SaveRecord on
                            ' this instance builds an UPDATE.
                            mbIsNew = False
                            oReturn.Result = IMethodResult.MethodResultStatus.Success
                        End If
                    Catch ex As Exception
                        oReturn = New MethodResult("Error Saving Inspection Operator", ex)
                    End Try
                    Return oReturn
                End If
        End Select
    End Function

    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            ' Remote clients delegate the whole link and unlink work to DalvaVanProvider.
            Case ISystemArguments.ClientTypeIndex.fatMobile, ISystemArguments.ClientTypeIndex.fatAsync
                Dim result As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.[Error]
                End If
                Return result
            Case Else
                Dim intParentId As Integer = CInt(parentId)
                Dim filterArgs As New InspectionOperator.FilterArguments
                Dim intId As Integer
                'Add the 'checked / LinkTo' records
                For x As Integer = 0 To checkedValues.Length - 1
                    intId = CInt(checkedValues(x))
                    With filterArgs
                        .ClearFilterParameters()
                        .Id("=") = intId
                    End With
                    If Not (RecordExists(filterArgs)) Then
                        AddNew()
                        Dim mResult As IMethodResult = SaveRecord(False)
                        If mResult.Result <> IMethodResult.MethodResultStatus.Success Then Return mResult 'Pass back any error
                    End If
                    'Do Nothing if already linked.
                Next
                'Remove the 'unchecked / UnLinkTo' records
                For x As Integer = 0 To unCheckedValues.Length - 1
                    intId = CInt(unCheckedValues(x))
                    With filterArgs
                        .ClearFilterParameters()
                        .Id("=") = intId
                    End With
                    If RecordExists(filterArgs) Then
                        ' EnforceDelete stays True on this instance afterwards. DeleteRecord's
                        ' already-deleted shortcut checks this flag.
                        EnforceDelete = True
                        Dim mResult As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                        If mResult.Result <> IMethodResult.MethodResultStatus.Success Then Return mResult 'Pass back any error
                    End If
                    'Do Nothing if already unlinked
                Next
                filterArgs = Nothing
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Select
    End Function

    ''' <summary>
    ''' This property specifies if the class has changed in memory from the database and therefore whether a save should occur.
    ''' </summary>
    ''' <remarks>Override this function to add checking if fields have changed in memory and the database</remarks>
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges()
        End Get
    End Property
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        'This method adds the .ReturnId parameter as an output parameter meaning that this can be retrieved in SaveRecord
        Dim sqlCommand As DbCommand
        ' The choice of statement here follows mbIsNew, but the parameters added below follow
        ' bIsInsert. SaveRecord passes mbIsNew for both. If they differed, an update would
        ' lack the input timestamp, or an insert would carry one.
        If mbIsNew Then
            sqlCommand = CreateInsertDbCommand(myDb)
        Else
            'Update record
            sqlCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, sqlCommand, bIsInsert)
        Return sqlCommand
    End Function
    Protected Overloads Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sbFields As New StringBuilder()
        sbFields.Append("INSERT INTO [dbo].[InspectionOperator](")
        sbFields.Append(FieldNames.InspectionOperatorCode)
        sbFields.Append(", " & FieldNames.InspectionOperatorDescription)
        sbFields.Append(", " & FieldNames.DeletedDate)
        sbFields.Append(") VALUES(")
        sbFields.Append(" @" & FieldNames.InspectionOperatorCode)
        sbFields.Append(", @" & FieldNames.InspectionOperatorDescription)
        sbFields.Append(", @" & FieldNames.DeletedDate)
        ' SCOPE_IDENTITY() returns the identity created by this batch's INSERT. The new key
        ' and the timestamp the server generated come back through the output parameters.
        ' CreatedDateTime is not in the column list, so the value set in AddNew is not written
        ' by this statement.
        sbFields.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[InspectionOperator] WHERE InspectionOperatorId= SCOPE_IDENTITY()") 'INCLUDES Parameters for Primary Key and Concurrency Timestamp for Inserts
        Return myDb.GetSqlStringCommand(sbFields.ToString)
    End Function
    Protected Overrides Function CreateUpdateDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sbFields As New StringBuilder()
        'Update the whole record
        sbFields.Append("UPDATE [dbo].[InspectionOperator] SET ")
        sbFields.Append(SaveRecordUpdateSQLGet)
        ' The row is only updated when the stored ConcurTimeStamp still equals the one loaded
        ' with the record. If another user saved in between, no row matches and SaveRecord
        ' sees a zero count.
        sbFields.Append(" WHERE InspectionOperatorId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sbFields.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[InspectionOperator] WHERE InspectionOperatorId=@WhereId") 'Includes Parameters for Where Primary Key
        Dim sqlCommand As DbCommand = myDb.GetSqlStringCommand(sbFields.ToString)
        ' The WHERE uses OldId, not ID. OldId is the key as last loaded or saved; SaveRecord
        ' resets it to ID after each successful save.
        myDb.AddInParameter(sqlCommand, "WhereId", DbType.Int32, OldId)
        Return sqlCommand
    End Function
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        'ALL INSERTS and UPDATES HAVE - @ConcurTimeStamp, and a return value for the primary key value.
        'Each Insert will have a specific field list (created above), Each Update wil update the whole record.
        myDb.AddInParameter(myDbCommand, FieldNames.InspectionOperatorCode, DbType.String, InspectionOperatorCode)
        myDb.AddInParameter(myDbCommand, FieldNames.InspectionOperatorDescription, DbType.String, InspectionOperatorDescription)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)
        Dim dbParam As SqlClient.SqlParameter
        ' The parameter is added straight to the SqlCommand, so this only works when the
        ' Database creates SqlClient commands. Any other provider fails this cast.
        dbParam = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            dbParam.Direction = ParameterDirection.Output
        Else
            ' InputOutput serves two purposes. The loaded timestamp goes in for the WHERE
            ' match, and the trailing SELECT overwrites the same parameter with the row's new
            ' timestamp. SaveRecord then reads that new value back.
            dbParam.Direction = ParameterDirection.InputOutput
            dbParam.Value = ConcurTimeStamp
        End If
        ' Both insert and update batches assign @ReturnId, so the output parameter is always
        ' present.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

        Dim lstValidateRecordResults As New List(Of IValidateRecordResult)

        'Validate all required fields.
        If String.IsNullOrEmpty(InspectionOperatorCode) Then lstValidateRecordResults.Add(New ValidateRecordResult(FieldNames.InspectionOperatorCode, "Code must be specified."))
        If String.IsNullOrEmpty(InspectionOperatorDescription) Then lstValidateRecordResults.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))

        Return lstValidateRecordResults
    End Function

    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        Dim filterArgs As New InspectionOperator.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .InspectionOperatorCode("=") = InspectionOperatorCode
            ' The record's own key is excluded so that re-saving an unchanged code is not a
            ' clash. For example, editing Id 7 with code "A1" only fails if another Id holds
            ' "A1". A new record has ID 0, so every existing row with the code counts.
            .Id("<>") = CType(ID, Integer)
        End With
        ' Counting runs through this instance's transaction, so uncommitted rows in the same
        ' transaction are included.
        If Me.RecordCount(filterArgs) > 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.InspectionOperatorCode, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If
        ' The timestamp is checked here as well as in the UPDATE's WHERE. This lets a stale
        ' record be reported as a validation error before any write is attempted.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If

    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean
        'Check if Timestamp column is specified for a table. for tables with views this will still be blank and not enfored

        If "ConcurTimeStamp".Length = 0 Then Return True

        Dim filterArgs As New InspectionOperator.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CType(OldId, Integer)
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)
    End Function

    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        'Ensure that all fields required to identify record are present
        If value.Equals(0) Then

            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & ClassNameAsWords & " record where InspectionOperatorId has not been specified.")
        End If

        Dim result As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.fatMobile, ISystemArguments.ClientTypeIndex.fatAsync
                result = New MethodResult
                ' Remote clients delegate the check, the delete and child handling to
                ' DalvaVanProvider. EnforceDelete is forwarded so that provider can apply the
                ' same rule.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.[Error]
                End If
                Return result
            Case Else
                'This entire block is in a Transaction
                Try
                    result = OpenRecord(value)
                    'If the record is marked for delete then exit early... it is already deleted
                    If result.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                        'Record already deleted - Early exit to avoid problems.
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result 'Error
                    ' ignoreWarnings is passed as True, so only hard failures stop the delete,
                    ' regardless of the caller's ignoreWarnings argument.
                    result = DeleteRecordOK(value, True)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result 'Error
                    'Deleting this record also requires the deleting of child records linked to it.
                    result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result 'Error
                    Dim filterArgs As New InspectionOperator.FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id("=") = CType(value, Integer)
                    End With
                    ' The row is not removed. CreateDeleteDbCommand sets it as deleted, which
                    ' is why ReActivateRecord can later clear DeletedDate to restore it.
                    Using myDbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                        'Set the record to deleted for the relevant Id
                        Torvovia.Core.Data.ExecuteNonQuery(Me.mSysArgs, Me.mDbTransaction, myDbCommand)
                    End Using
                    RecordIsDeleted = True
                    ' The audit is written only after the soft-delete command has succeeded; a
                    ' failure jumps to the Catch and skips it.
                    DeleteRecordAudit()
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    'Delete Completed successfully
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                Catch ex As Exception
                    'Trap Foreign Key Constraint Errors and display a standard Delete Constraint Error message
                    'Else display the actual SqlException
                    If TypeOf ex Is System.Data.SqlClient.SqlException AndAlso CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New MethodResult("Error Deleting 'Inspection Operator' Record: " & ex.Message, ex)
                    End If
                End Try
        End Select

    End Function

    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim errMsg As New MethodResult(IMethodResult.MethodResultStatus.Failed)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.fatMobile, ISystemArguments.ClientTypeIndex.fatAsync
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, errMsg.ErrorMessage, errMsg.WarningMessage, ignoreWarnings) Then
                    errMsg.Result = IMethodResult.MethodResultStatus.Success
                Else
                    errMsg.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return errMsg
            Case Else
                ' we do not need to worry in case of inspection operator
                Dim memory As String = ClassNameAsWords
                ' errMsg is created just above with no message, so this branch and the warning
                ' branch below depend on it being filled before these checks.
                If Len(errMsg.ErrorMessage) > 0 Then
                    'There has already been a failure earlier... so no point doing a check.
                    Return errMsg
                Else
                    ' With warnings ignored, Success is returned without looking at the
                    ' warning text.
                    If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    ' If we're here it means no failure setting occured - so there may be dependent records with warnings
                    'Return any warnings
                    If Len(errMsg.WarningMessage) > 0 Then
                        Return errMsg
                    Else
                        'Otherwise, there are no warnings regarding deleting this record {Dependents (detail rows) will be automatically deleted)
                        errMsg.Result = IMethodResult.MethodResultStatus.Success
                        Return errMsg
                    End If
                End If
        End Select

    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' The new instance is built with mSysArgs only, not with this instance's
        ' mDbTransaction.
        Return DeleteRecordsByIds(New InspectionOperator(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filtr As New FilterArguments
        ' A new FilterArguments already carries the default DeletedDate parameter added in its
        ' constructor. Broadcasts are off and warnings are not ignored.
        Return DeleteRecordsByFilterArguments(filtr, False, False)
    End Function

    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        ' in table inspectionoperator; no child to delete
        Try
            ' There are no child tables, so this always reports Success and DeleteRecord
            ' continues to the soft delete.
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Inspection Operator", ex)
        End Try
    End Function

    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New InspectionOperator.FilterArguments
        If EnforceDelete Then filterArgs.ClearFilterParameters()
        Return filterArgs
    End Function

    ' when a record is deleted,its status set to deleted; its records child can still be available
    ' this function reactivarte an deleted record from the DB
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        ' if table does not have deleted coloumn
        If "DeletedDate".Length = 0 Then Exit Sub

        ' A separate instance does the reopen and save, sharing this instance's transaction,
        ' so this object's own loaded row is left untouched. Failures are thrown rather than
        ' returned.
        Dim myObject As New InspectionOperator(mSysArgs, mDbTransaction)
        Dim result As IMethodResult
        ' get the record
        result = myObject.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(result.ErrorMessage)
        End If
        ' The deleted date must be read before it is cleared on the next line. It is passed
        ' back one minute earlier; for example, deleted at 10:30 gives 10:29.
        ' ReActivateChildRecords receives that time as originalDeletedDate.
        Dim createdDate As Date = myObject.DeletedDate.AddMinutes(-1)
        ' saving reprensent an active record so set deleted date to empty
        myObject.DeletedDate = Constants.EmptyDateValue

        ' SaveRecord() goes through the full save path, including the code-uniqueness check. A
        ' reactivated record whose code has since been reused by another record fails here.
        result = myObject.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(result.ErrorMessage)
        End If
        ' reactive child records of the re-activated record
        ReActivateChildRecords(value, createdDate)
    End Sub


    ' this function is used to reactivate child record of an reactivated patent record
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As DateTime)

    End Sub

#End Region

#Region "List Methods"

    ' This AS usually used when building a comboBox, or similar control
    Public Function InspectionOperators() As IQueryable(Of InspectionOperator)
        ' This passes a new FilterArguments, which carries the default DeletedDate parameter.
        ' ListAsInspectionOperators() passes Nothing instead.
        Return Me.InspectionOperators(New FilterArguments)
    End Function

    ' this Function will retrieve a list of inspection operators based from inspection operator table
    ' IQueryable are those 'lazy' objects which can accept LINQ based expressions
    Private Function InspectionOperators(ByVal filterArgs As IFilterArguments) As IQueryable(Of InspectionOperator)
        Dim list As New List(Of InspectionOperator)
        Dim datTable As DataTable
        Dim mObject As InspectionOperator
        '  build select query
        Const sql As String = "SELECT  InspectionOperatorId, InspectionOperatorCode, InspectionOperatorDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[InspectionOperator]"
        Dim whereSql As String = String.Empty
        ' create a command based from setting filterArgs
        Using command = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, whereSql)
            ' get the result of datatables
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, command)
        End Using
        ' For all the rows from database result set, create instance of inspectionOperator
        For Each row As DataRow In datTable.Rows
            ' create an instance of inspectionOperator
            mObject = New InspectionOperator(mSysArgs, mDbTransaction)
            ' instead of openRecord which hits the database; use OpenRecordByRow which use the
            ' datatables fetched using the complex query in one round trip
            mObject.OpenRecordByDataRow(row)
            ' Each object is filled from the row already fetched, so there is one query for
            ' the whole list instead of one per record.
            list.Add(mObject)
        Next
        'return as IQueryable
        Return list.ToArray.AsQueryable()
    End Function

    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        Return Me.ListAsDataTable(New FilterArguments)
    End Function


    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
        Dim strSql As String
        Dim strOptionalSql As String
        Dim strOrderBySql As String
        Dim strWhereSql As String
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.fatMobile, ISystemArguments.ClientTypeIndex.fatAsync
                ' Remote clients get the table from the provider, which bypasses the
                ' OptionalStringArgument check below.
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                ' Only an empty OptionalStringArgument is supported; any other value throws
                ' before the database is queried.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        strSql = LIST_SQL
                        strOrderBySql = LIST_SQL_ORDER_BY
                        strOptionalSql = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select
                ' The WHERE clause comes only from the filter parameters; an empty filter
                ' lists every row the query returns.
                strWhereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
                Using myDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, strSql, strWhereSql, strOrderBySql, strOptionalSql)
                    Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
                End Using
        End Select
    End Function

    ''' <summary>
    ''' Lists the data from the class in a format suitable to be used
    ''' as Items for the ComboBox control without filtering.  Bound
    ''' columns are: (1) The Primary Id
    ''' and (2) A Unique Description utilized by the Ratgrid to indicate
    ''' what record is deleted.
    ''' </summary>
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function
    ''' <summary>
    ''' Lists the data from the class in a format suitable to be used
    ''' as Items for the ComboBox control with attached filters.  Bound
    ''' columns are: (1) The Primary Id
    ''' and (2) A Unique Description utilized by the Ratgrid to indicate
    ''' what record is deleted.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
        Dim StrOptionalSql As String
        Dim strFullSql As String
        Dim strOrderBySql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                strOptionalSql = ""
                strOrderBySql = ""
                strFullSql = "SELECT  [dbo].[InspectionOperator].InspectionOperatorId As [ID], [dbo].[InspectionOperator].InspectionOperatorCode AS [Code], [dbo].[InspectionOperator].InspectionOperatorDescription AS [Description] FROM [dbo].[InspectionOperator]"
                ' Combo lists are ordered by code ascending. The grid list in
                ' LIST_SQL_ORDER_BY is ordered by description.
                strOrderBySql = " ORDER BY [dbo].[InspectionOperator].InspectionOperatorCode ASC"
                strFullSql = "SELECT  [dbo].[InspectionOperator].InspectionOperatorId As [ID], [dbo].[InspectionOperator].InspectionOperatorCode AS [Code], [dbo].[InspectionOperator].InspectionOperatorDescription AS [Description] FROM [dbo].[InspectionOperator]"
            Case Else
                'Any Others will use the SQL Defined above with a WHERE condition attached (if any).
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim strWhereSql As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, strFullSql, strWhereSql, strOrderBySql, strOptionalSql)
    End Function

    ''' <summary>
    ''' </summary>
    ''' <param name="datTable">The DataTable for the Data</param>
    ''' <param name="row">The Row to be tested 'As-is' for uniqueness against the datTable
    ''' Note: Any changes to the datarow should be made prior to calling the IsRecordUnique function.</param>
    ''' <returns>Boolean - True - if the value/s are not present in the database,</returns>
    ''' <remarks>If row is marked for delete then 'True' is returned.</remarks>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim uniqueFieldArray As String() = New String() {FieldNames.InspectionOperatorCode}
        uniqueFieldArray = GetMappedFieldNames(uniqueFieldArray)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, uniqueFieldArray)
    End Function

#End Region

#Region "FetchList Methods"

    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
        Dim strOrderBySql As String = String.Empty
        Return FetchList(filterArgs, strOrderBySql)
    End Function

    ''' <summary>
    ''' FetchList
    ''' </summary>
    ''' <param name="filterArgs">The Filtering Argument list to be inserted into the WHERE expression</param>
    ''' <param name="orderBySql">Optional ORDER BY sql (WITHOUT the 'ORDER BY'), else the default OrderBy for this List will be used</param>
    ''' <returns>A DataList</returns>
    ''' <remarks></remarks>
    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal orderBySql As String) As Object
        ' A Nothing filter is replaced so that OptionalStringArgument can be read safely; it
        ' also picks up the default DeletedDate parameter.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments
        Dim StrOptionalSql As String
        Dim strFullSql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                strFullSql = "SELECT [dbo].[InspectionOperator].InspectionOperatorId AS [ID], [dbo].[InspectionOperator].InspectionOperatorCode AS [Code], [dbo].[InspectionOperator].InspectionOperatorDescription AS [Description], [dbo].[InspectionOperator].DeletedDate AS [Deleted Date], [dbo].[InspectionOperator].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[InspectionOperator] "
                StrOptionalSql = ""
            Case Else
                'Any Others will use the SQL Defined above with a WHERE condition attached (if any).
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim strWhereSql As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        ' An empty orderBySql is passed through, and per the summary above the list's default
        ' order is then used.
        Return FetchList(filterArgs, strFullSql, strWhereSql, orderBySql, StrOptionalSql)
    End Function


#End Region

#Region "FetchDataSet Methods"

    ''' <summary>
    ''' This is the standard method used to fetch DataSet's used by the Client 
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.fatMobile, ISystemArguments.ClientTypeIndex.fatAsync
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    ' Include Your Case Statements Inserted by Radical
                    Case Else
                        ' No fetch names are handled locally, so every non-remote call throws.
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Used to perform generic operations on the class.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.fatMobile, ISystemArguments.ClientTypeIndex.fatAsync
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    ' Include Your Case Statements Inserted by Radical
                    Case Else
                        ' No method names are handled locally; non-remote calls always return
                        ' False with this message.
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.fatMobile, ISystemArguments.ClientTypeIndex.fatAsync
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    ' Include Your Case Statements Inserted by Radical
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function
#End Region

    ' in case of BO; we want our function to return  a list of InspectionOperator object
    Public Function ListAsInspectionOperators() As List(Of InspectionOperator)
        ' Nothing is passed straight to CreateCommand, unlike InspectionOperators(), which
        ' passes a new FilterArguments.
        Return Me.ListAsInspectionOperators(Nothing)
    End Function

    Private Function ListAsInspectionOperators(ByVal filterArgs As IFilterArguments) As List(Of InspectionOperator)
        Dim list As New List(Of InspectionOperator)
        Dim datTable As DataTable
        Dim mObject As InspectionOperator
        '  build select query
        Const sql As String = "SELECT  InspectionOperatorId, InspectionOperatorCode, InspectionOperatorDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[InspectionOperator]"
        Dim whereSql As String = String.Empty
        ' create a command based from setting filterArgs
        Using command = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, whereSql)
            ' get the result of datatables
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, command)
        End Using
        ' For all the rows from database result set, create instance of inspectionOperator
        For Each row As DataRow In datTable.Rows
            ' create an instance of inspectionOperator
            mObject = New InspectionOperator(mSysArgs, mDbTransaction)
            ' instead of openRecord which hits the database; use OpenRecordByRow which use the
            ' datatables fetched using the complex query in one round trip
            mObject.OpenRecordByDataRow(row)
            list.Add(mObject)
        Next
        Return list
    End Function

    '--- LOOK UP LIST FOR DeletedDate ---

    ''' <summary>
    ''' Call the InspectionOperators function with minimum deleted date as filter condition
    ''' </summary>
    ''' <remarks>
    ''' This Methods would be used in looking functions, return complex data type i.e. 
    ''' LinQ and list of BO
    ''' </remarks>
    Public Function InspectionOperatorsByDeletedDate(ByVal value As Date) As IQueryable(Of InspectionOperator)
        ' provider  arguments class which allow setting filters for database-calls
        Dim filterArgs As New FilterArguments
        ' adjust filter arguments for minimum delete date
        ' set date properties to the argument value only which effectively filter all the records
        ' which are deleted after the value
        filterArgs.DeletedDate(">=") = value
        Return Me.InspectionOperators(filterArgs)
    End Function
    ''' <summary>
    ''' Call the ListAsDataTable function with minimum deleted date as filter condition
    ''' </summary>
    ''' <remarks>
    ''' This Methods would be used in different functions like FetchListForCombocontrol 
    ''' which return the dataset or datatable for different purpose other than looking
    ''' </remarks>
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        ' provider  arguments class which allow setting filters for database-calls
        Dim filterArgs As New FilterArguments
        ' adjust filter arguments for minimum delete date
        ' set date properties to the argument value only which effectively filter all the records
        ' which are deleted after the value
        filterArgs.DeletedDate(">=") = value
        Return Me.ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsInspectionOperatorsByDeletedDate(ByVal value As Date) As List(Of InspectionOperator)
        ' create instance of argument class
        Dim filterArgs As New FilterArguments
        ' adjust for the deleted date filter condition
        filterArgs.DeletedDate(">=") = value
        Return Me.ListAsInspectionOperators(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        ' create instance of argument class
        Dim filterArgs As New FilterArguments
        ' adjust filter conditions for deleted date 
        filterArgs.DeletedDate(">=") = value
        ' call for the default implementaion of combocontrol which return key and displaybale value
        Return Me.FetchListForComboControl(filterArgs)
    End Function

    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filtrArgs As New InspectionOperator.FilterArguments
        With filtrArgs
            .DeletedDate(">=") = value
        End With
        ' This counts with the same DeletedDate ">=" rule as the list methods above, so counts
        ' and lists agree for the same date.
        Return Me.RecordCount(filtrArgs)
    End Function

#Region "Constructor"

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
#End Region

#Region "Init Variables"
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        ' UsesDeletedDate marks this class as soft-deleting, in step with the DeletedDate
        ' column and ReActivateRecord.
        UsesDeletedDate = True
    End Sub
#Region "Methods that were formerly in Partial Class"
    Public Const ClassNameToText As String = "Inspection Operator" ' Will be used for Error Messages, etc.
    Public Const TABLE_NAME As String = "[dbo].[InspectionOperator]"

    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  InspectionOperatorId, InspectionOperatorCode, InspectionOperatorDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[InspectionOperator]"
    End Function

    Public Overrides Property RecordData As Generic.Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Generic.Dictionary(Of Object, Object))
            ' A Nothing row is created first so that incoming data always has the typed
            ' columns defined in mDataTableInit.
            If mDataRow Is Nothing Then NewData()
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID
            ' This must run after RecordDataToDataRow, because both the new-record flag and
            ' the deleted flag are read from the freshly copied values. An Id of 0 marks the
            ' data as not yet inserted.
            mbIsNew = (CInt(mDataRow(FieldNames.InspectionOperatorId)) = 0)
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property
    ''' <summary>
    ''' This function is called when the class is initiated or cloned.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            With .Columns
                Dim mColumn As DataColumn
                ' The defaults here keep the CStr and CDate getters from meeting DBNull on a
                ' new row. For example, Id defaults to 0, which marks a record as new.
                mColumn = New DataColumn(FieldNames.InspectionOperatorId, GetType(Integer)) : mColumn.DefaultValue = 0 : .Add(mColumn)
                mColumn = New DataColumn(FieldNames.InspectionOperatorCode, GetType([String])) : mColumn.DefaultValue = "" : .Add(mColumn)
                ' The column is named by DISPLAY_FIELDNAME but read through
                ' FieldNames.InspectionOperatorDescription, so those two constants must keep
                ' the same text.
                mColumn = New DataColumn(InspectionOperator.DISPLAY_FIELDNAME, GetType([String])) : mColumn.DefaultValue = "" : .Add(mColumn)
                mColumn = New DataColumn(FieldNames.DeletedDate, GetType([DateTime])) : mColumn.DefaultValue = Constants.EmptyDateValue : .Add(mColumn)
                mColumn = New DataColumn(FieldNames.CreatedDateTime, GetType([DateTime])) : .Add(mColumn)
                ' A new row has no timestamp. Inserts only receive one from the database
                ' through the output parameter.
                mColumn = New DataColumn(FieldNames.ConcurTimeStamp, GetType([Byte]())) : mColumn.DefaultValue = Nothing : .Add(mColumn)
            End With
        End With 
    End Sub
#End Region
#End Region
#Region "FilterArguments for Database Calls"
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' An unset Id filter reads as 0, the same value used for "no key".
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.InspectionOperatorId, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.InspectionOperatorId, DbType.Int32, Value, arithOperator)
            End Set
        End Property

#Region "   Property "

        Public Property InspectionOperatorCode(Optional arithOperator As String = "=") As [String]
            Get
                Return GetFilterValue(Of [String])(TABLE_NAME, FieldNames.InspectionOperatorCode, "")
            End Get
            Set(value As [String])
                SetFilter(TABLE_NAME, FieldNames.InspectionOperatorCode, DbType.[String], value, arithOperator)
            End Set
        End Property

        Public Property InspectionOperatorDescription(Optional arithOperator As String = "=") As [String]
            Get
                Return GetFilterValue(Of [String])(TABLE_NAME, InspectionOperator.DISPLAY_FIELDNAME, "")
            End Get
            Set(value As [String])
                SetFilter(TABLE_NAME, InspectionOperator.DISPLAY_FIELDNAME, DbType.[String], value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional arithOperator As String = "=") As [DateTime]
            Get
                Return GetFilterValue(Of [DateTime])(TABLE_NAME, FieldNames.DeletedDate, Nothing)
            End Get
            Set(value As [DateTime])
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.[DateTime], value, arithOperator)
            End Set
        End Property
        Public Sub DeletedDateRangeSet(fromDate As [DateTime], toDate As [DateTime])
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub
        Public Property CreatedDateTime(Optional arithOperator As String = "=") As [DateTime]
            Get
                Return GetFilterValue(Of [DateTime])(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(value As [DateTime])
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.[DateTime], value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(fromDate As [DateTime], toDate As [DateTime])
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub
        Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As [Byte]()
            Get
                Return GetFilterValue(Of [Byte]())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(value As [Byte]())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property
#End Region

        Public Sub New()
            MyBase.New()
            ' Default Property Supplied by Radical
            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub

    End Class
#End Region

    Public Class FieldNames

        ''' <summary>
        ''' Id and InspectionOperatorId are the same column name; either can be used as the key.
        ''' </summary>
        Public Const Id As String = "InspectionOperatorId"

        Public Const InspectionOperatorId As String = "InspectionOperatorId"
        Public Const InspectionOperatorCode As String = "InspectionOperatorCode"
        Public Const InspectionOperatorDescription As String = "InspectionOperatorDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const OpenRecordSelect As String = "SELECT  InspectionOperatorId, InspectionOperatorCode, InspectionOperatorDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[InspectionOperator]"
        ''' <summary>
        ''' Retrieves a Fieldnames()  Array list
        ''' </summary>
        ''' <returns>String array of fieldnames</returns>
        ''' <remarks></remarks>
        Public Shared Function ToArray() As String()
            ' This order defines the field list used by InitDataRow and GetFieldNames. It
            ' matches the column order of the select statements.
            Return New String() {InspectionOperator.FieldNames.InspectionOperatorId, InspectionOperator.FieldNames.InspectionOperatorCode, InspectionOperator.FieldNames.InspectionOperatorDescription, InspectionOperator.FieldNames.DeletedDate, InspectionOperator.FieldNames.CreatedDateTime, InspectionOperator.FieldNames.ConcurTimeStamp}
        End Function
    End Class

End Class
