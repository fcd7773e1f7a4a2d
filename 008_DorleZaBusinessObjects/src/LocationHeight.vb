Option Strict On
Option Explicit On

Imports system.data
Imports System.Data.SqlClient
Imports DorleZa.BusinessObjects.LocationRow
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.BusinessObjects.Locations
Imports System.Runtime.Serialization
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel

''' <summary>
''' Holds records for location height table
''' </summary>
<DataContract()> _
Partial Public Class LocationHeight
    Inherits BaseBusinessClass

#Region "Constants"
    ''' <summary>
    ''' Name of the field that a user would search for and return as a string to the user.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "LocationHeightCode"
    ''' <summary>
    ''' The caption to be displayed on forms instead of the Class Name
    ''' </summary>
    Public Const ClassNameToText As String = "Location Height"
    ''' <summary>
    ''' Name of the table
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[LocationHeight]"
    Public SkipDbUniquesness As Boolean
    ''' <summary>
    ''' Message returned when concurrency fails
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' When using FetchList the user has provided no argument what SQL would you like to use
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT LocationHeightId, LocationHeightCode As [Location Height Code] FROM [dbo].[LocationHeight]"
    ''' <summary>
    ''' When using FetchList the user has provided no argument how would you like the results ordered
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY LocationHeightCode"


#End Region

#Region "Properties - Auto Generated"

    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New FilterArguments()
    End Function

    ''' <summary>
    ''' Return the Property's Field Name given a Property Name
    ''' </summary>
    ''' <param name="m">Member holding Property Name</param>
    ''' <returns>Property's Field Name as a String</returns>
    Public Overloads Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        ' Only these property names may appear in filter expressions. Any other name throws
        ' NotSupportedException. ID maps to the key column.
        Select Case m.Name
            Case "ID" : Return FieldNames.ID
            Case DISPLAY_FIELDNAME : Return DISPLAY_FIELDNAME
            Case FieldNames.DeletedDate : Return FieldNames.DeletedDate
            Case FieldNames.CreatedDateTime : Return FieldNames.CreatedDateTime
            Case FieldNames.ConcurTimeStamp : Return FieldNames.ConcurTimeStamp
            Case Else : Throw New NotSupportedException("Using the property '" + m.Name + "' in filter expressions is not supported.")
        End Select
    End Function

#End Region

#Region "Properties"

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        ' The code, as text, is what the record shows in lists and messages.
        Return UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim s As New System.Text.StringBuilder
            If s.Length > 0 Then
                s.Append(", ")
            End If
            s.Append(LocationHeightCode.ToString)

            Return s.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.LocationHeightId
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.LocationHeightId
        End Get
    End Property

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

    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean 'left in case a side-effect is to intercept updates
        Get
            Return MyBase.ObjectHasBeenUpdated()
        End Get
    End Property

    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow(FieldNames.LocationHeightId)) Then
                ' An unsaved row with a DBNull key reports 0, the same value as the column
                ' default.
                Return 0
            Else
                Return mDataRow(FieldNames.LocationHeightId)
            End If
        End Get
        Set(ByVal value As Object)
            ' Nothing and DBNull are both stored as DBNull.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow(FieldNames.LocationHeightId) = DBNull.Value
            Else
                mDataRow(FieldNames.LocationHeightId) = value
            End If
        End Set
    End Property

#Region "LocationHeightCode"

    ''' <summary>
    ''' Code of the location height shown to the user.<br/>
    ''' This would be considered a 'user friendly name'.
    ''' </summary>
    ''' <value>Short Text</value>
    ''' <returns>String value from database</returns>
    ''' <remarks>Does not call any validation</remarks>
    <DisplayName("Code"), _
    RadPropertyKey(LocationHeight.TABLE_NAME, FieldNames.LocationHeightCode), _
    Required(ErrorMessage:="Code is required")> _
    Public Property LocationHeightCode() As Integer
        Get
            ' The column is Integer with a default of 0, so a new row returns 0 until a code
            ' is set.
            Return CInt(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(ByVal value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = value
        End Set
    End Property

#End Region

#Region "DeletedDate"

    ''' <summary>
    ''' Date used to track deletions and reactivations
    ''' </summary>
    ''' <value>Date</value>
    ''' <returns>Date from database</returns>
    ''' <remarks>Does not call any validation</remarks>
    <DisplayName("Deleted Date"), RadPropertyKey(LocationHeight.TABLE_NAME, FieldNames.DeletedDate), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As Date
        Get
            Return CDate(mDataRow(FieldNames.DeletedDate))
        End Get
        Set(ByVal value As Date)
            ' Date's default value is stored as the shared empty-date value, so "not deleted"
            ' has one representation. RecordIsDeleted is kept in step with it.
            If value = Nothing Then
                value = Torvovia.Interfaces.Constants.EmptyDateValue
            End If
            RecordIsDeleted = (value <> Torvovia.Interfaces.Constants.EmptyDateValue)
            mDataRow(FieldNames.DeletedDate) = value
        End Set
    End Property
#End Region

#Region "CreatedDateTime"

    ''' <summary>
    ''' Date the record was created
    ''' </summary>
    ''' <value>Date</value>
    ''' <returns>Date from database</returns>
    ''' <remarks>No Remarks</remarks>
    <DisplayName("Created Date Time"), RadPropertyKey(LocationHeight.TABLE_NAME, FieldNames.CreatedDateTime), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                ' DBNull is returned as Date's default value, not as an error.
                Return Nothing
            Else
                Return CDate(mDataRow(FieldNames.CreatedDateTime))
            End If
        End Get
    End Property

#End Region

#Region "ConcurTimeStamp"

    ''' <summary>
    ''' Concurrency Stamp
    ''' </summary>
    ''' <value>Hidden</value>
    ''' <returns>Binary Stamp from database</returns>
    ''' <remarks>Does not call any validation</remarks>
    <DisplayName("Concur Time Stamp"), RadPropertyKey(LocationHeight.TABLE_NAME, FieldNames.ConcurTimeStamp), UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                ' DBNull is returned as Nothing, which marks a record whose stamp has not been
                ' read yet.
                Return Nothing
            Else
                Return CType(mDataRow(FieldNames.ConcurTimeStamp), Byte())
            End If
        End Get
        Set(ByVal value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property

#End Region

#End Region

#Region "AddNew"

    Public Overrides Sub AddNew()
        ' mbIsNew decides between INSERT and UPDATE in SaveRecordDbCommandCreate.
        mbIsNew = True   'Used to determine Insert/Update
        ' OldId is the id used in the UPDATE's WHERE clause and in the stamp check.
        OldId = 0        'Used to determine value in where statement
        RecordIsDeleted = False  'Used to set Deleted Date
        mDataRow = CreateDataRow() 'get a new DataRow, Required for Object
        ' This value stays in memory only. The INSERT sends just the code and DeletedDate, so
        ' it is not written by this class.
        mDataRow(FieldNames.CreatedDateTime) = Date.Now
        mDataRow(FieldNames.DeletedDate) = Torvovia.Interfaces.Constants.EmptyDateValue 'new records can not be pre-deleted 
    End Sub

#End Region

#Region "Clone"

    Public Overrides Sub Clone()
        mbIsNew = True   'Used to determine Insert/Update
        OldId = 0        'Used to determine value in where statement 
        ' With the id set to 0 and mbIsNew True, the next save inserts a copy with a new
        ' identity. The copied stamp is ignored because on insert it is an output only.
        mDataRow(FieldNames.Id) = 0 'With SQL Server
    End Sub
#End Region


#Region "Record Exists"

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then
            Return False
        End If

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            ' Nothing converts to 0. A value that cannot be converted to Integer throws.
            .Id("=") = CInt(value)
        End With

        Return RecordExists(CType(filterArgs, IFilterArguments))
    End Function

#End Region

#Region "InitDataRow"

    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim dtTemp As DataRow
        ' A throwaway instance supplies a new row built from this class's table definition.
        ' That row serves as the template for the listed fields.
        Dim objTemp As New LocationHeight(mSysArgs, mDbTransaction)
        dtTemp = objTemp.mDataTable.NewRow

        InitDataRow(dataRow, dtTemp, FieldNames.ToArray)
    End Sub

#End Region

#Region "GetIdByCode"

    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

#End Region

#Region "GetFieldNames"

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

#End Region


#Region "OpenRecord"

    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' Nothing also converts to 0 and is refused here.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.BadArgument, _
                                    "Unable to open record where Id has not been specified.")
        End If

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With

        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Function OpenRecordByLocationHeightCode(ByVal locationHeightCode As Integer) As IMethodResult
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .LocationHeightCode("=") = locationHeightCode
        End With

        Return OpenRecordByFilterArguments(filterArgs)
    End Function

#End Region

#Region "RecordExistsForKeys"

    Public Function RecordExistsForLocationHeightCode(ByVal locationHeightCode As Integer) As Boolean

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .LocationHeightCode("=") = locationHeightCode
        End With

        Return RecordExists(CType(filterArgs, IFilterArguments))
    End Function

#End Region

#Region "SaveRecord"

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    'This overrides the default SaveRecord function. 
    'returns MethodResult
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim result As IMethodResult = New MethodResult()
        Dim enmSoftAction As IObjectEvents.zalbeRexAction

        If mbIsNew Then
            enmSoftAction = IObjectEvents.zalbeRexAction.Insert
        Else
            enmSoftAction = IObjectEvents.zalbeRexAction.Update
        End If

        Select Case mSysArgs.ClientType
            ' For remote clients the data provider performs the whole save. Local validation,
            ' the concurrency check and the audit below do not run, and events are broadcast
            ' only when the provider reports success and broadcastEvents is True.
            Case ISystemArguments.ClientTypeIndex.WebServiceClient, ISystemArguments.ClientTypeIndex.FreshPlatformClient
                Dim WCFResult As New MethodResult()
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, WCFResult.ErrorMessage) = True Then
                    If broadCastEvents = True Then
                        Broadcast(enmSoftAction, ID)
                    End If
                    WCFResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    WCFResult.Result = IMethodResult.MethodResultStatus.FailedWithError
                End If
                Return WCFResult
        End Select


        'This line must be called by all SaveRecord functions
        ReOpenRequired = False

        'Validate Record prior to saving
        Dim lstErrors As List(Of IValidateRecordResult) = ValidateRecord()

        'did we find any validation errors.
        ValidateRecordUsingDatabase(lstErrors)

        'If errors exist, return, errors are sent to user interface and record is not saved.
        If lstErrors.Count > 0 Then
            Return New MethodResult(lstErrors)
        End If

        'check if the record has changed
        If HasChanges = False Then
            'if not changes found(either original record was edit or the object id new and no new values were set
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End If

        Try
            'Get the proper command, function handles both insert & updates
            Dim cmd As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

            'Execute Command
            If ExecuteNonQuery(mSysArgs, mDbTransaction, cmd) = 0 Then  'if no rows were affected
                ' Zero affected rows means the id/stamp pair no longer matched. ReOpenRequired
                ' tells the caller the record must be reopened before it can be saved again;
                ' the row keeps its unsaved values.
                ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
            End If

            If mbIsNew Then
                ' Only an insert produces a new identity. The output parameter can be read
                ' only after the command has executed.
                mDataRow(FieldNames.LocationHeightId) = CInt(mDb.GetParameterValue(cmd, "ReturnId"))
            End If

            If FieldNames.ConcurTimeStamp.Length > 0 Then
                ' Storing the fresh stamp lets this same object be saved again without a false
                ' concurrency error.
                mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(cmd, "ConcurTimeStamp")
            End If

            'log the changes
            SaveRecordAudit(enmSoftAction)
            ' The audit runs first, while the DataRow still holds both its original and
            ' current versions. After AcceptChanges the row has no pending changes.
            mDataRow.AcceptChanges()

            If broadCastEvents = True Then
                Broadcast(enmSoftAction, ID)
            End If

            'Set values that allow this object to behave like a new record was just opened
            OldId = ID
            mbIsNew = False

            result.Result = IMethodResult.MethodResultStatus.Successful

        Catch ex As Exception
            ' Any exception leaves mbIsNew, OldId and the row's pending changes untouched, so
            ' a retry repeats the same insert or update.
            result = New MethodResult("Error Saving Location Height", ex)
        End Try

        Return result
    End Function

#End Region

#Region " Save Methods "

    Public Overrides Function SaveCheckedListData(ByVal datObject As Torvovia.Interfaces.IDataObject, _
                                                  ByVal parentObjectTypeName As String,
                                                  ByVal parentId As Object,
                                                  ByVal checkedValues As Object(),
                                                  ByVal unCheckedValues() As Object,
                                                  ByVal optionalArgument As Object) As IMethodResult
        ' Remote clients hand the whole checked-list save to the provider and return its
        ' outcome.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebServiceClient, ISystemArguments.ClientTypeIndex.FreshPlatformClient
                Dim WCFResult As New MethodResult()
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, WCFResult.ErrorMessage) = True Then
                    WCFResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    WCFResult.Result = IMethodResult.MethodResultStatus.FailedWithError
                End If
                Return WCFResult
        End Select

        ' A parentId that cannot be converted to Integer throws here, before any record is
        ' touched.
        Dim enteredParentId As Integer = CInt(parentId)
        Dim filterArgs As New LocationHeight.FilterArguments()
        With filterArgs
            For iRow As Integer = 0 To checkedValues.Length - 1
                Dim selectedId As Integer = CInt(checkedValues(iRow))

                'code refactored to support finding 'deleted' records and saving them for reactivation.
                .ClearFilterParameters()
                If Not RecordExists(CType(filterArgs, IFilterArguments)) Then
                    'create a new record
                    AddNew()
                    Dim saveResult As IMethodResult = SaveRecord(False)
                    If saveResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return saveResult
                    End If
                End If
            Next iRow

            For iRow As Integer = 0 To unCheckedValues.Length - 1
                Dim selectedId As Integer = CInt(unCheckedValues(iRow))

                .ClearFilterParameters()
                .Id("=") = selectedId
                If RecordExists(CType(filterArgs, IFilterArguments)) Then
                    EnforceDelete = True 'during search for child records, also delete Item records for those child objects
                    Dim deleteResult As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                    If deleteResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return deleteResult
                    End If
                End If
            Next iRow
        End With

        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    End Function

#End Region

#Region "Database Access"

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges()
        End Get
    End Property

    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim cmd As System.Data.Common.DbCommand
        ' The statement type follows mbIsNew. bIsInsert only controls how the stamp parameter
        ' is set up, and SaveRecord passes the same value for both.
        If mbIsNew Then
            cmd = CreateInsertDbCommand(myDb)
        Else
            cmd = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, cmd, bIsInsert)
        Return cmd
    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sbSQL As New Text.StringBuilder

        With sbSQL
            .Append("INSERT INTO ") : .Append(TABLE_NAME) : .Append("(")
            .Append(DISPLAY_FIELDNAME) 'fieldname 
            .Append(", DeletedDate") 'fieldname 
            .Append(") VALUES(")
            .Append(" @" & DISPLAY_FIELDNAME) 'parameter name 
            .Append(", @" & FieldNames.DeletedDate) 'parameter name 
            ' SCOPE_IDENTITY only returns identities created in this batch's scope, so an
            ' insert made by a trigger cannot be mistaken for the new id. The same SELECT
            ' reads the server-generated stamp of the new row, so the object can be updated
            ' later without being reopened.
            .Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp ")
            .Append("FROM [dbo].[LocationHeight] ")
            .Append("WHERE LocationHeightId= SCOPE_IDENTITY()")
        End With

        Return myDb.GetSqlStringCommand(sbSQL.ToString)
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sbSQL As New Text.StringBuilder
        Dim cmd As System.Data.Common.DbCommand

        With sbSQL
            .Append("UPDATE ") : .Append(TABLE_NAME) : .Append(" SET ")
            .Append(SaveRecordUpdateSQLGet())

            ' The row is only updated when both the id and the concurrency stamp still match
            ' what was read at open. If another user saved in between, the stamp differs, no
            ' row is affected, and SaveRecord returns ConcurrencyError. The trailing SELECT
            ' then reads the stamp the server generated for this update into the output
            ' parameter.
            .Append(" WHERE LocationHeightId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
            .Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp ")
            .Append("FROM [dbo].[LocationHeight] ")
            .Append("WHERE LocationHeightId=@WhereId")

            cmd = myDb.GetSqlStringCommand(.ToString())
            ' The row is located by OldId, the id the record was opened or last saved with,
            ' not by the current ID value. After a successful save OldId is set to ID so the
            ' next update targets the same row.
            myDb.AddInParameter(cmd, "WhereId", DbType.Int32, OldId)

        End With

        Return cmd
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database,
                                                                   ByVal myDbCommand As System.Data.Common.DbCommand,
                                                                   ByVal bIsInsert As Boolean)


        ' The parameter names match the @-names used in both the INSERT and the UPDATE SQL.
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, LocationHeightCode)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)


        ' This parameter is added through SqlCommand, so the database must be SQL Server or
        ' the cast throws. On insert there is no stamp yet, so it is output only. On update it
        ' carries the stamp read at open into the WHERE clause and comes back holding the new
        ' stamp.
        Dim mySqlParameter As SqlParameter = CType(myDbCommand, SqlCommand).Parameters.Add("@" & FieldNames.ConcurTimeStamp, SqlDbType.Binary, 14)

        If bIsInsert Then
            mySqlParameter.Direction = ParameterDirection.Output
        Else
            mySqlParameter.Direction = ParameterDirection.InputOutput
            mySqlParameter.Value = ConcurTimeStamp
        End If

        ' Both the INSERT and the UPDATE batches assign @ReturnId, so the output parameter is
        ' needed in both cases.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

    ''' <summary>
    ''' Data Validation performed whenever Save Action is started
    ''' ie. On Save Button Click
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Function ValidateRecord() As List(Of Torvovia.Interfaces.IValidateRecordResult)
        'Create list to hold errors
        Dim setErrors As New List(Of IValidateRecordResult)

        ' Zero is the column default, so it means no code was entered. Any other value,
        ' including a negative one, passes this check.
        If LocationHeightCode = 0 Then
            setErrors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Code must be specified."))
        End If

        Return setErrors
    End Function

    ''' <summary>
    ''' checks to see if the record can be saved by querying the database for duplicates
    ''' </summary>
    ''' <param name="errors"></param>
    ''' <remarks></remarks>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .LocationHeightCode("=") = LocationHeightCode
            ' The record's own id is excluded so re-saving it with an unchanged code is not
            ' reported as a duplicate. A new record has ID 0, so every row with the same code
            ' counts.
            .Id("<>") = CInt(ID)
        End With


        If RecordCount(filterArgs) > 0 Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, _
                                                "A record with this Code already exists.  " & _
                                                "Note: Check for any deleted record(s) which may " & _
                                                "conflict and reactivate if necessary."))
        End If
        ' This check runs before the save. The UPDATE's WHERE clause repeats it, so a change
        ' made between this check and the update is still caught there.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' Has record changed since record was opened
    ''' </summary>
    ''' <returns>Returns True when the record has not been changed since it was opened</returns>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' When no stamp field name is set, the check always passes.
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            ' Compared against the id the record was opened with, together with the stamp read
            ' at that time.
            .Id("=") = CInt(OldId)
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With

        Return IsTimeStampCurrent(filterArgs)
    End Function

#End Region

#Region "DeleteRecord"

    ''' <summary>
    ''' Delete database record containing record associated with object
    ''' </summary>
    ''' <param name="value">Value</param>
    ''' <param name="broadCastEvents">True to alert uses of this object Id </param>
    ''' <param name="ignoreWarnings">Ignore all warnings, used for testing.  With ignore warning set to False user warnings are checked</param>
    ''' <returns>IMethodResult</returns>
    ''' <remarks>If a record participates in the table hierarchy, children will also be deleted</remarks>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim myResult As IMethodResult = Nothing

        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.BadArgument, _
                                    "Unable to delete " & ClassNameAsWords & " & record where " & _
                                        FieldNames.LocationHeightId & " has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebServiceClient, ISystemArguments.ClientTypeIndex.FreshPlatformClient
                Dim WCFResult As IMethodResult = New MethodResult()
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, WCFResult.ErrorMessage) = True Then
                    If broadCastEvents = True Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    WCFResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    WCFResult.Result = IMethodResult.MethodResultStatus.FailedWithError
                End If
                Return WCFResult
        End Select


        'wrap everything in a Try...Catch to handle exceptions
        Try
            'check if record exists and is the primary record
            'retrieve a handle to the record
            myResult = OpenRecord(value)

            'We now have saved prior state and can carry out deletion

            'check record is currently not deleted
            If myResult.Result = IMethodResult.MethodResultStatus.Successful AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And _
                                                EnforceDelete = False Then
                'If record is deleted skip delete action
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
            End If

            'Check if original value could be found
            If myResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return myResult
            End If

            'allow Deletetion, if related tables are either empty or have related records that are deleted
            myResult = DeleteRecordOK(value, True)
            ' DeleteRecordOK was called with ignoreWarnings True, so only errors stop the
            ' delete here, whatever ignoreWarnings the caller passed in.
            If myResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return myResult
            End If

            'allow deletion of child records which are also dependant on this record
            myResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If myResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return myResult
            End If

            'We now can delete record with confidence when no warnings are present

            Dim filterArgs As New FilterArguments()
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = CInt(value)
            End With
            Using cmd As System.Data.Common.DbCommand = CreateDeleteDbCommand(filterArgs)
                ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
            End Using
            RecordIsDeleted = True
            DeleteRecordAudit()

            If broadCastEvents = True Then
                ' The broadcast uses the id that was passed in rather than the current ID
                ' property.
                Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
            End If

            'Success, return result
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            ' This SqlException error code is reported through the foreign-key message
            ' builder. All other exceptions get the general delete message.
            If TypeOf ex Is SqlException AndAlso CType(ex, SqlException).Number = 547 Then
                Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            End If
            Return New MethodResult("Error Deleting 'Location Height' Record: " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Called by DeleteRecord function to determine if all Table records are able to be deleted based on Table relationship(s)
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns>Returns a successful result when the record may be deleted</returns>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim myResult As IMethodResult
        Dim deleteOkResult As New MethodResult(IMethodResult.MethodResultStatus.BadArgument)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebServiceClient, ISystemArguments.ClientTypeIndex.FreshPlatformClient
                ' The provider fills in both the error and the warning message. Any refusal is
                ' reported as BadArgument.
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, deleteOkResult.ErrorMessage, deleteOkResult.WarningMessage, ignoreWarnings) Then
                    deleteOkResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    deleteOkResult.Result = IMethodResult.MethodResultStatus.BadArgument
                End If
                Return deleteOkResult
        End Select

        Dim sErrorMessage As String = ClassNameAsWords
        ' An error message always blocks. A warning message blocks only when ignoreWarnings is
        ' False.
        If Len(deleteOkResult.ErrorMessage) > 0 Then
            Return deleteOkResult
        End If
        If ignoreWarnings Then
            'We are done when ignoring warnings
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End If

        If Len(deleteOkResult.WarningMessage) > 0 Then
            Return deleteOkResult
        End If

        deleteOkResult.Result = IMethodResult.MethodResultStatus.Successful
        Return deleteOkResult
    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New LocationHeight(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New Filterarguments()
        ' The filter has no conditions other than the default DeletedDate parameter added by
        ' its constructor.
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' Delete the child records associated with this table record
    ''' </summary>
    ''' <param name="value">Value</param>
    ''' <returns>Return True</returns>
    ''' <remarks>You can override this method in partial classes</remarks>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            ' This class has no child records, so this always succeeds.
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Location Height", ex)
        End Try
    End Function

    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments()
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

#End Region

#Region "ReActivate"

    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        ' With no DeletedDate field name there is nothing to reactivate, so the method returns
        ' without error.
        If FieldNames.DeletedDate.Length = 0 Then
            Exit Sub
        End If

        ' A separate instance is used so this object's row, OldId and state are not changed by
        ' the reactivation.
        Dim objTemp As New LocationHeight(mSysArgs, mDbTransaction)
        Dim deleteResult As IMethodResult = objTemp.OpenRecord(value)

        If deleteResult.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New System.ApplicationException(deleteResult.ErrorMessage)
        End If

        ' One minute earlier than the recorded deletion is passed to child reactivation as a
        ' margin. For example, a record deleted at 10:30 passes 10:29.
        Dim originalDeleteDate As Date = objTemp.DeletedDate.AddMinutes(-1)
        ' Setting the not-deleted value also clears RecordIsDeleted through the property
        ' setter.
        objTemp.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue

        ' This save goes through full validation. A duplicate code or a stale stamp makes it
        ' fail, and the failure is thrown as an ApplicationException.
        deleteResult = objTemp.SaveRecord()

        If deleteResult.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New ApplicationException(deleteResult.ErrorMessage)
        End If

        ReActivateChildRecords(value, originalDeleteDate)

    End Sub

    ''' <summary>
    ''' No child tables are reactivated for this class.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
        'Reactivate child tables logically related to this table
    End Sub


#End Region

#Region "FetchList / List"

#Region "LocationHeights"

    Public Function LocationHeights() As IQueryable(Of LocationHeight)
        Return LocationHeights(New LocationHeight.FilterArguments())
    End Function

    Private Function LocationHeights(ByVal filterArgs As IFilterArguments) As IQueryable(Of LocationHeight)
        Dim oList As New List(Of LocationHeight)
        Dim dt As System.Data.DataTable
        Dim objR As LocationHeight

        ' The filter alone supplies the WHERE clause, so no extra condition text is passed.
        Dim sSQL As String = FieldNames.OpenRecordSelect
        Dim sWhere As String = String.Empty
        'uses filter only
        Using cmd As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sWhere)

            dt = ExecuteDataTable(mSysArgs, mDbTransaction, cmd)

        End Using

        For Each row As DataRow In dt.Rows
            objR = New LocationHeight(mSysArgs, mDbTransaction)
            objR.OpenRecordByDataRow(row)
            oList.Add(objR)
        Next
        ' All rows are already loaded at this point, so queries over the result run in memory.
        Return oList.ToArray.AsQueryable
    End Function

#End Region

#Region "ListAsDataTable"

    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        Return ListAsDataTable(New LocationHeight.FilterArguments())
    End Function

    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
        Dim sSQL As String
        Dim sOrderBy As String
        Dim sFrom As String
        Dim sWhere As String
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebServiceClient, ISystemArguments.ClientTypeIndex.FreshPlatformClient
                ' Remote clients receive the provider's table. The SQL below is used only
                ' locally.
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        ' Only the empty OptionalStringArgument is supported. Any other value throws a
        ' SystemException before a query is built.
        Select Case filterArgs.OptionalStringArgument
            Case "" 'default select statement
                'do not change the below definitions
                sSQL = LIST_SQL
                sOrderBy = LIST_SQL_ORDER_BY
                sFrom = ""
            Case Else 'handle any other user cases here and create a new "Case"
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        sWhere = CreateWhereFromArrayList(filterArgs)

        'uses filter only
        Using cmd As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sWhere, sOrderBy, sFrom)

            Return ExecuteDataTable(mSysArgs, mDbTransaction, cmd)

        End Using

    End Function

#End Region

#End Region

#Region "FetchListForComboControl"

    ''' <summary>
    ''' Used to return values that will populate a combo box
    ''' These values should be based on a predetermined SQL where clause passed to this sub
    ''' Return object should be: 
    '''         ID column represents the value field which is the primary key in the table
    '''         CODE column represents the field that a user would search for and is normally text
    ''' requirement may be that this returns records which are enabled and currently active between a range of dates
    ''' </summary>
    ''' <returns>Datatable</returns>
    ''' <remarks>Default orderby is BY CODE</remarks>
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New LocationHeight.FilterArguments)
    End Function

    ''' <summary>
    ''' Used to return values that will populate a combo box
    ''' These values should be based on a predetermined SQL where clause passed to this function
    ''' Return object should be: 
    '''         ID column represents the value field which is the primary key in the table
    '''         CODE column represents the field that a user would search for and is normally text
    ''' requirement may be that this returns records which are enabled and currently active between a range of dates
    ''' </summary>
    ''' <returns>Datatable</returns>
    ''' <remarks><para>Default orderby is BY CODE</para>
    ''' <para>rad controls use CODE, ID as store 1, 2, USER does not see ID BUT does see CODE</para></remarks>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sSQL, sOrderBy, sGroupBy, sWhere As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sGroupBy = ""
                sOrderBy = ""
                '1) the ID field MUST be called ID, the ID represents the value
                '2) The CODE field should display the text for this record
                sSQL = "SELECT " & _
                        " [dbo].[LocationHeight].LocationHeightId As [ID], " & _
                        "[dbo].[LocationHeight].LocationHeightCode AS [Code]" & _
                    " FROM [dbo].[LocationHeight]" 'the base SQL statement to fetch data

                'refer to table name and spin cap field name
                sOrderBy = " ORDER BY [dbo].[LocationHeight].LocationHeightCode ASC" 'adjust, default is ASC for CODE

            Case Else 'handle any other user cases here and create a new "Case"
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        sWhere = CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, sSQL, sWhere, sOrderBy, sGroupBy)
    End Function

    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        ' Uniqueness in a data table is tested on the code alone. The name is first mapped to
        ' the table's column name.
        Dim uniqueColumns As String() = New String() {FieldNames.LocationHeightCode}
        uniqueColumns = GetMappedFieldNames(uniqueColumns)
        Return IsRecordUniqueInDataTable(datTable, row, uniqueColumns)
    End Function

#End Region

#Region "FetchList Advanced Version"

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySQL As String = String.Empty
        Return FetchList(filterArgs, orderBySQL)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        ' A missing filter is replaced with a new one, which carries the default DeletedDate
        ' parameter.
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments()
        End If
        Dim sSQL, sGroupBy, sWhere As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                '1) the ID field MUST be called ID, the ID represents the value
                '2) The next field should be the one the user searches on
                sSQL = "SELECT " & _
                        "[dbo].[LocationHeight].LocationHeightId AS [ID], " & _
                        "[dbo].[LocationHeight].LocationHeightCode AS [Code], " & _
                        "[dbo].[LocationHeight].DeletedDate AS [Deleted Date], " & _
                        "[dbo].[LocationHeight].ConcurTimeStamp AS [Concur Time Stamp]" & _
                    " FROM [dbo].[LocationHeight] "
                sGroupBy = ""
            Case Else 'handle any other user cases here and create a new "Case"
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        sWhere = CreateWhereFromArrayList(filterArgs)

        ' When orderBySql is empty, no ORDER BY is added, so row order is not guaranteed.
        Return FetchList(filterArgs, sSQL, sWhere, orderBySql, sGroupBy)

    End Function

    ''' <summary>
    ''' Used to obtain a dataset populated with data from the database.
    ''' </summary>
    ''' <param name="fetchName">The FetchName parameter should be used by a UI if the UI has more than one way to fetch and update a dataset.</param>
    ''' <param name="filterArgs">The filterArgs parameter is usually a subclass of the standard FilterArguments object.  
    ''' This object should be used by code in your partial class to dynamically create WHERE and JOIN portions of your SQL statement.</param>
    ''' <returns>Method returns a dataset.</returns>
    ''' <remarks>Process
    ''' <list type="number">
    ''' <item><description>Start in your underlying partial class.  <code>ex. Customer.vb</code></description></item>
    ''' <item><description>Create a SQL Statement(s) and build your Dataset</description></item>
    ''' <item><description>Create code to Fetch your data</description></item>
    ''' </list></remarks>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        'get result from WCF call directly
        Select Case mSysArgs.ClientType
            ' Only remote clients can fetch a DataSet. Local use always throws.
            Case ISystemArguments.ClientTypeIndex.WebServiceClient, ISystemArguments.ClientTypeIndex.FreshPlatformClient
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End Select

        'handle any other user cases here and create a new "Case"
        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name)
    End Function

    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebServiceClient, ISystemArguments.ClientTypeIndex.FreshPlatformClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End Select

        'handle any other user cases here and create a new "Case"
        errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType.Name
        ' Local clients always get False, with the reason given in errmsg.
        Return False
    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebServiceClient, ISystemArguments.ClientTypeIndex.FreshPlatformClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        End Select

        'handle any other user cases here and create a new "Case"
        errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name
        Return False
    End Function

#End Region

#Region "ListAsLocationHeights"
    Public Function ListAsLocationHeights() As List(Of LocationHeight)
        ' Nothing is passed as the filter, so the list is built from OpenRecordSelect with no
        ' filter conditions added here.
        Return ListAsLocationHeights(Nothing)
    End Function

    Private Function ListAsLocationHeights(ByVal filterArgs As IFilterArguments) As List(Of LocationHeight)
        Dim oList As New List(Of LocationHeight)
        Dim dt As System.Data.DataTable
        Dim objR As LocationHeight

        Dim sSQL As String = FieldNames.OpenRecordSelect
        Dim sWhere As String = String.Empty
        'uses filter only
        Using cmd As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sWhere)

            dt = ExecuteDataTable(mSysArgs, mDbTransaction, cmd)

        End Using

        For Each row As DataRow In dt.Rows
            objR = New LocationHeight(mSysArgs, mDbTransaction)
            objR.OpenRecordByDataRow(row)
            oList.Add(objR)
        Next
        Return oList
    End Function

#End Region

#Region "CUSTOMER LONG LIST"

    Public Function LocationHeightsByDeletedDate(ByVal value As Date) As IQueryable(Of LocationHeight)
        Dim filterArgs As New FilterArguments()
        ' A record counts as active at a date when its DeletedDate is not before that date,
        ' the same rule DeleteRecord uses against the server date. Passing today's date lists
        ' the records still active today.
        filterArgs.DeletedDate(">=") = value

        Return Me.LocationHeights(filterArgs)
    End Function


    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value

        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsLocationHeightsByDeletedDate(ByVal value As Date) As List(Of LocationHeight)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value

        Return ListAsLocationHeights(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value

        Return FetchListForComboControl(filterArgs)
    End Function


    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value

        Return RecordCount(filterArgs)
    End Function

#End Region

#Region "NEW/NEWDATA/Default ViewOrder - DO NOT TOUCH"

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub
    ''' <summary>
    ''' Creates a new business object with new DataTable
    ''' </summary>
    ''' <param name="transaction">DatabaseTransaction</param>
    ''' <remarks>Mandatory called by all object functions supporting Transactions</remarks>
    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub
    ''' <summary>
    ''' Creates a new business object with new DataTable
    ''' </summary>
    ''' <param name="Transaction">DatabaseTransaction</param>
    ''' <remarks>Mandatory called by all object functions supporting Transactions</remarks>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    'DO NOT REMOVE
    ''' <summary>
    ''' Initializes all variables used by New COMMON
    ''' </summary>
    ''' <remarks>Overrides needed to initialize all variables and properties.</remarks>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)

        'Arguments
        MyBase.NewCommon(sysArgs, transaction)

        'Properties
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True

    End Sub

    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Collections.Generic.Dictionary(Of Object, Object))
            ' A row is created first when none exists yet, because the incoming values are
            ' copied into it.
            If mDataRow Is Nothing Then
                NewData()
            End If
            RecordDataToDataRow(value, mDataRow)
            OldId = ID
            ' An id of 0 marks the record as unsaved, so the next save is an INSERT. OldId is
            ' taken from the incoming data so a later UPDATE targets that id.
            mbIsNew = (CInt(mDataRow(FieldNames.LocationHeightId)) = 0)
            ' RecordIsDeleted is derived from the data rather than copied, so it always agrees
            ' with DeletedDate.
            RecordIsDeleted = (DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)
        End Set
    End Property

#End Region

#Region "Property->Field Mappings"

#Region "FilterArguments"

    Partial Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Sub New()
            MyBase.New()
            ' Every filter starts with the default DeletedDate parameter. Even a filter with
            ' nothing else set still carries it.
            AddDefaultDeletedDateParameter(LocationHeight.TABLE_NAME, FieldNames.DeletedDate)
        End Sub
        'DO NOT REMOVE
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no Id filter has been set.
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.LocationHeightId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.LocationHeightId, DbType.Int32, value, arithOperator)
            End Set
        End Property

#Region "LocationHeightCode"

        Public Property LocationHeightCode(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property

#End Region

#Region "DeletedDate"

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

#End Region

#Region "CreatedDateTime"

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

#End Region

#Region "ConcurTimeStamp"

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

#End Region

    End Class

#End Region

    Public Class FieldNames
        ''' <summary>
        ''' Id is an alias for the key column; Clone writes the key through it.
        ''' </summary>
        Public Const Id As String = FieldNames.LocationHeightId
        Public Const LocationHeightId As String = "LocationHeightId"
        Public Const LocationHeightCode As String = DISPLAY_FIELDNAME
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        ''' <summary>
        ''' This select lists the same five columns as ToArray and mDataTableInit. A new column
        ''' must be added to all three.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  LocationHeightId, LocationHeightCode, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[LocationHeight]"

        Public Shared Function ToArray() As String()
            Return New String() {FieldNames.LocationHeightId, _
                                 FieldNames.LocationHeightCode, _
                                 FieldNames.DeletedDate, _
                                 FieldNames.CreatedDateTime, _
                                 FieldNames.ConcurTimeStamp}
        End Function
    End Class
#End Region

#Region "Data"

    ''' <summary>
    ''' Column Names match Field Names in Database
    ''' </summary>
    ''' <remarks>All columns are populated even if field is not in database</remarks>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            Dim col As DataColumn
            col = New DataColumn(FieldNames.LocationHeightId, GetType(Integer))
            ' A default of 0 means the record has not been saved. RecordData uses it to set
            ' mbIsNew, and OpenRecord refuses it.
            col.DefaultValue = 0
            .Columns.Add(col)

            ' A default of 0 is what ValidateRecord reports as a missing code.
            col = New DataColumn(DISPLAY_FIELDNAME, GetType(Integer))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn(FieldNames.DeletedDate, GetType(Date))
            ' New rows start as not deleted.
            col.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(col)

            col = New DataColumn(FieldNames.CreatedDateTime, GetType(Date))
            ' There is no default, so this stays DBNull until it is set, and the property then
            ' returns Date's default value.
            .Columns.Add(col)

            ' The stamp is empty until the first save writes the server's value back.
            col = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            col.DefaultValue = Nothing
            .Columns.Add(col)

        End With
    End Sub


#End Region

#Region "Child Object"

    Public Function FetchListForComboControlByDeletedDatebyLocationRowId(ByVal deletedDate As DateTime, ByVal locationRowId As Integer) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        ' The parameter targets the LocationRow table, which is in the join, so only heights
        ' linked to that row are returned.
        filterArgs.AddParameter("[dbo].[LocationRow]", "locationRowId", DbType.Int32, locationRowId, "=")
        Dim datTable As DataTable = FetchListForComboControlByLocationRoomId(filterArgs)

        Return datTable

    End Function

    ''' <summary>
    ''' Used to return values that will populate a combo box
    ''' These values should be based on a predetermined SQL where clause passed to this function
    ''' Return object should be: 
    '''         ID column represents the value field which is the primary key in the table
    '''         CODE column represents the field that a user would search for and is normally text
    ''' requirement may be that this returns records which are enabled and currently active between a range of dates
    ''' </summary>
    ''' <returns>Datatable</returns>
    ''' <remarks><para>Default orderby is BY CODE</para>
    ''' <para>rad controls use CODE, ID as store 1, 2, USER does not see ID BUT does see CODE</para></remarks>
    Public Function FetchListForComboControlByLocationRoomId(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sSQL, sOrderBy, sGroupBy, sWhere As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sOrderBy = ""
                '1) the ID field MUST be called ID, the ID represents the value
                '2) The CODE field should display the text for this record
                sSQL = "SELECT        LocationHeight.LocationHeightId, LocationHeight.LocationHeightCode
                               FROM          LocationRow INNER JOIN
                                             LocationRowToLocationHeight ON LocationRow.LocationRowId = LocationRowToLocationHeight.LocationRowId INNER JOIN
                                             LocationHeight ON LocationRowToLocationHeight.LocationHeightId = LocationHeight.LocationHeightId"


                'refer to table name and spin cap field name
                sOrderBy = " ORDER BY [dbo].[LocationHeight].LocationHeightCode ASC" 'adjust, default is ASC for CODE

                ' Grouping yields one row per height even when the link table holds the same
                ' row/height pair more than once.
                sGroupBy = " GROUP BY LocationHeight.LocationHeightId, LocationHeight.LocationHeightCode"

            Case Else 'handle any other user cases here and create a new "Case"
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        sWhere = CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, sSQL, sWhere, sOrderBy, sGroupBy)
    End Function
#End Region


End Class
