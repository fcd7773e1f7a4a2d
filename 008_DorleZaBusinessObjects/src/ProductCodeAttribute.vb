' Keeps one product code attribute row in memory and moves it to and from a SQL Server table. Each
' instance owns a single DataRow, mDataRow, shaped by mDataTableInit, together with the flags
' mbIsNew, OldId and RecordIsDeleted. Saves run ValidateRecord and then
' ValidateRecordUsingDatabase, then build an INSERT or UPDATE command, and copy the new identity
' and timestamp back into the row. Deletes open the record, run DeleteRecordOK and DeleteChildren,
' and only then issue the delete command. The nested FilterArguments class builds the WHERE
' conditions for every lookup, list and count, and FieldNames holds the column names they share.
Imports DorleZa.Interfaces
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports Torvovia.Interfaces
Imports Torvovia.Core

''' <summary>
''' Data object for one ProductCodeAttribute row, held in mDataRow. Saves are soft-deleted and
''' checked by timestamp. On hosted and remote clients, most operations are forwarded to
''' DalvaVanProvider instead of running SQL here.
''' </summary>
<DataContract()>
Public Class ProductCodeAttribute
    Inherits Torvovia.Core.BaseBusinessClass

    ''' <summary>
    ''' This is both the description column name and the property name. GetPropertysFieldName
    ''' matches it against a member's Name, so the property and the column must keep this exact
    ''' spelling.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "ProductCodeAttributeDescription"

    ''' <summary>
    ''' NewCommon copies this into ClassNameAsWords, and DeleteRecord uses it in its error messages.
    ''' </summary>
    Public Const ClassNameToText As String = "Product Code Attribute"
    ''' <summary>
    ''' This is the bracketed table name. It is spliced into the INSERT, UPDATE and SELECT text and
    ''' passed to every FilterArguments SetFilter call, so filters and SQL name the same table.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[ProductCodeAttribute]"
    Public SkipDbUniquesness As Boolean
    ''' <summary>
    ''' ValidateRecordUsingDatabase reports this message against the timestamp field when
    ''' IsTimeStampCurrent finds the stored row has moved on.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' This is the list query for ListAsDataTable. The description is aliased with spaces as a
    ''' display heading, while the ID column keeps its raw name.
    ''' </summary>
    Const LIST_SQL As String = _
        "SELECT ProductCodeAttributeId, " & _
            "ProductCodeAttributeDescription As [Product Code Attribute Description] " & _
        "FROM [dbo].[ProductCodeAttribute]"

    ''' <summary>
    ''' ListAsDataTable passes this as the separate ORDER BY argument of CreateCommand, so it is not
    ''' appended to LIST_SQL.
    ''' </summary>
    Const LIST_SQL_ORDER_BY As String = " ORDER BY ProductCodeAttributeDescription"

    ''' <summary>
    ''' The base class calls this to get a filter object of this table's own type. The filters it
    ''' builds then carry this table name and these columns.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Maps a property to its database column for filter expressions. For example, "ID" gives
    ''' "ProductCodeAttributeId" and "ProductCodeAttributeDescription" gives the same name back. Any
    ''' property not listed throws NotSupportedException rather than returning a guess.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID" : Return FieldNames.Id
            Case DISPLAY_FIELDNAME : Return FieldNames.ProductCodeAttributeDescription
            Case "DeletedDate" : Return FieldNames.DeletedDate
            Case "CreatedDateTime" : Return FieldNames.CreatedDateTime
            Case "ConcurTimeStamp" : Return FieldNames.ConcurTimeStamp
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
    ''' Returns the same text as UniqueDescription, which is the trimmed description.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim outText As New System.Text.StringBuilder()
            If outText.Length > 0 Then outText.Append(", ")
            outText.Append(ProductCodeAttributeDescription)
            Return outText.ToString
        End Get
    End Property

    ''' <summary>
    ''' Find lookups search on the description column, the same column used for display.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    ''' <summary>
    ''' The key column also serves as ValueMember, so bound lists return the integer id as their
    ''' selected value.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.ProductCodeAttributeId
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.ProductCodeAttributeId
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

    'MyTable Primary Key field ProductCodeAttributeId (int)
    Public Overrides Property ID() As Object
        Get
            ' A key that has not been assigned reads as 0 rather than DBNull. OpenRecord,
            ' DeleteRecord and RecordData all test that 0 to mean "no record".
            If IsDBNull(mDataRow(FieldNames.ProductCodeAttributeId)) Then
                Return 0
            Else
                Return mDataRow(FieldNames.ProductCodeAttributeId)
            End If
        End Get
        Set(ByVal value As Object)
            ' Both Nothing and DBNull are stored as DBNull. The getter then reports that state as
            ' 0.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow(FieldNames.ProductCodeAttributeId) = DBNull.Value
            Else
                mDataRow(FieldNames.ProductCodeAttributeId) = value
            End If
        End Set
    End Property

    'MyTable field ProductCodeAttributeDescription (nvarchar)
    <RadPropertyKey(TABLE_NAME, FieldNames.ProductCodeAttributeDescription), System.ComponentModel.DisplayName("Description"), Required(ErrorMessage:="Description is required"), StringLength(50)>
    Public Property ProductCodeAttributeDescription() As String
        Get
            ' The column default is "" and the setter stores trimmed text, so a row built by this
            ' class normally holds a string here.
            Return CType(mDataRow(DISPLAY_FIELDNAME), String)
        End Get
        Set(ByVal value As String)
            ' VB's Trim turns Nothing into "" and strips outer spaces, so "  Brand " is stored as
            ' "Brand". This trimmed value is what the uniqueness check in
            ' ValidateRecordUsingDatabase compares.
            mDataRow(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    'MyTable field DeletedDate (datetime)
    <RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate), System.ComponentModel.DisplayName("Deleted Date"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As DateTime
        Get
            Return CType(mDataRow(FieldNames.DeletedDate), DateTime)
        End Get
        Set(ByVal value As DateTime)
            ' A DateTime can't be null in VB, so Nothing arrives as the default date. It is
            ' replaced by the shared empty-date marker, so an unset date and "not deleted" are the
            ' same stored value.
            If value = Nothing Then
                value = Torvovia.Interfaces.Constants.EmptyDateValue
            End If
            ' RecordIsDeleted is kept in step with the stored date. Any value other than the
            ' empty-date marker flags the record as deleted.
            RecordIsDeleted = CBool(value <> Torvovia.Interfaces.Constants.EmptyDateValue)
            mDataRow(FieldNames.DeletedDate) = value
        End Set
    End Property

    'MyTable field CreatedDateTime (datetime)
    <RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime), System.ComponentModel.DisplayName("Created Date Time"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            ' A DBNull column returns Nothing, which VB turns into the default DateTime. This
            ' column has no default in mDataTableInit; only AddNew fills it.
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then Return Nothing
            Return CDate(mDataRow(FieldNames.CreatedDateTime))
        End Get
    End Property

    'MyTable Concurrency timestamp field ConcurTimeStamp (timestamp)
    <RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp), System.ComponentModel.DisplayName("Concur Time Stamp"), UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' A new or unsaved row has no timestamp, so callers get Nothing instead of an invalid
            ' cast.
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return CType(mDataRow(FieldNames.ConcurTimeStamp), Byte())
            End If
        End Get
        Set(ByVal value As Byte())
            ' SaveRecord overwrites this with the value the database returns. The next UPDATE
            ' sends it back and must match it.
            mDataRow(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property

    ''' <summary>
    ''' Starts a fresh record. The row comes from CreateDataRow with the column defaults, so the ID
    ''' is 0. CreatedDateTime takes the local clock, not the server date. DeletedDate is set to the
    ''' empty marker, so the record starts out not deleted.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        Me.OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow(FieldNames.CreatedDateTime) = Date.Now
        mDataRow(FieldNames.DeletedDate) = Torvovia.Interfaces.Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps every field value already loaded but clears the ID and OldId and sets mbIsNew. The
    ''' next SaveRecord therefore INSERTs a copy under a new identity instead of updating the source
    ''' row.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow(FieldNames.ProductCodeAttributeId) = 0
    End Sub

    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Treats the value as an id. DBNull returns False with no query; anything else goes through
    ''' CInt and becomes an Id = value filter.
    ''' </summary>
    Public Overrides Function RecordExists(value As Object) As Boolean
        If IsDBNull(value) Then Return False
        Dim filterArgs As ProductCodeAttribute.FilterArguments = New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id() = CInt(value)
        End With
        Return RecordExists(filterArgs)
    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        ' A throwaway instance on the same arguments and transaction supplies a table with this
        ' class's schema. Its blank row and the FieldNames list are handed to the base overload to
        ' initialise the caller's row.
        Dim tempdt As System.Data.DataTable = New ProductCodeAttribute(mSysArgs, mDbTransaction).mDataTable
        InitDataRow(dataRow, tempdt.NewRow, FieldNames.ToArray())
    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    Public Overrides Function OpenRecord(value As Object) As IMethodResult
        ' CInt(Nothing) is 0, so both an unset value and an explicit 0 return Failed without
        ' querying.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        End If
        Dim filterArgs As ProductCodeAttribute.FilterArguments = New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id() = CInt(value)
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As Torvovia.Interfaces.IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Looks a record up by its exact description. The filter object's default parameters are
    ''' cleared first, so only the description condition remains.
    ''' </summary>
    Public Function OpenRecordByProductCodeAttributeDescription(ByVal productCodeAttributeDescription As String) As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As ProductCodeAttribute.FilterArguments = New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .ProductCodeAttributeDescription() = productCodeAttributeDescription
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Runs the same description-only filter as OpenRecordByProductCodeAttributeDescription, but
    ''' only tests whether a match exists.
    ''' </summary>
    Public Function RecordExistsForProductCodeAttributeDescription(ByVal productCodeAttributeDescription As String) As Boolean
        Dim filterArgs As ProductCodeAttribute.FilterArguments = New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .ProductCodeAttributeDescription() = productCodeAttributeDescription
        End With
        Return RecordExists(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        ' sAction is chosen before any branch, so both the forwarded and the local path broadcast
        ' and audit the same insert or update action.
        Dim rvo As New MethodResult
        Dim sAction As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            sAction = IObjectEvents.zalbeRexAction.rsInsert
        Else
            sAction = IObjectEvents.zalbeRexAction.rsUpdate
        End If
        ' Hosted and remote clients hand the whole save to DalvaVanProvider. Local validation,
        ' the duplicate check and the audit do not run on this side. A false result is
        ' reported as ClientServerComms, with the provider's text in ErrorMessage.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.GenericClientHosted, ISystemArguments.ClientTypeIndex.GenericClientRemote
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, rvo.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(sAction, Me.ID)
                    End If
                    rvo.Result = IMethodResult.MethodResultStatus.Success
                Else
                    rvo.Result = IMethodResult.MethodResultStatus.ClientServerComms
                End If
                Return rvo
        End Select
        ' Cleared at the start, this flag is set again only when the write matches no row. After a
        ' failed save the caller can tell whether it must reload.
        ReOpenRequired = False
        ' Field checks run first, then database checks are added to the same list, so the caller
        ' receives every error together. Any error stops the save before SQL runs.
        Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
        ValidateRecordUsingDatabase(errors)
        If errors.Count > 0 Then
            Return New MethodResult(errors)
        End If
        ' A valid but unchanged record reports Success without touching the database, so its
        ' timestamp and the audit stay as they were.
        If Not Me.HasChanges Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If
        Try
            Dim cmd As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
            ' Zero affected rows means the UPDATE's id-plus-timestamp condition found nothing, so
            ' the row was changed or removed by someone else. The caller gets Deleted and
            ' ReOpenRequired is set.
            If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd) = 0 Then
                ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.Deleted)
            Else
                If mbIsNew Then
                    ' SCOPE_IDENTITY returned the new key through the ReturnId output parameter.
                    ' It is written into the row before the audit and broadcast, so both see the
                    ' real id.
                    mDataRow(FieldNames.ProductCodeAttributeId) = CType(mDb.GetParameterValue(cmd, "ReturnId"), Integer)
                End If
                ' FieldNames.ConcurTimeStamp is a non-empty constant, so this block always runs.
                ' It stores the database's fresh timestamp, which the next UPDATE must match.
                If FieldNames.ConcurTimeStamp.Length > 0 Then
                    mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(cmd, "ConcurTimeStamp")
                End If
                ' The audit is written before AcceptChanges, while the row still holds its
                ' pending-change state.
                SaveRecordAudit(sAction)
                mDataRow.AcceptChanges()
                If broadCastEvents Then
                    Broadcast(sAction, Me.ID)
                End If
                ' OldId must follow the saved ID, because the next UPDATE uses it as @WhereId and
                ' IsTimeStampCurrent filters on it.
                OldId = Me.ID
                mbIsNew = False
                rvo.Result = IMethodResult.MethodResultStatus.Success
            End If
        Catch ex As Exception
            ' Any exception during command build or execution becomes a failed result carrying the
            ' exception. The row keeps its unsaved state and mbIsNew is unchanged.
            rvo = New MethodResult("Error Saving Product Code Attribute", ex)
        End Try
        Return rvo
    End Function

    ''' <summary>
    ''' Hosted and remote clients forward the whole checked and unchecked set to DalvaVanProvider.
    ''' Locally, each unchecked id that still exists is removed by a forced delete. The first
    ''' failing result is returned at once, and deletions already made earlier in the loop are not
    ''' reversed here.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.GenericClientHosted, ISystemArguments.ClientTypeIndex.GenericClientRemote
                Dim rvo As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, rvo.ErrorMessage) Then
                    rvo.Result = IMethodResult.MethodResultStatus.Success
                Else
                    rvo.Result = IMethodResult.MethodResultStatus.ClientServerComms
                End If
                Return rvo
        End Select
        Dim iParentID As Integer = CInt(parentId)
        Dim filterArgs As New FilterArguments
        With filterArgs
            'add checked values to the set
            For i As Integer = 0 To checkedValues.Length - 1
                Dim idx As Integer = CInt(checkedValues(i))
                'only add value if it doesn't already exist
                .ClearFilterParameters()
                If Not RecordExists(filterArgs) Then
                    Me.AddNew()
                    Dim result As IMethodResult = SaveRecord(False)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result
                End If
            Next i
            'remove unchecked values from the set
            For i As Integer = 0 To unCheckedValues.Length - 1
                ' Each pass clears the filter and sets Id = idx. The same filter object can then
                ' be reused for both the existence test and the delete.
                Dim idx As Integer = CInt(unCheckedValues(i))
                .ClearFilterParameters()
                .Id("=") = idx
                If RecordExists(filterArgs) Then
                    ' EnforceDelete is set before the delete so that it is not treated as an
                    ' ordinary soft delete.
                    EnforceDelete = True
                    Dim result As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result
                End If
            Next i
        End With
        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges()
        End Get
    End Property

    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim myDbCommand As System.Data.Common.DbCommand
        ' The command type follows mbIsNew, but the parameter directions follow bIsInsert. Callers
        ' must pass a matching flag, as SaveRecord does, or the timestamp parameter will have the
        ' wrong direction.
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sb As New System.Text.StringBuilder
        ' The INSERT lists only description and DeletedDate. The id and timestamp come from the
        ' database and are read back in the same batch.
        sb.Append("INSERT INTO " & TABLE_NAME & "(")
        sb.Append(DISPLAY_FIELDNAME)
        sb.Append(", " & FieldNames.DeletedDate)
        sb.Append(") VALUES(")
        sb.Append(" @" & FieldNames.ProductCodeAttributeDescription)
        sb.Append(", @" & FieldNames.DeletedDate)
        ' The trailing SELECT fills @ReturnId with SCOPE_IDENTITY, which is the identity created
        ' by this batch's insert. It also reads that new row's timestamp into @ConcurTimeStamp.
        sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE " & FieldNames.ProductCodeAttributeId & "= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sb.ToString)
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sb As New System.Text.StringBuilder
        sb.Append("UPDATE " & TABLE_NAME & " SET ")
        sb.Append(SaveRecordUpdateSQLGet())
        ' Matching on both the old id and the timestamp means a row edited since it was loaded
        ' matches nothing. ExecuteNonQuery then returns 0, and SaveRecord reports Deleted.
        sb.Append(" WHERE " & FieldNames.ProductCodeAttributeId & " = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' After the update, the row is read again by id to return its new timestamp. @ReturnId
        ' simply echoes the id used.
        sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE " & FieldNames.ProductCodeAttributeId & "=@WhereId")
        Dim myDbCommand As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(sb.ToString)
        ' @WhereId takes OldId, not ID, so the WHERE targets the row as it was loaded or last
        ' saved.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, Me.OldId)
        Return myDbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, Me.ProductCodeAttributeDescription)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, Me.DeletedDate)
        ' The command is cast to SqlCommand to add a typed binary parameter, so this code needs
        ' the SQL Server client. An insert only receives the timestamp; an update also sends the
        ' loaded one for the WHERE comparison.
        Dim p As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            p.Direction = ParameterDirection.Output
        Else
            p.Direction = ParameterDirection.InputOutput
            p.Value = Me.ConcurTimeStamp
        End If
        ' ReturnId is an output parameter for both commands, and SaveRecord reads it only after an
        ' insert.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim outList As New List(Of IValidateRecordResult)
        ' Nothing and "" both fail here. The setter's Trim also turns all-space input into "", so
        ' it fails too.
        If String.IsNullOrEmpty(ProductCodeAttributeDescription) Then outList.Add(New Torvovia.Core.ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
        Return outList
    End Function

    ''' <summary>
    ''' Checks that need the database. One is another row with the same description; the other is a
    ''' stale timestamp. Both add to the caller's error list instead of throwing.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        Dim filterArgs As ProductCodeAttribute.FilterArguments = New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            ' The Id <> current ID condition stops a record clashing with itself. For a new record
            ' the ID is 0, so every row with that description counts. Editing record 5 to "Brand"
            ' while record 9 holds "Brand" gives a count of 1, and the error is added.
            .ProductCodeAttributeDescription() = ProductCodeAttributeDescription
            .Id("<>") = CInt(ID)
        End With
        If RecordCount(filterArgs) > 0 Then
            errors.Add(New Torvovia.Core.ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Description already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If
        If Not IsTimeStampCurrent() Then
            errors.Add(New Torvovia.Core.ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If
    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' The constant is non-empty, so the length converts to True and the check always goes on
        ' to query.
        If Not CBool(FieldNames.ConcurTimeStamp.Length) Then Return True
        Dim filterArgs As ProductCodeAttribute.FilterArguments = New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            ' OldId identifies the row as loaded, and it is compared with the timestamp this
            ' instance holds. The base overload decides whether such a row still exists.
            .Id("=") = CInt(OldId)
            .ConcurTimeStamp() = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)
    End Function

    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        ' Only a boxed Integer 0 matches Equals(0). Other zero types get past here, but
        ' OpenRecord's CInt test below still rejects them as Failed.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & ClassNameAsWords & " & record where ProductCodeAttributeId has not been specified.")
        End If
        Dim rvo As Torvovia.Interfaces.IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.GenericClientHosted, ISystemArguments.ClientTypeIndex.GenericClientRemote
                rvo = New MethodResult
                ' The forwarded delete passes this instance's EnforceDelete flag to the provider.
                ' A provider failure is reported as ClientServerComms with the provider's text.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, rvo.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.rsDelete, value)
                    End If
                    rvo.Result = IMethodResult.MethodResultStatus.Success
                Else
                    rvo.Result = IMethodResult.MethodResultStatus.ClientServerComms
                End If
                Return rvo
        End Select
        Try
            ' OpenRecord loads the target into this same instance, replacing whatever row it held
            ' before the delete.
            rvo = OpenRecord(value)
            ' If the record opened and its DeletedDate is already earlier than the server date, it
            ' is treated as already deleted. Success returns with no further work unless
            ' EnforceDelete is set.
            If rvo.Result = IMethodResult.MethodResultStatus.Success AndAlso (Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction)) And (EnforceDelete = False) Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            End If
            If rvo.Result <> IMethodResult.MethodResultStatus.Success Then
                Return rvo
            End If
            ' The checks run in a fixed order: permission through DeleteRecordOK, then children,
            ' then the row itself. Any non-success result stops the delete before the table is
            ' touched.
            rvo = DeleteRecordOK(value, True)
            If rvo.Result <> IMethodResult.MethodResultStatus.Success Then Return rvo
            rvo = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If rvo.Result <> IMethodResult.MethodResultStatus.Success Then Return rvo
            Dim filterArgs As ProductCodeAttribute.FilterArguments = New FilterArguments
            'this field is unique in the database so use filter to select record to delete.
            filterArgs.ClearFilterParameters()
            filterArgs.Id() = CInt(value)
            ' CreateDeleteDbCommand comes from the base class and is driven only by the Id filter.
            ' The Using block disposes the command after it runs.
            Using myDbCommand As System.Data.Common.DbCommand = CreateDeleteDbCommand(filterArgs)
                Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
            End Using
            ' The local flag, the audit and the broadcast happen only after the command has run
            ' without throwing.
            RecordIsDeleted = True
            DeleteRecordAudit()
            If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.rsDelete, value)
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            If TypeOf (ex) Is System.Data.SqlClient.SqlException Then
                ' 547 is SQL Server's constraint-conflict error number, raised when another table
                ' still references the row. It is turned into the framework's foreign-key message
                ' instead of the generic one.
                If CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                    'Number 547, The record cannot be deleted.
                    Return New MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                End If
            End If
            Return New MethodResult("Error Deleting '" & ProductCodeAttribute.ClassNameToText & "' Record: " & ex.Message, ex)
        End Try
    End Function

    Public Overrides Function DeleteRecordOK(ByVal value As Object, ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        ' The result starts as Failed. The remote path then sets Success or Failed from the
        ' provider, which also fills the error and warning messages.
        Dim rvo As New MethodResult(IMethodResult.MethodResultStatus.Failed)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.GenericClientHosted, ISystemArguments.ClientTypeIndex.GenericClientRemote
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, rvo.ErrorMessage, rvo.WarningMessage, ignoreWarnings) Then
                    rvo.Result = IMethodResult.MethodResultStatus.Success
                Else
                    rvo.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return rvo
        End Select

        Dim cName As String = ClassNameAsWords
        ' The local path reads the messages on the fresh result. An error returns it at once; with
        ' ignoreWarnings the method returns a new Success; a warning returns the result unchanged.
        If Len(rvo.ErrorMessage) > 0 Then Return rvo
        If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        If Len(rvo.WarningMessage) > 0 Then Return rvo
        rvo.Result = IMethodResult.MethodResultStatus.Success
        Return rvo
    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' The base routine gets a separate instance built only from the system arguments, so this
        ' instance's loaded row is left untouched.
        Return DeleteRecordsByIds(New ProductCodeAttribute(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' A new FilterArguments is passed on, holding whatever its constructor added. Events are
        ' not broadcast and warnings are not ignored.
        Dim filterArgs As ProductCodeAttribute.FilterArguments = New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Try
            ' No child tables are handled for this record, so DeleteRecord's child step always
            ' succeeds.
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Product Code Attribute", ex)
        End Try
    End Function

    Private Function GetDeleteFilterArguments() As ProductCodeAttribute.FilterArguments
        Dim filterArgs As ProductCodeAttribute.FilterArguments = New FilterArguments
        ' Default filter parameters are cleared only when EnforceDelete is set.
        If Me.EnforceDelete Then filterArgs.ClearFilterParameters()
        Return filterArgs
    End Function

    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        ' The constant is non-empty, so this early exit never fires and reactivation always
        ' continues.
        If FieldNames.DeletedDate.Length = 0 Then Exit Sub
        ' A separate instance in the same transaction does the open and save, so this instance's
        ' loaded row stays as it was. Failures are raised as ApplicationException carrying the
        ' result's error text.
        Dim obj As New ProductCodeAttribute(mSysArgs, mDbTransaction)
        Dim result As Torvovia.Interfaces.IMethodResult = obj.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(result.ErrorMessage)
        End If
        ' The original deletion time is captured before it is cleared, less one minute. For
        ' example, a record deleted at 10:30 passes 10:29 to ReActivateChildRecords.
        Dim dtDeletedDate As Date = obj.DeletedDate.AddMinutes(-1)
        obj.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
        result = obj.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(result.ErrorMessage)
        End If
        'notify all child records also need re-activating.
        ReActivateChildRecords(value, dtDeletedDate)
    End Sub

    ''' <summary>
    ''' Empty, because DeleteChildren removes no child records for this table.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
    End Sub

    Public Function ProductCodeAttributes() As IQueryable(Of ProductCodeAttribute)
        Return ProductCodeAttributes(New ProductCodeAttribute.FilterArguments)
    End Function

    ''' <summary>
    ''' Every row returned by OpenRecordSelect under the filter becomes its own instance, loaded
    ''' through OpenRecordByDataRow. The instances share this object's system arguments and
    ''' transaction.
    ''' </summary>
    Private Function ProductCodeAttributes(ByVal filterArgs As IFilterArguments) As IQueryable(Of ProductCodeAttribute)
        Dim returnValue As New List(Of ProductCodeAttribute)
        Dim dt As DataTable
        Dim opt As ProductCodeAttribute
        Dim sql As String = FieldNames.OpenRecordSelect
        Dim sqlWhere As String = String.Empty
        Using dbCmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, sqlWhere)
            dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
        End Using
        For Each dr As DataRow In dt.Rows
            opt = New ProductCodeAttribute(mSysArgs, mDbTransaction)
            opt.OpenRecordByDataRow(dr)
            returnValue.Add(opt)
        Next dr
        Return returnValue.ToArray.AsQueryable
    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New ProductCodeAttribute.FilterArguments())
    End Function

    Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.GenericClientHosted, ISystemArguments.ClientTypeIndex.GenericClientRemote
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        ' VB compares Nothing = "" as True, so an unset OptionalStringArgument takes the default
        ' query. Any other token throws.
        Dim sOptionalParam As String = filterArgs.OptionalStringArgument
        Dim sSql As String
        Dim sSqlWhere As String
        Dim sSqlOrderBy As String
        Dim sGroupBy As String
        If sOptionalParam = "" Then
            sSql = LIST_SQL
            sSqlOrderBy = LIST_SQL_ORDER_BY
            sGroupBy = ""
        Else
            Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End If
        ' The WHERE text built from the filter is passed to CreateCommand next to the filter
        ' itself.
        sSqlWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs) 'You need this line here.
        Dim dt As DataTable
        Using dbCmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSql, sSqlWhere, sSqlOrderBy, sGroupBy)
            dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
        End Using
        Return dt
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New ProductCodeAttribute.FilterArguments)
    End Function

    Public Overrides Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
        Dim sSql As String
        Dim sSqlWhere As String
        Dim sSqlOrderBy As String
        Dim sGroupBy As String
        ' Same token rule as ListAsDataTable: an empty or unset token gives the ID and Description
        ' query ordered by description, and anything else throws.
        Dim token As String = filterArgs.OptionalStringArgument
        If token = "" Then
            sGroupBy = ""
            sSqlOrderBy = ""
            sSql = "SELECT  [dbo].[ProductCodeAttribute].ProductCodeAttributeId As [ID], [dbo].[ProductCodeAttribute].ProductCodeAttributeDescription AS [Description] FROM [dbo].[ProductCodeAttribute]"
            sSqlOrderBy = " ORDER BY [dbo].[ProductCodeAttribute].ProductCodeAttributeDescription ASC"
        Else
            Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End If
        sSqlWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sSql, sSqlWhere, sSqlOrderBy, sGroupBy)
    End Function

    ''' <summary>
    ''' Runs in memory only. The description column name is mapped to the table's own column names,
    ''' and the row is checked for uniqueness within the given DataTable.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim FieldsToTest() As String = {FieldNames.ProductCodeAttributeDescription}
        FieldsToTest = GetMappedFieldNames(FieldsToTest)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, FieldsToTest)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Return FetchList(filterArgs, String.Empty)
    End Function

    ''' <summary>
    ''' A missing filter is replaced by a new one, so callers may pass Nothing. orderBySql is used
    ''' exactly as given; the single-argument overload passes an empty string.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        If filterArgs Is Nothing Then filterArgs = New FilterArguments
        Dim sSql As String
        Dim sSqlWhere As String
        Dim sGroupBy As String
        Dim token As String = filterArgs.OptionalStringArgument
        If token = "" Then
            sSql = "SELECT " & _
                        "[dbo].[ProductCodeAttribute].ProductCodeAttributeId AS [ID], " & _
                        "[dbo].[ProductCodeAttribute].ProductCodeAttributeDescription AS [Description], " & _
                        "[dbo].[ProductCodeAttribute].DeletedDate AS [Deleted Date], " & _
                        "[dbo].[ProductCodeAttribute].ConcurTimeStamp AS [Concur Time Stamp] " & _
                    "FROM [dbo].[ProductCodeAttribute] "
            sGroupBy = ""
        Else
            Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End If
        sSqlWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, sSql, sSqlWhere, orderBySql, sGroupBy)
    End Function

    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.GenericClientHosted, ISystemArguments.ClientTypeIndex.GenericClientRemote
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End Select

        ' No local fetch names exist, so every non-forwarded call ends in this exception naming
        ' the type.
        Select Case fetchName
            Case Else
                Throw New SystemException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name)
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.GenericClientHosted, ISystemArguments.ClientTypeIndex.GenericClientRemote
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End Select

        ' No local operations exist. The method reports the unsupported name in errmsg and returns
        ' False rather than throwing.
        Select Case methodName
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType().Name
                Return False
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.GenericClientHosted, ISystemArguments.ClientTypeIndex.GenericClientRemote
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        End Select

        ' Same as the string overload: locally, the DataSet variant always returns False with a
        ' message naming the unsupported fetch.
        Select Case fetchName
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Passes Nothing as the filter instead of a new FilterArguments, unlike ProductCodeAttributes.
    ''' </summary>
    Public Function ListAsProductCodeAttributes() As List(Of ProductCodeAttribute)
        Return ListAsProductCodeAttributes(Nothing)
    End Function

    Private Function ListAsProductCodeAttributes(ByVal filterArgs As IFilterArguments) As List(Of ProductCodeAttribute)
        Dim returnValue As New List(Of ProductCodeAttribute)
        Dim dt As DataTable
        Dim opt As ProductCodeAttribute
        Dim sql As String = FieldNames.OpenRecordSelect
        Dim sqlWhere As String = String.Empty
        Using dbCmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, sqlWhere)
            dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
        End Using
        For Each dr As DataRow In dt.Rows
            opt = New ProductCodeAttribute(mSysArgs, mDbTransaction)
            opt.OpenRecordByDataRow(dr)
            returnValue.Add(opt)
        Next dr
        Return returnValue
    End Function

    ''' <summary>
    ''' Filters on DeletedDate &gt;= value and returns loaded instances. The DeletedDate variants
    ''' below differ only in return shape: table, list or count.
    ''' </summary>
    Public Function ProductCodeAttributesByDeletedDate(ByVal value As Date) As IQueryable(Of ProductCodeAttribute)
        Dim filterArgs As ProductCodeAttribute.FilterArguments = New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return ProductCodeAttributes(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As ProductCodeAttribute.FilterArguments = New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsProductCodeAttributesByDeletedDate(ByVal value As Date) As List(Of ProductCodeAttribute)
        Dim filterArgs As ProductCodeAttribute.FilterArguments = New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return ListAsProductCodeAttributes(filterArgs)
    End Function


    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As ProductCodeAttribute.FilterArguments = New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' Every constructor passes its arguments straight to the base class.
    ''' </summary>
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
    ''' Runs the base setup, then sets the class name used in messages and flags that this table
    ''' soft-deletes through DeletedDate.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

    ''' <summary>
    ''' The same column list as FieldNames.OpenRecordSelect; the two strings must be changed
    ''' together.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  ProductCodeAttributeId, ProductCodeAttributeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ProductCodeAttribute]"
    End Function

    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            ' Serialises the current row as a dictionary for the provider.
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            ' A row is created first if none exists, so a dictionary can load into a new instance.
            If mDataRow Is Nothing Then NewData()
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            ' After loading, the tracking state is rebuilt from the data. OldId takes the loaded
            ' ID, an ID of 0 marks the record as new, and a DeletedDate other than the empty
            ' marker marks it as deleted.
            OldId = ID
            mbIsNew = CBool(CInt(mDataRow(FieldNames.ProductCodeAttributeId)) = 0)
            RecordIsDeleted = CBool(DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)
        End Set
    End Property

    Protected Overrides Sub mDataTableInit()
        mDataTable = New System.Data.DataTable

        With mDataTable
            Dim dc As DataColumn
            ' The ID defaults to 0 and the description to "", so a fresh row passes the ID
            ' getter's and the 0-means-new checks.
            dc = New DataColumn(FieldNames.ProductCodeAttributeId, GetType(Integer))
            dc.DefaultValue = 0
            .Columns.Add(dc)
            dc = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
            dc.DefaultValue = ""
            .Columns.Add(dc)
            ' DeletedDate defaults to the empty marker, so a fresh row counts as not deleted.
            dc = New DataColumn(FieldNames.DeletedDate, GetType(DateTime))
            dc.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(dc)
            ' CreatedDateTime has no default. It stays DBNull until AddNew or a database load
            ' fills it, and the getter turns that DBNull into the default date.
            dc = New DataColumn(FieldNames.CreatedDateTime, GetType(DateTime))
            .Columns.Add(dc)
            dc = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            dc.DefaultValue = Nothing
            .Columns.Add(dc)
        End With
    End Sub

    ''' <summary>
    ''' Adds DeletedDate &gt;= value. With includeSystemDefault False it also adds Id &gt; 0, which
    ''' leaves out rows whose id is 0 or negative.
    ''' </summary>
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date, includeSystemDefault As Boolean) As DataTable
        Dim filterArgs As ProductCodeAttribute.FilterArguments = New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
            If Not includeSystemDefault Then
                'Not interested in a kind of select all list.
                .Id(">") = 0
            End If
        End With
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Typed wrapper over the base filter store. Every property writes a condition for one column
    ''' of this table, using "=" unless another operator is given, for example .Id("&lt;&gt;") = 5.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Overloads Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' An unset filter reads back as 0, so a getter can't tell "no id filter" from "Id
                ' = 0".
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProductCodeAttributeId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ProductCodeAttributeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property ProductCodeAttributeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' An unset filter reads back as the default DateTime.
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.DeletedDate, Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Sets a from-to condition on DeletedDate in one call instead of two operator filters.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property


        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                ' Timestamps are compared as binary, so IsTimeStampCurrent matches the exact
                ' stored bytes.
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Sub New()
            ' Every new filter starts with the base class's default condition on DeletedDate. The
            ' many ClearFilterParameters calls elsewhere are made before conditions are set.
            AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub

    End Class

    Public Class FieldNames
        ''' <summary>
        ''' Id and ProductCodeAttributeId name the same column. One serves generic base code and the
        ''' other serves this table's own code.
        ''' </summary>
        Public Const Id As String = "ProductCodeAttributeId"
        Public Const ProductCodeAttributeId As String = "ProductCodeAttributeId"
        Public Const ProductCodeAttributeDescription As String = "ProductCodeAttributeDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const OpenRecordSelect As String = "SELECT  ProductCodeAttributeId, ProductCodeAttributeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ProductCodeAttribute]"

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' The order matches the column order in mDataTableInit. GetFieldNames and InitDataRow both
        ''' use this list.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New System.String() _
                    { _
                    ProductCodeAttributeId, _
                    ProductCodeAttributeDescription, _
                    DeletedDate, _
                    CreatedDateTime, _
                    ConcurTimeStamp _
                    }
        End Function
    End Class

    Public Enum ProductCodeAttributeIndex
        Undefined = 0
        Na = -1
        Produce = 1
        Variety = 2
        ProductColour = 3
        PickingMethod = 4
        Grade = 5
        ProductSize = 6
        OrderSize = 7
        OrderVariety = 8
        HandlingUnit = 9
        PackType = 10
        Brand = 11
        GrowingMethod = 12
        FreeText = 13
    End Enum

End Class
