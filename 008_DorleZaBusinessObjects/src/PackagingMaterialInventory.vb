' Keeps one packaging-material stock record (facility, material, stock quantities, batch,
' location, soft-delete date) in a single DataRow, mDataRow, whose columns are laid out by
' mDataTableInit. The properties read and write that row, and the Facility, PackagingMaterial and
' PackagingLocation objects are loaded on first use and reopened when their id column changes.
' SaveRecord runs ValidateRecord and ValidateRecordUsingDatabase before building an INSERT or
' UPDATE whose output parameters return the new id and row timestamp. In AdminSurrogateClient or
' WCFClient mode, save, delete, list and fetch calls go to mSysArgs.DalvaVanProvider instead of
' the database. Listing methods build the nested FilterArguments, which CreateWhereFromArrayList
' turns into a WHERE clause. UpdateInventoryUsingTransactionManager records stock movements as
' transaction rows that TransactionManager processes, inside the caller's transaction or one it
' opens itself.
Imports Torvovia.Interfaces
Imports System.Text
Imports System.Runtime.Serialization
Imports Torvovia.Core
Imports DorleZa.Interfaces
Imports DorleZa.Interfaces.DorleZaConstants

''' <summary>
''' The DataContract attribute marks the class for the data-contract serializer.
''' </summary>
<DataContract()> _
Public Class PackagingMaterialInventory
    Inherits BaseBusinessClass

    ''' <summary>
    ''' This constant is both the display/find member and the FacilityId column name. It keys
    ''' mDataRow, starts the INSERT column list, names the insert parameter and names the filter
    ''' column, so changing its value renames the column in all of those places at once.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "FacilityId"
    Public Const ClassNameToText As String = "Packaging Material Inventory"
    Public Const TABLE_NAME As String = "[dbo].[PackagingMaterialInventory]"
    ''' <summary>
    ''' These fields cache the related records and are filled on first access by the Facility,
    ''' PackagingMaterial and PackagingLocation getters. Each getter reuses its cached object until
    ''' that object's ID no longer matches the id column in mDataRow.
    ''' </summary>
    Private _facility As Facility
    Private _packagingMaterial As PackagingMaterial
    Private _packagingLocation As PackagingLocation
    ''' <summary>
    ''' When this is True and the record is new, ValidateRecordUsingDatabase skips the
    ''' duplicate-count query. The concurrency timestamp check still runs in either case.
    ''' </summary>
    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' ValidateRecordUsingDatabase adds this message against ConcurTimeStamp when
    ''' IsTimeStampCurrent returns False, so SaveRecord stops before any SQL is sent.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' ListAsDataTable uses this query only when OptionalStringArgument is empty. FacilityId is
    ''' aliased as [Facility], so that column carries the numeric id, not a description.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT PackagingMaterialInventoryId, FacilityId As [Facility] FROM [dbo].[PackagingMaterialInventory]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY FacilityId"


    '*************************************************************************************
    'Description:	implmentation of CreateInstanceOfFilterArguments
    '*************************************************************************************
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        ' The nested FilterArguments constructor adds the default DeletedDate parameter, so
        ' filters created here start with that condition already present.
        Return New PackagingMaterialInventory.FilterArguments()
    End Function

    ''' <summary>
    ''' Maps a property name used in a filter expression to its column. ID becomes the primary key
    ''' column and every other listed name maps to itself. Any other member, such as the Facility
    ''' object or TransPackagingMaterialInventorys, throws NotSupportedException, so filters can
    ''' only refer to stored columns.
    ''' </summary>
    Public Shared Overloads Function GetPropertysFieldName(ByVal m As Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return "PackagingMaterialInventoryId"
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "PackagingMaterialId"
                Return "PackagingMaterialId"
            Case "AvailableStock"
                Return "AvailableStock"
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case "InUse"
                Return "InUse"
            Case "BatchNumber"
                Return "BatchNumber"
            Case "PackagingLocationId"
                Return "PackagingLocationId"
            Case "ReturnToLocation"
                Return "ReturnToLocation"
            Case "InventoryUsed"
                Return "InventoryUsed"
            Case Else
                Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property


    ''' <summary>
    ''' Returns UniqueDescription. Even a string concatenation or debugger display can therefore
    ''' load the facility and material records, and can throw if either cannot be opened.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Builds the text from the facility's and the material's own UniqueDescription, joined by ",
    ''' ". For example, "North" and "Crate" give "North, Crate". Reading this property runs both
    ''' lazy getters. It can therefore query the database and throw ApplicationException when either
    ''' OpenRecord fails.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sb As New StringBuilder
            ' The builder is empty at this point, so no leading separator is written. The second
            ' check adds ", " only when the facility text was not empty.
            If sb.Length > 0 Then
                sb.Append(", ")
            End If
            sb.Append(Facility.UniqueDescription)
            If sb.Length > 0 Then
                sb.Append(", ")
            End If
            sb.Append(PackagingMaterial.UniqueDescription)
            Return sb.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "PackagingMaterialInventoryId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "PackagingMaterialInventoryId"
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
    ''' When the key column holds DBNull, the getter returns 0, the value that OpenRecord and
    ''' DeleteRecord treat as "no id specified". The setter stores DBNull for either Nothing or
    ''' DBNull.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow("PackagingMaterialInventoryId")) Then
                Return 0
            Else
                Return mDataRow("PackagingMaterialInventoryId")
            End If
        End Get
        Set(ByVal value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("PackagingMaterialInventoryId") = DBNull.Value
            Else
                mDataRow("PackagingMaterialInventoryId") = value
            End If
        End Set
    End Property

    <System.ComponentModel.DisplayName("Facility"),
    RadPropertyKey(TABLE_NAME, "FacilityId"),
    System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Facility is required"),
    System.ComponentModel.DataAnnotations.UIHint("DDLFacilitys"),
    RadListFilterAttribute(True, 0)>
    Public Property FacilityId() As Integer
        Get
            ' CInt reads the stored value. A row from AddNew holds the column default -1, which
            ' the Facility getter treats as "no facility" and answers with a blank record.
            Return CInt(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(ByVal value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = value
        End Set
    End Property

    ''' <summary>
    ''' Lazily loads the facility named by FacilityId and keeps it in _facility. On first use it
    ''' creates a blank object with AddNew. On later reads it reopens only when the cached ID
    ''' differs. For example, with a cached ID of 3 and FacilityId set to 7, OpenRecord(7) runs once
    ''' and later reads return the same object.
    ''' </summary>
    Public ReadOnly Property Facility() As Facility
        Get
            If _facility Is Nothing Then
                ' The related object is built with this instance's mSysArgs and mDbTransaction, so
                ' its OpenRecord reads inside the same transaction as this record.
                _facility = New Facility(mSysArgs, mDbTransaction)
                _facility.AddNew()
            End If
            With _facility
                If CInt(.ID) <> FacilityId Then
                    ' A FacilityId of -1 (the column default) gives a fresh blank object instead
                    ' of a lookup that would fail.
                    If FacilityId = -1 Then
                        .AddNew()
                    Else
                        Dim iResult As IMethodResult = .OpenRecord(FacilityId)
                        If iResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The cache is cleared before the throw, so the next access builds a
                            ' new object instead of reusing this one.
                            _facility = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & iResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _facility
        End Get
    End Property

    <System.ComponentModel.DisplayName("Packaging Material"),
    RadPropertyKey(TABLE_NAME, "PackagingMaterialId"),
    System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Packaging Material is required"),
    System.ComponentModel.DataAnnotations.UIHint("DDLPackagingMaterials"),
    RadListFilterAttribute(True, 0)>
    Public Property PackagingMaterialId() As Integer
        Get
            Return CInt(mDataRow("PackagingMaterialId"))
        End Get
        Set(ByVal value As Integer)
            mDataRow("PackagingMaterialId") = value
        End Set
    End Property

    ''' <summary>
    ''' Uses the same lazy-load rule as Facility, keyed by PackagingMaterialId. ValidateRecord reads
    ''' BatchTracking and LocationTracking through this getter.
    ''' UpdateInventoryUsingTransactionManager reads InvoiceChargeRate through it.
    ''' </summary>
    Public ReadOnly Property PackagingMaterial() As PackagingMaterial
        Get
            If _packagingMaterial Is Nothing Then
                _packagingMaterial = New PackagingMaterial(mSysArgs, mDbTransaction)
                _packagingMaterial.AddNew()
            End If
            With _packagingMaterial
                If CInt(.ID) <> PackagingMaterialId Then
                    If PackagingMaterialId = -1 Then
                        .AddNew()
                    Else
                        Dim iResult As IMethodResult = .OpenRecord(PackagingMaterialId)
                        If iResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _packagingMaterial = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & iResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _packagingMaterial
        End Get
    End Property

    <System.ComponentModel.DisplayName("Available Stock"),
    RadPropertyKey(TABLE_NAME, "AvailableStock"),
    System.ComponentModel.DataAnnotations.StringLength(12)>
    Public Property AvailableStock() As Decimal
        Get
            ' CDec reads the stored quantity. The column default is 0, and the value is sent as a
            ' DbType.Decimal parameter on both insert and update.
            Return CDec(mDataRow("AvailableStock"))
        End Get
        Set(ByVal value As Decimal)
            mDataRow("AvailableStock") = value
        End Set
    End Property

    <System.ComponentModel.DisplayName("Deleted Date"),
     RadPropertyKey(TABLE_NAME, "DeletedDate"),
     System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            ' AddNew and the column default both set this to Constants.EmptyDateValue, so rows
            ' created by this class never hold DBNull here and CDate does not see a null.
            Return CDate(mDataRow("DeletedDate"))
        End Get
        Set(ByVal value As Date)
            ' A Date of Nothing is stored as Constants.EmptyDateValue, so "not deleted" is held as
            ' a single sentinel value. RecordIsDeleted is then derived from it: any other date
            ' marks the record as deleted, and the sentinel clears the flag.
            If value = Nothing Then
                value = Constants.EmptyDateValue
            End If
            RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow("DeletedDate") = value
        End Set
    End Property

    <System.ComponentModel.DisplayName("Created Date Time"),
     RadPropertyKey(TABLE_NAME, "CreatedDateTime"),
     System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' This column has no default, so a row not created by AddNew can hold DBNull, and the
            ' getter then returns Nothing. AddNew is the only place here that sets it. The insert
            ' command and parameter list do not write it.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return CDate(mDataRow("CreatedDateTime"))
            End If
        End Get
    End Property

    <System.ComponentModel.DisplayName("Concur Time Stamp"),
     RadPropertyKey(TABLE_NAME, "ConcurTimeStamp"),
     System.ComponentModel.DataAnnotations.UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' The timestamp is sent back InputOutput in the UPDATE's WHERE clause and replaced
            ' with the value the command returns. A new record returns Nothing here until its
            ' insert completes.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return DirectCast(mDataRow("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(ByVal value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property

    <System.ComponentModel.DisplayName("In Use"),
    RadPropertyKey(TABLE_NAME, "InUse"),
    System.ComponentModel.DataAnnotations.StringLength(12)>
    Public Property InUse() As Decimal
        Get
            Return CDec(mDataRow("InUse"))
        End Get
        Set(ByVal value As Decimal)
            mDataRow("InUse") = value
        End Set
    End Property

    <System.ComponentModel.DisplayName("Batch Number"),
     RadPropertyKey(TABLE_NAME, "BatchNumber"),
     System.ComponentModel.DataAnnotations.StringLength(50)>
    Public Property BatchNumber() As String
        Get
            ' CStr reads the stored text. The column default is "", so a fresh row returns an
            ' empty string.
            Return CStr(mDataRow("BatchNumber"))
        End Get
        Set(ByVal value As String)
            ' Values are trimmed before storing, so " B12 " is saved as "B12". The uniqueness
            ' filter and the blank-batch check in ValidateRecord therefore compare trimmed text.
            ' Trim returns "" for Nothing.
            mDataRow("BatchNumber") = Trim(value)
        End Set
    End Property

    <System.ComponentModel.DisplayName("Packaging Location"),
     RadPropertyKey(TABLE_NAME, "PackagingLocationId"),
     System.ComponentModel.DataAnnotations.UIHint("DDLPackagingLocations"),
     RadListFilterAttribute(True, 0)>
    Public Property PackagingLocationId() As Integer
        Get
            Return CInt(mDataRow("PackagingLocationId"))
        End Get
        Set(ByVal value As Integer)
            mDataRow("PackagingLocationId") = value
        End Set
    End Property

    ''' <summary>
    ''' Uses the same lazy-load rule as Facility, keyed by PackagingLocationId. The -1 default
    ''' yields a blank location object instead of a lookup.
    ''' </summary>
    Public ReadOnly Property PackagingLocation() As PackagingLocation
        Get
            If _packagingLocation Is Nothing Then
                _packagingLocation = New PackagingLocation(mSysArgs, mDbTransaction)
                _packagingLocation.AddNew()
            End If
            With _packagingLocation
                If CInt(.ID) <> PackagingLocationId Then
                    If PackagingLocationId = -1 Then
                        .AddNew()
                    Else
                        Dim iResult As IMethodResult = .OpenRecord(PackagingLocationId)
                        If iResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _packagingLocation = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & iResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _packagingLocation
        End Get
    End Property

    <System.ComponentModel.DisplayName("Return To Location"),
     RadPropertyKey(TABLE_NAME, "ReturnToLocation"),
     System.ComponentModel.DataAnnotations.UIHint("CheckBox")>
    Public Property ReturnToLocation() As Boolean
        Get
            Return CBool(mDataRow("ReturnToLocation"))
        End Get
        Set(ByVal value As Boolean)
            ' ReturnToLocation is copied onto each TransPackagingMaterialInventory created by
            ' UpdateInventoryUsingTransactionManager.
            mDataRow("ReturnToLocation") = value
        End Set
    End Property

    <System.ComponentModel.DisplayName("Inventory Used"),
     RadPropertyKey(TABLE_NAME, "InventoryUsed"),
     System.ComponentModel.DataAnnotations.UIHint("CheckBox")>
    Public Property InventoryUsed() As Boolean
        Get
            Return CBool(mDataRow("InventoryUsed"))
        End Get
        Set(ByVal value As Boolean)
            mDataRow("InventoryUsed") = value
        End Set
    End Property

    ''' <summary>
    ''' Runs a fresh query on each read, with nothing cached. It passes this record's ID and
    ''' CreatedDateTime to the child list method, so its result depends on both being set.
    ''' </summary>
    Public ReadOnly Property TransPackagingMaterialInventorys() As List(Of TransPackagingMaterialInventory)
        Get
            Dim c As New TransPackagingMaterialInventory(mSysArgs, mDbTransaction)
            Return c.ListAsTransPackagingMaterialInventorysByPackagingMaterialInventoryId(CInt(ID), CreatedDateTime)
        End Get
    End Property


    ''' <summary>
    ''' Puts the object in new-record state. mbIsNew makes the next save an INSERT, OldId 0 marks
    ''' that no stored row backs it, and the fresh row from CreateDataRow takes the column defaults
    ''' (id 0, foreign ids -1). CreatedDateTime is stamped with the local clock. The cached related
    ''' objects are not cleared, but their getters compare ids and return blank records for -1.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow("CreatedDateTime") = DateTime.Now
        mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps every column value but zeroes the key and marks the object new, so the next SaveRecord
    ''' inserts a copy. The copied ConcurTimeStamp is not sent on insert because that parameter is
    ''' output-only.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow("PackagingMaterialInventoryId") = 0
    End Sub

    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' A DBNull value returns False without a query. Any other value goes through CInt and is
    ''' checked as a filter on the primary key.
    ''' </summary>
    Public Overrides Function RecordExists(value As Object) As Boolean
        If IsDBNull(value) Then Return False
        Dim filterArgs As New PackagingMaterialInventory.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(value)
        End With
        Return RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Builds a throwaway instance only to get a new row from its table, which carries the column
    ''' defaults. That default row and the FieldNames list are then passed to the base overload that
    ''' fills dataRow.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        Dim defaultValues As New PackagingMaterialInventory(mSysArgs, mDbTransaction)
        Dim defaultRow As System.Data.DataRow = defaultValues.mDataTable.NewRow()
        InitDataRow(dataRow, defaultRow, FieldNames.ToArray)
    End Sub

    Public Function GetIdByCode(value As String) As Integer
        ' Passes the code to the base generic lookup with Integer as the id type.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray()
    End Function

    ''' <summary>
    ''' An id of 0 fails at once without touching the database. For example, OpenRecord(0) returns
    ''' Failed, while OpenRecord(15) filters on PackagingMaterialInventoryId = 15 and loads the
    ''' match into this instance's row.
    ''' </summary>
    Public Overrides Function OpenRecord(value As Object) As IMethodResult
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        Else
            Dim filterArgs As New PackagingMaterialInventory.FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id = CInt(value)
            End With
            Return OpenRecordByFilterArguments(filterArgs)
        End If
    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Open the Packaging Material Inventory for Material if possible from FacilityId and PackagingMaterialId
    ''' </summary>
    Public Function OpenRecordByFacilityIdPackagingMaterialId(ByVal facilityId As Integer, ByVal packagingMaterialId As Integer) As IMethodResult
        ' Only the facility and material ids are filtered. BatchNumber and PackagingLocationId are
        ' not part of this lookup.
        Dim filterArgs As New PackagingMaterialInventory.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .FacilityId = facilityId
            .PackagingMaterialId = packagingMaterialId
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Return true if an Packaging Material Inventory for the Material any Facility combination exists.
    ''' </summary>
    Public Function RecordExistsForFacilityIdPackagingMaterialId(ByVal facilityId As Integer, ByVal packagingMaterialId As Integer) As Boolean
        ' Matches on facility and material only, even when batch and location tracking is on,
        ' whereas ValidateRecordUsingDatabase also compares those two fields.
        Dim filterArgs As New PackagingMaterialInventory.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .FacilityId = facilityId
            .PackagingMaterialId = packagingMaterialId
        End With
        Return RecordExists(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' The create or update action is chosen first from mbIsNew, before mbIsNew can change.
    ''' Broadcast then reports the kind of save that actually happened.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        Dim iMethodResult As IMethodResult = New MethodResult
        Dim evntAction As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            evntAction = IObjectEvents.zalbeRexAction.create
        Else
            evntAction = IObjectEvents.zalbeRexAction.update
        End If
        ' In AdminSurrogateClient or WCFClient mode the whole save, validation included, goes
        ' through DalvaVanProvider and nothing below runs. Events are broadcast only when the
        ' provider reports success.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.AdminSurrogateClient, ISystemArguments.ClientTypeIndex.WCFClient
                Dim clientMethodResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, clientMethodResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(evntAction, ID)
                    End If
                    clientMethodResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    clientMethodResult.Result = IMethodResult.MethodResultStatus.UnexpectedError
                End If
                Return clientMethodResult
        End Select
        ' This is reset on each save and set True only when the UPDATE matches no row. It tells
        ' the caller that the in-memory copy must be reloaded.
        ReOpenRequired = False
        ' Field checks and database checks go into one list, so a single result can report missing
        ' fields, a duplicate and a stale timestamp together.
        Dim errors As List(Of IValidateRecordResult) = Me.ValidateRecord()
        ValidateRecordUsingDatabase(errors)
        If errors.Count > 0 Then
            Return New MethodResult(errors)
        End If

        ' Validation has already run, so an unchanged record still fails when it duplicates
        ' another row or its timestamp is stale. Only an unchanged record that passes returns
        ' Success without any SQL.
        If Not HasChanges Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If

        Try
            Dim myCommand As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

            ' Zero affected rows means the UPDATE's WHERE on id plus ConcurTimeStamp matched
            ' nothing, so another user changed or deleted the row after it was read.
            If ExecuteNonQuery(mSysArgs, mDbTransaction, myCommand) = 0 Then
                ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.RecordChangedOrDeleted)
            End If

            If mbIsNew Then
                ' The insert batch sets ReturnId from SCOPE_IDENTITY, which is the only source of
                ' the new key.
                mDataRow("PackagingMaterialInventoryId") = CInt(mDb.GetParameterValue(myCommand, "ReturnId"))
            End If

            If "ConcurTimeStamp".Length > 0 Then
                ' Stores the timestamp returned by the command, so the next UPDATE's WHERE
                ' compares against the row as it now is. Without this, the next save would match
                ' no row.
                mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myCommand, "ConcurTimeStamp")
            End If

            SaveRecordAudit(evntAction)

            ' AcceptChanges marks the DataRow as Unchanged once the write and audit have
            ' completed.
            mDataRow.AcceptChanges()

            If broadCastEvents Then
                Broadcast(evntAction, ID)
            End If
            ' OldId becomes the saved key. CreateUpdateDbCommand uses OldId as @WhereId and
            ' IsTimeStampCurrent filters on it, so after an insert the next update must see the
            ' new id here.
            OldId = ID
            mbIsNew = False

            iMethodResult.Result = IMethodResult.MethodResultStatus.Success

        Catch ex As Exception
            ' Any exception in the command, audit or broadcast becomes a failed MethodResult.
            ' Flags that would have been set after the failing step keep their earlier values.
            iMethodResult = New MethodResult("Error Saving Packaging Material Inventory", ex)
        End Try

        Return iMethodResult
    End Function

    ''' <summary>
    ''' Syncs link rows for one parent from a checked and an unchecked list. With
    ''' parentObjectTypeName "Facility", parentId is the facility and each value is a material id.
    ''' With "PackagingMaterial", the roles swap. For example, parent Facility 4 with checked {10,
    ''' 11} inserts rows (4,10) and (4,11) when missing. It stops at the first failure, and rows
    ''' already saved or deleted stay as they are.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.AdminSurrogateClient, ISystemArguments.ClientTypeIndex.WCFClient
                Dim iMethodResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, iMethodResult.ErrorMessage) Then
                    iMethodResult.Result = MethodResultStatus.Success
                Else
                    iMethodResult.Result = MethodResultStatus.UnexpectedError
                End If
                Return iMethodResult
            Case Else
                Dim intParentId As Integer = CInt(parentId)
                Dim intValue As Integer
                Dim filterArgs As New FilterArguments
                With filterArgs
                    For i As Integer = 0 To checkedValues.Length - 1
                        intValue = CInt(checkedValues(i))
                        ' Parameters are cleared on each pass because the same filter object is
                        ' reused for every value in both loops.
                        .ClearFilterParameters()
                        Select Case parentObjectTypeName
                            Case "Facility"
                                .FacilityId = intParentId
                                .PackagingMaterialId = intValue
                            Case "PackagingMaterial"
                                .PackagingMaterialId = intParentId
                                .FacilityId = intValue
                        End Select

                        If RecordExists(filterArgs) = False Then
                            ' AddNew replaces this instance's own row, so after the loop the
                            ' object holds the last inserted link, not the record it held before
                            ' the call. Each insert is saved without broadcasting events.
                            AddNew()
                            FacilityId = .FacilityId
                            PackagingMaterialId = .PackagingMaterialId
                            Dim saveResult As IMethodResult = SaveRecord(False)
                            If saveResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return saveResult
                            End If
                        End If
                    Next
                    For i As Integer = 0 To unCheckedValues.Length - 1
                        intValue = CInt(unCheckedValues(i))
                        .ClearFilterParameters()
                        Select Case parentObjectTypeName
                            Case "Facility"
                                .FacilityId = intParentId
                                .PackagingMaterialId = intValue
                            Case "PackagingMaterial"
                                .PackagingMaterialId = intParentId
                                .FacilityId = intValue
                        End Select

                        If RecordExists(filterArgs) = True Then
                            ' EnforceDelete stays True on this instance after the loop. That
                            ' affects later DeleteRecord, DeleteChildren and
                            ' GetDeleteFilterArguments calls made through it.
                            EnforceDelete = True
                            Dim deleteResult As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If deleteResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return deleteResult
                            End If
                        End If
                    Next
                End With
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Select


    End Function


    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' Insert or update is chosen from mbIsNew, while the timestamp parameter's direction follows
    ''' bIsInsert. SaveRecord passes mbIsNew for both, which keeps the two in step.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim myCommand As System.Data.Common.DbCommand
        If mbIsNew Then
            myCommand = CreateInsertDbCommand(myDb)
        Else
            myCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myCommand, bIsInsert)
        Return myCommand
    End Function

#Region " CreateInsertDbCommand / CreateUpdateDbCommand / SaveRecordDbCommandCreateAddParameters "
    ''' <summary>
    ''' The column list and the VALUES list must stay in the same order and use the parameter names
    ''' added in SaveRecordDbCommandCreateAddParameters. The key, CreatedDateTime and
    ''' ConcurTimeStamp are not inserted. The trailing SELECT runs in the same batch and returns the
    ''' new identity and the new row's timestamp through output parameters.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sb As New StringBuilder
        sb.Append("INSERT INTO [dbo].[PackagingMaterialInventory](")
        sb.Append(DISPLAY_FIELDNAME)
        sb.Append(", PackagingMaterialId")
        sb.Append(", AvailableStock")
        sb.Append(", DeletedDate")

        sb.Append(", InUse")
        sb.Append(", BatchNumber")
        sb.Append(", PackagingLocationId")
        sb.Append(", ReturnToLocation")
        sb.Append(", InventoryUsed")
        sb.Append(") VALUES(")
        sb.Append(" @FacilityId")
        sb.Append(", @PackagingMaterialId")
        sb.Append(", @AvailableStock")
        sb.Append(", @DeletedDate")

        sb.Append(", @InUse")
        sb.Append(", @BatchNumber")
        sb.Append(", @PackagingLocationId")
        sb.Append(", @ReturnToLocation")
        sb.Append(", @InventoryUsed")
        sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackagingMaterialInventory] WHERE PackagingMaterialInventoryId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sb.ToString)
    End Function

    Protected Overrides Function CreateUpdateDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sb As New StringBuilder
        sb.Append("UPDATE [dbo].[PackagingMaterialInventory] SET ")
        ' The SET list comes from the base SaveRecordUpdateSQLGet. Its parameter names must match
        ' those added in SaveRecordDbCommandCreateAddParameters.
        sb.Append(SaveRecordUpdateSQLGet())
        ' Requiring both the key and the unchanged timestamp makes a concurrent edit affect zero
        ' rows, which SaveRecord reports as RecordChangedOrDeleted.
        sb.Append(" WHERE PackagingMaterialInventoryId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackagingMaterialInventory] WHERE PackagingMaterialInventoryId=@WhereId")
        Dim myCommand As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(sb.ToString)
        ' @WhereId is bound to OldId, not ID, so the update targets the row as it was loaded even
        ' if the key column has since been changed in memory.
        myDb.AddInParameter(myCommand, "WhereId", DbType.Int32, OldId)
        Return myCommand
    End Function


    ''' <summary>
    ''' Adds one input parameter per inserted or updated column, then the timestamp and the ReturnId
    ''' output. The same list serves both commands, so each name here must appear in the INSERT text
    ''' and in the base update SET list.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, myDbCommand As System.Data.Common.DbCommand, bIsInsert As Boolean)

        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, FacilityId)
        myDb.AddInParameter(myDbCommand, "PackagingMaterialId", DbType.Int32, PackagingMaterialId)
        myDb.AddInParameter(myDbCommand, "AvailableStock", DbType.Decimal, AvailableStock)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)

        myDb.AddInParameter(myDbCommand, "InUse", DbType.Decimal, InUse)
        myDb.AddInParameter(myDbCommand, "BatchNumber", DbType.String, BatchNumber)
        myDb.AddInParameter(myDbCommand, "PackagingLocationId", DbType.Int32, PackagingLocationId)
        myDb.AddInParameter(myDbCommand, "ReturnToLocation", DbType.Boolean, ReturnToLocation)
        myDb.AddInParameter(myDbCommand, "InventoryUsed", DbType.Boolean, InventoryUsed)
        Dim p As System.Data.SqlClient.SqlParameter
        ' The timestamp parameter is added through SqlCommand directly, so DirectCast requires the
        ' command to be a SqlClient command and throws InvalidCastException for any other
        ' provider.
        p = DirectCast(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", System.Data.SqlDbType.Binary, 14)

        ' On insert the timestamp only comes back out. On update it carries the loaded value in
        ' for the WHERE comparison and the new value out.
        If bIsInsert Then
            p.Direction = ParameterDirection.Output
        Else
            p.Direction = ParameterDirection.InputOutput
            p.Value = ConcurTimeStamp
        End If
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub
#End Region

    ''' <summary>
    ''' Checks required fields in memory. When the registry tracking flag is on, it reads the
    ''' material through the PackagingMaterial getter, which can open that record and throw if it
    ''' cannot be loaded.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)

        If FacilityId = 0 Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Facility must be specified."))
        End If
        If PackagingMaterialId = 0 Then
            errors.Add(New ValidateRecordResult("PackagingMaterialId", "Packaging Material must be specified."))
        End If
        ' The batch and location rules apply only when the application registry enables tracking
        ' packaging by batch and location. Otherwise only the two ids are required.
        If Registry.AppReg(mSysArgs).TrackPackagingByBatchAndLocation Then
            If PackagingMaterial.BatchTracking Then
                If String.IsNullOrWhiteSpace(BatchNumber) Then
                    errors.Add(New ValidateRecordResult("BatchNumber", "Batch Number must be specified."))
                End If
            End If
            ' When the material tracks location, the location must be positive, so both 0 and the
            ' -1 default fail. When it does not, only 0 fails. For example, with LocationTracking
            ' False, PackagingLocationId -1 passes and 0 is rejected.
            If PackagingMaterial.LocationTracking Then
                If PackagingLocationId <= 0 Then
                    errors.Add(New ValidateRecordResult("PackagingLocationId", "Packaging Location must be specified."))
                End If
            Else
                If PackagingLocationId = 0 Then
                    errors.Add(New ValidateRecordResult("PackagingLocationId", "Packaging Location must be specified."))
                End If
            End If

        End If

        Return errors
    End Function

    ''' <summary>
    ''' Builds a filter on OldId plus the in-memory timestamp and asks the base overload whether a
    ''' matching row still exists. OldId is used because it names the stored row this object was
    ''' loaded from.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then Return True
        Dim filterArgs As New PackagingMaterialInventory.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(OldId)
            .ConcurTimeStamp = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)
    End Function

    ''' <summary>
    ''' An id of 0 fails at once. In client mode the provider performs the whole delete. Locally,
    ''' the record is opened into this instance, its children are deleted and then the row, with
    ''' events broadcast only after success.
    ''' </summary>
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & ClassNameAsWords & " & record where PackagingMaterialInventoryId has not been specified.")
        End If
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.AdminSurrogateClient, ISystemArguments.ClientTypeIndex.WCFClient
                Dim iMethodResult As IMethodResult = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, iMethodResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.delete, value)
                    End If
                    iMethodResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    iMethodResult.Result = IMethodResult.MethodResultStatus.UnexpectedError
                End If
                Return iMethodResult

            Case Else
                Dim iMethodResult As IMethodResult
                Dim filterArgs As FilterArguments
                Try

                    ' OpenRecord loads the row into this instance, replacing whatever record the
                    ' object held before the call.
                    iMethodResult = OpenRecord(value)

                    ' A record whose DeletedDate is earlier than the database server's date is
                    ' treated as already deleted and returns Success with no further work, unless
                    ' EnforceDelete is set. Using GetServerDate makes the comparison use the
                    ' server clock, not the client's.
                    If iMethodResult.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If

                    If iMethodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return iMethodResult
                    End If

                    ' Warnings are ignored at this step whatever ignoreWarnings the caller passed.
                    ' The caller's value is only forwarded to DeleteChildren.
                    iMethodResult = DeleteRecordOK(value, True)
                    If iMethodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return iMethodResult
                    End If

                    ' Child transaction rows are removed before the parent. The catch below turns
                    ' a foreign-key conflict from the parent delete into a constraint message.
                    iMethodResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If iMethodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return iMethodResult
                    End If

                    filterArgs = New FilterArguments()
                    With filterArgs
                        .ClearFilterParameters()
                        .Id = CInt(value)
                    End With

                    ' The command is built from a filter on the key alone and is disposed by Using
                    ' once it has run.
                    Using deleteCommand As System.Data.Common.DbCommand = CreateDeleteDbCommand(filterArgs)
                        ExecuteNonQuery(mSysArgs, mDbTransaction, deleteCommand)
                    End Using
                    RecordIsDeleted = True
                    DeleteRecordAudit()

                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.delete, value)
                    End If
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                Catch ex As Exception
                    ' A SqlException with this Number is reported with the foreign-key
                    ' constraint message; any other exception gets the generic message.
                    If TypeOf (ex) Is System.Data.SqlClient.SqlException Then
                        If CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        End If
                    End If
                    Return New MethodResult("Error Deleting 'Packaging Material Inventory' Record: " & ex.Message, ex)
                End Try
        End Select

    End Function

    ''' <summary>
    ''' In client mode the provider fills the error and warning messages. Locally, with
    ''' ignoreWarnings True, it returns Success directly. Otherwise the result depends on the
    ''' messages held by the new MethodResult, because nothing here performs a dependency check.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
        Dim iMethodResult As New MethodResult(MethodResultStatus.Failed)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.AdminSurrogateClient, ISystemArguments.ClientTypeIndex.WCFClient
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, iMethodResult.ErrorMessage, iMethodResult.WarningMessage, ignoreWarnings) Then
                    iMethodResult.Result = MethodResultStatus.Success
                Else
                    iMethodResult.Result = MethodResultStatus.Failed
                End If
                Return iMethodResult
            Case Else
                Dim sMessage As String = ClassNameAsWords

                If Len(iMethodResult.ErrorMessage) > 0 Then
                    Return iMethodResult
                End If

                If ignoreWarnings = True Then
                    Return New MethodResult(MethodResultStatus.Success)
                End If

                If Len(iMethodResult.WarningMessage) > 0 Then
                    Return iMethodResult
                End If

                iMethodResult.Result = MethodResultStatus.Success
                Return iMethodResult
        End Select

    End Function

    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        ' The worker instance is built from mSysArgs alone, so it does not share this object's
        ' mDbTransaction.
        Dim dat As New PackagingMaterialInventory(mSysArgs)
        Return DeleteRecordsByIds(dat, ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' A new FilterArguments carries only the default DeletedDate parameter from its
        ' constructor. The delete runs without broadcasting events and without ignoring warnings.
        Dim filterArgs As New PackagingMaterialInventory.FilterArguments()
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Try
            Dim iMethodResult As IMethodResult

            ' The child object inherits this instance's EnforceDelete, so an enforced parent
            ' delete also forces the child deletes.
            Dim t As New TransPackagingMaterialInventory(mSysArgs, mDbTransaction) With {.EnforceDelete = EnforceDelete}
            iMethodResult = t.DeleteRecordsByPackagingMaterialInventoryId(CInt(value), broadCastEvents, ignoreWarnings)
            If iMethodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Return iMethodResult
            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            ' Any exception from the child delete becomes a failed MethodResult, so DeleteRecord
            ' stops before removing the parent.
            Return New MethodResult("Error deleting child records for Packaging Material Inventory", ex)
        End Try
    End Function

    ''' <summary>
    ''' ClearFilterParameters runs only for an enforced delete. Otherwise the parameters added by
    ''' the FilterArguments constructor stay in place for the caller's extra filter.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As PackagingMaterialInventory.FilterArguments
        Dim filterArgs As New PackagingMaterialInventory.FilterArguments()
        If EnforceDelete = True Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

    ''' <summary>
    ''' Each DeleteRecordsBy method adds one foreign-key filter to GetDeleteFilterArguments, so
    ''' EnforceDelete decides whether the default DeletedDate parameter stays in the filter.
    ''' </summary>
    Public Function DeleteRecordsByFacilityId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As PackagingMaterialInventory.FilterArguments = GetDeleteFilterArguments()
        With filterArgs
            .FacilityId = value
        End With
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByPackagingMaterialId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As PackagingMaterialInventory.FilterArguments = GetDeleteFilterArguments()
        With filterArgs
            .PackagingMaterialId = value
        End With
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByPackagingLocationId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As PackagingMaterialInventory.FilterArguments = GetDeleteFilterArguments()
        With filterArgs
            .PackagingLocationId = value
        End With
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Opens a separate instance, so this object's own row is not disturbed. It clears that
    ''' record's DeletedDate through SaveRecord, which runs full validation. Any failure throws
    ''' ApplicationException with the result's message, and the children are then left as they were.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(value As Object)
        If "DeletedDate".Length = 0 Then Return
        Dim obj As New PackagingMaterialInventory(mSysArgs, mDbTransaction)
        Dim iMethodResult As IMethodResult
        iMethodResult = obj.OpenRecord(value)
        If iMethodResult.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(iMethodResult.ErrorMessage)
        End If
        ' The original DeletedDate less one minute is captured before it is cleared. For example,
        ' a record deleted at 10:30 passes 10:29 as the date for finding its children.
        Dim originalDeletedDate As Date = obj.DeletedDate.AddMinutes(-1)
        obj.DeletedDate = Constants.EmptyDateValue
        iMethodResult = obj.SaveRecord()
        If iMethodResult.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(iMethodResult.ErrorMessage)
        End If

        ReActivateChildRecords(value, originalDeletedDate)

    End Sub

    ''' <summary>
    ''' Lists the child transaction rows for this id, using the captured date as the list argument.
    ''' Each child is then reactivated through its own ReActivateRecord.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
        Dim obj2 As New TransPackagingMaterialInventory(mSysArgs, mDbTransaction)
        Dim childObjectList As List(Of TransPackagingMaterialInventory) = obj2.ListAsTransPackagingMaterialInventorysByPackagingMaterialInventoryId(CInt(value), originalDeletedDate)
        For Each child As TransPackagingMaterialInventory In childObjectList
            child.ReActivateRecord(child.ID)
        Next
    End Sub

    Public Function PackagingMaterialInventorys() As IQueryable(Of PackagingMaterialInventory)
        ' A new FilterArguments brings the default DeletedDate parameter.
        Return PackagingMaterialInventorys(New FilterArguments())
    End Function

    ''' <summary>
    ''' Reads full rows and wraps each one in its own instance sharing mSysArgs and mDbTransaction.
    ''' AsQueryable runs over the in-memory array, so LINQ applied to the result does not go back to
    ''' SQL.
    ''' </summary>
    Private Function PackagingMaterialInventorys(ByVal filterArgs As IFilterArguments) As IQueryable(Of PackagingMaterialInventory)
        Dim objList As New List(Of PackagingMaterialInventory)()

        Dim dt As System.Data.DataTable
        Dim obj As PackagingMaterialInventory
        Dim sSQL As String = "SELECT  PackagingMaterialInventoryId, FacilityId, PackagingMaterialId, AvailableStock, DeletedDate, CreatedDateTime, ConcurTimeStamp, InUse, BatchNumber, PackagingLocationId, ReturnToLocation, InventoryUsed FROM [dbo].[PackagingMaterialInventory]"
        Dim sWhere As String = String.Empty
        ' sWhere is empty here, so this path does not run the local CreateWhereFromArrayList and
        ' gives IdentifyingTagIds no special handling.
        Using myCommand As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sWhere)
            dt = ExecuteDataTable(mSysArgs, mDbTransaction, myCommand)
        End Using
        For Each myDataRow As DataRow In dt.Rows
            obj = New PackagingMaterialInventory(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(myDataRow)
            objList.Add(obj)
        Next
        Return objList.ToArray().AsQueryable()
    End Function

    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        Return ListAsDataTable(New FilterArguments())
    End Function

    ''' <summary>
    ''' Client mode returns the provider's table. Locally, only an empty OptionalStringArgument is
    ''' supported, and any other value throws SystemException before a query is built.
    ''' </summary>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As System.Data.DataTable


        Dim sSQL As String
        Dim sSQLOrderBy As String
        Dim sSQLGroupBy As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.AdminSurrogateClient, ISystemArguments.ClientTypeIndex.WCFClient
                'Here we are in client mode so call the data Provider
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        Select Case filterArgs.OptionalStringArgument

            Case ""
                sSQL = PackagingMaterialInventory.LIST_SQL
                sSQLOrderBy = PackagingMaterialInventory.LIST_SQL_ORDER_BY
                sSQLGroupBy = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' The local CreateWhereFromArrayList removes an IdentifyingTagIds parameter from the
        ' caller's filterArgs, so the same filter object reused later no longer carries that tag
        ' filter.
        Dim sWhere As String = CreateWhereFromArrayList(filterArgs)

        Using myCommand As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction,
                                                                            filterArgs,
                                                                            sSQL,
                                                                            sWhere,
                                                                            sSQLOrderBy,
                                                                            sSQLGroupBy)
            Return ExecuteDataTable(mSysArgs, mDbTransaction, myCommand)
        End Using

    End Function

    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return FetchListForComboControl(New FilterArguments())
    End Function

    ''' <summary>
    ''' Returns ID plus the facility description. The LEFT OUTER JOIN keeps inventory rows whose
    ''' facility has no match, giving a NULL description, and the rows are ordered by facility
    ''' description.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As System.Data.DataTable
        Dim sSQL As String
        Dim sSQLOrderBy As String
        Dim sSQLGroupBy As String
        Select Case filterArgs.OptionalStringArgument

            Case ""
                sSQLGroupBy = ""
                sSQLOrderBy = ""
                sSQL = "SELECT  [dbo].[PackagingMaterialInventory].PackagingMaterialInventoryId As [ID], [dbo].[Facility].FacilityDescription AS [Facility] FROM [dbo].[PackagingMaterialInventory]  LEFT OUTER JOIN [dbo].[Facility] ON [dbo].[PackagingMaterialInventory].FacilityId = [dbo].[Facility].FacilityId"
                sSQLOrderBy = " ORDER BY dbo.Facility.FacilityDescription ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim sWhere As String = CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs,
                                         sSQL,
                                         sWhere,
                                         sSQLOrderBy,
                                         sSQLGroupBy)
    End Function

    ''' <summary>
    ''' Checks uniqueness inside an in-memory table on facility plus material only, after mapping
    ''' the names through GetMappedFieldNames. Batch and location are not compared, unlike
    ''' ValidateRecordUsingDatabase with tracking on.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As System.Data.DataTable, ByVal row As System.Data.DataRow) As Boolean
        Dim fieldNames As String() = New String() {DISPLAY_FIELDNAME, "PackagingMaterialId"}
        fieldNames = GetMappedFieldNames(fieldNames)
        Return Data.IsRecordUniqueInDataTable(datTable, row, fieldNames)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return Me.FetchList(filterArgs, orderBySql)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object

        ' A Nothing filter is replaced with a default one, so the DeletedDate default still
        ' applies.
        If filterArgs Is Nothing Then
            filterArgs = New PackagingMaterialInventory.FilterArguments
        End If
        Dim sListSQL As String
        Dim sListSQLOrderBy As String
        Dim sListSQLGroupBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sListSQL = "SELECT [dbo].[PackagingMaterialInventory].PackagingMaterialInventoryId AS [ID], " &
                                  "[dbo].[Facility].FacilityId, " &
                                  "[dbo].[Facility].FacilityDescription AS [Facility], " &
                                  "[dbo].[PackagingMaterial].PackagingMaterialId, " &
                                  "[dbo].[PackagingMaterial].PackagingMaterialDescription AS [Packaging Material], " &
                                  "[dbo].[PackagingMaterialInventory].AvailableStock AS [Available Stock], " &
                                  "[dbo].[PackagingMaterialInventory].DeletedDate AS [Deleted Date], " &
                                  "[dbo].[PackagingMaterialInventory].ConcurTimeStamp AS [Concur Time Stamp], " &
                                  "[dbo].[PackagingMaterialInventory].InUse AS [In Use], " &
                                  "[dbo].[PackagingMaterialInventory].BatchNumber AS [Batch Number], " &
                                  "[dbo].[PackagingLocation].PackagingLocationId, " &
                                  "[dbo].[PackagingLocation].PackagingLocationDescription AS [Packaging Location], " &
                                  "[dbo].[PackagingMaterialInventory].ReturnToLocation AS [Return To Location], " &
                                  "[dbo].[PackagingMaterialInventory].InventoryUsed AS [Inventory Used] " &
                           "FROM [dbo].[PackagingMaterialInventory]  " &
                           "INNER JOIN dbo.[Facility] ON [dbo].[PackagingMaterialInventory].[FacilityId] = dbo.[Facility].[FacilityId] " &
                           "INNER JOIN dbo.[PackagingMaterial] ON [dbo].[PackagingMaterialInventory].[PackagingMaterialId] = dbo.[PackagingMaterial].[PackagingMaterialId] " &
                           "LEFT OUTER JOIN dbo.[PackagingLocation] ON [dbo].[PackagingMaterialInventory].[PackagingLocationId] = dbo.[PackagingLocation].[PackagingLocationId]"
                sListSQLOrderBy = ""
                ' This is the query passed to FetchList. Available stock is cast to decimal(18,5)
                ' and in-use stock to decimal(18,2), and Total is their sum. For example, 12.5
                ' available and 3 in use give a Total of 15.5. The INNER JOINs drop rows whose
                ' facility, material or material type is missing, while the LEFT JOIN keeps rows
                ' with no matching location.
                sListSQL = "SELECT [dbo].[PackagingMaterialInventory].PackagingMaterialInventoryId AS [ID], " &
                                  "[dbo].[Facility].FacilityId, " &
                                  "[dbo].[Facility].FacilityDescription AS [Facility], " &
                                  "[dbo].[PackagingMaterial].PackagingMaterialId, " &
                                  "[dbo].[PackagingMaterial].PackagingMaterialCode AS [Packaging Material Code], " &
                                  "[dbo].[PackagingMaterial].PackagingMaterialDescription AS [Packaging Material Description], " &
                                  "CAST([dbo].[PackagingMaterialInventory].AvailableStock AS decimal(18,5)) AS [Available Stock], " &
                                  "CAST([dbo].[PackagingMaterialInventory].InUse AS decimal(18,2)) AS [In Use], " &
                                  "CAST([dbo].[PackagingMaterialInventory].AvailableStock AS decimal(18,5)) + CAST([dbo].[PackagingMaterialInventory].InUse AS decimal(18,2)) AS Total, " &
                                  "[dbo].[PackagingMaterialType].PackagingMaterialTypeId, " &
                                  "[dbo].[PackagingMaterialType].PackagingMaterialTypeDescription AS [Packaging Material Type], " &
                                  "[dbo].[PackagingMaterialInventory].BatchNumber AS [Batch Number], " &
                                  "dbo.PackagingLocation.PackagingLocationId, " &
                                  "dbo.PackagingLocation.PackagingLocationDescription AS [Location], " &
                                  "[dbo].[PackagingMaterialInventory].ReturnToLocation AS [Return Location], " &
                                  "[dbo].[PackagingMaterialInventory].DeletedDate AS [Deleted Date], " &
                                  "[dbo].[PackagingMaterialInventory].ConcurTimeStamp AS [Concur Time Stamp] " &
                           "FROM [dbo].[PackagingMaterialInventory]  " &
                           "INNER JOIN dbo.[Facility] ON [dbo].[PackagingMaterialInventory].[FacilityId] = dbo.[Facility].[FacilityId] " &
                           "INNER JOIN dbo.[PackagingMaterial] ON [dbo].[PackagingMaterialInventory].[PackagingMaterialId] = dbo.[PackagingMaterial].[PackagingMaterialId] " &
                           "INNER JOIN dbo.[PackagingMaterialType] ON [dbo].[PackagingMaterial].[PackagingMaterialTypeId] = [dbo].[PackagingMaterialType].[PackagingMaterialTypeId] " &
                           "LEFT OUTER JOIN dbo.PackagingLocation ON [dbo].[PackagingMaterialInventory].[PackagingLocationId] = dbo.PackagingLocation.[PackagingLocationId]"
                sListSQLGroupBy = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim sWhere As String = CreateWhereFromArrayList(filterArgs)
        ' The caller's orderBySql is the ordering passed on. The FetchList(filterArgs) overload
        ' sends an empty string.
        Dim data As Object = FetchList(filterArgs,
                                        sListSQL,
                                        sWhere,
                                        orderBySql,
                                        sListSQLGroupBy)
        ' Adds an "Identifying Tags" column keyed by PackagingMaterialId, so the tags shown belong
        ' to the material and rows sharing a material show the same tags. DirectCast requires the
        ' base FetchList to return a DataTable.
        data = IdentifyingTag.AddTagsToDataTable(mSysArgs, TagType.TagTypeIndex.PackagingTag, DirectCast(data, DataTable), "PackagingMaterialId", DbTransaction, "Identifying Tags")
        Return data
    End Function


    ''' <summary>
    ''' Client mode forwards to the provider. Locally no fetch name is handled, so every call throws
    ''' SystemException.
    ''' </summary>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As Torvovia.Interfaces.IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.AdminSurrogateClient, ISystemArguments.ClientTypeIndex.WCFClient
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End Select
        Select Case fetchName
            Case Else
                Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select
    End Function

    ''' <summary>
    ''' Locally no method name is handled. The call returns False with errmsg naming the unsupported
    ''' method and this type.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.AdminSurrogateClient, ISystemArguments.ClientTypeIndex.WCFClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End Select
        Select Case methodName
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.AdminSurrogateClient, ISystemArguments.ClientTypeIndex.WCFClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        End Select
        Select Case fetchName
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function

    Public Function ListAsPackagingMaterialInventorys() As List(Of PackagingMaterialInventory)
        ' Passes Nothing instead of a new FilterArguments, so the default DeletedDate parameter
        ' from that constructor is not added on this path.
        Return ListAsPackagingMaterialInventorys(Nothing)
    End Function

    ''' <summary>
    ''' Works like the IQueryable PackagingMaterialInventorys but returns the List itself, one
    ''' instance per row, sharing this object's mSysArgs and mDbTransaction.
    ''' </summary>
    Private Function ListAsPackagingMaterialInventorys(ByVal filterArgs As IFilterArguments) As List(Of PackagingMaterialInventory)
        Dim objList As New List(Of PackagingMaterialInventory)()

        Dim dt As System.Data.DataTable
        Dim obj As PackagingMaterialInventory
        Dim sSQL As String = "SELECT  PackagingMaterialInventoryId, FacilityId, PackagingMaterialId, AvailableStock, DeletedDate, CreatedDateTime, ConcurTimeStamp, InUse, BatchNumber, PackagingLocationId, ReturnToLocation, InventoryUsed FROM [dbo].[PackagingMaterialInventory]"
        Dim sWhere As String = String.Empty
        Using myCommand As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sWhere)
            dt = ExecuteDataTable(mSysArgs, mDbTransaction, myCommand)
        End Using
        For Each myDataRow As DataRow In dt.Rows
            obj = New PackagingMaterialInventory(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(myDataRow)
            objList.Add(obj)
        Next
        Return objList
    End Function

#Region "FilterBy"

#Region "ListAsxx"
#Region "FacilityId"
    ''' <summary>
    ''' The four ByFacilityId methods build the same filter: DeletedDate with "&gt;=" set to the
    ''' given date, plus the facility id. They differ only in the query path: object IQueryable,
    ''' ListAsDataTable, object List or combo list. For example, passing Constants.EmptyDateValue
    ''' keeps only rows whose DeletedDate is on or after that value.
    ''' </summary>
    Public Function PackagingMaterialInventorysByFacilityId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of PackagingMaterialInventory)
        Dim filterArgs As New PackagingMaterialInventory.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .FacilityId = value
        End With
        Return PackagingMaterialInventorys(filterArgs)
    End Function

    Public Function ListAsDataTableByFacilityId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New PackagingMaterialInventory.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .FacilityId = value
        End With
        Return Me.ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsPackagingMaterialInventorysByFacilityId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of PackagingMaterialInventory)
        Dim filterArgs As New PackagingMaterialInventory.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .FacilityId = value
        End With
        Return ListAsPackagingMaterialInventorys(filterArgs)
    End Function

    Public Function FetchListForComboControlByFacilityId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New PackagingMaterialInventory.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .FacilityId = value
        End With
        Return Me.FetchListForComboControl(filterArgs)
    End Function
#End Region
#Region "PackagingMaterialId"
    ''' <summary>
    ''' Same pattern as the facility group, keyed by PackagingMaterialId.
    ''' </summary>
    Public Function PackagingMaterialInventorysByPackagingMaterialId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of PackagingMaterialInventory)
        Dim filterArgs As New PackagingMaterialInventory.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PackagingMaterialId = value
        End With
        Return PackagingMaterialInventorys(filterArgs)
    End Function

    Public Function ListAsDataTableByPackagingMaterialId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New PackagingMaterialInventory.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PackagingMaterialId = value
        End With
        Return Me.ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsPackagingMaterialInventorysByPackagingMaterialId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of PackagingMaterialInventory)
        Dim filterArgs As New PackagingMaterialInventory.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PackagingMaterialId = value
        End With
        Return ListAsPackagingMaterialInventorys(filterArgs)
    End Function

    Public Function FetchListForComboControlByPackagingMaterialId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New PackagingMaterialInventory.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PackagingMaterialId = value
        End With
        Return Me.FetchListForComboControl(filterArgs)
    End Function
#End Region
#Region "DeletedDate"
    ''' <summary>
    ''' Filters on the date alone, with "&gt;=" on DeletedDate, and no id condition.
    ''' </summary>
    Public Function PackagingMaterialInventorysByDeletedDate(ByVal value As Date) As IQueryable(Of PackagingMaterialInventory)
        Dim filterArgs As New PackagingMaterialInventory.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return PackagingMaterialInventorys(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As System.Data.DataTable
        Dim filterArgs As New PackagingMaterialInventory.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return Me.ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsPackagingMaterialInventorysByDeletedDate(ByVal value As Date) As List(Of PackagingMaterialInventory)
        Dim filterArgs As New PackagingMaterialInventory.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return ListAsPackagingMaterialInventorys(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As System.Data.DataTable
        Dim filterArgs As New PackagingMaterialInventory.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return Me.FetchListForComboControl(filterArgs)
    End Function
#End Region
#Region "PackagingLocationId"
    ''' <summary>
    ''' Same pattern as the facility group, keyed by PackagingLocationId.
    ''' </summary>
    Public Function PackagingMaterialInventorysByPackagingLocationId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of PackagingMaterialInventory)
        Dim filterArgs As New PackagingMaterialInventory.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PackagingLocationId = value
        End With
        Return PackagingMaterialInventorys(filterArgs)
    End Function

    Public Function ListAsDataTableByPackagingLocationId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New PackagingMaterialInventory.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PackagingLocationId = value
        End With
        Return Me.ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsPackagingMaterialInventorysByPackagingLocationId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of PackagingMaterialInventory)
        Dim filterArgs As New PackagingMaterialInventory.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PackagingLocationId = value
        End With
        Return ListAsPackagingMaterialInventorys(filterArgs)
    End Function

    Public Function FetchListForComboControlByPackagingLocationId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New PackagingMaterialInventory.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PackagingLocationId = value
        End With
        Return Me.FetchListForComboControl(filterArgs)
    End Function
#End Region
#End Region

#Region "RecordCountByxxx"
    ''' <summary>
    ''' Each count method builds the same filter as the matching list method and returns the base
    ''' RecordCount for it, without loading rows.
    ''' </summary>
    Public Function RecordCountByFacilityId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New PackagingMaterialInventory.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .FacilityId = value
        End With
        Return Me.RecordCount(filterArgs)
    End Function
    Public Function RecordCountByPackagingMaterialId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New PackagingMaterialInventory.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PackagingMaterialId = value
        End With
        Return Me.RecordCount(filterArgs)
    End Function
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New PackagingMaterialInventory.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return Me.RecordCount(filterArgs)
    End Function
    Public Function RecordCountByPackagingLocationId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New PackagingMaterialInventory.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PackagingLocationId = value
        End With
        Return Me.RecordCount(filterArgs)
    End Function
#End Region
#End Region

#Region "New and Open Methods"

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' ClassNameAsWords feeds the text of delete error messages. UsesDeletedDate marks this class
    ''' as one that soft-deletes through the DeletedDate column.
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

    ''' <summary>
    ''' The column list must match FieldNames.OpenRecordSelect, the two list queries and the columns
    ''' built in mDataTableInit.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  PackagingMaterialInventoryId, FacilityId, PackagingMaterialId, AvailableStock, DeletedDate, CreatedDateTime, ConcurTimeStamp, InUse, BatchNumber, PackagingLocationId, ReturnToLocation, InventoryUsed FROM [dbo].[PackagingMaterialInventory]"
    End Function

#End Region

#Region "Record Data"
    ''' <summary>
    ''' The getter converts the row to a dictionary. The setter creates a row with NewData when none
    ''' exists, copies the values in, and then derives state from them: OldId from the key, mbIsNew
    ''' when the key is 0, and RecordIsDeleted from DeletedDate. For example, a dictionary with key
    ''' 42 makes the next SaveRecord update row 42.
    ''' </summary>
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then
                NewData()
            End If
            RecordDataToDataRow(value, mDataRow)
            OldId = ID
            mbIsNew = (CInt(mDataRow("PackagingMaterialInventoryId")) = 0)
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

#End Region

#Region " Table Definition Properties "
    ''' <summary>
    ''' The defaults carry meaning. Key 0 marks an unsaved record, the foreign ids default to -1 (no
    ''' related record) and DeletedDate defaults to Constants.EmptyDateValue (active).
    ''' CreatedDateTime has no default and stays DBNull until AddNew sets it.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New System.Data.DataTable

        With mDataTable
            Dim column As System.Data.DataColumn
            column = New System.Data.DataColumn("PackagingMaterialInventoryId", GetType(Integer))
            column.DefaultValue = 0
            .Columns.Add(column)

            column = New System.Data.DataColumn(DISPLAY_FIELDNAME, GetType(Integer))
            column.DefaultValue = -1
            .Columns.Add(column)

            column = New System.Data.DataColumn("PackagingMaterialId", GetType(Integer))
            column.DefaultValue = -1
            .Columns.Add(column)

            column = New System.Data.DataColumn("AvailableStock", GetType(Decimal))
            column.DefaultValue = 0
            .Columns.Add(column)

            column = New System.Data.DataColumn("DeletedDate", GetType(Date))
            column.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(column)

            column = New System.Data.DataColumn("CreatedDateTime", GetType(Date))
            .Columns.Add(column)

            column = New System.Data.DataColumn("ConcurTimeStamp", GetType(Byte()))
            column.DefaultValue = Nothing
            .Columns.Add(column)

            column = New System.Data.DataColumn("InUse", GetType(Decimal))
            column.DefaultValue = 0
            .Columns.Add(column)

            column = New System.Data.DataColumn("BatchNumber", GetType(String))
            column.DefaultValue = ""
            .Columns.Add(column)

            column = New System.Data.DataColumn("PackagingLocationId", GetType(Integer))
            column.DefaultValue = -1
            .Columns.Add(column)

            column = New System.Data.DataColumn("ReturnToLocation", GetType(Boolean))
            column.DefaultValue = False
            .Columns.Add(column)

            column = New System.Data.DataColumn("InventoryUsed", GetType(Boolean))
            column.DefaultValue = False
            .Columns.Add(column)

        End With
    End Sub
#End Region

    ''' <summary>
    ''' Counts other rows with the same facility and material, and also the same location and batch
    ''' when the registry tracking flag is on. Id("&lt;&gt;") excludes this row, so an update does
    ''' not count itself. For example, with row 5 holding facility 2 and material 9, a new row (2,9)
    ''' counts 1 and is rejected, while saving row 5 itself counts 0.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
        If Not (SkipDbUniquesness = True And Me.IsNew = True) Then
            Dim iCount As Integer

            Dim filterArgs As New PackagingMaterialInventory.FilterArguments
            With filterArgs
                .FacilityId = FacilityId
                .PackagingMaterialId = PackagingMaterialId
                If Registry.AppReg(mSysArgs, mDbTransaction).TrackPackagingByBatchAndLocation = True Then
                    .PackagingLocationId = PackagingLocationId
                    .BatchNumber = BatchNumber
                End If

                ' CInt(ID) is 0 for a new record, which excludes no stored row.
                .Id("<>") = CInt(ID)
            End With
            Using myCommand As System.Data.Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, "SELECT COUNT(PackagingMaterialInventoryId) AS Tally FROM [dbo].[PackagingMaterialInventory] ")
                ' ExecuteScalar is given 0 as its fallback value, and any count above zero blocks
                ' the save.
                iCount = Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, myCommand, 0)
            End Using
            If iCount > 0 Then
                errors.Add(New ValidateRecordResult("PackagingMaterialInventoryId", "Record already exists. Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If
        End If

        ' The timestamp check runs even when SkipDbUniquesness skips the count.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If


    End Sub

#Region "Fetch Lists"


    ''' <summary>
    ''' Returns each inventory row's id and batch number. The Facility join is there only so the
    ''' rows can be ordered by facility description. Any OptionalStringArgument other than empty
    ''' throws NotImplementedException.
    ''' </summary>
    Public Function FetchBatchListForComboControl(filterArgs As IFilterArguments) As System.Data.DataTable
        Dim sSQL As String
        Dim sSQLOrderBy As String
        Dim sSQLGroupBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sSQLGroupBy = ""
                sSQLOrderBy = ""
                sSQL = "SELECT  [dbo].[PackagingMaterialInventory].PackagingMaterialInventoryId As [ID], [dbo].[PackagingMaterialInventory].BatchNumber AS [Batch Number] FROM [dbo].[PackagingMaterialInventory]  LEFT OUTER JOIN [dbo].[Facility] ON [dbo].[PackagingMaterialInventory].FacilityId = [dbo].[Facility].FacilityId"
                sSQLOrderBy = " ORDER BY dbo.Facility.FacilityDescription ASC"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim sWhere As String = CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs,
                                         sSQL,
                                         sWhere,
                                         sSQLOrderBy,
                                         sSQLGroupBy)
    End Function

    Public Function FetchLocationsListForComboControl(filterArgs As IFilterArguments) As System.Data.DataTable
        Dim sSQL As String
        Dim sSQLOrderBy As String
        Dim sSQLGroupBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sSQLGroupBy = ""
                sSQLOrderBy = ""
                ' The RIGHT OUTER JOIN gives one row per inventory row. A location shared by
                ' several inventory rows therefore appears once per row, and an inventory row with
                ' no matching location gives NULL location columns.
                sSQL = "SELECT PackagingLocation.PackagingLocationId as ID, PackagingLocation.PackagingLocationCode as [Packaging Location Code], PackagingLocation.PackagingLocationDescription as [Packaging Location Description] FROM PackagingLocation RIGHT OUTER JOIN PackagingMaterialInventory ON PackagingLocation.PackagingLocationId = PackagingMaterialInventory.PackagingLocationId"
                sSQLOrderBy = " ORDER BY dbo.PackagingLocation.PackagingLocationCode ASC"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim sWhere As String = CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs,
                                         sSQL,
                                         sWhere,
                                         sSQLOrderBy,
                                         sSQLGroupBy)

    End Function

    Public Function FetchBatchListForComboControlByDeletedDate(ByVal value As Date, ByVal packagingMaterialId As Integer) As System.Data.DataTable
        Dim filterArgs As New PackagingMaterialInventory.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value

            ' A material id of 0 or -1 adds no material condition, so batches for every material
            ' are listed.
            If packagingMaterialId > 0 Then
                .PackagingMaterialId = packagingMaterialId
            End If
        End With
        Return Me.FetchBatchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Takes the first IdentifyingTagIds parameter out of filterArgs, since it is not one of the
    ''' table's columns, and turns it into a subquery on material tags. Each comma-separated part is
    ''' parsed as an Integer and rebuilt with ToString, so only numbers reach the SQL text. For
    ''' example, "3, x,7" becomes IN (3,7). When no part parses, the tag parameter is dropped and no
    ''' tag condition is added.
    ''' </summary>
    Private Function CreateWhereFromArrayList(filterArgs As IFilterArguments) As String
        Dim tagFilter As IFilterParameter = Nothing
        For Each fp As IFilterParameter In filterArgs.FilterParameters
            If fp.FieldName = "IdentifyingTagIds" Then
                tagFilter = fp
                Exit For
            End If
        Next
        Dim sold As String = ""
        If tagFilter IsNot Nothing Then
            ' Removing the parameter changes the caller's filterArgs, so a second call with the
            ' same object sees no tag filter.
            filterArgs.FilterParameters.Remove(tagFilter)
            Dim tagIds As New List(Of String)
            For Each part As String In Convert.ToString(tagFilter.FieldValue).Split(","c)
                Dim tagId As Integer
                If Integer.TryParse(part.Trim(), tagId) Then
                    tagIds.Add(tagId.ToString())
                End If
            Next
            If tagIds.Count > 0 Then
                sold = String.Format(" PackagingMaterialInventory.PackagingMaterialInventoryId in (SELECT PackagingMaterialInventory.PackagingMaterialInventoryId FROM PackagingMaterialInventory INNER JOIN PackagingMaterial ON PackagingMaterialInventory.PackagingMaterialId = PackagingMaterial.PackagingMaterialId INNER JOIN PackagingMaterialToPackagingTag ON PackagingMaterial.PackagingMaterialId = PackagingMaterialToPackagingTag.PackagingMaterialId INNER JOIN IdentifyingTag ON PackagingMaterialToPackagingTag.IdentifyingTagId = IdentifyingTag.IdentifyingTagId Where IdentifyingTag.IdentifyingTagId in ({0}))", String.Join(",", tagIds))
            End If
        End If

        ' The base builder runs after the removal, so it never receives IdentifyingTagIds.
        Dim sWhere As String = Data.CreateWhereFromArrayList(filterArgs)
        If sold <> "" Then
            ' When the base produced no text, the tag condition becomes the whole WHERE clause.
            ' Otherwise it is joined to the existing conditions with AND.
            If sWhere = "" Then
                sWhere = " WHERE " & sold
            Else
                sWhere = sWhere & " AND " & sold
            End If
        End If
        Return sWhere
    End Function

#End Region

    ''' <summary>
    ''' Each call builds a new list, so callers can change the returned list without affecting later
    ''' calls.
    ''' </summary>
    Public Shared Function ValidTransactionsForPalletisationAdjustment() As List(Of DorleZaConstants.TransTypeIndex)
        Dim items As New List(Of DorleZaConstants.TransTypeIndex)
        items.Add(DorleZaConstants.TransTypeIndex.PalletisationVarianceCharge)
        items.Add(DorleZaConstants.TransTypeIndex.PalletisationCharge)
        items.Add(DorleZaConstants.TransTypeIndex.PalletisationUncharge)
        items.Add(DorleZaConstants.TransTypeIndex.AdjustmentSalesMaterial)

        Return items
    End Function

    Public Shared Function ValidTransactionsForPackrunMaterialAdjustment() As List(Of DorleZaConstants.TransTypeIndex)
        Dim items As New List(Of DorleZaConstants.TransTypeIndex)
        items.Add(DorleZaConstants.TransTypeIndex.AdjustmentPackagingRunPackagingMaterial)
        Return items
    End Function

    ''' <summary>
    ''' Records one stock movement as a TransPackagingMaterialInventory under a new TransHeader and
    ''' lets TransactionManager.Process apply it. inUseQty and availableQty are net changes, and the
    ''' current quantities are passed separately. When trans is Nothing, it opens its own
    ''' connection, transaction and ObjectEvents cache, commits both on success and rolls back on
    ''' failure. When the caller passes trans, the caller owns commit and rollback.
    ''' </summary>
    Public Shared Function UpdateInventoryUsingTransactionManager(sysArgs As ISystemArguments,
                                                         packagingInventory As PackagingMaterialInventory,
                                                         inUseQty As Decimal,
                                                         availableQty As Decimal,
                                                         transType As DorleZaConstants.TransTypeIndex,
                                                         trans As System.Data.Common.DbTransaction,
                                                         reference As String,
                                                         costPrice As Decimal,
                                                         ByRef materialInventoryIds As List(Of Integer),
                                                         currentInUseQty As Decimal,
                                                         currentAvailableQty As Decimal,
                                                         Optional packagingpurchaseOrderId As Integer = -1,
                                                         Optional adjustmentReasonId As Integer = -1
                                                         ) As IMethodResult

        ' actionPerformed means "this method owns the transaction". It gates the commit, the
        ' rollback, the cache calls and closing the connection.
        Dim actionPerformed As Boolean = (trans Is Nothing)
        Dim newConnection As System.Data.Common.DbConnection = Nothing
        Try
            If actionPerformed Then
                newConnection = sysArgs.Db.CreateConnection
                newConnection.Open()
                trans = newConnection.BeginTransaction()
                sysArgs.ObjectEvents.CacheStart()

            End If
            ' materialInventoryIds is optional and gathers distinct inventory ids across calls.
            ' For example, {4} stays {4} for inventory 4 and becomes {4, 9} for inventory 9.
            If materialInventoryIds IsNot Nothing Then
                If materialInventoryIds.Contains(CInt(packagingInventory.ID)) = False Then
                    materialInventoryIds.Add(CInt(packagingInventory.ID))
                End If
            End If

            Dim transManager As New TransactionManager(sysArgs, trans)
            Dim transHeader As TransHeader = transManager.CreateTransHeader(transType, "")
            Dim transPackagingInventory As TransPackagingMaterialInventory = transHeader.CreateTransPackagingMaterialInventory
            transPackagingInventory.PackagingMaterialInventoryId = CInt(packagingInventory.ID)
            transPackagingInventory.FacilityId = packagingInventory.FacilityId
            transPackagingInventory.PackagingMaterialId = packagingInventory.PackagingMaterialId
            'This fiels is the net change e.g. -2
            transPackagingInventory.AvailableStock = availableQty
            'This fiels is the net change e.g. -2
            transPackagingInventory.InUse = inUseQty
            transPackagingInventory.Reference = reference
            transPackagingInventory.CostPrice = costPrice
            ' The charge rate comes through the inventory object's lazy PackagingMaterial getter,
            ' which reads with that object's own mDbTransaction, not trans.
            transPackagingInventory.InvoiceChargeRate = packagingInventory.PackagingMaterial.InvoiceChargeRate

            transPackagingInventory.CurrentInUseStock = currentInUseQty
            transPackagingInventory.CurrentAvailableStock = currentAvailableQty

            transPackagingInventory.PackagingPurchaseOrderId = packagingpurchaseOrderId
            transPackagingInventory.AdjustmentReasonId = adjustmentReasonId
            ' Location, batch and return flag are copied from the inventory object, so they must
            ' be set on it before this call.
            transPackagingInventory.PackagingLocationId = packagingInventory.PackagingLocationId
            transPackagingInventory.BatchNumber = packagingInventory.BatchNumber
            transPackagingInventory.ReturnToLocation = packagingInventory.ReturnToLocation


            Dim processObjects As New TransactionManagerProcessObjects(sysArgs, trans, transHeader)
            ' Process runs inside trans, so the header and movement written here commit or roll
            ' back with the rest of that transaction.
            transManager.Process(processObjects)

            If actionPerformed Then
                trans.Commit()
                sysArgs.ObjectEvents.CacheObjectTypeCommit()
            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            ' A transaction supplied by the caller is left untouched. The failure only comes back
            ' as UnexpectedError with the exception's message.
            If trans IsNot Nothing Then
                If actionPerformed Then
                    trans.Rollback()
                    sysArgs.ObjectEvents.CacheDrop()
                End If
            End If
            Return New MethodResult(IMethodResult.MethodResultStatus.UnexpectedError, ex.Message)
        Finally
            ' Closes only the connection this method opened, on both success and failure.
            If newConnection IsNot Nothing Then
                If actionPerformed Then
                    newConnection.Close()
                End If
            End If
        End Try


    End Function

    ''' <summary>
    ''' Each typed property writes a filter parameter qualified by TABLE_NAME, and arithOperator
    ''' picks the comparison. For example, .Id("&lt;&gt;") = 5 filters on
    ''' PackagingMaterialInventoryId &lt;&gt; 5. The getters ignore arithOperator and return the
    ''' given default when the parameter is absent.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments
        Public Sub New()
            MyBase.New()
            ' Every new filter starts with the default DeletedDate parameter. Only
            ' ClearFilterParameters, as called in several methods above, runs before other filters
            ' are set.
            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub

        ''' <summary>
        ''' This property is stored with SetCustomFilter instead of SetFilter, so it is not tied to
        ''' a column of this table. The local CreateWhereFromArrayList special-cases only
        ''' IdentifyingTagIds.
        ''' </summary>
        Public Overloads Property PackagingMaterialTypeId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetCustomFilterValue(Of Integer)("PackagingMaterialTypeId", 0)
            End Get
            Set(value As Integer)
                SetCustomFilter("PackagingMaterialTypeId", value)
            End Set
        End Property

        Public Overloads Property Id(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PackagingMaterialInventoryId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "PackagingMaterialInventoryId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Overloads Property FacilityId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Overloads Property PackagingMaterialId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PackagingMaterialId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "PackagingMaterialId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Overloads Property AvailableStock(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "AvailableStock", 0D)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "AvailableStock", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Overloads Property DeletedDate(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Overloads Sub DeletedDateRangeSet(ByVal fromDate As Date, toDate As Date)
            ' Sets a from/to range on DeletedDate through the base SetDateRange.
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Overloads Property CreatedDateTime(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Overloads Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        Public Overloads Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(value() As Byte)
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Overloads Property InUse(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "InUse", 0D)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "InUse", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Overloads Property BatchNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "BatchNumber", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "BatchNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Overloads Property PackagingLocationId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PackagingLocationId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "PackagingLocationId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Overloads Property ReturnToLocation(Optional arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "ReturnToLocation", False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, "ReturnToLocation", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Overloads Property InventoryUsed(Optional arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "InventoryUsed", False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, "InventoryUsed", DbType.Boolean, value, arithOperator)
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Holds the column names in the order mDataTableInit creates them. InitDataRow and
    ''' GetFieldNames take their arrays from ToArray. Id and PackagingMaterialInventoryId name the
    ''' same key column.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "PackagingMaterialInventoryId"
        Public Const PackagingMaterialInventoryId As String = "PackagingMaterialInventoryId"
        Public Const FacilityId As String = "FacilityId"
        Public Const PackagingMaterialId As String = "PackagingMaterialId"
        Public Const AvailableStock As String = "AvailableStock"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const InUse As String = "InUse"
        Public Const BatchNumber As String = "BatchNumber"
        Public Const PackagingLocationId As String = "PackagingLocationId"
        Public Const ReturnToLocation As String = "ReturnToLocation"
        Public Const InventoryUsed As String = "InventoryUsed"

        ' Public SQLs Used for Overriding the Application. Must be Public to be accessed
        Public Const OpenRecordSelect As String = "SELECT  PackagingMaterialInventoryId, FacilityId, PackagingMaterialId, AvailableStock, DeletedDate, CreatedDateTime, ConcurTimeStamp, InUse, BatchNumber, PackagingLocationId, ReturnToLocation, InventoryUsed FROM [dbo].[PackagingMaterialInventory]"

        Public Shared Function ToArray() As String()
            ' Inside this class, the unquoted names resolve to its own constants, not to the outer
            ' class's properties, so the array holds only column-name strings.
            Return New String() {"PackagingMaterialInventoryId",
            "FacilityId", PackagingMaterialId,
            AvailableStock, DeletedDate,
            CreatedDateTime, ConcurTimeStamp,
            InUse, BatchNumber,
            PackagingLocationId, ReturnToLocation,
            InventoryUsed}
        End Function
    End Class

End Class
