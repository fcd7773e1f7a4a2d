' Wraps one row of the CustomFileFormatMappingFormatType table in a DataRow (mDataRow) shaped by
' mDataTableInit, and reads, saves, lists and deletes such rows. It does this either through
' direct SQL or, for web-service and WCF clients, by passing the whole call to
' mSysArgs.DalvaVanProvider. Saving runs field validation, then a database uniqueness and
' timestamp check, then an INSERT or a timestamp-guarded UPDATE whose output parameters write the
' new key and ConcurTimeStamp back into mDataRow. OldId, mbIsNew and RecordIsDeleted are shared
' state: AddNew, Clone, RecordData and a successful save set them, and the UPDATE command and the
' timestamp check read OldId. The nested FilterArguments class builds the criteria for lookups,
' FieldNames holds the column names, and GetFormatString turns a format type value into a .NET
' format string.
Imports DorleZa.BusinessObjects.CustomFileFormatMappingFormatType

''' <summary>
''' Business object for one row of the format type lookup. It works on mDataRow, saves with a
''' timestamp concurrency check, and hands work to DalvaVanProvider for web and WCF service clients.
''' </summary>
<Global.System.Runtime.Serialization.DataContractAttribute()>
Public Class CustomFileFormatMappingFormatType
    Inherits Torvovia.Core.BaseBusinessClass

#Region " Constants "

    ''' <summary>
    ''' Doubles as the description column name, the DataRow column key, the SQL parameter name and
    ''' the find/display member, so changing it changes all of these at once.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME = "CustomFileFormatMappingFormatTypeDescription"
    Public Const ClassNameToText As String = "Custom File Format Mapping Format Type"
    Public Const TABLE_NAME As String = "[dbo].[CustomFileFormatMappingFormatType]"

#End Region

#Region " Class Variables "

    Public SkipDbUniquesness As Boolean
    ''' <summary>
    ''' Reported against the ConcurTimeStamp field by ValidateRecordUsingDatabase when
    ''' IsTimeStampCurrent returns False.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Gives the description column a spaced caption in the listed DataTable; ListAsDataTable adds
    ''' the WHERE built from the filter arguments and then LIST_SQL_ORDER_BY.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT CustomFileFormatMappingFormatTypeId, CustomFileFormatMappingFormatTypeDescription As [Custom File Format Mapping Format Type Description] FROM [dbo].[CustomFileFormatMappingFormatType]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY CustomFileFormatMappingFormatTypeDescription"

#End Region

#Region " Inherited Properties "

    ''' <summary>
    ''' Returns this type's own FilterArguments, whose constructor registers the default DeletedDate
    ''' parameter, so callers working through the base class get the same starting criteria as the
    ''' typed helpers here.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Maps a property used in a filter expression to its column; for example, a member named ID
    ''' maps to CustomFileFormatMappingFormatTypeId. Only the five listed names are accepted. Any
    ''' other member, such as UniqueDescription, raises NotSupportedException rather than producing
    ''' an unknown column.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return CustomFileFormatMappingFormatType.FieldNames.CustomFileFormatMappingFormatTypeId
            Case DISPLAY_FIELDNAME
                Return CustomFileFormatMappingFormatType.DISPLAY_FIELDNAME
            Case "DeletedDate"
                Return CustomFileFormatMappingFormatType.FieldNames.DeletedDate
            Case "CreatedDateTime"
                Return CustomFileFormatMappingFormatType.FieldNames.CreatedDateTime
            Case "ConcurTimeStamp"
                Return CustomFileFormatMappingFormatType.FieldNames.ConcurTimeStamp
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Returns the description text, so controls that call ToString show the same value as
    ''' UniqueDescription.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Built from the description alone, so an empty description yields an empty string.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sbUniqueString As New System.Text.StringBuilder
            If sbUniqueString.Length > 0 Then
                sbUniqueString.Append(", ")
            End If
            sbUniqueString.Append(CustomFileFormatMappingFormatTypeDescription)
            Return sbUniqueString.ToString
        End Get
    End Property

    ''' <summary>
    ''' Find and display both use the description column, while ValueMember uses the key. A bound
    ''' combo therefore shows the description and hands back the Id.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.CustomFileFormatMappingFormatTypeId
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return CustomFileFormatMappingFormatType.FieldNames.CustomFileFormatMappingFormatTypeId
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

    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' The getter turns a DBNull key into 0, the value that OpenRecord, DeleteRecord and the
    ''' RecordData setter treat as no record. The setter stores DBNull for Nothing or DBNull.
    ''' Otherwise it writes the value as given, which must convert to the Integer column or the
    ''' DataRow assignment fails.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow(CustomFileFormatMappingFormatType.FieldNames.CustomFileFormatMappingFormatTypeId)) Then
                Return 0
            Else
                Return mDataRow(CustomFileFormatMappingFormatType.FieldNames.CustomFileFormatMappingFormatTypeId)
            End If
        End Get
        Set(Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow(CustomFileFormatMappingFormatType.FieldNames.CustomFileFormatMappingFormatTypeId) = DBNull.Value
            Else
                mDataRow(CustomFileFormatMappingFormatType.FieldNames.CustomFileFormatMappingFormatTypeId) = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The annotations declare a 50-character limit and a required value. The setter trims, so "
    ''' Date  " is stored as "Date". VB Trim also turns Nothing into an empty string, which then
    ''' fails ValidateRecord.
    ''' </summary>
    <System.ComponentModel.DisplayName("Description")>
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[CustomFileFormatMappingFormatType]", "CustomFileFormatMappingFormatTypeDescription"),
    System.ComponentModel.DataAnnotations.StringLength(50),
    System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Description is required")>
    Public Property CustomFileFormatMappingFormatTypeDescription() As String
        Get
            Return mDataRow(CustomFileFormatMappingFormatType.DISPLAY_FIELDNAME)
        End Get
        Set(value As String)
            mDataRow(CustomFileFormatMappingFormatType.DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Date.MinValue, which an unset Date holds, is replaced by Constants.EmptyDateValue before
    ''' storing. RecordIsDeleted is recalculated on every set, so any value other than
    ''' EmptyDateValue marks the record deleted.
    ''' </summary>
    <System.ComponentModel.DisplayName("Deleted Date")>
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[CustomFileFormatMappingFormatType]", "DeletedDate"),
    System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return mDataRow(CustomFileFormatMappingFormatType.FieldNames.DeletedDate)
        End Get
        Set(Value As Date)
            If Value = Date.MinValue Then
                Value = Torvovia.Interfaces.Constants.EmptyDateValue
            End If

            RecordIsDeleted = (Value <> Torvovia.Interfaces.Constants.EmptyDateValue)
            mDataRow(CustomFileFormatMappingFormatType.FieldNames.DeletedDate) = Value
        End Set
    End Property

    ''' <summary>
    ''' AddNew stamps this with the local clock. The mDataTableInit column has no default, so a row
    ''' that never had it set holds DBNull and the getter returns Nothing, which for a Date is
    ''' Date.MinValue.
    ''' </summary>
    <System.ComponentModel.DisplayName("Created Date Time")>
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[CustomFileFormatMappingFormatType]", "CreatedDateTime"),
    System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            If IsDBNull(mDataRow(CustomFileFormatMappingFormatType.FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                Return mDataRow(CustomFileFormatMappingFormatType.FieldNames.CreatedDateTime)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Holds the row version used for optimistic concurrency.
    ''' SaveRecordDbCommandCreateAddParameters sends it into the UPDATE, and SaveRecord overwrites
    ''' it with the value read back after each successful write.
    ''' </summary>
    <System.ComponentModel.DisplayName("Concur Time Stamp")>
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[CustomFileFormatMappingFormatType]", "ConcurTimeStamp"),
    System.ComponentModel.DataAnnotations.UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow(CustomFileFormatMappingFormatType.FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return mDataRow(CustomFileFormatMappingFormatType.FieldNames.ConcurTimeStamp)
            End If
        End Get
        Set(Value As Byte())
            mDataRow(CustomFileFormatMappingFormatType.FieldNames.ConcurTimeStamp) = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting mbIsNew and zeroing OldId makes the next SaveRecord build the INSERT command. The
    ''' mDataTableInit defaults already give Id 0, an empty description and EmptyDateValue, so the
    ''' explicit DeletedDate assignment keeps that same value.
    ''' </summary>
    Public Overrides Sub AddNew()
        'this will create a new row and assign default values if any have been specified
        Me.mbIsNew = True
        Me.OldId = 0
        Me.RecordIsDeleted = False
        Me.mDataRow = CreateDataRow()
        Me.mDataRow(CustomFileFormatMappingFormatType.FieldNames.CreatedDateTime) = DateTime.Now()
        '-Deleted Date
        mDataRow(CustomFileFormatMappingFormatType.FieldNames.DeletedDate) = Torvovia.Interfaces.Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps the loaded description and dates but zeroes the key and marks the object new, so the
    ''' next SaveRecord inserts a copy. The copied description is then compared by
    ''' ValidateRecordUsingDatabase against every other Id, including the source row's.
    ''' </summary>
    Public Overrides Sub Clone()
        Me.mbIsNew = True
        Me.OldId = 0
        Me.mDataRow(CustomFileFormatMappingFormatType.FieldNames.CustomFileFormatMappingFormatTypeId) = 0
        'N/A
    End Sub

    Public Overrides Function RecordExists(filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Returns False for DBNull without querying. Other values go through CInt, so a non-numeric
    ''' value throws; the filter is cleared before the Id criterion is added.
    ''' </summary>
    Public Overrides Function RecordExists(value As Object) As Boolean
        If IsDBNull(value) Then
            Return False
        Else
            Dim filterArgs As New CustomFileFormatMappingFormatType.FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = CInt(value)
            End With
            Return RecordExists(filterArgs)
        End If
    End Function

    ''' <summary>
    ''' Builds a blank row from a separate instance's mDataTable so the target has this table's
    ''' columns. The base InitDataRow then fills it from the given row using the FieldNames list.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim newDataRow As DataRow = New CustomFileFormatMappingFormatType(Me.mSysArgs, Me.mDbTransaction).mDataTable.NewRow
        InitDataRow(dataRow, newDataRow, CustomFileFormatMappingFormatType.FieldNames.ToArray)
        'no need to assign values from dataRow to newDataRow as this should be handled by above
    End Sub

    ''' <summary>
    ''' Delegates to the base lookup typed as Integer, matching the Integer key column.
    ''' </summary>
    Public Function GetIdByCode(value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return CustomFileFormatMappingFormatType.FieldNames.ToArray
    End Function

    ''' <summary>
    ''' CInt(Nothing) is 0, so both a missing value and an explicit 0 return the DeleteError result
    ''' without querying. Any other value opens the record with that Id through
    ''' OpenRecordByFilterArguments.
    ''' </summary>
    Public Overrides Function OpenRecord(value As Object) As Torvovia.Interfaces.IMethodResult
        If CInt(value) = 0 Then
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.DeleteError, "Unable to open record where Id has not been specified.")
        Else
            Dim filterArgs As New CustomFileFormatMappingFormatType.FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = CInt(value)
            End With
            Return OpenRecordByFilterArguments(filterArgs)
        End If
    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Looks up by exact description with the = operator, after clearing the filter so this is the
    ''' only criterion set here.
    ''' </summary>
    Public Function OpenRecordByCustomFileFormatMappingFormatTypeDescription(customFileFormatMappingFormatTypeDescription As String) As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As New CustomFileFormatMappingFormatType.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .CustomFileFormatMappingFormatTypeDescription("=") = customFileFormatMappingFormatTypeDescription
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Uses the same description criterion as
    ''' OpenRecordByCustomFileFormatMappingFormatTypeDescription but only tests for existence,
    ''' without loading the row.
    ''' </summary>
    Public Function RecordExistsForCustomFileFormatMappingFormatTypeDescription(customFileFormatMappingFormatTypeDescription As String) As Boolean
        Dim filterArgs As New CustomFileFormatMappingFormatType.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .CustomFileFormatMappingFormatTypeDescription("=") = customFileFormatMappingFormatTypeDescription
        End With
        Return RecordExists(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Web-service and WCF clients hand the whole save to DalvaVanProvider and return straight
    ''' after it. Only the local path below validates, runs SQL and updates the row. The action is
    ''' chosen before the branch, so both paths broadcast Inserted for a new record and Updated
    ''' otherwise.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim result As Torvovia.Interfaces.IMethodResult = New Torvovia.Core.MethodResult
        'Save Record Audit Tasks, insert or update
        Dim action As Torvovia.Interfaces.IObjectEvents.zalbeRexAction
        If mbIsNew Then
            action = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Inserted
        Else
            action = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Updated
        End If
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.AspWebServiceClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WCFServiceClient
                Dim methodResult As New Torvovia.Core.MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, methodResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Me.Broadcast(action, Me.ID)
                    End If
                    methodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK
                Else
                    methodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.SaveError
                End If
                Return methodResult
        End Select
        ' Cleared here and set again only when the UPDATE matches no row, so callers can tell that
        ' the in-memory copy must be reloaded.
        ReOpenRequired = False
        'Validate Record 
        Dim errors As List(Of Torvovia.Interfaces.IValidateRecordResult) = ValidateRecord()

        'this is done to we can capture uniqueness test before SQL Server
        ValidateRecordUsingDatabase(errors)

        ' Any field or database error stops the save before SQL runs; the errors are returned
        ' inside the MethodResult.
        If errors.Count > 0 Then
            Return New Torvovia.Core.MethodResult(errors)
        End If
        ' With no pending changes, the save reports OK without a database round trip.
        If Not Me.HasChanges Then
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK)
        End If
        'Save Record
        Try
            ' SaveRecordDbCommandCreate picks INSERT or UPDATE from mbIsNew and sets the
            ' ConcurTimeStamp parameter direction from the flag passed in. Passing mbIsNew here
            ' keeps the two in agreement.
            Dim myDbCmd As Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
            Dim result1 As Integer = Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCmd)
            ' Zero affected rows means the UPDATE's WHERE on Id and ConcurTimeStamp matched
            ' nothing, for example because the stored timestamp changed after this copy was read.
            ' The save then returns UpdateConcurrencyError and flags ReOpenRequired.
            If result1 = 0 Then
                Me.ReOpenRequired = True
                Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.UpdateConcurrencyError)
            End If
            ' Only inserts read ReturnId back, because the INSERT batch fills it from
            ' SCOPE_IDENTITY(). For example, a new row given identity 12 sets the key column to 12
            ' before OldId is copied from it.
            If mbIsNew Then
                mDataRow(CustomFileFormatMappingFormatType.FieldNames.CustomFileFormatMappingFormatTypeId) = CInt(mDb.GetParameterValue(myDbCmd, "ReturnId"))
            End If
            ' The FieldNames constant is non-empty, so this branch runs every time. mDataRow gets
            ' the row version the batch selected after the write, ready for the next UPDATE's
            ' WHERE.
            If CustomFileFormatMappingFormatType.FieldNames.ConcurTimeStamp.Length > 0 Then
                mDataRow(CustomFileFormatMappingFormatType.FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCmd, "ConcurTimeStamp")
            End If

            'Save Record Audit Tasks, insert or update
            Me.SaveRecordAudit(action)

            ' AcceptChanges follows SaveRecordAudit, so the row still holds its original and
            ' proposed versions while the audit runs. After this call the row counts as unchanged.
            mDataRow.AcceptChanges()
            If broadCastEvents = True Then
                Me.Broadcast(action, Me.ID)
            End If
            ' OldId now equals the stored key, which the next UPDATE uses as @WhereId and
            ' IsTimeStampCurrent uses for its lookup. Clearing mbIsNew turns the next save into an
            ' UPDATE.
            OldId = ID
            mbIsNew = False
            result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK
        Catch ex As Exception
            ' Any exception from the command or the audit is returned as a failed MethodResult
            ' instead of being thrown; mbIsNew and OldId keep their earlier values in that case.
            result = New Torvovia.Core.MethodResult("Error Saving Custom File Format Mapping Format Type", ex)
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Service clients delegate to DalvaVanProvider. Locally, each checked id with no existing
    ''' record gets a new record through AddNew and SaveRecord(False). Each unchecked id with an
    ''' existing record is deleted with EnforceDelete set. The first non-OK result is returned at
    ''' once, so ids processed before it stay saved or deleted.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As Torvovia.Interfaces.IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As Torvovia.Interfaces.IMethodResult
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.AspWebServiceClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WCFServiceClient
                Dim methodResult As Torvovia.Interfaces.IMethodResult = New Torvovia.Core.MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, methodResult.ErrorMessage) Then
                    methodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK
                Else
                    methodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.SaveError
                End If
                Return methodResult
            Case Else
                Dim parentRecordId As Integer = parentId
                Dim filterArgs As New CustomFileFormatMappingFormatType.FilterArguments
                With filterArgs
                    ' One FilterArguments object is reused for every id in both loops.
                    ' ClearFilterParameters runs first each time, so the previous id's criterion
                    ' does not carry over into the next existence test or delete.
                    For Each value As Object In checkedValues
                        Dim id As Integer = value
                        .ClearFilterParameters()
                        .Id("=") = id
                        If Not RecordExists(filterArgs) Then
                            AddNew()
                            'Save Child Record Changes
                            Dim Result As Torvovia.Interfaces.IMethodResult = SaveRecord(False)
                            If Result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
                                Return Result
                            End If
                        End If
                    Next
                    For Each value As Object In unCheckedValues
                        Dim id As Integer = value
                        .ClearFilterParameters()
                        .Id("=") = id
                        If RecordExists(filterArgs) Then
                            EnforceDelete = True
                            Dim result As Torvovia.Interfaces.IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
                                Return result
                            End If
                        End If
                    Next
                End With
                Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK)
        End Select
    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The statement type follows mbIsNew, while the timestamp parameter direction follows
    ''' bIsInsert. Callers must pass a flag equal to mbIsNew, as SaveRecord does, or the command and
    ''' its parameters disagree.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, bIsInsert As Boolean) As Data.Common.DbCommand
        Dim myDbCommand As Data.Common.DbCommand
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As Data.Common.DbCommand
        Dim strSQL As New System.Text.StringBuilder
        strSQL.Append("INSERT INTO [dbo].[CustomFileFormatMappingFormatType](")
        strSQL.Append(CustomFileFormatMappingFormatType.DISPLAY_FIELDNAME)
        strSQL.Append(", DeletedDate")
        strSQL.Append(") VALUES(")
        strSQL.Append(" @" & CustomFileFormatMappingFormatType.DISPLAY_FIELDNAME)
        strSQL.Append(", @DeletedDate")
        strSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[CustomFileFormatMappingFormatType] WHERE CustomFileFormatMappingFormatTypeId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(strSQL.ToString)
    End Function

    Protected Overrides Function CreateUpdateDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim strSQL As New System.Text.StringBuilder
        strSQL.Append("UPDATE [dbo].[CustomFileFormatMappingFormatType] SET ")
        strSQL.Append(SaveRecordUpdateSQLGet)
        strSQL.Append(" WHERE CustomFileFormatMappingFormatTypeId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        strSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[CustomFileFormatMappingFormatType] WHERE CustomFileFormatMappingFormatTypeId=@WhereId")
        'Find Value for PrimaryKey to Update
        Dim myDbCommand As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(strSQL.ToString)
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return myDbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, myDbCommand As System.Data.Common.DbCommand, bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, CustomFileFormatMappingFormatType.DISPLAY_FIELDNAME, DbType.String, CustomFileFormatMappingFormatTypeDescription)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        Dim p As SqlClient.SqlParameter = DirectCast(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            p.Direction = ParameterDirection.Output
        Else
            p.Direction = ParameterDirection.InputOutput
            p.Value = ConcurTimeStamp
        End If
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Only checks that the description is non-empty; because the setter trims, a description of
    ''' only spaces also fails here. Length is declared by the StringLength annotation and
    ''' duplicates are checked in ValidateRecordUsingDatabase.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of Torvovia.Interfaces.IValidateRecordResult)
        Dim errors As New List(Of Torvovia.Interfaces.IValidateRecordResult)
        If String.IsNullOrEmpty(CustomFileFormatMappingFormatTypeDescription) Then
            errors.Add(New Torvovia.Core.ValidateRecordResult(CustomFileFormatMappingFormatType.DISPLAY_FIELDNAME, "Description must be specified."))
        End If
        Return errors
    End Function

    ''' <summary>
    ''' Adds a duplicate error when another row with the same description exists, excluding this
    ''' record's own Id; for a new record ID is 0, so every row counts. Example: saving Id 5 as
    ''' "Currency" while Id 3 holds "Currency" gives RecordCount 1 and the error. It then adds the
    ''' concurrency message when IsTimeStampCurrent fails, so a stale copy is reported before any
    ''' UPDATE runs.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of Torvovia.Interfaces.IValidateRecordResult))
        Dim filterArgs As New CustomFileFormatMappingFormatType.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .CustomFileFormatMappingFormatTypeDescription("=") = CustomFileFormatMappingFormatTypeDescription
            .Id("<>") = ID
        End With
        If RecordCount(filterArgs) > 0 Then
            errors.Add(New Torvovia.Core.ValidateRecordResult(CustomFileFormatMappingFormatType.DISPLAY_FIELDNAME, "A record with this Description already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If
        If Not Me.IsTimeStampCurrent Then
            errors.Add(New Torvovia.Core.ValidateRecordResult(CustomFileFormatMappingFormatType.FieldNames.ConcurTimeStamp, CustomFileFormatMappingFormatType.ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' The constant is non-empty, so the first branch is never taken. The check asks the base
    ''' overload whether a row exists with Id equal to OldId and the in-memory ConcurTimeStamp.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If CustomFileFormatMappingFormatType.FieldNames.ConcurTimeStamp.Length = 0 Then
            Return True
        Else
            Dim filterArgs As New CustomFileFormatMappingFormatType.FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = OldId
                .ConcurTimeStamp("=") = ConcurTimeStamp
            End With
            Return IsTimeStampCurrent(filterArgs)
        End If
    End Function

    ''' <summary>
    ''' Only a boxed Integer 0 matches Equals(0) here. Service clients delegate the delete. Locally,
    ''' the record is first opened into this instance, which loads DeletedDate; then DeleteRecordOK,
    ''' DeleteChildren and the row DELETE run in that order, each returning early on a non-OK
    ''' result. Audit and broadcast happen only after the row is gone.
    ''' </summary>
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        If value.Equals(0) Then
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.DeleteError, "Unable to delete " & ClassNameAsWords & " & record where CustomFileFormatMappingFormatTypeId has not been specified.")
        End If
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.AspWebServiceClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WCFServiceClient
                Dim methodResult As New Torvovia.Core.MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, methodResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Me.Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Deleted, value)
                    End If
                    methodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK
                Else
                    methodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.SaveError
                End If
                Return methodResult
        End Select
        ' When the open succeeds, the stored DeletedDate is earlier than the server date and
        ' EnforceDelete is off, the method returns OK without deleting anything. Setting
        ' EnforceDelete is what makes the row DELETE go ahead in that case.
        Try
            'Check Record is Open and Delete Me.ID
            Dim result As Torvovia.Interfaces.IMethodResult = OpenRecord(value)

            'Check Record can be deleted
            If result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK AndAlso Me.DeletedDate < mSysArgs.GetServerDate(Me.mDbTransaction) And Not Me.EnforceDelete Then
                Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK)
            End If

            ' A failed open is returned as is, so a missing Id reports the open error rather than
            ' a delete error.
            If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
                Return result
            End If

            result = DeleteRecordOK(value, True)
            If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
                Return result
            End If

            'Delete Children
            result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
                Return result
            End If

            ' Builds a fresh Id filter for CreateDeleteDbCommand; the command is disposed by the
            ' Using block once run, and its affected-row count is not examined.
            Dim filterArgs As New CustomFileFormatMappingFormatType.FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = value
                Using myDbCmd As Data.Common.DbCommand = CreateDeleteDbCommand(filterArgs)
                    Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCmd)
                End Using
            End With

            Me.RecordIsDeleted = True

            'Save Record Audit Tasks, delete
            Me.DeleteRecordAudit()

            If broadCastEvents Then
                Me.Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Deleted, value)
            End If
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK)
        Catch ex As Exception
            ' SqlException number 547 is routed to the shared foreign-key constraint message from
            ' CoreApplication; every other failure gets a generic message with the exception
            ' attached.
            If TypeOf ex Is SqlClient.SqlException Then
                If DirectCast(ex, SqlClient.SqlException).Number = 547 Then
                    Return New Torvovia.Core.MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                End If
            End If
            Return New Torvovia.Core.MethodResult("Error Deleting 'Custom File Format Mapping Format Type' Record: " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Service clients let DalvaVanProvider fill the error and warning messages. Locally nothing
    ''' fills them here, so the outcome depends only on the messages already on the new result and
    ''' on ignoreWarnings. Error text wins first, then ignoreWarnings gives OK, then any warning
    ''' text is returned; otherwise the result is OK.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim retMethodResult As New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.DeleteError)
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.AspWebServiceClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WCFServiceClient
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, retMethodResult.ErrorMessage, retMethodResult.WarningMessage, ignoreWarnings) Then
                    retMethodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK
                Else
                    retMethodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.DeleteError
                End If
                Return retMethodResult
        End Select
        Dim recordDescription As String = ClassNameAsWords
        If Len(retMethodResult.ErrorMessage) > 0 Then
            Return retMethodResult
        ElseIf ignoreWarnings Then
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK)
        ElseIf Len(retMethodResult.WarningMessage) > 0 Then
            Return retMethodResult
        Else
            retMethodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK
            Return retMethodResult
        End If
    End Function

    ''' <summary>
    ''' Passes the base implementation a fresh instance built with this object's sysArgs but not its
    ''' transaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ids As Object(), broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As Torvovia.Interfaces.IMethodResult
        Return DeleteRecordsByIds(New CustomFileFormatMappingFormatType(Me.mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Uses an uncleared FilterArguments, so the constructor's default DeletedDate parameter is the
    ''' only criterion passed to DeleteRecordsByFilterArguments.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As New CustomFileFormatMappingFormatType.FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' No child tables are handled, so this returns OK; DeleteRecord still calls it between
    ''' DeleteRecordOK and the row DELETE.
    ''' </summary>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Try
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK)
        Catch ex As Exception
            Return New Torvovia.Core.MethodResult("Error deleting child records for Custom File Format Mapping Format Type", ex)
        End Try
    End Function

    ''' <summary>
    ''' When EnforceDelete is set, ClearFilterParameters runs on the new FilterArguments before it
    ''' is returned; otherwise the constructor's defaults are left in place.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As CustomFileFormatMappingFormatType.FilterArguments
        Dim filterArgs As New CustomFileFormatMappingFormatType.FilterArguments
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

    ''' <summary>
    ''' Opens the record on a separate instance that shares sysArgs and transaction, so this
    ''' instance's row is untouched. It then sets DeletedDate to EmptyDateValue, which also clears
    ''' RecordIsDeleted, and saves. Any failure throws InvalidOperationException with the result's
    ''' message. The DeletedDate length guard never exits because the constant is non-empty.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(value As Object)
        If CustomFileFormatMappingFormatType.FieldNames.DeletedDate.Length = 0 Then Exit Sub
        Dim tempObject As New CustomFileFormatMappingFormatType(Me.mSysArgs, Me.mDbTransaction)
        Dim methodResult As Torvovia.Interfaces.IMethodResult
        methodResult = tempObject.OpenRecord(value)
        If methodResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
            Throw New InvalidOperationException(methodResult.ErrorMessage)
        End If
        ' Read before DeletedDate is overwritten. One minute before the old deletion time goes to
        ' ReActivateChildRecords, so a deletion at 14:30 gives 14:29.
        Dim originalDeletedDate As DateTime = tempObject.DeletedDate.AddMinutes(-1)
        tempObject.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
        methodResult = tempObject.SaveRecord()
        If methodResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
            Throw New InvalidOperationException(methodResult.ErrorMessage)
        End If
        ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    ''' <summary>
    ''' This type has no child records to reactivate, so the override does nothing.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As DateTime)
        'N/A
    End Sub

#End Region

#Region " FetchList Public Methods "

    ''' <summary>
    ''' Loads every row matching default FilterArguments into separate objects that share this
    ''' instance's sysArgs and transaction. The result is an in-memory array wrapped as IQueryable,
    ''' so further LINQ runs over the loaded objects, not against the database.
    ''' </summary>
    Public Function CustomFileFormatMappingFormatTypes() As System.Linq.IQueryable(Of CustomFileFormatMappingFormatType)
        Return CustomFileFormatMappingFormatTypes(New CustomFileFormatMappingFormatType.FilterArguments)
    End Function

    ''' <summary>
    ''' The WHERE text is left empty and the filter arguments go straight to CreateCommand with the
    ''' OpenRecordSelect columns. Each returned row is loaded into its own instance through
    ''' OpenRecordByDataRow.
    ''' </summary>
    Private Function CustomFileFormatMappingFormatTypes(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Linq.IQueryable(Of CustomFileFormatMappingFormatType)
        Dim data As New List(Of CustomFileFormatMappingFormatType)
        Dim datTable As DataTable
        Dim datRow As DataRow
        Dim dat As CustomFileFormatMappingFormatType

        Dim sqlSelect As String = CustomFileFormatMappingFormatType.FieldNames.OpenRecordSelect
        Dim sqlWhere As String = String.Empty

        Using dbCmd As Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlWhere)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
        End Using

        For Each datRow In datTable.Rows
            dat = New CustomFileFormatMappingFormatType(Me.mSysArgs, Me.mDbTransaction)
            dat.OpenRecordByDataRow(datRow)
            data.Add(dat)
        Next
        Return data.ToArray.AsQueryable
    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New CustomFileFormatMappingFormatType.FilterArguments)
    End Function

    ''' <summary>
    ''' Service clients get the table from DalvaVanProvider. Locally, filterArgs must not be
    ''' Nothing, and only an empty OptionalStringArgument is accepted; any other value throws
    ''' NotImplementedException.
    ''' </summary>
    Public Overrides Function ListAsDataTable(filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.AspWebServiceClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WCFServiceClient
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select
        Dim sqlSelect As String
        Dim sqlOrderBy As String
        Dim sqlGroupBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sqlSelect = CustomFileFormatMappingFormatType.LIST_SQL
                sqlOrderBy = CustomFileFormatMappingFormatType.LIST_SQL_ORDER_BY
                sqlGroupBy = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        ' The WHERE text is built from the filter's parameters; CreateCommand combines it with
        ' LIST_SQL and its ORDER BY.
        Dim sqlWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Using dbCmd As Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlWhere, sqlOrderBy, sqlGroupBy)
            Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
        End Using
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New CustomFileFormatMappingFormatType.FilterArguments)
    End Function
    ''' <summary>
    ''' Returns the Id aliased [ID] and the description aliased [Description], ordered by
    ''' description ascending; the ORDER BY assignment replaces the empty one set just before it.
    ''' Only an empty OptionalStringArgument is supported.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
        Dim sqlSelect As String
        Dim sqlOrderBy As String
        Dim sqlGroupBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sqlGroupBy = ""
                sqlOrderBy = ""
                sqlSelect = "SELECT  [dbo].[CustomFileFormatMappingFormatType].CustomFileFormatMappingFormatTypeId As [ID], [dbo].[CustomFileFormatMappingFormatType].CustomFileFormatMappingFormatTypeDescription AS [Description] FROM [dbo].[CustomFileFormatMappingFormatType]"
                sqlOrderBy = " ORDER BY [dbo].[CustomFileFormatMappingFormatType].CustomFileFormatMappingFormatTypeDescription ASC"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim sqlWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sqlSelect, sqlWhere, sqlOrderBy, sqlGroupBy)
    End Function

    ''' <summary>
    ''' Tests a single column, the description, after GetMappedFieldNames translates it into the
    ''' given DataTable's own column name.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        Dim fieldsToTest As String() = {DISPLAY_FIELDNAME}
        fieldsToTest = GetMappedFieldNames(fieldsToTest)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, fieldsToTest)
    End Function

    Public Overrides Function FetchList(filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
        Dim sqlOrderBy As String = String.Empty
        Return FetchList(filterArgs, sqlOrderBy)
    End Function

    ''' <summary>
    ''' A Nothing filter is replaced by default FilterArguments. orderBySql passes through
    ''' unchanged, and the single-argument overload supplies an empty string. The select returns the
    ''' key, description, DeletedDate and timestamp under spaced aliases.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As Torvovia.Interfaces.IFilterArguments, orderBySql As String) As Object
        If filterArgs Is Nothing Then
            filterArgs = New CustomFileFormatMappingFormatType.FilterArguments
        End If
        Dim sqlSelect As String
        Dim sqlGroupBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sqlSelect = "SELECT [dbo].[CustomFileFormatMappingFormatType].CustomFileFormatMappingFormatTypeId AS [ID], [dbo].[CustomFileFormatMappingFormatType].CustomFileFormatMappingFormatTypeDescription AS [Description], [dbo].[CustomFileFormatMappingFormatType].DeletedDate AS [Deleted Date], [dbo].[CustomFileFormatMappingFormatType].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[CustomFileFormatMappingFormatType] "
                sqlGroupBy = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim sqlWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, sqlSelect, sqlWhere, orderBySql, sqlGroupBy)
    End Function

    ''' <summary>
    ''' Only service clients can fetch named data sets. Locally no fetch name is recognised, and
    ''' every call throws NotImplementedException naming the fetch and the type.
    ''' </summary>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataSet
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.AspWebServiceClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WCFServiceClient
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Locally no method name is handled, so the call returns False with errmsg set; service
    ''' clients pass the call and its result through DalvaVanProvider.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.AspWebServiceClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WCFServiceClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Same pattern as the string overload: service clients delegate, and locally every fetchName
    ''' returns False with errMsg describing the unsupported name.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.AspWebServiceClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WCFServiceClient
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

#Region " FetchListCollection Public Methods "

    Public Function ListAsCustomFileFormatMappingFormatTypes() As List(Of CustomFileFormatMappingFormatType)
        Return ListAsCustomFileFormatMappingFormatTypes(Nothing)
    End Function

    ''' <summary>
    ''' Unlike FetchList, Nothing is not replaced with defaults here; the public overload passes
    ''' Nothing straight to CreateCommand.
    ''' </summary>
    Private Function ListAsCustomFileFormatMappingFormatTypes(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of CustomFileFormatMappingFormatType)
        Dim data As New List(Of CustomFileFormatMappingFormatType)
        Dim datTable As DataTable
        Dim datRow As DataRow
        Dim dat As CustomFileFormatMappingFormatType

        Dim sqlSelect As String = CustomFileFormatMappingFormatType.FieldNames.OpenRecordSelect
        Dim sqlWhere As String = String.Empty

        Using dbCmd As Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlWhere)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
        End Using

        For Each datRow In datTable.Rows
            dat = New CustomFileFormatMappingFormatType(Me.mSysArgs, Me.mDbTransaction)
            dat.OpenRecordByDataRow(datRow)
            data.Add(dat)
        Next
        Return data
    End Function

    ''' <summary>
    ''' Rows come from the base FetchListWithProperties limited to propertyList. Each row is loaded
    ''' into its own instance sharing this one's sysArgs and transaction.
    ''' </summary>
    Public Function ListAsCustomFileFormatMappingFormatTypesWithProperties(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As List(Of CustomFileFormatMappingFormatType)
        Dim data As New List(Of CustomFileFormatMappingFormatType)
        Dim datTable As DataTable = MyBase.FetchListWithProperties(filterArgs, propertyList)
        Dim datRow As DataRow
        Dim dat As CustomFileFormatMappingFormatType

        For Each datRow In datTable.Rows
            dat = New CustomFileFormatMappingFormatType(Me.mSysArgs, Me.mDbTransaction)
            dat.OpenRecordByDataRow(datRow)
            data.Add(dat)
        Next
        Return data
    End Function

#End Region

#Region " FetchList DeletedDate Methods "

    ''' <summary>
    ''' The DeletedDate helpers add a DeletedDate &gt;= value criterion without clearing the filter
    ''' first, so it is combined with the constructor's default DeletedDate parameter.
    ''' </summary>
    Public Function CustomFileFormatMappingFormatTypesByDeletedDate(value As Date) As System.Linq.IQueryable(Of CustomFileFormatMappingFormatType)
        Dim filterArgs As New CustomFileFormatMappingFormatType.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return CustomFileFormatMappingFormatTypes(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
        Dim filterArgs As New CustomFileFormatMappingFormatType.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsCustomFileFormatMappingFormatTypesByDeletedDate(value As Date) As List(Of CustomFileFormatMappingFormatType)
        Dim filterArgs As New CustomFileFormatMappingFormatType.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsCustomFileFormatMappingFormatTypes(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
        Dim filterArgs As New CustomFileFormatMappingFormatType.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Counts the matching rows instead of loading them, using the same DeletedDate &gt;= value
    ''' criterion.
    ''' </summary>
    Public Function RecordCountByDeletedDate(value As Date) As Integer
        Dim filterArgs As New CustomFileFormatMappingFormatType.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

#End Region

#Region " Public Class New Methods "

    ''' <summary>
    ''' Runs only the base parameterless constructor; no sysArgs or transaction is supplied here.
    ''' </summary>
    Public Sub New()
        'N/A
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

#End Region

#Region " Protected Class New Methods "

    ''' <summary>
    ''' Adds this type's settings to the base setup. ClassNameAsWords feeds the delete error
    ''' messages, and UsesDeletedDate marks the type as using a DeletedDate column.
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As Torvovia.Interfaces.ISystemArguments, transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

#End Region

#Region " Shared FieldNames used for OpenRecord "

    ''' <summary>
    ''' Same column list and order as FieldNames.OpenRecordSelect, so a column change must be made
    ''' in both strings.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Dim select_sql As String = "SELECT  CustomFileFormatMappingFormatTypeId, CustomFileFormatMappingFormatTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[CustomFileFormatMappingFormatType]"
        Return select_sql
    End Function

#End Region

#Region " RecordData "

    Public Overrides Property RecordData As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(Me.mDataRow)
        End Get
        Set(value As System.Collections.Generic.Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then
                Me.NewData()
            End If
            Torvovia.Core.Data.RecordDataToDataRow(value, Me.mDataRow)
            OldId = ID
            mbIsNew = CInt(mDataRow(CustomFileFormatMappingFormatType.FieldNames.CustomFileFormatMappingFormatTypeId)) = 0
            RecordIsDeleted = (DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)
        End Set
    End Property

#End Region

#Region " mDataTableInit "

    ''' <summary>
    ''' Column order and types mirror FieldNames.ToArray and the OpenRecordSelect list. The defaults
    ''' are what AddNew rows start with; CreatedDateTime has none, so it is DBNull until set.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New Data.DataTable
        Dim c As DataColumn
        With mDataTable
            c = New DataColumn(CustomFileFormatMappingFormatType.FieldNames.CustomFileFormatMappingFormatTypeId, GetType(Integer))
            c.DefaultValue = 0
            .Columns.Add(c)

            c = New DataColumn(CustomFileFormatMappingFormatType.DISPLAY_FIELDNAME, GetType(String))
            c.DefaultValue = ""
            .Columns.Add(c)

            c = New DataColumn(CustomFileFormatMappingFormatType.FieldNames.DeletedDate, GetType(Date))
            c.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(c)

            c = New DataColumn(CustomFileFormatMappingFormatType.FieldNames.CreatedDateTime, GetType(Date))
            .Columns.Add(c)

            c = New DataColumn(CustomFileFormatMappingFormatType.FieldNames.ConcurTimeStamp, GetType(Byte()))
            c.DefaultValue = Nothing
            .Columns.Add(c)
        End With
    End Sub

#End Region


#Region " Format Type "
    ''' <summary>
    ''' The Integer values are the format type ids; GetFormatString treats Default (-1) and
    ''' Undefined (0) like FreeText.
    ''' </summary>
    Public Enum CustomFileFormatMappingFormatTypeIndex As Integer
        Undefined = 0
        [Default] = -1
        FreeText = 1
        [Decimal] = 2
        Weightlb = 3
        Percentage = 4
        [Date] = 5
        DateandTime = 6
        Time = 7
        Weightkg = 8
        Currency = 9
        DateUS = 10
        DateNZ = 11
    End Enum

    ''' <summary>
    ''' Returns either a composite format string or a plain date/time pattern, so callers must apply
    ''' the two kinds differently. Numeric types use the n specifier with decimalPlaces, the doubled
    ''' braces leaving a literal placeholder. Decimal with 2 gives "{0:n2}", Weightkg with 3 gives
    ''' "{0:n3} kg", and Currency with 2 gives "$ {0:n2}". Integers outside the enum fall through to
    ''' an empty string.
    ''' </summary>
    Public Shared Function GetFormatString(formatTypeId As CustomFileFormatMappingFormatTypeIndex, Optional decimalPlaces As UInteger = 0) As String
        Select Case formatTypeId
            Case CustomFileFormatMappingFormatTypeIndex.Undefined, CustomFileFormatMappingFormatTypeIndex.Default, CustomFileFormatMappingFormatTypeIndex.FreeText
                Return String.Empty
            Case CustomFileFormatMappingFormatTypeIndex.Decimal
                Return String.Format("{{0:n{0}}}", decimalPlaces)
            Case CustomFileFormatMappingFormatTypeIndex.Weightkg
                Return String.Format("{{0:n{0}}} kg", decimalPlaces)
            Case CustomFileFormatMappingFormatTypeIndex.Weightlb
                Return String.Format("{{0:n{0}}} lb", decimalPlaces)
            Case CustomFileFormatMappingFormatTypeIndex.Percentage
                Return String.Format("{{0:n{0}}} %", decimalPlaces)
            Case CustomFileFormatMappingFormatTypeIndex.Date
                Return "yyyy-MM-dd"
            Case CustomFileFormatMappingFormatTypeIndex.DateandTime
                ' hh with tt is the 12-hour clock, so 14:05:09 formats as 02:05:09 PM under the
                ' invariant culture.
                Return "yyyy-MM-dd hh:mm:ss tt"
            Case CustomFileFormatMappingFormatTypeIndex.Time
                Return "hh:mm:ss tt"
            Case CustomFileFormatMappingFormatTypeIndex.Currency
                Return String.Format("$ {{0:n{0}}}", decimalPlaces)
            Case CustomFileFormatMappingFormatTypeIndex.DateUS
                Return "MM/dd/yyyy"
            Case CustomFileFormatMappingFormatTypeIndex.DateNZ
                Return "dd/MM/yyyy"
        End Select
        Return String.Empty
    End Function
#End Region

#Region " FilterArguments Class "

    ''' <summary>
    ''' Each property is indexed by a comparison operator, which the setter passes to SetFilter
    ''' along with the table, the column and a DbType. The getters ignore the operator and return
    ''' the stored value, or a default (0, empty or Nothing) when none is set.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

#Region " Public Default Indexed Property "

        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(CustomFileFormatMappingFormatType.TABLE_NAME, CustomFileFormatMappingFormatType.FieldNames.CustomFileFormatMappingFormatTypeId, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(CustomFileFormatMappingFormatType.TABLE_NAME, CustomFileFormatMappingFormatType.FieldNames.CustomFileFormatMappingFormatTypeId, DbType.Int32, Value, arithOperator)
            End Set
        End Property

#End Region

#Region " Class Filter Properties "

        Public Property CustomFileFormatMappingFormatTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(CustomFileFormatMappingFormatType.TABLE_NAME, CustomFileFormatMappingFormatType.DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal Value As String)
                ' The description criterion is sent as AnsiString, while saving sends the same
                ' column as DbType.String.
                SetFilter(CustomFileFormatMappingFormatType.TABLE_NAME, CustomFileFormatMappingFormatType.DISPLAY_FIELDNAME, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(CustomFileFormatMappingFormatType.TABLE_NAME, CustomFileFormatMappingFormatType.FieldNames.DeletedDate, Nothing)
            End Get
            Set(ByVal Value As Date)
                SetFilter(CustomFileFormatMappingFormatType.TABLE_NAME, CustomFileFormatMappingFormatType.FieldNames.DeletedDate, DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from/to range on DeletedDate through SetDateRange instead of a single operator.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(CustomFileFormatMappingFormatType.TABLE_NAME, CustomFileFormatMappingFormatType.FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(CustomFileFormatMappingFormatType.TABLE_NAME, CustomFileFormatMappingFormatType.FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(ByVal Value As Date)
                SetFilter(CustomFileFormatMappingFormatType.TABLE_NAME, CustomFileFormatMappingFormatType.FieldNames.CreatedDateTime, DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(CustomFileFormatMappingFormatType.TABLE_NAME, CustomFileFormatMappingFormatType.FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(CustomFileFormatMappingFormatType.TABLE_NAME, CustomFileFormatMappingFormatType.FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal Value As Byte())
                SetFilter(CustomFileFormatMappingFormatType.TABLE_NAME, CustomFileFormatMappingFormatType.FieldNames.ConcurTimeStamp, DbType.Binary, Value, arithOperator)
            End Set
        End Property

#End Region

#Region " Constructor "

        ''' <summary>
        ''' Every new instance starts with the base's default DeletedDate parameter. The outer
        ''' class's single-record lookups call ClearFilterParameters before adding their criteria,
        ''' while the list, delete-all and DeletedDate helpers keep it.
        ''' </summary>
        Public Sub New()

            MyBase.AddDefaultDeletedDateParameter(CustomFileFormatMappingFormatType.TABLE_NAME, CustomFileFormatMappingFormatType.FieldNames.DeletedDate)

        End Sub

#End Region

    End Class

#End Region

#Region " FieldNames Class "

    ''' <summary>
    ''' These column names serve as DataRow keys, SQL identifiers and parameter names; Id and
    ''' CustomFileFormatMappingFormatTypeId hold the same string.
    ''' </summary>
    Public Class FieldNames

        Public Const Id As String = "CustomFileFormatMappingFormatTypeId"
        Public Const CustomFileFormatMappingFormatTypeId As String = "CustomFileFormatMappingFormatTypeId"
        Public Const CustomFileFormatMappingFormatTypeDescription As String = "CustomFileFormatMappingFormatTypeDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        ''' <summary>
        ''' The order matches the columns added in mDataTableInit; InitDataRow and GetFieldNames
        ''' both use this list.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {CustomFileFormatMappingFormatType.FieldNames.CustomFileFormatMappingFormatTypeId, CustomFileFormatMappingFormatType.FieldNames.CustomFileFormatMappingFormatTypeDescription, _
                                 CustomFileFormatMappingFormatType.FieldNames.DeletedDate, CustomFileFormatMappingFormatType.FieldNames.CreatedDateTime, _
                                 CustomFileFormatMappingFormatType.FieldNames.ConcurTimeStamp}
        End Function

        Public Const OpenRecordSelect As String = "SELECT  CustomFileFormatMappingFormatTypeId, CustomFileFormatMappingFormatTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[CustomFileFormatMappingFormatType]"

    End Class

#End Region

End Class
