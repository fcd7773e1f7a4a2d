Option Explicit On
Option Strict On

Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Windows.Forms
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel
Imports System.Runtime.Serialization

''' <summary>The CLASS that defines the Rework Result object.</summary>
''' <CreatedDate>08/03/21</CreatedDate>
<DataContract()>
Public Class ReworkResult : Inherits BaseBusinessClass

    ''' <summary>
    ''' Public constant only used for ReportObject queries to determine
    ''' if this Class is in the FROM JOIN etc.
    ''' I'm certain this if the best name for this as it is the Field Name
    ''' mapped to the DisplayMember that is displayed in the UI for this object
    ''' </summary>
    ''' <remarks></remarks>
    Public Const DISPLAY_FIELDNAME As String = "ReworkResultDescription"
    Public Const ClassNameToText As String = "Rework Result"
    Public Const TABLE_NAME As String = "[dbo].[ReworkResult]"

    '''<summary>Used to Skip the unique check by the DataSetup object as we don't want to try
    ''' to create this record if it exists anyways.</summary>
    Public SkipDbUniquesness As Boolean

    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' The spaced alias becomes the grid column header, so renaming it changes what the UI
    ''' shows.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT ReworkResultId, ReworkResultDescription As [Rework Result Description] FROM [dbo].[ReworkResult]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ReworkResultDescription"

#Region "Class ReWorkResult.FilterArguments "

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New ReworkResult.FilterArguments
    End Function    '#### Class FilterArguments ####

#End Region '#### Class ReworkResult.FilterArguments

#Region "Public Shared Property-FieldName translation Methods"
    ''' <summary>
    ''' Used to return the OpenRecord SQL.
    ''' </summary>
    ''' <param name="m"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        ' Only these properties can be turned into column names. Any other property in a
        ' filter expression throws NotSupportedException rather than being skipped quietly.
        Select Case m.Name
            Case "ID"
                Return "ReworkResultId"
            Case "ReworkResultDescription" 'DISPLAY_FIELDNAME
                Return "ReworkResultDescription"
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

    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function
#End Region


#Region "Public ReadOnly Properties"

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Used to create a unique-identifier-name for the generic-control of the object, can be composed of multiple human-understandable values.
    ''' Used in generic controls to display or select items.
    ''' </summary>
    ''' <value></value>
    ''' <returns>String value of a represtative unique item identifier.</returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            'Just in case we need to find some way of identifying this unique object in a non technical way!
            Dim szUnique As New System.Text.StringBuilder()
            ' The builder is always empty at this point, so the result is just the
            ' description. The separator only matters if more parts are added above.
            If szUnique.Length > 0 Then
                szUnique.Append(", ")
            End If
            szUnique.Append(Me.ReworkResultDescription)
            Return szUnique.ToString
        End Get
    End Property

    ''' <summary>
    ''' Used in conjunction with Find it provides the FieldName we use to find specific records.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "ReworkResultId"
        End Get
    End Property

    ''' <summary>
    ''' Used to get the valuemember of the object.
    ''' Used to identify the valuemember of the object by return 'ReworkResultId'
    ''' </summary>
    ''' <value></value>
    ''' <returns>Return string for this object. </returns>
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "ReworkResultId"
        End Get
    End Property

    ''' <summary>
    ''' Used to get the displaymember of the object. 
    ''' We added this public member for generic control use.
    ''' For more complex objects add multiple members for the display field,
    ''' in this instance there is just the one, the Filed that was created with Always the sme as the Object Name
    ''' </summary>
    ''' <value></value>
    ''' <returns>Return string for this object. </returns>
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
    ''' Returns true if this object has been updated by another user (since you opened the record).
    ''' </summary>
    ''' <value></value>
    ''' <returns>Returns protected variable iReOpenRequired.</returns>
    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property
#End Region

#Region "Public Properties"

    ''' <summary>Persistent Identity field for current object.</summary>
    ''' <returns>Integer</returns>
    ''' <remarks></remarks>
    Public Overrides Property ID() As Object
        Get
            ' A DBNull id reads as 0, and 0 is what the rest of the class uses to mean a
            ' record not yet saved.
            If IsDBNull(mDataRow.Item("ReworkResultId")) Then
                Return 0
            Else
                Return mDataRow.Item("ReworkResultId")
            End If
        End Get
        Set(ByVal value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow.Item("ReworkResultId") = DBNull.Value
            Else
                mDataRow.Item("ReworkResultId") = value
            End If
        End Set
    End Property

    ''' <summary>Persistent field for the ReworkResultDescription.</summary>
    ''' <value></value>
    ''' <remarks></remarks>
    ''' <example><c>Me.ReworkResultDescription = "New cool name"</c>.</example>
    <DisplayName("Description")>
    <RadPropertyKey(TABLE_NAME, "ReworkResultDescription")>
    <StringLength(50)>
    <Required(ErrorMessage:="Description is required")>
    Public Property ReworkResultDescription() As String  'ReworkResultDescription
        Get
            Return CStr(mDataRow.Item(DISPLAY_FIELDNAME))
        End Get
        Set(ByVal value As String)
            ' Trim of Nothing gives an empty string in VB, so a null description is stored as
            ' "" and then fails the Required check.
            mDataRow.Item(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    ''' <summary>Not allowed to change this value unless we are a 'delete'.</summary>
    ''' <value></value>
    ''' <returns>Returns Nothing unless we have a property value.</returns>
    ''' <remarks></remarks>
    <DisplayName("Deleted Date")>
    <RadPropertyKey(TABLE_NAME, "DeletedDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As DateTime
        Get
            Return CDate(mDataRow.Item("DeletedDate"))
        End Get
        Set(ByVal value As DateTime)
            ' DateTime.MinValue, which is also what Nothing gives for a Date, is stored as the
            ' empty-date marker, so both mean not deleted.
            If value = System.DateTime.MinValue Then
                value = Constants.EmptyDateValue
            End If
            'Are we explicitly setting the delete value
            RecordIsDeleted = value <> Constants.EmptyDateValue
            mDataRow.Item("DeletedDate") = value
        End Set
    End Property

    ''' <summary>Not allowed to change this value.  <c>value = CreatedDateTime</c>.</summary>
    ''' <value>CreatedDateTime is set when object is created not by the user.</value>
    ''' <returns>Returns Nothing if value not set.</returns>
    <DisplayName("Created Date Time")>
    <RadPropertyKey(TABLE_NAME, "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            ' Nothing for a Date is DateTime.MinValue, so an unset created time reads as
            ' MinValue, not as an error.
            If IsDBNull(mDataRow.Item("CreatedDateTime")) Then
                Return Nothing
            Else
                Return CDate(mDataRow.Item("CreatedDateTime"))
            End If
        End Get
    End Property

    ''' <summary>Persistent property used for multiuse-concurrency in MSSQL.</summary>
    ''' <returns>Byte array representing ConcurTimeStamp</returns>
    ''' <remarks></remarks>
    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow.Item("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return CType(mDataRow.Item("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(ByVal value As Byte())
            mDataRow.Item("ConcurTimeStamp") = value
        End Set
    End Property
#End Region

#Region "Public Overridables"

    ''' <summary>Used to setup a new object in preparation for its insertion.</summary>
    ''' <remarks>Sets the new data tables default state.</remarks>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        ' This uses the local clock. The insert command does not send CreatedDateTime, so this
        ' value lives only in the row in memory.
        mDataRow.Item("CreatedDateTime") = System.DateTime.Now
        ' A new row starts as not deleted, with the same marker value the DeletedDate setter
        ' uses.
        mDataRow.Item("DeletedDate") = Constants.EmptyDateValue
    End Sub

    ''' <summary>Used to clone a record use the current object and clone the record.
    ''' Use this function to clone a current record to another record.
    ''' The way to use this function is as follows:
    ''' Open up the record you want to clone.
    ''' Call this function which will set this record to be NEW.
    ''' Change any required fields then save this record.
    ''' </summary>
    Public Overrides Sub Clone()
        'Setting this value back to zero effectively turns this record to be inserted into the database rather than updated.
        mbIsNew = True
        ' With OldId and the id both zero, the next SaveRecord takes the insert path. The
        ' other fields, including CreatedDateTime, are kept from the source row.
        OldId = 0
        mDataRow.Item("ReworkResultId") = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>Check to see if the record exists already on the Database.</summary>
    ''' <param name="value">Unique identifier used to test against to check if this record exists.</param>
    ''' <returns>Boolean Value</returns>
    ''' <remarks></remarks>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' DBNull means no id, so nothing is queried. Any other value must convert with CInt.
        If IsDBNull(value) Then
            Return False
        Else
            Dim filterArgs As New ReworkResult.FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id = CInt(value)
            End With
            Return RecordExists(filterArgs)
        End If
    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        ' A throwaway instance supplies a row that has this class's column defaults.
        Dim newDat As New ReworkResult(mSysArgs, mDbTransaction)
        Dim newRow As DataRow = newDat.mDataTable.NewRow
        InitDataRow(dataRow, newRow, ReworkResult.FieldNames.ToArray)
    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return ReworkResult.FieldNames.ToArray
    End Function
#End Region

#Region "Public Functions"

    ''' <summary>Used to open a record by PrimaryKey value.</summary>
    ''' <param name="value">Unique identifier used to open record an object.</param>
    ''' <returns>Return IMethodResult success of Failure</returns>
    ''' <remarks>OpenRecord is all about setting the mDataRow with the specific values.
    ''' Upon success mDataRow would be fully populated with a valid record from the Database (via typical select statement).</remarks>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' CInt of Nothing is 0, so a missing id is refused here as well as an explicit 0.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        End If
        Dim filterArgs As ReworkResult.FilterArguments = New ReworkResult.FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(value)
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Function OpenRecordByReworkResultDescription(ByVal reworkResultDescription As String) As IMethodResult
        Dim filterArgs As New ReworkResult.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .ReworkResultDescription = reworkResultDescription
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Function RecordExistsForReworkResultDescription(ByVal reworkResultDescription As String) As Boolean
        Dim filterArgs As New ReworkResult.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .ReworkResultDescription = reworkResultDescription
        End With
        Return RecordExists(filterArgs)
    End Function
#End Region

#Region "Public Function - SaveRecord + Data + Children + IsTimeStampCurrent"

    ''' <summary>If the record was loaded non catharsis then call the overload member else for catharsis just do database activities.
    ''' </summary>
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Dat.Std.2.11.0
    ''' If the record was loaded non catharsis then call the overload member else for catharsis just do db activities.
    ''' </summary>
    ''' <param name="broadCastEvents">If True record level save event will be broadcast.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim saveResult As IMethodResult = New MethodResult()
        Dim eSaveAction As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            eSaveAction = IObjectEvents.zalbeRexAction.Insert
        Else
            eSaveAction = IObjectEvents.zalbeRexAction.Update
        End If
        Select Case mSysArgs.ClientType
            ' Provider clients skip the local validation and SQL below; the provider does the
            ' save and fills in the error message.
            Case ISystemArguments.ClientTypeIndex.Catharsis, ISystemArguments.ClientTypeIndex.ThickClient
                Dim methResult As IMethodResult = New MethodResult()
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, methResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(eSaveAction, ID)
                    End If
                    methResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    methResult.Result = IMethodResult.MethodResultStatus.Unsuccessful
                End If
                Return methResult
            Case Else
                ' This is cleared first so a failed earlier attempt does not leave the flag
                ' set when validation or the save now succeeds.
                ReOpenRequired = False
                Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
                ' Database checks add to the same list as field checks, so the caller gets
                ' every problem in one result.
                ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                End If
                ' Validation runs before this shortcut, so an unchanged record can still fail
                ' on a duplicate description or a stale timestamp.
                If Not HasChanges Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful) 'nothing to do
                End If
                Try
                    Dim cmd As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    Dim rowsAffected As Integer = ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
                    ' A zero row count here means the id and timestamp pair no longer exists.
                    ' ReOpenRequired tells the caller to reload before trying again.
                    If rowsAffected = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyFailure)
                    Else
                        If mbIsNew Then
                            ' The id is known only after the insert, so it is copied back from
                            ' ReturnId before auditing and broadcasting use ID.
                            mDataRow.Item("ReworkResultId") = CInt(mDb.GetParameterValue(cmd, "ReturnId"))
                        End If
                        ' The literal is never empty, so the returned timestamp is always
                        ' stored.
                        If "ConcurTimeStamp".Length > 0 Then
                            mDataRow.Item("ConcurTimeStamp") = mDb.GetParameterValue(cmd, "ConcurTimeStamp")
                        End If
                        SaveRecordAudit(eSaveAction)
                        ' AcceptChanges comes after the audit so the audit still sees the
                        ' row's pending changes. After it, HasChanges is False until the next
                        ' edit.
                        mDataRow.AcceptChanges()
                        If broadCastEvents Then
                            Broadcast(eSaveAction, ID)
                        End If
                        ' OldId must follow the saved id, because the next update finds its
                        ' row by OldId.
                        OldId = ID
                        mbIsNew = False
                        saveResult.Result = IMethodResult.MethodResultStatus.Successful
                    End If
                Catch Ex As Exception
                    saveResult = New MethodResult("Error Saving Rework Result", Ex)
                End Try
                Return saveResult
        End Select
    End Function

    ''' <summary>Save checked list data, recieved checked/unchecked arrays of ids for the "other" object.
    ''' Needs to add, update and remove relevant links.</summary>
    ''' <param name="parentObjectTypeName"></param>
    ''' <param name="parentId">Used to pass a generic parent control ID to the parent ID.</param>
    ''' <param name="checkedValues">Integer Array</param>
    ''' <param name="unCheckedValues">Integer Array</param>
    ''' <param name="optionalArgument">Variant - Nothing is acceptable if data is not needed.</param>
    ''' <returns>Returns the save checked list results.</returns>
    Public Overrides Function SaveCheckedListData _
    (ByVal datObject As Torvovia.Interfaces.IDataObject, _
        ByVal parentObjectTypeName As String, _
        ByVal parentId As Object, _
        ByVal checkedValues() As Object, _
        ByVal unCheckedValues() As Object, _
        ByVal optionalArgument As Object) As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Catharsis, ISystemArguments.ClientTypeIndex.ThickClient
                Dim methResult As IMethodResult = New MethodResult()
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, methResult.ErrorMessage) Then
                    methResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    methResult.Result = IMethodResult.MethodResultStatus.Unsuccessful
                End If
                Return methResult
            Case Else
                Dim ParentIdToLoadBy As Integer = CInt(parentId)
                Dim filterArgs As New ReworkResult.FilterArguments
                With filterArgs

                    For i As Integer = 0 To checkedValues.Length - 1
                        Dim idToCheck As Integer = CInt(checkedValues(i))
                        .ClearFilterParameters()
                        .Id = idToCheck
                        If Not RecordExists(filterArgs) Then
                            AddNew()
                            Dim saveResult As IMethodResult = SaveRecord(False)
                            If saveResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Return saveResult
                            End If
                        End If
                    Next

                    For i As Integer = 0 To unCheckedValues.Length - 1
                        Dim idToCheck As Integer = CInt(unCheckedValues(i))
                        .ClearFilterParameters()
                        .Id = idToCheck
                        If RecordExists(filterArgs) Then
                            EnforceDelete = True
                            Dim deleteResults As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If deleteResults.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Return deleteResults
                            End If
                        End If
                    Next i

                End With

                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End Select
    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    Protected Overloads Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim myDbCommand As System.Data.Common.DbCommand
        ' The command type follows mbIsNew, but parameter direction follows bIsInsert.
        ' SaveRecord passes mbIsNew for both, and other callers must do the same or an update
        ' would lose its timestamp input.
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim cmdText As New System.Text.StringBuilder
        cmdText.Append("INSERT INTO " & TABLE_NAME & "(")
        cmdText.Append(DISPLAY_FIELDNAME)
        cmdText.Append(", DeletedDate")
        cmdText.Append(") VALUES(")
        cmdText.Append(" @ReworkResultDescription")
        cmdText.Append(", @DeletedDate")
        ' SCOPE_IDENTITY returns the identity made by this INSERT in this scope. The trailing
        ' SELECT hands both the new id and the server-generated timestamp back through output
        ' parameters.
        cmdText.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE ReworkResultId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(cmdText.ToString)
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim cmdText As New System.Text.StringBuilder
        cmdText.Append("UPDATE " & TABLE_NAME & " SET ")
        cmdText.Append(SaveRecordUpdateSQLGet())
        ' The timestamp in the WHERE clause makes the update match zero rows when another user
        ' has saved since this row was loaded. SaveRecord reads that zero row count as a
        ' concurrency failure. The row is found by OldId, not by the current ID.
        cmdText.Append(" WHERE ReworkResultId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' This reads the new ConcurTimeStamp back in the same round trip, so the object can be
        ' saved again without reopening it.
        cmdText.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE ReworkResultId=@WhereId")
        Dim myDbCommand As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(cmdText.ToString)
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return myDbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, Me.ReworkResultDescription)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)
        ' On insert the parameter is only an output and the row's old timestamp is not sent,
        ' so a cloned row's stale value does no harm. On update it carries the loaded
        ' timestamp in and the new one out.
        Dim ConcurTimeStampParam As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            ConcurTimeStampParam.Direction = ParameterDirection.Output
        Else
            ConcurTimeStampParam.Direction = ParameterDirection.InputOutput
            ConcurTimeStampParam.Value = ConcurTimeStamp
        End If
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>Used to Validate the Rework Result object before we save it.
    ''' Will overload if we need to pass arguments.</summary>
    ''' <returns>Dictionary Object contains the fault validate object and the associated error message,
    ''' blank list is return if the method passes.</returns>
    ''' <remarks>Dat.Int.Std.2.1.2</remarks>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim values As New List(Of IValidateRecordResult)
        'Required Fields
        If String.IsNullOrEmpty(Me.ReworkResultDescription) Then values.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))

        Return values
    End Function

    ''' <summary>
    ''' Used to validate unique fields, will overload to ignore keyfields (for existing record calls to save).
    ''' </summary>
    ''' <param name="errors">List of ValidateResultResult.</param>
    ''' <remarks>Dat.Int.Std.2.1.1</remarks>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        Dim filterArgs As New ReworkResult.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .ReworkResultDescription = ReworkResultDescription
            ' The record's own id is excluded, so re-saving an unchanged description does not
            ' count as a duplicate. A new record has ID 0 and is compared against all rows.
            .Id("<>") = CInt(ID)
            If RecordCount(filterArgs) > 0 Then
                errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Description already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If
        End With
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' The literal is never empty, so the database comparison always runs.
        If "ConcurTimeStamp".Length = 0 Then
            Return True
        Else
            Dim filterArgs As New ReworkResult.FilterArguments
            With filterArgs
                .ClearFilterParameters()
                ' The check uses OldId, the id the record was loaded with, to match how the
                ' update command finds the row.
                .Id = CInt(OldId)
                .ConcurTimeStamp = ConcurTimeStamp
            End With
            Return IsTimeStampCurrent(filterArgs)
        End If
    End Function

#End Region
#Region "Public Functions - DeleteRecord(s) for Delete + Children"

    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Equals(0) matches only a boxed Integer zero; a zero of another numeric type or a
        ' string continues on to OpenRecord.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & ClassNameAsWords & " & record where ReworkResultId has not been specified.")
        End If
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Catharsis, ISystemArguments.ClientTypeIndex.ThickClient
                Dim methResult As IMethodResult = New MethodResult()
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, methResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    methResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    methResult.Result = IMethodResult.MethodResultStatus.Unsuccessful
                End If
                Return methResult
            Case Else
                Try
                    Dim deleteResults As IMethodResult = OpenRecord(value)
                    ' A record whose DeletedDate is earlier than the server time counts as
                    ' already deleted and returns success without any further work, unless
                    ' EnforceDelete is set.
                    If deleteResults.Result = IMethodResult.MethodResultStatus.Successful AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                    End If
                    If deleteResults.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return deleteResults
                    End If
                    ' The steps run in order: permission check, then children, then the row
                    ' itself, and each stops at its first failure.
                    deleteResults = DeleteRecordOK(value, True)
                    If deleteResults.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return deleteResults
                    End If
                    deleteResults = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If deleteResults.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return deleteResults
                    End If
                    Dim filterArgs As ReworkResult.FilterArguments = New ReworkResult.FilterArguments()
                    With filterArgs
                        .ClearFilterParameters()
                        .Id = CInt(value)
                        Using cmd As System.Data.Common.DbCommand = CreateDeleteDbCommand(filterArgs)
                            ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
                        End Using
                        RecordIsDeleted = True
                        DeleteRecordAudit()
                        If broadCastEvents Then
                            Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                        End If
                        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                    End With 'Filter Args
                Catch Ex As Exception
                    ' SqlExceptions with this error number go through the foreign-key message
                    ' helper; every other failure gets the generic text with the exception
                    ' message.
                    If TypeOf Ex Is System.Data.SqlClient.SqlException AndAlso CType(Ex, System.Data.SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(Ex.Message), Ex)
                    Else
                        Return New MethodResult("Error Deleting 'Rework Result' Record: " & Ex.Message, Ex)
                    End If
                End Try
        End Select
    End Function

    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim deleteResults As MethodResult = New MethodResult(IMethodResult.MethodResultStatus.Failed)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Catharsis, ISystemArguments.ClientTypeIndex.ThickClient
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, deleteResults.ErrorMessage, deleteResults.WarningMessage, ignoreWarnings) Then
                    deleteResults.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    deleteResults.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return deleteResults
            Case Else
                Dim comment As String = ClassNameAsWords
                If Len(deleteResults.ErrorMessage) > 0 Then
                    Return deleteResults
                End If
                ' When warnings are ignored the method returns success before any warning text
                ' is looked at.
                If ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                End If
                If Len(deleteResults.WarningMessage) > 0 Then
                    Return deleteResults
                End If
                deleteResults.Result = IMethodResult.MethodResultStatus.Successful
                Return deleteResults
        End Select
    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New ReworkResult(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As ReworkResult.FilterArguments = New ReworkResult.FilterArguments()
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch Ex As Exception
            Return New MethodResult("Error deleting child records for Rework Result", Ex)
        End Try
    End Function

    Private Function GetDeleteFilterArguments() As ReworkResult.FilterArguments
        Dim filter As ReworkResult.FilterArguments = New ReworkResult.FilterArguments
        If EnforceDelete Then
            filter.ClearFilterParameters()
        End If
        Return filter
    End Function

#End Region

#Region "Public ReActivateRecord"
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        ' The literal is never empty, so reactivation always goes on.
        If "DeletedDate" = "" Then Return '#### Object cannot be reActivated ####
        ' A separate instance is used so this object's own row and state stay unchanged by the
        ' reactivation.
        Dim dat As New ReworkResult(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = dat.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New System.ApplicationException(result.ErrorMessage)
        End If
        'Get the deleted date of the record so that we can reactivate all records which have exactly the same value
        Dim originalDeletedDate As Date = dat.DeletedDate
        'Choose a time that comes before the original deleted date
        originalDeletedDate = originalDeletedDate.AddMinutes(-1)
        ' Setting the empty date also sets RecordIsDeleted to False through the DeletedDate
        ' setter.
        dat.DeletedDate = Constants.EmptyDateValue
        result = dat.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New System.ApplicationException(result.ErrorMessage)
        End If
        'and then re-activate all the child records
        ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
        ' This class has no child records, so there is nothing to reactivate.
        Exit Sub
    End Sub
#End Region

#Region "Public Functions - Base List"

    Public Function ReworkResults() As IQueryable(Of ReworkResult)
        Return ReworkResults(New ReworkResult.FilterArguments)
    End Function

    Private Function ReworkResults(ByVal filterArgs As IFilterArguments) As IQueryable(Of ReworkResult)
        Dim oList As New List(Of ReworkResult)
        Dim datTable As DataTable
        Dim dat As ReworkResult
        Dim szSql As String = "SELECT  ReworkResultId, ReworkResultDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ReworkResult]"
        Dim orderBySql As String = String.Empty
        Using dbCmd As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, szSql, orderBySql)
            datTable = ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
        End Using
        For Each row As DataRow In datTable.Rows
            dat = New ReworkResult(mSysArgs, mDbTransaction)
            dat.OpenRecordByDataRow(row)
            oList.Add(dat)
        Next row
        ' AsQueryable over an in-memory array means any further LINQ runs in memory against
        ' the rows already fetched, not as SQL.
        Return oList.ToArray.AsQueryable
    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New ReworkResult.FilterArguments)
    End Function

    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Catharsis, ISystemArguments.ClientTypeIndex.ThickClient
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Dim szSql, szOrderBySql, takeSQL, wherePercent As String
                ' Only the default, empty argument is supported; any other value throws rather
                ' than falling back to the default list.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        szSql = LIST_SQL
                        szOrderBySql = LIST_SQL_ORDER_BY
                        takeSQL = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select
                wherePercent = CreateWhereFromArrayList(filterArgs)
                Using cmd As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, szSql, wherePercent, szOrderBySql, takeSQL)
                    Return ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
                End Using
        End Select
    End Function
#End Region

#Region "Public Functions - Combo, ComboTest"

    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return FetchListForComboControl(New ReworkResult.FilterArguments)
    End Function

    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sqlFrom, sqlOrderBy, sqlSelect, sqlWhere As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sqlFrom = ""
                sqlOrderBy = ""
                ' The ID and Description aliases are the column names the combo control binds
                ' to.
                sqlSelect = "SELECT  [dbo].[ReworkResult].ReworkResultId As [ID], [dbo].[ReworkResult].ReworkResultDescription AS [Description] FROM [dbo].[ReworkResult]"
                sqlOrderBy = " ORDER BY [dbo].[ReworkResult].ReworkResultDescription ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        sqlWhere = CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sqlSelect, sqlWhere, sqlOrderBy, sqlFrom)
    End Function

    ''' <summary>125108 - Compares the Deleted Date and Description only.  
    ''' Relies on the name of the display field being Description 
    ''' which it should always be.</summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim checkFields() As String
        ReDim checkFields(0)
        checkFields(0) = DISPLAY_FIELDNAME
        ' The display field name is mapped to its column name before comparing. Only the
        ' description decides uniqueness in the table.
        checkFields = GetMappedFieldNames(checkFields)
        Return IsRecordUniqueInDataTable(datTable, row, checkFields)
    End Function

#End Region

#Region "Public Functions - FetchList"

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        ' A missing filter is replaced with a default one, which still carries the default
        ' DeletedDate parameter.
        If filterArgs Is Nothing Then
            filterArgs = New ReworkResult.FilterArguments
        End If
        Dim selectSql, fromSql, whereSql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                selectSql = "SELECT [dbo].[ReworkResult].ReworkResultId AS [ID], [dbo].[ReworkResult].ReworkResultDescription AS [Description], [dbo].[ReworkResult].DeletedDate AS [Deleted Date], [dbo].[ReworkResult].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[ReworkResult] "
                fromSql = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        whereSql = CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, selectSql, whereSql, orderBySql, fromSql)
    End Function
#End Region

#Region "Public Functions - DataSet Methods"

    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As System.Data.DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Catharsis, ISystemArguments.ClientTypeIndex.ThickClient
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New System.SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Catharsis, ISystemArguments.ClientTypeIndex.ThickClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function


    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Catharsis, ISystemArguments.ClientTypeIndex.ThickClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

#End Region

#Region "Public Functions - List As Objects (none transactional) + (Optional Filter Arguments) + Singular + Plural"

    ''' <summary>This function allows you to Get a list of the rework result records. 
    ''' You may want to use a FullObjectList to return a collection of 
    ''' Rework Result objects.
    ''' </summary>
    ''' <returns>This function will return a full list of 
    ''' Rework Result as objects.</returns>
    ''' <remarks></remarks>
    Public Function ListAsReworkResults() As List(Of ReworkResult)
        Return ListAsReworkResults(Nothing)
    End Function

    ''' <summary>
    ''' This function allows you to Get a list of the Rework Result records with filter arguments.
    ''' You may want to use a FullObjectList to return a collection of 
    ''' the class itself. 
    ''' </summary>
    ''' <returns>This function will return a full list of 
    ''' Rework Result objects</returns>
    ''' <remarks></remarks>
    Private Function ListAsReworkResults(ByVal filterArgs As IFilterArguments) As List(Of ReworkResult)
        Dim oList As New List(Of ReworkResult)
        Dim datTable As DataTable
        Dim dat As ReworkResult
        Dim szSql As String = "SELECT  ReworkResultId, ReworkResultDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ReworkResult]"
        Dim orderBySql As String = String.Empty
        Using dbCmd As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, szSql, orderBySql)
            datTable = ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
        End Using
        For Each row As DataRow In datTable.Rows
            dat = New ReworkResult(mSysArgs, mDbTransaction)
            dat.OpenRecordByDataRow(row)
            oList.Add(dat)
        Next row
        Return oList
    End Function
#End Region

#Region "Public Shared Property Based methods"
    Public Function ReworkResultsByDeletedDate(ByVal value As DateTime) As IQueryable(Of ReworkResult)
        Dim filterArgs As New ReworkResult.FilterArguments
        ' The comparison is inclusive: records deleted exactly at the given value are
        ' included.
        filterArgs.DeletedDate(">=") = value
        Return ReworkResults(filterArgs)
    End Function
    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New ReworkResult.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsReworkResultsByDeletedDate(ByVal value As DateTime) As List(Of ReworkResult)
        Dim filterArgs As New ReworkResult.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsReworkResults(filterArgs)
    End Function
    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New ReworkResult.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function
    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
        Dim filterArgs As New ReworkResult.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

#End Region

#Region "Public Enums"

    ''' <CreatedDate>2021-08-05</CreatedDate>
    Public Enum ReworkResultIndex
        Undefined = 0

        ''' <summary>
        ''' Scanned into the system as a pick run
        ''' </summary>
        Unprocessed = -1

        ''' <summary>
        ''' Either rotten or no good for a pick run
        ''' </summary>
        Wasted = 1

        ''' <summary>
        ''' Still saleable but not at the price/pallet level it was scanned into
        ''' </summary>
        Downgraded = 2

        ''' <summary>
        ''' Still saleable and unchanged from original price/pallet scan
        ''' </summary>
        Unchanged = 3

        ''' <summary>
        ''' Removed from the rework run when the pack is transferred
        ''' </summary>
        TransferPack = 5 ' value not given by any caller

        Waste = Wasted
    End Enum


#End Region

#Region "Constructors"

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
    ''' Sets the common properties of this object wherever it is constructed.
    ''' Avoids dulpicate code in the baseclass New functions 
    ''' </summary>
    ''' <param name="sysArgs"></param>
    ''' <param name="transaction"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        'Assign unique values to these members for their corresponding object.
        ClassNameAsWords = ClassNameToText
        ' This marks the class as using DeletedDate, matching the soft-delete handling in
        ' DeleteRecord and ReActivateRecord.
        UsesDeletedDate = True
    End Sub
#End Region

#Region "Public Overrides SQL OpenRecord- By ..StringArguments"

    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  ReworkResultId, ReworkResultDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ReworkResult]"
    End Function

#End Region

#Region "RecordData + mDataTableInit"

    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal rd As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then
                NewData()
            End If
            RecordDataToDataRow(rd, mDataRow)
            ' OldId is taken from the incoming data so a later update targets the row that was
            ' loaded.
            OldId = ID
            ' The new or existing state comes only from the id, so data with id 0 is inserted
            ' on save.
            mbIsNew = CInt(mDataRow.Item("ReworkResultId")) = 0
            ' The deleted flag is rebuilt from the data rather than carried over from before.
            RecordIsDeleted = DeletedDate <> Constants.EmptyDateValue
        End Set
    End Property

    ''' <summary>Typically, a DataBase/DataTable Access method.
    ''' Within this method you define the data table operation with it's associated default behaviour.</summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New System.Data.DataTable
        With mDataTable
            ' The defaults mean a fresh row has id 0 and counts as new, has an empty
            ' description that fails validation, and is not deleted.
            .Columns.Add(New System.Data.DataColumn("ReworkResultId", GetType(Integer)) With {.DefaultValue = 0})
            .Columns.Add(New System.Data.DataColumn(DISPLAY_FIELDNAME, GetType(String)) With {.DefaultValue = ""})
            .Columns.Add(New System.Data.DataColumn("DeletedDate", GetType(DateTime)) With {.DefaultValue = Constants.EmptyDateValue})
            ' CreatedDateTime has no default, so it stays DBNull until AddNew sets it; the
            ' getter allows for this.
            .Columns.Add(New System.Data.DataColumn("CreatedDateTime", GetType(DateTime)))
            .Columns.Add(New System.Data.DataColumn("ConcurTimeStamp", GetType(Byte())) With {.DefaultValue = Nothing})
        End With
    End Sub

#End Region

#Region "Nested Class: FilterArguments and FieldNames"

    Public Class FilterArguments : Inherits BaseFilterArguments
        Public Sub New()
            MyBase.New()
            ' Every filter starts with the default DeletedDate parameter. Callers that set
            ' other filters call ClearFilterParameters first; DeleteAllRecords does not.
            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub

        Public Overloads Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ReworkResult.TABLE_NAME, "ReworkResultId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ReworkResult.TABLE_NAME, "ReworkResultId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Overloads Property ReworkResultDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ReworkResult.TABLE_NAME, ReworkResult.DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                SetFilter(ReworkResult.TABLE_NAME, ReworkResult.DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Overloads Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(ReworkResult.TABLE_NAME, "DeletedDate", System.DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(ReworkResult.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(ReworkResult.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Overloads Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(ReworkResult.TABLE_NAME, "CreatedDateTime", System.DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(ReworkResult.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(ReworkResult.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        Public Overloads Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(ReworkResult.TABLE_NAME, "ConcurTimeStamp", CType(Nothing, Byte()))
            End Get
            Set(ByVal value As Byte())
                SetFilter(ReworkResult.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

    End Class

    Public Class FieldNames
        Public Const Id As String = "ReworkResultId"

        Public Const ReworkResultId As String = "ReworkResultId"
        Public Const ReworkResultDescription As String = "ReworkResultDescription" 'DISPLAY_FIELDNAME
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const OpenRecordSelect As String = "SELECT  ReworkResultId, ReworkResultDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ReworkResult]"

        Public Shared Function ToArray() As String()
            ' The order matches the column order in mDataTableInit. InitDataRow and
            ' GetFieldNames both depend on this list, so a new column must be added in both
            ' places.
            Return New String() { _
                "ReworkResultId",
                "ReworkResultDescription", 'DISPLAY_FIELDNAME,
                DeletedDate, ' "DeletedDate",
                CreatedDateTime, ' "CreatedDateTime",
                ConcurTimeStamp ' "ConcurTimeStamp"
                }
        End Function
    End Class

#End Region

End Class
