' Maps one row of the dbo PackrunQCLot table onto a business object whose fields all live in a
' single DataRow, mDataRow, and adds the packrun-level lot workflow: numbering lots, activating
' them, closing them and reopening them. Every save, delete, list and fetch first branches on
' mSysArgs.ClientType. Desktop and Web clients hand the whole call to DalvaVanProvider, while
' other clients build SQL here and run it through the Data helpers inside mDbTransaction. Saves
' use ConcurTimeStamp for optimistic concurrency and OldId as the key of the row being updated.
' The shared lot methods call one another and pass one transaction along, so in
' ChangeQcLotForPackrun the new lot and the closing of the old one commit together.
Imports System.Data.Common
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Runtime.Serialization
Imports System.Linq
Imports System.Collections.Generic
Imports Microsoft.Practices.EnterpriseLibrary.Data
''' <summary>
''' Properties read and write mDataRow directly, so a row has to be set up first by AddNew, by an
''' open call or by the RecordData setter. The setter creates a row when mDataRow is Nothing.
''' </summary>
<DataContract>
Public Class PackrunQcLot
    Inherits Torvovia.Core.BaseBusinessClass

#Region "Extra Code"

    ''' <summary>
    ''' Column and property name of the display text. It also serves as the find member, the display
    ''' member and a filter column, so a change here affects all of them at once.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "LotNumber"
    Public Const ClassNameToText As String = "Packrun Qc Lot"
    ''' <summary>
    ''' Bracketed table name used in the attribute keys and in every FilterArguments filter. The SQL
    ''' strings below spell the table name out themselves and do not read this constant.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[PackrunQCLot]"

    ''' <summary>
    ''' Cache behind the Packrun property. It is reopened whenever its ID no longer matches
    ''' PackrunId.
    ''' </summary>
    Private _packrun As Packrun
#End Region

    Public SkipDbUniquesness As Boolean


    ''' <summary>
    ''' Error text that ValidateRecordUsingDatabase adds when the stored timestamp no longer matches
    ''' the one that was loaded.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."


    ''' <summary>
    ''' Gives base-class code filter arguments of this class's own FilterArguments type, so they use
    ''' this table's column names and start with the default deleted-date parameter.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New FilterArguments()
    End Function

    ''' <summary>
    ''' Translates a property name used in a filter expression into its column name. For example, ID
    ''' becomes PackrunQCLotId, and every other listed name maps to itself. Any property not listed
    ''' throws NotSupportedException, so no unknown column name reaches the SQL.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String

        Select Case m.Name

            Case "ID"

                Return "PackrunQCLotId"

            Case "PackrunId"

                Return "PackrunId"

            Case DISPLAY_FIELDNAME

                Return DISPLAY_FIELDNAME

            Case "StartDateTime"

                Return "StartDateTime"

            Case "EndDateTime"

                Return "EndDateTime"

            Case "SampleSize"

                Return "SampleSize"

            Case "Active"

                Return "Active"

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

    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Builds the description from LotNumber alone, so lot 12 is shown as 12. ToString returns the
    ''' same text.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim _sb As New System.Text.StringBuilder
            If _sb.Length > 0 Then
                _sb.Append(", ")
            End If
            _sb.Append(LotNumber)
            Return _sb.ToString

        End Get
    End Property

    Public Overrides ReadOnly Property FindMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    ''' <summary>
    ''' Key column name handed to base code. It is the same column the ID property reads.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "PackrunQCLotId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "PackrunQCLotId"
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

    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get

            Return MyBase.ObjectHasBeenUpdated

        End Get
    End Property

    ''' <summary>
    ''' Reads the key column and maps DBNull to 0, so OpenRecord, RecordData and Clone can use 0 to
    ''' mean an unsaved record. Setting Nothing or DBNull stores DBNull.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get

            If IsDBNull(mDataRow("PackrunQCLotId")) Then

                ID = 0

            Else

                ID = mDataRow("PackrunQCLotId")

            End If

        End Get
        Set(ByVal Value As Object)

            If Value Is Nothing OrElse IsDBNull(Value) Then

                mDataRow("PackrunQCLotId") = DBNull.Value

            Else

                mDataRow("PackrunQCLotId") = Value
            End If

        End Set
    End Property

    <DisplayName("Packrun")>
    <RadPropertyKey(TABLE_NAME, "PackrunId")>
    <Required(ErrorMessage:="Packrun is required")>
    <UIHint("DDLPackruns")>
    <RadListFilter(True, 0)>
    Public Property PackrunId() As Integer
        Get

            ' There is no DBNull check here. The column defaults to -1, so a fresh row reads -1
            ' until a packrun is assigned.
            PackrunId = mDataRow("PackrunId")

        End Get
        Set(ByVal Value As Integer)

            mDataRow("PackrunId") = Value
        End Set
    End Property

    ''' <summary>
    ''' Lazily loads the parent Packrun in this object's transaction. The cached instance is reused
    ''' while its ID equals PackrunId. Otherwise a PackrunId of -1 (the column default) gives a
    ''' blank new Packrun, and any other value reopens the cache. If opening fails, the cache is
    ''' cleared before the throw, so the next read tries again instead of returning the wrong
    ''' record.
    ''' </summary>
    Public ReadOnly Property Packrun() As Packrun
        Get

            If _packrun Is Nothing Then
                _packrun = New Packrun(mSysArgs, mDbTransaction)
                _packrun.AddNew()
            End If

            With _packrun

                ' Example: the cache holds packrun 5 and PackrunId is now 8, so record 8 is opened
                ' into the same instance.
                If (CInt(.ID) <> PackrunId) Then

                    If (PackrunId = -1) Then

                        .AddNew()

                    Else

                        Dim _result As Torvovia.Interfaces.IMethodResult
                        _result = .OpenRecord(PackrunId)

                        If _result.Result <> IMethodResult.MethodResultStatus.Successful Then

                            _packrun = Nothing

                            ' Throws rather than returning a result, because a property getter
                            ' cannot pass a MethodResult back.
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & _result.ErrorMessage)

                        End If
                    End If
                End If
            End With

            Packrun = _packrun

        End Get

    End Property

    <DisplayName("Lot Number")>
    <RadPropertyKey(TABLE_NAME, "LotNumber")>
    <StringLength(10)>
    <Required(ErrorMessage:="Lot Number is required")>
    Public Property LotNumber() As String
        Get

            LotNumber = mDataRow(DISPLAY_FIELDNAME)

        End Get
        Set(ByVal Value As String)

            ' Trims on write, so ' 7 ' is stored as '7'. GetNextQcLotNumberForPackrun reads the
            ' value back with Val.
            mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property

    <DisplayName("Start Date Time")>
    <RadPropertyKey(TABLE_NAME, "StartDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    <Required(ErrorMessage:="Start Date Time is required")>
    Public Property StartDateTime() As Date
        Get

            ' There is no DBNull handling here. The column defaults to EmptyDateValue, which
            ' ValidateRecord treats as not specified.
            StartDateTime = mDataRow("StartDateTime")

        End Get
        Set(ByVal Value As Date)

            mDataRow("StartDateTime") = Value
        End Set
    End Property

    <DisplayName("End Date Time")>
    <RadPropertyKey(TABLE_NAME, "EndDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property EndDateTime() As Date
        Get

            ' EmptyDateValue here marks an open lot. ReopenActiveQcLotForPackrun writes it back,
            ' and CreateNewQcLotForPackrun starts a lot with it.
            EndDateTime = mDataRow("EndDateTime")

        End Get
        Set(ByVal Value As Date)

            mDataRow("EndDateTime") = Value
        End Set
    End Property

    <DisplayName("Sample Size")>
    <RadPropertyKey(TABLE_NAME, "SampleSize")>
    Public Property SampleSize() As Integer
        Get

            SampleSize = mDataRow("SampleSize")

        End Get
        Set(ByVal Value As Integer)

            mDataRow("SampleSize") = Value
        End Set
    End Property

    <DisplayName("Active")>
    <RadPropertyKey(TABLE_NAME, "Active")>
    <DefaultValue(True)>
    <UIHint("CheckBox")>
    Public Property Active() As Boolean
        Get

            ' SetQcLotAsActive clears the previously active lot before it sets a new one. The
            ' shared lookups find a packrun's lot by PackrunId together with Active = True.
            Active = mDataRow("Active")

        End Get
        Set(ByVal Value As Boolean)

            mDataRow("Active") = Value
        End Set
    End Property

    <DisplayName("Deleted Date")>
    <RadPropertyKey(TABLE_NAME, "DeletedDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get

            DeletedDate = mDataRow("DeletedDate")

        End Get
        Set(ByVal Value As Date)

            ' A Date of Nothing is the default DateTime, so an unset date is first turned into
            ' EmptyDateValue. RecordIsDeleted then follows the column: EmptyDateValue means live,
            ' and any other date means deleted.
            If Value = Nothing Then Value = Torvovia.Interfaces.Constants.EmptyDateValue

            RecordIsDeleted = Value <> Torvovia.Interfaces.Constants.EmptyDateValue
            mDataRow("DeletedDate") = Value
        End Set
    End Property

    <DisplayName("Created Date Time")>
    <RadPropertyKey(TABLE_NAME, "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get

            ' The column has no default value. A row that was neither made by AddNew nor loaded
            ' can therefore hold DBNull, which is returned here as the default Date.
            If IsDBNull(mDataRow("CreatedDateTime")) Then

                CreatedDateTime = Nothing

            Else

                CreatedDateTime = mDataRow("CreatedDateTime")

            End If

        End Get

    End Property

    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get

            ' Nothing until the record has been saved or loaded. After an insert the command fills
            ' it from the database, and an update sends it back as the concurrency check.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then

                ConcurTimeStamp = Nothing

            Else

                ConcurTimeStamp = mDataRow("ConcurTimeStamp")

            End If

        End Get
        Set(ByVal Value As Byte())

            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property

    ''' <summary>
    ''' A new list is queried on every read, and ExcludedMarketsString reads it again each time.
    ''' Only market links that are not deleted as of now are returned.
    ''' </summary>
    Public ReadOnly Property PackrunQcLotMarkets() As List(Of PackrunQcLotMarket)
        Get
            ' Runs a new query on every read. It passes ID and the current time, so an unsaved lot
            ' queries with ID 0.
            Dim packrunQcLotMarketRecord = New PackrunQcLotMarket(mSysArgs, mDbTransaction)

            Return packrunQcLotMarketRecord.ListAsPackrunQcLotMarketsByPackrunQcLotId(ID, Date.Now)

        End Get

    End Property

#Region "Create/Save"

    ''' <summary>
    ''' Resets state for an insert. mbIsNew makes SaveRecord pick the INSERT command, and OldId 0
    ''' with RecordIsDeleted False clears what the previous record left. CreateDataRow then supplies
    ''' a fresh row before CreatedDateTime and DeletedDate are set.
    ''' </summary>
    Public Overrides Sub AddNew()

        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False

        mDataRow = CreateDataRow()

        ' CreatedDateTime is set only in memory. The INSERT column list leaves it out, so this
        ' value is never written by SaveRecord.
        mDataRow("CreatedDateTime") = Date.Now
        mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue

    End Sub

    ''' <summary>
    ''' Turns the loaded record into an unsaved copy. All field values stay, but the key becomes 0
    ''' and mbIsNew is set, so the next save inserts a new row. The old ConcurTimeStamp stays in
    ''' memory, but on insert the timestamp parameter is output only.
    ''' </summary>
    Public Overrides Sub Clone()

        mbIsNew = True
        OldId = 0

        mDataRow("PackrunQCLotId") = 0

    End Sub


    Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean

        Return MyBase.RecordExists(filterArgs)

    End Function

    ''' <summary>
    ''' Looks up a record by key. DBNull returns False at once instead of building a filter with it.
    ''' The filter also holds the default deleted-date parameter that the FilterArguments
    ''' constructor adds.
    ''' </summary>
    Public Overloads Overrides Function RecordExists(ByVal value As Object) As Boolean

        If IsDBNull(value) Then Return (False)

        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id = value
        End With

        Return RecordExists(filterArgs)

    End Function

    ''' <summary>
    ''' Builds a blank row from a second instance's table, so the row has this class's column layout
    ''' and defaults. It then hands that row, the caller's row and the full field list to the base
    ''' overload.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)

        Dim record As New PackrunQcLot(mSysArgs, mDbTransaction)

        Dim dr As System.Data.DataRow = record.mDataTable.NewRow

        InitDataRow(dataRow, dr, FieldNames.ToArray)

    End Sub
    ''' <summary>
    ''' Typed wrapper, so callers get an Integer key from the base lookup by code.
    ''' </summary>
    Overloads Function GetIdByCode(value As String) As Integer

        Return MyBase.GetIdByCode(Of Integer)(value)

    End Function

    ''' <summary>
    ''' Returns the columns in the same order as OpenRecordSelect.
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()

        Return FieldNames.ToArray

    End Function

    ''' <summary>
    ''' Rejects a key of 0 with a Failed result before touching the database. Through CInt, Nothing
    ''' also counts as 0. Any other value becomes an Id filter for OpenRecordByFilterArguments, and
    ''' that filter also carries the default deleted-date parameter.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As Torvovia.Interfaces.IMethodResult

        If CInt(value) = 0 Then

            Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")

        End If

        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id = value
        End With

        Return OpenRecordByFilterArguments(filterArgs)

    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult

        Return MyBase.OpenRecordByFilterArguments(filterArgs)

    End Function

    Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult

        Return MyBase.SaveRecord()

    End Function

    ''' <summary>
    ''' On non-Desktop/Web clients the save runs in this order: validate the fields, check the
    ''' stored timestamp, skip unchanged records, run the INSERT or UPDATE batch, copy back the new
    ''' key and timestamp, audit, accept changes, broadcast, then move OldId to the saved key.
    ''' Validation errors return a MethodResult built from the error list. Exceptions become an
    ''' error result rather than a throw.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult

        Dim _result As Torvovia.Interfaces.IMethodResult = New Torvovia.Core.MethodResult
        Dim _eventType As Torvovia.Interfaces.IObjectEvents.zalbeRexAction
        ' The event kind is decided before saving, because mbIsNew is cleared once an insert
        ' succeeds.
        If mbIsNew Then
            _eventType = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Add
        Else
            _eventType = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Modify
        End If

        ' Desktop and Web clients hand the whole operation to DalvaVanProvider. Only the other
        ' client types run the SQL below directly. The same split is used for delete, list,
        ' fetch and generic operations.
        Select Case mSysArgs.ClientType

            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Desktop, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Web
                Dim _methodResult As MethodResult = New MethodResult()
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, _methodResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(_eventType, ID)
                    End If

                    _methodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful
                Else
                    _methodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.[Error]
                End If

                Return _methodResult

            Case Else
                'first check if record is valid
                ReOpenRequired = False
                ' ReOpenRequired is reset just before this and set again only when the update hits
                ' a changed row. Field errors and the timestamp error go into one list, so the
                ' caller sees both kinds together.
                Dim _errors As List(Of IValidateRecordResult) = ValidateRecord()
                ValidateRecordUsingDatabase(_errors)
                If _errors.Count > 0 Then
                    Return New MethodResult(_errors)
                Else

                    ' An unchanged record returns success without running SQL, auditing or
                    ' broadcasting.
                    If HasChanges = False Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                    End If

                    Try

                        Dim _dbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                        Dim _rows As Integer = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, _dbCommand)

                        ' A zero row count means the WHERE clause found no row with this key and
                        ' timestamp, so another save changed the row after it was loaded.
                        ' ReOpenRequired tells the caller to reload before trying again.
                        If _rows = 0 Then
                            ReOpenRequired = True
                            Return New MethodResult(IMethodResult.MethodResultStatus.DBConcurrencyViolation)
                        End If

                        If mbIsNew Then

                            ' ReturnId is filled by SCOPE_IDENTITY in the insert batch. For
                            ' updates it only echoes WhereId and is not read.
                            mDataRow("PackrunQCLotId") = CInt(mDb.GetParameterValue(_dbCommand, "ReturnId"))

                        End If

                        If "ConcurTimeStamp".Length > 0 Then
                            ' The new timestamp is copied in, so the next update's concurrency
                            ' check compares against the value just written.
                            mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(_dbCommand, "ConcurTimeStamp")
                        End If

                        ' The audit runs before AcceptChanges, while the row still holds both its
                        ' original and proposed versions.
                        SaveRecordAudit(_eventType)
                        mDataRow.AcceptChanges()
                        If broadCastEvents Then
                            Broadcast(_eventType, ID)
                        End If
                        ' OldId becomes the saved key, so the next UPDATE targets this row through
                        ' @WhereId and IsTimeStampCurrent checks it.
                        OldId = ID
                        mbIsNew = False

                        _result.Result = IMethodResult.MethodResultStatus.Successful

                    Catch ex As Exception
                        _result = New MethodResult("Error Saving Packrun Qc Lot", ex)

                    End Try

                End If

        End Select

        Return _result

    End Function

    ''' <summary>
    ''' Syncs child links for a parent from lists of checked and unchecked values. Off Desktop/Web,
    ''' parentId and each value must convert to Integer. The method returns on the first failed save
    ''' or delete, and changes made before that point are not undone here.
    ''' </summary>
    Public Overloads Overrides Function SaveCheckedListData(ByVal datObject As Torvovia.Interfaces.IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues As Object(), ByVal unCheckedValues As Object(), ByVal optionalArgument As Object) As Torvovia.Interfaces.IMethodResult

        Select Case mSysArgs.ClientType

            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Desktop, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Web
                Dim _methodResult As MethodResult = New MethodResult()
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, _methodResult.ErrorMessage) Then
                    _methodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful
                Else
                    _methodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.[Error]
                End If

                Return _methodResult

            Case Else


                Dim _parentId As Integer = parentId
                Dim _filterArgs As New FilterArguments()
                With _filterArgs

                    For _checkedCtr As Integer = 0 To checkedValues.Length - 1
                        Dim _checkedId As Integer = checkedValues(_checkedCtr)
                        .ClearFilterParameters()
                        If RecordExists(_filterArgs) = False Then
                            AddNew()
                            Dim _result As Torvovia.Interfaces.IMethodResult = SaveRecord(False)
                            If _result.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Return _result
                            End If
                        End If
                    Next

                    ' Each unchecked id that exists is deleted by id with EnforceDelete set. The
                    ' flag stays set on this instance after the loop, so later deletes through it
                    ' are enforced too.
                    For _uncheckedCtr As Integer = 0 To unCheckedValues.Length - 1
                        Dim _uncheckedId As Integer = unCheckedValues(_uncheckedCtr)
                        .ClearFilterParameters()
                        .Id = _uncheckedId
                        If RecordExists(_filterArgs) Then

                            EnforceDelete = True

                            Dim result As Torvovia.Interfaces.IMethodResult
                            result = DeleteRecordsByFilterArguments(_filterArgs, False, True)
                            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Return (result)
                            End If

                        End If
                    Next

                End With

                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        End Select

    End Function

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get

            Return MyBase.HasChanges

        End Get
    End Property

    ''' <summary>
    ''' Picks INSERT or UPDATE from mbIsNew, but the direction of the timestamp parameter from
    ''' bIsInsert. SaveRecord passes mbIsNew for both, and the two flags must agree for the command
    ''' and its parameters to match.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand

        Dim _dbCommand As DbCommand
        If mbIsNew Then
            _dbCommand = CreateInsertDbCommand(myDb)
        Else
            _dbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, _dbCommand, bIsInsert)
        Return _dbCommand

    End Function

    ''' <summary>
    ''' An INSERT batch that returns the new key and the row's ConcurTimeStamp through output
    ''' parameters in one round trip. The key, CreatedDateTime and ConcurTimeStamp are not in the
    ''' column list.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

        Dim _sb As New System.Text.StringBuilder
        _sb.Append("INSERT INTO [dbo].[PackrunQCLot](")
        _sb.Append("PackrunId")
        _sb.Append(", LotNumber")
        _sb.Append(", StartDateTime")
        _sb.Append(", EndDateTime")
        _sb.Append(", SampleSize")
        _sb.Append(", Active")
        _sb.Append(", DeletedDate")
        _sb.Append(") VALUES(")

        _sb.Append(" @PackrunId")
        _sb.Append(", @LotNumber")
        _sb.Append(", @StartDateTime")
        _sb.Append(", @EndDateTime")
        _sb.Append(", @SampleSize")
        _sb.Append(", @Active")
        _sb.Append(", @DeletedDate")

        ' SCOPE_IDENTITY gives the identity value created in the current scope. Identity values
        ' created by triggers or by other sessions inserting into the table therefore do not
        ' change the key that is read back.
        _sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackrunQCLot] WHERE PackrunQCLotId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(_sb.ToString)

    End Function

    ''' <summary>
    ''' The UPDATE matches on both OldId and the loaded timestamp, and a SELECT then reads back the
    ''' row's new timestamp. The key comes from OldId rather than from mDataRow, so an edited
    ''' PackrunQCLotId in the row does not change which row is updated.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand


        Dim _sb As New System.Text.StringBuilder
        _sb.Append("UPDATE [dbo].[PackrunQCLot] SET ")
        _sb.Append(SaveRecordUpdateSQLGet())
        _sb.Append(" WHERE PackrunQCLotId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        _sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackrunQCLot] WHERE PackrunQCLotId=@WhereId")

        Dim _dbCommand = myDb.GetSqlStringCommand(_sb.ToString)
        myDb.AddInParameter(_dbCommand, "WhereId", DbType.Int32, OldId)

        Return _dbCommand

    End Function

    ''' <summary>
    ''' Adds one input parameter for each inserted column, taken from the current property values,
    ''' then the timestamp parameter and the ReturnId output. The parameter names must match the @
    ''' names used in the INSERT text.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)

        myDb.AddInParameter(myDbCommand, "PackrunId", DbType.Int32, PackrunId)
        myDb.AddInParameter(myDbCommand, "LotNumber", DbType.String, LotNumber)
        myDb.AddInParameter(myDbCommand, "StartDateTime", DbType.DateTime, StartDateTime)
        myDb.AddInParameter(myDbCommand, "EndDateTime", DbType.DateTime, EndDateTime)
        myDb.AddInParameter(myDbCommand, "SampleSize", DbType.Int32, SampleSize)
        myDb.AddInParameter(myDbCommand, "Active", DbType.Boolean, Active)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)

        ' Added through SqlClient directly, so the command has to be a SqlCommand; a command from
        ' another provider fails at this cast.
        Dim _concurrency As SqlClient.SqlParameter =
            CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)


        ' On insert the parameter only carries the new timestamp out. On update it carries the
        ' loaded value in for the WHERE clause and the fresh value out.
        If bIsInsert Then
            _concurrency.Direction = ParameterDirection.Output
        Else
            _concurrency.Direction = ParameterDirection.InputOutput
            _concurrency.Value = ConcurTimeStamp
        End If

        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub


    ''' <summary>
    ''' Checks in-memory fields only. A PackrunId of 0, an empty or Nothing LotNumber, and a
    ''' StartDateTime still at EmptyDateValue each add one error keyed by column name. EndDateTime,
    ''' SampleSize and Active are not checked.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of Torvovia.Interfaces.IValidateRecordResult)

        Dim _err As New List(Of IValidateRecordResult)

        If PackrunId = Nothing Then _err.Add(New Torvovia.Core.ValidateRecordResult("PackrunId", "Packrun must be specified."))
        If String.IsNullOrEmpty(LotNumber) Then _err.Add(New Torvovia.Core.ValidateRecordResult(DISPLAY_FIELDNAME, "Lot Number must be specified."))
        If StartDateTime = Torvovia.Interfaces.Constants.EmptyDateValue Then _err.Add(New Torvovia.Core.ValidateRecordResult("StartDateTime", "Start Date Time must be specified."))

        Return _err

    End Function

    ''' <summary>
    ''' Overridable, so subclasses can add further database checks to the same error list that
    ''' SaveRecord collects.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))

        If Not IsTimeStampCurrent() Then
            ' break out for concurrency issues
            errors.Add(New Torvovia.Core.ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If

    End Sub

    ''' <summary>
    ''' Builds an Id plus ConcurTimeStamp filter from OldId and the loaded timestamp and passes it
    ''' to the base check, so the check follows the row as it was opened.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean

        If "ConcurTimeStamp".Length = 0 Then Return True

        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id = OldId
            .ConcurTimeStamp = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)

    End Function

#End Region

#Region "Delete"

    ''' <summary>
    ''' Deletes by key. Off Desktop/Web, the record is opened and skipped if it is already deleted
    ''' and EnforceDelete is off. Otherwise DeleteRecordOK checks it and DeleteChildren runs, and
    ''' only then is the delete command run, audited and broadcast.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

        ' Equals compares with a boxed Integer, so only an Integer 0 is refused here; other
        ' numeric types go on to OpenRecord.
        If value.Equals(0) Then

            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & ClassNameAsWords & " & record where PackrunQCLotId has not been specified.")

        End If

        Select Case mSysArgs.ClientType

            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Desktop, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Web
                Dim _methodResult As MethodResult = New MethodResult()
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, _methodResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Delete, value)
                    End If

                    _methodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful
                Else
                    _methodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.[Error]
                End If

                Return _methodResult

            Case Else

                Try

                    Dim _result As IMethodResult = OpenRecord(value)

                    ' Returns success without deleting when the record opened and its stored
                    ' DeletedDate is earlier than the server date, as long as EnforceDelete is
                    ' off.
                    If _result.Result = IMethodResult.MethodResultStatus.Successful AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                    End If

                    If _result.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return _result
                    End If

                    ' DeleteRecordOK is called with ignoreWarnings True, so only its errors, such
                    ' as live market links, stop the delete. The caller's ignoreWarnings goes only
                    ' to DeleteChildren.
                    _result = DeleteRecordOK(value, True)

                    If _result.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return _result
                    End If

                    _result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)

                    If _result.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return _result
                    End If

                    Dim _filterArgs As New FilterArguments()
                    With _filterArgs
                        .ClearFilterParameters()
                        .Id = value
                    End With

                    ' The delete command's row count is not checked, so the method reports success
                    ' once the command runs without an exception.
                    Using _cmd As DbCommand = CreateDeleteDbCommand(_filterArgs)
                        Data.ExecuteNonQuery(mSysArgs, mDbTransaction, _cmd)
                    End Using
                    RecordIsDeleted = True
                    DeleteRecordAudit()

                    If broadCastEvents Then
                        Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    Return (New MethodResult(IMethodResult.MethodResultStatus.Successful))

                Catch ex As Exception
                    ' SqlExceptions with this Number are reported with the foreign-key
                    ' constraint message. Any other failure gets the generic delete message.
                    If TypeOf ex Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
                        Return (New MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex))
                    Else
                        Return New MethodResult("Error Deleting 'Packrun Qc Lot' Record: " & ex.Message, ex)
                    End If
                End Try

        End Select

    End Function
    ''' <summary>
    ''' Checks whether a lot may be deleted. Off Desktop/Web, market links that are not deleted as
    ''' of now block the delete: with 2 such links, the message gives the count 2 and the link
    ''' class's name. The result starts as Failed, so an early return carrying an error keeps that
    ''' status.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

        Dim _result As New MethodResult(IMethodResult.MethodResultStatus.Failed)

        Select Case mSysArgs.ClientType

            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Desktop, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Web
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, _result.ErrorMessage, _result.WarningMessage, ignoreWarnings) = True Then
                    _result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful
                Else
                    _result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed
                End If

                Return _result

            Case Else

                Dim lHeading = ClassNameAsWords
                Dim _packrunQcLotMarket = New PackrunQcLotMarket(mSysArgs, mDbTransaction)
                Dim packrunQcLotMarketCount As Integer = _packrunQcLotMarket.RecordCountByPackrunQcLotId(value, Date.Now)
                If packrunQcLotMarketCount > 0 Then

                    _result.ErrorMessage &= lHeading & " is currently assigned to " & packrunQcLotMarketCount &
                        " " & _packrunQcLotMarket.ClassNameAsWords & " record(s), cannot delete" & vbNewLine

                End If
                If Len(_result.ErrorMessage) > 0 Then
                    Return _result
                End If

                ' ignoreWarnings only skips the warning step. Any errors found above have already
                ' caused a return.
                If ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                End If

                If Len(_result.WarningMessage) > 0 Then
                    Return _result
                End If

                _result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful
                Return _result

        End Select

    End Function

    ''' <summary>
    ''' Passes the base batch delete a fresh instance built without this object's transaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadcastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As Torvovia.Interfaces.IMethodResult

        Return DeleteRecordsByIds(New PackrunQcLot(mSysArgs), ids, broadcastEvents, ignoreWarnings, allowEnforcedDelete)

    End Function

    ''' <summary>
    ''' Runs the filter delete with only the default deleted-date parameter from the FilterArguments
    ''' constructor set. It neither broadcasts nor ignores warnings.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult

        Dim _filterArgs As New FilterArguments()
        Return DeleteRecordsByFilterArguments(_filterArgs, False, False)

    End Function

    ''' <summary>
    ''' No child tables are deleted here. The method returns success, and the Try only turns an
    ''' unexpected exception into an error result.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

        Try

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Packrun Qc Lot", ex)
        End Try

    End Function

    ''' <summary>
    ''' With EnforceDelete on, the arguments are cleared right after construction, before
    ''' DeleteRecordsByPackrunId sets PackrunId. Otherwise they keep the default deleted-date
    ''' parameter from the constructor.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim _arg As New FilterArguments()
        If EnforceDelete Then
            _arg.ClearFilterParameters()
        End If
        Return _arg
    End Function

    ''' <summary>
    ''' Deletes every lot of a packrun through the base filter delete, using the arguments prepared
    ''' by GetDeleteFilterArguments.
    ''' </summary>
    Public Function DeleteRecordsByPackrunId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.PackrunId = value

        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function


    ''' <summary>
    ''' Undeletes a lot and then its market links. It works on a separate instance, so this object's
    ''' row is left alone, and it throws ApplicationException if opening or saving fails. The
    ''' deleted date is captured before it is cleared.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)

        If "DeletedDate".Length = 0 Then Return 'no deleted date field like on audit tables 

        Dim record As New PackrunQcLot(mSysArgs, mDbTransaction)
        Dim result As Torvovia.Interfaces.IMethodResult = record.OpenRecord(value)

        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New System.ApplicationException(result.ErrorMessage)
        End If

        ' One minute before the lot's deleted date; this value is passed as the date for the link
        ' lookup. Example: a lot deleted at 10:30 gives 10:29.
        Dim originalDeletedDate As Date = record.DeletedDate.AddMinutes(-1)

        record.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue

        result = record.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New System.ApplicationException(result.ErrorMessage)
        End If

        ReActivateChildRecords(value, originalDeletedDate)

    End Sub

    ''' <summary>
    ''' Calls ReActivateRecord, with its own ID, on each market link returned for this lot and date.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)


        Dim _packrunQcLotMarket As New PackrunQcLotMarket(mSysArgs, mDbTransaction)
        Dim _members As List(Of PackrunQcLotMarket) = _packrunQcLotMarket.ListAsPackrunQcLotMarketsByPackrunQcLotId(value, originalDeletedDate)
        For Each listmember As PackrunQcLotMarket In _members
            listmember.ReActivateRecord(listmember.ID)
        Next

    End Sub


#End Region


#Region "Fetching Data"


    ''' <summary>
    ''' The public overload uses a fresh FilterArguments, so the default deleted-date parameter
    ''' applies.
    ''' </summary>
    Public Function PackrunQcLots() As IQueryable(Of DorleZa.BusinessObjects.PackrunQcLot)

        Return PackrunQcLots(New FilterArguments())

    End Function

    ''' <summary>
    ''' Runs the full-column SELECT with the caller's filter and wraps each row in a new instance
    ''' that shares this object's system arguments and transaction. The list is copied to an array
    ''' and exposed as an in-memory IQueryable, so any further LINQ runs on the loaded objects, not
    ''' in SQL.
    ''' </summary>
    Private Function PackrunQcLots(ByVal filterArgs As IFilterArguments) As IQueryable(Of DorleZa.BusinessObjects.PackrunQcLot)

        Dim results As New List(Of PackrunQcLot)

        Dim myTable As DataTable
        Dim myRecord As PackrunQcLot
        Dim sSql As String = "SELECT " &
                             " PackrunQCLotId, PackrunId, LotNumber, StartDateTime, EndDateTime, SampleSize, Active, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PackrunQCLot]"
        Dim sWhere As String = String.Empty
        Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSql, sWhere)

            myTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)

        End Using

        For Each _row As DataRow In myTable.Rows

            myRecord = New PackrunQcLot(mSysArgs, mDbTransaction)
            myRecord.OpenRecordByDataRow(_row)
            results.Add(myRecord)

        Next

        Return (results.ToArray.AsQueryable)

    End Function

    Public Overrides Function ListAsDataTable() As System.Data.DataTable

        Return ListAsDataTable(New FilterArguments())

    End Function

    ''' <summary>
    ''' Desktop/Web get the table from the provider. Other clients accept only an empty
    ''' OptionalStringArgument, throwing SystemException for any other, and run LIST_SQL with a
    ''' WHERE clause built from the filter.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable

        Select Case mSysArgs.ClientType

            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Desktop, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Web
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else
                Dim _select As String
                Dim _groupBy As String
                Dim _orderBy As String
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        _select = LIST_SQL
                        _groupBy = LIST_SQL_ORDER_BY
                        _orderBy = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select
                Dim _where As String = Data.CreateWhereFromArrayList(filterArgs)

                Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, _select, _where, _groupBy, _orderBy)
                    Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
                End Using
        End Select
    End Function

    ''' <summary>
    ''' Two columns for list views: the key, and LotNumber renamed to [Lot Number].
    ''' </summary>
    Const LIST_SQL As String = "SELECT PackrunQCLotId, LotNumber As [Lot Number] FROM [dbo].[PackrunQCLot]"
    Const LIST_SQL_ORDER_BY As String = " ORDER BY LotNumber"

    Public Overrides Function FetchListForComboControl() As System.Data.DataTable

        Return FetchListForComboControl(New FilterArguments())

    End Function
    ''' <summary>
    ''' Combo rows pair the lot key, as [ID], with its packrun's Comments, as [Packrun]. The LEFT
    ''' OUTER JOIN keeps lots whose packrun row is missing, giving them a null Packrun text. Only an
    ''' empty OptionalStringArgument is accepted.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable


        Dim select_sql As String
        Dim group_by_sql As String
        Dim order_by_sql As String

        Select Case filterArgs.OptionalStringArgument

            Case ""

                order_by_sql = ""
                group_by_sql = ""
                select_sql = "SELECT " &
                " [dbo].[PackrunQCLot].PackrunQCLotId As [ID], [dbo].[Packrun].Comments" &
                " AS [Packrun] FROM [dbo].[PackrunQCLot] " &
                " LEFT OUTER JOIN [dbo].[Packrun] ON [dbo].[PackrunQCLot].PackrunId = [dbo].[Packrun].PackrunId"
                group_by_sql = " ORDER BY dbo.Packrun.Comments ASC"
            Case Else

                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")

        End Select

        Dim where_sql As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, select_sql, where_sql, group_by_sql, order_by_sql)

    End Function

    ''' <summary>
    ''' Checks whether row duplicates another row of datTable on the mapped field names.
    ''' GetMappedFieldNames receives an empty array to fill.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean

        Dim mapped_fields_names As String() = New String(-1) {}
        mapped_fields_names = GetMappedFieldNames(mapped_fields_names)
        Return Data.IsRecordUniqueInDataTable(datTable, row, mapped_fields_names)

    End Function

    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Object

        Dim orderBySql = String.Empty
        Return FetchList(filterArgs, orderBySql)

    End Function

    ''' <summary>
    ''' Grid list with display-named columns. A Nothing filter is replaced by a new FilterArguments,
    ''' so the default deleted-date parameter still applies. The INNER JOIN leaves out lots whose
    ''' packrun row is missing, unlike the combo list, and orderBySql is passed straight through.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal orderBySql As String) As Object


        If (filterArgs Is Nothing) Then
            filterArgs = New FilterArguments()
        End If

        Dim select_sql As String
        Dim where_sql As String
        Dim group_by_sql As String

        Select Case filterArgs.OptionalStringArgument

            Case ""

                select_sql = "SELECT " &
                "[dbo].[PackrunQCLot].PackrunQCLotId AS [ID], [dbo].[Packrun].PackrunId, [dbo].[Packrun].Comments" &
                " AS [Packrun], [dbo].[PackrunQCLot].LotNumber AS [Lot Number], [dbo].[PackrunQCLot].StartDateTime" &
                " AS [Start Date Time], [dbo].[PackrunQCLot].EndDateTime AS [End Date Time], [dbo].[PackrunQCLot].SampleSize" &
                " AS [Sample Size], [dbo].[PackrunQCLot].Active AS [Active], [dbo].[PackrunQCLot].DeletedDate AS" &
                " [Deleted Date], [dbo].[PackrunQCLot].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[PackrunQCLot] " &
                " INNER JOIN dbo.[Packrun] ON [dbo].[PackrunQCLot].[PackrunId] = dbo.[Packrun].[PackrunId]"
                group_by_sql = ""
            Case Else

                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")

        End Select
        where_sql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, select_sql, where_sql, orderBySql, group_by_sql)

    End Function

    ''' <summary>
    ''' Off Desktop/Web, no fetch names are defined, so every call throws SystemException naming the
    ''' fetch and this type.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataSet

        Select Case mSysArgs.ClientType

            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Desktop, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Web
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else
                Select Case fetchName

                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & [GetType]().Name)

                End Select

        End Select
    End Function

    ''' <summary>
    ''' Off Desktop/Web, no methods are defined. errmsg names the method, and the call returns False
    ''' without throwing.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType


            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Desktop, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Web
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

            Case Else
                Select Case methodName

                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & [GetType]().Name
                        Return False

                End Select

        End Select
    End Function

    ''' <summary>
    ''' Same pattern as the string overload: off Desktop/Web every fetchName returns False with
    ''' errMsg set.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType


            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Desktop, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Web
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

            Case Else
                Select Case fetchName

                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & [GetType]().Name
                        Return False

                End Select

        End Select
    End Function


#Region "FetchLists"

    Public Function ListAsPackrunQcLots() As List(Of DorleZa.BusinessObjects.PackrunQcLot)
        Return ListAsPackrunQcLots(Nothing)
    End Function

    ''' <summary>
    ''' Same query and wrapping as PackrunQcLots, but returns a List. The no-argument overload
    ''' passes Nothing as the filter rather than a new FilterArguments.
    ''' </summary>
    Public Function ListAsPackrunQcLots(ByVal filterArgs As IFilterArguments) As List(Of DorleZa.BusinessObjects.PackrunQcLot)
        Dim results As New List(Of PackrunQcLot)


        Dim myTable As DataTable
        Dim myRecord As PackrunQcLot
        Dim sSql As String = "SELECT " &
                             " PackrunQCLotId, PackrunId, LotNumber, StartDateTime, EndDateTime, SampleSize, Active, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PackrunQCLot]"
        Dim sWhere As String = String.Empty
        Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSql, sWhere)

            myTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)

        End Using

        For Each _row As DataRow In myTable.Rows

            myRecord = New PackrunQcLot(mSysArgs, mDbTransaction)
            myRecord.OpenRecordByDataRow(_row)
            results.Add(myRecord)

        Next

        Return (results)

    End Function

    ''' <summary>
    ''' The ByPackrunId helpers share one pattern: PackrunId equals value, and DeletedDate must be
    ''' at or after deletedDate. Passing Now, as GetNextQcLotNumberForPackrun does, keeps lots whose
    ''' DeletedDate is at or after the current time.
    ''' </summary>
    Public Function PackrunQcLotsByPackrunId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of DorleZa.BusinessObjects.PackrunQcLot)

        Dim filterArgs As New FilterArguments()

        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunId = value
        Return PackrunQcLots(filterArgs)

    End Function

    Public Function ListAsDataTableByPackrunId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable

        Dim filterArgs As New FilterArguments()

        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunId = value
        Return ListAsDataTable(filterArgs)

    End Function

    Public Function ListAsPackrunQcLotsByPackrunId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of DorleZa.BusinessObjects.PackrunQcLot)

        Dim filterArgs As New FilterArguments()

        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunId = value
        Return ListAsPackrunQcLots(filterArgs)

    End Function

    Public Function FetchListForComboControlByPackrunId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable

        Dim filterArgs As New FilterArguments()

        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunId = value
        Return FetchListForComboControl(filterArgs)

    End Function

    ''' <summary>
    ''' The ByDeletedDate helpers apply only the DeletedDate &gt;= value filter, for example with
    ''' value = Now.
    ''' </summary>
    Public Function PackrunQcLotsByDeletedDate(ByVal value As Date) As IQueryable(Of DorleZa.BusinessObjects.PackrunQcLot)

        Dim filterArgs As New FilterArguments()

        filterArgs.DeletedDate(">=") = value
        Return PackrunQcLots(filterArgs)

    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable

        Dim filterArgs As New FilterArguments()

        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)

    End Function

    Public Function ListAsPackrunQcLotsByDeletedDate(ByVal value As Date) As List(Of DorleZa.BusinessObjects.PackrunQcLot)

        Dim filterArgs As New FilterArguments()

        filterArgs.DeletedDate(">=") = value
        Return ListAsPackrunQcLots(filterArgs)

    End Function


    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable

        Dim filterArgs As New FilterArguments()

        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)

    End Function

#End Region

#Region "RecordCount Functions"

    ''' <summary>
    ''' Counts a packrun's lots whose DeletedDate is at or after deletedDate, through the base
    ''' RecordCount.
    ''' </summary>
    Public Function RecordCountByPackrunId(ByVal value As Integer, ByVal deletedDate As Date) As Integer

        Dim filterArgs As New FilterArguments()

        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunId = value
        Return RecordCount(filterArgs)

    End Function

    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer

        Dim filterArgs As New FilterArguments()

        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)

    End Function

#End Region

#End Region


#Region "Business Methods"



#End Region

#Region "New"

    Public Sub New()

        MyBase.New()

    End Sub

    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)

        MyBase.New(sysArgs)

    End Sub

    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)

        MyBase.New(transaction)

    End Sub

    ''' <summary>
    ''' Passes the transaction on; the queries and saves in this class hand mDbTransaction to the
    ''' Data helpers and to the child instances they create. The shared lot methods rely on this to
    ''' keep their steps in one transaction.
    ''' </summary>
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)

        MyBase.New(sysArgs, transaction)

    End Sub

    ''' <summary>
    ''' After the base setup, sets the class name used in error and delete messages. It also sets
    ''' UsesDeletedDate True, because this table keeps a DeletedDate column.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)


        MyBase.NewCommon(sysArgs, transaction)

        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True

    End Sub


#End Region

#Region "Common"

    ''' <summary>
    ''' Open queries use the same column list and order as FieldNames.ToArray.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String

        Return FieldNames.OpenRecordSelect

    End Function

    ''' <summary>
    ''' Gets and sets the record as a dictionary. The setter creates a row if none exists, copies
    ''' the values in, and then derives state from them: OldId takes the incoming key, a key of 0
    ''' marks the record new, and a DeletedDate other than EmptyDateValue marks it deleted. Example:
    ''' a dictionary with PackrunQCLotId 15 gives OldId 15, so the next save is an update.
    ''' </summary>
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get

            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)

        End Get
        Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))

            If mDataRow Is Nothing Then

                NewData()

            End If

            Data.RecordDataToDataRow(value, mDataRow)

            OldId = ID
            mbIsNew = CType(mDataRow("PackrunQCLotId"), Integer) = 0
            RecordIsDeleted = DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue

        End Set

    End Property

    ''' <summary>
    ''' Defines the in-memory columns and their defaults. PackrunId defaults to -1, which the
    ''' Packrun property reads as not assigned, and Active defaults to True. Dates default to
    ''' EmptyDateValue except CreatedDateTime, which has no default and stays DBNull until AddNew
    ''' sets it.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()

        mDataTable = New DataTable

        With mDataTable

            Dim column As New DataColumn("PackrunQCLotId", GetType(Integer))
            column.DefaultValue = 0
            .Columns.Add(column)

            column = New DataColumn("PackrunId", GetType(Integer))
            column.DefaultValue = -1
            .Columns.Add(column)

            column = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
            column.DefaultValue = ""
            .Columns.Add(column)

            column = New DataColumn("StartDateTime", GetType(Date))
            column.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(column)

            column = New DataColumn("EndDateTime", GetType(Date))
            column.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(column)

            column = New DataColumn("SampleSize", GetType(Integer))
            column.DefaultValue = 0
            .Columns.Add(column)

            column = New DataColumn("Active", GetType(Boolean))
            column.DefaultValue = True
            .Columns.Add(column)

            column = New DataColumn("DeletedDate", GetType(Date))
            column.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(column)

            column = New DataColumn("CreatedDateTime", GetType(Date))
            .Columns.Add(column)

            column = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            column.DefaultValue = Nothing
            .Columns.Add(column)

        End With

    End Sub

#End Region


#Region "PackrunQC Methods"
    ''' <summary>
    ''' Returns the largest ConcurTimeStamp in the table, passing Nothing as the default to
    ''' ExecuteScalar. It casts mSysArgs to SystemArguments, so any other ISystemArguments type
    ''' fails with InvalidCastException.
    ''' </summary>
    Public Function GetMaxTimestamp() As Byte()
        Dim strSql As String = "SELECT MAX(ConcurTimeStamp) FROM PackrunQcLot"
        Dim myDb As Database = CType(mSysArgs, SystemArguments).Db
        Try
            Dim cmdQ = myDb.GetSqlStringCommand(strSql)
            GetMaxTimestamp = Data.ExecuteScalar(Of Byte())(mSysArgs, mDbTransaction, cmdQ, Nothing)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function

    ''' <summary>
    ''' Changes the current QC Lot for a given Run to a new QC Lot
    ''' </summary>
    ''' <param name="sysArgs">System Arguments</param>
    ''' <param name="packrunCode">The Packrun to create a new QC Lot for</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ChangeQcLotForPackrun(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal packrunCode As String) As Torvovia.Interfaces.IMethodResult

        ' Opens its own connection and transaction, so the new lot and the closing of the old lot
        ' commit together. The steps run in order: open the packrun by code, require it to be
        ' Current, pick the next lot number, insert the lot as inactive, then activate it. Any
        ' failure throws, skips Commit and leaves the Using block, and the caller gets an Error
        ' result with the message.
        Try

            Using dbconnection = sysArgs.Db.CreateConnection

                Dim dbTran As DbTransaction = Nothing
                dbconnection.Open()
                dbTran = dbconnection.BeginTransaction

                Dim newQcLot = New PackrunQcLot(sysArgs, dbTran)
                Dim run = New Packrun(sysArgs, dbTran)

                ' The run is opened by its code within dbTran. If that fails, the open's error
                ' message is thrown.
                Dim rslt = run.OpenRecordByPackrunCode(packrunCode)
                If Not rslt.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
                    Throw New Exception(rslt.ErrorMessage)
                Else
                    rslt = Nothing
                End If

                ' Lot creation is refused for any PackrunStatusId other than Current.
                If run.PackrunStatusId <> PackrunStatus.PackrunStatusIndex.Current Then
                    Throw New Exception("Cannot create a new QC Lot: Packrun is completed.")
                End If

                Dim nextLotNo As String = ""

                Dim lotResult = GetNextQcLotNumberForPackrun(sysArgs, run.ID, nextLotNo, dbTran)

                If Not lotResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
                    Throw New Exception(String.Format("Error fetching next QC Lot Number for run: {0}", lotResult.ErrorMessage))
                End If

                With newQcLot

                    .AddNew()
                    .PackrunId = run.ID
                    .LotNumber = nextLotNo
                    ' StartDateTime uses the local clock, not the server date.
                    .StartDateTime = Now
                    .SampleSize = 0
                    ' The new lot is saved inactive first, so the Active = True lookup in
                    ' SetQcLotAsActive finds the previous lot rather than this one.
                    .Active = False
                    lotResult = .SaveRecord()

                    If Not lotResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
                        Throw New Exception(String.Format("Error saving QC Lot for run: {0}", lotResult.ErrorMessage))
                    End If

                    ' Activation uses the same dbTran, so closing the old lot becomes part of the
                    ' same commit.
                    lotResult = SetQcLotAsActive(sysArgs, newQcLot, dbTran)
                    If Not lotResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
                        Throw New Exception(String.Format("Error setting QC Lot as active: {0}", lotResult.ErrorMessage))
                    End If

                End With
                dbTran.Commit()
            End Using

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch Ex As Exception
            Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.[Error], Ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Makes the given QC Lot the active lot of its Packrun, closing the previously active lot
    ''' </summary>
    ''' <param name="sysArgs">System Arguments</param>
    ''' <param name="qcLot">The QC Lot to make active</param>
    ''' <param name="tran">The transaction to work in</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function SetQcLotAsActive(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal qcLot As PackrunQcLot, ByVal tran As DbTransaction) As Torvovia.Interfaces.IMethodResult

        Dim result As Torvovia.Interfaces.IMethodResult
        Dim activeId As Integer = 0

        ' RecordNotFound is accepted and leaves activeId at 0, so a packrun with no active lot
        ' skips the closing step. Example: packrun 7 has active lot 40 and qcLot is 41. Lot 40 is
        ' opened, set inactive with EndDateTime Now and saved, then lot 41 is set active and
        ' saved. If qcLot is already lot 40, nothing is saved.
        result = GetActiveQcLotForPackrun(sysArgs, qcLot.PackrunId, activeId, tran)
        If Not (result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful) And Not (result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.RecordNotFound) Then
            Return result
        End If

        If activeId > 0 Then

            If CInt(qcLot.ID) = activeId Then
                Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful)
            End If

            Dim currentLot As New PackrunQcLot(sysArgs, tran)
            result = currentLot.OpenRecord(activeId)
            If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
                Return result
            End If

            currentLot.Active = False
            ' The closing time is the local Now, and the new lot's StartDateTime in
            ' ChangeQcLotForPackrun is set from the local clock as well.
            currentLot.EndDateTime = Now
            result = currentLot.SaveRecord()
            If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
                Return result
            End If
            currentLot = Nothing

        End If

        ' qcLot is saved again even when it was just inserted, so the caller's instance must
        ' already hold its key and timestamp from the earlier save.
        qcLot.Active = True
        result = qcLot.SaveRecord()
        If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
            Return result
        End If

        Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful)

    End Function

    ''' <summary>
    ''' Given a Packrun's ID, fetches the ID of its active QC Lot
    ''' </summary>
    ''' <param name="sysArgs">System Arguments</param>
    ''' <param name="packrunId">The Packrun to look up</param>
    ''' <param name="activeId">Receives the ID of the active QC Lot</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetActiveQcLotForPackrun(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal packrunId As Integer, ByRef activeId As Integer, Optional ByVal tran As DbTransaction = Nothing) As Torvovia.Interfaces.IMethodResult

        ' Opens a lot matching PackrunId and Active = True within tran. activeId is written only
        ' on success, so callers set it to 0 beforehand, as SetQcLotAsActive does. Exceptions
        ' become an Error result.
        Try

            Dim qcLot As New PackrunQcLot(sysArgs, tran)
            Dim activeQcLotFilterArgs As New PackrunQcLot.FilterArguments
            activeQcLotFilterArgs.Active = True
            activeQcLotFilterArgs.PackrunId = packrunId

            With qcLot
                Dim result As Torvovia.Interfaces.IMethodResult = .OpenRecordByFilterArguments(activeQcLotFilterArgs)
                If result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
                    activeId = CInt(.ID)
                End If
                Return result
            End With

        Catch ex As Exception
            Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.[Error], ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Given a Packrun's ID, fetches the next available QC Lot number
    ''' </summary>
    ''' <param name="sysArgs">System Arguments</param>
    ''' <param name="runId">The Packrun to fetch the next lot number for</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetNextQcLotNumberForPackrun(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal runId As Integer, ByRef nextLotNo As String, Optional tran As DbTransaction = Nothing) As Torvovia.Interfaces.IMethodResult

        ' Lot numbers are read with Val, so leading digits count and text without them reads as 0.
        ' Lots '1', '2' and '10' give 11, and a lot 'A5' counts as 0. Only lots returned by the
        ' not-deleted lookup count.
        Try

            Dim qcLot = New PackrunQcLot(sysArgs, tran)

            'Get all QC Lots of the Run that are not deleted
            Dim qcLots = qcLot.ListAsPackrunQcLotsByPackrunId(runId, Now)

            'If there are none, the new QC Lot should be number 1
            If qcLots.Count = 0 Then
                nextLotNo = "1"
                Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful)
            End If

            'If there are QC Lots, find the highest number lot for the Run, and add 1 to it (lot numbers are incrementing
            ' integers, so 1, 2, 3...)
            Dim lastLotNo As Integer = qcLots.Select(Function(lot) CInt(Val(lot.LotNumber))).Max
            nextLotNo = (lastLotNo + 1).ToString

            Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful)

        Catch ex As Exception
            Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.[Error], ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Given a Packrun Object, gives the end date time on the run to the end date on the Qc Lot object
    ''' </summary>
    ''' <param name="sysargs">System Arguments</param>
    ''' <param name="run">The run you wish to close the QC Lot for</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function CompleteActiveQcLotForPackrun(ByVal sysargs As Torvovia.Interfaces.ISystemArguments, ByVal run As Packrun) As IMethodResult

        ' Copies the run's EndDateTime onto the active lot and saves it, and the lot stays Active.
        ' This runs outside any transaction. If no active lot is found, the lookup result is
        ' returned unchanged.
        Try

            Dim result As Torvovia.Interfaces.IMethodResult
            Dim activeQcLotFilterArgs As New PackrunQcLot.FilterArguments
            With activeQcLotFilterArgs
                .PackrunId = run.ID
                .Active = True
            End With

            Dim activeLot = New PackrunQcLot(sysargs)
            result = activeLot.OpenRecordByFilterArguments(activeQcLotFilterArgs)
            If Not result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
                Return result
            End If

            activeLot.EndDateTime = run.EndDateTime
            result = activeLot.SaveRecord()
            If Not result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
                Return result
            End If
            activeLot = Nothing

            Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.[Error], ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Given a Packrun Object, ensures at least one active QC Lot for the Run is open (EndDateTime is an Empty Date Value)
    ''' </summary>
    ''' <param name="sysArgs">System Arguments</param>
    ''' <param name="run">The run to reopen the active QC Lot for</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ReopenActiveQcLotForPackrun(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal run As Packrun) As Torvovia.Interfaces.IMethodResult

        ' Clears EndDateTime on the active lot so it is open again. If no active lot is found, or
        ' the lookup fails for another reason, a new active lot is created instead. Both paths run
        ' without a transaction.
        Try

            Dim result As Torvovia.Interfaces.IMethodResult
            Dim activeQcLotFilterArgs As New PackrunQcLot.FilterArguments
            With activeQcLotFilterArgs
                .PackrunId = run.ID
                .Active = True
            End With

            Dim activeLot = New PackrunQcLot(sysArgs)
            result = activeLot.OpenRecordByFilterArguments(activeQcLotFilterArgs)

            'If active QC Lot not found for the run, create a new one and bail
            If Not result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
                result = CreateNewQcLotForPackrun(sysArgs, run, Nothing)
                If Not result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
                    Throw New Exception(result.ErrorMessage)
                End If
            Else
                activeLot.EndDateTime = Torvovia.Interfaces.Constants.EmptyDateValue
                result = activeLot.SaveRecord()
                If Not result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
                    Throw New Exception(String.Format("Error reopening the active QC Lot for the Packrun: {0}", result.ErrorMessage))
                End If
            End If
            activeLot = Nothing

            Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.[Error], ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Creates a new Active QC Lot for a given Packrun
    ''' </summary>
    ''' <param name="sysArgs">System Arguments.</param>
    ''' <param name="run">The run to create a new QC Lot for</param>
    ''' <remarks></remarks>
    Public Shared Function CreateNewQcLotForPackrun(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal run As Packrun, Optional tran As DbTransaction = Nothing) As Torvovia.Interfaces.IMethodResult

        ' Creates an active, open lot that starts at the run's StartDateTime and takes the next
        ' lot number. It does not close any other active lot. ReopenActiveQcLotForPackrun calls it
        ' when no active lot is found.
        Try

            Dim result As Torvovia.Interfaces.IMethodResult

            Dim qcLot = New PackrunQcLot(sysArgs, tran)
            qcLot.AddNew()
            qcLot.PackrunId = run.ID

            ' LotNumber is a property passed ByRef, so Visual Basic copies its value in and calls
            ' the setter with the result after the call returns. The new number is therefore
            ' trimmed and stored in the row.
            result = GetNextQcLotNumberForPackrun(sysArgs, run.ID, qcLot.LotNumber, tran)

            If Not result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
                Throw New Exception(String.Format("Error fetching next QC Lot Number for run: {0}", result.ErrorMessage))
            End If

            qcLot.StartDateTime = run.StartDateTime
            qcLot.EndDateTime = Torvovia.Interfaces.Constants.EmptyDateValue
            qcLot.Active = True
            qcLot.SampleSize = 0

            result = qcLot.SaveRecord
            If Not result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
                Throw New Exception(String.Format("Error creating QC Lot for Packrun: {0}", result.ErrorMessage))
            End If
            qcLot = Nothing

            Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful)

        Catch ex As Exception
            Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.[Error], ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Gets a string containing the comma separated list of Market Codes this Qc Lot is Excluded From
    ''' </summary>
    ''' <value>
    ''' Comma separated string list of Market Codes
    ''' </value>
    ''' <returns>
    ''' String
    ''' </returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ExcludedMarketsString() As String
        Get

            ' Any failure while loading the links or their markets gives an empty string, the same
            ' result as a lot with no exclusions. Example: two links with market codes A and B
            ' give 'A, B'.
            Try
                Return String.Join(", ", PackrunQcLotMarkets.Select(Function(x) x.Market.MarketCode))
            Catch ex As Exception
                Return ""
            End Try

        End Get
    End Property

    ''' <summary>
    ''' Gets the total number of packed units in this QC Lot
    ''' </summary>
    ''' <value>
    ''' Total Packed Units
    ''' </value>
    ''' <returns>
    ''' Decimal
    ''' </returns>
    ''' <remarks></remarks>
    Public ReadOnly Property TotalPackedUnits As Decimal
        Get

            ' Counts this lot's Pack rows whose PalletID is above 0. ExecuteScalar is asked for a
            ' Decimal, with 0 as its default.
            Try

                Dim strSql As String = "SELECT COUNT(PackId) AS Units FROM Pack WHERE (Pack.PalletID > 0) AND Pack.PackrunQcLotId = @PackrunQcLotId"
                Dim _db As Database = CType(mSysArgs, SystemArguments).Db

                Using _dbCommand As DbCommand = _db.GetSqlStringCommand(strSql)
                    _db.AddInParameter(_dbCommand, "@PackrunQcLotId", DbType.Int32, CInt(ID))
                    Return Data.ExecuteScalar(Of Decimal)(mSysArgs, mDbTransaction, _dbCommand, 0D)
                End Using

            Catch ex As Exception
                ' Any error, including mSysArgs not being a SystemArguments, is passed to the caller.
                Throw
            End Try

        End Get
    End Property

    ''' <summary>
    ''' Loads lots joined to their packruns, limited to one facility only when facilityid has a
    ''' value above 0; null or 0 returns lots of every facility. Only the facility parameter is
    ''' built here, so no default deleted-date filter is added. Any exception yields Nothing instead
    ''' of a query, so callers must check for it.
    ''' </summary>
    Public Function GetPackrunQCLotsForFreshQuality(ByVal facilityid As System.Nullable(Of Integer)) As IQueryable(Of DorleZa.BusinessObjects.PackrunQcLot)
        Try
            Dim results As New List(Of PackrunQcLot)

            Dim sSql As String = String.Empty
            Dim filterParameters As New List(Of Torvovia.Interfaces.IFilterParameter)
            Dim sWhere As String = String.Empty

            sSql = "SELECT        Packrun.FacilityId, PackrunQCLot.PackrunQCLotId, PackrunQCLot.PackrunId, PackrunQCLot.LotNumber,
                                                       PackrunQCLot.StartDateTime, PackrunQCLot.EndDateTime, PackrunQCLot.SampleSize, PackrunQCLot.Active, 
                                                       PackrunQCLot.DeletedDate, PackrunQCLot.CreatedDateTime, PackrunQCLot.ConcurTimeStamp
                                         FROM          Packrun INNER JOIN
                                                       PackrunQCLot ON Packrun.PackrunId = PackrunQCLot.PackrunId"

            If facilityid.HasValue Then
                If facilityid > 0 Then
                    filterParameters.Add(New FilterParameter("Packrun", "FacilityId", DbType.Int32, facilityid, "="))
                End If
            End If
            sWhere = Data.CreateWhereFromArrayList(filterParameters)

            Dim myDatabase As Database = CType(mSysArgs, SystemArguments).Db
            Using cmd As DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, filterParameters, sSql, sWhere, "", "")
                Dim resultTable As DataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)

                For Each dr As DataRow In resultTable.Rows
                    Dim record As New PackrunQcLot(mSysArgs, mDbTransaction)
                    record.OpenRecordByDataRow(dr)
                    results.Add(record)
                Next
            End Using

            Return (results.ToArray.AsQueryable)

        Catch ex As Exception
            Return Nothing
        End Try
    End Function

#End Region

#Region "FilterArguments"

    ''' <summary>
    ''' Typed filter for this table. Each property stores or reads one column filter through
    ''' SetFilter and GetFilterValue, with an operator that defaults to '='. Getters fall back to 0,
    ''' an empty string, Date.MinValue, False or Nothing.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        ''' <summary>
        ''' A list of keys filed under the same PackrunQCLotId column that Id uses.
        ''' </summary>
        Public Property Ids(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Get
                Return GetFilterValue(Of List(Of Integer))(TABLE_NAME, "PackrunQCLotId", New List(Of Integer))
            End Get
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "PackrunQCLotId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PackrunQCLotId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PackrunQCLotId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PackrunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PackrunId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PackrunId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property LotNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property StartDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "StartDateTime", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "StartDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from-to range on StartDateTime through SetDateRange; the EndDateTime, DeletedDate
        ''' and CreatedDateTime range setters below work the same way on their columns.
        ''' </summary>
        Public Sub StartDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "StartDateTime", fromDate, toDate)
        End Sub

        Public Property EndDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "EndDateTime", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "EndDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub EndDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "EndDateTime", fromDate, toDate)
        End Sub

        Public Property SampleSize(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "SampleSize", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "SampleSize", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property Active(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "Active", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "Active", DbType.Boolean, value, arithOperator)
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

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Every new instance starts with the default deleted-date parameter, which is why the
        ''' filters built throughout this class carry it unless they are cleared.
        ''' </summary>
        Public Sub New()
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub

    End Class

#End Region

#Region "FieldNames"

    ''' <summary>
    ''' Column-name constants. ToArray lists them in the same order as OpenRecordSelect, and Id and
    ''' PackrunQcLotId name the same column.
    ''' </summary>
    Public Class FieldNames

        Public Const Id As String = "PackrunQCLotId"
        Public Const PackrunQcLotId As String = "PackrunQCLotId"
        Public Const PackrunId As String = "PackrunId"
        Public Const LotNumber As String = "LotNumber"
        Public Const StartDateTime As String = "StartDateTime"
        Public Const EndDateTime As String = "EndDateTime"
        Public Const SampleSize As String = "SampleSize"
        Public Const Active As String = "Active"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const OpenRecordSelect As String = "SELECT  PackrunQCLotId, PackrunId, LotNumber, StartDateTime, EndDateTime, SampleSize, Active, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PackrunQCLot]"

        Public Shared Function ToArray() As String()
            Return New String() {PackrunQcLotId, PackrunId, LotNumber, StartDateTime, EndDateTime, SampleSize, Active, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function

    End Class

#End Region


End Class
