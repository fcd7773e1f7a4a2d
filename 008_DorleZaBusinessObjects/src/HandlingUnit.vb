' Loads, validates, saves, deletes and lists handling-unit records, keeping the working values in
' a single DataRow whose columns, types, defaults and order come from mDataTableInit and
' FieldNames. A save runs ValidateRecord, then ValidateRecordUsingDatabase, then the HasChanges
' check, then an INSERT or UPDATE whose ConcurTimeStamp parameter gives optimistic concurrency;
' the new ID and timestamp are copied back into the row before auditing and broadcasting. A delete
' runs DeleteRecordOK against four dependent tables, removes Products through DeleteChildren, then
' issues the delete command; ReActivateRecord clears DeletedDate and then reactivates child rows.
' Lookups and lists build their WHERE text from the nested FilterArguments, whose constructor adds
' a default deleted-date parameter.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Reflection
Imports System.Runtime.Serialization
Imports DorleZa.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces


''' <summary>
''' One row of [dbo].[HandlingUnit], held in mDataRow under FieldNames keys. FreshPlatformApi
''' and SaaSApi clients go through DalvaVanProvider; other clients run the SQL in this class.
''' </summary>
<DataContract>
Public Class HandlingUnit
    Inherits BaseBusinessClass
    Implements IFileImportObjectValidator
    Implements ICharacteristicType

    ''' <summary>
    ''' Maps a property name used in a filter expression to its column name so the expression can be
    ''' turned into SQL. Only the listed names map; any other member, including DescriptionField and
    ''' the lazily loaded HandlingUnitType, EmptyContainerType and PackagingMaterial objects, throws
    ''' NotSupportedException. "ID" maps to FieldNames.Id, which holds the same text as
    ''' FieldNames.HandlingUnitId. The DISPLAY_FIELDNAME case matches a member literally named
    ''' HandlingUnitDescription and returns that same text.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        Select Case m.Name
            Case "ID" : Return FieldNames.Id
            Case "HandlingUnitTypeId" : Return FieldNames.HandlingUnitTypeId
            Case "HandlingUnitCode" : Return FieldNames.HandlingUnitCode
            Case DISPLAY_FIELDNAME : Return DISPLAY_FIELDNAME
            Case "DeletedDate" : Return FieldNames.DeletedDate
            Case "CreatedDateTime" : Return FieldNames.CreatedDateTime
            Case "ConcurTimeStamp" : Return FieldNames.ConcurTimeStamp
            Case "ChargeRate" : Return FieldNames.ChargeRate
            Case "TareWeight" : Return FieldNames.TareWeight
            Case "EmptyContainerTypeId" : Return FieldNames.EmptyContainerTypeId
            Case "PackagingMaterialId" : Return FieldNames.PackagingMaterialId
            Case "HireEquipmentCode" : Return FieldNames.HireEquipmentCode
            Case "FillByWeight" : Return FieldNames.FillByWeight
            Case "CountUnitsAtPalletLevel" : Return FieldNames.CountUnitsAtPalletLevel
            Case "GlCode" : Return FieldNames.GlCode
            Case "ShowOnDespatchReport" : Return FieldNames.ShowOnDespatchReport
            Case "HireEquipmentRef" : Return FieldNames.HireEquipmentRef
            Case Else : Throw New NotSupportedException($"Using the property '{m.Name}' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Column that holds the description. The same text is the DisplayMember, an INSERT column, the
    ''' name of its command parameter and the DataRow key behind DescriptionField, so changing it
    ''' changes all four at once.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME = FieldNames.HandlingUnitDescription

    ''' <summary>
    ''' Assigned to ClassNameAsWords in NewCommon and returned by DisplayClassName, so it appears in
    ''' any message built from ClassNameAsWords, such as the DeleteRecordOK lines and the
    ''' delete-by-zero error.
    ''' </summary>
    Public Const ClassNameToText As String = "Handling Unit"

    Public Const TABLE_NAME As String = "[dbo].[HandlingUnit]"

    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' Base query used by ListAsDataTable for non-API clients; callers of that method receive the
    ''' aliased column names [Gl Code] and [Handling Unit Description], and Data.CreateCommand is
    ''' given this text together with the filter's WHERE text and LIST_SQL_ORDER_BY.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT HandlingUnitId, GlCode As [Gl Code], HandlingUnitDescription As [Handling Unit Description] FROM [dbo].[HandlingUnit]"

    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY HandlingUnitDescription"

    ''' <summary>
    ''' Cached related objects behind the HandlingUnitType, EmptyContainerType and PackagingMaterial
    ''' properties. Each one is created on first read and reopened whenever the matching foreign-key
    ''' ID in the row no longer equals its own ID.
    ''' </summary>
    Private _handlingUnitType As HandlingUnitType
    Private _emptyContainerType As EmptyContainerType
    Private _packagingMaterial As PackagingMaterial
    Public SkipDbUniquesness As Boolean                                                     '     WARNING: Use only in cases where there is no possibility that duplicates could be imported

    ''' <summary>
    ''' Lets base-class code create the nested FilterArguments type, so generic operations build
    ''' filters against this table's columns and begin with its default deleted-date parameter.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New FilterArguments()
    End Function

    Public ReadOnly Property DisplayClassName As String Implements ICharacteristicType.DisplayClassName
        Get
            Return ClassNameToText
        End Get
    End Property

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' The builder is still empty when the length test runs, so the result is exactly
    ''' HandlingUnitCode; ToString returns the same text. For example, a record with code "PAL01"
    ''' displays as "PAL01".
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim uniqueString As New System.Text.StringBuilder
            If uniqueString.Length > 0 Then uniqueString.Append(", ")
            uniqueString.Append(Me.HandlingUnitCode)


            Return uniqueString.ToString
        End Get
    End Property

    ''' <summary>
    ''' ValueMember names the primary-key column and DisplayMember names the description column
    ''' through DISPLAY_FIELDNAME, so bound lists show the description and hand back the ID.
    ''' </summary>
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.HandlingUnitId
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' The getter unboxes the row value into an Integer. A new row holds the column default -1,
    ''' which the HandlingUnitType property treats as "no type selected" and answers with a blank
    ''' record.
    ''' </summary>
    <DisplayName("Type")>
    <RadPropertyKey(TABLE_NAME, FieldNames.HandlingUnitTypeId)>
    <Required(ErrorMessage:="Type is required")>
    <UIHint("DDLHandlingUnitTypes")>
    <RadListFilter(True, 0)>
    Public Property HandlingUnitTypeId() As Integer
        Get
            Return mDataRow(FieldNames.HandlingUnitTypeId)
        End Get
        Set(value As Integer)
            mDataRow(FieldNames.HandlingUnitTypeId) = value
        End Set
    End Property

    ''' <summary>
    ''' Lazy loader for the type record. On first read it creates the object with this instance's
    ''' system arguments and transaction and calls AddNew. On every read it compares the cached ID
    ''' with HandlingUnitTypeId and reopens only on a mismatch. Example: the row's value changes
    ''' from 3 to 7, so the cached object (ID 3) calls OpenRecord(7); a value of -1 calls AddNew
    ''' instead. If the open fails, the cache is set to Nothing before the ApplicationException is
    ''' thrown, so the next read starts over.
    ''' </summary>
    Public ReadOnly Property HandlingUnitType() As HandlingUnitType
        Get
            If _handlingUnitType Is Nothing Then
                _handlingUnitType = New HandlingUnitType(mSysArgs, mDbTransaction)
                _handlingUnitType.AddNew()
            End If
            With _handlingUnitType
                If CInt(.ID) <> Me.HandlingUnitTypeId Then
                    If Me.HandlingUnitTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim _methodResult = .OpenRecord(Me.HandlingUnitTypeId)
                        If _methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _handlingUnitType = Nothing
                            Throw (New ApplicationException($"Unable to open {.ClassNameAsWords} record. {_methodResult.ErrorMessage}"))
                        End If
                    End If
                End If
            End With
            Return _handlingUnitType
        End Get
    End Property

    ''' <summary>
    ''' VB's Trim returns an empty string for Nothing, so assigning Nothing stores "". The code is
    ''' the FindMember and a uniqueness key: ValidateRecordUsingDatabase rejects a code that another
    ''' row already uses, and OpenRecordByHandlingUnitCode and the import check look rows up by it.
    ''' Example: " PAL01 " is stored as "PAL01".
    ''' </summary>
    <DisplayName("Code")>
    <RadPropertyKey(TABLE_NAME, FieldNames.HandlingUnitCode)>
    <StringLength(20)>
    <Required(ErrorMessage:="Code is required")>
    Public Property HandlingUnitCode() As String
        Get
            Return mDataRow(FieldNames.HandlingUnitCode)
        End Get
        Set(value As String)
            mDataRow(FieldNames.HandlingUnitCode) = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Assigning Nothing (Date.MinValue) is normalised to Constants.EmptyDateValue, and
    ''' RecordIsDeleted is then set from the comparison with that marker, so the flag and the stored
    ''' date stay in step. ReActivateRecord relies on this when it clears the date; any other value
    ''' marks the record as deleted.
    ''' </summary>
    <DisplayName("Deleted Date")>
    <RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return mDataRow(FieldNames.DeletedDate)
        End Get
        Set(value As Date)
            If value = Nothing Then value = Constants.EmptyDateValue
            RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow(FieldNames.DeletedDate) = value
        End Set
    End Property

    ''' <summary>
    ''' The column has no default, so a row that came neither from AddNew nor from the database
    ''' holds DBNull, and the getter turns that into Nothing, which is Date.MinValue. The setter is
    ''' private because AddNew stamps the column directly, and the INSERT column list leaves it out.
    ''' </summary>
    <DisplayName("Created Date Time")>
    <RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property CreatedDateTime() As Date
        Get
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                Return mDataRow(FieldNames.CreatedDateTime)
            End If
        End Get
        Private Set(value As Date)
            mDataRow(FieldNames.CreatedDateTime) = value
        End Set
    End Property

    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return mDataRow(FieldNames.ConcurTimeStamp)
            End If
        End Get
        Set(value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as a Decimal without conversion and sent as DbType.Decimal on save; a new row holds
    ''' the column default 0. TareWeight below follows the same pattern.
    ''' </summary>
    <DisplayName("Charge Rate")>
    <RadPropertyKey(TABLE_NAME, FieldNames.ChargeRate)>
    <StringLength(12)>
    <Required(ErrorMessage:="Charge Rate is required")>
    Public Property ChargeRate() As Decimal
        Get
            Return mDataRow(FieldNames.ChargeRate)
        End Get
        Set(value As Decimal)
            mDataRow(FieldNames.ChargeRate) = value
        End Set
    End Property

    <DisplayName("Tare Weight")>
    <RadPropertyKey(TABLE_NAME, FieldNames.TareWeight)>
    <StringLength(12)>
    <Required(ErrorMessage:="Tare Weight is required")>
    Public Property TareWeight() As Decimal
        Get
            Return mDataRow(FieldNames.TareWeight)
        End Get
        Set(value As Decimal)
            mDataRow(FieldNames.TareWeight) = value
        End Set
    End Property

    ''' <summary>
    ''' Foreign key to the empty container type; -1 on a new row. When the EnableDetailedTracking
    ''' registry flag is on and the value is positive, ValidateRecordUsingDatabase also requires
    ''' that no other handling unit uses it.
    ''' </summary>
    <DisplayName("Empty Container Type")>
    <RadPropertyKey(TABLE_NAME, FieldNames.EmptyContainerTypeId)>
    <Required(ErrorMessage:="Empty Container Type is required")>
    <UIHint("DDLEmptyContainerTypes")>
    <RadListFilter(True, 0)>
    Public Property EmptyContainerTypeId() As Integer
        Get
            Return mDataRow(FieldNames.EmptyContainerTypeId)
        End Get
        Set(value As Integer)
            mDataRow(FieldNames.EmptyContainerTypeId) = value
        End Set
    End Property

    ''' <summary>
    ''' Same lazy pattern as HandlingUnitType, keyed on EmptyContainerTypeId: -1 yields a blank
    ''' record, any other mismatch reopens, and a failed open clears _emptyContainerType and throws
    ''' an ApplicationException that carries the open error.
    ''' </summary>
    Public ReadOnly Property EmptyContainerType() As EmptyContainerType
        Get
            If _emptyContainerType Is Nothing Then
                _emptyContainerType = New EmptyContainerType(mSysArgs, mDbTransaction)
                _emptyContainerType.AddNew()
            End If
            With _emptyContainerType
                If CInt(.ID) <> Me.EmptyContainerTypeId Then
                    If Me.EmptyContainerTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim _methodResult = .OpenRecord(Me.EmptyContainerTypeId)
                        If _methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _emptyContainerType = Nothing
                            Throw (New ApplicationException($"Unable to open {.ClassNameAsWords} record. {_methodResult.ErrorMessage}"))
                        End If
                    End If
                End If
            End With
            Return _emptyContainerType
        End Get
    End Property

    ''' <summary>
    ''' Foreign key to the packaging material; -1 on a new row. ValidateRecordUsingDatabase rejects
    ''' a value that another handling unit already uses, within the rows that its FilterArguments
    ''' count.
    ''' </summary>
    <DisplayName("Packaging Material")>
    <RadPropertyKey(TABLE_NAME, FieldNames.PackagingMaterialId)>
    <Required(ErrorMessage:="Packaging Material is required")>
    <UIHint("DDLPackagingMaterials")>
    <RadListFilter(True, 0)>
    Public Property PackagingMaterialId() As Integer
        Get
            Return mDataRow(FieldNames.PackagingMaterialId)
        End Get
        Set(value As Integer)
            mDataRow(FieldNames.PackagingMaterialId) = value
        End Set
    End Property

    ''' <summary>
    ''' Same lazy pattern as HandlingUnitType, keyed on PackagingMaterialId, with _packagingMaterial
    ''' as the cache that is cleared when an open fails.
    ''' </summary>
    Public ReadOnly Property PackagingMaterial() As PackagingMaterial
        Get
            If _packagingMaterial Is Nothing Then
                _packagingMaterial = New PackagingMaterial(mSysArgs, mDbTransaction)
                _packagingMaterial.AddNew()
            End If
            With _packagingMaterial
                If CInt(.ID) <> Me.PackagingMaterialId Then
                    If Me.PackagingMaterialId = -1 Then
                        .AddNew()
                    Else
                        Dim _methodResult = .OpenRecord(Me.PackagingMaterialId)
                        If _methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _packagingMaterial = Nothing
                            Throw (New ApplicationException($"Unable to open {.ClassNameAsWords} record. {_methodResult.ErrorMessage}"))
                        End If
                    End If
                End If
            End With
            Return _packagingMaterial
        End Get
    End Property

    ''' <summary>
    ''' Trimmed like the other string fields, so Nothing is stored as "". It is sent as
    ''' DbType.String with the name of its column as the parameter name.
    ''' </summary>
    <DisplayName("Hire Equipment Code")>
    <RadPropertyKey(TABLE_NAME, FieldNames.HireEquipmentCode)>
    <StringLength(40)>
    <Required(ErrorMessage:="Hire Equipment Code is required")>
    Public Property HireEquipmentCode() As String
        Get
            Return mDataRow(FieldNames.HireEquipmentCode)
        End Get
        Set(value As String)
            mDataRow(FieldNames.HireEquipmentCode) = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Boolean flags are unboxed straight from the row and default to False on a new row; they are
    ''' sent as DbType.Boolean on save.
    ''' </summary>
    <DisplayName("Fill By Weight")>
    <RadPropertyKey(TABLE_NAME, FieldNames.FillByWeight)>
    <UIHint("CheckBox")>
    Public Property FillByWeight() As Boolean
        Get
            Return mDataRow(FieldNames.FillByWeight)
        End Get
        Set(value As Boolean)
            mDataRow(FieldNames.FillByWeight) = value
        End Set
    End Property

    <DisplayName("Count Units At Pallet Level")>
    <RadPropertyKey(TABLE_NAME, FieldNames.CountUnitsAtPalletLevel)>
    <UIHint("CheckBox")>
    Public Property CountUnitsAtPalletLevel() As Boolean
        Get
            Return mDataRow(FieldNames.CountUnitsAtPalletLevel)
        End Get
        Set(value As Boolean)
            mDataRow(FieldNames.CountUnitsAtPalletLevel) = value
        End Set
    End Property

    <DisplayName("Gl Code")>
    <RadPropertyKey(TABLE_NAME, FieldNames.GlCode)>
    <StringLength(100)>
    <Required(ErrorMessage:="Gl Code is required")>
    Public Property GlCode() As String
        Get
            Return mDataRow(FieldNames.GlCode)
        End Get
        Set(value As String)
            mDataRow(FieldNames.GlCode) = Trim(value)
        End Set
    End Property

    <DisplayName("Show On Despatch Report")>
    <RadPropertyKey(TABLE_NAME, FieldNames.ShowOnDespatchReport)>
    <UIHint("CheckBox")>
    Public Property ShowOnDespatchReport() As Boolean
        Get
            Return mDataRow(FieldNames.ShowOnDespatchReport)
        End Get
        Set(value As Boolean)
            mDataRow(FieldNames.ShowOnDespatchReport) = value
        End Set
    End Property

    ''' <summary>
    ''' The only string field here without a Required attribute; ValidateRecord does not check it
    ''' either, so an empty value saves as "".
    ''' </summary>
    <DisplayName("Hire Equipment Ref")>
    <RadPropertyKey(TABLE_NAME, FieldNames.HireEquipmentRef)>
    <StringLength(40)>
    Public Property HireEquipmentRef() As String
        Get
            Return mDataRow(FieldNames.HireEquipmentRef)
        End Get
        Set(value As String)
            mDataRow(FieldNames.HireEquipmentRef) = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Builds a fresh PaymentInvoiceCostLine helper and runs its list query on every read, with no
    ''' caching, so repeated reads query again. The helper shares this instance's system arguments
    ''' and transaction, and this record's CreatedDateTime is passed as the date argument. The next
    ''' four collection properties follow the same pattern.
    ''' </summary>
    Public ReadOnly Property PaymentInvoiceCostLines() As List(Of PaymentInvoiceCostLine)

        Get
            Dim _PaymentInvoiceCostLine As New PaymentInvoiceCostLine(mSysArgs, mDbTransaction)
            Return _PaymentInvoiceCostLine.ListAsPaymentInvoiceCostLinesByHandlingUnitId(Me.ID, Me.CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property PaymentInvoiceLines() As List(Of PaymentInvoiceLine)

        Get
            Dim _PaymentInvoiceLine As New PaymentInvoiceLine(mSysArgs, mDbTransaction)
            Return _PaymentInvoiceLine.ListAsPaymentInvoiceLinesByHandlingUnitId(Me.ID, Me.CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property PaymentPoolHandlingUnitCosts() As List(Of PaymentPoolHandlingUnitCost)

        Get
            Dim _PaymentPoolHandlingUnitCost As New PaymentPoolHandlingUnitCost(mSysArgs, mDbTransaction)
            Return _PaymentPoolHandlingUnitCost.ListAsPaymentPoolHandlingUnitCostsByHandlingUnitId(Me.ID, Me.CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property PaymentPoolSupplierCostLines() As List(Of PaymentPoolSupplierCostLine)

        Get
            Dim _PaymentPoolSupplierCostLine As New PaymentPoolSupplierCostLine(mSysArgs, mDbTransaction)
            Return _PaymentPoolSupplierCostLine.ListAsPaymentPoolSupplierCostLinesByHandlingUnitId(Me.ID, Me.CreatedDateTime)
        End Get
    End Property

    ''' <summary>
    ''' Products are also the children that DeleteChildren removes before this record is deleted,
    ''' and one of the child types that ReActivateChildRecords brings back.
    ''' </summary>
    Public ReadOnly Property Products() As List(Of Product)

        Get
            Dim _Product As New Product(mSysArgs, mDbTransaction)
            Return _Product.ListAsProductsByHandlingUnitId(Me.ID, Me.CreatedDateTime)
        End Get
    End Property

    ''' <summary>
    ''' Resets this instance to an unsaved record. mbIsNew makes the next SaveRecord insert, OldId 0
    ''' leaves no UPDATE target, and the fresh row takes the column defaults (ID 0, foreign keys -1,
    ''' strings ""). CreatedDateTime is then stamped with the local time, and DeletedDate is set to
    ''' the active marker. The cached related objects are kept, but they switch to blank records on
    ''' their next read because the IDs are now -1.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow(FieldNames.CreatedDateTime) = Date.Now
        mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Turns the loaded record into an unsaved copy: all field values stay, the ID becomes 0 and
    ''' mbIsNew is set, so the next SaveRecord inserts and receives a fresh identity. The copied
    ''' ConcurTimeStamp stays in the row, but the insert path makes that parameter output-only, so
    ''' it is not sent. The copy still carries the source's HandlingUnitCode and
    ''' PackagingMaterialId, which ValidateRecordUsingDatabase will reject until they are changed.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow(FieldNames.Id) = 0
    End Sub

    Public Overrides Function RecordExists(filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' A DBNull value returns False without querying. Otherwise the filter parameters are cleared
    ''' and the filter is on Id alone, and the existence test is passed to the FilterArguments
    ''' overload.
    ''' </summary>
    Public Overrides Function RecordExists(value As Object) As Boolean
        If IsDBNull(value) Then Return False
        Dim _filterArgs As New FilterArguments()
        With _filterArgs
            .ClearFilterParameters()
            .Id() = value
            Return Me.RecordExists(_filterArgs)
        End With
    End Function

    ''' <summary>
    ''' A throwaway HandlingUnit supplies a new row from a table with mDataTableInit's schema and
    ''' defaults. The base overload uses that row, together with FieldNames.ToArray, as the template
    ''' for filling the caller's row.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        Dim _dr As DataRow
        _dr = New HandlingUnit(mSysArgs, mDbTransaction).mDataTable.NewRow
        InitDataRow(dataRow, _dr, HandlingUnit.FieldNames.ToArray)
    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return HandlingUnit.FieldNames.ToArray
    End Function

    ''' <summary>
    ''' An ID of 0 fails at once with a Failed result and no query; CInt throws for a value that is
    ''' not numeric. Any other ID becomes an Id filter for OpenRecordByFilterArguments, which loads
    ''' the match into this instance. DeleteRecord and ReActivateRecord both open records this way.
    ''' </summary>
    Public Overrides Function OpenRecord(value As Object) As IMethodResult Implements ICharacteristicType.OpenRecord
        If CInt(value) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")

        Dim _filterArgs As New FilterArguments
        With _filterArgs
            .ClearFilterParameters()
            .Id() = value
            Return Me.OpenRecordByFilterArguments(_filterArgs)
        End With
    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' The filter compares the code exactly as given. Unlike the HandlingUnitCode setter, this
    ''' method does not trim its argument, so " PAL01" with a leading space does not match a stored
    ''' "PAL01". ValidateRecordForImport uses this method to load the import's record.
    ''' </summary>
    Public Function OpenRecordByHandlingUnitCode(ByVal handlingUnitCode As String) As IMethodResult
        Dim _filterArgs As New FilterArguments
        With _filterArgs
            .ClearFilterParameters()
            .HandlingUnitCode() = handlingUnitCode
            Return Me.OpenRecordByFilterArguments(_filterArgs)
        End With
    End Function

    ''' <summary>
    ''' Same code filter as OpenRecordByHandlingUnitCode, but it only tests for existence and leaves
    ''' this instance's row as it is.
    ''' </summary>
    Public Function RecordExistsForHandlingUnitCode(ByVal handlingUnitCode As String) As Boolean
        Dim _filterArgs As New FilterArguments
        With _filterArgs
            .ClearFilterParameters()
            .HandlingUnitCode() = handlingUnitCode
            Return Me.RecordExists(_filterArgs)
        End With
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' The broadcast action is chosen from mbIsNew before anything is saved, because a successful
    ''' insert clears mbIsNew later; the audit and the broadcast both need to know whether the
    ''' record was Added or Updated.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult

        Dim _methodResult As New MethodResult
        Dim _zalbeRexAction As IObjectEvents.zalbeRexAction

        If mbIsNew Then
            _zalbeRexAction = IObjectEvents.zalbeRexAction.Added
        Else
            _zalbeRexAction = IObjectEvents.zalbeRexAction.Updated
        End If

        ' API clients hand the whole save to DalvaVanProvider: no local validation, no HasChanges
        ' test and no row bookkeeping. A broadcast happens only when the provider reports success,
        ' and a failure is reported as ErrorOccurred.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.FreshPlatformApi, ISystemArguments.ClientTypeIndex.SaaSApi
                Dim res As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, res.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(_zalbeRexAction, Me.ID)
                    res.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    res.Result = IMethodResult.MethodResultStatus.ErrorOccurred
                End If
                Return res
            Case Else

                ' Cleared at the start so that only a concurrency miss during this call leaves it
                ' set to True.
                ReOpenRequired = False

                ' Both validation layers run before the change test, so even an unchanged record
                ' whose code now clashes returns its errors. All failures are gathered into one
                ' list and returned together in a single MethodResult.
                Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
                Me.ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then Return New MethodResult(errors)

                'Check the record has changed
                If Not HasChanges Then Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

                Try

                    ' When ExecuteNonQuery reports 0 rows, the UPDATE's WHERE on @WhereId and
                    ' ConcurTimeStamp matched nothing, meaning the row was changed or removed
                    ' after it was loaded. The result is NoChanges with ReOpenRequired set, and
                    ' the row keeps its pending edits so the caller can reload.
                    Dim _dbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, _dbCommand) = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.NoChanges)
                    End If

                    ' For an insert, the ReturnId output carries SCOPE_IDENTITY(), the identity
                    ' created by this INSERT in this scope. For example, 42 becomes the row's
                    ' HandlingUnitId and, a few lines later, OldId.
                    If mbIsNew Then
                        mDataRow(FieldNames.HandlingUnitId) = CInt(mDb.GetParameterValue(_dbCommand, "ReturnId"))
                    End If
                    ' The literal's length is not zero, so the returned timestamp is copied into
                    ' the row after each save. Without a fresh stamp, the next UPDATE would match
                    ' no row and come back as NoChanges.
                    If "ConcurTimeStamp".Length > 0 Then
                        mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(_dbCommand, "ConcurTimeStamp")
                    End If

                    ' SaveRecordAudit runs while the row still holds its pending DataRow changes.
                    ' AcceptChanges afterwards makes the current values the row's baseline values,
                    ' so the next edit starts from what was saved.
                    SaveRecordAudit(_zalbeRexAction)

                    mDataRow.AcceptChanges()

                    If broadCastEvents Then Broadcast(_zalbeRexAction, Me.ID)
                    ' OldId now equals the saved ID, so the next UPDATE's @WhereId targets this
                    ' row, and clearing mbIsNew switches the next save to the UPDATE path.
                    OldId = ID
                    mbIsNew = False
                    _methodResult.Result = IMethodResult.MethodResultStatus.Successful

                Catch myException As Exception
                    ' An exception from any step above ends here as a failed result. Steps that
                    ' already ran, such as writing a new ID into the row, are not undone.
                    _methodResult = New MethodResult("Error Saving Handling Unit", myException)
                End Try

                Return _methodResult

        End Select

    End Function

    ''' <summary>
    ''' API clients delegate to DalvaVanProvider and get Successful or ErrorOccurred back. For other
    ''' clients, the first failed child save or delete is returned at once, and earlier changes stay
    ''' in place.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult

        Dim filterArgs As FilterArguments

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.FreshPlatformApi, ISystemArguments.ClientTypeIndex.SaaSApi
                Dim res As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, res.ErrorMessage) Then
                    res.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    res.Result = IMethodResult.MethodResultStatus.ErrorOccurred
                End If
                Return res
            Case Else

                Dim _parentId As Integer = parentId
                filterArgs = New FilterArguments

                With filterArgs

                    For _iCount As Integer = 0 To checkedValues.Length - 1
                        Dim _checkedValue As Integer = checkedValues(_iCount)
                        .ClearFilterParameters()

                        If Not Me.RecordExists(filterArgs) Then
                            Me.AddNew()
                            Dim result As IMethodResult = Me.SaveRecord(False)
                            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Return result
                            End If
                        End If
                    Next


                    ' Each unchecked value becomes an Id filter, and a matching row is deleted
                    ' with broadcasts off and warnings ignored. EnforceDelete is set to True on
                    ' this instance and stays set after the method returns.
                    For _iCount As Integer = 0 To unCheckedValues.Length - 1
                        Dim _unCheckedValue As Integer = unCheckedValues(_iCount)
                        .ClearFilterParameters()
                        .Id = _unCheckedValue
                        If Me.RecordExists(filterArgs) Then
                            Me.EnforceDelete = True
                            Dim result As IMethodResult = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Return result
                            End If
                        End If
                    Next

                End With

                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        End Select

    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The command text is chosen from mbIsNew and the parameter directions from bIsInsert;
    ''' SaveRecord passes mbIsNew as bIsInsert, so the two agree on that path.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, bIsInsert As Boolean) As Common.DbCommand
        Dim _dbCommand As Common.DbCommand
        If mbIsNew Then
            _dbCommand = Me.CreateInsertDbCommand(myDb)
        Else
            _dbCommand = Me.CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, _dbCommand, bIsInsert)
        Return _dbCommand
    End Function

    ''' <summary>
    ''' The INSERT lists 14 columns and leaves out HandlingUnitId, CreatedDateTime and
    ''' ConcurTimeStamp. Each placeholder is "@" plus the column name, which is the name
    ''' SaveRecordDbCommandCreateAddParameters gives the parameter, so a column added here needs a
    ''' matching parameter there.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As Common.DbCommand
        Dim _stringBuilder As New Text.StringBuilder
        _stringBuilder.Append("INSERT INTO [dbo].[HandlingUnit](")
        _stringBuilder.Append(FieldNames.HandlingUnitTypeId)
        _stringBuilder.Append(", " & FieldNames.HandlingUnitCode)
        _stringBuilder.Append(", " & DISPLAY_FIELDNAME)
        _stringBuilder.Append(", " & FieldNames.DeletedDate)
        _stringBuilder.Append(", " & FieldNames.ChargeRate)
        _stringBuilder.Append(", " & FieldNames.TareWeight)
        _stringBuilder.Append(", " & FieldNames.EmptyContainerTypeId)
        _stringBuilder.Append(", " & FieldNames.PackagingMaterialId)
        _stringBuilder.Append(", " & FieldNames.HireEquipmentCode)
        _stringBuilder.Append(", " & FieldNames.FillByWeight)
        _stringBuilder.Append(", " & FieldNames.CountUnitsAtPalletLevel)
        _stringBuilder.Append(", " & FieldNames.GlCode)
        _stringBuilder.Append(", " & FieldNames.ShowOnDespatchReport)
        _stringBuilder.Append(", " & FieldNames.HireEquipmentRef)
        _stringBuilder.Append(") VALUES(")
        _stringBuilder.Append(" @" & FieldNames.HandlingUnitTypeId)
        _stringBuilder.Append(", @" & FieldNames.HandlingUnitCode)
        _stringBuilder.Append(", @" & DISPLAY_FIELDNAME)
        _stringBuilder.Append(", @" & FieldNames.DeletedDate)
        _stringBuilder.Append(", @" & FieldNames.ChargeRate)
        _stringBuilder.Append(", @" & FieldNames.TareWeight)
        _stringBuilder.Append(", @" & FieldNames.EmptyContainerTypeId)
        _stringBuilder.Append(", @" & FieldNames.PackagingMaterialId)
        _stringBuilder.Append(", @" & FieldNames.HireEquipmentCode)
        _stringBuilder.Append(", @" & FieldNames.FillByWeight)
        _stringBuilder.Append(", @" & FieldNames.CountUnitsAtPalletLevel)
        _stringBuilder.Append(", @" & FieldNames.GlCode)
        _stringBuilder.Append(", @" & FieldNames.ShowOnDespatchReport)
        _stringBuilder.Append(", @" & FieldNames.HireEquipmentRef)
        ' A second statement in the same batch reads the new identity and its row version into the
        ' @ReturnId and @ConcurTimeStamp output parameters, so no separate round trip is needed
        ' after the insert.
        _stringBuilder.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[HandlingUnit] WHERE HandlingUnitId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(_stringBuilder.ToString)
    End Function

    ''' <summary>
    ''' The SET list comes from SaveRecordUpdateSQLGet. The WHERE clause uses OldId rather than the
    ''' current ID, plus the timestamp that was loaded. Example: row 42 is loaded, another user
    ''' saves it, and this save sends the older stamp; the UPDATE then touches 0 rows and SaveRecord
    ''' returns NoChanges. The trailing SELECT reads back the ID and the new stamp.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As Common.DbCommand
        Dim _stringBuilder As New Text.StringBuilder
        _stringBuilder.Append("UPDATE [dbo].[HandlingUnit] SET ")
        _stringBuilder.Append(SaveRecordUpdateSQLGet())
        _stringBuilder.Append(" WHERE " & FieldNames.HandlingUnitId & " = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        _stringBuilder.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[HandlingUnit] WHERE HandlingUnitId=@WhereId")
        Dim _dbCommand As Common.DbCommand = myDb.GetSqlStringCommand(_stringBuilder.ToString)
        myDb.AddInParameter(_dbCommand, "WhereId", DbType.Int32, OldId)
        Return _dbCommand
    End Function

    ''' <summary>
    ''' Parameter names equal the column names, matching the placeholders in both the INSERT and the
    ''' UPDATE text. Values are read through the properties, so strings arrive already trimmed and
    ''' DeletedDate already normalised.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, myDbCommand As Common.DbCommand, bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, FieldNames.HandlingUnitTypeId, DbType.Int32, Me.HandlingUnitTypeId)
        myDb.AddInParameter(myDbCommand, FieldNames.HandlingUnitCode, DbType.String, Me.HandlingUnitCode)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, Me.DescriptionField)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, Me.DeletedDate)
        myDb.AddInParameter(myDbCommand, FieldNames.ChargeRate, DbType.Decimal, Me.ChargeRate)
        myDb.AddInParameter(myDbCommand, FieldNames.TareWeight, DbType.Decimal, Me.TareWeight)
        myDb.AddInParameter(myDbCommand, FieldNames.EmptyContainerTypeId, DbType.Int32, Me.EmptyContainerTypeId)
        myDb.AddInParameter(myDbCommand, FieldNames.PackagingMaterialId, DbType.Int32, Me.PackagingMaterialId)
        myDb.AddInParameter(myDbCommand, FieldNames.HireEquipmentCode, DbType.String, Me.HireEquipmentCode)
        myDb.AddInParameter(myDbCommand, FieldNames.FillByWeight, DbType.Boolean, Me.FillByWeight)
        myDb.AddInParameter(myDbCommand, FieldNames.CountUnitsAtPalletLevel, DbType.Boolean, Me.CountUnitsAtPalletLevel)
        myDb.AddInParameter(myDbCommand, FieldNames.GlCode, DbType.String, Me.GlCode)
        myDb.AddInParameter(myDbCommand, FieldNames.ShowOnDespatchReport, DbType.Boolean, Me.ShowOnDespatchReport)
        myDb.AddInParameter(myDbCommand, FieldNames.HireEquipmentRef, DbType.String, Me.HireEquipmentRef)

        ' The DirectCast needs the command to be a SqlClient.SqlCommand, so a Database object for
        ' another provider throws InvalidCastException here. On an insert the stamp is output
        ' only; on an update it is both the WHERE value and the refreshed result.
        Dim _timeStampParameter As SqlClient.SqlParameter = DirectCast(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            _timeStampParameter.Direction = ParameterDirection.Output
        Else
            _timeStampParameter.Direction = ParameterDirection.InputOutput
            _timeStampParameter.Value = Me.ConcurTimeStamp
        End If
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Checks only in-memory values, adds one result per failure keyed by column name, and returns
    ''' an empty list when the record is valid. Foreign keys are compared against 0, and strings
    ''' against null or empty.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of Torvovia.Interfaces.IValidateRecordResult)

        Dim _recordResults As New List(Of IValidateRecordResult)

        If Me.HandlingUnitTypeId = 0 Then _recordResults.Add(New ValidateRecordResult(FieldNames.HandlingUnitTypeId, "Type must be specified."))
        ' Because the string setters trim, a code of "   " assigned through the property is stored
        ' as "" and fails this check.
        If String.IsNullOrEmpty(Me.HandlingUnitCode) Then _recordResults.Add(New ValidateRecordResult(FieldNames.HandlingUnitCode, "Code must be specified."))
        If String.IsNullOrEmpty(Me.DescriptionField) Then _recordResults.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
        If Me.EmptyContainerTypeId = 0 Then _recordResults.Add(New ValidateRecordResult(FieldNames.EmptyContainerTypeId, "Empty Container Type must be specified."))
        If Me.PackagingMaterialId = 0 Then _recordResults.Add(New ValidateRecordResult(FieldNames.PackagingMaterialId, "Packaging Material must be specified."))

        Return _recordResults

    End Function

    ''' <summary>
    ''' Each uniqueness check counts other rows with the same value and excludes this record with Id
    ''' &lt;&gt; Me.ID. On a new record the ID is 0, so every matching row counts. The counts use
    ''' FilterArguments, whose constructor adds the default deleted-date parameter, and the message
    ''' asks users to look for conflicting deleted rows.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))

        Dim filterArgs As FilterArguments

        filterArgs = New FilterArguments

        With filterArgs
            .ClearFilterParameters()
            .HandlingUnitCode() = Me.HandlingUnitCode
            .Id("<>") = Me.ID
            If Me.RecordCount(filterArgs) > 0 Then errors.Add(New ValidateRecordResult(FieldNames.HandlingUnitCode, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End With

        ' A stale timestamp becomes a validation error, so SaveRecord stops before sending the
        ' UPDATE. The UPDATE's own WHERE still covers a change made between this check and the
        ' write.
        If Not Me.IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If

        filterArgs = New FilterArguments

        With filterArgs
            .ClearFilterParameters()
            .PackagingMaterialId() = Me.PackagingMaterialId
            .Id("<>") = Me.ID
            If Me.RecordCount(filterArgs) > 0 Then errors.Add(New ValidateRecordResult(FieldNames.HandlingUnitCode, "A record with this Packaging Material already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End With

        ' The empty-container uniqueness rule applies only when the registry's
        ' EnableDetailedTracking flag is on and the ID is positive, so the -1 default and 0 both
        ' skip it.
        If Registry.AppReg(mSysArgs).EnableDetailedTracking Then
            If Me.EmptyContainerTypeId > 0 Then
                Dim _filterArgs3 As New FilterArguments
                With _filterArgs3
                    .ClearFilterParameters()
                    .EmptyContainerTypeId() = Me.EmptyContainerTypeId
                    .Id("<>") = Me.ID
                    If Me.RecordCount(_filterArgs3) > 0 Then errors.Add(New ValidateRecordResult(FieldNames.EmptyContainerTypeId, "A record with this Empty Container already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
                End With
            End If
        End If

    End Sub

    ''' <summary>
    ''' The literal is never empty, so the check always runs: it filters on OldId and the row's
    ''' current ConcurTimeStamp and lets the FilterArguments overload decide. For a new record,
    ''' OldId is 0.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then Return True

        Dim _filterArgs As New FilterArguments
        With _filterArgs
            .ClearFilterParameters()
            .Id() = OldId
            .ConcurTimeStamp() = ConcurTimeStamp
            Return Me.IsTimeStampCurrent(_filterArgs)

        End With
    End Function

    ''' <summary>
    ''' Returns a MethodResult in every path, and failures do not throw. The local path loads the
    ''' record into this instance first, so the current row is replaced by the record being deleted.
    ''' </summary>
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

        Dim _methodResult As IMethodResult

        ' Equals is true only for a boxed Integer 0. A Long 0 or the string "0" is not equal to it
        ' and passes on to the later steps.
        If value.Equals(0) Then
            _methodResult = New MethodResult(IMethodResult.MethodResultStatus.Failed, $"Unable to delete {ClassNameAsWords} & record where {FieldNames.HandlingUnitId} has not been specified.")
            Return _methodResult
        End If

        ' API clients send EnforceDelete and ignoreWarnings to DalvaVanProvider, and broadcast
        ' Deleted with the given value only when the provider succeeds.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.FreshPlatformApi, ISystemArguments.ClientTypeIndex.SaaSApi
                _methodResult = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, _methodResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
                    _methodResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    _methodResult.Result = IMethodResult.MethodResultStatus.ErrorOccurred
                End If
                Return _methodResult
            Case Else

                Try

                    _methodResult = OpenRecord(value)
                    ' A record that opens and whose DeletedDate is already earlier than the server
                    ' date counts as deleted, so the call reports success without doing anything
                    ' unless EnforceDelete is set. A failed open is returned as it is.
                    If _methodResult.Result = IMethodResult.MethodResultStatus.Successful AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                    If _methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then Return _methodResult

                    ' DeleteRecordOK is always called with ignoreWarnings True here, so only
                    ' blocking errors stop the delete; the caller's ignoreWarnings goes on to
                    ' DeleteChildren.
                    _methodResult = DeleteRecordOK(value, True)
                    If _methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return _methodResult
                    End If

                    ' Products are removed before this row. If removing them fails, the
                    ' handling-unit row is not touched.
                    _methodResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If _methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return _methodResult
                    End If

                    Dim filterArgs As FilterArguments
                    filterArgs = New FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id() = value
                        ' The command is built by CreateDeleteDbCommand from an Id filter. The
                        ' affected-row count is not checked, and RecordIsDeleted is set afterwards
                        ' whatever the count was.
                        Using _dbCommand As Common.DbCommand = Me.CreateDeleteDbCommand(filterArgs)
                            Data.ExecuteNonQuery(mSysArgs, mDbTransaction, _dbCommand)
                        End Using
                    End With

                    RecordIsDeleted = True

                    DeleteRecordAudit()

                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)

                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

                Catch sqlExcp As Exception
                    ' Number 547 is SQL Server's constraint-conflict error, raised when a
                    ' referencing row blocks the delete; it gets the foreign-key message from
                    ' CreateForeignKeyConstraintErrorMessage. Child deletions that already ran are
                    ' not undone by this method; undoing them depends on the transaction.
                    If TypeOf (sqlExcp) Is SqlClient.SqlException AndAlso DirectCast(sqlExcp, SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(sqlExcp.Message), sqlExcp)
                    End If

                    Return New MethodResult($"Error Deleting 'Handling Unit' Record: {sqlExcp.Message}", sqlExcp)
                End Try

        End Select

    End Function

    ''' <summary>
    ''' Starts from a Failed result and fills it with messages. API clients ask DalvaVanProvider,
    ''' which can also supply warning text.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult

        Dim _methodResult As New MethodResult(IMethodResult.MethodResultStatus.Failed)

        'Check Special case before setting up the methodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.FreshPlatformApi, ISystemArguments.ClientTypeIndex.SaaSApi
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, _methodResult.ErrorMessage, _methodResult.WarningMessage, ignoreWarnings) Then
                    _methodResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    _methodResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return _methodResult
        End Select

        ' Local clients count references in four child tables, passing Date.Now as the date
        ' argument, and add one line per table that has any. Example: three invoice lines add
        ' "Handling Unit is currently assigned to 3 <child name> record(s), cannot delete".
        ' Products are not counted here, because DeleteChildren removes them instead.
        Dim _classNameAsWords As String = ClassNameAsWords

        Dim _PaymentInvoiceCostLine As New PaymentInvoiceCostLine(mSysArgs, mDbTransaction)
        Dim _recCount As Integer = _PaymentInvoiceCostLine.RecordCountByHandlingUnitId(value, Date.Now)
        If _recCount > 0 Then _methodResult.ErrorMessage &= _classNameAsWords & " is currently assigned to " & _recCount & " " & _PaymentInvoiceCostLine.ClassNameAsWords & " record(s), cannot delete" & vbNewLine

        Dim _PaymentInvoiceLine As New PaymentInvoiceLine(mSysArgs, mDbTransaction)
        _recCount = _PaymentInvoiceLine.RecordCountByHandlingUnitId(value, Date.Now)
        If _recCount > 0 Then _methodResult.ErrorMessage &= _classNameAsWords & " is currently assigned to " & _recCount & " " & _PaymentInvoiceLine.ClassNameAsWords & " record(s), cannot delete" & vbNewLine

        Dim _PaymentPoolHandlingUnitCost As New PaymentPoolHandlingUnitCost(mSysArgs, mDbTransaction)
        _recCount = _PaymentPoolHandlingUnitCost.RecordCountByHandlingUnitId(value, Date.Now)
        If _recCount > 0 Then _methodResult.ErrorMessage &= _classNameAsWords & " is currently assigned to " & _recCount & " " & _PaymentPoolHandlingUnitCost.ClassNameAsWords & " record(s), cannot delete" & vbNewLine

        Dim _PaymentPoolSupplierCostLine As New PaymentPoolSupplierCostLine(mSysArgs, mDbTransaction)
        _recCount = _PaymentPoolSupplierCostLine.RecordCountByHandlingUnitId(value, Date.Now)
        If _recCount > 0 Then _methodResult.ErrorMessage &= _classNameAsWords & " is currently assigned to " & _recCount & " " & _PaymentPoolSupplierCostLine.ClassNameAsWords & " record(s), cannot delete" & vbNewLine

        ' Order of outcomes: any error text returns the Failed result; otherwise ignoreWarnings
        ' returns a new success; otherwise warning text returns the Failed result so the caller
        ' can show it; otherwise the result becomes Successful.
        If Len(_methodResult.ErrorMessage) > 0 Then
            Return _methodResult
        ElseIf ignoreWarnings Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        ElseIf Len(_methodResult.WarningMessage) > 0 Then
            Return _methodResult
        End If

        _methodResult.Result = IMethodResult.MethodResultStatus.Successful
        Return _methodResult

    End Function

    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        Return MyBase.DeleteRecordsByIds(New HandlingUnit(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' A new FilterArguments carries only its constructor's deleted-date parameter, so that default
    ''' decides which rows are deleted. Broadcasts are off and warnings are not ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments
        Return Me.DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' The Product helper inherits this instance's EnforceDelete, so a forced parent delete also
    ''' forces the product deletes. An exception becomes a failed MethodResult instead of
    ''' propagating.
    ''' </summary>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

        Try

            Dim _Product As New Product(mSysArgs, mDbTransaction)
            _Product.EnforceDelete = Me.EnforceDelete
            Dim _MethodResult As IMethodResult = _Product.DeleteRecordsByHandlingUnitId(value, broadCastEvents, ignoreWarnings)
            If _MethodResult.Result <> IMethodResult.MethodResultStatus.Successful Then Return _MethodResult

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        Catch myException As Exception
            Return New MethodResult("Error deleting child records for Handling Unit", myException)
        End Try

    End Function

    ''' <summary>
    ''' When EnforceDelete is set, ClearFilterParameters is called on the new filter before the
    ''' caller adds its foreign-key condition; otherwise the filter keeps what its constructor
    ''' added.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        If EnforceDelete Then filterArgs.ClearFilterParameters()
        Return filterArgs
    End Function

    ''' <summary>
    ''' The three DeleteRecordsBy methods call the base DeleteRecordsByFilterArguments directly with
    ''' one foreign-key condition, on top of the filter GetDeleteFilterArguments returns.
    ''' </summary>
    Public Function DeleteRecordsByHandlingUnitTypeId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim _filterArgs As FilterArguments = GetDeleteFilterArguments()
        _filterArgs.HandlingUnitTypeId() = value
        Return MyBase.DeleteRecordsByFilterArguments(_filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByEmptyContainerTypeId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim _filterArgs As FilterArguments = GetDeleteFilterArguments()
        _filterArgs.EmptyContainerTypeId() = value
        Return MyBase.DeleteRecordsByFilterArguments(_filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByPackagingMaterialId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim _filterArgs As FilterArguments = GetDeleteFilterArguments()
        _filterArgs.PackagingMaterialId() = value
        Return MyBase.DeleteRecordsByFilterArguments(_filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Works on a separate instance, so this object's row is left alone. Failures throw
    ''' InvalidOperationException instead of returning a result. The save goes through full
    ''' validation, so a record whose code has since been taken by another row fails here and its
    ''' children are not reactivated.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(value As Object)
        If "DeletedDate".Length = 0 Then Return
        Dim _HandlingUnit As New HandlingUnit(mSysArgs, mDbTransaction)
        Dim _methodResult As IMethodResult = _HandlingUnit.OpenRecord(value)
        If _methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New InvalidOperationException(_methodResult.ErrorMessage)
        ' The date handed to ReActivateChildRecords is one minute earlier than the parent's
        ' DeletedDate; for example, a deletion stamped at 10:30 passes 10:29, which widens the
        ' window for children stamped just before the parent.
        Dim originalDeletedDate As Date = _HandlingUnit.DeletedDate.AddMinutes(-1)
        _HandlingUnit.DeletedDate = Constants.EmptyDateValue
        _methodResult = _HandlingUnit.SaveRecord()
        If _methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New InvalidOperationException(_methodResult.ErrorMessage)
        ReActivateChildRecords(value, originalDeletedDate)
        Return
    End Sub

    ''' <summary>
    ''' Each child type is listed by this handling unit's ID and the given date, and each row is
    ''' reactivated through its own ReActivateRecord, in this order: invoice cost lines, invoice
    ''' lines, pool costs, supplier cost lines, then products. An exception from one child stops the
    ''' loop, and the rows already reactivated stay that way.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
        Dim _PaymentInvoiceCostLine As New PaymentInvoiceCostLine(mSysArgs, mDbTransaction)
        For Each costLine As PaymentInvoiceCostLine In _PaymentInvoiceCostLine.ListAsPaymentInvoiceCostLinesByHandlingUnitId(value, originalDeletedDate)
            costLine.ReActivateRecord(costLine.ID)
        Next

        Dim _PaymentInvoiceLine As New PaymentInvoiceLine(mSysArgs, mDbTransaction)
        For Each invoiceLine As PaymentInvoiceLine In _PaymentInvoiceLine.ListAsPaymentInvoiceLinesByHandlingUnitId(value, originalDeletedDate)
            invoiceLine.ReActivateRecord(invoiceLine.ID)
        Next

        Dim _PaymentPoolHandlingUnitCost As New PaymentPoolHandlingUnitCost(mSysArgs, mDbTransaction)
        For Each poolCost As PaymentPoolHandlingUnitCost In _PaymentPoolHandlingUnitCost.ListAsPaymentPoolHandlingUnitCostsByHandlingUnitId(value, originalDeletedDate)
            poolCost.ReActivateRecord(poolCost.ID)
        Next

        Dim _PaymentPoolSupplierCostLine As New PaymentPoolSupplierCostLine(mSysArgs, mDbTransaction)
        For Each supplierCostLine As PaymentPoolSupplierCostLine In _PaymentPoolSupplierCostLine.ListAsPaymentPoolSupplierCostLinesByHandlingUnitId(value, originalDeletedDate)
            supplierCostLine.ReActivateRecord(supplierCostLine.ID)
        Next

        Dim _Product As New Product(mSysArgs, mDbTransaction)
        For Each productItem As Product In _Product.ListAsProductsByHandlingUnitId(value, originalDeletedDate)
            productItem.ReActivateRecord(productItem.ID)
        Next

    End Sub

    ''' <summary>
    ''' Passes a new FilterArguments that carries its default deleted-date parameter. The IQueryable
    ''' sits over an in-memory array, so LINQ operators on it run after every matching row has been
    ''' loaded.
    ''' </summary>
    Public Function HandlingUnits() As IQueryable(Of HandlingUnit)
        Return HandlingUnits(New FilterArguments())
    End Function

    ''' <summary>
    ''' Selects every column in FieldNames order. Each row becomes its own HandlingUnit, sharing
    ''' this instance's system arguments and transaction, through OpenRecordByDataRow. The ORDER BY
    ''' text is empty, so the order is whatever the database returns.
    ''' </summary>
    Private Function HandlingUnits(filterArgs As Torvovia.Interfaces.IFilterArguments) As IQueryable(Of HandlingUnit)

        Dim handlingUnitList As New List(Of HandlingUnit)

        Dim sql As String =
<sql>SELECT  HandlingUnitId, HandlingUnitTypeId, HandlingUnitCode, HandlingUnitDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, ChargeRate, TareWeight, EmptyContainerTypeId, PackagingMaterialId, HireEquipmentCode, FillByWeight, CountUnitsAtPalletLevel, GlCode, ShowOnDespatchReport, HireEquipmentRef FROM [dbo].[HandlingUnit]</sql>

        Dim orderBySql As String = String.Empty
        Dim thisDataTable As DataTable
        Using thisCommand As Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBySql)
            thisDataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, thisCommand)
        End Using

        Dim row As DataRow
        Dim record As HandlingUnit
        For Each row In thisDataTable.Rows
            record = New HandlingUnit(mSysArgs, mDbTransaction)
            record.OpenRecordByDataRow(row)
            handlingUnitList.Add(record)
        Next

        Return handlingUnitList.ToArray.AsQueryable
    End Function

    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        Return ListAsDataTable(New FilterArguments())
    End Function


    ''' <summary>
    ''' API clients receive the provider's table. Other clients accept only an empty
    ''' OptionalStringArgument, and any other value throws NotImplementedException. Example: a
    ''' filter on PackagingMaterialId 4 adds that condition to the WHERE text, and the rows come
    ''' back ordered by description.
    ''' </summary>
    Public Overrides Function ListAsDataTable(filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable

        Dim _listSql As String
        Dim _listSqlWhere As String
        Dim _listSqlOrderBy As String
        Dim _groupBy As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.FreshPlatformApi, ISystemArguments.ClientTypeIndex.SaaSApi
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else

                Select Case filterArgs.OptionalStringArgument
                    Case ""

                        _listSql = LIST_SQL
                        _listSqlOrderBy = LIST_SQL_ORDER_BY
                        _groupBy = ""


                    Case Else
                        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
                End Select

                ' The WHERE text comes from the filter arguments, and Data.CreateCommand receives
                ' it together with the query, the ORDER BY and the empty GROUP BY.
                _listSqlWhere = Data.CreateWhereFromArrayList(filterArgs)

                Using _dbCommand As Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, _listSql, _listSqlWhere, _listSqlOrderBy, _groupBy)
                    Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, _dbCommand)
                End Using

        End Select

    End Function

    ''' <summary>
    ''' Returns filtered ID, Code and Description values in a DataTable
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        Dim _displayClause As String
        Dim _orderByClause As String
        Dim _listSql As String
        Dim _filterClause As String

        Select Case filterArgs.OptionalStringArgument
            Case ""

                _displayClause = ""
                _orderByClause = ""
                _listSql = "SELECT  [dbo].[HandlingUnit].HandlingUnitId As [ID], [dbo].[HandlingUnit].HandlingUnitCode AS [Code], [dbo].[HandlingUnit].HandlingUnitDescription AS [Description] FROM [dbo].[HandlingUnit]"
                _orderByClause = " ORDER BY [dbo].[HandlingUnit].HandlingUnitCode ASC, [dbo].[HandlingUnit].HandlingUnitDescription ASC"
                If filterArgs Is Nothing Then filterArgs = New FilterArguments
                ' The Id > -1 condition is written into the caller's FilterArguments object
                ' itself. Rows come back ordered by code, then description, as ID, Code and
                ' Description columns.
                CType(filterArgs, FilterArguments).Id(">") = -1


            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        _filterClause = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, _listSql, _filterClause, _orderByClause, _displayClause)
    End Function

    ''' <summary>
    ''' Tests whether a row's code is unique within a DataTable. GetMappedFieldNames translates the
    ''' column name first, so tables whose code column carries a different name are still compared
    ''' on the right column.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        Dim _fields As String() = {FieldNames.HandlingUnitCode}
        _fields = Me.GetMappedFieldNames(_fields)
        Return Data.IsRecordUniqueInDataTable(datTable, row, _fields)
    End Function

    Public Overrides Function FetchList(filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
        Dim _orderBySql As String = String.Empty
        Return FetchList(filterArgs, _orderBySql)
    End Function

    ''' <summary>
    ''' A Nothing filter is replaced with a new FilterArguments, which brings in the default
    ''' deleted-date parameter. Only an empty OptionalStringArgument is accepted.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As Torvovia.Interfaces.IFilterArguments, orderBySql As String) As Object

        If filterArgs Is Nothing Then filterArgs = New FilterArguments
        Dim _listSql As String
        Dim _listSqlWhere As String
        Dim _listSqlOrderBy As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                _listSql = "SELECT [dbo].[HandlingUnit].HandlingUnitId AS [ID], dbo.HandlingUnitType.HandlingUnitTypeId, dbo.HandlingUnitType.HandlingUnitTypeDescription AS [Type], [dbo].[HandlingUnit].HandlingUnitCode AS [Code], [dbo].[HandlingUnit].HandlingUnitDescription AS [Description], [dbo].[HandlingUnit].DeletedDate AS [Deleted Date], [dbo].[HandlingUnit].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[HandlingUnit].ChargeRate AS [Charge Rate], [dbo].[HandlingUnit].TareWeight AS [Tare Weight], dbo.EmptyContainerType.EmptyContainerTypeId, dbo.EmptyContainerType.EmptyContainerDescription AS [Empty Container Type], dbo.PackagingMaterial.PackagingMaterialId, dbo.PackagingMaterial.AccountingDescription AS [Packaging Material], [dbo].[HandlingUnit].HireEquipmentCode AS [Hire Equipment Code], [dbo].[HandlingUnit].FillByWeight AS [Fill By Weight], [dbo].[HandlingUnit].CountUnitsAtPalletLevel AS [Count Units At Pallet Level], [dbo].[HandlingUnit].GlCode AS [Gl Code], [dbo].[HandlingUnit].ShowOnDespatchReport AS [Show On Despatch Report], [dbo].[HandlingUnit].HireEquipmentRef AS [Hire Equipment Ref] FROM [dbo].[HandlingUnit]  INNER JOIN dbo.HandlingUnitType ON [dbo].[HandlingUnit].[HandlingUnitTypeId] = dbo.HandlingUnitType.[HandlingUnitTypeId] INNER JOIN dbo.EmptyContainerType ON [dbo].[HandlingUnit].[EmptyContainerTypeId] = dbo.EmptyContainerType.[EmptyContainerTypeId] INNER JOIN dbo.PackagingMaterial ON [dbo].[HandlingUnit].[PackagingMaterialId] = dbo.PackagingMaterial.[PackagingMaterialId]"
                _listSqlOrderBy = ""

                _listSql = "SELECT dbo.HandlingUnit.HandlingUnitId AS ID, dbo.HandlingUnitType.HandlingUnitTypeId, dbo.HandlingUnitType.HandlingUnitTypeDescription AS Type, dbo.HandlingUnit.HandlingUnitCode AS Code, dbo.HandlingUnit.HandlingUnitDescription AS Description, dbo.HandlingUnit.DeletedDate AS [Deleted Date], dbo.HandlingUnit.ConcurTimeStamp AS [Concur Time Stamp], dbo.HandlingUnit.TareWeight AS [Tare Weight], dbo.EmptyContainerType.EmptyContainerTypeId, dbo.EmptyContainerType.EmptyContainerDescription AS [Empty Container Type], dbo.PackagingMaterial.PackagingMaterialId, dbo.PackagingMaterial.PackagingMaterialDescription AS [Packaging Material], dbo.HandlingUnit.HireEquipmentCode AS [Hire Equipment Code], dbo.PackagingMaterial.CostPerItem, dbo.PackagingMaterial.ThresholdQty, dbo.PackagingMaterial.InvoiceChargeRate, dbo.PackagingMaterial.DeductDecimalQty, dbo.PackagingMaterial.PalletMaterial, dbo.PackagingMaterial.TrackInventory, dbo.PackagingMaterial.ReusableInventory, dbo.PackagingMaterial.HireageItem, dbo.PackagingMaterial.GSTApplicable, dbo.PackagingMaterialType.PackagingMaterialTypeDescription AS [Packaging Material Type], [dbo].[HandlingUnit].FillByWeight AS [Fill By Weight] FROM dbo.HandlingUnit INNER JOIN dbo.HandlingUnitType ON dbo.HandlingUnit.HandlingUnitTypeId = dbo.HandlingUnitType.HandlingUnitTypeId INNER JOIN dbo.EmptyContainerType ON dbo.HandlingUnit.EmptyContainerTypeId = dbo.EmptyContainerType.EmptyContainerTypeId INNER JOIN dbo.PackagingMaterial ON dbo.HandlingUnit.PackagingMaterialId = dbo.PackagingMaterial.PackagingMaterialId INNER JOIN dbo.PackagingMaterialType ON dbo.PackagingMaterial.PackagingMaterialTypeId = dbo.PackagingMaterialType.PackagingMaterialTypeId"

            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' The filter's WHERE text, the caller's orderBySql and the empty _listSqlOrderBy all go to
        ' the base FetchList, which returns the result as an Object.
        _listSqlWhere = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, _listSql, _listSqlWhere, orderBySql, _listSqlOrderBy)
    End Function

    ''' <summary>
    ''' For non-API clients the inner Select handles no fetch name, so every such call reaches the
    ''' NotImplementedException naming this type.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, filterArgs As Torvovia.Interfaces.IFilterArguments) As DataSet

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.FreshPlatformApi, ISystemArguments.ClientTypeIndex.SaaSApi
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else

                Select Case fetchName
                    Case ""

                End Select

        End Select

        Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)

    End Function

    ''' <summary>
    ''' For non-API clients no method name is handled, so both PerformGenericOperation overloads set
    ''' the message naming the unsupported method and return False.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.FreshPlatformApi, ISystemArguments.ClientTypeIndex.SaaSApi
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else

                Select Case methodName
                    Case ""

                End Select
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return False
        End Select

    End Function

    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.FreshPlatformApi, ISystemArguments.ClientTypeIndex.SaaSApi
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else

                Select Case fetchName
                    Case ""

                End Select
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False
        End Select

    End Function

    ''' <summary>
    ''' Passes Nothing as the filter, unlike the parameterless HandlingUnits, which passes a new
    ''' FilterArguments; no default deleted-date parameter is supplied by this class on this path.
    ''' </summary>
    Public Function ListAsHandlingUnits() As List(Of HandlingUnit)
        Return ListAsHandlingUnits(Nothing)
    End Function

    Private Function ListAsHandlingUnits(filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of HandlingUnit)

        Dim handlingUnitList As New List(Of HandlingUnit)

        Dim sql As String =
<sql>SELECT  HandlingUnitId, HandlingUnitTypeId, HandlingUnitCode, HandlingUnitDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, ChargeRate, TareWeight, EmptyContainerTypeId, PackagingMaterialId, HireEquipmentCode, FillByWeight, CountUnitsAtPalletLevel, GlCode, ShowOnDespatchReport, HireEquipmentRef FROM [dbo].[HandlingUnit]</sql>

        Dim orderBySql As String = String.Empty
        Dim recordDataTable As DataTable
        Using thisCommand As Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBySql)
            recordDataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, thisCommand)
        End Using

        Dim row As DataRow
        Dim record As HandlingUnit
        For Each row In recordDataTable.Rows
            record = New HandlingUnit(mSysArgs, mDbTransaction)
            record.OpenRecordByDataRow(row)
            handlingUnitList.Add(record)
        Next

        Return handlingUnitList
    End Function

    ''' <summary>
    ''' FetchListWithProperties supplies the rows for the requested property names, and each row is
    ''' opened into its own HandlingUnit sharing this instance's system arguments and transaction.
    ''' </summary>
    Public Function ListAsHandlingUnitsWithProperties(filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of HandlingUnit)
        Dim _list As New List(Of HandlingUnit)
        Dim recordDataTable As DataTable = MyBase.FetchListWithProperties(filterArgs, propertyList)
        Dim _record As HandlingUnit
        For Each row As DataRow In recordDataTable.Rows
            _record = New HandlingUnit(mSysArgs, mDbTransaction)
            _record.OpenRecordByDataRow(row)
            _list.Add(_record)
        Next
        Return _list
    End Function

    ''' <summary>
    ''' The By… methods below all set DeletedDate("&gt;=") to the given date plus one foreign-key
    ''' condition where they take one. Example: ListAsHandlingUnitsByPackagingMaterialId(4, d) asks
    ''' for rows whose PackagingMaterialId equals 4 and whose DeletedDate is on or after d. The four
    ''' variants differ only in their return form: IQueryable, DataTable, List, or combo table.
    ''' </summary>
    Public Function HandlingUnitsByHandlingUnitTypeId(value As Integer, deletedDate As Date) As IQueryable(Of HandlingUnit)
        Dim _filterArgs As New FilterArguments
        _filterArgs.DeletedDate(">=") = deletedDate
        _filterArgs.HandlingUnitTypeId() = value
        Return HandlingUnits(_filterArgs)
    End Function

    Public Function ListAsDataTableByHandlingUnitTypeId(value As Integer, deletedDate As Date) As DataTable
        Dim _filterArgs As New FilterArguments
        _filterArgs.DeletedDate(">=") = deletedDate
        _filterArgs.HandlingUnitTypeId() = value
        Return ListAsDataTable(_filterArgs)
    End Function

    Public Function ListAsHandlingUnitsByHandlingUnitTypeId(value As Integer, deletedDate As Date) As List(Of HandlingUnit)
        Dim _filterArgs As New FilterArguments
        _filterArgs.DeletedDate(">=") = deletedDate
        _filterArgs.HandlingUnitTypeId() = value
        Return ListAsHandlingUnits(_filterArgs)
    End Function

    Public Function FetchListForComboControlByHandlingUnitTypeId(value As Integer, deletedDate As Date) As DataTable
        Dim _filterArgs As New FilterArguments
        _filterArgs.DeletedDate(">=") = deletedDate
        _filterArgs.HandlingUnitTypeId() = value
        Return FetchListForComboControl(_filterArgs)
    End Function

    ''' <summary>
    ''' Only the DeletedDate("&gt;=") condition applies here, so the results cover every handling
    ''' unit whose deletion marker is on or after the given date.
    ''' </summary>
    Public Function HandlingUnitsByDeletedDate(value As Date) As IQueryable(Of HandlingUnit)
        Dim _filterArgs As New FilterArguments
        _filterArgs.DeletedDate(">=") = value
        Return HandlingUnits(_filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
        Dim _filterArgs As New FilterArguments
        _filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(_filterArgs)
    End Function

    Public Function ListAsHandlingUnitsByDeletedDate(value As Date) As List(Of HandlingUnit)
        Dim _filterArgs As New FilterArguments
        _filterArgs.DeletedDate(">=") = value
        Return ListAsHandlingUnits(_filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
        Dim _filterArgs As New FilterArguments
        _filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(_filterArgs)
    End Function

    Public Function HandlingUnitsByEmptyContainerTypeId(value As Integer, deletedDate As Date) As IQueryable(Of HandlingUnit)
        Dim _filterArgs As New FilterArguments
        _filterArgs.DeletedDate(">=") = deletedDate
        _filterArgs.EmptyContainerTypeId() = value
        Return HandlingUnits(_filterArgs)
    End Function

    Public Function ListAsDataTableByEmptyContainerTypeId(value As Integer, deletedDate As Date) As DataTable
        Dim _filterArgs As New FilterArguments
        _filterArgs.DeletedDate(">=") = deletedDate
        _filterArgs.EmptyContainerTypeId() = value
        Return ListAsDataTable(_filterArgs)
    End Function

    Public Function ListAsHandlingUnitsByEmptyContainerTypeId(value As Integer, deletedDate As Date) As List(Of HandlingUnit)
        Dim _filterArgs As New FilterArguments
        _filterArgs.DeletedDate(">=") = deletedDate
        _filterArgs.EmptyContainerTypeId() = value
        Return ListAsHandlingUnits(_filterArgs)
    End Function

    Public Function FetchListForComboControlByEmptyContainerTypeId(value As Integer, deletedDate As Date) As DataTable
        Dim _filterArgs As New FilterArguments
        _filterArgs.DeletedDate(">=") = deletedDate
        _filterArgs.EmptyContainerTypeId() = value
        Return FetchListForComboControl(_filterArgs)
    End Function

    Public Function HandlingUnitsByPackagingMaterialId(value As Integer, deletedDate As Date) As IQueryable(Of HandlingUnit)
        Dim _filterArgs As New FilterArguments
        _filterArgs.DeletedDate(">=") = deletedDate
        _filterArgs.PackagingMaterialId() = value
        Return HandlingUnits(_filterArgs)
    End Function

    Public Function ListAsDataTableByPackagingMaterialId(value As Integer, deletedDate As Date) As DataTable
        Dim _filterArgs As New FilterArguments
        _filterArgs.DeletedDate(">=") = deletedDate
        _filterArgs.PackagingMaterialId() = value
        Return ListAsDataTable(_filterArgs)
    End Function

    Public Function ListAsHandlingUnitsByPackagingMaterialId(value As Integer, deletedDate As Date) As List(Of HandlingUnit)
        Dim _filterArgs As New FilterArguments
        _filterArgs.DeletedDate(">=") = deletedDate
        _filterArgs.PackagingMaterialId() = value
        Return ListAsHandlingUnits(_filterArgs)
    End Function

    Public Function FetchListForComboControlByPackagingMaterialId(value As Integer, deletedDate As Date) As DataTable
        Dim _filterArgs As New FilterArguments
        _filterArgs.DeletedDate(">=") = deletedDate
        _filterArgs.PackagingMaterialId() = value
        Return FetchListForComboControl(_filterArgs)
    End Function

    ''' <summary>
    ''' Counting counterparts of the By… list methods: the same DeletedDate("&gt;=") and foreign-key
    ''' conditions passed to RecordCount.
    ''' </summary>
    Public Function RecordCountByHandlingUnitTypeId(value As Integer, deletedDate As Date) As Integer
        Dim _filterArgs As New FilterArguments
        _filterArgs.DeletedDate(">=") = deletedDate
        _filterArgs.HandlingUnitTypeId() = value
        Return RecordCount(_filterArgs)
    End Function

    Public Function RecordCountByDeletedDate(value As Date) As Integer
        Dim _filterArgs As New FilterArguments
        _filterArgs.DeletedDate(">=") = value
        Return RecordCount(_filterArgs)
    End Function

    Public Function RecordCountByEmptyContainerTypeId(value As Integer, deletedDate As Date) As Integer
        Dim _filterArgs As New FilterArguments
        _filterArgs.DeletedDate(">=") = deletedDate
        _filterArgs.EmptyContainerTypeId() = value
        Return RecordCount(_filterArgs)
    End Function

    Public Function RecordCountByPackagingMaterialId(value As Integer, deletedDate As Date) As Integer
        Dim _filterArgs As New FilterArguments
        _filterArgs.DeletedDate(">=") = deletedDate
        _filterArgs.PackagingMaterialId() = value
        Return RecordCount(_filterArgs)
    End Function

    Public Sub New()
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Sets the name used in messages and turns on UsesDeletedDate, matching the DeletedDate column
    ''' this class keeps in step with RecordIsDeleted.
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

    ''' <summary>
    ''' The query returns the same 17 columns in the same order as FieldNames.ToArray and
    ''' mDataTableInit.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect

    End Function


    ''' <summary>
    '''     Gets or sets a dictionary of the data values for the record.
    ''' </summary>
    ''' <value>
    '''     Dictionary of values with the database field name as the key.
    ''' </value>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            ' Creates a row if there is none, copies the dictionary into it, then derives the
            ' state from it: OldId from ID, mbIsNew when the ID is 0, and RecordIsDeleted from
            ' DeletedDate. Example: HandlingUnitId 12 with the active DeletedDate marker gives
            ' OldId 12, not new and not deleted, so the next save updates row 12.
            If mDataRow Is Nothing Then NewData()
            Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID
            mbIsNew = (CInt(mDataRow(FieldNames.HandlingUnitId)) = 0)
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' Column order and types match FieldNames.ToArray and OpenRecordSelect. The defaults matter:
    ''' an ID of 0 marks a new record for the RecordData setter, -1 foreign keys are the "unset"
    ''' marker of the lazy loaders, and CreatedDateTime has no default, so it stays DBNull until
    ''' AddNew sets it.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            Dim col As DataColumn
            col = New DataColumn(FieldNames.HandlingUnitId, GetType(Integer))
            col.DefaultValue = 0
            .Columns.Add(col)
            col = New DataColumn(FieldNames.HandlingUnitTypeId, GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)
            col = New DataColumn(FieldNames.HandlingUnitCode, GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)
            col = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)
            col = New DataColumn(FieldNames.DeletedDate, GetType(Date))
            col.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(col)
            col = New DataColumn(FieldNames.CreatedDateTime, GetType(Date))
            .Columns.Add(col)
            col = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            col.DefaultValue = Nothing
            .Columns.Add(col)
            col = New DataColumn(FieldNames.ChargeRate, GetType(Decimal))
            col.DefaultValue = 0
            .Columns.Add(col)
            col = New DataColumn(FieldNames.TareWeight, GetType(Decimal))
            col.DefaultValue = 0
            .Columns.Add(col)
            col = New DataColumn(FieldNames.EmptyContainerTypeId, GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)
            col = New DataColumn(FieldNames.PackagingMaterialId, GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)
            col = New DataColumn(FieldNames.HireEquipmentCode, GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)
            col = New DataColumn(FieldNames.FillByWeight, GetType(Boolean))
            col.DefaultValue = False
            .Columns.Add(col)
            col = New DataColumn(FieldNames.CountUnitsAtPalletLevel, GetType(Boolean))
            col.DefaultValue = False
            .Columns.Add(col)
            col = New DataColumn(FieldNames.GlCode, GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)
            col = New DataColumn(FieldNames.ShowOnDespatchReport, GetType(Boolean))
            col.DefaultValue = False
            .Columns.Add(col)
            col = New DataColumn(FieldNames.HireEquipmentRef, GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)
        End With
    End Sub

    ''' <summary>
    ''' Same deleted-date filter as FetchListForComboControlByDeletedDate, but through
    ''' FetchListForComboControlIncludeNA, which does not add the Id &gt; -1 condition.
    ''' </summary>
    Public Function FetchListForComboControlByDeletedDateIncludeNA(ByVal value As Date) As System.Data.DataTable
        Dim _filterArgs As New FilterArguments
        _filterArgs.DeletedDate(">=") = value
        Return Me.FetchListForComboControlIncludeNA(_filterArgs)
    End Function

#Region "Code Generator Methods"

    ''' <summary>
    ''' The code column is the FindMember, the field other code uses to find a record by a
    ''' user-entered value.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String Implements ICharacteristicType.FindMember
        Get
            Return FieldNames.HandlingUnitCode
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String Implements ICharacteristicType.PrimaryKeyId
        Get
            Return FieldNames.HandlingUnitId
        End Get
    End Property

    Public Overrides ReadOnly Property TableName() As String Implements ICharacteristicType.TableName
        Get
            Return TABLE_NAME
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Trimmed on set, required to be non-empty by ValidateRecord, and saved under the
    ''' DISPLAY_FIELDNAME parameter name.
    ''' </summary>
    <DisplayName("Description")>
    <RadPropertyKey(TABLE_NAME, FieldNames.HandlingUnitDescription)>
    <StringLength(50)>
    <Required(ErrorMessage:="Description is required")>
    Public Property DescriptionField() As String Implements ICharacteristicType.DescriptionField
        Get
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(value As String)
            mDataRow(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    Public Overrides Function FetchListForComboControl() As System.Data.DataTable Implements ICharacteristicType.FetchListForComboControl
        Return FetchListForComboControl(New FilterArguments())
    End Function

    ''' <summary>
    ''' References to Object Id will automatically map to the primary key.
    ''' </summary>
    Public Overrides Property ID As Object Implements IFileImportObjectValidator.ID
        Get
            ' DBNull reads as 0, so the 0 tests in OpenRecord, DeleteRecord and the RecordData
            ' setter treat a missing ID as a new record. The setter stores DBNull for both Nothing
            ' and DBNull.
            If IsDBNull(mDataRow(FieldNames.HandlingUnitId)) Then Return 0
            Return mDataRow(FieldNames.HandlingUnitId)
        End Get
        Set(value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow(FieldNames.HandlingUnitId) = DBNull.Value
            Else
                mDataRow(FieldNames.HandlingUnitId) = value
            End If
        End Set
    End Property

#Region "Code Generator Methods"

    ''' <summary>
    ''' Same query and ordering as FetchListForComboControl, but without the Id &gt; -1 condition,
    ''' so rows with an ID of -1 or lower are included. An unsupported OptionalStringArgument throws
    ''' SystemException here rather than NotImplementedException.
    ''' </summary>
    Public Function FetchListForComboControlIncludeNA(filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        Dim _displayClause As String
        Dim _orderByClause As String
        Dim _listSql As String
        Dim _filterClause As String

        Select Case filterArgs.OptionalStringArgument
            Case ""

                _displayClause = ""
                _orderByClause = ""
                _listSql = "SELECT  [dbo].[HandlingUnit].HandlingUnitId As [ID], [dbo].[HandlingUnit].HandlingUnitCode AS [Code], [dbo].[HandlingUnit].HandlingUnitDescription AS [Description] FROM [dbo].[HandlingUnit]"
                _orderByClause = " ORDER BY [dbo].[HandlingUnit].HandlingUnitCode ASC, [dbo].[HandlingUnit].HandlingUnitDescription ASC"
                If filterArgs Is Nothing Then filterArgs = New FilterArguments

            Case Else
                Throw (New SystemException("filterArgs.OptionalStringArgument not supported."))
        End Select

        _filterClause = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, _listSql, _filterClause, _orderByClause, _displayClause)
    End Function
#End Region

#Region "Helper Commands"

    ''' <summary>
    ''' Gets the max value of the ConcurTimeStamp column on the HandlingUnit Table.
    ''' </summary>
    Public Function GetMaxTimestamp() As Byte()

        ' Uses the Database taken from mSysArgs cast to SystemArguments, which throws
        ' InvalidCastException for other implementations, while still running inside
        ' mDbTransaction. On an empty table, MAX yields NULL.
        Dim _sql = "SELECT MAX(ConcurTimeStamp) FROM HandlingUnit"
        Dim db As Database = CType(mSysArgs, SystemArguments).Db

        Dim cmd As Common.DbCommand

        Try
            cmd = db.GetSqlStringCommand(_sql)
            Return Data.ExecuteScalar(Of Byte())(mSysArgs, mDbTransaction, cmd, Nothing)              ' MAX(ConcurTimeStamp) returns a timestamp field, not a numeric type

        Catch myEx As Exception
            Throw (myEx)
        End Try

    End Function

#End Region

    ''' <summary>
    ''' Validates the code's presence first; a Failed validation gets the fixed message "Handling
    ''' Unit is required". The code is then looked up with OpenRecordByHandlingUnitCode, and a
    ''' failed lookup is rethrown and returned as ErrorOccurred with the code in its message. On
    ''' success, this instance is left holding the matched record, and the validator's result is
    ''' returned, not the lookup's.
    ''' </summary>
    Public Function ValidateRecordForImport(ByRef code As String, parentCode As String, requiredField As Boolean) As IMethodResult Implements IFileImportObjectValidator.ValidateRecordForImport
        Try
            Dim _methodResult As IMethodResult = FileImportGenericObjectValidator.ValidateObjectCode(code, requiredField)
            If _methodResult.Result = IMethodResult.MethodResultStatus.Failed Then
                _methodResult.ErrorMessage = "Handling Unit is required"
                Return _methodResult
            End If

            ' Loading by code is the existence test here, and its side effect is that the found
            ' record becomes this instance's row.
            Dim _openResult As IMethodResult = Me.OpenRecordByHandlingUnitCode(code)
            If _openResult.Result <> IMethodResult.MethodResultStatus.Successful Then Throw (New Exception(_openResult.ErrorMessage))
            _openResult = Nothing
            Return _methodResult
        Catch myException As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.ErrorOccurred, $"Error opening handling unit {code}. {myException.Message}")
        End Try
    End Function

    ''' <summary>
    ''' Joins HandlingUnit through Product to Grade, ProductSize, Produce and Variety. The GROUP BY
    ''' goes through the display-clause argument, so a handling unit used by many matching products
    ''' appears once. The arguments are Integers, so the interpolated criteria contain only digits.
    ''' </summary>
    Public Function FetchListForComboControlByGradeIdProductSizeIdVarietyIdProduceIdProductId(gradeId As Integer, productSizeId As Integer, varietyId As Integer, produceId As Integer, productId As Integer, value As Date, growingMethodId As Integer) As DataTable
        Dim _displayClause As String
        Dim _orderByClause As String
        Dim _listSql As String
        Dim _filterClause As String

        _listSql = "SELECT  [dbo].[HandlingUnit].HandlingUnitId As [ID], [dbo].[HandlingUnit].HandlingUnitCode AS [Code], [dbo].[HandlingUnit].HandlingUnitDescription AS [Description] FROM [dbo].[HandlingUnit] INNER JOIN  [dbo].[Product] ON [dbo].[HandlingUnit].[HandlingUnitId] = [dbo].[Product].[HandlingUnitId] INNER JOIN  [dbo].[Grade] ON [dbo].[Product].[GradeId] = [dbo].[Grade].[GradeId] INNER JOIN  [dbo].[ProductSize] ON [dbo].[Product].[ProductSizeId] = [dbo].[ProductSize].[ProductSizeId] INNER JOIN  Produce ON Product.ProduceId = Produce.ProduceId INNER JOIN  Variety ON Product.VarietyId = Variety.VarietyId "
        _filterClause = " "
        _orderByClause = " ORDER BY [dbo].[HandlingUnit].[HandlingUnitCode] "
        _displayClause = " GROUP BY HandlingUnit.HandlingUnitId, HandlingUnit.HandlingUnitCode, HandlingUnit.HandlingUnitDescription "

        Dim thisfilterArgs As New FilterArguments

        With thisfilterArgs

            Dim _gradeCriteria As String = String.Empty
            ' Grade, size, product and variety criteria are added only for IDs above 0. Example:
            ' gradeId 0 and productSizeId 5 add only the ProductSize = 5 condition.
            If gradeId > 0 Then _gradeCriteria = $" AND [dbo].[Grade].[GradeId] = {gradeId}"

            Dim _productSizeCriteria As String = String.Empty
            If productSizeId > 0 Then _productSizeCriteria = $" AND [dbo].[ProductSize].[ProductSizeId] = {productSizeId}"

            Dim _productCriteria As String = String.Empty
            If productId > 0 Then _productCriteria = $"AND [dbo].[Product].[ProductId] = {productId}"

            Dim _varietyCriteria As String = String.Empty
            If varietyId > 0 Then _varietyCriteria = $" AND [dbo].[Variety].[VarietyId] = {varietyId}"

            ' Produce is always constrained, even when produceId is 0, so a 0 matches only
            ' products whose ProduceId is 0.
            Dim _produceCriteria As String = $" AND [dbo].[Produce].[ProduceId] = {produceId}"

            Dim _deletedDateCriteria As String = " AND dbo.Product.DeletedDate = '2099-12-31' "

            Dim _inwardsProductCriteria As String = " AND dbo.Product.InwardsProduct = 0 "

            Dim _growingMethodCriteria As String = ""
            ' The growing-method condition needs both a non-zero ID and the
            ' ValidateGrowingMethodOnPacking registry flag; otherwise it is left out.
            If growingMethodId <> 0 Then
                If Registry.AppReg(mSysArgs, Nothing).ValidateGrowingMethodOnPacking Then
                    _growingMethodCriteria = $" AND [dbo].[Product].[GrowingMethodId] = {growingMethodId}"
                End If
            End If

            ' The DeletedDate(">=") filter applies to HandlingUnit's own column, while Product's
            ' deletion is tested against the fixed literal in _deletedDateCriteria. The combined
            ' text starts with the space put in _filterClause earlier.
            .DeletedDate(">=") = value
            _filterClause &= Data.CreateWhereFromArrayList(thisfilterArgs) & _deletedDateCriteria & _gradeCriteria & _productSizeCriteria & _produceCriteria & _varietyCriteria & _productCriteria & _inwardsProductCriteria & _growingMethodCriteria

        End With


        Return FetchListForComboControl(thisfilterArgs, _listSql, _filterClause, _orderByClause, _displayClause)
    End Function

    ''' <summary>
    ''' Each property records one condition on this table's column with a DbType and an operator
    ''' that defaults to "=", and each getter reads the recorded value back or returns its default.
    ''' Example: .Id("&lt;&gt;") = 5 records HandlingUnitId &lt;&gt; 5, which is how
    ''' ValidateRecordUsingDatabase excludes the current record.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Write-only, list-valued form of the code filter, for matching against several codes at
        ''' once.
        ''' </summary>
        Public WriteOnly Property HandlingUnitCodes(Optional arithOperator As String = "=") As List(Of String)
            Set(value As List(Of String))
                SetFilter(HandlingUnit.TABLE_NAME, FieldNames.HandlingUnitCode, DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Backs OpenRecord, RecordExists, the delete filter and, with "&lt;&gt;", the
        ''' self-exclusion in the uniqueness checks; the getter returns 0 when no Id condition was
        ''' recorded.
        ''' </summary>
        Public Property Id(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(HandlingUnit.TABLE_NAME, FieldNames.HandlingUnitId, 0)
            End Get
            Set(value As Integer)
                SetFilter(HandlingUnit.TABLE_NAME, FieldNames.HandlingUnitId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property HandlingUnitTypeId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(HandlingUnit.TABLE_NAME, FieldNames.HandlingUnitTypeId, 0)
            End Get
            Set(value As Integer)
                SetFilter(HandlingUnit.TABLE_NAME, FieldNames.HandlingUnitTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property HandlingUnitCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(HandlingUnit.TABLE_NAME, FieldNames.HandlingUnitCode, "")
            End Get
            Set(value As String)
                SetFilter(HandlingUnit.TABLE_NAME, FieldNames.HandlingUnitCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property HandlingUnitDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(HandlingUnit.TABLE_NAME, HandlingUnit.DISPLAY_FIELDNAME, "")
            End Get
            Set(value As String)
                SetFilter(HandlingUnit.TABLE_NAME, HandlingUnit.DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(HandlingUnit.TABLE_NAME, FieldNames.DeletedDate, Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(HandlingUnit.TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Records a from-to range on DeletedDate through SetDateRange instead of a single
        ''' comparison; CreatedDateTimeRangeSet does the same for CreatedDateTime.
        ''' </summary>
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(HandlingUnit.TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(HandlingUnit.TABLE_NAME, FieldNames.CreatedDateTime, Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(HandlingUnit.TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(HandlingUnit.TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                Return Me.GetFilterValue(Of Byte())(HandlingUnit.TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(value As Byte())
                SetFilter(HandlingUnit.TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Property ChargeRate(Optional arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(HandlingUnit.TABLE_NAME, FieldNames.ChargeRate, 0D)
            End Get
            Set(value As Decimal)
                SetFilter(HandlingUnit.TABLE_NAME, FieldNames.ChargeRate, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property TareWeight(Optional arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(HandlingUnit.TABLE_NAME, FieldNames.TareWeight, 0D)
            End Get
            Set(value As Decimal)
                SetFilter(HandlingUnit.TABLE_NAME, FieldNames.TareWeight, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property EmptyContainerTypeId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(HandlingUnit.TABLE_NAME, FieldNames.EmptyContainerTypeId, 0)
            End Get
            Set(value As Integer)
                SetFilter(HandlingUnit.TABLE_NAME, FieldNames.EmptyContainerTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PackagingMaterialId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(HandlingUnit.TABLE_NAME, FieldNames.PackagingMaterialId, 0)
            End Get
            Set(value As Integer)
                SetFilter(HandlingUnit.TABLE_NAME, FieldNames.PackagingMaterialId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property HireEquipmentCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(HandlingUnit.TABLE_NAME, FieldNames.HireEquipmentCode, "")
            End Get
            Set(value As String)
                SetFilter(HandlingUnit.TABLE_NAME, FieldNames.HireEquipmentCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property FillByWeight(Optional arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(HandlingUnit.TABLE_NAME, FieldNames.FillByWeight, False)
            End Get
            Set(value As Boolean)
                SetFilter(HandlingUnit.TABLE_NAME, FieldNames.FillByWeight, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property CountUnitsAtPalletLevel(Optional arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(HandlingUnit.TABLE_NAME, FieldNames.CountUnitsAtPalletLevel, False)
            End Get
            Set(value As Boolean)
                SetFilter(HandlingUnit.TABLE_NAME, FieldNames.CountUnitsAtPalletLevel, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property GlCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(HandlingUnit.TABLE_NAME, FieldNames.GlCode, "")
            End Get
            Set(value As String)
                SetFilter(HandlingUnit.TABLE_NAME, FieldNames.GlCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ShowOnDespatchReport(Optional arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(HandlingUnit.TABLE_NAME, FieldNames.ShowOnDespatchReport, False)
            End Get
            Set(value As Boolean)
                SetFilter(HandlingUnit.TABLE_NAME, FieldNames.ShowOnDespatchReport, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property HireEquipmentRef(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(HandlingUnit.TABLE_NAME, FieldNames.HireEquipmentRef, "")
            End Get
            Set(value As String)
                SetFilter(HandlingUnit.TABLE_NAME, FieldNames.HireEquipmentRef, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Every new filter starts with the default deleted-date parameter, so callers that want it
        ''' gone call ClearFilterParameters before adding their own conditions.
        ''' </summary>
        Public Sub New()
            MyBase.AddDefaultDeletedDateParameter(HandlingUnit.TABLE_NAME, FieldNames.DeletedDate)
        End Sub

    End Class

    ''' <summary>
    ''' Column-name constants shared by the property accessors, the SQL builders and the filters. Id
    ''' and HandlingUnitId hold the same text. OpenRecordSelect and ToArray list the same 17 columns
    ''' in the same order as mDataTableInit, so a new column has to be added to all three.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "HandlingUnitId"
        Public Const HandlingUnitId As String = "HandlingUnitId"
        Public Const HandlingUnitTypeId As String = "HandlingUnitTypeId"
        Public Const HandlingUnitCode As String = "HandlingUnitCode"
        Public Const HandlingUnitDescription As String = "HandlingUnitDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const ChargeRate As String = "ChargeRate"
        Public Const TareWeight As String = "TareWeight"
        Public Const EmptyContainerTypeId As String = "EmptyContainerTypeId"
        Public Const PackagingMaterialId As String = "PackagingMaterialId"
        Public Const HireEquipmentCode As String = "HireEquipmentCode"
        Public Const FillByWeight As String = "FillByWeight"
        Public Const CountUnitsAtPalletLevel As String = "CountUnitsAtPalletLevel"
        Public Const GlCode As String = "GlCode"
        Public Const ShowOnDespatchReport As String = "ShowOnDespatchReport"
        Public Const HireEquipmentRef As String = "HireEquipmentRef"
        Public Const OpenRecordSelect As String = "SELECT  HandlingUnitId, HandlingUnitTypeId, HandlingUnitCode, HandlingUnitDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, ChargeRate, TareWeight, EmptyContainerTypeId, PackagingMaterialId, HireEquipmentCode, FillByWeight, CountUnitsAtPalletLevel, GlCode, ShowOnDespatchReport, HireEquipmentRef FROM [dbo].[HandlingUnit]"

        ''' <summary>
        ''' Returns a new array on each call, in the same order as OpenRecordSelect; GetFieldNames
        ''' and InitDataRow both use it.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {HandlingUnitId, HandlingUnitTypeId, HandlingUnitCode, HandlingUnitDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, ChargeRate, TareWeight, EmptyContainerTypeId, PackagingMaterialId, HireEquipmentCode, FillByWeight, CountUnitsAtPalletLevel, GlCode, ShowOnDespatchReport, HireEquipmentRef}
        End Function
    End Class

End Class
