' Reads, edits, checks, saves, deletes and lists rows of the [dbo].[Variety] table, and keeps the
' key it last saved or opened in OldId so that updates and timestamp checks target that row.
' Saves, deletes and several list and generic operations first branch on mSysArgs.ClientType; only
' the local path builds SQL here. A local save runs ValidateRecord, then
' ValidateRecordUsingDatabase, then either an insert or an update guarded by ConcurTimeStamp, and
' its output parameters refresh VarietyId and ConcurTimeStamp. Deletes remove Planting, Product
' and TemplateGraderSetup children before the Variety row, and ReActivateRecord walks the same
' three child types. The nested FilterArguments class turns property assignments into filter
' parameters for the listing, combo and count helpers, and FieldNames supplies the column names
' that all of them share.
Imports DorleZa.Interfaces
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Text
Imports System.Runtime.Serialization
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel
Imports System.Data.Common
Imports DorleZa.RegistryWrappers
Imports DorleZa.BusinessObjects.RadQueryBuilder

''' <summary>
''' Variety data object. Field values live in mDataRow. Server and Web client types pass each
''' operation to DalvaVanProvider; other client types run SQL directly through mDb inside
''' mDbTransaction.
''' </summary>
<DataContract()> _
Public Class Variety
    Inherits BaseBusinessClass
    Implements IFileImportObjectValidator
    Implements ICharacteristicType

    ''' <summary>
    ''' DisplayMember returns this value, and FilterArguments.AlternativeDescription filters on it.
    ''' Changing the constant therefore moves both the display column and that filter's column.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "AlternativeDescription"
    Public Const ClassNameToText As String = "Variety"
    Public Const TABLE_NAME As String = "[dbo].[Variety]"

    ''' <summary>
    ''' Lazily built Produce and Product objects behind the Produce, WasteProduct and
    ''' OverpackProduct properties. AddNew does not reset them. Each getter compares the cached
    ''' object's ID with the current key and reloads it when the two differ, so a stale cache
    ''' corrects itself on the next read.
    ''' </summary>
    Private _produce As Produce
    Private _wasteProduct As Product
    Private _overpackProduct As Product
    ''' <summary>
    ''' Only takes effect when the record is new. ValidateRecordUsingDatabase then skips the
    ''' duplicate ProduceId/VarietyCode count. Existing records are always counted, and the
    ''' timestamp check runs either way.
    ''' </summary>
    Public SkipDbUniquesness As Boolean
    ''' <summary>
    ''' ValidateRecordUsingDatabase adds this text under ConcurTimeStamp when IsTimeStampCurrent
    ''' returns False, which blocks the save.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' ListAsDataTable uses this as its SELECT. The alias means callers read the column
    ''' [Alternative Description], not AlternativeDescription.
    ''' </summary>
    Private Shadows Const LIST_SQL As String = "SELECT VarietyId, ALRATRACode, AlternativeDescription As [Alternative Description] FROM [dbo].[Variety]"
    Private Shadows Const LIST_SQL_ORDER_BY As String = " ORDER BY AlternativeDescription"
    ''' <summary>
    ''' Returns the nested FilterArguments. Its constructor registers the default DeletedDate
    ''' parameter, so base-class code that asks for filter arguments starts from the same defaults
    ''' as the helpers in this class.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments()
    End Function

    ''' <summary>
    ''' Maps a property name to its column for filter expressions. AlratraCode and DefaultTceRate differ
    ''' in case from their columns. Any name not listed throws NotSupportedException, so a new
    ''' filterable property needs a case here.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Dim sReturn As String

        Select Case m.Name
            Case "ID"
                sReturn = "VarietyId"
            Case "ProduceId"
                sReturn = "ProduceId"
            Case "VarietyCode"
                sReturn = "VarietyCode"
            Case "VarietyDescription"
                sReturn = "VarietyDescription"
            Case "DeletedDate"
                sReturn = "DeletedDate"
            Case "CreatedDateTime"
                sReturn = "CreatedDateTime"
            Case "ConcurTimeStamp"
                sReturn = "ConcurTimeStamp"
            Case "WasteProductId"
                sReturn = "WasteProductId"
            Case "OverpackProductId"
                sReturn = "OverpackProductId"
            Case "AlratraCode"
                sReturn = "ALRATRACode"
            Case "AlternativeDescription"
                sReturn = "AlternativeDescription"
            Case "DaysToGerminate"
                sReturn = "DaysToGerminate"
            Case "SeedLotCode"
                sReturn = "SeedLotCode"
            Case "DefaultTceRate"
                sReturn = "DefaultTCERate"
            Case "VarietyColour"
                sReturn = "VarietyColour"
            ' Navigation properties such as Produce, WasteProduct or Plantings reach this branch,
            ' so a filter expression written against them throws instead of silently matching
            ' nothing.
            Case Else
                Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

        Return sReturn
    End Function

    Public ReadOnly Property DisplayClassName As String Implements ICharacteristicType.DisplayClassName
        Get
            Return ClassNameToText
        End Get
    End Property

    ''' <summary>
    ''' Every read builds a new Planting and runs a new query; nothing is cached. Reading this
    ''' inside a loop therefore hits the database once per read. CreatedDateTime is passed as the
    ''' date argument of the child listing.
    ''' </summary>
    Public ReadOnly Property Plantings As List(Of Planting)
        Get
            Dim o As Planting = New Planting(mSysArgs, mDbTransaction)
            Return o.ListAsPlantingsByVarietyId(Me.ID, Me.CreatedDateTime)
        End Get
    End Property

    ''' <summary>
    ''' Same pattern as Plantings: a new Product and a new query on every read, keyed on this
    ''' variety's ID and CreatedDateTime.
    ''' </summary>
    Public ReadOnly Property Products As List(Of Product)
        Get
            Dim o As Product = New Product(mSysArgs, mDbTransaction)
            Return o.ListAsProductsByVarietyId(Me.ID, Me.CreatedDateTime)
        End Get
    End Property

    ''' <summary>
    ''' Same pattern as Plantings, for TemplateGraderSetup rows linked to this variety.
    ''' </summary>
    Public ReadOnly Property TemplateGraderSetups As List(Of TemplateGraderSetup)
        Get
            Dim o As TemplateGraderSetup = New TemplateGraderSetup(mSysArgs, mDbTransaction)
            Return o.ListAsTemplateGraderSetupsByVarietyId(Me.ID, Me.CreatedDateTime)
        End Get
    End Property

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Delegates to UniqueDescription, which reads the Produce property. ToString can therefore
    ''' query the database and can throw ApplicationException when the produce record cannot be
    ''' opened.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            ' The result is the code, a comma, then the produce's own UniqueDescription. For
            ' example, code GAL with a produce description of APL gives "GAL, APL". With an empty
            ' VarietyCode the buffer is still empty at the second check, so only the produce text
            ' is returned, with no leading comma.
            Dim sb As StringBuilder = New StringBuilder
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(VarietyCode)
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(Produce.UniqueDescription)
            Return sb.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember As String
        Get
            Return "ALRATRACode"
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "VarietyId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "VarietyId"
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

    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    Public Overrides Property ID() As Object
        Get
            ' A DBNull key reads as 0. Callers such as SaveRecord's broadcast and OldId assignment
            ' never see DBNull from this getter.
            If IsDBNull(mDataRow(Variety.FieldNames.VarietyId)) Then
                Return 0
            Else
                Return mDataRow(Variety.FieldNames.VarietyId)
            End If
        End Get
        Set(ByVal value As Object)
            ' Nothing and DBNull are both stored as DBNull. Any other value goes into the row as
            ' given; the column type decides whether the conversion succeeds.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow(Variety.FieldNames.VarietyId) = DBNull.Value
            Else
                mDataRow(FieldNames.VarietyId) = value
            End If
        End Set
    End Property

    <DisplayName("Produce")> _
    <RadPropertyKey(TABLE_NAME, Variety.FieldNames.ProduceId)> _
    <Required(ErrorMessage:="Produce is required")> _
    <UIHint("DDLProduces")> _
    <RadListFilterAttribute(True)> _
    Public Property ProduceId() As Integer
        Get
            ' The value converts implicitly from the row. A new row holds the column default of
            ' -1, and a DBNull here would fail the conversion to Integer.
            Return mDataRow(Variety.FieldNames.ProduceId)
        End Get
        Set(ByVal value As Integer)
            mDataRow(FieldNames.ProduceId) = value
        End Set
    End Property

    Public ReadOnly Property Produce() As Produce
        Get
            ' The first read creates a Produce on the shared transaction and calls AddNew. The ID
            ' comparison below then loads the real record if ProduceId names one.
            If _produce Is Nothing Then
                _produce = New Produce(mSysArgs, mDbTransaction)
                _produce.AddNew()
            End If
            With _produce
                If CInt(.ID) <> ProduceId Then
                    ' A key of -1, the column default for a new Variety, resets the cached Produce
                    ' to a blank record instead of opening a row.
                    If ProduceId = -1 Then
                        .AddNew()
                    Else
                        ' Any other key that differs from the cached ID is opened from the
                        ' database. ProduceId 7 with a cached ID of 3, for example, reloads record
                        ' 7.
                        Dim Result As IMethodResult = .OpenRecord(ProduceId)
                        If Not Result.Result = IMethodResult.MethodResultStatus.Success Then
                            ' The cache is cleared before throwing, so the next read starts again
                            ' from a new object rather than returning the half-loaded one.
                            _produce = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & Result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _produce
        End Get
    End Property

    <DisplayName("Code")> _
    <RadPropertyKey(TABLE_NAME, Variety.FieldNames.VarietyCode)> _
    <StringLength(10)> _
    <Required(ErrorMessage:="Code is required")> _
    Public Property VarietyCode() As String
        Get
            Return mDataRow(FieldNames.VarietyCode)
        End Get
        Set(ByVal value As String)
            ' Leading and trailing spaces are removed before storing, so " ABC " is saved and
            ' compared for uniqueness as "ABC".
            mDataRow(FieldNames.VarietyCode) = Trim(value)
        End Set
    End Property

    <DisplayName("Description")> _
    <RadPropertyKey(TABLE_NAME, Variety.FieldNames.VarietyDescription)> _
    <StringLength(50)> _
    <Required(ErrorMessage:="Description is required")> _
    Public Property VarietyDescription() As String
        Get
            Return mDataRow(FieldNames.VarietyDescription)
        End Get
        Set(ByVal value As String)
            mDataRow(FieldNames.VarietyDescription) = Trim(value)
        End Set
    End Property

    <DisplayName("Deleted Date")> _
    <RadPropertyKey(TABLE_NAME, Variety.FieldNames.DeletedDate)> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As Date
        Get
            ' The value is read straight from the row. AddNew and the column default both set it
            ' to Constants.EmptyDateValue, so a new record never reads DBNull here.
            Return mDataRow(FieldNames.DeletedDate)
        End Get
        Set(ByVal value As Date)
            ' Nothing for a Date is Date.MinValue, and it is stored as EmptyDateValue.
            ' RecordIsDeleted follows the value: any date other than EmptyDateValue marks the
            ' record deleted, and EmptyDateValue clears the mark.
            If value = Nothing Then value = EmptyDateValue
            Me.RecordIsDeleted = Not (value = EmptyDateValue)
            mDataRow(FieldNames.DeletedDate) = value
        End Set
    End Property

    <DisplayName("Created Date Time")> _
    <RadPropertyKey(TABLE_NAME, Variety.FieldNames.CreatedDateTime)> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' The column has no default, so a row not made by AddNew can hold DBNull here. That
            ' case reads as Nothing, which is Date.MinValue.
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                Return mDataRow(FieldNames.CreatedDateTime)
            End If
        End Get
    End Property

    <DisplayName("Concur Time Stamp")> _
    <RadPropertyKey(TABLE_NAME, Variety.FieldNames.ConcurTimeStamp)> _
    <UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' DBNull reads as Nothing. CreateUpdateDbCommand compares the stored stamp in its
            ' WHERE clause, so the value must be the one last read or saved for this row.
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return CType(mDataRow(FieldNames.ConcurTimeStamp), Byte())
            End If
        End Get
        Set(ByVal value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property

    <DisplayName("Waste Product")> _
    <RadPropertyKey(TABLE_NAME, Variety.FieldNames.WasteProductId)> _
    <Required(ErrorMessage:="Waste Product is required")> _
    <UIHint("DDLProducts")> _
    <RadListFilterAttribute(True)> _
    Public Property WasteProductId() As Integer
        Get
            Return mDataRow(Variety.FieldNames.WasteProductId)
        End Get
        Set(ByVal value As Integer)
            mDataRow(FieldNames.WasteProductId) = value
        End Set
    End Property

    Public ReadOnly Property WasteProduct() As Product
        Get
            ' Same lazy load and re-sync as Produce, keyed on WasteProductId. A key of -1 gives a
            ' blank Product, and an open that fails clears the cache and throws.
            If _wasteProduct Is Nothing Then
                _wasteProduct = New Product(mSysArgs, mDbTransaction)
                _wasteProduct.AddNew()
            End If
            With _wasteProduct
                If CInt(.ID) <> WasteProductId Then
                    If WasteProductId = -1 Then
                        .AddNew()
                    Else
                        Dim Result As IMethodResult = .OpenRecord(WasteProductId)
                        If Not Result.Result = IMethodResult.MethodResultStatus.Success Then
                            _wasteProduct = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & Result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _wasteProduct
        End Get
    End Property

    <DisplayName("Overpack Product")> _
    <RadPropertyKey(TABLE_NAME, Variety.FieldNames.OverpackProductId)> _
    <Required(ErrorMessage:="Overpack Product is required")> _
    <UIHint("DDLProducts")> _
    <RadListFilterAttribute(True)> _
    Public Property OverpackProductId() As Integer
        Get
            Return mDataRow(Variety.FieldNames.OverpackProductId)
        End Get
        Set(ByVal value As Integer)
            mDataRow(Variety.FieldNames.OverpackProductId) = value
        End Set
    End Property

    Public ReadOnly Property OverpackProduct() As Product
        Get
            ' Same lazy load and re-sync as Produce, keyed on OverpackProductId.
            If _overpackProduct Is Nothing Then
                _overpackProduct = New Product(mSysArgs, mDbTransaction)
                _overpackProduct.AddNew()
            End If
            With _overpackProduct
                If CInt(.ID) <> OverpackProductId Then
                    If OverpackProductId = -1 Then
                        .AddNew()
                    Else
                        Dim Result As IMethodResult = .OpenRecord(OverpackProductId)
                        If Not Result.Result = IMethodResult.MethodResultStatus.Success Then
                            _overpackProduct = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & Result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _overpackProduct
        End Get
    End Property

    <DisplayName("ALRATRACode")> _
    <RadPropertyKey(TABLE_NAME, Variety.FieldNames.AlratraCode)> _
    <StringLength(50)> _
    <Required(ErrorMessage:="ALRATRACode is required")> _
    Public Property AlratraCode() As String
        Get
            Return mDataRow(FieldNames.AlratraCode)
        End Get
        Set(ByVal value As String)
            ' Trimmed like the other string fields. The column is ALRATRACode, so SQL and
            ' FieldNames use that spelling rather than the property name.
            mDataRow(FieldNames.AlratraCode) = Trim(value)
        End Set
    End Property

    <DisplayName("Alternative Description")> _
    <RadPropertyKey(TABLE_NAME, Variety.FieldNames.AlternativeDescription)> _
    <StringLength(50)> _
    <Required(ErrorMessage:="Alternative Description is required")> _
    Public Property AlternativeDescription() As String
        Get
            Return mDataRow(FieldNames.AlternativeDescription)
        End Get
        Set(ByVal value As String)
            mDataRow(FieldNames.AlternativeDescription) = Trim(value)
        End Set
    End Property

    <DisplayName("Days To Germinate")> _
    <RadPropertyKey(TABLE_NAME, Variety.FieldNames.DaysToGerminate)> _
    <Required(ErrorMessage:="Days To Germinate is required")> _
    Public Property DaysToGerminate() As Integer
        Get
            Return mDataRow(FieldNames.DaysToGerminate)
        End Get
        Set(ByVal value As Integer)
            ' The column default is 0.
            mDataRow(FieldNames.DaysToGerminate) = value
        End Set
    End Property

    <DisplayName("Seed Lot Code")> _
    <RadPropertyKey(TABLE_NAME, Variety.FieldNames.SeedLotCode)> _
    <StringLength(50)> _
    <Required(ErrorMessage:="Seed Lot Code is required")> _
    Public Property SeedLotCode() As String
        Get
            Return mDataRow(FieldNames.SeedLotCode)
        End Get
        Set(ByVal value As String)
            mDataRow(FieldNames.SeedLotCode) = Trim(value)
        End Set
    End Property

    <DisplayName("Default TCERate")> _
    <RadPropertyKey(TABLE_NAME, Variety.FieldNames.DefaultTceRate)> _
    <StringLength(12)> _
    <Required(ErrorMessage:="Default TCERate is required")> _
    Public Property DefaultTceRate() As Decimal
        Get
            ' The column default is 0. The value is written as DbType.Decimal on save.
            Return mDataRow(FieldNames.DefaultTceRate)
        End Get
        Set(ByVal value As Decimal)
            mDataRow(FieldNames.DefaultTceRate) = value
        End Set
    End Property

    <DisplayName("Colour")> _
    <RadPropertyKey(TABLE_NAME, Variety.FieldNames.VarietyColour)> _
    <Required(ErrorMessage:="Colour is required")> _
    Public Property VarietyColour() As Integer
        Get
            ' The column default is -1.
            Return mDataRow(Variety.FieldNames.VarietyColour)
        End Get
        Set(ByVal value As Integer)
            mDataRow(FieldNames.VarietyColour) = value
        End Set
    End Property

    ''' <summary>
    ''' Replaces mDataRow with a fresh row, so every column takes its default from mDataTableInit.
    ''' OldId 0 and mbIsNew True make the next SaveRecord build an INSERT. CreatedDateTime is set
    ''' locally, but the INSERT column list leaves it out.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow.Item(FieldNames.CreatedDateTime) = Date.Now
        mDataRow.Item(FieldNames.DeletedDate) = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps every field value but zeroes the key and marks the record new, so the next save
    ''' inserts a copy. The old ConcurTimeStamp stays in the row, but an insert binds that parameter
    ''' as output only, so the old stamp is not sent.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow.Item(FieldNames.VarietyId) = 0
    End Sub

    Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    Public Overrides Function RecordExists(value As Object) As Boolean
        ' DBNull means no key and returns False without a query. Other values go through CType, so
        ' Nothing becomes 0 and a non-numeric string throws.
        If IsDBNull(value) Then
            Return False
        Else
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id = CType(value, Integer)
            End With
            Return RecordExists(filterArgs)
        End If
    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        ' The row that defines the defaults comes from the mDataTable of a fresh Variety, so it
        ' carries the column defaults from mDataTableInit. It is passed with FieldNames.ToArray to
        ' the base initialiser.
        Dim dummyRow As System.Data.DataRow = New Variety(mSysArgs, mDbTransaction).mDataTable.NewRow()
        MyBase.InitDataRow(dataRow, dummyRow, FieldNames.ToArray)
    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer
        ' The lookup is done by the base class, which returns the key as an Integer.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray()
    End Function

    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' CType maps Nothing to 0 as well, so a missing key returns InvalidArgument without a
        ' database call.
        If CType(value, Integer) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.InvalidArgument, "Unable to open record where Id has not been specified.")
        Else
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id = CType(value, Integer)
            End With
            Return OpenRecordByFilterArguments(filterArgs)
        End If
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Filters on VarietyCode alone. Uniqueness is only enforced per ProduceId, so the same code
    ''' can exist under several produces, and which one this opens is left to the base filter logic.
    ''' OpenRecordByProduceIdVarietyCode pins both values.
    ''' </summary>
    Public Function OpenRecordByVarietyCode(ByVal varietyCode As String) As IMethodResult
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .VarietyCode = varietyCode
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Matches on VarietyCode alone, so it returns True if any produce has a variety with that
    ''' code.
    ''' </summary>
    Public Function RecordExistsForVarietyCode(ByVal varietyCode As String) As Boolean
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .VarietyCode = varietyCode
        End With
        Return RecordExists(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Server and Web clients hand the whole save to DalvaVanProvider; no local validation runs
    ''' here. Other clients follow a fixed order: field rules, then the duplicate and timestamp
    ''' checks against the database, then the write. The write happens only if both lists are empty.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim oMethResult As IMethodResult
        Dim ioZalberexAction As IObjectEvents.zalbeRexAction
        Dim oValidResults As List(Of IValidateRecordResult)
        oMethResult = New MethodResult()
        ' The action is fixed before saving because mbIsNew becomes False after a successful
        ' insert, and the broadcast must still report Insert.
        If mbIsNew Then
            ioZalberexAction = IObjectEvents.zalbeRexAction.Insert
        Else
            ioZalberexAction = IObjectEvents.zalbeRexAction.Update
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.Web
                Dim r As New MethodResult()
                ' The remote path only sets the status. On failure r.ErrorMessage carries the
                ' text, and events are broadcast only when the call succeeded and broadcastEvents
                ' is True.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, r.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(ioZalberexAction, Me.ID)
                    End If
                    r.Result = IMethodResult.MethodResultStatus.Success
                Else
                    r.Result = IMethodResult.MethodResultStatus.ReadError
                End If
                Return r
        End Select

        ' Reset on each local save. It is set True only when the write reports zero rows, so
        ' callers can tell a lost concurrency race from a validation failure.
        Me.ReOpenRequired = False
        ' Field rules run first and the database checks add to the same list. Any entry at all
        ' returns the whole list and writes nothing.
        oValidResults = ValidateRecord()
        ValidateRecordUsingDatabase(oValidResults)
        If oValidResults.Count > 0 Then
            Return New MethodResult(oValidResults)
        Else
            ' An unchanged record returns Success with no SQL, no audit and no broadcast.
            If Not Me.HasChanges Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            Else
                Try
                    ' mbIsNew chooses between the INSERT and UPDATE text and also sets the
                    ' direction of the ConcurTimeStamp parameter.
                    Dim cmd As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    ' Zero affected rows means the UPDATE's WHERE clause found no row with this
                    ' OldId and stamp, usually because another save changed the timestamp. The
                    ' caller gets MissingData with ReOpenRequired set.
                    If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd) = 0 Then
                        Me.ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.MissingData)
                    Else
                        If mbIsNew Then
                            ' On insert, @ReturnId carries SCOPE_IDENTITY() from the same batch,
                            ' which is the new VarietyId.
                            mDataRow(Variety.FieldNames.VarietyId) = CInt(mDb.GetParameterValue(cmd, "ReturnId"))
                        End If
                        If "ConcurTimeStamp".Length > 0 Then
                            ' Both branches read back the stamp the database now holds, so the
                            ' next update's WHERE clause compares against the current value.
                            Me.mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(cmd, "ConcurTimeStamp")
                        End If
                        SaveRecordAudit(ioZalberexAction)
                        ' The audit runs before AcceptChanges, then events fire and OldId takes
                        ' the new key. Moving OldId earlier would make the update command target
                        ' the wrong id, and skipping it would leave a new record's next update
                        ' aimed at id 0.
                        mDataRow.AcceptChanges()
                        If broadCastEvents Then
                            Broadcast(ioZalberexAction, Me.ID)
                        End If
                        OldId = ID
                        mbIsNew = False
                        oMethResult.Result = IMethodResult.MethodResultStatus.Success
                    End If
                Catch ex As Exception
                    ' On an exception mbIsNew, OldId and the row's change state are left as they
                    ' were, so the same save can be retried.
                    oMethResult = New MethodResult("Error Saving Variety", ex)
                End Try
                Return oMethResult
            End If
        End If
    End Function

    ''' <summary>
    ''' For the Server and Web clients the whole call is passed to the provider. Locally, the
    ''' checked list is processed first and the unchecked list second, and the first failing result
    ''' is returned at once, so later items are not processed.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, _
                                                  ByVal parentObjectTypeName As String, _
                                                  ByVal parentId As Object, _
                                                  ByVal checkedValues() As Object, _
                                                  ByVal unCheckedValues() As Object, _
                                                  ByVal optionalArgument As Object) As IMethodResult
        Dim currentCheckedValue As Integer, FilterArgs As FilterArguments
        Dim iRecIndex As Integer, currentUnCheckedValue As Integer
        Dim Result As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.Web
                Dim r As New MethodResult()
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, r.ErrorMessage) Then
                    r.Result = IMethodResult.MethodResultStatus.Success
                Else
                    r.Result = IMethodResult.MethodResultStatus.ReadError
                End If
                Return r
        End Select
        currentCheckedValue = CType(parentId, Integer)
        FilterArgs = New FilterArguments()
        With FilterArgs
            'For each parent object in the removed array make sure that the parent object Detail record no longer exists
            For iRecIndex = 0 To checkedValues.Length - 1
                ' Each checked value becomes an Id filter. When no record matches, AddNew builds a
                ' blank row and SaveRecord(False) saves it without broadcasting, so it goes
                ' through ValidateRecord and the database checks like any other save.
                currentCheckedValue = CType(checkedValues(iRecIndex), Integer)
                .ClearFilterParameters()
                .Id = currentCheckedValue
                If Not RecordExists(FilterArgs) Then
                    AddNew()
                    Result = SaveRecord(False)
                    If Result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return Result
                    End If
                End If
            Next

            ' Each unchecked id that still exists is removed through
            ' DeleteRecordsByFilterArguments with warnings ignored. EnforceDelete is set True for
            ' these deletes and remains True on this instance after the method returns.
            For iRecIndex = 0 To unCheckedValues.Length - 1
                currentUnCheckedValue = CType(unCheckedValues(iRecIndex), Integer)
                .ClearFilterParameters()
                .Id = currentUnCheckedValue
                If RecordExists(FilterArgs) Then
                    EnforceDelete = True
                    Result = DeleteRecordsByFilterArguments(FilterArgs, False, True)
                    If Result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return Result
                    End If
                End If
            Next
        End With

        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function


    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            HasChanges = MyBase.HasChanges
        End Get
    End Property

    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, _
                                                             ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim cmd As System.Data.Common.DbCommand
        ' The SQL text follows mbIsNew while the parameters follow bIsInsert. SaveRecord passes
        ' mbIsNew for both, which keeps the output-only and in/out stamp parameters matched to
        ' INSERT and UPDATE.
        If mbIsNew Then
            cmd = CreateInsertDbCommand(myDb)
        Else
            cmd = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, cmd, bIsInsert)
        Return cmd
    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim strSQL As New System.Text.StringBuilder
        ' The column list leaves out VarietyId, CreatedDateTime and ConcurTimeStamp, so the
        ' database supplies those values. A new field must be added here, in the VALUES list and
        ' in SaveRecordDbCommandCreateAddParameters, in matching order.
        strSQL.Append("INSERT INTO [dbo].[Variety](")
        strSQL.Append(Variety.FieldNames.ProduceId)
        strSQL.Append(", " & Variety.FieldNames.VarietyCode)
        strSQL.Append(", " & FieldNames.VarietyDescription)
        strSQL.Append(", " & FieldNames.DeletedDate)
        strSQL.Append(", " & FieldNames.WasteProductId)
        strSQL.Append(", " & FieldNames.OverpackProductId)
        strSQL.Append(", " & FieldNames.AlratraCode)
        strSQL.Append(", " & Variety.FieldNames.AlternativeDescription)
        strSQL.Append(", " & FieldNames.DaysToGerminate)
        strSQL.Append(", " & FieldNames.SeedLotCode)
        strSQL.Append(", " & FieldNames.DefaultTceRate)
        strSQL.Append(", " & FieldNames.VarietyColour)
        strSQL.Append(") VALUES(")
        strSQL.Append(" @" & Variety.FieldNames.ProduceId)
        strSQL.Append(", @" & Variety.FieldNames.VarietyCode)
        strSQL.Append(", @" & FieldNames.VarietyDescription)
        strSQL.Append(", @" & FieldNames.DeletedDate)
        strSQL.Append(", @" & FieldNames.WasteProductId)
        strSQL.Append(", @" & FieldNames.OverpackProductId)
        strSQL.Append(", @" & FieldNames.AlratraCode)
        strSQL.Append(", @" & Variety.FieldNames.AlternativeDescription)
        strSQL.Append(", @" & FieldNames.DaysToGerminate)
        strSQL.Append(", @" & FieldNames.SeedLotCode)
        strSQL.Append(", @" & FieldNames.DefaultTceRate)
        strSQL.Append(", @" & FieldNames.VarietyColour)
        ' The trailing SELECT runs in the same batch, so SCOPE_IDENTITY() refers to the row just
        ' inserted. It fills @ReturnId and @ConcurTimeStamp, which SaveRecord reads back.
        strSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[Variety] WHERE " & Variety.FieldNames.VarietyId & "= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(strSQL.ToString)
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim strSQL As New System.Text.StringBuilder
        strSQL.Append("UPDATE [dbo].[Variety] SET ")
        ' The SET list comes from SaveRecordUpdateSQLGet in the base class. Only the WHERE clause
        ' and the trailing read-back are written here.
        strSQL.Append(Me.SaveRecordUpdateSQLGet())
        ' The stamp in the WHERE clause is the optimistic-concurrency guard. If another user saved
        ' after this row was read, the stamps differ and the UPDATE touches no rows.
        strSQL.Append(" WHERE " & Variety.FieldNames.VarietyId & " = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' This runs even when the UPDATE matched nothing. It still returns the id and the
        ' database's current stamp into the output parameters.
        strSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[Variety] WHERE " & Variety.FieldNames.VarietyId & "=@WhereId")
        Dim Cmd As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(strSQL.ToString)
        ' WhereId is bound from OldId, not the current ID, so the row is found by the key it had
        ' when it was opened or last saved.
        myDb.AddInParameter(Cmd, "WhereId", System.Data.DbType.Int32, OldId)
        Return Cmd
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, _
                                                                     ByVal myDbCommand As System.Data.Common.DbCommand, _
                                                                     ByVal bIsInsert As Boolean)
        ' The parameter names are the FieldNames constants and match the @-placeholders built in
        ' CreateInsertDbCommand. The UPDATE text from SaveRecordUpdateSQLGet must use the same
        ' names.
        myDb.AddInParameter(myDbCommand, Variety.FieldNames.ProduceId, System.Data.DbType.Int32, Me.ProduceId)
        myDb.AddInParameter(myDbCommand, Variety.FieldNames.VarietyCode, System.Data.DbType.String, Me.VarietyCode)
        myDb.AddInParameter(myDbCommand, Variety.FieldNames.VarietyDescription, System.Data.DbType.String, Me.VarietyDescription)
        myDb.AddInParameter(myDbCommand, Variety.FieldNames.DeletedDate, System.Data.DbType.DateTime, Me.DeletedDate)
        myDb.AddInParameter(myDbCommand, Variety.FieldNames.WasteProductId, System.Data.DbType.Int32, Me.WasteProductId)
        myDb.AddInParameter(myDbCommand, Variety.FieldNames.OverpackProductId, System.Data.DbType.Int32, Me.OverpackProductId)
        myDb.AddInParameter(myDbCommand, Variety.FieldNames.AlratraCode, System.Data.DbType.String, Me.AlratraCode)
        myDb.AddInParameter(myDbCommand, Variety.FieldNames.AlternativeDescription, System.Data.DbType.String, Me.AlternativeDescription)
        myDb.AddInParameter(myDbCommand, Variety.FieldNames.DaysToGerminate, System.Data.DbType.Int32, Me.DaysToGerminate)
        myDb.AddInParameter(myDbCommand, Variety.FieldNames.SeedLotCode, System.Data.DbType.String, Me.SeedLotCode)
        myDb.AddInParameter(myDbCommand, Variety.FieldNames.DefaultTceRate, System.Data.DbType.Decimal, Me.DefaultTceRate)
        myDb.AddInParameter(myDbCommand, Variety.FieldNames.VarietyColour, System.Data.DbType.Int32, Me.VarietyColour)
        ' The stamp parameter is added directly on the SqlCommand, so this code needs a SQL Server
        ' command. An insert only receives the stamp; an update sends the current one and receives
        ' the new one.
        Dim dbParam As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            dbParam.Direction = ParameterDirection.Output
        Else
            dbParam.Direction = ParameterDirection.InputOutput
            dbParam.Value = ConcurTimeStamp
        End If
        ' @ReturnId is output-only on both paths. SaveRecord reads it only after an insert.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' The test is on the literal text "ConcurTimeStamp", so the early return never fires.
        If ("ConcurTimeStamp".Length = 0) Then Return True
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            ' The check uses OldId together with the in-memory stamp. For a new record OldId is 0
            ' and the stamp is whatever the row holds.
            .Id = CType(OldId, Integer)
            .ConcurTimeStamp = Me.ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)
    End Function

    Public Overrides Function DeleteRecord(ByVal value As Object, _
                                           ByVal broadCastEvents As Boolean, _
                                           ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Equals(0) matches only a boxed Integer zero. A Long 0 or the string "0" passes this
        ' guard and reaches OpenRecord, where CType turns it into 0 and OpenRecord returns
        ' InvalidArgument.
        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.InvalidArgument, "Unable to delete " & ClassNameAsWords & " & record where VarietyId has not been specified.")
        Dim objMethodResult As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.Web
                Dim r As New MethodResult()
                ' The provider receives EnforceDelete as set on this instance, so a forced delete
                ' behaves the same way remotely.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, r.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    r.Result = IMethodResult.MethodResultStatus.Success
                Else
                    r.Result = IMethodResult.MethodResultStatus.ReadError
                End If
                Return r
        End Select

        Try
            objMethodResult = OpenRecord(value)
            ' A record whose DeletedDate is already before the server date counts as deleted, and
            ' the call returns Success without touching the database unless EnforceDelete is set.
            ' The record is opened first, so this instance's fields reflect the row afterwards.
            If objMethodResult.Result = IMethodResult.MethodResultStatus.Success AndAlso (DeletedDate < mSysArgs.GetServerDate(mDbTransaction)) And (Not EnforceDelete) Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            If objMethodResult.Result <> IMethodResult.MethodResultStatus.Success Then Return objMethodResult

            ' ignoreWarnings is passed as True regardless of the caller's argument, so only errors
            ' from DeleteRecordOK can stop the delete here.
            objMethodResult = DeleteRecordOK(value, True)
            If objMethodResult.Result <> IMethodResult.MethodResultStatus.Success Then Return objMethodResult

            ' Children go before the Variety row so that no child still points at it when its own
            ' DELETE runs. A failing child delete returns its result and leaves the Variety row in
            ' place.
            objMethodResult = DeleteChildren(CType(value, Integer), broadCastEvents, ignoreWarnings)
            If objMethodResult.Result <> IMethodResult.MethodResultStatus.Success Then Return objMethodResult

            Dim filterArgs As New FilterArguments

            With filterArgs
                .ClearFilterParameters()
                .Id = CType(value, Integer)
            End With

            ' The command comes from CreateDeleteDbCommand in the base class, built from an Id
            ' filter. Its affected-row count is not checked.
            Using Cmd As System.Data.Common.DbCommand = CreateDeleteDbCommand(filterArgs)
                Data.ExecuteNonQuery(mSysArgs, mDbTransaction, Cmd)
            End Using
            RecordIsDeleted = True
            DeleteRecordAudit()

            If broadCastEvents Then
                Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            If TypeOf ex Is System.Data.SqlClient.SqlException Then
                ' SqlExceptions with this Number get their message rebuilt by
                ' CreateForeignKeyConstraintErrorMessage. Every other exception gets the generic
                ' prefix below.
                If CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                    Return New MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                End If
            End If
            Return New MethodResult("Error Deleting '" & "Variety" & "' Record: " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' The result starts as InvalidArgument with empty messages. Remote calls fill the messages
    ''' through the provider. The local branch only inspects those messages, so with both empty it
    ''' ends in Success.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, _
                                             ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim result As MethodResult = New MethodResult(IMethodResult.MethodResultStatus.InvalidArgument)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.Web
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.InvalidArgument
                End If
                Return result
        End Select

        Dim sName As String = Me.ClassNameAsWords

        If Len(result.ErrorMessage) > 0 Then
            Return result
        ElseIf ignoreWarnings Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        ElseIf Len(result.WarningMessage) > 0 Then
            ' A warning with ignoreWarnings False returns the result still marked InvalidArgument,
            ' which callers treat as a refusal.
            Return result
        Else
            result.Result = IMethodResult.MethodResultStatus.Success
            Return result
        End If
    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, _
                                                 ByVal broadCastEvents As Boolean, _
                                                 ByVal ignoreWarnings As Boolean, _
                                                 ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' Each call builds a new Variety from mSysArgs only and passes it to the base overload,
        ' which performs the per-id deletes.
        Return DeleteRecordsByIds(New Variety(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' A new FilterArguments still carries the default DeletedDate parameter from its
        ' constructor, so the rows affected are those that parameter lets through. The call
        ' neither broadcasts nor ignores warnings.
        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    Protected Overrides Function DeleteChildren(ByVal value As Object, _
                                                ByVal broadCastEvents As Boolean, _
                                                ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim oClass As BaseBusinessClass
        Dim objMethResult As IMethodResult
        Try

            oClass = New Planting(mSysArgs, mDbTransaction)
            ' Each child helper takes this instance's EnforceDelete, so a forced Variety delete
            ' forces the child deletes too.
            oClass.EnforceDelete = Me.EnforceDelete

            ' Children are deleted in a fixed order: Planting, then Product, then
            ' TemplateGraderSetup. The first result that is not Success is returned and the later
            ' child types are skipped.
            objMethResult = CType(oClass, Planting).DeleteRecordsByVarietyId(value, broadCastEvents, ignoreWarnings)
            If objMethResult.Result <> IMethodResult.MethodResultStatus.Success Then Return objMethResult

            oClass = New Product(mSysArgs, mDbTransaction)
            oClass.EnforceDelete = Me.EnforceDelete

            objMethResult = CType(oClass, Product).DeleteRecordsByVarietyId(value, broadCastEvents, ignoreWarnings)
            If objMethResult.Result <> IMethodResult.MethodResultStatus.Success Then Return objMethResult

            oClass = New TemplateGraderSetup(mSysArgs, mDbTransaction)
            oClass.EnforceDelete = Me.EnforceDelete

            objMethResult = CType(oClass, TemplateGraderSetup).DeleteRecordsByVarietyId(value, broadCastEvents, ignoreWarnings)
            If objMethResult.Result <> IMethodResult.MethodResultStatus.Success Then Return objMethResult

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            ' An exception from any child type becomes a failure result here rather than escaping
            ' to DeleteRecord.
            Return New MethodResult("Error deleting child records for " & "Variety", ex)
        End Try
    End Function

    ''' <summary>
    ''' The constructor has already registered the default DeletedDate parameter. When EnforceDelete
    ''' is set, ClearFilterParameters runs on the fresh arguments before the caller adds its own key
    ''' filter.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        If Me.EnforceDelete Then filterArgs.ClearFilterParameters()
        Return filterArgs
    End Function

    Public Function DeleteRecordsByProduceId(ByVal value As Integer, _
                                             ByVal bBroadCastEvents As Boolean, _
                                             ByVal bIgnoreWarnings As Boolean) As IMethodResult
        ' The same shape serves the ProduceId, WasteProductId and OverpackProductId variants:
        ' delete-filter defaults plus one key filter, handed to the base filtered delete.
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.ProduceId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByWasteProductId(ByVal value As Integer, _
                                                  ByVal bBroadCastEvents As Boolean, _
                                                  ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.WasteProductId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByOverpackProductId(ByVal value As Integer, _
                                                     ByVal bBroadCastEvents As Boolean, _
                                                     ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.OverpackProductId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If FieldNames.DeletedDate.Length = 0 Then Exit Sub
        ' A separate Variety does the load and save, so this instance's own fields and state are
        ' left untouched.
        Dim varietyObj As Variety = New Variety(mSysArgs, mDbTransaction)
        Dim oMethResult As IMethodResult

        oMethResult = varietyObj.OpenRecord(value)
        If Not oMethResult.Result = IMethodResult.MethodResultStatus.Success Then
            Throw New InvalidOperationException(oMethResult.ErrorMessage)
        End If
        Dim originalDeletedDate As Date
        ' The threshold for children is one minute before the parent's deletion time. For a parent
        ' deleted at 10:30, the child listings receive 10:29, so children deleted in the same
        ' cascade a few seconds later fall inside it.
        originalDeletedDate = varietyObj.DeletedDate.AddMinutes(-1)
        ' Setting EmptyDateValue through the property also clears RecordIsDeleted on the loaded
        ' object before the save.
        varietyObj.DeletedDate = Constants.EmptyDateValue
        ' A failed open or save throws InvalidOperationException with the result's message, and
        ' children are not touched in that case.
        oMethResult = varietyObj.SaveRecord()
        If Not oMethResult.Result = IMethodResult.MethodResultStatus.Success Then
            Throw New InvalidOperationException(oMethResult.ErrorMessage)
        End If
        ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    Public Function ListByFilterArguments(ByVal filterArgs As IFilterArguments) As List(Of Variety)
        Dim tempList As List(Of Variety) = New List(Of Variety)
        Dim datTable As System.Data.DataTable
        Dim oClass As Variety
        ' The column list matches FieldNames.OpenRecordSelect, which OpenRecordByDataRow needs to
        ' fill each object completely.
        Const SQL As String = "SELECT " _
 & " VarietyId, ProduceId, VarietyCode, VarietyDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, WasteProductId, OverpackProductId, ALRATRACode, AlternativeDescription, DaysToGerminate, SeedLotCode, DefaultTCERate, VarietyColour" _
 & " FROM [dbo].[Variety]"
        Dim sSortExpression As String = String.Empty
        ' No sort expression is passed, so rows come back in whatever order the database returns.
        Using Cmd As System.Data.Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, SQL, sSortExpression)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, Cmd)
        End Using

        For Each datRow As System.Data.DataRow In datTable.Rows
            ' One Variety per row, all sharing mSysArgs and mDbTransaction. Each object's
            ' related-record properties can query lazily on that transaction later.
            oClass = New Variety(mSysArgs, mDbTransaction)
            oClass.OpenRecordByDataRow(datRow)
            tempList.Add(oClass)
        Next
        Return tempList
    End Function

    Public Overloads Function Varietys() As IQueryable(Of Variety)
        ' A new FilterArguments, which includes the default DeletedDate parameter, is passed
        ' rather than Nothing.
        Return Varietys(New FilterArguments)
    End Function
    Private Overloads Function Varietys(ByVal filterArgs As IFilterArguments) As IQueryable(Of Variety)
        Dim tempList As List(Of Variety) = New List(Of Variety)
        Dim datTable As System.Data.DataTable
        Dim oClass As Variety
        Const SQL As String = "SELECT " _
 & " VarietyId, ProduceId, VarietyCode, VarietyDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, WasteProductId, OverpackProductId, ALRATRACode, AlternativeDescription, DaysToGerminate, SeedLotCode, DefaultTCERate, VarietyColour" _
 & " FROM [dbo].[Variety]"
        Dim sSortExpression As String = String.Empty
        Using Cmd As System.Data.Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, SQL, sSortExpression)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, Cmd)
        End Using

        For Each datRow As System.Data.DataRow In datTable.Rows
            oClass = New Variety(mSysArgs, mDbTransaction)
            oClass.OpenRecordByDataRow(datRow)
            tempList.Add(oClass)
        Next

        ' The list is fully loaded before AsQueryable. LINQ operators applied by callers therefore
        ' run in memory over these objects rather than being translated into SQL.
        Return tempList.ToArray().AsQueryable()
    End Function

    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' Only an empty OptionalStringArgument is supported; any other value throws
    ''' NotImplementedException. The result has VarietyId, ALRATRACode and [Alternative Description],
    ''' ordered by AlternativeDescription.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.Web
                ' Server and Web clients get the provider's table, so the column layout described
                ' for the local path is only guaranteed on that path.
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        Dim sOrderBy As String
        Dim sSortExpression As String
        Dim sGroupBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' Despite its name, sOrderBy carries the SELECT text here, and the ORDER BY goes
                ' in sSortExpression.
                sOrderBy = LIST_SQL
                sSortExpression = LIST_SQL_ORDER_BY
                sGroupBy = ""
            Case Else : Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim sWhere As String = Data.CreateWhereFromArrayList(filterArgs)
        Using Cmd As System.Data.Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sOrderBy, sWhere, sSortExpression, sGroupBy)
            Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, Cmd)
        End Using
    End Function

    ''' <summary>
    ''' Callers reach the local query on every client type, because there is no ClientType branch.
    ''' Only an empty OptionalStringArgument is handled; any other value throws
    ''' NotImplementedException.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
        Dim sSelect As String
        Dim sOrderBy As String
        Dim sGroupBy As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sGroupBy = ""
                sOrderBy = ""
                sSelect = "SELECT " _
 & " [dbo].[Variety].VarietyId As [ID]," _
 & " [dbo].[Variety].VarietyCode AS [Code]," _
 & " [dbo].[Variety].VarietyDescription AS [Description]" _
 & " FROM [dbo].[Variety]"

                ' Rows are sorted by VarietyCode, then VarietyDescription. The result exposes
                ' columns ID, Code and Description.
                sOrderBy = " ORDER BY [dbo].[Variety].VarietyCode ASC, [dbo].[Variety].VarietyDescription ASC"

                sSelect = "SELECT " _
& " [dbo].[Variety].VarietyId As [ID]," _
& " [dbo].[Variety].VarietyCode AS [Code]," _
& " [dbo].[Variety].VarietyDescription AS [Description]" _
& " FROM [dbo].[Variety]"

                sOrderBy = " ORDER BY [dbo].[Variety].VarietyCode ASC, [dbo].[Variety].VarietyDescription ASC"

                If filterArgs Is Nothing Then filterArgs = New FilterArguments
            Case Else : Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim sWhere As String = Data.CreateWhereFromArrayList(filterArgs)
        ' The OR term keeps the row whose VarietyId is -1 in the list whatever the other filters
        ' select. Filtering by ProduceId 5, for example, returns the varieties of produce 5 plus
        ' that row.
        sWhere &= " OR VarietyId = -1 "

        Return FetchListForComboControl(filterArgs, sSelect, sWhere, sOrderBy, sGroupBy)
    End Function

    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        ' These keys are the same ProduceId plus VarietyCode pair that ValidateRecordUsingDatabase
        ' counts in the database. They are mapped first so that they match the table's column
        ' names.
        Dim keys() As String = {Variety.FieldNames.ProduceId, Variety.FieldNames.VarietyCode}
        keys = GetMappedFieldNames(keys)
        Return Data.IsRecordUniqueInDataTable(datTable, row, keys)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim sOrderBy As String = String.Empty
        ' Passes an empty ORDER BY, so row order is left to the database.
        Return FetchList(filterArgs, sOrderBy)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        ' A Nothing argument becomes a new FilterArguments, with its default DeletedDate
        ' parameter, before OptionalStringArgument is read.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments

        Dim sSelect As String
        Dim sInnerJoin As String
        Dim sGroupBy As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sSelect = "SELECT" _
 & " [dbo].[Variety].VarietyId AS [ID]," _
 & " dbo.Produce.ProduceId," _
 & " dbo.Produce.ProduceDescription AS [Produce]," _
 & " [dbo].[Variety].VarietyCode AS [Code]," _
 & " [dbo].[Variety].VarietyDescription AS [Description]," _
 & " [dbo].[Variety].DeletedDate AS [Deleted Date]," _
 & " [dbo].[Variety].ConcurTimeStamp AS [Concur Time Stamp]," _
 & " dbo.Product.ProductId," _
 & " dbo.Product.ProductDescription AS [Waste Product]," _
 & " dbo.Product.ProductId," _
 & " dbo.Product.ProductDescription AS [Overpack Product]," _
 & " [dbo].[Variety].ALRATRACode AS [ALRATRACode]," _
 & " [dbo].[Variety].AlternativeDescription AS [Alternative Description]," _
 & " [dbo].[Variety].DaysToGerminate AS [Days To Germinate]," _
 & " [dbo].[Variety].SeedLotCode AS [Seed Lot Code]," _
 & " [dbo].[Variety].DefaultTCERate AS [Default TCERate]," _
 & " [dbo].[Variety].VarietyColour AS [Colour]" _
 & " FROM [dbo].[Variety] " _
 & " INNER JOIN dbo.Produce ON [dbo].[Variety].[ProduceId] = dbo.Produce.[ProduceId]" _
 & " INNER JOIN dbo.Product ON [dbo].[Variety].[WasteProductId] = dbo.Product.[ProductId]" _
 & " INNER JOIN dbo.Product AS dbo.Product_1 ON [dbo].[Variety].[OverpackProductId] = dbo.Product_1.[ProductId]"


                sInnerJoin = ""
                sGroupBy = ""

                Dim overpackProductText As String = ""
                Dim ALRATRACodeText As String = ""
                Dim seedLotText As String = ""

                With Registry.AppReg(mSysArgs)
                    If .EnableOverpack Then
                        overpackProductText = ", [dbo].[Product].ProductDescription AS [Overpack Product]"
                    End If
                    If .UseAlratraFunctionality Then
                        ALRATRACodeText = ", [dbo].[Variety].ALRATRACode AS [ALRATRA Code]"
                    End If
                    If .ShowSeedLotCodeOnVariety Then
                        seedLotText = ", [dbo].[Variety].SeedLotCode AS [Seed Lot Code]"
                    End If
                End With

                ' The column set depends on the EnableOverpack, UseAlratraFunctionality and
                ' ShowSeedLotCodeOnVariety flags, so a grid binding to [Overpack Product], [ALRATRA
                ' Code] or [Seed Lot Code] must allow for them being absent. The LEFT OUTER JOIN
                ' keeps varieties that have no matching overpack product, and
                ' [dbo].[Product].ProductId is that overpack product's id.
                sSelect = "SELECT" _
 & " [dbo].[Variety].VarietyId AS [ID]," _
 & " [dbo].[Produce].ProduceId," _
 & " [dbo].[Produce].ProduceDescription AS [Produce]," _
 & " [dbo].[Variety].VarietyCode AS [Code]," _
 & " [dbo].[Variety].VarietyDescription AS [Description]," _
 & " [dbo].[Variety].VarietyColour AS [Colour]," _
 & " [dbo].[Variety].DeletedDate AS [Deleted Date]," _
 & " [dbo].[Variety].ConcurTimeStamp AS [Concur Time Stamp]," _
 & " [dbo].[Product].ProductId" + overpackProductText + ALRATRACodeText + seedLotText _
 & ", [dbo].[Variety].AlternativeDescription AS [Alternative Description]" _
 & " FROM [dbo].[Variety] " _
 & " INNER JOIN dbo.[Produce] ON [dbo].[Variety].[ProduceId] = dbo.[Produce].[ProduceId]" _
 & " LEFT OUTER JOIN dbo.[Product] ON [dbo].[Variety].[OverpackProductId] = dbo.[Product].[ProductId]"

            Case Else : Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' The WHERE text comes only from filterArgs. The registry flags change the SELECT list,
        ' not the rows returned.
        Dim sWhere As String = Data.CreateWhereFromArrayList(filterArgs)

        ' orderBySql goes to the base FetchList unchanged, so callers are responsible for its text
        ' and for naming columns that exist under the current flags.
        Return FetchList(filterArgs, sSelect, sWhere, orderBySql, sGroupBy)
    End Function

    Public Overrides Function FetchDataSet(ByVal fetchName As String, _
                                           ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.Web
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                ' Off the Server and Web clients, every fetchName reaches Case Else and throws
                ' NotImplementedException, so this data set is only available through the
                ' provider.
                Select Case fetchName
                    Case Else : Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal methodName As String, _
                                                      ByVal szData As String, _
                                                      ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.Web
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                ' Locally every methodName is refused: errmsg names the method and type, and the
                ' function returns False.
                Select Case methodName
                    Case Else : errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                End Select
        End Select
        Return False
    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, _
                                                      ByVal dsData As System.Data.DataSet, _
                                                      ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.Web
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                ' Same as the string overload: locally every fetchName fills errMsg and returns
                ' False.
                Select Case fetchName
                    Case Else : errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                End Select
        End Select
        Return False
    End Function

    Public Function ListAsVarietys() As List(Of Variety)
        ' Passes Nothing as the filter, whereas Varietys() passes a new FilterArguments carrying
        ' the default DeletedDate parameter. The two helpers can therefore apply different
        ' filters.
        Dim filterArgs As FilterArguments = Nothing
        Return ListAsVarietys(filterArgs)
    End Function

    Private Function ListAsVarietys(ByVal filterArgs As IFilterArguments) As List(Of Variety)
        Dim tempList As List(Of Variety) = New List(Of Variety)
        Dim datTable As System.Data.DataTable
        Dim oClass As Variety
        Const SQL As String = "SELECT " _
 & " VarietyId, ProduceId, VarietyCode, VarietyDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, WasteProductId, OverpackProductId, ALRATRACode, AlternativeDescription, DaysToGerminate, SeedLotCode, DefaultTCERate, VarietyColour" _
 & " FROM [dbo].[Variety]"
        Dim sSortExpression As String = String.Empty
        Using Cmd As System.Data.Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, SQL, sSortExpression)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, Cmd)
        End Using

        For Each datRow As System.Data.DataRow In datTable.Rows
            oClass = New Variety(mSysArgs, mDbTransaction)
            oClass.OpenRecordByDataRow(datRow)
            tempList.Add(oClass)
        Next

        Return tempList
    End Function

    Public Function ListAsVarietysWithProperties(ByVal filterArgs As IFilterArguments, _
                                                 ByVal propertyList As IEnumerable(Of String)) As List(Of Variety)
        Dim tempList As List(Of Variety) = New List(Of Variety)
        ' The table comes from FetchListWithProperties in the base class. Each row is loaded
        ' through OpenRecordByDataRow, so how fully each object is filled depends on the columns
        ' that propertyList selects.
        Dim datTable As System.Data.DataTable = FetchListWithProperties(filterArgs, propertyList)
        Dim oClass As Variety
        For Each datRow As System.Data.DataRow In datTable.Rows
            oClass = New Variety(mSysArgs, mDbTransaction)
            oClass.OpenRecordByDataRow(datRow)
            tempList.Add(oClass)
        Next
        Return tempList
    End Function

    Public Overloads Function VarietysByProduceId(ByVal value As Integer, _
                                                  ByVal deletedDate As Date) As IQueryable(Of Variety)
        ' Each By-helper sets DeletedDate with the ">=" operator plus one key filter.
        ' ListAsVarietysByProduceId(4, d), for example, lists varieties with ProduceId 4 and a
        ' DeletedDate on or after d.
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProduceId = value
        Return Varietys(filterArgs)
    End Function

    Public Overloads Function ListAsDataTableByProduceId(ByVal value As Integer, _
                                                         ByVal deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProduceId = value
        ' Goes through ListAsDataTable, so Server and Web clients get the provider's result and
        ' local clients get the three-column list.
        Return ListAsDataTable(filterArgs)
    End Function

    Public Overloads Function ListAsVarietysByProduceId(ByVal value As Integer, _
                                                        ByVal deletedDate As Date) As List(Of Variety)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProduceId = value
        Return ListAsVarietys(filterArgs)
    End Function

    Public Overloads Function FetchListForComboControlByProduceId(ByVal value As Integer, _
                                                                  ByVal deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProduceId = value
        ' Goes through the one-argument FetchListForComboControl, so the VarietyId -1 row is added
        ' alongside the matches.
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Overloads Function VarietysByDeletedDate(ByVal value As Date) As IQueryable(Of Variety)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Varietys(filterArgs)
    End Function

    Public Overloads Function ListAsDataTableByDeletedDate(ByVal value As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Overloads Function ListAsVarietysByDeletedDate(ByVal value As Date) As List(Of Variety)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsVarietys(filterArgs)
    End Function

    Public Overloads Function FetchListForComboControlByDeletedDate(ByVal value As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Overloads Function VarietysByWasteProductId(ByVal value As Integer, _
                                                       ByVal deletedDate As Date) As IQueryable(Of Variety)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.WasteProductId = value
        Return Varietys(filterArgs)
    End Function

    Public Overloads Function ListAsDataTableByWasteProductId(ByVal value As Integer, _
                                                              ByVal deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.WasteProductId = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Overloads Function ListAsVarietysByWasteProductId(ByVal value As Integer, _
                                                             ByVal deletedDate As Date) As List(Of Variety)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.WasteProductId = value
        Return ListAsVarietys(filterArgs)
    End Function

    Public Overloads Function FetchListForComboControlByWasteProductId(ByVal value As Integer, _
                                                                       ByVal deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.WasteProductId = value
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Overloads Function VarietysByOverpackProductId(ByVal value As Integer, _
                                                          ByVal deletedDate As Date) As IQueryable(Of Variety)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OverpackProductId = value
        Return Varietys(filterArgs)
    End Function

    Public Overloads Function ListAsDataTableByOverpackProductId(ByVal value As Integer, _
                                                                 ByVal deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OverpackProductId = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Overloads Function ListAsVarietysByOverpackProductId(ByVal value As Integer, _
                                                                ByVal deletedDate As Date) As List(Of Variety)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OverpackProductId = value
        Return ListAsVarietys(filterArgs)
    End Function

    Public Overloads Function FetchListForComboControlByOverpackProductId(ByVal value As Integer, _
                                                                          ByVal deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OverpackProductId = value
        Return FetchListForComboControl(filterArgs)
    End Function


    Public Function RecordCountByProduceId(ByVal value As Integer, _
                                           ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProduceId = value
        ' Counts with the same two filters as the listing helpers, so a count and a list built
        ' from the same arguments agree.
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByWasteProductId(ByVal value As Integer, _
                                                ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.WasteProductId = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByOverpackProductId(ByVal value As Integer, _
                                                   ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OverpackProductId = value
        Return RecordCount(filterArgs)
    End Function

    Public Sub New()
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As DbTransaction)
        ' Sets the words used in messages such as those from the Produce property, and marks the
        ' class as using DeletedDate for soft deletes.
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = ClassNameToText
        Me.UsesDeletedDate = True
    End Sub

    Public Overrides Function GetOpenRecordSelect() As String
        ' Supplies the SELECT from FieldNames, whose column order matches ToArray and
        ' mDataTableInit.
        Return FieldNames.OpenRecordSelect
    End Function

    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            ' The dictionary is built from the current row, so a record with no row has nothing to
            ' convert here.
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            ' A missing row is created before copying the values. Then OldId takes the copied key,
            ' so a later update targets that row.
            If mDataRow Is Nothing Then NewData()
            Data.RecordDataToDataRow(value, mDataRow)
            Me.OldId = Me.ID
            ' A key of 0 marks the record as new, so data with VarietyId 0 is inserted on save
            ' rather than updated. RecordIsDeleted is derived from DeletedDate in the same way as
            ' the DeletedDate setter.
            mbIsNew = CType(mDataRow(Variety.FieldNames.VarietyId), Integer) = 0
            RecordIsDeleted = Not Me.DeletedDate = EmptyDateValue
        End Set
    End Property

    Protected Overrides Sub mDataTableInit()
        Dim u As DataColumn
        mDataTable = New DataTable
        With mDataTable
            ' The defaults here are what AddNew gives a new record: VarietyId 0, the foreign keys
            ' and VarietyColour -1, DaysToGerminate and DefaultTceRate 0, empty strings, and
            ' EmptyDateValue for DeletedDate. CreatedDateTime has no default.
            u = New DataColumn(FieldNames.VarietyId, GetType(Integer))
            u.DefaultValue = 0
            .Columns.Add(u)
            u = New DataColumn(FieldNames.ProduceId, GetType(Integer))
            u.DefaultValue = -1
            .Columns.Add(u)
            u = New DataColumn(FieldNames.VarietyCode, GetType(String))
            u.DefaultValue = ""
            .Columns.Add(u)
            u = New DataColumn(FieldNames.VarietyDescription, GetType(String))
            u.DefaultValue = ""
            .Columns.Add(u)
            u = New DataColumn(FieldNames.DeletedDate, GetType(DateTime))
            u.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(u)
            u = New DataColumn(FieldNames.CreatedDateTime, GetType(DateTime))
            .Columns.Add(u)
            u = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            u.DefaultValue = Nothing
            .Columns.Add(u)
            u = New DataColumn(FieldNames.WasteProductId, GetType(Integer))
            u.DefaultValue = -1
            .Columns.Add(u)
            u = New DataColumn(FieldNames.OverpackProductId, GetType(Integer))
            u.DefaultValue = -1
            .Columns.Add(u)
            u = New DataColumn(FieldNames.AlratraCode, GetType(String))
            u.DefaultValue = ""
            .Columns.Add(u)
            u = New DataColumn(FieldNames.AlternativeDescription, GetType(String))
            u.DefaultValue = ""
            .Columns.Add(u)
            u = New DataColumn(FieldNames.DaysToGerminate, GetType(Integer))
            u.DefaultValue = 0
            .Columns.Add(u)
            u = New DataColumn(FieldNames.SeedLotCode, GetType(String))
            u.DefaultValue = ""
            .Columns.Add(u)
            u = New DataColumn(FieldNames.DefaultTceRate, GetType(Decimal))
            u.DefaultValue = 0
            .Columns.Add(u)
            u = New DataColumn(FieldNames.VarietyColour, GetType(Integer))
            u.DefaultValue = -1
            .Columns.Add(u)
        End With
    End Sub

#Region "ICharacteristic interface"

    Private ReadOnly Property ICharacteristicType_FindMember As String Implements ICharacteristicType.FindMember
        Get
            ' Returns the ALRATRACode column, the same value as the FindMember override, so
            ' lookups through ICharacteristicType and through the base class search the same
            ' column.
            Return FieldNames.AlratraCode
        End Get
    End Property
    Public ReadOnly Property PrimaryKeyId() As String Implements ICharacteristicType.PrimaryKeyId
        Get
            Return FieldNames.VarietyId
        End Get
    End Property

    Private ReadOnly Property ICharacteristicType_TableName As String Implements ICharacteristicType.TableName
        Get
            Return TABLE_NAME
        End Get
    End Property

#End Region

#Region "IFileImportObjectValidator"

    Private Property FileImportValidator_ID As Object Implements IFileImportObjectValidator.ID
        Get
            ' Forwards to ID, so the DBNull-to-0 reading and the Nothing-to-DBNull storing apply
            ' to import code as well.
            Return ID
        End Get
        Set(value As Object)
            ID = value
        End Set
    End Property

    Public Property DescriptionField As String Implements ICharacteristicType.DescriptionField
        Get
            ' Maps the interface's description onto VarietyDescription, so the setter trims like
            ' the property does.
            Return VarietyDescription
        End Get
        Set(value As String)
            VarietyDescription = value
        End Set
    End Property

    Public Function ICharacteristicType_OpenRecord(value As Object) As IMethodResult Implements ICharacteristicType.OpenRecord
        Return OpenRecord(value)
    End Function

#End Region

    ''' <summary>
    ''' Unlike the filtered overload, this one shows Produce.ProduceCode as Produce. The INNER JOIN
    ''' drops any variety whose ProduceId has no Produce row. It starts from a new FilterArguments
    ''' and adds the VarietyId -1 row as an OR term.
    ''' </summary>
    Public Overrides Function FetchListForComboControl() As System.Data.DataTable Implements ICharacteristicType.FetchListForComboControl
        Dim sSelect As String, sOrderBy As String, sGroupBy As String = String.Empty
        sSelect = "SELECT
Variety.VarietyId AS ID,
Produce.ProduceCode AS Produce,
Variety.VarietyCode AS Code,
Variety.VarietyDescription AS Description
FROM
Variety
INNER JOIN Produce ON Variety.ProduceId = Produce.ProduceId"
        sOrderBy = " ORDER BY [dbo].[Variety].VarietyCode ASC, [dbo].[Variety].VarietyDescription ASC"

        Dim filterArgs As IFilterArguments = New FilterArguments
        Dim sWhere As String = Data.CreateWhereFromArrayList(filterArgs)
        sWhere &= " OR VarietyId = -1 "
        Return FetchListForComboControl(filterArgs, sSelect, sWhere, sOrderBy, sGroupBy)

    End Function

    Public Function FetchListForComboControlShowProduce(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
        Dim sSelect As String
        Dim sOrderBy As String
        Dim sGroupBy As String

        ' Only an empty OptionalStringArgument is handled; any other value throws
        ' NotImplementedException. Produce.ProduceCode appears under its own column name here,
        ' after ID, Code and Description.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sGroupBy = ""
                sOrderBy = ""
                sSelect = "SELECT Variety.VarietyId AS ID, Variety.VarietyCode AS Code, Variety.VarietyDescription AS Description, Produce.ProduceCode FROM Variety INNER JOIN Produce ON Variety.ProduceId = Produce.ProduceId"
                sOrderBy = " ORDER BY [dbo].[Variety].VarietyCode ASC, [dbo].[Variety].VarietyDescription ASC"
                If filterArgs Is Nothing Then filterArgs = New FilterArguments
            Case Else : Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim whereClause As String = Data.CreateWhereFromArrayList(filterArgs)
        ' As in FetchListForComboControl, the row with VarietyId -1 is OR-ed in regardless of the
        ' other filters.
        whereClause &= " OR VarietyId = -1 "

        Return FetchListForComboControl(filterArgs, sSelect, whereClause, sOrderBy, sGroupBy)
    End Function

    Public Function FetchListForComboControlByDeletedDateShowProduce(ByVal value As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControlShowProduce(filterArgs)
    End Function

    Public Function FetchListForComboControlByPrimaryVarietyId(ByVal value As Integer, _
                                                               ByVal deletedDate As Date) As System.Data.DataTable
        ' The id list always contains value itself, so the combo shows the primary variety along
        ' with its linked varieties.
        Dim lstLinkedVarieties As List(Of Integer) = GetLinkedVarietyIds(value)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        ' Requires a positive ProduceId. The list parameter uses "=", and the way it becomes SQL
        ' is left to AddParameter and the WHERE builder.
        filterArgs.ProduceId(">") = 0
        filterArgs.AddParameter(Variety.TABLE_NAME, "VarietyId", DbType.Int32, lstLinkedVarieties, "=")
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function GetMaxTimestamp() As Byte()
        Dim sql As String

        ' The query has no WHERE clause, so the result is the highest stamp in the whole table,
        ' deleted rows included. ExecuteScalar is given Nothing as the value for the case where
        ' nothing comes back.
        sql = "SELECT MAX(ConcurTimeStamp) FROM Variety"
        Dim myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database = DirectCast(mSysArgs, SystemArguments).Db
        Try
            Dim myCmd As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(sql)
            Return Data.ExecuteScalar(Of Byte())(mSysArgs, mDbTransaction, myCmd, Nothing)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function ListAsDataTableBySupplier(ByVal value As Integer, ByVal deletedDate As Date, ByVal produceId As Integer) As System.Data.DataTable
        Dim sSelect As String, sOrderBy As String, sGroupBy As String = "", sInnerJoin As String = ""
        Dim filterArgs As New FilterArguments

        'Get those created from this Supplier
        filterArgs.FilterParameters.Add(New FilterParameter("Supplier", "SupplierId", DbType.Int64, value, "="))
        ' This filter uses a strict ">" on DeletedDate, whereas the By-helpers use ">=", so a
        ' variety deleted exactly at deletedDate is excluded here.
        filterArgs.FilterParameters.Add(New FilterParameter(ClassNameToText, FieldNames.DeletedDate, DbType.DateTime, deletedDate, ">"))
        If produceId > 0 Then
            ' The produce filter is added only for a positive produceId, so 0 or a negative value
            ' lists the supplier's varieties across all produces.
            filterArgs.FilterParameters.Add(New FilterParameter("Produce", FieldNames.ProduceId, DbType.Int64, produceId, "="))
        End If

        Dim overpackProductText As String = ""
        Dim ALRATRACodeText As String = ""
        Dim seedLotText As String = ""

        With Registry.AppReg(mSysArgs)
            If .EnableOverpack Then
                overpackProductText = ", [dbo].[Product].ProductDescription AS [Overpack Product]"
            End If
            If .UseAlratraFunctionality Then
                ALRATRACodeText = ", [dbo].[Variety].ALRATRACode AS [ALRATRA Code]"
            End If
            If .ShowSeedLotCodeOnVariety Then
                seedLotText = ", [dbo].[Variety].SeedLotCode AS [Seed Lot Code]"
            End If
        End With
        ' Varieties reach the supplier through SupplierSpecificVariety. The overpack product join
        ' is LEFT OUTER, and the three optional columns depend on the same registry flags as
        ' FetchList.
        sSelect = "SELECT Variety.VarietyId AS ID, Produce.ProduceId, Produce.ProduceDescription AS Produce, Variety.VarietyCode AS Code, Variety.VarietyDescription AS Description, Variety.DeletedDate AS [Deleted Date], Variety.ConcurTimeStamp AS [Concur Time Stamp], Product.ProductId" + overpackProductText + ALRATRACodeText + seedLotText + ", Variety.AlternativeDescription AS [Alternative Description] FROM Variety INNER JOIN Produce ON Variety.ProduceId = Produce.ProduceId INNER JOIN SupplierSpecificVariety ON Variety.VarietyId = SupplierSpecificVariety.VarietyId INNER JOIN Supplier ON SupplierSpecificVariety.SupplierId = Supplier.SupplierId LEFT OUTER JOIN Product ON Variety.OverpackProductId = Product.ProductId"


        sOrderBy = ""
        sGroupBy = ""
        sInnerJoin = ""

        Dim sWhere As String = Data.CreateWhereFromArrayList(filterArgs)


        Using oMyCmd As System.Data.Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSelect, sWhere, sOrderBy, sGroupBy)
            Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, oMyCmd)
        End Using


    End Function

    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)
        ' Keys are tested against 0. A new record still holds the column default of -1 for
        ' ProduceId, WasteProductId and OverpackProductId until they are set.
        If ProduceId = 0 Then errors.Add(New ValidateRecordResult(FieldNames.ProduceId, "Produce must be specified."))
        ' String.IsNullOrEmpty runs after the setters have trimmed, so a code typed as spaces only
        ' is stored empty and fails this check.
        If String.IsNullOrEmpty(VarietyCode) Then errors.Add(New ValidateRecordResult(FieldNames.VarietyCode, "Code must be specified."))
        If String.IsNullOrEmpty(VarietyDescription) Then errors.Add(New ValidateRecordResult(FieldNames.VarietyDescription, "Description must be specified."))
        If WasteProductId = 0 Then errors.Add(New ValidateRecordResult(FieldNames.WasteProductId, "Waste Product must be specified."))
        If OverpackProductId = 0 Then errors.Add(New ValidateRecordResult(FieldNames.OverpackProductId, "Overpack Product must be specified."))

        Dim appReg As AppRegistryWraper = Registry.AppReg(mSysArgs)

        ' An ALRATRA code is required only when ALRATRA functionality is on and this ProduceId is in
        ' ALRATRAProduceIds. An empty list never requires one.
        If appReg.UseAlratraFunctionality AndAlso appReg.ALRATRAProduceIds.Count > 0 AndAlso appReg.ALRATRAProduceIds.Contains(ProduceId) Then
            ' only if the produce is in the produce list does ALRATRA code apply
            If String.IsNullOrEmpty(AlratraCode) Then errors.Add(New ValidateRecordResult(FieldNames.AlratraCode, "ALRATRA Code must be specified."))
        End If
        Return errors
    End Function

    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        ' Unless skipped for a new record, this counts other rows with the same ProduceId and
        ' VarietyCode. Id("<>") excludes this record so that re-saving it does not count itself.
        If Not (Me.SkipDbUniquesness And Me.IsNew) Then
            'Is there another record with the same Produce and name?
            Dim filterArgsLocal As New FilterArguments
            With filterArgsLocal
                .ProduceId = Me.ProduceId
                .VarietyCode = Me.VarietyCode
                ' An example: saving id 12 with ProduceId 3 and code ABC counts rows with
                ' ProduceId 3, VarietyCode ABC and VarietyId other than 12. A tally of 1 adds the
                ' "Record already exists" error.
                .Id("<>") = CType(Me.ID, Integer)
            End With
            Dim SQL As String = "Select COUNT(" & FieldNames.VarietyId & ") As Tally FROM [dbo].[Variety] "
            Dim tally As Integer
            Using Cmd As System.Data.Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgsLocal, SQL)
                tally = Data.ExecuteScalar(mSysArgs, mDbTransaction, Cmd, 0)
            End Using
            If tally > 0 Then
                errors.Add(New ValidateRecordResult(FieldNames.VarietyId, "Record already exists. Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If
        End If

        ' The timestamp check runs for every local save, including when the duplicate check was
        ' skipped.
        If Not Me.IsTimeStampCurrent Then errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
    End Sub

    Public Overrides Sub ReActivateChildRecords(ByVal value As Object,
                                                ByVal originalDeletedDate As Date)
        Dim plantingObj As Planting
        Dim plantingList As List(Of Planting)
        plantingObj = New Planting(mSysArgs, mDbTransaction)
        ' Each child type is listed by VarietyId with the one-minute-early threshold, and each
        ' child is then reactivated through its own ReActivateRecord, which can in turn reactivate
        ' that child's own children.
        plantingList = plantingObj.ListAsPlantingsByVarietyId(value, originalDeletedDate)
        For Each plantingObj In plantingList
            plantingObj.ReActivateRecord(plantingObj.ID)
        Next

        Dim productObj As Product
        Dim productList As List(Of Product)
        productObj = New Product(mSysArgs, mDbTransaction)
        ' Products are handled after plantings, in the same order as DeleteChildren.
        productList = productObj.ListAsProductsByVarietyId(value, originalDeletedDate)
        For Each productObj In productList
            productObj.ReActivateRecord(productObj.ID)
        Next

        Dim templateGraderSetupObj As TemplateGraderSetup
        Dim templateGraderSetupList As List(Of TemplateGraderSetup)
        templateGraderSetupObj = New TemplateGraderSetup(mSysArgs, mDbTransaction)
        ' TemplateGraderSetup rows come last, and an exception from any child's ReActivateRecord
        ' propagates to the caller.
        templateGraderSetupList = templateGraderSetupObj.ListAsTemplateGraderSetupsByVarietyId(value, originalDeletedDate)
        For Each templateGraderSetupObj In templateGraderSetupList
            templateGraderSetupObj.ReActivateRecord(templateGraderSetupObj.ID)
        Next
    End Sub

    Public Function FetchListForComboControlBySupplierIdProduceId(ByVal supplierId As Integer, ByVal produceId As Integer, ByVal deleted As Date) As System.Data.DataTable
        Dim sSelect As String, sOrderBy As String, sGroupBy As String = String.Empty
        ' Varieties are reached through Supplier, SupplierModule and Planting. DISTINCT collapses
        ' a variety that appears on many plantings into one row.
        sSelect = "SELECT DISTINCT Variety.VarietyId As [ID], Variety.VarietyCode AS [Code], Variety.VarietyDescription AS [Description]" _
         & " FROM Supplier" _
         & " INNER JOIN SupplierModule ON Supplier.SupplierId = SupplierModule.SupplierId" _
         & " INNER JOIN Planting ON SupplierModule.SupplierModuleId = Planting.SupplierModuleId" _
         & " INNER JOIN Variety ON Planting.VarietyId = Variety.VarietyId"

        sOrderBy = " ORDER BY [dbo].[Variety].VarietyCode ASC, [dbo].[Variety].VarietyDescription ASC"

        Dim filterArgs As New FilterArguments()
        ' Id(">") = -1 excludes the -1 row. This overload passes its own WHERE text, so no OR
        ' VarietyId = -1 term is added. The deleted-date threshold is taken from this instance's
        ' DeletedDate.
        filterArgs.Id(">") = -1
        filterArgs.DeletedDate(">=") = Me.DeletedDate
        filterArgs.ProduceId = produceId
        filterArgs.AddParameter("[dbo].[Supplier]", "SupplierId", supplierId)
        Dim sWhere As String = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sSelect, sWhere, sOrderBy, "")

    End Function

    Public Function FetchListForComboControlByProductFilters(gradeId As Integer, handlingUnitId As Integer,
                                                             sizeId As Integer, productId As Integer, produceId As Integer,
                                                             deletedDate As Date, Optional primaryVarietyId As Integer = 0) As System.Data.DataTable
        ' Joining through Product keeps only varieties that have at least one product. The GROUP
        ' BY below collapses the several matching products into one row per variety.
        Dim distinctSelect As String = "SELECT" _
& " dbo.Variety.VarietyId AS ID," _
& " dbo.Variety.VarietyCode," _
& " dbo.Variety.VarietyDescription" _
& " FROM dbo.Variety" _
& " INNER JOIN dbo.Product" _
& " ON dbo.Variety.VarietyId = dbo.Product.VarietyId" _
& " INNER JOIN dbo.HandlingUnit" _
& " ON dbo.Product.HandlingUnitId = dbo.HandlingUnit.HandlingUnitId" _
& " INNER JOIN dbo.Grade" _
& " ON dbo.Product.GradeId = dbo.Grade.GradeId" _
& " INNER JOIN dbo.ProductSize" _
& " ON dbo.Product.ProductSizeId = dbo.ProductSize.ProductSizeId "

        Dim distinctWhere As String = " "
        Dim distinctOrderBy As String = " "
        Dim distinctGroupBy As String = " GROUP BY" _
& " dbo.Variety.VarietyId," _
& " dbo.Variety.VarietyCode," _
& " dbo.Variety.VarietyDescription "

        Dim filterArgs As FilterArguments = New FilterArguments
        With filterArgs
            ' A positive primaryVarietyId limits the list to that variety and its links. Otherwise
            ' Id > -1 takes every variety except the -1 row.
            If primaryVarietyId > 0 Then
                Dim varietyIds As List(Of Integer) = GetLinkedVarietyIds(primaryVarietyId)
                .AddParameter(Variety.TABLE_NAME, Variety.FieldNames.VarietyId, DbType.Int32, varietyIds, "=")
            Else
                .Id(">") = -1
            End If
            Dim gradeString As String = String.Empty
            Dim handlingUnitString As String = String.Empty
            Dim produceSizeString As String = String.Empty
            Dim productIdString As String = String.Empty
            Dim commonWhere As String
            Dim productDeleteCheckWhere As String
            Dim productInwardsCheckWhere As String

            ' Grade, handling unit, size and product conditions are added only for positive ids. A
            ' 0 for any of them leaves that dimension open.
            If gradeId > 0 Then
                gradeString = String.Format(" AND [dbo].[Grade].[GradeId] = {0}", gradeId)
            End If

            If handlingUnitId > 0 Then
                handlingUnitString = String.Format(" AND [dbo].[HandlingUnit].[HandlingUnitId] = {0}", handlingUnitId)
            End If

            If sizeId > 0 Then
                produceSizeString = String.Format(" AND [dbo].[ProductSize].[ProductSizeId] = {0}", sizeId)
            End If

            If productId > 0 Then
                productIdString = String.Format("AND [dbo].[Product].[ProductId] = {0}", productId)
            End If

            ' The produce condition is always added, even when produceId is 0.
            commonWhere = String.Format(" AND [dbo].[Product].[ProduceId] = {0}", produceId)
            productDeleteCheckWhere = " AND dbo.Product.DeletedDate = '2099-12-31' "
            productInwardsCheckWhere = " AND dbo.Product.InwardsProduct = 0 "

            .DeletedDate(">=") = deletedDate

            ' The WHERE text is the builder's output followed by the product deleted-date check,
            ' the optional grade and handling-unit conditions, the produce condition, the optional
            ' size and product conditions, and the inwards-product condition. With gradeId 3,
            ' produceId 2 and the other ids 0, it adds Grade 3, ProduceId 2 and InwardsProduct 0
            ' to the filter and the deleted check.
            distinctWhere &= Data.CreateWhereFromArrayList(filterArgs) & productDeleteCheckWhere & gradeString & handlingUnitString & commonWhere & produceSizeString & productIdString & productInwardsCheckWhere
        End With

        Return FetchListForComboControl(filterArgs, distinctSelect, distinctWhere, distinctOrderBy, distinctGroupBy)
    End Function

    Public Function ValidateRecordForImport(ByRef code As String, ByVal parentCode As String, ByVal requiredField As Boolean) As IMethodResult Implements IFileImportObjectValidator.ValidateRecordForImport
        Try
            ' Code presence is checked first. An InvalidArgument from the generic validator comes
            ' back with its message replaced by "Variety is required", before any database lookup.
            Dim result = FileImportGenericObjectValidator.ValidateObjectCode(code, requiredField)
            If result.Result = IMethodResult.MethodResultStatus.InvalidArgument Then
                result.ErrorMessage = "Variety is required"
                Return result
            End If

            Dim produceObj As New Produce(mSysArgs)
            ' The produce is resolved from parentCode and the variety is then opened on this
            ' instance by that produce's ID and the code. A successful check therefore leaves this
            ' object holding the matching record.
            If produceObj.OpenRecordByProduceCode(parentCode).Result <> IMethodResult.MethodResultStatus.Success Then Throw New Exception($"Produce {parentCode} not found")
            If OpenRecordByProduceIdVarietyCode(produceObj.ID, code).Result <> IMethodResult.MethodResultStatus.Success Then Throw New Exception($"Not found for produce {parentCode}")

            Return result
        Catch ex As Exception
            ' Any failure, including the two thrown above, becomes a ReadError whose message names
            ' the code and includes the exception's text.
            Return New MethodResult(IMethodResult.MethodResultStatus.ReadError, $"Error opening variety {code}. {ex.Message}")
        End Try
    End Function

    ''' <summary>
    ''' Filters on both halves of the uniqueness key, so at most one active row is expected to
    ''' match, in contrast with OpenRecordByVarietyCode.
    ''' </summary>
    Public Overloads Function OpenRecordByProduceIdVarietyCode(ByVal produceId As Integer, ByVal varietyCode As String) As IMethodResult
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .ProduceId = produceId
            .VarietyCode = varietyCode
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Function RecordExistsForProduceIdVarietyCode(ByVal produceId As Integer, ByVal varietyCode As String) As Boolean
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .ProduceId = produceId
            .VarietyCode = varietyCode
        End With
        Return RecordExists(filterArgs)
    End Function

    Public Function FetchVarietyIdsByProduceIds(produceIds As List(Of Object)) As List(Of Object)
        Dim sSelect As String = "SELECT DISTINCT VarietyId FROM Variety"
        Dim resultList As List(Of Object)
        Dim filterArgs As FilterArguments = New FilterArguments
        With filterArgs
            ' Id > -1 drops the -1 row, DeletedDate uses this instance's value as the threshold,
            ' and the produce list is passed as one "=" parameter.
            .Id(">") = -1
            .DeletedDate(">=") = Me.DeletedDate
            .AddParameter(TableName, FieldNames.ProduceId, DbType.Int32, produceIds, "=")
        End With
        Dim sWhere As String = Data.CreateWhereFromArrayList(filterArgs)

        Using dataCmd As DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, filterArgs, sSelect, sWhere, "", "")
            ' Only the VarietyId column is projected, so the list holds the ids as Object values
            ' in the order the query returns them.
            resultList = (From r In Data.ExecuteDataTable(mSysArgs, mDbTransaction, dataCmd)
                          Select r.Item(Variety.FieldNames.VarietyId)).ToList
        End Using

        Return resultList
    End Function

    Public Function GetProduceVarietyDataTable() As System.Data.DataTable
        Dim sSelect As String
        Dim sOrderBy As String
        Dim sGroupBy As String
        Dim filterArgs As New FilterArguments()
        ' The join through Product produces one row per product. A produce, variety, size and
        ' grade combination that several products share therefore appears more than once.
        sSelect = "SELECT Produce.ProduceId, Produce.ProduceCode, Produce.ProduceDescription," _
 & " Variety.VarietyId, Variety.VarietyCode, Variety.VarietyDescription," _
 & " ProductSize.ProductSizeId, ProductSize.ProductSizeCode, ProductSize.ProductSizeDescription," _
 & " Grade.GradeId, Grade.GradeCode, Grade.GradeDescription" _
 & " FROM Produce" _
 & " INNER JOIN Variety ON Produce.ProduceId = Variety.ProduceId" _
 & " INNER JOIN Product ON Produce.ProduceId = Product.ProduceId AND Variety.VarietyId = Product.VarietyId" _
 & " INNER JOIN ProductSize ON Produce.ProduceId = ProductSize.ProduceId And Product.ProductSizeId = ProductSize.ProductSizeId" _
 & " INNER JOIN Grade ON Product.GradeId = Grade.GradeId"

        ' This WHERE text is written by hand, so the FilterArguments passed alongside contributes
        ' no WHERE conditions here. It drops the -1 rows of all four tables and keeps only rows
        ' whose DeletedDate is later than the server's current time.
        Dim sWhere As String = " WHERE Produce.ProduceId <> -1 AND Variety.VarietyId <> -1 AND ProductSize.ProductSizeId <> -1 AND Grade.GradeId <> -1 " &
            "AND Produce.DeletedDate > GETDATE() AND Variety.DeletedDate > GETDATE() AND ProductSize.DeletedDate > GETDATE() AND Grade.DeletedDate > GETDATE()"

        sOrderBy = ""
        sGroupBy = ""

        Return FetchListForComboControl(filterArgs, sSelect, sWhere, sOrderBy, sGroupBy)
    End Function

    Public Function GetLinkedVarietyIds(primaryVarietyId As Integer) As List(Of Integer)
        Dim filterArgs As New LinkVariety.FilterArguments
        filterArgs.PrimaryVarietyId = primaryVarietyId
        ' Reads LinkedVarietyId from LinkVariety for the given primary id.
        Dim li As List(Of Integer) = RadQueryBuilderUtils.BuildQuery(New LinkVariety(mSysArgs)) _
                                                            .SelectFields(New String() {"LinkedVarietyId"}) _
                                                            .ExecuteToList(Of Integer)(0, filterArgs, False)
        ' Zero ids are stripped and the primary id is appended if missing. For primary 5 with
        ' links 7, 0 and 9, the result is 7, 9, 5.
        If li.Contains(0) Then li.RemoveAll(Function(x) x = 0)
        If Not li.Contains(primaryVarietyId) Then li.Add(primaryVarietyId)
        Return li
    End Function

    ''' <summary>
    ''' Each property setter records one table, column, type, value and operator triple through
    ''' SetFilter. Setting a property with an operator, as in Id("&lt;&gt;"), changes the comparison
    ''' used for that column.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Property Ids(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Get
                ' Targets the same VarietyId column as Id, but holds a list, with an empty list as
                ' the getter's default.
                Return Me.GetFilterValue(Of List(Of Integer))(Variety.TABLE_NAME, Variety.FieldNames.VarietyId, New List(Of Integer))
            End Get
            Set(ByVal value As List(Of Integer))
                SetFilter(Variety.TABLE_NAME, Variety.FieldNames.VarietyId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The filter text lists the values inside parentheses. ProduceId with 1 and 2, for
        ''' example, gives "ProduceId = (1, 2)". An empty list joins to an empty string and keeps
        ''' it, and Nothing gives an empty string too.
        ''' </summary>
        Public Sub SetPropertyValues(ByVal fieldName As String, ByVal values As List(Of Object))
            Dim filterText As String
            If values IsNot Nothing Then
                filterText = String.Join(Of Object)(", ", values)
                If Len(filterText) > 0 Then
                    filterText = fieldName & " = (" & filterText & ")"
                End If
            Else
                filterText = String.Empty
            End If
            SetFilter(Variety.TABLE_NAME, fieldName, DbType.String, values, "=", filterText, fieldName)
        End Sub

        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(Variety.TABLE_NAME, Variety.FieldNames.VarietyId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(Variety.TABLE_NAME, Variety.FieldNames.VarietyId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(Variety.TABLE_NAME, Variety.FieldNames.ProduceId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(Variety.TABLE_NAME, Variety.FieldNames.ProduceId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property VarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Variety.TABLE_NAME, Variety.FieldNames.VarietyCode, "")
            End Get
            Set(ByVal value As String)
                ' String filters are typed DbType.AnsiString, while
                ' SaveRecordDbCommandCreateAddParameters writes the same columns as DbType.String.
                SetFilter(Variety.TABLE_NAME, Variety.FieldNames.VarietyCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property VarietyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Variety.TABLE_NAME, Variety.FieldNames.VarietyDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(Variety.TABLE_NAME, Variety.FieldNames.VarietyDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' The getter uses Date.MinValue as the default.
                Return Me.GetFilterValue(Of Date)(Variety.TABLE_NAME, Variety.FieldNames.DeletedDate, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(Variety.TABLE_NAME, Variety.FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from-to range on DeletedDate through SetDateRange, instead of the single
        ''' comparison the property makes.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(Variety.TABLE_NAME, Variety.FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(Variety.TABLE_NAME, Variety.FieldNames.CreatedDateTime, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(Variety.TABLE_NAME, Variety.FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(Variety.TABLE_NAME, Variety.FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return Me.GetFilterValue(Of Byte())(Variety.TABLE_NAME, Variety.FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(Variety.TABLE_NAME, Variety.FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Property WasteProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(Variety.TABLE_NAME, Variety.FieldNames.WasteProductId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(Variety.TABLE_NAME, Variety.FieldNames.WasteProductId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property OverpackProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(Variety.TABLE_NAME, Variety.FieldNames.OverpackProductId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(Variety.TABLE_NAME, Variety.FieldNames.OverpackProductId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property AlratraCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Variety.TABLE_NAME, Variety.FieldNames.AlratraCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(Variety.TABLE_NAME, Variety.FieldNames.AlratraCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property AlternativeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Uses DISPLAY_FIELDNAME, so this filter follows that constant rather than
                ' FieldNames.AlternativeDescription, although both hold the same text today.
                Return Me.GetFilterValue(Of String)(Variety.TABLE_NAME, Variety.DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                SetFilter(Variety.TABLE_NAME, Variety.DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property DaysToGerminate(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(Variety.TABLE_NAME, Variety.FieldNames.DaysToGerminate, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(Variety.TABLE_NAME, Variety.FieldNames.DaysToGerminate, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property SeedLotCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Variety.TABLE_NAME, Variety.FieldNames.SeedLotCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(Variety.TABLE_NAME, Variety.FieldNames.SeedLotCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property DefaultTceRate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(Variety.TABLE_NAME, Variety.FieldNames.DefaultTceRate, Decimal.Zero)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(Variety.TABLE_NAME, Variety.FieldNames.DefaultTceRate, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property VarietyColour(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(Variety.TABLE_NAME, Variety.FieldNames.VarietyColour, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(Variety.TABLE_NAME, Variety.FieldNames.VarietyColour, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Sub New()
            ' Every new FilterArguments starts with the default DeletedDate parameter. Helpers
            ' that set DeletedDate themselves, or call ClearFilterParameters, change what that
            ' default contributes.
            MyBase.AddDefaultDeletedDateParameter(Variety.TABLE_NAME, Variety.FieldNames.DeletedDate)
        End Sub
    End Class

    ''' <summary>
    ''' Id and VarietyId name the same column. AlratraCode and DefaultTceRate differ in case from their
    ''' property names.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "VarietyId"
        Public Const VarietyId As String = "VarietyId"
        Public Const ProduceId As String = "ProduceId"
        Public Const VarietyCode As String = "VarietyCode"
        Public Const VarietyDescription As String = "VarietyDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const WasteProductId As String = "WasteProductId"
        Public Const OverpackProductId As String = "OverpackProductId"
        Public Const AlratraCode As String = "ALRATRACode"
        Public Const AlternativeDescription As String = "AlternativeDescription"
        Public Const DaysToGerminate As String = "DaysToGerminate"
        Public Const SeedLotCode As String = "SeedLotCode"
        Public Const DefaultTceRate As String = "DefaultTCERate"
        Public Const VarietyColour As String = "VarietyColour"
        ''' <summary>
        ''' The column order must match ToArray and mDataTableInit, because the list helpers and
        ''' OpenRecordByDataRow fill objects from rows selected in this shape.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT " _
 & " VarietyId, ProduceId, VarietyCode, VarietyDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, WasteProductId, OverpackProductId, ALRATRACode, AlternativeDescription, DaysToGerminate, SeedLotCode, DefaultTCERate, VarietyColour" _
 & " FROM [dbo].[Variety]"

        Public Shared Function ToArray() As String()
            ' InitDataRow and GetFieldNames use this list, so a new column has to be added here as
            ' well as in mDataTableInit and the SQL strings.
            Return New String() {VarietyId, ProduceId, VarietyCode, VarietyDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, WasteProductId, OverpackProductId, AlratraCode, AlternativeDescription, DaysToGerminate, SeedLotCode, DefaultTceRate, VarietyColour}
        End Function
    End Class
End Class
