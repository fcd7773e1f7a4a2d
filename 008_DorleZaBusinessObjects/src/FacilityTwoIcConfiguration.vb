' Maps one row of the FacilityTwoICConfiguration table onto the in-memory DataRow mDataRow, and
' saves, deletes, reactivates and lists such rows; each row links a facility to a packaging
' material supplier with an account number, an account id and a docket prefix. For the
' WebServiceClient and WinCommFoundationClient client types, saves, deletes and lists are handed
' to mSysArgs.DalvaVanProvider; other client types build SQL and run it through mDb inside
' mDbTransaction. A save runs ValidateRecord, then ValidateRecordUsingDatabase, then an INSERT or
' an UPDATE guarded by ConcurTimeStamp, and reads the new id and stamp back. The nested
' FilterArguments class supplies the WHERE parameters that every query and delete builds, and
' FieldNames lists the columns in the same order mDataTableInit creates them.
Imports DorleZa.Interfaces
Imports Torvovia.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.ComponentModel
Imports System.Reflection
Imports System.Data.Common
Imports DorleZa.RegistryWrappers
Imports DorleZa.Models
Imports Torvovia.Core

''' <summary>
''' Business object for one row of FacilityTwoICConfiguration, keyed by an identity id. The pair
''' FacilityId and PackagingMaterialSupplierId must be unique, which ValidateRecordUsingDatabase
''' checks. For the FreshPlatform and FreshPlatformOffline client types, saves, deletes and lists go
''' to mSysArgs.DalvaVanProvider. Every other client type runs SQL directly through mDb inside
''' mDbTransaction.
''' </summary>
<System.Runtime.Serialization.DataContract()> _
Public Class FacilityTwoIcConfiguration
    Inherits BaseBusinessClass

    'Class Definitions
    Public Const DISPLAY_FIELDNAME As String = "SupplierAccountNumber"
    ''' <summary>
    ''' NewCommon copies this text into ClassNameAsWords, which is the wording DeleteRecord uses in
    ''' its error messages.
    ''' </summary>
    Public Const ClassNameToText As String = "Facility Two Ic Configuration"

    ''' <summary>
    ''' Bracketed, schema-qualified name used in every SQL string built here and as the table key of
    ''' every FilterArguments parameter, so filters and SQL must use this exact string to match.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[FacilityTwoICConfiguration]"

    ''' <summary>
    ''' Cache behind the Facility property. It is reused while its ID equals FacilityId and reset to
    ''' Nothing when opening the referenced record fails.
    ''' </summary>
    Private _facility As Facility
    ''' <summary>
    ''' Cache behind the PackagingMaterialSupplier property, kept in step with
    ''' PackagingMaterialSupplierId in the same way as _facility.
    ''' </summary>
    Private _packagingMaterialSupplier As PackagingMaterialSupplier

    'This UI control cannot be used for multiple tasks or process. It is purely for adding rows to a table. The following directive allow the programmer to by-pass database uniquesness in the event that the record already exists.
    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' ValidateRecordUsingDatabase adds this text under the ConcurTimeStamp key when
    ''' IsTimeStampCurrent returns False.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Base list query for ListAsDataTable: the id plus the account number under a spaced alias.
    ''' The WHERE text from the filter and LIST_SQL_ORDER_BY are appended to it.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT FacilityTwoICConfigurationId, SupplierAccountNumber As [Supplier Account Number] FROM [dbo].[FacilityTwoICConfiguration]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY SupplierAccountNumber"

#Region "Member Access"

#Region "Methods"
    ''' <summary>
    ''' Hands base-class code this class's own FilterArguments, so any filter built there starts
    ''' with the default DeletedDate parameter added in its constructor.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FacilityTwoIcConfiguration.FilterArguments
    End Function

    ''' <summary>
    ''' Maps a property to its column for filter expressions. For example, SupplierAccountNumber
    ''' gives DISPLAY_FIELDNAME and ID gives FacilityTwoICConfigurationId. Any other member, such as
    ''' the Facility navigation property, throws NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        Select Case m.Name
            Case "ID" : Return "FacilityTwoICConfigurationId"
            Case "FacilityId" : Return "FacilityId"
            Case "PackagingMaterialSupplierId" : Return "PackagingMaterialSupplierId"
            Case "SupplierAccountNumber" : Return DISPLAY_FIELDNAME
            Case "AccountId" : Return "AccountId"
            Case "DocketPrefix" : Return "DocketPrefix"
            Case "DeletedDate" : Return "DeletedDate"

            Case "CreatedDateTime" : Return "CreatedDateTime"

            Case "ConcurTimeStamp" : Return "ConcurTimeStamp"

            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function
#End Region

#Region "Properties"

    'GenericUIEnabled property if set to true will control whether the Generic UI
    'can add, save, delete records of this class.
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property
#End Region

#End Region

    ''' <summary>
    ''' Returns UniqueDescription, so calling ToString can load the related Facility and
    ''' PackagingMaterialSupplier records and can throw if either cannot be opened.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

#Region "Properties"

    ''' <summary>
    ''' Joins the UniqueDescription of the related facility and supplier. A facility described
    ''' "North" and a supplier described "Acme" give "North, Acme". Reading it goes through the lazy
    ''' Facility and PackagingMaterialSupplier properties, so it may query the database.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim UniqueDescriptionSB As System.Text.StringBuilder = New System.Text.StringBuilder
            If UniqueDescriptionSB.Length > 0 Then UniqueDescriptionSB.Append(", ")
            UniqueDescriptionSB.Append(Facility.UniqueDescription)

            If UniqueDescriptionSB.Length > 0 Then UniqueDescriptionSB.Append(", ")
            UniqueDescriptionSB.Append(PackagingMaterialSupplier.UniqueDescription)

            Return UniqueDescriptionSB.ToString()
        End Get
    End Property

    ''' <summary>
    ''' Lookup and display both use the account number column, while ValueMember and
    ''' PrimaryKeyFieldName both give the identity column.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "FacilityTwoICConfigurationId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "FacilityTwoICConfigurationId"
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
    ''' The getter turns a DBNull id into 0, and 0 is what OpenRecord and DeleteRecord treat as "no
    ''' record". The setter stores DBNull for both Nothing and DBNull.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow("FacilityTwoICConfigurationId")) Then
                Return 0
            Else
                Return mDataRow("FacilityTwoICConfigurationId")
            End If
        End Get
        Set(ByVal value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("FacilityTwoICConfigurationId") = DBNull.Value
            Else
                mDataRow("FacilityTwoICConfigurationId") = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The backing column defaults to -1 (see mDataTableInit), and the Facility property reads -1
    ''' as "no facility chosen".
    ''' </summary>
    <DisplayName("Facility")> _
    <RadPropertyKey(TABLE_NAME, "FacilityId")> _
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Facility is required")> _
    <System.ComponentModel.DataAnnotations.UIHint("DDLFacilitys")> _
    <RadListFilterAttribute(True, 0)> _
    Public Property FacilityId() As Integer
        Get
            Return mDataRow("FacilityId")
        End Get
        Set(ByVal value As Integer)
            mDataRow("FacilityId") = value
        End Set
    End Property
    ''' <summary>
    ''' Lazily builds a Facility on the same sysArgs and transaction and keeps it matched to
    ''' FacilityId. If the cached object's ID differs, it is reset with AddNew when FacilityId is -1
    ''' and otherwise reopened. For example, a cached facility 3 with FacilityId set to 7 triggers
    ''' OpenRecord(7).
    ''' </summary>
    Public ReadOnly Property Facility() As Facility
        Get
            If _facility Is Nothing Then
                _facility = New Facility(mSysArgs, Me.mDbTransaction)
                _facility.AddNew()
            End If
            With _facility
                ' Compares the loaded facility's id with the stored foreign key, so the database
                ' is hit only when FacilityId has changed since the last read.
                If CInt(.ID) <> Me.FacilityId Then
                    If Me.FacilityId = -1 Then
                        .AddNew()
                    Else
                        Dim mr As Torvovia.Interfaces.IMethodResult = .OpenRecord(Me.FacilityId)
                        If mr.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The cache is dropped before the exception so that the next read
                            ' starts fresh rather than reusing an object left in an unknown state.
                            _facility = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _facility
        End Get
    End Property

    <DisplayName("Packaging Material Supplier")> _
    <RadPropertyKey(TABLE_NAME, "PackagingMaterialSupplierId")> _
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Packaging Material Supplier is required")> _
    <System.ComponentModel.DataAnnotations.UIHint("DDLPackagingMaterialSuppliers")> _
    <RadListFilterAttribute(True, 0)> _
    Public Property PackagingMaterialSupplierId() As Integer
        Get
            Return mDataRow("PackagingMaterialSupplierId")
        End Get
        Set(ByVal value As Integer)
            mDataRow("PackagingMaterialSupplierId") = value
        End Set
    End Property
    ''' <summary>
    ''' Same lazy load-and-sync scheme as Facility, keyed by PackagingMaterialSupplierId: -1 gives a
    ''' blank supplier, any other changed id reopens, and a failed open clears the cache and throws
    ''' ApplicationException.
    ''' </summary>
    Public ReadOnly Property PackagingMaterialSupplier() As PackagingMaterialSupplier
        Get
            If _packagingMaterialSupplier Is Nothing Then
                _packagingMaterialSupplier = New PackagingMaterialSupplier(mSysArgs, Me.mDbTransaction)
                _packagingMaterialSupplier.AddNew()
            End If
            With _packagingMaterialSupplier
                If CInt(.ID) <> Me.PackagingMaterialSupplierId Then
                    If Me.PackagingMaterialSupplierId = -1 Then
                        .AddNew()
                    Else
                        Dim mr As Torvovia.Interfaces.IMethodResult = .OpenRecord(Me.PackagingMaterialSupplierId)
                        If mr.Result <> IMethodResult.MethodResultStatus.Success Then
                            _packagingMaterialSupplier = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _packagingMaterialSupplier
        End Get
    End Property

    ''' <summary>
    ''' The setter trims the value. Trim turns Nothing into an empty string, which ValidateRecord
    ''' then reports as missing. The StringLength attribute is metadata only, and the setter does
    ''' not shorten longer input.
    ''' </summary>
    <DisplayName("Supplier Account Number")> _
    <RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)> _
    <System.ComponentModel.DataAnnotations.StringLength(50)> _
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Supplier Account Number is required")> _
    Public Property SupplierAccountNumber() As String
        Get
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal value As String)
            mDataRow(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Trimmed on assignment in the same way as SupplierAccountNumber. ValidateRecord rejects an
    ''' empty value.
    ''' </summary>
    <DisplayName("Account")> _
    <RadPropertyKey(TABLE_NAME, "AccountId")> _
    <System.ComponentModel.DataAnnotations.StringLength(100)> _
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Account is required")> _
    Public Property AccountId() As String
        Get
            Return mDataRow("AccountId")
        End Get
        Set(ByVal value As String)
            mDataRow("AccountId") = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Trimmed on assignment. ValidateRecord rejects an empty value.
    ''' </summary>
    <DisplayName("Docket Prefix")> _
    <RadPropertyKey(TABLE_NAME, "DocketPrefix")> _
    <System.ComponentModel.DataAnnotations.StringLength(50)> _
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Docket Prefix is required")> _
    Public Property DocketPrefix() As String
        Get
            Return mDataRow("DocketPrefix")
        End Get
        Set(ByVal value As String)
            mDataRow("DocketPrefix") = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Setting this property also sets RecordIsDeleted, so the deleted flag always follows the date
    ''' that was assigned.
    ''' </summary>
    <DisplayName("Deleted Date")> _
    <RadPropertyKey(TABLE_NAME, "DeletedDate")> _
    <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As Date
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(ByVal value As Date)
            ' Nothing for a Date is 1 January 0001, so an unset date is stored as
            ' Constants.EmptyDateValue rather than as that minimum.
            If value = Nothing Then value = Constants.EmptyDateValue
            ' A record counts as deleted exactly when its date differs from EmptyDateValue.
            Me.RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow("DeletedDate") = value
        End Set
    End Property

    ''' <summary>
    ''' Read-only. A DBNull column yields Date's default value instead of throwing on the cast.
    ''' </summary>
    <DisplayName("Created Date Time")> _
    <RadPropertyKey(TABLE_NAME, "CreatedDateTime")> _
    <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' The column has no default in mDataTableInit, so a row filled from a source without
            ' this value holds DBNull.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return mDataRow("CreatedDateTime")
            End If
        End Get
    End Property

    ''' <summary>
    ''' Row-version bytes: read back after every save and sent back as the UPDATE guard, so a stale
    ''' value makes the update match no row.
    ''' </summary>
    <DisplayName("Concur Time Stamp")> _
    <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")> _
    <System.ComponentModel.DataAnnotations.UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return mDataRow("ConcurTimeStamp")
            End If
        End Get
        Set(ByVal value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property

    ''' <summary>
    ''' Starts a blank record. The fresh row takes the column defaults from mDataTableInit (id 0,
    ''' both foreign keys -1, empty strings, empty DeletedDate, no stamp). OldId 0 keeps the update
    ''' and timestamp checks from pointing at a previous record.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        Me.RecordIsDeleted = False
        mDataRow = CreateDataRow()

        ' CreatedDateTime is set only in the in-memory row; the INSERT built by
        ' CreateInsertDbCommand does not include this column.
        mDataRow("CreatedDateTime") = Date.Now
        mDataRow("DeletedDate") = Constants.EmptyDateValue

    End Sub

    ''' <summary>
    ''' Keeps every field but marks the row new with id 0 and OldId 0, so the next SaveRecord
    ''' inserts a copy under a new identity. The INSERT treats the stamp as output only, so the old
    ''' stamp is replaced.
    ''' </summary>
    Public Overrides Sub Clone()
        Me.mbIsNew = True
        Me.OldId = 0
        mDataRow("FacilityTwoICConfigurationId") = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' A DBNull id returns False without a query. Any other value is cast to Integer, so a
    ''' non-numeric value throws, and the lookup goes through the filter overload.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then Return False
        Dim filterArgs As IFilterArguments = New FilterArguments()
        With CType(filterArgs, FilterArguments)
            .ClearFilterParameters()
            .Id = CType(value, Integer)
        End With
        Return RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Builds a template row from a new instance's mDataTable, so it carries this class's columns
    ''' and defaults, then passes it with the FieldNames list to the base overload that initialises
    ''' the caller's row.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        Dim newDataRow As DataRow = New FacilityTwoIcConfiguration(mSysArgs, mDbTransaction).mDataTable.NewRow()
        Me.InitDataRow(dataRow, newDataRow, FacilityTwoIcConfiguration.FieldNames.ToArray)
    End Sub

    ''' <summary>
    ''' Delegates to the base generic lookup, typed so the id comes back as an Integer.
    ''' </summary>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FacilityTwoIcConfiguration.FieldNames.ToArray
    End Function

    ''' <summary>
    ''' An id of 0, the unsaved default, returns NoRecordOpen without a query. Any other value is
    ''' cast to Integer and opened through a filter on the identity column.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As Torvovia.Interfaces.IMethodResult

        If CType(value, Integer) = 0 Then
            Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.NoRecordOpen, "Unable to open record where Id has not been specified.")
        Else
            Dim filterArgs As IFilterArguments = New FilterArguments()
            With CType(filterArgs, FilterArguments)
                .ClearFilterParameters()
                .Id = CType(value, Integer)
            End With
            Return OpenRecordByFilterArguments(filterArgs)
        End If

    End Function
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As Torvovia.Interfaces.IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function
    ''' <summary>
    ''' Opens by the facility/supplier pair, which ValidateRecordUsingDatabase keeps unique among
    ''' the rows its count query sees.
    ''' </summary>
    Public Function OpenRecordByFacilityIdPackagingMaterialSupplierId(ByVal facilityId As Integer, ByVal packagingMaterialSupplierId As Integer) As IMethodResult
        Dim filterArgs As IFilterArguments = New FilterArguments()
        With CType(filterArgs, FilterArguments)
            .ClearFilterParameters()
            .FacilityId("=") = facilityId
            .PackagingMaterialSupplierId("=") = packagingMaterialSupplierId

        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Checks by the same facility/supplier pair, without loading the record into this object.
    ''' </summary>
    Public Function RecordExistsForFacilityIdPackagingMaterialSupplierId(ByVal facilityId As Integer, ByVal packagingMaterialSupplierId As Integer) As Boolean
        Dim filterArgs As IFilterArguments = New FilterArguments()
        With CType(filterArgs, FilterArguments)
            .ClearFilterParameters()
            .FacilityId("=") = facilityId
            .PackagingMaterialSupplierId("=") = packagingMaterialSupplierId

        End With
        Return RecordExists(filterArgs)
    End Function
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Saves the current row. Add or Edit is chosen from mbIsNew before anything runs, so the
    ''' broadcast and audit report the action the caller started with.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim mr As IMethodResult = New MethodResult
        Dim eAction As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            eAction = IObjectEvents.zalbeRexAction.Add
        Else
            eAction = IObjectEvents.zalbeRexAction.Edit
        End If
        Dim clientTypeAsEnum = mSysArgs.ClientType
        Select Case clientTypeAsEnum

            ' For these client types the provider does the whole save. No local validation, SQL or
            ' OldId update happens here, and the provider's message is returned in mr.
            Case ISystemArguments.ClientTypeIndex.WebServiceClient, ISystemArguments.ClientTypeIndex.WinCommFoundationClient

                mr = New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, mr.ErrorMessage) = True Then
                    If broadCastEvents Then Broadcast(eAction, Me.ID)
                    mr.Result = IMethodResult.MethodResultStatus.Success

                Else
                    mr.Result = IMethodResult.MethodResultStatus.Failed

                End If
                Return mr

            Case Else
                ' Cleared first so that only a concurrency failure in this call leaves it set.
                Me.ReOpenRequired = False

                'Validation
                Dim er As List(Of IValidateRecordResult) = Me.ValidateRecord()
                ' The database checks (pair uniqueness and timestamp) add to the same list as the
                ' field checks, so one failed result carries every problem found.
                Me.ValidateRecordUsingDatabase(er)
                ' Nothing is written when any check fails.
                If er.Count > 0 Then Return New MethodResult(er)
                ' An unchanged row returns Success without running SQL, audit or broadcast.
                If Not HasChanges Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                Try

                    'Get Command Object
                    Dim dbComm As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                    'Run it!
                    If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, Me.mDbTransaction, dbComm) = 0 Then
                        'Record has been updated or deleted by another user.
                        Me.ReOpenRequired = True
                        ' A zero row count means the UPDATE's id-and-ConcurTimeStamp guard matched
                        ' nothing: the row was changed or removed since it was read.
                        ' ReOpenRequired tells the caller to reload before retrying.
                        Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyViolation)
                    End If

                    If mbIsNew = True Then
                        ' For inserts only: the identity comes back through the ReturnId output
                        ' parameter filled by SCOPE_IDENTITY in the INSERT batch.
                        mDataRow("FacilityTwoICConfigurationId") = CInt(mDb.GetParameterValue(dbComm, "ReturnId"))
                    End If

                    Dim CurrentConcurCodeSize = "ConcurTimeStamp".Length
                    'Check and read back stamp
                    If CurrentConcurCodeSize > 0 Then
                        ' The database's new stamp replaces the one held in memory, so the next
                        ' UPDATE guards against the version just written.
                        mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(dbComm, "ConcurTimeStamp")
                    End If

                    ' The audit runs before AcceptChanges, while the row still holds its original
                    ' and changed values.
                    SaveRecordAudit(eAction)

                    'Update record if anything has changed!
                    mDataRow.AcceptChanges()

                    'Raise event and signal any other application concerned of changes
                    If broadCastEvents Then Broadcast(eAction, Me.ID)

                    ' OldId is moved to the saved id only after success. CreateUpdateDbCommand
                    ' uses OldId as @WhereId, so a failed insert still leaves OldId at 0.
                    Me.OldId = Me.ID
                    Me.mbIsNew = False
                    '=========================================================
                    'Finished!
                    '=========================================================
                    mr.Result = IMethodResult.MethodResultStatus.Success

                Catch ex As Exception
                    ' Any exception, including one from the audit or broadcast after the SQL has
                    ' run, comes back as a failed result, and mbIsNew and OldId keep their earlier
                    ' values.
                    mr = New MethodResult("Error Saving Facility Two Ic Configuration", ex)
                End Try
                Return mr
        End Select

    End Function

    ''' <summary>
    ''' Syncs link rows for a checked list. parentObjectTypeName says which key parentId fills
    ''' ("Facility" or "PackagingMaterialSupplier") and each checked or unchecked value fills the
    ''' other key. For example, "Facility", parentId 5, checked {2,9} and unchecked {4} ensure rows
    ''' (5,2) and (5,9) exist and delete (5,4) if present.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(
                                       ByVal datObject As Torvovia.Interfaces.IDataObject,
                                       ByVal parentObjectTypeName As String,
                                       ByVal parentId As Object,
                                       ByVal checkedValues() As Object,
                                       ByVal unCheckedValues() As Object,
                                       ByVal optionalArgument As Object) As IMethodResult
        Dim clientTypeAsEnum = mSysArgs.ClientType
        Select Case clientTypeAsEnum
            Case ISystemArguments.ClientTypeIndex.WebServiceClient, ISystemArguments.ClientTypeIndex.WinCommFoundationClient
                Dim mr = New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, mr.ErrorMessage) = True Then
                    mr.Result = IMethodResult.MethodResultStatus.Success
                Else
                    mr.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return mr
            Case Else

                ' parentId is cast to Integer, so a non-numeric parent id throws before any row is
                ' touched.
                Dim ParentIdValue As Integer = CInt(parentId)
                Dim childId As Integer
                Dim filterArgs As FilterArguments = New FilterArguments()
                'Inserts
                For i = 0 To checkedValues.Length - 1
                    childId = checkedValues(i)
                    With filterArgs
                        .ClearFilterParameters()
                        ' Any other parent type name sets neither key, leaving the filter with no
                        ' id parameters.
                        Select Case parentObjectTypeName
                            Case "Facility"
                                .FacilityId = ParentIdValue
                                .PackagingMaterialSupplierId = childId

                            Case "PackagingMaterialSupplier"
                                .PackagingMaterialSupplierId = ParentIdValue
                                .FacilityId = childId

                        End Select

                    End With
                    ' Only missing pairs are inserted, so repeating a checked value does not
                    ' create a duplicate.
                    If Not RecordExists(filterArgs) Then
                        ' Inserting reuses this object: AddNew replaces whatever record it held,
                        ' and after the loop it holds the last pair saved.
                        Me.AddNew()

                        Me.FacilityId = filterArgs.FacilityId("=")

                        Me.PackagingMaterialSupplierId = filterArgs.PackagingMaterialSupplierId("=")

                        ' Saved without broadcasting. The first failure returns at once, and pairs
                        ' saved before it stay saved unless the caller's transaction is rolled
                        ' back.
                        Dim mr As IMethodResult = Me.SaveRecord(False)
                        If mr.Result <> IMethodResult.MethodResultStatus.Success Then
                            Return mr
                        End If
                    End If

                Next

                'Deletes
                For i = 0 To unCheckedValues.Length - 1
                    childId = unCheckedValues(i)

                    With filterArgs
                        .ClearFilterParameters()
                        Select Case parentObjectTypeName
                            Case "Facility"
                                .FacilityId = ParentIdValue
                                .PackagingMaterialSupplierId = childId

                            Case "PackagingMaterialSupplier"
                                .PackagingMaterialSupplierId = ParentIdValue
                                .FacilityId = childId

                        End Select

                    End With

                    If RecordExists(filterArgs) Then
                        ' EnforceDelete is set before the delete and stays True on this object
                        ' afterwards, since nothing in this class resets it.
                        Me.EnforceDelete = True
                        Dim mr As IMethodResult = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)
                        If mr.Result <> IMethodResult.MethodResultStatus.Success Then
                            Return mr
                        End If
                    End If
                Next
                ' Success is reached only after every insert and delete succeeded. Empty checked
                ' and unchecked arrays give Success with no SQL run.
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Select


    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The SQL is chosen by mbIsNew, while the stamp parameter direction follows bIsInsert, so
    ''' callers must pass bIsInsert equal to mbIsNew (as SaveRecord does) or the parameters will not
    ''' match the statement.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim myDbCommand As DbCommand
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function

    ''' <summary>
    ''' Inserts the five editable columns plus DeletedDate. The identity, ConcurTimeStamp and
    ''' CreatedDateTime are not in the column list and so come from the table itself.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        Dim sb As System.Text.StringBuilder = New System.Text.StringBuilder
        sb.Append("INSERT INTO " & TABLE_NAME & "(")
        sb.Append("FacilityId")
        sb.Append(", PackagingMaterialSupplierId")
        sb.Append(", SupplierAccountNumber")
        sb.Append(", AccountId")
        sb.Append(", DocketPrefix")
        sb.Append(", DeletedDate")
        sb.Append(") VALUES(")
        sb.Append(" @FacilityId")
        sb.Append(", @PackagingMaterialSupplierId")
        sb.Append(", @SupplierAccountNumber")
        sb.Append(", @AccountId")
        sb.Append(", @DocketPrefix")
        sb.Append(", @DeletedDate")

        ' The second statement reads the new row back by SCOPE_IDENTITY, filling @ReturnId and
        ' @ConcurTimeStamp with the id and the stamp the database assigned.
        sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE FacilityTwoICConfigurationId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sb.ToString)
    End Function
    ''' <summary>
    ''' Updates the row found by OldId, and only if its stamp still equals the one held in memory;
    ''' otherwise no row changes and SaveRecord reports a concurrency violation.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim sb As System.Text.StringBuilder = New System.Text.StringBuilder
        sb.Append("UPDATE " & TABLE_NAME & " SET ")
        ' The SET list comes from the base class's SaveRecordUpdateSQLGet and must use the same
        ' parameter names as those added in SaveRecordDbCommandCreateAddParameters.
        sb.Append(SaveRecordUpdateSQLGet())
        sb.Append(" WHERE FacilityTwoICConfigurationId = @WhereId " &
                  "AND ConcurTimeStamp = @ConcurTimeStamp")
        ' Reads back the stamp that the update produced, and returns the unchanged id through
        ' @ReturnId so that inserts and updates expose the same output parameters.
        sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE FacilityTwoICConfigurationId=@WhereId")
        Dim myDbComm As DbCommand = myDb.GetSqlStringCommand(sb.ToString)
        ' OldId, not ID, selects the row, so changing ID in memory does not move which row is
        ' updated.
        myDb.AddInParameter(myDbComm, "WhereId", DbType.Int32, Me.OldId)
        Return myDbComm
    End Function

    ''' <summary>
    ''' Adds one input per written column, then the stamp and ReturnId outputs. The names must match
    ''' the @ placeholders in both the INSERT and the UPDATE text.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, "FacilityId", DbType.Int32, FacilityId)
        myDb.AddInParameter(myDbCommand, "PackagingMaterialSupplierId", DbType.Int32, PackagingMaterialSupplierId)
        myDb.AddInParameter(myDbCommand, "SupplierAccountNumber", DbType.String, SupplierAccountNumber)
        myDb.AddInParameter(myDbCommand, "AccountId", DbType.String, AccountId)
        myDb.AddInParameter(myDbCommand, "DocketPrefix", DbType.String, DocketPrefix)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)

        ' The command is cast to SqlCommand to set a fixed-size binary parameter, so this path
        ' needs a SQL Server provider and throws InvalidCastException for any other command type.
        Dim concurTimeParam As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' An insert has no prior stamp to compare, so the parameter is output only. An update
        ' sends the current stamp for the WHERE guard and receives the new one.
        If bIsInsert Then
            concurTimeParam.Direction = ParameterDirection.Output
        Else
            concurTimeParam.Direction = ParameterDirection.InputOutput
            concurTimeParam.Value = ConcurTimeStamp
        End If
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)


    End Sub

    ''' <summary>
    ''' Field-level checks that need no database. Each missing value adds one entry under its column
    ''' name, and an empty list means the record passed.
    ''' </summary>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)

        Dim errors As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult) = New System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)
        ' Nothing here is Integer's default 0, so only an id of exactly 0 is reported as missing.
        If FacilityId = Nothing Then errors.Add(New ValidateRecordResult("FacilityId", "Facility must be specified."))
        If PackagingMaterialSupplierId = Nothing Then errors.Add(New ValidateRecordResult("PackagingMaterialSupplierId", "Packaging Material Supplier must be specified."))
        If String.IsNullOrEmpty(SupplierAccountNumber) Then errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Supplier Account Number must be specified."))
        If String.IsNullOrEmpty(AccountId) Then errors.Add(New ValidateRecordResult("AccountId", "Account must be specified."))
        If String.IsNullOrEmpty(DocketPrefix) Then errors.Add(New ValidateRecordResult("DocketPrefix", "Docket Prefix must be specified."))
        Return errors
    End Function

    ''' <summary>
    ''' Adds database-backed errors to the list from ValidateRecord. It counts other rows holding
    ''' the same facility/supplier pair, then checks that the in-memory stamp still matches the
    ''' stored one.
    ''' </summary>
    Protected Overridable Overloads Sub ValidateRecordUsingDatabase(ByVal errors As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult))
        ' The pair check is skipped only when SkipDbUniquesness is set and the record is new.
        ' Edits are always checked.
        If Not (Me.SkipDbUniquesness And Me.IsNew) Then
            Dim filterArgs As IFilterArguments = New FacilityTwoIcConfiguration.FilterArguments()
            With CType(filterArgs, FacilityTwoIcConfiguration.FilterArguments)
                .FacilityId("=") = Me.FacilityId
                .PackagingMaterialSupplierId("=") = Me.PackagingMaterialSupplierId
                ' Excluding this row's own id stops an edit from colliding with itself. A new
                ' record has id 0, which matches no saved identity.
                .Id("<>") = Me.ID
            End With

            Dim rows As Integer
            ' The filter is not cleared after construction, so the default DeletedDate parameter
            ' added by the FilterArguments constructor is part of this count.
            Using dbComm As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, Me.mDbTransaction, filterArgs, "SELECT COUNT(FacilityTwoICConfigurationId) AS Tally FROM " & TABLE_NAME & " ")
                rows = Torvovia.Core.Data.ExecuteScalar(Of Integer)(mSysArgs, Me.mDbTransaction, dbComm, 0)
            End Using
            If rows > 0 Then
                errors.Add(New ValidateRecordResult("FacilityTwoICConfigurationId", "Record already exists. Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If
        End If


        ' Runs for new records too, and there IsTimeStampCurrent compares against OldId 0.
        If Not IsTimeStampCurrent() Then errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))

    End Sub

    ''' <summary>
    ''' Builds a filter of the old id plus the current stamp and lets the base overload decide
    ''' whether a row still matches both.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then Return True

        Dim filterArgs As IFilterArguments = New FilterArguments()
        With CType(filterArgs, FilterArguments)
            .ClearFilterParameters()
            .Id = Me.OldId
            .ConcurTimeStamp = Me.ConcurTimeStamp
        End With
        Return Me.IsTimeStampCurrent(filterArgs)
    End Function

    ''' <summary>
    ''' Removes one record by id. The remote path defers to the provider. The local path opens the
    ''' record into this object, returns early if it is already deleted, runs DeleteRecordOK and
    ''' DeleteChildren, runs the delete command, then audits and broadcasts.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        'Do some basic checks on the data to be deleted INSTEAD OF ON THE DB
        'If there is a problem the success = false and the process will NOT be rolled back.
        If value.Equals(0) Then
            ' Equals(0) is True only for a boxed Integer 0, which is the value ID returns for an
            ' unsaved row.
            Return New MethodResult(IMethodResult.MethodResultStatus.NoRecordOpen, "Unable to delete " & Me.ClassNameAsWords & " & record where FacilityTwoICConfigurationId has not been specified.")
        End If

        Dim clientTypeAsEnum = mSysArgs.ClientType
        Select Case clientTypeAsEnum
            ' EnforceDelete is passed through so that the provider applies the same forced-delete
            ' setting as the local path.
            Case ISystemArguments.ClientTypeIndex.WebServiceClient, ISystemArguments.ClientTypeIndex.WinCommFoundationClient
                Dim mr = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, mr.ErrorMessage) = True Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Remove, value)
                    mr.Result = IMethodResult.MethodResultStatus.Success
                Else
                    mr.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return mr

            Case Else
                Try
                    ' Opening loads the target into this object, replacing whatever record it held
                    ' before.
                    Dim mr As IMethodResult = OpenRecord(value)

                    'Check current record hasn't already been deleted
                    If mr.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return mr
                    ElseIf Me.DeletedDate < Me.mSysArgs.GetServerDate(mDbTransaction) And Me.EnforceDelete = False Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If

                    'Check constraints using OK functionality

                    mr = DeleteRecordOK(value, True)
                    ' DeleteRecordOK runs with ignoreWarnings True here, so only errors can stop
                    ' the delete.
                    If mr.Result <> IMethodResult.MethodResultStatus.Success Then Return mr

                    'Delete any child records of Facility Two Ic Configuration
                    mr = DeleteChildren(CType(value, Integer), broadCastEvents, ignoreWarnings)
                    ' Children are handled before the parent row so that a failure there leaves
                    ' the parent untouched.
                    If mr.Result <> IMethodResult.MethodResultStatus.Success Then Return mr

                    'Delete the record
                    Dim filterArgs As IFilterArguments = New FilterArguments()
                    With CType(filterArgs, FilterArguments)
                        .ClearFilterParameters()
                        .Id = CType(value, Integer)
                    End With
                    ' The statement comes from the base class's CreateDeleteDbCommand for a filter
                    ' on this id. Its affected-row count is not checked.
                    Using dbComm As DbCommand = CreateDeleteDbCommand(filterArgs)
                        Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, Me.mDbTransaction, dbComm)
                    End Using

                    'Flag current object as deleted
                    Me.RecordIsDeleted = True
                    ' The flag is set before the audit and broadcast, so both see the record as
                    ' deleted.
                    DeleteRecordAudit()

                    'Capture Delete Event
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Remove, value)

                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                Catch ex As Exception
                    ' SQL Server error 547 is a constraint conflict, which here means other rows
                    ' still reference this one, so it gets the shared foreign-key message instead
                    ' of the raw text.
                    If TypeOf (ex) Is System.Data.SqlClient.SqlException AndAlso
                        CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New MethodResult("Error Deleting 'Facility Two Ic Configuration' Record: " & ex.Message, ex)
                    End If

                End Try

        End Select

    End Function
    ''' <summary>
    ''' Decides whether a delete may go ahead. The remote path asks the provider and maps False to
    ''' NoRecordOpen. The local path has no constraint checks of its own: it sets EnforceDelete,
    ''' then returns Success with ignoreWarnings, or else by whatever error or warning message the
    ''' result holds.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

        Dim result As New MethodResult(IMethodResult.MethodResultStatus.NoRecordOpen)

        Dim clientTypeAsEnum = mSysArgs.ClientType
        Select Case clientTypeAsEnum
            Case ISystemArguments.ClientTypeIndex.WebServiceClient, ISystemArguments.ClientTypeIndex.WinCommFoundationClient

                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) = True Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.NoRecordOpen
                End If
                Return result

            Case Else
                Dim objName As String = Me.ClassNameAsWords
                ' This persists on the object, so a later DeleteRecord call on it skips the
                ' already-deleted shortcut.
                Me.EnforceDelete = True

                If Len(result.ErrorMessage) > 0 Then
                    Return result
                ElseIf ignoreWarnings = True Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                ElseIf Len(result.WarningMessage) > 0 Then
                    Return result
                End If

                result.Result = IMethodResult.MethodResultStatus.Success

                Return result

        End Select
    End Function
    ''' <summary>
    ''' Hands the base routine a new instance built with mSysArgs only, so that instance is created
    ''' without this object's mDbTransaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult

        Return DeleteRecordsByIds(New FacilityTwoIcConfiguration(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

    End Function
    ''' <summary>
    ''' Uses a fresh filter that holds only the constructor's default DeletedDate parameter. It
    ''' neither broadcasts nor ignores warnings.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As IFilterArguments = New FilterArguments()
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' No child tables are handled here, so this always succeeds and DeleteRecord moves straight on
    ''' to the parent delete.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try

            '=========================================================
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            '=========================================================

        Catch ex As Exception

            Return New MethodResult("Error deleting child records for Facility Two Ic Configuration", ex)

        End Try

    End Function
    ''' <summary>
    ''' With EnforceDelete set, the constructor's default DeletedDate parameter is cleared so the
    ''' delete matches on the key alone. Otherwise the default parameter stays in the filter.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As FilterArguments = New FilterArguments()
        If Me.EnforceDelete Then filterArgs.ClearFilterParameters() '## ARE YOU SURE!!
        Return filterArgs
    End Function

    ''' <summary>
    ''' Deletes every link row for one facility, subject to the DeletedDate handling of
    ''' GetDeleteFilterArguments.
    ''' </summary>
    Public Function DeleteRecordsByFacilityId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.FacilityId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    ''' <summary>
    ''' Deletes every link row for one supplier, subject to the same DeletedDate handling.
    ''' </summary>
    Public Function DeleteRecordsByPackagingMaterialSupplierId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.PackagingMaterialSupplierId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Undeletes through a separate instance on the same transaction, so this object's own row is
    ''' left untouched. Failures throw ApplicationException rather than returning a result.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        'Ensure DB Table contains a DeletedDate column
        If "DeletedDate".Length = 0 Then Exit Sub

        'Open Main record and do any Pre-ReActivateRecord validation before any changes are made here.
        Dim record As FacilityTwoIcConfiguration = New FacilityTwoIcConfiguration(mSysArgs, mDbTransaction)
        ' A missing or unopenable id stops the reactivation before anything is changed.
        Dim mr As IMethodResult = record.OpenRecord(value)
        If mr.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(mr.ErrorMessage)
        End If

        'Reactivate Parent i.e. current record
        Dim originalDeletedDate = record.DeletedDate.AddMinutes(-1) 'Allow some slack! 
        ' Setting the empty date also clears RecordIsDeleted through the DeletedDate setter.
        record.DeletedDate = Constants.EmptyDateValue
        ' The save runs the full validation, so reactivation fails and throws when another row
        ' already holds the same facility/supplier pair.
        mr = record.SaveRecord()
        If mr.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(mr.ErrorMessage)
        End If

        'Reactivate Child records
        ReActivateChildRecords(value, originalDeletedDate)

    End Sub

    ''' <summary>
    ''' Intentionally empty: no child records are restored. The date it receives is the original
    ''' DeletedDate minus one minute, so a record deleted at 10:30 passes 10:29.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As DateTime)

    End Sub
#End Region

#Region "Queries"

    ''' <summary>
    ''' Uses a new FilterArguments, so the result is limited by the constructor's default
    ''' DeletedDate parameter.
    ''' </summary>
    Public Function FacilityTwoIcConfigurations() As IQueryable(Of FacilityTwoIcConfiguration)
        Return FacilityTwoIcConfigurations(New FilterArguments())
    End Function

    ''' <summary>
    ''' Loads every matching row with all columns and turns each into its own object sharing this
    ''' object's sysArgs and transaction. The query runs through mDb without checking the client
    ''' type.
    ''' </summary>
    Private Function FacilityTwoIcConfigurations(ByVal filterArgs As IFilterArguments) As IQueryable(Of FacilityTwoIcConfiguration)
        Dim list As List(Of FacilityTwoIcConfiguration) = New List(Of FacilityTwoIcConfiguration)
        Dim datTable As DataTable
        Dim sql As String = "SELECT  FacilityTwoICConfigurationId, FacilityId, PackagingMaterialSupplierId, SupplierAccountNumber, AccountId, DocketPrefix, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM " & TABLE_NAME
        Dim orderBySql As String = String.Empty
        Using dbComm = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBySql)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, Me.mDbTransaction, dbComm)
        End Using
        Dim obj As FacilityTwoIcConfiguration
        For Each row As DataRow In datTable.Rows
            obj = New FacilityTwoIcConfiguration(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(row)
            list.Add(obj)
        Next
        ' AsQueryable over an in-memory array means any further LINQ runs in memory on the rows
        ' already fetched, not as SQL.
        Return list.ToArray.AsQueryable
    End Function
    ''' <summary>
    ''' Uses a new FilterArguments, so the default DeletedDate parameter applies.
    ''' </summary>
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments())
    End Function

    ''' <summary>
    ''' Returns the id plus account-number list. Remote client types get it from the provider, and
    ''' others run LIST_SQL locally with the WHERE text built from the filter and ordered by account
    ''' number.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim clientTypeAsEnum = mSysArgs.ClientType
        Select Case clientTypeAsEnum
            Case ISystemArguments.ClientTypeIndex.WebServiceClient, ISystemArguments.ClientTypeIndex.WinCommFoundationClient
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Dim sql As String
                Dim orderBysql As String
                Dim groupBysql As String
                Dim whereSql As String

                ' Any OptionalStringArgument other than the empty string throws SystemException.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sql = LIST_SQL
                        orderBysql = LIST_SQL_ORDER_BY
                        groupBysql = ""
                    Case Else
                        Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                ' The WHERE text and the command parameters both come from the same filterArgs, so
                ' they stay in step.
                whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
                Dim dbComm As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, whereSql, orderBysql, groupBysql)
                Using dbComm
                    Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, Me.mDbTransaction, dbComm)
                End Using
        End Select
    End Function
    ''' <summary>
    ''' Uses a new FilterArguments, so the default DeletedDate parameter applies.
    ''' </summary>
    Public Overrides Function FetchListForComboControl() As DataTable

        Return FetchListForComboControl(New FilterArguments())

    End Function
    ''' <summary>
    ''' Builds the combo list: the id plus the facility and supplier descriptions. The SQL is built
    ''' without checking the client type, and the actual fetch goes to the base overload.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable

        Dim SqlForComboControl As String
        Dim orderbyClause As String
        Dim groupbyClause As String
        Dim whereClause As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                groupbyClause = ""
                orderbyClause = ""

                ' LEFT OUTER JOINs keep configuration rows whose facility or supplier row is
                ' missing; such rows show a null description.
                SqlForComboControl = "SELECT  " & TABLE_NAME & ".FacilityTwoICConfigurationId As [ID], [dbo].[Facility].FacilityDescription AS [Facility], [dbo].[PackagingMaterialSupplier].PackagingMaterialSupplierDescription AS [Packaging Material Supplier] FROM " & TABLE_NAME & "  LEFT OUTER JOIN [dbo].[Facility] ON " & TABLE_NAME & ".FacilityId = [dbo].[Facility].FacilityId LEFT OUTER JOIN [dbo].[PackagingMaterialSupplier] ON " & TABLE_NAME & ".PackagingMaterialSupplierId = [dbo].[PackagingMaterialSupplier].PackagingMaterialSupplierId"
                ' Replaces the empty ORDER BY set above, sorting by facility description and then
                ' by supplier description.
                orderbyClause = " ORDER BY dbo.Facility.FacilityDescription ASC, dbo.PackagingMaterialSupplier.PackagingMaterialSupplierDescription ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        whereClause = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)


        Return FetchListForComboControl(filterArgs, SqlForComboControl, whereClause, orderbyClause, groupbyClause)
    End Function

    ''' <summary>
    ''' 'Optional Testing override, declare the fields to be tested to confirm the row is unique in the datatable. DataTable param assumes that the table has been fetched.
    ''' </summary>
    ''' <returns>Tests if row is Unique</returns>
    ''' <remarks></remarks>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean

        ' The uniqueness test covers only the facility/supplier pair, the same key
        ' ValidateRecordUsingDatabase checks.
        Dim fields = New String() {"FacilityId", "PackagingMaterialSupplierId"}
        ' The names are mapped before the check so they match the column names actually present in
        ' the fetched table.
        fields = GetMappedFieldNames(fields)

        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, fields)

    End Function

    ''' <summary>
    ''' Passes an empty ORDER BY, leaving the row order to the database.
    ''' </summary>
    Public Overloads Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object

        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)

    End Function

    ''' <summary>
    ''' A Nothing filter is replaced with a new FilterArguments, so the default DeletedDate
    ''' parameter still applies.
    ''' </summary>
    Public Overloads Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        If filterArgs Is Nothing Then filterArgs = New FilterArguments()

        Dim selectSql As String
        Dim groupSql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                'Define your own list of columns relevant for the fetchandmap. (The order MUST match the fields param array).
                selectSql = "SELECT [dbo].[FacilityTwoICConfiguration].FacilityTwoICConfigurationId AS [ID], [dbo].[Facility].FacilityId, [dbo].[Facility].FacilityDescription AS [Facility], [dbo].[PackagingMaterialSupplier].PackagingMaterialSupplierId, [dbo].[PackagingMaterialSupplier].PackagingMaterialSupplierDescription AS [Packaging Material Supplier], [dbo].[FacilityTwoICConfiguration].SupplierAccountNumber AS [Supplier Account Number], [dbo].[FacilityTwoICConfiguration].AccountId AS [Account], [dbo].[FacilityTwoICConfiguration].DocketPrefix AS [Docket Prefix], [dbo].[FacilityTwoICConfiguration].DeletedDate AS [Deleted Date], [dbo].[FacilityTwoICConfiguration].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[FacilityTwoICConfiguration]  INNER JOIN dbo.[Facility] ON [dbo].[FacilityTwoICConfiguration].[FacilityId] = dbo.[Facility].[FacilityId] INNER JOIN dbo.[PackagingMaterialSupplier] ON [dbo].[FacilityTwoICConfiguration].[PackagingMaterialSupplierId] = dbo.[PackagingMaterialSupplier].[PackagingMaterialSupplierId]"
                groupSql = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        ' The WHERE text is built from the same filter that the base FetchList receives, so the
        ' clause and its parameters match.
        Dim whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, selectSql, whereSql, orderBySql, groupSql)

    End Function

    ''' <summary>
    ''' Only remote client types can fetch named datasets. Locally every fetchName throws
    ''' SystemException.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet

        Dim clientTypeAsEnum = mSysArgs.ClientType
        Select Case clientTypeAsEnum
            Case ISystemArguments.ClientTypeIndex.WebServiceClient, ISystemArguments.ClientTypeIndex.WinCommFoundationClient
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name)
                End Select

        End Select
    End Function

    ''' <summary>
    ''' Locally no operation name is supported: errmsg is set and False returned for every name.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Dim clientTypeAsEnum = mSysArgs.ClientType
        Select Case clientTypeAsEnum
            Case ISystemArguments.ClientTypeIndex.WebServiceClient, ISystemArguments.ClientTypeIndex.WinCommFoundationClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType().Name
                        Return False
                End Select
        End Select

    End Function

    ''' <summary>
    ''' As with the string overload, the local path rejects every fetchName with False and a message
    ''' in errMsg.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean

        Dim clientTypeAsEnum = mSysArgs.ClientType
        Select Case clientTypeAsEnum
            Case ISystemArguments.ClientTypeIndex.WebServiceClient, ISystemArguments.ClientTypeIndex.WinCommFoundationClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name
                        Return False
                End Select

        End Select
    End Function

    ''' <summary>
    ''' Passes Nothing on as the filter, so unlike FacilityTwoIcConfigurations() no FilterArguments
    ''' and no default DeletedDate parameter is built.
    ''' </summary>
    Public Function ListAsFacilityTwoIcConfigurations() As List(Of FacilityTwoIcConfiguration)

        Return ListAsFacilityTwoIcConfigurations(Nothing)

    End Function
    ''' <summary>
    ''' Same loading as the private FacilityTwoIcConfigurations, but returns a mutable List instead
    ''' of an in-memory queryable.
    ''' </summary>
    Private Function ListAsFacilityTwoIcConfigurations(ByVal filterArgs As IFilterArguments) As List(Of FacilityTwoIcConfiguration)
        Dim list As List(Of FacilityTwoIcConfiguration) = New List(Of FacilityTwoIcConfiguration)
        Dim datTable As DataTable
        Dim sql As String = "SELECT  FacilityTwoICConfigurationId, FacilityId, PackagingMaterialSupplierId, SupplierAccountNumber, AccountId, DocketPrefix, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM " & TABLE_NAME
        Dim orderBySql As String = String.Empty
        Using dbComm = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBySql)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, Me.mDbTransaction, dbComm)
        End Using
        Dim obj As FacilityTwoIcConfiguration
        For Each row As DataRow In datTable.Rows
            obj = New FacilityTwoIcConfiguration(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(row)
            list.Add(obj)
        Next
        Return list
    End Function
#Region "-By Facility"
    ''' <summary>
    ''' Filters on FacilityId equal to value and DeletedDate on or after deletedDate. For example,
    ''' passing today's date keeps rows whose DeletedDate is today or later.
    ''' </summary>
    Public Function FacilityTwoIcConfigurationsByFacilityId(ByVal value As Integer, ByVal deletedDate As Date) _
        As IQueryable(Of FacilityTwoIcConfiguration)

        Dim filterArgs As IFilterArguments = New FilterArguments()
        With CType(filterArgs, FilterArguments)
            ' The DeletedDate parameter is set on a filter that still holds the constructor's
            ' default DeletedDate parameter for the same table and column.
            .DeletedDate(">=") = deletedDate
            .FacilityId = value
        End With

        Return FacilityTwoIcConfigurations(filterArgs)

    End Function
    ''' <summary>
    ''' Same facility and DeletedDate filter as FacilityTwoIcConfigurationsByFacilityId, returned as
    ''' the LIST_SQL table.
    ''' </summary>
    Public Function ListAsDataTableByFacilityId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable

        Dim filterArgs As IFilterArguments = New FilterArguments()
        With CType(filterArgs, FilterArguments)
            .DeletedDate(">=") = deletedDate
            .FacilityId = value
        End With

        Return ListAsDataTable(filterArgs)

    End Function
    ''' <summary>
    ''' Same facility and DeletedDate filter, returned as a list of loaded objects.
    ''' </summary>
    Public Function ListAsFacilityTwoIcConfigurationsByFacilityId(ByVal value As Integer, ByVal deletedDate As Date) _
        As List(Of FacilityTwoIcConfiguration)

        Dim filterArgs As IFilterArguments = New FilterArguments()
        With CType(filterArgs, FilterArguments)
            .DeletedDate(">=") = deletedDate
            .FacilityId = value
        End With

        Return ListAsFacilityTwoIcConfigurations(filterArgs)

    End Function
    ''' <summary>
    ''' Same facility and DeletedDate filter, returned in the combo layout, so
    ''' OptionalStringArgument must stay at its default.
    ''' </summary>
    Public Function FetchListForComboControlByFacilityId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable

        Dim filterArgs As IFilterArguments = New FilterArguments()
        With CType(filterArgs, FilterArguments)
            .DeletedDate(">=") = deletedDate
            .FacilityId = value
        End With

        Return FetchListForComboControl(filterArgs)

    End Function
#End Region

#Region "-By PackagingMaterialSupplier"
    ''' <summary>
    ''' Filters on PackagingMaterialSupplierId equal to value and DeletedDate on or after
    ''' deletedDate, and returns an in-memory queryable.
    ''' </summary>
    Public Function FacilityTwoIcConfigurationsByPackagingMaterialSupplierId(ByVal value As Integer, ByVal deletedDate As Date) _
        As IQueryable(Of FacilityTwoIcConfiguration)

        Dim filterArgs As IFilterArguments = New FilterArguments()
        With CType(filterArgs, FilterArguments)
            .DeletedDate(">=") = deletedDate
            .PackagingMaterialSupplierId = value
        End With

        Return FacilityTwoIcConfigurations(filterArgs)

    End Function
    ''' <summary>
    ''' Same supplier and DeletedDate filter, returned as the LIST_SQL table.
    ''' </summary>
    Public Function ListAsDataTableByPackagingMaterialSupplierId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable

        Dim filterArgs As IFilterArguments = New FilterArguments()
        With CType(filterArgs, FilterArguments)
            .DeletedDate(">=") = deletedDate
            .PackagingMaterialSupplierId = value
        End With

        Return ListAsDataTable(filterArgs)

    End Function
    ''' <summary>
    ''' Same supplier and DeletedDate filter, returned as a list of loaded objects.
    ''' </summary>
    Public Function ListAsFacilityTwoIcConfigurationsByPackagingMaterialSupplierId(ByVal value As Integer, ByVal deletedDate As Date) _
        As List(Of FacilityTwoIcConfiguration)

        Dim filterArgs As IFilterArguments = New FilterArguments()
        With CType(filterArgs, FilterArguments)
            .DeletedDate(">=") = deletedDate
            .PackagingMaterialSupplierId = value
        End With

        Return ListAsFacilityTwoIcConfigurations(filterArgs)

    End Function
    ''' <summary>
    ''' Same supplier and DeletedDate filter, returned in the combo layout.
    ''' </summary>
    Public Function FetchListForComboControlByPackagingMaterialSupplierId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable

        Dim filterArgs As IFilterArguments = New FilterArguments()
        With CType(filterArgs, FilterArguments)
            .DeletedDate(">=") = deletedDate
            .PackagingMaterialSupplierId = value
        End With

        Return FetchListForComboControl(filterArgs)

    End Function
#End Region

#Region "-By DeletedDate"
    ''' <summary>
    ''' Filters only on DeletedDate on or after value.
    ''' </summary>
    Public Function FacilityTwoIcConfigurationsByDeletedDate(ByVal value As Date) _
        As IQueryable(Of FacilityTwoIcConfiguration)

        Dim filterArgs As IFilterArguments = New FilterArguments()
        With CType(filterArgs, FilterArguments)
            .DeletedDate(">=") = value
        End With

        Return FacilityTwoIcConfigurations(filterArgs)

    End Function
    ''' <summary>
    ''' DeletedDate-only filter, returned as the LIST_SQL table.
    ''' </summary>
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable

        Dim filterArgs As IFilterArguments = New FilterArguments()
        With CType(filterArgs, FilterArguments)
            .DeletedDate(">=") = value
        End With

        Return ListAsDataTable(filterArgs)

    End Function
    ''' <summary>
    ''' DeletedDate-only filter, returned as a list of loaded objects.
    ''' </summary>
    Public Function ListAsFacilityTwoIcConfigurationsByDeletedDate(ByVal value As Date) _
        As List(Of FacilityTwoIcConfiguration)

        Dim filterArgs As IFilterArguments = New FilterArguments()
        With CType(filterArgs, FilterArguments)
            .DeletedDate(">=") = value
        End With

        Return ListAsFacilityTwoIcConfigurations(filterArgs)

    End Function
    ''' <summary>
    ''' DeletedDate-only filter, returned in the combo layout.
    ''' </summary>
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable

        Dim filterArgs As IFilterArguments = New FilterArguments()
        With CType(filterArgs, FilterArguments)
            .DeletedDate(">=") = value
        End With

        Return FetchListForComboControl(filterArgs)

    End Function
#End Region

    ''' <summary>
    ''' Counts through the base RecordCount with the same facility and DeletedDate filter as the
    ''' list methods, so counts and lists agree.
    ''' </summary>
    Public Function RecordCountByFacilityId(ByVal value As Integer, ByVal deletedDate As Date) _
        As Integer
        Dim filterArgs As IFilterArguments = New FilterArguments()
        With CType(filterArgs, FilterArguments)
            .DeletedDate(">=") = deletedDate
            .FacilityId = value
        End With

        Return RecordCount(filterArgs)
    End Function
    ''' <summary>
    ''' Counts through the base RecordCount with the supplier and DeletedDate filter.
    ''' </summary>
    Public Function RecordCountByPackagingMaterialSupplierId(ByVal value As Integer, ByVal deletedDate As Date) _
        As Integer
        Dim filterArgs As IFilterArguments = New FilterArguments()
        With CType(filterArgs, FilterArguments)
            .DeletedDate(">=") = deletedDate
            .PackagingMaterialSupplierId = value
        End With

        Return RecordCount(filterArgs)
    End Function
    ''' <summary>
    ''' Counts through the base RecordCount with the DeletedDate filter only.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As Date) _
        As Integer
        Dim filterArgs As IFilterArguments = New FilterArguments()
        With CType(filterArgs, FilterArguments)
            .DeletedDate(">=") = value
        End With

        Return RecordCount(filterArgs)
    End Function

#End Region

#Region "Contructors"

    ''' <summary>
    ''' Each constructor defers to the matching base constructor. The ones without a transaction
    ''' leave mDbTransaction to the base class.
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
    ''' After the base setup, sets the wording used in messages and flags that this table carries a
    ''' DeletedDate column.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)

        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = ClassNameToText
        Me.UsesDeletedDate = True

    End Sub

#End Region

    ''' <summary>
    ''' Column list matching FieldNames.OpenRecordSelect and the mDataTableInit column order.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  FacilityTwoICConfigurationId, FacilityId, PackagingMaterialSupplierId, SupplierAccountNumber, AccountId, DocketPrefix, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM " & TABLE_NAME
    End Function

    ''' <summary>
    ''' Getter and setter convert between mDataRow and a dictionary. The setter also rebuilds the
    ''' save state: for example, a dictionary with id 42 gives OldId 42 and mbIsNew False, so the
    ''' next save runs UPDATE WHERE id = 42.
    ''' </summary>
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))

            ' Creates the row first when the object has not been initialised, so the copy has
            ' somewhere to go.
            If mDataRow Is Nothing Then Me.NewData()
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            Me.OldId = Me.ID
            ' An id of 0 marks the record as new, so it will be inserted.
            mbIsNew = (CInt(mDataRow("FacilityTwoICConfigurationId")) = 0)
            ' Recomputes the deleted flag from the loaded date, because the copy bypasses the
            ' DeletedDate setter that normally keeps it in step.
            Me.RecordIsDeleted = (Me.DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' Defines the in-memory schema whose defaults AddNew relies on. The column order must match
    ''' FieldNames.ToArray and the SELECT lists.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()

        mDataTable = New DataTable
        With mDataTable
            Dim dataColumn As DataColumn
            dataColumn = New DataColumn("FacilityTwoICConfigurationId", GetType(Integer))
            ' 0 means unsaved: OpenRecord and DeleteRecord refuse it, and the RecordData setter
            ' treats it as new.
            dataColumn.DefaultValue = 0
            .Columns.Add(dataColumn)
            dataColumn = New DataColumn("FacilityId", GetType(Integer))
            ' -1 means no facility chosen; the Facility property answers it with a blank record
            ' instead of a lookup.
            dataColumn.DefaultValue = -1
            .Columns.Add(dataColumn)
            dataColumn = New DataColumn("PackagingMaterialSupplierId", GetType(Integer))
            ' -1 means no supplier chosen, read the same way by the PackagingMaterialSupplier
            ' property.
            dataColumn.DefaultValue = -1
            .Columns.Add(dataColumn)
            dataColumn = New DataColumn("SupplierAccountNumber", GetType(String))
            dataColumn.DefaultValue = ""
            .Columns.Add(dataColumn)
            dataColumn = New DataColumn("AccountId", GetType(String))
            dataColumn.DefaultValue = ""
            .Columns.Add(dataColumn)
            dataColumn = New DataColumn("DocketPrefix", GetType(String))
            dataColumn.DefaultValue = ""
            .Columns.Add(dataColumn)
            dataColumn = New DataColumn("DeletedDate", GetType(Date))
            ' New rows start undeleted, matching the test in the DeletedDate setter.
            dataColumn.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(dataColumn)
            dataColumn = New DataColumn("CreatedDateTime", GetType(Date))
            ' No default is set, so AddNew writes this value explicitly.
            .Columns.Add(dataColumn)
            dataColumn = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            dataColumn.DefaultValue = Nothing
            .Columns.Add(dataColumn)
        End With

    End Sub

    ''' <summary>
    ''' Extends FetchList function, will fetch specified list based on the filters passed as parameters.
    ''' </summary>
    ''' <param name="packagingMaterialId"></param>
    ''' <param name="facilityId"></param>
    ''' <returns>DataTable</returns>
    ''' <remarks>Extended FetchList</remarks>
    Public Function GetConfigDetailsByMaterialAndFacility(ByVal packagingMaterialId As Integer, ByVal facilityId As Integer) As DataTable
        ' Joins configurations to facilities and suppliers, and suppliers to their material links,
        ' giving one row per link that matches both filters. No DeletedDate filter is applied.
        Dim query As String = "SELECT 
                        PackagingMaterialToPackagingMaterialSupplier.PackagingMaterialId, 
                        FacilityTwoICConfiguration.FacilityId, 
                        FacilityTwoIcConfiguration.PackagingMaterialSupplierId,
                        FacilityTwoICConfiguration.AccountId, 
                        FacilityTwoICConfiguration.DocketPrefix,
                        FacilityTwoICConfiguration.SupplierAccountNumber,
                        PackagingMaterialSupplier.PackagingMaterialSupplierCode,
                        PackagingMaterialSupplier.PackagingMaterialSupplierDescription
                    FROM FacilityTwoICConfiguration INNER JOIN
                        Facility ON FacilityTwoICConfiguration.FacilityId = Facility.FacilityId INNER JOIN
                        PackagingMaterialToPackagingMaterialSupplier INNER JOIN
                        PackagingMaterialSupplier ON PackagingMaterialToPackagingMaterialSupplier.PackagingMaterialSupplierId = PackagingMaterialSupplier.PackagingMaterialSupplierId ON 
                        FacilityTwoICConfiguration.PackagingMaterialSupplierId = PackagingMaterialSupplier.PackagingMaterialSupplierId"
        ' Filters are built as a plain parameter list, since one of them is on a table other than
        ' TABLE_NAME.
        Dim filterList As List(Of IFilterParameter) = New List(Of IFilterParameter)
        filterList.Add(New FilterParameter(TABLE_NAME, "FacilityId", DbType.Int32, facilityId))
        ' The material id filters the link table, so a supplier with no link to that material
        ' returns no rows.
        filterList.Add(New FilterParameter("[dbo].[PackagingMaterialToPackagingMaterialSupplier]", "PackagingMaterialId", DbType.Int32, packagingMaterialId))

        Dim sqlCriteria As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterList)

        ' mSysArgs must be a Torvovia.Core.SystemArguments, or this cast throws
        ' InvalidCastException.
        Dim myDb = CType(mSysArgs, Torvovia.Core.SystemArguments).Db
        Dim datTable As DataTable
        Try
            ' The command uses mSysArgs and the transaction directly and passes an empty ORDER BY,
            ' leaving row order to the database.
            Dim myDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, Me.mDbTransaction, filterList, query, sqlCriteria, "")
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, Me.mDbTransaction, myDbCommand)
        Catch ex As Exception
            Throw ex
        End Try
        Return datTable
    End Function
#Region "Filters"

    ''' <summary>
    ''' Typed filter builder for this table. Each property sets or reads one parameter keyed by
    ''' TABLE_NAME and the column. On the setters the optional argument picks the comparison, so
    ''' .FacilityId("&gt;") = 3 filters for FacilityId greater than 3.
    ''' </summary>
    Public Class FilterArguments

        Inherits Torvovia.Core.BaseFilterArguments

        Public Sub New()

            ' Every new filter starts with this default DeletedDate parameter. Callers that use
            ' ClearFilterParameters remove it, and callers that don't keep it.
            MyBase.AddDefaultDeletedDateParameter(FacilityTwoIcConfiguration.TABLE_NAME, "DeletedDate")

        End Sub

        ''' <summary>
        ''' Shortcut Filter Property linked to [Id] Field
        ''' </summary>
        ''' <remarks>Autocode</remarks>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The getter ignores arithOperator. An unset filter returns Integer's default 0.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "FacilityTwoICConfigurationId", Nothing)
            End Get
            Set(ByVal value As Integer)
                ' Stored as Int32. Setting the same column again goes through SetFilter under the
                ' same table and column key.
                SetFilter(TABLE_NAME, "FacilityTwoICConfigurationId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Shortcut Filter Property linked to [FacilityId] Field
        ''' </summary>
        ''' <remarks>Autocode</remarks>
        Public Property FacilityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "FacilityId", Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "FacilityId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Shortcut Filter Property linked to [PackagingMaterialSupplierId] Field
        ''' </summary>
        ''' <remarks>Autocode</remarks>
        Public Property PackagingMaterialSupplierId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PackagingMaterialSupplierId", Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PackagingMaterialSupplierId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Shortcut Filter Property linked to [SupplierAccountNumber] Field
        ''' </summary>
        ''' <remarks>Autocode</remarks>
        Public Property SupplierAccountNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                ' String filters are sent as AnsiString, not as Unicode String.
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Shortcut Filter Property linked to [AccountId] Field
        ''' </summary>
        ''' <remarks>Autocode</remarks>
        Public Property AccountId(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "AccountId", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "AccountId", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Shortcut Filter Property linked to [DocketPrefix] Field
        ''' </summary>
        ''' <remarks>Autocode</remarks>
        Public Property DocketPrefix(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DocketPrefix", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "DocketPrefix", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Shortcut Filter Property linked to [DeletedDate] Field
        ''' </summary>
        ''' <remarks>Autocode</remarks>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Read back with Date's default value when unset.
                Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from-and-to range on DeletedDate through the base SetDateRange.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Shortcut Filter Property linked to [CreatedDateTime] Field
        ''' </summary>
        ''' <remarks>Autocode</remarks>
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from-and-to range on CreatedDateTime through the base SetDateRange.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Shortcut Filter Property linked to [ConcurTimeStamp] Field
        ''' </summary>
        ''' <remarks>Autocode</remarks>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                ' IsTimeStampCurrent sets this filter to compare the stored stamp with the
                ' in-memory bytes.
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

    End Class

#End Region

#Region "Security"

    ''' <summary>
    ''' Primary key fieldname for this class. Used by HasAccess method where user is return as false for getting a list with filter of 0. 
    ''' </summary>
    ''' <remarks>Autocode</remarks>
    Public ReadOnly Property PrimaryKeyIntegerFieldName() As String
        Get
            Return "FacilityTwoICConfigurationId"
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Column-name constants. Id and FacilityTwoIcConfigurationId hold the same name, and ToArray
    ''' includes that name once.
    ''' </summary>
    Public Class FieldNames
        ''' <summary>
        ''' Alias for FacilityTwoIcConfigurationId
        ''' </summary>
        ''' <remarks>Autocode</remarks>
        Public Const Id As String = "FacilityTwoICConfigurationId"

        ''' <summary>
        ''' FacilityTwoIcConfigurationId property/database field name constant.
        ''' </summary>
        ''' <remarks>Autocode</remarks>
        Public Const FacilityTwoIcConfigurationId As String = "FacilityTwoICConfigurationId"

        ''' <summary>
        ''' FacilityId property/database field name constant.
        ''' </summary>
        ''' <remarks>Autocode</remarks>
        Public Const FacilityId As String = "FacilityId"

        ''' <summary>
        ''' PackagingMaterialSupplierId property/database field name constant.
        ''' </summary>
        ''' <remarks>Autocode</remarks>
        Public Const PackagingMaterialSupplierId As String = "PackagingMaterialSupplierId"

        ''' <summary>
        ''' SupplierAccountNumber property/database field name constant.
        ''' </summary>
        ''' <remarks>Autocode</remarks>
        Public Const SupplierAccountNumber As String = "SupplierAccountNumber"

        ''' <summary>
        ''' AccountId property/database field name constant.
        ''' </summary>
        ''' <remarks>Autocode</remarks>
        Public Const AccountId As String = "AccountId"

        ''' <summary>
        ''' DocketPrefix property/database field name constant.
        ''' </summary>
        ''' <remarks>Autocode</remarks>
        Public Const DocketPrefix As String = "DocketPrefix"

        ''' <summary>
        ''' DeletedDate property/database field name constant.
        ''' </summary>
        ''' <remarks>Autocode</remarks>
        Public Const DeletedDate As String = "DeletedDate"

        ''' <summary>
        ''' CreatedDateTime property/database field name constant.
        ''' </summary>
        ''' <remarks>Autocode</remarks>
        Public Const CreatedDateTime As String = "CreatedDateTime"

        ''' <summary>
        ''' ConcurTimeStamp property/database field name constant.
        ''' </summary>
        ''' <remarks>Autocode</remarks>
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        ''' <summary>
        ''' OpenRecordSelect SQL statement constant.
        ''' </summary>
        ''' <remarks>Autocode</remarks>
        Public Const OpenRecordSelect As String = "SELECT  FacilityTwoICConfigurationId, FacilityId, PackagingMaterialSupplierId, SupplierAccountNumber, AccountId, DocketPrefix, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM " & FacilityTwoIcConfiguration.TABLE_NAME

        ''' <summary>
        ''' Order matches mDataTableInit and the SELECT lists; InitDataRow and GetFieldNames use
        ''' this array.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() _
                 {FacilityTwoIcConfigurationId _
                , FacilityId _
                , PackagingMaterialSupplierId _
                , SupplierAccountNumber _
                , AccountId _
                , DocketPrefix _
                , DeletedDate _
                , CreatedDateTime _
                , ConcurTimeStamp _
                }
        End Function
    End Class

End Class
