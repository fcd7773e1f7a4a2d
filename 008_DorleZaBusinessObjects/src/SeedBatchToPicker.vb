' Keeps one link row, a SeedBatchId paired with a PickerId, in the DataRow whose columns and
' defaults mDataTableInit defines. For local clients, a save validates the row, checks the
' concurrency timestamp, and runs an INSERT or a timestamp-guarded UPDATE inside mDbTransaction.
' It then copies the new Id and timestamp back into the row. OldId names the row that the next
' UPDATE or timestamp check targets, and is refreshed after each successful save or RecordData
' load. The nested FilterArguments and FieldNames classes supply filter conditions and column
' names to the finders, list queries, delete helpers and SaveCheckedListData.
Imports System.Runtime.Serialization
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.ComponentModel
Imports System.Text
Imports System.ComponentModel.DataAnnotations
Imports System.Reflection
Imports System.Linq.Expressions
Imports System.Web.ApplicationServices
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.RegistryWrappers
Imports DorleZa.Interfaces
Imports DorleZa.DapperObjects

''' <summary>
''' Holds one SeedBatchToPicker row in mDataRow. Local clients read and write SQL Server through
''' mDb and mDbTransaction, while WebServiceClient and FreshPlatformClient hand the work to
''' DalvaVanProvider. Rows are soft-deleted through DeletedDate.
''' </summary>
<DataContract()> _
Public Class SeedBatchToPicker
    Inherits BaseBusinessClass
    ''' <summary>
    ''' This value is also the SeedBatchId column name. It is used in the INSERT column list, as a
    ''' parameter name, as DisplayMember, in RadPropertyKey and in the filter class, so changing it
    ''' renames the column in every generated statement.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "SeedBatchId"
    ''' <summary>
    ''' NewCommon copies this text into ClassNameAsWords, which is then used in the open and delete
    ''' error messages built by this class and its linked objects.
    ''' </summary>
    Public Const ClassNameToText As String = "Seed Batch To Picker"
    '
    Public Const TABLE_NAME As String = "[dbo].[SeedBatchToPicker]"
    '
#Region " LINQ Support "
    ''' <summary>
    ''' Returns the nested FilterArguments, whose constructor already adds the default DeletedDate
    ''' parameter, so generic base code filters with the same starting conditions as the typed
    ''' finders.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments

        Return New FilterArguments

    End Function

    ''' <summary>
    ''' Maps a property used in a LINQ filter expression to its table column. ID becomes
    ''' SeedBatchToPickerId and the other listed properties keep their own names. Any other member,
    ''' such as SeedBatch or Picker, throws NotSupportedException instead of producing an unknown
    ''' column.
    ''' </summary>
    Public Shared Overloads Function GetPropertysFieldName(ByVal m As MemberInfo) As String

        Select Case m.Name
            Case "ID"
                Return "SeedBatchToPickerId"
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "PickerId"
                Return "PickerId"
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case Else
                Throw New System.NotSupportedException("Using the property '" + m.Name + "' in filter expressions is not supported.")
        End Select


    End Function
#End Region '## LINQ Support

#Region " Custom Code "

#Region " User Methods "

#End Region

#Region " Auto Generated Code"

    ''' <summary>
    ''' Cached SeedBatch for the SeedBatch property. It is reused across reads and reopened only
    ''' when its ID no longer matches SeedBatchId.
    ''' </summary>
    Private _seedBatch As SeedBatch
    ''' <summary>
    ''' Cached Picker for the Picker property, reopened only when its ID no longer matches PickerId.
    ''' </summary>
    Private _picker As Picker
    Public SkipDbUniquesness As Boolean
    ''' <summary>
    ''' ValidateRecordUsingDatabase adds this text under the ConcurTimeStamp key when the stored
    ''' timestamp no longer matches the loaded one.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

#Region " Interface Methods and Properties "

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

#End Region

#Region " Text Properties "

#Region " Overrides "
    Public Overrides Function ToString() As String
        Return Me.UniqueDescription
    End Function
#End Region
#Region " Unique Description "
    ''' <summary>
    ''' The description is built from SeedBatchId alone, so ToString gives "42" for a row whose
    ''' SeedBatchId is 42, whatever its PickerId.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim output As New System.Text.StringBuilder

            If output.Length > 0 Then
                output.Append(", ")
            End If
            output.Append(Me.SeedBatchId.ToString)

            Return output.ToString
        End Get

    End Property
#End Region

#Region " Find member "
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return ""
        End Get
    End Property
#End Region

#Region " PrimaryKeyFieldName "
    ''' <summary>
    ''' Both PrimaryKeyFieldName and ValueMember report the identity column that ID reads and that
    ''' the save and delete commands match on.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "SeedBatchToPickerId"
        End Get
    End Property
#End Region


#Region "Value Member"
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "SeedBatchToPickerId"
        End Get
    End Property
#End Region

#Region "Display Member"
    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return Me.DISPLAY_FIELDNAME
        End Get
    End Property
#End Region

#Region " TableName "
    Public Overrides ReadOnly Property TableName() As String
        Get
            Return Me.TABLE_NAME
        End Get
    End Property

#End Region

#Region " Object Changed flag for when we are using BroadCasting of object changed events "

    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

#End Region

#End Region
#Region " ID (primary key) property "
    ''' <summary>
    ''' Reads 0 when the column holds DBNull, so a row with no Id looks like an unsaved one. The
    ''' setter stores DBNull for both Nothing and DBNull.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow("SeedBatchToPickerId")) Then
                Return 0
            Else
                Return mDataRow("SeedBatchToPickerId")
            End If
        End Get
        Set(ByVal Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow("SeedBatchToPickerId") = DBNull.Value
            Else
                mDataRow("SeedBatchToPickerId") = Value
            End If
        End Set
    End Property
#End Region '## ID
#Region " SeedBatchId property "
    ''' <summary>
    ''' Stored under the DISPLAY_FIELDNAME column with implicit conversion to Integer. An unset row
    ''' reads -1, the column default, which ValidateRecord rejects because it is not above 0.
    ''' </summary>
    <DisplayName("Seed Batch")> _
    <RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)> _
    <Required(ErrorMessage:="Seed Batch is required")> _
    <UIHint("DDLSeedBatchs")> _
    <RadListFilter(True, 0)> _
    Public Property SeedBatchId() As Integer
        Get
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = Value
        End Set
    End Property
#End Region '## SeedBatchId

#Region " SeedBatch property "

    ''' <summary>
    ''' Lazily loads the linked SeedBatch using the same mSysArgs and transaction. On each read it
    ''' compares the cached ID with SeedBatchId. A value of -1, the unset default, gives a blank
    ''' SeedBatch through AddNew; any other differing value reopens by that Id. For example, after
    ''' SeedBatchId changes from 5 to 7, the next read calls OpenRecord(7).
    ''' </summary>
    Public ReadOnly Property SeedBatch As SeedBatch
        Get

            If _seedBatch Is Nothing Then
                _seedBatch = New SeedBatch(mSysArgs, mDbTransaction)
                _seedBatch.AddNew()
            End If

            With _seedBatch

                If CInt(.ID) <> Me.SeedBatchId Then

                    If Me.SeedBatchId = -1 Then
                        .AddNew()
                    Else

                        Dim myResult As IMethodResult
                        myResult = .OpenRecord(Me.SeedBatchId)

                        If myResult.Result <> IMethodResult.MethodResultStatus.SuccessWithResults Then
                            Dim strError As String
                            strError = "Unable to open " & .ClassNameAsWords & " record. " & myResult.ErrorMessage

                            ' Dropping the cache before throwing makes the next read start again
                            ' from a new blank SeedBatch instead of reusing the one whose open
                            ' failed.
                            _seedBatch = Nothing

                            Throw New ApplicationException(strError)
                        End If

                    End If

                End If

            End With
            Return _seedBatch

        End Get

    End Property

#End Region
#Region " PickerId property "
    ''' <summary>
    ''' Same storage pattern as SeedBatchId: the column defaults to -1 and ValidateRecord requires a
    ''' value above 0.
    ''' </summary>
    <DisplayName("Picker")> _
    <RadPropertyKey(TABLE_NAME, "PickerId")> _
    <Required(ErrorMessage:="Picker is required")> _
    <UIHint("DDLPickers")> _
    <RadListFilter(True, 0)> _
    Public Property PickerId() As Integer
        Get
            Return mDataRow("PickerId")
        End Get
        Set(ByVal Value As Integer)
            mDataRow("PickerId") = Value
        End Set
    End Property
#End Region '## PickerId

#Region " Picker property "

    ''' <summary>
    ''' Works like the SeedBatch property for the Picker link: the same cache-and-compare on
    ''' PickerId, a blank Picker for -1, and an ApplicationException with the cache cleared when
    ''' OpenRecord does not return SuccessWithResults.
    ''' </summary>
    Public ReadOnly Property Picker As Picker
        Get

            If _picker Is Nothing Then
                _picker = New Picker(mSysArgs, mDbTransaction)
                _picker.AddNew()
            End If

            With _picker

                If CInt(.ID) <> Me.PickerId Then

                    If Me.PickerId = -1 Then
                        .AddNew()
                    Else

                        Dim myResult As IMethodResult
                        myResult = .OpenRecord(Me.PickerId)

                        If myResult.Result <> IMethodResult.MethodResultStatus.SuccessWithResults Then
                            Dim strError As String
                            strError = "Unable to open " & .ClassNameAsWords & " record. " & myResult.ErrorMessage

                            ' Clearing the cache means a later read builds a fresh Picker instead
                            ' of reusing the one whose open failed.
                            _picker = Nothing

                            Throw New ApplicationException(strError)
                        End If

                    End If

                End If

            End With
            Return _picker

        End Get

    End Property

#End Region
#Region " DeletedDate property "
    <DisplayName("Deleted Date")> _
    <RadPropertyKey(TABLE_NAME, "DeletedDate")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As Date
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(ByVal Value As Date)
            ' A default Date (Date.MinValue) is normalised to EmptyDateValue, so both mean not
            ' deleted. RecordIsDeleted then becomes true for any other value, which keeps the flag
            ' and the column in step.
            If Value = Nothing Then
                Value = Constants.EmptyDateValue
            End If
            If Value = Constants.EmptyDateValue Then
                RecordIsDeleted = False
            Else
                RecordIsDeleted = True
            End If
            mDataRow("DeletedDate") = Value
        End Set
    End Property
#End Region '## DeletedDate
#Region " CreatedDateTime property "
    ''' <summary>
    ''' Read-only here, and Nothing (Date.MinValue) when the column is DBNull. The INSERT command
    ''' does not list this column, so the Date.Now written by AddNew is never sent to the database.
    ''' </summary>
    <DisplayName("Created Date Time")> _
    <RadPropertyKey(TABLE_NAME, "CreatedDateTime")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return mDataRow("CreatedDateTime")
            End If
        End Get
    End Property
#End Region '## CreatedDateTime
#Region " ConcurTimeStamp property "
    <DisplayName("Concur Time Stamp")> _
     <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")> _
     <UIHint("HiddenInput")> _
     Public Overrides Property ConcurTimeStamp As Byte()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return mDataRow("ConcurTimeStamp")
            End If
        End Get
        Set(ByVal Value As Byte())
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property
#End Region '## ConcurTimeStamp

#Region " AddNew "

    ''' <summary>
    ''' Starts a fresh unsaved record. A new row from CreateDataRow replaces mDataRow, so the values
    ''' held before are lost. CreatedDateTime is set locally to now and DeletedDate to
    ''' EmptyDateValue, and OldId 0 with mbIsNew True makes the next SaveRecord issue an INSERT.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        Me.OldId = 0
        Me.RecordIsDeleted = False
        mDataRow = Me.CreateDataRow
        mDataRow("CreatedDateTime") = Date.Now
        mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub
#End Region '## AddNew
#Region " Clone "
    Public Overrides Sub Clone()
        mbIsNew = True
        Me.OldId = 0
        mDataRow("SeedBatchToPickerId") = 0
    End Sub
#End Region '## Clone
#Region " Record based Business Rules "


#End Region '## Record based Business Rules
#Region " Business Methods "
#Region " RecordExists "
    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' A DBNull value answers False without running a query. Otherwise ClearFilterParameters runs
    ''' on the new arguments, after their constructor added the default DeletedDate parameter, and
    ''' then the Id condition is set.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then
            Return False
        Else
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id = value
                Return Me.RecordExists(filterArgs)
            End With
        End If
    End Function

#End Region
#Region " InitDataRow "
    ''' <summary>
    ''' Builds a blank row from a fresh instance's table, so it carries the column defaults from
    ''' mDataTableInit. That row, the caller's row and the FieldNames list are then passed to the
    ''' base InitDataRow.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        Dim tempCopy As New SeedBatchToPicker(mSysArgs, mDbTransaction)
        Dim tempCopyRow As System.Data.DataRow
        tempCopyRow = tempCopy.mDataTable.NewRow

        MyBase.InitDataRow(dataRow, tempCopyRow, FieldNames.ToArray)

    End Sub
#End Region

#Region " GetIdByCode "
    ''' <summary>
    ''' Delegates to the base lookup, typed to return an Integer Id.
    ''' </summary>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function
#End Region '## GetIdByCode

#Region " GetFieldNames "

    ''' <summary>
    ''' Returns the six column names in the same order as the columns built by mDataTableInit.
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()

        Return FieldNames.ToArray()

    End Function

#End Region '## GetFieldNames

#Region " OpenRecord "
    ''' <summary>
    ''' Nothing converts to 0 through CInt and gets the same failure as 0, without a query. Any
    ''' other value clears the filter parameters and opens by Id through the base filter loader.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.FailWithErrorMessage, "Unable to open record where Id has not been specified.")
        Else
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id = value
                Return OpenRecordByFilterArguments(filterArgs)
            End With
        End If
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function
#End Region

#Region " SaveRecord "
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' The action is chosen from mbIsNew before saving, so the broadcast and the audit describe the
    ''' state before a successful save clears mbIsNew.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim myResult As IMethodResult
        Dim rAction As IObjectEvents.zalbeRexAction
        myResult = New MethodResult()

        If mbIsNew Then
            rAction = IObjectEvents.zalbeRexAction.AddNewRecord
        Else
            rAction = IObjectEvents.zalbeRexAction.EditRecord
        End If
        Select Case mSysArgs.ClientType
            ' Remote clients skip local validation, the HasChanges test and the timestamp check.
            ' The provider saves the whole object, and a False return becomes FailWithException.
            ' mbIsNew and OldId are not changed in this branch.
            Case ISystemArguments.ClientTypeIndex.WebServiceClient, ISystemArguments.ClientTypeIndex.FreshPlatformClient
                Dim tMyResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, tMyResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(rAction, Me.ID)
                    End If
                    tMyResult.Result = IMethodResult.MethodResultStatus.SuccessWithResults
                Else
                    tMyResult.Result = IMethodResult.MethodResultStatus.FailWithException
                End If
                Return tMyResult

            Case Else
                Me.ReOpenRequired = False
                '
                '## VALIDATE INPUT PARAMETERS:
                '
                Dim errors As List(Of IValidateRecordResult)
                ' Field rules run first, and then the timestamp check appends to the same list. A
                ' single call can therefore report missing ids and a stale timestamp together, and
                ' any entry stops the save before any SQL runs.
                errors = Me.ValidateRecord()
                Me.ValidateRecordUsingDatabase(errors)

                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                End If

                ' An unchanged record returns success without issuing SQL, which also skips the
                ' audit, the broadcast and the OldId refresh.
                If Me.HasChanges = False Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.SuccessWithResults)
                End If

                Try

                    Dim myDbCommand As Common.DbCommand
                    '
                    '## CREATE SQL COMMAND OBJECT FOR SAVING.
                    '
                    myDbCommand = Me.SaveRecordDbCommandCreate(mDb, mbIsNew)
                    '
                    '## EXECUTE THE STATEMENT
                    '
                    If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                        ' Zero affected rows means the UPDATE matched no row with both the Id and
                        ' the loaded timestamp, because the row was changed or removed after
                        ' loading. For example, two users load timestamp A; the first save moves
                        ' it to B, so the second UPDATE with A affects 0 rows. ReOpenRequired
                        ' tells the caller to reload first.
                        Me.ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.FailWithOptmisticConcurrency)
                    End If
                    '
                    '## RETRIEVE THE RETURN PARAMETERS
                    '
                    If mbIsNew Then
                        ' Only inserts read ReturnId, which the INSERT batch fills from
                        ' SCOPE_IDENTITY(); an update keeps its existing Id.
                        mDataRow("SeedBatchToPickerId") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                    End If
                    If "ConcurTimeStamp".Length > 0 Then
                        ' The literal test always passes, so the refreshed timestamp is copied
                        ' back after both inserts and updates. Without this, the next UPDATE would
                        ' send the old value and fail the concurrency check.
                        mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
                    End If
                    '
                    '## AUDIT
                    '
                    Me.SaveRecordAudit(rAction)
                    '
                    mDataRow.AcceptChanges() '## in case they call update twice in a row
                    '
                    '## Broadcast the change out to whoever is listening
                    '
                    If broadCastEvents Then
                        ' The broadcast comes after the audit and AcceptChanges, so listeners
                        ' receive the stored Id, including one just assigned by an insert.
                        Broadcast(rAction, Me.ID)
                    End If
                    '
                    Me.OldId = Me.ID
                    '
                    '## FINALLY RETURN SUCCESS
                    '
                    mbIsNew = False
                    ' OldId now holds the saved Id and mbIsNew is False, so a second SaveRecord on
                    ' this object issues an UPDATE against the row just written.
                    myResult.Result = IMethodResult.MethodResultStatus.SuccessWithResults
                Catch ex As Exception
                    ' Exceptions from building, running or auditing the command are wrapped in a
                    ' failed result instead of propagating. mbIsNew is cleared only after every
                    ' step has succeeded.
                    myResult = New MethodResult("Error Saving Seed Batch To Picker", ex)
                End Try

                Return myResult
        End Select

    End Function

#Region " SaveCheckedListData "
    ''' <summary>
    ''' Synchronises the links of one seed batch. parentId is taken as the SeedBatchId, and the
    ''' checked and unchecked arrays hold PickerIds. Each checked pair without a row is inserted,
    ''' and each unchecked pair with a row is deleted. The first failure is returned at once,
    ''' leaving earlier inserts and deletes in place. Remote clients pass the whole request to the
    ''' provider.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, _
                                             ByVal parentObjectTypeName As String, _
                                             ByVal parentId As Object, _
                                             ByVal checkedValues() As Object, _
                                             ByVal unCheckedValues() As Object, _
                                             ByVal optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebServiceClient, ISystemArguments.ClientTypeIndex.FreshPlatformClient
                Dim tMyResult As New MethodResult

                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, _
                                                                checkedValues, unCheckedValues, _
                                                                optionalArgument, tMyResult.ErrorMessage) Then
                    tMyResult.Result = IMethodResult.MethodResultStatus.SuccessWithResults
                Else
                    tMyResult.Result = IMethodResult.MethodResultStatus.FailWithException
                End If
                Return tMyResult

            Case Else

                ' Implicit conversion, so a Nothing parentId becomes 0.
                Dim id As Integer = parentId
                Dim filterArgs As FilterArguments
                filterArgs = New FilterArguments
                With filterArgs

                    Dim k As Integer

                    ' Both arrays are read through Length, so neither may be Nothing. An empty
                    ' array skips its loop, and with both empty the method returns success without
                    ' touching the table.
                    For k = 0 To checkedValues.Length - 1
                        Dim objectId As Integer = checkedValues(k)
                        '
                        '## FIRSTLY to find out if this record has already been setup:
                        '
                        .ClearFilterParameters()
                        .SeedBatchId = id
                        .PickerId = objectId
                        ' The existence test uses the pair. A PickerId listed twice in
                        ' checkedValues is therefore inserted once: the second pass finds the row
                        ' saved by the first.
                        If RecordExists(filterArgs) = False Then
                            '
                            '## INSERT THIS RECORD:
                            '
                            Me.AddNew()
                            ' AddNew replaces this object's own data row, so after the loop the
                            ' instance holds the last inserted link, not the record it held before
                            ' the call.
                            Me.SeedBatchId = id
                            Me.PickerId = objectId
                            '
                            '## SAVE:
                            '
                            Dim myResult As IMethodResult
                            ' Saved with broadcastEvents False, so no per-row events are raised.
                            ' Any failure, including a validation failure, is returned as it
                            ' stands.
                            myResult = Me.SaveRecord(False)
                            If myResult.Result <> IMethodResult.MethodResultStatus.SuccessWithResults Then
                                Return myResult
                            End If
                        End If
                    Next

                    For k = 0 To unCheckedValues.Length - 1
                        Dim objectId As Integer = unCheckedValues(k)
                        '
                        '## DELETE
                        '
                        .ClearFilterParameters()
                        .SeedBatchId = id
                        .PickerId = objectId
                        ' Only existing pairs are deleted. An unchecked PickerId with no matching
                        ' row is skipped without error.
                        If RecordExists(filterArgs) Then
                            '
                            '## DELETE THE PARENT - ENFORCE DELETE: DELETE ALL CHILDREN TOO
                            '
                            Me.EnforceDelete = True

                            Dim myResult As IMethodResult
                            ' EnforceDelete has been set on this instance and stays set after the
                            ' method returns. The filter delete runs without broadcasting and with
                            ' warnings ignored.
                            myResult = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If myResult.Result <> IMethodResult.MethodResultStatus.SuccessWithResults Then
                                Return myResult
                            End If
                        End If
                    Next
                End With

                '
                '## FINALLY:
                '
                Return New MethodResult(IMethodResult.MethodResultStatus.SuccessWithResults)
        End Select


    End Function
#End Region
#Region " SaveRecord Specific Code "
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property
#Region " SaveRecordDbCommandCreate "
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, _
                                                    ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim myDbCommand As System.Data.Common.DbCommand ' SqlClient.SqlCommand

        If mbIsNew Then
            myDbCommand = Me.CreateInsertDbCommand(myDb)
        Else
            myDbCommand = Me.CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        Return myDbCommand
    End Function
#End Region '## SaveRecordDbCommandCreate
#Region " AddNew "
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim x As New System.Text.StringBuilder
        x.Append("INSERT INTO ")
        x.Append("[dbo].[SeedBatchToPicker]")
        x.Append("(")
        x.Append(SeedBatchToPicker.DISPLAY_FIELDNAME)
        x.Append(", PickerId")
        x.Append(", DeletedDate")
        x.Append(") VALUES(")
        x.Append(" @SeedBatchId")
        x.Append(", @PickerId")
        x.Append(", @DeletedDate")
        x.Append("); " & _
        "SELECT @ReturnId = SCOPE_IDENTITY()," & _
            " @ConcurTimeStamp = ConcurTimeStamp" & _
            " FROM [dbo].[SeedBatchToPicker]" & _
            " WHERE SeedBatchToPickerId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(x.ToString)
    End Function
#End Region '## AddNew
#Region " Save "
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim x As New System.Text.StringBuilder()

        x.Append("UPDATE ")
        x.Append("[dbo].[SeedBatchToPicker]")
        x.Append(" SET ")
        x.Append(Me.SaveRecordUpdateSQLGet())
        x.Append(" WHERE SeedBatchToPickerId = @WhereId" & _
                 " AND ConcurTimeStamp = @ConcurTimeStamp")
        x.Append("; " & _
        "SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp" & _
            " FROM [dbo].[SeedBatchToPicker]" & _
            " WHERE SeedBatchToPickerId=@WhereId")


        Dim myDbCommand As System.Data.Common.DbCommand
        myDbCommand = myDb.GetSqlStringCommand(x.ToString())
        ' OldId, not ID, so the statement targets the row as it was loaded even if ID has been
        ' changed in memory.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, Me.OldId)
        Return myDbCommand
    End Function
#End Region '## Update
#Region " SaveRecordDbCommandCreateAddParameters "
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, _
                                ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)

        '
        '## DB Parameters AutoGenerated!
        '
        myDb.AddInParameter(myDbCommand, SeedBatchToPicker.DISPLAY_FIELDNAME, DbType.Int32, Me.SeedBatchId)
        myDb.AddInParameter(myDbCommand, "PickerId", DbType.Int32, Me.PickerId)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)

        With CType(myDbCommand, SqlClient.SqlCommand)
            '## input output ConcurTimeStamp Byte()
            Dim param As SqlParameter
            ' On insert the direction is output only, because the batch just reads the new
            ' timestamp. On update it is input-output: the loaded value is matched in the WHERE
            ' clause and then replaced by the refreshed one.
            param = .Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
            If bIsInsert Then
                param.Direction = ParameterDirection.Output
            Else
                param.Direction = ParameterDirection.InputOutput
                param.Value = Me.ConcurTimeStamp
            End If
        End With
        ' Added for both statements. The UPDATE batch fills it with @WhereId, but SaveRecord reads
        ' it only after an insert.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub
#End Region '## SaveRecordDbCommandCreateAddParameters
#End Region '## SaveRecord Specific Code

#Region " Validation "
    ''' <summary>
    ''' Zero or a negative value, such as the column default -1, counts as missing for either id.
    ''' </summary>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)

        ' For example, a fresh row from AddNew, with both ids still -1, yields two errors: one
        ' keyed by SeedBatchId and one by PickerId.
        If Me.SeedBatchId <= 0 Then
            errors.Add(New ValidateRecordResult(Me.DISPLAY_FIELDNAME, "Seed Batch must be specified."))
        End If
        If Me.PickerId <= 0 Then
            errors.Add(New ValidateRecordResult("PickerId", "Picker must be specified."))
        End If

        Return errors
    End Function

    ''' <summary>
    ''' Adds the concurrency message under the ConcurTimeStamp key when the timestamp check fails,
    ''' so SaveRecord returns it together with any field errors.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' The literal test always takes the Else branch. The check builds a filter from OldId and the
    ''' in-memory timestamp and defers to the overload that takes filter arguments; a False from
    ''' that overload is passed straight back.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then
            Return True
        Else
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id = Me.OldId
                .ConcurTimeStamp = Me.ConcurTimeStamp
                If IsTimeStampCurrent(filterArgs) = False Then
                    Return False
                End If
            End With
            Return True
        End If
    End Function

#End Region


#End Region
#Region " Delete "
    ''' <summary>
    ''' Deletes one record by Id. value.Equals(0) matches only a boxed Integer zero: a Long 0 passes
    ''' this test and is then turned away by OpenRecord, whose CInt sees 0. value must not be
    ''' Nothing, because Equals is called on it. Remote clients hand the delete, the warnings flag
    ''' and EnforceDelete to the provider.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.FailWithErrorMessage, "Unable to delete " & Me.ClassNameAsWords & " & record where SeedBatchToPickerId has not been specified.")
        Else
            Dim myResult As IMethodResult
            Select Case mSysArgs.ClientType
                Case ISystemArguments.ClientTypeIndex.WebServiceClient, ISystemArguments.ClientTypeIndex.FreshPlatformClient
                    myResult = New MethodResult
                    If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, myResult.ErrorMessage) Then
                        If broadCastEvents Then
                            Broadcast(IObjectEvents.zalbeRexAction.DeleteRecord, value)
                        End If
                        myResult.Result = IMethodResult.MethodResultStatus.SuccessWithResults
                    Else
                        myResult.Result = IMethodResult.MethodResultStatus.FailWithException
                    End If
                    Return myResult

                Case Else

                    Try
                        ' Opening the record loads its DeletedDate for the check below, and
                        ' replaces this object's current data with that record.
                        myResult = Me.OpenRecord(value)
                        '## Can't delete records prior to the current DeletedDate unless we are doing an enforced delete
                        If myResult.Result = IMethodResult.MethodResultStatus.SuccessWithResults AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Me.EnforceDelete = False Then
                            Return New MethodResult(IMethodResult.MethodResultStatus.SuccessWithResults)
                        End If

                        If myResult.Result <> IMethodResult.MethodResultStatus.SuccessWithResults Then
                            Return myResult
                        End If
                        '
                        '## CHECK IF IT IS OK TO DELETE RECORD:
                        '
                        myResult = Me.DeleteRecordOK(value, True)
                        ' DeleteRecordOK is called with ignoreWarnings True whatever the caller
                        ' passed, so only errors stop the delete at this step.
                        If myResult.Result <> IMethodResult.MethodResultStatus.SuccessWithResults Then
                            Return myResult
                        End If
                        '
                        '## DELETE CHILD RECORDS?
                        '
                        myResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                        ' DeleteChildren in this class returns success straight away, so this step
                        ' passes unless an override adds work.
                        If myResult.Result <> IMethodResult.MethodResultStatus.SuccessWithResults Then
                            Return myResult
                        End If

                        Dim filterArgs As New FilterArguments
                        With filterArgs
                            .ClearFilterParameters()
                            .Id = value
                            ' The command comes from CreateDeleteDbCommand for this Id alone, and
                            ' the affected-row count it returns is not examined.
                            Using myDbCommand As Common.DbCommand = Me.CreateDeleteDbCommand(filterArgs)
                                Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                            End Using

                            ' The flag is set once the command has run and before the audit and
                            ' the broadcast.
                            Me.RecordIsDeleted = True
                            '
                            '## AUDIT
                            '
                            Me.DeleteRecordAudit()

                            If broadCastEvents Then
                                Broadcast(IObjectEvents.zalbeRexAction.DeleteRecord, value)
                            End If

                        End With

                        Return New MethodResult(IMethodResult.MethodResultStatus.SuccessWithResults)

                    Catch ex As Exception

                        ' Only a SqlException with exactly this Number gets the foreign-key
                        ' wording. Every other exception, SQL or not, gets the generic message
                        ' with ex.Message appended.
                        If TypeOf ex Is SqlException AndAlso _
                        CType(ex, SqlException).Number = 547 Then
                            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        End If

                        Return New MethodResult("Error Deleting 'Seed Batch To Picker' Record: " & ex.Message, ex)

                    End Try

            End Select
        End If
    End Function
#Region " DeleteRecordOK "
    ''' <summary>
    ''' Remote clients get the provider's verdict along with its error and warning text. Locally the
    ''' checks run in a fixed order. An error message returns the failure; otherwise ignoreWarnings
    ''' turns the rest into success. Next, a warning message returns the result with its
    ''' FailWithErrorMessage status, and if none of these apply the result becomes success.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

        Dim result As MethodResult
        result = New MethodResult(IMethodResult.MethodResultStatus.FailWithErrorMessage)

        Dim s As String
        s = "Unable to delete " & Me.ClassNameAsWords


        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebServiceClient, ISystemArguments.ClientTypeIndex.FreshPlatformClient
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.SuccessWithResults
                Else
                    result.Result = IMethodResult.MethodResultStatus.FailWithErrorMessage
                End If
                Return result

            Case Else

                '
                '## RETURN:
                '
                If Len(result.ErrorMessage) > 0 Then
                    Return result

                ElseIf ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.SuccessWithResults)

                ElseIf Len(result.WarningMessage) > 0 Then
                    Return result

                Else
                    result.Result = IMethodResult.MethodResultStatus.SuccessWithResults
                    Return result

                End If

        End Select


    End Function
#End Region
#Region " DeleteRecordsByIds "

    ''' <summary>
    ''' The base receives a new instance built from mSysArgs alone, without this object's
    ''' transaction, together with the ids and flags.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        Return MyBase.DeleteRecordsByIds(New SeedBatchToPicker(mSysArgs),
                                         ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

#End Region


    Public Overrides Function DeleteAllRecords() As IMethodResult
        'Note: The Terrible but effective design of this system, requires that a delete of ALL records still needs to check 
        'if any are in use, before deleting them. This may seem a bit harsh, but in reality deleting records effects historical
        'data, and this should also be protected from being deleted, if the data is that important then it should not be deleted
        'but the Date field should be checked on the user interfaces, so that it seems like it has been deleted but not in reality.

        Dim filterArgs As New FilterArguments
        ' A fresh FilterArguments carries only the default DeletedDate parameter added by its
        ' constructor. That filter goes to the base delete without broadcasting and without
        ' ignoring warnings.
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)

    End Function

#Region " DeleteChildren "
    ''' <summary>
    ''' No child tables are handled here; the Try only wraps the success result.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try

            Return New MethodResult(IMethodResult.MethodResultStatus.SuccessWithResults)

        Catch ex As System.Exception

            Return New MethodResult("Error deleting child records for Seed Batch To Picker", ex)

        End Try

    End Function
#End Region

    ''' <summary>
    ''' Each call returns new arguments. With EnforceDelete set, ClearFilterParameters is applied
    ''' before the caller adds its id condition; otherwise the constructor's default DeletedDate
    ''' parameter stays in place.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments

        Dim filterArgs As New FilterArguments
        If Me.EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If

        Return filterArgs

    End Function

    ''' <summary>
    ''' Deletes every link of one seed batch through the base filter delete, passing the broadcast
    ''' and warning flags through.
    ''' </summary>
    Public Function DeleteRecordsBySeedBatchId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = Me.GetDeleteFilterArguments
        filterArgs.SeedBatchId = value
        Return Me.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Same as the seed batch delete, keyed on PickerId, so it removes every batch link of one
    ''' picker.
    ''' </summary>
    Public Function DeleteRecordsByPickerId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = Me.GetDeleteFilterArguments
        filterArgs.PickerId = value
        Return Me.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

#End Region '## Delete
#Region " ReActivate "
    ''' <summary>
    ''' Restores a soft-deleted row through a separate instance that shares mSysArgs and
    ''' mDbTransaction, so this object's own row is left as it was. A failure to open or to save
    ''' throws InvalidOperationException with the result's message.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        ' The literal test always passes, so the reactivation below always runs.
        If "DeletedDate".Length > 0 Then
            Dim myTempObject As SeedBatchToPicker
            myTempObject = New SeedBatchToPicker(mSysArgs, mDbTransaction)
            Dim myResult As IMethodResult

            myResult = myTempObject.OpenRecord(value)
            If myResult.Result <> IMethodResult.MethodResultStatus.SuccessWithResults Then
                Throw New InvalidOperationException(myResult.ErrorMessage)
            End If
            '
            '## Reset old DeletedDate to one minute before... as when we undelete the date will be updated to now
            '
            Dim originalDeletedDate As Date = myTempObject.DeletedDate.AddMinutes(-1)
            ' For example, a row deleted at 10:30 gives originalDeletedDate 10:29. That value is
            ' captured before the DeletedDate setter clears the date and RecordIsDeleted.
            myTempObject.DeletedDate = Constants.EmptyDateValue
            myResult = myTempObject.SaveRecord

            If myResult.Result <> IMethodResult.MethodResultStatus.SuccessWithResults Then
                Throw New InvalidOperationException(myResult.ErrorMessage)
            End If
            '
            '## ReActivate any child records that match BUT match back to the original DeletedDate, which is one minute before
            '## (or thereabouts) of the current DeletedDate stored in the database.
            '
            Me.ReActivateChildRecords(value, originalDeletedDate)

        End If

    End Sub

    ''' <summary>
    ''' Empty here, so no child records are reactivated for this table.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

    End Sub
#End Region '## ReActivate
#Region "Finder code"
#Region " Linq Functions "
    ''' <summary>
    ''' Uses a new FilterArguments, so only the constructor's default DeletedDate parameter applies.
    ''' </summary>
    Public Function SeedBatchToPickers() As IQueryable(Of SeedBatchToPicker)
        Return Me.SeedBatchToPickers(New FilterArguments)
    End Function

    ''' <summary>
    ''' Runs one SELECT of all six columns, with the filter's conditions and an empty sort. Each row
    ''' is wrapped in a new instance through OpenRecordByDataRow, and the list is returned as an
    ''' in-memory IQueryable, so further LINQ operators run over these objects and not in SQL.
    ''' </summary>
    Private Function SeedBatchToPickers(ByVal filterArgs As IFilterArguments) As IQueryable(Of SeedBatchToPicker)
        Dim myList As List(Of SeedBatchToPicker)
        myList = New List(Of SeedBatchToPicker)

        Dim datTable As DataTable
        Dim myItem As SeedBatchToPicker
        Dim mySelect As String = "SELECT " & _
                               " SeedBatchToPickerId, SeedBatchId, PickerId, DeletedDate, CreatedDateTime," & _
                               " ConcurTimeStamp" & _
                               " FROM [dbo].[SeedBatchToPicker]"

        Dim mySortOrder As String = String.Empty
        '
        '## CREATE SQL COMMAND OBJECT
        '
        Using myDbCommand As Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, mySelect, mySortOrder)
            '
            '## RETRIEVE DATA AND RETURN IT IN A DATATABLE
            '
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        '
        '## Convert list to objects of this type
        '
        For Each datRow As DataRow In datTable.Rows
            ' Each item gets its own instance sharing mSysArgs and the transaction, so items can
            ' be saved or deleted independently of one another.
            myItem = New SeedBatchToPicker(mSysArgs, mDbTransaction)
            myItem.OpenRecordByDataRow(datRow)
            myList.Add(myItem)
        Next
        '
        '## Return result
        '
        Return myList.ToArray.AsQueryable

    End Function
#End Region '## Linq

#Region " List "

    ''' <summary>
    ''' Uses a new FilterArguments, so only the default DeletedDate parameter applies.
    ''' </summary>
    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        Return Me.ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' Remote clients ask the provider. Locally only an empty OptionalStringArgument is supported
    ''' and any other value throws NotImplementedException. In the local branch filterArgs must not
    ''' be Nothing, because OptionalStringArgument is read before any query is built.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
        Dim mySelect, mySort, myGroupBy, myWhere As String
        '
        '## Any Filter Expressions:
        '
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebServiceClient, ISystemArguments.ClientTypeIndex.FreshPlatformClient
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        mySelect = LIST_SQL
                        mySort = LIST_SQL_ORDER_BY
                        myGroupBy = ""
                    Case Else
                        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
                End Select

                ' The WHERE text comes from the filter's stored conditions, and CreateCommand then
                ' combines select, where, sort and group-by into one command.
                myWhere = Data.CreateWhereFromArrayList(filterArgs)

                Using myDbCommand As Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, mySelect, myWhere, mySort, myGroupBy)
                    Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
                End Using

        End Select

    End Function

#Region " List Code Workers "
    ''' <summary>
    ''' Lists only the Id and the raw SeedBatchId, headed [Seed Batch], with no join to the
    ''' SeedBatch table.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT " & _
                              "SeedBatchToPickerId, " & _
                               "SeedBatchId " & _
                               "As [Seed Batch] " & _
                               "FROM " & TABLE_NAME

    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY SeedBatchId"
#End Region

#End Region '## List

#Region " Fetch List for combo controls "

    Public Overrides Function FetchListForComboControl() As DataTable
        Return Me.FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' No client-type branch here: the assembled pieces go to the base overload for every client.
    ''' The LEFT OUTER JOIN keeps links whose SeedBatch row is missing, with a null [Seed Batch]
    ''' text, and rows sort by the batch's PutOutBy value.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As System.Data.DataTable

        Dim mySelect, mySort, myGroupBy As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                myGroupBy = ""
                mySort = ""
                mySelect = "SELECT  " & _
                                     TABLE_NAME & ".SeedBatchToPickerId As [ID], " & _
                                    "[dbo].[SeedBatch].PutOutBy AS [Seed Batch]" & _
                                    " FROM " & TABLE_NAME & _
                                    "  LEFT OUTER JOIN [dbo].[SeedBatch]" & _
                                    " ON " & TABLE_NAME & ".SeedBatchId" & _
                                    " = [dbo].[SeedBatch].SeedBatchId"
                mySort = " ORDER BY dbo.SeedBatch.PutOutBy ASC"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        '
        '## Do DBCommand:
        '
        Dim mywhere As String = Data.CreateWhereFromArrayList(filterArgs)

        Return Me.FetchListForComboControl(filterArgs, mySelect, mywhere, mySort, myGroupBy)


    End Function


#End Region '## Fetchlist
#Region " Fetch List "

#Region " FetchList Uniqueness Checking "
    '
    '## use this to make the object more generic when testing uniqueness, as this calls GetMappedFieldNames as its
    '## the one that KNOWS about any uniqueness bending
    '
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        '
        '## get an array of the fields that make up a unique definition of this record:
        '
        Dim uniqueFields() As String = {}
        ' Starts from an empty array and lets GetMappedFieldNames supply the unique field list, so
        ' the choice of columns is made there. IsRecordUniqueInDataTable then compares the row
        ' against datTable on those fields.
        uniqueFields = Me.GetMappedFieldNames(uniqueFields)
        '
        '## Test for uniqueness considering bending of the rules:
        '
        Return Data.IsRecordUniqueInDataTable(datTable, row, uniqueFields)

    End Function
#End Region

    ''' <summary>
    ''' Passes an empty ORDER BY text to the two-argument overload.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        '
        '## Any Filter Expressions:
        '
        Dim mySortOrder As String = String.Empty
        Return Me.FetchList(filterArgs, mySortOrder)

    End Function
    '
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        '
        '## Any Filter Expressions:
        '
        If filterArgs Is Nothing Then
            ' A Nothing filter is replaced with new arguments, which bring the default DeletedDate
            ' parameter with them.
            filterArgs = New SeedBatchToPicker.FilterArguments
        End If
        '
        '## Do DBCommand:
        '
        Dim mySelect As String
        Dim myGroupBy As String
        Dim myWhere As String

        Select Case filterArgs.OptionalStringArgument
            Case ""

                ' Both joins are INNER, so a link whose SeedBatch or Picker row is missing is left
                ' out of the result. The columns are the Id, each linked id, the batch's PutOutBy
                ' as [Seed Batch], the picker's FirstName as [Picker], DeletedDate and the
                ' timestamp.
                mySelect = "SELECT " & _
                             TABLE_NAME & ".SeedBatchToPickerId" & _
                             " AS [ID], " & _
                             "dbo.SeedBatch.SeedBatchId, " & _
                             "dbo.SeedBatch.PutOutBy" & _
                             " AS [Seed Batch], " & _
                             "dbo.Picker.PickerId, " & _
                             "dbo.Picker.FirstName" & _
                             " AS [Picker], " & _
                            TABLE_NAME & ".DeletedDate" & _
                               " AS [Deleted Date], " & _
                             TABLE_NAME & ".ConcurTimeStamp" & _
                               " AS [Concur Time Stamp] " & _
                             "FROM " & TABLE_NAME & _
                             " " & _
                             " INNER JOIN dbo.SeedBatch" & _
                                 " ON " & TABLE_NAME & ".[SeedBatchId] = " & _
                                     "dbo.SeedBatch.[SeedBatchId]" & _
                             " INNER JOIN dbo.Picker" & _
                                 " ON " & TABLE_NAME & ".[PickerId] = " & _
                                     "dbo.Picker.[PickerId]"


                myGroupBy = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        '
        '## CREATE SQL COMMAND OBJECT
        '
        myWhere = Data.CreateWhereFromArrayList(filterArgs)

        ' orderBySql is passed through unchanged; an empty value adds no sort from this method.
        Return Me.FetchList(filterArgs, mySelect, myWhere, orderBySql, myGroupBy)

    End Function
#End Region '## FetchList

#Region " Generic FetchDataSet and PerformGenericOperation "

    ''' <summary>
    ''' Remote clients forward the fetch to the provider. Locally no fetch name is defined, so every
    ''' name throws NotImplementedException.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebServiceClient, ISystemArguments.ClientTypeIndex.FreshPlatformClient
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else

                Select Case fetchName

                    Case Else
                        Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select

        End Select

    End Function

    ''' <summary>
    ''' Locally no method name is handled: errmsg is set and False is returned for every name.
    ''' Remote clients get the provider's answer.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebServiceClient, ISystemArguments.ClientTypeIndex.FreshPlatformClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else

                Select Case methodName

                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select

        End Select

    End Function

    ''' <summary>
    ''' Same pattern for the DataSet overload: the provider for remote clients, and errMsg with
    ''' False for every name locally.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebServiceClient, ISystemArguments.ClientTypeIndex.FreshPlatformClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else

                Select Case fetchName

                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select

        End Select

    End Function

#End Region '## Generic FetchDataSet and PerformGenericOperation

#Region "Finders"

    ''' <summary>
    ''' Passes Nothing rather than a new FilterArguments, so the constructor's default DeletedDate
    ''' parameter is not added. How a Nothing filter is handled is left to Data.CreateCommand.
    ''' </summary>
    Public Shadows Function ListAsSeedBatchToPickers() As List(Of SeedBatchToPicker)
        Return ListAsSeedBatchToPickers(Nothing)
    End Function

    ''' <summary>
    ''' Same query and per-row object building as SeedBatchToPickers, but it returns the List itself
    ''' instead of an IQueryable.
    ''' </summary>
    Private Shadows Function ListAsSeedBatchToPickers(ByVal filterArgs As IFilterArguments) As List(Of SeedBatchToPicker)

        Dim myList As New List(Of SeedBatchToPicker)

        Dim datTable As DataTable
        Dim myItem As SeedBatchToPicker
        Dim mySelect As String = "SELECT " & _
                               " SeedBatchToPickerId, SeedBatchId, PickerId, DeletedDate, CreatedDateTime," & _
                               " ConcurTimeStamp" & _
                               " FROM [dbo].[SeedBatchToPicker]"

        Dim mySortOrder As String = String.Empty
        '
        '## CREATE SQL COMMAND OBJECT
        '
        Using myDbCommand As Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, mySelect, mySortOrder)
            '
            '## RETRIEVE DATA AND RETURN IT IN A DATATABLE
            '
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        '
        '## Convert list to objects of this type
        '
        For Each datRow As DataRow In datTable.Rows
            myItem = New SeedBatchToPicker(mSysArgs, mDbTransaction)
            myItem.OpenRecordByDataRow(datRow)
            myList.Add(myItem)
        Next
        '
        '## Return result
        '
        Return myList

    End Function

#End Region '## Finders
#Region " Generic List with extended select list "

    ''' <summary>
    ''' The base FetchListWithProperties builds the query from filterArgs and propertyList. Each
    ''' returned row is then loaded into a new instance that shares mSysArgs and the transaction.
    ''' </summary>
    Public Function ListAsSeedBatchToPickersWithProperties(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, _
                                                           ByVal propertyList As IEnumerable(Of String)) As List(Of SeedBatchToPicker)
        '
        '## Do DBCommand:
        '
        Dim myList As List(Of SeedBatchToPicker)
        myList = New List(Of SeedBatchToPicker)

        Dim datTable As DataTable
        Dim myItem As SeedBatchToPicker

        datTable = MyBase.FetchListWithProperties(filterArgs, propertyList)
        '
        '## Convert list to objects of this type
        '
        For Each datRow As DataRow In datTable.Rows
            myItem = New SeedBatchToPicker(mSysArgs, mDbTransaction)
            myItem.OpenRecordByDataRow(datRow)
            myList.Add(myItem)
        Next
        '
        '## Return result
        '
        Return myList

    End Function


#End Region '## Generic List with extended select list

#Region " Auto Generated Finders "

#Region "SeedBatchId"
    ''' <summary>
    ''' Each finder in this group sets DeletedDate with the &gt;= operator plus one id, so it
    ''' returns the links of that id whose DeletedDate is on or after the given date. For example,
    ''' passing 7 and a date d keeps batch 7's rows with DeletedDate at or after d.
    ''' </summary>
    Public Function SeedBatchToPickersBySeedBatchId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of SeedBatchToPicker)

        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SeedBatchId = value
        Return Me.SeedBatchToPickers(filterArgs)

    End Function

    ''' <summary>
    ''' Same filter, returned through ListAsDataTable, so remote clients still go through the
    ''' provider.
    ''' </summary>
    Public Function ListAsDataTableBySeedBatchId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable

        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SeedBatchId = value
        Return Me.ListAsDataTable(filterArgs)

    End Function

    ''' <summary>
    ''' Same filter, returned as a List from the private finder.
    ''' </summary>
    Public Function ListAsSeedBatchToPickersBySeedBatchId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of SeedBatchToPicker)

        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SeedBatchId = value
        Return Me.ListAsSeedBatchToPickers(filterArgs)

    End Function

    ''' <summary>
    ''' Same filter, returned as combo rows joined to SeedBatch.
    ''' </summary>
    Public Function FetchListForComboControlBySeedBatchId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable

        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SeedBatchId = value
        Return Me.FetchListForComboControl(filterArgs)

    End Function
#End Region '## SeedBatchId
#Region "PickerId"
    ''' <summary>
    ''' Mirror of the SeedBatchId finders, keyed on PickerId, with the same DeletedDate &gt;=
    ''' condition.
    ''' </summary>
    Public Function SeedBatchToPickersByPickerId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of SeedBatchToPicker)

        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PickerId = value
        Return Me.SeedBatchToPickers(filterArgs)

    End Function

    Public Function ListAsDataTableByPickerId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable

        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PickerId = value
        Return Me.ListAsDataTable(filterArgs)

    End Function

    Public Function ListAsSeedBatchToPickersByPickerId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of SeedBatchToPicker)

        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PickerId = value
        Return Me.ListAsSeedBatchToPickers(filterArgs)

    End Function

    Public Function FetchListForComboControlByPickerId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable

        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PickerId = value
        Return Me.FetchListForComboControl(filterArgs)

    End Function
#End Region '## PickerId
#Region "DeletedDate"
    ''' <summary>
    ''' DeletedDate-only finders: there is no id condition, so every link with DeletedDate on or
    ''' after value is returned.
    ''' </summary>
    Public Function SeedBatchToPickersByDeletedDate(ByVal value As Date) As IQueryable(Of SeedBatchToPicker)

        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return Me.SeedBatchToPickers(filterArgs)

    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As System.Data.DataTable

        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return Me.ListAsDataTable(filterArgs)

    End Function

    Public Function ListAsSeedBatchToPickersByDeletedDate(ByVal value As Date) As List(Of SeedBatchToPicker)

        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return Me.ListAsSeedBatchToPickers(filterArgs)

    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As System.Data.DataTable

        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return Me.FetchListForComboControl(filterArgs)

    End Function
#End Region '## DeletedDate
#Region "SeedBatchId"
    ''' <summary>
    ''' Counts through the base RecordCount, using the same DeletedDate and id filter as the finders
    ''' above.
    ''' </summary>
    Public Function RecordCountBySeedBatchId(ByVal value As Integer, ByVal deletedDate As Date) As Integer

        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SeedBatchId = value
        Return Me.RecordCount(filterArgs)

    End Function
#End Region '## SeedBatchId
#Region "PickerId"
    ''' <summary>
    ''' Count of one picker's links with DeletedDate on or after the given date.
    ''' </summary>
    Public Function RecordCountByPickerId(ByVal value As Integer, ByVal deletedDate As Date) As Integer

        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PickerId = value
        Return Me.RecordCount(filterArgs)

    End Function
#End Region '## PickerId
#Region "DeletedDate"
    ''' <summary>
    ''' Count of all links with DeletedDate on or after value.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer

        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return Me.RecordCount(filterArgs)

    End Function
#End Region '## DeletedDate
#End Region '## Auto Generated Finders

#End Region '## Finder Code
#End Region '## Business Methods
#Region " Constructors "
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    ''' <summary>
    ''' The constructor used throughout this class, so linked, temporary and listed instances share
    ''' the caller's system arguments and transaction.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

#Region " NewCommon "
    ''' <summary>
    ''' Runs after the base setup. ClassNameAsWords feeds the error messages built in this class,
    ''' and UsesDeletedDate flags the table as soft-deleting for the base code.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = ClassNameToText

        '
        '## DeletedDate related:
        '
        MyBase.UsesDeletedDate = True

    End Sub
#End Region '## NewCommon

#Region " OpenRecordSelect "
    ''' <summary>
    ''' Shares its SELECT text with FieldNames, which lists the same six columns that the finders
    ''' select.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function
#End Region '## OpenRecordSelect

#Region " Data Row Field Names as Constants() "

    ''' <summary>
    ''' Typed filter builder. Each property stores a condition on a column of TABLE_NAME through
    ''' SetFilter, with an optional operator that defaults to "=". For example, DeletedDate("&gt;=")
    ''' = d adds DeletedDate &gt;= d. Getters read the stored value back through GetFilterValue,
    ''' with 0 or Nothing as the default.
    ''' </summary>
    Public Shadows Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Shadows the base Id with a condition on SeedBatchToPickerId. OpenRecord, RecordExists,
        ''' DeleteRecord and IsTimeStampCurrent all filter through it.
        ''' </summary>
        Public Overloads Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.SeedBatchToPickerId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.SeedBatchToPickerId, DbType.Int32, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Uses DISPLAY_FIELDNAME as the column name, so it follows any change to that constant.
        ''' </summary>
        Public Property SeedBatchId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property


        Public Property PickerId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PickerId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PickerId, DbType.Int32, value, arithOperator)
            End Set
        End Property


        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from-to condition on DeletedDate through the base SetDateRange.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub


        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub


        ''' <summary>
        ''' A binary condition, used by IsTimeStampCurrent to match the timestamp loaded with the
        ''' record.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Every new instance starts with a default DeletedDate parameter, so each query built from
        ''' a fresh instance carries it unless it is cleared or overwritten.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            '
            '## Supports date range based filtering on this table.
            '
            Me.AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub
    End Class

    ''' <summary>
    ''' Column-name constants. ToArray's order matches the column order built by mDataTableInit,
    ''' which that method notes is referenced by position.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "SeedBatchToPickerId"
        Public Const SeedBatchToPickerId As String = "SeedBatchToPickerId"
        Public Const SeedBatchId As String = "SeedBatchId"
        Public Const PickerId As String = "PickerId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        '
        Public Const OpenRecordSelect As String = "SELECT " & _
                                                  " SeedBatchToPickerId, SeedBatchId, PickerId, DeletedDate, CreatedDateTime," & _
                                                  " ConcurTimeStamp" & _
                                                  " FROM [dbo].[SeedBatchToPicker]"
        Public Shared Function ToArray() As String()
            Return New String() {SeedBatchToPickerId, SeedBatchId, FieldNames.PickerId, FieldNames.DeletedDate, _
                                 FieldNames.CreatedDateTime, FieldNames.ConcurTimeStamp}
        End Function
    End Class

#End Region '## Data Row Field Names as Constants()

#End Region '## Constructors
#End Region '## Auto Generated Code

#End Region '## Custom Code
#Region " Object Data Transfer "
    ''' <summary>
    ''' The getter flattens mDataRow into a dictionary for transfer. The setter creates a row first
    ''' when none exists, copies the values in, and then derives state: OldId takes the loaded Id,
    ''' mbIsNew is true only for Id 0, and RecordIsDeleted follows DeletedDate. For example, Id 12
    ''' gives OldId 12 and mbIsNew False, so the next save updates row 12.
    ''' </summary>
    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(Me.mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then
                Me.NewData()
            End If
            Data.RecordDataToDataRow(value, mDataRow)
            Me.OldId = Me.ID
            Me.mbIsNew = CInt(mDataRow.Item("SeedBatchToPickerId")) = 0
            Me.RecordIsDeleted = Me.DeletedDate <> Constants.EmptyDateValue
        End Set
    End Property
#End Region

#Region " Create Initial Table Schema "

    ''' <summary>
    ''' Column order and defaults carry meaning. Id 0 marks an unsaved row. Both link ids start at
    ''' -1, so ValidateRecord rejects them and the SeedBatch and Picker properties return blank
    ''' objects until they are set. DeletedDate starts at EmptyDateValue, meaning not deleted,
    ''' CreatedDateTime has no default, and the timestamp stays empty until a save fills it.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            Dim myCol As DataColumn
            '
            '## ORDER SENSITIVE!!! As they are referenced globally by their Ordinals (positions)
            'NOTE: Do not alter the order.. as its primary pseudo key.
            '
            '## ID
            myCol = New DataColumn(FieldNames.SeedBatchToPickerId, GetType(Integer))
            myCol.DefaultValue = 0
            .Columns.Add(myCol)
            myCol = New DataColumn(DISPLAY_FIELDNAME, GetType(Integer))
            myCol.DefaultValue = -1
            .Columns.Add(myCol)
            myCol = New DataColumn(FieldNames.PickerId, GetType(Integer))
            myCol.DefaultValue = -1
            .Columns.Add(myCol)
            '## DeletedDate Field (part of standard audit fields set)
            myCol = New DataColumn(FieldNames.DeletedDate, GetType(Date))
            myCol.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(myCol)
            '## CreatedDateTime Field (part of standard audit fields set)
            myCol = New DataColumn(FieldNames.CreatedDateTime, GetType(Date))
            .Columns.Add(myCol)
            '## ConcurTimeStamp Field
            myCol = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            '## indicate we do not want anything inserted in the timestamp field at the current time
            '## it should be auto populated in a refresh 
            myCol.DefaultValue = Nothing
            .Columns.Add(myCol)
        End With

    End Sub

#End Region '## Create Initial Table Schema


End Class
