' Maps rows of the CustomerFile table onto a business object built on BaseBusinessClass; each row
' ties a description and a file-system path to an owner record named by a file object type and an
' object id. One DataRow, mDataRow, holds the current record: the typed properties read and write
' it, AddNew, OpenRecord and RecordData fill it, and SaveRecord validates it in memory and against
' the database. SaveRecord then runs an INSERT or UPDATE whose output parameters write the new id
' and concurrency timestamp back into the row. The save, delete, ListAsDataTable, FetchDataSet and
' generic-operation methods first check mSysArgs.ClientType and, for Dll and WebApi clients, hand
' the whole call to DalvaVanProvider instead of running SQL here. The nested FieldNames class
' supplies the column names shared by SQL text, parameters and the DataTable schema, and the
' nested FilterArguments class turns property assignments into filter parameters that the shared
' command builders render as WHERE clauses.
Imports System.ComponentModel
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Text
Imports System.Runtime.Serialization
Imports Torvovia.Interfaces
Imports Torvovia.Core

''' <summary>
''' Inherits mDataRow, mDataTable, mDb, mDbTransaction, mSysArgs, OldId and mbIsNew from
''' BaseBusinessClass; this class supplies the CustomerFile-specific schema, SQL, validation and
''' filters that the base machinery calls into.
''' </summary>
<DataContract()>
Public Class CustomerFile
    Inherits BaseBusinessClass

    ''' <summary>
    ''' Name of the Description column; it keys the DataRow column created in mDataTableInit and
    ''' read by the Description property, and FindMember and DisplayMember return it, so changing it
    ''' changes the schema as well as the display binding.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "Description"

    ''' <summary>
    ''' Copied into ClassNameAsWords by NewCommon, from where it reaches error messages such as the
    ''' one DeleteRecord returns for a missing id.
    ''' </summary>
    Public Const ClassNameToText As String = "Customer File"

    ''' <summary>
    ''' When True, ValidateRecordUsingDatabase skips the duplicate-key query, but only for a record
    ''' that IsNew reports as new; existing records are still checked, and the concurrency check
    ''' runs in every case.
    ''' </summary>
    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Reported against the ConcurTimeStamp field when IsTimeStampCurrent returns False during
    ''' validation.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user." '|ValidationMessage|

    ''' <summary>
    ''' Translates a property used in a filter expression into its table column; only the eight
    ''' listed properties are accepted, and any other member, FileObjectType included, raises
    ''' NotSupportedException instead of falling back to the member name.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        '-----------------------------------------------------------------------------------------------
        'Purpose:   Maps each of the business libraries (classes) Public Properties to the associated
        '           field name on the DB Table. (Used when filtering.)
        'Date:      16/02/2010
        '-----------------------------------------------------------------------------------------------
        Select Case m.Name
            Case "ID" : Return FieldNames.CustomerFileId
            Case "Description" : Return DISPLAY_FIELDNAME
            Case "Path" : Return FieldNames.Path
            Case "DeletedDate" : Return FieldNames.DeletedDate
            Case "CreatedDateTime" : Return FieldNames.CreatedDateTime
            Case "ConcurTimeStamp" : Return FieldNames.ConcurTimeStamp
            Case "FileObjectTypeId" : Return FieldNames.FileObjectTypeId
            Case "ObjectId" : Return FieldNames.ObjectId
            Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Overridden so that base-class code building filters gets CustomerFile.FilterArguments, whose
    ''' constructor adds the standard deleted-date parameter and whose properties know this table's
    ''' columns.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New CustomerFile.FilterArguments()
    End Function


    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Joins Description, the linked FileObjectType's UniqueDescription and ObjectId with commas;
    ''' for example Description "Scan", a type whose UniqueDescription is "Order" and ObjectId 42
    ''' give "Scan, Order, 42". Reading FileObjectType can open a record from the database and
    ''' throws ApplicationException if that open fails, so ToString can throw too.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sDisplay As New StringBuilder
            If sDisplay.Length > 0 Then sDisplay.Append(", ")
            sDisplay.Append(Description)
            If sDisplay.Length > 0 Then sDisplay.Append(", ")
            sDisplay.Append(FileObjectType.UniqueDescription)
            If sDisplay.Length > 0 Then sDisplay.Append(", ")
            sDisplay.Append(ObjectId.ToString)
            Return sDisplay.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember() As String
        Get
            FindMember = DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.CustomerFileId
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            ValueMember = FieldNames.CustomerFileId
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            DisplayMember = DISPLAY_FIELDNAME
        End Get
    End Property

    ''' <summary>
    ''' Bracketed, schema-qualified table name; FilterArguments uses it as the table key of every
    ''' filter parameter, and ValidateRecordUsingDatabase puts it into the duplicate-count query.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[CustomerFile]"
    ''=SQLSCRIPT=ConstDef|CustomerFileFieldNames|
    Public Class FieldNames
        ''' <summary>
        ''' This is a Alias for [CustomerFileId]
        ''' </summary>
        Public Const Id As String = "CustomerFileId" '
        ''' <summary>
        ''' Usage: SELECT {0}.[CustomerFileId] FROM {0}
        ''' </summary>
        Public Const CustomerFileId As String = "CustomerFileId" '
        ''' <summary>
        ''' Usage: SELECT {0}.[Description] FROM {0}
        ''' </summary>
        Public Const Description As String = "Description" '
        ''' <summary>
        ''' Usage: SELECT {0}.[Path] FROM {0}
        ''' </summary>
        Public Const Path As String = "Path" '
        ''' <summary>
        ''' Usage: SELECT {0}.[DeletedDate] FROM {0}
        ''' </summary>
        Public Const DeletedDate As String = "DeletedDate" '
        ''' <summary>
        ''' Usage: SELECT {0}.[CreatedDateTime] FROM {0}
        ''' </summary>
        Public Const CreatedDateTime As String = "CreatedDateTime" '
        ''' <summary>
        ''' Usage: SELECT {0}.[ConcurTimeStamp] FROM {0}
        ''' </summary>
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp" '
        ''' <summary>
        ''' Usage: SELECT {0}.[FileObjectTypeId] FROM {0}
        ''' </summary>
        Public Const FileObjectTypeId As String = "FileObjectTypeId" '
        ''' <summary>
        ''' Usage: SELECT {0}.[ObjectId] FROM {0}
        ''' </summary>
        Public Const ObjectId As String = "ObjectId" '

        ''' <summary>
        ''' Same column list as GetOpenRecordSelect and the queries in CustomerFiles and
        ''' ListAsCustomerFiles; a new column has to be added to each of them, to ToArray and to
        ''' mDataTableInit before a loaded row carries it.
        ''' </summary>
        Public Const OpenRecordSelect As String =
            "SELECT  CustomerFileId, Description, Path, DeletedDate, CreatedDateTime, ConcurTimeStamp, FileObjectTypeId, ObjectId FROM [dbo].[CustomerFile]"
        ''' <summary>
        ''' Column order used by InitDataRow and GetFieldNames; Id is left out because it holds the
        ''' same column name as CustomerFileId, which would otherwise appear twice.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {FieldNames.CustomerFileId,
                                FieldNames.Description,
                                FieldNames.Path,
                                FieldNames.DeletedDate,
                                FieldNames.CreatedDateTime,
                                FieldNames.ConcurTimeStamp,
                                FieldNames.FileObjectTypeId,
                                FieldNames.ObjectId
            }
        End Function

        Public Sub New()
        End Sub
    End Class
    ''=SQLSCRIPT=ConstDef|CustomerFileFieldNames| End

    '\\\\\\\\\\\\\\\\\\  Table Property declarations with SQL DB Field Name references |ClassMembers|   
    '
    '***Customer File File Id property    uses:  
    ''=SQLSCRIPT=ClassMembers|Customer File| 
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
    ''' Customer File File Id property for table CustomerFile/View CustomerFile
    ''' </summary>
    Public Overrides Property ID() As Object '|Object|
        ''Usage: SELECT mDataRow.CustomerFileId FROM |ClassName|
        ''Called in: SaveRecord
        '' Update Statements use this as the where Id value
        Get
            ' A DBNull id reads as 0, the value OpenRecord and DeleteRecord reject when it is
            ' passed to them as an id.
            If IsDBNull(mDataRow(FieldNames.CustomerFileId)) Then
                Return 0 '| Integer| 
            Else
                Return mDataRow(FieldNames.CustomerFileId) '|SQLFieldType|
            End If
        End Get
        Set(ByVal Value As Object) '|Object|
            ' Nothing and DBNull are both stored as DBNull, so the getter then reports 0; any
            ' other value is stored as given and is later cast to Integer by
            ' ValidateRecordUsingDatabase.
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow(FieldNames.CustomerFileId) = DBNull.Value
            Else
                mDataRow(FieldNames.CustomerFileId) = Value
            End If
        End Set
    End Property
    ''=SQLSCRIPT=ClassMembers|Customer File| End

    ''' <summary>
    ''' Description Field property for table CustomerFile/View CustomerFile
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, FieldNames.Description)>
    <DisplayName("Description")>
    <System.ComponentModel.DataAnnotations.StringLength(50)>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Description is required")>
    Public Property Description() As String '|SQLFieldType|
        ''' Returns Description Field from database table CustomerFile
        Get
            Return CType(mDataRow(DISPLAY_FIELDNAME), String) '|SQLFieldType|
        End Get
        Set(ByVal Value As String) '|SQLFieldType|
            ' Trim strips leading and trailing spaces before storage, so " Scan " is stored as
            ' "Scan" and a value of only spaces becomes empty, which ValidateRecord then rejects;
            ' Trim also turns Nothing into an empty string.
            mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property


    ''' <summary>
    ''' Path Field property for table CustomerFile/View CustomerFile
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, FieldNames.Path)>
    <DisplayName("Path")>
    <System.ComponentModel.DataAnnotations.StringLength(200)>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Path is required")>
    Public Property Path() As String '|SQLFieldType|
        ''' Returns Path Field from database table CustomerFile
        Get
            Return CType(mDataRow("Path"), String) '|SQLFieldType|
        End Get
        Set(ByVal Value As String) '|SQLFieldType|
            ' Trimmed like Description; this matters for ValidateRecord, which looks at the last
            ' character to choose between a directory check and a file check, so "C:\Docs\ " is
            ' stored as "C:\Docs\" and checked as a directory.
            mDataRow("Path") = Trim(Value)
        End Set
    End Property


    ''' <summary>
    ''' Deleted Date Field property for table CustomerFile/View CustomerFile
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)>
    <DisplayName("Deleted Date")>
    <System.ComponentModel.DataAnnotations.DisplayFormatAttribute(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date '|SQLFieldType|
        ''' Returns Deleted Date Field from database table CustomerFile
        Get
            Return CType(mDataRow(FieldNames.DeletedDate), Date) '|SQLFieldType|
        End Get
        Set(ByVal Value As Date) '|SQLFieldType|
            ' A Date at its default value, which is what assigning Nothing to a Date gives, is
            ' replaced by Constants.EmptyDateValue, the marker AddNew, RecordData and
            ' ReActivateRecord use for a record that is not deleted.
            If Value = #12:00:00 AM# Then
                Value = Constants.EmptyDateValue
            End If
            ' RecordIsDeleted follows the stored value on every assignment: any date other than
            ' the empty marker, past or future, marks the record deleted, and assigning the marker
            ' clears the flag.
            Me.RecordIsDeleted = (Value <> Constants.EmptyDateValue)
            mDataRow(FieldNames.DeletedDate) = Value
        End Set
    End Property


    ''' <summary>
    ''' Created Date Time Field property for table CustomerFile/View CustomerFile
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)>
    <DisplayName("Created Date Time")>
    <System.ComponentModel.DataAnnotations.DisplayFormatAttribute(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date '|SQLFieldType|
        ''' Returns Created Date Time Field from database table CustomerFile
        Get
            ' Rows loaded from the database may hold DBNull here, which is returned as Nothing,
            ' the default Date; AddNew stamps Date.Now, but neither the INSERT nor the update
            ' parameters include this column, so SaveRecord never writes the in-memory value.
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                Return CType(mDataRow(FieldNames.CreatedDateTime), Date) '|SQLFieldType|
            End If
        End Get
    End Property


    ''' <summary>
    ''' Concur Time Stamp Field property for table CustomerFile/View CustomerFile
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)>
    <DisplayName("Concur Time Stamp")>
    <System.ComponentModel.DataAnnotations.UIHintAttribute("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte() '|SQLFieldType|
        ''' Returns Concur Time Stamp Field from database table CustomerFile
        Get
            ' Holds the row version read on load or returned by the last save; the UPDATE's WHERE
            ' compares against it, so a value older than the one in the table makes the UPDATE
            ' match no rows and SaveRecord report a concurrency error. DBNull reads as Nothing.
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return CType(mDataRow(FieldNames.ConcurTimeStamp), Byte()) '|SQLFieldType|
            End If
        End Get
        Set(ByVal Value As Byte()) '|SQLFieldType|
            mDataRow(FieldNames.ConcurTimeStamp) = Value
        End Set
    End Property


    ''' <summary>
    ''' File Object Type Field property for table CustomerFile/View CustomerFile
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, FieldNames.FileObjectTypeId)>
    <DisplayName("File Object Type")>
    <System.ComponentModel.DataAnnotations.UIHintAttribute("DDLFileObjectTypes")>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="File Object Type is required")>
    <RadListFilter(True)>
    Public Property FileObjectTypeId() As Integer '|SQLFieldType|
        ''' Returns File Object Type Field from database table CustomerFile
        Get
            ' The column default is 0, which ValidateRecord rejects as not specified; the
            ' FileObjectType property reloads its cached record whenever this value no longer
            ' matches it.
            Return CType(mDataRow(FieldNames.FileObjectTypeId), Integer) '|SQLFieldType|
        End Get
        Set(ByVal Value As Integer) '|SQLFieldType|
            mDataRow(FieldNames.FileObjectTypeId) = Value
        End Set
    End Property


    ''' <summary>
    ''' Cache for the related FileObjectType record, owned by this object and read by
    ''' UniqueDescription; the property below rebuilds or reloads it lazily on read rather than when
    ''' FileObjectTypeId is set.
    ''' </summary>
    Private _fileObjectType As FileObjectType
    Public ReadOnly Property FileObjectType() As FileObjectType
        Get
            ' First access creates the related object in this object's transaction and calls
            ' AddNew on it, so it has a blank row whose ID can be compared below.
            If _fileObjectType Is Nothing Then
                _fileObjectType = New FileObjectType(mSysArgs, mDbTransaction)
                _fileObjectType.AddNew()
            End If

            ' Example: a cached ID of 3 with FileObjectTypeId set to 1 makes the next read call
            ' OpenRecord(1) on the same cached instance, and a later read with FileObjectTypeId
            ' still 1 finds the IDs equal and skips the query.
            With _fileObjectType
                ' Check that the existing file object type object is the correct one
                If CInt(.ID) <> Me.FileObjectTypeId Then
                    ' If the existing object does not match then check if either
                    ' 1. Need to create a new record
                    ' 2. Need to open/create and cache the correct record
                    If Me.FileObjectTypeId = -1 Then
                        ' Create a new record
                        .AddNew()
                    Else
                        Dim myMethodResult As IMethodResult = .OpenRecord(Me.FileObjectTypeId)
                        ' On a failed open the cache is cleared before throwing, so the next read
                        ' starts over; the With block still holds the old reference, which is why
                        ' ClassNameAsWords can still be read for the message.
                        If Not myMethodResult.Result = IMethodResult.MethodResultStatus.Success Then
                            _fileObjectType = Nothing
                            Throw New ApplicationException("Unable to open " _
                                                            & .ClassNameAsWords & " record. " _
                                                            & myMethodResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _fileObjectType
        End Get
    End Property

    ''' <summary>
    ''' Object Field property for table CustomerFile/View CustomerFile
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, FieldNames.ObjectId)>
    <DisplayName("Object")>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Object is required")>
    Public Property ObjectId() As Integer '|SQLFieldType|
        ''' Returns Object Field from database table CustomerFile
        Get
            Return CType(mDataRow(FieldNames.ObjectId), Integer) '|SQLFieldType|
        End Get
        Set(ByVal Value As Integer) '|SQLFieldType|
            mDataRow(FieldNames.ObjectId) = Value
        End Set
    End Property

    ''' <summary>
    ''' Starts a fresh unsaved record: a new row with the column defaults, OldId 0 so no UPDATE can
    ''' target an old id, and CreatedDateTime from the local clock. DeletedDate is written straight
    ''' to the row rather than through its setter, so RecordIsDeleted is cleared explicitly
    ''' beforehand.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True '|SQLDataType|
        OldId = 0 '|SQLDataType|
        RecordIsDeleted = False '|SQLDataType|
        mDataRow = CreateDataRow()
        mDataRow(FieldNames.CreatedDateTime) = Date.Now
        mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue
    End Sub


    ''' <summary>
    ''' Keeps every field but the id, so the next SaveRecord inserts a new row.
    ''' ValidateRecordUsingDatabase excludes only id 0 from its duplicate count, so the source row
    ''' is not left out by the id filter, and a clone with unchanged Description, file object type
    ''' and object id can collide with it unless SkipDbUniquesness is set.
    ''' </summary>
    Public Overrides Sub Clone()
        '--------------------------------------------------
        'Purpose:   TO set object to clone mode where it
        '           would save as a new object
        'Date:      02-Oct-02
        '--------------------------------------------------
        mbIsNew = True
        OldId = 0 '|SQLDataType|
        mDataRow(FieldNames.CustomerFileId) = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull is answered as False without a query; other values are cast to Integer, so a
    ''' non-numeric value throws, and the lookup then filters on the id alone after clearing the
    ''' filter's parameters.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then
            Return False
        Else
            Dim objFilterArgs As New CustomerFile.FilterArguments()
            With objFilterArgs
                .ClearFilterParameters()
                .Id = CType(value, Integer)
            End With
            Return RecordExists(objFilterArgs)
        End If
    End Function

    ''' <summary>
    ''' Hands the base overload a blank row from a throwaway CustomerFile's own table, which carries
    ''' the mDataTableInit defaults, together with the ToArray column list, so the base can
    ''' initialise dataRow column by column.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim tmp As DataRow
        Dim objDummy As New CustomerFile(mSysArgs, mDbTransaction)
        tmp = objDummy.mDataTable.NewRow()
        InitDataRow(dataRow, tmp, FieldNames.ToArray)
    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer '|ReturnCodeValue|  
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String() '|SQLFieldNames|
        Return FieldNames.ToArray()
    End Function

    ''' <summary>
    ''' An id of 0 fails without touching the database; because of the cast, DBNull or a non-numeric
    ''' value throws instead of returning a failed result.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        If CType(value, Integer) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        Dim objFilterArgs As New CustomerFile.FilterArguments()
        With objFilterArgs
            .ClearFilterParameters()
            .Id = CType(value, Integer)
        End With
        Return OpenRecordByFilterArguments(objFilterArgs)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Looks up by the three fields that ValidateRecordUsingDatabase requires to be unique
    ''' together, making this the natural-key counterpart of OpenRecord.
    ''' </summary>
    Public Function OpenRecordByDescriptionFileObjectTypeIdObjectId(ByVal description As String, ByVal fileObjectTypeId As Integer, ByVal objectId As Integer) As IMethodResult
        Dim objFilterArgs As New CustomerFile.FilterArguments()
        With objFilterArgs
            .ClearFilterParameters()
            .Description = description
            .FileObjectTypeId = fileObjectTypeId
            .ObjectId = objectId
        End With
        Return OpenRecordByFilterArguments(objFilterArgs)
    End Function
    ''' <summary>
    ''' Same three-field key as above; it asks what the duplicate check in
    ''' ValidateRecordUsingDatabase asks, but without excluding any id.
    ''' </summary>
    Public Function RecordExistsForDescriptionFileObjectTypeIdObjectId(ByVal description As String, ByVal fileObjectTypeId As Integer, ByVal objectId As Integer) As Boolean
        Dim objFilterArgs As New CustomerFile.FilterArguments()
        With objFilterArgs
            .ClearFilterParameters()
            .Description = description
            .FileObjectTypeId = fileObjectTypeId
            .ObjectId = objectId
        End With
        Return RecordExists(objFilterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' The action is Create when mbIsNew is set and Update otherwise, and it feeds both the
    ''' broadcast and the audit entry. Locally the order is: validate in memory, validate against
    ''' the database, stop on any error, return Success without SQL if nothing changed, run the
    ''' command, treat zero affected rows as a concurrency conflict, copy the output id and
    ''' timestamp into the row, audit, accept changes, broadcast, and only then mark the object as
    ''' saved.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim objMethodResult As IMethodResult = New MethodResult()
        Dim eSoftAction As IObjectEvents.zalbeRexAction

        If mbIsNew Then
            eSoftAction = IObjectEvents.zalbeRexAction.Create
        Else
            eSoftAction = IObjectEvents.zalbeRexAction.Update
        End If

        ' Dll and WebApi clients hand the save to DalvaVanProvider and skip the local validation
        ' and SQL below. Events are broadcast only when the provider succeeds.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Dll, ISystemArguments.ClientTypeIndex.WebApi
                Dim result As New MethodResult()
                ' A provider failure is reported as DataProviderError, distinct from the Failed
                ' and ConcurrencyError results the local path produces, and no validation has run
                ' on this side.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, result.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(eSoftAction, ID)
                    End If
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.DataProviderError
                End If
                Return result
        End Select

        ' Note: Even if the record is unchanged, call ValidateRecord() 
        Me.ReOpenRequired = False

        ' Example of validating an unchanged record: a loaded record whose Path has since been
        ' removed from disk returns "Specified Path does not exist." rather than Success, even
        ' with no edits.
        Dim lsValidateErrors As List(Of IValidateRecordResult) = Me.ValidateRecord()

        ' Appends the duplicate and concurrency errors to the same list, so one result carries
        ' every problem found, and no SQL runs while any remain.
        Me.ValidateRecordUsingDatabase(lsValidateErrors)

        If lsValidateErrors.Count > 0 Then
            Return New MethodResult(lsValidateErrors)
        End If

        'Do no further processing if the record is unchanged
        If HasChanges = False Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Try

            'Create Database Command using specified wrapper methods
            Dim objDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

            ' Execute the command
            Dim iRecordsProcessed As Integer = Torvovia.Core.Data.ExecuteNonQuery(mSysArgs,
                                                                     mDbTransaction,
                                                                     objDbCommand)

            ' The UPDATE's WHERE requires both OldId and the timestamp held in memory, so zero
            ' rows means the row was changed or removed since it was read. The method returns
            ' before touching the row, leaving mbIsNew, OldId and the stale timestamp as they
            ' were, and sets ReOpenRequired.
            If iRecordsProcessed = 0 Then
                ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
            End If

            ' Always record the new ID in the datarow
            If mbIsNew Then mDataRow(FieldNames.CustomerFileId) = CType(mDb.GetParameterValue(objDbCommand, "ReturnId"), Integer) '|SQLDataType|
            ' FieldNames.ConcurTimeStamp is a non-empty constant, so this always runs and the
            ' timestamp from the output parameter replaces the one in memory; without it the next
            ' UPDATE would compare against the old value and match no rows. The id read just
            ' before comes from ReturnId, filled by SCOPE_IDENTITY on insert.
            If FieldNames.ConcurTimeStamp.Length > 0 Then
                mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(objDbCommand, FieldNames.ConcurTimeStamp) '|Byte Array|
            End If
            ' Write audit information
            SaveRecordAudit(eSoftAction)

            ' Make the changes visible to all other users
            mDataRow.AcceptChanges()

            ' Broadcast internal object changed event
            If broadCastEvents Then Broadcast(eSoftAction, ID)

            ' Set ID in case of "Add New"
            OldId = ID

            ' Everything is back to normal
            mbIsNew = False

            objMethodResult.Result = IMethodResult.MethodResultStatus.Success
        Catch ex As Exception
            ' Exceptions become a failed result carrying the exception. If one is raised after the
            ' command has run, for instance by SaveRecordAudit, the statement has already executed
            ' in mDbTransaction while mbIsNew and OldId still hold their pre-save values.
            objMethodResult = New MethodResult("Error Saving Customer File", ex)
        End Try
        Return objMethodResult
    End Function

    ''' <summary>
    ''' Dll and WebApi clients pass the parent, checked and unchecked values to the provider.
    ''' Locally, each unchecked value is treated as a CustomerFileId to delete, and the first
    ''' failing save or delete ends the call with its result, leaving earlier work in place.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As Torvovia.Interfaces.IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As Torvovia.Interfaces.IMethodResult
        ' As in SaveRecord, Dll and WebApi clients delegate to DalvaVanProvider.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Dll, ISystemArguments.ClientTypeIndex.WebApi
                Dim result As New MethodResult()
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId,
                                                                checkedValues, unCheckedValues,
                                                                optionalArgument, result.ErrorMessage) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.DataProviderError
                End If
                Return result
        End Select
        Dim iParentId As Integer = CType(parentId, Integer)
        Dim iCheckedValue As Integer
        Dim iUnCheckedValue As Integer
        Dim objCheckedListfilter As CustomerFile.FilterArguments
        ' Add Checked records not already existing
        objCheckedListfilter = New CustomerFile.FilterArguments()
        With objCheckedListfilter
            For i As Integer = 0 To checkedValues.Length - 1
                iCheckedValue = CType(checkedValues(i), Integer)
                .ClearFilterParameters()
                If Not RecordExists(objCheckedListfilter) Then
                    AddNew()
                    Dim result = SaveRecord(False)
                    ' The save skips broadcasting; on failure the loop stops and returns that
                    ' result without undoing records saved in earlier iterations.
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If
                End If
            Next
            ' Delete Previously checked items which are now unchecked
            For i As Integer = 0 To unCheckedValues.Length - 1
                iUnCheckedValue = CType(unCheckedValues(i), Integer)
                .ClearFilterParameters()
                .Id = iUnCheckedValue
                If RecordExists(objCheckedListfilter) Then
                    ' EnforceDelete is set on this object and stays set afterwards, which changes
                    ' later calls on it: DeleteRecord no longer returns early for an already
                    ' deleted record, and GetDeleteFilterArguments clears the filter's default
                    ' parameters.
                    Me.EnforceDelete = True
                    Dim result = DeleteRecordsByFilterArguments(objCheckedListfilter, False, True)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If
                End If
            Next
        End With
        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function

#Region "SaveRecord and Broadcast Procedures and Functions"
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' INSERT or UPDATE is chosen from mbIsNew, while bIsInsert only sets the direction of the
    ''' timestamp parameter; SaveRecord passes mbIsNew for both, which keeps the two in agreement.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database,
        ByVal bIsInsert As Boolean) As DbCommand

        Dim objSqlCommand As DbCommand
        If mbIsNew Then
            objSqlCommand = CreateInsertDbCommand(myDb)
        Else
            objSqlCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, objSqlCommand, bIsInsert)
        Return objSqlCommand
    End Function

    ''' <summary>
    ''' The INSERT and a SELECT run as one batch: SCOPE_IDENTITY returns the id generated by this
    ''' insert in this scope, and the same SELECT reads the ConcurTimeStamp the new row received
    ''' into an output parameter. CustomerFileId, CreatedDateTime and ConcurTimeStamp are not in the
    ''' column list, so the CreatedDateTime set by AddNew is not inserted.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand
        'Create the database Insert command
        Dim mySQL As New StringBuilder

        mySQL.Append("INSERT INTO [dbo].[CustomerFile](")
        mySQL.Append(FieldNames.Description)
        mySQL.Append(", " & FieldNames.Path)
        mySQL.Append(", " & FieldNames.DeletedDate)
        mySQL.Append(", " & FieldNames.FileObjectTypeId)
        mySQL.Append(", " & FieldNames.ObjectId)
        mySQL.Append(") VALUES(")
        mySQL.Append(" @Description")
        mySQL.Append(", @Path")
        mySQL.Append(", @DeletedDate")
        mySQL.Append(", @FileObjectTypeId")
        mySQL.Append(", @ObjectId")
        mySQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), " _
                     & "@ConcurTimeStamp = ConcurTimeStamp " _
                     & "FROM [dbo].[CustomerFile] " _
                     & "WHERE CustomerFileId= SCOPE_IDENTITY()") '|hardcoded|
        Return myDb.GetSqlStringCommand(mySQL.ToString)
    End Function

    ''' <summary>
    ''' The SET list comes from the base SaveRecordUpdateSQLGet; the trailing SELECT reads the new
    ''' timestamp for the same id, and when the WHERE matched nothing SaveRecord returns before
    ''' reading it.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand
        'Create the database update command
        Dim mySQL As New StringBuilder

        mySQL.Append("UPDATE [dbo].[CustomerFile] SET ")
        mySQL.Append(SaveRecordUpdateSQLGet())
        mySQL.Append(" WHERE " & FieldNames.CustomerFileId & " = @WhereId" _
                     & " AND " & FieldNames.ConcurTimeStamp & " = @" & FieldNames.ConcurTimeStamp)
        mySQL.Append("; SELECT @ReturnId=@WhereId, @" & FieldNames.ConcurTimeStamp _
                     & " = ConcurTimeStamp " _
                     & "FROM [dbo].[CustomerFile] " _
                     & "WHERE CustomerFileId=@WhereId")
        ' WhereId is bound to OldId, the id the record was loaded or last saved with, not to ID,
        ' so editing ID in memory does not retarget the update.
        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(mySQL.ToString)
        ' add WHERE Parameters
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return myDbCommand
    End Function

    ''=SQLSCRIPT=SQLAddUpdateParameters|CustomerFile|
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        ' Parameter names must equal the @ placeholders in both SQL texts; Description is added
        ' under DISPLAY_FIELDNAME, which equals "Description". Values are read through the
        ' properties, so Description and Path arrive trimmed and DeletedDate holds either a
        ' deletion date or the empty marker.
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, Description)
        myDb.AddInParameter(myDbCommand, "Path", DbType.String, Path)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, "FileObjectTypeId", DbType.Int32, FileObjectTypeId)
        myDb.AddInParameter(myDbCommand, "ObjectId", DbType.Int32, ObjectId)
        ' This parameter is added through SqlCommand rather than the wrapper, so the command must
        ' be a SqlCommand or the cast throws InvalidCastException; its size of 14 is fixed here.
        Dim oParam As SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' An insert has no earlier version to compare, so the parameter is output only; an update
        ' sends the in-memory value into the WHERE and receives the new value back in the same
        ' parameter.
        If bIsInsert Then
            oParam.Direction = ParameterDirection.Output
        Else
            oParam.Direction = ParameterDirection.InputOutput
            oParam.Value = ConcurTimeStamp
        End If
        ' ReturnId is an output on both commands: the SCOPE_IDENTITY value after an insert, and
        ' the echoed WhereId after an update.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4) '|hardcoded|
    End Sub
#End Region

    ''=SQLSCRIPT=ValidateRecord|CustomerFile|
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        ' Collects every failure instead of stopping at the first, each tagged with the column it
        ' belongs to; an empty list means the record passed.
        Dim errs As New List(Of IValidateRecordResult)

        If String.IsNullOrEmpty(Description) Then
            errs.Add(New ValidateRecordResult(FieldNames.Description,
                    "Description must be specified."))
        End If

        If String.IsNullOrEmpty(Path) Then
            errs.Add(New ValidateRecordResult(FieldNames.Path,
                    "Path must be specified."))
        End If

        ' Zero is the column default, so a type or object id that was never assigned is rejected;
        ' negative values, including -1, pass this check.
        If FileObjectTypeId = 0 Then
            errs.Add(New ValidateRecordResult(FieldNames.FileObjectTypeId,
                    "File Object Type must be specified."))
        End If

        If ObjectId = 0 Then
            errs.Add(New ValidateRecordResult(FieldNames.ObjectId,
                    "Object must be specified."))
        End If

        ' An empty path or one ending in a backslash is checked as a directory, anything else as a
        ' file, on the machine running this code. Example: "C:\Docs\" must be an existing folder
        ' and "C:\Docs\a.pdf" an existing file; an empty path yields both "must be specified" and
        ' "does not exist".
        If Path = "" OrElse Path(Path.Length - 1) = "\" Then
            If Not System.IO.Directory.Exists(Path) Then
                errs.Add(New ValidateRecordResult(FieldNames.Path,
                        "Specified Path does not exist."))
            End If
        Else
            If Not System.IO.File.Exists(Path) Then
                errs.Add(New ValidateRecordResult(FieldNames.Path,
                        "Specified Path does not exist."))
            End If
        End If

        Return errs
    End Function

    ''' <summary>
    ''' Appends database-backed errors to the caller's list instead of returning a new one;
    ''' SaveRecord calls it after ValidateRecord so both sets of errors come back together.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        If Not (Me.SkipDbUniquesness And IsNew) Then
            ' Test for uniqueness
            Dim objFilterArgs As New CustomerFile.FilterArguments() With {
                .Description = Description,
                    .FileObjectTypeId = FileObjectTypeId,
                    .ObjectId = ObjectId
            }
            ' The natural key is Description, FileObjectTypeId and ObjectId; the <> condition on
            ' the id leaves the record's own row out of the count. A new record has ID 0, so for
            ' it no real row is excluded. Example: editing id 12 to match the key of id 30 gives a
            ' count of 1 and an error.
            objFilterArgs.Id("<>") = CType(ID, Integer)
            Dim iTally As Integer

            ' The COUNT runs in the current transaction through the shared command builder, which
            ' turns the filter arguments into the WHERE clause; this FilterArguments was not
            ' cleared, so the constructor's default deleted-date parameter is part of it.
            Using myDbCommand As DbCommand =
            Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, objFilterArgs,
                "SELECT COUNT(" _
                & FieldNames.CustomerFileId _
                & ") AS Tally FROM " _
                & TABLE_NAME & " ")
                iTally = Torvovia.Core.Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, myDbCommand, 0)
            End Using
            ' The duplicate error is filed under CustomerFileId because no single edited field is
            ' at fault.
            If iTally > 0 Then
                errors.Add(New ValidateRecordResult(FieldNames.CustomerFileId,
                    "Record already exists. Note: Check for any deleted record(s) " _
                    & "which may conflict and reactivate if necessary."))
            End If
        End If

        ' Add code to verify concurrency
        If Not Me.IsTimeStampCurrent() Then
            ' Runs for new records too, whose OldId is 0; the outcome for that case rests on the
            ' base IsTimeStampCurrent overload.
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' The early True return cannot fire because FieldNames.ConcurTimeStamp is a non-empty
    ''' constant. The filter pairs OldId, not ID, with the in-memory timestamp, so the check
    ''' concerns the row as it was loaded even if ID has been changed.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True
        Dim objFilterArgs As New CustomerFile.FilterArguments()
        With objFilterArgs
            .ClearFilterParameters()
            .Id = CType(OldId, Integer)
            .ConcurTimeStamp = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(objFilterArgs)
    End Function

#Region " Delete Functions "	'|hardcoded|
    ''' <summary>
    ''' Locally the steps are: open the record into this object, replacing whatever it held; return
    ''' Success early if it is already deleted; run DeleteRecordOK and DeleteChildren; run the base
    ''' class's delete command filtered on the id; set RecordIsDeleted, write the audit entry and
    ''' broadcast. Any step returning a non-Success result ends the call with that result.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " _
                        & ClassNameAsWords & " & record where " _
                        & FieldNames.CustomerFileId & " has not been specified.")

        Dim objMethodResult As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Dll, ISystemArguments.ClientTypeIndex.WebApi
                objMethodResult = New MethodResult()
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings,
                                                         Me.EnforceDelete, objMethodResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    objMethodResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    objMethodResult.Result = IMethodResult.MethodResultStatus.DataProviderError
                End If
                Return objMethodResult
        End Select

        ' try to open the record
        Try
            objMethodResult = OpenRecord(value)
            ' No need to do any other checks if it is already deleted.
            If objMethodResult.Result = IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) _
                And Not Me.EnforceDelete Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            End If
            If objMethodResult.Result <>
                   IMethodResult.MethodResultStatus.Success Then Return objMethodResult

            ' Determine if relations allow for delete operation
            objMethodResult = DeleteRecordOK(value, True)
            If objMethodResult.Result <> IMethodResult.MethodResultStatus.Success Then Return objMethodResult

            ' Delete associated children?
            objMethodResult = DeleteChildren(CType(value, Integer), broadCastEvents, ignoreWarnings)
            If objMethodResult.Result <> IMethodResult.MethodResultStatus.Success Then Return objMethodResult

            Dim objFilterArgs As New CustomerFile.FilterArguments()
            With objFilterArgs
                .ClearFilterParameters()
                .Id = CType(value, Integer) '|CheckLookUpValue|
            End With
            ' Now delete
            Using objComm As DbCommand = CreateDeleteDbCommand(objFilterArgs)
                Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, objComm)
            End Using
            ' RecordIsDeleted is set on this object, which holds the opened record at this point;
            ' its DeletedDate field in memory is not changed here.
            Me.RecordIsDeleted = True
            DeleteRecordAudit()

            If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            ' SQL Server error 547 is turned into a readable message by the shared foreign-key
            ' helper; every other exception, SQL or not, gets the generic message with the
            ' original text appended, and the exception is kept on the result.
            If TypeOf ex Is SqlException Then
                If CType(ex, SqlException).Number = 547 Then
                    Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                End If
            End If
            Return New MethodResult("Error Deleting 'Customer File' Record: " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' On Dll and WebApi clients the provider fills the error and warning messages, and its verdict
    ''' becomes Success or Failed. Locally EnforceDelete is set on this object, and the result is
    ''' then decided from the messages on the result object: errors first, then ignoreWarnings, then
    ''' warnings.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim objMethodResult As New MethodResult(IMethodResult.MethodResultStatus.Failed)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Dll, ISystemArguments.ClientTypeIndex.WebApi
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, objMethodResult.ErrorMessage,
                                                           objMethodResult.WarningMessage, ignoreWarnings) Then
                    objMethodResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    objMethodResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return objMethodResult
        End Select
        Dim sTableDescription As String = ClassNameAsWords '|Table Description|

        ' Warning message will be returned if relations permits.
        ' Note: RadRules MUST detect any associated objects that can be
        '       auto-deleted. Otherwise they will remain.

        Me.EnforceDelete = True

        If Len(objMethodResult.ErrorMessage) > 0 Then Return objMethodResult

        If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        If Len(objMethodResult.WarningMessage) > 0 Then Return objMethodResult

        objMethodResult.Result = IMethodResult.MethodResultStatus.Success
        Return objMethodResult
    End Function

    ''' <summary>
    ''' The per-id work gets a new CustomerFile created from mSysArgs without mDbTransaction, so
    ''' this object's current record is left as it is.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New CustomerFile(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function


    ''' <summary>
    ''' Uses a FilterArguments carrying only its constructor's default parameter, with broadcasting
    ''' off and warnings not ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Return DeleteRecordsByFilterArguments(New CustomerFile.FilterArguments, False, False)
    End Function

    ''' <summary>
    ''' No child tables belong to this record, so the result is Success; the Try only wraps
    ''' construction of that result.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim objMethodResult As IMethodResult
        Try
            objMethodResult = New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            objMethodResult = New MethodResult("Error deleting child records for Customer File", ex)
        End Try
        Return objMethodResult
    End Function

#End Region

    ''' <summary>
    ''' With EnforceDelete set, the parameters the FilterArguments constructor added are cleared, so
    ''' only what the caller sets afterwards filters the delete; otherwise the default deleted-date
    ''' parameter stays in place.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As CustomerFile.FilterArguments
        Dim objFilterArgs As New CustomerFile.FilterArguments
        ' If enforced delete then clear all filters
        If Me.EnforceDelete Then objFilterArgs.ClearFilterParameters()
        Return objFilterArgs
    End Function

    ''' <summary>
    ''' Deletes every CustomerFile of one file object type. Whether the default deleted-date
    ''' parameter is kept depends on EnforceDelete having been set earlier on this object, for
    ''' example by DeleteRecordOK or SaveCheckedListData.
    ''' </summary>
    Public Function DeleteRecordsByFileObjectTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean,
                ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim objFilterArgs As CustomerFile.FilterArguments = GetDeleteFilterArguments()
        objFilterArgs.FileObjectTypeId = value
        Return DeleteRecordsByFilterArguments(objFilterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function


    ''' <summary>
    ''' Works on a separate CustomerFile so this object's row is untouched. The save goes through
    ''' full validation, so a record whose Path no longer exists on disk or whose key now clashes
    ''' with another row cannot be reactivated. Failures throw InvalidOperationException carrying
    ''' the result's message.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If FieldNames.DeletedDate.Length = 0 Then Exit Sub

        Dim myObj As New CustomerFile(mSysArgs, mDbTransaction)
        Dim myMethodResult As IMethodResult
        Dim dOriginalDeletedDate As Date

        myMethodResult = myObj.OpenRecord(value)
        If myMethodResult.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New InvalidOperationException(myMethodResult.ErrorMessage)
        End If

        ' The deletion time is captured, one minute earlier, before it is cleared: a record
        ' deleted at 10:30 passes 10:29 to ReActivateChildRecords.
        dOriginalDeletedDate = myObj.DeletedDate.AddMinutes(-1)
        myObj.DeletedDate = Constants.EmptyDateValue
        myMethodResult = myObj.SaveRecord()

        If myMethodResult.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New InvalidOperationException(myMethodResult.ErrorMessage)
        End If

        ReActivateChildRecords(value, dOriginalDeletedDate)
    End Sub

    ''' <summary>
    ''' Empty here, so reactivation touches no other table.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
    End Sub

#Region "List Operations - Return '|IQueryable|'" '|IQueryable|
    ''=SQLSCRIPT=ListReturnIQueryable|CustomerFile|
    Public Function CustomerFiles() As IQueryable(Of CustomerFile)
        ' A default FilterArguments carries only its constructor's deleted-date parameter, so that
        ' default alone limits this call.
        Return CustomerFiles(New CustomerFile.FilterArguments())
    End Function

    ''' <summary>
    ''' Reads all matching rows into memory and wraps the array as an IQueryable, so LINQ applied to
    ''' the result runs in memory rather than in SQL. Each row becomes its own CustomerFile sharing
    ''' this object's mSysArgs and transaction. Unlike ListAsDataTable, this does not consult
    ''' ClientType.
    ''' </summary>
    Private Function CustomerFiles(ByVal filterArgs As IFilterArguments) As IQueryable(Of CustomerFile)
        Dim myList As New List(Of CustomerFile)
        Dim dtb As DataTable
        Dim obj As CustomerFile
        Dim mySQL As String = "SELECT  CustomerFileId, Description, Path, DeletedDate, CreatedDateTime, ConcurTimeStamp, FileObjectTypeId, ObjectId FROM [dbo].[CustomerFile]"
        Dim sOrderBy As String = String.Empty
        Using myDbCommand As DbCommand =
                Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs,
                mySQL, sOrderBy)
            dtb = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        For Each row As DataRow In dtb.Rows
            obj = New CustomerFile(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(row)
            myList.Add(obj)
        Next row
        Return myList.ToArray.AsQueryable
    End Function
    ''=SQLSCRIPT=ListReturnIQueryable|CustomerFile| End
#End Region

#Region "ListAsDataTable Operations"	'|hardcoded|
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New CustomerFile.FilterArguments())
    End Function


    ''' <summary>
    ''' Dll and WebApi clients get the provider's table. Locally only an empty
    ''' OptionalStringArgument is supported and any other value throws NotImplementedException; the
    ''' result holds just CustomerFileId and Description, ordered by Description.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim mySQL As String
        Dim orderBy As String
        Dim limitBy As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Dll, ISystemArguments.ClientTypeIndex.WebApi
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        Select Case filterArgs.OptionalStringArgument
            Case String.Empty
                mySQL = LIST_SQL
                orderBy = LIST_SQL_ORDER_BY
                limitBy = ""
            Case Else
                Throw New System.NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim sWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Using myDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, mySQL, sWhere, orderBy, limitBy)
            Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
    End Function

    Private Const LIST_SQL As String =
        "SELECT CustomerFileId, Description As [Description] FROM [dbo].[CustomerFile]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY Description"

    ''=SQLSCRIPT=FetchList|CustomerFile|
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New CustomerFile.FilterArguments)
    End Function

#End Region

    'Returns the results in a listbox format
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sFrom As String
        Dim sWhere As String
        Dim sDefaultSort As String
        Dim sOrderBy As String

        ' Only an empty OptionalStringArgument is supported; any other value throws
        ' NotImplementedException before a query is built.
        Select Case filterArgs.OptionalStringArgument
            Case String.Empty
                sDefaultSort = ""
                sWhere = ""
                sFrom = "SELECT  [dbo].[CustomerFile].CustomerFileId As [ID], [dbo].[CustomerFile].Description AS [Description] FROM [dbo].[CustomerFile]"
                sWhere = " ORDER BY [dbo].[CustomerFile].Description ASC"
            Case Else
                Throw New System.NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        sOrderBy = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Dim dt As DataTable = FetchListForComboControl(filterArgs, sFrom, sOrderBy, sWhere, sDefaultSort)
        ' Every table returned gets an extra Boolean column named Selected, defaulting to False,
        ' which the query itself does not produce.
        Dim col As New DataColumn("Selected", GetType(Boolean))
        col.DefaultValue = False
        dt.Columns.Add(col)

        Return dt
    End Function


    'Determine whether record already exists.
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        'The array of fields contains those to test for a match 
        Dim myfields() As String = {DISPLAY_FIELDNAME, "FileObjectTypeId", "ObjectId"}
        ' Uses reflection to find any object maps for the fields specified. 
        ' If maps are found then the DB fieldname is used
        myfields = GetMappedFieldNames(myfields)
        ' Determine if the record exists
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, myfields)
    End Function

    ''' <summary>
    ''' Passes an empty sort to the overload below, so no caller-supplied ORDER BY is added.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim sDefaultSort As String = String.Empty
        Return FetchList(filterArgs, sDefaultSort)
    End Function

    ''' <summary>
    ''' No fetch names are defined locally, so outside Dll and WebApi clients every call throws
    ''' NotImplementedException naming the fetch and this type.
    ''' </summary>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Dll, ISystemArguments.ClientTypeIndex.WebApi
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End Select

        Select Case fetchName
            Case Else
                Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select
    End Function


    ''' <summary>
    ''' Locally no method names are supported: errmsg is set and False returned rather than an
    ''' exception thrown.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Dll, ISystemArguments.ClientTypeIndex.WebApi
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End Select

        Select Case methodName
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Same pattern for DataSet payloads: the provider handles Dll and WebApi clients, and locally
    ''' every name is reported through errMsg with False.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Dll, ISystemArguments.ClientTypeIndex.WebApi
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        End Select

        Select Case fetchName
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function

#Region "ListAsCustomerFiles Operations"	 '|List|
    ''' <summary>
    ''' Passes Nothing rather than a new FilterArguments, so the constructor's default deleted-date
    ''' parameter is not applied here, unlike CustomerFiles().
    ''' </summary>
    Public Function ListAsCustomerFiles() As List(Of CustomerFile)
        Return ListAsCustomerFiles(Nothing)
    End Function

    ''' <summary>
    ''' Same row-by-row loading as CustomerFiles, returning the List itself; ClientType is not
    ''' consulted.
    ''' </summary>
    Private Function ListAsCustomerFiles(ByVal filterArgs As IFilterArguments) As List(Of CustomerFile)
        Dim myList As New List(Of CustomerFile)
        Dim dtb As DataTable
        Dim obj As CustomerFile
        Dim mySQL As String = "SELECT  CustomerFileId, Description, Path, DeletedDate, CreatedDateTime, ConcurTimeStamp, FileObjectTypeId, ObjectId FROM [dbo].[CustomerFile]"
        Dim sOrderBy As String = String.Empty

        Using myDbCommand As DbCommand =
                Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs,
                mySQL, sOrderBy)
            dtb = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        For Each row As DataRow In dtb.Rows
            obj = New CustomerFile(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(row)
            myList.Add(obj)
        Next row

        Return myList
    End Function
#End Region

    ' List parameters can include ArgumentLists, FilterParameters, and the optional String argument
    ' then use the incoming List as the DataProviders allowing filtering.
    Public Function ListAsCustomerFilesWithProperties(filterArgs As IFilterArguments,
                propertyList As IEnumerable(Of String)) As List(Of CustomerFile)
        Dim myList As New List(Of CustomerFile)
        ' The base FetchListWithProperties runs the query with the requested property names, and
        ' its result is cast to DataTable, so any other return type throws InvalidCastException.
        Dim dtb As DataTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)
        Dim obj As CustomerFile

        For Each row As DataRow In dtb.Rows
            obj = New CustomerFile(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(row)
            myList.Add(obj)
        Next row

        Return myList
    End Function

#Region "CustomerFilesByDeletedDate: DeletedDate >= value" '|IQueryable|
    ''' <summary>
    ''' Return a IQueryable of type CustomerFile with filtering of DeletedDate >= value
    ''' </summary>
    Public Function CustomerFilesByDeletedDate(ByVal value As Date) As IQueryable(Of CustomerFile)
        Dim objFilterArgs As New CustomerFile.FilterArguments()
        ' The indexer argument is the comparison operator, so this filters on DeletedDate >=
        ' value; the FilterArguments constructor also adds its own default parameter on the same
        ' DeletedDate column.
        objFilterArgs.DeletedDate(">=") = value
        Return CustomerFiles(objFilterArgs)
    End Function

#End Region
#Region "ListAsDataTableByDeletedDate: DeletedDate >= value"	'|hardcoded|
    ''' <summary>
    ''' Return a DataTable of type CustomerFile with filtering of DeletedDate >= value
    ''' </summary>
    ''' <param name="value">DeletedDate >= value</param>
    ''' <returns></returns>
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim objFilterArgs As New CustomerFile.FilterArguments()
        objFilterArgs.DeletedDate(">=") = value
        ' Same filter as CustomerFilesByDeletedDate, but the result is the id and Description
        ' table of ListAsDataTable, which defers to the provider for Dll and WebApi clients.
        Return ListAsDataTable(objFilterArgs)
    End Function
#End Region
#Region "ListAsCustomerFilesByDeletedDate: DeletedDate >= value" '|List|
    ''' <summary>
    ''' Return a List(Of CustomerFile) with filtering of DeletedDate >= value
    ''' </summary>
    Public Function ListAsCustomerFilesByDeletedDate(ByVal value As Date) As List(Of CustomerFile)
        Dim objFilterArgs As New CustomerFile.FilterArguments()
        objFilterArgs.DeletedDate(">=") = value
        ' Same filter again, returned as fully loaded CustomerFile objects.
        Return ListAsCustomerFiles(objFilterArgs)
    End Function
#End Region

    ''=SQLSCRIPT=FetchListComboCtrlByDateField|CustomerFile|
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim objFilterArgs As New CustomerFile.FilterArguments()
        objFilterArgs.DeletedDate(">=") = value
        ' Same filter, returned in the combo layout with its extra Selected column.
        Return FetchListForComboControl(objFilterArgs)
    End Function

#Region "ListAsCustomerFilesByOrderId: DeletedDate >= deletedDate and FileObjectTypeId = 2, ObjectId = value" '|List|

    ''=SQLSCRIPT=ListByFormatedIndexFieldLst|CustomerFile|
    ''' <summary>
    ''' Return a List(Of CustomerFile) with filtering of DeletedDate >= deletedDate and FileObjectTypeId = 2, ObjectId = value
    ''' </summary>
    Public Function ListAsCustomerFilesByOrderId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of CustomerFile)
        Dim objFilterArgs As New CustomerFile.FilterArguments()
        objFilterArgs.DeletedDate(">=") = deletedDate
        ' Order files are the ones whose ObjectId FetchList joins to dbo.[Order], so value is an order
        ' id.
        objFilterArgs.FileObjectTypeId = FileObjectType.FileObjectTypeIndex.Order
        ' Type and object id are both required because ObjectId refers to a different table for
        ' each type; an order id that equals some customer or packrun id does not bring in their
        ' files.
        objFilterArgs.ObjectId = value
        Return ListAsCustomerFiles(objFilterArgs)
    End Function

#End Region
#Region "CustomerFilesByFileObjectTypeId: DeletedDate >= deletedDate and FileObjectTypeId = value" '|IQueryable|
    ''' <summary>
    ''' Return a IQueryable of type CustomerFile with filtering of DeletedDate >= deletedDate and FileObjectTypeId = value
    ''' </summary>
    Public Function CustomerFilesByFileObjectTypeId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of CustomerFile)
        Dim objFilterArgs As New CustomerFile.FilterArguments()
        objFilterArgs.DeletedDate(">=") = deletedDate
        objFilterArgs.FileObjectTypeId = value
        ' Combines a DeletedDate >= deletedDate condition with an exact type match; the next three
        ' methods use the same pair and differ only in the shape of the result.
        Return CustomerFiles(objFilterArgs)
    End Function

#End Region
#Region "ListAsDataTableByFileObjectTypeId: DeletedDate >= deletedDate and FileObjectTypeId = value"	'|hardcoded|
    ''' <summary>
    ''' Return a DataTable of type CustomerFile with filtering of DeletedDate >= deletedDate and FileObjectTypeId = value
    ''' </summary>
    ''' <param name="value">DeletedDate >= deletedDate and FileObjectTypeId = value</param>
    ''' <returns></returns>
    Public Function ListAsDataTableByFileObjectTypeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim objFilterArgs As New CustomerFile.FilterArguments()
        objFilterArgs.DeletedDate(">=") = deletedDate
        objFilterArgs.FileObjectTypeId = value
        Return ListAsDataTable(objFilterArgs)
    End Function
#End Region
#Region "ListAsCustomerFilesByFileObjectTypeId: DeletedDate >= deletedDate and FileObjectTypeId = value" '|List|
    ''' <summary>
    ''' Return a List(Of CustomerFile) with filtering of DeletedDate >= deletedDate and FileObjectTypeId = value
    ''' </summary>
    Public Function ListAsCustomerFilesByFileObjectTypeId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of CustomerFile)
        Dim objFilterArgs As New CustomerFile.FilterArguments()
        objFilterArgs.DeletedDate(">=") = deletedDate
        objFilterArgs.FileObjectTypeId = value
        Return ListAsCustomerFiles(objFilterArgs)
    End Function
#End Region
    ''=SQLSCRIPT=FetchListComboCtrlByFieldList|CustomerFile|

    ' Returns the combo list where FileObjectTypeId equals the value and DeletedDate
    ' is on or after the deletedDate passed as parameters
    Public Function FetchListForComboControlByFileObjectTypeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim objFilterArgs As New CustomerFile.FilterArguments()
        objFilterArgs.DeletedDate(">=") = deletedDate
        objFilterArgs.FileObjectTypeId = value
        Return FetchListForComboControl(objFilterArgs)
    End Function

#Region "RecordCountByDeletedDate: DeletedDate >= value" '|Record Count|
    ''' <summary>
    ''' Return a record count of CustomerFile with filtering of DeletedDate >= value
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim objFilterArgs As New CustomerFile.FilterArguments()
        objFilterArgs.DeletedDate(">=") = value
        ' Counts through the base RecordCount with the same filter the DeletedDate list methods
        ' use.
        Return RecordCount(objFilterArgs)
    End Function
#End Region
#Region "RecordCountByFileObjectTypeId: DeletedDate >= deletedDate and FileObjectTypeId = value" '|Record Count|
    ''' <summary>
    ''' Return a record count of CustomerFile with filtering of DeletedDate >= deletedDate and FileObjectTypeId = value
    ''' </summary>
    Public Function RecordCountByFileObjectTypeId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim objFilterArgs As New CustomerFile.FilterArguments()
        objFilterArgs.DeletedDate(">=") = deletedDate
        objFilterArgs.FileObjectTypeId = value
        Return RecordCount(objFilterArgs)
    End Function
#End Region

#Region "Constructors"
    ''' <summary>
    ''' The overloads differ only in what they pass to the base constructor; data access reads
    ''' mSysArgs, for example its ClientType, so an instance that saves or queries needs system
    ''' arguments.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        'Must set database to point to the required database
        MyBase.New(sysArgs, transaction)
    End Sub
#End Region

    ''' <summary>
    ''' Runs the base setup, then sets the readable class name used in messages and switches
    ''' UsesDeletedDate on for this table.
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText '|Table Description|
        Me.UsesDeletedDate = True
    End Sub

    ''' <summary>
    ''' Dynamically generated SELECT string used to load a record by its Id
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        ' Must list the same columns, in the same form, as FieldNames.OpenRecordSelect and the
        ' list queries.
        Return "SELECT  CustomerFileId, Description, Path, DeletedDate, CreatedDateTime, ConcurTimeStamp, FileObjectTypeId, ObjectId FROM [dbo].[CustomerFile]"
    End Function    '|GetOpenRecordSelect|

#Region "Property RecordData - Used for easy population of user interface(UI)"

    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        'Purpose:   Allows user interface (UI) objects to be
        '           loaded / unloaded without knowing specific fieldnames.
        Get
            ' The getter flattens the current row into a dictionary via DataRowToRecordData; the
            ' setter below copies a dictionary back.
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As System.Collections.Generic.Dictionary(Of Object, Object))
            ' NewData supplies a row when none exists yet, so the setter also works on an object
            ' that was never opened or reset with AddNew.
            If mDataRow Is Nothing Then
                NewData()
            End If
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            ' State is re-derived from the copied data: OldId takes the incoming id, mbIsNew is
            ' True only for id 0, and RecordIsDeleted follows DeletedDate. Example: a dictionary
            ' with CustomerFileId 17 makes the next SaveRecord an UPDATE against id 17.
            OldId = ID
            ' Assume record is new if ID=0
            mbIsNew = CType(mDataRow(FieldNames.CustomerFileId), Integer) = 0 '|SQLDataType|
            RecordIsDeleted = DeletedDate <> Constants.EmptyDateValue
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Defines the in-memory schema behind mDataRow; column names must match FieldNames and the
    ''' SELECT lists, and the defaults are what a new row from this table starts with: id, type and
    ''' object 0, strings empty, DeletedDate at the empty marker. CreatedDateTime and
    ''' ConcurTimeStamp get no usable default, which is why their getters test for DBNull.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable()
        With mDataTable
            Dim objDataColumn As New DataColumn(FieldNames.CustomerFileId, GetType(Integer))
            objDataColumn.DefaultValue = 0 '|SQLDataType|
            .Columns.Add(objDataColumn)

            objDataColumn = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
            objDataColumn.DefaultValue = ""
            .Columns.Add(objDataColumn)

            objDataColumn = New DataColumn("Path", GetType(String))
            objDataColumn.DefaultValue = ""
            .Columns.Add(objDataColumn)

            objDataColumn = New DataColumn("DeletedDate", GetType(Date))
            objDataColumn.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(objDataColumn)

            objDataColumn = New DataColumn("CreatedDateTime", GetType(Date))
            .Columns.Add(objDataColumn)

            objDataColumn = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            objDataColumn.DefaultValue = Nothing             ' Don't set a default value for byte array column
            .Columns.Add(objDataColumn)

            objDataColumn = New DataColumn("FileObjectTypeId", GetType(Integer))
            objDataColumn.DefaultValue = 0
            .Columns.Add(objDataColumn)

            objDataColumn = New DataColumn("ObjectId", GetType(Integer))
            objDataColumn.DefaultValue = 0
            .Columns.Add(objDataColumn)
        End With
    End Sub

#Region "FetchList Procedures and Functions"

    ''' Return a list of values that correspond to the description field on a combobox.
    ''' This list is used when you want a "All" entry to be the first item in the DDL list
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        'Purpose:   Uses Description of Record as list
        If filterArgs Is Nothing Then filterArgs = New CustomerFile.FilterArguments

        Dim mySQL As String
        Dim limitByClause As String
        Dim sFromExpr As String
        Dim sWhere As String


        'Declare variables to resolve the Select statement and the Limit clause

        Select Case filterArgs.OptionalStringArgument
            Case String.Empty
                mySQL = "SELECT [dbo].[CustomerFile].CustomerFileId AS [ID], [dbo].[CustomerFile].Description AS [Description], [dbo].[CustomerFile].Path AS [Path], [dbo].[CustomerFile].ConcurTimeStamp AS [Concur Time Stamp], dbo.FileObjectType.FileObjectTypeId, dbo.FileObjectType.FileObjectTypeDescription AS [File Object Type], [dbo].[CustomerFile].ObjectId AS [Object] FROM [dbo].[CustomerFile] " _
                & " INNER JOIN dbo.FileObjectType" _
                & " ON [dbo].[CustomerFile].[FileObjectTypeId] = dbo.FileObjectType.[FileObjectTypeId]"
                limitByClause = ""
                ' The query joins FileObjectType and left-joins every possible owner table on
                ' ObjectId alone; the CASE expressions then pick the owner by type: 1 gives the
                ' customer code, 2 the order number with the order's customer as CustomerId, 3 the
                ' inwards receipt number, 4 the packrun code, and any other type "N/A" with
                ' CustomerId -1.
                mySQL =
"SELECT dbo.CustomerFile.CustomerFileId, dbo.CustomerFile.Description, dbo.CustomerFile.Path, dbo.FileObjectType.FileObjectTypeCode," & vbCrLf &
"CASE FileObjectType.FileObjectTypeId WHEN 1 THEN Customer.CustomerCode WHEN 2 THEN [Order].OrderNumber WHEN 3 THEN InwardsReceipt.InwardsReceiptNumber WHEN 4 THEN Packrun.PackrunCode ELSE 'N/A' END AS" & vbCrLf &
"ObjectCode, CASE FileObjectType.FileObjectTypeId WHEN 1 THEN Customer.CustomerId WHEN 2 THEN Customer_1.CustomerId ELSE - 1 END AS CustomerId, dbo.CustomerFile.DeletedDate," & vbCrLf &
"dbo.FileObjectType.FileObjectTypeId" & vbCrLf &
"FROM            dbo.CustomerFile INNER JOIN" & vbCrLf &
"dbo.FileObjectType ON dbo.CustomerFile.FileObjectTypeId = dbo.FileObjectType.FileObjectTypeId LEFT OUTER JOIN" & vbCrLf &
"dbo.Packrun ON dbo.CustomerFile.ObjectId = dbo.Packrun.PackrunId LEFT OUTER JOIN" & vbCrLf &
"dbo.Customer ON dbo.CustomerFile.ObjectId = dbo.Customer.CustomerID LEFT OUTER JOIN" & vbCrLf &
"dbo.InwardsReceipt ON dbo.CustomerFile.ObjectId = dbo.InwardsReceipt.InwardsReceiptId LEFT OUTER JOIN" & vbCrLf &
"dbo.Customer AS Customer_1 INNER JOIN" & vbCrLf &
"dbo.[Order] ON Customer_1.CustomerID = dbo.[Order].CustomerID ON dbo.CustomerFile.ObjectId = dbo.[Order].OrderID"
            Case Else
                Throw New System.NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' Extra condition appended to the WHERE after the filter parameters; it stays empty unless
        ' CustomerIds has entries.
        sFromExpr = ""

        ' The cast expects a CustomerFile.FilterArguments; another IFilterArguments throws
        ' InvalidCastException even when no customer filter is wanted.
        If CType(filterArgs, CustomerFile.FilterArguments).CustomerIds IsNot Nothing AndAlso CType(filterArgs, CustomerFile.FilterArguments).CustomerIds.Count > 0 Then

            ' A row passes if it is a type 1 file of one of the customers or a type 2 file whose
            ' order belongs to one of them; the Customer and Customer_1 aliases exist only in the
            ' query above. Example: CustomerIds {5, 8} gives ((FileObjectType.FileObjectTypeId = 1
            ' AND Customer.CustomerId IN (5, 8)) OR (FileObjectType.FileObjectTypeId = 2 AND
            ' Customer_1.CustomerId IN (5, 8))).
            sFromExpr = String.Format("((FileObjectType.FileObjectTypeId = 1 AND Customer.CustomerId IN ({0})) OR (FileObjectType.FileObjectTypeId = 2 AND Customer_1.CustomerId IN ({0})))", String.Join(Of Integer)(", ", CType(filterArgs, CustomerFile.FilterArguments).CustomerIds))

            ' When the caller also filters on FileObjectTypeId, the customer condition is
            ' reconciled with that filter, whose value may be a single integer or a list.
            If filterArgs.FilterParameters.Any(Function(x) x.ParameterName = CustomerFile.FieldNames.FileObjectTypeId) Then

                Dim objValue = filterArgs.FilterParameters.Where(Function(x) x.ParameterName = CustomerFile.FieldNames.FileObjectTypeId).First.FieldValue

                Dim lFileTypeIds As List(Of Integer) = New List(Of Integer)()
                If TypeOf (objValue) Is IList Then
                    lFileTypeIds = CType(objValue, List(Of Integer))
                Else
                    lFileTypeIds.Add(CType(objValue, Integer))
                End If

                ' If the requested types do not include Customer, the customer condition is
                ' dropped and the type filter alone applies.
                If Not lFileTypeIds.Contains(FileObjectType.FileObjectTypeIndex.Customer) Then
                    sFromExpr = ""
                ElseIf (lFileTypeIds.Count = 1) Then
                    If lFileTypeIds.Contains(FileObjectType.FileObjectTypeIndex.Customer) Then

                        ' A lone Customer type gains CustomerOrder, so order-linked files admitted
                        ' by the customer condition can also pass the type filter.
                        lFileTypeIds.Add(FileObjectType.FileObjectTypeIndex.CustomerOrder)

                    Else

                        lFileTypeIds.Add(FileObjectType.FileObjectTypeIndex.Customer)

                    End If

                    ' The widened list is stored through FileObjectTypeIds, under the same
                    ' FileObjectTypeId column as the caller's filter.
                    CType(filterArgs, CustomerFile.FilterArguments).FileObjectTypeIds("=") = lFileTypeIds
                End If
            End If

        End If

        ' Built after the type filter may have been widened, so the WHERE includes the list form.
        sWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        If sFromExpr <> "" Then

            ' WHERE or AND is chosen by whether the filter parameters produced a clause, which
            ' relies on CreateWhereFromArrayList returning an empty string when there is nothing
            ' to filter.
            If sWhere = "" Then
                sWhere &= $" WHERE {sFromExpr}"
            Else
                sWhere &= $" AND {sFromExpr}"
            End If

        End If

        Return FetchList(filterArgs, mySQL, sWhere, orderBySql, limitByClause)

    End Function
    ''=SQLSCRIPT=FetchList|CustomerFile| End

#End Region

#Region " Filter Arguments "	'|hardcoded|
    ''' <summary>
    ''' Each property setter records a filter parameter keyed by TABLE_NAME and a column, with a
    ''' DbType and a comparison operator taken from the optional argument, for example
    ''' Id("&lt;&gt;") = 5; getters read back the stored value or a type default and ignore the
    ''' operator.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

#Region "Table Filter settings"
        ''' <summary>
        ''' Not stored through SetFilter; of the methods in this class only FetchList reads it,
        ''' turning it into the customer condition.
        ''' </summary>
        Public Property CustomerIds As List(Of Integer)

#Region "FileObjectTypeIds filter"
        '' <summary>
        '' FileObjectTypeId filter field for a list of values
        '' </summary>
        '' <param name="value">The list of values to assign to the FileObjectTypeId filter</param>
        '' <param name="arithOperator">The operator to apply to the FileObjectTypeId filter</param>
        Public WriteOnly Property FileObjectTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' List form of the FileObjectTypeId filter, stored under the same column name with
                ' Int32 type; FetchList uses it to widen a single requested type.
                SetFilter(TABLE_NAME, "FileObjectTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property
#End Region
#Region "Id / CustomerFileId filter"
        '' <summary>
        '' Id filter field. Alias for [CustomerFileId]
        '' </summary>
        '' <param name="value">The value to assign to the Id filter</param>
        '' <param name="arithOperator">The operator to apply to the Id filter</param>
        <System.Diagnostics.CodeAnalysis.SuppressMessage("", "IDE1006")>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' An unset Id reads as 0, the same value OpenRecord and DeleteRecord treat as
                ' unspecified.
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.Id, 0)
            End Get
            Set(ByVal value As Integer)
                ' FieldNames.Id holds the same column name as CustomerFileId, so Id filters
                ' address the primary key column.
                SetFilter(TABLE_NAME, FieldNames.Id, DbType.Int32, value, arithOperator)
            End Set
        End Property
#End Region
#Region "Description filter"
        '' <summary>
        '' Description filter field
        '' </summary>
        '' <param name="value">The value to assign to the Description filter</param>
        '' <param name="arithOperator">The operator to apply to the Description filter</param>
        <System.Diagnostics.CodeAnalysis.SuppressMessage("", "IDE1006")>
        Public Property Description(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                ' Description and Path filters are typed AnsiString; using DISPLAY_FIELDNAME as
                ' the column makes this filter the same column the Description property reads.
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
#End Region
#Region "Path filter"
        '' <summary>
        '' Path filter field
        '' </summary>
        '' <param name="value">The value to assign to the Path filter</param>
        '' <param name="arithOperator">The operator to apply to the Path filter</param>
        <System.Diagnostics.CodeAnalysis.SuppressMessage("", "IDE1006")>
        Public Property Path(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "Path", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "Path", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
#End Region
#Region "DeletedDate filter"
        '' <summary>
        '' DeletedDate filter field
        '' </summary>
        '' <param name="value">The value to assign to the DeletedDate filter</param>
        '' <param name="arithOperator">The operator to apply to the DeletedDate filter</param>
        <System.Diagnostics.CodeAnalysis.SuppressMessage("", "IDE1006")>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' An unset date filter reads as Date.MinValue.
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        '' <summary>
        '' DeletedDate date range helper. Sets defaults
        '' </summary>
        '' <param name="fromDate">The start of the DeletedDate range</param>
        '' <param name="toDate">The end of the DeletedDate range</param>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' Both range helpers delegate to the base SetDateRange with this table's name and the
            ' column.
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub
#End Region
#Region "CreatedDateTime filter"
        '' <summary>
        '' CreatedDateTime filter field
        '' </summary>
        '' <param name="value">The value to assign to the CreatedDateTime filter</param>
        '' <param name="arithOperator">The operator to apply to the CreatedDateTime filter</param>
        <System.Diagnostics.CodeAnalysis.SuppressMessage("", "IDE1006")>
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        '' <summary>
        '' CreatedDateTime date range helper. Sets defaults
        '' </summary>
        '' <param name="fromDate">The start of the CreatedDateTime range</param>
        '' <param name="toDate">The end of the CreatedDateTime range</param>
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub
#End Region
#Region "ConcurTimeStamp filter"
        '' <summary>
        '' ConcurTimeStamp filter field
        '' </summary>
        '' <param name="value">The value to assign to the ConcurTimeStamp filter</param>
        '' <param name="arithOperator">The operator to apply to the ConcurTimeStamp filter</param>
        <System.Diagnostics.CodeAnalysis.SuppressMessage("", "IDE1006")>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return Me.GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                ' Typed Binary; IsTimeStampCurrent sets this together with Id to pair the loaded
                ' id with its timestamp.
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property
#End Region
#Region "FileObjectTypeId filter"
        '' <summary>
        '' FileObjectTypeId filter field
        '' </summary>
        '' <param name="value">The value to assign to the FileObjectTypeId filter</param>
        '' <param name="arithOperator">The operator to apply to the FileObjectTypeId filter</param>
        <System.Diagnostics.CodeAnalysis.SuppressMessage("", "IDE1006")>
        Public Property FileObjectTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "FileObjectTypeId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "FileObjectTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property
#End Region
#Region "ObjectId filter"
        '' <summary>
        '' ObjectId filter field
        '' </summary>
        '' <param name="value">The value to assign to the ObjectId filter</param>
        '' <param name="arithOperator">The operator to apply to the ObjectId filter</param>
        <System.Diagnostics.CodeAnalysis.SuppressMessage("", "IDE1006")>
        Public Property ObjectId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "ObjectId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "ObjectId", DbType.Int32, value, arithOperator)
            End Set
        End Property
#End Region
#End Region
#Region " FilterArguments Constructor "
        ''' <summary>
        ''' Every new instance starts with the standard deleted-date parameter on DeletedDate;
        ''' methods such as OpenRecord and RecordExists call ClearFilterParameters right after
        ''' construction before setting their own values.
        ''' </summary>
        Public Sub New()

            'Apply standard deleted date parameter
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub
#End Region

    End Class
#End Region
End Class
