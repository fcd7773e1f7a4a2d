' Holds one customer plan type record in a single DataRow, built from the columns defined in
' mDataTableInit, and every property reads and writes that row directly. Saving, deleting, listing
' and the generic operations first branch on the client type; outside Win and Web the class
' validates, builds its own SQL text and runs it through the core Data helpers inside
' mDbTransaction. OldId and mbIsNew carry state between calls: AddNew and Clone reset them, the
' update command targets OldId, and a successful save copies ID into OldId and clears mbIsNew. The
' nested FilterArguments class turns typed property assignments into WHERE filters, and FieldNames
' supplies the column list used by InitDataRow and GetFieldNames.
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' Business object over one row of [dbo].[CustomerPlanType]. It soft-deletes through
''' DeletedDate and guards updates with ConcurTimeStamp. Win and Web clients route most
''' operations through DalvaVanProvider, while other client types run SQL directly.
''' </summary>
<DataContract()>
Public Class CustomerPlanType
    Inherits BaseBusinessClass

#Region " Private Constants "
    'Standard Constants for Data Operations:-

    Public Const DISPLAY_FIELDNAME As String = "CustomerPlanTypeDescription"
    ''' <summary>
    ''' Copied into ClassNameAsWords by NewCommon, so base-class messages such as the one built in
    ''' DeleteRecord name the record with this text.
    ''' </summary>
    Public Const ClassNameToText As String = "Customer Plan Type"
    ''' <summary>
    ''' Bracketed, schema-qualified name used both as the filter table key in FilterArguments and in
    ''' the property attributes, so filters and UI keys agree on the same string.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[CustomerPlanType]"
    ''' <summary>
    ''' Added as a validation error against the ConcurTimeStamp field when IsTimeStampCurrent finds
    ''' that the stored stamp no longer matches the one held in this row.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    'Field Names for list constant
    Private Const LIST_SQL As String = "SELECT CustomerPlanTypeId, CustomerPlanTypeDescription As [Customer Plan Type Description] FROM [dbo].[CustomerPlanType]"
    ''' <summary>
    ''' Appended by ListAsDataTable after LIST_SQL and the generated WHERE text, so the non-provider
    ''' list is always sorted by description; LIST_SQL also renames the description column to a
    ''' header with spaces.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY CustomerPlanTypeDescription"

    'Code to enforce unique codes on Db, set to false if not required.
    Public SkipDbUniquesness As Boolean

#End Region

#Region "  GetPropertysFieldName "
    ''' <summary>
    ''' Gives the base class a FilterArguments of this type, so base methods build filters that
    ''' already know this table's columns and carry its default DeletedDate parameter.
    ''' </summary>
    Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments()
    End Function

    ''' <summary>
    ''' Maps a property member to its table column for filter expressions, for example a member
    ''' named "ID" becomes "CustomerPlanTypeId". Any member not listed here, such as
    ''' UniqueDescription, throws NotSupportedException instead of returning a guess.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(
    ByVal m As System.Reflection.MemberInfo
    ) As String
        Select Case m.Name
            Case "ID" : Return "CustomerPlanTypeId"
            Case DISPLAY_FIELDNAME : Return DISPLAY_FIELDNAME
            Case "DeletedDate" : Return "DeletedDate"
            Case "CreatedDateTime" : Return "CreatedDateTime"
            Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function
#End Region

#Region "Overrides"
    ''' <summary>
    ''' Returning False keeps this class off the generic UI path that the base class offers.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property


    ''' <summary>
    ''' Returns the same text as UniqueDescription, so list boxes and debug output show the
    ''' description.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription()
    End Function


    ''' <summary>
    ''' The builder is empty when the length test runs, so the result is only the description, for
    ''' example "Gold" gives "Gold".
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim s As New System.Text.StringBuilder()
            If s.Length > 0 Then s.Append(", ")
            s.Append(CustomerPlanTypeDescription)
            Return s.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "CustomerPlanTypeId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "CustomerPlanTypeId"
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return DISPLAY_FIELDNAME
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

    ''' <summary>
    ''' A DBNull key reads back as 0, the same value OpenRecord, DeleteRecord and RecordData treat
    ''' as "no record"; setting Nothing or DBNull stores DBNull rather than 0.
    ''' </summary>
    Public Overrides Property ID As Object
        Get
            If IsDBNull(mDataRow("CustomerPlanTypeId")) Then
                Return 0
            Else
                Return mDataRow("CustomerPlanTypeId")
            End If
        End Get
        Set(ByVal value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("CustomerPlanTypeId") = DBNull.Value
            Else
                mDataRow("CustomerPlanTypeId") = value
            End If
        End Set
    End Property

#End Region

#Region " Generated Properties "

    ''' <summary>
    ''' Validation attributes mirror ValidateRecord; the setter trims, so an input of "  " is stored
    ''' as an empty string and fails the required check.
    ''' </summary>
    <System.ComponentModel.DisplayName("Description"), RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME),
    System.ComponentModel.DataAnnotations.StringLength(50),
    System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Description is required")>
    Public Property CustomerPlanTypeDescription() As String
        Get
            ' CStr on a DBNull value throws, so this relies on the column default of an empty
            ' string set in mDataTableInit for new rows.
            Return CStr(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(ByVal value As String)
            mDataRow(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Soft delete marker; a value equal to Constants.EmptyDateValue means the record is live,
    ''' anything else means it was deleted at that time.
    ''' </summary>
    <System.ComponentModel.DisplayName("Deleted Date"), RadPropertyKey(TABLE_NAME, "DeletedDate"),
    System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return CDate(mDataRow("DeletedDate"))
        End Get
        Set(ByVal Value As Date)
            ' Nothing is normalised to the empty-date value before the flag is computed, so
            ' clearing the date and assigning EmptyDateValue both mark the record live.
            If Value = Nothing Then Value = Constants.EmptyDateValue
            ' RecordIsDeleted is kept in step here, so callers such as ReActivateRecord only need
            ' to set DeletedDate.
            RecordIsDeleted = (Value <> Constants.EmptyDateValue)
            mDataRow("DeletedDate") = Value
        End Set
    End Property

    ''' <summary>
    ''' Read-only on this class; AddNew writes the row value directly, and the insert command lists
    ''' only the description and DeletedDate columns.
    ''' </summary>
    <System.ComponentModel.DisplayName("Created Date Time"), RadPropertyKey(TABLE_NAME, "CreatedDateTime"),
    System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' The column has no default value in mDataTableInit, so a row not yet filled from the
            ' database can hold DBNull; that case returns Nothing, the default Date.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return CDate(mDataRow("CreatedDateTime"))
            End If
        End Get
    End Property

    ''' <summary>
    ''' Row version used for optimistic concurrency: the update command only matches a row whose
    ''' stamp equals this value, and SaveRecord copies the new stamp back after each successful
    ''' write.
    ''' </summary>
    <System.ComponentModel.DisplayName("Concur Time Stamp"), RadPropertyKey(TABLE_NAME, "ConcurTimeStamp"),
    System.ComponentModel.DataAnnotations.UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return CType(mDataRow("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(ByVal value() As Byte)
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property


#End Region

#Region "  AddNew "
    ''' <summary>
    ''' Resets the instance to an unsaved record with a fresh row; OldId 0 and mbIsNew True make the
    ''' next SaveRecord build the insert command rather than the update.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        ' Set locally so CreatedDateTime has a value before the first save.
        mDataRow("CreatedDateTime") = Date.Now
        ' Starts the record live; the DeletedDate property setter is bypassed, so RecordIsDeleted
        ' is set explicitly above.
        mDataRow("DeletedDate") = Constants.EmptyDateValue
        'Place any other 'new field/record' initialisation code below here.
    End Sub

#End Region

#Region "  Clone "

    ''' <summary>
    ''' Keeps every loaded field but zeroes the key and OldId, so the next SaveRecord inserts a copy
    ''' as a new row instead of updating the source record.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow("CustomerPlanTypeId") = 0
    End Sub

#End Region

#Region "  Database Procedures... "

#Region "  RecordExists... "
    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' A DBNull value returns False without a query; otherwise the value is cast to Integer and
    ''' checked through an Id "=" filter on top of FilterArguments' default parameters.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then Return False
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CType(value, Integer)
        End With
        Return RecordExists(filterArgs)
    End Function

#End Region

#Region "  InitDataRow... "
    ''' <summary>
    ''' Initialise a 'new' data row from the class's data table.
    ''' </summary>
    ''' <param name="dataRow">Will receive an created and initialized datarow, usually it is Nothing on calling.</param>
    ''' <remarks>Not Instance specific, but is a requirement to use the instance methods.</remarks>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' A throwaway instance sharing the same system arguments and transaction supplies a
        ' correctly shaped new row from its own DataTable, so this instance's row is left
        ' untouched.
        Dim dat As New CustomerPlanType(mSysArgs, mDbTransaction)
        InitDataRow(dataRow, dat.mDataTable.NewRow, CustomerPlanType.FieldNames.ToArray)
    End Sub
#End Region

#Region "  GetIdByCode... "
    ''' <summary>
    ''' Given a string Code get the actual table Id by leveraging of GetOpenRecordSelect.
    ''' </summary>
    ''' <param name="value">Code to search for.</param>
    ''' <returns>The corresponding Integer Id, otherwise -1.</returns>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

#End Region

#Region "  GetFieldNames"
    ''' <summary>
    ''' Returns the same five column names used by InitDataRow, in table order.
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()
        Return CustomerPlanType.FieldNames.ToArray
    End Function

#End Region

#Region "  OpenRecord... "

    ''' <summary>
    ''' Rejects a key of 0 up front; Nothing also converts to 0 through CInt, so it fails the same
    ''' way. Any other value is opened through an Id "=" filter.
    ''' </summary>
    Public Overloads Overrides Function OpenRecord(
                                       ByVal value As Object
                                       ) As IMethodResult
        If CInt(value) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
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

    ''' <summary>
    ''' Matches the description exactly through an "=" filter; the stored value is trimmed on set,
    ''' so pass a trimmed string to find it.
    ''' </summary>
    Public Function OpenRecordByCustomerPlanTypeDescription(
                                        ByVal customerPlanTypeDescription As String
                                        ) As IMethodResult
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .CustomerPlanTypeDescription("=") = customerPlanTypeDescription
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Uses the same exact-match filter as OpenRecordByCustomerPlanTypeDescription but only tests
    ''' for a row, leaving this instance's data unchanged.
    ''' </summary>
    Public Function RecordExistsForCustomerPlanTypeDescription(
                                       ByVal customerPlanTypeDescription As String) As Boolean
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .CustomerPlanTypeDescription("=") = customerPlanTypeDescription
        End With
        Return RecordExists(filterArgs)
    End Function

#End Region

#Region "  SaveRecord... "

    Public Overloads Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' The action is chosen before the save because mbIsNew is cleared on success; add_soft or
    ''' edit_soft is then used for both the audit and the broadcast.
    ''' </summary>
    Public Overloads Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        Dim result As New MethodResult
        Dim soft_action As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            soft_action = IObjectEvents.zalbeRexAction.add_soft
        Else
            soft_action = IObjectEvents.zalbeRexAction.edit_soft
        End If
        ' Win and Web clients hand the whole save to the provider and return here, so validation,
        ' the change check and the SQL below run only for other client types.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Win, ISystemArguments.ClientTypeIndex.Web
                Dim mr As New MethodResult
                ' Any error text from the provider lands in mr.ErrorMessage, and the broadcast
                ' happens only when the provider reports success.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, mr.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(soft_action, ID)
                    mr.Result = IMethodResult.MethodResultStatus.Success
                Else
                    mr.Result = IMethodResult.MethodResultStatus.[Error]
                End If
                Return mr
        End Select

        ' Cleared at the start, so it is True only when this call's UPDATE matched no row.
        ReOpenRequired = False
        ' Field checks and database checks are collected into one list, so one failed save reports
        ' a missing description, a duplicate description and a stale stamp together.
        Dim errs = ValidateRecord()
        ValidateRecordUsingDatabase(errs)
        If errs.Count > 0 Then
            Return New MethodResult(errs)
        End If

        ' A valid record with no pending row changes returns success without touching the
        ' database.
        If Not HasChanges() Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)


        Try
            ' SaveRecordDbCommandCreate receives mbIsNew both to choose the SQL text and to set
            ' the stamp parameter direction, so the two always agree here.
            Dim cmd = SaveRecordDbCommandCreate(mDb, mbIsNew)
            ' With a stale ConcurTimeStamp the UPDATE's WHERE clause matches no row, so a zero
            ' count signals a concurrent edit and asks the caller to reopen the record.
            If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd) = 0 Then
                ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.NoRecordUpdated)
            Else
                If mbIsNew Then
                    ' For an insert the new identity comes back through the ReturnId output
                    ' parameter and becomes the row's key before OldId is set from it.
                    mDataRow("CustomerPlanTypeId") = CInt(mDb.GetParameterValue(cmd, "ReturnId"))
                End If
                ' The test on a non-empty literal is always true, so the new stamp from the
                ' database is always copied back and the next update compares against it.
                If "ConcurTimeStamp".Length > 0 Then
                    mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(cmd, "ConcurTimeStamp")
                End If
                SaveRecordAudit(soft_action)
                ' Accepting changes after the audit resets the row's change state, so HasChanges
                ' reports False until the next edit.
                mDataRow.AcceptChanges()
                If broadCastEvents Then Broadcast(soft_action, ID)
                ' OldId must follow the saved key, because CreateUpdateDbCommand and
                ' IsTimeStampCurrent both look the row up by OldId.
                OldId = ID
                mbIsNew = False
                result.Result = IMethodResult.MethodResultStatus.Success

            End If
        Catch ex As Exception
            ' Any exception, including a failed cast or a database error, becomes an error result
            ' instead of propagating; the row keeps its unsaved changes.
            result = New MethodResult("Error Saving Customer Plan Type", ex)
        End Try
        Return result
    End Function

#End Region

#Region "  SaveCheckedListData... "

    ''' <summary>
    ''' Win and Web clients pass the checked and unchecked arrays straight to the provider; other
    ''' clients loop through them here, stopping at the first failed save or delete and returning
    ''' that result.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject,
                                                  parentObjectTypeName As String,
                                                  parentId As Object,
                                                  checkedValues() As Object,
                                                  unCheckedValues() As Object,
                                                  optionalArgument As Object) As IMethodResult

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.Win, ISystemArguments.ClientTypeIndex.Web
                Dim mr As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, mr.ErrorMessage) Then
                    mr.Result = IMethodResult.MethodResultStatus.Success
                Else
                    mr.Result = IMethodResult.MethodResultStatus.[Error]
                End If
                Return mr
            Case Else
                ' Converting parentId first means a non-numeric parent throws before any record is
                ' added or deleted.
                Dim inParentId = CInt(parentId)
                Dim filterArgs As New FilterArguments
                With filterArgs
                    For i = 0 To checkedValues.Length - 1 'Add new records
                        Dim ChildOffsetId = CInt(checkedValues(i))
                        .ClearFilterParameters()

                        If Not RecordExists(filterArgs) Then
                            AddNew()
                            Dim mr = SaveRecord(False)  'False to prevent any spurious event broadcasts as part of the array save opp.
                            If mr.Result <> IMethodResult.MethodResultStatus.Success Then Return mr
                        End If
                    Next

                    ' Each unchecked value is treated as a key of this table: if a row with that
                    ' key exists, it is deleted with events off and warnings ignored.
                    For i = 0 To unCheckedValues.Length - 1 'Delete unused records
                        Dim ChildOffsetId = CInt(unCheckedValues(i))
                        .ClearFilterParameters()
                        .Id("=") = ChildOffsetId
                        If RecordExists(filterArgs) Then
                            ' EnforceDelete is an instance flag and stays True after this loop, so
                            ' later DeleteRecord calls on the same instance skip the
                            ' already-deleted shortcut.
                            EnforceDelete = True
                            Dim mr = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If mr.Result <> IMethodResult.MethodResultStatus.Success Then Return mr
                        End If
                    Next

                End With

        End Select
        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function

#End Region

#Region "  SaveRecord Helpers "


    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property


    ''' <summary>
    ''' The SQL text is chosen by mbIsNew while the parameters follow bIsInsert; SaveRecord passes
    ''' mbIsNew, so both describe the same operation.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim cmd As DbCommand
        If mbIsNew Then
            cmd = CreateInsertDbCommand(myDb)
        Else
            cmd = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, cmd, bIsInsert)
        Return cmd
    End Function

    ''' <summary>
    ''' Writes only the description and DeletedDate, then reads the new identity and its stamp back
    ''' in the same batch so one round trip fills ReturnId and ConcurTimeStamp.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        Dim sb As New System.Text.StringBuilder()
        'Note scope_identity() call to return the new record Id.
        sb.Append("INSERT INTO [dbo].[CustomerPlanType](")
        sb.Append(DISPLAY_FIELDNAME)
        sb.Append(", DeletedDate")
        sb.Append(") VALUES(")
        sb.Append(" @CustomerPlanTypeDescription")
        sb.Append(", @DeletedDate")
        ' SCOPE_IDENTITY returns the identity created in this batch's scope, so triggers or other
        ' sessions inserting into the table do not change the Id returned.
        sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[CustomerPlanType] WHERE CustomerPlanTypeId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sb.ToString)
    End Function

    ''' <summary>
    ''' The SET list comes from the base class; the WHERE clause needs both the original key and the
    ''' current stamp, so an edit by another user makes the UPDATE match nothing.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim sb As New System.Text.StringBuilder()
        sb.Append("UPDATE [dbo].[CustomerPlanType] SET ")
        sb.Append(SaveRecordUpdateSQLGet())
        sb.Append(" WHERE CustomerPlanTypeId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' The trailing SELECT reads the stamp again after the UPDATE, so the InputOutput parameter
        ' returns the new value on success.
        sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[CustomerPlanType] WHERE CustomerPlanTypeId=@WhereId")
        Dim cmd = myDb.GetSqlStringCommand(sb.ToString())
        ' OldId rather than ID is used, so the row is found by the key it was loaded with.
        myDb.AddInParameter(cmd, "WhereId", DbType.Int32, OldId)
        Return cmd
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, CustomerPlanTypeDescription)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        ' The SqlCommand cast requires the Database to create SQL Server commands; any other
        ' provider would throw InvalidCastException here.
        Dim pConcurTimeStamp = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            ' On insert the stamp is only read back, so no input value is sent.
            pConcurTimeStamp.Direction = ParameterDirection.Output
        Else
            ' On update the current stamp is sent for the WHERE comparison and the refreshed stamp
            ' is returned in the same parameter.
            pConcurTimeStamp.Direction = ParameterDirection.InputOutput
            pConcurTimeStamp.Value = ConcurTimeStamp
        End If
        ' ReturnId is added for both commands; the update batch sets it to @WhereId, so SaveRecord
        ' can read it either way but only uses it for inserts.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub


#End Region

#Region "  ValidateRecord "

    ''' <summary>
    ''' Only the required description is checked here; uniqueness and the concurrency stamp need the
    ''' database and are checked in ValidateRecordUsingDatabase.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errResults As New List(Of IValidateRecordResult)
        If String.IsNullOrEmpty(CustomerPlanTypeDescription) Then
            errResults.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
        End If
        Return errResults
    End Function

    ''' <summary>
    ''' Runs after ValidateRecord in SaveRecord and appends to the same list, so the caller gets
    ''' every error from one call.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        Dim filterArgs = New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .CustomerPlanTypeDescription("=") = CustomerPlanTypeDescription
            ' Excluding the record's own Id lets an unchanged description be saved again; for a
            ' new record ID is 0, so any row with the same description, for example "Gold", counts
            ' as a duplicate.
            .Id("<>") = CInt(ID)
            If RecordCount(filterArgs) > 0 Then
                errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Description already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If
        End With

        ' Stale stamps are reported as a validation error before any SQL runs; the UPDATE's stamp
        ' test still catches a change made between this check and the write.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' The literal is never empty, so the check always runs. It looks up the row by OldId together
    ''' with this row's stamp and passes that filter to the base overload.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then Return True
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(OldId)
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)
    End Function

#End Region

#Region "  DeleteRecord "

    ''' <summary>
    ''' A key equal to 0 is rejected before any client type routing, so neither the provider nor the
    ''' database sees an unspecified Id.
    ''' </summary>
    Public Overloads Overrides Function DeleteRecord(ByVal value As Object,
        ByVal broadCastEvents As Boolean,
        ByVal ignoreWarnings As Boolean) As IMethodResult
        If value.Equals(0) Then
            Dim strErr As String = "Unable to delete " & ClassNameAsWords & " & record where CustomerPlanTypeId has not been specified."
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, strErr)
        End If

        Dim mr As IMethodResult
        Select Case mSysArgs.ClientType
            ' Win and Web clients delegate the whole delete, including the EnforceDelete flag, to
            ' the provider and return its result.
            Case ISystemArguments.ClientTypeIndex.Win, ISystemArguments.ClientTypeIndex.Web

                mr = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, mr.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.delete_soft, value)
                    mr.Result = IMethodResult.MethodResultStatus.Success
                Else
                    mr.Result = IMethodResult.MethodResultStatus.[Error]
                End If
                Return mr
        End Select

        Try
            ' Opening the record first loads its DeletedDate into this instance and gives the
            ' not-found result when the key does not exist.
            mr = OpenRecord(value)
            ' When the stored DeletedDate is earlier than the server's current date and
            ' EnforceDelete is off, the call succeeds without running the checks or the delete
            ' again.
            If mr.Result = IMethodResult.MethodResultStatus.Success AndAlso (DeletedDate) < (mSysArgs.GetServerDate(mDbTransaction)) And Not EnforceDelete Then
                'Deleting an already deleted item is ok
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)

            End If
            If mr.Result <> IMethodResult.MethodResultStatus.Success Then Return mr

            ' The parent's own delete checks run before any children are touched, so a blocked
            ' parent leaves its children unchanged.
            mr = DeleteRecordOK(value, True) 'Start at top and then below we delete children (if any)
            If mr.Result <> IMethodResult.MethodResultStatus.Success Then Return mr

            mr = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If mr.Result <> IMethodResult.MethodResultStatus.Success Then Return mr

            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = CInt(value)
                ' The delete command is filtered on this single Id only; it is disposed right
                ' after it runs.
                Using cmd = CreateDeleteDbCommand(filterArgs)
                    Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
                End Using
            End With
            ' The flag is set only after the command has run without an exception.
            RecordIsDeleted = True 'Flag that the Delete has been performed.
            DeleteRecordAudit()
            If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.delete_soft, value)
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception


            ' SQL Server error 547 is a constraint conflict, so a row still referenced by another
            ' table gets a message built for that case rather than the generic one.
            If TypeOf ex Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then Return New MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex) 'Note: Special error handling for foreign key constraints.
            Return New MethodResult("Error Deleting 'Customer Plan Type' Record: " + ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Starts as a Failed result; for Win and Web the provider fills the error and warning text and
    ''' decides success. For other clients an error message always fails, warnings are skipped when
    ''' ignoreWarnings is True, and any remaining warning also fails.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim errmsg As New MethodResult(IMethodResult.MethodResultStatus.Failed)
        Dim strObjectName = ClassNameAsWords
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Win, ISystemArguments.ClientTypeIndex.Web
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, errmsg.ErrorMessage, errmsg.WarningMessage, ignoreWarnings) Then
                    errmsg.Result = IMethodResult.MethodResultStatus.Success
                Else
                    errmsg.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return errmsg
        End Select
        If Len(errmsg.ErrorMessage) > 0 Then Return errmsg
        If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        If Len(errmsg.WarningMessage) > 0 Then Return errmsg
        errmsg.Result = IMethodResult.MethodResultStatus.Success
        Return errmsg
    End Function

    ''' <summary>
    ''' A fresh instance without this instance's transaction is handed to the base overload for the
    ''' per-Id deletes.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object,
                                                 ByVal broadCastEvents As Boolean,
                                                 ByVal ignoreWarnings As Boolean,
                                                 ByVal allowEnforcedDelete As Boolean) As IMethodResult

        Return DeleteRecordsByIds(New CustomerPlanType(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' A new FilterArguments carries only its default DeletedDate parameter, so every row it
    ''' matches is deleted with events off and warnings not ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function
#End Region

#Region "  Delete Helpher Functions "

    ''' <summary>
    ''' This table has no child records to remove, so the result is always success and DeleteRecord
    ''' moves straight on to its own delete.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object,
                                                ByVal broadCastEvents As Boolean,
                                                ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Customer Plan Type", ex)
        End Try
    End Function

    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments()
        If EnforceDelete Then filterArgs.ClearFilterParameters()
        Return filterArgs
    End Function

#End Region

#Region " ReActivate"
    ''' <summary>
    ''' Works on a separate instance, so this instance's row and flags stay as they were. A failed
    ''' open or save throws ApplicationException with the provider or database message.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(value As Object)
        If "DeletedDate".Length = 0 Then Exit Sub
        Dim dat = New CustomerPlanType(mSysArgs, mDbTransaction)
        Dim mr = dat.OpenRecord(value)
        If mr.Result <> IMethodResult.MethodResultStatus.Success Then Throw New System.ApplicationException(mr.ErrorMessage)
        ' Deleted at 10:30, for example, the search for children starts at 10:29.
        Dim originalDeletedDate = dat.DeletedDate.AddMinutes(-1)  'Need to strip off a minute to search for any child records that must of been deleted at the same time
        ' Going through the DeletedDate setter also clears RecordIsDeleted before the save, which
        ' then runs the normal validation and stamp checks.
        dat.DeletedDate = Constants.EmptyDateValue
        mr = dat.SaveRecord()
        If mr.Result <> IMethodResult.MethodResultStatus.Success Then Throw New System.ApplicationException(mr.ErrorMessage)
        'Reactivate child records
        ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    ''' <summary>
    ''' Empty because this table has no child records to bring back.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
    End Sub

#End Region

#Region "  CustomerPlanTypes... "

    ''' <summary>
    ''' The new FilterArguments carries its default DeletedDate parameter, so this returns the rows
    ''' that default selects, each as its own instance.
    ''' </summary>
    Public Function CustomerPlanTypes() As IQueryable(Of CustomerPlanType)
        Return CustomerPlanTypes(New FilterArguments())
    End Function

    ''' <summary>
    ''' Each row is loaded into a separate instance that shares this transaction, so the returned
    ''' objects can be saved within the same unit of work.
    ''' </summary>
    Private Function CustomerPlanTypes(ByVal filterArgs As IFilterArguments) As IQueryable(Of CustomerPlanType)
        Dim lst As New List(Of CustomerPlanType)
        Dim sql = "SELECT  CustomerPlanTypeId, CustomerPlanTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[CustomerPlanType]"
        Dim orderBy = String.Empty
        Dim dt As DataTable
        Using cmd = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBy)
            dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
        For Each dr As DataRow In dt.Rows
            Dim bc = New CustomerPlanType(mSysArgs, mDbTransaction)
            bc.OpenRecordByDataRow(dr)
            lst.Add(bc)
        Next
        ' Materialised into an array first, so the query runs once here and later LINQ operators
        ' work in memory.
        Return lst.ToArray.AsQueryable

    End Function

#End Region

#Region "  ListAsDataTable... "

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments())
    End Function

    ''' <summary>
    ''' Only an empty OptionalStringArgument is supported outside Win and Web; any other value
    ''' throws SystemException before any SQL is built.
    ''' </summary>
    Public Overloads Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Win, ISystemArguments.ClientTypeIndex.Web
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Dim Sql, OrderBySql, GroupBySql, WhereSql As String
                Select Case filterArgs.OptionalStringArgument
                    Case "" : Sql = LIST_SQL : OrderBySql = LIST_SQL_ORDER_BY : GroupBySql = ""
                    Case Else : Throw New SystemException("filterArgs.OptionalStringArgument not supported.")

                End Select
                WhereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
                Using cmd = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, Sql, WhereSql, OrderBySql, GroupBySql)
                    Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
                End Using
        End Select
    End Function

#Region "   List for Combo Box"
    ''' <summary>
    ''' Starts from the default filter, so the combo list follows the same DeletedDate default as
    ''' the other lists.
    ''' </summary>
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' There is no client type branch here, so the combo query is built the same way for every
    ''' client type and sorted by description ascending.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim Sql, OrderBySql, SelectSql, GroupBySql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                GroupBySql = ""
                OrderBySql = ""
                ' The ID and Description aliases are the column names the combo control binds to.
                Sql = "SELECT  [dbo].[CustomerPlanType].CustomerPlanTypeId As [ID], [dbo].[CustomerPlanType].CustomerPlanTypeDescription AS [Description] FROM [dbo].[CustomerPlanType]"
                OrderBySql = " ORDER BY [dbo].[CustomerPlanType].CustomerPlanTypeDescription ASC"
            Case Else : Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        SelectSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, Sql, SelectSql, OrderBySql, GroupBySql)
    End Function

#End Region

#End Region

#Region "  FetchListTestUnique... "    'Test to ensure any changes will be unique, if not, display error message.

    ''' <summary>
    ''' Checks within the supplied DataTable only, not the database; the field name is mapped first
    ''' so it matches the table's column naming.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable,
                                                     ByVal row As DataRow) As Boolean
        Dim strFields() As String = {CustomerPlanType.DISPLAY_FIELDNAME}
        strFields = GetMappedFieldNames(strFields)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, strFields)
    End Function


#End Region


#Region "  FetchList... "

    ''' <summary>
    ''' An empty order string is passed, so FetchList adds no ORDER BY of its own.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

        ' A missing filter is replaced by a new one, so the default DeletedDate parameter still
        ' applies.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments()

        Dim Sql, GroupBySql, WhereSql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                Sql = "SELECT [dbo].[CustomerPlanType].CustomerPlanTypeId AS [ID], [dbo].[CustomerPlanType].CustomerPlanTypeDescription AS [Description], [dbo].[CustomerPlanType].DeletedDate AS [Deleted Date], [dbo].[CustomerPlanType].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[CustomerPlanType] "
                GroupBySql = ""
            Case Else : Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        WhereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, Sql, WhereSql, orderBySql, GroupBySql)
    End Function

#End Region

#Region "  FetchDataSet... "

    ''' <summary>
    ''' For client types other than Win and Web, every fetchName reaches the only Case Else and
    ''' throws SystemException.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Win, ISystemArguments.ClientTypeIndex.Web
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else : Throw New SystemException("FetchName = " + fetchName + " is not supported for " + Me.GetType().Name)
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Outside Win and Web there is no method name this class handles: it always sets errmsg and
    ''' returns False.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Win, ISystemArguments.ClientTypeIndex.Web
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else : errmsg = "MethodName = " + methodName + " is not supported for " + Me.GetType().Name
                        Return False
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Same routing as the string overload; any fetchName on a non-Win and non-Web client fails
    ''' with a message naming this type.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Win, ISystemArguments.ClientTypeIndex.Web
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else : errMsg = "FetchName = " + fetchName + " is not supported for " + Me.GetType().Name
                        Return False
                End Select
        End Select
    End Function
#End Region

#End Region

#Region " List as CustomerPlanTypes "

    ''' <summary>
    ''' Passes Nothing instead of a new FilterArguments, unlike CustomerPlanTypes(), so the default
    ''' DeletedDate parameter is not part of this call.
    ''' </summary>
    Public Function ListAsCustomerPlanTypes() As List(Of CustomerPlanType)
        Return ListAsCustomerPlanTypes(Nothing)
    End Function

    ''' <summary>
    ''' Builds each item the same way as CustomerPlanTypes, but returns a List so callers can add or
    ''' remove items.
    ''' </summary>
    Private Function ListAsCustomerPlanTypes(ByVal filterArgs As IFilterArguments) As List(Of CustomerPlanType)
        Dim lst As New List(Of CustomerPlanType)
        Dim sql = "SELECT  CustomerPlanTypeId, CustomerPlanTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[CustomerPlanType]"
        Dim orderBy = String.Empty
        Dim dt As DataTable
        Using cmd = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBy)
            dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
        For Each dr As DataRow In dt.Rows
            Dim bc = New CustomerPlanType(mSysArgs, mDbTransaction)
            bc.OpenRecordByDataRow(dr)
            lst.Add(bc)
        Next
        Return lst

    End Function

#End Region

#Region " List as Data Table by ---- "

    ''' <summary>
    ''' The "&gt;=" filter is set on a new FilterArguments, so it applies on top of the default
    ''' DeletedDate parameter added by the constructor.
    ''' </summary>
    Public Function CustomerPlanTypesByDeletedDate(ByVal value As DateTime) As IQueryable(Of CustomerPlanType)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return CustomerPlanTypes(filterArgs)
    End Function

    ''' <summary>
    ''' Same filter as CustomerPlanTypesByDeletedDate but returned through ListAsDataTable, so Win
    ''' and Web clients go through the provider.
    ''' </summary>
    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsCustomerPlanTypesByDeletedDate(ByVal value As DateTime) As List(Of CustomerPlanType)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsCustomerPlanTypes(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Counts the rows whose DeletedDate is on or after the given value, combined with the default
    ''' DeletedDate parameter.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

#End Region

#Region " Constructors "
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

#Region "  NewCommon..."
    ''' <summary>
    ''' Sets the class's display name and tells the base class that this table soft-deletes through
    ''' a DeletedDate column.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

#End Region

    ''' <summary>
    ''' Same text as FieldNames.OpenRecordSelect, so both describe the same five columns in the same
    ''' order.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  CustomerPlanTypeId, CustomerPlanTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[CustomerPlanType]"
    End Function


    ''' <summary>
    ''' Lets a dictionary of column values stand in for the row, as a provider would exchange it.
    ''' </summary>
    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            ' A missing row is created first, so assigning data to a fresh instance does not fail.
            If mDataRow Is Nothing Then NewData()
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            ' After loading, for example, a dictionary with CustomerPlanTypeId 7, OldId becomes 7
            ' and mbIsNew False, so the next save updates row 7; an Id of 0 makes it an insert.
            OldId = ID
            mbIsNew = (CInt(mDataRow("CustomerPlanTypeId")) = 0)
            ' The deleted flag is derived from the loaded date, matching what the DeletedDate
            ' setter would have set.
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)

        End Set
    End Property


#Region " DataTable "
    ''' <summary>
    ''' The column defaults shape a new row: Id 0, an empty description, a live DeletedDate, and no
    ''' CreatedDateTime or stamp until the record is loaded or AddNew runs.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            Dim column As DataColumn

            column = New DataColumn("CustomerPlanTypeId", GetType(Integer))
            column.DefaultValue = 0
            .Columns.Add(column)

            column = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
            column.DefaultValue = ""
            .Columns.Add(column)

            column = New DataColumn("DeletedDate", GetType(Date))
            column.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(column)

            column = New DataColumn("CreatedDateTime", GetType(DateTime))
            .Columns.Add(column)

            column = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            column.DefaultValue = Nothing
            .Columns.Add(column)
        End With

    End Sub
#End Region

    Public Enum CustomerPlanTypeIndex
        Undefined = 0
        CustomerOnly = 1
        CustomerGroupAndRegion = 2

    End Enum

#Region " ------------------------------------------- FilterArguments -----------------------------------------------"
    ''' <summary>
    ''' Each property setter adds or replaces one WHERE condition keyed by table and column, with
    ''' the operator given as a string such as "=", "&lt;&gt;" or "&gt;=".
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Sub New()    'Note:  pre-populates with defaultset of filters.
            MyBase.New()
            ' Every new filter starts with the soft-delete parameter, so code that builds filters
            ' this way gets it unless the filter parameters are cleared first.
            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub

        ''' <summary>
        ''' As the default property, filterArgs("=") = 5 is the same as setting Id; the getter
        ''' ignores the operator and returns 0 when no Id filter is set.
        ''' </summary>
        Default Public Overloads Property Id(ByVal arithOperator As String) As Integer 'Id is always forced to lookup on Id inherently.
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "CustomerPlanTypeId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "CustomerPlanTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property CustomerPlanTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, CustomerPlanType.DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                ' Sent as AnsiString, so the description is compared as a non-Unicode string
                ' parameter.
                SetFilter(TABLE_NAME, CustomerPlanType.DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets both ends of a DeletedDate range in one call rather than two operator filters.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Passed as Binary so the stamp is compared byte for byte, as IsTimeStampCurrent requires.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

    End Class

#End Region

#Region " ------------------------------------------- FieldNames -----------------------------------------------"
    ''' <summary>
    ''' Column name constants for callers that need the names without an instance; Id and
    ''' CustomerPlanTypeId name the same column.
    ''' </summary>
    Public Class FieldNames

        Public Const Id As String = "CustomerPlanTypeId"
        Public Const CustomerPlanTypeId As String = "CustomerPlanTypeId"
        Public Const CustomerPlanTypeDescription As String = "CustomerPlanTypeDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        ''' <summary>
        ''' This is a list of fields, seperated by comma, for use in select statement.
        ''' Its what the GetOpenRecordSQL() method should return.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  CustomerPlanTypeId, CustomerPlanTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[CustomerPlanType]"


        ''' <summary>
        ''' Returns the five column names in table order, the list InitDataRow and GetFieldNames use
        ''' to fill and describe the row.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {"CustomerPlanTypeId", _
                    "CustomerPlanTypeDescription", _
                    DeletedDate, _
                    CreatedDateTime, _
                    ConcurTimeStamp
                   }
        End Function
    End Class
#End Region


End Class
