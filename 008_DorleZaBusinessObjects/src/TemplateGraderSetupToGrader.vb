' Keeps one row of the TemplateGraderSetupToGrader link table, which pairs a TemplateGraderSetupId
' with a GraderId, in a single DataRow (mDataRow) whose columns and defaults come from
' mDataTableInit. Reads go through FilterArguments into the base open, list and count helpers.
' Saves run ValidateRecord and the timestamp check, then build an INSERT or UPDATE whose output
' parameters return the new identity and ConcurTimeStamp for the next update's WHERE clause. When
' mSysArgs.ClientType is Client or Service, most save, delete, list and generic methods hand the
' whole call to mSysArgs.DalvaVanProvider instead of running SQL. SaveCheckedListData reuses the
' same instance to sync all grader links of one setup from checked and unchecked id lists.
Imports System
Imports System.Collections.Generic
Imports System.Data
Imports System.Data.SqlTypes
Imports System.Data.SqlClient
Imports System.Data.Sql
Imports System.Reflection
Imports System.ServiceModel
Imports System.Linq
Imports System.Linq.Expressions
Imports System.Runtime.Serialization
Imports System.ComponentModel.DataAnnotations
Imports DorleZa.Interfaces
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.Common
Imports System.Text

''' <summary>
''' Each instance works on one row at a time: AddNew, OpenRecord, DeleteRecord and
''' SaveCheckedListData all replace mDataRow, so callers must not expect a previously loaded row to
''' survive those calls.
''' </summary>
<DataContract()> _
Public Class TemplateGraderSetupToGrader
    Inherits BaseBusinessClass

    ''' <summary>
    ''' This constant is the TemplateGraderSetupId column name. It is used as the DataRow key, the
    ''' INSERT column and parameter name, and the filter field, so changing it changes all of those
    ''' at once.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "TemplateGraderSetupId"
    Public Const ClassNameToText As String = "Template Grader Setup To Grader"
    ''' <summary>
    ''' UPDATE statements, filter keys and the RadPropertyKey attributes use this constant, but the
    ''' INSERT, the trailing SELECTs and the list queries spell the table name out, so renaming the
    ''' table means editing those strings too.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[TemplateGraderSetupToGrader]"

    ''' <summary>
    ''' These two fields cache related objects that the Grader and TemplateGraderSetup properties
    ''' create lazily. They are reused and re-pointed whenever the matching id column changes.
    ''' </summary>
    Private _templateGraderSetup As TemplateGraderSetup
    Private _grader As Grader

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' ValidateRecordUsingDatabase adds this text under the ConcurTimeStamp field when
    ''' IsTimeStampCurrent fails, and SaveRecord then stops before sending any SQL.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' ListAsDataTable uses this query only when OptionalStringArgument is empty. The alias makes
    ''' the setup id column appear under the caption Template Grader Setup, and the WHERE text is
    ''' built separately from the filter arguments.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT TemplateGraderSetupToGraderId, TemplateGraderSetupId As [Template Grader Setup] FROM [dbo].[TemplateGraderSetupToGrader]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY TemplateGraderSetupId"

#Region " Class Methods and Procedures "
    ''' <summary>
    ''' The nested FilterArguments constructor adds the default DeletedDate parameter, so base code
    ''' that builds filters through this factory gets that default as well.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New TemplateGraderSetupToGrader.FilterArguments
    End Function
    ''' <summary>
    ''' Maps a property from a filter expression to its column name. Only ID, TemplateGraderSetupId
    ''' (matched through DISPLAY_FIELDNAME), GraderId, DeletedDate, CreatedDateTime and
    ''' ConcurTimeStamp are accepted; anything else, such as Grader or TemplateGraderSetup, throws
    ''' NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return FieldNames.TemplateGraderSetupToGraderId
            Case DISPLAY_FIELDNAME
                Return FieldNames.TemplateGraderSetupId
            Case "GraderId"
                Return FieldNames.GraderId
            Case "DeletedDate"
                Return FieldNames.DeletedDate
            Case "CreatedDateTime"
                Return FieldNames.CreatedDateTime
            Case "ConcurTimeStamp"
                Return FieldNames.ConcurTimeStamp
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function
#End Region

#Region " Overrides and Properties and Methods for IDataObject "

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' The builder starts empty, so the separator branch adds nothing and the description is just
    ''' the setup id as text; for example, TemplateGraderSetupId 12 gives "12". ToString returns the
    ''' same text.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sResult As New System.Text.StringBuilder

            If sResult.Length > 0 Then
                sResult.Append(", ")
            End If
            sResult.Append(TemplateGraderSetupId.ToString)

            Return sResult.ToString

        End Get
    End Property
    Public Overrides ReadOnly Property FindMember() As String
        Get
            'change this property to indicated the field to be focussed on when retrieved into a LookUpDropDown
            Return ""
        End Get
    End Property
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            'THIS DOES NOT HAVE TO BE THE ID FOR DATA_OBJECT_LIST
            Return FieldNames.TemplateGraderSetupToGraderId
        End Get
    End Property
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            'THIS DOES NOT HAVE TO BE THE ID FOR DATA_OBJECT_LIST
            Return FieldNames.TemplateGraderSetupToGraderId
        End Get
    End Property
    ''' <summary>
    ''' Lookups therefore display the raw setup id number rather than a name, which matches the
    ''' [Template Grader Setup] alias in LIST_SQL.
    ''' </summary>
    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            'THIS DOES NOT HAVE TO BE THE ID FOR DATA_OBJECT_LIST
            Return FieldNames.TemplateGraderSetupId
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
    ''' A DBNull id reads as the Integer 0. That is the value OpenRecord rejects and RecordData
    ''' treats as a new record. Assigning Nothing or DBNull stores DBNull in the column.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow.Item(FieldNames.TemplateGraderSetupToGraderId)) Then
                Return 0
            End If
            Return mDataRow.Item(FieldNames.TemplateGraderSetupToGraderId)
        End Get
        Set(ByVal Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow.Item(FieldNames.TemplateGraderSetupToGraderId) = DBNull.Value
            Else
                mDataRow.Item(FieldNames.TemplateGraderSetupToGraderId) = Value
            End If
        End Set
    End Property
#End Region

#Region " Properties and Methods "

#Region " Public Shared Property Methods "

    ''' <summary>
    ''' The column defaults to 0 in mDataTableInit, so a fresh row reads 0 here until it is set, and
    ''' ValidateRecord rejects that value. The getter converts the stored object implicitly to
    ''' Integer.
    ''' </summary>
    <System.ComponentModel.DisplayName("Template Grader Setup")> _
    <RadPropertyKey(TemplateGraderSetupToGrader.TABLE_NAME, FieldNames.TemplateGraderSetupId)> _
    <Required(errormessage:="Template Grader Setup is required")> _
    <UIHint("DDLTemplateGraderSetups")> _
    <RadListFilterAttribute(True, 0)> _
    Public Property TemplateGraderSetupId() As Integer
        Get
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = Value
        End Set
    End Property
    ''' <summary>
    ''' On first use this creates a TemplateGraderSetup on the same system arguments and transaction
    ''' and blanks it with AddNew. On later reads it reloads only when the cached object's ID
    ''' differs from TemplateGraderSetupId. For example, an id of 7 with the cache on 3 triggers
    ''' OpenRecord(7), and -1 gives a blank record.
    ''' </summary>
    Public ReadOnly Property TemplateGraderSetup() As TemplateGraderSetup
        Get

            If _templateGraderSetup Is Nothing Then
                _templateGraderSetup = New TemplateGraderSetup(mSysArgs, mDbTransaction)
                _templateGraderSetup.AddNew()
            End If

            With _templateGraderSetup
                If CInt(.ID) <> TemplateGraderSetupId Then
                    If TemplateGraderSetupId = -1 Then
                        .AddNew()
                    Else
                        Dim result As Torvovia.Interfaces.IMethodResult
                        result = .OpenRecord(TemplateGraderSetupId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The With block holds its own reference to the object, so
                            ' .ClassNameAsWords in the message still works after the field is
                            ' cleared. Clearing the field makes the next read build a fresh object
                            ' instead of reusing the failed one.
                            _templateGraderSetup = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _templateGraderSetup
        End Get
    End Property

    ''' <summary>
    ''' The column defaults to -1, not 0, so an unset grader reads -1. The Grader property and
    ''' ValidateRecord both treat -1 as having no grader.
    ''' </summary>
    <System.ComponentModel.DisplayName("Grader")> _
    <RadPropertyKey(TemplateGraderSetupToGrader.TABLE_NAME, FieldNames.GraderId)> _
    <Required(errormessage:="Grader is required")> _
    <UIHint("DDLGraders")> _
    <RadListFilterAttribute(True, 0)> _
    Public Property GraderId() As Integer
        Get
            Return mDataRow.Item(FieldNames.GraderId)
        End Get
        Set(ByVal Value As Integer)
            mDataRow.Item(FieldNames.GraderId) = Value
        End Set
    End Property
    ''' <summary>
    ''' This works the same way as TemplateGraderSetup: the object is created lazily, reloaded only
    ''' when GraderId differs from its ID, blanked for -1, and on a failed open the cache is dropped
    ''' before the exception is thrown.
    ''' </summary>
    Public ReadOnly Property Grader() As Grader
        Get

            If _grader Is Nothing Then
                _grader = New Grader(mSysArgs, mDbTransaction)
                _grader.AddNew()
            End If

            With _grader
                If CInt(.ID) <> GraderId Then
                    If GraderId = -1 Then
                        .AddNew()
                    Else
                        Dim result As Torvovia.Interfaces.IMethodResult
                        result = .OpenRecord(GraderId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            _grader = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _grader
        End Get
    End Property

    ''' <summary>
    ''' The setter maps Nothing (DateTime.MinValue) to Constants.EmptyDateValue and sets
    ''' RecordIsDeleted whenever the stored value is not that empty value. Writing a real date
    ''' therefore marks the link deleted, and writing EmptyDateValue reactivates it, which
    ''' ReActivateRecord relies on.
    ''' </summary>
    <System.ComponentModel.DisplayName("Deleted Date")> _
    <RadPropertyKey(TemplateGraderSetupToGrader.TABLE_NAME, FieldNames.DeletedDate)> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As System.DateTime
        Get
            Return mDataRow.Item(FieldNames.DeletedDate)
        End Get
        Set(ByVal Value As System.DateTime)
            If Value = Nothing Then
                Value = Constants.EmptyDateValue
            End If
            RecordIsDeleted = (Value <> Constants.EmptyDateValue)
            mDataRow.Item(FieldNames.DeletedDate) = Value
        End Set
    End Property

    ''' <summary>
    ''' A DBNull column reads as Nothing, that is DateTime.MinValue. AddNew fills the column with
    ''' the local time, but the INSERT neither lists nor sends this column, so the value kept in the
    ''' row is the local one until the record is reopened.
    ''' </summary>
    <System.ComponentModel.DisplayName("Created Date Time")> _
    <RadPropertyKey(TemplateGraderSetupToGrader.TABLE_NAME, FieldNames.CreatedDateTime)> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As System.DateTime
        Get
            If IsDBNull(mDataRow.Item(FieldNames.CreatedDateTime)) Then
                Return Nothing
            End If
            Return mDataRow.Item(FieldNames.CreatedDateTime)
        End Get
    End Property

    ''' <summary>
    ''' SaveRecord refreshes this value from the output parameter after every successful save. An
    ''' update sends it back as InputOutput and compares it in its WHERE clause, so a stale value
    ''' turns the update into a concurrency error.
    ''' </summary>
    <System.ComponentModel.DisplayName("Concur Time Stamp")> _
    <RadPropertyKey(TemplateGraderSetupToGrader.TABLE_NAME, FieldNames.ConcurTimeStamp)> _
    <UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow.Item(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            End If
            Return mDataRow.Item(FieldNames.ConcurTimeStamp)
        End Get
        Set(ByVal Value As Byte())
            mDataRow.Item(FieldNames.ConcurTimeStamp) = Value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Starts a blank record: mbIsNew selects the INSERT path, OldId 0 clears the previous update
    ''' target, and DeletedDate is set explicitly to EmptyDateValue so the new link starts active.
    ''' The cached Grader and TemplateGraderSetup objects are kept and resync on their next read.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow(FieldNames.CreatedDateTime) = Date.Now
        mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue
    End Sub
    ''' <summary>
    ''' Keeps every current field value but zeroes the id and OldId and flags the row as new, so the
    ''' next SaveRecord inserts a copy under a new identity. The old timestamp is not sent, because
    ''' the timestamp parameter is output-only on inserts.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow(FieldNames.TemplateGraderSetupToGraderId) = 0
    End Sub

#Region " RecordExists and OpenRecord methods "
    Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' A DBNull value returns False without a query. Any other value is converted with CInt and
    ''' checked through an Id "=" filter in the filter-based overload.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then Return False

        Dim filters As New TemplateGraderSetupToGrader.FilterArguments
        With filters
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        Return RecordExists(filters)

    End Function
    ''' <summary>
    ''' The template row comes from a throwaway instance on the same system arguments and
    ''' transaction, so its column defaults are the ones mDataTableInit sets.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)

        Dim mainDataRow As DataRow = New TemplateGraderSetupToGrader(mSysArgs, mDbTransaction).mDataTable.NewRow

        'only initialise the columns in fieldList
        InitDataRow(dataRow, mainDataRow, TemplateGraderSetupToGrader.FieldNames.ToArray)

    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return TemplateGraderSetupToGrader.FieldNames.ToArray
    End Function


    ''' <summary>
    ''' An id of 0 fails at once with a Fail result and runs no query. Any other value is converted
    ''' with CInt, so a non-numeric value throws here. For example, OpenRecord(15) becomes an Id "="
    ''' 15 filter passed to OpenRecordByFilterArguments.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As Torvovia.Interfaces.IMethodResult

        Dim result As IMethodResult

        If CInt(value) = 0 Then
            result = New MethodResult(IMethodResult.MethodResultStatus.Fail, "Unable to open record where Id has not been specified.")
            Return result
        End If
        Dim filters As New TemplateGraderSetupToGrader.FilterArguments()
        With filters
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        Return OpenRecordByFilterArguments(filters)

    End Function


    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function


#End Region

#Region " Save Methods "
    Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult
        Return MyBase.SaveRecord
    End Function

    ''' <summary>
    ''' Saves the current row and optionally broadcasts Added or Edited with the row's id. The
    ''' result reports success, validation errors, a concurrency error or a caught exception rather
    ''' than throwing.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim objEvent As IObjectEvents.zalbeRexAction
        Dim result As IMethodResult = New MethodResult

        ' The event type has to be chosen now, because a successful save sets mbIsNew to False
        ' before the broadcast.
        If mbIsNew Then
            objEvent = IObjectEvents.zalbeRexAction.Added
        Else
            objEvent = IObjectEvents.zalbeRexAction.Edited
        End If

        ' For Client and Service callers the whole save is handed to the provider. Local
        ' validation, the change check, the timestamp handling and the audit below do not run, and
        ' a provider failure is reported as SystemError.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Client, ISystemArguments.ClientTypeIndex.Service
                Dim clientValidationResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, clientValidationResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(objEvent, Me.ID)
                    End If
                    clientValidationResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    clientValidationResult.Result = IMethodResult.MethodResultStatus.SystemError
                End If
                Return clientValidationResult
        End Select

        ' The flag is reset first so that after this call it is True only if this save hit a
        ' concurrency conflict.
        ReOpenRequired = False

        ' Field errors and the database timestamp check go into one list. A non-zero Count
        ' converts to True, so any error returns the whole list before any SQL runs.
        Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
        ValidateRecordUsingDatabase(errors)

        If errors.Count Then
            'return the error
            Return New MethodResult(errors)
        End If

        ' With nothing changed the call reports Success without SQL, audit or broadcast, and
        ' mbIsNew and OldId stay as they were.
        If Not HasChanges Then
            'No changes found
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If

        Try
            Dim dbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

            ' Zero affected rows means the UPDATE's WHERE on id and timestamp matched nothing,
            ' because another save changed or removed the row. ReOpenRequired tells the caller to
            ' reload before trying again.
            If (ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand) = 0) Then
                'It seems that the record has been modified
                'since this instance retrieved the record.
                ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
            End If


            ' ReturnId is filled by the batch's trailing SELECT: SCOPE_IDENTITY for an insert, or
            ' @WhereId for an update. Only new rows copy it back into the id column.
            If mbIsNew Then
                mDataRow.Item(FieldNames.TemplateGraderSetupToGraderId) = CInt(mDb.GetParameterValue(dbCommand, "ReturnId"))
            End If

            ' The constant is never empty, so the fresh timestamp is always copied into the row.
            ' Without it, the next update would compare an outdated value and fail as a
            ' concurrency error.
            If FieldNames.ConcurTimeStamp.Length > 0 Then
                mDataRow.Item(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(dbCommand, "ConcurTimeStamp")
            End If
            ' The audit call runs while the row still carries its pending changes. AcceptChanges
            ' afterwards marks the row unchanged.
            SaveRecordAudit(objEvent)

            mDataRow.AcceptChanges()

            If broadCastEvents Then
                Broadcast(objEvent, Me.ID)
            End If
            ' OldId now follows the saved id, so the next update's @WhereId and the
            ' IsTimeStampCurrent filter target this row.
            OldId = Me.ID
            mbIsNew = False
            result.Result = IMethodResult.MethodResultStatus.Success

        Catch ex As Exception
            result = New MethodResult("Error Saving Template Grader Setup To Grader", ex)
        End Try
        Return result

    End Function
    ''' <summary>
    ''' Syncs the links of one setup, passed as parentId, with a checked-list UI. For example,
    ''' parentId 5 with checked {2,3} and unchecked {4} inserts (5,2) and (5,3) where missing, then
    ''' deletes (5,4) if present. It returns at the first failing save or delete, and whatever it
    ''' already inserted or deleted before that failure remains in place.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As Torvovia.Interfaces.IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As Torvovia.Interfaces.IMethodResult
        Dim result As Torvovia.Interfaces.IMethodResult
        Dim DoWhenDeleted, DoWhenChecked As Integer
        Dim fArgs As TemplateGraderSetupToGrader.FilterArguments

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Client, ISystemArguments.ClientTypeIndex.Service
                Dim clientValidationResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, clientValidationResult.ErrorMessage) Then
                    clientValidationResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    clientValidationResult.Result = IMethodResult.MethodResultStatus.SystemError
                End If
                Return clientValidationResult
        End Select
        ' parentId and each checked or unchecked value are converted implicitly to Integer, so
        ' non-numeric values throw here.
        Dim lParentId As Integer = parentId

        fArgs = New TemplateGraderSetupToGrader.FilterArguments
        With fArgs

            For i As Integer = 0 To checkedValues.Length - 1
                DoWhenChecked = checkedValues(i)
                ' The filter is cleared on each pass, so the previous grader's condition is not
                ' combined with the current one.
                .ClearFilterParameters()
                .TemplateGraderSetupId("=") = lParentId
                .GraderId("=") = DoWhenChecked
                If Not RecordExists(fArgs) Then
                    'Row does not exist
                    AddNew()
                    TemplateGraderSetupId = lParentId
                    GraderId = DoWhenChecked
                    ' Each insert is saved without broadcasting, one row per missing grader.
                    result = SaveRecord(False)
                    If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If
                End If
            Next

            For i As Integer = 0 To unCheckedValues.Length - 1
                DoWhenDeleted = unCheckedValues(i)

                .ClearFilterParameters()
                .TemplateGraderSetupId("=") = lParentId
                .GraderId("=") = DoWhenDeleted
                If RecordExists(fArgs) Then

                    ' EnforceDelete stays True on this instance after the loop. That later makes
                    ' DeleteRecord skip its already-deleted shortcut and makes
                    ' GetDeleteFilterArguments clear its filter.
                    EnforceDelete = True
                    ' The delete runs without broadcasting and with warnings ignored, using the
                    ' same setup and grader filter that RecordExists just matched.
                    result = DeleteRecordsByFilterArguments(fArgs, False, True)
                    If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If
                End If

            Next

        End With

        Return New MethodResult(IMethodResult.MethodResultStatus.Success)

    End Function
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' INSERT or UPDATE is chosen from mbIsNew, while bIsInsert only sets the timestamp parameter's
    ''' direction. SaveRecord passes mbIsNew for both, which keeps them in step.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand

        Dim dbCommand As DbCommand
        If mbIsNew Then
            dbCommand = CreateInsertDbCommand(myDb)
        Else
            dbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, dbCommand, bIsInsert)

        Return dbCommand

    End Function
    ''' <summary>
    ''' Only the setup id, grader id and deleted date are written. CreatedDateTime and
    ''' ConcurTimeStamp are left to the database, and the same batch then reads back the new
    ''' identity and timestamp into the output parameters.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

        Dim sSQL As New StringBuilder

        sSQL.Append("INSERT INTO [dbo].[TemplateGraderSetupToGrader](")
        sSQL.Append(DISPLAY_FIELDNAME)
        sSQL.Append(", ")
        sSQL.Append(FieldNames.GraderId)
        sSQL.Append(", ")
        sSQL.Append(FieldNames.DeletedDate)
        sSQL.Append(") VALUES(")
        sSQL.Append(" @").Append(DISPLAY_FIELDNAME)
        sSQL.Append(", @").Append(FieldNames.GraderId)
        sSQL.Append(", @").Append(FieldNames.DeletedDate)
        ' SQL Server's SCOPE_IDENTITY returns the identity created in this batch's scope, so the
        ' SELECT reads exactly the row just inserted.
        sSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[TemplateGraderSetupToGrader] WHERE TemplateGraderSetupToGraderId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sSQL.ToString)

    End Function
    ''' <summary>
    ''' The UPDATE matches only when both the id (OldId) and the stored timestamp are unchanged. If
    ''' another save moved the timestamp, no row is affected and SaveRecord reports
    ''' ConcurrencyError. The trailing SELECT reads the new timestamp after a successful update.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

        Dim sSQL As New StringBuilder

        sSQL.Append("UPDATE ").Append(TABLE_NAME).Append(" SET ")
        ' The SET list comes from the base class's SaveRecordUpdateSQLGet, and the parameter
        ' values are added afterwards in SaveRecordDbCommandCreateAddParameters.
        sSQL.Append(SaveRecordUpdateSQLGet())
        sSQL.Append(" WHERE ")
        sSQL.Append(FieldNames.TemplateGraderSetupToGraderId).Append(" = @WhereId ")
        sSQL.Append("AND ").Append(FieldNames.ConcurTimeStamp).Append(" = @ConcurTimeStamp")
        sSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[TemplateGraderSetupToGrader] WHERE TemplateGraderSetupToGraderId=@WhereId")

        Dim dbCommand As DbCommand = myDb.GetSqlStringCommand(sSQL.ToString)
        ' WhereId uses OldId rather than the id column, so an id changed in the row after loading
        ' cannot redirect the update to another record.
        myDb.AddInParameter(dbCommand, "WhereId", DbType.Int32, OldId)

        Return dbCommand

    End Function
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)

        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, TemplateGraderSetupId)
        myDb.AddInParameter(myDbCommand, FieldNames.GraderId, DbType.Int32, GraderId)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)

        ' The DirectCast requires the command to be a SqlCommand, so any other database provider
        ' throws InvalidCastException here. The parameter is output-only for an insert and carries
        ' the current timestamp in and out for an update.
        Dim param As SqlParameter = DirectCast(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            param.Direction = ParameterDirection.Output
        Else
            param.Direction = ParameterDirection.InputOutput
            param.Value = ConcurTimeStamp
        End If
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

#End Region

#Region " Validate methods "

    ''' <summary>
    ''' Collects field errors without touching the database. A setup id of 0 is rejected, and a
    ''' grader id of 0 or -1 (the column default) is rejected. For example, a fresh AddNew row with
    ''' only TemplateGraderSetupId set to 5 yields a single GraderId error.
    ''' </summary>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)
        Dim result As New List(Of IValidateRecordResult)

        If TemplateGraderSetupId = 0 Then
            result.Add(New ValidateRecordResult(FieldNames.TemplateGraderSetupId, "Template Grader Setup must be specified."))
        End If
        If GraderId = 0 OrElse GraderId = -1 Then
            result.Add(New ValidateRecordResult(FieldNames.GraderId, "Grader must be specified."))
        End If
        Return result

    End Function

    ''' <summary>
    ''' This is overridable so subclasses can add further database checks to the same error list.
    ''' Here only the timestamp comparison runs.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' The filter pairs OldId with the current in-memory timestamp, and the base overload decides
    ''' whether a row still matches. The empty-name guard never fires, because the ConcurTimeStamp
    ''' constant is non-empty.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If FieldNames.ConcurTimeStamp.Length = 0 Then
            Return True
        End If

        Dim filters As New TemplateGraderSetupToGrader.FilterArguments
        With filters
            .ClearFilterParameters()
            .Id("=") = OldId()
            .ConcurTimeStamp("=") = ConcurTimeStamp()
        End With

        Return IsTimeStampCurrent(filters)
    End Function

#End Region

#Region " Delete Methods "
    ''' <summary>
    ''' Deletes one link by id, returning a result instead of throwing. Equals(0) matches only a
    ''' boxed Integer 0, so a Long 0 or the string "0" passes this guard and reaches the later
    ''' checks.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim result As IMethodResult
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Fail, "Unable to delete " & ClassNameAsWords & " & record where TemplateGraderSetupToGraderId has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Client, ISystemArguments.ClientTypeIndex.Service
                Dim clientValidationResult As New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, clientValidationResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
                    End If
                    clientValidationResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    clientValidationResult.Result = IMethodResult.MethodResultStatus.SystemError
                End If
                Return clientValidationResult
        End Select

        Try
            'Check whether the record exists and is not already deleted
            result = OpenRecord(value)
            ' An existing record whose DeletedDate is earlier than the server date counts as
            ' already deleted and returns Success with nothing done, unless EnforceDelete is set.
            If result.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            End If
            'If record does not exist or is archived then return the error
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Return result
            End If
            'like a hookup point for any business to conduct prior to the deletions
            result = DeleteRecordOK(value, True)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Return result
            End If
            'Delete child records first
            result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Return result
            End If


            Dim filters As New TemplateGraderSetupToGrader.FilterArguments
            With filters
                .ClearFilterParameters()
                .Id("=") = CInt(value)
            End With

            ' The number of affected rows is not checked. Success is reported once the command
            ' runs without an exception.
            Using dbCmd As DbCommand = CreateDeleteDbCommand(filters)
                ExecuteNonQuery(mSysArgs, mDbTransaction, dbCmd)
            End Using

            ' The in-memory flag and the audit entry are updated only after the delete command has
            ' run.
            RecordIsDeleted = True
            DeleteRecordAudit()

            If broadCastEvents Then
                Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
            End If
            'delete was successful 
            result = New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            ' A SqlException with this Number is passed to the foreign-key message builder.
            ' Every other exception gets the generic delete message.
            If TypeOf ex Is System.Data.SqlClient.SqlException AndAlso CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                result = New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            Else
                result = New MethodResult("Error Deleting 'Template Grader Setup To Grader' Record: " & ex.Message, ex)
            End If
        End Try

        Return result

    End Function
    ''' <summary>
    ''' Local callers get the error message checked first, then the ignoreWarnings shortcut to
    ''' Success, then the warning message. Remote callers get the provider's verdict, with its
    ''' messages placed on the same result object.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim methodResult As New MethodResult(IMethodResult.MethodResultStatus.Fail)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Client, ISystemArguments.ClientTypeIndex.Service
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, methodResult.ErrorMessage, methodResult.WarningMessage, ignoreWarnings) Then
                    methodResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    methodResult.Result = IMethodResult.MethodResultStatus.Fail
                End If
                Return methodResult
        End Select

        Dim classDescription As String = ClassNameAsWords

        'Check critical errors.
        If Len(methodResult.ErrorMessage) > 0 Then
            Return methodResult
        End If

        'Check warnings
        If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        If Len(methodResult.WarningMessage) > 0 Then
            Return methodResult
        End If

        methodResult.Result = IMethodResult.MethodResultStatus.Success

        Return methodResult

    End Function
    ''' <summary>
    ''' The worker instance is built from mSysArgs alone, without this instance's transaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As Torvovia.Interfaces.IMethodResult
        Return DeleteRecordsByIds(New TemplateGraderSetupToGrader(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function
    ''' <summary>
    ''' The filter has no conditions beyond what the FilterArguments constructor adds. It runs
    ''' without broadcasting and without ignoring warnings.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult
        Dim fArgs As New TemplateGraderSetupToGrader.FilterArguments
        Return DeleteRecordsByFilterArguments(fArgs, False, False)
    End Function
    ''' <summary>
    ''' No child tables are handled for this link table, so this returns Success. The Try block only
    ''' keeps the same shape as classes that do delete children.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Try

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Template Grader Setup To Grader", ex)
        End Try

    End Function
    ''' <summary>
    ''' The filter keeps whatever the FilterArguments constructor added, unless EnforceDelete is
    ''' set, in which case ClearFilterParameters runs first.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As TemplateGraderSetupToGrader.FilterArguments
        Dim filter As New TemplateGraderSetupToGrader.FilterArguments
        If EnforceDelete Then
            filter.ClearFilterParameters()
        End If
        Return filter
    End Function
    ''' <summary>
    ''' Removes every link for one setup through the filter from GetDeleteFilterArguments, so the
    ''' EnforceDelete setting also decides which rows match.
    ''' </summary>
    Public Function DeleteRecordsByTemplateGraderSetupId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filter As TemplateGraderSetupToGrader.FilterArguments = GetDeleteFilterArguments()
        filter.TemplateGraderSetupId("=") = value
        Return DeleteRecordsByFilterArguments(filter, bBroadCastEvents, bIgnoreWarnings)
    End Function
    ''' <summary>
    ''' Removes every link for one grader, with the same EnforceDelete-dependent filter as the setup
    ''' version.
    ''' </summary>
    Public Function DeleteRecordsByGraderId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filter As TemplateGraderSetupToGrader.FilterArguments = GetDeleteFilterArguments()
        filter.GraderId("=") = value
        Return DeleteRecordsByFilterArguments(filter, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Works on a separate instance, so this instance's row is left untouched. It opens the record,
    ''' sets DeletedDate to EmptyDateValue (which also clears RecordIsDeleted) and saves, and throws
    ''' ApplicationException on any failure. For example, a row deleted at 10:30 passes 10:29 on to
    ''' ReActivateChildRecords.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        'only applies to classes with DeletedDate field

        If FieldNames.DeletedDate.Length = 0 Then
            Exit Sub
        End If

        Dim bo As New TemplateGraderSetupToGrader(mSysArgs, mDbTransaction)

        Dim result As IMethodResult = bo.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(result.ErrorMessage)
        End If

        Dim originalDeletedDate As Date = bo.DeletedDate.AddMinutes(-1)

        bo.DeletedDate = Constants.EmptyDateValue
        result = bo.SaveRecord()

        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(result.ErrorMessage)
        End If

        ReActivateChildRecords(value, originalDeletedDate)

    End Sub


    ''' <summary>
    ''' Left empty because this link table has no child records to bring back.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As DateTime)

    End Sub


#End Region

#End Region

#Region " Fetch Methods "


#Region " List and FetchList methods "

    ''' <summary>
    ''' Loads every row that matches a new FilterArguments, with its default deleted-date parameter,
    ''' into separate instances. The array is wrapped with AsQueryable, so LINQ over the result runs
    ''' in memory rather than in SQL.
    ''' </summary>
    Public Function TemplateGraderSetupToGraders() As IQueryable(Of TemplateGraderSetupToGrader)
        Return TemplateGraderSetupToGraders(New TemplateGraderSetupToGrader.FilterArguments)
    End Function
    ''' <summary>
    ''' Each result row goes through OpenRecordByDataRow on its own instance, which shares this
    ''' instance's system arguments and transaction.
    ''' </summary>
    Private Function TemplateGraderSetupToGraders(ByVal filterArgs As IFilterArguments) As IQueryable(Of TemplateGraderSetupToGrader)
        Dim collection As New List(Of TemplateGraderSetupToGrader)
        Dim dtData As DataTable
        Dim dataObj As TemplateGraderSetupToGrader

        Dim sSQL As String
        Dim whereSql As String

        sSQL = FieldNames.OpenRecordSelect

        whereSql = String.Empty

        Using dbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, whereSql)
            dtData = ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using

        For Each dtRow As DataRow In dtData.Rows
            dataObj = New TemplateGraderSetupToGrader(mSysArgs, mDbTransaction)
            dataObj.OpenRecordByDataRow(dtRow)
            collection.Add(dataObj)
        Next

        Return collection.ToArray.AsQueryable

    End Function
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New TemplateGraderSetupToGrader.FilterArguments)
    End Function
    ''' <summary>
    ''' Client and Service callers get the provider's table. Locally, only an empty
    ''' OptionalStringArgument is supported, and a Nothing filterArgs throws at that property
    ''' access.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        Dim dtData As DataTable
        Dim sSQLSelect, sSQLOrderBy, sGroupBy, sWhereSql As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Client, ISystemArguments.ClientTypeIndex.Service
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sSQLSelect = LIST_SQL
                sSQLOrderBy = LIST_SQL_ORDER_BY
                sGroupBy = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        sWhereSql = CreateWhereFromArrayList(filterArgs)


        Using dbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sSQLSelect, sWhereSql, sSQLOrderBy, sGroupBy)
            dtData = ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using

        Return dtData

    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New TemplateGraderSetupToGrader.FilterArguments)
    End Function

    ''' <summary>
    ''' The LEFT OUTER JOIN keeps links whose setup row is missing, with a null name, and the rows
    ''' are sorted by setup name. Any OptionalStringArgument other than an empty one throws
    ''' SystemException.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable

        Dim sSQL As String
        Dim sOrderBy As String
        Dim sGroupBy As String
        Dim sWhereSql As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sGroupBy = ""
                sOrderBy = ""
                sSQL = "SELECT  [dbo].[TemplateGraderSetupToGrader].TemplateGraderSetupToGraderId As [ID], [dbo].[TemplateGraderSetup].TemplateGraderSetupName AS [Template Grader Setup]" & _
                        " FROM [dbo].[TemplateGraderSetupToGrader] " & _
                        " LEFT OUTER JOIN [dbo].[TemplateGraderSetup] ON [dbo].[TemplateGraderSetupToGrader].TemplateGraderSetupId = [dbo].[TemplateGraderSetup].TemplateGraderSetupId" & _
                        ""
                sOrderBy = " ORDER BY dbo.TemplateGraderSetup.TemplateGraderSetupName ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        sWhereSql = CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, sSQL, sWhereSql, sOrderBy, sGroupBy)

    End Function
    ''' <summary>
    ''' The column list starts empty and is filled by GetMappedFieldNames before the base uniqueness
    ''' check runs against the given table and row.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim arrColName As String() = {}

        arrColName = GetMappedFieldNames(arrColName)
        Return IsRecordUniqueInDataTable(datTable, row, arrColName)
    End Function

    ''' <summary>
    ''' Passes an empty ORDER BY, so the row order is whatever the database returns.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim sOrderBySQL As String = String.Empty
        Return FetchList(filterArgs, sOrderBySQL)
    End Function

    ''' <summary>
    ''' A Nothing filterArgs is replaced with a new FilterArguments. The INNER JOINs drop links
    ''' whose setup or grader row is missing, unlike the LEFT JOIN in FetchListForComboControl, and
    ''' each link comes back with its setup name and grader description.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        Dim sFromSQL, sGroupBySQL As String
        Dim sSelectSQL As String

        If filterArgs Is Nothing Then filterArgs = New TemplateGraderSetupToGrader.FilterArguments

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sSelectSQL = "SELECT [dbo].[TemplateGraderSetupToGrader].TemplateGraderSetupToGraderId AS [ID], [dbo].[TemplateGraderSetup].TemplateGraderSetupId, [dbo].[TemplateGraderSetup].TemplateGraderSetupName AS [Template Grader Setup], [dbo].[Grader].GraderId, [dbo].[Grader].GraderDescription AS [Grader], [dbo].[TemplateGraderSetupToGrader].DeletedDate AS [Deleted Date], [dbo].[TemplateGraderSetupToGrader].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[TemplateGraderSetupToGrader] " & _
                                    " INNER JOIN dbo.[TemplateGraderSetup] ON [dbo].[TemplateGraderSetupToGrader].[TemplateGraderSetupId] = dbo.[TemplateGraderSetup].[TemplateGraderSetupId] INNER JOIN dbo.[Grader] ON [dbo].[TemplateGraderSetupToGrader].[GraderId] = dbo.[Grader].[GraderId]"
                sGroupBySQL = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' Despite its name, sFromSQL holds the WHERE text built from the filter arguments.
        sFromSQL = CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, sSelectSQL, sFromSQL, orderBySql, sGroupBySQL)
    End Function

    ''' <summary>
    ''' No named data sets exist locally, so every fetch name throws SystemException unless the call
    ''' goes to the provider.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Client, ISystemArguments.ClientTypeIndex.Service
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End Select

        Select Case fetchName
            Case Else
                Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select

    End Function

    ''' <summary>
    ''' No local operations are defined, so a local call fills errmsg and returns False for every
    ''' method name.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Client, ISystemArguments.ClientTypeIndex.Service
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End Select

        Select Case methodName
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return False
        End Select

    End Function
    ''' <summary>
    ''' The DataSet overload behaves the same way: the provider handles Client and Service callers,
    ''' and every local fetch name returns False with errMsg set.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Client, ISystemArguments.ClientTypeIndex.Service
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        End Select

        Select Case fetchName
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False
        End Select

    End Function

#End Region

#Region " List as Object Fetches "

    ''' <summary>
    ''' Unlike TemplateGraderSetupToGraders(), which passes a new FilterArguments, this passes
    ''' Nothing as the filter, so the query has no filter object and no default deleted-date
    ''' parameter.
    ''' </summary>
    Public Function ListAsTemplateGraderSetupToGraders() As List(Of TemplateGraderSetupToGrader)
        Return ListAsTemplateGraderSetupToGraders(Nothing)
    End Function
    ''' <summary>
    ''' This builds its objects the same way as the IQueryable version but returns the List itself,
    ''' so callers can add or remove items.
    ''' </summary>
    Private Function ListAsTemplateGraderSetupToGraders(ByVal filterArgs As IFilterArguments) As List(Of TemplateGraderSetupToGrader)
        Dim collection As New List(Of TemplateGraderSetupToGrader)
        Dim dtData As DataTable
        Dim dataObj As TemplateGraderSetupToGrader

        Dim sSQL As String
        Dim whereSql As String

        sSQL = FieldNames.OpenRecordSelect

        whereSql = String.Empty

        Using dbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, whereSql)
            dtData = ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using

        For Each dtRow As DataRow In dtData.Rows
            dataObj = New TemplateGraderSetupToGrader(mSysArgs, mDbTransaction)
            dataObj.OpenRecordByDataRow(dtRow)
            collection.Add(dataObj)
        Next

        Return collection

    End Function

#End Region

#Region " Methods searching by TemplateGraderSetupId "

    ''' <summary>
    ''' Returns links for one setup whose DeletedDate is on or after the given date. The three
    ''' overloads that follow apply the same two conditions, through the list, object list and combo
    ''' paths.
    ''' </summary>
    Public Function TemplateGraderSetupToGradersByTemplateGraderSetupId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of TemplateGraderSetupToGrader)
        Dim filter As New TemplateGraderSetupToGrader.FilterArguments
        With filter
            .DeletedDate(">=") = deletedDate
            .TemplateGraderSetupId("=") = value
        End With
        Return TemplateGraderSetupToGraders(filter)
    End Function
    Public Function ListAsDataTableByTemplateGraderSetupId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filter As New TemplateGraderSetupToGrader.FilterArguments
        With filter
            .DeletedDate(">=") = deletedDate
            .TemplateGraderSetupId("=") = value
        End With
        Return ListAsDataTable(filter)
    End Function
    Public Function ListAsTemplateGraderSetupToGradersByTemplateGraderSetupId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of TemplateGraderSetupToGrader)
        Dim filter As New TemplateGraderSetupToGrader.FilterArguments
        With filter
            .DeletedDate(">=") = deletedDate
            .TemplateGraderSetupId("=") = value
        End With
        Return ListAsTemplateGraderSetupToGraders(filter)
    End Function

    Public Function FetchListForComboControlByTemplateGraderSetupId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filter As New TemplateGraderSetupToGrader.FilterArguments
        With filter
            .DeletedDate(">=") = deletedDate
            .TemplateGraderSetupId("=") = value
        End With
        Return FetchListForComboControl(filter)
    End Function

#End Region

#Region " Methods searching by GraderId "

    ''' <summary>
    ''' The same pattern keyed on GraderId: DeletedDate on or after the given date and an exact
    ''' grader match.
    ''' </summary>
    Public Function TemplateGraderSetupToGradersByGraderId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of TemplateGraderSetupToGrader)
        Dim filter As New TemplateGraderSetupToGrader.FilterArguments
        With filter
            .DeletedDate(">=") = deletedDate
            .GraderId("=") = value
        End With
        Return TemplateGraderSetupToGraders(filter)
    End Function
    Public Function ListAsDataTableByGraderId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filter As New TemplateGraderSetupToGrader.FilterArguments
        With filter
            .DeletedDate(">=") = deletedDate
            .GraderId("=") = value
        End With
        Return ListAsDataTable(filter)
    End Function
    Public Function ListAsTemplateGraderSetupToGradersByGraderId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of TemplateGraderSetupToGrader)
        Dim filter As New TemplateGraderSetupToGrader.FilterArguments
        With filter
            .DeletedDate(">=") = deletedDate
            .GraderId("=") = value
        End With
        Return ListAsTemplateGraderSetupToGraders(filter)
    End Function

    Public Function FetchListForComboControlByGraderId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filter As New TemplateGraderSetupToGrader.FilterArguments
        With filter
            .DeletedDate(">=") = deletedDate
            .GraderId("=") = value
        End With
        Return FetchListForComboControl(filter)
    End Function

#End Region

#Region " Methods searching by DeletedDate "

    ''' <summary>
    ''' Filters on DeletedDate alone, keeping rows whose DeletedDate is on or after the given value.
    ''' </summary>
    Public Function TemplateGraderSetupToGradersByDeletedDate(ByVal value As System.DateTime) As IQueryable(Of TemplateGraderSetupToGrader)
        Dim filter As New TemplateGraderSetupToGrader.FilterArguments
        With filter
            .DeletedDate(">=") = value
        End With
        Return TemplateGraderSetupToGraders(filter)
    End Function
    Public Function ListAsDataTableByDeletedDate(ByVal value As System.DateTime) As DataTable
        Dim filter As New TemplateGraderSetupToGrader.FilterArguments
        With filter
            .DeletedDate(">=") = value
        End With
        Return ListAsDataTable(filter)
    End Function
    Public Function ListAsTemplateGraderSetupToGradersByDeletedDate(ByVal value As System.DateTime) As List(Of TemplateGraderSetupToGrader)
        Dim filter As New TemplateGraderSetupToGrader.FilterArguments
        With filter
            .DeletedDate(">=") = value
        End With
        Return ListAsTemplateGraderSetupToGraders(filter)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As System.DateTime) As DataTable
        Dim filter As New TemplateGraderSetupToGrader.FilterArguments
        With filter
            .DeletedDate(">=") = value
        End With
        Return FetchListForComboControl(filter)
    End Function

#End Region

#Region " Record Count Methods "

    ''' <summary>
    ''' Counts rows through the base RecordCount with the same two conditions as the setup-based
    ''' list methods.
    ''' </summary>
    Public Function RecordCountByTemplateGraderSetupId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filter As New TemplateGraderSetupToGrader.FilterArguments
        With filter
            .DeletedDate(">=") = deletedDate
            .TemplateGraderSetupId("=") = value
        End With
        Return RecordCount(filter)
    End Function
    Public Function RecordCountByGraderId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filter As New TemplateGraderSetupToGrader.FilterArguments
        With filter
            .DeletedDate(">=") = deletedDate
            .GraderId("=") = value
        End With
        Return RecordCount(filter)
    End Function
    Public Function RecordCountByDeletedDate(ByVal value As System.DateTime) As Integer
        Dim filter As New TemplateGraderSetupToGrader.FilterArguments
        With filter
            .DeletedDate(">=") = value
        End With
        Return RecordCount(filter)
    End Function

#End Region

#End Region
#Region " Constructors "

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.new(sysArgs)
    End Sub
    Public Sub New(ByVal transaction As DbTransaction)
        MyBase.new(transaction)
    End Sub
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.new(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' ClassNameAsWords supplies the text used in messages such as the DeleteRecord failure, and
    ''' UsesDeletedDate marks this table as one that carries a DeletedDate column.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)

        Me.ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

    ''' <summary>
    ''' The base open methods use this column list. It has no WHERE clause, which is built from the
    ''' filter arguments.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

    ''' <summary>
    ''' The getter converts the row into a dictionary. The setter copies a dictionary in, creating
    ''' the row first if needed, then sets OldId from the id, mbIsNew from whether the id is 0, and
    ''' RecordIsDeleted from DeletedDate. For example, a dictionary with id 42 makes the next save
    ''' an UPDATE with WhereId 42.
    ''' </summary>
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then NewData()
            RecordDataToDataRow(value, mDataRow)
            OldId = ID()
            mbIsNew = CInt(mDataRow.Item(FieldNames.TemplateGraderSetupToGraderId)) = 0
            RecordIsDeleted = (DeletedDate() <> Constants.EmptyDateValue)
        End Set
    End Property


    ''' <summary>
    ''' The defaults here drive the checks elsewhere: id 0 and setup 0, but grader -1, which is why
    ''' ValidateRecord tests GraderId for both 0 and -1. CreatedDateTime has no default and starts
    ''' as DBNull, and DeletedDate starts as EmptyDateValue.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()

        mDataTable = New DataTable

        With mDataTable
            Dim col As DataColumn
            col = New DataColumn(FieldNames.TemplateGraderSetupToGraderId, GetType(Integer)) : col.DefaultValue = 0 : .Columns.Add(col)
            col = New DataColumn(TemplateGraderSetupToGrader.DISPLAY_FIELDNAME, GetType(Integer)) : col.DefaultValue = 0 : .Columns.Add(col)
            col = New DataColumn(FieldNames.GraderId, GetType(Integer)) : col.DefaultValue = -1 : .Columns.Add(col)
            col = New DataColumn(FieldNames.DeletedDate, GetType(Date)) : col.DefaultValue = Constants.EmptyDateValue : .Columns.Add(col)
            col = New DataColumn(FieldNames.CreatedDateTime, GetType(System.DateTime)) : .Columns.Add(col)
            col = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte())) : col.DefaultValue = Nothing : .Columns.Add(col)
        End With

    End Sub

#End Region

#Region " Filter Arguments "
    ''' <summary>
    ''' Each setter records a condition on one column of TABLE_NAME with its operator. The getters
    ''' ignore the operator and read the stored value back with Nothing as the default.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Id is the Default property, so a filter can be written as filters("=") = 5. Unlike the
        ''' other properties, its operator argument is required.
        ''' </summary>
        Default Public Property Id(ByVal arithOperator As String) As Integer
            Get
                Return GetFilterValue(Of Integer)(TemplateGraderSetupToGrader.TABLE_NAME, FieldNames.TemplateGraderSetupToGraderId, Nothing)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TemplateGraderSetupToGrader.TABLE_NAME, FieldNames.TemplateGraderSetupToGraderId, DbType.Int32, Value, arithOperator)
            End Set
        End Property
        Public Property TemplateGraderSetupId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TemplateGraderSetupToGrader.TABLE_NAME, TemplateGraderSetupToGrader.DISPLAY_FIELDNAME, Nothing)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TemplateGraderSetupToGrader.TABLE_NAME, TemplateGraderSetupToGrader.DISPLAY_FIELDNAME, DbType.Int32, Value, arithOperator)
            End Set
        End Property
        Public Property GraderId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TemplateGraderSetupToGrader.TABLE_NAME, FieldNames.GraderId, Nothing)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TemplateGraderSetupToGrader.TABLE_NAME, FieldNames.GraderId, DbType.Int32, Value, arithOperator)
            End Set
        End Property
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As System.DateTime
            Get
                Return GetFilterValue(Of DateTime)(TemplateGraderSetupToGrader.TABLE_NAME, FieldNames.DeletedDate, Nothing)
            End Get
            Set(ByVal Value As System.DateTime)
                SetFilter(TemplateGraderSetupToGrader.TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' DeletedDateRangeSet hands both dates to the base SetDateRange on the DeletedDate column
        ''' rather than setting two operator filters.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TemplateGraderSetupToGrader.TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As System.DateTime
            Get
                Return GetFilterValue(Of DateTime)(TemplateGraderSetupToGrader.TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(ByVal Value As System.DateTime)
                SetFilter(TemplateGraderSetupToGrader.TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TemplateGraderSetupToGrader.TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TemplateGraderSetupToGrader.TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal Value As Byte())
                SetFilter(TemplateGraderSetupToGrader.TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Every new filter gets the default DeletedDate parameter, so filters built here, such as
        ''' those in RecordExists and OpenRecord, start with it.
        ''' </summary>
        Public Sub New()
            MyBase.New()

            AddDefaultDeletedDateParameter(TemplateGraderSetupToGrader.TABLE_NAME, FieldNames.DeletedDate)

        End Sub
    End Class
#End Region

#Region " Field Names "

    ''' <summary>
    ''' Id and TemplateGraderSetupToGraderId hold the same column name, so either one can be used
    ''' for the key.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "TemplateGraderSetupToGraderId"
        Public Const TemplateGraderSetupToGraderId As String = "TemplateGraderSetupToGraderId"
        Public Const TemplateGraderSetupId As String = "TemplateGraderSetupId"
        Public Const GraderId As String = "GraderId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const OpenRecordSelect As String = "SELECT  TemplateGraderSetupToGraderId, TemplateGraderSetupId, GraderId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[TemplateGraderSetupToGrader]"

        ''' <summary>
        ''' The six names are in the same order as the columns in mDataTableInit. InitDataRow and
        ''' GetFieldNames both rely on this list.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {FieldNames.TemplateGraderSetupToGraderId, FieldNames.TemplateGraderSetupId, FieldNames.GraderId, FieldNames.DeletedDate, FieldNames.CreatedDateTime, FieldNames.ConcurTimeStamp}
        End Function

        Public Sub New()

        End Sub
    End Class

#End Region

End Class
