' Stores packrun scale readings, each with a packrun, a time, a weight and an estimated bin count,
' one row per reading. mDataTableInit defines the row's columns and defaults. AddNew, OpenRecord
' or the RecordData setter fills mDataRow, and the typed properties read and write it directly.
' SaveRecord validates the row, then builds an INSERT or UPDATE through SaveRecordDbCommandCreate,
' the Create*DbCommand methods and the parameter method, and reads back the new key and stamp. The
' nested FilterArguments class builds the WHERE conditions used for opening, listing, counting and
' deleting. FieldNames keeps one set of column names for the SQL, the row and the filters.
Option Explicit On
Option Strict On

Imports System.Data.Common
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Dynamic
Imports System.Runtime.Serialization
Imports System.Text
Imports System.Linq

''' <summary>
''' Business object for one scale reading, held in a single DataRow (mDataRow). Other client types
''' run SQL against [dbo].[PackrunScaleRecord], while REST clients and servers pass most calls to
''' DalvaVanProvider. DeletedDate holds EmptyDateValue while the record is live, and ConcurTimeStamp
''' guards updates.
''' </summary>
<DataContract>
Public Class PackrunScaleRecord
    Inherits BaseBusinessClass

    Public Const DISPLAY_FIELDNAME As String = "PackrunId"
    Public Const ClassNameToText As String = "Packrun Scale Record"
    ''' <summary>
    ''' The bracketed table name is used by the RadPropertyKey attributes and by every
    ''' FilterArguments property as the table qualifier for filter conditions.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[PackrunScaleRecord]"
#Region "Private variables"
    'Variables
    Private _packrun As Packrun

#End Region

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' This text is added as a validation error on the ConcurTimeStamp field when
    ''' IsTimeStampCurrent reports that the stored stamp no longer matches this object's.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Used by ListAsDataTable for the non-REST path. It aliases PackrunId as [Packrun] and returns
    ''' only the key and that id; LIST_SQL_ORDER_BY sorts by the same column.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT PackrunScaleRecordId, PackrunId As [Packrun] FROM [dbo].[PackrunScaleRecord]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PackrunId"

    ''' <summary>
    ''' Gives the base class a FilterArguments instance of this type, so any filter it builds gets
    ''' the default DeletedDate parameter added by that constructor.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New PackrunScaleRecord.FilterArguments
    End Function

    ''' <summary>
    ''' This will return the name of the database column that the 'property' references.
    ''' </summary>
    ''' <param name="m">This will be the name of the 'property'.</param>
    ''' <returns>The name of the database column that is referenced by property.</returns>
    ''' <remarks></remarks>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        ' Maps a property name to its column name for filter expressions. Most cases return the
        ' matching FieldNames constant. For example, the property PackrunScaleRecordTime maps to
        ' the column "Time", and ID maps to "PackrunScaleRecordId". Any property not listed, such
        ' as CreatedDateTime being absent from nothing but Packrun, throws NotSupportedException
        ' rather than returning a guess.
        Select Case m.Name
            Case "ID"
                Return PackrunScaleRecord.FieldNames.PackrunScaleRecordId
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "PackrunScaleRecordTime"
                Return PackrunScaleRecord.FieldNames.PackrunScaleRecordTime
            Case PackrunScaleRecord.FieldNames.Weight
                Return PackrunScaleRecord.FieldNames.Weight
            Case PackrunScaleRecord.FieldNames.EstBins
                Return PackrunScaleRecord.FieldNames.EstBins
            Case PackrunScaleRecord.FieldNames.DeletedDate
                Return PackrunScaleRecord.FieldNames.DeletedDate
            Case PackrunScaleRecord.FieldNames.CreatedDateTime
                Return PackrunScaleRecord.FieldNames.CreatedDateTime
            Case "ConcurTimeStamp"
                Return PackrunScaleRecord.FieldNames.ConcurTimeStamp
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    'Properties 
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    'Methods 
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' The description is only the packrun id as text; for example, PackrunId 42 gives "42".
    ''' ToString returns the same value.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sb As New StringBuilder()

            If sb.Length > 0 Then
                sb.Append(", ")
            End If
            sb.Append(PackrunId.ToString())
            Return sb.ToString()
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return ""
        End Get
    End Property

    ''' <summary>
    ''' The primary key and the value member are both the identity column PackrunScaleRecordId, so
    ''' list controls bind their values to the record key.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return PackrunScaleRecord.FieldNames.PackrunScaleRecordId
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return PackrunScaleRecord.FieldNames.PackrunScaleRecordId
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

    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            ObjectHasBeenUpdated = MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    Public Overrides Property ID() As Object
        Get
            ' A DBNull key reads back as a boxed Integer 0, which is the value OpenRecord and
            ' DeleteRecord treat as "not specified".
            If IsDBNull(mDataRow("PackrunScaleRecordId")) Then
                Return 0
            Else
                Return mDataRow("PackrunScaleRecordId")
            End If
        End Get
        Set(ByVal value As Object)
            ' Both Nothing and DBNull are stored as DBNull.Value, so either clears the key in the
            ' row.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("PackrunScaleRecordId") = DBNull.Value
            Else
                mDataRow("PackrunScaleRecordId") = value
            End If
        End Set
    End Property

    <DisplayName("Packrun"),
     RadPropertyKey(PackrunScaleRecord.TABLE_NAME, PackrunScaleRecord.FieldNames.PackrunId),
     Required(ErrorMessage:="Packrun is required"),
     UIHint("DDLPackruns"),
     RadListFilter(True, 0)>
    Public Property PackrunId() As Integer
        Get
            ' CInt on the raw row value throws InvalidCastException if the column holds DBNull. A
            ' new row holds the column default of -1 instead.
            Return CInt(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(ByVal value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = value
        End Set
    End Property

    ''' <summary>
    ''' Returns a Packrun that shares this object's mSysArgs and transaction and is kept in step
    ''' with PackrunId. It is created lazily and then reused, and it is reloaded only when its ID
    ''' differs from PackrunId.
    ''' </summary>
    Public ReadOnly Property Packrun() As Packrun
        Get
            If _packrun Is Nothing Then
                _packrun = New Packrun(mSysArgs, mDbTransaction)
                _packrun.AddNew()
            End If
            With _packrun
                ' The compare relies on the cached object's ID converting to Integer. For example,
                ' if the cache holds packrun 42 and PackrunId is still 42, no database call is
                ' made.
                If CInt(.ID) <> Me.PackrunId Then
                    ' -1 is the DataTable default for PackrunId, which means no packrun is chosen
                    ' yet. A blank Packrun is returned instead of trying to open id -1.
                    If Me.PackrunId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(Me.PackrunId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The cache is cleared before throwing, so the next read creates and
                            ' opens a fresh instance instead of returning a half-loaded one.
                            _packrun = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _packrun
        End Get
    End Property

    <DisplayName("Time"),
     RadPropertyKey(PackrunScaleRecord.TABLE_NAME, PackrunScaleRecord.FieldNames.PackrunScaleRecordTime),
     DisplayFormat(DataFormatString:="{0:dd/MM/yy}"),
     Required(ErrorMessage:="Time is required")>
    Public Property PackrunScaleRecordTime() As DateTime
        Get
            ' The property is named PackrunScaleRecordTime but the column is "Time", matching
            ' FieldNames.PackrunScaleRecordTime. CDate throws if the row holds DBNull.
            Return CDate(mDataRow("Time"))
        End Get
        Set(ByVal value As DateTime)
            mDataRow("Time") = value
        End Set
    End Property

    <DisplayName("Weight"),
     RadPropertyKey(PackrunScaleRecord.TABLE_NAME, PackrunScaleRecord.FieldNames.Weight),
     StringLength(12),
     Required(ErrorMessage:="Weight is required")>
    Public Property Weight() As Decimal
        Get
            ' CDec throws if the row holds DBNull. A new row holds 0, which ValidateRecord
            ' rejects.
            Return CDec(mDataRow("Weight"))
        End Get
        Set(ByVal value As Decimal)
            mDataRow("Weight") = value
        End Set
    End Property

    <DisplayName("Est Bins"),
     RadPropertyKey(PackrunScaleRecord.TABLE_NAME, PackrunScaleRecord.FieldNames.EstBins),
     Required(ErrorMessage:="Est Bins is required")>
    Public Property EstBins() As Integer
        Get
            Return CInt(mDataRow("EstBins"))
        End Get
        Set(ByVal value As Integer)
            mDataRow("EstBins") = value
        End Set
    End Property

    <DisplayName("Deleted Date"),
     RadPropertyKey(PackrunScaleRecord.TABLE_NAME, PackrunScaleRecord.FieldNames.DeletedDate),
     DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            ' Reads the raw column. A live record holds Constants.EmptyDateValue here, set by
            ' AddNew or by the column default.
            Return CDate(mDataRow("DeletedDate"))
        End Get
        Set(ByVal value As Date)
            ' Nothing for a Date is DateTime.MinValue. It is normalised to EmptyDateValue, so
            ' assigning Nothing marks the record live instead of storing MinValue.
            If value = Nothing Then
                value = Constants.EmptyDateValue
            End If
            ' RecordIsDeleted is recomputed on every assignment. Any date other than
            ' EmptyDateValue flags the object as soft-deleted, and assigning EmptyDateValue clears
            ' the flag, which ReActivateRecord relies on.
            RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow("DeletedDate") = value
        End Set
    End Property

    <DisplayName("Created Date Time"),
     RadPropertyKey(PackrunScaleRecord.TABLE_NAME, PackrunScaleRecord.FieldNames.CreatedDateTime),
     DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' The column has no default, so a row that was neither loaded nor stamped by AddNew
            ' holds DBNull, and the property then returns Nothing (DateTime.MinValue). The value
            ' is not part of the INSERT column list or the parameters built here.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return CDate(mDataRow("CreatedDateTime"))
            End If
        End Get
    End Property

    <DisplayName("Concur Time Stamp"),
     RadPropertyKey(PackrunScaleRecord.TABLE_NAME, PackrunScaleRecord.FieldNames.ConcurTimeStamp),
     UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()

        Get
            ' DBNull is returned as Nothing. For an update, the value read here is sent as the
            ' @ConcurTimeStamp input that the WHERE clause compares against.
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

    Public Overrides Sub AddNew()
        ' Replaces the whole row, so the previous values and key are dropped. OldId 0 and mbIsNew
        ' True make the next SaveRecord build an INSERT.
        mbIsNew = True
        Me.OldId = 0
        RecordIsDeleted = False
        ' The row comes from CreateDataRow, so its columns and defaults follow mDataTableInit (key
        ' 0, PackrunId -1, zero weight and bins) until overwritten below.
        mDataRow = CreateDataRow()
        'Populate default values
        mDataRow("CreatedDateTime") = Now()
        ' DeletedDate is written straight to the row, so the property setter and its
        ' RecordIsDeleted update are skipped. RecordIsDeleted was already cleared above.
        mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue
    End Sub

    Public Overrides Sub Clone()
        ' Keeps every current value but turns the object into an unsaved copy. The next SaveRecord
        ' inserts a new row; the copied ConcurTimeStamp is not sent, because inserts use an
        ' output-only stamp parameter.
        mbIsNew = True
        OldId = 0
        ' Key 0 is what RecordData and OpenRecord treat as "no record", so the copy gets its own
        ' identity on insert.
        mDataRow("PackrunScaleRecordId") = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' A DBNull value is reported as not existing without a database call. Any other value is
        ' converted with CInt and looked up by key through the FilterArguments overload.
        If IsDBNull(value) Then
            Return False
        Else
            Dim args As New PackrunScaleRecord.FilterArguments
            With args
                .ClearFilterParameters()
                .Id("=") = CInt(value)
            End With
            Return RecordExists(args)
        End If
    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' Builds a blank row from a fresh instance's table to serve as the template. The base
        ' overload then fills the caller's row from it for the columns listed in
        ' FieldNames.ToArray.
        Dim bo As New PackrunScaleRecord(mSysArgs, mDbTransaction)
        Dim sampleRow As DataRow = bo.mDataTable.NewRow
        InitDataRow(dataRow, sampleRow, FieldNames.ToArray)
    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer
        ' Delegates to the base generic lookup, typed as Integer because the key column is Int32.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    ''' <summary>
    ''' Will return a string array containing the fieldnames for the table being represented. This array is to be used when performing sql statement manipulations which require the fieldnames.
    ''' </summary>
    ''' <returns>String array containing fieldnames</returns>
    ''' <remarks></remarks>
    Public Overrides Function GetFieldNames() As String()
        ' Returns the same ordered list used by InitDataRow and matching OpenRecordSelect, so SQL
        ' built from it lines up with the row's columns.
        Return PackrunScaleRecord.FieldNames.ToArray()
    End Function

    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' A key of 0 fails at once with a message and does not touch the database. CInt throws if
        ' the value cannot convert to Integer.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Fail, "Unable to open record where Id has not been specified.")
        Else
            Dim args As New PackrunScaleRecord.FilterArguments
            With args
                .ClearFilterParameters()
                .Id("=") = CInt(value)
            End With
            ' ClearFilterParameters runs before the Id condition is set, so the lookup is by key
            ' alone. A soft-deleted record can still be opened this way, which DeleteRecord and
            ' ReActivateRecord depend on.
            Return OpenRecordByFilterArguments(args)
        End If
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' On REST clients and servers the whole save goes to DalvaVanProvider and returns at once, so
    ''' the validation, concurrency check and SQL below run only for other client types. The
    ''' broadcast there happens only when the provider reports success.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim result As IMethodResult = New MethodResult()
        ' The audit entry and the broadcast use the same action, create or update, chosen from
        ' mbIsNew before anything is saved.
        Dim SoftAction As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            SoftAction = IObjectEvents.zalbeRexAction.create
        Else
            SoftAction = IObjectEvents.zalbeRexAction.update
        End If
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RestClient, ISystemArguments.ClientTypeIndex.RestServer
                Dim methodResult As New MethodResult
                ' The provider fills methodResult.ErrorMessage by reference. Any failure is
                ' reported as ServerError, not as a validation result.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, methodResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Me.Broadcast(SoftAction, Me.ID)
                    End If
                    methodResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    methodResult.Result = IMethodResult.MethodResultStatus.ServerError
                End If
                Return methodResult
        End Select

        ' Cleared at the start so that only a zero-row save in this call leaves it set.
        ReOpenRequired = False
        ' Field rules run first, and the concurrency check is then appended to the same list. All
        ' problems therefore come back together in one MethodResult.
        Dim errors As List(Of IValidateRecordResult) = Me.ValidateRecord
        Me.ValidateRecordUsingDatabase(errors)
        ' Errors stop the save before any SQL runs. A valid row with no changes returns Success
        ' without touching the database, keeping the stored stamp as it was.
        If errors.Count > 0 Then
            Return New MethodResult(errors)
        ElseIf Not HasChanges Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Else
            Try
                ' mbIsNew picks the statement and also tells the parameter method whether the
                ' stamp parameter is output-only or input-output.
                Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                ' Zero rows affected means the UPDATE's WHERE found no row with this key and
                ' stamp, usually because another save changed the stamp. ReOpenRequired tells the
                ' caller to reload before trying again.
                If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                    ReOpenRequired = True
                    Return New MethodResult(IMethodResult.MethodResultStatus.Failed)
                Else
                    If mbIsNew Then
                        ' For an insert, the identity value comes back through the ReturnId output
                        ' parameter set by SCOPE_IDENTITY() in the INSERT batch.
                        mDataRow("PackrunScaleRecordId") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                    End If
                    'To cater for PackrunScaleRecord tables that do not have the ConcurTimeStamp field - OldId was set and then AddNew was called.
                    If FieldNames.ConcurTimeStamp.Length > 0 Then
                        ' The refreshed stamp is stored so the next update's WHERE clause matches
                        ' the row as it now stands. The FieldNames constant is non-empty, so this
                        ' branch always runs here.
                        mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
                    End If
                    ' The audit is written before AcceptChanges, while the row still holds its
                    ' change state.
                    SaveRecordAudit(SoftAction)
                    ' Marks the row unchanged, so an immediate second SaveRecord finds no changes
                    ' and returns early.
                    mDataRow.AcceptChanges()
                    If broadCastEvents Then
                        Me.Broadcast(SoftAction, Me.ID)
                    End If

                    ' OldId now holds the saved key, and both the UPDATE's @WhereId and
                    ' IsTimeStampCurrent use it on the next save.
                    Me.OldId = Me.ID
                    mbIsNew = False
                    result.Result = IMethodResult.MethodResultStatus.Success
                End If
            Catch ex As Exception
                ' Exceptions from command building or execution are returned as a failed
                ' MethodResult carrying the exception, not rethrown. mbIsNew and OldId keep their
                ' values from before the save.
                result = New MethodResult("Error Saving Packrun Scale Record", ex)
            End Try
            Return result
        End If
    End Function


    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
        ' Non-REST callers get a per-id loop. Checked ids not yet stored cause a new record to be
        ' saved, and unchecked ids that exist are deleted. The first failing save or delete is
        ' returned immediately, and earlier changes in the loop stay as done.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RestClient, ISystemArguments.ClientTypeIndex.RestServer
                Dim methodResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, methodResult.ErrorMessage) Then
                    methodResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    methodResult.Result = IMethodResult.MethodResultStatus.ServerError
                End If
                Return methodResult
            Case Else

                Dim iMyParentId As Integer = CInt(parentId)
                Dim sos As New PackrunScaleRecord.FilterArguments
                With sos
                    Dim iId As Integer
                    For i As Integer = 0 To checkedValues.Length - 1
                        iId = CInt(checkedValues(i))
                        .ClearFilterParameters()
                        .Id("=") = iId

                        ' ClearFilterParameters before setting Id means the existence test is by
                        ' key alone, whether or not the record is soft-deleted.
                        If RecordExists(sos) Then
                            'nothing to do as record already exists
                        Else
                            ' AddNew resets this object to a default row, so the saved record
                            ' holds the column defaults, not the checked id or parentId.
                            ' SaveRecord(False) saves it without broadcasting.
                            AddNew()
                            Dim result As IMethodResult = Me.SaveRecord(False)
                            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return result
                            End If
                        End If
                    Next
                    For i As Integer = 0 To unCheckedValues.Length - 1
                        iId = CInt(unCheckedValues(i))
                        .ClearFilterParameters()
                        .Id("=") = iId
                        If RecordExists(sos) Then
                            ' EnforceDelete is set on this object before the delete and is not
                            ' reset after the loop, so it stays in force for later calls on the
                            ' same instance.
                            EnforceDelete = True
                            ' Deletes by the key filter with no broadcast and with warnings
                            ' ignored.
                            Dim result As IMethodResult = DeleteRecordsByFilterArguments(sos, False, True)
                            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return result
                            End If
                        End If
                    Next
                End With
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Select

    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim dbCommand As DbCommand
        ' The statement is chosen from mbIsNew, while bIsInsert only shapes the parameters.
        ' SaveRecord passes mbIsNew for both, so the two agree on that path.
        If mbIsNew Then
            dbCommand = CreateInsertDbCommand(myDb)
        Else
            dbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, dbCommand, bIsInsert)
        Return dbCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sb As New StringBuilder()
        ' CreatedDateTime, the key and the stamp are not in the column list; the insert writes
        ' only packrun, time, weight, estimated bins and DeletedDate. The column names and @
        ' placeholders must stay in the same order.
        sb.Append("INSERT INTO [dbo].[PackrunScaleRecord](")

        sb.Append(PackrunScaleRecord.DISPLAY_FIELDNAME) 'PackrunId 
        sb.Append(", " & PackrunScaleRecord.FieldNames.PackrunScaleRecordTime)  'Time 
        sb.Append(", " & PackrunScaleRecord.FieldNames.Weight) 'Weight 
        sb.Append(", " & PackrunScaleRecord.FieldNames.EstBins) 'EstBins 
        sb.Append(", " & PackrunScaleRecord.FieldNames.DeletedDate) 'DeletedDate
        sb.Append(") VALUES(")
        sb.Append(" @" & PackrunScaleRecord.DISPLAY_FIELDNAME) 'PackrunId
        sb.Append(", @Time") 'Time
        sb.Append(", @Weight") 'Weight
        sb.Append(", @EstBins") 'EstBins
        sb.Append(", @DeletedDate") 'DeletedDate
        ' The same batch returns the new identity and the stamp the database gave the row, through
        ' the ReturnId and ConcurTimeStamp output parameters that SaveRecord reads.
        sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp" & " FROM [dbo].[PackrunScaleRecord] WHERE PackrunScaleRecordId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sb.ToString())
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sb As New StringBuilder()
        ' The SET list comes from the base SaveRecordUpdateSQLGet. Its placeholders must match the
        ' parameter names added in SaveRecordDbCommandCreateAddParameters.
        sb.Append("UPDATE [dbo].[PackrunScaleRecord] SET ")
        sb.Append(Me.SaveRecordUpdateSQLGet())
        ' Matching on both key and stamp makes a stale update affect zero rows, and SaveRecord
        ' turns that into a Failed result with ReOpenRequired set.
        sb.Append(" WHERE PackrunScaleRecordId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' After the update, ReturnId echoes the key and the new stamp is read back, so SaveRecord
        ' handles inserts and updates the same way.
        sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp" & " FROM [dbo].[PackrunScaleRecord] WHERE PackrunScaleRecordId=@WhereId")
        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sb.ToString())
        ' @WhereId is OldId, the key the row was loaded or last saved under, not the current ID. A
        ' key edited in memory therefore still targets the original row.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, Me.OldId)
        Return myDbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        'Add SQL parameters
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, Me.PackrunId)
        ' Parameter names come from FieldNames, such as "Time" for PackrunScaleRecordTime, and so
        ' match the @Time, @Weight, @EstBins and @DeletedDate placeholders. The values are read
        ' through the typed properties, so a DBNull column throws here.
        myDb.AddInParameter(myDbCommand, PackrunScaleRecord.FieldNames.PackrunScaleRecordTime, DbType.DateTime, Me.PackrunScaleRecordTime)
        myDb.AddInParameter(myDbCommand, PackrunScaleRecord.FieldNames.Weight, DbType.Decimal, Me.Weight)
        myDb.AddInParameter(myDbCommand, PackrunScaleRecord.FieldNames.EstBins, DbType.Int32, Me.EstBins)
        myDb.AddInParameter(myDbCommand, PackrunScaleRecord.FieldNames.DeletedDate, DbType.DateTime, Me.DeletedDate)

        'ConcurTimeStamp
        Dim parameter As SqlClient.SqlParameter = DirectCast(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' The stamp parameter is added through SqlCommand, so the DirectCast requires the database
        ' to produce SQL Server commands. For an insert it only receives the new stamp.
        If bIsInsert Then
            parameter.Direction = ParameterDirection.Output
        Else
            ' For an update the current stamp goes in for the WHERE comparison, and the
            ' replacement stamp comes back out in the same parameter.
            parameter.Direction = ParameterDirection.InputOutput
            parameter.Value = Me.ConcurTimeStamp
        End If
        ' Added for both statements, because both batches assign @ReturnId.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        ' Checks required values without the database. A row straight from AddNew fails all four
        ' checks: PackrunId -1, Time equal to EmptyDateValue, Weight 0 and EstBins 0.
        Dim errors As New List(Of IValidateRecordResult)

        ' Any id of 0 or below fails, which covers the -1 default.
        If Me.PackrunId <= 0 Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Packrun must be specified."))
        End If
        If Me.PackrunScaleRecordTime = Constants.EmptyDateValue Then
            errors.Add(New ValidateRecordResult(PackrunScaleRecord.FieldNames.PackrunScaleRecordTime, "Time must be specified."))
        End If
        ' Only exactly zero is rejected for Weight and EstBins. Negative values pass this check.
        If Me.Weight = 0D Then
            errors.Add(New ValidateRecordResult(PackrunScaleRecord.FieldNames.Weight, "Weight must be specified."))
        End If
        If Me.EstBins = 0 Then
            errors.Add(New ValidateRecordResult(PackrunScaleRecord.FieldNames.EstBins, "Est Bins must be specified."))
        End If

        Return errors
    End Function


    ''' <summary>
    ''' Validating column values which require a database look up.
    ''' </summary>
    ''' <param name="errors">List of errors</param>
    ''' <remarks></remarks>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        ' Runs for inserts as well as updates. IsTimeStampCurrent then checks against OldId, which
        ' is 0 for a new record.
        If Not IsTimeStampCurrent() Then
            'ConcurTimeStamp NOT OK!
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' Returns a value indicating whether the value in the database for the ConcurTimeStamp column matches that currently held in the object.
    ''' </summary>
    ''' <returns>A Boolean which will be true if the record has the same ConcurTimeStamp value as has been populated into the current object, false otherwise.</returns>
    ''' <remarks></remarks>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' The FieldNames constant is "ConcurTimeStamp", so this early True is never taken here,
        ' and the database comparison below always runs.
        If FieldNames.ConcurTimeStamp.Length = 0 Then
            Return True
        Else
            'NB use of OldId field in filterArguments to ensure that the update does not update records which may have had the key changed (Change of the Concurrency error maybe could be better).
            Dim filterArgs As New PackrunScaleRecord.FilterArguments
            With filterArgs
                .ClearFilterParameters()
                ' The check filters by OldId and the held stamp together; the base overload
                ' decides whether such a row still exists.
                .Id("=") = CInt(Me.OldId)
                .ConcurTimeStamp("=") = Me.ConcurTimeStamp
            End With
            Return IsTimeStampCurrent(filterArgs)
        End If
    End Function

    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' value.Equals(0) is true only for a boxed Integer 0; a Long 0 or the string "0" goes on
        ' to the delete path. A Nothing value throws NullReferenceException here.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Fail, "Unable to delete " & ClassNameAsWords & " & record where PackrunScaleRecordId has not been specified.")
        Else
            ' REST clients and servers hand the whole delete, including EnforceDelete and the
            ' warning choice, to the provider. A local broadcast follows only when it reports
            ' success.
            Select Case mSysArgs.ClientType
                Case ISystemArguments.ClientTypeIndex.RestClient, ISystemArguments.ClientTypeIndex.RestServer
                    Dim methodResult As New MethodResult
                    If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, methodResult.ErrorMessage) Then
                        If broadCastEvents Then
                            Me.Broadcast(IObjectEvents.zalbeRexAction.delete, value)
                        End If
                        methodResult.Result = IMethodResult.MethodResultStatus.Success
                    Else
                        methodResult.Result = IMethodResult.MethodResultStatus.ServerError
                    End If
                    Return methodResult
            End Select
            Try
                'First load the record into the object. Must be done even if the object is already loaded to obtain the timestamp.
                Dim methodResult As IMethodResult = OpenRecord(value)
                ' A loaded record whose DeletedDate is earlier than the server date is treated as
                ' already deleted: Success is returned without running any delete SQL.
                ' EnforceDelete bypasses this check.
                If methodResult.Result = IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                If methodResult.Result = IMethodResult.MethodResultStatus.Success Then
                    ' The deletion check runs with ignoreWarnings forced to True, so only errors
                    ' can stop the delete. The caller's ignoreWarnings is passed on to
                    ' DeleteChildren.
                    methodResult = DeleteRecordOK(value, True)
                    If methodResult.Result = IMethodResult.MethodResultStatus.Success Then
                        'Ensure that children records get deleted
                        methodResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                        ' The delete command is built from a key-only filter (defaults cleared),
                        ' so it targets this one record even if it is soft-deleted.
                        If methodResult.Result = IMethodResult.MethodResultStatus.Success Then

                            Dim filterArgs As New PackrunScaleRecord.FilterArguments
                            With filterArgs
                                .ClearFilterParameters()
                                .Id("=") = CInt(value)
                                ' The command is disposed by Using. Its row count is not checked,
                                ' so a key that no longer matches still goes on to the audit and
                                ' broadcast.
                                Using myDbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                                    Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                                End Using

                            End With
                            ' Audit and broadcast run only after the delete command has executed
                            ' without throwing.
                            Me.RecordIsDeleted = True
                            DeleteRecordAudit()
                            If broadCastEvents Then
                                Me.Broadcast(IObjectEvents.zalbeRexAction.delete, value)
                            End If
                            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                        End If
                    End If
                End If
                Return methodResult
            Catch ex As Exception
                ' SQL Server error 547 is turned into the message built by
                ' CreateForeignKeyConstraintErrorMessage. Every other exception gets a generic
                ' message with the class name, and both keep the exception in the result.
                If TypeOf (ex) Is SqlClient.SqlException AndAlso DirectCast(ex, SqlClient.SqlException).Number = 547 Then
                    Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                Else
                    Return New MethodResult("Error Deleting '" & ClassNameToText & "' Record: " & ex.Message, ex)
                End If
            End Try
        End If
    End Function

    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Starts as Fail. On REST the provider fills the error and warning messages by reference
        ' and decides the status. Locally, the checks run in a fixed order: any error first, then
        ' ignoreWarnings, then any warning, and only then Success.
        Dim methodResult As New MethodResult(IMethodResult.MethodResultStatus.Fail)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RestClient, ISystemArguments.ClientTypeIndex.RestServer
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, methodResult.ErrorMessage, methodResult.WarningMessage, ignoreWarnings) Then
                    methodResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    methodResult.Result = IMethodResult.MethodResultStatus.Fail
                End If
                Return methodResult
        End Select
        Dim className = ClassNameAsWords
        If Len(methodResult.ErrorMessage) > 0 Then 'Always return an error regardless of whether ignoreWarnings is set.
            Return methodResult
        End If
        ' With ignoreWarnings set, Success is returned before any warning text is looked at;
        ' DeleteRecord always takes this path.
        If ignoreWarnings Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If
        If Len(methodResult.WarningMessage) > 0 Then
            Return methodResult
        End If

        methodResult.Result = IMethodResult.MethodResultStatus.Success
        Return methodResult
    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' The worker instance is built from mSysArgs only, without this object's mDbTransaction.
        Return DeleteRecordsByIds(New PackrunScaleRecord(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' A fresh FilterArguments carries the default DeletedDate parameter added by its
        ' constructor, so that default limits which rows are deleted. No events are broadcast and
        ' warnings are not ignored.
        Dim filterArgs As New PackrunScaleRecord.FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' deletes child records 
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            ' No child tables are handled for this type, so success is returned straight away and
            ' DeleteRecord goes on to its own delete.
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Packrun Scale Record", ex)
        End Try
    End Function

    Private Function GetDeleteFilterArguments() As PackrunScaleRecord.FilterArguments
        Dim filterArgs As New PackrunScaleRecord.FilterArguments
        ' When EnforceDelete is set, the fresh arguments lose what their constructors added,
        ' including the default DeletedDate parameter, so enforced deletes also reach soft-deleted
        ' rows.
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

    Public Function DeleteRecordsByPackrunId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        ' The packrun condition is added on top of whatever GetDeleteFilterArguments left in
        ' place, so the EnforceDelete setting decides whether the deleted-date default applies
        ' too.
        Dim filterArgs As PackrunScaleRecord.FilterArguments = GetDeleteFilterArguments()
        filterArgs.PackrunId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        ' The FieldNames constant is non-empty, so this return is never taken and reactivation
        ' always proceeds.
        If FieldNames.DeletedDate.Length = 0 Then Return
        Dim scaleRecord As New PackrunScaleRecord(mSysArgs, mDbTransaction)
        Dim methodResult As IMethodResult = scaleRecord.OpenRecord(value)
        If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New InvalidOperationException(methodResult.ErrorMessage)
        Else
            ' The date passed to the children is one minute before the stored DeletedDate. For
            ' example, a record deleted at 10:30 passes 10:29.
            Dim originalDeletedDate As DateTime = scaleRecord.DeletedDate.AddMinutes(-1)
            scaleRecord.DeletedDate = Constants.EmptyDateValue
            ' The work runs on a separate instance opened by key, so this object's own row is left
            ' as it was. Clearing DeletedDate through the property also clears RecordIsDeleted
            ' before the save.
            methodResult = scaleRecord.SaveRecord()
            If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New InvalidOperationException(methodResult.ErrorMessage)
            Else
                ' Runs only after the parent save succeeds. ReActivateChildRecords has an empty
                ' body here, so no child rows change.
                ReActivateChildRecords(value, originalDeletedDate)
            End If
        End If
    End Sub

    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

    End Sub


#Region "PackrunScaleRecords List"
    ''' <summary>
    ''' A new FilterArguments is passed, so the default DeletedDate parameter applies to this
    ''' unfiltered list.
    ''' </summary>
    Public Function PackrunScaleRecords() As IQueryable(Of PackrunScaleRecord)
        Return PackrunScaleRecords(New PackrunScaleRecord.FilterArguments)
    End Function
    Private Function PackrunScaleRecords(ByVal filterArgs As IFilterArguments) As IQueryable(Of PackrunScaleRecord)
        Dim bos As New List(Of PackrunScaleRecord)
        Dim mDataTable As DataTable
        Dim bo As PackrunScaleRecord
        ' Selects every column in FieldNames order, so OpenRecordByDataRow can fill each new
        ' object's row by name. No extra WHERE text is passed; conditions come only from
        ' filterArgs.
        Dim sql As String = "SELECT  PackrunScaleRecordId, PackrunId, Time, Weight, EstBins, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PackrunScaleRecord]"
        Dim columns As String = String.Empty

        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, columns)
            mDataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        ' Each row becomes a separate object on the same mSysArgs and transaction. This object's
        ' own mDataRow is not used.
        For Each row As DataRow In mDataTable.Rows
            bo = New PackrunScaleRecord(mSysArgs, mDbTransaction)
            bo.OpenRecordByDataRow(row)
            bos.Add(bo)
        Next row
        ' The result is array-backed, so LINQ over it runs in memory against the rows already
        ' fetched.
        Return bos.ToArray.AsQueryable
    End Function

    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
        ' Only an empty OptionalStringArgument is supported locally. In VB, Nothing compares equal
        ' to "", so a Nothing argument also takes the LIST_SQL case; any other value throws
        ' NotImplementedException.
        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RestServer, ISystemArguments.ClientTypeIndex.RestClient
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Dim sql As String
                Dim orderBy As String
                Dim groupBy As String
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sql = LIST_SQL
                        orderBy = LIST_SQL_ORDER_BY
                        groupBy = ""
                    Case Else
                        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
                End Select
                ' The WHERE text comes from filterArgs' parameter list, and CreateCommand combines
                ' it with the SQL, ORDER BY and GROUP BY parts.
                Dim columns As String = Data.CreateWhereFromArrayList(filterArgs)
                Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, columns, orderBy, groupBy)
                    Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
                End Using
        End Select
    End Function

    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
        Dim myOptionalStringArgument As String = filterArgs.OptionalStringArgument
        Dim orderBySQL As String
        Dim sql As String
        Dim groupBySQL As String
        Select Case myOptionalStringArgument
            Case ""
                groupBySQL = ""
                orderBySQL = ""
                ' The LEFT OUTER JOIN keeps scale records with no matching Packrun; their
                ' [Packrun] label is null. The label is the packrun's Comments column, not the id.
                sql = "SELECT  [dbo].[PackrunScaleRecord].PackrunScaleRecordId As [ID], [dbo].[Packrun].Comments AS [Packrun] FROM [dbo].[PackrunScaleRecord]  LEFT OUTER JOIN [dbo].[Packrun] ON [dbo].[PackrunScaleRecord].PackrunId = [dbo].[Packrun].PackrunId"
                ' This replaces the empty ORDER BY set above, so combo lists are always sorted by
                ' packrun comments.
                orderBySQL = " ORDER BY dbo.Packrun.Comments ASC"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim columns As String = Data.CreateWhereFromArrayList(filterArgs)
        ' The base overload runs the assembled SQL; no REST branch is taken here.
        Return FetchListForComboControl(filterArgs, sql, columns, orderBySQL, groupBySQL)
    End Function

    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        ' GetMappedFieldNames supplies the columns that define uniqueness, and
        ' IsRecordUniqueInDataTable checks the row against the table on those columns only.
        Dim mappedFields() = New String() {}
        mappedFields = GetMappedFieldNames(mappedFields)
        Return Data.IsRecordUniqueInDataTable(datTable, row, mappedFields)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySQL As String = String.Empty
        Return FetchList(filterArgs, orderBySQL)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySQL As String) As Object
        ' A Nothing filter is replaced with a fresh FilterArguments, so the default DeletedDate
        ' parameter still applies.
        If filterArgs Is Nothing Then
            filterArgs = New PackrunScaleRecord.FilterArguments
        End If

        Dim sql As String
        Dim groupBySQL As String
        Dim myOptionalStringArgument As String = filterArgs.OptionalStringArgument
        Select Case myOptionalStringArgument
            Case ""
                groupBySQL = ""
                ' The INNER JOIN drops scale records whose PackrunId has no Packrun row. Time
                ' appears twice: [Date] is the full datetime, and [Time] is FORMAT with 'hh:mm
                ' tt', a 12-hour text value. For example, 14:05 is shown as "02:05 PM".
                sql = "SELECT [dbo].[PackrunScaleRecord].PackrunScaleRecordId AS [ID], dbo.Packrun.PackrunId, dbo.Packrun.Comments AS [Packrun], [dbo].[PackrunScaleRecord].Time AS [Date], FORMAT([dbo].[PackrunScaleRecord].Time, 'hh:mm tt') AS [Time], [dbo].[PackrunScaleRecord].Weight AS [Weight], [dbo].[PackrunScaleRecord].EstBins AS [Est Bins], [dbo].[PackrunScaleRecord].DeletedDate AS [Deleted Date], [dbo].[PackrunScaleRecord].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[PackrunScaleRecord] " &
                      " INNER JOIN dbo.Packrun ON [dbo].[PackrunScaleRecord].[PackrunId] = dbo.Packrun.[PackrunId]"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' orderBySQL defaults to empty through the one-argument overload, so rows come back in the
        ' database's own order unless the caller supplies one.
        Dim columns As String = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, sql, columns, orderBySQL, groupBySQL)
    End Function

    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RestServer, ISystemArguments.ClientTypeIndex.RestClient
                ' Only REST clients and servers can fetch named data sets. Locally every fetchName
                ' throws NotImplementedException.
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
                End Select
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RestServer, ISystemArguments.ClientTypeIndex.RestClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                ' No method names are handled locally. Every call sets errmsg with the name and
                ' type and returns False.
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
                        Return False
                End Select
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RestServer, ISystemArguments.ClientTypeIndex.RestClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                ' As with the string overload, every local fetchName sets errMsg and returns
                ' False.
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
                        Return False
                End Select
        End Select
    End Function

    Public Function ListAsPackrunScaleRecords() As List(Of PackrunScaleRecord)
        ' Passes Nothing, so the query gets no FilterArguments object at all. Unlike
        ' PackrunScaleRecords(), no default DeletedDate parameter is created.
        Return ListAsPackrunScaleRecords(Nothing)
    End Function
    Private Function ListAsPackrunScaleRecords(ByVal filterArgs As IFilterArguments) As List(Of PackrunScaleRecord)
        Dim bos As New List(Of PackrunScaleRecord)
        Dim mDataTable As DataTable
        Dim bo As PackrunScaleRecord
        ' Same column list and row-to-object loop as PackrunScaleRecords, but the result is a List
        ' instead of an in-memory IQueryable.
        Dim sql As String = "SELECT  PackrunScaleRecordId, PackrunId, Time, Weight, EstBins, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PackrunScaleRecord]"
        Dim columns As String = String.Empty

        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, columns)
            mDataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        For Each row As DataRow In mDataTable.Rows
            bo = New PackrunScaleRecord(mSysArgs, mDbTransaction)
            bo.OpenRecordByDataRow(row)
            bos.Add(bo)
        Next row
        Return bos
    End Function

    Public Function ListAsPackrunScaleRecordsWithProperties(ByVal filterArgs As IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As List(Of PackrunScaleRecord)
        Dim bos As New List(Of PackrunScaleRecord)
        Dim mDataTable As DataTable
        Dim bo As PackrunScaleRecord
        ' The base call returns Object. DirectCast throws InvalidCastException if it is not a
        ' DataTable, and each row is then loaded into a new object as in the other list methods.
        mDataTable = DirectCast(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)
        For Each row As DataRow In mDataTable.Rows
            bo = New PackrunScaleRecord(mSysArgs, mDbTransaction)
            bo.OpenRecordByDataRow(row)
            bos.Add(bo)
        Next row
        Return bos
    End Function

#End Region

#Region "List filtered by PackrunId and DeletedDate"
    Public Function PackrunScaleRecordsByPackrunId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of PackrunScaleRecord)
        ' Records are kept when DeletedDate is on or after the given date and PackrunId equals the
        ' value; both conditions are set on arguments that also carry the constructor's default
        ' DeletedDate parameter.
        Dim filterArgs As New PackrunScaleRecord.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunId("=") = value
        Return PackrunScaleRecords(filterArgs)
    End Function

    Public Function ListAsDataTableByPackrunId(ByVal value As Integer, ByVal deletedDate As DateTime) As System.Data.DataTable
        Dim filterArgs As New PackrunScaleRecord.FilterArguments
        ' The same packrun and deleted-date filter, run through ListAsDataTable, so REST clients
        ' get it from the provider.
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsPackrunScaleRecordsByPackrunId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of PackrunScaleRecord)
        Dim filterArgs As New PackrunScaleRecord.FilterArguments
        ' The same filter as the other ByPackrunId methods, returned as a List of loaded objects.
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunId("=") = value
        Return ListAsPackrunScaleRecords(filterArgs)
    End Function

    Public Function FetchListForComboControlByPackrunId(ByVal value As Integer, ByVal deletedDate As DateTime) As System.Data.DataTable
        Dim filterArgs As New PackrunScaleRecord.FilterArguments
        ' The same filter feeds the combo query, so the result is sorted by packrun comments and
        ' has ID and Packrun columns.
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function
#End Region

#Region "List filtered by DeletedDate"
    Public Function PackrunScaleRecordsByDeletedDate(ByVal value As Date) As IQueryable(Of PackrunScaleRecord)
        Dim filterArgs As New PackrunScaleRecord.FilterArguments
        ' Only the DeletedDate lower bound is set. The other ByDeletedDate list methods below use
        ' the same condition through their own list paths.
        filterArgs.DeletedDate(">=") = value
        Return PackrunScaleRecords(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As System.Data.DataTable
        Dim filterArgs As New PackrunScaleRecord.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsPackrunScaleRecordsByDeletedDate(ByVal value As DateTime) As List(Of PackrunScaleRecord)
        Dim filterArgs As New PackrunScaleRecord.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsPackrunScaleRecords(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As System.Data.DataTable
        Dim filterArgs As New PackrunScaleRecord.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function
#End Region


#Region "RecordCount filtered by PackrunId and DeletedDate"
    Public Function RecordCountByPackrunId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        ' Counts rows through the base RecordCount with the same packrun and deleted-date
        ' conditions as the ByPackrunId lists, so counts and lists agree.
        Dim filterArgs As New PackrunScaleRecord.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunId("=") = value
        Return RecordCount(filterArgs)
    End Function
#End Region

#Region "RecordCount filtered by DeletedDate"
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        ' Counts with only the DeletedDate lower bound, matching the ByDeletedDate lists.
        Dim filterArgs As New PackrunScaleRecord.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function
#End Region

#Region "Filter Arguments"
    ''' <summary>
    ''' Each property's setter records one condition for TABLE_NAME and the column, with the given
    ''' operator. Each getter returns the stored value or a default of 0 or Nothing and ignores the
    ''' operator argument, so it cannot tell conditions on the same column apart.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Filters on PackrunScaleRecordId, so Id("=") = 5 makes a key lookup; OpenRecord
                ' and RecordExists use it after clearing the defaults.
                Return GetFilterValue(Of Integer)(PackrunScaleRecord.TABLE_NAME, FieldNames.PackrunScaleRecordId, 0)
            End Get
            Set(value As Integer)
                SetFilter(PackrunScaleRecord.TABLE_NAME, FieldNames.PackrunScaleRecordId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PackrunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(PackrunScaleRecord.TABLE_NAME, PackrunScaleRecord.DISPLAY_FIELDNAME, 0)
            End Get
            Set(value As Integer)
                SetFilter(PackrunScaleRecord.TABLE_NAME, PackrunScaleRecord.DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PackrunScaleRecordTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(PackrunScaleRecord.TABLE_NAME, FieldNames.PackrunScaleRecordTime, Nothing)
            End Get
            Set(value As DateTime)
                SetFilter(PackrunScaleRecord.TABLE_NAME, FieldNames.PackrunScaleRecordTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from-to range on the Time column through the base SetDateRange, instead of a
        ''' single operator condition.
        ''' </summary>
        Public Sub PackrunScaleRecordTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(PackrunScaleRecord.TABLE_NAME, FieldNames.PackrunScaleRecordTime, fromDate, toDate)
        End Sub

        Public Property Weight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(PackrunScaleRecord.TABLE_NAME, FieldNames.Weight, 0)
            End Get
            Set(value As Decimal)
                SetFilter(PackrunScaleRecord.TABLE_NAME, FieldNames.Weight, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property EstBins(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(PackrunScaleRecord.TABLE_NAME, FieldNames.EstBins, 0)
            End Get
            Set(value As Integer)
                SetFilter(PackrunScaleRecord.TABLE_NAME, FieldNames.EstBins, DbType.Int32, value, arithOperator)
            End Set
        End Property


        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(PackrunScaleRecord.TABLE_NAME, FieldNames.DeletedDate, Nothing)
            End Get
            Set(value As DateTime)
                SetFilter(PackrunScaleRecord.TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(PackrunScaleRecord.TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(PackrunScaleRecord.TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(value As DateTime)
                SetFilter(PackrunScaleRecord.TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(PackrunScaleRecord.TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                'Use of type Byte(), rather than Byte seems to be the only way to make this compile!
                Return GetFilterValue(Of Byte())(PackrunScaleRecord.TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(value As Byte())
                ' Binary stamps are compared as DbType.Binary. IsTimeStampCurrent pairs this with
                ' Id to test whether the held stamp is still current.
                SetFilter(PackrunScaleRecord.TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property


        Public Sub New()
            MyBase.New()
            ' Every new instance starts with the default DeletedDate parameter for this table.
            ' Callers who want key-only lookups call ClearFilterParameters before adding their own
            ' conditions.
            AddDefaultDeletedDateParameter(PackrunScaleRecord.TABLE_NAME, PackrunScaleRecord.FieldNames.DeletedDate)
        End Sub
    End Class
#End Region

#Region "Field Names"
    Public Class FieldNames
        ' ReSharper disable once MemberHidesStaticFromOuterClass
        Public Const Id As String = "PackrunScaleRecordId"
        ''' <summary>
        ''' Id and PackrunScaleRecordId are the same string, so either constant names the key
        ''' column.
        ''' </summary>
        Public Const PackrunScaleRecordId As String = "PackrunScaleRecordId"
        Public Const PackrunId As String = "PackrunId"
        ''' <summary>
        ''' The property and filter name is PackrunScaleRecordTime, but the table column is "Time";
        ''' SQL, row access and parameters all use this value.
        ''' </summary>
        Public Const PackrunScaleRecordTime As String = "Time"
        Public Const Weight As String = "Weight"
        Public Const EstBins As String = "EstBins"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        ''' <summary>
        ''' The column order here matches ToArray and mDataTableInit. Keep all three in step when
        ''' adding a column, because row loading and InitDataRow rely on the same names.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PackrunScaleRecordId, PackrunId, Time, Weight, EstBins, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PackrunScaleRecord]" 'NO CR

        Public Shared Function ToArray() As String()
            ' Returns a new array on each call, so callers can change it without affecting other
            ' callers.
            Dim sFields() As String = New String() { _
                PackrunScaleRecord.FieldNames.PackrunScaleRecordId, _
                PackrunScaleRecord.FieldNames.PackrunId, _
                PackrunScaleRecord.FieldNames.PackrunScaleRecordTime, _
                PackrunScaleRecord.FieldNames.Weight, _
                PackrunScaleRecord.FieldNames.EstBins, _
                PackrunScaleRecord.FieldNames.DeletedDate, _
                PackrunScaleRecord.FieldNames.CreatedDateTime, _
                PackrunScaleRecord.FieldNames.ConcurTimeStamp}

            Return sFields
        End Function
    End Class
#End Region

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

    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        ' The base setup runs first. The class's display name and soft-delete behaviour are then
        ' set, and UsesDeletedDate marks this type as one that keeps deleted rows with a
        ' DeletedDate instead of removing them.
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = ClassNameToText
        Me.UsesDeletedDate = True
    End Sub
#End Region

    Public Overrides Function GetOpenRecordSelect() As String
        ' The base open-by-filter path uses this SELECT, so the row it loads has exactly the
        ' FieldNames columns.
        Return PackrunScaleRecord.FieldNames.OpenRecordSelect
    End Function

    Public Overrides Property RecordData As Dictionary(Of Object, Object)

        Get
            ' Converts the current row to a dictionary through Data.DataRowToRecordData; the
            ' setter below uses the reverse conversion.
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))

            ' A missing row is created through NewData before copying, so the incoming values
            ' always land in a row with this table's columns.
            If mDataRow Is Nothing Then
                NewData()
            End If
            Data.RecordDataToDataRow(value, mDataRow)

            ' The incoming key becomes OldId, so a later UPDATE targets the record the data came
            ' from. For example, data with key 17 gives OldId 17 and mbIsNew False, while key 0
            ' marks the object new.
            OldId = Me.ID
            mbIsNew = (CInt(mDataRow.Item(FieldNames.PackrunScaleRecordId)) = 0)
            ' RecordIsDeleted is derived from the copied DeletedDate, because the dictionary copy
            ' goes past the DeletedDate setter that would normally set it.
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)

        End Set
    End Property

#Region "DataTableInit"
    Protected Overrides Sub mDataTableInit()
        'PackrunScaleRecord Fields
        mDataTable = New DataTable()
        ' Defines the schema used by CreateDataRow and InitDataRow. The defaults decide what a new
        ' record looks like before any property is set.
        With mDataTable
            Dim col As DataColumn

            ' Key default 0 is the "no record yet" value that OpenRecord rejects and RecordData
            ' reads as new.
            col = New DataColumn(FieldNames.PackrunScaleRecordId, GetType(Int32))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn(DISPLAY_FIELDNAME, GetType(Int32))
            ' -1 here is the "no packrun chosen" value that the Packrun property checks for and
            ' that ValidateRecord rejects.
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn(PackrunScaleRecord.FieldNames.PackrunScaleRecordTime, GetType(DateTime))
            ' Time and DeletedDate both default to EmptyDateValue. For Time this fails validation
            ' until a real time is set; for DeletedDate it means live.
            col.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(col)

            col = New DataColumn(PackrunScaleRecord.FieldNames.Weight, GetType(Decimal))
            ' Weight and EstBins default to 0, which ValidateRecord reports as not specified.
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn(PackrunScaleRecord.FieldNames.EstBins, GetType(Int32))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn(PackrunScaleRecord.FieldNames.DeletedDate, GetType(DateTime))
            col.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(col)

            ' No default is set, so CreatedDateTime is DBNull unless AddNew or a loaded row fills
            ' it, and its property then returns Nothing.
            col = New DataColumn(PackrunScaleRecord.FieldNames.CreatedDateTime, GetType(DateTime))
            .Columns.Add(col)

            col = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            ' A Nothing default leaves new rows without a stamp, so the ConcurTimeStamp property
            ' returns Nothing until an insert or load supplies one.
            col.DefaultValue = Nothing
            .Columns.Add(col)

        End With
    End Sub
#End Region

End Class
