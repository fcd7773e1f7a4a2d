' Stores one printer name for each pairing of a label type and a workstation, holding each mapping
' as one row of the PrinterLabelTypeMap table through a business object derived from
' BaseBusinessClass. The field values live in a single in-memory DataRow (mDataRow) whose columns
' mDataTableInit defines; the typed properties read and write that row, and SaveRecord turns it
' into an INSERT or UPDATE batch that hands back the new ID and the refreshed concurrency stamp.
' Most operations branch on the client type: remote thick and thin clients pass the whole object
' to DalvaVanProvider, while every other client builds and runs SQL itself. The nested
' FilterArguments class builds the filters used for opening, existence checks, deletes and list
' fetches, keyed on the column names in FieldNames.
Option Strict On
Option Explicit On
Option Infer On

Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Runtime.Serialization
Imports Torvovia.Interfaces
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Text
Imports System.Reflection
Imports Torvovia.Core

''' <summary>
''' The LabelTypeID and Workstation pair is treated as the record's natural key:
''' ValidateRecordUsingDatabase rejects a second live row with the same pair, FetchListTestUnique
''' tests the same two columns, and OpenRecordByLabelTypeIdWorkstation looks a record up by them.
''' </summary>
<DataContract()> Public Class PrinterLabelTypeMap
    Inherits BaseBusinessClass

#Disable Warning IDE0060 ' Remove unused parameter
#Region "Shared Functions"
    ''' <summary>
    ''' Translates a property named in a filter expression into its database column. Both "ID" and
    ''' the primary-key constant resolve to the same column, PrinterLabelTypeMapID. The parameter is
    ''' used only through its Name, so any MemberInfo whose name matches is accepted.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        Select Case m.Name
            Case "ID" : Return PrinterLabelTypeMap.FieldNames.Id
            Case "LabelTypeId" : Return PrinterLabelTypeMap.FieldNames.LabelTypeId
            Case "Printer" : Return PrinterLabelTypeMap.FieldNames.Printer
            Case "Workstation" : Return PrinterLabelTypeMap.FieldNames.Workstation
            Case "DeletedDate" : Return PrinterLabelTypeMap.FieldNames.DeletedDate
            Case "CreatedDateTime" : Return PrinterLabelTypeMap.FieldNames.CreatedDateTime
            Case "ConcurTimeStamp" : Return PrinterLabelTypeMap.FieldNames.ConcurTimeStamp
            ' Any other member fails loudly instead of being ignored. This includes the navigation
            ' property LabelType, so filters must go through LabelTypeId.
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function
#End Region
#Enable Warning IDE0060 ' Remove unused parameter

#Region "Class constants"
    ''' <summary>
    ''' Left empty and returned as-is by DisplayMember, so this class names no display column of its
    ''' own.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = ""
    ''' <summary>
    ''' Shadows the base constant and is copied into ClassNameAsWords by NewCommon, which means it
    ''' appears in the delete and open error messages that use ClassNameAsWords.
    ''' </summary>
    Public Shadows Const ClassNameToText As String = "Printer Label Type Map"
    Public Const TABLE_NAME As String = "[dbo].[PrinterLabelTypeMap]"
#End Region

#Region "Class Member Variables"
    ''' <summary>
    ''' Cache for the LabelType navigation property. The LabelType getter creates it on first use
    ''' and reopens it whenever its ID no longer matches LabelTypeId.
    ''' </summary>
    Private _labelType As LabelType
    ''' <summary>
    ''' Consulted only for new records. When it is set and IsNew is true,
    ''' ValidateRecordUsingDatabase skips the duplicate-pair query, but the timestamp check still
    ''' runs.
    ''' </summary>
    Public SkipDbUniquesness As Boolean
#End Region

#Region "Custom Factory Methods"
    'Custom factory methods
#End Region

#Region "Validation"
    ''' <summary>
    ''' Added to the validation errors under the "ConcurTimeStamp" key whenever IsTimeStampCurrent
    ''' reports that the stored stamp no longer matches this object's stamp.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
#End Region

#Region "Record Data"
    ''' <summary>
    ''' The LEFT OUTER JOIN keeps mappings whose LabelTypeID has no LabelType row; for those, the
    ''' description column comes back null. FetchList uses an INNER JOIN instead, so the two lists
    ''' can differ in row count.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT PrinterLabelTypeMapID,  LabelType.LabelTypeDescription As [Label Type Label Type Description], Workstation As [Workstation] FROM [dbo].[PrinterLabelTypeMap] LEFT OUTER JOIN LabelType ON [dbo].[PrinterLabelTypeMap].LabelTypeID = LabelType.LabelTypeID"
    ''' <summary>
    ''' Appended by ListAsDataTable, so list rows sort first by label type description and then by
    ''' workstation name.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY LabelType.LabelTypeDescription, Workstation"
#End Region

#Region "Custom 'Fetch' Methods"
    'Custom fetch methods
#End Region

#Region "Class factory methods"
    ''' <summary>
    ''' Lets base-class code that knows only IFilterArguments get this class's filter type, whose
    ''' constructor already adds the default deleted-date parameter.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function
#End Region

#Region "Overridden Properties"
    ''' <summary>
    ''' Always returns False for this class.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Returns the same text as UniqueDescription. That means a lookup of the LabelType, and
    ''' possibly a database open, each time the object is turned into a string.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Joins the label type's own description and the workstation with ", ". The first length test
    ''' meets an empty builder, so no comma is ever added in front. Example: description "Shipping"
    ''' and workstation "WS01" give "Shipping, WS01". If the description is empty, the second test
    ''' also fails and only "WS01" is returned. Reading LabelType here can open a LabelType record
    ''' or throw if that open fails.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sName As New StringBuilder
            If sName.Length > 0 Then sName.Append(", ")
            sName.Append(Me.LabelType.UniqueDescription)
            If sName.Length > 0 Then sName.Append(", ")
            sName.Append(Me.Workstation)
            Return sName.ToString
        End Get
    End Property

    ''' <summary>
    ''' Returns an empty string, so this class names no find column.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return ""
        End Get
    End Property

    ''' <summary>
    ''' PrimaryKeyFieldName and ValueMember both return the PrinterLabelTypeMapID column, so bound
    ''' controls use the surrogate key as their value.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.PrinterLabelTypeMapId
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.PrinterLabelTypeMapId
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

    ''' <summary>
    ''' Passes straight through to the base class and adds no condition of its own.
    ''' </summary>
    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property
#End Region

#Region "Defined Properties"
    ''' <summary>
    ''' Typed as Object to match the base contract. A DBNull key reads back as the integer 0, and 0
    ''' is the value that OpenRecord, DeleteRecord and the RecordData setter treat as "no record".
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow("PrinterLabelTypeMapID")) Then
                Return 0
            Else
                Return mDataRow("PrinterLabelTypeMapID")
            End If
        End Get
        Set(ByVal value As Object)
            ' Both Nothing and DBNull are stored as DBNull, which the getter above then reports as
            ' 0.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("PrinterLabelTypeMapID") = DBNull.Value
            Else
                mDataRow("PrinterLabelTypeMapID") = value
            End If
        End Set
    End Property

    <DisplayName("Label Type"),
     RadPropertyKey(TABLE_NAME, "LabelTypeID"),
     Required(ErrorMessage:="Label Type is required"),
     UIHint("DDLLabelTypes"),
     RadListFilter(True, 0)>
    Public Property LabelTypeId() As Integer
        Get
            ' CInt will throw if the column ever holds DBNull. The column default set in
            ' mDataTableInit is -1, so a row built from that table starts at -1 rather than null.
            Return CInt(mDataRow("LabelTypeID"))
        End Get
        Set(ByVal value As Integer)
            mDataRow("LabelTypeID") = value
        End Set
    End Property

    ''' <summary>
    ''' Lazily opens the LabelType that LabelTypeId points to and caches it for later calls.
    ''' Example: if the cache holds ID 3 and LabelTypeId is now 7, OpenRecord(7) runs; if
    ''' LabelTypeId is still 7 on the next read, the cached object is returned without a query. Both
    ''' the new object and the open share this record's system arguments and transaction.
    ''' </summary>
    Public ReadOnly Property LabelType() As LabelType
        Get
            ' On first access a blank LabelType is created with AddNew, so the ID comparison below
            ' always has an object to work on.
            If _labelType Is Nothing Then
                _labelType = New LabelType(mSysArgs, mDbTransaction)
                _labelType.AddNew()
            End If
            With _labelType
                If CInt(.ID) <> Me.LabelTypeId Then
                    ' -1 is the unset default of the LabelTypeID column. In that case the cached
                    ' LabelType is reset with AddNew instead of being looked up.
                    If Me.LabelTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(Me.LabelTypeId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The cache is cleared before throwing so the next read retries the
                            ' open. Because a With block evaluates its object once,
                            ' .ClassNameAsWords on the next line still reads the object that
                            ' failed to open.
                            _labelType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _labelType
        End Get
    End Property

    <DisplayName("Printer"),
     RadPropertyKey(TABLE_NAME, "Printer"),
     StringLength(500),
     Required(ErrorMessage:="Printer is required")>
    Public Property Printer() As String
        Get
            Return CStr(mDataRow("Printer"))
        End Get
        Set(ByVal value As String)
            ' Trim is the Visual Basic string function, so a Nothing value is stored as an empty
            ' string. Whitespace-only input is also stored as an empty string, and ValidateRecord
            ' then rejects it.
            mDataRow("Printer") = Trim(value)
        End Set
    End Property

    <DisplayName("Workstation"),
     RadPropertyKey(TABLE_NAME, "Workstation"),
     StringLength(100),
     Required(ErrorMessage:="Workstation is required")>
    Public Property Workstation() As String
        Get
            Return CStr(mDataRow("Workstation"))
        End Get
        Set(ByVal value As String)
            ' Trimmed in the same way as Printer. Because the stored value is trimmed, the
            ' duplicate check and the lookups compare workstation names without surrounding
            ' spaces.
            mDataRow("Workstation") = Trim(value)
        End Set
    End Property

    <DisplayName("Deleted Date"),
     RadPropertyKey(TABLE_NAME, "DeletedDate"),
     DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return CDate(mDataRow("DeletedDate"))
        End Get
        Set(ByVal value As Date)
            ' A Date equal to Nothing is the type's default value; it is turned into
            ' EmptyDateValue so that "not deleted" has only one stored form. RecordIsDeleted is
            ' kept in step: any other date marks the record as deleted.
            If value = Nothing Then value = Constants.EmptyDateValue
            Me.RecordIsDeleted = value <> Constants.EmptyDateValue
            mDataRow("DeletedDate") = value
        End Set
    End Property

    <DisplayName("Created Date Time"),
     RadPropertyKey(TABLE_NAME, "CreatedDateTime"),
     DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' The CreatedDateTime column has no default value, so a row that was neither loaded
            ' nor given a value by AddNew reads back as the default Date rather than throwing.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return CDate(mDataRow("CreatedDateTime"))
            End If
        End Get
    End Property

    <DisplayName("Concur Time Stamp"),
    RadPropertyKey(TABLE_NAME, "ConcurTimeStamp"),
    UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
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
#End Region

#Region "Custom Properties and Methods"

#End Region

#Region "Methods"

    ''' <summary>
    ''' Replaces the whole row with a fresh one, so earlier field values are discarded rather than
    ''' reset one by one. OldId 0 together with mbIsNew makes the next SaveRecord build an INSERT.
    ''' LabelTypeID starts at the column default of -1, which ValidateRecord rejects until a real
    ''' label type is set.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        'Initialize values which are not defaulted via the core dataset:
        mDataRow("CreatedDateTime") = DateTime.Now
        mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps every field value but zeroes the key and OldId and marks the object new, so the next
    ''' save inserts a copy. The insert column list leaves out CreatedDateTime and ConcurTimeStamp,
    ''' so the copied values of those two columns are not written.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow("PrinterLabelTypeMapID") = 0
        'Re-initialize pertinent properties e.g. 'SortOrder'
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        'Used to apply the Find method to this specific class.
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' A DBNull value answers False without querying. Any other value goes through CInt, so a
    ''' non-numeric value throws instead of returning False.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then
            Return False
        Else
            Dim args As New FilterArguments()
            With args
                .ClearFilterParameters()
                .ID("=") = CInt(value)
            End With
            Return RecordExists(args)
        End If
    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        ' A throwaway instance supplies a row from its freshly built table, so the shared
        ' InitDataRow overload has a template carrying every column default from mDataTableInit.
        Dim tempRow As DataRow = (New PrinterLabelTypeMap(mSysArgs, mDbTransaction)).mDataTable.NewRow
        InitDataRow(dataRow, tempRow, FieldNames.ToArray())
    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer
        ' Passes the lookup to the generic base helper and fixes the result type to Integer to
        ' match this table's integer key.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    ''' <summary>
    ''' A thin wrapper that turns an ID into an ID-equals filter for OpenRecordByFilterArguments.
    ''' CInt(Nothing) is 0 in Visual Basic, so a Nothing value also takes the failure branch.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        'Specify the field values which uniquely identify the record.
        'If not unique, then oldest record is opened.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Fail, "Unable to open record where Id has not been specified.")
        Else
            Dim args As New FilterArguments()
            With args
                .ClearFilterParameters()
                .ID("=") = CInt(value)
            End With
            Return OpenRecordByFilterArguments(args)
        End If
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        'Used for Remoting.  filterArgs must contain sufficient parameters to fetch ONE record.
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Opens a record by its natural key. Since ValidateRecordUsingDatabase keeps a live pair
    ''' unique, this filter is meant to find at most one live row.
    ''' </summary>
    Public Function OpenRecordByLabelTypeIdWorkstation(ByVal labelTypeId As Integer, ByVal workstation As String) As IMethodResult
        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            .LabelTypeId("=") = labelTypeId
            .Workstation("=") = workstation
        End With
        Return OpenRecordByFilterArguments(args)
    End Function

    ''' <summary>
    ''' Checks the same LabelTypeID and Workstation filter as OpenRecordByLabelTypeIdWorkstation,
    ''' but only reports whether any matching row exists.
    ''' </summary>
    Public Function RecordExistsForLabelTypeIdWorkstation(ByVal labelTypeId As Integer, ByVal workstation As String) As Boolean
        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            .LabelTypeId("=") = labelTypeId
            .Workstation("=") = workstation
        End With
        Return RecordExists(args)
    End Function

    Public Overloads Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' The event type is chosen before saving because mbIsNew is cleared on success: a new record
    ''' broadcasts AddNewItem and an existing one UpdateItem. Locally the order is validation, then
    ''' the uniqueness and timestamp checks, then a no-change shortcut, and only then the SQL batch.
    ''' </summary>
    Public Overloads Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim result As IMethodResult
        Dim eventType As Torvovia.Interfaces.IObjectEvents.zalbeRexAction
        result = New MethodResult
        If mbIsNew Then
            eventType = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.AddNewItem
        Else
            eventType = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.UpdateItem
        End If

        Dim errors As List(Of IValidateRecordResult)

        Select Case mSysArgs.ClientType
            ' Remote clients skip local validation and SQL entirely. The provider does the save
            ' and fills the error message, and an event is broadcast only when the provider
            ' reports success.
            Case ISystemArguments.ClientTypeIndex.RemoteClientThick, ISystemArguments.ClientTypeIndex.RemoteClientThin
                Dim remoteResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, remoteResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Me.Broadcast(eventType, Me.ID)
                    End If
                    remoteResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    remoteResult.Result = IMethodResult.MethodResultStatus.[Error]
                End If
                Return remoteResult
            Case Else
                ' Cleared at the start of each attempt, so after this call it is True only when
                ' the batch below affected no rows.
                ReOpenRequired = False
                errors = ValidateRecord()
                ' Adds to the same list ValidateRecord returned, so field errors and database
                ' errors such as duplicates or a stale stamp come back together in one
                ' MethodResult.
                ValidateRecordUsingDatabase(errors)

                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                ElseIf Me.HasChanges = False Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                Else
                    Dim dbCommand As System.Data.Common.DbCommand
                    Try
                        ' mbIsNew is passed as the insert flag, so SaveRecordDbCommandCreate,
                        ' which picks INSERT or UPDATE by mbIsNew, and the parameter setup, which
                        ' goes by the flag, always agree for this call.
                        dbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                        ' An UPDATE whose ConcurTimeStamp no longer matches changes nothing. A
                        ' zero count from the batch is therefore reported as a concurrency issue
                        ' and flags the record for reopening, and no audit or broadcast happens.
                        If ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand) = 0 Then
                            ReOpenRequired = True
                            Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyIssue)
                        End If
                        If mbIsNew Then
                            ' The new key comes back through the ReturnId output parameter, which
                            ' the insert batch fills from SCOPE_IDENTITY().
                            mDataRow("PrinterLabelTypeMapID") = CInt(mDb.GetParameterValue(dbCommand, "ReturnId"))
                        End If
                        ' FieldNames.ConcurTimeStamp is a non-empty constant, so this always runs.
                        ' It stores the stamp the database produced, so that the next UPDATE's
                        ' WHERE clause matches the saved row.
                        If FieldNames.ConcurTimeStamp.Length > 0 Then mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(dbCommand, "ConcurTimeStamp")

                        SaveRecordAudit(eventType)

                        ' The audit runs before AcceptChanges, while the row still carries its
                        ' pending changes; AcceptChanges then marks the saved values as the
                        ' baseline.
                        mDataRow.AcceptChanges()
                        If broadCastEvents Then Broadcast(eventType, Me.ID)

                        ' OldId feeds the @WhereId parameter of later updates and the ID filter in
                        ' IsTimeStampCurrent. Example: after inserting ID 42, OldId becomes 42, so
                        ' the next save builds "UPDATE ... WHERE PrinterLabelTypeMapID = 42".
                        OldId = Me.ID
                        mbIsNew = False
                        result.Result = IMethodResult.MethodResultStatus.Success
                    Catch ex As Exception
                        ' Any exception raised while building or running the command, reading the
                        ' parameters, auditing or broadcasting becomes an error result instead of
                        ' propagating to the caller.
                        result = New MethodResult("Error Saving Printer Label Type Map", ex)
                    End Try
                    Return result
                End If
        End Select
    End Function

    ''' <summary>
    ''' Turns checked and unchecked lists into inserts and deletes. Remote clients send the whole
    ''' request to the provider. Locally, every checked value leads to an existence check and, when
    ''' nothing is found, AddNew followed by a save without events; every unchecked value sets an ID
    ''' filter and deletes the matching records with EnforceDelete switched on. The first failed
    ''' save or delete is returned at once, so values already handled stay handled.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As Torvovia.Interfaces.IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RemoteClientThick, ISystemArguments.ClientTypeIndex.RemoteClientThin
                Dim result As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.[Error]
                End If
                Return result
            Case Else
                ' The parent key is converted with CInt, so a non-numeric parentId throws here
                ' before any value is processed.
                Dim parentPrimaryKeyValue As Integer = CInt(parentId)
                Dim args As New FilterArguments

                With args
                    For i As Integer = 0 To checkedValues.Length - 1
                        Dim childPrimaryKeyValue As Integer = CInt(checkedValues(i))
                        .ClearFilterParameters()
                        If Me.RecordExists(args) = False Then
                            Me.AddNew()
                            ' Have to save the record as the OpenRecord returns a DataReader which is still open.
                            ' This causes an error when trying to Execute another command e.g. to Delete a record.
                            Dim saveResult As IMethodResult = Me.SaveRecord(False)
                            If saveResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return saveResult
                            End If
                        End If
                    Next
                    For i As Integer = 0 To unCheckedValues.Length - 1
                        Dim childPrimaryKeyValue As Integer = CInt(unCheckedValues(i))
                        .ClearFilterParameters()
                        .Id = childPrimaryKeyValue
                        If Me.RecordExists(args) Then
                            ' Forces this object into enforced-delete mode before
                            ' DeleteRecordsByFilterArguments runs. The flag is not reset
                            ' afterwards, so it stays on for later calls made on this instance.
                            Me.EnforceDelete = True ' Need to set EnforceDelete argument
                            Dim deleteResult As IMethodResult = Me.DeleteRecordsByFilterArguments(args, False, True)
                            If deleteResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return deleteResult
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

            'If record requires Concurrency checking or has child records then return MyBase.HasChanges
            'DO NOT use mDataRow("SomeField", DataRowVersion.Original) to get OLD ID since in a disconnected environment Original data values equal current values.
        End Get
    End Property

    ''' <summary>
    ''' The command text is chosen by mbIsNew while the parameters follow bIsInsert. Callers must
    ''' pass a flag that matches mbIsNew, or an UPDATE would receive an output-only stamp and an
    ''' INSERT would receive an input stamp.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim dbCommand As System.Data.Common.DbCommand
        If mbIsNew Then
            dbCommand = Me.CreateInsertDbCommand(myDb)
        Else
            dbCommand = Me.CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, dbCommand, bIsInsert)
        Return dbCommand
    End Function

    ''' <summary>
    ''' The column list leaves out the key, CreatedDateTime and ConcurTimeStamp, so the database
    ''' supplies those three. The trailing SELECT reads back the new identity and its stamp in the
    ''' same batch, which fills the ReturnId and ConcurTimeStamp output parameters.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand
        Dim sql As StringBuilder = New StringBuilder()
        sql.Append("INSERT INTO [dbo].[PrinterLabelTypeMap](")
        sql.Append(FieldNames.LabelTypeId)
        sql.Append(", ").Append(FieldNames.Printer)
        sql.Append(", ").Append(FieldNames.Workstation)
        sql.Append(", ").Append(FieldNames.DeletedDate)
        sql.Append(") VALUES(")
        sql.Append(" @LabelTypeID")
        sql.Append(", @Printer")
        sql.Append(", @Workstation")
        sql.Append(", @DeletedDate")
        sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PrinterLabelTypeMap] WHERE PrinterLabelTypeMapID= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sql.ToString)
    End Function

    ''' <summary>
    ''' The SET list comes from the base class's SaveRecordUpdateSQLGet. The WHERE clause matches on
    ''' both OldId and the stamp that was read, so a row changed elsewhere is not overwritten. The
    ''' trailing SELECT returns the new stamp.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand
        Dim sql As StringBuilder = New StringBuilder()
        sql.Append("UPDATE [dbo].[PrinterLabelTypeMap] SET ")
        sql.Append(SaveRecordUpdateSQLGet())
        sql.Append(" WHERE PrinterLabelTypeMapID = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PrinterLabelTypeMap] WHERE PrinterLabelTypeMapID=@WhereId")
        Dim DbCommand As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(sql.ToString)
        ' OldId rather than ID identifies the row, so the statement still targets the stored row
        ' if the in-memory ID has been changed.
        myDb.AddInParameter(DbCommand, "WhereId", System.Data.DbType.Int32, Me.OldId)
        Return DbCommand
    End Function

    ''' <summary>
    ''' The four value parameters are added with the same names the INSERT and UPDATE text use. The
    ''' stamp parameter is created through the SqlClient types, so the command passed in must be a
    ''' SqlCommand or the cast throws.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, "LabelTypeID", System.Data.DbType.Int32, Me.LabelTypeId)
        myDb.AddInParameter(myDbCommand, "Printer", System.Data.DbType.String, Me.Printer)
        myDb.AddInParameter(myDbCommand, "Workstation", System.Data.DbType.String, Me.Workstation)
        myDb.AddInParameter(myDbCommand, "DeletedDate", System.Data.DbType.DateTime, Me.DeletedDate)

        ' Add parameters for the "out" variables.
        Dim paramConcur As SqlClient.SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' An insert has no prior stamp, so the parameter is output only. An update sends the
        ' current stamp for the WHERE comparison and receives the new stamp back in the same
        ' parameter.
        If bIsInsert Then
            paramConcur.Direction = ParameterDirection.Output
        Else
            paramConcur.Direction = ParameterDirection.InputOutput
            paramConcur.Value = Me.ConcurTimeStamp
        End If
        ' ReturnId is filled by both batch forms: by SCOPE_IDENTITY() after an insert and by
        ' @WhereId after an update.
        myDb.AddOutParameter(myDbCommand, "ReturnId", System.Data.DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Checks only values held in memory and runs no query. Every failing field adds its own entry,
    ''' so a new, untouched record returns three errors: label type, printer and workstation.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)
        ' Rejects 0 and the unset default of -1.
        If Me.LabelTypeId = 0 OrElse Me.LabelTypeId = -1 Then
            errors.Add(New ValidateRecordResult(FieldNames.LabelTypeId, "Label Type must be specified."))
        End If
        If String.IsNullOrEmpty(Me.Printer) Then
            errors.Add(New ValidateRecordResult(FieldNames.Printer, "Printer must be specified."))
        End If
        If String.IsNullOrEmpty(Me.Workstation) Then
            errors.Add(New ValidateRecordResult(FieldNames.Workstation, "Workstation must be specified."))
        End If
        Return errors
    End Function

    ''' <summary>
    ''' Two database checks run in order and both append to the caller's list. First the
    ''' duplicate-pair count, excluding this row by its ID. Example: a new record with LabelTypeId
    ''' 5, Workstation "WS01" and ID 0 counts every row having 5 and "WS01" and an ID other than 0,
    ''' and one match is enough to add the error. Then the timestamp check runs on every call,
    ''' whatever SkipDbUniquesness holds.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        ' And evaluates both sides here. The duplicate query is skipped only when
        ' SkipDbUniquesness is set and the record is also new; updates are always checked.
        If Not (Me.SkipDbUniquesness And Me.IsNew) Then
            Dim args As New FilterArguments
            With args
                .LabelTypeId("=") = Me.LabelTypeId
                .Workstation("=") = Me.Workstation
                .ID("<>") = CInt(Me.ID)
            End With
            Dim count As Integer
            Using dbCommand As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, args, "SELECT COUNT(PrinterLabelTypeMapID) AS Tally FROM [dbo].[PrinterLabelTypeMap] ")
                ' ExecuteScalar is given 0 as its default, and only a count greater than 0 adds
                ' the duplicate error.
                count = ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, dbCommand, 0)
            End Using
            If count > 0 Then
                errors.Add(New ValidateRecordResult(FieldNames.Id, "Record already exists. Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If
        End If

        If Not Me.IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' FieldNames.ConcurTimeStamp is non-empty, so the filtered comparison always runs. It looks up
    ''' the row by OldId together with the current in-memory stamp. For a new record OldId is 0.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If FieldNames.ConcurTimeStamp.Length = 0 Then
            Return True
        Else
            Dim args As New FilterArguments
            With args
                .ClearFilterParameters()
                .ID("=") = CInt(OldId)
                .ConcurTimeStamp("=") = Me.ConcurTimeStamp
            End With
            Return MyBase.IsTimeStampCurrent(args)
        End If
    End Function

    ''' <summary>
    ''' Locally the steps run in a fixed order: open the record, skip it if it is already deleted,
    ''' run DeleteRecordOK, remove children, delete the row, set RecordIsDeleted, audit, then
    ''' broadcast. Any exception along the way comes back as a failure result instead of being
    ''' thrown.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim result As IMethodResult

        ' Equals on a boxed value also compares types, so only a boxed Integer 0 matches here. A
        ' zero of another numeric type goes on to OpenRecord.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Fail, "Unable to delete " & ClassNameAsWords & " & record where PrinterLabelTypeMapID has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RemoteClientThick, ISystemArguments.ClientTypeIndex.RemoteClientThin
                result = New MethodResult()
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, result.ErrorMessage) Then
                    If broadCastEvents Then
                        Me.Broadcast(IObjectEvents.zalbeRexAction.DeleteItem, value)
                    End If
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.[Error]
                End If
                Return result
            Case Else
                ' Open the record you are about to delete.
                Try
                    result = OpenRecord(value)
                    ' Opening replaces this object's row with the target record. With an Integer 0
                    ' as the ID, OpenRecord returns Fail before any database call. The check
                    ' counts an open record whose DeletedDate is already earlier than the server
                    ' date as deleted, and returns Success without touching it unless
                    ' EnforceDelete is set. Because And does not short-circuit, EnforceDelete is
                    ' always read, while the server date is fetched only after a successful open.
                    If result.Result = IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Me.EnforceDelete = False Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If

                    ' NOTE the same object is being validated twice.
                    '      primarily because of recursive call to DeleteChildren and the possibility of the parent object using its deleted child.
                    result = DeleteRecordOK(value, True)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If

                    'Remove child records before deleting parent
                    result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If

                    Dim args As New FilterArguments
                    With args
                        .ClearFilterParameters()
                        .ID("=") = CInt(value)
                        ' The delete command is built from a fresh ID-equals filter. Its
                        ' affected-row count is not checked, so the steps after it run whether or
                        ' not a row was removed.
                        Using dbCommand As System.Data.Common.DbCommand = CreateDeleteDbCommand(args)
                            ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)
                        End Using
                    End With

                    RecordIsDeleted = True

                    DeleteRecordAudit()

                    If broadCastEvents Then
                        Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.DeleteItem, value)
                    End If
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                Catch ex As Exception
                    ' A SqlException with this error number is reported through the foreign-key
                    ' message builder. Every other exception is reported with a generic delete
                    ' message.
                    If TypeOf ex Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New MethodResult("Error Deleting 'Printer Label Type Map' Record: " & ex.Message, ex)
                    End If
                End Try
        End Select
    End Function

    ''' <summary>
    ''' Locally, a result that starts as Fail is inspected in order: an error message returns it as
    ''' it is; ignoreWarnings returns a new Success; a warning message returns the failing result so
    ''' the caller can show it; otherwise it is switched to Success. Nothing in the local branch
    ''' queries the database.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim result As New MethodResult(IMethodResult.MethodResultStatus.Fail)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RemoteClientThick, ISystemArguments.ClientTypeIndex.RemoteClientThin
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.Fail
                End If
                Return result
            Case Else
                Dim sObjectNameAsWords As String = Me.ClassNameAsWords
                If Len(result.ErrorMessage) > 0 Then
                    Return result
                ElseIf ignoreWarnings = True Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                ElseIf Len(result.WarningMessage) > 0 Then
                    Return result
                Else
                    result.Result = IMethodResult.MethodResultStatus.Success
                    Return result
                End If
        End Select
    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As Torvovia.Interfaces.IMethodResult
        ' Passes a new instance built from the same system arguments, without this object's
        ' transaction, to the base routine together with the IDs and flags.
        Return MyBase.DeleteRecordsByIds(New PrinterLabelTypeMap(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult
        Dim args As New FilterArguments
        ' Deletes through an otherwise empty filter that still has the default deleted-date
        ' parameter from the FilterArguments constructor, with no broadcast and with warnings
        ' respected.
        Return Me.DeleteRecordsByFilterArguments(args, False, False)
    End Function

    ''' <summary>
    ''' This class deletes no child records here, so the method always returns Success; DeleteRecord
    ''' still calls it between DeleteRecordOK and the actual delete.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Printer Label Type Map", ex)
        End Try
    End Function

    ''' <summary>
    ''' ClearFilterParameters is called only when EnforceDelete is set. Otherwise the deleted-date
    ''' parameter added by the FilterArguments constructor is left in place.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim args As New FilterArguments
        If EnforceDelete Then
            args.ClearFilterParameters()
        End If

        Return args
    End Function

    ''' <summary>
    ''' Combines the delete base filter with a LabelTypeID-equals condition and passes the caller's
    ''' broadcast and warning flags to the filtered delete.
    ''' </summary>
    Public Function DeleteRecordsByLabelTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim args As FilterArguments = Me.GetDeleteFilterArguments()
        args.LabelTypeId("=") = value
        Return Me.DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' FieldNames.DeletedDate is non-empty, so this always runs. The record is opened in a separate
    ''' instance, its DeletedDate is set to EmptyDateValue and saved, and child reactivation then
    ''' receives the old deleted date less one minute. Example: a record deleted at 10:30 passes
    ''' 10:29. A failed open or save throws ApplicationException instead of returning a result.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If FieldNames.DeletedDate.Length > 0 Then
            Dim obj As New PrinterLabelTypeMap(mSysArgs, mDbTransaction)
            Dim result As IMethodResult = obj.OpenRecord(value)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New ApplicationException(result.ErrorMessage)
            Else
                Dim oldDeletedDate As Date = obj.DeletedDate.AddMinutes(-1)
                obj.DeletedDate = Constants.EmptyDateValue
                result = obj.SaveRecord()
                If result.Result <> IMethodResult.MethodResultStatus.Success Then
                    Throw New ApplicationException(result.ErrorMessage)
                Else
                    ReActivateChildRecords(value, oldDeletedDate)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Empty in this class, so the date that ReActivateRecord computes has no effect here.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As DateTime)
    End Sub

#End Region

#Region "Fetch Methods"

#Region "PrinterLabelTypeMap"
    ''' <summary>
    ''' The parameterless form passes a new FilterArguments, which carries its default deleted-date
    ''' parameter. The parameterless ListAsPrinterLabelTypeMaps passes Nothing instead.
    ''' </summary>
    Public Function PrinterLabelTypeMaps() As IQueryable(Of PrinterLabelTypeMap)
        Return PrinterLabelTypeMaps(New FilterArguments)
    End Function

    ''' <summary>
    ''' Runs one query and wraps each returned row in its own instance that shares this object's
    ''' system arguments and transaction. The order string is empty, so the rows come back in
    ''' whatever order the database returns them. The list is returned as a queryable over a fixed
    ''' array.
    ''' </summary>
    Private Function PrinterLabelTypeMaps(ByVal filterArgs As IFilterArguments) As IQueryable(Of PrinterLabelTypeMap)
        Dim datList As New List(Of PrinterLabelTypeMap)
        Dim datTable As DataTable
        Dim obj As PrinterLabelTypeMap
        Dim sSql As String = "SELECT  PrinterLabelTypeMapID, LabelTypeID, Printer, Workstation, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PrinterLabelTypeMap]"
        Dim sOrder As String = String.Empty
        Using dbCommand As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sSql, sOrder)
            datTable = ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using
        For Each row As DataRow In datTable.Rows
            obj = New PrinterLabelTypeMap(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(row)
            datList.Add(obj)
        Next
        Return datList.ToArray.AsQueryable()
    End Function

    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' Remote clients get their table from the provider. Locally, only an empty
    ''' OptionalStringArgument is accepted and anything else throws. The WHERE text comes from the
    ''' filter and is joined with LIST_SQL and its ORDER BY.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
        Dim datTable As DataTable
        Dim sSql As String
        Dim sOrderBy As String
        Dim sGroupBy As String
        Dim sWhere As String
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RemoteClientThick, ISystemArguments.ClientTypeIndex.RemoteClientThin
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sSql = PrinterLabelTypeMap.LIST_SQL
                        sOrderBy = PrinterLabelTypeMap.LIST_SQL_ORDER_BY
                        sGroupBy = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select
                ' Create the 'Where' string with the correct 'flattened' hierarchy for this class.
                sWhere = CreateWhereFromArrayList(filterArgs)
                Using dbCommand As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sSql, sWhere, sOrderBy, sGroupBy)
                    datTable = ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
                End Using
        End Select
        Return datTable
    End Function

    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' Builds the two-column ID and "Label Type" list for combo boxes, sorted by label type
    ''' description in ascending order. The first empty sOrderBy assignment is replaced two lines
    ''' later. Workstation and Printer are not in this list.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
        Dim sSql As String
        Dim sOrderBy As String
        Dim sGroupBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sGroupBy = ""
                sOrderBy = ""
                sSql = "SELECT  [dbo].[PrinterLabelTypeMap].PrinterLabelTypeMapID As [ID], [dbo].[LabelType].LabelTypeDescription AS [Label Type] FROM [dbo].[PrinterLabelTypeMap]  LEFT OUTER JOIN [dbo].[LabelType] ON [dbo].[PrinterLabelTypeMap].LabelTypeID = [dbo].[LabelType].LabelTypeID"
                sOrderBy = " ORDER BY dbo.LabelType.LabelTypeDescription ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        ' Create the 'Where' string with the correct 'flattened' hierarchy for this class.
        Dim sWhere As String = CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sSql, sWhere, sOrderBy, sGroupBy)
    End Function

    ''' <summary>
    ''' GetMappedFieldNames converts the two key columns into the names used in the given table
    ''' before the uniqueness test, so the check follows the same LabelTypeID and Workstation rule
    ''' as ValidateRecordUsingDatabase.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim uniqueFields As String() = New String() {FieldNames.LabelTypeId, FieldNames.Workstation}
        uniqueFields = GetMappedFieldNames(uniqueFields)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, uniqueFields)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim sOrderBySql As String = String.Empty
        Return Me.FetchList(filterArgs, sOrderBySql)
    End Function

    ''' <summary>
    ''' A Nothing filter is replaced by a new one, which adds the default deleted-date parameter.
    ''' The INNER JOIN drops any mapping whose LabelTypeID has no LabelType row. The caller's
    ''' orderBySql is passed through unchanged, and an empty one adds no ordering here.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        If filterArgs Is Nothing Then filterArgs = New FilterArguments
        Dim sSql As String
        Dim sGroupBySql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sSql = "SELECT [dbo].[PrinterLabelTypeMap].PrinterLabelTypeMapID AS [ID], [dbo].[LabelType].LabelTypeID, [dbo].[LabelType].LabelTypeDescription AS [Label Type], [dbo].[PrinterLabelTypeMap].Printer AS [Printer], [dbo].[PrinterLabelTypeMap].Workstation AS [Workstation], [dbo].[PrinterLabelTypeMap].DeletedDate AS [Deleted Date], [dbo].[PrinterLabelTypeMap].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[PrinterLabelTypeMap]  INNER JOIN dbo.[LabelType] ON [dbo].[PrinterLabelTypeMap].[LabelTypeID] = dbo.[LabelType].[LabelTypeID]"
                sGroupBySql = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        ' Create the 'Where' string with the correct 'flattened' hierarchy for this class.
        Dim sWhereSql As String = CreateWhereFromArrayList(filterArgs)
        Return Me.FetchList(filterArgs, sSql, sWhereSql, orderBySql, sGroupBySql)
    End Function
#End Region

    ''' <summary>
    ''' No local fetch names are defined, so every name throws for local clients; only remote
    ''' clients can return a DataSet.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Dim ds As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RemoteClientThick, ISystemArguments.ClientTypeIndex.RemoteClientThin
                ds = mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name)
                End Select
        End Select
        Return ds
    End Function

    ''' <summary>
    ''' No local method names are defined: a local call always returns False and sets errmsg to a
    ''' message naming the method and the type.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RemoteClientThick, ISystemArguments.ClientTypeIndex.RemoteClientThin
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType().Name
                        Return False
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Same pattern as the string overload: remote clients delegate to the provider, and every
    ''' local name returns False with errMsg set.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RemoteClientThick, ISystemArguments.ClientTypeIndex.RemoteClientThin
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name
                        Return False
                End Select
        End Select
    End Function

    Public Function ListAsPrinterLabelTypeMaps() As List(Of PrinterLabelTypeMap)
        Return ListAsPrinterLabelTypeMaps(Nothing)
    End Function

    ''' <summary>
    ''' Same query and row-by-row wrapping as PrinterLabelTypeMaps, returned as a mutable List. The
    ''' parameterless overload passes Nothing here, so what filter applies then depends on how
    ''' CreateCommand handles a Nothing filter.
    ''' </summary>
    Private Function ListAsPrinterLabelTypeMaps(ByVal filterArgs As IFilterArguments) As List(Of PrinterLabelTypeMap)
        Dim datList As New List(Of PrinterLabelTypeMap)
        Dim datTable As DataTable
        Dim obj As PrinterLabelTypeMap
        Dim sSql As String = "SELECT  PrinterLabelTypeMapID, LabelTypeID, Printer, Workstation, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PrinterLabelTypeMap]"
        Dim sOrder As String = String.Empty
        Using dbCommand As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sSql, sOrder)
            datTable = ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using
        For Each row As DataRow In datTable.Rows
            obj = New PrinterLabelTypeMap(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(row)
            datList.Add(obj)
        Next
        Return datList
    End Function

    ''' <summary>
    ''' The ByLabelTypeId helpers all build one filter shape: DeletedDate on or after the given
    ''' date, plus LabelTypeID equal to the value. They differ only in which fetch consumes it, and
    ''' RecordCountByLabelTypeId uses the same shape.
    ''' </summary>
    Public Function PrinterLabelTypeMapsByLabelTypeId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of PrinterLabelTypeMap)
        Dim args As New FilterArguments
        With args
            .DeletedDate(">=") = deletedDate
            .LabelTypeId("=") = value
        End With
        Return PrinterLabelTypeMaps(args)
    End Function

    Public Function ListAsDataTableByLabelTypeId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
        Dim args As New FilterArguments
        With args
            .DeletedDate(">=") = deletedDate
            .LabelTypeId("=") = value
        End With
        Return ListAsDataTable(args)
    End Function

    Public Function ListAsPrinterLabelTypeMapsByLabelTypeId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of PrinterLabelTypeMap)
        Dim args As New FilterArguments
        With args
            .DeletedDate(">=") = deletedDate
            .LabelTypeId("=") = value
        End With
        Return ListAsPrinterLabelTypeMaps(args)
    End Function

    Public Function FetchListForComboControlByLabelTypeId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
        Dim args As New FilterArguments
        With args
            .DeletedDate(">=") = deletedDate
            .LabelTypeId("=") = value
        End With
        Return FetchListForComboControl(args)
    End Function

    ''' <summary>
    ''' The ByDeletedDate helpers use only the DeletedDate on-or-after condition, then call the
    ''' matching fetch or count.
    ''' </summary>
    Public Function PrinterLabelTypeMapsByDeletedDate(ByVal value As Date) As IQueryable(Of PrinterLabelTypeMap)
        Dim args As New FilterArguments
        With args
            .DeletedDate(">=") = value
        End With
        Return PrinterLabelTypeMaps(args)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As System.Data.DataTable
        Dim args As New FilterArguments
        With args
            .DeletedDate(">=") = value
        End With
        Return ListAsDataTable(args)
    End Function

    Public Function ListAsPrinterLabelTypeMapsByDeletedDate(ByVal value As Date) As List(Of PrinterLabelTypeMap)
        Dim args As New FilterArguments
        With args
            .DeletedDate(">=") = value
        End With
        Return ListAsPrinterLabelTypeMaps(args)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As System.Data.DataTable
        Dim args As New FilterArguments
        With args
            .DeletedDate(">=") = value
        End With
        Return FetchListForComboControl(args)
    End Function

    Public Function RecordCountByLabelTypeId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim args As New FilterArguments
        With args
            .DeletedDate(">=") = deletedDate
            .LabelTypeId("=") = value
        End With
        Return RecordCount(args)
    End Function

    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim args As New FilterArguments
        With args
            .DeletedDate(">=") = value
        End With
        Return RecordCount(args)
    End Function
#End Region

#Region "Class Definition"
#Region "Initialise / New / Create / Open / Save / Dispose / Delete methods"
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.new(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.new(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Sets the readable class name used in error messages and turns on UsesDeletedDate, so deletes
    ''' are handled through the DeletedDate column that this class filters and reactivates by.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = ClassNameToText
        Me.UsesDeletedDate = True
    End Sub

    ''' <summary>
    ''' Must list the same columns as FieldNames.OpenRecordSelect and the two private fetches, so a
    ''' row loaded from any of them has every column the properties read.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  PrinterLabelTypeMapID, LabelTypeID, Printer, Workstation, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PrinterLabelTypeMap]"
    End Function
#End Region

#Region "RecordData"
    ''' <summary>
    ''' The getter turns the row into a dictionary for transport; the setter loads one back and
    ''' rebuilds the state a save depends on. Example: a dictionary with ID 42 sets OldId to 42 and
    ''' clears mbIsNew, so the next save updates row 42. A dictionary with ID 0 is treated as a new
    ''' record.
    ''' </summary>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        ' Get/Set the values of all the fields for this record
        Get
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            ' A row is created first when none exists, because RecordDataToDataRow writes into
            ' mDataRow.
            If mDataRow Is Nothing Then NewData()
            RecordDataToDataRow(value, mDataRow)
            OldId = Me.ID
            mbIsNew = CInt(mDataRow("PrinterLabelTypeMapID")) = 0
            ' RecordIsDeleted is derived from the loaded date, following the same rule as the
            ' DeletedDate setter.
            Me.RecordIsDeleted = Me.DeletedDate <> Constants.EmptyDateValue
        End Set
    End Property
#End Region '  RecordData

#Region "Initialise the data table"
    ''' <summary>
    ''' The column defaults set here are what AddNew and InitDataRow start from: key 0, LabelTypeID
    ''' -1, empty strings, DeletedDate EmptyDateValue, and no default for CreatedDateTime.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable

        With mDataTable
            Dim column As DataColumn
            ' Create In memory DataTable columns for this BusinessObject.  
            column = New DataColumn("PrinterLabelTypeMapID", GetType(Integer))
            column.DefaultValue = 0
            .Columns.Add(column)

            column = New DataColumn("LabelTypeID", GetType(Integer))
            ' -1 is the marker the LabelType property uses to create a new LabelType instead of
            ' opening one. ValidateRecord rejects it, as it does 0.
            column.DefaultValue = -1
            .Columns.Add(column)

            column = New DataColumn("Printer", GetType(String))
            column.DefaultValue = ""
            .Columns.Add(column)

            column = New DataColumn("Workstation", GetType(String))
            column.DefaultValue = ""
            .Columns.Add(column)

            column = New DataColumn("DeletedDate", GetType(Date))
            column.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(column)

            column = New DataColumn("CreatedDateTime", GetType(Date))
            .Columns.Add(column)

            column = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            column.DefaultValue = Nothing
            .Columns.Add(column)
        End With
    End Sub
#End Region

#Region "FilterArguments"
    ''' <summary>
    ''' Each property stores its filter under TABLE_NAME and a FieldNames column, and the optional
    ''' argument picks the comparison operator. Getters return 0, "", Date.MinValue or Nothing when
    ''' no filter has been set for that column.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        ''' <summary>
        ''' Declared Overloads, and keyed on the same PrinterLabelTypeMapID column as the base ID
        ''' filter that OpenRecord and RecordExists set.
        ''' </summary>
        Public Overloads Property Id(ByVal Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PrinterLabelTypeMapId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PrinterLabelTypeMapId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property LabelTypeId(ByVal Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.LabelTypeId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.LabelTypeId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property Printer(ByVal Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Printer, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.Printer, System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property Workstation(ByVal Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Workstation, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.Workstation, System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Public Overloads Property DeletedDate(ByVal Optional arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.DeletedDate, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The range setters pass both bounds to the base SetDateRange for the one column, instead
        ''' of two separate operator filters.
        ''' </summary>
        Public Overloads Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Overloads Property CreatedDateTime(ByVal Optional arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.CreatedDateTime, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Overloads Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' IsTimeStampCurrent sets this with "=" next to the ID filter to test whether the stored
        ''' stamp still matches.
        ''' </summary>
        Public Overloads Property ConcurTimeStamp(ByVal Optional arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, System.Data.DbType.Binary, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Every new filter starts with the default deleted-date parameter for this table.
        ''' GetDeleteFilterArguments calls ClearFilterParameters on it only when EnforceDelete is
        ''' set.
        ''' </summary>
        Public Sub New()
            MyBase.new()
            Me.AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub

    End Class
#End Region

#Region "Field Names"
    ''' <summary>
    ''' Id and PrinterLabelTypeMapId name the same column. Because ConcurTimeStamp and DeletedDate
    ''' are non-empty constants, the Length checks in SaveRecord, IsTimeStampCurrent and
    ''' ReActivateRecord always take their non-empty branch.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "PrinterLabelTypeMapID"
        Public Const PrinterLabelTypeMapId As String = "PrinterLabelTypeMapID"
        Public Const LabelTypeId As String = "LabelTypeID"
        Public Const Printer As String = "Printer"
        Public Const Workstation As String = "Workstation"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const OpenRecordSelect As String = "SELECT  PrinterLabelTypeMapID, LabelTypeID, Printer, Workstation, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PrinterLabelTypeMap]"
        ''' <summary>
        ''' Lists the columns in the same order mDataTableInit creates them. InitDataRow and
        ''' GetFieldNames both depend on this array.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {PrinterLabelTypeMapId, LabelTypeId, Printer, Workstation, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function
    End Class
#End Region

#End Region

End Class
