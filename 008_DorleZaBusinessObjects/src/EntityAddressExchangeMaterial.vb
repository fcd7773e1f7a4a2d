' Stores and queries link rows that pair an EntityAddress id with a PackagingMaterial id. The
' current row lives in mDataRow, and this class adds the typed properties, SQL text, validation
' and filter building the base business class relies on. Saving, deleting, listing and generic
' operations first test mSysArgs.ClientType: ctServerClient and ctServerSide hand the work to
' DalvaVanProvider, while other client types build and run commands locally. A local save runs
' ValidateRecord, then ValidateRecordUsingDatabase, then an INSERT or a timestamp-guarded UPDATE
' whose output parameters write the new key and ConcurTimeStamp back into mDataRow. The nested
' FilterArguments and FieldNames classes supply the column names and filter entries that the open,
' exists, count, delete and fetch methods build on.
Imports DorleZa.DapperObjects
Imports System.Data
Imports DorleZa.Interfaces
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Data.Common
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization

''' <summary>
''' Links one EntityAddress to one PackagingMaterial. Rows are soft-deleted through DeletedDate, and
''' edits are guarded by ConcurTimeStamp. For the ctServerClient and ctServerSide client types most
''' operations are handed to DalvaVanProvider; every other client type runs SQL directly through mDb
''' and mDbTransaction.
''' </summary>
<DataContract()> _
Public Class EntityAddressExchangeMaterial
    Inherits Torvovia.Core.BaseBusinessClass

    ''' <summary>
    ''' Column name of the EntityAddressId field. It also serves as the DisplayMember, the INSERT
    ''' column, the parameter name and the filter key for that field, so changing it changes all of
    ''' them at once.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "EntityAddressId"
    ''' <summary>
    ''' Lets the base class create filters of the nested FilterArguments type, which start with the
    ''' default DeletedDate parameter added in its constructor.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

    Public Const ClassNameToText As String = "Entity Address Exchange Material"
    Public Const TABLE_NAME As String = "[dbo].[EntityAddressExchangeMaterial]"
    ''' <summary>
    ''' Caches for the related objects, filled lazily by the EntityAddress and PackagingMaterial
    ''' getters. Each getter reloads its cache whenever the cached Id no longer matches the foreign
    ''' key held in mDataRow.
    ''' </summary>
    Private _entityAddress As EntityAddress
    Private _packagingMaterial As PackagingMaterial
    ''' <summary>
    ''' When True, ValidateRecordUsingDatabase skips the duplicate-pair count, but only while the
    ''' record is still new; an existing record is always counted.
    ''' </summary>
    Public SkipDbUniquesness As Boolean
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Local ListAsDataTable query. It returns only the key and the EntityAddressId, shown as
    ''' 'Entity Address'; the filter's WHERE text and LIST_SQL_ORDER_BY are passed with it to
    ''' CreateCommand.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT EntityAddressExchangeMaterialId, EntityAddressId As [Entity Address] FROM [dbo].[EntityAddressExchangeMaterial]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY EntityAddressId"

#Region " Field Names "
    ''' <summary>
    ''' Maps a property used in a filter expression to its column name through FieldNames. Any
    ''' property without a case here, such as EntityAddress or PackagingMaterial, makes the method
    ''' throw NotSupportedException instead of returning a default.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Dim ret As String

        Select Case m.Name
            Case "ID"
                ret = FieldNames.EntityAddressExchangeMaterialId
            Case DISPLAY_FIELDNAME
                ret = FieldNames.EntityAddressId
            Case "PackagingMaterialId"
                ret = FieldNames.PackagingMaterialId
            Case "DeletedDate"
                ret = FieldNames.DeletedDate
            Case "CreatedDateTime"
                ret = FieldNames.CreatedDateTime
            Case "ConcurTimeStamp"
                ret = FieldNames.ConcurTimeStamp
            Case Else
                Throw New System.NotSupportedException("Using the property '" + m.Name + "' in filter expressions is not supported.")
        End Select

        Return ret

    End Function
#End Region

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Built by reading the EntityAddress and PackagingMaterial properties, so it may open both
    ''' related records. It throws ApplicationException when either referenced id cannot be opened,
    ''' and ToString inherits that behaviour.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        ' Generate a small description of the object's properties
        ' The returned value should be sufficent for confirming user
        ' update and delete operations e.g. "are you sure you want to
        ' delete 'this description'?"
        Get
            Dim strDesc As New System.Text.StringBuilder

            If strDesc.Length > 0 Then
                strDesc.Append(", ")
            End If
            ' On a new link row both keys are -1, so the getters answer with freshly added related
            ' objects and the description comes from those.
            strDesc.Append(EntityAddress.UniqueDescription)

            If strDesc.Length > 0 Then
                strDesc.Append(", ")
            End If
            strDesc.Append(PackagingMaterial.UniqueDescription)
            Return strDesc.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return ""
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "EntityAddressExchangeMaterialId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "EntityAddressExchangeMaterialId"
        End Get
    End Property

    ''' <summary>
    ''' The list key and value are the primary key column, while the display member is the raw
    ''' EntityAddressId column rather than any address text.
    ''' </summary>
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

#Region " Properties  "
    Public Overrides Property Id() As Object
        Get
            ' Reports DBNull as 0 so callers such as OpenRecord, RecordData and SaveRecord can
            ' treat the key as a number. 0 is also the column default and marks a row not yet
            ' inserted.
            If IsDBNull(mDataRow("EntityAddressExchangeMaterialId")) Then
                Return 0
            End If
            Return mDataRow("EntityAddressExchangeMaterialId")
        End Get
        Set(ByVal Value As Object)
            ' Nothing and DBNull are both stored as DBNull, which the getter then reports as 0.
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow("EntityAddressExchangeMaterialId") = DBNull.Value
            Else
                mDataRow("EntityAddressExchangeMaterialId") = Value
            End If
        End Set
    End Property

    <DisplayName("Entity Address")> _
    <RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)> _
    <Required(ErrorMessage:="Entity Address is required")> _
    <UIHint("DDLEntityAddresss")> _
    <RadListFilterAttribute(True, 0)> _
    Public Property EntityAddressId() As Integer
        Get
            ' The column default is -1, meaning no address chosen yet, and ValidateRecord rejects
            ' both -1 and 0. A DBNull here would make the implicit conversion to Integer throw.
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = Value
        End Set
    End Property

    ''' <summary>
    ''' Lazily loads the referenced EntityAddress on the same mSysArgs and transaction. The first
    ''' call creates an object through AddNew. Later calls reuse it while its Id equals
    ''' EntityAddressId, reset it with AddNew when the key is -1, and otherwise reopen it by the
    ''' current key, so changing EntityAddressId makes the next read load the new record.
    ''' </summary>
    Public ReadOnly Property EntityAddress() As EntityAddress
        Get
            If _entityAddress Is Nothing Then
                _entityAddress = New EntityAddress(mSysArgs, mDbTransaction)
                _entityAddress.AddNew()
            End If
            With _entityAddress
                If CInt(.Id) = Me.EntityAddressId Then
                    ' We already have a valid instance of the object, Don't reload
                Else
                    If Me.EntityAddressId = -1 Then
                        ' Setup a new record
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(Me.EntityAddressId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The cache is cleared before throwing, so the next read creates a new
                            ' object and tries the open again.
                            _entityAddress = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _entityAddress
        End Get
    End Property

    <DisplayName("Packaging Material")> _
    <RadPropertyKey(TABLE_NAME, "PackagingMaterialId")> _
    <Required(ErrorMessage:="Packaging Material is required")> _
    <UIHint("DDLPackagingMaterials")> _
    <RadListFilterAttribute(True, 0)> _
    Public Property PackagingMaterialId() As Integer
        Get
            Return mDataRow("PackagingMaterialId")
        End Get
        Set(ByVal Value As Integer)
            mDataRow("PackagingMaterialId") = Value
        End Set
    End Property

    ''' <summary>
    ''' Uses the same lazy-load steps as EntityAddress, keyed by PackagingMaterialId. It reuses the
    ''' object on a matching Id, calls AddNew on -1 and OpenRecord otherwise, and on a failed open
    ''' clears the cache and throws.
    ''' </summary>
    Public ReadOnly Property PackagingMaterial() As PackagingMaterial
        Get
            If _packagingMaterial Is Nothing Then
                _packagingMaterial = New PackagingMaterial(mSysArgs, mDbTransaction)
                _packagingMaterial.AddNew()
            End If
            With _packagingMaterial
                If CInt(.Id) = Me.PackagingMaterialId Then
                    ' We already have a valid instance of the object, Don't reload
                Else
                    If Me.PackagingMaterialId = -1 Then
                        ' Setup a new record
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(Me.PackagingMaterialId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            _packagingMaterial = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _packagingMaterial
        End Get
    End Property

    <DisplayName("Deleted Date")> _
    <RadPropertyKey(TABLE_NAME, "DeletedDate")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As Date
        Get
            ' Returns the column value directly. The column default is EmptyDateValue and AddNew
            ' writes that value as well, so an initialised row does not hold DBNull here.
            Return mDataRow("DeletedDate")
        End Get
        Set(ByVal Value As Date)
            ' Date.MinValue, the value of an unset Date, is stored as Constants.EmptyDateValue so
            ' that 'not deleted' has one value. Any other date marks the in-memory record as
            ' deleted through RecordIsDeleted, and setting EmptyDateValue, as ReActivateRecord
            ' does, clears that flag.
            If Value = Date.MinValue Then
                Value = Constants.EmptyDateValue
            End If
            RecordIsDeleted = Value <> Constants.EmptyDateValue
            mDataRow("DeletedDate") = Value
        End Set
    End Property

    ''' <summary>
    ''' Read-only here. AddNew stamps Date.Now locally, but the INSERT does not list this column, so
    ''' the local value is never sent; after a reopen the stored value is read back. The column has
    ''' no default, and DBNull is reported as Date.MinValue.
    ''' </summary>
    <DisplayName("Created Date Time")> _
    <RadPropertyKey(TABLE_NAME, "CreatedDateTime")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Date.MinValue
            Else
                Return mDataRow("CreatedDateTime")
            End If
        End Get
    End Property

    ''' <summary>
    ''' Row version for optimistic concurrency. The UPDATE matches on it, and both INSERT and UPDATE
    ''' read the new value back into this column; the getter maps DBNull to Nothing.
    ''' </summary>
    <DisplayName("Concur Time Stamp")> _
    <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")> _
    <UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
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
#End Region

#Region " AddNew, Clone, DataRowInitialise etc"
    ''' <summary>
    ''' Starts a fresh record. It marks the record new and resets OldId so no UPDATE can target an
    ''' old key, then replaces mDataRow with a row carrying the column defaults: key 0 and both
    ''' foreign keys -1. The cached related objects are kept, but their getters reload on the next
    ''' read because the keys are now -1.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow("CreatedDateTime") = Date.Now
        mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Turns the loaded record into an unsaved copy. The field values and ConcurTimeStamp stay, but
    ''' the key becomes 0 and the record is marked new, so the next SaveRecord inserts a new row.
    ''' The kept stamp is not sent, because on insert that parameter is output-only.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow("EntityAddressExchangeMaterialId") = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' DBNull means no record. Any other value becomes the Id filter; Nothing converts to 0,
        ' and a non-numeric string throws when it is assigned to the Integer filter property.
        If IsDBNull(value) Then
            Return False
        Else
            Dim args As New FilterArguments()
            With args
                .ClearFilterParameters()
                .Id() = value
            End With
            Return RecordExists(args)
        End If
    End Function

    ' Returns a datarow to be used for a new record
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' Takes a new row from a throwaway instance's mDataTable so the row has this class's
        ' column layout and defaults, then hands both rows and the FieldNames column list to the
        ' base overload.
        Dim sharedDataRow As DataRow

        sharedDataRow = (New EntityAddressExchangeMaterial(mSysArgs, mDbTransaction)).mDataTable.NewRow()
        InitDataRow(dataRow, sharedDataRow, FieldNames.ToArray)
    End Sub
#End Region

    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray()
    End Function

    ''' <summary>
    ''' Rejects 0 before querying, so a new record's key, or Nothing (CInt gives 0), fails with a
    ''' message instead of running a lookup. Any other value becomes an Id filter for
    ''' OpenRecordByFilterArguments, and a value CInt cannot convert throws InvalidCastException.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        Else
            Dim args As New FilterArguments()
            With args
                .ClearFilterParameters()
                .Id() = value
            End With
            Return OpenRecordByFilterArguments(args)
        End If
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Opens the link by its natural key, the address and material pair that
    ''' ValidateRecordUsingDatabase keeps unique; for example (7, 3) opens the row linking address 7
    ''' to material 3.
    ''' </summary>
    Public Function OpenRecordByEntityAddressIdPackagingMaterialId(ByVal entityAddressId As Integer, _
        ByVal packagingMaterialId As Integer) As IMethodResult
        Dim args As New FilterArguments()
        With args
            .ClearFilterParameters()
            .EntityAddressId() = entityAddressId
            .PackagingMaterialId() = packagingMaterialId
        End With
        Return OpenRecordByFilterArguments(args)
    End Function

    ''' <summary>
    ''' Uses the same pair filter as OpenRecordByEntityAddressIdPackagingMaterialId but only reports
    ''' whether a row matches; SaveCheckedListData builds the same filter inline.
    ''' </summary>
    Public Function RecordExistsForEntityAddressIdPackagingMaterialId(ByVal entityAddressId As Integer, _
        ByVal packagingMaterialId As Integer) As Boolean
        Dim args As New FilterArguments()
        With args
            .ClearFilterParameters()
            .EntityAddressId() = entityAddressId
            .PackagingMaterialId() = packagingMaterialId
        End With
        Return RecordExists(args)
    End Function

#Region " Save "

#Region " SaveRecord "
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Saves the current row and reports the outcome as an IMethodResult. The event type is taken
    ''' from mbIsNew before anything runs, so a successful insert broadcasts etAdd even though
    ''' mbIsNew is reset to False afterwards.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim result As IMethodResult = New MethodResult
        Dim mValidateErrors As List(Of IValidateRecordResult)
        Dim objectEventType As IObjectEvents.zalbeRexAction

        If mbIsNew Then
            objectEventType = IObjectEvents.zalbeRexAction.etAdd
        Else
            objectEventType = IObjectEvents.zalbeRexAction.etUpdate
        End If

        Select Case mSysArgs.ClientType
            ' Provider branch: no local validation or SQL runs. The provider's Boolean decides
            ' between Success and ServerFailure, and its message is written into ErrorMessage
            ' through the ByRef argument.
            Case ISystemArguments.ClientTypeIndex.ctServerClient, ISystemArguments.ClientTypeIndex.ctServerSide
                Dim providerResult As New MethodResult
                With providerResult
                    If mSysArgs.DalvaVanProvider.SaveRecordData(Me, .ErrorMessage) = True Then
                        If broadCastEvents Then
                            Broadcast(objectEventType, ID)
                        End If
                        .Result = IMethodResult.MethodResultStatus.Success
                    Else
                        .Result = IMethodResult.MethodResultStatus.ServerFailure
                    End If
                End With
                Return providerResult
            Case Else
                ' Cleared at the start so it ends True only when this save hit a concurrency miss.
                ReOpenRequired = False
                ' Both validations run before the HasChanges check. Even an unchanged record
                ' therefore costs a duplicate count and a timestamp query, and a stale stamp is
                ' reported as a validation error before any UPDATE is tried.
                mValidateErrors = ValidateRecord()
                ValidateRecordUsingDatabase(mValidateErrors)
                If mValidateErrors.Count > 0 Then
                    Return (New MethodResult(mValidateErrors))
                Else
                    ' Nothing changed, so success is returned without touching the database, the
                    ' audit or the broadcast.
                    If HasChanges = False Then
                        Return (New MethodResult(IMethodResult.MethodResultStatus.Success))
                    Else
                        Try
                            ' mbIsNew selects both the INSERT or UPDATE text and the direction of
                            ' the stamp parameter.
                            Dim mySqlStringCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                            ' Zero affected rows means the UPDATE's WHERE found no row holding
                            ' both OldId and the loaded ConcurTimeStamp, for example because
                            ' another user saved in between and the stored stamp moved on.
                            ' ReOpenRequired tells the caller to reload before retrying, and
                            ' mDataRow keeps the unsaved edits.
                            If ExecuteNonQuery(mSysArgs, mDbTransaction, mySqlStringCommand) = 0 Then
                                ReOpenRequired = True
                                Return (New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyFailure))
                            End If

                            If mbIsNew Then
                                ' For an insert the key comes from the ReturnId output parameter,
                                ' which SCOPE_IDENTITY fills in the INSERT batch. Without this
                                ' step the row would keep key 0 and the next save would insert
                                ' again.
                                mDataRow("EntityAddressExchangeMaterialId") = CInt(mDb.GetParameterValue(mySqlStringCommand, "ReturnId"))
                            End If

                            ' The constant is non-empty in this class, so the fresh stamp is
                            ' always copied back. The next UPDATE compares against it, and without
                            ' it that update would match no row.
                            If FieldNames.ConcurTimeStamp.Length > 0 Then
                                mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(mySqlStringCommand, "ConcurTimeStamp")
                            End If

                            ' The audit runs before AcceptChanges, while mDataRow still holds both
                            ' its original and its current values.
                            SaveRecordAudit(objectEventType)
                            mDataRow.AcceptChanges()
                            If broadCastEvents Then
                                Broadcast(objectEventType, ID)
                            End If

                            ' OldId now holds the saved key, which CreateUpdateDbCommand uses as
                            ' @WhereId and IsTimeStampCurrent uses as its filter id.
                            OldId = ID
                            mbIsNew = False
                            result.Result = IMethodResult.MethodResultStatus.Success
                        Catch ex As Exception
                            ' An exception leaves mbIsNew and OldId unchanged, so a retry repeats
                            ' the same INSERT or UPDATE.
                            result = New MethodResult("Error Saving Entity Address Exchange Material", ex)
                        End Try
                        Return (result)
                    End If
                End If
        End Select
    End Function
#End Region

#Region " SaveCheckedListData "
    ''' <summary>
    ''' Brings one parent's links in line with a checked list: each checked id gains a link if it
    ''' has none, and each unchecked id loses its link if it has one. parentObjectTypeName says
    ''' which side parentId belongs to. For example, parent 'EntityAddress' with parentId 7, checked
    ''' {3, 5} and unchecked {9} checks the pairs (7,3), (7,5) and (7,9).
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, _
                                                  ByVal parentObjectTypeName As String, _
                                                  ByVal parentId As Object, _
                                                  ByVal checkedValues() As Object, _
                                                  ByVal unCheckedValues() As Object, _
                                                  ByVal optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ctServerClient, ISystemArguments.ClientTypeIndex.ctServerSide
                Dim providerResult As New MethodResult
                With providerResult
                    If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, .ErrorMessage) = True Then
                        .Result = IMethodResult.MethodResultStatus.Success
                    Else
                        .Result = IMethodResult.MethodResultStatus.ServerFailure
                    End If
                End With
                Return providerResult
            Case Else

                ' parentId is converted to Integer here, so a value that cannot convert throws
                ' before any row is touched.
                Dim myId As Integer = parentId
                Dim otherId As Integer

                Dim filterArgs As New FilterArguments
                With filterArgs
                    For index As Integer = 0 To checkedValues.Length - 1
                        otherId = checkedValues(index)

                        .ClearFilterParameters()
                        ' Any parent type name other than these two sets no key filter, so the
                        ' check runs on a cleared filter. If no row matches, the new record takes
                        ' 0 for both keys from the filter getters' defaults, and ValidateRecord
                        ' rejects the save.
                        Select Case parentObjectTypeName
                            Case "EntityAddress"
                                .EntityAddressId = myId
                                .PackagingMaterialId = otherId
                            Case "PackagingMaterial"
                                .PackagingMaterialId = myId
                                .EntityAddressId = otherId
                        End Select

                        ' For an absent pair, AddNew reuses this instance, so after the loop it
                        ' holds the last inserted link. Each save runs without broadcasting, and
                        ' the first failed save returns at once, leaving earlier inserts in place.
                        If Not RecordExists(filterArgs) Then
                            AddNew()
                            Me.EntityAddressId = .EntityAddressId
                            Me.PackagingMaterialId = .PackagingMaterialId

                            Dim result As IMethodResult = SaveRecord(False)
                            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return result
                            End If
                        End If
                    Next

                    For index As Integer = 0 To unCheckedValues.Length - 1
                        otherId = unCheckedValues(index)

                        .ClearFilterParameters()
                        Select Case parentObjectTypeName
                            Case "EntityAddress"
                                .EntityAddressId = myId
                                .PackagingMaterialId = otherId
                            Case "PackagingMaterial"
                                .PackagingMaterialId = myId
                                .EntityAddressId = otherId
                        End Select

                        If RecordExists(filterArgs) Then
                            ' EnforceDelete is set before deleting and is not reset here. It stays
                            ' True for later calls on this instance, which changes
                            ' GetDeleteFilterArguments and DeleteRecord's early return.
                            EnforceDelete = True
                            ' Deletes the rows matching the pair, without broadcasting and with
                            ' warnings ignored; a failure returns at once.
                            Dim result As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return result
                            End If
                        End If
                    Next
                End With
                ' Reached only when every insert and delete succeeded; empty checked and unchecked
                ' lists return success without any query.
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Select
    End Function
#End Region

#Region " HasChanges "
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property
#End Region

#Region " SaveRecordDbCommandCreate "
    ''' <summary>
    ''' The INSERT or UPDATE text is chosen from mbIsNew, while the parameter directions follow
    ''' bIsInsert; SaveRecord passes mbIsNew for both, so they agree there.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, _
                                                           ByVal bIsInsert As Boolean) As DbCommand

        Dim myDbCommand As DbCommand

        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function
#End Region

#Region " SaveRecordDbCommandCreateInsert "
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand
        Dim sSQL As New System.Text.StringBuilder

        ' Only the two keys and DeletedDate are written; the key, CreatedDateTime and
        ' ConcurTimeStamp are left to the database. The trailing SELECT in the same batch returns
        ' the identity and the new row's stamp through output parameters.
        sSQL.Append("INSERT INTO [dbo].[EntityAddressExchangeMaterial](")
        sSQL.Append(DISPLAY_FIELDNAME)
        sSQL.Append(", PackagingMaterialId")
        sSQL.Append(", DeletedDate")
        sSQL.Append(") VALUES(")
        sSQL.Append(" @EntityAddressId")
        sSQL.Append(", @PackagingMaterialId")
        sSQL.Append(", @DeletedDate")
        ' SCOPE_IDENTITY returns the identity created in this batch's scope, so one produced by a
        ' trigger in another scope does not end up in ReturnId.
        sSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[EntityAddressExchangeMaterial] WHERE EntityAddressExchangeMaterialId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sSQL.ToString)
    End Function
#End Region

#Region " SaveRecordDbCommandCreateUpdate "
    ''' <summary>
    ''' The SET list comes from SaveRecordUpdateSQLGet. The WHERE requires both the original key and
    ''' the stamp loaded with the record, so a row changed since loading updates nothing and
    ''' SaveRecord sees 0 rows; the follow-up SELECT reads the new stamp back.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand
        Dim sSQL As New System.Text.StringBuilder
        Dim result As DbCommand

        sSQL.Append("UPDATE [dbo].[EntityAddressExchangeMaterial] SET ")
        sSQL.Append(SaveRecordUpdateSQLGet())
        sSQL.Append(" WHERE EntityAddressExchangeMaterialId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[EntityAddressExchangeMaterial] WHERE EntityAddressExchangeMaterialId=@WhereId")

        result = myDb.GetSqlStringCommand(sSQL.ToString)
        ' @WhereId is OldId, not Id, so the UPDATE targets the key the record was loaded or saved
        ' with even if Id was changed in memory.
        myDb.AddInParameter(result, "WhereId", DbType.Int32, OldId)
        Return result
    End Function
#End Region

#Region " SaveRecordDbCommandCreateAddParameters "
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters( _
        ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, _
        ByVal myDbCommand As System.Data.Common.DbCommand, _
        ByVal bIsInsert As Boolean)
        Dim pConcurTimeStamp As System.Data.SqlClient.SqlParameter

        ' The three value parameters are shared by the INSERT and the UPDATE text; each name must
        ' match its @ placeholder.
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, EntityAddressId)

        myDb.AddInParameter(myDbCommand, "PackagingMaterialId", DbType.Int32, PackagingMaterialId)

        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)

        ' The command is cast to SqlCommand because the stamp parameter uses SqlDbType.Binary; a
        ' command from another provider makes this cast throw InvalidCastException.
        pConcurTimeStamp = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' On insert the stamp is output-only and filled by the trailing SELECT. On update it is
        ' input-output, carrying the loaded stamp into the WHERE and the new one back out.
        If bIsInsert Then
            pConcurTimeStamp.Direction = ParameterDirection.Output
        Else
            pConcurTimeStamp.Direction = ParameterDirection.InputOutput
            pConcurTimeStamp.Value = ConcurTimeStamp
        End If

        ' Both batches assign it: the INSERT from SCOPE_IDENTITY and the UPDATE from @WhereId,
        ' though SaveRecord reads it only after an insert.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub
#End Region

#End Region

#Region " Validation "
    ' Every record that is changed/added is validated before it is saved or deleted.
    ' Return a collection of ValidateRecordResult objects relating to this instance
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim result As New List(Of IValidateRecordResult)

        ' Checks only in-memory values: each foreign key must be neither 0 nor -1, the column
        ' default. A new row with neither key set yields two results, one for each field.
        If EntityAddressId = 0 OrElse EntityAddressId = -1 Then
            result.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Entity Address must be specified."))
        End If

        If PackagingMaterialId = 0 OrElse PackagingMaterialId = -1 Then
            result.Add(New ValidateRecordResult("PackagingMaterialId", "Packaging Material must be specified."))
        End If

        Return result
    End Function

    ''' <summary>
    ''' Adds database-based errors to the caller's list: one for a duplicate address and material
    ''' pair, and one for a stale ConcurTimeStamp.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        ' The uniqueness count is skipped only when SkipDbUniquesness is set and the record is
        ' also new.
        If Not (SkipDbUniquesness And IsNew) Then
            ' Determine if there are any other records that match
            ' our unique key(s)
            Dim filterArgs As New FilterArguments()
            ' This filter is not cleared first, so it keeps the default DeletedDate parameter from
            ' the FilterArguments constructor, and '<>' on the key leaves this record itself out.
            ' A new record has key 0, so any row with the same pair counts.
            With filterArgs
                .EntityAddressId = EntityAddressId
                .PackagingMaterialId = PackagingMaterialId
                .Id("<>") = ID
            End With

            Dim count As Integer
            Using mDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, "SELECT COUNT(EntityAddressExchangeMaterialId) AS Tally FROM [dbo].[EntityAddressExchangeMaterial] ")
                count = ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, mDbCommand, 0)
            End Using
            ' A count above 0 means another row already holds the pair. For example, saving (7, 3)
            ' when record 12 already links 7 and 3 adds the error.
            If count > 0 Then
                errors.Add(New ValidateRecordResult("EntityAddressExchangeMaterialId", "Record already exists. Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If
        End If

        ' The timestamp check runs even when the uniqueness count was skipped.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If

    End Sub

    ' \return flag indicating whether the timestamp of the current
    '         database record matches the timestamp loaded with the
    '         object
    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' FieldNames.ConcurTimeStamp is a non-empty constant, so this class always takes the Else
        ' branch. That branch filters on OldId and the in-memory stamp, comparing against the row
        ' as it was loaded rather than against the current Id.
        If FieldNames.ConcurTimeStamp.Length = 0 Then
            Return True
        Else
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id() = OldId
                .ConcurTimeStamp() = ConcurTimeStamp
            End With
            Return IsTimeStampCurrent(filterArgs)
        End If
    End Function
#End Region

#Region " Delete "
#Region " DeleteRecord "
    ''' <summary>
    ''' Deletes one record by key. value.Equals(0) matches only a boxed Integer 0, so a Long 0 or
    ''' the string "0" passes through, and Nothing throws NullReferenceException.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, _
                                           ByVal broadCastEvents As Boolean, _
                                           ByVal ignoreWarnings As Boolean) As IMethodResult

        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & _
                                    Me.ClassNameAsWords & " & record where EntityAddressExchangeMaterialId has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ctServerClient, ISystemArguments.ClientTypeIndex.ctServerSide
                Dim providerResult As IMethodResult = New MethodResult
                With providerResult
                    ' The provider branch passes EnforceDelete along and maps the provider's
                    ' Boolean to Success or ServerFailure.
                    If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, .ErrorMessage) = True Then
                        If broadCastEvents Then
                            Broadcast(IObjectEvents.zalbeRexAction.etDelete, value)
                        End If
                        .Result = IMethodResult.MethodResultStatus.Success
                    Else
                        .Result = IMethodResult.MethodResultStatus.ServerFailure
                    End If
                End With
                Return providerResult
            Case Else
                Dim deleteResult As IMethodResult
                Try
                    ' Local order: open the record, return early if it is already deleted, check
                    ' DeleteRecordOK, delete children, then delete the row, audit and broadcast.
                    ' Each failed step returns its own result.
                    deleteResult = OpenRecord(value)
                    ' When the open succeeds, DeletedDate is earlier than the server date and
                    ' EnforceDelete is False, the record counts as already deleted and success is
                    ' returned with no further work. The server date is read only when the open
                    ' succeeded.
                    If deleteResult.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If
                    If deleteResult.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return deleteResult
                    End If

                    ' Called with ignoreWarnings True whatever this method was given, so only an
                    ' error stops the delete at this step.
                    deleteResult = DeleteRecordOK(value, True)
                    If deleteResult.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return deleteResult
                    End If

                    ' DeleteChildren returns success here without any query, so this step does not
                    ' stop the delete.
                    deleteResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If deleteResult.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return deleteResult
                    End If

                    Dim filterArgs As New FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id() = value
                        ' CreateDeleteDbCommand gets an Id-only filter. The affected-row count is
                        ' not checked, so a row that vanished since the open still counts as
                        ' deleted.
                        Using mDbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                            ExecuteNonQuery(mSysArgs, mDbTransaction, mDbCommand)
                        End Using
                    End With

                    ' Marks this instance, whose mDataRow was loaded by the OpenRecord call above.
                    RecordIsDeleted = True
                    DeleteRecordAudit()

                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.etDelete, value)
                    End If

                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                Catch ex As Exception
                    ' A SqlException with this Number is reported through CoreApplication's
                    ' foreign-key message builder. Any other exception is wrapped with the class
                    ' name.
                    If TypeOf (ex) Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
                        ' Collate the coloumn name and table name.
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New MethodResult("Error Deleting 'Entity Address Exchange Material' Record: " & ex.Message, ex)
                    End If
                End Try
        End Select
    End Function
#End Region

#Region " DeleteRecordOK "
    ''' <summary>
    ''' Reports whether the record may be deleted. result starts as Failed, and the provider branch
    ''' fills its ErrorMessage and WarningMessage through ByRef arguments. The local branch adds no
    ''' checks of its own: it inspects only the messages of that fresh result, so with
    ''' ignoreWarnings True it returns Success unless ErrorMessage already holds text.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, _
                                             ByVal ignoreWarnings As Boolean) As IMethodResult

        Dim result As New MethodResult(IMethodResult.MethodResultStatus.Failed)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ctServerClient, ISystemArguments.ClientTypeIndex.ctServerSide
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) = True Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return result
            Case Else
                Dim myClassName As String = ClassNameAsWords

                If Len(result.ErrorMessage) > 0 Then
                    ' There is an error deleting this object
                    Return result
                ElseIf ignoreWarnings Then
                    ' We can ignore any warning associated with this method
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                ElseIf Len(result.WarningMessage) > 0 Then
                    ' There is a warning message associated with this method,
                    Return result
                Else
                    ' Nothing preventing this method from being deleted
                    result.Result = IMethodResult.MethodResultStatus.Success
                    Return result
                End If
        End Select
    End Function
#End Region

#Region " DeleteRecordsByIds "
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, _
                                                 ByVal broadCastEvents As Boolean, _
                                                 ByVal ignoreWarnings As Boolean, _
                                                 ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' Hands the ids to the base helper together with a fresh instance built from mSysArgs
        ' alone; that instance is not given this object's mDbTransaction.
        Return DeleteRecordsByIds(New EntityAddressExchangeMaterial(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function
#End Region

#Region " DeleteAllRecords "
    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' A new FilterArguments still carries its constructor's default DeletedDate parameter. The
        ' rows are then deleted without broadcasting and without ignoring warnings.
        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function
#End Region

#Region " DeleteChildren "
    ''' <summary>
    ''' No child tables are handled for this class, so the method returns success; the catch can
    ''' only see an exception raised while creating that result.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            Return (New MethodResult(IMethodResult.MethodResultStatus.Success))

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Entity Address Exchange Material", ex)
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Starts from a new filter carrying the default DeletedDate parameter, which is cleared only
    ''' when EnforceDelete is set, for example after SaveCheckedListData has run its unchecked loop.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

#Region " DeleteRecordsByIndex "
    ''' <summary>
    ''' Deletes every link for one address through the base filter delete, with the DeletedDate
    ''' handling chosen by GetDeleteFilterArguments.
    ''' </summary>
    Public Function DeleteRecordsByEntityAddressId(ByVal value As Integer, _
                                                   ByVal bBroadCastEvents As Boolean, _
                                                   ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        With filterArgs
            .EntityAddressId() = value
        End With
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Deletes every link for one packaging material, with the same filter start as
    ''' DeleteRecordsByEntityAddressId.
    ''' </summary>
    Public Function DeleteRecordsByPackagingMaterialId(ByVal value As Integer, _
                                                       ByVal bBroadCastEvents As Boolean, _
                                                       ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        With filterArgs
            .PackagingMaterialId() = value
        End With
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

#End Region
#End Region

    ''' <summary>
    ''' Reactivates one record through a separate instance on the same transaction, leaving this
    ''' instance's row untouched. A failed open or save throws ApplicationException carrying the
    ''' result's message.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        ' DeletedDate is a non-empty constant, so this early exit never happens in this class.
        If FieldNames.DeletedDate.Length = 0 Then
            Exit Sub
        End If

        Dim childDeletedDate As Date
        ' First reactivate the record itself
        With New EntityAddressExchangeMaterial(mSysArgs, mDbTransaction)
            Dim result As IMethodResult = .OpenRecord(value)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New ApplicationException(result.ErrorMessage)
            End If
            ' Cut-off for ReActivateChildRecords, set one minute before the stored deletion time;
            ' a record deleted at 10:30 gives 10:29. It is read before the next line clears
            ' DeletedDate.
            childDeletedDate = .DeletedDate.AddMinutes(-1)
            .DeletedDate = Constants.EmptyDateValue
            ' The save runs full validation, so reactivation fails if the duplicate count finds
            ' another row with the same pair or the stamp is stale.
            result = .SaveRecord()
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New ApplicationException(result.ErrorMessage)
            End If
            ReActivateChildRecords(value, childDeletedDate)
        End With
    End Sub

    ''' <summary>
    ''' Empty, since this class has no child records; the cut-off date from ReActivateRecord is not
    ''' used here.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
    End Sub

#Region " Fetch Functions "
    ''' <summary>
    ''' Passes a new FilterArguments, so only the constructor's default DeletedDate parameter
    ''' applies.
    ''' </summary>
    Public Function EntityAddressExchangeMaterials() As IQueryable(Of EntityAddressExchangeMaterial)
        Return EntityAddressExchangeMaterials(New FilterArguments)
    End Function

    ''' <summary>
    ''' Runs the full-column select locally on mDb whatever the ClientType, and turns each row into
    ''' its own instance opened from that row on the same transaction. The WHERE text argument is
    ''' empty; the filter is passed to CreateCommand separately. The list is copied to an array and
    ''' wrapped with AsQueryable, so later queries over it run in memory.
    ''' </summary>
    Private Function EntityAddressExchangeMaterials(ByVal filterArgs As IFilterArguments) As IQueryable(Of EntityAddressExchangeMaterial)
        Dim ResultList As New List(Of EntityAddressExchangeMaterial)
        Dim result As EntityAddressExchangeMaterial
        Dim datTable As DataTable

        Dim sqlselect As String = "SELECT " & _
        " EntityAddressExchangeMaterialId, EntityAddressId, PackagingMaterialId, " & _
        "DeletedDate, CreatedDateTime, ConcurTimeStamp " & _
        "FROM [dbo].[EntityAddressExchangeMaterial]"
        Dim sqlwhere As String = String.Empty

        Using mDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sqlselect, sqlwhere)
            datTable = ExecuteDataTable(mSysArgs, mDbTransaction, mDbCommand)
        End Using

        For Each datrow As DataRow In datTable.Rows
            result = New EntityAddressExchangeMaterial(mSysArgs, mDbTransaction)
            result.OpenRecordByDataRow(datrow)
            ResultList.Add(result)
        Next

        Return ResultList.ToArray().AsQueryable
    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' The provider branch returns the provider's table. Locally only an empty
    ''' OptionalStringArgument is supported, and any other value throws SystemException before a
    ''' query runs.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        ' Returns a datatable of all records for this object
        Dim datTable As DataTable
        Dim sqlselect As String
        Dim sqlOrderBy As String
        Dim sqlGroupBy As String
        Dim sqlwhere As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ctServerClient, ISystemArguments.ClientTypeIndex.ctServerSide
                datTable = mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sqlselect = LIST_SQL
                        sqlOrderBy = LIST_SQL_ORDER_BY
                        sqlGroupBy = ""
                    Case Else
                        Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select
                ' The WHERE text is built from the filter's parameters and passed to CreateCommand
                ' with the SELECT, the ORDER BY and an empty GROUP BY.
                sqlwhere = CreateWhereFromArrayList(filterArgs)
                Using mDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sqlselect, sqlwhere, sqlOrderBy, sqlGroupBy)
                    datTable = ExecuteDataTable(mSysArgs, mDbTransaction, mDbCommand)
                End Using
        End Select

        Return datTable
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' Builds the combo query locally without checking ClientType and passes the SQL pieces to the
    ''' base overload. The LEFT OUTER JOIN keeps links whose address row is absent, with a NULL
    ''' label, and the empty sqlOrderBy set first is replaced by ordering on CareOf.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sqlselect, sqlwhere, sqlOrderBy, sqlGroupBy As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sqlGroupBy = ""
                sqlOrderBy = ""
                sqlselect = "SELECT " & _
                " [dbo].[EntityAddressExchangeMaterial].EntityAddressExchangeMaterialId As [ID], [dbo].[EntityAddress].CareOf AS [Entity Address] " & _
                "FROM [dbo].[EntityAddressExchangeMaterial] " & _
                " LEFT OUTER JOIN [dbo].[EntityAddress] ON [dbo].[EntityAddressExchangeMaterial].EntityAddressId = [dbo].[EntityAddress].EntityAddressId"
                sqlOrderBy = " ORDER BY dbo.EntityAddress.CareOf ASC"
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        sqlwhere = CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, sqlselect, sqlwhere, sqlOrderBy, sqlGroupBy)
    End Function

    ''' <summary>
    ''' Judges uniqueness within a list on the same pair the database check uses; both names go
    ''' through GetMappedFieldNames before the table lookup.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        ' Returns a boolean to indicate the uniqueness of
        ' column/columns in list:
        Dim check(0 To 1) As String

        check(0) = DISPLAY_FIELDNAME
        check(1) = "PackagingMaterialId"
        check = GetMappedFieldNames(check)
        Return IsRecordUniqueInDataTable(datTable, row, check)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        ' Returns a list/collection of objects themselves
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    ''' <summary>
    ''' Nothing becomes a new FilterArguments, which brings the default DeletedDate parameter. The
    ''' INNER JOINs drop links whose address or material row is absent, unlike the LEFT JOIN in
    ''' FetchListForComboControl, and only an empty OptionalStringArgument is supported.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        ' Returns a list/collection of objects themselves

        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If

        Dim sqlSelect As String
        Dim sqlGroupBy As String
        Dim sqlWhere As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sqlSelect = "SELECT " & _
                            "[dbo].[EntityAddressExchangeMaterial].EntityAddressExchangeMaterialId AS [ID], " & _
                            "[dbo].[EntityAddress].EntityAddressId, " & _
                            "[dbo].[EntityAddress].CareOf AS [Entity Address], " & _
                            "[dbo].[PackagingMaterial].PackagingMaterialId, " & _
                            "[dbo].[PackagingMaterial].PackagingMaterialDescription AS [Packaging Material], " & _
                            "[dbo].[EntityAddressExchangeMaterial].DeletedDate AS [Deleted Date], " & _
                            "[dbo].[EntityAddressExchangeMaterial].ConcurTimeStamp AS [Concur Time Stamp] " & _
                            "FROM [dbo].[EntityAddressExchangeMaterial] " & _
                            " INNER JOIN dbo.[EntityAddress] ON [dbo].[EntityAddressExchangeMaterial].[EntityAddressId] = dbo.[EntityAddress].[EntityAddressId]" & _
                            " INNER JOIN dbo.[PackagingMaterial] ON [dbo].[EntityAddressExchangeMaterial].[PackagingMaterialId] = dbo.[PackagingMaterial].[PackagingMaterialId]"
                sqlGroupBy = ""
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        sqlWhere = CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, sqlSelect, sqlWhere, orderBySql, sqlGroupBy)
    End Function

    ''' <summary>
    ''' On the provider client types every fetch name is delegated. Locally the Select holds only
    ''' Case Else, so every name throws SystemException.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Dim result As DataSet

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ctServerClient, ISystemArguments.ClientTypeIndex.ctServerSide
                result = mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New System.SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select

        Return result
    End Function

    ''' <summary>
    ''' Locally no method name is supported: errmsg names the method and the type, and the result is
    ''' False. The provider client types return the provider's answer.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ctServerClient, ISystemArguments.ClientTypeIndex.ctServerSide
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
    ''' Follows the same rule as the string overload: the provider answers on its client types, and
    ''' locally every fetchName sets errMsg and returns False.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ctServerClient, ISystemArguments.ClientTypeIndex.ctServerSide
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    Public Function ListAsEntityAddressExchangeMaterials() As List(Of EntityAddressExchangeMaterial)
        ' Passes Nothing as the filter, unlike EntityAddressExchangeMaterials, which passes a new
        ' FilterArguments with its default DeletedDate parameter.
        Return ListAsEntityAddressExchangeMaterials(Nothing)
    End Function

    ''' <summary>
    ''' Uses the same local query and per-row instance building as EntityAddressExchangeMaterials,
    ''' but returns the List itself rather than a queryable array copy.
    ''' </summary>
    Private Function ListAsEntityAddressExchangeMaterials(ByVal filterArgs As IFilterArguments) As List(Of EntityAddressExchangeMaterial)
        Dim ResultList As New List(Of EntityAddressExchangeMaterial)
        Dim result As EntityAddressExchangeMaterial
        Dim datTable As DataTable

        Dim sqlselect As String = "SELECT " & _
           " EntityAddressExchangeMaterialId, EntityAddressId, PackagingMaterialId, " & _
           "DeletedDate, CreatedDateTime, ConcurTimeStamp " & _
           "FROM [dbo].[EntityAddressExchangeMaterial]"
        Dim sqlwhere As String = String.Empty

        Using mDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sqlselect, sqlwhere)
            datTable = ExecuteDataTable(mSysArgs, mDbTransaction, mDbCommand)
        End Using

        For Each datrow As DataRow In datTable.Rows
            result = New EntityAddressExchangeMaterial(mSysArgs, mDbTransaction)
            result.OpenRecordByDataRow(datrow)
            ResultList.Add(result)
        Next

        Return ResultList
    End Function

    ''' <summary>
    ''' This and the following ByX helpers pair a key with a DeletedDate '&gt;=' condition, keeping
    ''' rows whose DeletedDate is on or after the given value. Each helper then calls the matching
    ''' fetch, list, combo or count method.
    ''' </summary>
    Public Function EntityAddressExchangeMaterialsByEntityAddressId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of EntityAddressExchangeMaterial)
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .EntityAddressId() = value
        End With
        Return EntityAddressExchangeMaterials(filterArgs)
    End Function

    Public Function ListAsDataTableByEntityAddressId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .EntityAddressId() = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsEntityAddressExchangeMaterialsByEntityAddressId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of EntityAddressExchangeMaterial)
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .EntityAddressId() = value
        End With
        Return ListAsEntityAddressExchangeMaterials(filterArgs)
    End Function

    Public Function FetchListForComboControlByEntityAddressId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .EntityAddressId() = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function EntityAddressExchangeMaterialsByPackagingMaterialId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of EntityAddressExchangeMaterial)
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PackagingMaterialId() = value
        End With
        Return EntityAddressExchangeMaterials(filterArgs)
    End Function

    Public Function ListAsDataTableByPackagingMaterialId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PackagingMaterialId() = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsEntityAddressExchangeMaterialsByPackagingMaterialId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of EntityAddressExchangeMaterial)
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PackagingMaterialId() = value
        End With
        Return ListAsEntityAddressExchangeMaterials(filterArgs)
    End Function

    Public Function FetchListForComboControlByPackagingMaterialId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PackagingMaterialId() = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Filters on DeletedDate '&gt;=' alone, with no key condition.
    ''' </summary>
    Public Function EntityAddressExchangeMaterialsByDeletedDate(ByVal value As Date) As IQueryable(Of EntityAddressExchangeMaterial)
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return EntityAddressExchangeMaterials(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsEntityAddressExchangeMaterialsByDeletedDate(ByVal value As Date) As List(Of EntityAddressExchangeMaterial)
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return ListAsEntityAddressExchangeMaterials(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Counts through the base RecordCount using the same key and DeletedDate '&gt;=' filter as the
    ''' list helpers.
    ''' </summary>
    Public Function RecordCountByEntityAddressId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .EntityAddressId() = value
        End With
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByPackagingMaterialId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PackagingMaterialId() = value
        End With
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return RecordCount(filterArgs)
    End Function

#End Region

#Region " Filter Arguments "
    ''' <summary>
    ''' Typed wrapper over the base filter store. Each setter writes an entry keyed by table and
    ''' column with an operator that defaults to '='. Each getter reads the entry back, giving 0 for
    ''' ids, Date.MinValue for dates and Nothing for the stamp when it is unset. The getters ignore
    ''' the operator argument, so .Id("&lt;&gt;") reads the same entry as .Id().
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.EntityAddressExchangeMaterialId, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.EntityAddressExchangeMaterialId, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Property EntityAddressId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Property PackagingMaterialId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackagingMaterialId, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PackagingMaterialId, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Date.MinValue)
            End Get
            Set(ByVal Value As Date)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from and to pair on DeletedDate through the base range helper instead of a single
        ''' operator.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Date.MinValue)
            End Get
            Set(ByVal Value As Date)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal Value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, Value, arithOperator)
            End Set
        End Property

        Public Sub New()
            ' Every new filter starts with the base class's default DeletedDate parameter; most
            ' callers here call ClearFilterParameters before setting their own values.
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub
    End Class
#End Region

#Region " Field Names "
    ''' <summary>
    ''' Column names shared by the filters, the field-name mapping and the data row; Id and
    ''' EntityAddressExchangeMaterialId name the same column.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "EntityAddressExchangeMaterialId"
        Public Const EntityAddressExchangeMaterialId As String = "EntityAddressExchangeMaterialId"
        Public Const EntityAddressId As String = "EntityAddressId"
        Public Const PackagingMaterialId As String = "PackagingMaterialId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        Public Const OpenRecordSelect As String = "SELECT " & _
          " EntityAddressExchangeMaterialId, EntityAddressId, PackagingMaterialId, " & _
           "DeletedDate, CreatedDateTime, ConcurTimeStamp " & _
           "FROM [dbo].[EntityAddressExchangeMaterial]"

        ''' <summary>
        ''' The order matches the columns created in mDataTableInit and the OpenRecordSelect column
        ''' list; GetFieldNames and InitDataRow both use this array.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {FieldNames.EntityAddressExchangeMaterialId, _
                    FieldNames.EntityAddressId, _
                    FieldNames.PackagingMaterialId, _
                    FieldNames.DeletedDate, _
                    FieldNames.CreatedDateTime, _
                    FieldNames.ConcurTimeStamp}
        End Function
    End Class
#End Region
    ''' <summary>
    ''' All four constructors pass straight to the base class; this class's own setup is in
    ''' NewCommon.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' After the base setup, sets the class name used in messages such as DeleteRecord's and turns
    ''' on deleted-date handling.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect

    End Function

    ''' <summary>
    ''' Dictionary form of the row. The setter creates a row if none exists and copies the values
    ''' in. It then sets OldId to the incoming key so the next UPDATE targets it, marks the record
    ''' new only when that key is 0, and derives RecordIsDeleted from DeletedDate. An incoming key
    ''' of 12 gives OldId 12 and a later UPDATE, while key 0 gives an INSERT.
    ''' </summary>
    Public Overrides Property RecordData() As Generic.Dictionary(Of Object, Object)
        Get
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal Value As Generic.Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then
                NewData()
            End If

            RecordDataToDataRow(Value, mDataRow)
            OldId() = Id()
            ' A DBNull key at this point makes CInt throw InvalidCastException.
            mbIsNew = CInt(mDataRow("EntityAddressExchangeMaterialId")) = 0

            RecordIsDeleted = DeletedDate <> Constants.EmptyDateValue

        End Set
    End Property

    ''' <summary>
    ''' Defines the in-memory columns and defaults that every AddNew row and InitDataRow row
    ''' inherits.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        ' Defines the table structure of the underlying datatable variable - mDataTable

        mDataTable = New DataTable

        With mDataTable
            Dim column As DataColumn

            ' Setup/Define columns of the datatable
            column = New DataColumn("EntityAddressExchangeMaterialId", GetType(System.Int32))
            ' A key of 0 means not yet inserted: OpenRecord rejects it and RecordData treats it as
            ' new.
            column.DefaultValue = 0
            .Columns.Add(column)
            column = New DataColumn(DISPLAY_FIELDNAME, GetType(System.Int32))
            ' -1 marks an address not yet chosen; ValidateRecord rejects it, and the EntityAddress
            ' getter answers it with a new blank object.
            column.DefaultValue = -1
            .Columns.Add(column)

            column = New DataColumn("PackagingMaterialId", GetType(System.Int32))
            ' -1 marks a packaging material not yet chosen, handled the same way as the address
            ' key.
            column.DefaultValue = -1
            .Columns.Add(column)

            column = New DataColumn("DeletedDate", GetType(System.DateTime))
            ' Rows that are not deleted hold EmptyDateValue, the value the DeletedDate setter and
            ' RecordData compare against.
            column.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(column)

            column = New DataColumn("CreatedDateTime", GetType(System.DateTime))
            ' There is no default, so the column stays DBNull until AddNew stamps it; the
            ' CreatedDateTime getter maps DBNull to Date.MinValue.
            .Columns.Add(column)
            column = New DataColumn("ConcurTimeStamp", GetType(System.Byte()))
            column.DefaultValue = Nothing
            .Columns.Add(column)
        End With
    End Sub

End Class
