' Maps one row of the [Core].[TranslationText] table onto a business object whose state lives in a
' single DataRow (mDataRow) that mDataTableInit shapes; each row pairs a find text with its
' replacement for one translation type. Property accessors read and write that row. SaveRecord
' validates it, checks the (FindText, TranslationTypeID) pair for uniqueness and checks the
' ConcurTimeStamp against the database, then runs an insert or a stamp-guarded update and copies
' the new ID and stamp back into the row. OldId and mbIsNew record which row an update targets and
' whether to insert, so AddNew, Clone, RecordData and a successful save must keep them in step.
' For RDP client types, save, delete, list and generic operations go to DalvaVanProvider instead
' of running SQL here, and the nested FilterArguments builds the filters used by the open, list,
' count and delete methods.
Imports System.ComponentModel.DataAnnotations
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Text
Imports Torvovia.Core.Translation
Imports Torvovia.Interfaces

<DataContract()>
Partial Public Class TranslationText
    Inherits BaseBusinessClass
    ''' <summary>
    ''' Caches the related TranslationType object behind the TranslationType property, so repeated
    ''' reads for the same TranslationTypeId reuse one loaded record. It is set back to Nothing when
    ''' loading fails, so the next read starts over.
    ''' </summary>
    Private _translationType As TranslationType
#Region "Class Constants"
    ''' <summary>
    ''' Reads one translated enum text by key and translation type, and only from rows flagged
    ''' IsEnumMessage = 1. It matches the same three columns that OpenEnumMessageRecord filters on,
    ''' so GetEnumMessage returns what AddOrUpdateEnumMessage stores.
    ''' </summary>
    Private Const SQL_GetEnumMessage As String = "SELECT ReplaceText FROM [Core].[TranslationText] WHERE FindText = @key AND TranslationTypeID = @transTypeId AND IsEnumMessage = 1"
    ''' <summary>
    ''' Readable class name that NewCommon copies into ClassNameAsWords; it then appears in messages
    ''' such as the TranslationType load failure and the delete refusal.
    ''' </summary>
    Public Const ClassNameToText As String = "Translation Text"
    Public Const TABLE_NAME As String = "[Core].[TranslationText]"
    Public Const DISPLAY_FIELDNAME As String = "FindText"
    ''' <summary>
    ''' List query for ListAsDataTable. The aliases with spaces become the DataTable column names,
    ''' such as "Find Text", while TranslationTextID keeps its own name, the same one that
    ''' PrimaryKeyFieldName and ValueMember return. The WHERE clause and LIST_SQL_ORDER_BY are added
    ''' separately.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT TranslationTextID, FindText AS [Find Text], ReplaceText AS [Replace Text], TranslationTypeID AS [Translation Type ID], IsEnumMessage AS [Is Enum Message] FROM [Core].[TranslationText]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY FindText"
#End Region

    ''' <summary>
    ''' Returns this class's nested FilterArguments, so generic callers build filters that name
    ''' [Core].[TranslationText] columns.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As Interfaces.IFilterArguments
        Return New FilterArguments()
    End Function

    ''' <summary>
    ''' Turns a property name used in a filter expression into its database column: "ID" maps to
    ''' TranslationTextID and "TranslationTypeId" to the upper-case TranslationTypeID column. Any
    ''' other member, for example TranslationType or DeletedDate, raises NotSupportedException
    ''' instead of producing a filter on an unknown column.
    ''' </summary>
    Public Overloads Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String

        Select Case m.Name
            Case "ID" : Return "TranslationTextID"
            ' Matches the property named FindText because DISPLAY_FIELDNAME holds the same text.
            ' Changing the constant would change this match along with the column, parameter and
            ' filter names built from it.
            Case DISPLAY_FIELDNAME : Return DISPLAY_FIELDNAME
            Case "ReplaceText" : Return "ReplaceText"
            Case "TranslationTypeId" : Return "TranslationTypeID"
            Case "CreatedDateTime" : Return "CreatedDateTime"
            Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
            Case "IsEnumMessage" : Return "IsEnumMessage"

            Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function


    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function [ToString]() As String
        Return Me.UniqueDescription
    End Function

    ''' <summary>
    ''' Joins FindText and the related TranslationType's UniqueDescription with ", ". Reading it
    ''' goes through the TranslationType property, so it may open the type record from the database
    ''' and can throw ApplicationException if that fails; ToString passes on both effects.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim nameBuffer As StringBuilder = New StringBuilder
            If nameBuffer.Length > 0 Then
                nameBuffer.Append(", ")
            End If
            nameBuffer.Append(FindText)
            If nameBuffer.Length > 0 Then
                nameBuffer.Append(", ")
            End If
            nameBuffer.Append(TranslationType.UniqueDescription)
            Return nameBuffer.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "TranslationTextID"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "TranslationTextID"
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
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' A DBNull key column reads as 0, and Nothing or DBNull is stored as DBNull. The data table
    ''' defaults this column to 0, which is the value OpenRecord refuses and RecordData treats as a
    ''' new record.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow.Item("TranslationTextID")) Then
                Return 0
            Else
                Return mDataRow.Item("TranslationTextID")
            End If
        End Get
        Set(ByVal Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow.Item("TranslationTextID") = DBNull.Value
            Else
                mDataRow.Item("TranslationTextID") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Backed by the FindText column. The setter trims surrounding spaces, so "  Save " is stored,
    ''' and checked for uniqueness, as "Save". On save, ValidateRecordUsingDatabase requires the
    ''' pair of FindText and TranslationTypeId to be unique.
    ''' </summary>
    <System.ComponentModel.DisplayName("Find Text"), RadPropertyKey("[Core].[TranslationText]", "FindText")>
    <StringLength(100), Required(ErrorMessage:="Find Text is required")>
    Public Property FindText() As String
        Get
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal Value As String)
            mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property
    ''' <summary>
    ''' Trimmed on set like FindText. ValidateRecord rejects an empty value, so a text made only of
    ''' spaces becomes empty after trimming and fails validation.
    ''' </summary>
    <System.ComponentModel.DisplayName("Replace Text"), RadPropertyKey("[Core].[TranslationText]", "ReplaceText")>
    <Required(ErrorMessage:="Replace Text is required"), DataType(System.ComponentModel.DataAnnotations.DataType.MultilineText)>
    Public Property ReplaceText() As String
        Get
            Return mDataRow("ReplaceText")
        End Get
        Set(ByVal Value As String)
            mDataRow("ReplaceText") = Trim(Value)
        End Set
    End Property
    ''' <summary>
    ''' Foreign key to the translation type. The column defaults to 0, which ValidateRecord reports
    ''' as missing, so a new record needs this set before saving. Changing it also makes the
    ''' TranslationType property reload on its next read.
    ''' </summary>
    <System.ComponentModel.DisplayName("Translation Type"), RadPropertyKey("[Core].[TranslationText]", "TranslationTypeID")>
    <Required(ErrorMessage:="Translation Type is required"), UIHint("DDLTranslationTypes"), RadListFilter(True, 0)>
    Public Property TranslationTypeId() As Integer
        Get
            Return mDataRow("TranslationTypeID")
        End Get
        Set(ByVal Value As Integer)
            mDataRow("TranslationTypeID") = Value
        End Set
    End Property

    ''' <summary>
    ''' Loads the related type lazily and keeps it in line with TranslationTypeId. On first use a
    ''' blank TranslationType is created; after that, whenever its ID differs from
    ''' TranslationTypeId, it is reset to a blank record for -1 or reopened by ID. Example: with
    ''' TranslationTypeId 5 and a cached type of ID 3 the getter calls OpenRecord(5), and a second
    ''' read with 5 finds the IDs equal and skips the database. The type is opened with this
    ''' object's mDbTransaction.
    ''' </summary>
    Public ReadOnly Property TranslationType As TranslationType
        Get
            If _translationType Is Nothing Then
                _translationType = New TranslationType(mSysArgs, mDbTransaction)
                _translationType.AddNew()
            End If
            With _translationType
                If CInt(.ID) <> TranslationTypeId Then
                    If TranslationTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim newValueResult As IMethodResult = .OpenRecord(TranslationTypeId)
                        If newValueResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' Clearing the cache before throwing stops a half-opened type from
                            ' being returned later. The With block keeps its own reference, so
                            ' .ClassNameAsWords in the message still reads from that object
                            ' although the field is already Nothing.
                            _translationType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & newValueResult.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _translationType
        End Get
    End Property
    ''' <summary>
    ''' Read-only here: AddNew sets it from the local clock, and loaded rows bring their stored
    ''' value. A DBNull column yields Nothing, which for a Date is its minimum value. The display
    ''' format shows only day, month and a two-digit year.
    ''' </summary>
    <System.ComponentModel.DisplayName("Created Date Time"), RadPropertyKey("[Core].[TranslationText]", "CreatedDateTime"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            If IsDBNull(mDataRow.Item("CreatedDateTime")) Then
                Return Nothing
            Else
                Return mDataRow.Item("CreatedDateTime")
            End If
        End Get
    End Property

    ''' <summary>
    ''' Row-version bytes used for optimistic concurrency. The update command changes the row only
    ''' while its stored stamp still equals this value, and each successful save replaces it with
    ''' the stamp read back from the database. A DBNull column is returned as Nothing.
    ''' </summary>
    <System.ComponentModel.DisplayName("Concur Time Stamp")>
    <RadPropertyKey("[Core].[TranslationText]", "ConcurTimeStamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow.Item("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return mDataRow.Item("ConcurTimeStamp")
            End If
        End Get
        Set(ByVal value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property
    ''' <summary>
    ''' Set on rows written by AddOrUpdateEnumMessage, whose FindText holds an enum message key.
    ''' GetEnumMessage and OpenEnumMessageRecord look only at rows with this flag.
    ''' </summary>
    <System.ComponentModel.DisplayName("Is Enum Message"), RadPropertyKey("[Core].[TranslationText]", "IsEnumMessage")>
    <UIHint("CheckBox"), RadListFilter(True, 0)>
    Public Property IsEnumMessage() As Boolean
        Get
            Return mDataRow("IsEnumMessage")
        End Get
        Set(ByVal value As Boolean)
            mDataRow("IsEnumMessage") = value
        End Set
    End Property

    Public Property DeletedDate As Date
        Get
            'Intentional no "implementation" of get.
            Return Nothing
        End Get
        Set(ByVal Value As Date)
            'Intentional no "implementation" of set.
        End Set
    End Property
#Region " Methods"
    ''' <summary>
    ''' Resets the object to an unsaved record: mbIsNew makes the next save insert, and OldId 0
    ''' means there is no existing row to update. CreatedDateTime is set only in the in-memory row,
    ''' because the insert command does not send that column.
    ''' </summary>
    Public Overrides Sub AddNew()
        'Create a new record 
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        'Initialise the datarow.
        mDataRow = CreateDataRow()
        mDataRow("CreatedDateTime") = DateTime.Now()
    End Sub
    ''' <summary>
    ''' Turns the loaded record into an unsaved copy that keeps every other column: ID and OldId
    ''' become 0 and mbIsNew becomes True, so SaveRecord inserts. The copy still has the same
    ''' FindText and TranslationTypeId, so the uniqueness check reports "Record already exists."
    ''' unless one of them changes first or SkipDbUniquesness is set.
    ''' </summary>
    Public Overrides Sub Clone()
        'Convert the loaded record to a new record
        mbIsNew = True
        OldId = 0
        mDataRow("TranslationTextID") = 0
    End Sub
    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function
    ''' <summary>
    ''' Checks for a row by primary key. A DBNull value answers False without a query; any other
    ''' value becomes an equality filter on TranslationTextID for the filter overload.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then Return False
        Dim filterArgs As New FilterArguments
        filterArgs.ClearFilterParameters()
        filterArgs.Id("=") = value
        Return RecordExists(filterArgs)
    End Function
    ''' <summary>
    ''' Takes a blank row from the data table of a new TranslationText that shares this object's
    ''' arguments and transaction, then hands both rows and the FieldNames list to the base
    ''' overload.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)

        Dim newDataRow As DataRow = New TranslationText(Me.mSysArgs, Me.mDbTransaction).mDataTable.NewRow()
        Me.InitDataRow(dataRow, newDataRow, FieldNames.ToArray())

    End Sub
    Public Overloads Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function
    ''' <summary>
    ''' Open a record by Class Likely Identifier field(s), Use If object has primary key field(s) as well as Identifier(s)
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' An ID of 0 is refused before any query, since 0 is the ID that new records carry. Any
        ' other value goes through CInt, so a value that cannot be converted throws here instead
        ' of returning a failed result.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        End If
        Dim filterArgs As New FilterArguments
        filterArgs.ClearFilterParameters()
        filterArgs.Id("=") = value
        Return OpenRecordByFilterArguments(filterArgs)
    End Function
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function
    ''' <summary>
    ''' Opens by the natural key, the FindText and TranslationTypeId pair that the save-time
    ''' uniqueness check keeps unique. The text is compared for equality exactly as given, so it
    ''' should be passed trimmed, the way the FindText setter stores it.
    ''' </summary>
    Public Function OpenRecordByFindTextTranslationTypeId(ByVal findText As String, ByVal translationTypeId As Int32) As IMethodResult
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .FindText("=") = findText
            .TranslationTypeId("=") = translationTypeId
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function
    ''' <summary>
    ''' Uses the same natural-key filter as OpenRecordByFindTextTranslationTypeId, answered through
    ''' the filter overload of RecordExists.
    ''' </summary>
    Public Function RecordExistsForFindTextTranslationTypeId(ByVal findText As String, ByVal translationTypeId As Int32) As Boolean
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .FindText("=") = findText
            .TranslationTypeId("=") = translationTypeId
        End With
        Return RecordExists(filterArgs)
    End Function
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function
    ''' <summary>
    ''' Saves the current row and reports failure through the returned MethodResult instead of
    ''' throwing. The event type is fixed from mbIsNew before saving, because a successful insert
    ''' clears that flag. Locally, the method validates the fields, runs the database uniqueness and
    ''' stamp checks, and skips the write when nothing changed. It then runs the insert or update,
    ''' copies back the new ID and stamp, writes the audit entry, accepts the row's changes,
    ''' optionally broadcasts and moves OldId to the saved ID.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim result As New MethodResult
        Dim objEventType As Interfaces.IObjectEvents.zalbeRexAction
        If mbIsNew Then
            objEventType = Interfaces.IObjectEvents.zalbeRexAction.ObjectCreated
        Else
            objEventType = Interfaces.IObjectEvents.zalbeRexAction.ObjectUpdated
        End If
        ' RDP clients hand the whole save to DalvaVanProvider. None of the local validation,
        ' uniqueness or stamp checks below run on that path.
        Select Case mSysArgs.ClientType
            Case Interfaces.ISystemArguments.ClientTypeIndex.RDP, Interfaces.ISystemArguments.ClientTypeIndex.RDPWithClientDatasets
                Dim rdpResult As MethodResult = New MethodResult
                ' The provider writes its error text into the result on failure. The broadcast
                ' happens only after it reports success, using the ID as it stands after the
                ' provider call.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, rdpResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(objEventType, ID)
                    rdpResult.Result = Interfaces.IMethodResult.MethodResultStatus.Success
                Else
                    rdpResult.Result = Interfaces.IMethodResult.MethodResultStatus.SaveFailedUpdateError
                End If
                Return rdpResult
        End Select

        ' Cleared first, so a flag left by an earlier conflict does not carry over; it is set
        ' again only when the write matches no row.
        ReOpenRequired = False
        ' Field rules and database rules are both collected before deciding, so the caller gets
        ' every problem at once, for example an empty ReplaceText together with a duplicate key.
        Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
        ValidateRecordUsingDatabase(errors)
        If errors.Count > 0 Then
            Return New MethodResult(errors)
        End If

        ' An unchanged record succeeds without touching the database, so no audit entry or
        ' broadcast is made and the stamp is not refreshed.
        If HasChanges = False Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If
        Try
            Dim dbCommand As System.Data.Common.DbCommand = Me.SaveRecordDbCommandCreate(mDb, mbIsNew)
            ' A count of 0 means the update's condition matched nothing: the row under OldId is
            ' gone, or its stamp no longer equals the one held here. The caller is told to reopen
            ' the record.
            If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand) = 0 Then
                Me.ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.SaveFailedConcurrencyConflict)
            Else
                If mbIsNew Then
                    ' Only inserts read ReturnId; on an update the row's ID is already the saved
                    ' one.
                    mDataRow.Item("TranslationTextID") = CType(mDb.GetParameterValue(dbCommand, "ReturnId"), Integer)
                End If

                Dim concurTimeStampFieldName As String = "ConcurTimeStamp"
                If concurTimeStampFieldName.Length > 0 Then
                    ' The output parameter holds the stamp the database now stores, so the next
                    ' update's concurrency check compares against the fresh value and not the one
                    ' just replaced.
                    mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(dbCommand, "ConcurTimeStamp")
                End If
                Me.SaveRecordAudit(objEventType)
                ' Runs after the ID and stamp have been written into the row, so those assignments
                ' are accepted along with the edits and are not left pending.
                mDataRow.AcceptChanges()
                If broadCastEvents Then Me.Broadcast(objEventType, Me.ID)
                ' OldId follows the saved ID, because CreateUpdateDbCommand and IsTimeStampCurrent
                ' find the row by OldId, not by the ID column.
                Me.OldId = Me.ID
                mbIsNew = False
                result.Result = IMethodResult.MethodResultStatus.Success
            End If
        Catch ex As Exception
            ' Any exception becomes a failed result that carries it. mbIsNew and OldId change only
            ' on the success path, so they still describe the record as it was before this save.
            result = New MethodResult("Error Saving Translation Text", ex)
        End Try
        Return result

    End Function
    Public Overrides Function SaveCheckedListData(ByVal datObject As Interfaces.IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object,
                                                       ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
        ' For RDP client types the parent, checked and unchecked values go straight to
        ' DalvaVanProvider; the loops below run only for other client types.
        Select Case mSysArgs.ClientType
            Case Interfaces.ISystemArguments.ClientTypeIndex.RDP, Interfaces.ISystemArguments.ClientTypeIndex.RDPWithClientDatasets
                Dim rdpResult As MethodResult = New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, rdpResult.ErrorMessage) Then
                    rdpResult.Result = Interfaces.IMethodResult.MethodResultStatus.Success
                Else
                    rdpResult.Result = Interfaces.IMethodResult.MethodResultStatus.SaveFailedUpdateError
                End If
                Return rdpResult

        End Select
        Dim result As IMethodResult
        Dim parentIdValue As Integer = CInt(parentId)
        Dim filterArgs As New FilterArguments
        Dim i As Int32
        With filterArgs
            For i = 0 To checkedValues.Length - 1
                Dim checkedId As Integer = CInt(checkedValues(i))
                .ClearFilterParameters()
                If Not Me.RecordExists(filterArgs) Then
                    Me.AddNew()

                    result = SaveRecord(False)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If
                End If
            Next
            ' Each unchecked value is taken as a TranslationTextID, and a matching row is deleted
            ' with EnforceDelete set, no broadcast and warnings ignored. The first failed delete
            ' ends the method with that failure, and deletes already done stay in place unless an
            ' enclosing transaction is rolled back.
            For i = 0 To unCheckedValues.Length - 1
                Dim uncheckedId As Integer = CInt(unCheckedValues(i))
                .ClearFilterParameters()
                .Id("=") = uncheckedId
                If Me.RecordExists(filterArgs) Then

                    EnforceDelete = True
                    result = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If
                End If
            Next
        End With
        Return New MethodResult(IMethodResult.MethodResultStatus.Success)

    End Function
    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges()
        End Get
    End Property
    ''' <summary>
    ''' Picks insert or update from mbIsNew, while the parameter directions follow bIsInsert.
    ''' SaveRecord passes mbIsNew for both, so the command text and its ConcurTimeStamp parameter
    ''' agree.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim myDbCommand As System.Data.Common.DbCommand
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            'Update the record.
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function
    ''' <summary>
    ''' Inserts the four editable columns and, in the same batch, reads the new identity and the
    ''' stamp the database assigned into the ReturnId and ConcurTimeStamp output parameters.
    ''' SCOPE_IDENTITY keeps the identity to this statement's scope, so identities produced by
    ''' triggers or other sessions are not returned. TranslationTextID, CreatedDateTime and
    ''' ConcurTimeStamp are not in the column list.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim mySQL As New StringBuilder
        mySQL.Append("INSERT INTO [Core].[TranslationText](")
        mySQL.Append(DISPLAY_FIELDNAME)
        mySQL.Append(", ReplaceText")
        mySQL.Append(", TranslationTypeID")
        mySQL.Append(", IsEnumMessage")
        mySQL.Append(") VALUES(")
        mySQL.Append(" @FindText")
        mySQL.Append(", @ReplaceText")
        mySQL.Append(", @TranslationTypeID")
        mySQL.Append(", @IsEnumMessage")
        mySQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[TranslationText] WHERE TranslationTextID= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(mySQL.ToString())
    End Function
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim mySQL As New StringBuilder
        mySQL.Append("UPDATE [Core].[TranslationText] SET ")
        mySQL.Append(SaveRecordUpdateSQLGet())
        mySQL.Append(" WHERE TranslationTextID = @WhereId" & " AND ConcurTimeStamp = @ConcurTimeStamp")
        mySQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[TranslationText] WHERE TranslationTextID=@WhereId")
        Dim myDbCommand As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(mySQL.ToString())
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return myDbCommand
    End Function
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, FindText)
        myDb.AddInParameter(myDbCommand, "ReplaceText", DbType.String, ReplaceText)
        myDb.AddInParameter(myDbCommand, "TranslationTypeID", DbType.Int32, TranslationTypeId)
        myDb.AddInParameter(myDbCommand, "IsEnumMessage", DbType.Boolean, IsEnumMessage)

        ' On insert the stamp parameter only receives the new stamp. On update it carries the
        ' current stamp into the WHERE clause and then receives the stamp the database holds
        ' afterwards.
        Dim inOutParam As System.Data.SqlClient.SqlParameter = DirectCast(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            inOutParam.Direction = ParameterDirection.Output
        Else
            inOutParam.Direction = ParameterDirection.InputOutput
            inOutParam.Value = ConcurTimeStamp
        End If

        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub
    ''' <summary>
    ''' Field checks that need no database. An empty FindText, an empty ReplaceText and a
    ''' TranslationTypeId of 0 each add one error named after its column, so a row holding the
    ''' defaults from mDataTableInit yields three errors. An empty list means every field passed.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim result As New List(Of IValidateRecordResult)
        If String.IsNullOrEmpty(Me.FindText) Then
            result.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Find Text must be specified."))
        End If
        If String.IsNullOrEmpty(Me.ReplaceText) Then
            result.Add(New ValidateRecordResult("ReplaceText", "Replace Text must be specified."))
        End If
        If Me.TranslationTypeId = 0 Then
            result.Add(New ValidateRecordResult("TranslationTypeID", "Translation Type must be specified."))
        End If

        Return result
    End Function
    ''' <summary>
    ''' Counts other rows with the same FindText and TranslationTypeId and adds "Record already
    ''' exists." when there are any. Example: editing ID 7 with FindText "Save" and type 2 while ID
    ''' 9 holds the same pair gives a count of 1 and an error. An unsaved record has ID 0, so any
    ''' existing row with that pair counts. The stamp check below runs even when the uniqueness
    ''' query is skipped.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        'Examine the DB to see if the record being saved passes validation.
        'If it fails then add an error to the errors collection argument.
        'Check that the unique constraint is upheld.
        'Before adding new record check that the record does not already exist with the same Description
        Dim cnt As Integer
        ' The uniqueness query is skipped only when SkipDbUniquesness is set and the record is
        ' new; a record that already exists is always checked.
        If Not (SkipDbUniquesness And Me.IsNew) Then
            Dim filterArgs As New FilterArguments
            filterArgs.FindText("=") = Me.FindText
            filterArgs.TranslationTypeId("=") = Me.TranslationTypeId
            ' The default Id property is set with the "<>" operator, so the count leaves out the
            ' record being saved.
            filterArgs("<>") = Me.ID
            'Uniqueness constraint applies to below fields
            'FindText, TranslationTypeId
            Using dbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, "SELECT COUNT(TranslationTextID) AS Tally FROM [Core].[TranslationText] ")
                cnt = Torvovia.Core.Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, dbCommand, 0)
            End Using
            If cnt > 0 Then
                errors.Add(New ValidateRecordResult("TranslationTextID", "Record already exists."))
            End If
        End If
        ' A stale stamp is added as an ordinary validation error, so it stops the save before any
        ' write, on top of the stamp condition in the update itself.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub
    ''' <summary>
    ''' Filters on OldId and the stamp held in memory and lets the base overload decide. OldId is
    ''' used because it names the row that the next update will target.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        Dim concurTimeStampFieldName As String = "ConcurTimeStamp"
        If concurTimeStampFieldName.Length = 0 Then
            Return True
        End If
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = OldId
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)
    End Function
    ''' <summary>
    ''' Deletes one record by ID. Locally the record is opened first, so an ID with no row returns
    ''' the open failure. Then DeleteRecordOK runs with True for ignoreWarnings, so the
    ''' ignoreWarnings argument reaches only the provider and DeleteChildren. DeleteChildren
    ''' follows, then a DELETE by ID; only after that is this object marked deleted, the audit entry
    ''' written and the event broadcast.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Equals compares the boxed value, so only an Integer zero is refused here. A zero of
        ' another type, such as a Long, goes on to OpenRecord, where CInt makes it 0 and the open
        ' fails with its own message.
        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & ClassNameAsWords & " & record where TranslationTextID has not been specified.")
        Select Case mSysArgs.ClientType
            Case Interfaces.ISystemArguments.ClientTypeIndex.RDP, Interfaces.ISystemArguments.ClientTypeIndex.RDPWithClientDatasets
                Dim rdpResult As MethodResult = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, rdpResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(Interfaces.IObjectEvents.zalbeRexAction.ObjectDeleted, value)
                    rdpResult.Result = Interfaces.IMethodResult.MethodResultStatus.Success
                Else
                    rdpResult.Result = Interfaces.IMethodResult.MethodResultStatus.SaveFailedUpdateError
                End If
                Return rdpResult
        End Select
        Dim result As IMethodResult
        Try
            result = OpenRecord(value)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Return result
            End If
            result = DeleteRecordOK(value, True)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Return result
            End If

            result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Return result
            End If
            Dim filterArgs As New FilterArguments
            filterArgs.ClearFilterParameters()
            filterArgs.Id("=") = value
            Using dbCommand As System.Data.Common.DbCommand = CreateDeleteDbCommand(filterArgs)
                Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)
            End Using
            ' Set only after the DELETE has run, so an exception from the command leaves
            ' RecordIsDeleted False and skips the audit entry.
            Me.RecordIsDeleted = True
            Me.DeleteRecordAudit()

            If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.ObjectDeleted, value)
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            ' SQL Server raises error 547 for a constraint conflict. It is reported through
            ' CoreApplication's foreign-key message, and any other exception becomes a generic
            ' failure carrying its message.
            If TypeOf ex Is System.Data.SqlClient.SqlException AndAlso CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            Else
                Return New MethodResult("Error Deleting 'Translation Text' Record: " & ex.Message, ex)
            End If
        End Try

    End Function

    ''' <summary>
    ''' Decides whether a delete may go ahead. For RDP client types the provider decides and writes
    ''' its error and warning text into the result. Locally an error message blocks, ignoreWarnings
    ''' turns the answer into success, and otherwise a warning message blocks; with neither, the
    ''' result becomes success.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim result As New MethodResult(IMethodResult.MethodResultStatus.Failed)
        Select Case mSysArgs.ClientType
            Case Interfaces.ISystemArguments.ClientTypeIndex.RDP, Interfaces.ISystemArguments.ClientTypeIndex.RDPWithClientDatasets
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return result
        End Select
        Dim objectName As String = ClassNameAsWords
        If Len(result.ErrorMessage) > 0 Then Return result
        If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        If Len(result.WarningMessage) > 0 Then Return result
        result.Result = IMethodResult.MethodResultStatus.Success
        Return result
    End Function
    ''' <summary>
    ''' Hands the base overload a new TranslationText, built from the same system arguments, as the
    ''' instance that carries out the deletes.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New TranslationText(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function
    ''' <summary>
    ''' Passes a filter with no conditions set to the filtered delete, without broadcasting and
    ''' without ignoring warnings.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Translation Text", ex)
        End Try
    End Function
    ''' <summary>
    ''' Starting filter for the delete-by-column methods below; ClearFilterParameters is called only
    ''' when EnforceDelete is set.
    ''' </summary>
    Private Overloads Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        If EnforceDelete Then filterArgs.ClearFilterParameters()
        Return filterArgs
    End Function
    ''' <summary>Delete all TranslationText records by TranslationTypeId</summary>
    Public Overloads Function DeleteRecordsByTranslationTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As Interfaces.IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.TranslationTypeId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    ''' <summary>Delete all TranslationText records by IsEnumMessage</summary>
    Public Overloads Function DeleteRecordsByIsEnumMessage(ByVal value As Boolean, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As Interfaces.IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.IsEnumMessage("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function


    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        'Reactivate Past Deleted Record Code
        'Translation Text does not currently have a soft delete field
        Const deletedFieldName As String = ""
        If deletedFieldName.Length <> 0 Then
            Dim obj As New TranslationText(Me.mSysArgs, mDbTransaction)

            Dim result As IMethodResult = obj.OpenRecord(value)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New ApplicationException(result.ErrorMessage)
            End If

            'Keep the original deleted date less one minute for the child records.
            Dim originalDeletedDate As Date = CDate(obj.DeletedDate).AddMinutes(-1)
            obj.DeletedDate = Interfaces.Constants.EmptyDateValue
            result = obj.SaveRecord()
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New ApplicationException(result.ErrorMessage)
            End If
            ReActivateChildRecords(value, originalDeletedDate)
        End If

    End Sub

    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

    End Sub

#End Region
#Region " Collection Methods"
    Public Function TranslationTexts() As IQueryable(Of TranslationText)
        Return TranslationTexts(New FilterArguments)
    End Function
    ''' <summary>
    ''' Loads each matching row into its own TranslationText through OpenRecordByDataRow and returns
    ''' them as an in-memory queryable. LINQ operators applied to the result run against the loaded
    ''' objects, not in SQL. The public overload passes an empty filter.
    ''' </summary>
    Private Function TranslationTexts(ByVal filterArgs As IFilterArguments) As IQueryable(Of TranslationText)
        Dim objectColl As New List(Of TranslationText)
        ' The column list and order are the same as in GetOpenRecordSelect and in the columns
        ' created by mDataTableInit.
        Dim sql As String = "SELECT  TranslationTextID, FindText, ReplaceText, TranslationTypeID, CreatedDateTime, ConcurTimeStamp, IsEnumMessage FROM [Core].[TranslationText]"
        Dim where As String = String.Empty
        Dim dt As DataTable
        Using dbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, where)
            dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using
        Dim row As DataRow
        Dim obj As TranslationText
        For Each row In dt.Rows
            obj = New TranslationText(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(row)
            objectColl.Add(obj)
        Next
        Return objectColl.ToArray.AsQueryable
    End Function
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function
    ''' <summary>
    ''' Exports only the Find Text and Replace Text columns for one translation type, sorted by
    ''' FindText; the result has no ID or type column.
    ''' </summary>
    Public Function ListAsDataTableForExportToCsv(ByVal translationTypeId As Integer) As DataTable
        Dim SqlOrderBy As String = "ORDER BY FindText"
        Dim SqlGroupBy As String = String.Empty
        Dim filterArgs As New FilterArguments()
        Dim SqlList As String = "Select FindText As [Find Text],
            ReplaceText As [Replace Text]
            FROM [Core].[TranslationText]"
        filterArgs.TranslationTypeId("=") = translationTypeId
        Dim SqlWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Dim dt As DataTable
        Using dbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, SqlList, SqlWhere, SqlOrderBy, SqlGroupBy)
            dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using

        Return dt
    End Function


    ''' <summary>
    ''' For RDP client types the provider returns the table. Locally only an empty
    ''' OptionalStringArgument is supported, and any other value throws SystemException. filterArgs
    ''' must not be Nothing here because its property is read directly, unlike in FetchList, which
    ''' substitutes an empty filter.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As Interfaces.IFilterArguments) As DataTable
        Select Case mSysArgs.ClientType
            Case Interfaces.ISystemArguments.ClientTypeIndex.RDP, Interfaces.ISystemArguments.ClientTypeIndex.RDPWithClientDatasets
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select
        Dim SqlList, SqlOrderBy, SqlGroupBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                SqlList = LIST_SQL
                SqlOrderBy = LIST_SQL_ORDER_BY
                SqlGroupBy = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim SqlWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Dim dt As DataTable
        Using dbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, SqlList, SqlWhere, SqlOrderBy, SqlGroupBy)
            dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using

        Return dt
    End Function
    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function
    ''' <summary>
    ''' Returns ID and Find Text pairs sorted by FindText, with the WHERE clause built from the
    ''' filter. Like ListAsDataTable, it accepts only an empty OptionalStringArgument.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As System.Data.DataTable
        Dim SqlList, SqlOrderBy, SqlGroupBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                SqlGroupBy = ""
                SqlOrderBy = ""
                SqlList = "SELECT  [Core].[TranslationText].TranslationTextID As [ID], [Core].[TranslationText].FindText AS [Find Text] FROM [Core].[TranslationText]"
                SqlOrderBy = " ORDER BY [Core].[TranslationText].FindText ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim SqlWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Return Me.FetchListForComboControl(filterArgs, SqlList, SqlWhere, SqlOrderBy, SqlGroupBy)
    End Function

    ''' <summary>
    ''' Checks a row against an in-memory DataTable on the same FindText and TranslationTypeID pair
    ''' that the database uniqueness check uses, after the names pass through GetMappedFieldNames.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim fieldNames() As String = New String() {DISPLAY_FIELDNAME, "TranslationTypeID"}
        fieldNames = GetMappedFieldNames(fieldNames)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, fieldNames)
    End Function
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object

        Dim orderBySql As String = String.Empty

        Return Me.FetchList(filterArgs, orderBySql)

    End Function
    ''' <summary>
    ''' Joins each text to its TranslationType to add the type description; the INNER JOIN drops
    ''' texts whose TranslationTypeID has no matching type row. A Nothing filter is replaced by an
    ''' empty one. orderBySql is passed through unchanged, and the one-argument overload supplies an
    ''' empty string.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

        If filterArgs Is Nothing Then filterArgs = New FilterArguments

        Dim SqlList, SqlGroupBy, SqlWhere As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                SqlGroupBy = ""
                SqlList = "SELECT [Core].[TranslationText].TranslationTextID AS [ID], [Core].[TranslationText].FindText AS [Find Text], [Core].[TranslationText].ReplaceText AS [Replace Text], [Core].[TranslationType].TranslationTypeID, [Core].[TranslationType].TranslationTypeDescription AS [Translation Type], [Core].[TranslationText].ConcurTimeStamp AS [Concur Time Stamp] FROM [Core].[TranslationText]  INNER JOIN Core.[TranslationType] ON [Core].[TranslationText].[TranslationTypeID] = Core.[TranslationType].[TranslationTypeID]"

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        SqlWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Return Me.FetchList(filterArgs, SqlList, SqlWhere, orderBySql, SqlGroupBy)

    End Function
    ''' <summary>
    ''' For RDP client types the provider answers. Locally no data sets are defined, so every
    ''' fetchName reaches Case Else and throws SystemException.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Interfaces.IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case Interfaces.ISystemArguments.ClientTypeIndex.RDP, Interfaces.ISystemArguments.ClientTypeIndex.RDPWithClientDatasets
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End Select
        Select Case fetchName
            Case Else : Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
        End Select
    End Function

    ''' <summary>
    ''' For RDP client types the operation goes to the provider. Locally every methodName is
    ''' reported as unsupported through errmsg and a False result.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case Interfaces.ISystemArguments.ClientTypeIndex.RDP, Interfaces.ISystemArguments.ClientTypeIndex.RDPWithClientDatasets
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End Select
        Select Case methodName
            Case Else : errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name : Return False
        End Select
    End Function

    ''' <summary>
    ''' Same pattern for data-set operations: every fetchName fails locally with a message in
    ''' errMsg.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case Interfaces.ISystemArguments.ClientTypeIndex.RDP, Interfaces.ISystemArguments.ClientTypeIndex.RDPWithClientDatasets
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        End Select
        Select Case fetchName
            Case Else : errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name : Return False
        End Select
    End Function
#End Region
#Region " List Methods"
    Public Function ListAsTranslationTexts() As List(Of TranslationText)
        Return ListAsTranslationTexts(Nothing)
    End Function
    ''' <summary>
    ''' Loads rows into objects the same way as TranslationTexts but returns a List. The public
    ''' overload passes Nothing as the filter to CreateCommand instead of an empty FilterArguments.
    ''' </summary>
    Private Function ListAsTranslationTexts(ByVal filterArgs As IFilterArguments) As List(Of TranslationText)
        Dim objectColl As New List(Of TranslationText)
        Dim sql As String = "SELECT  TranslationTextID, FindText, ReplaceText, TranslationTypeID, CreatedDateTime, ConcurTimeStamp, IsEnumMessage FROM [Core].[TranslationText]"
        Dim where As String = String.Empty
        Dim dt As DataTable
        Using dbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, where)
            dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using
        Dim row As DataRow
        Dim obj As TranslationText
        For Each row In dt.Rows
            obj = New TranslationText(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(row)
            objectColl.Add(obj)
        Next
        Return objectColl
    End Function
#End Region
#Region " Query Methods by TranslationTypeId"
    ''' <summary>Get TranslationTexts collection by TranslationTypeId</summary>
    Public Function TranslationTextsByTranslationTypeId(ByVal value As Integer) As IQueryable(Of TranslationText)
        Dim filterArgs As New FilterArguments
        filterArgs.TranslationTypeId("=") = value
        Return TranslationTexts(filterArgs)
    End Function
    ''' <summary>Get TranslationTexts DataTable by TranslationTypeId</summary>
    Public Function ListAsDataTableByTranslationTypeId(ByVal value As Integer) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.TranslationTypeId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    ''' <summary>Get TranslationTexts ListAsTranslationTexts by TranslationTypeId</summary>
    Public Function ListAsTranslationTextsByTranslationTypeId(ByVal value As Integer) As List(Of TranslationText)
        Dim filterArgs As New FilterArguments
        filterArgs.TranslationTypeId("=") = value
        Return ListAsTranslationTexts(filterArgs)
    End Function
    ''' <summary>Get TranslationTexts ComboBox DataTable by TranslationTypeId</summary>
    Public Function FetchListForComboControlByTranslationTypeId(ByVal value As Integer) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.TranslationTypeId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function
#End Region
#Region " Query Methods by IsEnumMessage"
    ''' <summary>Get TranslationTexts DataTable by IsEnumMessage</summary>
    Public Function ListAsDataTableByIsEnumMessage(ByVal value As Boolean) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.IsEnumMessage("=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    ''' <summary>Get TranslationTexts ListAsTranslationTexts by IsEnumMessage</summary>
    Public Function ListAsTranslationTextsByIsEnumMessage(ByVal value As Boolean) As List(Of TranslationText)
        Dim filterArgs As New FilterArguments
        filterArgs.IsEnumMessage("=") = value
        Return ListAsTranslationTexts(filterArgs)
    End Function
#End Region
#Region " Record Count Methods by TranslationTypeId"
    ''' <summary>Recordcount for all TranslationTexts by TranslationTypeId</summary>
    Public Function RecordCountByTranslationTypeId(ByVal value As Integer) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.TranslationTypeId("=") = value
        Return RecordCount(filterArgs)
    End Function
#End Region
#Region " Record Count Methods by IsEnumMessage"
    ''' <summary>Recordcount for all TranslationTexts by IsEnumMessage</summary>
    Public Function RecordCountByIsEnumMessage(ByVal value As Boolean) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.IsEnumMessage("=") = value
        Return RecordCount(filterArgs)
    End Function
#End Region
#Region " FilterArguments"
    ''' <summary>
    ''' Typed wrappers over BaseFilterArguments. Each setter records a condition on one
    ''' [Core].[TranslationText] column, with its DbType and the operator given, and each getter
    ''' reads the stored value back with a fallback default. The getters ignore the operator
    ''' argument. Id is the Default property, which is why filterArgs("&lt;&gt;") = x elsewhere sets
    ''' an ID condition.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Primary key, Unique, Identifying value numeric
        ''' </summary>
        ''' <param name="arithOperator"></param>
        ''' <value>The value against which the filter must be performed</value>
        ''' <returns>The value as set by the filter</returns>
        Default Public Property Id(ByVal arithOperator As String) As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "TranslationTextID", 0)
            End Get
            Set(ByVal value As Integer)
                MyBase.SetFilter(TABLE_NAME, "TranslationTextID", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Identifying value string
        ''' </summary>
        ''' <param name="arithOperator"></param>
        ''' <value>The value against which the filter must be performed</value>
        ''' <returns>The value as set by the filter</returns>
        Public Property FindText(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' String value
        ''' </summary>
        ''' <param name="arithOperator"></param>
        ''' <value>The value against which the filter must be performed</value>
        ''' <returns>The value as set by the filter</returns>
        Public Property ReplaceText(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "ReplaceText", "")
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "ReplaceText", DbType.String, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Integer value
        ''' </summary>
        ''' <param name="arithOperator"></param>
        ''' <value>The value against which the filter must be performed</value>
        ''' <returns>The value as set by the filter</returns>
        Public Property TranslationTypeId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(TABLE_NAME, "TranslationTypeID", 0)
            End Get
            Set(ByVal value As Int32)
                MyBase.SetFilter(TABLE_NAME, "TranslationTypeID", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Date and time value
        ''' </summary>
        ''' <param name="arithOperator"></param>
        ''' <value>The value against which the filter must be performed</value>
        ''' <returns>The value as set by the filter</returns>
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(TABLE_NAME, "CreatedDateTime", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                MyBase.SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Set filter parameters for CreatedDateTime, setting a start and end date range
        ''' </summary>
        ''' <param name="fromDate"></param>
        ''' <param name="toDate"></param>
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            ' Sets a from/to range on CreatedDateTime through the base SetDateRange instead of a
            ' single operator and value.
            MyBase.SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub
        ''' <summary>
        ''' Non Updateable value additional field added from editor
        ''' </summary>
        ''' <param name="arithOperator"></param>
        ''' <value>The value against which the filter must be performed</value>
        ''' <returns>The value as set by the filter</returns>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                MyBase.SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' True/False Boolean value
        ''' </summary>
        ''' <param name="arithOperator"></param>
        ''' <value>The value against which the filter must be performed</value>
        ''' <returns>The value as set by the filter</returns>
        Public Property IsEnumMessage(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(TABLE_NAME, "IsEnumMessage", False)
            End Get
            Set(ByVal value As Boolean)
                MyBase.SetFilter(TABLE_NAME, "IsEnumMessage", DbType.Boolean, value, arithOperator)
            End Set
        End Property
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                'Intentional no "implementation" of get.
                Return Nothing
            End Get
            Set(ByVal Value As Date)
                'Intentional no "implementation" of set.
            End Set
        End Property
    End Class
#End Region

    ''' <summary>
    ''' Local field names collection class, To object names in code when using constants to specify field names.
    ''' </summary>
    Partial Public Class FieldNames
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const FindText As String = "FindText"
        Public Const ID As String = "TranslationTextID"
        Public Const IsEnumMessage As String = "IsEnumMessage"
        Public Const ReplaceText As String = "ReplaceText"
        Public Const TranslationTypeId As String = "TranslationTypeId"
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Lists the columns in the same order as mDataTableInit creates them and the SELECT lists
        ''' read them; GetFieldNames returns this list and InitDataRow passes it to the base
        ''' overload.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {TranslationText.FieldNames.ID, TranslationText.FieldNames.FindText, TranslationText.FieldNames.ReplaceText, TranslationText.FieldNames.TranslationTypeId, TranslationText.FieldNames.CreatedDateTime, TranslationText.FieldNames.ConcurTimeStamp, TranslationText.FieldNames.IsEnumMessage}
        End Function
    End Class
    ''' <summary>
    ''' Default instantiation not to be used, For serialiser only
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Instantiate using primary SystemArguments class
    ''' </summary>
    Public Sub New(ByVal sysArgs As Interfaces.ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    ''' <summary>
    ''' Instantiate using current transaction
    ''' </summary>
    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    ''' <summary>
    ''' Instantiate using primary SystemArguments class and current transaction
    ''' </summary>
    ''' <param name="sysArgs">The ISystemArguments Class Instance</param>
    ''' <param name="transaction">The current DbTransaction</param>
    Public Sub New(ByVal sysArgs As Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Runs the base setup first, then sets the readable class name used in messages and turns off
    ''' deleted-date handling, in line with mDataTableInit, which creates no DeletedDate column.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        Me.UsesDeletedDate = False
    End Sub

    ''' <summary>
    ''' Selects the same columns that mDataTableInit creates, and the property accessors read those
    ''' columns by name.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  TranslationTextID, FindText, ReplaceText, TranslationTypeID, CreatedDateTime, ConcurTimeStamp, IsEnumMessage FROM [Core].[TranslationText]"
    End Function

    ''' <summary>
    ''' Exchanges the row as a dictionary. Setting it creates the row if needed, copies the values
    ''' in and derives state from the incoming ID. For example, ID 12 sets OldId to 12, so the next
    ''' save updates row 12; ID 0 sets OldId to 0 and mbIsNew to True, so the next save inserts.
    ''' </summary>
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then NewData()
            Data.RecordDataToDataRow(value, mDataRow)
            Me.OldId = Me.ID
            mbIsNew = CType(mDataRow("TranslationTextID"), Integer) = 0
        End Set
    End Property

    ''' <summary>
    ''' Defines the in-memory schema that every accessor depends on. ID and TranslationTypeID
    ''' default to 0, both texts to an empty string and IsEnumMessage to False. CreatedDateTime has
    ''' no default and stays DBNull until AddNew or a load sets it. The names match the SQL columns,
    ''' which the SELECT lists and save parameters also use.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable()
        With mDataTable
            Dim dCol As DataColumn
            dCol = New DataColumn("TranslationTextID", GetType(Integer))
            dCol.DefaultValue = 0
            .Columns.Add(dCol)
            dCol = New DataColumn(DISPLAY_FIELDNAME, GetType(System.String))
            dCol.DefaultValue = ""
            .Columns.Add(dCol)
            dCol = New DataColumn("ReplaceText", GetType(System.String))
            dCol.DefaultValue = ""
            .Columns.Add(dCol)
            dCol = New DataColumn("TranslationTypeID", GetType(Integer))
            dCol.DefaultValue = 0
            .Columns.Add(dCol)
            dCol = New DataColumn("CreatedDateTime", GetType(DateTime))
            .Columns.Add(dCol)
            dCol = New DataColumn("ConcurTimeStamp", GetType(System.Byte()))
            dCol.DefaultValue = Nothing
            .Columns.Add(dCol)
            dCol = New DataColumn("IsEnumMessage", GetType(Boolean))
            dCol.DefaultValue = False
            .Columns.Add(dCol)
        End With

    End Sub

#Region "Enum Methods"

    ''' <summary>
    ''' Loads the enum-message row for one translation type and key; AddOrUpdateEnumMessage reads
    ''' the result status to choose between updating and inserting.
    ''' </summary>
    Public Function OpenEnumMessageRecord(ByVal transTypeId As Integer, ByVal enumKey As String) As Interfaces.IMethodResult

        Dim filterArgs As New FilterArguments
        With filterArgs
            .TranslationTypeId("=") = transTypeId
            .IsEnumMessage("=") = True
            .FindText("=") = enumKey
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Inserts or updates one translated enum text. Type IDs of 0 or below are refused.
    ''' TranslationUtil.GetEnumMessageKey turns the enum value into the stored key. If a row exists
    ''' it is updated in place; on NoRecordFound a new row is prepared with the type, flag and key;
    ''' any other open status is returned unchanged. ReplaceText is then set and saved without
    ''' broadcasting, so validation still rejects an empty translation.
    ''' </summary>
    Public Function AddOrUpdateEnumMessage(ByVal transTypeId As Integer, ByVal enumValue As System.Enum, ByVal translatedText As String) As Interfaces.IMethodResult
        If transTypeId <= 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Can not set translation for TypeID 0")
        End If

        Dim structureKey As String = TranslationUtil.GetEnumMessageKey(enumValue)
        Dim openResult As IMethodResult = OpenEnumMessageRecord(transTypeId, structureKey)


        Select Case openResult.Result
            ' Success leaves the loaded row in this object, so only ReplaceText changes below and
            ' the save runs as an update.
            Case IMethodResult.MethodResultStatus.Success

            Case IMethodResult.MethodResultStatus.NoRecordFound
                AddNew()
                TranslationTypeId = transTypeId
                IsEnumMessage = True
                FindText = structureKey
            Case Else
                Return openResult
        End Select

        ReplaceText = translatedText
        Return SaveRecord(False)

    End Function

    ''' <summary>
    ''' Uses the translation currently selected by the application's Translator.
    ''' </summary>
    Public Function GetEnumMessage(ByVal enumValue As System.Enum) As String
        Return GetEnumMessage(mSysArgs.CoreApp.Translator.TranslationId, enumValue)
    End Function

    ''' <summary>
    ''' Falls back to the enum's description from Util.GetEnumDescription. Type IDs of 0 or below
    ''' return it without a query, and it is also passed to ExecuteScalar as the default value.
    ''' </summary>
    Public Function GetEnumMessage(ByVal transTypeId As Integer, ByVal enumValue As System.Enum) As String
        Dim defaultValue As String = Util.GetEnumDescription(enumValue)
        If transTypeId <= 0 Then Return defaultValue

        Dim enumMessageKey = TranslationUtil.GetEnumMessageKey(enumValue)
        ' Reads straight from the table by key and type instead of opening a record, so this
        ' object's own row is left unchanged.
        Using dbCmd As System.Data.Common.DbCommand = mSysArgs.Db.GetSqlStringCommand(SQL_GetEnumMessage)
            mSysArgs.Db.AddInParameter(dbCmd, "@key", DbType.String, enumMessageKey)
            mSysArgs.Db.AddInParameter(dbCmd, "@transTypeId", DbType.Int32, transTypeId)

            Return Data.ExecuteScalar(Of String)(mSysArgs, mDbTransaction, dbCmd, defaultValue)
        End Using
    End Function

#End Region
End Class
