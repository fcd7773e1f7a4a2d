' Stores and queries link records that pair a LocationRowId with a LocationColumnId in the
' [dbo].[LocationRowToLocationColumn] table, and each instance holds one such record in the
' inherited mDataRow. SaveRecord(Boolean), SaveCheckedListData, DeleteRecord, DeleteRecordOK,
' ListAsDataTable, FetchDataSet and both PerformGenericOperation overloads branch on
' mSysArgs.ClientType. For SmartClient and WebServiceServer they hand the call to
' mSysArgs.DalvaVanProvider; for every other type they build SQL here and run it on mDb within
' mDbTransaction. Updates compare ConcurTimeStamp for optimistic concurrency, while OldId and
' mbIsNew decide whether a save inserts or updates and which row it targets. The nested
' FilterArguments supplies typed WHERE conditions, and FieldNames keeps the shared column list.
Option Strict On
Option Explicit On

Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Data.Common
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports DorleZa.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.CoolstoreMap


''' <summary>
''' The DataContract attribute lets the type be serialized by the WCF data contract serializer.
''' State lives in the inherited mDataRow, whose columns come from mDataTableInit. OldId holds the
''' key an UPDATE must match. mbIsNew selects INSERT or UPDATE and is cleared only after a
''' successful direct save.
''' </summary>
<System.Runtime.Serialization.DataContract()> _
Public Class LocationRowToLocationColumn
    Inherits BaseBusinessClass


    Public Const DISPLAY_FIELDNAME As String = "LocationRowId"
    Public Const ClassNameToText As String = "Location Row To Location Column"

    ''' <summary>
    ''' Used in the INSERT and UPDATE text and as the table key for every FilterArguments condition
    ''' and RadPropertyKey attribute, so it must match the bracketed form those callers expect.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[LocationRowToLocationColumn]"

    ''' <summary>
    ''' Cached related objects built on first read of LocationRow or LocationColumn. They are reused
    ''' and reopened only when the stored foreign key no longer matches their ID.
    ''' </summary>
    Private _locationRow As LocationRow
    Private _locationColumn As LocationColumn
    Public SkipDbUniquesness As Boolean ' if true do not carry out the objects own logic around duplicate detection as this will be done in the database server calculated column

    ''' <summary>
    ''' Attached to the ConcurTimeStamp field by ValidateRecordUsingDatabase when IsTimeStampCurrent
    ''' reports a mismatch.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' Field list for ListAsDataTable's direct path. The second column is LocationRowId under the
    ''' alias [Location Row]; LIST_SQL_ORDER_BY sorts by that raw id, not by a row code.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT LocationRowToLocationColumnId, LocationRowId As [Location Row] FROM [dbo].[LocationRowToLocationColumn]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY LocationRowId"

#Region "Method Overrides"

#Region "Filter Arguments Object"

    ''' <summary>
    ''' Overrides base class function to create instance of LocationRowToLocationColumn filter argument object
    ''' </summary>
    ''' <returns>New Instance of filter argument object</returns>
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        ' Gives base-class callers a typed filter for this table whose constructor already holds
        ' the default DeletedDate parameter.
        Return New LocationRowToLocationColumn.FilterArguments
    End Function

    ''' <summary>
    ''' Maps a member used in a filter expression to its column name. "ID" becomes the
    ''' LocationRowToLocationColumnId key, and the other five supported names map to themselves. A
    ''' member named "LocationRowId" matches the DISPLAY_FIELDNAME case. Any other name, for example
    ''' a navigation property such as LocationRow, raises NotSupportedException with the member name
    ''' in the message.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As Reflection.MemberInfo) As String

        Select Case m.Name
            Case "ID"
                Return "LocationRowToLocationColumnId"
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "LocationColumnId"
                Return "LocationColumnId"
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

#End Region

    ''' <summary>
    ''' Returns False unconditionally, so this type reports the generic UI as disabled.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property


    ''' <summary>
    ''' Returns the unique description of this entity.
    ''' </summary>
    ''' <returns>The unique description for this object in string format</returns>
    Public Overrides Function ToString() As String
        ' Routes ToString through UniqueDescription, so list boxes and debuggers show the
        ' LocationRowId. A record linking row 12 shows as "12".
        Return Me.UniqueDescription
    End Function

    ''' <summary>
    ''' Gets a unique description for the location row to location column object.
    ''' </summary>
    ''' <value>A string containing the location row id of this entity</value>
    ''' <returns>The unique description for this object in string format</returns>
    ''' <remarks>Read-only</remarks>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            ' The result is only LocationRowId as text. The builder starts empty, so no separator
            ' is ever written before the single value.
            Dim sb As New System.Text.StringBuilder()

            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(Me.LocationRowId.ToString)

            Return sb.ToString
        End Get
    End Property

    ''' <summary>
    ''' Gets the fields to be searched when performing a "Find" operation
    ''' </summary>
    ''' <value>A semi-colon delimited string containing the name(s) of the fields to search</value>
    ''' <returns>A semi-colon delimited string containing the name(s) of the fields to search</returns>
    ''' <remarks>Read-only</remarks>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            ' An empty string means no fields are offered for a Find search on this type.
            Return ""
        End Get
    End Property

    ''' <summary>
    ''' The primary key and the value member are the same identity column, so bound controls hand
    ''' back the record id.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "LocationRowToLocationColumnId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "LocationRowToLocationColumnId"
        End Get
    End Property

    ''' <summary>
    ''' Bound lists display the LocationRowId number, not a location row code.
    ''' FetchListForComboControl joins to LocationRow for the code instead.
    ''' </summary>
    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property


#End Region

#Region "Public Read-Only Properties"

    ''' <summary>
    ''' Defers entirely to the base implementation; no field of this class affects the result.
    ''' </summary>
    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

#End Region

#Region "Properties"

    ''' <summary>
    ''' Gets or sets the unique location row to location column identifier.
    ''' </summary>
    ''' <value>An integer containing the Id of this location row to location column</value>
    ''' <remarks>Read-Write</remarks>
    Public Overrides Property ID As Object
        Get
            ' A DBNull key reads as 0. That matches the column default, which OpenRecord rejects
            ' and the RecordData setter treats as a new record.
            If IsDBNull(mDataRow("LocationRowToLocationColumnId")) Then
                Return 0
            Else
                Return mDataRow("LocationRowToLocationColumnId")
            End If
        End Get
        Set(ByVal Value As Object)
            ' Both Nothing and DBNull are stored as DBNull. The getter then reports 0 for either.
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow("LocationRowToLocationColumnId") = System.DBNull.Value
            Else
                mDataRow("LocationRowToLocationColumnId") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the location row identifier, this is the foriegn key referencing the LocationRow record.
    ''' </summary>
    ''' <value>The LocationRowId property gets/sets the value of the LocationRowId</value>
    ''' <returns>An integer containing the LocationRowId</returns>
    ''' <remarks></remarks>
    <DisplayName("Location Row")>
    <RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)>
    <Required(ErrorMessage:="Location Row is required")>
    <UIHint("DDLLocationRows")>
    <RadListFilter(True)>
    Public Property LocationRowId() As Integer
        Get
            ' The column defaults to -1 on a fresh row, so an unset LocationRowId reads as -1, not
            ' 0. CInt would throw InvalidCastException if the cell held DBNull.
            Return CInt(mDataRow(LocationRowToLocationColumn.DISPLAY_FIELDNAME))
        End Get
        Set(ByVal Value As Integer)

            mDataRow(LocationRowToLocationColumn.DISPLAY_FIELDNAME) = Value
        End Set
    End Property

    ''' <summary>
    ''' Lazily builds a LocationRow on the same sysArgs and transaction, starting as a blank new
    ''' record. Each read then realigns it with the current LocationRowId, so repeated reads with an
    ''' unchanged id cost no query.
    ''' </summary>
    Public ReadOnly Property LocationRow() As LocationRow
        Get
            If _locationRow Is Nothing Then
                _locationRow = New LocationRow(mSysArgs, mDbTransaction)
                _locationRow.AddNew()
            End If
            With _locationRow
                ' Example: the cached object has ID 3 and LocationRowId is now 5, so OpenRecord(5)
                ' reloads it. If both are 5, the cached object is returned as is.
                If CInt(.ID) <> LocationRowId Then
                    ' -1 is the column default for an unset LocationRowId, so the cached object is
                    ' reset to a blank new record rather than opened.
                    If LocationRowId = -1 Then
                        .AddNew()
                    Else
                        Dim res As IMethodResult = .OpenRecord(LocationRowId)
                        If res.Result <> IMethodResult.MethodResultStatus.Successful Then
                            ' The cache is dropped before throwing, so the next read starts with a
                            ' fresh object instead of one left half-loaded.
                            _locationRow = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & res.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _locationRow
        End Get
    End Property

    ''' <summary>
    ''' Gets or sets the location column identifier, this is the foriegn key referencing the LocationColumn record.
    ''' </summary>
    ''' <value>The LocationColumnId property gets/sets the value of the LocationColumnId</value>
    ''' <returns>An integer containing the LocationColumnId</returns>
    ''' <remarks></remarks>
    <DisplayName("Location Column")>
    <RadPropertyKey(TABLE_NAME, "LocationColumnId")>
    <Required(ErrorMessage:="Location Column is required")>
    <UIHint("DDLLocationColumns")>
    <RadListFilter(True)>
    Public Property LocationColumnId() As Integer
        Get
            ' Defaults to 0 on a fresh row. ValidateRecord treats 0 as missing.
            Return CInt(mDataRow("LocationColumnId"))
        End Get
        Set(ByVal Value As Integer)

            mDataRow("LocationColumnId") = Value
        End Set
    End Property

    ''' <summary>
    ''' Works like LocationRow, keyed on LocationColumnId. Because that column defaults to 0, the -1
    ''' branch is reached only when -1 has been assigned explicitly.
    ''' </summary>
    Public ReadOnly Property LocationColumn() As LocationColumn
        Get
            If _locationColumn Is Nothing Then
                _locationColumn = New LocationColumn(mSysArgs, mDbTransaction)
                _locationColumn.AddNew()
            End If
            With _locationColumn
                If CInt(.ID) <> LocationColumnId Then
                    If LocationColumnId = -1 Then
                        .AddNew()
                    Else
                        Dim res As IMethodResult = .OpenRecord(LocationColumnId)
                        If res.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _locationColumn = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & res.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _locationColumn
        End Get
    End Property

    ''' <summary>
    ''' Gets or sets the date a record was deleted.
    ''' </summary>
    ''' <value>The DeletedDate property gets/sets the value of the deleted date</value>
    ''' <returns>Date representing the day a record was deleted</returns>
    ''' <remarks>Used as a flag to confirm that the record is deleted</remarks>
    <DisplayName("Deleted Date")>
    <RadPropertyKey(TABLE_NAME, "DeletedDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            ' The column defaults to Constants.EmptyDateValue, so a new or undeleted record
            ' returns that sentinel, not DBNull.
            Return CDate(mDataRow("DeletedDate"))
        End Get
        Set(ByVal Value As Date)
            ' An unassigned Date (Nothing, i.e. Date.MinValue) is normalised to the sentinel, so
            ' both mean "not deleted".
            If Value = Nothing Then Value = Constants.EmptyDateValue
            ' Keeps RecordIsDeleted in step with the stored date. Any value other than the
            ' sentinel marks the record deleted, and writing the sentinel clears the flag.
            RecordIsDeleted = (Value <> Constants.EmptyDateValue)
            mDataRow("DeletedDate") = Value
        End Set
    End Property

    ''' <summary>
    ''' Gets the date and time the row was created.
    ''' </summary>
    ''' <value>The CreatedDateTime property gets the value of the date and time the row was created</value>
    ''' <returns>Date and time representing when the row was created</returns>
    ''' <remarks></remarks>
    <DisplayName("Created Date Time")>
    <RadPropertyKey(TABLE_NAME, "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' The column has no default, so a row not yet set by AddNew or loaded from the
            ' database yields Nothing (Date.MinValue).
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return CDate(mDataRow("CreatedDateTime"))
            End If
        End Get
    End Property

    ''' <summary>
    ''' Gets or sets the concurrency timestamp of the row.
    ''' </summary>
    ''' <value>The ConcurTimeStamp property gets/sets the value of the timestamp</value>
    ''' <remarks></remarks>
    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' Returns Nothing until a save or load fills the timestamp. New rows start with
            ' Nothing from the column default.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return CType(mDataRow("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(ByVal Value As Byte())
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Replaces mDataRow with a fresh row, so earlier field values are lost. The id starts at 0 and
    ''' LocationRowId at -1 from the column defaults. CreatedDateTime is set to local time here, but
    ''' the INSERT does not send that column.
    ''' </summary>
    Public Overrides Sub AddNew()

        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        ' CreateDataRow must come after the flags are reset and before the two assignments, which
        ' write into the new row.
        mDataRow = CreateDataRow()
        mDataRow("CreatedDateTime") = Date.Now
        mDataRow("DeletedDate") = Constants.EmptyDateValue

    End Sub

    ''' <summary>
    ''' Keeps every field of the current row, including the old ConcurTimeStamp. Zeroing the key and
    ''' setting mbIsNew makes the next SaveRecord insert a copy.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow("LocationRowToLocationColumnId") = 0
    End Sub

    ''' <summary>
    ''' Defers to the base for filter-based existence checks. Other methods here build the filter
    ''' and call this overload.
    ''' </summary>
    Public Overloads Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean

        Return MyBase.RecordExists(filterArgs)
    End Function


    ''' <summary>
    ''' A DBNull value answers False without a query. Otherwise the id is wrapped in a
    ''' FilterArguments, which also carries the default DeletedDate parameter added by its
    ''' constructor.
    ''' </summary>
    Public Overloads Overrides Function RecordExists(ByVal value As Object) As Boolean

        If IsDBNull(value) Then
            Return False
        Else
            Dim dbFilter As New LocationRowToLocationColumn.FilterArguments
            With dbFilter
                .ClearFilterParameters()
                .Id("=") = CInt(value)
            End With
            Return Me.RecordExists(dbFilter)
        End If

    End Function

    ''' <summary>
    ''' Completes a caller's row for this type. The template is taken from a throwaway instance's
    ''' table, and the FieldNames array lists the columns to consider.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)

        ' A new instance is created only to get an empty row with this type's schema and column
        ' defaults from mDataTableInit.
        Dim repl As System.Data.DataRow = New LocationRowToLocationColumn(mSysArgs, mDbTransaction).mDataTable.NewRow()
        InitDataRow(dataRow, repl, LocationRowToLocationColumn.FieldNames.ToArray)

    End Sub

    ''' <summary>
    ''' Typed wrapper that asks the base lookup to return the id as an Integer.
    ''' </summary>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function


    ''' <summary>
    ''' Returns the six FieldNames columns in table order. InitDataRow and any caller needing the
    ''' persisted column set rely on this order.
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()

        Return LocationRowToLocationColumn.FieldNames.ToArray()

    End Function

    ''' <summary>
    ''' Opens one record by key through the filter path, so the default DeletedDate parameter from
    ''' the FilterArguments constructor applies to the lookup as well.
    ''' </summary>
    Public Overloads Overrides Function OpenRecord(ByVal value As Object) As IMethodResult

        ' 0 is the unsaved-key default, so it is rejected without a query. A value that CInt
        ' cannot convert throws before this check returns.
        If CInt(value) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.Unsuccessful, "Unable to open record where Id has not been specified.")

        Dim filterArgs As LocationRowToLocationColumn.FilterArguments = New LocationRowToLocationColumn.FilterArguments
        filterArgs.ClearFilterParameters()
        filterArgs.Id("=") = CInt(value)

        Return OpenRecordByFilterArguments(filterArgs)

    End Function

    ''' <summary>
    ''' Defers to the base, which loads the matching row into this instance.
    ''' </summary>
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function


    ''' <summary>
    ''' Parameterless save; defers to the base implementation.
    ''' </summary>
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' SmartClient and WebServiceServer hand the save to DalvaVanProvider and broadcast only if
    ''' it succeeds. Every other client type validates and writes to SQL Server directly. There,
    ''' validation errors are returned before the no-changes shortcut, so a stale timestamp is
    ''' reported even when nothing was edited.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

        ' res is used only on the direct path and starts in the MethodResult default state until
        ' the final success or the caught exception sets it.
        Dim res As New MethodResult
        Dim sa As IObjectEvents.zalbeRexAction

        ' The action chosen here is passed to both SaveRecordAudit and Broadcast, so it must be
        ' fixed before mbIsNew is cleared at the end of a successful save.
        If mbIsNew Then sa = IObjectEvents.zalbeRexAction.ADD Else sa = IObjectEvents.zalbeRexAction.EDIT

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.SmartClient, ISystemArguments.ClientTypeIndex.WebServiceServer
                Dim ret As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, ret.ErrorMessage) Then
                    ' Listeners are told only after the provider reports success, and only when
                    ' the caller asked for events.
                    If broadCastEvents Then Broadcast(sa, ID)
                    ret.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    ret.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return ret
            Case Else ' ISystemArguments.ClientTypeIndex.Fatclient, ISystemArguments.ClientTypeIndex.ThinServer,ISystemArguments.ClientTypeIndex.AppServer, ISystemArguments.ClientTypeIndex.AppServerTestMT

                ' Reset on every direct save. It goes True again only when the statement touches
                ' no row, which the caller can read as a sign the record must be reloaded.
                Me.ReOpenRequired = False

                ' Validate Record
                Dim validationErrors As List(Of IValidateRecordResult) = ValidateRecord()
                ' Adds a concurrency error to the same list. Both kinds of error come back
                ' together in one MethodResult.
                ValidateRecordUsingDatabase(validationErrors)
                If validationErrors.Count > 0 Then Return New MethodResult(validationErrors)
                ' Skips the database when nothing changed, but only after validation. A record
                ' with no edits still fails if its timestamp is stale or a required id is 0.
                If Not HasChanges Then Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

                Try

                    Dim lngAff As Integer
                    Dim myDbCommand As DbCommand

                    ' mbIsNew is passed as the insert flag, so the command text and the timestamp
                    ' parameter direction agree.
                    myDbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                    lngAff = Torvovia.Core.Data.ExecuteNonQuery(Me.mSysArgs, mDbTransaction, myDbCommand)

                    ' 0 rows affected happens when the UPDATE's WHERE no longer matches, for
                    ' example after another user changed ConcurTimeStamp, or when an insert writes
                    ' nothing. Nothing local is updated in that case.
                    If lngAff = 0 Then
                        Me.ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.RecordNotSaved)
                    End If

                    ' sucessful... update copy with new data.

                    If mbIsNew Then
                        ' For inserts the new identity comes back through the ReturnId output
                        ' parameter, filled by the SCOPE_IDENTITY() select appended to the INSERT.
                        mDataRow("LocationRowToLocationColumnId") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                    End If

                    If "ConcurTimeStamp".Length > 0 Then
                        ' The timestamp read back by the trailing SELECT is stored, so the next
                        ' update's WHERE compares against the row's current value.
                        mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
                    End If

                    ' Audited with the ADD or EDIT action chosen at the start.
                    SaveRecordAudit(sa)

                    ' Do this after audit record save to avoid iterative auditing
                    mDataRow.AcceptChanges()

                    If broadCastEvents Then
                        Me.Broadcast(sa, ID)
                    End If

                    ' OldId takes the saved key, so a later update's @WhereId targets this row.
                    ' Clearing mbIsNew makes the next save an UPDATE.
                    OldId = ID
                    mbIsNew = False
                    res.Result = IMethodResult.MethodResultStatus.Successful

                Catch ex As Exception

                    ' Any exception, including one thrown by audit or broadcast after the row was
                    ' written, is returned as a failed MethodResult rather than rethrown.
                    res = New MethodResult("Error Saving Location Row To Location Column", ex)

                End Try

                Return res

        End Select

    End Function



    ''' <summary>
    ''' Synchronises the links of one parent LocationRowId with a check list. parentId is the
    ''' LocationRowId, and checkedValues and unCheckedValues hold LocationColumnIds. Example: parent
    ''' 7, checked {3,4}, unchecked {5}: links (7,3) and (7,4) are inserted if absent, and (7,5) is
    ''' deleted if present.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult

        ' ------------------------------------------------------------------------------------------------------------------------
        ' Main function for saving of checklist data
        ' ------------------------------------------------------------------------------------------------------------------------

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.SmartClient, ISystemArguments.ClientTypeIndex.WebServiceServer
                Dim ret As New MethodResult
                ' The remote path passes all arguments to the provider and reports only success or
                ' Failed, with the message from ret.ErrorMessage.
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, ret.ErrorMessage) Then
                    ret.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    ret.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return ret
            Case Else  ' ISystemArguments.ClientTypeIndex.Fatclient, ISystemArguments.ClientTypeIndex.ThinServer,,ISystemArguments.ClientTypeIndex.AppServer, ISystemArguments.ClientTypeIndex.AppServerTestMT


                ' CInt fails on a parentId that is Nothing-free but not numeric, before any record
                ' is touched.
                Dim myParentId As Integer = CInt(parentId)
                Dim myDbFilter As New LocationRowToLocationColumn.FilterArguments

                Dim LocationRowToLocationColumnId As Integer

                With myDbFilter
                    ' Insert all the new records in the database from the listbox.
                    For LocationRowToLocationColumnId = 0 To checkedValues.Length - 1
                        Dim childId As Integer = CInt(checkedValues(LocationRowToLocationColumnId))
                        .ClearFilterParameters()
                        .LocationRowId("=") = myParentId
                        .LocationColumnId("=") = childId
                        ' Checks by the (LocationRowId, LocationColumnId) pair, with the default
                        ' DeletedDate parameter from the filter's constructor still applied.
                        ' Existing pairs are left untouched.
                        If Not Me.RecordExists(myDbFilter) Then
                            ' Insert Row

                            Me.AddNew()
                            Me.LocationRowId = myParentId
                            Me.LocationColumnId = childId
                            ' This instance is reused for each insert, so after the loop it holds
                            ' the last inserted link. Events are suppressed per row.
                            Dim saveRes As IMethodResult = Me.SaveRecord(False)
                            ' Stops at the first failed save. Links inserted earlier in the loop
                            ' are not rolled back here.
                            If saveRes.Result <> IMethodResult.MethodResultStatus.Successful Then Return saveRes
                        End If
                    Next


                    'Delete any records no longer selected in the check list box.
                    For LocationRowToLocationColumnId = 0 To unCheckedValues.Length - 1
                        Dim childId As Integer = CInt(unCheckedValues(LocationRowToLocationColumnId))
                        .ClearFilterParameters()
                        .LocationRowId("=") = myParentId
                        .LocationColumnId("=") = childId
                        If Me.RecordExists(myDbFilter) Then
                            ' Left set on this instance after the loop, so later deletes through
                            ' it also run with EnforceDelete.
                            Me.EnforceDelete = True
                            ' Removes every link matching the pair, without broadcasting and with
                            ' warnings ignored. The first failure ends the method.
                            Dim deleteRes As IMethodResult = Me.DeleteRecordsByFilterArguments(myDbFilter, False, True)
                            If deleteRes.Result <> IMethodResult.MethodResultStatus.Successful Then Return deleteRes
                        End If
                    Next
                End With

                ' Returned only when every insert and delete succeeded, and also when both arrays
                ' are empty.
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End Select


    End Function


    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges()
        End Get

    End Property

    ''' <summary>
    ''' Chooses the INSERT or UPDATE text from mbIsNew, while parameter setup follows bIsInsert.
    ''' SaveRecord passes mbIsNew for both, which keeps them in step.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand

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
    ''' The identity key and CreatedDateTime are not written. Only the two foreign keys and
    ''' DeletedDate are inserted, and the database supplies the rest.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand
        Dim sql As New System.Text.StringBuilder

        sql.Append("INSERT INTO " & TABLE_NAME & "(")
        sql.Append(DISPLAY_FIELDNAME)
        sql.Append(", LocationColumnId")
        sql.Append(", DeletedDate")
        sql.Append(") VALUES(")
        sql.Append(" @LocationRowId")
        sql.Append(", @LocationColumnId")
        sql.Append(", @DeletedDate")
        ' The trailing SELECT fills the @ReturnId and @ConcurTimeStamp output parameters in the
        ' same round trip, reading the row just inserted.
        sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[LocationRowToLocationColumn] WHERE LocationRowToLocationColumnId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sql.ToString)
    End Function

    ''' <summary>
    ''' The SET list comes from the base's SaveRecordUpdateSQLGet. This method adds the concurrency
    ''' WHERE and the read-back select.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand

        Dim sql As New System.Text.StringBuilder

        sql.Append("UPDATE " & TABLE_NAME & " SET ")
        sql.Append(SaveRecordUpdateSQLGet())

        ' Matching both the key and the old timestamp is the optimistic concurrency check. If
        ' another writer changed the row, no row matches and SaveRecord returns RecordNotSaved.
        sql.Append(" WHERE LocationRowToLocationColumnId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' Reads the new timestamp back for the next update and echoes the key into @ReturnId, so
        ' the output parameters are filled for updates too.
        sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[LocationRowToLocationColumn] WHERE LocationRowToLocationColumnId=@WhereId")
        Dim cmd As DbCommand = myDb.GetSqlStringCommand(sql.ToString)
        ' OldId, not ID, is used as the key, so the UPDATE targets the row as it was loaded or
        ' last saved.
        myDb.AddInParameter(cmd, "WhereId", System.Data.DbType.Int32, OldId)
        Return cmd
    End Function

    ''' <summary>
    ''' The three data parameters carry names matching the SQL placeholders, and DeletedDate is sent
    ''' with whatever value the property returns, sentinel included.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)

        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, System.Data.DbType.Int32, LocationRowId)
        myDb.AddInParameter(myDbCommand, "LocationColumnId", System.Data.DbType.Int32, LocationColumnId)
        myDb.AddInParameter(myDbCommand, "DeletedDate", System.Data.DbType.DateTime, DeletedDate)
        Dim val As System.Data.SqlClient.SqlParameter

        ' The cast assumes the command is a SqlClient command, which holds when mDb is a SQL
        ' Server database. Any other command type raises InvalidCastException here.
        val = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' On insert the timestamp is output-only because no old value exists. On update it carries
        ' the loaded value into the WHERE and receives the new value.
        If bIsInsert Then
            val.Direction = ParameterDirection.Output
        Else
            val.Direction = ParameterDirection.InputOutput
            val.Value = ConcurTimeStamp
        End If

        ' Filled by the trailing SELECT in both command texts. SaveRecord reads it only for
        ' inserts.
        myDb.AddOutParameter(myDbCommand, "ReturnId", System.Data.DbType.Int32, 4)

    End Sub

    ''' <summary>
    ''' Checks only that both foreign keys are non-zero. Example: a fresh row with only
    ''' LocationColumnId set to 4 passes, because LocationRowId defaults to -1, not 0; with
    ''' LocationColumnId left at 0 it gets the "Location Column must be specified." error.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

        Dim retList As New List(Of IValidateRecordResult)
        If LocationRowId = 0 Then retList.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Location Row must be specified."))
        If LocationColumnId = 0 Then retList.Add(New ValidateRecordResult("LocationColumnId", "Location Column must be specified."))
        Return retList

    End Function


    ''' <summary>
    ''' Overridable so subclasses can add database-side checks to the same error list that
    ''' SaveRecord returns.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        Dim res As ValidateRecordResult

        If Not IsTimeStampCurrent() Then
            res = New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage)
            errors.Add(res)
        End If
    End Sub

    ''' <summary>
    ''' Compares the timestamp held in memory with the stored one for OldId. The base overload is
    ''' given a filter on both values.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean

        If "ConcurTimeStamp".Length = 0 Then Return True

        Dim myFilter As New LocationRowToLocationColumn.FilterArguments

        With myFilter
            .ClearFilterParameters()
            ' OldId is used, matching the key the UPDATE will target.
            .Id("=") = CInt(OldId)
            .ConcurTimeStamp("=") = ConcurTimeStamp
            Return IsTimeStampCurrent(myFilter)
        End With


    End Function

    ''' <summary>
    ''' On the direct path this loads the record, runs DeleteRecordOK, then DeleteChildren, then the
    ''' delete command, then the audit record, and broadcasts last. A value that is Nothing throws
    ''' on the first line.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        ' Equals compares the boxed type too, so only an Integer 0 is caught here. A Long 0 or the
        ' string "0" continues to OpenRecord, which then rejects it after CInt.
        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.Unsuccessful, "Unable to delete " & ClassNameAsWords & " & record where LocationRowToLocationColumnId has not been specified.")

        Dim res As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.SmartClient, ISystemArguments.ClientTypeIndex.WebServiceServer
                Dim ret As New MethodResult
                ' The provider receives EnforceDelete as well, so the flag set by
                ' SaveCheckedListData reaches the remote side.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, ret.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.DELETE, value)
                    ret.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    ret.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return ret
            Case Else ' ISystemArguments.ClientTypeIndex.Fatclient, ISystemArguments.ClientTypeIndex.ThinServer,ISystemArguments.ClientTypeIndex.AppServer,ISystemArguments.ClientTypeIndex.AppServerTestMT

                Try
                    ' Opening first loads DeletedDate for the check below and confirms the record
                    ' exists; a failed open ends the delete with that result.
                    res = OpenRecord(value)
                    ' A record whose DeletedDate is earlier than the server date is treated as
                    ' already deleted, and the method reports success without running anything,
                    ' unless EnforceDelete is set.
                    If res.Result = IMethodResult.MethodResultStatus.Successful AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not Me.EnforceDelete Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                    End If

                    If res.Result <> IMethodResult.MethodResultStatus.Successful Then Return res

                    ' Delete Record
                    res = Me.DeleteRecordOK(value, True)
                    ' DeleteRecordOK is called with warnings ignored regardless of this method's
                    ' ignoreWarnings, so only errors can block the delete at this step.
                    If res.Result <> IMethodResult.MethodResultStatus.Successful Then Return res

                    ' Delete Children
                    res = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    ' DeleteChildren here always returns success, so this step never stops the
                    ' delete for this type.
                    If res.Result <> IMethodResult.MethodResultStatus.Successful Then Return res

                    ' Delete Record
                    Dim dbFilter As New LocationRowToLocationColumn.FilterArguments
                    With dbFilter
                        .ClearFilterParameters()
                        .Id("=") = CInt(value)
                        ' The delete command is built by the base from an Id-only filter plus the
                        ' default DeletedDate parameter. Its rows-affected count is not checked.
                        Using myDbCommand As DbCommand = CreateDeleteDbCommand(dbFilter)
                            Torvovia.Core.Data.ExecuteNonQuery(Me.mSysArgs, mDbTransaction, myDbCommand)

                        End Using
                    End With

                    ' Set only after the command ran without throwing, and before the audit record
                    ' is written.
                    RecordIsDeleted = True

                    ' Create Audit record
                    DeleteRecordAudit()

                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.DELETE, value)
                    End If

                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

                Catch ex As Exception

                    ' SQL Server error 547 is a constraint conflict, so it is turned into the
                    ' shared foreign key message; every other exception gets a generic message.
                    If TypeOf ex Is System.Data.SqlClient.SqlException AndAlso CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New MethodResult("Error Deleting 'Location Row To Location Column' Record: " & ex.Message, ex)
                    End If

                End Try

        End Select

    End Function

    ''' <summary>
    ''' The remote path asks the provider, which fills the error and warning messages. The direct
    ''' path checks errors first, then success if warnings are ignored, then blocks on a warning
    ''' message, and otherwise succeeds.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

        Dim res As New MethodResult(IMethodResult.MethodResultStatus.Unsuccessful)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.SmartClient, ISystemArguments.ClientTypeIndex.WebServiceServer
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, res.ErrorMessage, res.WarningMessage, ignoreWarnings) Then
                    res.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    res.Result = IMethodResult.MethodResultStatus.Unsuccessful
                End If
                Return res
            Case Else ' ISystemArguments.ClientTypeIndex.Fatclient, ISystemArguments.ClientTypeIndex.ThinServer,ISystemArguments.ClientTypeIndex.AppServer,ISystemArguments.ClientTypeIndex.AppServerTestMT

                Dim sl As String = ClassNameAsWords

                ' Errors block even when ignoreWarnings is True, because this check runs before
                ' the ignoreWarnings branch.
                If Len(res.ErrorMessage) > 0 Then
                    Return res
                ElseIf ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                ElseIf Len(res.WarningMessage) > 0 Then
                    Return res
                End If
                res.Result = IMethodResult.MethodResultStatus.Successful
                Return res

        End Select
    End Function


    ''' <summary>
    ''' The worker instance passed to the base is built from mSysArgs alone, without this instance's
    ''' mDbTransaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult

        Return MyBase.DeleteRecordsByIds(New LocationRowToLocationColumn(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' A new filter carries only its default DeletedDate parameter. Deletes run without
        ' broadcasting and without ignoring warnings.
        Dim _writer As LocationRowToLocationColumn.FilterArguments = New LocationRowToLocationColumn.FilterArguments
        Return Me.DeleteRecordsByFilterArguments(_writer, False, False)
    End Function

    ''' <summary>
    ''' Returns success without deleting anything, so DeleteRecord goes on to the main delete.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        Try

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        Catch exSQL As Exception

            Return New MethodResult("Error deleting child records for Location Row To Location Column", exSQL)

        End Try

    End Function

    ''' <summary>
    ''' When EnforceDelete is set, the new filter's parameters, including the default DeletedDate
    ''' one from its constructor, are cleared before the caller adds its single condition. Otherwise
    ''' that default stays in the filter.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As LocationRowToLocationColumn.FilterArguments
        Dim filterArgs As New LocationRowToLocationColumn.FilterArguments

        If Me.EnforceDelete Then filterArgs.ClearFilterParameters()

        Return filterArgs

    End Function

    ''' <summary>
    ''' Removes every link for one LocationRowId, subject to the filter built by
    ''' GetDeleteFilterArguments.
    ''' </summary>
    Public Function DeleteRecordsByLocationRowId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs As LocationRowToLocationColumn.FilterArguments
        filterArgs = Me.GetDeleteFilterArguments
        filterArgs.LocationRowId("=") = value
        Return Me.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function

    ''' <summary>
    ''' Same as DeleteRecordsByLocationColumnId's sibling above, but keyed on LocationColumnId.
    ''' </summary>
    Public Function DeleteRecordsByLocationColumnId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs As LocationRowToLocationColumn.FilterArguments
        filterArgs = Me.GetDeleteFilterArguments
        filterArgs.LocationColumnId("=") = value
        Return Me.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function

    ''' <summary>
    ''' Clears DeletedDate on the stored record through a separate instance, so this instance's own
    ''' row and flags are not changed. Failures to open or save surface as ApplicationException.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If "DeletedDate".Length = 0 Then
            Exit Sub
        End If

        Dim dat As New LocationRowToLocationColumn(mSysArgs, mDbTransaction)
        Dim res As IMethodResult
        res = dat.OpenRecord(value)
        If res.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New ApplicationException(res.ErrorMessage)

        ' Captured before DeletedDate is cleared. It is one minute earlier than the stored
        ' deletion time and is passed on to ReActivateChildRecords.
        Dim origDeletedDate As Date = dat.DeletedDate.AddMinutes(-1)
        ' Writing the sentinel also clears RecordIsDeleted through the DeletedDate setter.
        dat.DeletedDate = Constants.EmptyDateValue

        res = dat.SaveRecord()
        If res.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New ApplicationException(res.ErrorMessage)

        ' Runs only after the save succeeded. For this type it has no effect, because
        ' ReActivateChildRecords is empty.
        Me.ReActivateChildRecords(value, origDeletedDate)

    End Sub

    ''' <summary>
    ''' Has no body, so reactivation never reaches other tables from here.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

    End Sub
#End Region

#Region "Proeprties and Fetch Functions"

    ' FetchAll
    Public Function LocationRowToLocationColumns() As IQueryable(Of LocationRowToLocationColumn)

        ' Uses a new FilterArguments, so the default DeletedDate parameter from its constructor
        ' applies to the fetch.
        Return LocationRowToLocationColumns(New LocationRowToLocationColumn.FilterArguments)

    End Function

    ''' <summary>
    ''' Loads matching rows with the same column list as FieldNames.OpenRecordSelect and wraps each
    ''' in its own instance sharing mSysArgs and mDbTransaction.
    ''' </summary>
    Private Function LocationRowToLocationColumns(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As IQueryable(Of LocationRowToLocationColumn)

        Dim result As New List(Of LocationRowToLocationColumn)
        Dim ds As DataTable
        With filterArgs

            Const sSql As String = "SELECT  LocationRowToLocationColumnId, LocationRowId, LocationColumnId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[LocationRowToLocationColumn]"
            Dim sOrderBy As String = String.Empty

            ' An empty ORDER BY is passed, so row order is whatever the database returns.
            Using myDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(Me.mDb, mDbTransaction, filterArgs, sSql, sOrderBy)
                ds = Torvovia.Core.Data.ExecuteDataTable(Me.mSysArgs, mDbTransaction, myDbCommand)
            End Using
            For Each row As DataRow In ds.Rows()
                Dim c As LocationRowToLocationColumn = New LocationRowToLocationColumn(mSysArgs, mDbTransaction)
                ' Each instance is filled from its DataRow directly, with no further query per
                ' record.
                c.OpenRecordByDataRow(row)

                result.Add(c)
            Next
        End With


        ' AsQueryable over an array gives in-memory LINQ. Further filtering on the result runs in
        ' the client, not in SQL.
        Return result.ToArray.AsQueryable

    End Function

    ''' <summary>
    ''' Uses a new FilterArguments, so only the default DeletedDate parameter narrows the list.
    ''' </summary>
    Public Overrides Function ListAsDataTable() As System.Data.DataTable

        Return ListAsDataTable(New LocationRowToLocationColumn.FilterArguments)

    End Function


    Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable


        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.SmartClient, ISystemArguments.ClientTypeIndex.WebServiceServer
                ' The remote path returns whatever table the provider builds for this type and
                ' filter.
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else ' ISystemArguments.ClientTypeIndex.Fatclient, ISystemArguments.ClientTypeIndex.ThinServer, ISystemArguments.ClientTypeIndex.AppServer,ISystemArguments.ClientTypeIndex.AppServerTestMT

                Const sqlFieldList As String = LIST_SQL
                Const sqlOrderBy As String = LIST_SQL_ORDER_BY
                Const sqlGroupBy As String = ""
                Dim sSQLWhere As String

                With filterArgs
                    ' Only an empty OptionalStringArgument is accepted. Any other value throws
                    ' SystemException before a command is built.
                    Select Case .OptionalStringArgument
                        Case ""
                            ' Do Nothing here as constants defined above are used.
                        Case Else
                            Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                    End Select
                    ' The WHERE text is produced from the filter's parameters. The same filter is
                    ' also passed to CreateCommand, which receives the parameter values.
                    sSQLWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

                    Dim dt As DataTable
                    Using myDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(Me.mDb, mDbTransaction, filterArgs, sqlFieldList, sSQLWhere, sqlOrderBy, sqlGroupBy)
                        dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
                    End Using

                    Return dt
                End With

        End Select

    End Function

    Public Overrides Function FetchListForComboControl() As DataTable

        ' Uses a new FilterArguments, so only the default DeletedDate parameter narrows the list.
        Return FetchListForComboControl(New LocationRowToLocationColumn.FilterArguments)

    End Function

    ''' <summary>
    ''' Has no client-type switch, so every client type builds the SQL here and passes it to the
    ''' base overload.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable


        Dim sqlOrderBY As String
        Dim sqlGroupBy As String
        Dim sqlFieldList As String
        Dim sSQLWhere As String
        sqlGroupBy = ""

        With filterArgs
            Select Case .OptionalStringArgument
                Case ""
                    sqlOrderBY = ""
                    sqlGroupBy = ""

                    ' The LEFT OUTER JOIN keeps links whose LocationRowId has no LocationRow, with
                    ' a null [Location Row]. The list is sorted by that row code.
                    sqlFieldList = "SELECT  [dbo].[LocationRowToLocationColumn].LocationRowToLocationColumnId As [ID], [dbo].[LocationRow].LocationRowCode AS [Location Row] FROM [dbo].[LocationRowToLocationColumn] " & _
                                  " LEFT OUTER JOIN [dbo].[LocationRow] ON [dbo].[LocationRowToLocationColumn].LocationRowId = [dbo].[LocationRow].LocationRowId"
                    sqlOrderBY = " ORDER BY dbo.LocationRow.LocationRowCode ASC"

                Case Else
                    Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
            End Select

            sSQLWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
            Return FetchListForComboControl(filterArgs, _
                                     sqlFieldList, _
                                     sSQLWhere, _
                                     sqlOrderBY, _
                                     sqlGroupBy)
        End With

    End Function

    ''' <summary>
    ''' Asks the base to map field names starting from an empty array. The resulting names decide
    ''' which columns IsRecordUniqueInDataTable compares between the row and the table.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean

        Dim args() As String = {}
        args = GetMappedFieldNames(args)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, args)

    End Function


    ''' <summary>
    ''' Gets the list and return the resultant dataset 
    ''' </summary>
    ''' <param name="filterArgs">any SQL conditions</param>
    ''' <returns>The result as dataset object</returns>
    ''' <remarks></remarks>
    Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object

        ' Passes an empty ORDER BY, so row order is left to the database.
        Dim orderBySQL As String = String.Empty

        Return FetchList(filterArgs, orderBySQL)

    End Function


    ''' <summary>
    ''' A null filter is replaced by a default FilterArguments, so the default DeletedDate parameter
    ''' still applies.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

        If filterArgs Is Nothing Then
            filterArgs = New LocationRowToLocationColumn.FilterArguments
        End If

        With filterArgs
            Dim commandTable As String
            Dim sqlFieldList As String
            Dim sqlWhere As String

            Select Case .OptionalStringArgument
                Case ""
                    ' The INNER JOIN drops links whose LocationRowId has no LocationRow. [Location
                    ' Column] carries the raw LocationColumnId, not a code.
                    sqlFieldList = "SELECT [dbo].[LocationRowToLocationColumn].LocationRowToLocationColumnId AS [ID], [dbo].[LocationRow].LocationRowId, [dbo].[LocationRow].LocationRowCode AS [Location Row], [dbo].[LocationRowToLocationColumn].LocationColumnId AS [Location Column], [dbo].[LocationRowToLocationColumn].DeletedDate AS [Deleted Date], [dbo].[LocationRowToLocationColumn].ConcurTimeStamp AS [Concur Time Stamp] " & _
                                   "FROM [dbo].[LocationRowToLocationColumn] " & _
                                   " INNER JOIN dbo.[LocationRow] ON [dbo].[LocationRowToLocationColumn].[LocationRowId] = dbo.[LocationRow].[LocationRowId]"


                    ' An empty command table is passed through to the base FetchList.
                    commandTable = ""
                Case Else
                    Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
            End Select

            sqlWhere = _
                Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
            Return FetchList(filterArgs, _
                sqlFieldList, _
                sqlWhere, _
                orderBySql, _
                commandTable)
        End With

    End Function

    ''' <summary>
    ''' No named data sets are defined on the direct path, so any fetchName there throws
    ''' SystemException naming the type.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataSet

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.SmartClient, ISystemArguments.ClientTypeIndex.WebServiceServer
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else ' ISystemArguments.ClientTypeIndex.Fatclient, ISystemArguments.ClientTypeIndex.ThinServer, ISystemArguments.ClientTypeIndex.AppServer, ISystemArguments.ClientTypeIndex.AppServerTestMT
                Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select

    End Function

    ''' <summary>
    ''' On the direct path every methodName only sets errmsg. The function then ends without a
    ''' Return and yields Boolean's default, False.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.SmartClient, ISystemArguments.ClientTypeIndex.WebServiceServer
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else ' ISystemArguments.ClientTypeIndex.Fatclient, ISystemArguments.ClientTypeIndex.ThinServer, ISystemArguments.ClientTypeIndex.AppServer, ISystemArguments.ClientTypeIndex.AppServerTestMT
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                End Select
        End Select

    End Function

    ''' <summary>
    ''' No operation names are handled on the direct path, so it sets errMsg and returns False.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.SmartClient, ISystemArguments.ClientTypeIndex.WebServiceServer
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else ' ISystemArguments.ClientTypeIndex.Fatclient, ISystemArguments.ClientTypeIndex.ThinServer, ISystemArguments.ClientTypeIndex.AppServer, ISystemArguments.ClientTypeIndex.AppServerTestMT
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                End Select
        End Select

        Return False

    End Function

#End Region

#Region "Property Specific Fetch Functions"

    ''' <summary>
    ''' Passes Nothing instead of building a FilterArguments, so this class adds no default
    ''' DeletedDate parameter; the WHERE depends on how CreateCommand treats a null filter.
    ''' </summary>
    Public Function ListAsLocationRowToLocationColumns() As List(Of LocationRowToLocationColumn)

        Return ListAsLocationRowToLocationColumns(Nothing)

    End Function

    ''' <summary>
    ''' Same load as LocationRowToLocationColumns(filterArgs), but the instances are returned as a
    ''' List instead of an in-memory queryable.
    ''' </summary>
    Private Function ListAsLocationRowToLocationColumns(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of LocationRowToLocationColumn)

        Dim result As New List(Of LocationRowToLocationColumn)
        Dim ds As DataTable
        With filterArgs

            Const sSql As String = "SELECT  LocationRowToLocationColumnId, LocationRowId, LocationColumnId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[LocationRowToLocationColumn]"
            Dim sOrderBy As String = String.Empty
            Using myDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(Me.mDb, mDbTransaction, filterArgs, sSql, sOrderBy)
                ds = Torvovia.Core.Data.ExecuteDataTable(Me.mSysArgs, mDbTransaction, myDbCommand)
            End Using
            For Each row As DataRow In ds.Rows()
                Dim c As LocationRowToLocationColumn = New LocationRowToLocationColumn(mSysArgs, mDbTransaction)
                c.OpenRecordByDataRow(row)

                result.Add(c)
            Next
        End With

        Return result

    End Function

    ''' <summary>
    ''' List all location row to location columns by location row id returning a queryable
    ''' </summary>
    Public Function LocationRowToLocationColumnsByLocationRowId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of LocationRowToLocationColumn)

        ' deletedDate is a lower bound: only rows whose DeletedDate is at or after it match,
        ' alongside the LocationRowId equality. The filter's constructor has already added its
        ' default DeletedDate parameter too.
        Dim m As New LocationRowToLocationColumn.FilterArguments
        With m
            .DeletedDate(">=") = deletedDate
            .LocationRowId("=") = value
            Return LocationRowToLocationColumns(m)
        End With

    End Function

    ''' <summary>
    ''' List all location row to location columns by location row id returning a DataTable
    ''' </summary>

    Public Function ListAsDataTableByLocationRowId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable

        ' Same conditions as the queryable version, sent through ListAsDataTable, so the
        ' client-type branching applies.
        Dim m As New LocationRowToLocationColumn.FilterArguments
        With m
            .DeletedDate(">=") = deletedDate
            .LocationRowId("=") = value
            Return ListAsDataTable(m)
        End With

    End Function

    ''' <summary>
    ''' List all location row to location columns by location row id returning a list
    ''' </summary>

    Public Function ListAsLocationRowToLocationColumnsByLocationRowId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of LocationRowToLocationColumn)

        ' Same conditions, returned as a List of opened instances.
        Dim m As New LocationRowToLocationColumn.FilterArguments
        With m
            .DeletedDate(">=") = deletedDate
            .LocationRowId("=") = value
            Return ListAsLocationRowToLocationColumns(m)
        End With

    End Function

    ''' <summary>
    ''' List all location row to location columns by location row id returning a DataTable that is specific for combobox controls
    ''' </summary>

    Public Function FetchListForComboControlByLocationRowId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable

        ' Same conditions, returned in the combo layout, joined to LocationRow codes.
        Dim m As New LocationRowToLocationColumn.FilterArguments
        With m
            .DeletedDate(">=") = deletedDate
            .LocationRowId("=") = value
            Return FetchListForComboControl(m)
        End With

    End Function

    ''' <summary>
    ''' List all location row to location columns by location column id returning a queryable
    ''' </summary>
    Public Function LocationRowToLocationColumnsByLocationColumnId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of LocationRowToLocationColumn)

        ' Keys on LocationColumnId instead of LocationRowId, with deletedDate as the same
        ' inclusive lower bound.
        Dim m As New LocationRowToLocationColumn.FilterArguments
        With m
            .DeletedDate(">=") = deletedDate
            .LocationColumnId("=") = value
            Return LocationRowToLocationColumns(m)
        End With

    End Function

    ''' <summary>
    ''' List all location row to location columns by location column id returning a DataTable
    ''' </summary>

    Public Function ListAsDataTableByLocationColumnId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable

        ' DataTable variant keyed on LocationColumnId, routed through ListAsDataTable.
        Dim m As New LocationRowToLocationColumn.FilterArguments
        With m
            .DeletedDate(">=") = deletedDate
            .LocationColumnId("=") = value
            Return ListAsDataTable(m)
        End With

    End Function

    ''' <summary>
    ''' List all location row to location columns by location column id returning a list
    ''' </summary>

    Public Function ListAsLocationRowToLocationColumnsByLocationColumnId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of LocationRowToLocationColumn)

        ' List variant keyed on LocationColumnId.
        Dim m As New LocationRowToLocationColumn.FilterArguments
        With m
            .DeletedDate(">=") = deletedDate
            .LocationColumnId("=") = value
            Return ListAsLocationRowToLocationColumns(m)
        End With

    End Function

    ''' <summary>
    ''' List all location row to location columns by location column id returning a DataTable that is specific for combobox controls
    ''' </summary>

    Public Function FetchListForComboControlByLocationColumnId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable

        ' Combo variant keyed on LocationColumnId.
        Dim m As New LocationRowToLocationColumn.FilterArguments
        With m
            .DeletedDate(">=") = deletedDate
            .LocationColumnId("=") = value
            Return FetchListForComboControl(m)
        End With

    End Function

    ''' <summary>
    ''' List all location row to location columns by deleted date returning a queryable
    ''' </summary>
    Public Function LocationRowToLocationColumnsByDeletedDate(ByVal value As Date) As IQueryable(Of LocationRowToLocationColumn)

        ' Filters only by the inclusive DeletedDate lower bound, so links for every row and column
        ' are included.
        Dim m As New LocationRowToLocationColumn.FilterArguments
        With m
            .DeletedDate(">=") = value
            Return LocationRowToLocationColumns(m)
        End With

    End Function

    ''' <summary>
    ''' List all location row to location columns by deleted date returning a DataTable
    ''' </summary>

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable

        ' DataTable variant of the DeletedDate-only filter.
        Dim m As New LocationRowToLocationColumn.FilterArguments
        With m
            .DeletedDate(">=") = value
            Return ListAsDataTable(m)
        End With

    End Function

    ''' <summary>
    ''' List all location row to location columns by deleted date returning a list
    ''' </summary>

    Public Function ListAsLocationRowToLocationColumnsByDeletedDate(ByVal value As Date) As List(Of LocationRowToLocationColumn)

        ' List variant of the DeletedDate-only filter.
        Dim m As New LocationRowToLocationColumn.FilterArguments
        With m
            .DeletedDate(">=") = value
            Return ListAsLocationRowToLocationColumns(m)
        End With

    End Function

    ''' <summary>
    ''' List all location row to location columns by deleted date returning a DataTable that is specific for combobox controls
    ''' </summary>

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable

        ' Combo variant of the DeletedDate-only filter.
        Dim m As New LocationRowToLocationColumn.FilterArguments
        With m
            .DeletedDate(">=") = value
            Return FetchListForComboControl(m)
        End With

    End Function

    ''' <summary>
    ''' Returns record count of LocationRowToLocationColumns By LocationRowId
    ''' </summary>

    Public Function RecordCountByLocationRowId(ByVal value As Integer, ByVal deletedDate As Date) As Integer

        ' Counts through the base RecordCount using the same LocationRowId and DeletedDate
        ' conditions as the fetches above.
        Dim m As New LocationRowToLocationColumn.FilterArguments
        With m
            .DeletedDate(">=") = deletedDate
            .LocationRowId("=") = value
            Return RecordCount(m)
        End With

    End Function


    ''' <summary>
    ''' Returns record count of LocationRowToLocationColumns By LocationColumnId
    ''' </summary>

    Public Function RecordCountByLocationColumnId(ByVal value As Integer, ByVal deletedDate As Date) As Integer

        ' Count keyed on LocationColumnId with the same DeletedDate lower bound.
        Dim m As New LocationRowToLocationColumn.FilterArguments
        With m
            .DeletedDate(">=") = deletedDate
            .LocationColumnId("=") = value
            Return RecordCount(m)
        End With

    End Function


    ''' <summary>
    ''' Returns record count of LocationRowToLocationColumns By DeletedDate
    ''' </summary>

    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer

        ' Count with only the DeletedDate lower bound.
        Dim m As New LocationRowToLocationColumn.FilterArguments
        With m
            .DeletedDate(">=") = value
            Return RecordCount(m)
        End With

    End Function
#End Region

#Region "Constructors"

    ''' <summary>
    ''' All four constructors only forward to the base with whatever of sysArgs and transaction they
    ''' were given. Type-specific setup is done in NewCommon.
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
    ''' Runs the base setup first, then sets the readable class name used in error messages and
    ''' marks the type as using DeletedDate.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

    ''' <summary>
    ''' The open query lists the same six columns, in the same order, as mDataTableInit and
    ''' FieldNames.ToArray.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

#End Region

#Region "Data Functions"

    ''' <summary>
    ''' The IDataObject.RecordData property allows for extracting all of the information
    ''' from a IDataObject class in its entirety in a generic Dictionary form.  It also has the
    ''' effect of opening the record equivalent to calling the OpenRecord method, 
    ''' in effect expecting that a primary key value is provided within the RecordData property setter.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>Use this property for transporting the persistant data of a IDataObject</remarks>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            ' The dictionary is built from every column of the current row, so it carries the key,
            ' both foreign keys, the dates and the timestamp.
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            ' Creates a row first if none exists, so the dictionary always has a target.
            If mDataRow Is Nothing Then NewData()
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)

            ' Taken after the values are copied, so a following UPDATE targets the incoming key.
            OldId = ID

            ' An incoming key of 0 marks the record as new, so its next save inserts. Any other
            ' key makes it an update of that row.
            Me.mbIsNew = (CInt(mDataRow("LocationRowToLocationColumnId")) = 0)
            ' Derived from the copied DeletedDate: any value other than the sentinel marks the
            ' record deleted.
            Me.RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)

        End Set
    End Property

    ''' <summary>
    ''' Defines the in-memory shape of one record. Column names must match FieldNames and
    ''' OpenRecordSelect, and the defaults below drive several checks elsewhere.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()

        mDataTable = New DataTable()
        With mDataTable
            Dim col As New DataColumn("LocationRowToLocationColumnId", GetType(Integer))
            ' 0 means not yet saved: OpenRecord rejects it, and the RecordData setter treats it as
            ' new.
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn(LocationRowToLocationColumn.DISPLAY_FIELDNAME, GetType(Integer))
            ' -1 is the value LocationRow's getter checks to reset its cached object instead of
            ' opening one. ValidateRecord does not treat -1 as missing.
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn("LocationColumnId", GetType(Integer))
            ' 0 is what ValidateRecord reports as a missing Location Column.
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn("DeletedDate", GetType(DateTime))
            ' The sentinel for "not deleted", which the DeletedDate setter and RecordData compare
            ' against.
            col.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(col)

            ' No default, so the cell is DBNull until AddNew sets it or a load fills it. The
            ' property then reads Nothing.
            col = New DataColumn("CreatedDateTime", GetType(DateTime))
            .Columns.Add(col)
            col = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            ' Starts as Nothing until a save or load supplies the real timestamp.
            col.DefaultValue = Nothing
            .Columns.Add(col)


        End With


    End Sub

#End Region

#Region "FilterArguments"

    ''' <summary>
    ''' Typed WHERE-condition builder. Each property stores one condition for this table's column,
    ''' with the comparison operator taken from the optional index argument. Example:
    ''' LocationRowId("&gt;") = 3 asks for rows with a LocationRowId above 3.
    ''' </summary>
    Public Class FilterArguments

        Inherits BaseFilterArguments

#Region "Public Filter Properties"

        ''' <summary>
        ''' Gets or sets the unique location row tolocation column identifier.
        ''' </summary>
        ''' <value>An integer containing the Id of this location row to location column</value>
        ''' <remarks>Read-Write</remarks>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no Id condition has been set.
                Return Me.GetFilterValue(Of Integer)(LocationRowToLocationColumn.TABLE_NAME, "LocationRowToLocationColumnId", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(LocationRowToLocationColumn.TABLE_NAME, "LocationRowToLocationColumnId", DbType.Int32, Value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Gets or sets the location row identifier, this is the foriegn key referencing the LocationRow record.
        ''' </summary>
        ''' <value>The LocationRowId property gets/sets the value of the LocationRowId</value>
        ''' <returns>An integer containing the LocationRowId</returns>
        ''' <remarks></remarks>
        Public Property LocationRowId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no LocationRowId condition has been set.
                Return Me.GetFilterValue(Of Integer)(LocationRowToLocationColumn.TABLE_NAME, LocationRowToLocationColumn.DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(LocationRowToLocationColumn.TABLE_NAME, LocationRowToLocationColumn.DISPLAY_FIELDNAME, DbType.Int32, Value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Gets or sets the location column identifier, this is the foriegn key referencing the LocationColumn record.
        ''' </summary>
        ''' <value>The LocationColumnId property gets/sets the value of the LocationColumnId</value>
        ''' <returns>An integer containing the LocationColumnId</returns>
        ''' <remarks></remarks>
        Public Property LocationColumnId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no LocationColumnId condition has been set.
                Return Me.GetFilterValue(Of Integer)(LocationRowToLocationColumn.TABLE_NAME, "LocationColumnId", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(LocationRowToLocationColumn.TABLE_NAME, "LocationColumnId", DbType.Int32, Value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Gets or sets the date a record was deleted.
        ''' </summary>
        ''' <value>The DeletedDate property gets/sets the value of the deleted date</value>
        ''' <returns>Date representing the day a record was deleted</returns>
        ''' <remarks>Used as a flag to confirm that the record is deleted</remarks>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Returns Nothing (Date.MinValue) when no DeletedDate condition has been set.
                Return Me.GetFilterValue(Of Date)(LocationRowToLocationColumn.TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(ByVal Value As Date)
                SetFilter(LocationRowToLocationColumn.TABLE_NAME, "DeletedDate", DbType.DateTime, Value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Sets the DeletedDate date range. 
        ''' </summary>
        ''' <param name="fromDate">The start of the date that is being set</param>
        ''' <param name="toDate">The end date that is being set</param>
        ''' <remarks></remarks>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)

            ' Stores a from/to pair for DeletedDate through the base range helper instead of a
            ' single comparison.
            SetDateRange(LocationRowToLocationColumn.TABLE_NAME, "DeletedDate", fromDate, toDate)

        End Sub


        ''' <summary>
        ''' Gets or sets the date and time the row was created.
        ''' </summary>
        ''' <value>The CreatedDateTime property gets/sets the value of the date and time the row was created</value>
        ''' <returns>Date and time representing when the row was created</returns>
        ''' <remarks></remarks>
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Returns Nothing (Date.MinValue) when no CreatedDateTime condition has been set.
                Return Me.GetFilterValue(Of Date)(LocationRowToLocationColumn.TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(ByVal Value As Date)
                SetFilter(LocationRowToLocationColumn.TABLE_NAME, "CreatedDateTime", DbType.DateTime, Value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Sets the CreatedDateTime date range.
        ''' </summary>
        ''' <param name="fromDate">The start of the date that is being set</param>
        ''' <param name="toDate">The end date that is being set</param>
        ''' <remarks></remarks>
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' Range form of the CreatedDateTime condition, handled by the base range helper.
            SetDateRange(LocationRowToLocationColumn.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub


        ''' <summary>
        ''' Gets or sets the concurrency timestamp of the row.
        ''' </summary>
        ''' <value>The ConcurTimeStamp property gets/sets the value of the timestamp</value>
        ''' <remarks></remarks>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                ' Sent as DbType.Binary. IsTimeStampCurrent sets it to the in-memory timestamp for
                ' its equality test.
                Return Me.GetFilterValue(Of Byte())(LocationRowToLocationColumn.TABLE_NAME, "ConcurTimeStamp", CType(Nothing, Byte()))
            End Get
            Set(ByVal Value As Byte())
                SetFilter(LocationRowToLocationColumn.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, Value, arithOperator)
            End Set
        End Property

#End Region

        Public Sub New()
            MyBase.New()

            ' Every new filter starts with this default DeletedDate parameter, so all filters
            ' built in the outer class carry it unless ClearFilterParameters is called afterwards.
            AddDefaultDeletedDateParameter(LocationRowToLocationColumn.TABLE_NAME, "DeletedDate")

        End Sub

    End Class

#End Region

#Region "Field Names"

    ''' <summary>
    ''' Column-name constants shared by the outer class. Id and LocationRowToLocationColumnId name
    ''' the same key column.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "LocationRowToLocationColumnId"
        Public Const LocationRowToLocationColumnId As String = "LocationRowToLocationColumnId"
        Public Const LocationRowId As String = "LocationRowId"
        Public Const LocationColumnId As String = "LocationColumnId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        ''' <summary>
        ''' Returned by GetOpenRecordSelect. Its column order matches ToArray and mDataTableInit.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  LocationRowToLocationColumnId, LocationRowId, LocationColumnId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[LocationRowToLocationColumn]"

        ''' <summary>
        ''' Extension Utility for creating array of field names.
        ''' </summary>
        Public Shared Function ToArray() As String()
            ' Six names in table order. GetFieldNames and InitDataRow both rely on this array, so
            ' a new column must be added here and in mDataTableInit.
            Return {LocationRowToLocationColumnId, LocationRowId, LocationColumnId, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function

    End Class

#End Region

End Class
