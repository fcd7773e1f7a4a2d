' Stores and edits rows that pair a report filter type id with an attribute type id. Each row
' lives in the base class's mDataRow, which AddNew, OpenRecord or RecordData must fill before any
' property is read. On the local client path this class builds parameterized insert and update SQL
' and uses a row timestamp to detect concurrent edits. For SQL Azure and Web API clients, saves,
' deletes, list tables and generic operations go to mSysArgs.DalvaVanProvider instead. OldId,
' mbIsNew and ConcurTimeStamp together decide whether a save inserts, updates or reports a
' concurrency conflict. Most read, exist, delete and count methods first fill the nested
' FilterArguments class and then call base or Data helpers.
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports System.Data.SqlClient
Imports System.Text
Imports Torvovia.Interfaces

''' <summary>
''' One instance holds one table row at a time. Methods such as SaveCheckedListData and AddNew
''' replace that row, so callers that need to keep a loaded record should use a separate instance.
''' </summary>
<System.Runtime.Serialization.DataContractAttribute()> Public Class FreshPlatformReportFilterMap
    Inherits BaseBusinessClass

#Region "Extra Code"

    ''' <summary>
    ''' DISPLAY_FIELDNAME holds the same text as FieldNames.FreshPlatformReportFilterTypeId. It
    ''' stands in for that foreign-key column in the property, the insert SQL, the command
    ''' parameters, validation and the filter arguments. Changing it therefore changes the column
    ''' those statements write, not just what a list control displays.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = FreshPlatformReportFilterMap.FieldNames.FreshPlatformReportFilterTypeId
    ''' <summary>
    ''' NewCommon copies this text into ClassNameAsWords. It then appears in messages such as the
    ''' delete failure text and the parent-record open error.
    ''' </summary>
    Public Const ClassNameToText = "Fresh Platform Report Filter Map"  'A User-friendly name for the class
    ''' <summary>
    ''' Each FilterArguments filter and each RadPropertyKey attribute uses this as its table key.
    ''' Several SQL strings below spell the same table name out literally, so renaming the table
    ''' means changing both.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[FreshPlatformReportFilterMap]"

#End Region

#Region "Private Members"

    ''' <summary>
    ''' Cache behind the FreshPlatformReportFilterType property. It is created on the first read and
    ''' reloaded whenever its ID no longer matches this row's foreign key.
    ''' </summary>
    Private _freshPlatformReportFilterType As FreshPlatformReportFilterType
    Public SkipDbUniquesness As Boolean

#End Region

#Region "Structures"

    ''' <summary>
    ''' Column names as constants, so SQL text, data row access and filters all spell them the same
    ''' way. Id repeats the primary key column name.
    ''' </summary>
    Public Class FieldNames
        Public Const Id = "FreshPlatformReportFilterMapId"

        Public Const FreshPlatformReportFilterMapId As String = "FreshPlatformReportFilterMapId"
        Public Const FreshPlatformReportFilterTypeId As String = "FreshPlatformReportFilterTypeId"
        Public Const FreshPlatformAttributeTypeId As String = "FreshPlatformAttributeTypeId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        ''' <summary>
        ''' Same six columns as ToArray and GetOpenRecordSelect. The object list methods pass this
        ''' SELECT, together with their filter arguments, to Data.CreateCommand.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  FreshPlatformReportFilterMapId, FreshPlatformReportFilterTypeId, FreshPlatformAttributeTypeId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[FreshPlatformReportFilterMap]"
        ''' <summary>
        ''' Order matches the columns created in mDataTableInit (key, filter type, attribute type,
        ''' deleted date, created time, timestamp). InitDataRow and GetFieldNames both use this
        ''' list.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {FreshPlatformReportFilterMapId, FreshPlatformReportFilterTypeId, FreshPlatformAttributeTypeId, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function
    End Class

#End Region

#Region "Factory Methods"

    ''' <summary>
    ''' Lets base class code get a filter object of this class's own type. Its constructor already
    ''' adds the default deleted-date parameter.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New FreshPlatformReportFilterMap.FilterArguments
    End Function

    ''' <summary>
    ''' Maps a property used in a filter expression to its column. Only the listed names are
    ''' accepted. "ID" resolves to the primary key column. Any other member, for example
    ''' UniqueDescription, throws NotSupportedException that names the member.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String

        Select Case m.Name

            Case "ID"
                Return FreshPlatformReportFilterMap.FieldNames.FreshPlatformReportFilterMapId

            ' DISPLAY_FIELDNAME equals the FreshPlatformReportFilterTypeId property name, so this
            ' case covers that property and returns the same column name.
            Case DISPLAY_FIELDNAME
                Return FreshPlatformReportFilterMap.DISPLAY_FIELDNAME

            Case "FreshPlatformAttributeTypeId"
                Return FreshPlatformReportFilterMap.FieldNames.FreshPlatformAttributeTypeId

            Case "DeletedDate"
                Return FreshPlatformReportFilterMap.FieldNames.DeletedDate

            Case "CreatedDateTime"
                Return FreshPlatformReportFilterMap.FieldNames.CreatedDateTime

            Case "ConcurTimeStamp"
                Return FreshPlatformReportFilterMap.FieldNames.ConcurTimeStamp

            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")

        End Select

    End Function

#End Region

#Region "BaseBusinessClass Implementation"

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Defers to UniqueDescription. A record whose filter type id is 7 therefore prints as "7".
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.UniqueDescription
    End Function

    ''' <summary>
    ''' The description is the filter type id as text, and nothing else. Two maps that share a
    ''' filter type but differ in attribute type produce the same description.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sb As New StringBuilder
            If sb.Length > 0 Then
                sb.Append(", ")
            End If
            sb.Append(Me.FreshPlatformReportFilterTypeId.ToString)

            Return sb.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return ""
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "FreshPlatformReportFilterMapId"
        End Get
    End Property

    ''' <summary>
    ''' Both the primary key and the value member are the identity column. Bound list controls
    ''' therefore carry the row id as their value, while DisplayMember shows the filter type id.
    ''' </summary>
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "FreshPlatformReportFilterMapId"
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
    ''' Reads and writes the key column in mDataRow directly. A DBNull key reads back as 0, which is
    ''' the value OpenRecord refuses and that RecordData and Clone treat as a new record.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow(FreshPlatformReportFilterMap.FieldNames.FreshPlatformReportFilterMapId)) Then
                Return 0
            Else
                Return mDataRow(FreshPlatformReportFilterMap.FieldNames.FreshPlatformReportFilterMapId)
            End If
        End Get

        Set(ByVal Value As Object)
            ' Nothing and DBNull are both stored as DBNull, so the getter then reports them as 0.
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow(FreshPlatformReportFilterMap.FieldNames.FreshPlatformReportFilterMapId) = DBNull.Value
            Else
                mDataRow(FreshPlatformReportFilterMap.FieldNames.FreshPlatformReportFilterMapId) = Value
            End If
        End Set
    End Property

#End Region

#Region "Properties"

    ''' <summary>
    ''' Required does not catch an unset id here, because an Integer property reads 0 rather than
    ''' empty. ValidateRecord's zero check is what rejects a missing filter type when saving.
    ''' </summary>
    <System.ComponentModel.DisplayName("Fresh Platform Report Filter Type")>
    <RadPropertyKey(FreshPlatformReportFilterMap.TABLE_NAME, FreshPlatformReportFilterMap.FieldNames.FreshPlatformReportFilterTypeId)>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Fresh Platform Report Filter Type is required")>
    <System.ComponentModel.DataAnnotations.UIHint("DDLFreshPlatformReportFilterTypes")>
    <RadListFilter(True, 0)>
    Public Property FreshPlatformReportFilterTypeId() As Integer
        Get
            ' CInt throws InvalidCastException if the column holds DBNull. The column created in
            ' mDataTableInit defaults to 0.
            Return CInt(mDataRow(FreshPlatformReportFilterMap.DISPLAY_FIELDNAME))
        End Get
        Set(ByVal value As Integer)
            mDataRow(FreshPlatformReportFilterMap.DISPLAY_FIELDNAME) = value
        End Set
    End Property

    ''' <summary>
    ''' Loads the parent filter type record on demand and keeps reusing it until this row's foreign
    ''' key changes. A foreign key of -1 resets the cached object to a blank new record instead of
    ''' querying. A failed open clears the cache and throws.
    ''' </summary>
    Public ReadOnly Property FreshPlatformReportFilterType() As FreshPlatformReportFilterType
        Get
            If _freshPlatformReportFilterType Is Nothing Then
                _freshPlatformReportFilterType = New FreshPlatformReportFilterType(mSysArgs, mDbTransaction)
                _freshPlatformReportFilterType.AddNew()
            End If
            With _freshPlatformReportFilterType
                ' Compares the cached record's ID with the current foreign key on every read. A
                ' caller that changes FreshPlatformReportFilterTypeId gets the matching parent on
                ' its next access.
                If CInt(.ID) <> Me.FreshPlatformReportFilterTypeId Then
                    If Me.FreshPlatformReportFilterTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(Me.FreshPlatformReportFilterTypeId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' Clearing the field means the next read starts from a fresh object.
                            ' The message still reads ClassNameAsWords from the object the With
                            ' block captured, because With evaluates its expression once at the
                            ' start.
                            _freshPlatformReportFilterType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _freshPlatformReportFilterType
        End Get
    End Property

    ''' <summary>
    ''' This is the child side of each pair that SaveCheckedListData writes. As with the filter
    ''' type, ValidateRecord rejects 0 here on save.
    ''' </summary>
    <System.ComponentModel.DisplayName("Fresh Platform Attribute Type")>
    <RadPropertyKey(FreshPlatformReportFilterMap.TABLE_NAME, FreshPlatformReportFilterMap.FieldNames.FreshPlatformAttributeTypeId)>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Fresh Platform Attribute Type is required")>
    Public Property FreshPlatformAttributeTypeId() As Integer
        Get
            ' CInt throws on DBNull. The column default from mDataTableInit is 0.
            Return CInt(mDataRow(FreshPlatformReportFilterMap.FieldNames.FreshPlatformAttributeTypeId))
        End Get
        Set(ByVal value As Integer)
            mDataRow(FreshPlatformReportFilterMap.FieldNames.FreshPlatformAttributeTypeId) = value
        End Set
    End Property

    ''' <summary>
    ''' DeletedDate doubles as the soft-delete marker. EmptyDateValue means the record is live, and
    ''' any other value marks it deleted in memory.
    ''' </summary>
    <System.ComponentModel.DisplayName("Deleted Date")>
    <RadPropertyKey(FreshPlatformReportFilterMap.TABLE_NAME, FreshPlatformReportFilterMap.FieldNames.DeletedDate)>
    <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As DateTime
        Get
            ' CDate throws on DBNull. AddNew and the column default both put EmptyDateValue here,
            ' so rows created through this class always hold a date.
            Return CDate(mDataRow(FreshPlatformReportFilterMap.FieldNames.DeletedDate))
        End Get
        Set(ByVal value As DateTime)
            ' DateTime.MinValue counts as "not deleted". It is normalised to EmptyDateValue before
            ' the flag is computed, so callers can clear the date with either value.
            If value = DateTime.MinValue Then
                value = Torvovia.Interfaces.Constants.EmptyDateValue
            End If
            ' RecordIsDeleted is recomputed on every assignment. Setting any real date, past or
            ' future, marks the record deleted before it is saved.
            Me.RecordIsDeleted = (value <> Torvovia.Interfaces.Constants.EmptyDateValue)
            mDataRow(FreshPlatformReportFilterMap.FieldNames.DeletedDate) = value
        End Set
    End Property

    ''' <summary>
    ''' Read-only. Only AddNew (local clock) and loaded rows set it. The insert SQL does not send
    ''' this column, so after a local save the in-memory value stays the AddNew time until the
    ''' record is read again.
    ''' </summary>
    <System.ComponentModel.DisplayName("Created Date Time")>
    <RadPropertyKey(FreshPlatformReportFilterMap.TABLE_NAME, FreshPlatformReportFilterMap.FieldNames.CreatedDateTime)>
    <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            ' A row that AddNew never touched has no value here, because mDataTableInit gives this
            ' column no default. It reads as DateTime.MinValue rather than throwing.
            If IsDBNull(mDataRow(FreshPlatformReportFilterMap.FieldNames.CreatedDateTime)) Then
                Return DateTime.MinValue
            Else
                Return CDate(mDataRow(FreshPlatformReportFilterMap.FieldNames.CreatedDateTime))
            End If
        End Get
    End Property

    ''' <summary>
    ''' The row version that the update's WHERE clause compares. A successful local save overwrites
    ''' it from the command's output parameter, and a DBNull value reads as Nothing.
    ''' </summary>
    <System.ComponentModel.DisplayName("Concur Time Stamp")>
    <RadPropertyKey(FreshPlatformReportFilterMap.TABLE_NAME, FreshPlatformReportFilterMap.FieldNames.ConcurTimeStamp)>
    <System.ComponentModel.DataAnnotations.UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow(FreshPlatformReportFilterMap.FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return CType(mDataRow(FreshPlatformReportFilterMap.FieldNames.ConcurTimeStamp), Byte())
            End If
        End Get
        Set(ByVal value As Byte())
            mDataRow(FreshPlatformReportFilterMap.FieldNames.ConcurTimeStamp) = value
        End Set
    End Property

#End Region

#Region "Create, Clone and Record Exists Public Methods"

    ''' <summary>
    ''' Replaces the whole data row, so any unsaved edits on this instance are dropped. OldId 0 and
    ''' mbIsNew True make the next SaveRecord take the insert path.
    ''' </summary>
    Public Overrides Sub AddNew()
        Me.mbIsNew = True
        Me.OldId = 0
        Me.RecordIsDeleted = False
        Me.mDataRow = Me.CreateDataRow
        ' Uses the local machine clock, not the server date used by DeleteRecord.
        Me.mDataRow(FreshPlatformReportFilterMap.FieldNames.CreatedDateTime) = DateTime.Now

        ' Starts the record as not deleted, matching the check that RecordData and the DeletedDate
        ' setter use.
        Me.mDataRow(FreshPlatformReportFilterMap.FieldNames.DeletedDate) = Torvovia.Interfaces.Constants.EmptyDateValue

    End Sub

    ''' <summary>
    ''' Keeps every field of the current row but zeroes the key and marks the object new, so the
    ''' next save inserts a copy. ConcurTimeStamp is left as it was. On insert that parameter is
    ''' output only, so the old value is never sent.
    ''' </summary>
    Public Overrides Sub Clone()
        Me.mbIsNew = True
        Me.OldId = 0
        Me.mDataRow(FreshPlatformReportFilterMap.FieldNames.FreshPlatformReportFilterMapId) = 0

    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull gets False without a query. Any other value becomes an Id filter on a fresh
    ''' FilterArguments. Nothing converts to Id 0 on the way.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean

        If IsDBNull(value) Then
            Return False
        Else
            Dim filterArgs As New FreshPlatformReportFilterMap.FilterArguments
            With filterArgs
                ' ClearFilterParameters runs before Id is set, so the query uses only the id
                ' criterion added afterwards plus whatever the clear leaves behind.
                .ClearFilterParameters()
                .Id = value
            End With
            Return Me.RecordExists(filterArgs)
        End If

    End Function

#End Region

#Region "Data Row Methods"

    ''' <summary>
    ''' Builds a throwaway instance only to get a row from its data table, which carries this
    ''' class's column defaults. That row and the column list go to the base InitDataRow to
    ''' initialise the caller's row.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        Dim dataObject As New FreshPlatformReportFilterMap(Me.mSysArgs, Me.mDbTransaction)
        Dim defaultRow As System.Data.DataRow = dataObject.mDataTable.NewRow()
        Me.InitDataRow(dataRow, defaultRow, FreshPlatformReportFilterMap.FieldNames.ToArray)
    End Sub

    ''' <summary>
    ''' Pins the base generic lookup to Integer ids, matching the key column type.
    ''' </summary>
    Public Overloads Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FreshPlatformReportFilterMap.FieldNames.ToArray
    End Function

#End Region

#Region "Open and Save Record"

    ''' <summary>
    ''' An id that converts to 0, including Nothing, returns UnableToComplete with no database call.
    ''' A value CInt cannot convert, such as "abc", throws InvalidCastException instead of returning
    ''' a result.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As FreshPlatformReportFilterMap.FilterArguments
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.UnableToComplete, "Unable to open record where Id has not been specified.")
        Else
            filterArgs = New FreshPlatformReportFilterMap.FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id = value
            End With
            Return Me.OpenRecordByFilterArguments(filterArgs)
        End If
    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function


    Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult
        Return MyBase.SaveRecord
    End Function

    ''' <summary>
    ''' Saves this row and returns one MethodResult. Remote clients delegate the whole save. Local
    ''' clients validate, check the timestamp, run one SQL batch, then copy the key and new
    ''' timestamp back, audit, accept changes and optionally broadcast. broadCastEvents only
    ''' controls the Broadcast call.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult

        Dim myResult As IMethodResult
        Dim objArgs As IObjectEvents.zalbeRexAction

        Dim result As IMethodResult = New MethodResult

        'Event Args for Save
        If Me.mbIsNew Then
            ' Chosen before saving, because a successful insert clears mbIsNew later. An insert
            ' therefore still broadcasts and audits as Added, and an update as Updated.
            objArgs = IObjectEvents.zalbeRexAction.Added
        Else
            objArgs = IObjectEvents.zalbeRexAction.Updated
        End If

        ' Remote client types go to DalvaVanProvider. Every other client type takes the local SQL
        ' path under Case Else.
        Select Case Me.mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.SqlAzureClient, ISystemArguments.ClientTypeIndex.WebApiClient

                ' Remote clients hand the whole save to DalvaVanProvider. The local validation,
                ' concurrency check and id assignment below do not run for them.
                Dim saveRecordResult As New MethodResult
                ' Broadcast runs only when the provider reports success and broadCastEvents is
                ' True. It uses Me.ID as it stands after the provider call.
                If Me.mSysArgs.DalvaVanProvider.SaveRecordData(Me, saveRecordResult.ErrorMessage) Then
                    If broadCastEvents Then
                        'Broadcast Add or Edit event:
                        Broadcast(objArgs, Me.ID)
                    End If
                    saveRecordResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    saveRecordResult.Result = IMethodResult.MethodResultStatus.Failed
                End If

                myResult = saveRecordResult

            Case Else

                'Declare and Set 'ReOpenRequired' to false
                ReOpenRequired = False

                'Declare list of Validate Record Results 'errors'
                Dim errors As List(Of IValidateRecordResult)

                'Carry out generic column checks:
                errors = Me.ValidateRecord()

                'Carry out database by comparison column check:
                ValidateRecordUsingDatabase(errors)

                ' Order of outcomes: validation and concurrency errors come first, then an
                ' unchanged record returns Success without writing, and only a valid, changed
                ' record reaches the SQL below.
                If errors.Count > 0 Then
                    myResult = New MethodResult(errors)

                ElseIf Not Me.HasChanges Then
                    myResult = New MethodResult(IMethodResult.MethodResultStatus.Success)

                Else

                    Try
                        ' SaveRecordDbCommandCreate picks insert or update from mbIsNew, and the
                        ' same flag is passed as bIsInsert for the timestamp parameter, so the SQL
                        ' and parameter directions agree.
                        Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(Me.mDb, Me.mbIsNew)
                        Dim nRows As Integer = Data.ExecuteNonQuery(Me.mSysArgs, Me.mDbTransaction, myDbCommand)

                        'If nRows = 0 then the record has been modified by another user
                        If nRows = 0 Then
                            'Flag that the Reopen Method should be used before using this record again
                            ReOpenRequired = True
                            ' Returning here skips assigning the id, refreshing the timestamp,
                            ' auditing and AcceptChanges. The row keeps its pending edits and its
                            ' old timestamp, so another save without reopening fails the same way.
                            myResult = New MethodResult(IMethodResult.MethodResultStatus.Concurrency)
                            Return myResult
                        End If

                        ' If this record has been inserted into the database, we need to setup the Id for the record.
                        If Me.mbIsNew Then
                            ' ReturnId is filled by the insert batch's SCOPE_IDENTITY() select.
                            ' Reading it back gives the new object its database key before OldId
                            ' is copied from ID further down.
                            Me.mDataRow(FreshPlatformReportFilterMap.FieldNames.FreshPlatformReportFilterMapId) = CInt(Me.mDb.GetParameterValue(myDbCommand, "ReturnId"))
                        End If

                        'Save TimeStamp if TimeStamp Property is present
                        If FreshPlatformReportFilterMap.FieldNames.ConcurTimeStamp.Length > 0 Then
                            ' Copying the new row version back keeps the next update's WHERE
                            ' ConcurTimeStamp match valid. Without it, the following save of this
                            ' object would find no row and report Concurrency.
                            Me.mDataRow(FreshPlatformReportFilterMap.FieldNames.ConcurTimeStamp) = Me.mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
                        End If

                        ' The audit receives the same Added or Updated value chosen at the start,
                        ' and it runs before AcceptChanges and before the broadcast.
                        SaveRecordAudit(objArgs)

                        'Accept changes to the Data row.
                        Me.mDataRow.AcceptChanges()

                        If broadCastEvents Then
                            'Broadcast Add or Edit event:
                            Broadcast(objArgs, Me.ID)
                        End If

                        'Make sure object remains no longer 'IsNew'
                        Me.OldId = Me.ID
                        ' OldId now holds the stored key, which CreateUpdateDbCommand sends as
                        ' @WhereId next time. Clearing mbIsNew makes the next save an update.
                        Me.mbIsNew = False
                        result.Result = IMethodResult.MethodResultStatus.Success

                    Catch ex As Exception
                        ' Any exception in the try, whether from SQL, a cast or the audit, becomes
                        ' a failure result that carries the exception. Steps that ran before it,
                        ' such as assigning the id or AcceptChanges, are not undone.
                        result = New MethodResult("Error Saving Fresh Platform Report Filter Map", ex)
                    End Try

                    myResult = result

                End If

        End Select

        Return myResult

    End Function

#End Region

#Region "Save and Delete Check List Records"

    ''' <summary>
    ''' Synchronises the attribute types linked to one filter type. Example: parentId 5, checked {2,
    ''' 3} and unchecked {4} insert rows (5,2) and (5,3) if they are missing and delete (5,4) if it
    ''' exists. Processing stops at the first failed save or delete, and earlier changes stay.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As Torvovia.Interfaces.IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As Torvovia.Interfaces.IMethodResult


        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.SqlAzureClient, ISystemArguments.ClientTypeIndex.WebApiClient

                ' Remote clients hand the whole set to the provider, which reports a single
                ' success or failure.
                Dim checkedListResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, checkedListResult.ErrorMessage) Then
                    checkedListResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    checkedListResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return checkedListResult

            Case Else


                ' parentId is the filter type id, and each checked or unchecked value is an
                ' attribute type id. CInt throws for values that are not numeric.
                Dim intParentId As Integer = CInt(parentId)

                Dim filterArgs As New FreshPlatformReportFilterMap.FilterArguments
                With filterArgs

                    For i As Integer = 0 To checkedValues.Length - 1
                        Dim intChildId As Integer = CInt(checkedValues(i))
                        .ClearFilterParameters()
                        .FreshPlatformReportFilterTypeId = intParentId
                        .FreshPlatformAttributeTypeId = intChildId
                        ' Existing pairs are left untouched, so only missing pairs are inserted.
                        ' Each insert reuses this object through AddNew, which replaces its
                        ' current row.
                        If Not Me.RecordExists(filterArgs) Then
                            Me.AddNew()
                            Me.FreshPlatformReportFilterTypeId = intParentId
                            Me.FreshPlatformAttributeTypeId = intChildId
                            ' Broadcasting is suppressed for each row. Any non-Success result,
                            ' including a validation or concurrency failure, is returned at once.
                            Dim result = Me.SaveRecord(False)
                            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return result
                            End If
                        End If
                    Next

                    For j As Integer = 0 To unCheckedValues.Length - 1
                        Dim intChildId As Integer = CInt(unCheckedValues(j))
                        .ClearFilterParameters()
                        .FreshPlatformReportFilterTypeId = intParentId
                        .FreshPlatformAttributeTypeId = intChildId
                        If Me.RecordExists(filterArgs) Then
                            ' EnforceDelete is set on this object and not reset here, so it stays
                            ' True for later delete calls on the same instance.
                            Me.EnforceDelete = True
                            ' Deletes with the same filter type and attribute type filter that
                            ' RecordExists just matched. Events are not broadcast and warnings are
                            ' ignored.
                            Dim result As IMethodResult = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If Not result.Result = IMethodResult.MethodResultStatus.Success Then
                                Return result
                            End If
                        End If
                    Next

                End With

                ' Reached only after both loops finish. Empty arrays give Success with nothing
                ' written.
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        End Select

    End Function

#End Region

#Region "Source Save Record Methods"

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The statement comes from mbIsNew, while bIsInsert only sets the timestamp parameter's
    ''' direction. Callers that pass a different bIsInsert get an insert or update statement whose
    ''' parameters do not match it.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand

        Dim myDbCommand As DbCommand

        If Me.mbIsNew Then
            myDbCommand = Me.CreateInsertDbCommand(myDb)
        Else
            myDbCommand = Me.CreateUpdateDbCommand(myDb)
        End If

        Me.SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        Return myDbCommand

    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand

        Dim strSQL As New StringBuilder
        strSQL.Append("INSERT INTO [dbo].[FreshPlatformReportFilterMap](")
        strSQL.Append(FreshPlatformReportFilterMap.DISPLAY_FIELDNAME)
        strSQL.Append(", " & FreshPlatformReportFilterMap.FieldNames.FreshPlatformAttributeTypeId)
        strSQL.Append(", " & FreshPlatformReportFilterMap.FieldNames.DeletedDate)
        strSQL.Append(") VALUES(")
        strSQL.Append(" @" & FreshPlatformReportFilterMap.FieldNames.FreshPlatformReportFilterTypeId)
        strSQL.Append(", @" & FreshPlatformReportFilterMap.FieldNames.FreshPlatformAttributeTypeId)
        strSQL.Append(", @" & FreshPlatformReportFilterMap.FieldNames.DeletedDate)
        strSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[FreshPlatformReportFilterMap] WHERE FreshPlatformReportFilterMapId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(strSQL.ToString)

    End Function

    ''' <summary>
    ''' The SET list comes from the base SaveRecordUpdateSQLGet. The WHERE clause needs both the
    ''' original key and the timestamp this object last read. If another save changed the row in
    ''' between, nothing matches, SaveRecord sees zero affected rows and returns Concurrency.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand

        Dim strSQL As New StringBuilder
        strSQL.Append("UPDATE [dbo].[FreshPlatformReportFilterMap] SET ")
        strSQL.Append(Me.SaveRecordUpdateSQLGet)
        strSQL.Append(" WHERE " & FreshPlatformReportFilterMap.FieldNames.FreshPlatformReportFilterMapId & " = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' Sets @ReturnId to the key and refreshes @ConcurTimeStamp, so SaveRecord reads both
        ' outputs the same way after an update as after an insert.
        strSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[FreshPlatformReportFilterMap] WHERE FreshPlatformReportFilterMapId=@WhereId")

        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(strSQL.ToString)
        ' @WhereId uses OldId, the key the row was loaded or last saved with, rather than the
        ' current ID column value.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, Me.OldId)

        Return myDbCommand

    End Function

    ''' <summary>
    ''' Parameter names equal the column names, so they line up with the @-placeholders in the
    ''' insert SQL.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)

        myDb.AddInParameter(myDbCommand, FreshPlatformReportFilterMap.DISPLAY_FIELDNAME, DbType.Int32, Me.FreshPlatformReportFilterTypeId)
        myDb.AddInParameter(myDbCommand, FreshPlatformReportFilterMap.FieldNames.FreshPlatformAttributeTypeId, DbType.Int32, Me.FreshPlatformAttributeTypeId)
        myDb.AddInParameter(myDbCommand, FreshPlatformReportFilterMap.FieldNames.DeletedDate, DbType.DateTime, Me.DeletedDate)

        ' The direct cast means the command must be a SqlCommand, and any other DbCommand type
        ' throws InvalidCastException here. One parameter serves both the WHERE match and the
        ' trailing SELECT that overwrites it.
        Dim ConcurTimeStampParameter As SqlParameter = CType(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)

        ' An insert has no earlier version to compare, so the parameter is output only. An update
        ' sends the current value for the WHERE match and receives the new one.
        If bIsInsert Then
            ConcurTimeStampParameter.Direction = ParameterDirection.Output
        Else
            ConcurTimeStampParameter.Direction = ParameterDirection.InputOutput
            ConcurTimeStampParameter.Value = Me.ConcurTimeStamp
        End If

        ' Output on both paths. The insert fills it from SCOPE_IDENTITY(), and the update echoes
        ' @WhereId.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

#End Region

#Region "Validation Methods"

    ''' <summary>
    ''' Only checks that both ids are non-zero, returning one error per zero id keyed by column
    ''' name. Example: filter type 3 with attribute type 0 gives a single error on
    ''' FreshPlatformAttributeTypeId. Existence of the referenced ids is not checked here.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of Torvovia.Interfaces.IValidateRecordResult)

        Dim errors As New List(Of Torvovia.Interfaces.IValidateRecordResult)


        If Me.FreshPlatformReportFilterTypeId = 0 Then
            errors.Add(New ValidateRecordResult(FreshPlatformReportFilterMap.DISPLAY_FIELDNAME, "Fresh Platform Report Filter Type must be specified."))
        End If

        If Me.FreshPlatformAttributeTypeId = 0 Then
            errors.Add(New ValidateRecordResult(FreshPlatformReportFilterMap.FieldNames.FreshPlatformAttributeTypeId, "Fresh Platform Attribute Type must be specified."))
        End If


        Return errors

    End Function

    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."


    ''' <summary>
    ''' Adds the concurrency error before any SQL runs. A stale record is caught either here or by
    ''' the update's zero row count in SaveRecord.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of Torvovia.Interfaces.IValidateRecordResult))

        'Check for concurrency:
        If Not Me.IsTimeStampCurrent Then
            errors.Add(New ValidateRecordResult(FreshPlatformReportFilterMap.FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If

    End Sub

    ''' <summary>
    ''' Builds a filter from OldId and the in-memory timestamp and lets the base overload answer.
    ''' The first branch skips the query entirely when the timestamp column name is empty.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If FreshPlatformReportFilterMap.FieldNames.ConcurTimeStamp.Length = 0 Then
            Return True
        Else
            Dim filterArgs As New FreshPlatformReportFilterMap.FilterArguments
            With filterArgs

                .ClearFilterParameters()
                .Id = Me.OldId
                .ConcurTimeStamp = Me.ConcurTimeStamp
            End With
            Return Me.IsTimeStampCurrent(filterArgs)
        End If
    End Function

#End Region

#Region "Delete Record Methods"

    ''' <summary>
    ''' Local clients open the record, check it, delete children, then hard-delete the row by id.
    ''' Remote clients pass the call, including EnforceDelete, to the provider. Broadcasting happens
    ''' only on success and only when broadCastEvents is True.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Equals(0) matches a boxed Integer zero. A zero of another numeric type, such as a Long,
        ' passes this check and reaches OpenRecord, where CInt turns it into 0 and the open is
        ' refused.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.UnableToComplete, "Unable to delete " & Me.ClassNameAsWords & " & record where " & FreshPlatformReportFilterMap.FieldNames.FreshPlatformReportFilterMapId & " has not been specified.")
        End If

        Dim deleteResult As IMethodResult

        Select Case Me.mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.SqlAzureClient, ISystemArguments.ClientTypeIndex.WebApiClient

                deleteResult = New MethodResult

                If Me.mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, deleteResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
                    End If
                    deleteResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    deleteResult.Result = IMethodResult.MethodResultStatus.Failed
                End If

                Return deleteResult

            Case Else

                Try

                    ' Opening first loads this object's row, so DeletedDate below belongs to the
                    ' record being deleted. A successful delete leaves that row loaded on this
                    ' instance.
                    deleteResult = Me.OpenRecord(value)

                    ' And and AndAlso share precedence and group left to right. This reads as
                    ' (opened AndAlso DeletedDate before server date) And Not EnforceDelete. So a
                    ' record whose DeletedDate is earlier than the server date returns Success
                    ' without further SQL, unless EnforceDelete is set.
                    If deleteResult.Result = IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < Me.mSysArgs.GetServerDate(Me.mDbTransaction) And Not Me.EnforceDelete Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If

                    If deleteResult.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return deleteResult
                    End If

                    ' Check that there are no other records that would prevent this record from deletion.
                    deleteResult = Me.DeleteRecordOK(value, True)
                    If deleteResult.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return deleteResult
                    End If

                    ' DeleteChildren in this class returns Success, so this step never stops the
                    ' delete.
                    deleteResult = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If deleteResult.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return deleteResult
                    End If

                    ' Delete the record as all other dependency records have been removed.

                    Dim filterArgs As New FreshPlatformReportFilterMap.FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id = value
                    End With

                    ' The statement comes from the base CreateDeleteDbCommand with an id filter.
                    ' The affected row count is not checked, so a row that has already gone still
                    ' ends in Success.
                    Using myDbCommand As DbCommand = Me.CreateDeleteDbCommand(filterArgs)
                        Data.ExecuteNonQuery(Me.mSysArgs, Me.mDbTransaction, myDbCommand)
                    End Using
                    ' Set only after the SQL has run, so an exception leaves the flag unchanged.
                    ' The audit and broadcast follow.
                    Me.RecordIsDeleted = True

                    Me.DeleteRecordAudit()
                    If broadCastEvents Then
                        ' Now broadcast the event.
                        Me.Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
                    End If

                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                Catch ex As Exception
                    If TypeOf ex Is SqlException Then
                        Dim sqlEx As SqlException = CType(ex, SqlException)
                        ' Only SQL errors with this Number get the foreign-key wording.
                        ' Every other failure gets the generic message below.
                        If sqlEx.Number = 547 Then
                            Return New MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        End If
                    End If
                    Return New MethodResult("Error Deleting 'Fresh Platform Report Filter Map' Record: " & ex.Message, ex)

                End Try
        End Select

    End Function

    ''' <summary>
    ''' Decides whether a record may be deleted. Remote clients ask the provider. Locally no
    ''' dependency query runs: the result starts as UnableToComplete, and the message checks only
    ''' see what the MethodResult constructor put there.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult


        Dim result As New MethodResult(IMethodResult.MethodResultStatus.UnableToComplete)

        Select Case Me.mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.SqlAzureClient, ISystemArguments.ClientTypeIndex.WebApiClient

                If Me.mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.UnableToComplete
                End If

                Return result

            Case Else


                Dim dispname As String = Me.ClassNameAsWords

                If Len(result.ErrorMessage) > 0 Then
                    Return result
                End If

                ' With ignoreWarnings a fresh Success is returned as soon as the error check
                ' passes, so warning text is not examined.
                If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                If Len(result.WarningMessage) > 0 Then
                    Return result
                End If

                ' Reached when neither message has text, turning the initial UnableToComplete into
                ' Success.
                result.Result = IMethodResult.MethodResultStatus.Success
                Return result
        End Select

    End Function

    ''' <summary>
    ''' The worker instance passed to the base is built from mSysArgs alone, without this object's
    ''' transaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        Return Me.DeleteRecordsByIds(New FreshPlatformReportFilterMap(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Uses a default FilterArguments, which keeps the deleted-date parameter its constructor adds.
    ''' Events are not broadcast and warnings are not ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As FreshPlatformReportFilterMap.FilterArguments
        filterArgs = New FreshPlatformReportFilterMap.FilterArguments
        Return Me.DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' No child tables are handled for this class, so the result is Success. The try guards only
    ''' the construction of that result.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        Try

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Fresh Platform Report Filter Map", ex)
        End Try

    End Function

    ''' <summary>
    ''' With EnforceDelete set, ClearFilterParameters runs on the new filter before the caller adds
    ''' its own criteria. Otherwise the filter keeps what its constructor added.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FreshPlatformReportFilterMap.FilterArguments
        Dim filterArgs As New FreshPlatformReportFilterMap.FilterArguments
        If Me.EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

    ''' <summary>
    ''' Deletes the map rows for one filter type. For example, value 5 targets every (5, x) pair
    ''' that the filter matches.
    ''' </summary>
    Public Function DeleteRecordsByFreshPlatformReportFilterTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FreshPlatformReportFilterMap.FilterArguments = Me.GetDeleteFilterArguments
        With filterArgs
            .FreshPlatformReportFilterTypeId = value
        End With
        Return Me.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

#End Region

#Region "ReActivate Record Methods"

    ''' <summary>
    ''' Works on a separate instance, so this object's loaded row is untouched. Any failed open or
    ''' save throws InvalidOperationException with the result's message. The first check returns at
    ''' once if the deleted-date column name is empty.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)

        If FreshPlatformReportFilterMap.FieldNames.DeletedDate.Length = 0 Then
            Return
        End If

        Dim myDataObject As New FreshPlatformReportFilterMap(Me.mSysArgs, Me.mDbTransaction)
        Dim result As IMethodResult

        result = myDataObject.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New InvalidOperationException(result.ErrorMessage)
        End If

        ' Captured before the reset below. A record deleted at 10:30 passes 10:29 to
        ' ReActivateChildRecords.
        Dim originalDeletedDate As DateTime = myDataObject.DeletedDate.AddMinutes(-1)

        ' Going through the property setter also clears RecordIsDeleted on the helper before it is
        ' saved.
        myDataObject.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
        result = myDataObject.SaveRecord
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New InvalidOperationException(result.ErrorMessage)
        End If

        Me.ReActivateChildRecords(value, originalDeletedDate)

    End Sub

    ''' <summary>
    ''' There are no child records to reactivate for this class, so the date passed in is not used.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

    End Sub

#End Region

#Region "List Methods"


    ''' <summary>
    ''' One query loads the rows, and each row goes into its own instance that shares this object's
    ''' system arguments and transaction. There is no remote-client branch, so this always queries
    ''' through Data.
    ''' </summary>
    Public Function ListByFilterArguments(ByVal filterArgs As IFilterArguments) As List(Of FreshPlatformReportFilterMap)
        Dim qList As New List(Of FreshPlatformReportFilterMap)
        Dim dat As DataTable


        Dim sql As String = FreshPlatformReportFilterMap.FieldNames.OpenRecordSelect
        Dim sqlGroup As String = String.Empty
        Using myDbCommand As DbCommand = Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, sql, sqlGroup)
            dat = Data.ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, myDbCommand)
        End Using
        For Each dr As DataRow In dat.Rows
            Dim mapRecord As New FreshPlatformReportFilterMap(Me.mSysArgs, Me.mDbTransaction)
            mapRecord.OpenRecordByDataRow(dr)
            qList.Add(mapRecord)
        Next
        Return qList

    End Function

    ''' <summary>
    ''' Loads every matching row into memory first. LINQ applied to the returned IQueryable runs
    ''' over that array, not as SQL.
    ''' </summary>
    Public Function FreshPlatformReportFilterMaps() As IQueryable(Of FreshPlatformReportFilterMap)
        Return Me.FreshPlatformReportFilterMaps(New FreshPlatformReportFilterMap.FilterArguments)
    End Function

    Private Function FreshPlatformReportFilterMaps(ByVal filterArgs As IFilterArguments) As IQueryable(Of FreshPlatformReportFilterMap)
        Dim qList As New List(Of FreshPlatformReportFilterMap)
        Dim dat As DataTable


        Dim sql As String = FreshPlatformReportFilterMap.FieldNames.OpenRecordSelect
        Dim sqlGroup As String = String.Empty
        Using myDbCommand As DbCommand = Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, sql, sqlGroup)
            dat = Data.ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, myDbCommand)
        End Using
        For Each dr As DataRow In dat.Rows
            Dim mapRecord As New FreshPlatformReportFilterMap(Me.mSysArgs, Me.mDbTransaction)
            mapRecord.OpenRecordByDataRow(dr)
            qList.Add(mapRecord)
        Next
        Return qList.ToArray.AsQueryable
    End Function

    ''' <summary>
    ''' Starts from a default filter, so the constructor's deleted-date parameter applies.
    ''' </summary>
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FreshPlatformReportFilterMap.FilterArguments)
    End Function

    ''' <summary>
    ''' Returns the key and the filter type id under a display alias, sorted by that id.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT FreshPlatformReportFilterMapId, FreshPlatformReportFilterTypeId As [Fresh Platform Report Filter Type] FROM [dbo].[FreshPlatformReportFilterMap]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY FreshPlatformReportFilterTypeId"

    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable


        ' Remote clients pass the filter straight to DalvaVanProvider, so the
        ' OptionalStringArgument check below applies only to local clients.
        Select Case Me.mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.SqlAzureClient, ISystemArguments.ClientTypeIndex.WebApiClient

                Return Me.mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else

                Dim sql As String
                Dim sqlOrderBy As String
                Dim sqlGroupBy As String

                ' VB string comparison treats Nothing as equal to "", so an unset
                ' OptionalStringArgument takes this case. Any other text throws
                ' NotImplementedException.
                Select Case filterArgs.OptionalStringArgument

                    Case ""
                        sql = LIST_SQL
                        sqlOrderBy = LIST_SQL_ORDER_BY
                        sqlGroupBy = ""

                    Case Else
                        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")

                End Select

                ' The WHERE text comes from the filter arguments and goes to Data.CreateCommand
                ' together with the filter object itself.
                Dim filter As String = Data.CreateWhereFromArrayList(filterArgs)
                Using myDbCommand As DbCommand = Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, sql, filter, sqlOrderBy, sqlGroupBy)
                    Return Data.ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, myDbCommand)
                End Using

        End Select

    End Function

    ''' <summary>
    ''' Starts from a default filter, so the constructor's deleted-date parameter applies.
    ''' </summary>
    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return Me.FetchListForComboControl(New FreshPlatformReportFilterMap.FilterArguments)
    End Function

    Public Overrides Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable

        Dim sql As String
        Dim sqlOrderBy As String
        Dim sqlGroupBy As String

        Select Case filterArgs.OptionalStringArgument

            Case ""
                sqlGroupBy = ""
                sqlOrderBy = ""

                ' LEFT OUTER JOIN keeps map rows whose filter type id has no matching
                ' FreshPlatformReportFilterType row. Their description comes back NULL, and with
                ' ascending order SQL Server sorts those first.
                sql = "SELECT  [dbo].[FreshPlatformReportFilterMap].FreshPlatformReportFilterMapId As [ID], [dbo].[FreshPlatformReportFilterType].FreshPlatformReportFilterTypeDescription AS [Fresh Platform Report Filter Type] FROM [dbo].[FreshPlatformReportFilterMap] " & _
                    " LEFT OUTER JOIN [dbo].[FreshPlatformReportFilterType] ON [dbo].[FreshPlatformReportFilterMap].FreshPlatformReportFilterTypeId = [dbo].[FreshPlatformReportFilterType].FreshPlatformReportFilterTypeId"

                sqlOrderBy = " ORDER BY dbo.FreshPlatformReportFilterType.FreshPlatformReportFilterTypeDescription ASC"

            Case Else

                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim filter As String = Data.CreateWhereFromArrayList(filterArgs)

        Return Me.FetchListForComboControl(filterArgs, sql, filter, sqlOrderBy, sqlGroupBy)


    End Function

    ''' <summary>
    ''' GetMappedFieldNames fills the column list, which starts empty. The row counts as unique only
    ''' if no other row in the table matches it on those columns.
    ''' </summary>
    Public Overridable Function FetchListTestUnique( _
                        ByVal datTable As System.Data.DataTable, _
                        ByVal row As System.Data.DataRow) As Boolean

        Dim foundColumnNames() As String = {}
        foundColumnNames = Me.GetMappedFieldNames(foundColumnNames)
        Return Data.IsRecordUniqueInDataTable(datTable, row, foundColumnNames)

    End Function


    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
        Dim sqlOrderBy As String = String.Empty
        Return Me.FetchList(filterArgs, sqlOrderBy)
    End Function

    ''' <summary>
    ''' Unlike the combo list, this uses an INNER JOIN, so map rows without a matching filter type
    ''' are left out. A Nothing filter becomes a default one, and orderBySql passes through
    ''' unchanged (empty from the one-argument overload).
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal orderBySql As String) As Object

        If filterArgs Is Nothing Then
            filterArgs = New FreshPlatformReportFilterMap.FilterArguments
        End If

        Dim sql As String
        Dim sqlGroupBy As String

        Select Case filterArgs.OptionalStringArgument

            Case ""
                sql = "SELECT [dbo].[FreshPlatformReportFilterMap].FreshPlatformReportFilterMapId AS [ID], dbo.FreshPlatformReportFilterType.FreshPlatformReportFilterTypeId, dbo.FreshPlatformReportFilterType.FreshPlatformReportFilterTypeDescription AS [Fresh Platform Report Filter Type], [dbo].[FreshPlatformReportFilterMap].FreshPlatformAttributeTypeId AS [Fresh Platform Attribute Type], [dbo].[FreshPlatformReportFilterMap].DeletedDate AS [Deleted Date], [dbo].[FreshPlatformReportFilterMap].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[FreshPlatformReportFilterMap]  INNER JOIN dbo.FreshPlatformReportFilterType ON [dbo].[FreshPlatformReportFilterMap].[FreshPlatformReportFilterTypeId] = dbo.FreshPlatformReportFilterType.[FreshPlatformReportFilterTypeId]"
                sqlGroupBy = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim filter As String = Data.CreateWhereFromArrayList(filterArgs)

        Return Me.FetchList(filterArgs, sql, filter, orderBySql, sqlGroupBy)
    End Function

    ''' <summary>
    ''' Locally, Case Else is the only case, so every fetchName throws NotImplementedException. Only
    ''' remote clients can return a data set here.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataSet

        Select Case Me.mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.SqlAzureClient, ISystemArguments.ClientTypeIndex.WebApiClient

                Return Me.mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else

                Select Case fetchName


                    Case Else
                        Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)

                End Select

        End Select
    End Function


    ''' <summary>
    ''' Locally, every methodName returns False and sets errmsg. Only the remote provider can
    ''' perform an operation.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

        Select Case Me.mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.SqlAzureClient, ISystemArguments.ClientTypeIndex.WebApiClient

                Return Me.mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

            Case Else

                Select Case methodName


                    'As not handled above:
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False


                End Select

        End Select

    End Function

    ''' <summary>
    ''' Same pattern as the string overload: every local fetchName returns False with errMsg set.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean

        Select Case Me.mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.SqlAzureClient, ISystemArguments.ClientTypeIndex.WebApiClient

                Return Me.mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

            Case Else

                Select Case fetchName

                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function


    ''' <summary>
    ''' No FilterArguments object is created, so the default deleted-date parameter its constructor
    ''' adds is not part of this call.
    ''' </summary>
    Public Function ListAsFreshPlatformReportFilterMaps() As List(Of FreshPlatformReportFilterMap)
        Return Me.ListAsFreshPlatformReportFilterMaps(Nothing)
    End Function

    Private Function ListAsFreshPlatformReportFilterMaps(ByVal filterArgs As IFilterArguments) As List(Of FreshPlatformReportFilterMap)
        Dim qList As New List(Of FreshPlatformReportFilterMap)
        Dim dat As DataTable


        Dim sql As String = FreshPlatformReportFilterMap.FieldNames.OpenRecordSelect
        Dim sqlGroup As String = String.Empty
        Using myDbCommand As DbCommand = Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, sql, sqlGroup)
            dat = Data.ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, myDbCommand)
        End Using
        For Each dr As DataRow In dat.Rows
            Dim mapRecord As New FreshPlatformReportFilterMap(Me.mSysArgs, Me.mDbTransaction)
            mapRecord.OpenRecordByDataRow(dr)
            qList.Add(mapRecord)
        Next
        Return qList

    End Function

    ''' <summary>
    ''' Each row from the base FetchListWithProperties call becomes its own instance that shares
    ''' this object's system arguments and transaction.
    ''' </summary>
    Public Function ListAsFreshPlatformReportFilterMapsWithProperties(filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of FreshPlatformReportFilterMap)
        Dim qList As New List(Of FreshPlatformReportFilterMap)
        Dim datTable As DataTable

        datTable = MyBase.FetchListWithProperties(filterArgs, propertyList)
        For Each datRow As DataRow In datTable.Rows
            Dim mapRecord As New FreshPlatformReportFilterMap(Me.mSysArgs, Me.mDbTransaction)
            mapRecord.OpenRecordByDataRow(datRow)
            qList.Add(mapRecord)
        Next datRow
        Return qList
    End Function


#End Region

#Region "FilterList Methods"


    ''' <summary>
    ''' Combines a type filter with DeletedDate &gt;= the given date. For example, value 5 and date
    ''' D return type 5 maps whose DeletedDate is D or later, as an in-memory IQueryable.
    ''' </summary>
    Public Function FreshPlatformReportFilterMapsByFreshPlatformReportFilterTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of FreshPlatformReportFilterMap)
        Dim filterArgs As New FreshPlatformReportFilterMap.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FreshPlatformReportFilterTypeId = value
        Return Me.FreshPlatformReportFilterMaps(filterArgs)
    End Function

    ''' <summary>
    ''' Same type and deleted-date filter, returned through ListAsDataTable, so remote clients get
    ''' it from the provider.
    ''' </summary>
    Public Function ListAsDataTableByFreshPlatformReportFilterTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FreshPlatformReportFilterMap.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FreshPlatformReportFilterTypeId = value
        Return Me.ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Same type and deleted-date filter, returned as a List of loaded instances.
    ''' </summary>
    Public Function ListAsFreshPlatformReportFilterMapsByFreshPlatformReportFilterTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of FreshPlatformReportFilterMap)
        Dim filterArgs As New FreshPlatformReportFilterMap.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FreshPlatformReportFilterTypeId = value
        Return Me.ListAsFreshPlatformReportFilterMaps(filterArgs)
    End Function

    ''' <summary>
    ''' Same type and deleted-date filter, fed to the combo query with its LEFT OUTER JOIN.
    ''' </summary>
    Public Function FetchListForComboControlByFreshPlatformReportFilterTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FreshPlatformReportFilterMap.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FreshPlatformReportFilterTypeId = value
        Return Me.FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Filters only by DeletedDate &gt;= value. The result is an in-memory IQueryable.
    ''' </summary>
    Public Function FreshPlatformReportFilterMapsByDeletedDate(ByVal value As DateTime) As IQueryable(Of FreshPlatformReportFilterMap)
        Dim filterArgs As New FreshPlatformReportFilterMap.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.FreshPlatformReportFilterMaps(filterArgs)
    End Function

    ''' <summary>
    ''' DeletedDate &gt;= value, returned through ListAsDataTable.
    ''' </summary>
    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New FreshPlatformReportFilterMap.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' DeletedDate &gt;= value, returned as a List of loaded instances.
    ''' </summary>
    Public Function ListAsFreshPlatformReportFilterMapsByDeletedDate(ByVal value As DateTime) As List(Of FreshPlatformReportFilterMap)
        Dim filterArgs As New FreshPlatformReportFilterMap.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.ListAsFreshPlatformReportFilterMaps(filterArgs)
    End Function

    ''' <summary>
    ''' DeletedDate &gt;= value, fed to the combo query.
    ''' </summary>
    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New FreshPlatformReportFilterMap.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.FetchListForComboControl(filterArgs)
    End Function

#End Region

#Region "RecordCount Methods"

    ''' <summary>
    ''' The base RecordCount counts with the same type and deleted-date filter that the list
    ''' variants use.
    ''' </summary>
    Public Function RecordCountByFreshPlatformReportFilterTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As New FreshPlatformReportFilterMap.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FreshPlatformReportFilterTypeId = value
        Return Me.RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' Counts rows with DeletedDate &gt;= value.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
        Dim filterArgs As New FreshPlatformReportFilterMap.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.RecordCount(filterArgs)
    End Function

#End Region


#Region "Filter Arguments Object"

    ''' <summary>
    ''' Holds the column criteria used by queries. Each property records a filter keyed by table and
    ''' column through SetFilter, using an operator that defaults to "=". Each getter returns the
    ''' stored value, or 0, DateTime.MinValue or Nothing when none is set.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        Public Sub New()
            ' Every new filter of this type starts with the default deleted-date parameter on this
            ' table's DeletedDate column.
            Me.AddDefaultDeletedDateParameter(FreshPlatformReportFilterMap.TABLE_NAME, FreshPlatformReportFilterMap.FieldNames.DeletedDate)
        End Sub

        ''' <summary>
        ''' arithOperator only affects the setter. The getter ignores it and reads whatever value is
        ''' stored for the column.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(FreshPlatformReportFilterMap.TABLE_NAME, FreshPlatformReportFilterMap.FieldNames.FreshPlatformReportFilterMapId, 0)
            End Get
            Set(ByVal Value As Integer)
                MyBase.SetFilter(FreshPlatformReportFilterMap.TABLE_NAME, FreshPlatformReportFilterMap.FieldNames.FreshPlatformReportFilterMapId, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property FreshPlatformReportFilterTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(FreshPlatformReportFilterMap.TABLE_NAME, FreshPlatformReportFilterMap.DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal Value As Integer)
                MyBase.SetFilter(FreshPlatformReportFilterMap.TABLE_NAME, FreshPlatformReportFilterMap.DISPLAY_FIELDNAME, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property FreshPlatformAttributeTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(FreshPlatformReportFilterMap.TABLE_NAME, FreshPlatformReportFilterMap.FieldNames.FreshPlatformAttributeTypeId, 0)
            End Get
            Set(ByVal Value As Integer)
                MyBase.SetFilter(FreshPlatformReportFilterMap.TABLE_NAME, FreshPlatformReportFilterMap.FieldNames.FreshPlatformAttributeTypeId, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(FreshPlatformReportFilterMap.TABLE_NAME, FreshPlatformReportFilterMap.FieldNames.DeletedDate, DateTime.MinValue)
            End Get
            Set(ByVal Value As DateTime)
                MyBase.SetFilter(FreshPlatformReportFilterMap.TABLE_NAME, FreshPlatformReportFilterMap.FieldNames.DeletedDate, DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from-to range on DeletedDate through the base SetDateRange.
        ''' </summary>
        Public Overloads Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            MyBase.SetDateRange(FreshPlatformReportFilterMap.TABLE_NAME, FreshPlatformReportFilterMap.FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(FreshPlatformReportFilterMap.TABLE_NAME, FreshPlatformReportFilterMap.FieldNames.CreatedDateTime, DateTime.MinValue)
            End Get
            Set(ByVal Value As DateTime)
                MyBase.SetFilter(FreshPlatformReportFilterMap.TABLE_NAME, FreshPlatformReportFilterMap.FieldNames.CreatedDateTime, DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from-to range on CreatedDateTime through the base SetDateRange.
        ''' </summary>
        Public Overloads Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            MyBase.SetDateRange(FreshPlatformReportFilterMap.TABLE_NAME, FreshPlatformReportFilterMap.FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' IsTimeStampCurrent sets this together with Id to ask whether the stored row still
        ''' carries this version.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return Me.GetFilterValue(Of Byte())(FreshPlatformReportFilterMap.TABLE_NAME, FreshPlatformReportFilterMap.FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal Value As Byte())
                MyBase.SetFilter(FreshPlatformReportFilterMap.TABLE_NAME, FreshPlatformReportFilterMap.FieldNames.ConcurTimeStamp, DbType.Binary, Value, arithOperator)
            End Set
        End Property


    End Class

#End Region

#Region "Children and Parent Lists"


#End Region

#Region "Public Constructors"


    ''' <summary>
    ''' The constructors pass their arguments straight to the base. The overloads without sysArgs or
    ''' a transaction leave those to the base class.
    ''' </summary>
    Sub New()
        MyBase.New()
    End Sub

    Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

#End Region

#Region "Base Class Implementation"

    ''' <summary>
    ''' ClassNameAsWords feeds the error and delete messages, and UsesDeletedDate tells the base
    ''' class this table has a DeletedDate column.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)

        Me.ClassNameAsWords = FreshPlatformReportFilterMap.ClassNameToText

        Me.UsesDeletedDate = True
    End Sub

    ''' <summary>
    ''' Must list the same columns as OpenRecordSelect and FieldNames.ToArray.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  FreshPlatformReportFilterMapId, FreshPlatformReportFilterTypeId, FreshPlatformAttributeTypeId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[FreshPlatformReportFilterMap]"
    End Function

    ''' <summary>
    ''' Exposes the row as a dictionary and rebuilds object state from one. The setter derives
    ''' OldId, mbIsNew and RecordIsDeleted from the copied values rather than keeping earlier flags.
    ''' </summary>
    Public Overrides Property RecordData As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            ' Without an existing row, NewData creates one before the values are copied in.
            If mDataRow Is Nothing Then
                NewData()
            End If

            Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID
            ' The key must be present. CInt of DBNull throws InvalidCastException here, unlike the
            ' ID getter. A key of 0 marks the record new, so the next save inserts it.
            mbIsNew = (CInt(mDataRow(FreshPlatformReportFilterMap.FieldNames.FreshPlatformReportFilterMapId)) = 0)
            ' Uses the same EmptyDateValue test as the DeletedDate setter.
            RecordIsDeleted = (DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)

        End Set
    End Property

    ''' <summary>
    ''' Defines the in-memory columns in ToArray's order. Both id columns and the attribute column
    ''' default to 0, and DeletedDate defaults to EmptyDateValue.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()

        mDataTable = New DataTable()

        With mDataTable

            Dim column As DataColumn = New DataColumn(FreshPlatformReportFilterMap.FieldNames.FreshPlatformReportFilterMapId, GetType(Integer))
            column.DefaultValue = 0
            .Columns.Add(column)

            column = New DataColumn(FreshPlatformReportFilterMap.DISPLAY_FIELDNAME, GetType(Integer))
            column.DefaultValue = 0
            .Columns.Add(column)


            column = New DataColumn(FreshPlatformReportFilterMap.FieldNames.FreshPlatformAttributeTypeId, GetType(Integer))
            column.DefaultValue = 0
            .Columns.Add(column)
            column = New DataColumn(FreshPlatformReportFilterMap.FieldNames.DeletedDate, GetType(DateTime))
            column.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(column)

            ' No default here, so a new row reads DBNull until AddNew sets the time. The
            ' CreatedDateTime getter maps that to DateTime.MinValue.
            column = New DataColumn(FreshPlatformReportFilterMap.FieldNames.CreatedDateTime, GetType(DateTime))
            .Columns.Add(column)

            ' Byte array column for the row version. The ConcurTimeStamp getter maps an empty
            ' value to Nothing.
            column = New DataColumn(FreshPlatformReportFilterMap.FieldNames.ConcurTimeStamp, GetType(Byte()))
            column.DefaultValue = Nothing
            .Columns.Add(column)

        End With

    End Sub


#End Region

End Class
