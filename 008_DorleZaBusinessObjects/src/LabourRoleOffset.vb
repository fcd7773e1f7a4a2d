''' <summary>
''' Maps one row of the [dbo].[LabourRoleOffset] table (an integer id, a code, a description, a
''' soft-delete date, a creation time and a concurrency timestamp) onto an in-memory DataRow, and
''' provides open, save, delete, reactivate and list operations over it. Every property reads or
''' writes mDataRow, whose columns and defaults are set up in mDataTableInit. The flags mbIsNew and
''' OldId decide whether a save inserts or updates and which stored row an update targets. When the
''' system arguments report a web or Windows client, most operations are forwarded to the
''' DalvaVanProvider; otherwise SQL is built here and run on mDb within mDbTransaction. The nested
''' FilterArguments class builds the filters used for opening, existence checks, counts and lists,
''' and FieldNames keeps the column names and the select list in one place.
''' </summary>
<System.Runtime.Serialization.DataContract()> _
Public Class LabourRoleOffset
    Inherits Torvovia.Core.BaseBusinessClass

#Region "Class Vars & Constants"

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Column name of the description, reused as the DisplayMember, the description's filter key,
    ''' its RadPropertyKey and the name of its insert/update parameter, so renaming it changes all
    ''' of these at once.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "LabourRoleOffsetDescription"
#End Region

#Region "Class Constants"
    'Used by cDataProviderClient.CachedObjectsStore
    Public Const ClassNameToText As String = "Labour Role Offset"
    ''' <summary>
    ''' Used for filter keys and property attributes; the SQL strings in this class spell out the
    ''' table name themselves, so changing this constant does not change the statements they run.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[LabourRoleOffset]"

    ''' <summary>
    ''' Attached to the ConcurTimeStamp field by ValidateRecordUsingDatabase when IsTimeStampCurrent
    ''' reports that the stored timestamp no longer matches the one held in mDataRow.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
#End Region

#Region "Class Functions"


    ''' <summary>
    ''' Lets base-class code create filters that carry this table's default deleted-date parameter,
    ''' which the FilterArguments constructor adds.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Translates a property name used in a filter expression into its column name. Only ID
    ''' differs, mapping to LabourRoleOffsetId; the other five listed properties map to columns of
    ''' the same name. Any other member, for example UniqueDescription, raises NotSupportedException
    ''' instead of returning a name, so a new column needs a case here before it can be filtered on.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
        Dim di As String
        Select Case m.Name
            Case "ID"
                di = "LabourRoleOffsetId"
            Case "LabourRoleOffsetCode"
                di = "LabourRoleOffsetCode"
            Case "LabourRoleOffsetDescription"
                di = "LabourRoleOffsetDescription"
            Case "DeletedDate"
                di = "DeletedDate"
            Case "CreatedDateTime"
                di = "CreatedDateTime"
            Case "ConcurTimeStamp"
                di = "ConcurTimeStamp"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

        Return di
    End Function

#End Region

#Region "Constructors & Initializers"
    ''' <summary>
    ''' The four constructors only pass the system arguments and/or the transaction to the base
    ''' class; the setup specific to this class happens in NewCommon.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub


    ''' <summary>
    ''' Runs the base initialisation first, then names the class for messages such as the delete
    ''' usage error, and marks the table as soft-deleting through its DeletedDate column.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub
#End Region

#Region "Properties"

#End Region

#Region "Enumerators"

    Public Enum LabourRoleOffsetIndex
        Undefined = 0
        All = 1
        None = 2
        Custom = 3
    End Enum
#End Region

#Region "Properties"
#End Region

#Region "Properties - Overrides"

    ''' <summary>
    ''' Returns the unfiltered select, whose column order matches FieldNames.ToArray and the columns
    ''' built in mDataTableInit.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function


    ''' <summary>
    ''' Reading converts the current DataRow into a dictionary. Writing copies a dictionary into the
    ''' row, first creating the row with NewData when none exists, and then rebuilds the state that
    ''' saving depends on.
    ''' </summary>
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then
                NewData()
            End If
            Call Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            ' OldId must follow the loaded Id because CreateUpdateDbCommand uses OldId as its
            ' WHERE key and IsTimeStampCurrent checks against it. Example: a dictionary whose
            ' LabourRoleOffsetId is 12 sets OldId to 12 and mbIsNew to False, so the next save
            ' updates row 12; an Id of 0 makes the next save an insert.
            OldId = ID
            mbIsNew = CInt(mDataRow.Item("LabourRoleOffsetId")) = 0

            ' RecordIsDeleted is derived from the date rather than copied, so any DeletedDate
            ' other than EmptyDateValue marks the loaded record as deleted.
            RecordIsDeleted = DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue

        End Set
    End Property

    ''' <summary>
    ''' Returns False unconditionally, whatever the client type.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        'Used by BaseFormZoom MAIN MENU (Not Used For Core, MYOB, CoolStore)
        Get
            Return False
        End Get

    End Property


#End Region

#Region "Helpers"

    ''' <summary>
    ''' Lists and combos that call ToString show the same text as UniqueDescription.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription() As String
        'Used in macgen SystemCode,ECS List Of Values. - For Combo & UI Display
        Get
            ' Only the code is appended to a new builder, so the result equals the code: a record
            ' with code SUP describes itself as SUP.
            Dim descriptionBuilder As New Text.StringBuilder


            If descriptionBuilder.Length > 0 Then
                descriptionBuilder.Append(", ")
            End If
            descriptionBuilder.Append(Me.LabourRoleOffsetCode)

            Return descriptionBuilder.ToString()
        End Get
    End Property

    ''' <summary>
    ''' FindMember names the code column, while ValueMember and PrimaryKeyFieldName both name the
    ''' integer Id column and DisplayMember names the description column.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        'Used by Macgen

        Get
            Return "LabourRoleOffsetCode"
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "LabourRoleOffsetId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        'Used by Macgen
        Get
            Return "LabourRoleOffsetId"
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember() As String
        'Used by Macgen ECS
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


#End Region

#Region "FieldNames"

    ''' <summary>
    ''' Id and LabourRoleOffsetId hold the same column name, so code that uses ID and code that uses
    ''' the column name agree. ToArray lists that column only once, in the same order as
    ''' OpenRecordSelect and mDataTableInit.
    ''' </summary>
    Public Class FieldNames
        'The Objects property names(Should be the same-Note ID)

        Public Const Id As String = "LabourRoleOffsetId"
        Public Const LabourRoleOffsetId As String = "LabourRoleOffsetId"
        Public Const LabourRoleOffsetCode As String = "LabourRoleOffsetCode"
        Public Const LabourRoleOffsetDescription As String = "LabourRoleOffsetDescription"
        Public Const DeletedDate As String = "DeletedDate"

        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"


        ''' <summary>
        ''' The same column list is written out again in LabourRoleOffsets and
        ''' ListAsLabourRoleOffsets, so adding a column means changing all three together with
        ''' ToArray and mDataTableInit.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  LabourRoleOffsetId, LabourRoleOffsetCode, LabourRoleOffsetDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[LabourRoleOffset]"


        Public Shared Function ToArray() As String()
            Return New String() {LabourRoleOffsetId, LabourRoleOffsetCode, LabourRoleOffsetDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function


    End Class

#End Region

#Region "Properties (All fields AND Basic accessors)"

    ''' <summary>
    ''' A DBNull Id reads as 0, the same value that marks an unsaved record elsewhere; assigning
    ''' Nothing or DBNull stores DBNull in the row.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow.Item("LabourRoleOffsetId")) Then
                Return 0
            Else
                Return mDataRow.Item("LabourRoleOffsetId")
            End If
        End Get
        Set(ByVal Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow.Item("LabourRoleOffsetId") = DBNull.Value
            Else
                mDataRow.Item("LabourRoleOffsetId") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' StringLength and Required are annotations for consumers that read them. ValidateRecord
    ''' itself only rejects an empty code and does not check the 50-character length.
    ''' </summary>
    <System.ComponentModel.DisplayName("Code"), _
     Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, FieldNames.LabourRoleOffsetCode), _
     System.ComponentModel.DataAnnotations.StringLength(50), _
     System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Code is required")> _
    Public Property LabourRoleOffsetCode() As String
        Get
            Return mDataRow.Item("LabourRoleOffsetCode")
        End Get
        Set(value As String)
            ' Trimming on assignment means a value made only of spaces becomes an empty string,
            ' which ValidateRecord then reports as a missing code; ' AB ' is stored as 'AB'.
            mDataRow.Item("LabourRoleOffsetCode") = Trim(value)
        End Set
    End Property

    <System.ComponentModel.DisplayName("Description"), _
     Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME), _
     System.ComponentModel.DataAnnotations.StringLength(50), _
     System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Description is required")> _
    Public Property LabourRoleOffsetDescription() As String
        Get
            Return mDataRow.Item(DISPLAY_FIELDNAME)
        End Get
        Set(value As String)
            ' Trimmed like the code, so surrounding spaces never reach the database or the
            ' emptiness check.
            mDataRow.Item(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    <System.ComponentModel.DisplayName("Deleted Date"), _
     Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate), _
     System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As DateTime
        Get
            Return mDataRow.Item("DeletedDate")
        End Get
        Set(value As DateTime)
            ' Assigning Nothing, which for DateTime is its default value, is turned into
            ' EmptyDateValue, so the row always holds the table's own marker for a record that is
            ' not deleted.
            If value = Nothing Then
                value = Torvovia.Interfaces.Constants.EmptyDateValue
            End If

            ' RecordIsDeleted is kept in step with the date on every assignment, so clearing the
            ' date, as ReActivateRecord does, also clears the deleted flag.
            Me.RecordIsDeleted = value <> Torvovia.Interfaces.Constants.EmptyDateValue

            mDataRow.Item("DeletedDate") = value
        End Set

    End Property

    <System.ComponentModel.DisplayName("Created Date Time"),
     Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime), _
     System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            ' CreatedDateTime has no column default in mDataTableInit, so rows not created through
            ' AddNew or loaded from the database can hold DBNull here, which reads as
            ' DateTime.MinValue.
            If IsDBNull(mDataRow.Item("CreatedDateTime")) Then
                Return System.DateTime.MinValue
            Else
                Return mDataRow.Item("CreatedDateTime")
            End If
        End Get
    End Property

    <System.ComponentModel.DisplayName("Concur Time Stamp"), _
     System.ComponentModel.DataAnnotations.UIHint("HiddenInput"), _
     Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' A DBNull timestamp, as on a freshly added row, reads as Nothing; for an update, this
            ' value is sent back as the expected timestamp.
            If IsDBNull(mDataRow.Item("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return CType(mDataRow.Item("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(ByVal value As Byte())
            mDataRow.Item("ConcurTimeStamp") = value
        End Set
    End Property
#End Region

#Region "Method Overrides"

    'Support Functions

    Public Overrides Sub AddNew()
        ' Resets the insert/update state before the row exists: mbIsNew makes the next SaveRecord
        ' build an insert, and OldId 0 means no stored row is targeted.
        mbIsNew = (True)
        OldId = 0
        Me.RecordIsDeleted = False

        ' The new row takes the defaults from mDataTableInit, Id 0 and an empty code and
        ' description, before the creation time and the not-deleted marker are set.
        mDataRow = CreateDataRow()


        ' CreatedDateTime comes from the local clock here; the insert statement sends only the
        ' code, the description and the deleted date.
        mDataRow.Item("CreatedDateTime") = System.DateTime.Now
        mDataRow.Item("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps every column except the Id, which is zeroed together with OldId, so the next
    ''' SaveRecord inserts a copy of the current values as a new row. The old timestamp has no
    ''' effect because the insert treats ConcurTimeStamp as an output only.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = (True)
        OldId = 0
        mDataRow.Item("LabourRoleOffsetId") = 0
    End Sub
    Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' A DBNull value means no record. Any other value is converted with CInt, so Nothing checks Id
    ''' 0, and a non-numeric string throws instead of returning False.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then Return False
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        Return RecordExists(filterArgs)
    End Function


    ''' <summary>
    ''' A throwaway instance sharing this object's system arguments and transaction supplies a blank
    ''' row from its own table, with this class's defaults. The base overload fills that row from
    ''' dataRow using the columns in FieldNames.ToArray.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        Dim objDestRow As DataRow = New LabourRoleOffset(mSysArgs, mDbTransaction).mDataTable.NewRow()
        InitDataRow(dataRow, objDestRow, FieldNames.ToArray)
    End Sub

    ''' <summary>
    ''' Delegates to the base generic lookup with Integer as the key type.
    ''' </summary>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray()
    End Function

    Public Overrides Function OpenRecord(ByVal value As Object) As Torvovia.Interfaces.IMethodResult
        'Open Record By Id
        '---------------------------------
        If CInt(value) = Nothing Then
            ' CInt(value) = Nothing compares against 0, so an Id of 0 or Nothing returns a Usage
            ' result without querying the database.
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Usage, "Unable to open record where Id has not been specified.")
        End If

        ' Opening by Id goes through the same filter path as any other open, so the default
        ' deleted-date parameter added by the FilterArguments constructor is part of this filter
        ' too.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Opens by an exact code match. The argument is not trimmed here, although the property setter
    ''' trims the codes it stores.
    ''' </summary>
    Public Function OpenRecordByLabourRoleOffsetCode(ByVal labourRoleOffsetCode As String) As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .LabourRoleOffsetCode("=") = labourRoleOffsetCode
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Uses the same equality filter as OpenRecordByLabourRoleOffsetCode but returns only whether a
    ''' matching row exists.
    ''' </summary>
    Public Function RecordExistsForLabourRoleOffsetCode(ByVal labourRoleOffsetCode As String) As Boolean
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .LabourRoleOffsetCode("=") = labourRoleOffsetCode
        End With
        Return RecordExists(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Saves in one of two ways. For web and Windows clients the whole object goes to the
    ''' DalvaVanProvider, and events are broadcast only when it reports success. Otherwise the
    ''' record is validated and written with an insert or update command; its new Id and timestamp
    ''' are read back and the change is audited, and only then is the in-memory state switched to
    ''' the saved record.
    ''' </summary>
    Public Overloads Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim saveResult As Torvovia.Interfaces.IMethodResult = New Torvovia.Core.MethodResult
        Dim action As Torvovia.Interfaces.IObjectEvents.zalbeRexAction
        ' The action is fixed before saving because mbIsNew is cleared at the end; it decides both
        ' the audit entry and the broadcast action.
        If mbIsNew Then
            action = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Insert
        Else
            action = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Update
        End If
        Dim errors As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)

        If mSysArgs.ClientType = Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebClient OrElse _
                mSysArgs.ClientType = Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WinClient Then
            'Save through the data provider
            Dim remoteResult As New Torvovia.Core.MethodResult
            If mSysArgs.DalvaVanProvider.SaveRecordData(Me, remoteResult.ErrorMessage) Then
                If broadCastEvents Then Broadcast(action, ID)
                remoteResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
            Else
                remoteResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed
            End If
            Return remoteResult
        End If

        '1.Check For VALIDATION RULES
        ReOpenRequired = False
        ' ReOpenRequired is cleared first, so afterwards it is True only when this save hit a
        ' concurrency conflict. Field rules and database rules are gathered into one list, and any
        ' error stops the save before SQL runs.
        errors = ValidateRecord()
        ValidateRecordUsingDatabase(errors)
        If errors.Count > 0 Then
            Return New Torvovia.Core.MethodResult(errors)
        End If

        ' With no pending changes and no validation errors, the save reports success without
        ' touching the database.
        If Not HasChanges Then
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
        End If

        Try
            '2.INSERT OR UPDATE RECORD
            Dim myDbCommand As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
            ' A zero count is reported as a concurrency error. The update only matches when both
            ' the Id and the ConcurTimeStamp still equal the values held here, so a save by
            ' another user in between leaves no row to change.
            If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                ReOpenRequired = True
                Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.ConcurrencyError)
            End If

            If mbIsNew Then
                ' Only an insert takes its Id from the ReturnId output parameter, which the insert
                ' SQL fills from SCOPE_IDENTITY.
                mDataRow.Item("LabourRoleOffsetId") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
            End If
            '3.UPDATE IF TIMESTAMP CHANGE
            If FieldNames.ConcurTimeStamp.Length > 0 Then
                ' The database issues a new timestamp on every write; storing it keeps the next
                ' update's timestamp comparison and IsTimeStampCurrent in step with the row.
                mDataRow.Item("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
            End If

            '4.AUDIT LOGGING
            SaveRecordAudit(action)
            ' The audit call runs before AcceptChanges, which then marks the row's current values
            ' as its original values.
            mDataRow.AcceptChanges()

            '5.EVENTS BROADCASTING
            If broadCastEvents Then Broadcast(action, ID)

            ' These lines are reached only when every earlier step completes, so an exception
            ' leaves mbIsNew and OldId unchanged, and a retry repeats the same insert or update.
            OldId = ID
            mbIsNew = False
            saveResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
        Catch ex As Exception
            ' Any exception from building or running the command, from the audit or from the
            ' broadcast is returned as a failed result rather than thrown.
            saveResult = New Torvovia.Core.MethodResult("Error Saving Labour Role Offset", ex)
        End Try
        Return saveResult

    End Function

    ''' <summary>
    ''' Web and Windows clients forward all the lists to the DalvaVanProvider. Locally, checked
    ''' values are processed first and unchecked ones second. Each loop returns the first failing
    ''' result at once, so earlier saves or deletes stay in place when a later one fails.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As Torvovia.Interfaces.IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As Torvovia.Interfaces.IMethodResult
        'NOTE WONT CALLED for Union Table used as its an insert/delete every time - So must handle here
        Dim labourRoleOffsetId As Integer

        Dim filterArgs As FilterArguments
        If mSysArgs.ClientType = Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebClient OrElse _
                mSysArgs.ClientType = Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WinClient Then
            Dim remoteResult As New Torvovia.Core.MethodResult
            If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, remoteResult.ErrorMessage) Then
                remoteResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
            Else
                remoteResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed
            End If
            Return remoteResult
        Else
            'Add all the Checked as Adds
            'NOTE: Here the Child Object Should Be = Me 
            labourRoleOffsetId = CInt(parentId)

            filterArgs = New FilterArguments
            With filterArgs
                ' For each checked value, when RecordExists finds no match, the object adds a
                ' blank record through AddNew and saves it without broadcasting; the first save
                ' that does not succeed is returned.
                For index As Integer = 0 To checkedValues.Length - 1
                    labourRoleOffsetId = CInt(checkedValues(index))
                    .ClearFilterParameters()

                    If Not Me.RecordExists(filterArgs) Then
                        Me.AddNew()

                        Dim saveResult As Torvovia.Interfaces.IMethodResult = Me.SaveRecord(False) 'NOT BROADCASTED
                        If saveResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            Return saveResult
                        End If
                    End If
                Next

                'Delete all the Unchecked
                For index As Integer = 0 To unCheckedValues.Length - 1
                    labourRoleOffsetId = CInt(unCheckedValues(index))
                    .ClearFilterParameters()
                    ' Each unchecked value becomes an Id equality filter, and an existing row is
                    ' removed through DeleteRecordsByFilterArguments.
                    .Id("=") = labourRoleOffsetId

                    If Me.RecordExists(filterArgs) Then
                        ' EnforceDelete stays True on this object after the loop, which also
                        ' affects later DeleteRecord calls and GetDeleteFilterArguments.
                        Me.EnforceDelete = True 'No need to check Dependancies as Must be OK - Its in a UNION table - Only parents have Deps
                        Dim deleteResult As Torvovia.Interfaces.IMethodResult = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)
                        If deleteResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            Return deleteResult
                        End If
                    End If
                Next
            End With
            ' Reached only when both loops finish, including when both arrays are empty.
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
        End If
    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        'Checks the Parent(This) Object
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The statement is chosen from mbIsNew, while the parameters follow bIsInsert; SaveRecord
    ''' passes mbIsNew for both, so the two agree there.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim myDbCommand As System.Data.Common.DbCommand
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        'Call BaseClass Function SaveRecordDbCommandCreateAddParameters
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim mySql As New System.Text.StringBuilder

        mySql.Append("INSERT INTO [dbo].[LabourRoleOffset](")
        mySql.Append("LabourRoleOffsetCode")
        mySql.Append(", LabourRoleOffsetDescription")
        mySql.Append(", DeletedDate")

        mySql.Append(") VALUES(")
        mySql.Append(" @LabourRoleOffsetCode")
        mySql.Append(", @LabourRoleOffsetDescription")
        mySql.Append(", @DeletedDate")

        ' The batch ends by reading back the identity generated in this insert's scope and the
        ' timestamp the database assigned. They go into the ReturnId and ConcurTimeStamp output
        ' parameters added in SaveRecordDbCommandCreateAddParameters.
        mySql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[LabourRoleOffset] WHERE LabourRoleOffsetId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(mySql.ToString())
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim mySql As New System.Text.StringBuilder
        mySql.Append("UPDATE [dbo].[LabourRoleOffset] SET ")

        ' The SET list comes from the base-class SaveRecordUpdateSQLGet.
        mySql.Append(SaveRecordUpdateSQLGet())

        ' Matching on the timestamp as well as the Id is what makes a stale update change no row,
        ' which SaveRecord reports as a concurrency error.
        mySql.Append(" WHERE LabourRoleOffsetId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        mySql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[LabourRoleOffset] WHERE LabourRoleOffsetId=@WhereId")
        Dim myDbCommand As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(mySql.ToString())
        ' WhereId uses OldId, the Id the object was opened or last saved with, not the current Id
        ' column.
        myDb.AddInParameter(myDbCommand, "WhereId", System.Data.DbType.Int32, OldId)

        Return myDbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)


        myDb.AddInParameter(myDbCommand, "LabourRoleOffsetCode", System.Data.DbType.String, LabourRoleOffsetCode)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, System.Data.DbType.String, LabourRoleOffsetDescription)

        myDb.AddInParameter(myDbCommand, "DeletedDate", System.Data.DbType.DateTime, DeletedDate)
        ' ConcurTimeStamp is added directly to the SqlCommand, so this cast only succeeds for
        ' SqlClient commands. For an insert the parameter is an output only; for an update it
        ' carries the timestamp held in the row into the WHERE clause and brings back the new one.
        Dim parmConcurTimeStamp As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            parmConcurTimeStamp.Direction = System.Data.ParameterDirection.Output
        Else
            parmConcurTimeStamp.Direction = System.Data.ParameterDirection.InputOutput
            parmConcurTimeStamp.Value = ConcurTimeStamp
        End If
        ' ReturnId is an output for both statements: the insert fills it from SCOPE_IDENTITY, and
        ' the update copies WhereId into it.
        myDb.AddOutParameter(myDbCommand, "ReturnId", System.Data.DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Only checks for an empty code and description; values made of spaces count as empty because
    ''' the setters trim them. Both errors can be returned together.
    ''' </summary>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)
        Dim myErrors As New System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)

        If String.IsNullOrEmpty(LabourRoleOffsetCode) Then
            myErrors.Add(New Torvovia.Core.ValidateRecordResult(FieldNames.LabourRoleOffsetCode, "Code must be specified."))
        End If

        If String.IsNullOrEmpty(LabourRoleOffsetDescription) Then
            myErrors.Add(New Torvovia.Core.ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
        End If

        Return myErrors
    End Function

    ''' <summary>
    ''' Adds database-backed errors to the list built by ValidateRecord. The code must not belong to
    ''' any other row: the Id '&lt;&gt;' filter excludes this record, so record 7 keeping its own
    ''' code passes, while a new record with Id 0 is checked against every row the filter matches.
    ''' The stored timestamp must also still match.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult))
        Dim rowCount As Integer
        Dim filterArgs = New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .LabourRoleOffsetCode("=") = LabourRoleOffsetCode
            .Id("<>") = CInt(ID)
            rowCount = RecordCount(filterArgs)
        End With

        If rowCount > 0 Then
            errors.Add(New Torvovia.Core.ValidateRecordResult(FieldNames.LabourRoleOffsetCode, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If

        If IsTimeStampCurrent() = False Then
            errors.Add(New Torvovia.Core.ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If

    End Sub

    ''' <summary>
    ''' Looks for a row whose Id is OldId and whose timestamp equals the one held in this object;
    ''' the base overload reports whether that row's timestamp is still current.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(OldId)
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)

    End Function


    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        'Opens itself
        'Check deleted or not, deleted OKs
        'Children data objects -Commence recursive logic
        'delete itself
        If value.Equals(0) Then
            ' value.Equals(0) only matches a boxed Integer 0; a Long 0 or the string '0' passes
            ' this check and reaches OpenRecord.
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Usage, "Unable to delete " & ClassNameAsWords & " & record where LabourRoleOffsetId has not been specified.")
        End If

        Dim deleteResult As Torvovia.Interfaces.IMethodResult
        ' Web and Windows clients delegate the whole delete, including the dependency check, to
        ' the DalvaVanProvider, passing EnforceDelete along.
        If mSysArgs.ClientType = Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebClient OrElse _
                mSysArgs.ClientType = Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WinClient Then
            deleteResult = New Torvovia.Core.MethodResult
            If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, deleteResult.ErrorMessage) Then
                If broadCastEvents Then Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Delete, value)
                deleteResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
            Else
                deleteResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed
            End If
            Return deleteResult
        End If

        ' Locally the record is opened first so that DeletedDate can be examined. When the open
        ' succeeds, DeletedDate is earlier than the server date and EnforceDelete is False, the
        ' call returns success without running any delete.
        Try
            'delete itself
            deleteResult = OpenRecord(value)
            'Overridden or the base returned validation error or the record record successfully opened
            If deleteResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Me.EnforceDelete = False Then
                ' Fine if locked or not as record has already been deleted
                Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
            End If
            ' A failed open is returned unchanged.
            If deleteResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                Return deleteResult
            End If

            ' The dependency check always runs with ignoreWarnings True, so only errors, not
            ' warnings, stop the delete here, whatever the caller passed.
            deleteResult = DeleteRecordOK(value, True)
            If deleteResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                Return deleteResult
            End If


            'Recursive on dependant data objects
            deleteResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If deleteResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                Return deleteResult
            End If

            'Delete the record itself

            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = CInt(value)

                ' The row is removed through an Id filter; the number of affected rows is not
                ' checked, so a missing row still ends in success.
                Using myDbCommand = CreateDeleteDbCommand(filterArgs)
                    Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                End Using
            End With

            ' The flag, the audit and the broadcast follow the delete command, so they happen only
            ' when it did not throw.
            RecordIsDeleted = True
            DeleteRecordAudit()

            If broadCastEvents Then Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Delete, value)

            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            ' Only SqlExceptions with this error number are worded as a foreign-key conflict. Every
            ' other failure gets the generic prefix plus the exception's message.
            If TypeOf ex Is SqlClient.SqlException AndAlso DirectCast(ex, SqlClient.SqlException).Number = 547 Then
                Return New Torvovia.Core.MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            Else
                Return New Torvovia.Core.MethodResult("Error Deleting 'Labour Role Offset' Record: " & ex.Message, ex)
            End If
        End Try
    End Function

    ''' <summary>
    ''' Starts from a Usage result. Web and Windows clients let the DalvaVanProvider fill the error
    ''' and warning messages and map its answer to Success or Usage. Locally, an error message is
    ''' returned first; ignoreWarnings then short-circuits to a new success result, and a warning
    ''' message is returned only when warnings are not ignored.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim deleteResult As New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Usage)

        If mSysArgs.ClientType = Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebClient OrElse _
                mSysArgs.ClientType = Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WinClient Then
            If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, deleteResult.ErrorMessage, deleteResult.WarningMessage, ignoreWarnings) Then
                deleteResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
            Else
                deleteResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Usage
            End If
            Return deleteResult
        End If

        Dim contextStr As String = ClassNameAsWords
        'Check the Primary from here if Overridden
        If Len(deleteResult.ErrorMessage) > 0 Then
            Return deleteResult
        End If

        'BO details COULD BE CHECKED HERE.

        If ignoreWarnings Then
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
        End If

        If Len(deleteResult.WarningMessage) > 0 Then
            Return deleteResult
        End If

        deleteResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
        Return deleteResult
    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As Torvovia.Interfaces.IMethodResult
        ' The ids are deleted through a new instance created with only the system arguments, not
        ' with this object's transaction.
        Return DeleteRecordsByIds(New LabourRoleOffset(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Uses a filter that holds only the constructor's default deleted-date parameter, and deletes
    ''' without broadcasting and with ignoreWarnings False.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' No child tables are handled, so the method reports success; DeleteRecord still calls it
    ''' before removing the row.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        'Delete the Labour Role Offset record Child records (Before delete self(from Parent).
        Try
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New Torvovia.Core.MethodResult("Error deleting child records for Labour Role Offset", ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns a fresh FilterArguments, which is passed through ClearFilterParameters only when
    ''' EnforceDelete is True.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        If Me.EnforceDelete Then
            'InFull then WONT DE-Activate(delete=true option) so can just wipe out from the DB.
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function


    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If FieldNames.DeletedDate.Length = 0 Then Return
        'Call on a Parent object, Activatable Object.  Call EnforceDelete

        Dim o As New LabourRoleOffset(mSysArgs, mDbTransaction)
        ' A separate instance does the open and the save, so this object's own row, mbIsNew and
        ' OldId are untouched. Any failure is thrown as an ApplicationException carrying the
        ' result's message.
        Dim r As Torvovia.Interfaces.IMethodResult = o.OpenRecord(value)
        If r.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
            Throw New System.ApplicationException(r.ErrorMessage)
        End If
        ' The date handed to the child step is one minute before the stored deletion time: a
        ' record deleted at time T passes T minus one minute. DeletedDate is then set to
        ' EmptyDateValue, which also clears RecordIsDeleted.
        Dim originalDeletedDate As Date = o.DeletedDate.AddMinutes(-1)
        o.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
        r = o.SaveRecord()
        If r.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
            Throw New System.ApplicationException(r.ErrorMessage)
        End If

        ' Children are reactivated only after the parent save has succeeded.
        ReActivateChildRecords(value, originalDeletedDate)

    End Sub

    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
        'Cascading NOT supported as due to the Recursive Logic - Better is the call the Core.ReActivate()
        'No Child Tables to call
    End Sub

#End Region

#Region "    'LIST FUNCTIONS"

    ''' <summary>
    ''' Uses a new FilterArguments, so the constructor's default deleted-date parameter is part of
    ''' the query.
    ''' </summary>
    Public Function LabourRoleOffsets() As System.Linq.IQueryable(Of LabourRoleOffset)
        Return Me.LabourRoleOffsets(New FilterArguments)
    End Function

    ''' <summary>
    ''' Runs one select, then builds a separate object for each row, sharing this transaction. The
    ''' IQueryable wraps an in-memory array, so further LINQ operators run over the loaded objects,
    ''' not in SQL. With an empty orderBy, the rows come back in no guaranteed order.
    ''' </summary>
    Private Function LabourRoleOffsets(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Linq.IQueryable(Of LabourRoleOffset)
        Dim objectArray As New System.Collections.Generic.List(Of LabourRoleOffset)
        Dim record As LabourRoleOffset
        Dim dataTable As System.Data.DataTable
        Dim selectSQL As String = "SELECT  LabourRoleOffsetId, LabourRoleOffsetCode, LabourRoleOffsetDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[LabourRoleOffset]"
        Dim orderBy As String = String.Empty
        Using myDbCommand = Torvovia.Core.Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, selectSQL, orderBy)
            dataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        For Each datRow As System.Data.DataRow In dataTable.Rows
            record = New LabourRoleOffset(mSysArgs, Me.mDbTransaction)
            record.OpenRecordByDataRow(datRow)
            objectArray.Add(record)
        Next
        Return objectArray.ToArray.AsQueryable

    End Function

    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        Return Me.ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' Web and Windows clients get the table from the DalvaVanProvider. Locally, only an empty
    ''' OptionalStringArgument is accepted; Visual Basic treats Nothing as equal to an empty string,
    ''' so an unset argument takes the same case, and any other value throws SystemException.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable

        If Me.mSysArgs.ClientType = Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebClient OrElse _
                Me.mSysArgs.ClientType = Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WinClient Then
            Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End If

        '--------------------------------
        'Not RemoteClient or Webserver from client using Dataprovider Webservice
        ' Must be Direct

        Dim selectSQL As String
        Dim orderBy As String
        Dim groupBy As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                selectSQL = LIST_SQL
                orderBy = LIST_SQL_ORDER_BY
                groupBy = ""
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select


        ' The WHERE clause is built from the filter parameters and then combined with the list
        ' select and its ORDER BY on the description.
        Dim whereSQL As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Using myDbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSQL, whereSQL, orderBy, groupBy)
            Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

    End Function

    ''' <summary>
    ''' Aliases with spaces give the returned DataTable display-ready column headings; the Id column
    ''' keeps its own name.
    ''' </summary>
    Private Const LIST_SQL As String = _
 "SELECT LabourRoleOffsetId, LabourRoleOffsetCode As [Labour Role Offset Code], LabourRoleOffsetDescription As [Labour Role Offset Description] FROM [dbo].[LabourRoleOffset]"

    Private Const LIST_SQL_ORDER_BY As String = _
 " ORDER BY LabourRoleOffsetDescription"

    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return Me.FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' Unlike ListAsDataTable, this method has no remote branch. It returns the Id as ID and the
    ''' code as Code, sorted by code ascending; the first, empty orderBy is replaced before use.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable

        Dim selectSQL As String
        Dim orderBy As String
        Dim groupBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                groupBy = ""
                orderBy = ""
                selectSQL = "SELECT  [dbo].[LabourRoleOffset].LabourRoleOffsetId As [ID], [dbo].[LabourRoleOffset].LabourRoleOffsetCode AS [Code] FROM [dbo].[LabourRoleOffset]"
                orderBy = " ORDER BY [dbo].[LabourRoleOffset].LabourRoleOffsetCode ASC"
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select


        Dim whereSQL As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, selectSQL, whereSQL, orderBy, groupBy)
    End Function

    ''' <summary>
    ''' Checks only the code for duplicates within the supplied table; GetMappedFieldNames
    ''' translates the column name before the comparison.
    ''' </summary>
    Public Overloads Overridable Function FetchListTestUnique(ByVal datTable As System.Data.DataTable, ByVal row As System.Data.DataRow) As Boolean
        'TEST for UNIQUENESS in the list, used to add'ed members
        Dim uniqueFields() = {FieldNames.LabourRoleOffsetCode}

        uniqueFields = GetMappedFieldNames(uniqueFields)

        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, uniqueFields)
    End Function


    ''' <summary>
    ''' Passes an empty ORDER BY string to the overload below.
    ''' </summary>
    Public Overloads Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return Me.FetchList(filterArgs, orderBySql)
    End Function

    ''' <summary>
    ''' A Nothing filter is replaced with a new FilterArguments, which carries the default
    ''' deleted-date parameter. The select returns the timestamp as Concur Time Stamp alongside the
    ''' Id, code, description and deleted date.
    ''' </summary>
    Public Overloads Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal orderBySql As String) As Object
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If

        Dim selectSQL As String
        Dim groupBy As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                selectSQL = "SELECT [dbo].[LabourRoleOffset].LabourRoleOffsetId AS [ID], [dbo].[LabourRoleOffset].LabourRoleOffsetCode AS [Code], [dbo].[LabourRoleOffset].LabourRoleOffsetDescription AS [Description], [dbo].[LabourRoleOffset].DeletedDate AS [Deleted Date], [dbo].[LabourRoleOffset].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[LabourRoleOffset] "
                groupBy = ""
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select


        Dim whereSQL As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, selectSQL, whereSQL, orderBySql, groupBy)

    End Function

    ''' <summary>
    ''' Locally no fetch names are handled, so every name throws SystemException naming this type;
    ''' only the web and Windows client path returns data.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataSet
        If mSysArgs.ClientType = Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebClient OrElse _
                mSysArgs.ClientType = Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WinClient Then
            Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        Else
            Select Case fetchName
                Case Else
                    Throw New System.SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
            End Select
        End If
    End Function

    ''' <summary>
    ''' Locally every method name is rejected: errmsg names the method and this type, and the result
    ''' is False.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        If mSysArgs.ClientType = Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebClient OrElse _
                mSysArgs.ClientType = Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WinClient Then
            Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        Else
            Select Case methodName

                Case Else
                    errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
                    Return False
            End Select
        End If
    End Function

    ''' <summary>
    ''' Same as the string overload: the DataSet is forwarded for web and Windows clients and
    ''' rejected with an error message everywhere else.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
        If mSysArgs.ClientType = Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebClient OrElse _
                mSysArgs.ClientType = Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WinClient Then
            Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        Else
            Select Case fetchName

                Case Else
                    errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
                    Return False
            End Select
        End If
    End Function


#Region "ListAsLabourRoleOffsets()"
    ''' <summary>
    ''' Passes Nothing as the filter instead of a new FilterArguments, so, unlike
    ''' LabourRoleOffsets(), no default deleted-date parameter is created here.
    ''' </summary>
    Public Function ListAsLabourRoleOffsets() As System.Collections.Generic.List(Of LabourRoleOffset)
        Return Me.ListAsLabourRoleOffsets(Nothing)
    End Function

    ''' <summary>
    ''' Uses the same select and per-row loading as LabourRoleOffsets, but returns the List itself
    ''' rather than an in-memory IQueryable.
    ''' </summary>
    Private Function ListAsLabourRoleOffsets(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Collections.Generic.List(Of LabourRoleOffset)
        Dim objectArray As New System.Collections.Generic.List(Of LabourRoleOffset)
        Dim record As LabourRoleOffset
        Dim dataTable As System.Data.DataTable
        Dim selectSQL As String = "SELECT  LabourRoleOffsetId, LabourRoleOffsetCode, LabourRoleOffsetDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[LabourRoleOffset]"
        Dim orderBy As String = String.Empty
        Using myDbCommand = Torvovia.Core.Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, selectSQL, orderBy)
            dataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        For Each datRow As System.Data.DataRow In dataTable.Rows
            record = New LabourRoleOffset(mSysArgs, Me.mDbTransaction)
            record.OpenRecordByDataRow(datRow)
            objectArray.Add(record)
        Next


        Return objectArray
    End Function
#End Region

#Region "LabourRoleOffsetsByDeletedDate()"
    ''' <summary>
    ''' Each ByDeletedDate helper adds DeletedDate '&gt;=' value and hands the filter to the
    ''' matching list, combo or count method; a value of T selects rows whose DeletedDate is T or
    ''' later.
    ''' </summary>
    Public Function LabourRoleOffsetsByDeletedDate(ByVal value As DateTime) As System.Linq.IQueryable(Of LabourRoleOffset)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return LabourRoleOffsets(filterArgs)
    End Function
#End Region

#Region "ListAsDataTableByDeletedDate()"
    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As System.Data.DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function
#End Region

#Region "ListAsLabourRoleOffsetsByDeletedDate()"
    Public Function ListAsLabourRoleOffsetsByDeletedDate(ByVal value As DateTime) As System.Collections.Generic.List(Of LabourRoleOffset)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return ListAsLabourRoleOffsets(filterArgs)
    End Function
#End Region

#Region "FetchListForComboControlByDeletedDate()"
    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As System.Data.DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function
#End Region

#Region "RecordCountByDeletedDate()"
    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function
#End Region


#End Region

#Region "FilterArguments"

    ''' <summary>
    ''' Each property stores or reads one filter parameter keyed by table and column, with
    ''' arithOperator choosing the comparison; for example, Id("&lt;&gt;") = 5 matches every row
    ''' except 5. The constructor adds the table's default deleted-date parameter.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        Public Sub New()
            MyBase.AddDefaultDeletedDateParameter(LabourRoleOffset.TABLE_NAME, FieldNames.DeletedDate)
        End Sub

        ''' <summary>
        ''' Reading returns 0 when no Id filter is set, because the default passed is Nothing, which
        ''' is 0 for an Integer.
        ''' </summary>
        Public Overloads Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(LabourRoleOffset.TABLE_NAME, FieldNames.LabourRoleOffsetId, Nothing)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(LabourRoleOffset.TABLE_NAME, FieldNames.LabourRoleOffsetId, System.Data.DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Text filters use AnsiString, while SaveRecordDbCommandCreateAddParameters sends the same
        ''' columns as String.
        ''' </summary>
        Public Property LabourRoleOffsetCode(Optional ByVal arithOperator As String = "=") As String
            Get
                'GetFilters - DONT set default in Parm UNLESS Does NOT want to set a filter that doesnt exist
                Return GetFilterValue(Of String)(LabourRoleOffset.TABLE_NAME, FieldNames.LabourRoleOffsetCode, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(LabourRoleOffset.TABLE_NAME, FieldNames.LabourRoleOffsetCode, System.Data.DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property LabourRoleOffsetDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                'GetFilters - DONT set default in Parm UNLESS Does NOT want to set a filter that doesnt exist
                Return GetFilterValue(Of String)(LabourRoleOffset.TABLE_NAME, LabourRoleOffset.DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(LabourRoleOffset.TABLE_NAME, LabourRoleOffset.DISPLAY_FIELDNAME, System.Data.DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(LabourRoleOffset.TABLE_NAME, FieldNames.DeletedDate, Nothing)
            End Get
            Set(ByVal Value As DateTime)
                SetFilter(LabourRoleOffset.TABLE_NAME, FieldNames.DeletedDate, System.Data.DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from/to range on DeletedDate through the base SetDateRange;
        ''' CreatedDateTimeRangeSet does the same for CreatedDateTime.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(LabourRoleOffset.TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(LabourRoleOffset.TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(ByVal Value As DateTime)
                SetFilter(LabourRoleOffset.TABLE_NAME, FieldNames.CreatedDateTime, System.Data.DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(LabourRoleOffset.TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Used by IsTimeStampCurrent to match the row's stored timestamp by equality.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(LabourRoleOffset.TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal Value As Byte())
                SetFilter(LabourRoleOffset.TABLE_NAME, FieldNames.ConcurTimeStamp, System.Data.DbType.Binary, Value, arithOperator)
            End Set
        End Property

    End Class


#End Region

#Region "Table Initializer"

    'BaseClass - Sub using reflection and data table
    Protected Overrides Sub mDataTableInit()
        'Creates the Data Table with the Defaults Set
        mDataTable = New DataTable  ' NOT AS *TEMP* ADDED TO DATASET

        ' The column types and defaults here decide what AddNew produces: Id 0, empty strings,
        ' DeletedDate set to EmptyDateValue, CreatedDateTime with no default, and ConcurTimeStamp
        ' with Nothing as its default.
        With mDataTable
            Dim dataColumn As DataColumn


            dataColumn = New DataColumn("LabourRoleOffsetId", GetType(System.Int32))
            ' A default of 0 is what RecordData, OpenRecord and the ID getter treat as a record
            ' that has not been inserted.
            dataColumn.DefaultValue = 0
            .Columns.Add(dataColumn)

            dataColumn = New DataColumn("LabourRoleOffsetCode", GetType(System.String))
            dataColumn.DefaultValue = ""
            .Columns.Add(dataColumn)

            dataColumn = New DataColumn("LabourRoleOffsetDescription", GetType(System.String))
            dataColumn.DefaultValue = ""
            .Columns.Add(dataColumn)

            dataColumn = New DataColumn("DeletedDate", GetType(System.DateTime))
            dataColumn.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(dataColumn)

            dataColumn = New DataColumn("CreatedDateTime", GetType(System.DateTime))
            .Columns.Add(dataColumn)

            dataColumn = New DataColumn("ConcurTimeStamp", GetType(System.Byte()))
            dataColumn.DefaultValue = Nothing
            .Columns.Add(dataColumn)

        End With
    End Sub

#End Region

End Class
