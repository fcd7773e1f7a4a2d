' Wraps one row of the distinguishing-mark table as a business object. The record lives in the
' mDataRow row, whose columns and defaults are set up in mDataTableInit, and the typed properties
' read and write that row. On AppServer and Scheduler clients, save, delete, list, fetch and
' generic-operation calls are handed to mSysArgs.DalvaVanProvider. Otherwise the object builds its
' own SQL through an Enterprise Library Database. Saves use optimistic concurrency: an UPDATE must
' match both OldId and the loaded ConcurTimeStamp, and every save reads back the new stamp and id.
' A record must be loaded by AddNew, OpenRecord or RecordData before SaveRecord, because OldId and
' mbIsNew decide between INSERT and UPDATE.
Option Explicit On
Option Strict On

Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Text
Imports System.Linq
Imports System.Data.Common
Imports System.Data.SqlClient
Imports DorleZa.Interfaces
Imports System.ServiceModel
Imports System.Runtime.Serialization

'''<summary>
'''Business Object class for the Distinguishing Marks table and its fields.
'''</summary>
<DataContract>
Public Class DistinguishingMark
    Inherits BaseBusinessClass


    ' For use with Generating lists for Drop Downs
    Public Const DISPLAY_FIELDNAME As String = "DistinguishingMarkDescription"

    ''' <summary>
    ''' Copied into ClassNameAsWords by NewCommon, so it is the readable name that DeleteRecord puts
    ''' into its "Unable to delete" message.
    ''' </summary>
    Public Const ClassNameToText As String = "Distinguishing Mark"
    ''' <summary>
    ''' Used as the FROM source in OpenRecordSelect, as the table qualifier for every filter
    ''' condition, and in the list and combo SELECTs. The INSERT and UPDATE builders write the table
    ''' name out literally, so renaming the table means changing those strings as well.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[DistinguishingMark]"
    Public SkipDbUniquesness As Boolean
    ''' <summary>
    ''' Attached to the ConcurTimeStamp field by ValidateRecordUsingDatabase when IsTimeStampCurrent
    ''' reports that the stored stamp no longer matches the loaded one.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Because this constant is not empty, the Length checks in SaveRecord and IsTimeStampCurrent
    ''' always take the timestamp path. An empty name would skip reading back the stamp and would
    ''' treat every record as current.
    ''' </summary>
    Private Const ConcurTimeStampFieldName As String = FieldNames.ConcurTimeStamp


    ' ----------------------------------------------------------------------------------------------------
    '  Const string Variables holds the the default SQL for various Lists
    ' ----------------------------------------------------------------------------------------------------
    Private Const LIST_SQL As String = "SELECT DistinguishingMarkId, DistinguishingMarkCode As [Distinguishing Mark Code], DistinguishingMarkDescription As [Distinguishing Mark Description] FROM [dbo].[DistinguishingMark]"
    ''' <summary>
    ''' The leading space matters because this text is appended directly after the generated WHERE
    ''' clause.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY DistinguishingMarkDescription"

#Region "Designer Generated Code"

    ' ----------------------------------------------------------------------------------------------------
    ' FieldNames Nested Class provides String const Variables for the Field Names of this Class
    '
    ' Principal Primary Key Field Name specified in the form const string Variables like:
    '      Const Id = "LoadID"
    '      Const LoadID = "LoadID"
    ' ----------------------------------------------------------------------------------------------------
    Public Class FieldNames
        ''' <summary>
        ''' Id and DistinguishingMarkId name the same column. Generic members such as
        ''' PrimaryKeyFieldName, ValueMember, Clone and SaveRecord use Id, while the property and
        ''' filter code use the explicit name.
        ''' </summary>
        Public Const Id As String = "DistinguishingMarkId"
        Public Const DistinguishingMarkId As String = "DistinguishingMarkId"
        Public Const DistinguishingMarkCode As String = "DistinguishingMarkCode"
        Public Const DistinguishingMarkDescription As String = "DistinguishingMarkDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        ''' <summary>
        ''' Selects the six columns in the same order as ToArray and mDataTableInit.
        ''' GetOpenRecordSelect and both list builders use it, so a column added to the table must
        ''' be added here too, or opened rows will lack it.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  DistinguishingMarkId, DistinguishingMarkCode, DistinguishingMarkDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM " & TABLE_NAME

        ''' <summary>
        ''' Gives the six column names that InitDataRow and GetFieldNames use. Id appears in place
        ''' of DistinguishingMarkId because the two hold the same string.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {Id, DistinguishingMarkCode, DistinguishingMarkDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function
    End Class

    ' ----------------------------------------------------------------------------------------------------
    '  FilterArguments Nested Class provides Filter Values with corresponding Setters
    '  to set them in an instance of the IFilterArguments Interface
    ' ----------------------------------------------------------------------------------------------------

    ' ----------------------------------------------------------------------------------------------------
    ' CreateInstanceOfFilterArguments MustOverridden function - used to maintain nested class structure
    ' ----------------------------------------------------------------------------------------------------
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        ' Returns this class's nested FilterArguments, so base-class code that asks for filters
        ' gets the default deleted-date condition added by its constructor.
        Return New DistinguishingMark.FilterArguments
    End Function
    ''' <summary>
    ''' Turns a reflected member into its column name for filter expressions. The property "ID" maps
    ''' to DistinguishingMarkId. DISPLAY_FIELDNAME works as a case label because its text equals the
    ''' description property's name. Any other member, for example UniqueDescription, throws
    ''' NotSupportedException with the member name in the message.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String ' Member
        Select Case m.Name
            Case "ID" : Return FieldNames.DistinguishingMarkId
            Case "DistinguishingMarkCode" : Return FieldNames.DistinguishingMarkCode
            Case DISPLAY_FIELDNAME : Return FieldNames.DistinguishingMarkDescription
            Case "DeletedDate" : Return FieldNames.DeletedDate
            Case "CreatedDateTime" : Return FieldNames.CreatedDateTime
            Case "ConcurTimeStamp" : Return FieldNames.ConcurTimeStamp
            Case Else : Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

#End Region


    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            ' Always False for this class, whatever the base class would report.
            Return False
        End Get
    End Property
    Public Overrides Function ToString() As String
        ' Makes list boxes and debugger views show the record's code rather than the type name.
        Return UniqueDescription
    End Function
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            ' The text is built from the code alone. For a code of "SCAR" the result is "SCAR"; an
            ' empty code gives an empty string.
            Dim sb As New StringBuilder
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(Me.DistinguishingMarkCode)
            Return sb.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember As String
        Get
            ' Names the code column as the field used to look records up.
            ' ValidateRecordUsingDatabase keeps that column unique by rejecting a second record
            ' with the same code.
            Return FieldNames.DistinguishingMarkCode
        End Get
    End Property
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            ' The primary key is the identity column that SaveRecord fills from the ReturnId
            ' output after an insert.
            Return FieldNames.Id
        End Get
    End Property
    Public Overrides ReadOnly Property ValueMember As String
        Get
            ' Drop-down bindings store the numeric id as the selected value and show
            ' DisplayMember, the description, as the text.
            Return FieldNames.Id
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

    ' ----------------------------------------------------------------------------------------------------
    ' Object Update Property
    ' ----------------------------------------------------------------------------------------------------
    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            ' Passes straight through to the base class; kept as an override so the member can be
            ' changed per class.
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property
    ' ----------------------------------------------------------------------------------------------------
    ' Property OverRide for Id
    ' ----------------------------------------------------------------------------------------------------
    Public Overrides Property ID() As Object
        ' PropertyId may verbatim refer to some ID field as 'PropertyName' + 'Id'
        ' Otherwise Property Title is represented in UpperCamelCase format and refers to some ID Field
        Get
            ' A DBNull id is reported as 0, the same value the column default gives to new rows.
            ' OpenRecord, DeleteRecord and RecordData all treat 0 as "no record".
            If IsDBNull(mDataRow(FieldNames.DistinguishingMarkId)) Then Return 0
            Return mDataRow(FieldNames.DistinguishingMarkId)
        End Get
        Set(ByVal Value As Object)
            ' Both Nothing and DBNull are stored as DBNull, which the getter then reports as 0.
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow(FieldNames.DistinguishingMarkId) = DBNull.Value
            Else
                mDataRow(FieldNames.DistinguishingMarkId) = Value
            End If

        End Set
    End Property

    '---------------------------------------------------------------------------- 
    ' Property Declarations for: Distinguishing Mark
    ' ----------------------------------------------------------------------------------------------------
    ' Property Declaration for Distinguishing Mark Code
    ' ----------------------------------------------------------------------------------------------------
    <DisplayName("Code"), RadPropertyKey(TABLE_NAME, FieldNames.DistinguishingMarkCode), StringLength(50), Required(ErrorMessage:="Code is required")> _
    Public Property DistinguishingMarkCode() As String
        Get
            ' New rows get "" from the column default in mDataTableInit, so the cast to String has
            ' a value to convert until a database row replaces it.
            Return CType(mDataRow(FieldNames.DistinguishingMarkCode), String)
        End Get
        Set(ByVal Value As String)
            ' Trimming here means the stored code, the uniqueness check and the required-field
            ' check all see the same text. "  AB " is stored as "AB", and a Nothing or blank value
            ' becomes "", which ValidateRecord then rejects.
            mDataRow(FieldNames.DistinguishingMarkCode) = Trim(Value)
        End Set
    End Property

    ' ----------------------------------------------------------------------------------------------------
    ' Property Declaration for Distinguishing Mark Description
    ' ----------------------------------------------------------------------------------------------------
    <DisplayName("Description"), RadPropertyKey(TABLE_NAME, FieldNames.DistinguishingMarkDescription), DataType(DataType.MultilineText), Required(ErrorMessage:="Description is required")> _
    Public Property DistinguishingMarkDescription() As String
        Get
            ' DISPLAY_FIELDNAME holds the same text as FieldNames.DistinguishingMarkDescription.
            ' Both names reach this column, so they must stay equal.
            Return CType(mDataRow(DISPLAY_FIELDNAME), String)
        End Get
        Set(ByVal Value As String)
            ' Trimmed like the code, so a description of only spaces is stored as "" and fails
            ' ValidateRecord.
            mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property

    ' ----------------------------------------------------------------------------------------------------
    ' Property Declaration for Deleted Date
    ' ----------------------------------------------------------------------------------------------------
    <DisplayName("Deleted Date"), RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As Date
        Get
            ' Not null-guarded. New rows get EmptyDateValue from AddNew or the column default.
            Return CType(mDataRow(FieldNames.DeletedDate), Date)
        End Get
        Set(ByVal Value As Date)
            ' A default Date (Nothing) is converted to EmptyDateValue first. Any other value marks
            ' the record deleted: assigning Date.Now sets RecordIsDeleted to True, and assigning
            ' EmptyDateValue clears it, which is how ReActivateRecord undeletes.
            If Value = Nothing Then Value = EmptyDateValue
            RecordIsDeleted = Not (Value = EmptyDateValue)
            mDataRow(FieldNames.DeletedDate) = Value
        End Set
    End Property

    ' ----------------------------------------------------------------------------------------------------
    ' Property Declaration for Created Date Time
    ' ----------------------------------------------------------------------------------------------------
    <DisplayName("Created Date Time"), RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' A DBNull value comes back as Nothing, which is Date.MinValue. The INSERT statement
            ' does not send this column, so the in-memory value set by AddNew is not what gets
            ' written to the table.
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then Return Nothing
            Return CType(mDataRow(FieldNames.CreatedDateTime), Date)
        End Get
    End Property

    ' ----------------------------------------------------------------------------------------------------
    ' Property Declaration for ConcurTimeStamp
    ' ----------------------------------------------------------------------------------------------------
    <DisplayName("Concur Time Stamp"), RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp), UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' Returns Nothing until a save or an open supplies a stamp. For a new record, the
            ' insert path therefore declares the stamp parameter as output only.
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then Return Nothing
            Return CType(mDataRow(FieldNames.ConcurTimeStamp), Byte())
        End Get
        Set(ByVal Value As Byte())
            ' SaveRecord writes the value read back from the command here, so the next UPDATE
            ' compares against the stamp the database now holds.
            mDataRow(FieldNames.ConcurTimeStamp) = Value
        End Set
    End Property
    ' ----------------------------------------------------------------------------------------------------
    ' AddNew MustOverridden procedure initialise values for a New Record
    ' ----------------------------------------------------------------------------------------------------
    Public Overrides Sub AddNew()
        ' Resetting OldId to 0 makes the next save an insert and aims IsTimeStampCurrent at id 0.
        ' CreateDataRow replaces the row, so values from any record opened earlier are dropped.
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False

        mDataRow = CreateDataRow()

        ' Uses the local clock. DeletedDate starts as EmptyDateValue, so the new record is not
        ' deleted and matches RecordIsDeleted = False above.
        mDataRow(FieldNames.CreatedDateTime) = Date.Now                                   ' Default as calling AddNew
        mDataRow(FieldNames.DeletedDate) = EmptyDateValue
    End Sub

    ' ----------------------------------------------------------------------------------------------------
    ' Clone Overridden procedure returns a copy of ourself marked as New Record
    ' ----------------------------------------------------------------------------------------------------
    Public Overrides Sub Clone()
        ' Keeps every current field value but clears the id and OldId, so the next SaveRecord
        ' inserts a copy. The code must differ from the original, or the duplicate-code validation
        ' stops the save.
        mbIsNew = True                   ' mark our copy as New which will result in an Insert
        OldId = 0
        mDataRow(FieldNames.Id) = 0      ' set value to new i.e do an INSERT
    End Sub

    ' ----------------------------------------------------------------------------------------------------
    ' RecordExists Overridden function - parses Filter Arguments and calls Data Provider's Function
    ' ----------------------------------------------------------------------------------------------------
    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        ' Delegates to the base check using whatever conditions the filter arguments carry.
        Return MyBase.RecordExists(filterArgs)
    End Function

    ' ----------------------------------------------------------------------------------------------------
    ' RecordExists Overridden function - Constructs Filter Argument and calls Data Provider's RecordExists Function
    ' ----------------------------------------------------------------------------------------------------
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' Returns False for DBNull without querying. Any other value is cast to Integer, so a
        ' non-numeric value throws and Nothing becomes 0.
        If IsDBNull(value) Then Return False
        Dim filterArgs As DistinguishingMark.FilterArguments = New DistinguishingMark.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            ' The id condition uses the default "=" operator. The result comes from the
            ' filter-based overload above.
            .Id("=") = CType(value, Integer)
        End With
        Return Me.RecordExists(filterArgs)
    End Function

    ' ---------------------------------------------------------------------------- 
    ' InitDataRow procedure is used to initialize a Data Record
    ' ----------------------------------------------------------------------------
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' A temporary instance, sharing this object's system arguments and transaction, supplies a
        ' row that carries this class's column defaults. The base method then fills the caller's
        ' row from it for the listed fields.
        Dim newDataRow As DataRow = (New DistinguishingMark(mSysArgs, mDbTransaction)).mDataTable.NewRow
        MyBase.InitDataRow(dataRow, newDataRow, FieldNames.ToArray)
    End Sub

    ' ----------------------------------------------------------------------------------------------------
    ' GetIdByCode - Retrieves 'DistinguishingMarkId' for a Record
    ' ----------------------------------------------------------------------------------------------------
    Public Function GetIdByCode(ByVal value As String) As Integer
        ' Fixes the base generic lookup to Integer, the type of the identity column.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function
    Public Overrides Function GetFieldNames() As String()
        ' Same six names as FieldNames.ToArray, in the same order as the columns in
        ' mDataTableInit.
        Return FieldNames.ToArray()
    End Function
    ' ----------------------------------------------------------------------------------------------------
    ' OpenRecord MustOverridden function
    ' ----------------------------------------------------------------------------------------------------
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' A value of 0 returns ObjectNotValidated without touching the database. Nothing also
        ' converts to 0, and a non-numeric value makes the cast throw.
        If CType(value, Integer) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.ObjectNotValidated, "Unable to open record where Id has not been specified.")
        End If
        Dim filterArgs As DistinguishingMark.FilterArguments = New DistinguishingMark.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CType(value, Integer)
        End With
        ' On success, the base method loads the matching row into this instance, replacing
        ' whatever record it held.
        Return Me.OpenRecordByFilterArguments(filterArgs)
    End Function
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        ' Passes straight through to the base class; kept as an override so the member can be
        ' changed per class.
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function
    ' ----------------------------------------------------------------------------------------------------
    ' OpenRecordByDistinguishingMarkCode - Opens a Record by its Code
    ' ----------------------------------------------------------------------------------------------------
    Public Function OpenRecordByDistinguishingMarkCode(ByVal distinguishingMarkCode As String) As IMethodResult
        ' Opens by code equality rather than by id. A caller should pass the code as stored, which
        ' the setter trims.
        Dim filterArgs As New DistinguishingMark.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .DistinguishingMarkCode("=") = distinguishingMarkCode
        End With
        Return Me.OpenRecordByFilterArguments(filterArgs)
    End Function
    ' ----------------------------------------------------------------------------------------------------
    ' RecordExists ForDistinguishingMarkCode- Tests existance of Record
    ' ----------------------------------------------------------------------------------------------------
    Public Function RecordExistsForDistinguishingMarkCode(ByVal distinguishingMarkCode As String) As Boolean
        ' Builds the same code-equality filter as OpenRecordByDistinguishingMarkCode but only asks
        ' whether a match exists, without loading it.
        Dim filterArgs As New DistinguishingMark.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .DistinguishingMarkCode("=") = distinguishingMarkCode
        End With
        Return Me.RecordExists(filterArgs)
    End Function

    ' ----------------------------------------------------------------------------------------------------
    ' SaveRecord Overloaded functions - Add or Update a Single Record via a SqlCommand
    ' ----------------------------------------------------------------------------------------------------
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim methodResult As IMethodResult = New MethodResult
        ' The action is decided before branching, so both the provider path and the local path
        ' broadcast Insert or Update to match mbIsNew.
        Dim Action As IObjectEvents.zalbeRexAction
        Dim validationErrors As List(Of IValidateRecordResult)

        If mbIsNew Then
            Action = IObjectEvents.zalbeRexAction.Insert
        Else
            Action = IObjectEvents.zalbeRexAction.Update
        End If

        ' On these client types the whole record goes to the provider. No local validation or
        ' HasChanges check runs, and mbIsNew and OldId are not updated here. Failures return
        ' Failed, with the provider receiving sr.ErrorMessage as its error-text argument.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.AppServer, ISystemArguments.ClientTypeIndex.Scheduler
                Dim sr As New MethodResult
                If (mSysArgs.DalvaVanProvider.SaveRecordData(Me, sr.ErrorMessage)) Then
                    If broadCastEvents Then Me.Broadcast(Action, Me.ID)
                    sr.Result = IMethodResult.MethodResultStatus.Succeeded
                Else
                    sr.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return sr
            Case Else
                ' Cleared on every save; only the zero-rows case below sets it again, telling the
                ' caller the record must be reloaded before another attempt.
                Me.ReOpenRequired = False

                ' Do a validation ...
                validationErrors = Me.ValidateRecord()
                ' Database checks add to the same list as the field checks, so a caller gets every
                ' problem at once: missing fields, a duplicate code and a stale stamp.
                Me.ValidateRecordUsingDatabase(validationErrors)

                ' Did we get any validation errors?
                If validationErrors.Count > 0 Then
                    ' Returns the collected errors without writing anything to the database.
                    Return New MethodResult(validationErrors)
                End If

                ' Are there any unsaved changes?
                If Not Me.HasChanges Then
                    ' Runs after validation, so an unchanged record with a duplicate code still
                    ' reports errors. An unchanged valid record returns Succeeded with no database
                    ' write, no audit and no broadcast.
                    Return New MethodResult(IMethodResult.MethodResultStatus.Succeeded)
                End If

                ' Generate an SQL statement that will do either an SQL Insert or Update
                ' depending on whether we are saving a new record, or we are updating
                ' an existing (previously saved) record.
                Try

                    ' Execute the SQL that updates the record in the database
                    Dim objDbCommand As DbCommand = Me.SaveRecordDbCommandCreate(mDb, mbIsNew)
                    ' For an update, the WHERE clause needs both the id and the loaded stamp. If
                    ' another user saved after this record was loaded, the stamps differ, no row
                    ' is affected, and the caller gets NoRecordsUpdated with ReOpenRequired set.
                    ' Example: the record is loaded with stamp A, another user saves and the table
                    ' now holds stamp B, so this update matches zero rows.
                    If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, Me.mDbTransaction, objDbCommand) = 0 Then
                        Me.ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.NoRecordsUpdated)
                    End If

                    ' If we are saving a new record, the following will retrieve the
                    ' ID Value of the record we just saved.
                    If mbIsNew Then
                        ' The insert batch assigns SCOPE_IDENTITY() to @ReturnId, so the in-memory
                        ' row takes the identity value the INSERT just produced.
                        Me.mDataRow(FieldNames.Id) = CInt(mDb.GetParameterValue(objDbCommand, "ReturnId"))
                    End If

                    ' Get the new value of the timestamp (stored in a TimeStamp field) after we save it
                    If ConcurTimeStampFieldName.Length > 0 Then
                        ' Both batches finish by selecting the row's stamp into @ConcurTimeStamp.
                        ' Copying it back keeps the next UPDATE's WHERE clause matching this row.
                        mDataRow(ConcurTimeStampFieldName) = mDb.GetParameterValue(objDbCommand, ConcurTimeStampFieldName)
                    End If

                    ' The audit runs first. AcceptChanges then makes the saved values the row's
                    ' original values.
                    Me.SaveRecordAudit(Action)
                    Me.mDataRow.AcceptChanges()

                    If broadCastEvents Then Me.Broadcast(Action, Me.ID)

                    ' From now on, saves update this row through @WhereId, and IsTimeStampCurrent
                    ' checks this id.
                    OldId = Me.ID                   ' So that subsequent saves use Update
                    Me.mbIsNew = False
                    methodResult.Result = IMethodResult.MethodResultStatus.Succeeded

                Catch ex As Exception
                    ' Any exception, including a failed cast of the returned id, is wrapped in the
                    ' result. mbIsNew and OldId are only changed after success, so they keep their
                    ' earlier values.
                    methodResult = New MethodResult("Error Saving Distinguishing Mark", ex)
                End Try

                Return methodResult
        End Select


    End Function
    ' ----------------------------------------------------------------------------------------------------
    ' SaveCheckedListData MustOverridden function - which uses two arrays respectively containing all Items Checked and UnChecked
    ' ----------------------------------------------------------------------------------------------------
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
        ' The provider path passes every argument along. The local path treats the arrays as ids
        ' of this table only: each checked id with no existing record triggers AddNew and
        ' SaveRecord(False), and each unchecked id with a record is deleted. The first
        ' non-successful result is returned at once, and work already done in earlier iterations
        ' stays in place.
        Dim fArgs As DistinguishingMark.FilterArguments
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.AppServer, ISystemArguments.ClientTypeIndex.Scheduler
                Dim sr As New MethodResult
                If (mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, sr.ErrorMessage)) Then
                    sr.Result = IMethodResult.MethodResultStatus.Succeeded
                Else
                    sr.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return sr

            Case Else

                ' Throws if parentId cannot be converted to Integer, before any item is processed.
                Dim myParentId As Integer = CType(parentId, Integer)

                fArgs = New DistinguishingMark.FilterArguments
                With fArgs
                    ' The same filter object is reused, and ClearFilterParameters runs on each
                    ' pass so the previous id's condition does not pile up with the current one.
                    For ix As Integer = 0 To checkedValues.Length - 1
                        Dim childId As Integer = CType(checkedValues(ix), Integer)
                        .ClearFilterParameters()
                        .Id("=") = childId
                        If Not Me.RecordExists(fArgs) Then
                            ' AddNew replaces this instance's row, so a record this object held
                            ' before the call is no longer loaded afterwards.
                            Me.AddNew()
                            Dim result As IMethodResult = Me.SaveRecord(False)
                            If result.Result <> IMethodResult.MethodResultStatus.Succeeded Then
                                Return result
                            End If
                        End If
                    Next
                    ' Runs only after every checked id has been handled; a failure there means no
                    ' unchecked id is touched.
                    For ix As Integer = 0 To unCheckedValues.Length - 1
                        Dim childId As Integer = CType(unCheckedValues(ix), Integer)
                        .ClearFilterParameters()
                        .Id("=") = childId
                        If Me.RecordExists(fArgs) Then
                            ' Stays True on this instance after the call. A later DeleteRecord on
                            ' the same object will then skip its "already deleted" shortcut and
                            ' pass the flag to the provider.
                            Me.EnforceDelete = True
                            Dim result As IMethodResult = Me.DeleteRecordsByFilterArguments(fArgs, False, True)
                            If result.Result <> IMethodResult.MethodResultStatus.Succeeded Then
                                Return result
                            End If
                        End If
                    Next
                End With
                ' Also reached when both arrays are empty, in which case nothing is queried.
                Return New MethodResult(IMethodResult.MethodResultStatus.Succeeded)
        End Select


    End Function
    ' ----------------------------------------------------------------------------------------------------
    ' HasChanges Overridden function
    ' ----------------------------------------------------------------------------------------------------
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            ' Passes straight through to the base class; kept as an override so the member can be
            ' changed per class.
            Return MyBase.HasChanges
        End Get
    End Property
    ' ----------------------------------------------------------------------------------------------------
    ' SaveRecordDbCommandCreate MustOverridden function - creates the correct DB SQL Command for an Insert or Update
    ' ----------------------------------------------------------------------------------------------------
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim dbCmd As System.Data.Common.DbCommand
        ' The statement type follows mbIsNew, while bIsInsert only sets the stamp parameter's
        ' direction. SaveRecord passes mbIsNew for both, which keeps them in step.
        If mbIsNew Then
            dbCmd = CreateInsertDbCommand(myDb)
        Else
            dbCmd = CreateUpdateDbCommand(myDb)
        End If
        ' Parameters are added after the SQL text exists because Enterprise Library attaches them
        ' to the command object returned above.
        SaveRecordDbCommandCreateAddParameters(myDb, dbCmd, bIsInsert)
        Return dbCmd
    End Function

    ' ----------------------------------------------------------------------------------------------------
    ' CreateInsertDbCommand Overridden function
    ' ----------------------------------------------------------------------------------------------------
    Protected Overrides Function CreateInsertDbCommand(myDb As Database) As DbCommand

        ' Only code, description and deleted date are sent. The identity id, CreatedDateTime and
        ' ConcurTimeStamp are left to the table. The same batch then reads the new id and that
        ' row's stamp into output parameters.
        Dim sb As New StringBuilder
        sb.Append("INSERT INTO [dbo].[DistinguishingMark](")
        sb.Append(FieldNames.DistinguishingMarkCode)
        sb.Append(", " & FieldNames.DistinguishingMarkDescription)
        sb.Append(", " & FieldNames.DeletedDate)
        sb.Append(") VALUES(")
        sb.Append(" @" & FieldNames.DistinguishingMarkCode)
        sb.Append(", @" & FieldNames.DistinguishingMarkDescription)
        sb.Append(", @" & FieldNames.DeletedDate)
        ' Within one batch, SCOPE_IDENTITY() gives the id this INSERT created. Example: if the new
        ' row receives id 42, @ReturnId becomes 42 and @ConcurTimeStamp gets row 42's stamp.
        sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[DistinguishingMark] WHERE DistinguishingMarkId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sb.ToString)
    End Function
    ' ----------------------------------------------------------------------------------------------------
    ' CreateUpdateDbCommand Overridden function
    ' ----------------------------------------------------------------------------------------------------
    Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As DbCommand

        ' The SET list comes from the base SaveRecordUpdateSQLGet. The WHERE clause pairs the id
        ' with the stamp for the concurrency check, and the trailing SELECT returns the id and the
        ' new stamp through the same output parameters the insert uses.
        Dim sb As New StringBuilder
        sb.Append("UPDATE [dbo].[DistinguishingMark] SET ")
        sb.Append(SaveRecordUpdateSQLGet())
        sb.Append(" WHERE " & FieldNames.Id & " = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[DistinguishingMark] WHERE " & FieldNames.Id & "=@WhereId")

        Dim dbCmd As DbCommand = myDb.GetSqlStringCommand(sb.ToString)
        ' Uses OldId, the id the record was loaded with, rather than the current ID value, so
        ' editing the id column in memory cannot move the update to another row.
        myDb.AddInParameter(dbCmd, "WhereId", DbType.Int32, OldId)
        Return dbCmd
    End Function
    ' ----------------------------------------------------------------------------------------------------
    '  SaveRecordDbCommandCreateAddParameters Overridden function
    ' ----------------------------------------------------------------------------------------------------
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, myDbCommand As DbCommand, ByVal bIsInsert As Boolean)

        ' Enterprise Library parameter names are given without "@" while the SQL text uses
        ' "@Name". DISPLAY_FIELDNAME equals the description column name, so its placeholder
        ' matches.
        myDb.AddInParameter(myDbCommand, FieldNames.DistinguishingMarkCode, DbType.String, Me.DistinguishingMarkCode)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, Me.DistinguishingMarkDescription)
        ' Sends EmptyDateValue for live records, since both AddNew and the setter replace a
        ' default Date with it.
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, Me.DeletedDate)

        ' The ConcurTimeStamp Field needs to be specifically set to DBType Binary, Size 14

        Dim param As SqlClient.SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            ' A new record has no stamp to compare, so the parameter only receives the value the
            ' insert batch selects.
            param.Direction = ParameterDirection.Output
        Else
            param.Direction = ParameterDirection.InputOutput
            ' Sends the loaded stamp for the WHERE comparison and receives the new stamp through
            ' the same parameter.
            param.Value = Me.ConcurTimeStamp
        End If
        ' Read only after inserts, though the update batch also sets it, to @WhereId.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

    ' ----------------------------------------------------------------------------------------------------
    ' Validate Record Functions
    ' ----------------------------------------------------------------------------------------------------
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)
        ' The setters trim, so a code of "   " is stored as "" and fails here just like a missing
        ' code.
        If String.IsNullOrEmpty(Me.DistinguishingMarkCode) Then
            errors.Add(New ValidateRecordResult(FieldNames.DistinguishingMarkCode, "Code must be specified."))
        End If
        If String.IsNullOrEmpty(Me.DistinguishingMarkDescription) Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
        End If
        Return errors
    End Function
    ''' <summary>
    ''' First counts other records with the same code. Id "&lt;&gt;" excludes this record on
    ''' updates; a new record has ID 0. Whether soft-deleted rows count depends on the default
    ''' deleted-date condition from FilterArguments, which the error text allows for. The
    ''' concurrency check is then added to the same list.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        Dim filterArgs As DistinguishingMark.FilterArguments = New DistinguishingMark.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .DistinguishingMarkCode("=") = Me.DistinguishingMarkCode
            ' CType on ID works for new rows because the ID getter reports 0 when the column is
            ' empty.
            .Id("<>") = CType(Me.ID, Integer)           ' On Updates, make sure you exclude Ourself
        End With
        If Me.RecordCount(filterArgs) > 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.DistinguishingMarkCode, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If

        ' Validate Concurrency
        If Not Me.IsTimeStampCurrent Then
            errors.Add(New ValidateRecordResult(ConcurTimeStampFieldName, ConcurrencyErrorMessage))
        End If

    End Sub
    ''' <summary>
    ''' Builds a filter on OldId and the in-memory stamp, and the base overload checks it against
    ''' the database. For a new record this is OldId 0 with a Nothing stamp.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If ConcurTimeStampFieldName.Length = 0 Then Return True
        Dim filterArgs As DistinguishingMark.FilterArguments = New DistinguishingMark.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CType(OldId, Integer)
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With
        Return Me.IsTimeStampCurrent(filterArgs)
    End Function


    ' ----------------------------------------------------------------------------------------------------
    ' DeleteRecord Overridden Functions
    ' ----------------------------------------------------------------------------------------------------
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult


        ' Equals(0) only matches a boxed Integer zero. A Long 0 or the string "0" goes on to the
        ' later steps, and a Nothing value throws NullReferenceException.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.ObjectNotValidated, "Unable to delete " & ClassNameAsWords & " & record where DistinguishingMarkId has not been specified.")
        End If

        Dim methodResult As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.AppServer, ISystemArguments.ClientTypeIndex.Scheduler
                methodResult = New MethodResult
                ' Passes EnforceDelete to the provider, so an earlier SaveCheckedListData call on
                ' this instance affects this path too.
                If (mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, methodResult.ErrorMessage)) Then
                    If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    methodResult.Result = IMethodResult.MethodResultStatus.Succeeded
                Else
                    methodResult.Result = IMethodResult.MethodResultStatus.Failed
                End If

            Case Else
                Try
                    ' Does the record exist
                    methodResult = Me.OpenRecord(value)

                    ' A record that opened, has a DeletedDate earlier than the server date, and is
                    ' not being force-deleted is treated as already deleted: the method returns
                    ' Succeeded without running the delete again.
                    If methodResult.Result = IMethodResult.MethodResultStatus.Succeeded AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not Me.EnforceDelete Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Succeeded)
                    End If

                    If Not methodResult.Result = IMethodResult.MethodResultStatus.Succeeded Then
                        ' For example, a record that cannot be opened returns the open failure
                        ' unchanged.
                        Return methodResult
                    End If

                    ' Test if the some other object has links to this one which preclude deletion
                    ' If so, don't delete but return an InDelete value.
                    methodResult = DeleteRecordOK(value, True)
                    If methodResult.Result <> IMethodResult.MethodResultStatus.Succeeded Then
                        Return methodResult
                    End If

                    ' Delete associated child records
                    methodResult = Me.DeleteChildren(CType(value, Integer), broadCastEvents, ignoreWarnings)
                    If methodResult.Result <> IMethodResult.MethodResultStatus.Succeeded Then
                        Return methodResult
                    End If


                    Dim FilterArgs As New DistinguishingMark.FilterArguments
                    With FilterArgs
                        .ClearFilterParameters()
                        .Id("=") = CType(value, Integer)
                    End With
                    ' The base builds the delete command from the id filter. The number of
                    ' affected rows is not checked, so a row that disappeared after OpenRecord
                    ' still reports success.
                    Using sqlCommand As DbCommand = Me.CreateDeleteDbCommand(FilterArgs)
                        Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, Me.mDbTransaction, sqlCommand)
                    End Using

                    ' Set before the audit and broadcast, which see this instance in its deleted
                    ' state.
                    RecordIsDeleted = True

                    Me.DeleteRecordAudit()

                    If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    Return New MethodResult(IMethodResult.MethodResultStatus.Succeeded)

                Catch ex As Exception
                    ' A SqlException with this Number is reported through the foreign-key
                    ' message builder. Any other failure returns its own message wrapped with the
                    ' exception.
                    If TypeOf ex Is SqlException AndAlso CType(ex, SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New MethodResult("Error Deleting 'Distinguishing Mark' Record: " & ex.Message, ex)
                    End If
                End Try
        End Select
        ' Only the provider branch reaches this line; every local path returns inside the Try.
        Return methodResult
    End Function

    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

        ' Starts as ObjectNotValidated. The provider path sets the outcome from its call, with the
        ' result's message fields passed to it. The local path checks errors first, which block
        ' even when warnings are ignored, then returns Succeeded if ignoreWarnings is set, then
        ' returns the result if a warning is present.
        Dim methodResult As New MethodResult(IMethodResult.MethodResultStatus.ObjectNotValidated)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.AppServer, ISystemArguments.ClientTypeIndex.Scheduler
                If (mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, methodResult.ErrorMessage, methodResult.WarningMessage, ignoreWarnings)) Then
                    methodResult.Result = IMethodResult.MethodResultStatus.Succeeded
                Else
                    methodResult.Result = IMethodResult.MethodResultStatus.ObjectNotValidated
                End If

                Return methodResult

            Case Else
                Dim recName As String = ClassNameAsWords
                If Len(methodResult.ErrorMessage) > 0 Then Return methodResult
                If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.Succeeded)
                If Len(methodResult.WarningMessage) > 0 Then Return methodResult
                methodResult.Result = IMethodResult.MethodResultStatus.Succeeded
                Return methodResult
        End Select


    End Function

    ' ----------------------------------------------------------------------------------------------------
    ' DeleteRecordsByIds MustOverridden function     -- Note the delegate function accepts an IDataObject
    ' ----------------------------------------------------------------------------------------------------
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult

        ' Note: Delegate function requires an IDataObject
        Return MyBase.DeleteRecordsByIds(New DistinguishingMark(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' Uses a fresh filter that carries only the constructor's default deleted-date condition,
        ' and deletes without broadcasting or ignoring warnings.
        Dim filterArgs As DistinguishingMark.FilterArguments = New DistinguishingMark.FilterArguments
        Return Me.DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ' ----------------------------------------------------------------------------------------------------
    ' DeleteChildren MustOverridden function - eliminates 'child' Records of DistinguishingMark in all dependent tables
    ' ----------------------------------------------------------------------------------------------------
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' No dependent tables are handled, so this always returns Succeeded. DeleteRecord calls it
        ' before the parent row is removed, which is where child deletes would go.
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Succeeded)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Distinguishing Mark", ex)
        End Try
    End Function

    Private Function GetDeleteFilterArguments() As DistinguishingMark.FilterArguments

        Dim filterArgs As New DistinguishingMark.FilterArguments
        If EnforceDelete Then filterArgs.ClearFilterParameters()
        Return filterArgs

    End Function

    Public Overrides Sub ReActivateRecord(ByVal value As Object)

        ' The deleted-date column name is a non-empty constant, so the reactivation always runs.
        If FieldNames.DeletedDate.Length <> 0 Then
            ' Works on a separate instance so this object's loaded row is left alone; any failure
            ' throws ApplicationException carrying the result's message.
            Dim BusObj As DistinguishingMark = New DistinguishingMark(mSysArgs, mDbTransaction)
            Dim aResult As IMethodResult = BusObj.OpenRecord(value)
            If Not aResult.Result = IMethodResult.MethodResultStatus.Succeeded Then Throw New ApplicationException(aResult.ErrorMessage)


            ' Re-Activate child links.
            Dim previousDeletedDate As DateTime
            ' Goes back one minute from the recorded deletion time. Example: a record deleted at
            ' 10:30 passes 10:29 to ReActivateChildRecords.
            previousDeletedDate = BusObj.DeletedDate.AddMinutes(-1)

            ' The setter clears RecordIsDeleted. SaveRecord then runs the full validation, so an
            ' active record that already has the same code stops reactivation with an exception.
            BusObj.DeletedDate = Constants.EmptyDateValue
            aResult = BusObj.SaveRecord()
            If Not aResult.Result = IMethodResult.MethodResultStatus.Succeeded Then Throw New ApplicationException(aResult.ErrorMessage)


            Me.ReActivateChildRecords(value, previousDeletedDate)
        End If

    End Sub

    ''' <summary>
    ''' No relationships are defined, so reactivating a parent changes no other table.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
        ' Define relationships that will be Re-Activated when the principal entity is Re-Activated
    End Sub


    ' ---------------------------------------------------------------------------- 
    ' List functions for this class
    ' ----------------------------------------------------------------------------
    Public Function DistinguishingMarks() As IQueryable(Of DistinguishingMark)
        ' Starts with a fresh filter, so the default deleted-date condition applies. AsQueryable
        ' over an in-memory array means LINQ operators run in memory, not in SQL.
        Return Me.DistinguishingMarks(New DistinguishingMark.FilterArguments)
    End Function
    ''' <summary>
    ''' Always queries the local database, with no client-type branch, using OpenRecordSelect and no
    ''' ORDER BY. Each row becomes its own instance that shares this object's transaction.
    ''' </summary>
    Private Function DistinguishingMarks(filterArgs As IFilterArguments) As IQueryable(Of DistinguishingMark)

        Dim sqlFields As String = FieldNames.OpenRecordSelect
        Dim sqlOrderBy As String = String.Empty

        Dim listSql As New List(Of DistinguishingMark)
        Dim listData As DataTable

        Using sqlCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, Me.mDbTransaction, filterArgs, sqlFields, sqlOrderBy)
            listData = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, Me.mDbTransaction, sqlCommand)
        End Using

        Dim r As DistinguishingMark
        For Each row As DataRow In listData.Rows
            r = New DistinguishingMark(mSysArgs, mDbTransaction)
            r.OpenRecordByDataRow(row)
            listSql.Add(r)
        Next

        Return listSql.ToArray.AsQueryable
    End Function
    ' ----------------------------------------------------------------------------------------------------
    ' ListAsDataTable MustOverridden functions - Returns DistinguishingMark data in a Data Table 
    ' ----------------------------------------------------------------------------------------------------
    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        ' Uses a fresh filter, so only the constructor's default deleted-date condition applies.
        Return Me.ListAsDataTable(New DistinguishingMark.FilterArguments)
    End Function

    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sqlFields As String
        Dim sqlOrderBy As String
        Dim sqlTableSource As String
        Dim sqlWhere As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.AppServer, ISystemArguments.ClientTypeIndex.Scheduler
                ' The provider builds the table, and none of the local SQL below runs.
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        'Return a pre-canned list if required ...
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sqlFields = LIST_SQL
                sqlOrderBy = LIST_SQL_ORDER_BY
                sqlTableSource = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' The WHERE clause is built from the filter conditions. An empty table source tells the
        ' command builder to use the FROM already in LIST_SQL.
        sqlWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Using sqlCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, Me.mDbTransaction, filterArgs, sqlFields, sqlWhere, sqlOrderBy, sqlTableSource)
            Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, Me.mDbTransaction, sqlCommand)
        End Using


    End Function

    ' ----------------------------------------------------------------------------------------------------
    ' FetchListForComboControl MustOverridden function - Creates a DataTable for a Combo Control
    ' ----------------------------------------------------------------------------------------------------
    Public Overrides Function FetchListForComboControl() As System.Data.DataTable

        Return Me.FetchListForComboControl(New DistinguishingMark.FilterArguments)

    End Function

    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable

        Dim sqlPrefix, sqlOrderBy, sqlOrderBy2 As String

        ' Only the empty option is supported; Nothing also matches "" under Visual Basic string
        ' comparison.
        Dim optionFields As String = filterArgs.OptionalStringArgument
        Select Case optionFields
            Case ""
                sqlOrderBy2 = ""
                sqlOrderBy = ""
                sqlPrefix = "SELECT  " & TABLE_NAME & ".DistinguishingMarkId As [ID], " & TABLE_NAME & ".DistinguishingMarkCode AS [Code] FROM " & TABLE_NAME
                sqlOrderBy = " ORDER BY " & TABLE_NAME & ".DistinguishingMarkCode ASC"
                ' This later assignment is the one passed on, so the combo query returns ID, Code
                ' and Description, ordered by code ascending with an empty secondary order.
                sqlPrefix = "SELECT  " & TABLE_NAME & ".DistinguishingMarkId As [ID], " & TABLE_NAME & ".DistinguishingMarkCode AS [Code], " & TABLE_NAME & ".DistinguishingMarkDescription AS [Description] FROM " & TABLE_NAME
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim sqlWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Return MyBase.FetchListForComboControl(filterArgs, sqlPrefix, sqlWhere, sqlOrderBy, sqlOrderBy2)

    End Function
    ''' <summary>
    ''' Checks the code column only, after mapping the name through GetMappedFieldNames, to see
    ''' whether the given row's code appears more than once in the table.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As System.Data.DataTable, ByVal row As System.Data.DataRow) As Boolean
        Dim uniqueFieldNames() As String = {FieldNames.DistinguishingMarkCode}
        uniqueFieldNames = GetMappedFieldNames(uniqueFieldNames)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, uniqueFieldNames)
    End Function
    ' ----------------------------------------------------------------------------------------------------
    ' FetchList MustOverridden functions - Returns the required data view of Distinguishing Marks
    ' ----------------------------------------------------------------------------------------------------
    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim orderBy As String = String.Empty
        ' Passes an empty ORDER BY, leaving the row order to the base FetchList.
        Return Me.FetchList(filterArgs, orderBy)
    End Function
    Public Overrides Function FetchList(filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

        ' A Nothing filter is replaced by a fresh one, which brings in the default deleted-date
        ' condition.
        If filterArgs Is Nothing Then filterArgs = New DistinguishingMark.FilterArguments

        Dim sqlFields, whereSql, sqlFrom As String
        Dim optionArg As String = filterArgs.OptionalStringArgument
        Select Case optionArg
            Case ""
                ' The bracketed aliases become the view's column captions. The trailing space
                ' separates the FROM table from the WHERE text the base appends.
                sqlFields = "SELECT " & TABLE_NAME & ".DistinguishingMarkId AS [ID], " & TABLE_NAME & ".DistinguishingMarkCode AS [Code], " & TABLE_NAME & ".DistinguishingMarkDescription AS [Description], " & TABLE_NAME & ".DeletedDate AS [Deleted Date], " & TABLE_NAME & ".ConcurTimeStamp AS [Concur Time Stamp] FROM " & TABLE_NAME & " "
                sqlFrom = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return MyBase.FetchList(filterArgs, sqlFields, whereSql, orderBySql, sqlFrom)

    End Function

    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet


        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.AppServer, ISystemArguments.ClientTypeIndex.Scheduler
                ' The provider answers every fetch name on these client types.
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End Select

        Select Case fetchName
            ' Insert Case Constants and Processing
            Case Else
                ' No local fetch names are defined, so any name throws. GetType returns the
                ' runtime type, so the message names the actual class, for example
                ' "DistinguishingMark".
                Throw New SystemException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name)
        End Select

    End Function

    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.AppServer, ISystemArguments.ClientTypeIndex.Scheduler
                ' Provider clients hand the operation over together with errmsg.
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End Select

        Select Case methodName
            ' Insert Case Constants and Processing
            '   See also GenericOperation for Inherited Objects
            Case Else
                ' With no local operations defined, every name fails with this message and a False
                ' result.
                errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType.Name
                Return False
        End Select

    End Function
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.AppServer, ISystemArguments.ClientTypeIndex.Scheduler
                ' Provider clients hand the operation over together with errMsg.
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        End Select

        Select Case fetchName
            ' Insert Case Constants and Processing
            Case Else
                ' With no local operations defined, every name fails with this message and a False
                ' result.
                errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name
                Return False
        End Select

    End Function


    ' ---------------------------------------------------------------------------- 
    ' These ListAsxxxx routines are used to create a list of the business objects for use with Stored Methods
    '   It is important that they have parameters unique from the 'overloaded'
    '   methods used above
    ' ----------------------------------------------------------------------------
    Public Function ListAsDistinguishingMarks() As List(Of DistinguishingMark)
        ' Passes Nothing rather than a new FilterArguments, so the constructor's default
        ' deleted-date condition is never added for this list, unlike DistinguishingMarks().
        Return Me.ListAsDistinguishingMarks(Nothing)
    End Function
    ''' <summary>
    ''' Builds the same rows as the private DistinguishingMarks overload but returns a List instead
    ''' of a queryable array.
    ''' </summary>
    Private Function ListAsDistinguishingMarks(filterArgs As IFilterArguments) As List(Of DistinguishingMark)

        Dim sqlFields As String = FieldNames.OpenRecordSelect
        Dim sqlOrderBy As String = String.Empty
        Dim listSql As New List(Of DistinguishingMark)
        Dim listData As DataTable

        Using sqlCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, Me.mDbTransaction, filterArgs, sqlFields, sqlOrderBy)
            listData = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, Me.mDbTransaction, sqlCommand)
        End Using

        Dim r As DistinguishingMark
        For Each row As DataRow In listData.Rows
            r = New DistinguishingMark(mSysArgs, mDbTransaction)
            r.OpenRecordByDataRow(row)
            listSql.Add(r)
        Next

        Return listSql
    End Function


    ' ----------------------------------------------------------------------------------------------------
    ' Generic Filtered Functions
    ' ----------------------------------------------------------------------------------------------------
    Public Function DistinguishingMarksByDeletedDate(ByVal value As Date) As IQueryable(Of DistinguishingMark)
        Dim filterArgs As New DistinguishingMark.FilterArguments
        ' Example: passing the first day of a month adds DeletedDate >= that day next to the
        ' constructor's default deleted-date condition on the same column.
        filterArgs.DeletedDate(">=") = value
        Return Me.DistinguishingMarks(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New DistinguishingMark.FilterArguments
        ' Same date filter as above, sent through ListAsDataTable, so the provider handles it on
        ' AppServer and Scheduler clients.
        filterArgs.DeletedDate(">=") = value
        Return Me.ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsDistinguishingMarksByDeletedDate(ByVal value As Date) As List(Of DistinguishingMark)
        Dim filterArgs As New DistinguishingMark.FilterArguments
        ' Same date filter as above, sent through the list builder that always queries locally.
        filterArgs.DeletedDate(">=") = value
        Return Me.ListAsDistinguishingMarks(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New DistinguishingMark.FilterArguments
        ' Same date filter as above, returned in the combo layout of ID, Code and Description.
        filterArgs.DeletedDate(">=") = value
        Return Me.FetchListForComboControl(filterArgs)
    End Function

    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New DistinguishingMark.FilterArguments
        filterArgs.DeletedDate(">=") = value
        ' Counts the same rows the other DeletedDate helpers would return.
        Return Me.RecordCount(filterArgs)
    End Function


    Public Enum DistinguishingMarkIndex As Integer
        ''' <summary>
        ''' Undefined = 0 lines up with the 0 that ID reports for a record with no id.
        ''' </summary>
        Undefined = 0
        Na = 1
    End Enum


    '=====================================================================================================
    ' New for the Base BusinessObject Class
    '
    '   Contains all initialisation of which are shared between New Constructor and Clone Function
    '=====================================================================================================
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        ' The base runs first, then this class sets its readable name and marks the deleted-date
        ' column as in use.
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

    ' ----------------------------------------------------------------------------------------------------
    ' GetOpenRecordSelect MustOverridden function - Returns the Select Clause for Open Record Statements
    ' ----------------------------------------------------------------------------------------------------
    Public Overrides Function GetOpenRecordSelect() As String
        ' Same column list that the local list builders use.
        Return FieldNames.OpenRecordSelect
    End Function


    '=====================================================================================================
    '   SubClass for Constructor Methods:
    '
    '      - Most use MyBase to execute the Constructor of the inherited Base Class
    '=====================================================================================================
    ' ----------------------------------------------------------------------------------------------------
    ' Constructors
    ' ----------------------------------------------------------------------------------------------------
    Public Sub New()
        ' Note that in this New constructor does NOT pass a DbTransaction argument.
        ' Reading data with no locks will be permitted in this instance and
        '   "Dirty" reads could possibly occur.
        ' Instead use the Constructor which allows a DbTransaction to be passed as an
        ' argument.
    End Sub
    ''' <summary>
    ''' Supplies system arguments but no transaction, so work through this instance is not tied to a
    ''' caller's DbTransaction.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments)
        ' Note that in this New constructor does NOT pass a DbTransaction argument.
        ' Reading data with no locks will be permitted in this instance and
        '   "Dirty" reads could possibly occur.
        ' Instead use the Constructor which allows a DbTransaction to be passed as an
        ' argument.
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As DbTransaction)
        ' Supplies only a transaction, with no system arguments, leaving mSysArgs to the base
        ' constructor.
        MyBase.New(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        ' InitDataRow, the list builders and ReActivateRecord create helper instances with this
        ' constructor, so they join the caller's transaction.
        MyBase.New(sysArgs, transaction)
    End Sub


#Region " RecordData and RecordsData Properties - used when data is communicated from the server "

    ' ----------------------------------------------------------------------------------------------------
    ' RecordData Property Overrides - used to transfer a class instance's data as a Dictionary
    ' ----------------------------------------------------------------------------------------------------
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)

        Get
            ' The data crosses the server boundary as a dictionary rather than as a DataRow.
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal Value As Dictionary(Of Object, Object))
            ' A row is created first if none exists. After copying, OldId takes the incoming id,
            ' so a dictionary with id 17 makes the next SaveRecord update WHERE id 17, while id 0
            ' sets mbIsNew so the next save inserts. RecordIsDeleted is then recomputed from
            ' DeletedDate.
            If mDataRow Is Nothing Then NewData()
            Torvovia.Core.Data.RecordDataToDataRow(Value, mDataRow)

            Me.OldId = ID
            mbIsNew = CType(mDataRow(FieldNames.DistinguishingMarkId), Integer) = 0
            RecordIsDeleted = Not (DeletedDate = EmptyDateValue)

        End Set
    End Property


#End Region

    Protected Overrides Sub mDataTableInit()
        ' Each column's type and default must match FieldNames. The defaults give new rows id 0,
        ' empty strings and EmptyDateValue. CreatedDateTime has no default, so it stays DBNull
        ' until AddNew sets it, which the getter handles.
        mDataTable = New DataTable
        With mDataTable
            .Columns.Add(New DataColumn(FieldNames.DistinguishingMarkId, GetType(Integer)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn(FieldNames.DistinguishingMarkCode, GetType(String)) With {.DefaultValue = ""})
            .Columns.Add(New DataColumn(FieldNames.DistinguishingMarkDescription, GetType(String)) With {.DefaultValue = ""})
            .Columns.Add(New DataColumn(FieldNames.DeletedDate, GetType(DateTime)) With {.DefaultValue = Constants.EmptyDateValue})
            .Columns.Add(New DataColumn(FieldNames.CreatedDateTime, GetType(DateTime)))
            .Columns.Add(New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte())) With {.DefaultValue = Nothing})
        End With
    End Sub


    '=====================================================================================================
    ' Embedded Class used for Filter Arguments used with this Business Object
    '       Note that Parameter Name may follow the convention "PropertyTitle" or "" + the Primary Key Field Name
    '=====================================================================================================
    <System.Reflection.DefaultMember("Id")>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ' What follows is a list of Public Properties and Methods used 
        ' to instantiate and populate a Distinguishing Mark Filter Arguments Object
        '   Note this uses many property names compatible with other Business Filter Objects
        '      This allows for for code to be more generic 
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no id condition has been set.
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.DistinguishingMarkId, 0)
            End Get
            Set(ByVal value As Integer)
                ' Stores the value with the given operator. For example, .Id("<>") = 5 asks for
                ' every row except id 5, which is how ValidateRecordUsingDatabase excludes the
                ' record being saved.
                SetFilter(TABLE_NAME, FieldNames.DistinguishingMarkId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property DistinguishingMarkCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Returns "" when no code condition has been set.
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.DistinguishingMarkCode, "")
            End Get
            Set(ByVal value As String)
                ' The code is compared as DbType.String with the given operator, defaulting to
                ' equality.
                SetFilter(TABLE_NAME, FieldNames.DistinguishingMarkCode, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property DistinguishingMarkDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.DistinguishingMarkDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.DistinguishingMarkDescription, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Returns Nothing, that is Date.MinValue, when no deleted-date condition has been
                ' set.
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' Sets a from-to range on the deleted-date column instead of a single comparison.
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub


        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' Sets a from-to range on the created-date column instead of a single comparison.
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                ' Sent as DbType.Binary; IsTimeStampCurrent uses this condition with "=" to
                ' compare the loaded stamp against the stored one.
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property
        Public Sub New()
            ' Every FilterArguments built in this class starts with the table's default
            ' deleted-date condition. It is removed only where a caller later runs
            ' ClearFilterParameters.
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub
    End Class

End Class
