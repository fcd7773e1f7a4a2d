' Declares the contract for a hub through which forms exchange object-change broadcasts, requests
' for objects or data, free-form messages, UI actions, typed notifications and cache control. Most
' members come in pairs: an event and a Sub with the same parameter list, so the arguments given
' to the Sub can be handed unchanged to the event's handlers. Events cannot return values, so
' request events send results back only through their arguments: a ByRef eObject, or an object
' such as a Microsoft.VisualBasic Collection (1-based) that handlers fill. The zalbeRexAction enum
' reduces every change action to one of five values, with many alias names sharing each value.
' Typed notifications use a separate register, deregister and send path keyed by a generic
' notification type.
Imports System.ServiceModel
Imports Microsoft.VisualBasic

''' <summary>
''' A hub for cross-form messages: object changes, requests for objects and data, notifications and
''' cache control.
''' </summary>
Public Interface IObjectEvents


  ''' <summary>
  ''' Used as a 'get' of the containing form for a specific object type.
  ''' If no form is currently open for the specified data object, then the BusinessForm will create a new instance of the associated class and set the data object if it is not currently set
  ''' </summary>
  Event evtRequestObjectData(ObjectType As String, RequestObjectDataType As ObjectDataType, eData As Object)

  ''' <summary>
  ''' Used to broadcast a change in a data object's data.  
  ''' NOTE - Since v4.2.1.4, it is no longer required to fire a ProgramCode.IObjectEvents.ObjectChanged call from within a BusinessObject class
  ''' </summary>
  Event evtObjectChanged(ObjectType As String, Action As zalbeRexAction, Values As Object)

  ''' <summary>
  ''' MessageId is a 64-bit Long, and Message is typed Object, so handlers must test or cast it
  ''' before use and cannot rely on its type from the signature.
  ''' </summary>
  Event evtSendMessage(MessageId As Long, Message As Object)

  ''' <summary>
  ''' Used to populate a collection of (all object names that support Lists are needed) so as to possibly set the CompanyId property on the collection of IDataObjects.
  ''' </summary>
  Event evtRequestListOfIDataObjectNames(datObjectNames As Collection)


  ''' <summary>
  ''' Custom is 0, the default value.
  ''' </summary>
  Enum ObjectDataType
    Custom
    ''' <summary>
    ''' ListDataTable is 1 and GridData is 2, counting up from Custom's implicit 0; inserting a
    ''' member above them would shift these numbers for any code that stores or compares the raw
    ''' integers.
    ''' </summary>
    ListDataTable
    GridData
  End Enum

  ''' <summary>
  ''' Because eObject is ByRef, a handler can hand an object back to the code that raised the event.
  ''' </summary>
  Event evtRequestObject(assemblyName As String, typeName As String, ByRef eObject As Object)

  ''' <summary>
  ''' As with evtRequestObject, handlers run one after another in the order they were added, and
  ''' each sees eObject as the previous one left it. A later handler can therefore overwrite an
  ''' object already supplied. If no handler assigns it, the raiser reads back the value it passed
  ''' in.
  ''' </summary>
  Event evtRequestRadProcessObject(radProcessID As System.Guid, ByRef eObject As Object)

  ''' <summary>
  ''' Undefined is 0, so an action that is never set reads as Undefined.
  ''' </summary>
  Enum zalbeRexAction
    ''' <summary>
    ''' Undefined, Added, Modified, Removed and RemoveAll take the implicit values 0 to 4. Every
    ''' member after RemoveAll is assigned one of the last four, so the enum holds exactly five
    ''' distinct values.
    ''' </summary>
    Undefined
    Added
    Modified
    Removed
    RemoveAll
    ' Other names callers use for Added
    _ADD = Added
    ''' <summary>
    ''' An alias is the same value, not a separate action: Action = zalbeRexAction.Insert is True
    ''' whenever Action holds Added. Turning a value back into a name, as ToString or [Enum].GetName
    ''' do, can return any one of the names sharing it, so code should compare values rather than
    ''' name strings.
    ''' </summary>
    _New = Added
    ACT_INS = Added
    ACTION_ADD = Added
    action_insert = Added
    ActionAdd = Added
    actionAdded = Added
    ActionInsert = Added
    actionNew = Added
    actNew = Added
    Add = Added
    add_item = Added
    add_record = Added
    add_soft = Added
    AddAction = Added
    AddCommitted = Added
    AddedRecord = Added
    AddingNew = Added
    AddNew = Added
    AddNewAction = Added
    AddNewItem = Added
    AddNewRecord = Added
    AddNewRow = Added
    addRec = Added
    AddRecord = Added
    AfterCreate = Added
    aNew = Added
    ANewObjectWasInserted = Added
    atInsert = Added
    BulkInsert = Added
    cAdd = Added
    cbwAdd = Added
    ClientTableAdd = Added
    Copy = Added
    Create = Added
    CreateAction = Added
    Created = Added
    CREATEDNEW = Added
    CREATEED = Added
    CreateNew = Added
    Creating = Added
    DataAdded = Added
    DataCreated = Added
    DataObject_New = Added
    DbInsert = Added
    defNewAction = Added
    eAdd = Added
    eAdded = Added
    ecoInSert = Added
    eCreated = Added
    eInsert = Added
    eNew = Added
    eOnDataSaveInsert = Added
    eRadNew = Added
    eRecordNew = Added
    etAdd = Added
    EventActionInsert = Added
    eventRecordAdded = Added
    include = Added
    iNew = Added
    INS = Added
    Insert = Added
    Insert_ = Added
    InsertAction = Added
    Inserted = Added
    InsertFromForm = Added
    Inserting = Added
    InsertRecord = Added
    itemAdded = Added
    N_New = Added
    ''' <summary>
    ''' New is a Visual Basic keyword, so it has to be bracketed to be used as a member name.
    ''' </summary>
    [New] = Added
    New1 = Added
    New_ = Added
    NEW_RECORD_INSERTED = Added
    NewData = Added
    NewDataObject = Added
    NewItem = Added
    NewItemCreated = Added
    NewObj = Added
    NewObject = Added
    NewRec = Added
    NewRecord = Added
    NewRecordCreated = Added
    NewStatus = Added
    objAdd = Added
    OBJECT_INSERT = Added
    ObjectAdded = Added
    ObjectAddNew = Added
    ObjectCreated = Added
    ObjectInsert = Added
    ObjectInserted = Added
    ObjectNew = Added
    objInserted = Added
    OnAdd = Added
    OnAfterNew = Added
    OnCreated = Added
    OnInsert = Added
    OnNew = Added
    OnSaveRecordInsert = Added
    OpenAndCreated = Added
    OpenNewForm = Added
    raAdded = Added
    rAdd = Added
    rAdded = Added
    raNew = Added
    raOBJECT_ADDED = Added
    rdo_Insert = Added
    record_added = Added
    RecordAdded = Added
    RecordAddNew = Added
    RecordCreate = Added
    RecordCreated = Added
    RecordInserted = Added
    recordNew = Added
    reNew = Added
    rNew = Added
    rNewData = Added
    rNewRecord = Added
    rObjectAdded = Added
    RowAdded = Added
    rsa_Insert = Added
    rsAdd = Added
    rsaObjectInsert = Added
    rsaOnNew = Added
    rSaveNew = Added
    rsCreate = Added
    rsInsert = Added
    saActionInsert = Added
    saAdded = Added
    sachgCreated = Added
    saInsert = Added
    saNew = Added
    Save_Add = Added
    Save_InsertNewRecord = Added
    save_new = Added
    SaveNew = Added
    sIsNew = Added
    SOFT_ADD = Added
    SOFTACTION_ADDED = Added
    SoftActionNew = Added
    softAdd = Added
    softINSERT = Added
    ssItemAdded = Added
    TypeCreate = Added
    VE_INSERT = Added
    xAdd = Added
    zalbeRexActionAdd = Added
    zalbeRexActionCreated = Added
    zalbeRexActionInsert = Added
    zalbeRexAdd = Added
    zalbeRexInsert = Added
    ' Other names callers use for Modified
    _UPDATE = Modified
    ''' <summary>
    ''' These all equal Modified, value 2. In a Select Case over an action, Case Modified and Case
    ''' Update match the same value, so only the first such Case reached ever runs.
    ''' </summary>
    ACT_RENAME = Modified
    actEdit = Modified
    ACTION_UPDATE = Modified
    ActionEdit = Modified
    actionModified = Modified
    actionUpdate = Modified
    aEdit = Modified
    AfterModify = Modified
    AfterUpdate = Modified
    Amended = Modified
    AnExistingObjectWasUpdated = Modified
    aSaved = Modified
    Assign = Modified
    atUpdate = Modified
    aUpdated = Modified
    autoSave = Modified
    BulkUpdate = Modified
    cbwUpdate = Modified
    Change = Modified
    ChangeAction = Modified
    Changed = Modified
    ChangedData = Modified
    ClientTableEdit = Modified
    cUpdate = Modified
    DataObject_Edited = Modified
    DataUpdated = Modified
    DbUpdate = Modified
    defEditAction = Modified
    E_Edit = Modified
    ecoUpdate = Modified
    Edit = Modified
    edit_soft = Modified
    EditCommitted = Modified
    Edited = Modified
    EditExistingRecord = Modified
    editing = Modified
    EditItem = Modified
    editRec = Modified
    EditRecord = Modified
    eModify = Modified
    eOnDataSaveUpdate = Modified
    eRadUpdate = Modified
    eRecordUpdate = Modified
    etUpdate = Modified
    eUpdate = Modified
    eUpdated = Modified
    EventActionUpdate = Modified
    eventRecordUpdated = Modified
    EXISTING_RECORD_UPDATED = Modified
    itemChanged = Modified
    ItemUpdated = Modified
    iUpdate = Modified
    Modify = Modified
    NoteChange = Modified
    OBJECT_UPDATE = Modified
    ObjectChanged = Modified
    ObjectEdited = Modified
    ObjectMaintained = Modified
    ObjectModified = Modified
    ObjectSaved = Modified
    ObjectSaveRecord = Modified
    ObjectUpdate = Modified
    ObjectUpdated = Modified
    ObjUpdate = Modified
    objUpdated = Modified
    OnAfterUpdate = Modified
    OnSaveRecordUpdate = Modified
    OnUpdate = Modified
    OnUpdated = Modified
    OpenAndModified = Modified
    OpenExistingForm = Modified
    raEdit = Modified
    raOBJECT_UPDATED = Modified
    raUpdated = Modified
    rdo_Update = Modified
    record_changed = Modified
    RecordChanged = Modified
    recordEdit = Modified
    RecordModified = Modified
    RecordUpdate = Modified
    RecordUpdated = Modified
    rEdit = Modified
    rEditData = Modified
    reUpdate = Modified
    rObjectChanged = Modified
    RowUpdated = Modified
    rsa_Update = Modified
    rsaObjectUpdate = Modified
    rsaOnUpdate = Modified
    rSaveChanges = Modified
    rsEdit = Modified
    rsModify = Modified
    rsUpdate = Modified
    rUpdate = Modified
    rUpdated = Modified
    rUpdateRecord = Modified
    saActionUpdate = Modified
    sachgChanged = Modified
    saModified = Modified
    saUpdate = Modified
    Save = Modified
    Save_Update = Modified
    Save_UpdateExistingRecord = Modified
    SaveAction = Modified
    Saved = Modified
    SavedRecord = Modified
    SaveEdit = Modified
    SaveRecord = Modified
    SaveUpdate = Modified
    saving = Modified
    savingchanges = Modified
    sIsEdited = Modified
    SOFT_EDIT = Modified
    SOFTACTION_EDITED = Modified
    SoftActionEdit = Modified
    SoftActionUpdate = Modified
    softEdit = Modified
    softUPDATE = Modified
    ssItemChanged = Modified
    TypeEdit = Modified
    UPD = Modified
    Update = Modified
    Update_ = Modified
    update_item = Modified
    update_record = Modified
    UpdateAction = Modified
    Updated = Modified
    UpdateDataObject = Modified
    UpdatedObj = Modified
    UpdatedRecord = Modified
    UpdateItem = Modified
    UpdateObject = Modified
    UpdateRecord = Modified
    UpdateRow = Modified
    UpdateStatus = Modified
    Updating = Modified
    VE_UPDATE = Modified
    xUpdate = Modified
    zalbeRexActionChanged = Modified
    zalbeRexActionEdit = Modified
    zalbeRexActionUpdate = Modified
    zalbeRexUpdate = Modified
    ' Other names callers use for Removed
    _DELETED = Removed
    ''' <summary>
    ''' Removed is 3, so CType(3, zalbeRexAction) is Removed and is equally Delete or Remove;
    ''' nothing in the value records which name the caller used.
    ''' </summary>
    ACT_DEL = Removed
    actDeleteObject = Removed
    ACTION_DELETE = Removed
    actionDelete = Removed
    actionDeleted = Removed
    aDeleted = Removed
    AfterDelete = Removed
    atDelete = Removed
    BulkDelete = Removed
    cbwDelete = Removed
    cDelete = Removed
    ClientTableDelete = Removed
    D_Delete = Removed
    DataDeleted = Removed
    DataObject_Deleted = Removed
    defDeleteAction = Removed
    del = Removed
    Delete = Removed
    Delete_ = Removed
    delete_item = Removed
    delete_record = Removed
    delete_soft = Removed
    DeleteAction = Removed
    DeleteAfterCommit = Removed
    DeleteCommitted = Removed
    Deleted = Removed
    DeleteData = Removed
    DeleteDataObject = Removed
    deletedId = Removed
    DeletedObj = Removed
    DeletedRecord = Removed
    DeleteItem = Removed
    DeleteObject = Removed
    DeletePermanent = Removed
    DeleteRec = Removed
    DeleteRecord = Removed
    DeleteRow = Removed
    DeleteStatus = Removed
    Deleting = Removed
    delRec = Removed
    Destroy = Removed
    ecoDelete = Removed
    eDelete = Removed
    eDeleted = Removed
    eOnDelete = Removed
    eRadDelete = Removed
    eRecordDelete = Removed
    etDelete = Removed
    EventActionDelete = Removed
    eventRecordDeleted = Removed
    evtDataDeleted = Removed
    evtDelete = Removed
    EXISTING_RECORD_DELETED = Removed
    iDelete = Removed
    ItemDeleted = Removed
    kObjectDeleted = Removed
    NotifyOnDelete = Removed
    objDeleted = Removed
    OBJECT_DELETE = Removed
    ObjectDelete = Removed
    ObjectDeleted = Removed
    ObjectDeletedHardDelete = Removed
    ObjectDeleteRecord = Removed
    objRemove = Removed
    OnAfterDelete = Removed
    OnDelete = Removed
    OnDeleted = Removed
    OnDeleteRecord = Removed
    PreDelete = Removed
    raDelete = Removed
    raOBJECT_DELETED = Removed
    rDelete = Removed
    rDeleteAction = Removed
    rDeleted = Removed
    rDeleteData = Removed
    rDeleteRecord = Removed
    rdo_Delete = Removed
    recDeleted = Removed
    record_deleted = Removed
    recordDelete = Removed
    RecordDeleted = Removed
    RecordDeleted2 = Removed
    reDelete = Removed
    Remove = Removed
    rObjectDeleted = Removed
    RowDeleted = Removed
    rs_Action_Delete = Removed
    rsa_Delete = Removed
    rsaObjectDelete = Removed
    rsaOnDelete = Removed
    rsDelete = Removed
    saActionDelete = Removed
    sachgDeleted = Removed
    saDelete = Removed
    saDeleted = Removed
    sIsDeleted = Removed
    SOFT_DELETE = Removed
    SoftActionDelete = Removed
    softDELETE = Removed
    ssItemDeleted = Removed
    TheObjectWasDeleted = Removed
    TotalDelete = Removed
    TypeDelete = Removed
    VE_DELETE = Removed
    xDelete = Removed
    zalbeRexActionDelete = Removed
    zalbeRexDelete = Removed
    zalbeRexObjectDeleted = Removed
    ' Other names callers use for RemoveAll
    aCacheCommitted = RemoveAll
    ''' <summary>
    ''' Everything from here to the end of the enum is RemoveAll, value 4. A handler that reacts to
    ''' RemoveAll therefore also reacts when a caller passes Refresh, Reload, Close, Undelete or any
    ''' other name in this group, and once passed these names cannot be told apart.
    ''' </summary>
    ACT_ROWUPDATE = RemoveAll
    actDataReady = RemoveAll
    CACHE_DROP = RemoveAll
    CacheComitted = RemoveAll
    CacheCommit = RemoveAll
    cacheWasReset = RemoveAll
    Close = RemoveAll
    Closed = RemoveAll
    CloseForms = RemoveAll
    CommitAfterDelete = RemoveAll
    dataCacheChanged = RemoveAll
    Destroyed = RemoveAll
    eChangeMade = RemoveAll
    eEnforcedDelete = RemoveAll
    Enforce = RemoveAll
    EntireTableDeleted = RemoveAll
    eReactivate = RemoveAll
    eReassignPK = RemoveAll
    evtDataRefreshAll = RemoveAll
    evtReadOnlyDB = RemoveAll
    Flagged = RemoveAll
    kObjectAudit = RemoveAll
    Linked = RemoveAll
    MultiSave = RemoveAll
    NotifyOnClose = RemoveAll
    ObjectCacheCommitted = RemoveAll
    ObjectDataChanged = RemoveAll
    ObjectDataReset = RemoveAll
    ObjectRefresh = RemoveAll
    ObjRefresh = RemoveAll
    ParentObjectDelete = RemoveAll
    ProcessAborted = RemoveAll
    Purge = RemoveAll
    raOBJECT_CACHE_COMMIT = RemoveAll
    rCancelled = RemoveAll
    rDataLoaded = RemoveAll
    reactivated = RemoveAll
    reactivateDeleted = RemoveAll
    RecordFetchallDone = RemoveAll
    Refresh = RemoveAll
    RefreshAll = RemoveAll
    RefreshList = RemoveAll
    RefreshLists = RemoveAll
    Reload = RemoveAll
    reloadAll = RemoveAll
    ReloadList = RemoveAll
    Reset = RemoveAll
    Restore = RemoveAll
    Rollback = RemoveAll
    rPurgeAction = RemoveAll
    rVoid = RemoveAll
    sachgUndeleted = RemoveAll
    Selection = RemoveAll
    ssItemEmptied = RemoveAll
    TheObjectsInTableHaveChanged = RemoveAll
    Undelete = RemoveAll
    UpdateGrid = RemoveAll
    ValuesChanged = RemoveAll
  End Enum

  ''' <summary>
  ''' One event carries many kinds of UI action. The kind is selected by the free-form actionKey
  ''' String, with no enum behind it, and value is an untyped Object whose meaning depends on that
  ''' key.
  ''' </summary>
  Event evtUIAction(sender As Object, actionKey As String, value As Object)

  ''' <summary>
  ''' The request details travel in a single DeleteChildRequestArguments object rather than in
  ''' separate parameters, and sender identifies the object that raised the request.
  ''' </summary>
  Event evtDeleteChildRequest(sender As Object, e As DeleteChildRequestArguments)

  ''' <summary>
  ''' Registers the N and handler
  ''' </summary>
  Sub RegisterHandler(Of TNotification As INotification)(handler As INotificationHandler(Of TNotification))

  ''' <summary>
  ''' Deregisters the N and handler
  ''' </summary>
  Sub DeregisterHandler(Of TNotification As INotification)(handler As INotificationHandler(Of TNotification))

  ''' <summary>
  ''' TNotification is inferred from the argument's static type. For example, a notification held in
  ''' a variable declared as INotification infers TNotification = INotification, not the object's
  ''' runtime class. The outcome comes back as an IMethodResult rather than through an event.
  ''' </summary>
  Function SendNotification(Of TNotification As INotification)(notification As TNotification) As IMethodResult

  ''' <summary>
  ''' Mirrors evtRequestObjectData parameter for parameter. eData is passed ByVal, so assigning a
  ''' new object to it inside the implementation cannot reach the caller; only changes made to the
  ''' object it refers to can.
  ''' </summary>
  Sub RequestObjectData(ObjectType As String, RequestObjectDataType As ObjectDataType, eData As Object)

  ''' <summary>
  ''' Action accepts any alias name, so a caller passing zalbeRexAction.Insert arrives here as
  ''' Added. Values is an Object, so one item, a collection or Nothing can all be passed.
  ''' </summary>
  Sub ObjectChanged(ObjectType As String, Action As zalbeRexAction, Values As Object)

  ''' <summary>
  ''' A String argument selects this overload. Any other type selects the Object form below.
  ''' </summary>
  Sub SendMessage(MessageId As Long, Message As String)
  ''' <summary>
  ''' The overload is chosen by static type at compile time. A String held in an Object variable
  ''' comes here, while a literal Nothing goes to the String form, because String is the more
  ''' specific parameter type.
  ''' </summary>
  Sub SendMessage(MessageId As Long, Message As Object)

  ''' <summary>
  ''' Returns a Long, matching the MessageId type used by SendMessage.
  ''' </summary>
  Function RequestMessageID() As Long

  ''' <summary>
  ''' The caller's Collection is passed along to be filled, and nothing is returned.
  ''' </summary>
  Sub RequestListOfIDataObjectNames(datObjectNames As Collection)

  ''' <summary>
  ''' eObject is ByRef, so the implementation may replace the caller's variable. Callers should pass
  ''' a plain variable: with a function result or a parenthesized variable, VB passes a temporary,
  ''' and whatever is assigned to it is lost.
  ''' </summary>
  Sub RequestObject(assemblyName As String, typeName As String, ByRef eObject As Object)

  ''' <summary>
  ''' Follows the same ByRef contract as RequestObject, but the object is looked up by a Guid
  ''' instead of by an assembly name and type name pair.
  ''' </summary>
  Sub RequestRadProcessObject(radProcessID As System.Guid, ByRef eObject As Object)

  ''' <summary>
  ''' Mirrors evtUIAction's parameters, so sender, actionKey and value can be handed on unchanged to
  ''' that event's handlers.
  ''' </summary>
  Sub UIAction(sender As Object, actionKey As String, value As Object)

  ''' <summary>
  ''' Mirrors evtDeleteChildRequest's parameters, so the same DeleteChildRequestArguments instance
  ''' can be passed through to handlers, and any changes they make to it are visible to the caller.
  ''' </summary>
  Sub DeleteChildRequest(sender As Object, e As DeleteChildRequestArguments)

#Region "Form Events"

  ''' <summary>
  ''' The cache Subs take no arguments and return nothing, so through this interface their effect
  ''' can only be observed by reading IsCacheStarted.
  ''' </summary>
  Sub CacheStart()

  Sub CacheDrop()

  ''' <summary>
  ''' CacheCommit and CacheObjectTypeCommit are both parameterless. No object type can be passed to
  ''' CacheObjectTypeCommit through this interface.
  ''' </summary>
  Sub CacheCommit()

  Sub CacheObjectTypeCommit()

  ''' <summary>
  ''' Only a getter is declared, so callers can check whether a cache is started, for example before
  ''' calling CacheCommit or CacheDrop, but cannot set this state through this property.
  ''' </summary>
  ReadOnly Property IsCacheStarted() As Boolean

#End Region


End Interface
