' Keeps one PackrunPackaging record in memory as a single DataRow whose columns and defaults come
' from mDataTableInit, and whose typed properties read and write that row. AddNew, Clone,
' OpenRecord and the RecordData setter set mDataRow together with the mbIsNew and OldId flags, and
' SaveRecord and DeleteRecord rely on those flags. A local save validates first, checks the stored
' timestamp, then runs an INSERT or UPDATE built here and copies the new id and timestamp back
' into the row. The list and fetch methods build their SELECT text and WHERE clause here and hand
' both to base helpers. Most of those methods start from a new FilterArguments, whose constructor
' adds a default DeletedDate parameter.
Imports System.Data.Common
Imports System.Text
Imports Torvovia.Interfaces
Imports System.Data
Imports Torvovia.Core
Imports System.ComponentModel.DataAnnotations

''' <summary>
''' One row of [dbo].[PackrunPackaging] held in mDataRow. Properties read and write that row
''' directly, and related records load lazily by their foreign keys. Saves use ConcurTimeStamp
''' for optimistic concurrency. Direct and WebCalypso clients route saves, deletes,
''' ListAsDataTable and the generic operations through DalvaVanProvider instead of local SQL.
''' </summary>
<System.Runtime.Serialization.DataContractAttribute()>
Public Class PackrunPackaging
    Inherits BaseBusinessClass

    ''' <summary>
    ''' Column name of PackagingMaterialId. It is reused as the find and display member, the first
    ''' INSERT column, a parameter name and a filter key, so changing it changes all of these
    ''' together.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "PackagingMaterialId"
    ''' <summary>
    ''' Copied into ClassNameAsWords by NewCommon and used directly in the generic delete error
    ''' text.
    ''' </summary>
    Public Const ClassNameToText As String = "Packrun Packaging"
    Public Const TABLE_NAME As String = "[dbo].[PackrunPackaging]"

    ''' <summary>
    ''' Cache for the navigation properties below. Each object is kept while its ID still equals the
    ''' matching foreign-key column, is reset with AddNew when the key is -1, and is reopened when
    ''' the key differs.
    ''' </summary>
    Private _packagingMaterial As PackagingMaterial
    Private _packagingMaterialInventory As PackagingMaterialInventory
    Private _packagingLocation As PackagingLocation
    Private _packrun As Packrun


    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Added by ValidateRecordUsingDatabase under the field key ConcurTimeStamp. A stale edit
    ''' therefore comes back as a validation error, not as a ConcurrencyError status.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' Default query for the local path of ListAsDataTable. It returns the numeric material id
    ''' under the caption [Packaging Material], not a description. The ORDER BY text is kept
    ''' separate so that it can go to CreateCommand next to the WHERE text built from the filter.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT PackrunPackagingId, PackagingMaterialId As [Packaging Material] FROM [dbo].[PackrunPackaging]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PackagingMaterialId"

    ''' <summary>
    ''' Returns the nested FilterArguments, so code that only knows the base type still gets a
    ''' filter whose constructor has already added the default DeletedDate parameter.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New PackrunPackaging.FilterArguments
    End Function

    ''' <summary>
    ''' Maps a property's MemberInfo name to its column for filter expressions. ID maps to the key
    ''' column PackrunPackagingId, and each other listed property maps to a column of the same name.
    ''' Any other name, including a navigation property such as Packrun or PackagingMaterial, throws
    ''' NotSupportedException, so an unsupported filter fails instead of being silently dropped.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return "PackrunPackagingId"
            Case "PackagingMaterialId"
                Return DISPLAY_FIELDNAME
            Case "PackagingMaterialInventoryId"
                Return "PackagingMaterialInventoryId"
            Case "PackagingLocationId"
                Return "PackagingLocationId"
            Case "Qty"
                Return "Qty"
            Case "Exported"
                Return "Exported"
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case "PackrunId"
                Return "PackrunId"
            Case "Committed"
                Return "Committed"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function


    ''' <summary>
    ''' Returns False, which turns off the base class's generic UI for this type.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Delegates to UniqueDescription, so a list that shows the object as text shows its material
    ''' id number, for example "42", not a material description.
    ''' </summary>
    Public Overrides Function toString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Only PackagingMaterialId goes into the text. A row just made by AddNew, whose material
    ''' column still holds the default -1, therefore gives "-1".
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim s As New StringBuilder
            If s.Length > 0 Then s.Append(", ")
            s.Append(PackagingMaterialId.ToString)
            Return s.ToString
        End Get
    End Property
    ''' <summary>
    ''' FindMember and DisplayMember name the material id column, while PrimaryKeyFieldName and
    ''' ValueMember name PackrunPackagingId. Bound lists therefore carry the row key as the value
    ''' and show the material id.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "PackrunPackagingId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "PackrunPackagingId"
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
    ''' Reads the key column and returns 0 when it is DBNull. mDataTableInit also defaults this
    ''' column to 0, so a new row and a null key both read as 0, and OpenRecord and DeleteRecord
    ''' reject 0 as "not specified". Setting Nothing or DBNull stores DBNull.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow.Item("PackrunPackagingId")) Then
                Return 0
            Else
                Return mDataRow.Item("PackrunPackagingId")
            End If
        End Get
        Set(ByVal Value As Object)
            If (Value Is Nothing) OrElse (IsDBNull(Value)) Then
                mDataRow.Item("PackrunPackagingId") = DBNull.Value
            Else
                mDataRow.Item("PackrunPackagingId") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The getter converts the row item to Integer, so it relies on the column holding a number.
    ''' Rows made by mDataTableInit default it to -1, and ValidateRecord only rejects 0.
    ''' </summary>
    <System.ComponentModel.DisplayName("Packaging Material")>
    <RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)>
    <Required(ErrorMessage:="Packaging Material is required")>
    <UIHint("DDLPackagingMaterials")>
    <RadListFilterAttribute(True, 0)>
    Public Property PackagingMaterialId() As Integer
        Get
            Return mDataRow.Item(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal Value As Integer)
            mDataRow.Item(DISPLAY_FIELDNAME) = Value
        End Set
    End Property

    ''' <summary>
    ''' Loads the related material on demand. The first read creates a PackagingMaterial on the same
    ''' system arguments and transaction and calls AddNew. After that, a mismatch between its ID and
    ''' PackagingMaterialId leads to AddNew when the key is -1, or to OpenRecord otherwise. For
    ''' example, changing the key from 5 to 7 makes the next read open record 7. ValidateRecord
    ''' reads BatchTracking and LocationTracking through this property.
    ''' </summary>
    Public ReadOnly Property PackagingMaterial() As PackagingMaterial
        Get
            If _packagingMaterial Is Nothing Then
                _packagingMaterial = New PackagingMaterial(mSysArgs, mDbTransaction)
                _packagingMaterial.AddNew()
            End If
            With _packagingMaterial
                If .ID <> PackagingMaterialId Then
                    If PackagingMaterialId = -1 Then
                        .AddNew()
                    Else
                        Dim r As IMethodResult = .OpenRecord(PackagingMaterialId)
                        If r.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The cache is cleared before throwing, so the next read builds a new
                            ' object instead of reusing one that failed to open. The
                            ' ApplicationException carries the related class name and the open
                            ' error.
                            _packagingMaterial = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & r.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _packagingMaterial
        End Get
    End Property

    ''' <summary>
    ''' Same storage pattern as PackagingMaterialId. The -1 default lets the lazy property below
    ''' tell "no inventory chosen" apart from an id it must open.
    ''' </summary>
    <System.ComponentModel.DisplayName("Packaging Material Inventory")>
    <RadPropertyKey(TABLE_NAME, "PackagingMaterialInventoryId")>
    <Required(ErrorMessage:="Packaging Material Inventory is required")>
    <UIHint("DDLPackagingMaterialInventorys")>
    <RadListFilterAttribute(True, 0)>
    Public Property PackagingMaterialInventoryId() As Integer
        Get
            Return mDataRow.Item("PackagingMaterialInventoryId")
        End Get
        Set(ByVal Value As Integer)
            mDataRow.Item("PackagingMaterialInventoryId") = Value
        End Set
    End Property

    ''' <summary>
    ''' Same on-demand load as PackagingMaterial, keyed by PackagingMaterialInventoryId. It throws
    ''' ApplicationException when that inventory record cannot be opened.
    ''' </summary>
    Public ReadOnly Property PackagingMaterialInventory() As PackagingMaterialInventory
        Get
            If _packagingMaterialInventory Is Nothing Then
                _packagingMaterialInventory = New PackagingMaterialInventory(mSysArgs, mDbTransaction)
                _packagingMaterialInventory.AddNew()
            End If
            With _packagingMaterialInventory
                If .ID <> PackagingMaterialInventoryId Then
                    If PackagingMaterialInventoryId = -1 Then
                        .AddNew()
                    Else
                        Dim r As IMethodResult = .OpenRecord(PackagingMaterialInventoryId)
                        If r.Result <> IMethodResult.MethodResultStatus.Success Then
                            _packagingMaterialInventory = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & r.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _packagingMaterialInventory
        End Get
    End Property

    ''' <summary>
    ''' Once Exported or Committed is True, ValidateRecord rejects changes to this column together
    ''' with PackagingMaterialInventoryId.
    ''' </summary>
    <System.ComponentModel.DisplayName("Packaging Location")>
    <RadPropertyKey(TABLE_NAME, "PackagingLocationId")>
    <Required(ErrorMessage:="Packaging Location is required")>
    <UIHint("DDLPackagingLocations")>
    <RadListFilterAttribute(True, 0)>
    Public Property PackagingLocationId() As Integer
        Get
            Return mDataRow.Item("PackagingLocationId")
        End Get
        Set(ByVal Value As Integer)
            mDataRow.Item("PackagingLocationId") = Value
        End Set
    End Property

    ''' <summary>
    ''' Same on-demand load, keyed by PackagingLocationId and sharing this object's transaction, so
    ''' reads inside a transaction see its uncommitted rows.
    ''' </summary>
    Public ReadOnly Property PackagingLocation() As PackagingLocation
        Get
            If _packagingLocation Is Nothing Then
                _packagingLocation = New PackagingLocation(mSysArgs, mDbTransaction)
                _packagingLocation.AddNew()
            End If
            With _packagingLocation
                If .ID <> PackagingLocationId Then
                    If PackagingLocationId = -1 Then
                        .AddNew()
                    Else
                        Dim r As IMethodResult = .OpenRecord(PackagingLocationId)
                        If r.Result <> IMethodResult.MethodResultStatus.Success Then
                            _packagingLocation = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & r.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _packagingLocation
        End Get
    End Property

    ''' <summary>
    ''' ValidateRecord compares Qty with Nothing, which for Integer means 0. A quantity of 0 is
    ''' rejected, while negative values pass that check.
    ''' </summary>
    <System.ComponentModel.DisplayName("Qty")>
    <RadPropertyKey(TABLE_NAME, "Qty")>
    <Required(ErrorMessage:="Qty is required")>
    Public Property Qty() As Integer
        Get
            Return mDataRow.Item("Qty")
        End Get
        Set(ByVal Value As Integer)
            mDataRow.Item("Qty") = Value
        End Set
    End Property

    ''' <summary>
    ''' Exported and Committed are checked together in ValidateRecord. Either one being True blocks
    ''' edits to inventory or location.
    ''' </summary>
    <System.ComponentModel.DisplayName("Exported")>
    <RadPropertyKey(TABLE_NAME, "Exported")>
    <UIHint("CheckBox")>
    Public Property Exported() As Boolean
        Get
            Return mDataRow.Item("Exported")
        End Get
        Set(ByVal Value As Boolean)
            mDataRow.Item("Exported") = Value
        End Set
    End Property

    ''' <summary>
    ''' The setter turns Nothing (DateTime.MinValue) into Constants.EmptyDateValue and then sets
    ''' RecordIsDeleted to whether the value differs from that empty value. After any set through
    ''' this property, the flag and the column agree.
    ''' </summary>
    <System.ComponentModel.DisplayName("Deleted Date")>
    <RadPropertyKey(TABLE_NAME, "DeletedDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As DateTime
        Get
            Return mDataRow.Item("DeletedDate")
        End Get
        Set(ByVal Value As DateTime)
            If Value = Nothing Then Value = Constants.EmptyDateValue
            Me.RecordIsDeleted = (Value <> Constants.EmptyDateValue)
            mDataRow.Item("DeletedDate") = Value
        End Set
    End Property

    ''' <summary>
    ''' Read-only. A DBNull column gives Nothing, that is DateTime.MinValue. AddNew stamps
    ''' DateTime.Now locally, but the INSERT built by CreateInsertDbCommand does not include this
    ''' column, so that local stamp is not what gets stored.
    ''' </summary>
    <System.ComponentModel.DisplayName("Created Date Time")>
    <RadPropertyKey(TABLE_NAME, "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            If IsDBNull(mDataRow.Item("CreatedDateTime")) Then
                Return Nothing
            Else
                Return mDataRow.Item("CreatedDateTime")
            End If
        End Get
    End Property

    <System.ComponentModel.DisplayName("Concur Time Stamp")>
    <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow.Item("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return mDataRow.Item("ConcurTimeStamp")
            End If
        End Get
        Set(ByVal Value As Byte())
            mDataRow.Item("ConcurTimeStamp") = Value
        End Set
    End Property

    ''' <summary>
    ''' Foreign key to the packrun. The column default is -1, and ValidateRecord only rejects 0, so
    ''' -1 passes that check.
    ''' </summary>
    <System.ComponentModel.DisplayName("Packrun")>
    <RadPropertyKey(TABLE_NAME, "PackrunId")>
    <Required(ErrorMessage:="Packrun is required")>
    <UIHint("DDLPackruns")>
    <RadListFilterAttribute(True, 0)>
    Public Property PackrunId() As Integer
        Get
            Return mDataRow.Item("PackrunId")
        End Get
        Set(ByVal Value As Integer)
            mDataRow.Item("PackrunId") = Value
        End Set
    End Property

    ''' <summary>
    ''' On-demand load of the parent packrun, built like the other navigation properties. It opens
    ''' the record again only when PackrunId no longer matches the cached object's ID.
    ''' </summary>
    Public ReadOnly Property Packrun() As Packrun
        Get
            If _packrun Is Nothing Then
                _packrun = New Packrun(mSysArgs, mDbTransaction)
                _packrun.AddNew()
            End If
            With _packrun
                If .ID <> PackrunId Then
                    If PackrunId = -1 Then
                        .AddNew()
                    Else
                        Dim r As IMethodResult = .OpenRecord(PackrunId)
                        If r.Result <> IMethodResult.MethodResultStatus.Success Then
                            _packrun = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & r.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _packrun
        End Get
    End Property

    ''' <summary>
    ''' A True value here, read together with Exported, makes ValidateRecord refuse changes to
    ''' PackagingMaterialInventoryId or PackagingLocationId, including changes made in the same edit
    ''' that sets it.
    ''' </summary>
    <System.ComponentModel.DisplayName("Committed")>
    <RadPropertyKey(TABLE_NAME, "Committed")>
    <UIHint("CheckBox")>
    Public Property Committed() As Boolean
        Get
            Return mDataRow.Item("Committed")
        End Get
        Set(ByVal Value As Boolean)
            mDataRow.Item("Committed") = Value
        End Set
    End Property

    ''' <summary>
    ''' Puts a new row in mDataRow and clears the new-record state. mbIsNew True makes
    ''' SaveRecordDbCommandCreate choose the INSERT, and OldId 0 leaves no earlier key to update.
    ''' CreatedDateTime and DeletedDate are set explicitly. The cached related objects are kept, but
    ''' their properties compare IDs on the next read and reset or reopen as needed.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow.Item("CreatedDateTime") = DateTime.Now
        mDataRow.Item("DeletedDate") = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps every field value but zeroes the key and OldId and marks the row new, so the next save
    ''' inserts a copy under a new identity. The old ConcurTimeStamp stays in the row, but the
    ''' insert marks that parameter as Output, so the old value is not sent.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow.Item("PackrunPackagingId") = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull returns False without a query. Any other value is converted with CType to an Id "="
    ''' condition, so a value that cannot convert to Integer throws. The filter also carries
    ''' whatever the FilterArguments constructor added.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then Return False

        Dim aA As PackrunPackaging.FilterArguments = New PackrunPackaging.FilterArguments
        With aA
            .ClearFilterParameters()
            .Id("=") = CType(value, Integer)
        End With
        Return RecordExists(aA)
    End Function

    ''' <summary>
    ''' Builds a throwaway PackrunPackaging only to get a blank row shaped by its mDataTable. That
    ''' row, the full FieldNames list and the caller's row go to the base overload. The caller's row
    ''' is passed ByRef, so the overload may replace it.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        Dim d As System.Data.DataRow
        With New PackrunPackaging(mSysArgs, mDbTransaction)
            d = .mDataTable.NewRow
        End With
        InitDataRow(dataRow, d, PackrunPackaging.FieldNames.ToArray)
    End Sub

    Public Overloads Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    ''' <summary>
    ''' Returns the eleven column names from FieldNames.ToArray, the same columns, in the same
    ''' order, that GetOpenRecordSelect selects.
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()
        Return PackrunPackaging.FieldNames.ToArray
    End Function

    ''' <summary>
    ''' CType turns Nothing into 0, so both 0 and Nothing return InvalidArguments without a query,
    ''' and a string such as "12" opens record 12. A nonzero id becomes an Id "=" filter, and
    ''' OpenRecordByFilterArguments then fills this instance's row.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As Torvovia.Interfaces.IMethodResult
        If CType(value, Integer) = 0 Then
            Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.InvalidArguments, "Unable to open record where Id has not been specified.")
        Else
            Dim aA As PackrunPackaging.FilterArguments = New PackrunPackaging.FilterArguments
            With aA
                .ClearFilterParameters()
                .Id("=") = CType(value, Integer)
            End With
            Return OpenRecordByFilterArguments(aA)
        End If
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function


    Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' The action is chosen once from mbIsNew, Add for a new row and Change otherwise. The same
    ''' value goes to the broadcast on both paths and to SaveRecordAudit on the local path.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim r As Torvovia.Interfaces.IMethodResult = New Torvovia.Core.MethodResult
        Dim zalberex As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            zalberex = IObjectEvents.zalbeRexAction.Add
        Else
            zalberex = IObjectEvents.zalbeRexAction.Change
        End If
        ' Direct and WebCalypso clients hand the whole save to DalvaVanProvider. On that path
        ' the local validation, concurrency check, audit and state reset below do not run.
        ' Every other client type writes through SQL built in this class.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Direct, ISystemArguments.ClientTypeIndex.WebCalypso
                Dim saveResult As New Torvovia.Core.MethodResult
                With saveResult
                    If mSysArgs.DalvaVanProvider.SaveRecordData(Me, .ErrorMessage) Then
                        If broadCastEvents Then BroadCast(zalberex, ID)
                        .Result = IMethodResult.MethodResultStatus.Success
                    Else
                        .Result = IMethodResult.MethodResultStatus.Failure
                    End If
                    Return saveResult
                End With
            Case Else
                ' Reset first, so after this call ReOpenRequired is True only when the write below
                ' changed no rows.
                ReOpenRequired = False
                ' Field errors and the database timestamp check go into one list. If that list has
                ' any entries, a result built from it is returned before any write. The timestamp
                ' check queries by OldId, which is 0 for a new row.
                Dim errors As List(Of Torvovia.Interfaces.IValidateRecordResult) = ValidateRecord()
                ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then
                    Return New Torvovia.Core.MethodResult(errors)
                ElseIf Not HasChanges Then
                    Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.Success)
                Else
                    Try
                        Dim myDbCommand As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, (mbIsNew))
                        ' Zero affected rows means the UPDATE found no row with both OldId and the
                        ' timestamp that was read, because another save changed it or the row is
                        ' gone. The row keeps its unsaved values, and ReOpenRequired tells the
                        ' caller to reload before trying again.
                        If ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                            ReOpenRequired = True
                            Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
                        Else
                            ' For an insert, ReturnId carries SCOPE_IDENTITY from the batch. For
                            ' any successful write, the timestamp output replaces the row's copy,
                            ' so the next update compares against the version just written.
                            If mbIsNew Then mDataRow.Item("PackrunPackagingId") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                            If "ConcurTimeStamp".Length > 0 Then mDataRow.Item("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
                        End If
                        ' SaveRecordAudit runs while the DataRow still holds its pending changes,
                        ' and AcceptChanges clears them afterwards. OldId then takes the saved ID,
                        ' so a later UPDATE binds WhereId and the timestamp check to this row.
                        SaveRecordAudit(zalberex)
                        mDataRow.AcceptChanges()
                        If broadCastEvents Then BroadCast(zalberex, ID)
                        OldId = ID
                        mbIsNew = False
                        r.Result = IMethodResult.MethodResultStatus.Success
                    Catch ex As Exception
                        r = New Torvovia.Core.MethodResult("Error Saving Packrun Packaging", ex)
                    End Try
                    Return r
                End If
        End Select
    End Function

    ''' <summary>
    ''' On the local path, each checked id that matches no existing row gets AddNew and
    ''' SaveRecord(False), with no broadcast. Each unchecked id that does exist is deleted by filter
    ''' with ignoreWarnings True. The first failing save or delete is returned at once, so items
    ''' handled before it stay saved or deleted.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As Torvovia.Interfaces.IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As Torvovia.Interfaces.IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Direct, ISystemArguments.ClientTypeIndex.WebCalypso
                Dim saveResult As New Torvovia.Core.MethodResult
                With saveResult
                    If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, .ErrorMessage) Then
                        .Result = IMethodResult.MethodResultStatus.Success
                    Else
                        .Result = IMethodResult.MethodResultStatus.Failure
                    End If
                    Return saveResult
                End With
            Case Else
                Dim thisparentId As Integer = CInt(parentId)
                Dim filterArgs As PackrunPackaging.FilterArguments = New PackrunPackaging.FilterArguments
                With filterArgs
                    For i As Integer = 0 To checkedValues.Length - 1
                        ' Each array element is converted implicitly to Integer. The same filter
                        ' object is reused, so ClearFilterParameters runs before each id to drop
                        ' the previous condition.
                        Dim thisId As Integer = checkedValues(i)
                        .ClearFilterParameters()
                        .Id("=") = thisId

                        If Not RecordExists(filterArgs) Then
                            AddNew()
                            Dim [oR] As IMethodResult = SaveRecord(False)
                            If [oR].Result <> IMethodResult.MethodResultStatus.Success Then Return [oR]
                        End If
                    Next i
                    For i As Integer = 0 To unCheckedValues.Length - 1
                        Dim thisId As Integer = unCheckedValues(i)
                        .ClearFilterParameters()
                        .Id("=") = thisId
                        If RecordExists(filterArgs) Then
                            ' EnforceDelete is set on this instance and is not reset here, so it
                            ' stays True for later deletes made through the same object.
                            EnforceDelete = True
                            Dim [oR] As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If [oR].Result <> IMethodResult.MethodResultStatus.Success Then Return [oR]
                        End If
                    Next i
                End With

                Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.Success)
        End Select

    End Function

    Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The SQL is chosen by mbIsNew, while the timestamp parameter direction follows bIsInsert.
    ''' SaveRecord passes mbIsNew for both, which keeps an INSERT paired with an Output timestamp
    ''' and an UPDATE paired with InputOutput.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim myDbCommand As System.Data.Common.DbCommand
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function

    ''' <summary>
    ''' Sends eight columns and leaves the identity key, CreatedDateTime and ConcurTimeStamp to the
    ''' database. The SELECT in the same batch reads SCOPE_IDENTITY and that row's new timestamp
    ''' into the ReturnId and ConcurTimeStamp output parameters.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim s As New StringBuilder
        s.Append("INSERT INTO [dbo].[PackrunPackaging](")
        s.Append(DISPLAY_FIELDNAME)
        s.Append(", PackagingMaterialInventoryId")
        s.Append(", PackagingLocationId")
        s.Append(", Qty")
        s.Append(", Exported")
        s.Append(", DeletedDate")
        s.Append(", PackrunId")
        s.Append(", Committed")
        s.Append(") VALUES(")
        s.Append(" @PackagingMaterialId")
        s.Append(", @PackagingMaterialInventoryId")
        s.Append(", @PackagingLocationId")
        s.Append(", @Qty")
        s.Append(", @Exported")
        s.Append(", @DeletedDate")
        s.Append(", @PackrunId")
        s.Append(", @Committed")
        s.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackrunPackaging] WHERE PackrunPackagingId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(s.ToString)
    End Function

    ''' <summary>
    ''' The SET list comes from SaveRecordUpdateSQLGet. The WHERE clause needs both OldId and the
    ''' timestamp read earlier. For example, if row 12 was read with T1 and another user's save made
    ''' it T2, this UPDATE matches nothing and SaveRecord reports ConcurrencyError. WhereId is bound
    ''' to OldId, not to the current ID.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim s As New StringBuilder
        s.Append("UPDATE [dbo].[PackrunPackaging] SET ")
        s.Append(SaveRecordUpdateSQLGet)
        s.Append(" WHERE PackrunPackagingId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        s.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackrunPackaging] WHERE PackrunPackagingId=@WhereId")
        Dim myDbCommand As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(s.ToString)
        myDb.AddInParameter(myDbCommand, "WhereId", System.Data.DbType.Int32, OldId)
        Return myDbCommand
    End Function

    ''' <summary>
    ''' Field parameters are bound by name from the current property values, and DeletedDate is sent
    ''' as stored, so live rows keep the empty date value. The command is cast to SqlCommand to add
    ''' the typed binary timestamp, so this works only with a SqlClient command. ReturnId is always
    ''' added as an Int32 output.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, System.Data.DbType.Int32, PackagingMaterialId)
        myDb.AddInParameter(myDbCommand, "PackagingMaterialInventoryId", System.Data.DbType.Int32, PackagingMaterialInventoryId)
        myDb.AddInParameter(myDbCommand, "PackagingLocationId", System.Data.DbType.Int32, PackagingLocationId)
        myDb.AddInParameter(myDbCommand, "Qty", System.Data.DbType.Int32, Qty)
        myDb.AddInParameter(myDbCommand, "Exported", System.Data.DbType.Boolean, Exported)
        myDb.AddInParameter(myDbCommand, "DeletedDate", System.Data.DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, "PackrunId", System.Data.DbType.Int32, PackrunId)
        myDb.AddInParameter(myDbCommand, "Committed", System.Data.DbType.Boolean, Committed)
        Dim parameterTimeStamp As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", System.Data.SqlDbType.Binary, 14)
        If bIsInsert Then
            parameterTimeStamp.Direction = System.Data.ParameterDirection.Output
        Else
            parameterTimeStamp.Direction = ParameterDirection.InputOutput
            parameterTimeStamp.Value = ConcurTimeStamp
        End If
        myDb.AddOutParameter(myDbCommand, "ReturnId", System.Data.DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Rejects an edit before writing when the stored timestamp has already moved. The WHERE clause
    ''' in the UPDATE still covers a change made between this check and the write.
    ''' </summary>
    Protected Overridable Overloads Sub ValidateRecordUsingDatabase(ByVal errors As List(Of Torvovia.Interfaces.IValidateRecordResult))
        If Not IsTimeStampCurrent() Then
            errors.Add(New Torvovia.Core.ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' Builds an Id "=" OldId plus ConcurTimeStamp "=" filter from the in-memory values and lets
    ''' the base overload decide whether a matching row exists.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then Return True
        Dim aA As PackrunPackaging.FilterArguments = New PackrunPackaging.FilterArguments
        With aA
            .ClearFilterParameters()
            .Id("=") = OldId
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(aA)
    End Function

    ''' <summary>
    ''' value.Equals(0) is True only for a boxed Integer zero. A Long 0 or the string "0" passes
    ''' this guard and goes on to OpenRecord, where CType turns it into 0 and returns
    ''' InvalidArguments. Equals is called on value itself, so value must not be Nothing.
    ''' </summary>
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        If value.Equals(0) Then Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.InvalidArguments, "Unable to delete " & ClassNameAsWords & " & record where PackrunPackagingId has not been specified.")
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Direct, ISystemArguments.ClientTypeIndex.WebCalypso
                Dim deleteResult As Torvovia.Interfaces.IMethodResult = New Torvovia.Core.MethodResult
                With deleteResult
                    If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, .ErrorMessage) Then
                        If broadCastEvents Then BroadCast(IObjectEvents.zalbeRexAction.Delete, value)
                        .Result = IMethodResult.MethodResultStatus.Success
                    Else
                        .Result = IMethodResult.MethodResultStatus.Failure
                    End If
                    Return deleteResult
                End With
            Case Else
                Try
                    ' OpenRecord loads the target into this instance, replacing mDataRow, so
                    ' afterwards the object holds the row that was deleted or skipped.
                    Dim myMethodResult As Torvovia.Interfaces.IMethodResult = OpenRecord(value)

                    ' A row whose DeletedDate is earlier than the server date counts as already
                    ' deleted and returns Success with no further work, unless EnforceDelete is
                    ' set. The server date is read inside the current transaction.
                    If myMethodResult.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                        Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If

                    If myMethodResult.Result <> IMethodResult.MethodResultStatus.Success Then Return (myMethodResult)

                    ' DeleteRecordOK is always called with warnings ignored. The caller's
                    ' ignoreWarnings flag reaches only DeleteChildren.
                    myMethodResult = DeleteRecordOK(value, True)
                    If myMethodResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then Return (myMethodResult)
                    myMethodResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If myMethodResult.Result <> IMethodResult.MethodResultStatus.Success Then Return (myMethodResult)

                    Dim aA As New PackrunPackaging.FilterArguments()
                    With aA
                        .ClearFilterParameters()
                        .Id("=") = value
                    End With
                    ' The delete command comes from CreateDeleteDbCommand with a single Id
                    ' condition, and its affected-row count is not examined. RecordIsDeleted, the
                    ' delete audit and the broadcast follow, in that order.
                    Using myDbCommand As System.Data.Common.DbCommand = CreateDeleteDbCommand(aA)
                        ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                    End Using
                    RecordIsDeleted = True
                    DeleteRecordAudit()
                    If broadCastEvents Then BroadCast(IObjectEvents.zalbeRexAction.Delete, value)
                    Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.Success)
                Catch ex As Exception
                    ' SQL Server error 547 is turned into the message built by
                    ' CreateForeignKeyConstraintErrorMessage. Any other exception gets a generic
                    ' message that names ClassNameToText and includes the exception text.
                    If TypeOf (ex) Is System.Data.SqlClient.SqlException Then
                        If CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then 'Foreign Key Violation
                            Return New Torvovia.Core.MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        End If
                    End If
                    Return New Torvovia.Core.MethodResult("Error Deleting '" & ClassNameToText & "' Record: " & ex.Message, ex)
                End Try
        End Select
    End Function

    ''' <summary>
    ''' On the provider path, DalvaVanProvider fills ErrorMessage and WarningMessage through ByRef
    ''' arguments, and a refusal maps to InvalidArguments. The local path adds no rules of its own:
    ''' it returns r as it is when r already has error text, returns Success when warnings are
    ''' ignored, returns r when it has warning text, and otherwise marks r as Success.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim r As New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.InvalidArguments)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Direct, ISystemArguments.ClientTypeIndex.WebCalypso
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, r.ErrorMessage, r.WarningMessage, ignoreWarnings) Then
                    r.Result = IMethodResult.MethodResultStatus.Success
                Else
                    r.Result = IMethodResult.MethodResultStatus.InvalidArguments
                End If
                Return r
            Case Else
                Dim className As String = ClassNameAsWords

                If Len(r.ErrorMessage) > 0 Then Return r
                If ignoreWarnings Then Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
                If Len(r.WarningMessage) > 0 Then Return r

                r.Result = IMethodResult.MethodResultStatus.Success
                Return r
        End Select
    End Function

    ''' <summary>
    ''' Passes a fresh PackrunPackaging built from the system arguments alone, without this
    ''' instance's transaction, to the base overload that deletes the listed ids.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As Torvovia.Interfaces.IMethodResult
        Return Me.DeleteRecordsByIds(New PackrunPackaging(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function


    ''' <summary>
    ''' Uses a new filter that has no conditions beyond what the FilterArguments constructor adds,
    ''' with no broadcast and with warnings respected.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult
        Dim aA As New PackrunPackaging.FilterArguments
        Return DeleteRecordsByFilterArguments(aA, False, False)
    End Function

    ''' <summary>
    ''' Removes nothing and returns Success. DeleteRecord calls it after DeleteRecordOK and before
    ''' the row delete, so an override here would run at that point.
    ''' </summary>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Try
        Catch ex As Exception
            Return New Torvovia.Core.MethodResult("Error deleting child records for Packrun Packaging", ex)
        End Try
        Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
    End Function

    ''' <summary>
    ''' When EnforceDelete is set, ClearFilterParameters runs on the new filter before the caller
    ''' adds its foreign-key condition. An enforced delete therefore does not keep the parameter the
    ''' constructor added.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As PackrunPackaging.FilterArguments
        Dim filterArgs As New PackrunPackaging.FilterArguments()

        If Me.EnforceDelete = True Then
            filterArgs.ClearFilterParameters()
        End If

        Return filterArgs
    End Function


    ''' <summary>
    ''' Each DeleteRecordsBy method adds one foreign-key equality to the filter from
    ''' GetDeleteFilterArguments and passes its broadcast and warning flags straight to
    ''' DeleteRecordsByFilterArguments.
    ''' </summary>
    Public Function DeleteRecordsByPackagingMaterialId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As PackrunPackaging.FilterArguments = GetDeleteFilterArguments()
        filterArgs.PackagingMaterialId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByPackagingMaterialInventoryId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As PackrunPackaging.FilterArguments = GetDeleteFilterArguments()
        filterArgs.PackagingMaterialInventoryId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByPackagingLocationId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As PackrunPackaging.FilterArguments = GetDeleteFilterArguments()
        filterArgs.PackagingLocationId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByPackrunId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As PackrunPackaging.FilterArguments = GetDeleteFilterArguments()
        filterArgs.PackrunId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function


    ''' <summary>
    ''' Works on a separate instance opened in the same transaction, so this object's own row is not
    ''' changed. The captured date is the old DeletedDate minus one minute; for example, 10:30
    ''' becomes 10:29. Clearing DeletedDate through its setter also clears RecordIsDeleted. A failed
    ''' open or save throws ApplicationException, and ReActivateChildRecords is called only after a
    ''' successful save.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If "DeletedDate".Length = 0 Then Exit Sub
        Dim oPackrunPackaging As New PackrunPackaging(mSysArgs, mDbTransaction)
        Dim currentDeletedDate As System.DateTime
        Dim [oR] As IMethodResult
        [oR] = oPackrunPackaging.OpenRecord(value)
        If [oR].Result <> IMethodResult.MethodResultStatus.Success Then

            Throw New System.ApplicationException([oR].ErrorMessage)
        End If
        currentDeletedDate = oPackrunPackaging.DeletedDate.AddMinutes(-1)
        oPackrunPackaging.DeletedDate = Constants.EmptyDateValue
        [oR] = oPackrunPackaging.SaveRecord
        If [oR].Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New System.ApplicationException([oR].ErrorMessage)
        End If
        ReActivateChildRecords(value, currentDeletedDate)
    End Sub

    ''' <summary>
    ''' Restores nothing, so reactivation affects this table's row only.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
    End Sub

    ''' <summary>
    ''' Uses a new filter, so the default DeletedDate parameter from the FilterArguments constructor
    ''' is included.
    ''' </summary>
    Public Function PackrunPackagings() As IQueryable(Of PackrunPackaging)
        Dim filterArgs As New PackrunPackaging.FilterArguments()
        Return PackrunPackagings(filterArgs)
    End Function

    ''' <summary>
    ''' Runs the full-column SELECT through CreateCommand, passing an empty WHERE string, so any
    ''' conditions come from filterArgs itself. Each row loads a new instance through
    ''' OpenRecordByDataRow that shares these system arguments and this transaction. The list is
    ''' copied to an array before AsQueryable, so LINQ over the result runs in memory, not in SQL.
    ''' There is no DalvaVanProvider branch here.
    ''' </summary>
    Private Function PackrunPackagings(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As IQueryable(Of PackrunPackaging)
        Dim datValues As New List(Of PackrunPackaging)
        Dim myDataTable As System.Data.DataTable
        Dim oP As PackrunPackaging
        Dim sSqlStr As String = "SELECT  PackrunPackagingId, PackagingMaterialId, PackagingMaterialInventoryId, PackagingLocationId, Qty, Exported, DeletedDate, CreatedDateTime, ConcurTimeStamp, PackrunId, Committed FROM [dbo].[PackrunPackaging]"
        Dim sWhereStr As String = String.Empty
        Using myDbCommand As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sSqlStr, sWhereStr)
            myDataTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        For Each dr As System.Data.DataRow In myDataTable.Rows
            oP = New PackrunPackaging(mSysArgs, mDbTransaction)
            oP.OpenRecordByDataRow(dr)
            datValues.Add(oP)
        Next
        Return datValues.ToArray.AsQueryable()
    End Function

    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        Return ListAsDataTable(New PackrunPackaging.FilterArguments)
    End Function

    ''' <summary>
    ''' Direct and WebCalypso clients get the provider's table. Locally, only an empty
    ''' OptionalStringArgument is accepted; because VB string comparison treats Nothing as equal to
    ''' "", Nothing is accepted too. Any other value throws SystemException. The WHERE text comes
    ''' from CreateWhereFromArrayList, and nothing is appended after the ORDER BY.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        Dim sSqlStr As String
        Dim sOrderBySQL As String
        Dim sAppendSQLStr As String
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Direct, ISystemArguments.ClientTypeIndex.WebCalypso
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sSqlStr = LIST_SQL
                        sOrderBySQL = LIST_SQL_ORDER_BY
                        sAppendSQLStr = ""
                    Case Else
                        Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select
                Dim sWhereStr As String = CreateWhereFromArrayList(filterArgs)
                Using myDbCommand As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sSqlStr, sWhereStr, sOrderBySQL, sAppendSQLStr)
                    Return ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
                End Using
        End Select
    End Function

    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return FetchListForComboControl(New PackrunPackaging.FilterArguments)
    End Function

    ''' <summary>
    ''' There is no client-type branch here, so the SQL built below goes to the base overload for
    ''' every client. Only the last sSqlStr assignment reaches the query. It inner-joins material,
    ''' location and inventory, so rows missing any of those are left out. It returns ID, Packaging
    ''' Material, Location, Batch and Quantity, ordered by material description.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        Dim sSqlStr As String
        Dim sOrderBySQL As String
        Dim sDistinctOn As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sDistinctOn = ""
                sOrderBySQL = ""
                sSqlStr = "SELECT  [dbo].[PackrunPackaging].PackrunPackagingId As [ID], [dbo].[PackagingMaterial].PackagingMaterialDescription AS [Packaging Material] FROM [dbo].[PackrunPackaging]  LEFT OUTER JOIN [dbo].[PackagingMaterial] ON [dbo].[PackrunPackaging].PackagingMaterialId = [dbo].[PackagingMaterial].PackagingMaterialId"
                sOrderBySQL = " ORDER BY dbo.PackagingMaterial.PackagingMaterialDescription ASC"
                sSqlStr = "SELECT  [dbo].[PackrunPackaging].PackrunPackagingId As [ID], [dbo].[PackagingMaterial].PackagingMaterialDescription AS [Packaging Material], [dbo].[PackagingLocation].[PackagingLocationCode] AS [Location], [dbo].[PackagingMaterialInventory].[BatchNumber] AS [Batch], [dbo].[PackrunPackaging].Qty AS [Quantity] FROM [dbo].[PackrunPackaging]  INNER JOIN [dbo].[PackagingMaterial] ON [dbo].[PackrunPackaging].PackagingMaterialId = [dbo].[PackagingMaterial].PackagingMaterialId  INNER JOIN [dbo].[PackagingLocation] ON [dbo].[PackrunPackaging].PackagingLocationId = [dbo].[PackagingLocation].PackagingLocationId  INNER JOIN   PackagingMaterialInventory ON PackagingMaterialInventory.PackagingMaterialInventoryId = PackrunPackaging.PackagingMaterialInventoryId"
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim sWhereStr As String = CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sSqlStr, sWhereStr, sOrderBySQL, sDistinctOn)
    End Function

    ''' <summary>
    ''' Starts from an empty field array, so the fields used for the uniqueness test are whatever
    ''' GetMappedFieldNames returns for it.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim sFields() As String = {}

        sFields = GetMappedFieldNames(sFields)

        Return IsRecordUniqueInDataTable(datTable, row, sFields)
    End Function

    ''' <summary>
    ''' Passes an empty ORDER BY, leaving the row order to the query and the base FetchList.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return Me.FetchList(filterArgs, orderBySql)
    End Function


    ''' <summary>
    ''' A Nothing filter is replaced by a new FilterArguments, so the default DeletedDate parameter
    ''' still applies. Only the second sSqlStr assignment is used. It inner-joins material, packrun,
    ''' location and inventory, and adds BatchTracking, LocationTracking and
    ''' LastPackagingCalculationDate for callers that need them. orderBySql comes from the caller
    ''' unchanged.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If
        Dim sSqlStr As String
        Dim sAppendSQLStr As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sSqlStr = "SELECT [dbo].[PackrunPackaging].PackrunPackagingId AS [ID], [dbo].[PackagingMaterial].PackagingMaterialId, [dbo].[PackagingMaterial].PackagingMaterialDescription AS [Packaging Material], [dbo].[PackagingMaterialInventory].PackagingMaterialInventoryId, [dbo].[PackagingMaterialInventory].BatchNumber AS [Packaging Material Inventory], [dbo].[PackagingLocation].PackagingLocationId, [dbo].[PackagingLocation].PackagingLocationDescription AS [Packaging Location], [dbo].[PackrunPackaging].Qty AS [Qty], [dbo].[PackrunPackaging].Exported AS [Exported], [dbo].[PackrunPackaging].DeletedDate AS [Deleted Date], [dbo].[PackrunPackaging].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[Packrun].PackrunId, [dbo].[Packrun].Comments AS [Packrun], [dbo].[PackrunPackaging].Committed AS [Committed] FROM [dbo].[PackrunPackaging]  INNER JOIN dbo.[PackagingMaterial] ON [dbo].[PackrunPackaging].[PackagingMaterialId] = dbo.[PackagingMaterial].[PackagingMaterialId] INNER JOIN dbo.[PackagingMaterialInventory] ON [dbo].[PackrunPackaging].[PackagingMaterialInventoryId] = dbo.[PackagingMaterialInventory].[PackagingMaterialInventoryId] INNER JOIN dbo.[PackagingLocation] ON [dbo].[PackrunPackaging].[PackagingLocationId] = dbo.[PackagingLocation].[PackagingLocationId] INNER JOIN dbo.[Packrun] ON [dbo].[PackrunPackaging].[PackrunId] = dbo.[Packrun].[PackrunId]"
                sAppendSQLStr = ""
                sSqlStr = "SELECT PackrunPackaging.PackrunPackagingId AS ID, PackagingMaterial.PackagingMaterialId, PackagingMaterial.PackagingMaterialCode AS [Packaging Material Code], PackagingMaterial.PackagingMaterialDescription AS [Packaging Description], PackagingMaterial.BatchTracking, PackagingMaterial.LocationTracking, PackagingMaterialInventory.PackagingMaterialInventoryId, PackagingMaterialInventory.BatchNumber AS Batch, PackagingLocation.PackagingLocationId, PackagingLocation.PackagingLocationDescription AS [Packaging Location], PackrunPackaging.Qty AS Quantity, PackrunPackaging.Exported, PackrunPackaging.DeletedDate AS [Deleted Date], PackrunPackaging.ConcurTimeStamp AS [Concur Time Stamp], Packrun.LastPackagingCalculationDate, PackrunPackaging.[Committed], [dbo].[Packrun].PackrunId FROM PackrunPackaging INNER JOIN PackagingMaterial ON PackrunPackaging.PackagingMaterialId = PackagingMaterial.PackagingMaterialId INNER JOIN Packrun ON PackrunPackaging.PackrunId = Packrun.PackrunId INNER JOIN PackagingLocation ON packrunpackaging.PackagingLocationId = PackagingLocation.PackagingLocationId Inner Join PackagingMaterialInventory ON PackagingMaterialInventory.PackagingMaterialInventoryId = PackrunPackaging.PackagingMaterialInventoryId"
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim sWhereStr As String = CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, sSqlStr, sWhereStr, orderBySql, sAppendSQLStr)
    End Function

    ''' <summary>
    ''' The provider path forwards the fetch name and filter. The local path recognises no fetch
    ''' name, so every name throws SystemException naming it and this type.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Direct, ISystemArguments.ClientTypeIndex.WebCalypso
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New System.SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select
    End Function


    ''' <summary>
    ''' The provider path returns the provider's answer and its error text through the ByRef errmsg.
    ''' Locally, every method name returns False, with errmsg saying that name is not supported for
    ''' this type.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Direct, ISystemArguments.ClientTypeIndex.WebCalypso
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
    ''' Same routing as the string overload, but with DataSet input. The local path rejects every
    ''' fetch name by returning False with errMsg set.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Direct, ISystemArguments.ClientTypeIndex.WebCalypso
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Passes Nothing as the filter, unlike PackrunPackagings(), which passes a new
    ''' FilterArguments. No default DeletedDate parameter is supplied on this call.
    ''' </summary>
    Public Function ListAsPackrunPackagings() As List(Of PackrunPackaging)
        Return ListAsPackrunPackagings(Nothing)
    End Function
    ''' <summary>
    ''' Same load as the private PackrunPackagings overload, but returns the List itself, so callers
    ''' can add or remove items.
    ''' </summary>
    Private Function ListAsPackrunPackagings(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of PackrunPackaging)
        Dim datValues As New List(Of PackrunPackaging)
        Dim myDataTable As System.Data.DataTable
        Dim oP As PackrunPackaging
        Dim sSqlStr As String = "SELECT  PackrunPackagingId, PackagingMaterialId, PackagingMaterialInventoryId, PackagingLocationId, Qty, Exported, DeletedDate, CreatedDateTime, ConcurTimeStamp, PackrunId, Committed FROM [dbo].[PackrunPackaging]"
        Dim sWhereStr As String = String.Empty
        Using myDbCommand As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sSqlStr, sWhereStr)
            myDataTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        For Each dr As System.Data.DataRow In myDataTable.Rows
            oP = New PackrunPackaging(mSysArgs, mDbTransaction)
            oP.OpenRecordByDataRow(dr)
            datValues.Add(oP)
        Next
        Return datValues
    End Function

    ''' <summary>
    ''' Each By method pairs DeletedDate "&gt;=" the given date with one key equality. For example,
    ''' ListAsDataTableByPackrunId(8, d) asks for PackrunId = 8 and DeletedDate &gt;= d. Methods
    ''' that go through ListAsDataTable are served by DalvaVanProvider for Direct and WebCalypso
    ''' clients.
    ''' </summary>
    Public Function ListAsDataTableByPackagingMaterialId(ByVal value As Integer, deletedDate As DateTime) As System.Data.DataTable
        Dim filterArgs As New PackrunPackaging.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackagingMaterialId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    ''' <summary>
    ''' Goes through the private ListAsPackrunPackagings, so results come back as loaded objects
    ''' from local SQL whatever the client type.
    ''' </summary>
    Public Function ListAsPackrunPackagingsByPackagingMaterialId(ByVal value As Integer, deletedDate As DateTime) As List(Of PackrunPackaging)
        Dim filterArgs As New PackrunPackaging.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackagingMaterialId("=") = value
        Return ListAsPackrunPackagings(filterArgs)
    End Function
    ''' <summary>
    ''' Sends the same two conditions to FetchListForComboControl, whose inner joins also drop rows
    ''' without a matching location or inventory.
    ''' </summary>
    Public Function FetchListForComboControlByPackagingMaterialId(ByVal value As Integer, deletedDate As DateTime) As System.Data.DataTable
        Dim filterArgs As New PackrunPackaging.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackagingMaterialId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function
    ''' <summary>
    ''' Returns in-memory objects through the private PackrunPackagings overload, with the same date
    ''' bound and material key.
    ''' </summary>
    Public Function PackrunPackagingsByPackagingMaterialId(ByVal value As Integer, deletedDate As DateTime) As IQueryable(Of PackrunPackaging)
        Dim filterArgs As New PackrunPackaging.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackagingMaterialId("=") = value
        Return PackrunPackagings(filterArgs)
    End Function
    ''' <summary>
    ''' Same pairing as the material variants, keyed by PackagingMaterialInventoryId.
    ''' </summary>
    Public Function ListAsDataTableByPackagingMaterialInventoryId(ByVal value As Integer, deletedDate As DateTime) As System.Data.DataTable
        Dim filterArgs As New PackrunPackaging.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackagingMaterialInventoryId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsPackrunPackagingsByPackagingMaterialInventoryId(ByVal value As Integer, deletedDate As DateTime) As List(Of PackrunPackaging)
        Dim filterArgs As New PackrunPackaging.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackagingMaterialInventoryId("=") = value
        Return ListAsPackrunPackagings(filterArgs)
    End Function
    Public Function FetchListForComboControlByPackagingMaterialInventoryId(ByVal value As Integer, deletedDate As DateTime) As System.Data.DataTable
        Dim filterArgs As New PackrunPackaging.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackagingMaterialInventoryId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function
    Public Function PackrunPackagingsByPackagingMaterialInventoryId(ByVal value As Integer, deletedDate As DateTime) As IQueryable(Of PackrunPackaging)
        Dim filterArgs As New PackrunPackaging.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackagingMaterialInventoryId("=") = value
        Return PackrunPackagings(filterArgs)
    End Function
    ''' <summary>
    ''' Location-keyed variants follow the same pattern, with the date bound first and then
    ''' PackagingLocationId "=".
    ''' </summary>
    Public Function ListAsDataTableByPackagingLocationId(ByVal value As Integer, deletedDate As DateTime) As System.Data.DataTable
        Dim filterArgs As New PackrunPackaging.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackagingLocationId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsPackrunPackagingsByPackagingLocationId(ByVal value As Integer, deletedDate As DateTime) As List(Of PackrunPackaging)
        Dim filterArgs As New PackrunPackaging.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackagingLocationId("=") = value
        Return ListAsPackrunPackagings(filterArgs)
    End Function
    Public Function FetchListForComboControlByPackagingLocationId(ByVal value As Integer, deletedDate As DateTime) As System.Data.DataTable
        Dim filterArgs As New PackrunPackaging.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackagingLocationId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function
    Public Function PackrunPackagingsByPackagingLocationId(ByVal value As Integer, deletedDate As DateTime) As IQueryable(Of PackrunPackaging)
        Dim filterArgs As New PackrunPackaging.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackagingLocationId("=") = value
        Return PackrunPackagings(filterArgs)
    End Function
    ''' <summary>
    ''' The DeletedDate variants set only the "&gt;=" date bound, with no key condition.
    ''' </summary>
    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As System.Data.DataTable
        Dim filterArgs As New PackrunPackaging.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsPackrunPackagingsByDeletedDate(ByVal value As DateTime) As List(Of PackrunPackaging)
        Dim filterArgs As New PackrunPackaging.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsPackrunPackagings(filterArgs)
    End Function
    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As System.Data.DataTable
        Dim filterArgs As New PackrunPackaging.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function
    Public Function PackrunPackagingsByDeletedDate(ByVal value As DateTime) As IQueryable(Of PackrunPackaging)
        Dim filterArgs As New PackrunPackaging.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return PackrunPackagings(filterArgs)
    End Function
    ''' <summary>
    ''' Packrun-keyed variants. ListAsDataTable is the only one of these four that routes to
    ''' DalvaVanProvider for Direct and WebCalypso clients.
    ''' </summary>
    Public Function ListAsDataTableByPackrunId(ByVal value As Integer, deletedDate As DateTime) As System.Data.DataTable
        Dim filterArgs As New PackrunPackaging.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsPackrunPackagingsByPackrunId(ByVal value As Integer, deletedDate As DateTime) As List(Of PackrunPackaging)
        Dim filterArgs As New PackrunPackaging.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunId("=") = value
        Return ListAsPackrunPackagings(filterArgs)
    End Function
    Public Function FetchListForComboControlByPackrunId(ByVal value As Integer, deletedDate As DateTime) As System.Data.DataTable
        Dim filterArgs As New PackrunPackaging.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function
    Public Function PackrunPackagingsByPackrunId(ByVal value As Integer, deletedDate As DateTime) As IQueryable(Of PackrunPackaging)
        Dim filterArgs As New PackrunPackaging.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunId("=") = value
        Return PackrunPackagings(filterArgs)
    End Function
    ''' <summary>
    ''' The RecordCount helpers build the same filters as the list helpers and return the count from
    ''' the base RecordCount, without loading rows.
    ''' </summary>
    Public Function RecordCountByPackagingMaterialId(ByVal value As Integer, deletedDate As DateTime) As Integer
        Dim filterArgs As New PackrunPackaging.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackagingMaterialId("=") = value
        Return RecordCount(filterArgs)
    End Function
    Public Function RecordCountByPackagingMaterialInventoryId(ByVal value As Integer, deletedDate As DateTime) As Integer
        Dim filterArgs As New PackrunPackaging.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackagingMaterialInventoryId("=") = value
        Return RecordCount(filterArgs)
    End Function
    Public Function RecordCountByPackagingLocationId(ByVal value As Integer, deletedDate As DateTime) As Integer
        Dim filterArgs As New PackrunPackaging.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackagingLocationId("=") = value
        Return RecordCount(filterArgs)
    End Function
    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
        Dim filterArgs As New PackrunPackaging.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function
    Public Function RecordCountByPackrunId(ByVal value As Integer, deletedDate As DateTime) As Integer
        Dim filterArgs As New PackrunPackaging.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunId("=") = value
        Return RecordCount(filterArgs)
    End Function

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
    ''' Runs the base setup first, then sets the display name used in messages and UsesDeletedDate
    ''' True, marking this type as one whose rows carry a DeletedDate.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        Call MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

    ''' <summary>
    ''' Same column list as FieldNames.OpenRecordSelect and the SELECTs in the list methods. A
    ''' column added to mDataTableInit has to be added to each of them.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  PackrunPackagingId, PackagingMaterialId, PackagingMaterialInventoryId, PackagingLocationId, Qty, Exported, DeletedDate, CreatedDateTime, ConcurTimeStamp, PackrunId, Committed FROM [dbo].[PackrunPackaging]"
    End Function

    ''' <summary>
    ''' The getter converts the current row to a dictionary. The setter creates a row through
    ''' NewData if there is none, copies the dictionary in, and then derives all three state flags
    ''' from the data. For example, a key of 0 makes the row new so the next save inserts, while a
    ''' key of 15 sets OldId to 15 so the next save updates row 15.
    ''' </summary>
    Public Overrides Property RecordData() As Generic.Dictionary(Of Object, Object)
        Get
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Generic.Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then NewData()
            RecordDataToDataRow(value, mDataRow)
            OldId = ID
            mbIsNew = (CType(mDataRow.Item("PackrunPackagingId"), Integer) = 0)
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' Column defaults carry meaning elsewhere: a key of 0 means not yet saved, and -1 in a foreign
    ''' key makes the navigation property call AddNew instead of opening a record. CreatedDateTime
    ''' has no default and stays DBNull until AddNew or a load fills it. The column order matches
    ''' FieldNames.ToArray.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New System.Data.DataTable
        With mDataTable
            Dim d As System.Data.DataColumn
            d = New System.Data.DataColumn("PackrunPackagingId", GetType(System.Int32))
            d.DefaultValue = 0
            .Columns.Add(d)
            d = New System.Data.DataColumn(DISPLAY_FIELDNAME, GetType(System.Int32))
            d.DefaultValue = -1
            .Columns.Add(d)
            d = New System.Data.DataColumn("PackagingMaterialInventoryId", GetType(System.Int32))
            d.DefaultValue = -1
            .Columns.Add(d)
            d = New System.Data.DataColumn("PackagingLocationId", GetType(System.Int32))
            d.DefaultValue = -1
            .Columns.Add(d)
            d = New System.Data.DataColumn("Qty", GetType(System.Int32))
            d.DefaultValue = 0
            .Columns.Add(d)
            d = New System.Data.DataColumn("Exported", GetType(System.Boolean))
            d.DefaultValue = False
            .Columns.Add(d)
            d = New System.Data.DataColumn("DeletedDate", GetType(System.DateTime))
            d.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(d)
            d = New System.Data.DataColumn("CreatedDateTime", GetType(System.DateTime))
            .Columns.Add(d)
            d = New System.Data.DataColumn("ConcurTimeStamp", GetType(System.Byte()))
            d.DefaultValue = Nothing
            .Columns.Add(d)
            d = New System.Data.DataColumn("PackrunId", GetType(System.Int32))
            d.DefaultValue = -1
            .Columns.Add(d)
            d = New System.Data.DataColumn("Committed", GetType(System.Boolean))
            d.DefaultValue = False
            .Columns.Add(d)
        End With
    End Sub

    ''' <summary>
    ''' The Nothing comparisons on Integer properties test for 0. The -1 defaults written by AddNew
    ''' therefore pass these "must be specified" checks, and only 0 is reported. IsDBNull on an
    ''' Integer property value is always False, so only the zero test decides.
    ''' </summary>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)
        Dim errors As New List(Of Torvovia.Interfaces.IValidateRecordResult)
        If PackagingMaterialId = Nothing Then errors.Add(New Torvovia.Core.ValidateRecordResult(DISPLAY_FIELDNAME, "Packaging Material must be specified."))
        If IsDBNull(PackagingMaterialInventoryId) OrElse PackagingMaterialInventoryId = Nothing Then errors.Add(New Torvovia.Core.ValidateRecordResult("PackagingMaterialInventoryId", "Packaging Material Inventory must be specified."))
        If IsDBNull(PackagingLocationId) OrElse PackagingLocationId = Nothing Then errors.Add(New Torvovia.Core.ValidateRecordResult("PackagingLocationId", "Location Room must be specified."))
        If Qty = Nothing Then errors.Add(New Torvovia.Core.ValidateRecordResult("Qty", "Qty must be specified."))
        If PackrunId = Nothing Then errors.Add(New Torvovia.Core.ValidateRecordResult("PackrunId", "Packrun must be specified."))

        ' Compares changed fields with the current Exported and Committed values. A record that is
        ' already exported or committed cannot move to another inventory batch or location. The
        ' error is keyed to PackrunId.
        Dim changes As List(Of String) = GetListOfChangedFields()

        If changes.Contains("PackagingMaterialInventoryId") OrElse changes.Contains("PackagingLocationId") Then
            If Exported OrElse Committed Then
                errors.Add(New Torvovia.Core.ValidateRecordResult("PackrunId", "Can not change values after the record has been committed/exported."))
            End If
        End If

        ' Runs only for saved rows. Reading PackagingMaterial may open the material record and
        ' throws ApplicationException if it cannot be opened. Here a -1 key fails, because the
        ' test is <= 0.
        If (Not Me.IsNew) Then
            If Me.PackagingMaterial.BatchTracking AndAlso PackagingMaterialInventoryId <= 0 Then
                errors.Add(New Torvovia.Core.ValidateRecordResult("PackagingMaterialInventoryId", "Batch must be specified."))
            End If

            If Me.PackagingMaterial.LocationTracking AndAlso PackagingLocationId <= 0 Then
                errors.Add(New Torvovia.Core.ValidateRecordResult("PackagingLocationId", "Location must be specified."))
            End If
        End If

        Return errors
    End Function

    ''' <summary>
    ''' Combo list for one packrun and one material, within the DeletedDate bound.
    ''' </summary>
    Public Overloads Function FetchListForComboControlByPackrunIdAndPackagingMaterialId(ByVal runId As Integer, packagingmaterialId As Integer, deletedDate As DateTime) As System.Data.DataTable
        Dim filterArgs As New PackrunPackaging.FilterArguments

        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunId("=") = runId
        filterArgs.PackagingMaterialId("=") = packagingmaterialId

        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Adds a Committed equality, so callers can list only committed or only uncommitted lines of a
    ''' packrun for that material.
    ''' </summary>
    Public Overloads Function FetchListForComboControlByPackrunIdAndPackagingMaterialId(ByVal runId As Integer, ByVal packagingmaterialId As Integer, ByVal isCommitted As Boolean, ByVal deletedDate As DateTime) As System.Data.DataTable
        Dim filterArgs As New PackrunPackaging.FilterArguments

        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunId("=") = runId
        filterArgs.PackagingMaterialId("=") = packagingmaterialId
        filterArgs.Committed("=") = isCommitted
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Each property stores one condition through SetFilter, keyed by table and column and using
    ''' the given operator, "=" by default. Each getter reads the stored value back, falling back to
    ''' 0, False or Nothing.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Overloads Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "PackrunPackagingId", 0)
            End Get
            Set(ByVal Value As Integer)
                MyBase.SetFilter(TABLE_NAME, "PackrunPackagingId", System.Data.DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property PackagingMaterialId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal Value As Integer)
                MyBase.SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, System.Data.DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property PackagingMaterialInventoryId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "PackagingMaterialInventoryId", 0)
            End Get
            Set(ByVal Value As Integer)
                MyBase.SetFilter(TABLE_NAME, "PackagingMaterialInventoryId", System.Data.DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property PackagingLocationId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "PackagingLocationId", 0)
            End Get
            Set(ByVal Value As Integer)
                MyBase.SetFilter(TABLE_NAME, "PackagingLocationId", System.Data.DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property Qty(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "Qty", 0)
            End Get
            Set(ByVal Value As Integer)
                MyBase.SetFilter(TABLE_NAME, "Qty", System.Data.DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property Exported(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return MyBase.GetFilterValue(Of Boolean)(TABLE_NAME, "Exported", False)
            End Get
            Set(ByVal Value As Boolean)
                MyBase.SetFilter(TABLE_NAME, "Exported", System.Data.DbType.Boolean, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Shadows the base DeletedDate filter so that it is keyed to this table.
        ''' DeletedDateRangeSet sets a from-to range on the same column.
        ''' </summary>
        Public Shadows Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return MyBase.GetFilterValue(Of DateTime)(TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(ByVal Value As DateTime)
                MyBase.SetFilter(TABLE_NAME, "DeletedDate", System.Data.DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        Public Shadows Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            MyBase.SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return MyBase.GetFilterValue(Of DateTime)(TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(ByVal Value As DateTime)
                MyBase.SetFilter(TABLE_NAME, "CreatedDateTime", System.Data.DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            MyBase.SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Filters on the binary row version. IsTimeStampCurrent sets it together with Id.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return MyBase.GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal Value As Byte())
                MyBase.SetFilter(TABLE_NAME, "ConcurTimeStamp", System.Data.DbType.Binary, Value, arithOperator)
            End Set
        End Property

        Public Property PackrunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "PackrunId", 0)
            End Get
            Set(ByVal Value As Integer)
                MyBase.SetFilter(TABLE_NAME, "PackrunId", System.Data.DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property Committed(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return MyBase.GetFilterValue(Of Boolean)(TABLE_NAME, "Committed", False)
            End Get
            Set(ByVal Value As Boolean)
                MyBase.SetFilter(TABLE_NAME, "Committed", System.Data.DbType.Boolean, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Every new filter gets the default DeletedDate parameter, so each method here that builds
        ''' a FilterArguments carries it unless ClearFilterParameters removes it.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            AddDefaultDeletedDateParameter(PackrunPackaging.TABLE_NAME, "DeletedDate")
        End Sub
    End Class

    ''' <summary>
    ''' Id and PackrunPackagingId hold the same column name, so either can be used for the key.
    ''' </summary>
    Public Class FieldNames
        Public Const [Id] As String = "PackrunPackagingId"
        Public Const PackrunPackagingId As String = "PackrunPackagingId"
        Public Const PackagingMaterialId As String = "PackagingMaterialId"
        Public Const PackagingMaterialInventoryId As String = "PackagingMaterialInventoryId"
        Public Const PackagingLocationId As String = "PackagingLocationId"
        Public Const Qty As String = "Qty"
        Public Const Exported As String = "Exported"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const PackrunId As String = "PackrunId"
        Public Const Committed As String = "Committed"
        Public Const OpenRecordSelect As String = "SELECT  PackrunPackagingId, PackagingMaterialId, PackagingMaterialInventoryId, PackagingLocationId, Qty, Exported, DeletedDate, CreatedDateTime, ConcurTimeStamp, PackrunId, Committed FROM [dbo].[PackrunPackaging]"

        ''' <summary>
        ''' Returns the eleven names in the same order as the columns built by mDataTableInit and
        ''' selected by OpenRecordSelect.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {"PackrunPackagingId", "PackagingMaterialId", PackagingMaterialInventoryId, PackagingLocationId, Qty, Exported, DeletedDate, CreatedDateTime, ConcurTimeStamp, PackrunId, Committed}
        End Function
    End Class

End Class
