' Maps one TemplateGraderSetup row to a business object kept in mDataRow, with typed properties
' over its columns, cached related records, and lists of child grader-link and pack-job records.
' For local clients, saving checks the required fields, code-plus-name uniqueness and the
' concurrency timestamp, runs parameterised INSERT or UPDATE SQL, and reads back the new key and
' timestamp. CoolBlue and Mobile client types hand saves, deletes, lists and generic operations to
' DalvaVanProvider instead. Deleting opens the target, removes its children, then runs the base
' delete command. ReActivateRecord clears DeletedDate and passes the old date less one minute to
' the child list calls. The By-column lookup, list and count helpers each build a FilterArguments
' and reuse the general query methods.
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Text
Imports DorleZa.RegistryWrappers

''' <summary>
''' Data object for one TemplateGraderSetup row. It holds the row in mDataRow, saves it with
''' optimistic concurrency on ConcurTimeStamp, and soft-deletes it through DeletedDate. Remote
''' client types (CoolBlue, Mobile) pass each operation to DalvaVanProvider instead of SQL.
''' </summary>
<DataContract()>
Public Class TemplateGraderSetup
    Inherits BaseBusinessClass

#Region "Constants"
    Public Const DISPLAY_FIELDNAME As String = "TemplateGraderSetupName"
    ''' <summary>
    ''' Assigned to ClassNameAsWords in NewCommon; the delete error message uses that text.
    ''' </summary>
    Public Const ClassNameToText As String = "Template Grader Setup"
    ''' <summary>
    ''' Schema-qualified name used as the filter table key and in FROM clauses. The GraderId rewrite
    ''' in FetchList looks for the [TemplateGraderSetup] part of it.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[TemplateGraderSetup]"
#End Region

#Region " Private Members "
    'Private attributes associated with public members
    Private _variety As Variety
    ''' <summary>
    ''' Cached related objects behind the Variety, Facility, Produce, PalletCardFormat and Market
    ''' properties. Each is reloaded when its id column no longer matches, and reset to Nothing when
    ''' opening fails.
    ''' </summary>
    Private _facility As Facility
    Private _produce As Produce
    Private _palletCardFormat As PalletCardFormat
    Private _market As Market

    'Public Attributes and Properties
    Public SkipDbUniquesness As Boolean
#End Region

#Region " Validate Messages "
    ''' <summary>
    ''' Added under the ConcurTimeStamp field by ValidateRecordUsingDatabase when IsTimeStampCurrent
    ''' returns False.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String =
   "This record has been modified by another user."
#End Region

#Region " Field List Sql "
    ''' <summary>
    ''' The bracketed aliases become the DataTable column names. ListAsDataTable uses this only when
    ''' OptionalStringArgument is empty.
    ''' </summary>
    Private Const LIST_SQL As String =
        "SELECT " &
            "TemplateGraderSetupId, " &
            "TemplateGraderSetupCode As [Template Grader Setup Code], " &
            "TemplateGraderSetupName As [Template Grader Setup Name] " &
        "FROM " &
            "[dbo].[TemplateGraderSetup]"
    ''' <summary>
    ''' Ordering for ListAsDataTable, passed to CreateCommand separately from the select text.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String =
        " ORDER BY TemplateGraderSetupName"

#End Region

#Region " Create Instance Of Filter Args "

    ''' <summary>
    ''' Lets base-class code get a FilterArguments that knows this table's columns.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

#End Region

#Region " Get Drop Down Property Field Name "

    ''' <summary>
    ''' Maps a property to its column name for filter expressions. Most names pass through
    ''' unchanged, but ID becomes TemplateGraderSetupId and ProduceId becomes ProduceID. Any other
    ''' member, including GraderId and the related-object properties, throws NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID" : Return "TemplateGraderSetupId"
            Case "TemplateGraderSetupCode" : Return "TemplateGraderSetupCode"
            Case DISPLAY_FIELDNAME : Return DISPLAY_FIELDNAME
            Case "VarietyId" : Return "VarietyId"
            Case "FacilityId" : Return "FacilityId"
            Case "ProduceId" : Return "ProduceID"
            Case "DeletedDate" : Return "DeletedDate"
            Case "CreatedDateTime" : Return "CreatedDateTime"
            Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
            Case "PrintPalletCards" : Return "PrintPalletCards"
            Case "PrintPackLabels" : Return "PrintPackLabels"
            Case "PalletCardFormatId" : Return "PalletCardFormatId"
            Case "MarketId" : Return "MarketId"
            Case Else : Throw New NotSupportedException("Using the property '" + m.Name + "' in filter expressions is not supported.")
        End Select
    End Function

#End Region

#Region " Public Properties "

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        ToString = UniqueDescription
    End Function
    ''' <summary>
    ''' Joins code and name. With code "A1" and name "Apple", the first check sees an empty builder
    ''' and adds nothing, the code is appended, and the second check sees length 2 and adds ", ",
    ''' giving "A1, Apple". With an empty code the result is just "Apple". ToString returns the same
    ''' text.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim d = New StringBuilder()
            If d.Length > 0 Then
                d.Append(", ")
            End If

            d.Append(TemplateGraderSetupCode)
            If d.Length > 0 Then
                d.Append(", ")
            End If

            d.Append(TemplateGraderSetupName)

            UniqueDescription = d.ToString()
        End Get
    End Property
    ''' <summary>
    ''' Searches by the code column, not the name shown in lists.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return "TemplateGraderSetupCode"
        End Get
    End Property

    ''' <summary>
    ''' The identity column is both the primary key and the list value member, while DisplayMember
    ''' shows the name column.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "TemplateGraderSetupId"
        End Get
    End Property
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "TemplateGraderSetupId"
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
            ObjectHasBeenUpdated = MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' Key property under the generic ID name. A DBNull key reads as 0, which OpenRecord and
    ''' DeleteRecord reject and the RecordData setter treats as a new record; Clone writes 0
    ''' directly into the row.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow("TemplateGraderSetupId")) Then
                ID = 0
            Else
                ID = mDataRow("TemplateGraderSetupId")
            End If
        End Get
        Set(ByVal Value As Object)
            ' Nothing and DBNull are both stored as DBNull, which the getter then reports as 0.
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow("TemplateGraderSetupId") = DBNull.Value
            Else
                mDataRow("TemplateGraderSetupId") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Code is one half of the code-plus-name key checked by ValidateRecordUsingDatabase and
    ''' FetchListTestUnique.
    ''' </summary>
    <RadPropertyKey("[dbo].[TemplateGraderSetup]", "TemplateGraderSetupCode")>
    <DisplayName("Code")>
    <StringLength(20), Required(ErrorMessage:="Code is required")>
    Public Property TemplateGraderSetupCode As String
        Get
            TemplateGraderSetupCode = CType(mDataRow("TemplateGraderSetupCode"), String)
        End Get
        Set(ByVal Value As String)
            ' Stored trimmed, so " A1 " is saved, shown and compared for uniqueness as "A1".
            mDataRow("TemplateGraderSetupCode") = Trim(Value)
        End Set
    End Property
    <RadPropertyKey("[dbo].[TemplateGraderSetup]", DISPLAY_FIELDNAME)>
    <DisplayName("Name")>
    <StringLength(50), Required(ErrorMessage:="Name is required")>
    Public Property TemplateGraderSetupName As String
        Get
            TemplateGraderSetupName = CType(mDataRow(DISPLAY_FIELDNAME), String)
        End Get
        Set(ByVal Value As String)
            ' Trimmed like the code, so names that differ only in surrounding spaces collide in
            ' the uniqueness check.
            mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property
    ''' <summary>
    ''' Foreign-key ids are read straight from the row. A row made by CreateDataRow holds the column
    ''' default -1 until a value is chosen, and CType throws if the column holds DBNull.
    ''' </summary>
    <RadPropertyKey("[dbo].[TemplateGraderSetup]", "VarietyId")>
    <DisplayName("Variety")>
    <Required(ErrorMessage:="Variety is required"), UIHint("DDLVarietys"), RadListFilterAttribute(True, 0)>
    Public Property VarietyId As Integer
        Get
            VarietyId = CType(mDataRow("VarietyId"), Integer)
        End Get
        Set(ByVal Value As Integer)
            mDataRow("VarietyId") = Value
        End Set
    End Property
    ''' <summary>
    ''' Loads the Variety matching VarietyId and keeps one instance. If the cached object's ID
    ''' differs from VarietyId it is refreshed: -1 gives a blank AddNew object, and any other id
    ''' goes through OpenRecord. For example, a cached ID of 7 with VarietyId 12 opens 12, and a
    ''' second read with 12 returns the cache without a query.
    ''' </summary>
    Public ReadOnly Property Variety() As Variety
        Get
            If _variety Is Nothing Then
                ' The first instance is built with this object's system arguments and transaction,
                ' so its reads run inside the same transaction.
                _variety = New Variety(mSysArgs, mDbTransaction)
                _variety.AddNew()
            End If
            With _variety
                If CInt(.ID) <> VarietyId Then
                    If VarietyId = -1 Then
                        .AddNew()
                    Else
                        Dim status As IMethodResult = .OpenRecord(VarietyId)
                        If status.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' Clearing the cache before throwing makes the next read start from a
                            ' new instance instead of the one left by the failed open.
                            _variety = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & status.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _variety
        End Get
    End Property

    <RadPropertyKey("[dbo].[TemplateGraderSetup]", "FacilityId")>
    <DisplayName("Facility")>
    <Required(ErrorMessage:="Facility is required"), UIHint("DDLFacilitys"), RadListFilterAttribute(True, 0)>
    Public Property FacilityId As Integer
        Get
            FacilityId = CType(mDataRow("FacilityId"), Integer)
        End Get
        Set(ByVal Value As Integer)
            mDataRow("FacilityId") = Value
        End Set
    End Property
    ''' <summary>
    ''' Same load-and-cache rule as Variety, keyed on FacilityId. AddNew sets FacilityId to -1, so a
    ''' new record yields a blank Facility.
    ''' </summary>
    Public ReadOnly Property Facility() As Facility
        Get
            If _facility Is Nothing Then
                _facility = New Facility(mSysArgs, mDbTransaction)
                _facility.AddNew()
            End If
            With _facility
                If CInt(.ID) <> FacilityId Then
                    If FacilityId = -1 Then
                        .AddNew()
                    Else
                        Dim status As IMethodResult = .OpenRecord(FacilityId)
                        If status.Result <> IMethodResult.MethodResultStatus.Success Then
                            _facility = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & status.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _facility
        End Get
    End Property

    <RadPropertyKey("[dbo].[TemplateGraderSetup]", "ProduceID")>
    <DisplayName("Produce")>
    <Required(ErrorMessage:="Produce is required"), UIHint("DDLProduces"), RadListFilterAttribute(True, 0)>
    Public Property ProduceId As Integer
        Get
            ProduceId = CType(mDataRow("ProduceID"), Integer)
        End Get
        Set(ByVal Value As Integer)
            mDataRow("ProduceID") = Value
        End Set
    End Property
    ''' <summary>
    ''' Same rule keyed on ProduceID. A new row's column default of -1 yields a blank Produce.
    ''' </summary>
    Public ReadOnly Property Produce() As Produce
        Get
            If _produce Is Nothing Then
                _produce = New Produce(mSysArgs, mDbTransaction)
                _produce.AddNew()
            End If
            With _produce
                If CInt(.ID) <> ProduceId Then
                    If ProduceId = -1 Then
                        .AddNew()
                    Else
                        Dim status As IMethodResult = .OpenRecord(ProduceId)
                        If status.Result <> IMethodResult.MethodResultStatus.Success Then
                            _produce = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & status.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _produce
        End Get
    End Property

    ''' <summary>
    ''' Deletion marker. The setter keeps RecordIsDeleted in step with the stored value, and
    ''' DeleteRecord and the RecordData setter read it back.
    ''' </summary>
    <RadPropertyKey("[dbo].[TemplateGraderSetup]", "DeletedDate")>
    <DisplayName("Deleted Date"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate As Date
        Get
            DeletedDate = CType(mDataRow("DeletedDate"), Date)
        End Get
        Set(ByVal Value As Date)
            ' An unset Date (Nothing, which is Date.MinValue) is stored as
            ' Constants.EmptyDateValue, so both mean not deleted.
            If Value = Nothing Then
                Value = Constants.EmptyDateValue
            End If
            RecordIsDeleted = Not (Value = Constants.EmptyDateValue)
            mDataRow("DeletedDate") = Value
        End Set
    End Property

    ''' <summary>
    ''' Read-only. AddNew puts Date.Now into the row, but neither the INSERT text nor the parameter
    ''' list writes this column. A DBNull value reads as Nothing, which is Date.MinValue.
    ''' </summary>
    <RadPropertyKey("[dbo].[TemplateGraderSetup]", "CreatedDateTime")>
    <DisplayName("Created Date Time"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime As Date
        Get
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                CreatedDateTime = Nothing
            Else
                CreatedDateTime = CType(mDataRow("CreatedDateTime"), Date)
            End If
        End Get
    End Property
    ''' <summary>
    ''' Row-version bytes for optimistic concurrency. They are sent as InputOutput on UPDATE so the
    ''' WHERE matches the loaded version, come back as Output on INSERT, and are copied into the row
    ''' by SaveRecord after each write.
    ''' </summary>
    <RadPropertyKey("[dbo].[TemplateGraderSetup]", "ConcurTimeStamp")> <DisplayName("Concur Time Stamp")> _
    <UIHint("HiddenInput")> Public Overrides Property ConcurTimeStamp As Byte()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                ConcurTimeStamp = Nothing
            Else
                ConcurTimeStamp = CType(mDataRow("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(ByVal value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property

    <RadPropertyKey("[dbo].[TemplateGraderSetup]", "PrintPalletCards")>
    <DisplayName("Print Pallet Cards"), UIHint("CheckBox")> _
    Public Property PrintPalletCards As Boolean
        Get
            PrintPalletCards = CType(mDataRow("PrintPalletCards"), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("PrintPalletCards") = Value
        End Set
    End Property
    <RadPropertyKey("[dbo].[TemplateGraderSetup]", "PrintPackLabels")>
    <DisplayName("Print Pack Labels"), UIHint("CheckBox")> _
    Public Property PrintPackLabels As Boolean
        Get
            PrintPackLabels = CType(mDataRow("PrintPackLabels"), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("PrintPackLabels") = Value
        End Set
    End Property

    ''' <summary>
    ''' When PrintPalletCards is on, ValidateRecord requires an id above 0. When it is off, only 0
    ''' is rejected, so the -1 set by AddNew is accepted.
    ''' </summary>
    <RadPropertyKey("[dbo].[TemplateGraderSetup]", "PalletCardFormatId")>
    <DisplayName("Pallet Card Format")>
    <Required(ErrorMessage:="Pallet Card Format is required"), UIHint("DDLPalletCardFormats"), RadListFilterAttribute(True, 0)>
    Public Property PalletCardFormatId As Integer
        Get
            PalletCardFormatId = CType(mDataRow("PalletCardFormatId"), Integer)
        End Get
        Set(ByVal Value As Integer)
            mDataRow("PalletCardFormatId") = Value
        End Set
    End Property
    Public ReadOnly Property PalletCardFormat() As PalletCardFormat
        Get
            If _palletCardFormat Is Nothing Then
                _palletCardFormat = New PalletCardFormat(mSysArgs, mDbTransaction)
                _palletCardFormat.AddNew()
            End If
            With _palletCardFormat
                If CInt(.ID) <> PalletCardFormatId Then
                    If PalletCardFormatId = -1 Then
                        .AddNew()
                    Else
                        Dim status As IMethodResult = .OpenRecord(PalletCardFormatId)
                        If status.Result <> IMethodResult.MethodResultStatus.Success Then
                            _palletCardFormat = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & status.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _palletCardFormat
        End Get
    End Property

    <RadPropertyKey("[dbo].[TemplateGraderSetup]", "MarketId")>
    <DisplayName("Market")>
    <Required(ErrorMessage:="Market is required"), UIHint("DDLMarkets"), RadListFilterAttribute(True, 0)>
    Public Property MarketId As Integer
        Get
            MarketId = CType(mDataRow("MarketId"), Integer)
        End Get
        Set(ByVal Value As Integer)
            mDataRow("MarketId") = Value
        End Set
    End Property
    ''' <summary>
    ''' Same load-and-cache rule keyed on MarketId. The column default is 0, but AddNew sets -1.
    ''' </summary>
    Public ReadOnly Property Market() As Market
        Get
            If _market Is Nothing Then
                _market = New Market(mSysArgs, mDbTransaction)
                _market.AddNew()
            End If
            With _market
                If CInt(.ID) <> MarketId Then
                    If MarketId = -1 Then
                        .AddNew()
                    Else
                        Dim status As IMethodResult = .OpenRecord(MarketId)
                        If status.Result <> IMethodResult.MethodResultStatus.Success Then
                            _market = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & status.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _market
        End Get
    End Property

    ''' <summary>
    ''' Runs a new list call on every read, using Now as the cut-off date argument.
    ''' </summary>
    Public ReadOnly Property TemplateGraderSetupToGraders As List(Of TemplateGraderSetupToGrader)
        Get
            ' Builds a new list on every read, so repeated reads repeat the query. An unsaved
            ' record asks for the children of id 0.
            Dim thischild = New TemplateGraderSetupToGrader(mSysArgs, mDbTransaction)
            Return thischild.ListAsTemplateGraderSetupToGradersByTemplateGraderSetupId(ID, Now)
        End Get
    End Property
#End Region

#Region " Public Functions "
    ''' <summary>
    ''' Starts a blank record. CreateDataRow makes a row with the defaults from mDataTableInit; the
    ''' row has to exist before the assignments below write into it. CreatedDateTime, an empty
    ''' DeletedDate, and -1 for FacilityId, PalletCardFormatId and MarketId follow. VarietyId and
    ''' ProduceID keep their -1 column default.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        ' OldId 0 means no stored row yet. CreateUpdateDbCommand and IsTimeStampCurrent use OldId,
        ' not ID.
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        ' initialise all public members
        mDataRow("CreatedDateTime") = Date.Now
        mDataRow("DeletedDate") = Constants.EmptyDateValue

        Me.FacilityId = -1
        Me.PalletCardFormatId = -1
        Me.MarketId = -1
    End Sub

    ''' <summary>
    ''' Keeps every field value but resets the key and OldId and marks the record new, so the next
    ''' save inserts a copy. ConcurTimeStamp stays in the row, but an INSERT only reads it back as
    ''' an output.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow("TemplateGraderSetupId") = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function
    ''' <summary>
    ''' A DBNull key counts as absent. Any other value goes through CInt, which throws for
    ''' non-numeric input.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then Return False
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(value)   ' ID is in fact TemplateGraderSetupId. ID is used for Generic reasons.
        End With
        Return RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Takes an empty row with this class's schema from a throwaway TemplateGraderSetup and passes
    ''' dataRow, that row and the FieldNames column list to the base overload.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        Dim myTable = New TemplateGraderSetup(mSysArgs, mDbTransaction).mDataTable
        Dim myRow As System.Data.DataRow = myTable.NewRow
        InitDataRow(dataRow, myRow, FieldNames.ToArray)
    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer
        GetIdByCode = MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray()
    End Function

    ''' <summary>
    ''' An id of 0 returns a ValidationError without querying, and a value that cannot convert to
    ''' Integer makes CType throw. Any other id, including -1, becomes an Id filter.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' ID is in fact TemplateGraderSetupId. ID is used for Generic reasons.
        If CType(value, Integer) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.ValidationError, "Unable to open record where Id has not been specified.")
        Dim filterArgs = New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id = CType(value, Integer)
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Opens by the same code-plus-name pair that the uniqueness check uses.
    ''' </summary>
    Public Function OpenRecordByTemplateGraderSetupCodeTemplateGraderSetupName(ByVal templateGraderSetupCode As String, ByVal templateGraderSetupName As String) As IMethodResult
        Dim filterArgs = New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .TemplateGraderSetupCode = templateGraderSetupCode
            .TemplateGraderSetupName = templateGraderSetupName
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function
    ''' <summary>
    ''' Existence test on that pair, with both parts compared using the default "=".
    ''' </summary>
    Public Function RecordExistsForTemplateGraderSetupCodeTemplateGraderSetupName(ByVal templateGraderSetupCode As String, ByVal templateGraderSetupName As String) As Boolean
        Dim filterArgs = New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .TemplateGraderSetupCode = templateGraderSetupCode
            .TemplateGraderSetupName = templateGraderSetupName
        End With
        Return Me.RecordExists(filterArgs)
    End Function
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function
    ''' <summary>
    ''' Remote client types save through DalvaVanProvider, and none of the local validation,
    ''' concurrency or audit steps below run for them. A new record broadcasts create, and an
    ''' existing one broadcasts modify.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim saveResult As IMethodResult = New MethodResult
        Dim event_Type As IObjectEvents.zalbeRexAction
        ' The event type is fixed before writing because a successful insert clears mbIsNew. A new
        ' record still broadcasts create after it has received its key.
        If mbIsNew Then
            event_Type = IObjectEvents.zalbeRexAction.create
        Else
            event_Type = IObjectEvents.zalbeRexAction.modify
        End If
        ' For CoolBlue and Mobile, the outcome depends only on the provider's answer, and
        ' ReOpenRequired is left unchanged.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.CoolBlue, ISystemArguments.ClientTypeIndex.Mobile
                Dim sm As New MethodResult
                With sm
                    ' A False return from the provider becomes Exception status and skips the
                    ' broadcast.
                    If mSysArgs.DalvaVanProvider.SaveRecordData(Me, .ErrorMessage) Then
                        If broadCastEvents Then
                            Broadcast(event_Type, ID)
                        End If
                        .Result = IMethodResult.MethodResultStatus.Success
                    Else
                        .Result = IMethodResult.MethodResultStatus.Exception
                    End If
                End With
                Return sm

            Case Else
                ' Reset on every local save. Only a write that changes zero rows sets it back to
                ' True.
                ReOpenRequired = False
                ' We will perform all the validation here in a central place
                ' Validate All on save
                Dim ValidateRecordResults As List(Of IValidateRecordResult) = ValidateRecord()
                ' Appends uniqueness and timestamp errors to the field errors, so one call reports
                ' every problem, and nothing is written while the list is non-empty.
                ValidateRecordUsingDatabase(ValidateRecordResults)
                If ValidateRecordResults.Count > 0 Then
                    Return New MethodResult(ValidateRecordResults)
                End If
                ' Validation runs even when nothing has changed. Only after it passes does an
                ' unchanged record return Success without any SQL.
                If Not HasChanges Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                End If
                Try
                    ' No errors proceed to save record
                    Dim myDbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    ' Zero affected rows means the UPDATE found no row with OldId and the loaded
                    ' ConcurTimeStamp. Example: the record is loaded with timestamp A, another
                    ' user saves and the stored value becomes B; this update then matches nothing,
                    ' returns DataBeingEdited and sets ReOpenRequired.
                    If (ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0) Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.DataBeingEdited)
                    End If
                    ' ReturnId comes from SCOPE_IDENTITY in the INSERT batch. Child records saved
                    ' afterwards need it as their parent id.
                    If mbIsNew Then
                        ' we need to get back the ID value a we might need it to insert 
                        ' into a child table later (or, here we may need to 
                        ' show it on the screen after adding a new record.
                        mDataRow("TemplateGraderSetupId") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                    End If
                    ' Upon a successful save of a unmanaged record set, just set the concur timestamp value directly from the previous saved record data. No need to fetch from server.
                    If "ConcurTimeStamp".Length > 0 Then
                        ' Copying the returned timestamp into the row lets the next UPDATE's WHERE
                        ' match the row just written, without a separate read.
                        mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
                    End If
                    ' The audit runs while the row still has pending changes; AcceptChanges comes
                    ' after it.
                    SaveRecordAudit(event_Type)

                    ' DataRow.AcceptChanges marks the current values as unchanged.
                    mDataRow.AcceptChanges()
                    ' broadcast event
                    If broadCastEvents Then
                        Broadcast(event_Type, ID)
                    End If

                    ' Record has been saved so next save will be an update unless saveas button used
                    OldId = ID
                    ' From here on, saves build an UPDATE whose WhereId is the key just saved.
                    mbIsNew = False
                    saveResult.Result = IMethodResult.MethodResultStatus.Success
                Catch ex As Exception
                    ' Any exception in the write block becomes a failed MethodResult that carries
                    ' it. mbIsNew and OldId keep the values they had before the save.
                    saveResult = New MethodResult("Error Saving " & "Template Grader Setup", ex)
                End Try
                Return saveResult
        End Select
    End Function

    ''' <summary>
    ''' Remote client types pass the checked and unchecked lists to DalvaVanProvider. Locally the
    ''' loops stop at the first failed save or delete and return that result.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.CoolBlue, ISystemArguments.ClientTypeIndex.Mobile
                Dim sm As New MethodResult
                With sm
                    If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, .ErrorMessage) Then
                        .Result = IMethodResult.MethodResultStatus.Success
                    Else
                        .Result = IMethodResult.MethodResultStatus.Exception
                    End If
                End With
                Return sm

            Case Else
                Dim myParentId As Int32 = CType(parentId, Int32)
                Dim x As FilterArguments = New FilterArguments
                With x
                    Dim i As Integer
                    ' For each checked value the filter is cleared and RecordExists(x) is asked.
                    ' When that returns False, a fresh AddNew row is saved without broadcasting,
                    ' and the first failed save ends the call.
                    For i = 0 To checkedValues.Length - 1
                        Dim checkedId As Int32 = CType(checkedValues(i), Int32)
                        .ClearFilterParameters()
                        If Not RecordExists(x) Then
                            Me.AddNew()
                            Dim saveResult As IMethodResult = Me.SaveRecord(False)
                            If saveResult.Result <> IMethodResult.MethodResultStatus.Success Then Return saveResult
                        End If
                    Next
                    ' Each unchecked value sets an Id filter. When such a row exists, it is
                    ' deleted through DeleteRecordsByFilterArguments with no broadcast and
                    ' warnings ignored.
                    For i = 0 To unCheckedValues.Length - 1
                        Dim unCheckedId As Int32 = CType(unCheckedValues(i), Int32)
                        .ClearFilterParameters()
                        .Id = unCheckedId
                        If RecordExists(x) Then
                            ' EnforceDelete stays True on this object after the loop. That changes
                            ' later GetDeleteFilterArguments and DeleteRecord calls on it.
                            Me.EnforceDelete = True
                            Dim deleteResult As IMethodResult = Me.DeleteRecordsByFilterArguments(x, False, True)
                            If deleteResult.Result <> IMethodResult.MethodResultStatus.Success Then Return deleteResult
                        End If
                    Next
                End With
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        End Select
    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            HasChanges = MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' Insert or update is chosen from mbIsNew, while bIsInsert sets the timestamp parameter
    ''' direction. SaveRecord passes mbIsNew for both, so the two agree on that path.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim myDbCommand As System.Data.Common.DbCommand

        If mbIsNew Then ' Create Record insert the record
            myDbCommand = CreateInsertDbCommand(myDb)
        Else   'Update existing record
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        Return myDbCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sqlStatement As New StringBuilder
        sqlStatement.Append("INSERT INTO [dbo].[TemplateGraderSetup](")
        sqlStatement.Append("TemplateGraderSetupCode")
        sqlStatement.Append(", TemplateGraderSetupName")
        sqlStatement.Append(", VarietyId")
        sqlStatement.Append(", FacilityId")
        sqlStatement.Append(", ProduceID")
        sqlStatement.Append(", DeletedDate")
        sqlStatement.Append(", PrintPalletCards")
        sqlStatement.Append(", PrintPackLabels")
        sqlStatement.Append(", PalletCardFormatId")
        sqlStatement.Append(", MarketId")
        sqlStatement.Append(") VALUES(")
        sqlStatement.Append(" @TemplateGraderSetupCode")
        sqlStatement.Append(", @TemplateGraderSetupName")
        sqlStatement.Append(", @VarietyId")
        sqlStatement.Append(", @FacilityId")
        sqlStatement.Append(", @ProduceID")
        sqlStatement.Append(", @DeletedDate")
        sqlStatement.Append(", @PrintPalletCards")
        sqlStatement.Append(", @PrintPackLabels")
        sqlStatement.Append(", @PalletCardFormatId")
        sqlStatement.Append(", @MarketId")
        ' SCOPE_IDENTITY gives the identity created by this batch's INSERT, so the row read back
        ' is the one just inserted.
        sqlStatement.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[TemplateGraderSetup] WHERE TemplateGraderSetupId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sqlStatement.ToString)
    End Function

    ''' <summary>
    ''' The SET list comes from the base SaveRecordUpdateSQLGet. The WHERE pins both the loaded key
    ''' and the loaded timestamp, so an update made after another user's save changes zero rows. The
    ''' trailing SELECT returns the new timestamp.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sqlStatement As New StringBuilder
        sqlStatement.Append("UPDATE [dbo].[TemplateGraderSetup] SET ")
        sqlStatement.Append(SaveRecordUpdateSQLGet())
        sqlStatement.Append(" WHERE TemplateGraderSetupId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' Note: In the above non-identity keys have a bi-directional parameter value (@ConcurTimeStamp) for in/out while identity keys only have an output parameter
        sqlStatement.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[TemplateGraderSetup] WHERE TemplateGraderSetupId=@WhereId")
        Dim myDbCommand As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(sqlStatement.ToString)
        ' WhereId carries OldId, the key the record was loaded under, not the current ID.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return myDbCommand
    End Function

    ''' <summary>
    ''' Parameter names must match the @ placeholders in both SQL texts, including the ProduceID
    ''' spelling. The values are read from the current row through the properties.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, "TemplateGraderSetupCode", DbType.String, TemplateGraderSetupCode)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, TemplateGraderSetupName)

        myDb.AddInParameter(myDbCommand, "VarietyId", DbType.Int32, VarietyId)

        myDb.AddInParameter(myDbCommand, "FacilityId", DbType.Int32, FacilityId)

        myDb.AddInParameter(myDbCommand, "ProduceID", DbType.Int32, ProduceId)

        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)

        myDb.AddInParameter(myDbCommand, "PrintPalletCards", DbType.Boolean, PrintPalletCards)

        myDb.AddInParameter(myDbCommand, "PrintPackLabels", DbType.Boolean, PrintPackLabels)

        myDb.AddInParameter(myDbCommand, "PalletCardFormatId", DbType.Int32, PalletCardFormatId)

        myDb.AddInParameter(myDbCommand, "MarketId", DbType.Int32, MarketId)

        'ConcurTimeStamp
        Dim ParamConcurTimeStamp = DirectCast(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' The timestamp is output-only on insert, where no earlier version exists. On update it is
        ' InputOutput: it carries the loaded version into the WHERE and returns the new one.
        If bIsInsert Then
            ParamConcurTimeStamp.Direction = ParameterDirection.Output
        Else
            ParamConcurTimeStamp.Direction = ParameterDirection.InputOutput
            ParamConcurTimeStamp.Value = Me.ConcurTimeStamp
        End If
        ' ReturnId is declared for both commands; on update the SELECT simply sets it to @WhereId.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Collects every field error instead of stopping at the first. Code and name must be
    ''' non-empty, and the four required ids are rejected only when 0. For the pallet format,
    ''' PrintPalletCards True with id -1 fails (&lt;= 0), PrintPalletCards False with -1 passes, and
    ''' 0 fails either way. Pack-job rules apply only when the template already has pack jobs.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim results As New List(Of IValidateRecordResult)

        'Code
        If String.IsNullOrEmpty(TemplateGraderSetupCode) Then
            results.Add(New ValidateRecordResult("TemplateGraderSetupCode", "Code must be specified."))
        End If
        ' No Blank Name(s) allowed
        If String.IsNullOrEmpty(TemplateGraderSetupName) Then
            results.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Name must be specified."))
        End If
        If Me.VarietyId = 0 Then results.Add(New ValidateRecordResult("VarietyId", "Variety must be specified."))
        If Me.FacilityId = 0 Then results.Add(New ValidateRecordResult("FacilityId", "Facility must be specified."))
        If Me.ProduceId = 0 Then results.Add(New ValidateRecordResult("ProduceID", "Produce must be specified."))
        If Me.MarketId = 0 Then results.Add(New ValidateRecordResult("MarketId", "Market must be specified."))

        If PrintPalletCards Then
            If PalletCardFormatId <= 0 Then
                results.Add(New ValidateRecordResult("PalletCardFormatId", "Pallet Card Format must be specified."))
            End If
        Else
            If PalletCardFormatId = 0 Then
                results.Add(New ValidateRecordResult("PalletCardFormatId", "Pallet Card Format must be specified."))
            End If
        End If

        ' Each read of TemplatePackJobs runs a new list query, so this block queries pack jobs
        ' several times.
        If Me.TemplatePackJobs.Count > 0 Then
            Dim reg = Registry.AppReg(mSysArgs)

            ' With ValidatePackJobSetUpByProduce on, only the produce is checked, against the
            ' product of the first pack job.
            If reg.ValidatePackJobSetUpByProduce Then
                Dim packjob = Me.TemplatePackJobs.FirstOrDefault()
                Dim packProduct = packjob.Product
                If Me.ProduceId <> packProduct.ProduceId Then
                    results.Add(New ValidateRecordResult("ProduceID", "Cannot change to a produce that does not match template packjobs."))
                End If
            Else
                ' When no changes are pending, pack jobs whose product variety is not among the
                ' varieties linked to VarietyId are deleted here, with EnforceDelete set and no
                ' broadcast. The index runs from the last pack job down. A failed delete adds an
                ' error, but the loop carries on.
                If Not HasChanges Then
                    Dim linkedVariety = New Variety(mSysArgs)
                    Dim packJobs = Me.TemplatePackJobs

                    For x As Integer = packJobs.Count - 1 To 0 Step -1
                        If Not linkedVariety.GetLinkedVarietyIds(Me.VarietyId).Contains(Me.TemplatePackJobs(x).Product.VarietyId) Then
                            packJobs(x).EnforceDelete = True
                            If packJobs(x).DeleteRecord(Me.TemplatePackJobs(x).ID, False, False).Result <> IMethodResult.MethodResultStatus.Success Then
                                results.Add(New ValidateRecordResult("VarietyId", "Failed to delete invalid Grader Drops."))
                            End If
                        End If
                    Next
                End If

                ' With EnableLinkedVariety on, any linked variety is allowed: every pack job's
                ' product variety must be in GetLinkedVarietyIds(VarietyId). Otherwise the variety
                ' must equal the first pack job's variety exactly.
                If reg.EnableLinkedVariety Then
                    Dim varietyLookup = New Variety(mSysArgs)
                    If Not Me.TemplatePackJobs.Select(Function(x) x.Product.VarietyId).ToList().All(Function(x) varietyLookup.GetLinkedVarietyIds(Me.VarietyId).Contains(x)) Then
                        results.Add(New ValidateRecordResult("VarietyId", "Cannot change to a variety that does not link to template packjob varieties."))
                    End If
                Else
                    Dim packjob = Me.TemplatePackJobs.FirstOrDefault()
                    Dim packProduct = packjob.Product
                    If Me.VarietyId <> packProduct.VarietyId Then
                        results.Add(New ValidateRecordResult("VarietyId", "Cannot change to a variety that does not match template packjobs."))
                    End If
                End If
            End If
            reg = Nothing
        End If

        Return results
    End Function
    ''' <summary>
    ''' Database checks that run after ValidateRecord. The duplicate check counts other rows with
    ''' the same code and name, leaving out this ID through "&lt;&gt;". It is skipped only when
    ''' SkipDbUniquesness is set and the record is new. Example: saving A1/Apple as ID 5 while row 9
    ''' holds A1/Apple gives a count of 1 and an error.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        Dim filterArgs As IFilterArguments
        Dim dbCommand As System.Data.Common.DbCommand
        Dim rowCount As Integer
        If Not (SkipDbUniquesness And IsNew) Then
            ' Perform whatever database checking is neccessary (record locked etc)
            filterArgs = New FilterArguments()
            With CType(filterArgs, FilterArguments)
                .TemplateGraderSetupCode = Me.TemplateGraderSetupCode
                .TemplateGraderSetupName = Me.TemplateGraderSetupName
                ' not equal to the current record
                .Id("<>") = CInt(ID)
            End With
            ' CreateCommand adds the WHERE built from filterArgs to this COUNT text.
            dbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, "SELECT COUNT(TemplateGraderSetupId) AS Tally FROM [dbo].[TemplateGraderSetup] ")
            Using (dbCommand)
                rowCount = ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, dbCommand, 0)
            End Using
            If rowCount > 0 Then
                errors.Add(New ValidateRecordResult("TemplateGraderSetupId", "Record already exists. Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If
        End If

        ' Runs for every local save, new or existing.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If

    End Sub

    ''' <summary>
    ''' Passes an Id filter of OldId and the current ConcurTimeStamp to the base check; for a new
    ''' record OldId is 0.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then Return True
        Dim filterArgs As IFilterArguments = New FilterArguments
        With CType(filterArgs, FilterArguments)
            .ClearFilterParameters()
            .Id = OldId
            .ConcurTimeStamp = Me.ConcurTimeStamp
        End With
        Return MyBase.IsTimeStampCurrent(filterArgs)
    End Function

    ''' <summary>
    ''' value.Equals(0) matches only a boxed Integer zero. A zero of another numeric type goes on to
    ''' OpenRecord, which converts it and returns its own ValidationError.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.ValidationError, "Unable to delete " & ClassNameAsWords & " & record where TemplateGraderSetupId has not been specified.")
        End If
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.CoolBlue, ISystemArguments.ClientTypeIndex.Mobile
                Dim sm As New MethodResult
                With sm
                    ' Remote clients hand the delete, ignoreWarnings and EnforceDelete to the
                    ' provider, and the broadcast happens only on success.
                    If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, .ErrorMessage) Then
                        If broadCastEvents Then
                            Broadcast(IObjectEvents.zalbeRexAction.delete, value)
                        End If
                        .Result = IMethodResult.MethodResultStatus.Success
                    Else
                        .Result = IMethodResult.MethodResultStatus.Exception
                    End If
                End With
                Return sm
            Case Else
                ' Every step returns at its first non-success result. Later steps then do not run,
                ' and the children and the parent are left as they were at that point.
                Try
                    ' Don't delete record if nothing has been modified since passed DeleteDate value.
                    ' This allows the user to resurrect a deleted record and keep a 'deleted' record 
                    ' deleted but also allows another user to know they must get a new version of the 
                    ' data because it has changed. Don't do this though for Orphaned Records which are assigned
                    ' the ForceDelete property (usually just before the parent is deleted)

                    Dim deleteResult As IMethodResult = OpenRecord(value)
                    ' OpenRecord loads the target into this object, replacing whatever record it
                    ' held. If the open succeeds, DeletedDate is before the server date and
                    ' EnforceDelete is off, the call returns Success with no further work.
                    If deleteResult.Result = IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    If deleteResult.Result <> IMethodResult.MethodResultStatus.Success Then Return deleteResult
                    ' DeleteRecordOK is called with True, so warnings do not stop the delete here,
                    ' whatever the caller passed as ignoreWarnings.
                    deleteResult = DeleteRecordOK(value, True) ' Returns Message if cannot Delete
                    If deleteResult.Result <> IMethodResult.MethodResultStatus.Success Then Return deleteResult

                    ' Children go first, so the parent's delete command does not meet rows that
                    ' still reference it.
                    deleteResult = DeleteChildren(CType(value, Integer), broadCastEvents, ignoreWarnings)
                    If deleteResult.Result <> IMethodResult.MethodResultStatus.Success Then Return deleteResult

                    ' Ok, that's the validation done, now we need to create the delete transaction
                    ' We don't delete the parent table here, we just mark it as deleted with 
                    ' a deleted date.
                    Dim filterArgs As IFilterArguments = New FilterArguments()
                    With DirectCast(filterArgs, FilterArguments)
                        .ClearFilterParameters()
                        .Id = CInt(value)
                    End With

                    ' The base CreateDeleteDbCommand builds the command from the Id filter.
                    Using dbCommand As System.Data.Common.DbCommand = CreateDeleteDbCommand(filterArgs)
                        ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)
                    End Using


                    ' RecordIsDeleted, the audit and the broadcast run only after the delete
                    ' command has completed.
                    RecordIsDeleted = True
                    DeleteRecordAudit()
                    ' broadcast event
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.delete, value)
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                Catch ex As Exception
                    ' A SqlException with this Number is reported through the foreign-key
                    ' constraint message. Other exceptions get the generic delete message.
                    If TypeOf ex Is System.Data.SqlClient.SqlException AndAlso DirectCast(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    End If
                    Return New MethodResult("Error Deleting 'Template Grader Setup' Record: " & ex.Message, ex)
                End Try
        End Select

    End Function

    ''' <summary>
    ''' Passes a new instance built from mSysArgs only, without this object's transaction, to the
    ''' base overload for the per-id work.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New TemplateGraderSetup(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Uses a FilterArguments that has not been cleared, so it holds only what the FilterArguments
    ''' constructor adds.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As IFilterArguments = New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' Deletes the TemplateGraderSetupToGrader links, then the TemplatePackJob rows. Each child
    ''' object takes this object's EnforceDelete. A third TemplatePackJob, built from the
    ''' transaction alone, repeats the pack-job delete. The first non-success result is returned,
    ''' and any exception becomes an error result.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' If you have table relationships that relate to 
        ' child records then you need to add a delete for those children here , 
        ' otherwise the delete could fail due to constraint violations.

        Try
            Dim graderLink = New TemplateGraderSetupToGrader(mSysArgs, mDbTransaction)
            ' If "Delete No Action" in SQL Server then 'Try ... Catch' clause will break
            graderLink.EnforceDelete = Me.EnforceDelete
            Dim deleteResult As IMethodResult = graderLink.DeleteRecordsByTemplateGraderSetupId(CType(value, Integer), broadCastEvents, ignoreWarnings)
            If deleteResult.Result <> IMethodResult.MethodResultStatus.Success Then Return deleteResult

            Dim packJobChild = New TemplatePackJob(mSysArgs, mDbTransaction)
            ' If "Delete No Action" in SQL Server then 'Try ... Catch' clause will break
            packJobChild.EnforceDelete = Me.EnforceDelete
            deleteResult = packJobChild.DeleteRecordsByTemplateGraderSetupId(CType(value, Integer), broadCastEvents, ignoreWarnings)
            If deleteResult.Result <> IMethodResult.MethodResultStatus.Success Then Return deleteResult

            Dim remainingPackJob = New TemplatePackJob(mDbTransaction)
            deleteResult = remainingPackJob.DeleteRecordsByTemplateGraderSetupId(CType(value, Integer), broadCastEvents, ignoreWarnings)
            If deleteResult.Result <> IMethodResult.MethodResultStatus.Success Then Return deleteResult
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Template Grader Setup", ex)
        End Try

    End Function
#End Region

#Region " Delete Array Of Ids "

    ''' <summary>
    ''' With EnforceDelete off, the new filter keeps whatever the FilterArguments constructor added.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim returnArgs As New FilterArguments
        ' we only want to clear the parameters if the object has not been initialised ie. just called from a static method
        ' otherwise the filter property values might have already been set and this will remove them
        If EnforceDelete Then returnArgs.ClearFilterParameters()
        Return returnArgs
    End Function

#Region " Delete By VarietyId "
    ''' <summary>
    ''' Each DeleteRecordsBy helper adds one column filter to GetDeleteFilterArguments and passes it
    ''' to the base DeleteRecordsByFilterArguments with the caller's broadcast and warning flags.
    ''' </summary>
    Public Function DeleteRecordsByVarietyId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.VarietyId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
#End Region

#Region " Delete By FacilityId "
    Public Function DeleteRecordsByFacilityId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.FacilityId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
#End Region

#Region " Delete By ProduceId "
    Public Function DeleteRecordsByProduceId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.ProduceId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
#End Region

#Region " Delete By PalletCardFormatId "
    Public Function DeleteRecordsByPalletCardFormatId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.PalletCardFormatId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
#End Region

#Region " Delete By MarketId "
    Public Function DeleteRecordsByMarketId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.MarketId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
#End Region

#End Region

#Region " Reactivate Deleted Record "

    'ReActivateRecord
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        ' Do we support deleted Records for this object ?
        If "DeletedDate".Length <> 0 Then

            ' This routine allows the retrieval of a deleted 
            ' record by overriding the extra filter criteria which 
            ' automatically excludes deleted records
            ' get a dummy full temp object cos the _data object hasn't been allocated yet as one isn't there.
            Dim deletedObject As TemplateGraderSetup = New TemplateGraderSetup(mSysArgs, mDbTransaction)
            ' A separate instance opens the record, so this object's own data is not replaced. A
            ' failed open throws instead of returning a result.
            Dim reactivateResult As IMethodResult = deletedObject.OpenRecord(value)
            If reactivateResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New ApplicationException(reactivateResult.ErrorMessage)
            End If
            ' Captured before the next line clears it. The cut-off handed to the child lists is
            ' one minute before the parent's DeletedDate; for example 10:30 becomes 10:29.
            Dim originalDeletedDate As Date = deletedObject.DeletedDate.AddMinutes(-1)
            deletedObject.DeletedDate = Constants.EmptyDateValue
            ' SaveRecord runs the full validation, including the code-and-name duplicate check.
            ' Any failure there throws ApplicationException with the result's message.
            reactivateResult = deletedObject.SaveRecord()
            If reactivateResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New ApplicationException(reactivateResult.ErrorMessage)
            End If
            ' Children are reactivated only after the parent's save has succeeded.
            ReActivateChildRecords(value, originalDeletedDate)
        End If
    End Sub

    ''' <summary>
    ''' Lists link rows and pack jobs for this parent with the given cut-off date. Each child then
    ''' reactivates itself through its own ReActivateRecord.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
        ' Now reactivate any child records. 

        Dim graderLink As New TemplateGraderSetupToGrader(mSysArgs, mDbTransaction)
        ' Note: If this list is empty then the child table possibly doesn't have a CreatedDateTime field or an ObjectType value
        Dim graderLinks As List(Of TemplateGraderSetupToGrader) = graderLink.ListAsTemplateGraderSetupToGradersByTemplateGraderSetupId(CType(value, Integer), originalDeletedDate)
        For Each childObject As TemplateGraderSetupToGrader In graderLinks
            ' object re-activates itself. (Recursing down the Parent-Child object hierarchy)
            childObject.ReActivateRecord(childObject.ID)
        Next

        Dim packJobChild As New TemplatePackJob(mSysArgs, mDbTransaction)
        ' Note: If this list is empty then the child table possibly doesn't have a CreatedDateTime field or an ObjectType value
        Dim packJobs As List(Of TemplatePackJob) = packJobChild.ListAsTemplatePackJobsByTemplateGraderSetupId(CType(value, Integer), originalDeletedDate)
        For Each childObject As TemplatePackJob In packJobs
            ' object re-activates itself. (Recursing down the Parent-Child object hierarchy)
            childObject.ReActivateRecord(childObject.ID)
        Next

    End Sub
#End Region

#Region " Genetated Fetch Functions "
    ''' <summary>
    ''' Loads every matching row into objects before returning. AsQueryable over the array means
    ''' later LINQ runs in memory, not as SQL.
    ''' </summary>
    Public Function TemplateGraderSetups() As IQueryable(Of TemplateGraderSetup)
        Dim filterArgs As IFilterArguments = New FilterArguments
        Return TemplateGraderSetups(filterArgs)
    End Function
    Private Function TemplateGraderSetups(ByVal filterArgs As IFilterArguments) As IQueryable(Of TemplateGraderSetup)
        'By passing the filterArgs instead of what is in the filter can allow you to create lists that reference values that are different to what is currently on your object
        Dim objectList As List(Of TemplateGraderSetup) = New List(Of TemplateGraderSetup)
        Dim resultTable As DataTable
        Dim record As TemplateGraderSetup
        Dim sqlSelect As String = "SELECT " &
            " TemplateGraderSetupId, TemplateGraderSetupCode, TemplateGraderSetupName, VarietyId, FacilityId, ProduceID, DeletedDate, CreatedDateTime, ConcurTimeStamp, PrintPalletCards, PrintPackLabels, PalletCardFormatId, MarketId " &
            "FROM " & TABLE_NAME
        Dim sqlOrderBy As String = String.Empty
        ' The order-by is empty, so row order is whatever the database returns.
        Using dbCommand As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlOrderBy)
            resultTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using


        For Each row As DataRow In resultTable.Rows
            record = New TemplateGraderSetup(mSysArgs, mDbTransaction)
            ' Each row becomes its own TemplateGraderSetup, sharing this object's system arguments
            ' and transaction.
            record.OpenRecordByDataRow(row)
            objectList.Add(record)
        Next
        Return objectList.ToArray().AsQueryable
    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Dim filterArgs As IFilterArguments = New FilterArguments
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Remote client types use DalvaVanProvider. Locally only an empty OptionalStringArgument is
    ''' supported, and any other value throws.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sqlSelect As String
        Dim sqlOrderBy As String
        Dim sqlGroupBy As String
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.CoolBlue, ISystemArguments.ClientTypeIndex.Mobile
                ListAsDataTable = mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sqlSelect = LIST_SQL
                        sqlOrderBy = LIST_SQL_ORDER_BY
                        sqlGroupBy = ""
                    Case Else
                        Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                ' Reached only with the LIST_SQL parts set above. The WHERE text built from
                ' filterArgs is passed to CreateCommand alongside them.
                Dim sqlWhere As String = CreateWhereFromArrayList(filterArgs)
                Using dbCommand As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlWhere, sqlOrderBy, sqlGroupBy)
                    Return ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
                End Using

        End Select
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Dim filterArgs As IFilterArguments = New FilterArguments
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Returns ID and Code columns, ordered by code, for combo boxes. Unlike ListAsDataTable it has
    ''' no CoolBlue/Mobile branch, and any non-empty OptionalStringArgument throws.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sqlSelect As String
        Dim sqlOrderBy As String
        Dim sqlGroupBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sqlGroupBy = ""
                sqlOrderBy = ""
                sqlSelect = "SELECT  [dbo].[TemplateGraderSetup].TemplateGraderSetupId As [ID], [dbo].[TemplateGraderSetup].TemplateGraderSetupCode AS [Code] FROM [dbo].[TemplateGraderSetup]"
                sqlOrderBy = " ORDER BY [dbo].[TemplateGraderSetup].TemplateGraderSetupCode ASC"
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim sqlWhere As String = CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, sqlSelect, sqlWhere, sqlOrderBy, sqlGroupBy)
    End Function

    ''' <summary>
    ''' Tests uniqueness inside an in-memory table on the same code-and-name pair that the database
    ''' check uses, after GetMappedFieldNames maps the two names.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim keyFields(1) As String
        keyFields(0) = "TemplateGraderSetupCode"
        keyFields(1) = "TemplateGraderSetupName"
        keyFields = GetMappedFieldNames(keyFields)
        Return IsRecordUniqueInDataTable(datTable, row, keyFields)
    End Function


    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function
    ''' <summary>
    ''' Nothing becomes a new FilterArguments. Only an empty OptionalStringArgument is supported.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        If filterArgs Is Nothing Then filterArgs = New FilterArguments
        Dim sqlSelect As String
        Dim sqlWhere As String
        Dim sqlGroupBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sqlSelect = "SELECT [dbo].[TemplateGraderSetup].TemplateGraderSetupId AS [ID], [dbo].[TemplateGraderSetup].TemplateGraderSetupCode AS [Code], [dbo].[TemplateGraderSetup].TemplateGraderSetupName AS [Name], " &
                    "[dbo].[Variety].VarietyId, " &
                    "[dbo].[Variety].VarietyDescription AS [Variety], " &
                    "[dbo].[Facility].FacilityId, " &
                    "[dbo].[Facility].FacilityDescription AS [Facility], " &
                    "[dbo].[Produce].ProduceId, " &
                    "[dbo].[Produce].ProduceDescription AS [Produce], " &
                    "[dbo].[TemplateGraderSetup].DeletedDate AS [Deleted Date], " &
                    "[dbo].[TemplateGraderSetup].ConcurTimeStamp AS [Concur Time Stamp], " &
                    "[dbo].[TemplateGraderSetup].PrintPalletCards AS [Print Pallet Cards], " &
                    "[dbo].[TemplateGraderSetup].PrintPackLabels AS [Print Pack Labels], " &
                    "[dbo].[PalletCardFormat].PalletCardFormatId, " &
                    "[dbo].[PalletCardFormat].PalletCardFormatDescription AS [Pallet Card Format], " &
                    "[dbo].[Market].MarketId, " &
                    "[dbo].[Market].MarketDescription AS [Market] " &
                    "FROM [dbo].[TemplateGraderSetup] " &
                    " INNER JOIN dbo.[Variety] ON [dbo].[TemplateGraderSetup].[VarietyId] = dbo.[Variety].[VarietyId] " &
                    "INNER JOIN dbo.[Facility] ON [dbo].[TemplateGraderSetup].[FacilityId] = dbo.[Facility].[FacilityId] " &
                    "INNER JOIN dbo.[Produce] ON [dbo].[TemplateGraderSetup].[ProduceID] = dbo.[Produce].[ProduceId] " &
                    "INNER JOIN dbo.[PalletCardFormat] ON [dbo].[TemplateGraderSetup].[PalletCardFormatId] = dbo.[PalletCardFormat].[PalletCardFormatId] " &
                    "INNER JOIN dbo.[Market] ON [dbo].[TemplateGraderSetup].[MarketId] = dbo.[Market].[MarketId]"
                sqlGroupBy = ""

                Dim palletcardcolumns = ""
                Dim marketcolumns = ""

                ' CreateStockByPallet adds the pallet card columns, and IncludeMarketOnPackrun
                ' adds the market column, to the select built below.
                Dim reg = Registry.AppReg(Me.SysArgs)
                If reg.CreateStockByPallet Then
                    palletcardcolumns = ", [dbo].[TemplateGraderSetup].PrintPalletCards AS [Print Pallet Cards], " &
                    "[dbo].[TemplateGraderSetup].PrintPackLabels AS [Print Pack Labels], " &
                   "[dbo].[PalletCardFormat].PalletCardFormatDescription AS [Pallet Card Format]"
                End If

                If reg.IncludeMarketOnPackrun Then
                    marketcolumns = ", [dbo].[Market].MarketDescription AS [Market]"
                End If

                ' Pallet format and market use LEFT OUTER JOIN, so rows without a match still
                ' appear with empty descriptions. The INNER JOINs through
                ' TemplateGraderSetupToGrader give one row per linked grader: a setup linked to
                ' two graders appears twice, and one with no links does not appear.
                sqlSelect = "SELECT [dbo].[TemplateGraderSetup].TemplateGraderSetupId AS [ID], [dbo].[TemplateGraderSetup].TemplateGraderSetupCode AS [Code], [dbo].[TemplateGraderSetup].TemplateGraderSetupName AS [Name], " &
                    "[dbo].[Produce].ProduceId, " &
                    "[dbo].[Produce].ProduceDescription AS [Produce], " &
                    "[dbo].[Variety].VarietyId, " &
                    "[dbo].[Variety].VarietyDescription AS [Variety], " &
                    "[dbo].[Facility].FacilityId, " &
                    "[dbo].[Facility].FacilityDescription AS [Facility], " &
                    "[dbo].[TemplateGraderSetup].DeletedDate AS [Deleted Date], " &
                    "[dbo].[TemplateGraderSetup].ConcurTimeStamp AS [Concur Time Stamp], " &
                    "[dbo].[Grader].GraderId, " &
                    "[dbo].[Grader].GraderCode AS [Grader]" &
                    palletcardcolumns & marketcolumns &
                    " FROM [dbo].[TemplateGraderSetup] " &
                    " INNER JOIN dbo.[Variety] ON [dbo].[TemplateGraderSetup].[VarietyId] = dbo.[Variety].[VarietyId] " &
                    "INNER JOIN dbo.[Facility] ON [dbo].[TemplateGraderSetup].[FacilityId] = dbo.[Facility].[FacilityId] " &
                    "INNER JOIN dbo.[Produce] ON [dbo].[TemplateGraderSetup].[ProduceID] = dbo.[Produce].[ProduceId] " &
                    "LEFT OUTER JOIN PalletCardFormat ON TemplateGraderSetup.PalletCardFormatId = PalletCardFormat.PalletCardFormatId " &
                    "LEFT OUTER JOIN Market ON TemplateGraderSetup.MarketId = Market.MarketId " &
                    "INNER JOIN TemplateGraderSetupToGrader ON TemplateGraderSetup.TemplateGraderSetupId = TemplateGraderSetupToGrader.TemplateGraderSetupId " &
                    "INNER JOIN Grader ON Grader.GraderId = TemplateGraderSetupToGrader.GraderId "

            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        sqlWhere = CreateWhereFromArrayList(filterArgs)

        ' A GraderId filter is written against this table. The Replace points it at the joined
        ' link table, which holds that column.
        sqlWhere = sqlWhere.Replace("[TemplateGraderSetup].[GraderId]", "[TemplateGraderSetupToGrader].[GraderId]")
        Return FetchList(filterArgs, sqlSelect, sqlWhere, orderBySql, sqlGroupBy)
    End Function

    ''' <summary>
    ''' Locally every fetchName throws SystemException, because the inner Select has only Case Else.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.CoolBlue, ISystemArguments.ClientTypeIndex.Mobile
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New System.SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Locally every methodName returns False, with the reason in errmsg.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        ' this function is used to perform a user defined operation per implementory.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.CoolBlue, ISystemArguments.ClientTypeIndex.Mobile
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
                        Return False
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Same split as the string overload: remote clients pass the DataSet to the provider, and
    ''' locally every fetchName returns False with a message.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        ' this function is used to update or insert a dataset with multiple tables where changes needs to be captured.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.CoolBlue, ISystemArguments.ClientTypeIndex.Mobile
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
                        Return False
                End Select
        End Select
    End Function
    ''' <summary>
    ''' Passes Nothing as the filter, so CreateCommand receives no filter object.
    ''' </summary>
    Public Function ListAsTemplateGraderSetups() As List(Of TemplateGraderSetup)
        Return ListAsTemplateGraderSetups(Nothing)
    End Function
    ''' <summary>
    ''' Same load as TemplateGraderSetups, but returns the List itself instead of an IQueryable.
    ''' </summary>
    Private Function ListAsTemplateGraderSetups(ByVal filterArgs As IFilterArguments) As List(Of TemplateGraderSetup)
        Dim objectList As List(Of TemplateGraderSetup) = New List(Of TemplateGraderSetup)
        Dim resultTable As DataTable
        Dim record As TemplateGraderSetup
        Dim sqlSelect As String = "SELECT " &
            " TemplateGraderSetupId, TemplateGraderSetupCode, TemplateGraderSetupName, VarietyId, FacilityId, ProduceID, DeletedDate, CreatedDateTime, ConcurTimeStamp, PrintPalletCards, PrintPackLabels, PalletCardFormatId, MarketId " &
            "FROM " & TABLE_NAME
        Dim sqlOrderBy As String = String.Empty
        Using dbCommand As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlOrderBy)
            resultTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using


        For Each row As DataRow In resultTable.Rows
            record = New TemplateGraderSetup(mSysArgs, mDbTransaction)
            record.OpenRecordByDataRow(row)
            objectList.Add(record)
        Next
        Return objectList
    End Function

    ''' <summary>
    ''' Each By-column helper combines DeletedDate("&gt;=") = deletedDate with an "=" filter on its
    ''' column, then reuses the general list, data-table, combo or count method. For example,
    ''' ListAsDataTableByVarietyId(12, d) filters on VarietyId = 12 and DeletedDate &gt;= d.
    ''' </summary>
    Public Function TemplateGraderSetupsByVarietyId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of TemplateGraderSetup)
        Dim filterArgs As IFilterArguments = New FilterArguments
        With CType(filterArgs, FilterArguments)
            .DeletedDate(">=") = deletedDate
            .VarietyId = value
        End With
        Return TemplateGraderSetups(filterArgs)
    End Function
    Public Overloads Function ListAsDataTableByVarietyId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As IFilterArguments = New FilterArguments
        With CType(filterArgs, FilterArguments)
            .DeletedDate(">=") = deletedDate
            .VarietyId = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsTemplateGraderSetupsByVarietyId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of TemplateGraderSetup)
        Dim filterArgs As IFilterArguments = New FilterArguments
        With CType(filterArgs, FilterArguments)
            .DeletedDate(">=") = deletedDate
            .VarietyId = value
        End With
        Return ListAsTemplateGraderSetups(filterArgs)
    End Function
    Public Function FetchListForComboControlByVarietyId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As IFilterArguments = New FilterArguments
        With CType(filterArgs, FilterArguments)
            .DeletedDate(">=") = deletedDate
            .VarietyId = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function
    Public Function TemplateGraderSetupsByFacilityId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of TemplateGraderSetup)
        Dim filterArgs As IFilterArguments = New FilterArguments
        With CType(filterArgs, FilterArguments)
            .DeletedDate(">=") = deletedDate
            .FacilityId = value
        End With
        Return TemplateGraderSetups(filterArgs)
    End Function
    Public Overloads Function ListAsDataTableByFacilityId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As IFilterArguments = New FilterArguments
        With CType(filterArgs, FilterArguments)
            .DeletedDate(">=") = deletedDate
            .FacilityId = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsTemplateGraderSetupsByFacilityId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of TemplateGraderSetup)
        Dim filterArgs As IFilterArguments = New FilterArguments
        With CType(filterArgs, FilterArguments)
            .DeletedDate(">=") = deletedDate
            .FacilityId = value
        End With
        Return ListAsTemplateGraderSetups(filterArgs)
    End Function
    Public Function FetchListForComboControlByFacilityId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As IFilterArguments = New FilterArguments
        With CType(filterArgs, FilterArguments)
            .DeletedDate(">=") = deletedDate
            .FacilityId = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function
    Public Function TemplateGraderSetupsByProduceId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of TemplateGraderSetup)
        Dim filterArgs As IFilterArguments = New FilterArguments
        With CType(filterArgs, FilterArguments)
            .DeletedDate(">=") = deletedDate
            .ProduceId = value
        End With
        Return TemplateGraderSetups(filterArgs)
    End Function
    Public Overloads Function ListAsDataTableByProduceId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As IFilterArguments = New FilterArguments
        With CType(filterArgs, FilterArguments)
            .DeletedDate(">=") = deletedDate
            .ProduceId = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsTemplateGraderSetupsByProduceId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of TemplateGraderSetup)
        Dim filterArgs As IFilterArguments = New FilterArguments
        With CType(filterArgs, FilterArguments)
            .DeletedDate(">=") = deletedDate
            .ProduceId = value
        End With
        Return ListAsTemplateGraderSetups(filterArgs)
    End Function
    Public Function FetchListForComboControlByProduceId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As IFilterArguments = New FilterArguments
        With CType(filterArgs, FilterArguments)
            .DeletedDate(">=") = deletedDate
            .ProduceId = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function
    ''' <summary>
    ''' Date-only variant that sets just the DeletedDate &gt;= value filter.
    ''' </summary>
    Public Function TemplateGraderSetupsByDeletedDate(ByVal value As Date) As IQueryable(Of TemplateGraderSetup)
        Dim filterArgs As IFilterArguments = New FilterArguments
        With CType(filterArgs, FilterArguments)
            .DeletedDate(">=") = value
        End With
        Return TemplateGraderSetups(filterArgs)
    End Function
    Public Overloads Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As IFilterArguments = New FilterArguments
        With CType(filterArgs, FilterArguments)
            .DeletedDate(">=") = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsTemplateGraderSetupsByDeletedDate(ByVal value As Date) As List(Of TemplateGraderSetup)
        Dim filterArgs As IFilterArguments = New FilterArguments
        With CType(filterArgs, FilterArguments)
            .DeletedDate(">=") = value
        End With
        Return ListAsTemplateGraderSetups(filterArgs)
    End Function
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As IFilterArguments = New FilterArguments
        With CType(filterArgs, FilterArguments)
            .DeletedDate(">=") = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function
    Public Function TemplateGraderSetupsByPalletCardFormatId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of TemplateGraderSetup)
        Dim filterArgs As IFilterArguments = New FilterArguments
        With CType(filterArgs, FilterArguments)
            .DeletedDate(">=") = deletedDate
            .PalletCardFormatId = value
        End With
        Return TemplateGraderSetups(filterArgs)
    End Function
    Public Overloads Function ListAsDataTableByPalletCardFormatId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As IFilterArguments = New FilterArguments
        With CType(filterArgs, FilterArguments)
            .DeletedDate(">=") = deletedDate
            .PalletCardFormatId = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsTemplateGraderSetupsByPalletCardFormatId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of TemplateGraderSetup)
        Dim filterArgs As IFilterArguments = New FilterArguments
        With CType(filterArgs, FilterArguments)
            .DeletedDate(">=") = deletedDate
            .PalletCardFormatId = value
        End With
        Return ListAsTemplateGraderSetups(filterArgs)
    End Function
    Public Function FetchListForComboControlByPalletCardFormatId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As IFilterArguments = New FilterArguments
        With CType(filterArgs, FilterArguments)
            .DeletedDate(">=") = deletedDate
            .PalletCardFormatId = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function
    Public Function TemplateGraderSetupsByMarketId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of TemplateGraderSetup)
        Dim filterArgs As IFilterArguments = New FilterArguments
        With CType(filterArgs, FilterArguments)
            .DeletedDate(">=") = deletedDate
            .MarketId = value
        End With
        Return TemplateGraderSetups(filterArgs)
    End Function
    Public Overloads Function ListAsDataTableByMarketId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As IFilterArguments = New FilterArguments
        With CType(filterArgs, FilterArguments)
            .DeletedDate(">=") = deletedDate
            .MarketId = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsTemplateGraderSetupsByMarketId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of TemplateGraderSetup)
        Dim filterArgs As IFilterArguments = New FilterArguments
        With CType(filterArgs, FilterArguments)
            .DeletedDate(">=") = deletedDate
            .MarketId = value
        End With
        Return ListAsTemplateGraderSetups(filterArgs)
    End Function
    Public Function FetchListForComboControlByMarketId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As IFilterArguments = New FilterArguments
        With CType(filterArgs, FilterArguments)
            .DeletedDate(">=") = deletedDate
            .MarketId = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function
    ''' <summary>
    ''' Counts through the base RecordCount with the same two filters as the matching list helper.
    ''' </summary>
    Public Function RecordCountByVarietyId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As IFilterArguments = New FilterArguments
        With CType(filterArgs, FilterArguments)
            .DeletedDate(">=") = deletedDate
            .VarietyId = value
        End With
        Return RecordCount(filterArgs)
    End Function
    Public Function RecordCountByFacilityId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As IFilterArguments = New FilterArguments
        With CType(filterArgs, FilterArguments)
            .DeletedDate(">=") = deletedDate
            .FacilityId = value
        End With
        Return RecordCount(filterArgs)
    End Function
    Public Function RecordCountByProduceId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As IFilterArguments = New FilterArguments
        With CType(filterArgs, FilterArguments)
            .DeletedDate(">=") = deletedDate
            .ProduceId = value
        End With
        Return RecordCount(filterArgs)
    End Function
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As IFilterArguments = New FilterArguments
        With CType(filterArgs, FilterArguments)
            .DeletedDate(">=") = value
        End With
        Return RecordCount(filterArgs)
    End Function
    Public Function RecordCountByPalletCardFormatId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As IFilterArguments = New FilterArguments
        With CType(filterArgs, FilterArguments)
            .DeletedDate(">=") = deletedDate
            .PalletCardFormatId = value
        End With
        Return RecordCount(filterArgs)
    End Function
    Public Function RecordCountByMarketId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As IFilterArguments = New FilterArguments
        With CType(filterArgs, FilterArguments)
            .DeletedDate(">=") = deletedDate
            .MarketId = value
        End With
        Return RecordCount(filterArgs)
    End Function
#End Region

#Region " Constructors "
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

    ''' <summary>
    ''' Runs the base setup first, then sets the class text used in messages and marks the class as
    ''' using DeletedDate.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub
#End Region

#Region " Record Data "
    ''' <summary>
    ''' Returns the full-column SELECT text kept in FieldNames.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

    ''' <summary>
    ''' The getter converts mDataRow to a dictionary. The setter creates a row if none exists,
    ''' copies the dictionary in, then derives state: OldId from the key, new when the key is 0,
    ''' deleted when DeletedDate is not the empty value. Example: a dictionary with key 14 gives
    ''' OldId 14 and not new, so the next save is an UPDATE with WhereId 14.
    ''' </summary>
    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then
                NewData()
            End If
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID
            mbIsNew = CInt(mDataRow("TemplateGraderSetupId")) = 0
            RecordIsDeleted = Not (DeletedDate = Constants.EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' Defines the row schema and its defaults: key 0, blank code and name, -1 for VarietyId,
    ''' FacilityId, ProduceID and PalletCardFormatId, 0 for MarketId, the empty date for
    ''' DeletedDate, and False for both print flags. CreatedDateTime has no default, so a fresh row
    ''' holds DBNull there and the property returns Nothing.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable()
        With mDataTable
            Dim column As New DataColumn("TemplateGraderSetupId", GetType(Integer))
            column.DefaultValue = 0
            .Columns.Add(column)
            column = New DataColumn("TemplateGraderSetupCode", GetType(String))
            column.DefaultValue = ""
            .Columns.Add(column)
            column = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
            column.DefaultValue = ""
            .Columns.Add(column)
            column = New DataColumn("VarietyId", GetType(Integer))
            column.DefaultValue = -1
            .Columns.Add(column)
            column = New DataColumn("FacilityId", GetType(Integer))
            column.DefaultValue = -1
            .Columns.Add(column)
            column = New DataColumn("ProduceID", GetType(Integer))
            column.DefaultValue = -1
            .Columns.Add(column)
            column = New DataColumn("DeletedDate", GetType(Date))
            column.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(column)
            column = New DataColumn("CreatedDateTime", GetType(Date))
            .Columns.Add(column)
            column = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            column.DefaultValue = Nothing
            .Columns.Add(column)
            column = New DataColumn("PrintPalletCards", GetType(Boolean))
            column.DefaultValue = False
            .Columns.Add(column)
            column = New DataColumn("PrintPackLabels", GetType(Boolean))
            column.DefaultValue = False
            .Columns.Add(column)
            column = New DataColumn("PalletCardFormatId", GetType(Integer))
            column.DefaultValue = -1
            .Columns.Add(column)
            column = New DataColumn("MarketId", GetType(Integer))
            column.DefaultValue = 0
            .Columns.Add(column)
        End With
    End Sub
#End Region

#Region " Graders And Pack Jobs "
    Public Function GetGraderDescriptions() As String
        Return String.Join(",", TemplateGraderSetupToGraders.Select(Function(t) t.Grader.GraderDescription))
    End Function

    ''' <summary>
    ''' For each pack job, sets GraderId, clears its grader setup and saves, stopping at the first
    ''' failure. With multiple graders off, the first id is used, and 0 becomes -1; an empty
    ''' graderIds also gives 0 through FirstOrDefault. With multiple graders on, GraderId is set to
    ''' -1. An empty affectedPackJobs returns Success.
    ''' </summary>
    Public Function UpdateTemplatePackjobGraders(ByVal graderIds As IEnumerable(Of Integer), ByVal affectedPackJobs As IEnumerable(Of TemplatePackJob), ByVal enableMultipleGraders As Boolean) As IMethodResult
        Dim updateResult As IMethodResult = New MethodResult(IMethodResult.MethodResultStatus.Success)
        For Each packJob As TemplatePackJob In affectedPackJobs
            If Not enableMultipleGraders Then
                packJob.GraderId = If(graderIds.FirstOrDefault() = 0, -1, graderIds.FirstOrDefault())
            Else
                packJob.GraderId = -1
            End If
            updateResult = packJob.ClearGraderSetup()
            If updateResult.Result <> IMethodResult.MethodResultStatus.Success Then Return updateResult
            updateResult = packJob.SaveRecord()
            If updateResult.Result <> IMethodResult.MethodResultStatus.Success Then Return updateResult
        Next
        Return updateResult
    End Function

    ''' <summary>
    ''' Remote client types ask DalvaVanProvider. Locally no dependency checks are run here, and only
    ''' messages already on checkResult can block the delete.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim checkResult As New MethodResult(IMethodResult.MethodResultStatus.ValidationError)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.CoolBlue, ISystemArguments.ClientTypeIndex.Mobile
                With checkResult
                    If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, .ErrorMessage, .WarningMessage, ignoreWarnings) Then
                        .Result = IMethodResult.MethodResultStatus.Success
                    Else
                        .Result = IMethodResult.MethodResultStatus.ValidationError
                    End If
                End With
                Return checkResult
            Case Else
                Dim objectName As String = ClassNameAsWords
                ' Errors are checked before ignoreWarnings, so they block even when warnings are
                ' ignored; warnings block only when not ignored.
                If Len(checkResult.ErrorMessage) > 0 Then Return checkResult
                If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                If Len(checkResult.WarningMessage) > 0 Then Return checkResult
                checkResult.Result = IMethodResult.MethodResultStatus.Success
                Return checkResult
        End Select
    End Function

    ''' <summary>
    ''' Builds a new list on every read, using the current ID and Now as the cut-off. ValidateRecord
    ''' reads it several times.
    ''' </summary>
    Public ReadOnly Property TemplatePackJobs As List(Of TemplatePackJob)
        Get
            Dim thischild = New TemplatePackJob(mSysArgs, mDbTransaction)
            Return thischild.ListAsTemplatePackJobsByTemplateGraderSetupId(CInt(ID), Now)
        End Get
    End Property

    ''' <summary>
    ''' Projects grader ids from the link list that TemplateGraderSetupToGraders fetches when this
    ''' property is read.
    ''' </summary>
    Public ReadOnly Property GraderIds As IEnumerable(Of Integer)
        Get
            Return TemplateGraderSetupToGraders.Select(Function(t) t.GraderId)
        End Get
    End Property
#End Region

End Class
