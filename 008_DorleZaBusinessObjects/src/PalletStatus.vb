' Business object for one pallet status row, held in the DataRow mDataRow, with opening,
' validating, saving, deleting, reactivating and listing against [dbo].[PalletStatus]. For the
' Server and BusinesTier client types, saves, deletes, delete checks, checked-list saves,
' data-table lists, data sets and generic operations are handed to mSysArgs.DalvaVanProvider. For
' other client types the SQL is built here and run through the Data helpers. Filters are built as
' PalletStatus.FilterArguments and passed to base-class methods. ConcurTimeStamp is sent in the
' update's WHERE clause and refreshed from an output parameter after every save. OldId holds the
' key the row was loaded under and must follow each successful save.
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Runtime.Serialization
Imports System.Text
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.Common

<DataContract()> _
Partial Public Class PalletStatus
    Inherits BaseBusinessClass

    Public Const DISPLAY_FIELDNAME As String = "PalletStatusDescription"

    ''' <summary>
    ''' Copied into ClassNameAsWords by NewCommon, and the delete messages use that text.
    ''' </summary>
    Public Const ClassNameToText As String = "Pallet Status"

    ''' <summary>
    ''' Bracketed, schema-qualified name that FilterArguments uses as the table key for every
    ''' filter.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[PalletStatus]"

    ''' <summary>
    ''' Added to the validation errors when IsTimeStampCurrent returns False.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ' **************************************************************************************************************************************
    ' Lists
    ' **************************************************************************************************************************************
    Private Const LIST_SQL As String = "SELECT PalletStatusID, PalletStatusDescription As [Pallet Status Description] FROM [dbo].[PalletStatus]"

    ''' <summary>
    ''' Appended after the generated WHERE clause in ListAsDataTable, so list rows come back sorted
    ''' by description.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PalletStatusDescription"


    Public SkipDbUniquesness As Boolean


    ''' <summary>
    ''' Lets base-class routines build filters of this class's own FilterArguments type, which
    ''' carries the default DeletedDate parameter.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments

        Return New PalletStatus.FilterArguments

    End Function

    ''' <summary>
    ''' Maps a property name used in a filter expression to its column. Under the default Option
    ''' Compare Binary the match is case-sensitive, so "ID" maps to PalletStatusID while "Id", like
    ''' any unlisted member, raises NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return "PalletStatusID"
            Case "PalletStatusDescription"
                Return "PalletStatusDescription"
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case Else
                Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

    End Function


#Region "Generic UI"

    ''' <summary>
    ''' Return TRUE if generic UI routines can be used for this class
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property
#End Region


#Region " Descriptive Properties "

    ''' <summary>
    ''' String conversion yields the description alone, through UniqueDescription.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sb As New System.Text.StringBuilder
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(PalletStatusDescription)
            Return sb.ToString
        End Get
    End Property

#End Region

#Region " Database Metadata Properties "

    ''' <summary>
    ''' FindMember and DisplayMember both resolve to the description column, while ValueMember and
    ''' PrimaryKeyFieldName use PalletStatusID.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "PalletStatusID"
        End Get
    End Property


    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "PalletStatusID"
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

#End Region

#Region " Data Properties "


    ''' <summary>
    ''' Get/Set the record's ID value. Returns 0 if the new record
    ''' has yet to be saved. If set to Nothing/null, the record will be treated as a new record.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            ' A DBNull key reads as 0, the value that OpenRecord, Clone and RecordData treat as
            ' not yet saved.
            If IsDBNull(Me.mDataRow("PalletStatusID")) Then
                Return 0
            Else
                Return Me.mDataRow("PalletStatusID")
            End If
        End Get
        Set(ByVal value As Object)
            ' Nothing and DBNull both store DBNull. Because the getter turns DBNull into 0, the
            ' record then reads as unsaved.
            If value Is Nothing OrElse IsDBNull(value) Then
                Me.mDataRow("PalletStatusID") = System.DBNull.Value
            Else
                Me.mDataRow("PalletStatusID") = value
            End If
        End Set
    End Property

    <System.ComponentModel.DisplayName("Description"), _
    RadPropertyKey(TABLE_NAME, "PalletStatusDescription"), _
    System.ComponentModel.DataAnnotations.StringLength(50), _
    ComponentModel.DataAnnotations.Required( _
        ErrorMessage:="Description is required")> _
    Public Property PalletStatusDescription() As String
        Get
            ' Unlike ID, there is no DBNull check, so a DBNull value here fails the conversion to
            ' String. New rows get "" from the column default set in mDataTableInit.
            Return Me.mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal value As String)
            ' Surrounding spaces are trimmed before storage, so "  Instore " is saved and checked
            ' for uniqueness as "Instore".
            Me.mDataRow(DISPLAY_FIELDNAME) = Trim(value)

        End Set
    End Property

    <System.ComponentModel.DisplayName("Deleted Date"), _
     RadPropertyKey(TABLE_NAME, "DeletedDate"), _
            ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As Date
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(ByVal value As Date)
            ' Assigning DateTime.MinValue stores Constants.EmptyDateValue and sets RecordIsDeleted
            ' to False. Any date other than EmptyDateValue marks the record deleted.
            If value = System.DateTime.MinValue Then value = Constants.EmptyDateValue
            Me.RecordIsDeleted = (value <> Constants.EmptyDateValue)
            Me.mDataRow("DeletedDate") = value
        End Set
    End Property


    <System.ComponentModel.DisplayName("Created Date Time"), _
            RadPropertyKey(TABLE_NAME, "CreatedDateTime"), _
            ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' CreatedDateTime has no column default, so a row without a value reads as
            ' DateTime.MinValue. AddNew fills it from the local clock.
            If IsDBNull(Me.mDataRow("CreatedDateTime")) Then
                Return System.DateTime.MinValue
            Else
                Return Me.mDataRow("CreatedDateTime")
            End If
        End Get
    End Property


    <System.ComponentModel.DisplayName("Concur Time Stamp"), _
            RadPropertyKey(TABLE_NAME, "ConcurTimeStamp"), _
            ComponentModel.DataAnnotations.UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' DBNull reads as Nothing, which is what a new record carries until its first save
            ' returns a timestamp.
            If IsDBNull(Me.mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return Me.mDataRow("ConcurTimeStamp")
            End If
        End Get
        Set(ByVal value As Byte())
            ' SaveRecord refills this from the output parameter after each save, and the next
            ' update compares it with the stored value in its WHERE clause.
            Me.mDataRow("ConcurTimeStamp") = value
        End Set
    End Property

    ''' <summary>
    ''' Each read creates a new Pallet and queries again, so nothing is cached. This record's
    ''' CreatedDateTime is passed as the date argument.
    ''' </summary>
    Public ReadOnly Property Pallets As List(Of Pallet)
        Get
            Dim colObject As Pallet = New Pallet(Me.mSysArgs, Me.mDbTransaction)
            Return colObject.ListAsPalletsByPalletStatusId(CInt(Me.ID), Me.CreatedDateTime)
        End Get
    End Property

    ''' <summary>
    ''' Several names share a value: Available, InStorage and InstorePallet all equal Instore (1).
    ''' Converting 1 back to a name therefore returns one of them, with no guarantee which. The
    ''' numbers 13, 16 and 18 to 21 have no member.
    ''' </summary>
    Public Enum PalletStatusIndex As Integer
        Undefined = 0
        Na = -1
        Instore = 1
        Despatched = 2
        Deleted = 3
        Tipped = 4
        InTransit = 5
        WriteOff = 6
        Packed = 7
        Allocated = 8
        Tipping = 9
        AllocatedPackrun = 10
        Inbound = 11
        Returned = 12
        Proposed = 14
        Issued = 15
        ' Names the callers use for the statuses above
        Available = Instore
        InStorage = Instore
        Shipped = Despatched
        InstorePallet = Instore
        PalletPacked = Packed
        ReturnedDockDoor = Returned
        Received = Inbound
        PartialDispatched = 17 ' as DorleZaConstants.PalletStatusIndex.PartDispatch
        DespatchedInProgress = 22 'value not given by any caller
        DespatchBaled = 23 'value not given by any caller
        AwaitingShippingInfo = 24 'value not given by any caller
    End Enum

    ''' <summary>PalletStatusIndex under the names that some callers use.</summary>
    Public Enum Status As Integer
        ''' <summary>
        ''' Each member takes its value from PalletStatusIndex, so Done is 2 and Removed is 3, and
        ''' casts between the two enums keep the number.
        ''' </summary>
        Instore = PalletStatusIndex.Instore
        Allocated = PalletStatusIndex.Allocated
        Done = PalletStatusIndex.Despatched
        Removed = PalletStatusIndex.Deleted
    End Enum

    ''' <summary>
    ''' Takes the enum value's description through the EnumDescription extension and passes it
    ''' through ConvertPascalCase.
    ''' </summary>
    Public Shared Function GetPalletStatusEnumDescription(status As PalletStatus.PalletStatusIndex) As String
        Return Torvovia.Core.Util.ConvertPascalCase(status.EnumDescription())
    End Function

#End Region


#Region " Special Dates "


#End Region


#Region "Object Management"

    ''' <summary>
    ''' Starts a fresh, unsaved record: mbIsNew True and OldId 0 make the next SaveRecord build an
    ''' INSERT. CreatedDateTime and DeletedDate are set explicitly on the new row from
    ''' CreateDataRow.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0

        RecordIsDeleted = False
        Me.mDataRow = Me.CreateDataRow()
        Me.mDataRow("CreatedDateTime") = Date.Now
        Me.mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps every loaded value but sets the key to 0 and mbIsNew to True, so the next save inserts
    ''' a copy. ConcurTimeStamp and CreatedDateTime are left as loaded.
    ''' </summary>
    Public Overrides Sub Clone()
        Me.mbIsNew = True
        OldId = 0
        Me.mDataRow("PalletStatusID") = 0
    End Sub


    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean

        Return MyBase.RecordExists(filterArgs)

    End Function


    ''' <summary>
    ''' DBNull returns False without a query. Any other value must convert with CInt, and the check
    ''' goes through the FilterArguments overload with an Id filter.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean

        If IsDBNull(value) Then
            Return False
        Else

            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()

                .Id = CInt(value)
            End With
            Return RecordExists(filterArgs)
        End If


    End Function


    ''' <summary>
    ''' A throwaway PalletStatus supplies a blank row built from this class's table schema. The base
    ''' InitDataRow receives that row together with FieldNames.ToArray.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)

        ' Get blank row from this database table
        Dim CheckingdDataTable As PalletStatus = New PalletStatus(Me.mSysArgs, mDbTransaction)
        Dim blankRow As DataRow = CheckingdDataTable.mDataTable.NewRow()

        InitDataRow(dataRow, blankRow, FieldNames.ToArray)

    End Sub

    ''' <summary>
    ''' Narrows the base generic lookup to Integer keys.
    ''' </summary>
    Public Overloads Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()

        Return FieldNames.ToArray

    End Function

#End Region

#Region "Object Retrieval"

    ''' <summary>
    ''' Review the value. If 0, return a methodResult = UNDEFINED. 
    ''' If not 0 
    '''     If record exists, open it and return the result.
    '''     Else return a methodResult=NOTFOUND
    ''' </summary>
    Public Overloads Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' CInt(Nothing) is 0 in Visual Basic, so Nothing also gets UnDefined_Failure. A DBNull
        ' value throws InvalidCastException at this CInt.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.UnDefined_Failure, "Unable to open record where Id has not been specified.")
        End If

        Dim filterArgs As New FilterArguments

        With filterArgs

            .ClearFilterParameters()

            .Id = CInt(value)
        End With

        Return OpenRecordByFilterArguments(filterArgs)

    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

#End Region

#Region "Retrieving Record Data by Name"

    ''' <summary>
    ''' Opens by exact description match, with filters cleared first. Which row is opened when
    ''' several match is left to OpenRecordByFilterArguments.
    ''' </summary>
    Public Function OpenRecordByPalletStatusDescription(ByVal palletStatusDescription As String) As IMethodResult

        Dim filterArgs As New FilterArguments

        With filterArgs
            .ClearFilterParameters()

            .PalletStatusDescription() = palletStatusDescription
        End With

        Return OpenRecordByFilterArguments(filterArgs)

    End Function

#End Region

#Region "Saving Record Data"

    ''' <summary>
    ''' Uses the same description filter as OpenRecordByPalletStatusDescription but only reports
    ''' whether a match exists.
    ''' </summary>
    Public Function RecordExistsForPalletStatusDescription(ByVal palletStatusDescription As String) As Boolean

        Dim filterArgs As New FilterArguments

        With filterArgs
            .ClearFilterParameters()

            .PalletStatusDescription() = palletStatusDescription
        End With

        Return RecordExists(filterArgs)

    End Function



    Public Overrides Function SaveRecord() As IMethodResult

        Return MyBase.SaveRecord()

    End Function


    ''' <summary>
    ''' For Server and BusinesTier client types the whole save is handed to DalvaVanProvider and
    ''' returned at once. Validation, the change check, the SQL and the audit below run only for
    ''' other client types. Events are broadcast only when the provider reports success and
    ''' broadCastEvents is True.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult

        Const FUNCTION_NAME As String = "SaveRecord"

        Dim result As IMethodResult = New MethodResult
        Dim zalbeRexAction As IObjectEvents.zalbeRexAction

        ' The action is fixed before saving because mbIsNew is cleared at the end of a successful
        ' save, while the audit and broadcast still need to know whether this was a create or an
        ' update.
        If mbIsNew Then
            zalbeRexAction = IObjectEvents.zalbeRexAction.Created
        Else
            zalbeRexAction = IObjectEvents.zalbeRexAction.Updated
        End If

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.BusinesTier

                Dim serverResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, serverResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(zalbeRexAction, ID)
                    End If
                    serverResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    serverResult.Result = IMethodResult.MethodResultStatus.Failure
                End If

                Return serverResult

        End Select


        ' Reset before any check. Only a zero-row update below sets it back to True, telling the
        ' caller to reload the record.
        ReOpenRequired = False

        ' Field checks and database checks add to one list. Any entry stops the save before SQL
        ' runs, and the caller gets the whole list in one MethodResult.
        Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
        ValidateRecordUsingDatabase(errors)

        If errors.Count > 0 Then
            Return New MethodResult(errors)
        End If

        ' When HasChanges is False, success is returned without touching the database, the audit
        ' or events.
        If Not HasChanges Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        End If

        Try


            ' Passes mbIsNew as the insert flag, so the ConcurTimeStamp parameter is output-only
            ' on insert and input-output on update.
            Dim cmd As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

            ' Execute the command and check for any record concurrency issue
            Dim recordCount As Integer = Data.ExecuteNonQuery(Me.mSysArgs, mDbTransaction, cmd)

            ' An update matches zero rows when the key or the ConcurTimeStamp in its WHERE clause
            ' no longer matches, that is, when another user changed or removed the row after it
            ' was read.
            If recordCount = 0 Then
                ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.Concurrency_Failure)
            End If

            ' ReturnId comes from SCOPE_IDENTITY() in the insert batch. For updates the batch only
            ' echoes @WhereId, so the value is read back only for new records.
            If mbIsNew Then

                ' Get the returned values and update this instance's corresponding properties
                mDataRow("PalletStatusID") = CInt(mDb.GetParameterValue(cmd, "ReturnId"))
            End If


            ' Concur Time Stamp has been updated with the latest value.
            If "ConcurTimeStamp".Length > 0 Then
                ' Refreshing the stored timestamp lets the next update pass its WHERE check.
                ' Without it, a second save from this instance would match zero rows and report a
                ' concurrency failure.
                mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(cmd, "ConcurTimeStamp")
            End If

            ' The audit runs before AcceptChanges, while the DataRow still keeps its original
            ' values next to the current ones.
            SaveRecordAudit(zalbeRexAction)

            mDataRow.AcceptChanges()
            If broadCastEvents = True Then
                Broadcast(zalbeRexAction, ID)
            End If
            ' OldId must follow the saved key, since the next update's WhereId and
            ' IsTimeStampCurrent both filter on OldId.
            Me.OldId = Me.ID
            mbIsNew = False
            result.Result = IMethodResult.MethodResultStatus.Success

        Catch ex As Exception
            ' Any exception becomes a failed MethodResult. If it is thrown before AcceptChanges,
            ' the row keeps its pending changes and mbIsNew is unchanged.
            result = New MethodResult("Error Saving Pallet Status", ex)

        End Try


        Return result

    End Function


    ''' <summary>
    ''' Server and BusinesTier client types hand the whole operation to DalvaVanProvider.
    ''' Otherwise the loops stop at the first failed save or delete and return its result;
    ''' changes made earlier in the loop are not undone here.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.BusinesTier

                Dim serverResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, serverResult.ErrorMessage) Then
                    serverResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    serverResult.Result = IMethodResult.MethodResultStatus.Failure
                End If

                Return serverResult

        End Select

        Dim parentIdValue As Integer = CInt(parentId)
        Dim datObjects As FilterArguments
        datObjects = New FilterArguments
        With datObjects

            ' Add new records for each checked value
            Dim checkedValue As Integer
            ' Each checked value is tried as a PalletStatusID. A value with no record triggers
            ' AddNew and SaveRecord(False), so no events are broadcast for rows added here.
            For idx As Integer = 0 To checkedValues.Length - 1
                checkedValue = CInt(checkedValues(idx))
                ' The same FilterArguments instance is reused, so its filters are cleared before
                ' each new Id is set.
                .ClearFilterParameters()
                .Id = checkedValue


                If Not RecordExists(datObjects) Then
                    ' The reference table record does not exist. Create it.
                    AddNew()


                    Dim result As IMethodResult = SaveRecord(False)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If
                End If
            Next

            ' Delete records if the value is not found in the array of checked values.
            Dim unCheckedValue As Integer
            For idx As Integer = 0 To unCheckedValues.Length - 1
                unCheckedValue = CInt(unCheckedValues(idx))
                .ClearFilterParameters()
                .Id = unCheckedValue

                If RecordExists(datObjects) Then
                    ' The reference table record exists. Delete it.
                    EnforceDelete = True
                    Dim result As IMethodResult = DeleteRecordsByFilterArguments(datObjects, False, True)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If
                End If
            Next

        End With

        ' Reached only when every needed save and delete succeeded. Empty arrays give immediate
        ' success.
        Return New MethodResult(IMethodResult.MethodResultStatus.Success)

    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' Chooses the INSERT or UPDATE text by mbIsNew, then adds the parameters both share, using
    ''' bIsInsert to set the timestamp parameter's direction.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand

        Dim myDbCommand As DbCommand

        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        Return myDbCommand

    End Function

    ''' <summary>
    ''' Only the description and DeletedDate are inserted; the key and ConcurTimeStamp come from the
    ''' database and are read back in the same batch. CreatedDateTime is not in the column list, so
    ''' the value AddNew put in the row is not written by this statement.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(myDb As Database) As System.Data.Common.DbCommand

        Dim sb As New StringBuilder

        sb.Append("INSERT INTO [dbo].[PalletStatus](")
        sb.Append(DISPLAY_FIELDNAME)
        sb.Append(", DeletedDate")
        sb.Append(")")
        sb.Append(" VALUES(")
        sb.Append(" @PalletStatusDescription")
        sb.Append(", @DeletedDate")
        sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PalletStatus] WHERE PalletStatusID= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sb.ToString())


    End Function


    Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As System.Data.Common.DbCommand

        Dim sb As New StringBuilder

        sb.Append("UPDATE [dbo].[PalletStatus] SET ")
        sb.Append(Me.SaveRecordUpdateSQLGet)
        sb.Append(" WHERE PalletStatusID = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PalletStatus] WHERE PalletStatusID=@WhereId")

        ' WhereId is OldId rather than ID, so the row is found by the key it was loaded under even
        ' if ID has changed in memory.
        Dim command As DbCommand = myDb.GetSqlStringCommand(sb.ToString())

        ' Setup Parameters
        myDb.AddInParameter(command, "WhereId", DbType.Int32, Me.OldId)

        Return command

    End Function


    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)

        ' Setup Parameters
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, Me.PalletStatusDescription)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)

        Dim sqlParam As System.Data.SqlClient.SqlParameter
        ' DirectCast requires a SqlCommand, so this works only with the SQL Server client; any
        ' other command type throws InvalidCastException here.
        sqlParam = DirectCast(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' An insert has no prior timestamp, so the parameter only receives one. An update sends
        ' the current timestamp for its WHERE clause and receives the new one back.
        If bIsInsert Then
            sqlParam.Direction = ParameterDirection.Output
        Else
            sqlParam.Direction = ParameterDirection.InputOutput
            sqlParam.Value = Me.ConcurTimeStamp
        End If


        ' Add any output parameters
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub


    ''' <summary>
    ''' An empty or Nothing description is the only field rule here; duplicates and staleness are
    ''' checked in ValidateRecordUsingDatabase.
    ''' </summary>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)

        If String.IsNullOrEmpty(PalletStatusDescription) Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
        End If

        Return errors

    End Function

    ''' <summary>
    ''' SaveRecord calls this right after ValidateRecord with the same errors list. Being
    ''' Overridable, it lets a subclass add further database rules.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As System.Collections.Generic.List(Of IValidateRecordResult))

        ' Only allow one active (or deleted) record per unique description

        Dim filterArgs As New FilterArguments

        With filterArgs

            .ClearFilterParameters()
            ' For a new record ID is 0, so the "<>" filter matches every saved row and any
            ' existing row with this description counts. For example, renaming record 7 to a
            ' description held by record 3 gives a count of 1 and an error.
            .PalletStatusDescription("=") = PalletStatusDescription
            .Id("<>") = CInt(Me.ID)

            If Me.RecordCount(filterArgs) > 0 Then
                errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, System.String.Format("A record with this Description already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary.")))
            End If

        End With


        ' Check the record is still in the database and its values match the current record being saved
        If Me.IsTimeStampCurrent() = False Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If


    End Sub

    ''' <summary>
    ''' Filters on OldId and the in-memory ConcurTimeStamp, and leaves the decision to the base
    ''' overload.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean


        If "ConcurTimeStamp".Length = 0 Then ' there is no time stamp so return true.
            Return True
        End If

        Dim filterArgs As New FilterArguments

        With filterArgs

            .ClearFilterParameters()
            .Id() = CInt(OldId)

            .ConcurTimeStamp() = ConcurTimeStamp
        End With

        Return IsTimeStampCurrent(filterArgs)

    End Function

#End Region

#Region "Deleting Record Data"

    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        Const FUNCTION_NAME As String = "DeleteRecord"

        ' Equals compares type as well as value, so a boxed Integer 0 is rejected here while a
        ' Long 0 passes this check. Nothing throws NullReferenceException.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.UnDefined_Failure, "Unable to delete " & ClassNameAsWords & " & record where PalletStatusID has not been specified.")
        End If

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.BusinesTier

                Dim serverResult As IMethodResult = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, serverResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
                    End If
                    serverResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    serverResult.Result = IMethodResult.MethodResultStatus.Failure
                End If

                Return serverResult

        End Select


        ' Make sure that this record can be deleted.
        ' Done by checking there are no other related records or delete flags are present over risIgnoreWarnings.

        Try
            ' The record is opened into this instance before any check, so the DeletedDate test
            ' below reads what OpenRecord loaded.
            Dim result As IMethodResult = OpenRecord(value)

            ' Ignore if the record had been deleted.
            If result.Result = IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            End If

            ' Check a record actually exists to delete
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Return result
            End If


            ' DeleteRecordOK is called with ignoreWarnings True whatever this method received, so
            ' only its errors, such as pallets still counted for this status, stop the delete.
            result = DeleteRecordOK(value, True)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Return result
            End If


            ' IMPORTANT: Deletes referenced child records.
            result = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Return result
            End If

            ' Delete this record
            Dim filterArgs As New FilterArguments

            ' The delete command is built from a filter holding just the key.
            With filterArgs
                .ClearFilterParameters()

                .Id() = CInt(value)
            End With

            Using command As DbCommand = CreateDeleteDbCommand(filterArgs)

                ' Unlike SaveRecord, the affected row count is not checked here.
                Data.ExecuteNonQuery(Me.mSysArgs, Me.mDbTransaction, command)

            End Using

            ' RecordIsDeleted, the audit and the broadcast follow the SQL, so all three are
            ' skipped when ExecuteNonQuery throws.
            RecordIsDeleted = True
            DeleteRecordAudit()

            If broadCastEvents Then
                Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
            End If


            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Const foreignKeyConstraintViolationNum As Integer = 547 ' Delete statement conflicted with FK constraint
            ' Foreign-key violations get the message from
            ' CoreApplication.CreateForeignKeyConstraintErrorMessage. Other errors get the 'Pallet
            ' Status' prefix with the exception text.
            If TypeOf ex Is System.Data.SqlClient.SqlException AndAlso DirectCast(ex, System.Data.SqlClient.SqlException).Number = foreignKeyConstraintViolationNum Then
                Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            Else
                Return New MethodResult("Error Deleting 'Pallet Status' Record: " & ex.Message, ex)
            End If
        End Try

    End Function


    ''' <summary>
    ''' Returns Success, or UnDefined_Failure with ErrorMessage filled. The provider's answer for
    ''' Server and BusinesTier maps to the same two statuses.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

        Dim opResult As New MethodResult(IMethodResult.MethodResultStatus.UnDefined_Failure)

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.BusinesTier

                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, opResult.ErrorMessage, opResult.WarningMessage, ignoreWarnings) Then

                    opResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    opResult.Result = IMethodResult.MethodResultStatus.UnDefined_Failure
                End If

                Return opResult

        End Select


        ' Use default code for main object components
        ' Beware that children may cause a circular reference so do not returned child records.
        ' Checking for deleted flags

        Dim className As String = ClassNameAsWords
        Dim palletCount As Integer

        Dim palletObject As Pallet = New Pallet(Me.mSysArgs, Me.mDbTransaction)
        ' With 3 pallets counted, ErrorMessage becomes "Pallet Status is currently assigned to 3
        ' ", then the Pallet class's ClassNameAsWords, then " record(s), cannot delete" and a new
        ' line, and the method returns failure.
        palletCount = palletObject.RecordCountByPalletStatusId(CInt(value), DateTime.Now)

        If palletCount > 0 Then
            With opResult
                .ErrorMessage &= className & " is currently assigned to " & palletCount & " " & palletObject.ClassNameAsWords & " record(s), cannot delete" & vbNewLine
            End With
        End If

        ' opResult still carries UnDefined_Failure from its construction, so returning it here
        ' reports failure.
        If Len(opResult.ErrorMessage) > 0 Then
            ' Most important error message so display and return
            Return opResult
        End If

        ' When no error is present, ignoreWarnings True returns a fresh Success and skips the
        ' warning check.
        If ignoreWarnings Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If

        If Len(opResult.WarningMessage) > 0 Then
            Return opResult
        End If

        opResult.Result = IMethodResult.MethodResultStatus.Success

        Return opResult

    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' The base overload receives a new PalletStatus built from mSysArgs alone, without this
        ' instance's transaction.
        Return DeleteRecordsByIds(New PalletStatus(Me.mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult

        Dim filterArgs As New FilterArguments

        ' The filter holds only the default DeletedDate parameter added by the FilterArguments
        ' constructor, so that parameter decides which rows are removed.
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)

    End Function


    ''' <summary>
    ''' DeleteRecord calls this between DeleteRecordOK and the row delete, and any failure returned
    ''' here stops the delete.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        Try

            ' Not implemented

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for " & "Pallet Status", ex)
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
    ''' Works on a separate PalletStatus instance, so this instance's row is left untouched. A
    ''' failed open or save throws ApplicationException with the result's message instead of
    ''' returning a result.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If "DeletedDate".Length = 0 Then ' There is no delete date implemented for this table
            Exit Sub
        End If

        Dim record As PalletStatus = New PalletStatus(Me.mSysArgs, mDbTransaction)
        Dim result As IMethodResult = record.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(result.ErrorMessage)
        End If

        ' Undelete the record
        Dim originalDeletedDate As Date = record.DeletedDate.AddMinutes(-1)
        ' originalDeletedDate, one minute before the stored deletion date, is taken before the
        ' date is cleared and handed to ReActivateChildRecords. Assigning EmptyDateValue turns
        ' RecordIsDeleted off, and SaveRecord writes the cleared date.
        record.DeletedDate = Constants.EmptyDateValue

        result = record.SaveRecord
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(result.ErrorMessage)
        End If

        ' Undelete any related records

        ' Call the SaveRecord method on each child for undeleting
        ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    ''' <summary>
    ''' Lists pallets for this status with originalDeletedDate as the date argument and reactivates
    ''' each through its own ReActivateRecord. An exception from one pallet stops the loop, and
    ''' pallets already handled stay reactivated.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As DateTime)

        Dim palletObject As Pallet = New Pallet(Me.mSysArgs, Me.mDbTransaction)
        Dim colPallets As List(Of Pallet) = palletObject.ListAsPalletsByPalletStatusId(CInt(value), originalDeletedDate)
        For Each childPallet As Pallet In colPallets
            childPallet.ReActivateRecord(childPallet.ID)
        Next


    End Sub

#End Region


#Region "Returning Record Data Sets"

    ''' <summary>
    ''' Loads every matching row at once into PalletStatus objects. The IQueryable wraps an
    ''' in-memory array, so later LINQ operators run in memory, not as SQL.
    ''' </summary>
    Public Overloads Function PalletStatuss() As System.Linq.IQueryable(Of PalletStatus)

        Return PalletStatuss(New FilterArguments)

    End Function

    ''' <summary>
    ''' Each row becomes its own PalletStatus, sharing this instance's system arguments and
    ''' transaction and filled by OpenRecordByDataRow.
    ''' </summary>
    Private Overloads Function PalletStatuss(ByVal filterArgs As IFilterArguments) As System.Linq.IQueryable(Of PalletStatus)

        Dim objs As New List(Of PalletStatus)
        Dim dt As DataTable
        Dim obj As PalletStatus
        Dim sSelect As String = "SELECT  PalletStatusID, PalletStatusDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PalletStatus]"
        Dim sOrderBy As String = String.Empty

        Using command As DbCommand = Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, sSelect, sOrderBy)
            dt = Data.ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, command)
        End Using

        For Each row As DataRow In dt.Rows
            obj = New PalletStatus(Me.mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(row)
            objs.Add(obj)
        Next

        Return objs.ToArray.AsQueryable

    End Function


    Public Overrides Function ListAsDataTable() As DataTable

        Return ListAsDataTable(New FilterArguments)

    End Function

    ''' <summary>
    ''' Only OptionalStringArgument "" is supported, and any other value throws SystemException.
    ''' Rows come from LIST_SQL, whose description column is renamed [Pallet Status Description],
    ''' and are ordered by description.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.BusinesTier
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

        Using command As DbCommand = Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, sSelect, sWhere, sOrderBy, sGroupBy)

            Return Data.ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, command)

        End Using

    End Function

    Public Overrides Function FetchListForComboControl() As System.Data.DataTable

        Return FetchListForComboControl(New FilterArguments)

    End Function


    ''' <summary>
    ''' A Nothing filter is replaced with a new FilterArguments, and only OptionalStringArgument ""
    ''' is accepted.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As System.Data.DataTable

        Dim sSelect As String
        Dim sOrderBy As String
        Dim sGroupBy As String

        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sSelect = ""
                sOrderBy = ""
                sGroupBy = "SELECT  [dbo].[PalletStatus].PalletStatusID As [ID], [dbo].[PalletStatus].PalletStatusDescription AS [Description] FROM [dbo].[PalletStatus]"
                sOrderBy = " ORDER BY [dbo].[PalletStatus].PalletStatusDescription ASC"
                ' DirectCast requires this class's FilterArguments, so any other IFilterArguments
                ' throws InvalidCastException. The PalletStatusID > -1 filter is added to the
                ' caller's object and stays there.
                With DirectCast(filterArgs, FilterArguments)
                    .Id(">") = -1
                End With
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim sWhere As String = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, sGroupBy, sWhere, sOrderBy, sSelect)

    End Function

    ''' <summary>
    ''' Checks description uniqueness inside an already loaded DataTable, after passing the field
    ''' name through GetMappedFieldNames.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean

        Dim uniqueFieldNames() As String = New String() {DISPLAY_FIELDNAME}
        uniqueFieldNames = GetMappedFieldNames(uniqueFieldNames)
        Return Data.IsRecordUniqueInDataTable(datTable, row, uniqueFieldNames)

    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object

        Dim orderBySQL As String = String.Empty

        Return FetchList(filterArgs, orderBySQL)

    End Function

    ''' <summary>
    ''' A Nothing filter becomes a new FilterArguments, and only OptionalStringArgument "" is
    ''' accepted. The caller's orderBySql is used as given, and it is empty when it comes from the
    ''' one-argument overload.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If

        Dim groupBySQL As String
        Dim selectSQL As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                selectSQL = "SELECT [dbo].[PalletStatus].PalletStatusID AS [ID], [dbo].[PalletStatus].PalletStatusDescription AS [Description], [dbo].[PalletStatus].DeletedDate AS [Deleted Date], [dbo].[PalletStatus].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[PalletStatus] "
                groupBySQL = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim whereSQL As String = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, selectSQL, whereSQL, orderBySql, groupBySQL)

    End Function

#End Region


#Region "Generic functions for field and table processing"

    ''' <summary>
    ''' No fetch names are handled locally, so outside Server and BusinesTier every call throws
    ''' SystemException naming the fetch and the class.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.BusinesTier
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End Select


        Select Case fetchName

            Case Else
                Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)

        End Select

    End Function


    ''' <summary>
    ''' No method names are handled locally, so outside Server and BusinesTier the result is False,
    ''' with errmsg naming the method and the class.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.BusinesTier
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End Select

        Select Case methodName


            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return False
        End Select

    End Function


    ''' <summary>
    ''' Follows the string overload: the provider handles Server and BusinesTier, and otherwise the
    ''' result is False with errMsg set.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.BusinesTier
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        End Select

        Select Case fetchName

            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False
        End Select

    End Function


#End Region


#Region " Functions to return details for child collection "

    ''' <summary>
    ''' Passes Nothing as the filter.
    ''' </summary>
    Public Overloads Function ListAsPalletStatuss() As List(Of PalletStatus)

        Return ListAsPalletStatuss(Nothing)

    End Function

    ''' <summary>
    ''' Loads rows into objects the same way as PalletStatuss but returns a List.
    ''' </summary>
    Private Overloads Function ListAsPalletStatuss(ByVal filterArgs As IFilterArguments) As List(Of PalletStatus)

        Dim objs As New List(Of PalletStatus)
        Dim dt As DataTable
        Dim obj As PalletStatus
        Dim sSelect As String = "SELECT  PalletStatusID, PalletStatusDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PalletStatus]"
        Dim sOrderBy As String = String.Empty

        Using command As DbCommand = Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, sSelect, sOrderBy)
            dt = Data.ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, command)
        End Using

        For Each row As DataRow In dt.Rows
            obj = New PalletStatus(Me.mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(row)
            objs.Add(obj)
        Next

        Return objs

    End Function
#End Region

#Region " Functions to create filtered lists by key "


    ''' <summary>
    ''' Each ByDeletedDate helper filters on DeletedDate &gt;= value; they differ only in how the
    ''' rows are returned.
    ''' </summary>
    Public Function PalletStatussByDeletedDate(ByVal value As Date) As System.Linq.IQueryable(Of PalletStatus)

        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With

        Return PalletStatuss(filterArgs)

    End Function


    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable

        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With

        Return ListAsDataTable(filterArgs)

    End Function


    Public Function ListAsPalletStatussByDeletedDate(ByVal value As Date) As List(Of PalletStatus)

        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With

        Return ListAsPalletStatuss(filterArgs)

    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable

        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With

        Return FetchListForComboControl(filterArgs)

    End Function

    ''' <summary>
    ''' Counts the matching rows rather than loading them.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer

        Dim filterArgs As FilterArguments = New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With

        Return RecordCount(filterArgs)

    End Function

#End Region


#Region "New objects"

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
    ''' The class name text set here is what the delete messages show.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = ClassNameToText

        ' Value is set to TRUE if the code generation detects the DeletedDate column exists in table.
        Me.UsesDeletedDate = True

    End Sub

    ''' <summary>
    ''' Uses the same column list as FieldNames.OpenRecordSelect and the object-list queries.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String

        Return "SELECT  PalletStatusID, PalletStatusDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PalletStatus]"

    End Function

    ''' <summary>
    ''' The getter converts the DataRow to a dictionary. The setter creates a row through NewData
    ''' when none exists, copies the values in, then derives OldId from ID, sets mbIsNew when
    ''' PalletStatusID is 0, and sets RecordIsDeleted when DeletedDate differs from EmptyDateValue.
    ''' </summary>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(Me.mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            If Me.mDataRow Is Nothing Then
                Me.NewData()
            End If
            Data.RecordDataToDataRow(value, Me.mDataRow)
            OldId = ID
            ' CInt throws InvalidCastException if PalletStatusID holds DBNull after the copy.
            mbIsNew = (CInt(mDataRow("PalletStatusID")) = 0)
            Me.RecordIsDeleted = (Me.DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property
    ''' <summary>
    ''' Defines the in-memory schema. PalletStatusID defaults to 0 and DeletedDate to
    ''' EmptyDateValue, and the ID getter and the mbIsNew checks rely on these defaults.
    ''' CreatedDateTime has no default, which is why its getter handles DBNull.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        Me.mDataTable = New DataTable

        With mDataTable

            Dim myColumn As DataColumn

            myColumn = New DataColumn("PalletStatusID", GetType(Integer))
            myColumn.DefaultValue = 0
            .Columns.Add(myColumn)

            myColumn = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
            myColumn.DefaultValue = ""
            .Columns.Add(myColumn)

            myColumn = New DataColumn("DeletedDate", GetType(Date))
            myColumn.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(myColumn)

            myColumn = New DataColumn("CreatedDateTime", GetType(Date))
            .Columns.Add(myColumn)

            myColumn = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            myColumn.DefaultValue = Nothing
            .Columns.Add(myColumn)


        End With

    End Sub

#End Region

#Region "Custom code modules"
    ''' <summary>
    ''' Combines a DeletedDate &gt;= value filter with a PalletStatusID filter built from
    ''' statusIdList, and returns the ID and Description combo columns.
    ''' </summary>
    Public Function FetchListForComboControlByStatusList(ByVal statusIdList As List(Of Integer), ByVal value As Date) As DataTable

        Dim filterArgs As New FilterArguments

        filterArgs.DeletedDate(">=") = value

        Return FetchListForComboControlLocationList(filterArgs, statusIdList)

    End Function


    ''' <summary>
    ''' A Nothing filter is replaced. The ID list filter is added to the caller's object, and the
    ''' query returns ID and Description columns ordered by description.
    ''' </summary>
    Public Function FetchListForComboControlLocationList(ByVal filterArgs As FilterArguments, ByVal statusIds As List(Of Integer)) As DataTable

        Const FUNCTION_NAME As String = "FetchListForComboControlLocationList"

        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If

        filterArgs.SetFilter(TABLE_NAME, "PalletStatusID", DbType.Int32, statusIds)

        Dim sSelect As String = ""
        Dim sOrderBy As String = ""
        Dim sGroupBy As String
        sGroupBy = "SELECT  [dbo].[PalletStatus].PalletStatusID As [ID], [dbo].[PalletStatus].PalletStatusDescription AS [Description] FROM [dbo].[PalletStatus]"
        sOrderBy = " ORDER BY .[dbo].[PalletStatus].PalletStatusDescription ASC"

        Dim sWhere As String = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, sGroupBy, sWhere, sOrderBy, sSelect)

    End Function

#End Region

#Region " Audit Trail "

#Region " User Defined - Changes are not overwritten on recoding "

#End Region

#Region " Auto-Generated Create, Update and Delete "


#End Region

#End Region

End Class
