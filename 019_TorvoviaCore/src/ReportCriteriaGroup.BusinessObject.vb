' Maps one row of [Core].[ReportCriteriaGroup] onto the mDataRow field and exposes its columns as
' typed properties, with opening, listing, saving and deleting built on BaseBusinessClass. Saving,
' deleting and several list methods first check mSysArgs.ClientType: REST and RPC web clients hand
' the work to DalvaVanProvider, while other clients build SQL here and run it through Data on mDb
' within mDbTransaction. A record goes through AddNew or OpenRecord, then the property setters,
' then SaveRecord, which validates, compares ConcurTimeStamp, writes and stores the returned
' stamp. OldId keeps the key the row was loaded or last saved under, and updates locate the row by
' it.
Imports System.Configuration.ConfigurationManager
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Dapper
Imports System.Data.Common
Imports Newtonsoft
Imports Newtonsoft.Json
Imports System.Data.SqlClient
Imports System.Text

<DataContract()>
Partial Public Class ReportCriteriaGroup
    Inherits BaseBusinessClass
#Region "Class Constants"
    ''' <summary>
    ''' Member name that GetPropertysFieldName maps to the ReportCriteriaGroupID column; it matches
    ''' the ID property and the [ID] alias used by the combo and fetch lists.
    ''' </summary>
    Public Const ReportMenuControlTreeDataSource_KeyField As String = "ID"
    Public Const ClassNameToText As String = "Report Criteria Group"
    Public Const TABLE_NAME As String = "[Core].[ReportCriteriaGroup]"
    ''' <summary>
    ''' Name column, shared by the Name property, FieldNames.ReportCriteriaGroupName, DisplayMember,
    ''' FindMember, the name filter and the validation entries keyed to the name.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "ReportCriteriaGroupName"
    ''' <summary>
    ''' Grid list query for ListAsDataTable: the key keeps its column name while the other selected
    ''' columns get spaced aliases, and CreatedDateTime, DeletedDate and ConcurTimeStamp are left
    ''' out.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT ReportCriteriaGroupID, ReportCriteriaGroupName AS [Report Criteria Group Name], ReportCriteriaGroupSortOrder AS [Report Criteria Group Sort Order], DateLastModified AS [Date Last Modified] FROM [Core].[ReportCriteriaGroup]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ReportCriteriaGroupName"
#End Region

#Region "Overriden Properties..."
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim strString As New System.Text.StringBuilder

            ' The builder is still empty at this check, so no separator is written and the
            ' description is the name alone, e.g. a group named Sales gives "Sales".
            If strString.Length > 0 Then strString.Append(", ")
            strString.Append(ReportCriteriaGroupName)

            UniqueDescription = strString.ToString
        End Get
    End Property

#End Region

#Region "Constants/Enums..."
    ''' <summary>
    ''' Maps a member name used in a filter expression to its column: the member named "ID" becomes
    ''' ReportCriteriaGroupID, each other column name shown here maps to itself, and any other
    ''' member throws NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case ReportMenuControlTreeDataSource_KeyField
                GetPropertysFieldName = "ReportCriteriaGroupID"
            Case DISPLAY_FIELDNAME
                GetPropertysFieldName = DISPLAY_FIELDNAME
            Case NameOf(ReportCriteriaGroupSortOrder)
                GetPropertysFieldName = NameOf(ReportCriteriaGroupSortOrder)
            Case NameOf(CreatedDateTime)
                GetPropertysFieldName = NameOf(CreatedDateTime)
            Case NameOf(DeletedDate)
                GetPropertysFieldName = NameOf(DeletedDate)
            Case NameOf(ConcurTimeStamp)
                GetPropertysFieldName = NameOf(ConcurTimeStamp)
            Case NameOf(DateLastModified)
                GetPropertysFieldName = NameOf(DateLastModified)
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function
#End Region

#Region "Overrides Properties..."
    Public Overrides ReadOnly Property FindMember As String
        Get
            FindMember = DISPLAY_FIELDNAME
        End Get
    End Property
    ''' <summary>
    ''' PrimaryKeyFieldName and ValueMember both name the key column, while DisplayMember and
    ''' FindMember both name the Name column.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "ReportCriteriaGroupID"
        End Get
    End Property
    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "ReportCriteriaGroupID"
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
            ObjectHasBeenUpdated = MyBase.ObjectHasBeenUpdated
        End Get
    End Property
    ''' <summary>
    ''' Reads DBNull in the key column as Guid.Empty, the same value AddNew, Clone and the column
    ''' default use for a record without a key, and writes Nothing or DBNull back as DBNull.
    ''' </summary>
    Public Overrides Property ID As Object
        Get
            If IsDBNull(mDataRow.Item("ReportCriteriaGroupID")) Then
                ID = Guid.Empty
            Else
                ID = mDataRow.Item("ReportCriteriaGroupID")
            End If
        End Get
        Set(Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow.Item("ReportCriteriaGroupID") = DBNull.Value
            Else
                mDataRow.Item("ReportCriteriaGroupID") = Value
            End If
        End Set
    End Property
#End Region

#Region "Object Properties..."
    <DisplayName("Name"), Required(ErrorMessage:="Name is required")>
    Public Property ReportCriteriaGroupName As String
        Get
            ReportCriteriaGroupName = mDataRow.Item(DISPLAY_FIELDNAME)
        End Get
        Set(Value As String)
            ' The value is trimmed on the way in, so a name of only spaces is stored as an empty
            ' string and then fails the Name check in ValidateRecord.
            mDataRow.Item(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property
    <DisplayName("Sort Order")>
    Public Property ReportCriteriaGroupSortOrder As Integer
        Get
            ' The row item is converted straight to Integer; the column default of 0 means a row
            ' from AddNew reads 0 until a sort order is set.
            ReportCriteriaGroupSortOrder = mDataRow.Item(NameOf(ReportCriteriaGroupSortOrder))
        End Get
        Set(Value As Integer)
            mDataRow.Item(NameOf(ReportCriteriaGroupSortOrder)) = Value
        End Set
    End Property
    <DisplayName("Created Date Time"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime As Date
        Get
            ' The column has no default, so a row not started by AddNew holds DBNull here and
            ' reads as Date.MinValue. There is no setter, and the column is not part of the INSERT
            ' list.
            If IsDBNull(mDataRow.Item(NameOf(CreatedDateTime))) Then
                CreatedDateTime = Date.MinValue
            Else
                CreatedDateTime = CDate(mDataRow.Item(NameOf(CreatedDateTime)))
            End If
        End Get
    End Property
    <DisplayName("Deleted Date"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate As Date
        Get
            DeletedDate = mDataRow.Item(NameOf(DeletedDate))
        End Get
        Set(Value As Date)
            ' Date.MinValue is folded into EmptyDateValue so both mean not deleted, and
            ' RecordIsDeleted becomes True for any other date; e.g. setting Date.MinValue stores
            ' EmptyDateValue and leaves RecordIsDeleted False.
            If Value = Date.MinValue Then Value = Constants.EmptyDateValue
            RecordIsDeleted = (Value <> Constants.EmptyDateValue)
            mDataRow.Item(NameOf(DeletedDate)) = Value
        End Set
    End Property
    <DisplayName("Concur Time Stamp"), UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp As Byte()
        Get
            ' Stamp that SaveRecord sends with an UPDATE and replaces with the value read back
            ' afterwards; DBNull, as on a row that has never been saved, reads as Nothing.
            If IsDBNull(mDataRow.Item(NameOf(ConcurTimeStamp))) Then
                ConcurTimeStamp = Nothing
            Else
                ConcurTimeStamp = mDataRow.Item(NameOf(ConcurTimeStamp))
            End If
        End Get
        Set(Value As Byte())
            mDataRow.Item(NameOf(ConcurTimeStamp)) = Value
        End Set
    End Property
    ''' <summary>
    ''' ValidateRecord rejects EmptyDateValue here, the column default, so a new record needs this
    ''' set before saving; CreateIfMissing sets it to Now.
    ''' </summary>
    <DisplayName("Date Last Modified"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}"), Required(ErrorMessage:="Date Last Modified is required")>
    Public Property DateLastModified As Date
        Get
            DateLastModified = mDataRow.Item(NameOf(DateLastModified))
        End Get
        Set(Value As Date)
            mDataRow.Item(NameOf(DateLastModified)) = Value
        End Set
    End Property
#End Region

#Region "Custom Methods..."
    Public ReadOnly Property ReportCriteriaControls As List(Of ReportCriteriaControl)
        Get
            ' Each read builds a new ReportCriteriaControl on the same arguments and transaction
            ' and asks it for the controls under this group's ID, also passing this group's
            ' CreatedDateTime.
            Dim criteriaControl As New ReportCriteriaControl(mSysArgs, mDbTransaction)
            Return criteriaControl.ListAsReportCriteriaControlsByReportCriteriaGroupID(ID, CreatedDateTime)
        End Get
    End Property
    ''' <summary>
    ''' Ensures a group with the given key exists: the key is opened on a separate object built from
    ''' SysArgs alone, without a transaction, and only when that open does not succeed is the record
    ''' created with this key, name and sort order. The GUID text must parse, or New Guid throws
    ''' FormatException before anything is read.
    ''' </summary>
    Public Sub CreateIfMissing(reportGroupGUIDString As String, reportCriteriaGroupName As String, reportGroupSortOrder As Integer)
        Dim RCG As New ReportCriteriaGroup(SysArgs)
        If RCG.OpenRecord(New Guid(reportGroupGUIDString)).Result <> IMethodResult.MethodResultStatus.Success Then
            RCG.AddNew()
            RCG.ID = New Guid(reportGroupGUIDString)
            RCG.ReportCriteriaGroupName = reportCriteriaGroupName
            RCG.ReportCriteriaGroupSortOrder = reportGroupSortOrder
            RCG.DateLastModified = Now()
            ' Assigning EmptyDateValue through the setter also leaves RecordIsDeleted False.
            RCG.DeletedDate = EmptyDateValue
            RCG.SaveRecord()
        End If
        RCG = Nothing
    End Sub
#End Region

#Region "Object Methods..."
    ''' <summary>
    ''' Starts a blank record: a fresh row from CreateDataRow with an empty key, CreatedDateTime set
    ''' to now and DeletedDate marked not deleted. The key stays Guid.Empty, which ValidateRecord
    ''' rejects, so the caller must set ID before SaveRecord.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = Guid.Empty
        RecordIsDeleted = False
        mDataRow = CreateDataRow()

        ID = Guid.Empty
        mDataRow.Item(NameOf(CreatedDateTime)) = Date.Now
        mDataRow.Item(NameOf(DeletedDate)) = Constants.EmptyDateValue
    End Sub
    ''' <summary>
    ''' Turns the loaded record into an unsaved copy: the other column values stay, the key and
    ''' OldId are cleared and mbIsNew makes the next save an INSERT, which needs a new ID first
    ''' because ValidateRecord rejects an empty one.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = Guid.Empty
        mDataRow.Item("ReportCriteriaGroupID") = Guid.Empty
    End Sub
    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function
    ''' <summary>
    ''' Checks by key: DBNull returns False at once, and any other value is unboxed to Guid, so a
    ''' non-Guid value throws InvalidCastException, before the filter overload runs.
    ''' </summary>
    Public Overrides Function RecordExists(Value As Object) As Boolean
        Dim filterArgs As ReportCriteriaGroup.FilterArguments

        If IsDBNull(Value) Then Return False

        filterArgs = New ReportCriteriaGroup.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CType(Value, Guid)
        End With

        Return RecordExists(filterArgs)
    End Function
    ''' <summary>
    ''' Takes a blank row, with the column defaults, from the table of a new ReportCriteriaGroup on
    ''' the same arguments and transaction, and hands it with the field-name list to the base
    ''' initialiser.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim foreignKeyDataRow As DataRow
        foreignKeyDataRow = New ReportCriteriaGroup(mSysArgs, mDbTransaction).mDataTable.NewRow
        MyBase.InitDataRow(dataRow, foreignKeyDataRow, FieldNames.ToArray)
    End Sub
    Public Function GetIdByCode(value As String) As Guid
        Return MyBase.GetIdByCode(Of Guid)(value)
    End Function
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function
    ''' <summary>
    ''' Guid.Empty fails at once without touching the database; otherwise the value is unboxed to
    ''' Guid, so a non-Guid value throws, and the record is opened through a filter on the key
    ''' column.
    ''' </summary>
    Public Overrides Function OpenRecord(value As Object) As IMethodResult
        If CType(value, Guid) = Guid.Empty Then
            OpenRecord = New MethodResult(IMethodResult.MethodResultStatus.Fail, "Unable to open record where Id has not been specified.")
        Else
            Dim filterArgs As New ReportCriteriaGroup.FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = CType(value, Guid)
            End With
            OpenRecord = OpenRecordByFilterArguments(filterArgs)
        End If
    End Function
    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function
    ''' <summary>
    ''' Opens by exact name match; the text goes into the filter as given, not trimmed as the Name
    ''' setter would trim it.
    ''' </summary>
    Public Function OpenRecordByReportCriteriaGroupName(reportCriteriaGroupName As String) As IMethodResult
        Dim filterArgs As New ReportCriteriaGroup.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .ReportCriteriaGroupName("=") = reportCriteriaGroupName
        End With
        OpenRecordByReportCriteriaGroupName = OpenRecordByFilterArguments(filterArgs)
    End Function
    ''' <summary>
    ''' Uses the same exact-name filter as OpenRecordByReportCriteriaGroupName, answered as True or
    ''' False through RecordExists.
    ''' </summary>
    Public Function RecordExistsForReportCriteriaGroupName(reportCriteriaGroupName As String) As Boolean
        Dim filterArgs As New ReportCriteriaGroup.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .ReportCriteriaGroupName("=") = reportCriteriaGroupName
        End With
        RecordExistsForReportCriteriaGroupName = RecordExists(filterArgs)
    End Function
    Public Overrides Function SaveRecord() As IMethodResult
        SaveRecord = MyBase.SaveRecord()
    End Function
    ''' <summary>
    ''' The event type is fixed from mbIsNew before anything runs, so a broadcast after an INSERT
    ''' still reports action_insert even though mbIsNew is cleared near the end.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        Dim MyReturn As New MethodResult
        Dim EventType As IObjectEvents.zalbeRexAction
        If mbIsNew Then EventType = IObjectEvents.zalbeRexAction.action_insert Else EventType = IObjectEvents.zalbeRexAction.action_update

        ' Web clients hand the whole save to DalvaVanProvider. The local validation, concurrency
        ' check and audit below do not run on that path.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClientREST,
                 ISystemArguments.ClientTypeIndex.WebClientRPC
                Dim mr As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, mr.ErrorMessage) Then
                    ' Only the broadcast follows a provider success on this path; OldId, mbIsNew
                    ' and the row's change state are not updated here.
                    If broadCastEvents Then Broadcast(EventType, ID)
                    mr.Result = IMethodResult.MethodResultStatus.Success
                Else
                    mr.Result = IMethodResult.MethodResultStatus.CustomDataLayerError
                End If
                Return mr
        End Select

        ' Cleared first so that after this call it is True only when the save ended in a
        ' concurrency warning.
        ReOpenRequired = False
        Dim colValidateRecordResults As List(Of IValidateRecordResult)
        ' Field checks and database checks collect into one list; any entry returns a result
        ' carrying the whole list and nothing is written.
        colValidateRecordResults = ValidateRecord()
        ValidateRecordUsingDatabase(colValidateRecordResults)
        If colValidateRecordResults.Count > 0 Then
            Return New MethodResult(colValidateRecordResults)
        End If

        ' Check To See If The User Has Made Any Changes To The Data..
        If Not HasChanges Then
            ' With no changes this returns Success without running a statement, so OldId, mbIsNew
            ' and the stamp stay as they were.
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If

        Try
            ' Chooses INSERT or UPDATE from mbIsNew and adds every parameter, including
            ' @ConcurTimeStamp.
            Dim saveCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
            ' Execute..
            If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, saveCommand) = 0 Then
                ' Zero affected rows means the UPDATE found no row with OldId and the stamp this
                ' record was read with, i.e. the row was changed or removed after the earlier
                ' stamp check; ReOpenRequired tells the caller to reload before trying again.
                ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.DBConcurrencyWarning)
            End If

            ' Get ConcurTimeStamp From DB Cmd & Save It Into Our DataRow..
            If NameOf(ConcurTimeStamp).Length > 0 Then mDataRow.Item(NameOf(ConcurTimeStamp)) = mDb.GetParameterValue(saveCommand, NameOf(ConcurTimeStamp))
            SaveRecordAudit(EventType)
            ' The new stamp has already been copied into the row, so after AcceptChanges marks the
            ' row unchanged that stamp is part of the saved state the next update compares
            ' against.
            mDataRow.AcceptChanges()
            If broadCastEvents Then
                Broadcast(EventType, ID)
            End If
            ' OldId now follows the saved key, so the next UPDATE and stamp check find this row by
            ' it.
            OldId = ID
            mbIsNew = False
            MyReturn.Result = IMethodResult.MethodResultStatus.Success
        Catch ex As Exception
            ' Any exception becomes an error result instead of propagating; when it is thrown
            ' before AcceptChanges, the row keeps its pending changes and mbIsNew is unchanged.
            MyReturn = New MethodResult("Error Saving Report Criteria Group", ex)
        End Try

        Return MyReturn
    End Function
    ''' <summary>
    ''' Throws for every call; this type offers no checked-list saving.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues As Object(), unCheckedValues As Object(), optionalArgument As Object) As IMethodResult
        Throw New System.SystemException("SaveCheckedListData not supported for " & GetTypeName())
    End Function
    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            HasChanges = MyBase.HasChanges
        End Get
    End Property
    ''' <summary>
    ''' INSERT or UPDATE is chosen from mbIsNew, while bIsInsert only sets the stamp parameter's
    ''' direction; SaveRecord passes mbIsNew for both, so they agree.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef MyDb As Database, bIsInsert As Boolean) As DbCommand
        Dim SQLCmd As DbCommand = Nothing
        Dim myStr As New System.Text.StringBuilder

        If mbIsNew Then
            SQLCmd = CreateInsertDbCommand(MyDb)
        Else
            SQLCmd = CreateUpdateDbCommand(MyDb)
        End If

        SaveRecordDbCommandCreateAddParameters(MyDb, SQLCmd, bIsInsert)

        Return SQLCmd
    End Function
    Protected Overrides Function CreateInsertDbCommand(MyDb As Database) As DbCommand
        Dim myStr As New System.Text.StringBuilder
        Dim SQLCmd As DbCommand

        myStr.Append("INSERT INTO [Core].[ReportCriteriaGroup](")
        myStr.Append("ReportCriteriaGroupID")
        myStr.Append(", " & NameOf(ReportCriteriaGroupName))
        myStr.Append(", " & NameOf(ReportCriteriaGroupSortOrder))
        myStr.Append(", " & NameOf(DeletedDate))
        myStr.Append(", " & NameOf(DateLastModified))
        myStr.Append(") VALUES(")
        myStr.Append(" @ReportCriteriaGroupID")
        myStr.Append(", @" & NameOf(ReportCriteriaGroupName))
        myStr.Append(", @" & NameOf(ReportCriteriaGroupSortOrder))
        myStr.Append(", @" & NameOf(DeletedDate))
        myStr.Append(", @" & NameOf(DateLastModified))
        myStr.Append("); SELECT @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[ReportCriteriaGroup] WHERE ReportCriteriaGroupID=@ReportCriteriaGroupID")
        SQLCmd = MyDb.GetSqlStringCommand(myStr.ToString)
        myStr = Nothing
        Return SQLCmd
    End Function
    Protected Overrides Function CreateUpdateDbCommand(MyDb As Database) As DbCommand
        Dim myStr As New System.Text.StringBuilder
        Dim SQLCmd As DbCommand

        myStr.Append("UPDATE [Core].[ReportCriteriaGroup] SET ")
        myStr.Append(SaveRecordUpdateSQLGet())
        myStr.Append(" WHERE ReportCriteriaGroupID = @WhereId AND " & NameOf(ConcurTimeStamp) & " = @" & NameOf(ConcurTimeStamp))
        myStr.Append("; SELECT @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[ReportCriteriaGroup] WHERE ReportCriteriaGroupID=@WhereId")

        SQLCmd = MyDb.GetSqlStringCommand(myStr.ToString)

        ' OldId rather than ID, so the row is found by the key it was loaded or last saved under.
        MyDb.AddInParameter(SQLCmd, "WhereId", DbType.Guid, OldId)
        myStr = Nothing
        Return SQLCmd
    End Function
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef MyDb As Database, MyDbCommand As DbCommand, bIsInsert As Boolean)
        MyDb.AddInParameter(MyDbCommand, "ReportCriteriaGroupID", DbType.Guid, ID)
        MyDb.AddInParameter(MyDbCommand, DISPLAY_FIELDNAME, DbType.AnsiString, ReportCriteriaGroupName)
        MyDb.AddInParameter(MyDbCommand, NameOf(ReportCriteriaGroupSortOrder), DbType.Int32, ReportCriteriaGroupSortOrder)
        MyDb.AddInParameter(MyDbCommand, NameOf(DeletedDate), DbType.Date, DeletedDate)
        MyDb.AddInParameter(MyDbCommand, NameOf(DateLastModified), DbType.Date, DateLastModified)
        Dim parmTimeStamp As SqlClient.SqlParameter = CType(MyDbCommand, SqlClient.SqlCommand).Parameters.Add("@" & NameOf(ConcurTimeStamp), SqlDbType.Binary, 14)
        If bIsInsert = True Then
            ' We Dont Need To Bother Adding It As A Parameter Because The ConcurTimeStamp Is NOT To Be
            ' Updated For Inserts.  However Just In Case It Happens To Be Required For
            ' Any Custom Additions To The Insert Functionality Later On..
            parmTimeStamp.Direction = ParameterDirection.Output
        Else
            ' Check Concurrency Stamp
            parmTimeStamp.Direction = ParameterDirection.InputOutput
            ' The stamp goes in for the WHERE comparison and comes back replaced by the value read
            ' after the update.
            parmTimeStamp.Value = ConcurTimeStamp
        End If
    End Sub
    ''' <summary>
    ''' Checks the in-memory fields only: an empty key, an empty name and a DateLastModified still
    ''' at EmptyDateValue each add one entry, so a record fresh from AddNew with nothing set yields
    ''' all three.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        ValidateRecord = New List(Of IValidateRecordResult)
        If ID.Equals(Guid.Empty) Then ValidateRecord.Add(New ValidateRecordResult("ReportCriteriaGroupID", "ID must be specified."))
        If String.IsNullOrEmpty(ReportCriteriaGroupName) Then
            ValidateRecord.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Name must be specified."))
        End If
        If DateLastModified = Constants.EmptyDateValue Then ValidateRecord.Add(New ValidateRecordResult(NameOf(DateLastModified), "Date Last Modified must be specified."))
    End Function
    ''' <summary>
    ''' Adds the checks that need the database: a duplicate name and a stale stamp. E.g. saving a
    ''' second group named Sales while a row with another key has that name adds the duplicate-name
    ''' entry; the record's own row is excluded by the "&lt;&gt;" key filter.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        Dim filterArgs As New ReportCriteriaGroup.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .ReportCriteriaGroupName("=") = ReportCriteriaGroupName
            .Id("<>") = ID
        End With

        If RecordCount(filterArgs) > 0 Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Name already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If
        If IsTimeStampCurrent() = False Then
            errors.Add(New ValidateRecordResult(NameOf(ConcurTimeStamp), ConcurrencyErrorMessage))
        End If
    End Sub
    ''' <summary>
    ''' Compares the stamp held in memory with the row stored under OldId through the base overload.
    ''' NameOf always yields a non-empty name, so the early True return is not taken.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If NameOf(ConcurTimeStamp).Length = 0 Then Return True
        ' Get Concurrency TimeStamp Information For The Current Record.
        Dim filterArgs As New ReportCriteriaGroup.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = OldId
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With

        Return IsTimeStampCurrent(filterArgs)
    End Function
    ''' <summary>
    ''' Deletes by key. An empty key fails at once; web clients go through the provider, and other
    ''' clients open the record, check dependents, delete children, run the DELETE, then audit and
    ''' broadcast, stopping at the first step that does not succeed.
    ''' </summary>
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Const EventType As IObjectEvents.zalbeRexAction = IObjectEvents.zalbeRexAction.action_delete
        If value.Equals(Guid.Empty) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Fail, "Unable to delete " & ClassNameAsWords & " & record where ReportCriteriaGroupID has not been specified.")
        End If
        Dim mr As IMethodResult
        ' Web clients pass the whole delete to DalvaVanProvider, including EnforceDelete.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClientREST,
                 ISystemArguments.ClientTypeIndex.WebClientRPC
                mr = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, mr.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(EventType, value)
                    mr.Result = IMethodResult.MethodResultStatus.Success
                Else
                    mr.Result = IMethodResult.MethodResultStatus.CustomDataLayerError
                End If
                Return mr

            Case Else
                Dim sName As String
                Try
                    mr = OpenRecord(value)
                    ' A record that opens with a DeletedDate before the server date returns
                    ' Success with nothing done unless EnforceDelete is set; e.g. DeletedDate one
                    ' day before the server date with EnforceDelete False ends here.
                    If mr.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If
                    If mr.Result <> IMethodResult.MethodResultStatus.Success Then Return mr

                    ' ignoreWarnings is forced True here, so only errors from the dependency check
                    ' stop the delete, whatever the caller passed; the caller's value still goes
                    ' to DeleteChildren.
                    mr = DeleteRecordOK(value, True)
                    If mr.Result <> IMethodResult.MethodResultStatus.Success Then Return mr

                    mr = DeleteChildren(CType(value, Guid), broadCastEvents, ignoreWarnings)
                    If mr.Result <> IMethodResult.MethodResultStatus.Success Then Return mr

                    Dim argFilter As New ReportCriteriaGroup.FilterArguments
                    With argFilter
                        .ClearFilterParameters()
                        .Id("=") = CType(value, Guid)
                    End With
                    ' The command comes from the base CreateDeleteDbCommand using a filter on this
                    ' key and is disposed after it runs.
                    Using SQLCmd As DbCommand = CreateDeleteDbCommand(argFilter)
                        Data.ExecuteNonQuery(mSysArgs, mDbTransaction, SQLCmd)
                    End Using

                    ' RecordIsDeleted, the audit and the broadcast happen only after the statement
                    ' ran without an exception.
                    RecordIsDeleted = True
                    DeleteRecordAudit()
                    If broadCastEvents Then Broadcast(EventType, value)
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                Catch ex As Exception
                    ' Only SqlExceptions with this Number get the foreign-key constraint
                    ' message. Every other failure gets the generic text.
                    If TypeOf (ex) Is SqlException Then
                        If DirectCast(ex, SqlException).Number = 547 _
                       Then
                            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        End If
                    End If
                    sName = "Error Deleting 'Report Criteria Group' Record: "
                    Return New MethodResult(sName & ex.Message, ex)
                End Try
        End Select
    End Function
    ''' <summary>
    ''' Decides whether a delete may go ahead. Other than for web clients, it counts
    ''' ReportCriteriaControl rows using this group at the current time, and any count blocks the
    ''' delete; e.g. 3 linked controls give a Fail result with "assigned to 3 Report Criteria
    ''' Control record(s), cannot delete".
    ''' </summary>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
        ' Starts as Fail, so every early return of mr below reports failure.
        Dim mr As New MethodResult(IMethodResult.MethodResultStatus.Fail)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClientREST,
                 ISystemArguments.ClientTypeIndex.WebClientRPC
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, mr.ErrorMessage, mr.WarningMessage, ignoreWarnings) Then
                    mr.Result = IMethodResult.MethodResultStatus.Success
                Else
                    mr.Result = IMethodResult.MethodResultStatus.Fail
                End If
                Return mr

            Case Else
                Dim iCount As Integer = 0

                Dim criteriaControl As New ReportCriteriaControl(mSysArgs, mDbTransaction)
                iCount = criteriaControl.RecordCountByReportCriteriaGroupID(value, Date.Now)
                If iCount > 0 Then
                    mr.ErrorMessage &= "Report Criteria Group is currently assigned to " & iCount & " Report Criteria Control record(s), cannot delete" _
                                    & vbNewLine
                End If

                ' Errors win over ignoreWarnings; nothing in this branch sets WarningMessage, so
                ' with no errors the result is Success either way.
                If Len(mr.ErrorMessage) > 0 Then
                    Return mr
                ElseIf ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                ElseIf Len(mr.WarningMessage) > 0 Then
                    Return mr
                End If

                mr.Result = IMethodResult.MethodResultStatus.Success
                Return mr
        End Select
    End Function
    ''' <summary>
    ''' Passes a new instance built without the transaction as the worker object for the base delete
    ''' by IDs.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New ReportCriteriaGroup(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function
    ''' <summary>
    ''' The filter is not cleared, so it keeps the constructor's DeletedDate condition; events are
    ''' not broadcast and warnings are not ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New ReportCriteriaGroup.FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function
    ''' <summary>
    ''' Removes nothing and returns Success, so DeleteRecord always continues past this step.
    ''' </summary>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Try
            DeleteChildren = New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            DeleteChildren = New MethodResult("Error deleting child records for Report Criteria Group", ex)
        End Try
    End Function
    ''' <summary>
    ''' ClearFilterParameters is not called here, so the key condition is added beside the
    ''' constructor's DeletedDate condition.
    ''' </summary>
    Public Function DeleteRecordsByID(value As Guid, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As New ReportCriteriaGroup.FilterArguments
        ' Set The VALUE For The Filter On This Argument..
        filterArgs.Id("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    ''' <summary>
    ''' Reopens the record on a separate object in the same transaction, clears DeletedDate (which
    ''' also clears RecordIsDeleted) and saves through the full SaveRecord path, so validation and
    ''' concurrency failures surface as ApplicationException; children are reactivated only after
    ''' that save succeeds. NameOf yields a non-empty name, so the early return is not taken.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(value As Object)
        If NameOf(DeletedDate).Length = 0 Then Return
        Dim myObject As New ReportCriteriaGroup(mSysArgs, mDbTransaction)
        Dim myResult = myObject.OpenRecord(value)
        If myResult.Result <> IMethodResult.MethodResultStatus.Success Then Throw New System.ApplicationException(myResult.ErrorMessage)
        myObject.DeletedDate = EmptyDateValue

        myResult = myObject.SaveRecord
        If myResult.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New System.ApplicationException(myResult.ErrorMessage)
        End If
        ReActivateChildRecords(value)
    End Sub
#End Region

#Region "List Methods..."
    ''' <summary>
    ''' Passes a new FilterArguments, so the constructor's DeletedDate condition goes with the
    ''' request.
    ''' </summary>
    Public Function ReportCriteriaGroups() As IQueryable(Of ReportCriteriaGroup)
        Return ReportCriteriaGroups(New ReportCriteriaGroup.FilterArguments)
    End Function
    ''' <summary>
    ''' Every client type reads through DalvaVanProvider here, which receives the filter arguments.
    ''' Each row gets its own object sharing mDbTransaction.
    ''' </summary>
    Private Function ReportCriteriaGroups(filterArgs As IFilterArguments) As IQueryable(Of ReportCriteriaGroup)
        Dim myList As New List(Of ReportCriteriaGroup)
        Dim datTable As DataTable
        Dim ReportCriteriaGroup As ReportCriteriaGroup
        Dim strSQLCmd As String
        Dim strOrderBy As String

        strSQLCmd = "SELECT  ReportCriteriaGroupID, ReportCriteriaGroupName, ReportCriteriaGroupSortOrder, CreatedDateTime, DeletedDate, ConcurTimeStamp, DateLastModified FROM [Core].[ReportCriteriaGroup]"

        Dim strWhere As String = Data.CreateWhereFromArrayList(filterArgs)

        strOrderBy = ""

        Try
            datTable = mSysArgs.DalvaVanProvider.ExecuteDataTable(Me, strSQLCmd, filterArgs, strOrderBy)
            For Each datRow As DataRow In datTable.Rows
                ReportCriteriaGroup = New ReportCriteriaGroup(mSysArgs, mDbTransaction)
                ReportCriteriaGroup.OpenRecordByDataRow(datRow)
                myList.Add(ReportCriteriaGroup)
            Next
            ' AsQueryable over the array means any further LINQ runs in memory over the loaded
            ' objects, not as SQL.
            Return myList.ToArray.AsQueryable
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New ReportCriteriaGroup.FilterArguments)
    End Function
    ''' <summary>
    ''' Other than for web clients, the grid list is built here; only an empty
    ''' OptionalStringArgument is accepted, and in VB a Nothing string also matches the "" case.
    ''' </summary>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Dim strSQLCmd As String
        Dim strOrderBy As String
        Dim strGroupBy As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClientREST,
                 ISystemArguments.ClientTypeIndex.WebClientRPC
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        Select Case filterArgs.OptionalStringArgument
            Case ""
                strSQLCmd = LIST_SQL
                strOrderBy = LIST_SQL_ORDER_BY
                strGroupBy = ""
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim strWhere As String = Data.CreateWhereFromArrayList(filterArgs)

        ' The command joins LIST_SQL, the WHERE text built from the filters and LIST_SQL_ORDER_BY,
        ' so rows come back sorted by name.
        Using SQLCmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, strSQLCmd, strWhere, strOrderBy, strGroupBy)
            Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, SQLCmd)
        End Using
    End Function
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New ReportCriteriaGroup.FilterArguments)
    End Function
    ''' <summary>
    ''' Combo lists return only the ID and Name columns, sorted by name; unlike ListAsDataTable,
    ''' this method makes no ClientType check of its own.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
        Dim strSelect As String = ""
        Dim strOrderBy As String
        Dim strGroupBy As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                strGroupBy = ""
                strOrderBy = ""
                strSelect = "SELECT  [Core].[ReportCriteriaGroup].ReportCriteriaGroupID As [ID], [Core].[ReportCriteriaGroup].ReportCriteriaGroupName AS [Name] " & _
                            "FROM [Core].[ReportCriteriaGroup]"

                strOrderBy = " ORDER BY .[Core].[ReportCriteriaGroup].ReportCriteriaGroupName ASC"
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim strWhere As String = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, strSelect, strWhere, strOrderBy, strGroupBy)
    End Function
    ''' <summary>
    ''' Uniqueness is judged on the name column alone, after mapping it through GetMappedFieldNames.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        Dim strings() As String = {DISPLAY_FIELDNAME}

        strings = GetMappedFieldNames(strings)
        Return Data.IsRecordUniqueInDataTable(datTable, row, strings)
    End Function
    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim strSort As String = ""

        Return FetchList(filterArgs, strSort)

    End Function
    ''' <summary>
    ''' A Nothing filter is replaced by a default one; the caller's orderBySQL is passed on beside
    ''' an empty strOrderBy, and each selected column gets a display alias.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySQL As String) As Object
        Dim strSelect As String
        Dim strOrderBy As String
        Dim strWhere As String

        If filterArgs Is Nothing Then filterArgs = New ReportCriteriaGroup.FilterArguments

        Select Case filterArgs.OptionalStringArgument
            Case ""
                strSelect = "SELECT [Core].[ReportCriteriaGroup].ReportCriteriaGroupID AS [ID], " & _
                            "[Core].[ReportCriteriaGroup].ReportCriteriaGroupName AS [Name], " & _
                            "[Core].[ReportCriteriaGroup].ReportCriteriaGroupSortOrder AS [Sort Order], " & _
                            "[Core].[ReportCriteriaGroup].DeletedDate AS [Deleted Date], " & _
                            "[Core].[ReportCriteriaGroup].ConcurTimeStamp AS [Concur Time Stamp], " & _
                            "[Core].[ReportCriteriaGroup].DateLastModified AS [Date Last Modified] " & _
                            "FROM [Core].[ReportCriteriaGroup] "

                strOrderBy = ""
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        strWhere = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, strSelect, strWhere, orderBySQL, strOrderBy)
    End Function
    ''' <summary>
    ''' Web clients get the provider's data set; for other clients no fetch name is handled, so
    ''' every name throws.
    ''' </summary>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClientREST,
                 ISystemArguments.ClientTypeIndex.WebClientRPC
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End Select
        Select Case fetchName
            Case Else
                Throw New System.SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select
    End Function
    ''' <summary>
    ''' Web clients forward to the provider; for other clients every method name sets errmsg and
    ''' returns False.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClientREST,
                 ISystemArguments.ClientTypeIndex.WebClientRPC
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End Select
        Select Case methodName
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClientREST,
                 ISystemArguments.ClientTypeIndex.WebClientRPC
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errmsg)
        End Select
        Select Case fetchName
            Case Else
                errmsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function
#End Region

#Region "Array Methods..."
    ''' <summary>
    ''' Passes Nothing as the filter, unlike ReportCriteriaGroups(), which passes a new
    ''' FilterArguments carrying its DeletedDate condition.
    ''' </summary>
    Public Function ListAsReportCriteriaGroups() As List(Of ReportCriteriaGroup)
        Return ListAsReportCriteriaGroups(Nothing)
    End Function
    ''' <summary>
    ''' Loads rows the same way as the private ReportCriteriaGroups overload but returns the List
    ''' itself instead of an IQueryable over an array.
    ''' </summary>
    Private Function ListAsReportCriteriaGroups(filterArgs As IFilterArguments) As List(Of ReportCriteriaGroup)
        Dim myList As New List(Of ReportCriteriaGroup)
        Dim datTable As DataTable
        Dim ReportCriteriaGroup As ReportCriteriaGroup
        Dim strSQLCmd As String
        Dim strOrderBy As String

        strSQLCmd = "SELECT  ReportCriteriaGroupID, ReportCriteriaGroupName, ReportCriteriaGroupSortOrder, CreatedDateTime, DeletedDate, ConcurTimeStamp, DateLastModified FROM [Core].[ReportCriteriaGroup]"

        Dim strWhere As String = Data.CreateWhereFromArrayList(filterArgs)

        strOrderBy = ""

        Try
            datTable = mSysArgs.DalvaVanProvider.ExecuteDataTable(Me, strSQLCmd, filterArgs, strOrderBy)
            For Each datRow As DataRow In datTable.Rows
                ReportCriteriaGroup = New ReportCriteriaGroup(mSysArgs, mDbTransaction)
                ReportCriteriaGroup.OpenRecordByDataRow(datRow)
                myList.Add(ReportCriteriaGroup)
            Next

            Return myList
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region "List By... Methods"
    ''' <summary>
    ''' These five methods each add DeletedDate &gt;= value to a new FilterArguments that already
    ''' holds the constructor's DeletedDate &gt; now condition, then hand it to the matching list or
    ''' count method.
    ''' </summary>
    Public Function ReportCriteriaGroupsByDeletedDate(Value As Date) As IQueryable(Of ReportCriteriaGroup)
        Dim filterArgs As New ReportCriteriaGroup.FilterArguments

        filterArgs.DeletedDate(">=") = Value
        Return ReportCriteriaGroups(filterArgs)
    End Function
    Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
        Dim filterArgs As New ReportCriteriaGroup.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsReportCriteriaGroupsByDeletedDate(value As Date) As List(Of ReportCriteriaGroup)
        Dim filters As New ReportCriteriaGroup.FilterArguments
        filters.DeletedDate(">=") = value
        Return ListAsReportCriteriaGroups(filters)
    End Function
    Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
        Dim filterArgs As New ReportCriteriaGroup.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New ReportCriteriaGroup.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function
#End Region

#Region "Constructors..."
    ''' <summary>
    ''' This constructor and the transaction-only one skip NewCommon, so they leave ClassNameAsWords
    ''' and UsesDeletedDate unset.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(sysArgs As ISystemArguments)
        MyBase.New()
        NewCommon(sysArgs, Nothing)
    End Sub
    Public Sub New(transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub
    Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
        MyBase.New()
        NewCommon(sysArgs, transaction)
    End Sub
    ''' <summary>
    ''' After the base setup, sets the words used in messages such as DeleteRecord's and turns on
    ''' UsesDeletedDate.
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub
#End Region

#Region "Overriden Methods..."
    ''' <summary>
    ''' Selects the columns in the same order as mDataTableInit and FieldNames.ToArray.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  ReportCriteriaGroupID, ReportCriteriaGroupName, ReportCriteriaGroupSortOrder, CreatedDateTime, DeletedDate, ConcurTimeStamp, DateLastModified FROM [Core].[ReportCriteriaGroup]"
    End Function
    ''' <summary>
    ''' Setting creates a row if none exists, copies the values in, then rebuilds the state: OldId
    ''' takes the loaded key, mbIsNew is True only for Guid.Empty, and RecordIsDeleted follows
    ''' DeletedDate. E.g. a dictionary with a non-empty key and DeletedDate at EmptyDateValue loads
    ''' as an existing, active record.
    ''' </summary>
    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(Value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then NewData()
            Data.RecordDataToDataRow(Value, mDataRow)
            OldId = ID
            mbIsNew = (CType(mDataRow.Item("ReportCriteriaGroupID"), Guid) = Guid.Empty)
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property
#End Region

#Region "DataTable Routines..."
    ''' <summary>
    ''' Defines the row shape every property reads; the defaults give new rows an empty key, an
    ''' empty name, sort order 0 and EmptyDateValue for DeletedDate and DateLastModified, while
    ''' CreatedDateTime and ConcurTimeStamp start without a value.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        Dim column As DataColumn
        mDataTable = New DataTable
        With mDataTable
            column = New DataColumn("ReportCriteriaGroupID", GetType(Guid))
            column.DefaultValue = Guid.Empty
            .Columns.Add(column)

            column = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
            column.DefaultValue = ""
            .Columns.Add(column)

            column = New DataColumn(NameOf(ReportCriteriaGroupSortOrder), GetType(Integer))
            column.DefaultValue = 0
            .Columns.Add(column)

            column = New DataColumn(NameOf(CreatedDateTime), GetType(DateTime))
            .Columns.Add(column)

            column = New DataColumn(NameOf(DeletedDate), GetType(DateTime))
            column.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(column)

            column = New DataColumn(NameOf(ConcurTimeStamp), GetType(System.Byte()))
            column.DefaultValue = Nothing
            .Columns.Add(column)

            column = New DataColumn(NameOf(DateLastModified), GetType(DateTime))
            column.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(column)
        End With
    End Sub
#End Region

#Region "Report Menu Tree Data Source..."

    ''' <summary>
    ''' Returns a fixed group key; every call builds the same Guid from the same text.
    ''' </summary>
    Public Shared Function TorvoviaReportCriteriaGroupId() As Guid
        Return New Guid("d9580218-3442-4632-9a4f-2c01aab6cb21")
    End Function

    Public Function GetReportMenuControlTreeDataSource(isAdminShowAll As Boolean, reportCriteriaGroupId As Guid) As DataTable

        Dim strExtraSQLWhere As String

        If Not reportCriteriaGroupId = Guid.Empty Then
            ' The key goes into the SQL text inside quotes as its standard Guid string of hex
            ' digits and hyphens.
            strExtraSQLWhere = $" AND Core.ReportCriteriaGroup.ReportCriteriaGroupID = '{reportCriteriaGroupId.ToString}' "
        Else
            strExtraSQLWhere = String.Empty
        End If

        Dim strCompleteSQL As String = String.Format(My.Resources.SQL_ReportMenuControlTreeDataSource, strExtraSQLWhere)

        Using menuCommand As DbCommand = mDb.GetSqlStringCommand(strCompleteSQL)
            mDb.AddInParameter(menuCommand, "@AppUserID", DbType.Int32, mSysArgs.AppUserId())
            mDb.AddInParameter(menuCommand, "@IsAdmin", DbType.Boolean, isAdminShowAll)

            Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, menuCommand)
        End Using
    End Function

#End Region


#Region "Inner Classes..."
    ''' <summary>
    ''' Filter set for this table. Each property reads or writes one column condition through
    ''' GetFilterValue and SetFilter, with "=" as the default operator, except Id, the default
    ''' property, which needs the operator passed.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments
        Public Sub New()
            ' Every new instance starts with a DeletedDate > now condition, with now taken at
            ' construction, before any caller condition is set.
            FilterParameters.Add(New FilterParameter(TABLE_NAME, NameOf(DeletedDate), DbType.DateTime, Now(), ">"))
        End Sub
        ''' <summary>
        ''' The getters ignore arithOperator and return the given fallback, here Guid.Empty, when no
        ''' condition is set for the column.
        ''' </summary>
        Default Public Property Id(arithOperator As String) As Guid
            Get
                Id = GetFilterValue(TABLE_NAME, "ReportCriteriaGroupID", Guid.Empty)
            End Get
            Set(value As Guid)
                SetFilter(TABLE_NAME, "ReportCriteriaGroupID", DbType.Guid, value, arithOperator)
            End Set
        End Property
        Public Property ReportCriteriaGroupName(Optional arithOperator As String = "=") As String
            Get
                ReportCriteriaGroupName = GetFilterValue(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property ReportCriteriaGroupSortOrder(Optional arithOperator As String = "=") As Integer
            Get
                ReportCriteriaGroupSortOrder = GetFilterValue(TABLE_NAME, NameOf(ReportCriteriaGroupSortOrder), 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, NameOf(ReportCriteriaGroupSortOrder), DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property CreatedDateTime(Optional arithOperator As String = "=") As Date
            Get
                CreatedDateTime = GetFilterValue(TABLE_NAME, NameOf(CreatedDateTime), Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, NameOf(CreatedDateTime), DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Range helpers hand both bounds to SetDateRange for the one column.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, NameOf(CreatedDateTime), fromDate, toDate)
        End Sub
        Public Property DeletedDate(Optional arithOperator As String = "=") As Date
            Get
                DeletedDate = GetFilterValue(TABLE_NAME, NameOf(DeletedDate), Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, NameOf(DeletedDate), DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, NameOf(DeletedDate), fromDate, toDate)
        End Sub
        Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                ' The type argument is given explicitly because a Nothing default leaves no type
                ' to infer.
                ConcurTimeStamp = GetFilterValue(Of Byte())(TABLE_NAME, NameOf(ConcurTimeStamp), Nothing)
            End Get
            Set(value As Byte())
                SetFilter(TABLE_NAME, NameOf(ConcurTimeStamp), DbType.Binary, value, arithOperator)
            End Set
        End Property
        Public Property DateLastModified(Optional arithOperator As String = "=") As Date
            Get
                DateLastModified = GetFilterValue(TABLE_NAME, NameOf(DateLastModified), Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, NameOf(DateLastModified), DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub DateLastModifiedRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, NameOf(DateLastModified), fromDate, toDate)
        End Sub
    End Class
#End Region

End Class
