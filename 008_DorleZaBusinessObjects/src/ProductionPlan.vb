' Models one production plan record and everything needed to load, validate, save, delete and list
' it, with the record's values held in the single DataRow mDataRow that every field property reads
' and writes. A save runs ValidateRecord and ValidateRecordUsingDatabase, then an INSERT or UPDATE
' built from CreateInsertDbCommand or CreateUpdateDbCommand and
' SaveRecordDbCommandCreateAddParameters, and afterwards brings the grader link rows in line with
' GraderIds. Deletion removes request lines, grader links and order-line links before the plan
' itself, and ReActivateRecord restores them in the same groups. For Web and SecureWeb clients
' most operations skip the local SQL and are handed to mSysArgs.DalvaVanProvider. The nested
' FilterArguments class builds the filters that the listing, counting and delete helpers pass to
' the Data layer, and FieldNames supplies the column names they all share.
Imports System.Text
Imports System.Data.Common
Imports DorleZa.RegistryWrappers
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Runtime.Serialization
Imports System.Data
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel
Imports System.Reflection

''' <summary>
''' Each instance holds one record at a time. OldId keeps the key that the record was loaded or last
''' saved with, and UPDATE statements target that key. mbIsNew decides whether a save inserts or
''' updates. Helper instances created inside the class are given mSysArgs and mDbTransaction so that
''' their work joins the caller's transaction.
''' </summary>
<DataContract()>
Public Class ProductionPlan
    Inherits BaseBusinessClass

    ''' <summary>
    ''' Gives generic callers this class's own FilterArguments. Its constructor adds the default
    ''' deleted-date parameter, so callers that build filters through this method get the same
    ''' starting filter as the helpers in this class.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Translates a property, as met in a filter expression, into its table column. For example, a
    ''' member named "ID" gives FieldNames.Id, which is "ProductionPlanId", and a member named
    ''' "PackingDate" gives "PackingDate". Only the twelve listed names are mapped.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String

        Select Case m.Name
            Case "ID"
                Return ProductionPlan.FieldNames.Id
            Case "ProductionPlanNumber"
                Return ProductionPlan.FieldNames.ProductionPlanNumber
            Case "PackingDate"
                Return ProductionPlan.FieldNames.PackingDate
            Case "VarietyId"
                Return ProductionPlan.FieldNames.VarietyId
            Case "FacilityId"
                Return ProductionPlan.FieldNames.FacilityId
            Case "ProduceId"
                Return ProductionPlan.FieldNames.ProduceId
            Case "DeletedDate"
                Return ProductionPlan.FieldNames.DeletedDate
            Case "PackrunTypeId"
                Return ProductionPlan.FieldNames.PackrunTypeId
            Case "CreatedDateTime"
                Return ProductionPlan.FieldNames.CreatedDateTime
            Case "ConcurTimeStamp"
                Return ProductionPlan.FieldNames.ConcurTimeStamp
            Case "ScheduleSortOrder"
                Return ProductionPlan.FieldNames.ScheduleSortOrder
            Case "ValidateHarvestDate"
                Return ProductionPlan.FieldNames.ValidateHarvestDate
            ' Any other member throws, including the navigation properties Variety, Facility,
            ' Produce and PackrunType and the GraderIds collection, so none of these can appear in
            ' filter expressions.
            Case Else
                Throw New NotSupportedException("Using the property '" + m.Name + "' in filter expressions is not supported.")
        End Select

    End Function
    ''' <summary>
    ''' Holds the complete set of grader ids wanted after the next save. It stays Nothing until
    ''' GraderIds is assigned, so a save that never assigned it leaves the links alone.
    ''' </summary>
    Private Property GraderIdsNew As IEnumerable(Of Integer)

    ''' <summary>
    ''' The getter always reflects the grader links already stored, not a value assigned earlier.
    ''' The setter only records the wanted set in GraderIdsNew, and SaveRecord and HasChanges later
    ''' compare the two. So reading GraderIds straight after setting it still returns the old links
    ''' until a local save has run.
    ''' </summary>
    Public Property GraderIds As IEnumerable(Of Integer)
        Get
            ' Each use of ProductionPlanToGraders builds a new list through a new
            ' ProductionPlanToGrader object, so this getter fetches the links twice when any
            ' exist. With no links it returns an empty list rather than an empty projection.
            If Me.ProductionPlanToGraders.Count = 0 Then
                Return New List(Of Integer)
            End If

            ' The projection is deferred, but it runs over a list that has already been fetched.
            ' Enumerating it again later, as SaveRecord does after writing new links, repeats the
            ' projection over that same captured list and does not fetch again.
            Return Me.ProductionPlanToGraders.Select(Function(p) p.GraderId)
        End Get
        Set(value As IEnumerable(Of Integer))
            GraderIdsNew = value
        End Set
    End Property

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property


    ''' <summary>
    ''' Returns UniqueDescription, so a plan shows up in lists and debug output as its plan number
    ''' alone.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            ' The builder starts empty, so the result is only the plan number text; for example,
            ' plan number "1042" gives "1042".
            Dim sb As StringBuilder = New StringBuilder

            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(ProductionPlanNumber)

            Return sb.ToString()
        End Get
    End Property

    ''' <summary>
    ''' FindMember and DisplayMember both name the plan number column, while ValueMember and
    ''' PrimaryKeyFieldName both name ProductionPlanId. Combo and find controls therefore show the
    ''' number and hand back the id.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return ProductionPlan.DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return ProductionPlan.FieldNames.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return ProductionPlan.FieldNames.Id
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return ProductionPlan.DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated()
        End Get
    End Property

    ''' <summary>
    ''' A DBNull key reads as 0. OpenRecord rejects 0, and the RecordData setter treats an Id of 0
    ''' as a new record. Assigning Nothing or DBNull stores DBNull, which then reads back as 0.
    ''' FieldNames.Id and FieldNames.ProductionPlanId name the same column.
    ''' </summary>
    Public Overrides Property ID As Object
        Get
            If IsDBNull(mDataRow(FieldNames.ProductionPlanId)) Then Return 0
            Return mDataRow(FieldNames.ProductionPlanId)

        End Get
        Set(value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow(FieldNames.ProductionPlanId) = DBNull.Value
            Else
                mDataRow(FieldNames.ProductionPlanId) = value
            End If

        End Set
    End Property

    ''' <summary>
    ''' The value is stored under DISPLAY_FIELDNAME, which holds the same text as
    ''' FieldNames.ProductionPlanNumber. The setter trims surrounding spaces, so "  1042 " is stored
    ''' as "1042". That trimmed value is what ValidateRecordUsingDatabase compares when it looks for
    ''' duplicate numbers.
    ''' </summary>
    <DisplayName("Production Plan Number")>
    <RadPropertyKey("[dbo].[ProductionPlan]", FieldNames.ProductionPlanNumber)>
    <StringLength(8)>
    <Required(ErrorMessage:="Production Plan Number is required")>
    Public Property ProductionPlanNumber As String
        Get
            Return mDataRow(ProductionPlan.DISPLAY_FIELDNAME)
        End Get
        Set(value As String)
            mDataRow(ProductionPlan.DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' mDataTableInit gives this column the default Constants.EmptyDateValue, and ValidateRecord
    ''' treats that value as "not specified". The value is sent to the database as DbType.DateTime,
    ''' including its time part.
    ''' </summary>
    <DisplayName("Packing Date")>
    <RadPropertyKey("[dbo].[ProductionPlan]", FieldNames.PackingDate)>
    <RadListFilter(True, RadFilterType.EqualTo)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    <Required(ErrorMessage:="Packing Date is required")>
    Public Property PackingDate As Date
        Get
            Return mDataRow(FieldNames.PackingDate)
        End Get
        Set(value As Date)
            mDataRow(FieldNames.PackingDate) = value
        End Set
    End Property

    ''' <summary>
    ''' The column default in mDataTableInit is -1, and SaveRecord turns 0 into -1 before saving.
    ''' ValidateRecord rejects any value of 0 or below, so a locally saved plan must name a real
    ''' variety.
    ''' </summary>
    <DisplayName("Variety")>
    <RadPropertyKey("[dbo].[ProductionPlan]", FieldNames.VarietyId)>
    <RadListFilter(True, RadFilterType.EqualTo)>
    <Required(ErrorMessage:="Variety is required")>
    <UIHint("DDLVarietys")>
    Public Property VarietyId As Integer
        Get
            Return mDataRow(FieldNames.VarietyId)
        End Get
        Set(value As Integer)
            mDataRow(FieldNames.VarietyId) = value
        End Set
    End Property

    ''' <summary>
    ''' Cached Variety object that the Variety property reuses, reloading it only when VarietyId no
    ''' longer matches its ID.
    ''' </summary>
    Dim _variety As Variety
    ''' <summary>
    ''' Loaded on demand. On first use a blank Variety is created with AddNew. After that the cached
    ''' object is reused as long as its ID equals VarietyId. A VarietyId of -1, the unset marker,
    ''' resets the cache to a blank record; any other id is opened from the database. For example,
    ''' with VarietyId 7 the first read opens record 7, and changing VarietyId to 9 causes the next
    ''' read to open 9.
    ''' </summary>
    Public ReadOnly Property Variety() As Variety
        Get
            If _variety Is Nothing Then
                _variety = New Variety(mSysArgs, mDbTransaction)
                _variety.AddNew()
            End If
            With _variety
                If CType(.ID, Integer) <> VarietyId Then
                    If VarietyId = -1 Then
                        .AddNew()
                    Else
                        Dim oRes As IMethodResult = .OpenRecord(VarietyId)
                        If oRes.Result <> IMethodResult.MethodResultStatus.Succeeded Then
                            ' The cache is cleared before throwing, so the next read starts from a
                            ' new object rather than one left half-opened. The With block still
                            ' holds the original object, so .ClassNameAsWords can be read after
                            ' the field has been set to Nothing.
                            _variety = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & oRes.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _variety
        End Get
    End Property

    ''' <summary>
    ''' FacilityId is not marked Required, and ValidateRecord does not check it. FetchList
    ''' outer-joins Facility, so a plan whose facility id has no matching row still appears there,
    ''' while the inner join in DataFetchForProductionPlanSchedule leaves it out.
    ''' </summary>
    <DisplayName("Facility")>
    <RadPropertyKey("[dbo].[ProductionPlan]", FieldNames.FacilityId)>
    <RadListFilter(True, RadFilterType.EqualTo)>
    <UIHint("DDLFacilitys")>
    Public Property FacilityId As Integer
        Get
            Return mDataRow(FieldNames.FacilityId)
        End Get
        Set(value As Integer)
            mDataRow(FieldNames.FacilityId) = value
        End Set
    End Property

    Dim _facility As Facility
    ''' <summary>
    ''' Works the same way as Variety, keyed on FacilityId: -1 gives a blank Facility, a changed id
    ''' reopens the cache, and a failed open clears the cache and throws ApplicationException.
    ''' </summary>
    Public ReadOnly Property Facility() As Facility
        Get
            If _facility Is Nothing Then
                _facility = New Facility(mSysArgs, mDbTransaction)
                _facility.AddNew()
            End If
            With _facility
                If CType(.ID, Integer) <> FacilityId Then
                    If FacilityId = -1 Then
                        .AddNew()
                    Else
                        Dim oRes As IMethodResult = .OpenRecord(FacilityId)
                        If oRes.Result <> IMethodResult.MethodResultStatus.Succeeded Then
                            _facility = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & oRes.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _facility
        End Get
    End Property

    ''' <summary>
    ''' Like VarietyId, the column default is -1, SaveRecord maps 0 to -1, and ValidateRecord
    ''' rejects values of 0 or below.
    ''' </summary>
    <DisplayName("Produce")>
    <RadPropertyKey("[dbo].[ProductionPlan]", FieldNames.ProduceId)>
    <RadListFilter(True, RadFilterType.EqualTo)>
    <Required(ErrorMessage:="Produce is required")>
    <UIHint("DDLProduces")>
    Public Property ProduceId As Integer
        Get
            Return mDataRow(FieldNames.ProduceId)
        End Get
        Set(value As Integer)
            mDataRow(FieldNames.ProduceId) = value
        End Set
    End Property

    Dim _produce As Produce
    ''' <summary>
    ''' Works the same way as Variety, keyed on ProduceId, and reloads only when ProduceId differs
    ''' from the cached object's ID.
    ''' </summary>
    Public ReadOnly Property Produce() As Produce
        Get
            If _produce Is Nothing Then
                _produce = New Produce(mSysArgs, mDbTransaction)
                _produce.AddNew()
            End If
            With _produce
                If CType(.ID, Integer) <> ProduceId Then
                    If ProduceId = -1 Then
                        .AddNew()
                    Else
                        Dim oRes As IMethodResult = .OpenRecord(ProduceId)
                        If oRes.Result <> IMethodResult.MethodResultStatus.Succeeded Then
                            _produce = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & oRes.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _produce
        End Get
    End Property

    ''' <summary>
    ''' The setter treats the zero Date value as "not deleted" and swaps in
    ''' Constants.EmptyDateValue. It also keeps RecordIsDeleted in step, so assigning
    ''' EmptyDateValue, as ReActivateRecord does, marks the record active again, and any other date
    ''' marks it deleted.
    ''' </summary>
    <DisplayName("Deleted Date")>
    <RadPropertyKey("[dbo].[ProductionPlan]", FieldNames.DeletedDate)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate As Date
        Get
            Return mDataRow(FieldNames.DeletedDate)
        End Get
        Set(value As Date)
            If value = CDate(Nothing) Then
                value = Constants.EmptyDateValue
            End If
            Me.RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow(FieldNames.DeletedDate) = value
        End Set
    End Property
    ''' <summary>
    ''' AddNew fills this from the registry's DefaultPackrunTypeId. ValidateRecord rejects only 0
    ''' here, whereas ProduceId and VarietyId are rejected for any value of 0 or below.
    ''' </summary>
    <DisplayName("Packrun Type")>
    <RadPropertyKey("[dbo].[ProductionPlan]", FieldNames.PackrunTypeId)>
    <RadListFilter(True, RadFilterType.EqualTo)>
    <Required(ErrorMessage:="Packrun Type is required")>
    <UIHint("DDLPackrunTypes")>
    Public Property PackrunTypeId As Integer
        Get
            Return mDataRow(FieldNames.PackrunTypeId)
        End Get
        Set(value As Integer)
            mDataRow(FieldNames.PackrunTypeId) = value
        End Set
    End Property

    Dim _packrunType As PackrunType
    ''' <summary>
    ''' Works the same way as Variety, keyed on PackrunTypeId, including the -1 reset and the throw
    ''' when the open fails.
    ''' </summary>
    Public ReadOnly Property PackrunType() As PackrunType
        Get
            If _packrunType Is Nothing Then
                _packrunType = New PackrunType(mSysArgs, mDbTransaction)
                _packrunType.AddNew()
            End If
            With _packrunType
                If CType(.ID, Integer) <> PackrunTypeId Then
                    If PackrunTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim oRes As IMethodResult = .OpenRecord(PackrunTypeId)
                        If oRes.Result <> IMethodResult.MethodResultStatus.Succeeded Then
                            _packrunType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & oRes.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _packrunType
        End Get
    End Property

    ''' <summary>
    ''' AddNew is the only place this column is set, to the local time. CreatedDateTime is not among
    ''' the INSERT columns, so SaveRecord does not write that value. A DBNull reads as the zero
    ''' Date. The child list properties below pass this value as their second argument.
    ''' </summary>
    <DisplayName("Created Date Time")>
    <RadPropertyKey("[dbo].[ProductionPlan]", FieldNames.CreatedDateTime)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime As DateTime
        Get
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then Return CDate(Nothing)
            Return mDataRow(FieldNames.CreatedDateTime)
        End Get
    End Property

    ''' <summary>
    ''' The value comes from the database after every save and load. On UPDATE it is sent back as an
    ''' InputOutput parameter and must still match the stored value for the WHERE clause to hit the
    ''' row. A DBNull reads as Nothing.
    ''' </summary>
    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey("[dbo].[ProductionPlan]", FieldNames.ConcurTimeStamp)>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp As Byte()
        Get
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then Return Nothing
            Return mDataRow(FieldNames.ConcurTimeStamp)
        End Get
        Set(value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property

    ''' <summary>
    ''' Gives the plan's position among the plans of one packing date on the schedule.
    ''' UpdateProductionPlansForSchedule numbers it from 1 within each date group, and
    ''' UpdateScheduleSortOrder sets it for a single plan.
    ''' </summary>
    <DisplayName("Schedule Sort Order")>
    <RadPropertyKey("[dbo].[ProductionPlan]", FieldNames.ScheduleSortOrder)>
    Public Property ScheduleSortOrder As Integer
        Get
            Return mDataRow(FieldNames.ScheduleSortOrder)
        End Get
        Set(value As Integer)
            mDataRow(FieldNames.ScheduleSortOrder) = value
        End Set
    End Property

    ''' <summary>
    ''' CreateFromTemplate copies this flag from the template, and the schedule query returns it as
    ''' a column. No other code in this class reads it.
    ''' </summary>
    <DisplayName("Validate Harvest Date")>
    <RadPropertyKey("[dbo].[ProductionPlan]", FieldNames.ValidateHarvestDate)>
    <UIHint("CheckBox")>
    Public Property ValidateHarvestDate As Boolean
        Get
            Return mDataRow(FieldNames.ValidateHarvestDate)
        End Get
        Set(value As Boolean)
            mDataRow(FieldNames.ValidateHarvestDate) = value
        End Set
    End Property


    ''' <summary>
    ''' Each access builds a new list through a new ProductionPlanRequestLine object, so repeated
    ''' reads fetch again. The second argument here is CreatedDateTime, while ReActivateChildRecords
    ''' passes a deleted date in the same position of the same method.
    ''' </summary>
    Public ReadOnly Property ProductionPlanRequestLines() As List(Of ProductionPlanRequestLine)
        Get
            Dim o As New ProductionPlanRequestLine(Me.mSysArgs, Me.mDbTransaction)
            Return o.ListAsProductionPlanRequestLinesByProductionPlanId(Me.ID, Me.CreatedDateTime)
        End Get
    End Property

    ''' <summary>
    ''' Each access builds a new list. GraderIds, HasChanges, SaveRecord, CreateTemplateLines and
    ''' the two grader text methods all read through this property, so each of them fetches the
    ''' links again.
    ''' </summary>
    Public ReadOnly Property ProductionPlanToGraders() As List(Of ProductionPlanToGrader)
        Get
            Dim o As New ProductionPlanToGrader(Me.mSysArgs, Me.mDbTransaction)
            Return o.ListAsProductionPlanToGradersByProductionPlanId(Me.ID, Me.CreatedDateTime)
        End Get
    End Property
    ''' <summary>
    ''' Each access builds a new list. CreateTemplateLines walks this list and copies only the lines
    ''' whose OrderLineId is -1.
    ''' </summary>
    Public ReadOnly Property ProductionPlanToOrderLines() As List(Of ProductionPlanToOrderLine)
        Get
            Dim o As New ProductionPlanToOrderLine(Me.mSysArgs, Me.mDbTransaction)
            Return o.ListAsProductionPlanToOrderLinesByProductionPlanId(Me.ID, Me.CreatedDateTime)
        End Get
    End Property

    ''' <summary>
    ''' Maps the grader column names that callers may use to the grader field they stand for. Names
    ''' that are not listed are left out of the result, and an input name given twice makes
    ''' Dictionary.Add throw. For example, {"Grader", "GraderId", "Packing Date"} gives {"Grader" →
    ''' "GraderCode", "GraderId" → "GraderId"}.
    ''' </summary>
    Public Function GetFieldnameLookupDictionary(fieldnames As IEnumerable(Of String)) As Dictionary(Of String, String)
        Dim lookupDictionary As Dictionary(Of String, String) = New Dictionary(Of String, String)

        For Each fieldname As String In fieldnames
            Select Case fieldname
                Case "Grader", "Grader Code", "GraderCode"
                    lookupDictionary.Add(fieldname, "GraderCode")
                Case "Grader Description", "GraderDescription"
                    lookupDictionary.Add(fieldname, "GraderDescription")
                Case "GraderId"
                    lookupDictionary.Add(fieldname, "GraderId")
            End Select
        Next

        Return lookupDictionary
    End Function

    ''' <summary>
    ''' Pairs the caller's key field name with this table's key column and its type. For example,
    ''' "PlanKey" gives ("PlanKey", "ProductionPlanId", Integer).
    ''' </summary>
    Friend Function GetKeyFieldnameMap(keyFieldName As String) As Tuple(Of String, String, Type)
        Return New Tuple(Of String, String, Type)(keyFieldName, FieldNames.Id, GetType(Integer))
    End Function

    ''' <summary>
    ''' Resets this instance to an unsaved record: mbIsNew is set, OldId is 0, RecordIsDeleted is
    ''' false, and mDataRow is replaced by the row CreateDataRow returns, so all earlier values are
    ''' dropped.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        Me.RecordIsDeleted = False

        mDataRow = CreateDataRow()

        mDataRow(FieldNames.CreatedDateTime) = Date.Now
        mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue

        ' The placeholder number marks the record as still needing a real number. SaveRecord
        ' replaces it with the registry's next free increment after validation passes. The packrun
        ' type comes from the registry, so callers only set it when they need a different value.
        ProductionPlanNumber = NewProductionPlanNumber
        PackrunTypeId = Registry.AppReg(mSysArgs).DefaultPackrunTypeId
    End Sub

    ''' <summary>
    ''' Keeps every field value but clears the identity, so the next SaveRecord inserts a copy.
    ''' Unless ProductionPlanNumber is changed first, the uniqueness check in
    ''' ValidateRecordUsingDatabase compares the copy's number against records with any other Id and
    ''' can match the source record. On insert the timestamp parameter is output only, so the copied
    ''' timestamp is never sent.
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
    ''' A DBNull key returns False straight away without running a query. Any other value becomes an
    ''' equality filter on ProductionPlanId.
    ''' </summary>
    Public Overrides Function RecordExists(value As Object) As Boolean
        If IsDBNull(value) Then Return False

        Dim f As New FilterArguments

        With f
            .ClearFilterParameters()
            .Id("=") = value
        End With

        Return RecordExists(f)
    End Function

    ''' <summary>
    ''' A new ProductionPlan supplies an empty row shaped by its own mDataTable. The base method
    ''' receives the caller's row, that empty row and all twelve field names from
    ''' FieldNames.ToArray.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        Dim o As New ProductionPlan(Me.mSysArgs, Me.mDbTransaction)
        Dim newDataRow As DataRow = o.mDataTable.NewRow
        MyBase.InitDataRow(dataRow, newDataRow, ProductionPlan.FieldNames.ToArray)
    End Sub

    Public Function GetIdByCode(value As String) As Integer

        Return MyBase.GetIdByCode(Of Integer)(value)

    End Function

    ''' <summary>
    ''' Returns the twelve column names, with ProductionPlanId first and in the same order as
    ''' OpenRecordSelect.
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()

        Return ProductionPlan.FieldNames.ToArray

    End Function

    ''' <summary>
    ''' CInt turns Nothing into 0, so both Nothing and 0 are rejected as InvalidData without a
    ''' query. A DBNull argument makes CInt throw InvalidCastException. A numeric string such as
    ''' "12" is accepted and used as the filter value.
    ''' </summary>
    Public Overrides Function OpenRecord(value As Object) As IMethodResult
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.InvalidData, "Unable to open record where Id has not been specified.")
        End If
        Dim f As New FilterArguments
        With f
            .ClearFilterParameters()
            .Id("=") = value
        End With
        Return OpenRecordByFilterArguments(f)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function


    ''' <summary>
    ''' Loads the record whose number equals the argument. Unlike the property setter, the argument
    ''' is not trimmed before it is compared.
    ''' </summary>
    Public Function OpenRecordByProductionPlanNumber(productionPlanNumber As String) As IMethodResult
        Dim f As New FilterArguments
        With f
            .ClearFilterParameters()
            .ProductionPlanNumber("=") = productionPlanNumber
        End With
        Return OpenRecordByFilterArguments(f)
    End Function

    ''' <summary>
    ''' Uses the same filter as OpenRecordByProductionPlanNumber but only reports whether a match
    ''' exists.
    ''' </summary>
    Public Function RecordExistsForProductionPlanNumber(productionPlanNumber As String) As Boolean
        Dim f As New FilterArguments
        With f
            .ClearFilterParameters()
            .ProductionPlanNumber("=") = productionPlanNumber
        End With
        Return RecordExists(f)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult

        Return MyBase.SaveRecord()

    End Function

    ''' <summary>
    ''' Performs the save. The steps are: choose Insert or Update, turn 0 ids into -1, hand off to
    ''' the web provider if needed, validate, stop early when nothing changed, assign a number if
    ''' needed, run the SQL, refresh the key and timestamp, audit and broadcast, and finally sync
    ''' grader links. Every failure is returned as a MethodResult rather than thrown, apart from
    ''' exceptions raised before the Try block, such as those from validation.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult

        Dim oMethRes As IMethodResult = New MethodResult
        Dim action As IObjectEvents.zalbeRexAction

        ' The action is fixed before mbIsNew is cleared further down, so the audit and the
        ' broadcast still report an insert for a new record.
        If mbIsNew Then
            action = IObjectEvents.zalbeRexAction.Insert
        Else
            action = IObjectEvents.zalbeRexAction.Update
        End If

        ' Unset ids become -1, matching the column default. ValidateRecord then rejects them, so a
        ' local save cannot store a plan without a produce or variety. Web clients receive the -1
        ' values as they are.
        If Me.ProduceId = 0 Then
            Me.ProduceId = -1
        End If
        If Me.VarietyId = 0 Then
            Me.VarietyId = -1
        End If

        ' Web and SecureWeb clients hand the entire save to DalvaVanProvider. Local validation,
        ' plan numbering and grader link synchronisation below do not run for them.
        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web,
                 ISystemArguments.ClientTypeIndex.SecureWeb

                ' On success the broadcast uses Me.ID as it stands after the provider call. Any
                ' provider failure is reported as SqlError.
                Dim oMethRes2 As MethodResult = New MethodResult
                If Me.mSysArgs.DalvaVanProvider.SaveRecordData(Me, oMethRes2.ErrorMessage) Then
                    If broadCastEvents Then
                        Me.Broadcast(action, Me.ID)
                    End If

                    oMethRes2.Result = IMethodResult.MethodResultStatus.Succeeded
                Else
                    oMethRes2.Result = IMethodResult.MethodResultStatus.SqlError
                End If
                Return oMethRes2
            Case Else
        End Select

        ' Cleared here and set again only when the UPDATE affects no rows, so callers can test it
        ' after each save.
        Me.ReOpenRequired = False

        ' Field-level and database checks go into the same list. Any entry stops the save before a
        ' number is assigned or SQL is run, and the caller receives the full list of problems.
        Dim validateResults As List(Of Torvovia.Interfaces.IValidateRecordResult) = ValidateRecord()

        ValidateRecordUsingDatabase(validateResults)

        If validateResults.Count > 0 Then
            Return New MethodResult(validateResults)
        End If

        ' HasChanges is true when only the pending grader set differs, so a save that changes
        ' nothing but the graders still reaches the SQL and the grader sync.
        If Me.HasChanges = False Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Succeeded)
        End If


        ' For example, if the registry's next free increment is 1042, the plan gets "1042" and the
        ' registry moves on to 1043, both on mDbTransaction. Once replaced, the placeholder is
        ' gone from the row, so retrying a failed save keeps this number rather than drawing a new
        ' one.
        If ProductionPlanNumber = NewProductionPlanNumber Then
            Me.ProductionPlanNumber = Registry.AppReg(Me.mSysArgs, Me.mDbTransaction).ProductionPlanNumberNextFreeIncrement.ToString()
            Registry.AppReg(Me.mSysArgs, Me.mDbTransaction).ProductionPlanNumberNextFreeIncrement += 1
        End If

        Try

            ' The command is an INSERT when mbIsNew is set and an UPDATE otherwise. The parameters
            ' are added to match either form.
            Dim dbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
            Dim iRows As Integer = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)

            ' No affected rows means the WHERE on ProductionPlanId and ConcurTimeStamp matched
            ' nothing, so the stored row was removed or changed after this copy was read.
            ' ReOpenRequired tells the caller to reload. The grader links are left untouched in
            ' this case.
            If iRows = 0 Then

                Me.ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.NoRecordsAffeceted)

            Else
                If Me.mbIsNew Then
                    ' A new record takes its key from the ReturnId output that the INSERT fills
                    ' from SCOPE_IDENTITY.
                    mDataRow(FieldNames.Id) = CType(mDb.GetParameterValue(dbCommand, "ReturnId"), Integer)
                End If
                If "ConcurTimeStamp".Length > 0 Then
                    ' The stored timestamp is copied back after every successful write, so the
                    ' next UPDATE's WHERE clause and IsTimeStampCurrent compare against the
                    ' current value.
                    mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(dbCommand, "ConcurTimeStamp")
                End If

                ' The audit is written before AcceptChanges, while the row still carries its
                ' pending changes and mbIsNew still reflects the operation.
                SaveRecordAudit(action)

                mDataRow.AcceptChanges()
                ' OldId now holds the saved key, so later updates and timestamp checks target this
                ' row.
                OldId = Me.ID
                mbIsNew = False

                ' The broadcast goes out before the grader links are written, so listeners see the
                ' plan before its grader changes.
                If broadCastEvents Then
                    Broadcast(action, Me.ID)
                End If

                ' The difference is computed from two in-memory sets. For a new record the
                ' existing set is empty. When GraderIds was never assigned, the wanted set equals
                ' the existing one and nothing is synced. For example, existing {1, 2} and wanted
                ' {2, 3} give added {3} and removed {1}. Except yields distinct values, so a
                ' wanted {3, 3} adds one link.
                Dim existingGraders As IEnumerable(Of Integer) = Me.GraderIds
                Dim selectedGraders As IEnumerable(Of Integer) = If(Me.GraderIdsNew, existingGraders)

                Dim added = selectedGraders.Except(existingGraders)
                Dim removed = existingGraders.Except(selectedGraders)
                If added.Count + removed.Count > 0 Then
                    ' Each added grader becomes a new link row for this plan. The first failure is
                    ' returned at once. The plan row and any links already written stay in place
                    ' unless the caller's transaction is rolled back.
                    For Each graderId As Integer In added
                        Dim ppg As ProductionPlanToGrader = New ProductionPlanToGrader(mSysArgs, mDbTransaction)
                        ppg.AddNew()
                        ppg.GraderId = graderId
                        ppg.ProductionPlanId = Me.ID
                        oMethRes = ppg.SaveRecord
                        If Not oMethRes.Result = IMethodResult.MethodResultStatus.Succeeded Then
                            Return oMethRes
                        End If
                    Next graderId

                    ' Removed graders are deleted by a filter on both the grader and this plan,
                    ' with EnforceDelete set on the link object. The first failure is returned at
                    ' once.
                    For Each graderId As Integer In removed
                        Dim ppg As ProductionPlanToGrader = New ProductionPlanToGrader(mSysArgs, mDbTransaction)
                        ppg.EnforceDelete = True
                        Dim f As ProductionPlanToGrader.FilterArguments = New ProductionPlanToGrader.FilterArguments
                        f.GraderId("=") = graderId
                        f.ProductionPlanId("=") = Me.ID

                        oMethRes = ppg.DeleteRecordsByFilterArguments(f, True, False)
                        If Not oMethRes.Result = IMethodResult.MethodResultStatus.Succeeded Then
                            Return oMethRes
                        End If
                    Next graderId

                End If

                ' Either the initial result or the last link save's result is marked as succeeded
                ' and returned.
                oMethRes.Result = IMethodResult.MethodResultStatus.Succeeded

            End If

        Catch ex As Exception

            ' Exceptions from the SQL, the audit, the broadcast or the grader sync all become a
            ' failed result carrying the exception, so callers must check Result rather than
            ' catch.
            oMethRes = New MethodResult("Error Saving Production Plan", ex)

        End Try

        Return oMethRes

    End Function

    ''' <summary>
    ''' Web and SecureWeb clients pass the whole checked-list update to DalvaVanProvider and get
    ''' back Succeeded or SqlError. Other clients walk the checked values and then the unchecked
    ''' values, and stop at the first result that is not Succeeded.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult

        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web,
                 ISystemArguments.ClientTypeIndex.SecureWeb

                Dim oMethRes As MethodResult = New MethodResult
                If Me.mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, oMethRes.ErrorMessage) Then
                    oMethRes.Result = IMethodResult.MethodResultStatus.Succeeded
                Else
                    oMethRes.Result = IMethodResult.MethodResultStatus.SqlError
                End If
                Return oMethRes
            Case Else
        End Select

        Dim currentParentId As Integer = CInt(parentId)

        Dim f As New FilterArguments
        With f
            For i = 0 To checkedValues.Length - 1
                Dim itemId = CInt(checkedValues(i))
                .ClearFilterParameters()
                If Not RecordExists(f) Then
                    AddNew()
                    Dim result As IMethodResult = SaveRecord(False)
                    If Not (result.Result = IMethodResult.MethodResultStatus.Succeeded) Then
                        Return result
                    End If
                End If
            Next

            ' Each unchecked id that still exists is deleted by an Id filter. EnforceDelete is set
            ' on this instance and stays set afterwards, so it also affects later DeleteRecord and
            ' DeleteChildren calls on the same object.
            For i = 0 To unCheckedValues.Length - 1
                Dim itemId = CInt(unCheckedValues(i))
                .ClearFilterParameters()
                .Id("=") = itemId
                If RecordExists(f) Then
                    EnforceDelete = True
                    Dim result As IMethodResult = DeleteRecordsByFilterArguments(f, False, True)
                    If Not (result.Result = IMethodResult.MethodResultStatus.Succeeded) Then
                        Return result
                    End If
                End If
            Next
        End With

        Return New MethodResult(IMethodResult.MethodResultStatus.Succeeded)

    End Function

    ''' <summary>
    ''' Uses the same comparison as the grader sync in SaveRecord, so a pending change in graders
    ''' alone counts as a change. Each read fetches the link rows again. If the graders match, the
    ''' base class decides.
    ''' </summary>
    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Dim existingGraders As IEnumerable(Of Integer) = Me.GraderIds
            Dim selectedGraders As IEnumerable(Of Integer) = If(Me.GraderIdsNew, existingGraders)

            Dim added = selectedGraders.Except(existingGraders)
            Dim removed = existingGraders.Except(selectedGraders)
            If added.Count + removed.Count > 0 Then
                Return True
            End If
            Return MyBase.HasChanges

        End Get
    End Property

    ''' <summary>
    ''' The choice between INSERT and UPDATE follows mbIsNew, while bIsInsert only sets the
    ''' direction of the timestamp parameter. SaveRecord passes mbIsNew for both, so the two agree.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, bIsInsert As Boolean) As DbCommand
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
    ''' Inserts the nine editable columns. ProductionPlanId, CreatedDateTime and ConcurTimeStamp are
    ''' left to the database. The trailing SELECT fills the ReturnId and ConcurTimeStamp output
    ''' parameters from the new row.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

        Dim s As New System.Text.StringBuilder

        s.Append("INSERT INTO [dbo].[ProductionPlan](" & DISPLAY_FIELDNAME)
        s.Append(", PackingDate")
        s.Append(", VarietyId")
        s.Append(", FacilityId")
        s.Append(", ProduceId")
        s.Append(", DeletedDate")
        s.Append(", PackrunTypeId")
        s.Append(", ScheduleSortOrder")
        s.Append(", ValidateHarvestDate")

        s.Append(") VALUES(")
        s.Append(" @ProductionPlanNumber")
        s.Append(", @PackingDate")
        s.Append(", @VarietyId")
        s.Append(", @FacilityId")
        s.Append(", @ProduceId")
        s.Append(", @DeletedDate")
        s.Append(", @PackrunTypeId")
        s.Append(", @ScheduleSortOrder")
        s.Append(", @ValidateHarvestDate")
        ' SCOPE_IDENTITY returns the identity created in this batch's own scope, so identities
        ' made by triggers elsewhere do not leak into ReturnId.
        s.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ProductionPlan] WHERE ProductionPlanId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(s.ToString)

    End Function

    ''' <summary>
    ''' The SET list comes from SaveRecordUpdateSQLGet. When it is empty, the statement becomes a
    ''' plain SELECT with the same WHERE clause, so nothing is written, but the trailing SELECT
    ''' still reads the current timestamp back.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

        Dim s As New System.Text.StringBuilder

        s.Append("UPDATE [dbo].[ProductionPlan] SET ")
        s.Append(SaveRecordUpdateSQLGet())
        If SaveRecordUpdateSQLGet.Length = 0 Then
            s.Clear()
            s.Append("SELECT 0 FROM [dbo].[ProductionPlan]")
        End If
        ' Matching on both key and timestamp gives optimistic concurrency. If another writer has
        ' changed the row, the UPDATE affects nothing and SaveRecord takes the ReOpenRequired
        ' path.
        s.Append(" WHERE ProductionPlanId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        s.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ProductionPlan] WHERE ProductionPlanId=@WhereId")

        Dim myDbCommand As DbCommand
        myDbCommand = myDb.GetSqlStringCommand(s.ToString)
        ' WhereId is bound to OldId, the key the record was loaded or last saved with, not to the
        ' current ID value.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)


        Return myDbCommand
    End Function

    ''' <summary>
    ''' Parameter names match the @ placeholders in both the INSERT and UPDATE text. The timestamp
    ''' parameter is added through SqlCommand, so the command from myDb must be a SqlCommand, or the
    ''' cast throws InvalidCastException.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, myDbCommand As System.Data.Common.DbCommand, bIsInsert As Boolean)

        myDb.AddInParameter(myDbCommand, "ProductionPlanNumber", DbType.String, ProductionPlanNumber)
        myDb.AddInParameter(myDbCommand, "PackingDate", DbType.DateTime, PackingDate)
        myDb.AddInParameter(myDbCommand, "VarietyId", DbType.Int32, VarietyId)
        myDb.AddInParameter(myDbCommand, "FacilityId", DbType.Int32, FacilityId)
        myDb.AddInParameter(myDbCommand, "ProduceId", DbType.Int32, ProduceId)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, "PackrunTypeId", DbType.Int32, PackrunTypeId)
        myDb.AddInParameter(myDbCommand, "ScheduleSortOrder", DbType.Int32, ScheduleSortOrder)
        myDb.AddInParameter(myDbCommand, "ValidateHarvestDate", DbType.Boolean, ValidateHarvestDate)

        Dim oParameter As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)

        ' On insert the timestamp only comes back from the database. On update the current value
        ' is sent for the WHERE match and replaced by the new one. ReturnId is an output in both
        ' cases; the UPDATE fills it from @WhereId.
        If bIsInsert Then
            oParameter.Direction = System.Data.ParameterDirection.Output
        Else
            oParameter.Direction = ParameterDirection.InputOutput
            oParameter.Value = Me.ConcurTimeStamp
        End If

        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub
    ''' <summary>
    ''' Adds database-level errors to the list built by ValidateRecord. The first check looks for
    ''' another record with the same plan number and a different Id. For a new record the Id is 0,
    ''' so any existing record with that number matches.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
        Dim f As New FilterArguments
        With f
            .ClearFilterParameters()
            .ProductionPlanNumber("=") = Me.ProductionPlanNumber
            .Id("<>") = Me.ID

            If Me.RecordCount(f) > 0 Then
                errors.Add(New ValidateRecordResult(ProductionPlan.DISPLAY_FIELDNAME, "A record with this Production Plan Number already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If

            ' A stale timestamp is reported as a validation error here, so the user sees the
            ' concurrency message before the UPDATE is even tried.
            If Not Me.IsTimeStampCurrent() Then
                errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
            End If
        End With

    End Sub

    ''' <summary>
    ''' Builds a filter on OldId and the timestamp this instance holds. The base overload decides
    ''' from it whether the stored row still carries that timestamp.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean

        If "ConcurTimeStamp".Length = 0 Then Return True

        Dim f As New FilterArguments
        With f
            .ClearFilterParameters()
            .Id("=") = Me.OldId
            .ConcurTimeStamp("=") = Me.ConcurTimeStamp

        End With

        Return Me.IsTimeStampCurrent(f)
    End Function

    ''' <summary>
    ''' Validates the key, then either hands the delete to the provider or, locally, loads the
    ''' record into this instance, checks DeleteRecordOK, deletes children, deletes the row, audits
    ''' and broadcasts. Only a boxed Integer zero equals 0 here; a zero of another numeric type or
    ''' the string "0" is not caught by this first check.
    ''' </summary>
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.InvalidData, "Unable to delete " & Me.ClassNameAsWords & " & record where ProductionPlanId has not been specified.")
        End If

        Dim oMethRes As IMethodResult

        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web,
                 ISystemArguments.ClientTypeIndex.SecureWeb

                oMethRes = New MethodResult
                If Me.mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, oMethRes.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If

                    oMethRes.Result = IMethodResult.MethodResultStatus.Succeeded
                Else
                    oMethRes.Result = IMethodResult.MethodResultStatus.SqlError
                End If
                Return oMethRes
            Case Else
        End Select

        Try

            ' OpenRecord loads into this same instance, so any unsaved values it held are replaced
            ' by the stored record.
            oMethRes = OpenRecord(value)

            'If enforce delete is true then we are deleting permanently, otherwise ignore if already deleted
            If oMethRes.Result = IMethodResult.MethodResultStatus.Succeeded AndAlso Me.DeletedDate < Me.mSysArgs.GetServerDate(Me.mDbTransaction) And Not EnforceDelete Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Succeeded)
            End If

            If oMethRes.Result <> IMethodResult.MethodResultStatus.Succeeded Then
                Return oMethRes
            End If

            ' Warnings are always ignored at this point. The caller's ignoreWarnings flag only
            ' reaches DeleteChildren.
            oMethRes = DeleteRecordOK(value, True)

            If Not (oMethRes.Result = IMethodResult.MethodResultStatus.Succeeded) Then
                Return oMethRes
            End If

            ' Children are removed first, so rows that refer to the plan are gone before its own
            ' delete runs. EnforceDelete is passed down through DeleteChildren.
            oMethRes = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If oMethRes.Result <> IMethodResult.MethodResultStatus.Succeeded Then
                Return oMethRes
            End If

            Dim f As New FilterArguments

            With f
                .ClearFilterParameters()
                .Id("=") = value
            End With

            ' The delete command comes from an Id filter. Its row count is not checked, so the
            ' steps below run even when nothing was removed.
            Using q As System.Data.Common.DbCommand = CreateDeleteDbCommand(f)

                Data.ExecuteNonQuery(mSysArgs, mDbTransaction, q)

            End Using

            ' Can only get here if record has been deleted above
            RecordIsDeleted = True
            ' RecordIsDeleted is set before the audit, so the audit sees the record as deleted.
            DeleteRecordAudit()

            If broadCastEvents Then
                Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
            End If

            oMethRes = New MethodResult(IMethodResult.MethodResultStatus.Succeeded)

        Catch ex As Exception
            ' Only SqlExceptions are checked for the constraint case. Any other exception gets the
            ' generic message with the exception attached.
            Dim sqlEx As SqlClient.SqlException = TryCast(ex, SqlClient.SqlException)
            'Check to see if error was due to a failed delete constraint.
            If (sqlEx IsNot Nothing AndAlso sqlEx.Number = 547) Then
                oMethRes = New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            Else
                oMethRes = New MethodResult("Error Deleting 'Production Plan' Record: " & ex.Message, ex)
            End If
        End Try

        Return oMethRes

    End Function

    ''' <summary>
    ''' Decides whether a delete may go ahead. DeleteRecord stops on any result other than
    ''' Succeeded, and non-web clients never reach the provider.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult

        Dim result As MethodResult = New MethodResult(IMethodResult.MethodResultStatus.InvalidData)

        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web,
                 ISystemArguments.ClientTypeIndex.SecureWeb

                ' The provider fills the error and warning messages and its answer sets the
                ' status: Succeeded when it allows the delete, InvalidData otherwise.
                If Me.mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Succeeded
                Else
                    result.Result = IMethodResult.MethodResultStatus.InvalidData
                End If
                Return result
            Case Else
        End Select

        Dim objName As String = Me.ClassNameAsWords

        If Len(result.ErrorMessage) > 0 Then
            Return result
        End If

        If ignoreWarnings Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Succeeded)
        End If

        If Len(result.WarningMessage) > 0 Then
            Return result
        End If

        result.Result = IMethodResult.MethodResultStatus.Succeeded

        Return result

    End Function

    ''' <summary>
    ''' The worker instance passed to the base is built from mSysArgs alone, without this instance's
    ''' transaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ids As Object(), broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult

        Return DeleteRecordsByIds(New ProductionPlan(Me.mSysArgs),
                                  ids,
                                  broadCastEvents,
                                  ignoreWarnings,
                                  allowEnforcedDelete)

    End Function

    ''' <summary>
    ''' The filter carries only the default deleted-date parameter from the FilterArguments
    ''' constructor. Events are not broadcast and warnings are not ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim f As ProductionPlan.FilterArguments

        f = New FilterArguments()

        Return DeleteRecordsByFilterArguments(f, False, False)
    End Function

    ''' <summary>
    ''' Deletes the three child groups in order: request lines, grader links, then order-line links.
    ''' Each child object gets this instance's EnforceDelete. The first failing group stops the
    ''' rest, and an exception from any of them becomes a failed result.
    ''' </summary>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

        Dim oMethRes As IMethodResult

        Try

            Dim oProductionPlanRequestLine As New ProductionPlanRequestLine(Me.mSysArgs, Me.mDbTransaction)
            oProductionPlanRequestLine.EnforceDelete = Me.EnforceDelete
            oMethRes = oProductionPlanRequestLine.DeleteRecordsByProductionPlanId(CInt(value), broadCastEvents, ignoreWarnings)
            If oMethRes.Result <> IMethodResult.MethodResultStatus.Succeeded Then
                Return oMethRes
            End If

            Dim oProductionPlanToGrader As New ProductionPlanToGrader(Me.mSysArgs, Me.mDbTransaction)
            oProductionPlanToGrader.EnforceDelete = Me.EnforceDelete
            oMethRes = oProductionPlanToGrader.DeleteRecordsByProductionPlanId(CInt(value), broadCastEvents, ignoreWarnings)
            If oMethRes.Result <> IMethodResult.MethodResultStatus.Succeeded Then
                Return oMethRes
            End If

            Dim oProductionPlanToOrderLine As New ProductionPlanToOrderLine(Me.mSysArgs, Me.mDbTransaction)
            oProductionPlanToOrderLine.EnforceDelete = Me.EnforceDelete
            oMethRes = oProductionPlanToOrderLine.DeleteRecordsByProductionPlanId(CInt(value), broadCastEvents, ignoreWarnings)
            If oMethRes.Result <> IMethodResult.MethodResultStatus.Succeeded Then
                Return oMethRes
            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.Succeeded)

        Catch ex As Exception
            oMethRes = New MethodResult("Error deleting child records for Production Plan", ex)
        End Try

        Return oMethRes

    End Function
    ''' <summary>
    ''' A new FilterArguments holds only the default deleted-date parameter added by its
    ''' constructor. When EnforceDelete is set, ClearFilterParameters is called on it before the
    ''' caller adds its own condition.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments

        Dim f As FilterArguments = New FilterArguments

        If Me.EnforceDelete Then
            f.ClearFilterParameters()
        End If

        Return f

    End Function

    ''' <summary>
    ''' Each DeleteRecordsBy helper adds one equality condition to the filter from
    ''' GetDeleteFilterArguments and passes the broadcast and warning flags on to
    ''' DeleteRecordsByFilterArguments.
    ''' </summary>
    Public Function DeleteRecordsByPackingDate(value As Date, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim f As ProductionPlan.FilterArguments

        f = GetDeleteFilterArguments()

        f.PackingDate("=") = value

        Return DeleteRecordsByFilterArguments(f, bBroadCastEvents, bIgnoreWarnings)
    End Function
    ''' <summary>
    ''' Deletes the plans of one variety, using the same filter rules as DeleteRecordsByPackingDate.
    ''' </summary>
    Public Function DeleteRecordsByVarietyId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim f As ProductionPlan.FilterArguments

        f = GetDeleteFilterArguments()

        f.VarietyId("=") = value

        Return DeleteRecordsByFilterArguments(f, bBroadCastEvents, bIgnoreWarnings)
    End Function
    ''' <summary>
    ''' Deletes the plans of one facility, using the same filter rules as
    ''' DeleteRecordsByPackingDate.
    ''' </summary>
    Public Function DeleteRecordsByFacilityId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim f As ProductionPlan.FilterArguments

        f = GetDeleteFilterArguments()

        f.FacilityId("=") = value

        Return DeleteRecordsByFilterArguments(f, bBroadCastEvents, bIgnoreWarnings)
    End Function
    ''' <summary>
    ''' Deletes the plans of one produce, using the same filter rules as DeleteRecordsByPackingDate.
    ''' </summary>
    Public Function DeleteRecordsByProduceId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim f As ProductionPlan.FilterArguments

        f = GetDeleteFilterArguments()

        f.ProduceId("=") = value

        Return DeleteRecordsByFilterArguments(f, bBroadCastEvents, bIgnoreWarnings)
    End Function
    ''' <summary>
    ''' Deletes the plans of one packrun type, using the same filter rules as
    ''' DeleteRecordsByPackingDate.
    ''' </summary>
    Public Function DeleteRecordsByPackrunTypeId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim f As ProductionPlan.FilterArguments

        f = GetDeleteFilterArguments()

        f.PackrunTypeId("=") = value

        Return DeleteRecordsByFilterArguments(f, bBroadCastEvents, bIgnoreWarnings)
    End Function


    ''' <summary>
    ''' Works on a separate instance, so this object's own state is untouched. If the plan was
    ''' deleted at time T, the parent is saved as active first and its children are then looked up
    ''' with T minus one minute. If the open or the save fails, ApplicationException is thrown, and
    ''' if a child reactivation throws, the parent has already been saved as active.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(value As Object)

        ' We need to reactivate any child records that were deleted at the time the parent record was deleted.
        If Not (FieldNames.DeletedDate.Length = 0) Then
            Dim oProductionPlan As New ProductionPlan(mSysArgs, mDbTransaction)
            Dim oMethRes As IMethodResult
            oMethRes = oProductionPlan.OpenRecord(value)

            If oMethRes.Result <> IMethodResult.MethodResultStatus.Succeeded Then
                Throw New ApplicationException(oMethRes.ErrorMessage)
            End If

            Dim deletedDate As Date
            deletedDate = oProductionPlan.DeletedDate.AddMinutes(-1)

            oProductionPlan.DeletedDate = Constants.EmptyDateValue
            oMethRes = oProductionPlan.SaveRecord()

            If oMethRes.Result <> IMethodResult.MethodResultStatus.Succeeded Then
                Throw New ApplicationException(oMethRes.ErrorMessage)
            End If

            ReActivateChildRecords(value, deletedDate)

        End If
    End Sub

    ''' <summary>
    ''' For each of the three child groups, lists the children of the plan using the given date and
    ''' calls ReActivateRecord on each one by its ID. The groups are handled in the same order as
    ''' DeleteChildren.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)

        Dim oProductionPlanRequestLine As ProductionPlanRequestLine
        oProductionPlanRequestLine = New ProductionPlanRequestLine(Me.mSysArgs, Me.mDbTransaction)
        Dim oProductionPlanRequestLineList As List(Of ProductionPlanRequestLine)
        oProductionPlanRequestLineList = oProductionPlanRequestLine.ListAsProductionPlanRequestLinesByProductionPlanId(value, originalDeletedDate)

        For Each oProductionPlanRequestLine In oProductionPlanRequestLineList
            oProductionPlanRequestLine.ReActivateRecord(oProductionPlanRequestLine.ID)
        Next

        Dim oProductionPlanToGrader As ProductionPlanToGrader
        oProductionPlanToGrader = New ProductionPlanToGrader(Me.mSysArgs, Me.mDbTransaction)
        Dim oProductionPlanToGraderList As List(Of ProductionPlanToGrader)
        oProductionPlanToGraderList = oProductionPlanToGrader.ListAsProductionPlanToGradersByProductionPlanId(value, originalDeletedDate)

        For Each oProductionPlanToGrader In oProductionPlanToGraderList
            oProductionPlanToGrader.ReActivateRecord(oProductionPlanToGrader.ID)
        Next

        Dim oProductionPlanToOrderLine As ProductionPlanToOrderLine
        oProductionPlanToOrderLine = New ProductionPlanToOrderLine(Me.mSysArgs, Me.mDbTransaction)
        Dim oProductionPlanToOrderLineList As List(Of ProductionPlanToOrderLine)
        oProductionPlanToOrderLineList = oProductionPlanToOrderLine.ListAsProductionPlanToOrderLinesByProductionPlanId(value, originalDeletedDate)

        For Each oProductionPlanToOrderLine In oProductionPlanToOrderLineList
            oProductionPlanToOrderLine.ReActivateRecord(oProductionPlanToOrderLine.ID)
        Next


    End Sub


    ''' <summary>
    ''' Starts from a new FilterArguments, so the default deleted-date parameter applies.
    ''' </summary>
    Public Function ProductionPlans() As IQueryable(Of ProductionPlan)

        Dim o As FilterArguments

        o = New FilterArguments()

        Return ProductionPlans(o)

    End Function

    ''' <summary>
    ''' Reads all twelve columns with OpenRecordSelect and opens each row into a new ProductionPlan
    ''' that shares this instance's transaction. The result is an array wrapped with AsQueryable, so
    ''' any further LINQ runs in memory, not in SQL.
    ''' </summary>
    Private Function ProductionPlans(filterArgs As IFilterArguments) As IQueryable(Of ProductionPlan)

        Dim objList As New List(Of ProductionPlan)
        Dim sqlSelect As String
        Dim dataTable As DataTable
        Dim oData As ProductionPlan
        Dim orderBySql As String
        Dim dataRow As DataRow

        sqlSelect = FieldNames.OpenRecordSelect

        orderBySql = String.Empty

        Using Dbcommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, orderBySql)

            dataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, Dbcommand)

        End Using

        For Each dataRow In dataTable.Rows
            oData = New ProductionPlan(Me.mSysArgs, Me.mDbTransaction)
            oData.OpenRecordByDataRow(dataRow)
            objList.Add(oData)
        Next
        Return objList.ToArray().AsQueryable()

    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Dim filterArgs As New FilterArguments

        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Only an empty OptionalStringArgument is supported; any other value throws SystemException.
    ''' The list has two columns, the id and the plan number, and is sorted by number.
    ''' </summary>
    Public Overrides Function ListAsDataTable(filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable

        ' Web and SecureWeb clients get their list from DalvaVanProvider, and the SQL below is
        ' not used for them.
        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web,
                 ISystemArguments.ClientTypeIndex.SecureWeb

                Return Me.mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
        End Select

        Dim listSql As String
        Dim listSortSql As String
        Dim defaultSql As String
        Dim whereSql As String

        Select Case filterArgs.OptionalStringArgument
            Case ""

                listSql = ProductionPlan.LIST_SQL
                listSortSql = ProductionPlan.LIST_SQL_ORDER_BY
                defaultSql = ""

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        whereSql = Data.CreateWhereFromArrayList(filterArgs)

        Using dbcommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, listSql, whereSql, listSortSql, defaultSql)

            Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbcommand)

        End Using

    End Function

    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' Returns the id and the number as [ID] and [Production Plan Number], ordered by number. The
    ''' empty orderBySql set first is replaced before use.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable

        Dim listSql As String

        Dim defaultSql As String
        Dim orderBySql As String
        Dim whereSql As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                defaultSql = ""
                orderBySql = ""
                listSql = "SELECT  [dbo].[ProductionPlan].ProductionPlanId As [ID], [dbo].[ProductionPlan].ProductionPlanNumber AS [Production Plan Number] FROM [dbo].[ProductionPlan]"
                orderBySql = " ORDER BY [dbo].[ProductionPlan].ProductionPlanNumber ASC"

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        whereSql = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, listSql, whereSql, orderBySql, defaultSql)

    End Function

    ''' <summary>
    ''' Checks that the row's plan number is unique within the given DataTable, after the base maps
    ''' the column name to the one the table uses.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        Dim fieldNames() As String = New String() {ProductionPlan.DISPLAY_FIELDNAME}

        fieldNames = MyBase.GetMappedFieldNames(fieldNames)

        Return Data.IsRecordUniqueInDataTable(datTable, row, fieldNames)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty

        Return FetchList(filterArgs, orderBySql)
    End Function

    ''' <summary>
    ''' A Nothing filter is replaced by a new FilterArguments. Variety, Produce and PackrunType are
    ''' inner-joined, so a plan appears only when matching rows exist for all three, while Facility
    ''' is outer-joined. Without a caller-supplied order the list is sorted newest packing date
    ''' first.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
        Dim listSql As String
        Dim defaultSql As String
        Dim whereSql As String

        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If

        Select Case filterArgs.OptionalStringArgument
            Case ""

                listSql = "SELECT [dbo].[ProductionPlan].ProductionPlanId AS [ID], [dbo].[ProductionPlan].ProductionPlanNumber AS [Production Plan Number], [dbo].[ProductionPlan].PackingDate AS [Packing Date], [dbo].[Variety].VarietyId, [dbo].[Variety].VarietyDescription AS [Variety], [dbo].[Facility].FacilityId, [dbo].[Facility].FacilityDescription AS [Facility], [dbo].[Produce].ProduceId, [dbo].[Produce].ProduceDescription AS [Produce], [dbo].[ProductionPlan].DeletedDate AS [Deleted Date], [dbo].[PackrunType].PackrunTypeID, [dbo].[PackrunType].PackrunTypeDescription AS [Packrun Type], [dbo].[ProductionPlan].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[ProductionPlan].ScheduleSortOrder AS [Schedule Sort Order], [dbo].[ProductionPlan].ValidateHarvestDate AS [Validate Harvest Date] " & _
                             "FROM [dbo].[ProductionPlan] " & _
                               " INNER JOIN dbo.[Variety] ON [dbo].[ProductionPlan].[VarietyId] = dbo.[Variety].[VarietyId]" & _
                               " LEFT OUTER JOIN dbo.[Facility] ON [dbo].[ProductionPlan].[FacilityId] = dbo.[Facility].[FacilityId]" & _
                               " INNER JOIN dbo.[Produce] ON [dbo].[ProductionPlan].[ProduceId] = dbo.[Produce].[ProduceId]" & _
                               " INNER JOIN dbo.[PackrunType] ON [dbo].[ProductionPlan].[PackrunTypeId] = dbo.[PackrunType].[PackrunTypeID]"

                defaultSql = ""
                If String.IsNullOrEmpty(orderBySql) Then
                    orderBySql = " ORDER BY PackingDate DESC"
                End If

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        whereSql = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, listSql, whereSql, orderBySql, defaultSql)

    End Function

    ''' <summary>
    ''' Only Web and SecureWeb clients get a DataSet, from the provider. For any other client every
    ''' fetchName throws SystemException.
    ''' </summary>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As System.Data.DataSet

        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web,
                 ISystemArguments.ClientTypeIndex.SecureWeb

                Return Me.mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
        End Select

        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)

    End Function

    ''' <summary>
    ''' Web and SecureWeb clients run the named operation through the provider. Other clients always
    ''' get False and a message naming the method and this class.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean

        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web,
                 ISystemArguments.ClientTypeIndex.SecureWeb

                Return Me.mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
        End Select

        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
        Return False

    End Function

    ''' <summary>
    ''' Follows the same rule as the string overload, but carries a DataSet.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean

        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web,
                 ISystemArguments.ClientTypeIndex.SecureWeb

                Return Me.mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
        End Select

        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
        Return False

    End Function

    ''' <summary>
    ''' Passes Nothing rather than a new FilterArguments, so no filter object, and therefore no
    ''' default deleted-date parameter from its constructor, reaches CreateCommand.
    ''' </summary>
    Public Function ListAsProductionPlans() As List(Of ProductionPlan)

        Return ListAsProductionPlans(Nothing)

    End Function
    ''' <summary>
    ''' Builds the same objects as ProductionPlans(filterArgs), but returns a List instead of an
    ''' in-memory IQueryable.
    ''' </summary>
    Private Function ListAsProductionPlans(filterArgs As IFilterArguments) As List(Of ProductionPlan)

        Dim objList As New List(Of ProductionPlan)
        Dim sqlSelect As String
        Dim dataTable As DataTable
        Dim oData As ProductionPlan
        Dim orderBySql As String
        Dim dataRow As DataRow

        sqlSelect = FieldNames.OpenRecordSelect

        orderBySql = String.Empty

        Using Dbcommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, orderBySql)

            dataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, Dbcommand)

        End Using

        For Each dataRow In dataTable.Rows
            oData = New ProductionPlan(Me.mSysArgs, Me.mDbTransaction)
            oData.OpenRecordByDataRow(dataRow)
            objList.Add(oData)
        Next

        Return objList

    End Function

    ''' <summary>
    ''' The ByX listing helpers each build a new filter with DeletedDate greater than or equal to
    ''' the given date, add one equality condition, and pass the filter to the matching list method.
    ''' The ListAsDataTable forms go through its Web and SecureWeb hand-off.
    ''' </summary>
    Public Function ListAsDataTableByPackingDate(value As Date, deletedDate As Date) As DataTable
        Dim f As ProductionPlan.FilterArguments

        f = New FilterArguments

        f.DeletedDate(">=") = deletedDate

        f.PackingDate("=") = value
        Return ListAsDataTable(f)
    End Function
    Public Function ListAsProductionPlansByPackingDate(value As Date, deletedDate As Date) As List(Of ProductionPlan)
        Dim f As ProductionPlan.FilterArguments

        f = New FilterArguments

        f.DeletedDate(">=") = deletedDate

        f.PackingDate("=") = value
        Return ListAsProductionPlans(f)
    End Function
    ''' <summary>
    ''' The IQueryable forms go through ProductionPlans(filterArgs), so they always run the local
    ''' SQL, even for web clients.
    ''' </summary>
    Public Function ProductionPlansByVarietyId(value As Integer, deletedDate As Date) As IQueryable(Of ProductionPlan)
        Dim f As New ProductionPlan.FilterArguments

        f.DeletedDate(">=") = deletedDate

        f.VarietyId("=") = value

        Return ProductionPlans(f)
    End Function
    Public Function ListAsDataTableByVarietyId(value As Integer, deletedDate As Date) As DataTable
        Dim f As ProductionPlan.FilterArguments

        f = New FilterArguments

        f.DeletedDate(">=") = deletedDate

        f.VarietyId("=") = value
        Return ListAsDataTable(f)
    End Function
    Public Function ListAsProductionPlansByVarietyId(value As Integer, deletedDate As Date) As List(Of ProductionPlan)
        Dim f As ProductionPlan.FilterArguments

        f = New FilterArguments

        f.DeletedDate(">=") = deletedDate

        f.VarietyId("=") = value
        Return ListAsProductionPlans(f)
    End Function
    ''' <summary>
    ''' The combo form returns only the id and number columns, filtered the same way as the other
    ''' ByVarietyId helpers.
    ''' </summary>
    Public Function FetchListForComboControlByVarietyId(value As Integer, deletedDate As Date) As DataTable
        Dim f As ProductionPlan.FilterArguments

        f = New FilterArguments

        f.DeletedDate(">=") = deletedDate

        f.VarietyId("=") = value
        Return FetchListForComboControl(f)
    End Function

    Public Function ProductionPlansByFacilityId(value As Integer, deletedDate As Date) As IQueryable(Of ProductionPlan)
        Dim f As New ProductionPlan.FilterArguments

        f.DeletedDate(">=") = deletedDate

        f.FacilityId("=") = value

        Return ProductionPlans(f)
    End Function
    Public Function ListAsDataTableByFacilityId(value As Integer, deletedDate As Date) As DataTable
        Dim f As ProductionPlan.FilterArguments

        f = New FilterArguments

        f.DeletedDate(">=") = deletedDate

        f.FacilityId("=") = value
        Return ListAsDataTable(f)
    End Function
    Public Function ListAsProductionPlansByFacilityId(value As Integer, deletedDate As Date) As List(Of ProductionPlan)
        Dim f As ProductionPlan.FilterArguments

        f = New FilterArguments

        f.DeletedDate(">=") = deletedDate

        f.FacilityId("=") = value
        Return ListAsProductionPlans(f)
    End Function
    Public Function FetchListForComboControlByFacilityId(value As Integer, deletedDate As Date) As DataTable
        Dim f As ProductionPlan.FilterArguments

        f = New FilterArguments

        f.DeletedDate(">=") = deletedDate

        f.FacilityId("=") = value
        Return FetchListForComboControl(f)
    End Function

    Public Function ProductionPlansByProduceId(value As Integer, deletedDate As Date) As IQueryable(Of ProductionPlan)
        Dim f As New ProductionPlan.FilterArguments

        f.DeletedDate(">=") = deletedDate

        f.ProduceId("=") = value

        Return ProductionPlans(f)
    End Function
    Public Function ListAsDataTableByProduceId(value As Integer, deletedDate As Date) As DataTable
        Dim f As ProductionPlan.FilterArguments

        f = New FilterArguments

        f.DeletedDate(">=") = deletedDate

        f.ProduceId("=") = value
        Return ListAsDataTable(f)
    End Function
    Public Function ListAsProductionPlansByProduceId(value As Integer, deletedDate As Date) As List(Of ProductionPlan)
        Dim f As ProductionPlan.FilterArguments

        f = New FilterArguments

        f.DeletedDate(">=") = deletedDate

        f.ProduceId("=") = value
        Return ListAsProductionPlans(f)
    End Function
    Public Function FetchListForComboControlByProduceId(value As Integer, deletedDate As Date) As DataTable
        Dim f As ProductionPlan.FilterArguments

        f = New FilterArguments

        f.DeletedDate(">=") = deletedDate

        f.ProduceId("=") = value
        Return FetchListForComboControl(f)
    End Function


    ''' <summary>
    ''' The ByDeletedDate helpers apply only the DeletedDate greater-than-or-equal condition, with
    ''' no second field.
    ''' </summary>
    Public Function ProductionPlansByDeletedDate(value As Date) As IQueryable(Of ProductionPlan)
        Dim f As New ProductionPlan.FilterArguments


        f.DeletedDate(">=") = value

        Return ProductionPlans(f)
    End Function
    Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
        Dim f As ProductionPlan.FilterArguments

        f = New FilterArguments


        f.DeletedDate(">=") = value
        Return ListAsDataTable(f)
    End Function
    Public Function ListAsProductionPlansByDeletedDate(value As Date) As List(Of ProductionPlan)
        Dim f As ProductionPlan.FilterArguments

        f = New FilterArguments


        f.DeletedDate(">=") = value
        Return ListAsProductionPlans(f)
    End Function
    Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
        Dim f As ProductionPlan.FilterArguments

        f = New FilterArguments


        f.DeletedDate(">=") = value
        Return FetchListForComboControl(f)
    End Function
    Public Function ProductionPlansByPackrunTypeId(value As Integer, deletedDate As Date) As IQueryable(Of ProductionPlan)
        Dim f As New ProductionPlan.FilterArguments

        f.DeletedDate(">=") = deletedDate

        f.PackrunTypeId("=") = value

        Return ProductionPlans(f)
    End Function
    Public Function ListAsDataTableByPackrunTypeId(value As Integer, deletedDate As Date) As DataTable
        Dim f As ProductionPlan.FilterArguments

        f = New FilterArguments

        f.DeletedDate(">=") = deletedDate

        f.PackrunTypeId("=") = value
        Return ListAsDataTable(f)
    End Function
    Public Function ListAsProductionPlansByPackrunTypeId(value As Integer, deletedDate As Date) As List(Of ProductionPlan)
        Dim f As ProductionPlan.FilterArguments

        f = New FilterArguments

        f.DeletedDate(">=") = deletedDate

        f.PackrunTypeId("=") = value
        Return ListAsProductionPlans(f)
    End Function
    Public Function FetchListForComboControlByPackrunTypeId(value As Integer, deletedDate As Date) As DataTable
        Dim f As ProductionPlan.FilterArguments

        f = New FilterArguments

        f.DeletedDate(">=") = deletedDate

        f.PackrunTypeId("=") = value
        Return FetchListForComboControl(f)
    End Function


    ''' <summary>
    ''' The RecordCountBy helpers use the same filters as the listing helpers and return the count
    ''' from the base RecordCount.
    ''' </summary>
    Public Function RecordCountByPackingDate(value As Date, deletedDate As Date) As Integer
        Dim f As ProductionPlan.FilterArguments

        f = New FilterArguments


        f.DeletedDate(">=") = deletedDate

        f.PackingDate("=") = value
        Return RecordCount(f)
    End Function
    Public Function RecordCountByVarietyId(value As Integer, deletedDate As Date) As Integer
        Dim f As ProductionPlan.FilterArguments

        f = New FilterArguments


        f.DeletedDate(">=") = deletedDate

        f.VarietyId("=") = value
        Return RecordCount(f)
    End Function
    Public Function RecordCountByFacilityId(value As Integer, deletedDate As Date) As Integer
        Dim f As ProductionPlan.FilterArguments

        f = New FilterArguments


        f.DeletedDate(">=") = deletedDate

        f.FacilityId("=") = value
        Return RecordCount(f)
    End Function
    Public Function RecordCountByProduceId(value As Integer, deletedDate As Date) As Integer
        Dim f As ProductionPlan.FilterArguments

        f = New FilterArguments


        f.DeletedDate(">=") = deletedDate

        f.ProduceId("=") = value
        Return RecordCount(f)
    End Function


    Public Function RecordCountByDeletedDate(value As Date) As Integer
        Dim f As ProductionPlan.FilterArguments

        f = New FilterArguments


        f.DeletedDate(">=") = value
        Return RecordCount(f)
    End Function
    Public Function RecordCountByPackrunTypeId(value As Integer, deletedDate As Date) As Integer
        Dim f As ProductionPlan.FilterArguments

        f = New FilterArguments


        f.DeletedDate(">=") = deletedDate

        f.PackrunTypeId("=") = value
        Return RecordCount(f)
    End Function


    ''' <summary>
    ''' Each property writes a condition with SetFilter, using the index argument as the operator,
    ''' for example f.Id("=") = 5 or f.DeletedDate("&gt;=") = d. The getter reads the stored value
    ''' back with a fallback: 0 for Id, "" for the number, False for the flag, Nothing for the rest.
    ''' The getter does not use the operator argument.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Property Id(Optional arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(ProductionPlan.TABLE_NAME, ProductionPlan.FieldNames.ProductionPlanId, 0)
            End Get
            Set(value As Integer)

                MyBase.SetFilter(ProductionPlan.TABLE_NAME, ProductionPlan.FieldNames.ProductionPlanId, DbType.Int32, value, arithOperator)

            End Set
        End Property
        Public Property ProductionPlanNumber(Optional arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(ProductionPlan.TABLE_NAME, ProductionPlan.FieldNames.ProductionPlanNumber, "")
            End Get
            Set(value As String)

                MyBase.SetFilter(ProductionPlan.TABLE_NAME, ProductionPlan.FieldNames.ProductionPlanNumber, DbType.String, value, arithOperator)

            End Set
        End Property
        Public Property PackingDate(Optional arithOperator As String = "=") As Date
            Get
                Return MyBase.GetFilterValue(Of Date)(ProductionPlan.TABLE_NAME, ProductionPlan.FieldNames.PackingDate, Nothing)
            End Get
            Set(value As Date)

                MyBase.SetFilter(ProductionPlan.TABLE_NAME, ProductionPlan.FieldNames.PackingDate, DbType.DateTime, value, arithOperator)

            End Set
        End Property
        ''' <summary>
        ''' Sets a from/to range on PackingDate through the base SetDateRange, instead of a single
        ''' comparison.
        ''' </summary>
        Public Sub PackingDateRangeSet(fromDate As Date, toDate As Date)
            Me.SetDateRange(ProductionPlan.TABLE_NAME, ProductionPlan.FieldNames.PackingDate, fromDate, toDate)
        End Sub


        Public Property VarietyId(Optional arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(ProductionPlan.TABLE_NAME, ProductionPlan.FieldNames.VarietyId, Nothing)
            End Get
            Set(value As Integer)

                MyBase.SetFilter(ProductionPlan.TABLE_NAME, ProductionPlan.FieldNames.VarietyId, DbType.Int32, value, arithOperator)

            End Set
        End Property
        Public Property FacilityId(Optional arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(ProductionPlan.TABLE_NAME, ProductionPlan.FieldNames.FacilityId, Nothing)
            End Get
            Set(value As Integer)

                MyBase.SetFilter(ProductionPlan.TABLE_NAME, ProductionPlan.FieldNames.FacilityId, DbType.Int32, value, arithOperator)

            End Set
        End Property
        Public Property ProduceId(Optional arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(ProductionPlan.TABLE_NAME, ProductionPlan.FieldNames.ProduceId, Nothing)
            End Get
            Set(value As Integer)

                MyBase.SetFilter(ProductionPlan.TABLE_NAME, ProductionPlan.FieldNames.ProduceId, DbType.Int32, value, arithOperator)

            End Set
        End Property
        Public Property DeletedDate(Optional arithOperator As String = "=") As Date
            Get
                Return MyBase.GetFilterValue(Of Date)(ProductionPlan.TABLE_NAME, ProductionPlan.FieldNames.DeletedDate, Nothing)
            End Get
            Set(value As Date)

                MyBase.SetFilter(ProductionPlan.TABLE_NAME, ProductionPlan.FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)

            End Set
        End Property
        ''' <summary>
        ''' Sets a from/to range on DeletedDate through the base SetDateRange.
        ''' </summary>
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            Me.SetDateRange(ProductionPlan.TABLE_NAME, ProductionPlan.FieldNames.DeletedDate, fromDate, toDate)
        End Sub


        Public Property PackrunTypeId(Optional arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(ProductionPlan.TABLE_NAME, ProductionPlan.FieldNames.PackrunTypeId, Nothing)
            End Get
            Set(value As Integer)

                MyBase.SetFilter(ProductionPlan.TABLE_NAME, ProductionPlan.FieldNames.PackrunTypeId, DbType.Int32, value, arithOperator)

            End Set
        End Property
        Public Property CreatedDateTime(Optional arithOperator As String = "=") As Date
            Get
                Return MyBase.GetFilterValue(Of Date)(ProductionPlan.TABLE_NAME, ProductionPlan.FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(value As Date)

                MyBase.SetFilter(ProductionPlan.TABLE_NAME, ProductionPlan.FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)

            End Set
        End Property
        ''' <summary>
        ''' Sets a from/to range on CreatedDateTime through the base SetDateRange.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            Me.SetDateRange(ProductionPlan.TABLE_NAME, ProductionPlan.FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub


        Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                Return MyBase.GetFilterValue(Of Byte())(ProductionPlan.TABLE_NAME, ProductionPlan.FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(value As Byte())

                MyBase.SetFilter(ProductionPlan.TABLE_NAME, ProductionPlan.FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)

            End Set
        End Property
        Public Property ScheduleSortOrder(Optional arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(ProductionPlan.TABLE_NAME, ProductionPlan.FieldNames.ScheduleSortOrder, Nothing)
            End Get
            Set(value As Integer)

                MyBase.SetFilter(ProductionPlan.TABLE_NAME, ProductionPlan.FieldNames.ScheduleSortOrder, DbType.Int32, value, arithOperator)

            End Set
        End Property
        Public Property ValidateHarvestDate(Optional arithOperator As String = "=") As Boolean
            Get
                Return MyBase.GetFilterValue(Of Boolean)(ProductionPlan.TABLE_NAME, ProductionPlan.FieldNames.ValidateHarvestDate, False)
            End Get
            Set(value As Boolean)

                MyBase.SetFilter(ProductionPlan.TABLE_NAME, ProductionPlan.FieldNames.ValidateHarvestDate, DbType.Boolean, value, arithOperator)

            End Set
        End Property
        ''' <summary>
        ''' Filters on a list of ids and builds a readable description from the codes. For example,
        ''' codes {"A1", "B2"} give "Packrun Status = (A1, B2)", and Nothing or an empty list gives
        ''' "". The condition is on table "Packrun", so it only fits SQL that joins Packrun, such as
        ''' DataFetchForProductionPlanSchedule.
        ''' </summary>
        Public Sub SetPackrunStatusIds(values As List(Of Object), codes As List(Of Object))
            Dim d As String
            If Not codes Is Nothing Then
                d = String.Join(", ", codes)
                If Len(d) > 0 Then d = "Packrun Status = " & "(" & d & ")"
            Else
                d = String.Empty
            End If
            MyBase.SetFilter("Packrun", "PackrunStatusId", System.Data.DbType.Int32, values, "=", d, "PackrunStatusId")
        End Sub
        ''' <summary>
        ''' Uses the same scheme as SetPackrunStatusIds, but filters the plan's own PackrunTypeId
        ''' column.
        ''' </summary>
        Public Sub SetPackrunTypeIds(values As List(Of Object), codes As List(Of Object))
            Dim d As String
            If Not codes Is Nothing Then
                d = String.Join(", ", codes)
                If Len(d) > 0 Then d = "Packrun Type = " & "(" & d & ")"
            Else
                d = String.Empty
            End If
            MyBase.SetFilter(ProductionPlan.TABLE_NAME, ProductionPlan.FieldNames.PackrunTypeId, System.Data.DbType.Int32, values, "=", d, ProductionPlan.FieldNames.PackrunTypeId)
        End Sub
        ''' <summary>
        ''' Uses the same scheme, on the Facility table's FacilityId.
        ''' </summary>
        Public Sub SetFacilityIds(values As List(Of Object), codes As List(Of Object))
            Dim d As String
            If Not codes Is Nothing Then
                d = String.Join(", ", codes)
                If Len(d) > 0 Then d = "Facility = " & "(" & d & ")"
            Else
                d = String.Empty
            End If
            MyBase.SetFilter("Facility", "FacilityId", System.Data.DbType.Int32, values, "=", d, "FacilityId")
        End Sub
        ''' <summary>
        ''' Uses the same scheme, on table "Grader". DataFetchForProductionPlanSchedule rewrites the
        ''' resulting Grader.[GraderId] condition so that -1 also matches plans with no grader.
        ''' </summary>
        Public Sub SetGraderIds(values As List(Of Object), codes As List(Of Object))
            Dim d As String
            If Not codes Is Nothing Then
                d = String.Join(", ", codes)
                If Len(d) > 0 Then d = "Grader = " & "(" & d & ")"
            Else
                d = String.Empty
            End If
            MyBase.SetFilter("Grader", "GraderId", System.Data.DbType.Int32, values, "=", d, "GraderId")
        End Sub
        ''' <summary>
        ''' Uses the same scheme, on the Produce table's ProduceId.
        ''' </summary>
        Public Sub SetProduceIds(values As List(Of Object), codes As List(Of Object))
            Dim d As String
            If Not codes Is Nothing Then
                d = String.Join(", ", codes)
                If Len(d) > 0 Then d = "Produce = " & "(" & d & ")"
            Else
                d = String.Empty
            End If
            MyBase.SetFilter("Produce", "ProduceId", System.Data.DbType.Int32, values, "=", d, "ProduceId")
        End Sub
        ''' <summary>
        ''' Uses the same scheme, on the Variety table's VarietyId.
        ''' </summary>
        Public Sub SetVarietyIds(values As List(Of Object), codes As List(Of Object))
            Dim d As String
            If Not codes Is Nothing Then
                d = String.Join(", ", codes)
                If Len(d) > 0 Then d = "Variety = " & "(" & d & ")"
            Else
                d = String.Empty
            End If
            MyBase.SetFilter("Variety", "VarietyId", System.Data.DbType.Int32, values, "=", d, "VarietyId")
        End Sub


        ''' <summary>
        ''' Every new filter starts with the default deleted-date parameter, which the listing,
        ''' counting and default delete paths rely on.
        ''' </summary>
        Public Sub New()
            MyBase.AddDefaultDeletedDateParameter(ProductionPlan.TABLE_NAME, ProductionPlan.FieldNames.DeletedDate)
        End Sub

    End Class

    ''' <summary>
    ''' Id and ProductionPlanId name the same column. ToArray and OpenRecordSelect list the twelve
    ''' columns in the same order.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "ProductionPlanId"
        Public Const ProductionPlanId As String = "ProductionPlanId"
        Public Const ProductionPlanNumber As String = "ProductionPlanNumber"
        Public Const PackingDate As String = "PackingDate"
        Public Const VarietyId As String = "VarietyId"
        Public Const FacilityId As String = "FacilityId"
        Public Const ProduceId As String = "ProduceId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const PackrunTypeId As String = "PackrunTypeId"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const ScheduleSortOrder As String = "ScheduleSortOrder"
        Public Const ValidateHarvestDate As String = "ValidateHarvestDate"
        Public Const OpenRecordSelect As String = "SELECT  ProductionPlanId, ProductionPlanNumber, PackingDate, VarietyId, FacilityId, ProduceId, DeletedDate, PackrunTypeId, CreatedDateTime, ConcurTimeStamp, ScheduleSortOrder, ValidateHarvestDate FROM [dbo].[ProductionPlan]"

        Public Shared Function ToArray() As String()

            Return New String() _
             {
              FieldNames.ProductionPlanId,
              FieldNames.ProductionPlanNumber,
              FieldNames.PackingDate,
              FieldNames.VarietyId,
              FieldNames.FacilityId,
              FieldNames.ProduceId,
              FieldNames.DeletedDate,
              FieldNames.PackrunTypeId,
              FieldNames.CreatedDateTime,
              FieldNames.ConcurTimeStamp,
              FieldNames.ScheduleSortOrder,
              FieldNames.ValidateHarvestDate
             }

        End Function

    End Class


#Region " Custom Code "

    ''' <summary>
    ''' DISPLAY_FIELDNAME holds the same text as FieldNames.ProductionPlanNumber and is used as the
    ''' number's column name in mDataRow. TABLE_NAME is the table that FilterArguments binds its
    ''' conditions to.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "ProductionPlanNumber"
    Public Const ClassNameToText As String = "Production Plan"
    Public Const TABLE_NAME As String = "[dbo].[ProductionPlan]"

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' ValidateRecordUsingDatabase reports this message against the ConcurTimeStamp field when the
    ''' stored timestamp no longer matches.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    Private Const LIST_SQL As String = "SELECT ProductionPlanId, ProductionPlanNumber As [Production Plan Number] FROM [dbo].[ProductionPlan]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ProductionPlanNumber"
    ''' <summary>
    ''' Three CTEs run ahead of the schedule query. The first collects active pack jobs with their
    ''' printing-station links and descriptions. The second counts distinct links per packrun. The
    ''' third gives, for each packrun, '' when there are no links, the single description when there
    ''' is one, and 'Multiple' otherwise. Active jobs are those whose DeletedDate equals a fixed
    ''' literal.
    ''' </summary>
    Private Const PrintingStationPackjobLineSelectSql As String = " WITH CTE_PrintingStationPackjobLines (PackJobToPrintingStationAreaId, PackrunID, PackJobID, ProductDescription, LabelTypeDescription, CustomerGroupDescription) AS (  " &
        vbTab & "SELECT        PackJobToPrintingStationArea.PackJobToPrintingStationAreaId, PackJob.PackrunID, PackJob.PackJobID, Product.ProductDescription, LabelType.LabelTypeDescription, CustomerGroup.CustomerGroupDescription  " &
        vbTab & "FROM            PackJob INNER JOIN  " &
        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " PackJobToPrintingStationArea ON PackJob.PackJobID = PackJobToPrintingStationArea.PackJobId INNER JOIN  " &
        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " Product ON PackJob.ProductID = Product.ProductId INNER JOIN  " &
        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " LabelType ON PackJob.LabelTypeID = LabelType.LabelTypeID INNER JOIN  " &
        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " CustomerGroup ON PackJob.CustomerGroupId = CustomerGroup.CustomerGroupID  " &
        vbTab & "WHERE        (PackJob.DeletedDate = CONVERT(DATETIME, '2099-12-31 00:00:00', 102)) ) , CTE_PrintingStationPackjobLineCount (PackrunID, NumberOfJobs) AS (  " &
        vbTab & "SELECT PackrunID, COUNT(DISTINCT(PackJobToPrintingStationAreaId)) " &
        vbTab & "FROM CTE_PrintingStationPackjobLines " &
        vbTab & "GROUP BY PackrunID ) , CTE_PrintingStationPackjobLine (PackrunID, ProductDescription, LabelTypeDescription, CustomerGroupDescription) AS (  " &
        vbTab & "SELECT CTE_PrintingStationPackjobLineCount.PackrunID, CASE ISNULL(CTE_PrintingStationPackjobLineCount.NumberOfJobs, 0) WHEN 0 THEN '' WHEN 1 THEN CTE_PrintingStationPackjobLines.ProductDescription ELSE 'Multiple' END AS ProductDescription, " &
        vbTab & vbTab & vbTab & "CASE ISNULL(CTE_PrintingStationPackjobLineCount.NumberOfJobs, 0) WHEN 0 THEN '' WHEN 1 THEN CTE_PrintingStationPackjobLines.LabelTypeDescription ELSE 'Multiple' END AS LabelTypeDescription, " &
        vbTab & vbTab & vbTab & "CASE ISNULL(CTE_PrintingStationPackjobLineCount.NumberOfJobs, 0) WHEN 0 THEN '' WHEN 1 THEN CTE_PrintingStationPackjobLines.CustomerGroupDescription ELSE 'Multiple' END AS CustomerGroupDescription " &
        vbTab & "FROM CTE_PrintingStationPackjobLineCount INNER JOIN " &
        vbTab & vbTab & vbTab & "CTE_PrintingStationPackjobLines ON CTE_PrintingStationPackjobLines.PackrunID = CTE_PrintingStationPackjobLineCount.PackrunID " &
        vbTab & "GROUP BY CTE_PrintingStationPackjobLineCount.PackrunID, CASE ISNULL(CTE_PrintingStationPackjobLineCount.NumberOfJobs, 0) WHEN 0 THEN '' WHEN 1 THEN CTE_PrintingStationPackjobLines.ProductDescription ELSE 'Multiple' END, " &
        vbTab & vbTab & vbTab & "CASE ISNULL(CTE_PrintingStationPackjobLineCount.NumberOfJobs, 0) WHEN 0 THEN '' WHEN 1 THEN CTE_PrintingStationPackjobLines.LabelTypeDescription ELSE 'Multiple' END, " &
        vbTab & vbTab & vbTab & "CASE ISNULL(CTE_PrintingStationPackjobLineCount.NumberOfJobs, 0) WHEN 0 THEN '' WHEN 1 THEN CTE_PrintingStationPackjobLines.CustomerGroupDescription ELSE 'Multiple' END )"
    ''' <summary>
    ''' These extra columns and the join below are added only when EnableProductToPack is on,
    ''' together with the CTE prefix. The join refers to Packrun, which the schedule query supplies.
    ''' </summary>
    Private Const PrintingStationPackJobFieldsSql As String = ", CTE_PrintingStationPackjobLine.ProductDescription, CTE_PrintingStationPackjobLine.LabelTypeDescription, CTE_PrintingStationPackjobLine.CustomerGroupDescription "
    Private Const PrintingStationPackjobLineFromSql As String = " LEFT OUTER JOIN CTE_PrintingStationPackjobLine ON CTE_PrintingStationPackjobLine.PackrunID = Packrun.PackrunID"
    ''' <summary>
    ''' The placeholder number that AddNew and CreateFromTemplate assign and that SaveRecord
    ''' replaces with a real number.
    ''' </summary>
    Private Const NewProductionPlanNumber As String = "***NEW***"


    Public Sub New()

    End Sub

    Public Sub New(sysArgs As ISystemArguments)

        MyBase.New(sysArgs)
    End Sub

    Public Sub New(transaction As DbTransaction)

        MyBase.New(transaction)
    End Sub

    ''' <summary>
    ''' Used throughout this class for helper objects, so their queries and saves run inside the
    ''' caller's transaction.
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)

        MyBase.New(sysArgs, transaction)
    End Sub

    ' -------------------------------------------------------------------------------------------------------------------
    ' If any custom methods need to be added to this class then place them within this Region...
    ' -------------------------------------------------------------------------------------------------------------------
    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As DbTransaction)

        ' ClassNameAsWords feeds the delete error messages. UsesDeletedDate marks this class as
        ' using the deleted-date column.
        MyBase.NewCommon(sysArgs, transaction)

        Me.ClassNameAsWords = ProductionPlan.ClassNameToText
        Me.UsesDeletedDate = True

    End Sub

    Public Overrides Function GetOpenRecordSelect() As String
        Return (FieldNames.OpenRecordSelect)
    End Function

    ''' <summary>
    ''' The getter converts mDataRow to a dictionary. The setter creates a row through NewData when
    ''' there is none, copies the dictionary in, and then works out the state. For example, a
    ''' dictionary with ProductionPlanId 0 sets mbIsNew, so the next save inserts, and a DeletedDate
    ''' other than EmptyDateValue marks the record deleted.
    ''' </summary>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then
                NewData()
            End If
            Data.RecordDataToDataRow(value, mDataRow)
            OldId = Me.ID
            mbIsNew = CInt(mDataRow(FieldNames.Id)) = 0
            Me.RecordIsDeleted = (Me.DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property
    ''' <summary>
    ''' The column defaults here are: Id 0, number "", the two dates EmptyDateValue, the four
    ''' foreign keys -1, sort order 0, and flag False. CreatedDateTime has no default and reads as
    ''' the zero Date until AddNew sets it.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()


        mDataTable = New DataTable

        With mDataTable

            Dim column As DataColumn

            column = New DataColumn(FieldNames.Id, GetType(Integer))
            column.DefaultValue = 0
            .Columns.Add(column)

            column = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
            column.DefaultValue = ""
            .Columns.Add(column)

            column = New DataColumn(FieldNames.PackingDate, GetType(DateTime))
            column.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(column)

            column = New DataColumn(FieldNames.VarietyId, GetType(Integer))
            column.DefaultValue = -1
            .Columns.Add(column)

            column = New DataColumn(FieldNames.FacilityId, GetType(Integer))
            column.DefaultValue = -1
            .Columns.Add(column)

            column = New DataColumn(FieldNames.ProduceId, GetType(Integer))
            column.DefaultValue = -1
            .Columns.Add(column)

            column = New DataColumn(FieldNames.DeletedDate, GetType(DateTime))
            column.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(column)

            column = New DataColumn(FieldNames.PackrunTypeId, GetType(Integer))
            column.DefaultValue = -1
            .Columns.Add(column)

            column = New DataColumn(FieldNames.CreatedDateTime, GetType(DateTime))
            .Columns.Add(column)

            column = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            column.DefaultValue = Nothing
            .Columns.Add(column)

            column = New DataColumn(FieldNames.ScheduleSortOrder, GetType(Integer))
            column.DefaultValue = 0
            .Columns.Add(column)

            column = New DataColumn(FieldNames.ValidateHarvestDate, GetType(Boolean))
            column.DefaultValue = False
            .Columns.Add(column)

        End With

    End Sub

    ''' <summary>
    ''' Creates and saves a new plan from a template, then copies the template's graders and lines
    ''' onto it, returning the new key through newPlanId. The objects are built from mSysArgs alone,
    ''' without mDbTransaction. If the grader or line copying fails, the new plan row is already
    ''' saved. Any thrown failure is returned as a MethodResult, and CacheObjectTypeCommit is
    ''' reached only on success.
    ''' </summary>
    Public Function CreateFromTemplate(templateId As Integer, ByRef newPlanId As Integer) As IMethodResult
        Try
            Me.mSysArgs.ObjectEvents.CacheStart()
            Dim oMeth As IMethodResult

            Dim templatePlan As ProductionPlanTemplate = New ProductionPlanTemplate(Me.mSysArgs)
            oMeth = templatePlan.OpenRecord(templateId)
            ' This reads as (Result = Succeeded) = False, so it is true for any result other than
            ' Succeeded.
            If oMeth.Result = IMethodResult.MethodResultStatus.Succeeded = False Then
                Return oMeth
            End If
            Dim newPlan As ProductionPlan = New ProductionPlan(Me.mSysArgs)

            newPlan.AddNew()
            newPlan.ProductionPlanNumber = NewProductionPlanNumber
            newPlan.PackingDate = Now
            newPlan.VarietyId = templatePlan.VarietyId
            newPlan.ProduceId = templatePlan.ProduceId
            newPlan.FacilityId = templatePlan.FacilityId
            newPlan.PackrunTypeId = templatePlan.PackrunTypeId
            newPlan.ValidateHarvestDate = templatePlan.ValidateHarvestDate
            oMeth = newPlan.SaveRecord()
            If oMeth.Result = IMethodResult.MethodResultStatus.Succeeded = False Then
                Throw New Exception("Unable to save Production Plan: " & oMeth.ErrorMessage)
            End If
            newPlanId = newPlan.ID

            ' A single link object is reused; AddNew gives it a fresh row before each save.
            Dim plg As ProductionPlanToGrader = New ProductionPlanToGrader(Me.mSysArgs)
            For Each planGrader As ProductionPlanTemplateToGrader In templatePlan.ProductionPlanTemplateToGraders
                plg.AddNew()
                plg.GraderId = planGrader.GraderId
                plg.ProductionPlanId = newPlanId
                oMeth = plg.SaveRecord
                If oMeth.Result = IMethodResult.MethodResultStatus.Succeeded = False Then
                    Throw New Exception("Unable to save Production Plan Grader: " & oMeth.ErrorMessage)
                End If
            Next planGrader

            Dim ppol As ProductionPlanToOrderLine = New ProductionPlanToOrderLine(Me.mSysArgs)
            ' Template lines become order-line links with OrderLineId -1, meaning not tied to an
            ' order. CreateTemplateLines copies back only lines marked this way.
            For Each templateLine In templatePlan.ProductionPlanTemplateLines
                ppol.AddNew()
                ppol.ProductionPlanId = newPlanId
                ppol.OrderLineId = -1
                ppol.ProductId = templateLine.ProductId
                ppol.RequestedQuantity = templateLine.Quantity
                oMeth = ppol.SaveRecord
                If oMeth.Result = IMethodResult.MethodResultStatus.Succeeded = False Then
                    Throw New Exception("Unable to save Production Plan Line: " & oMeth.ErrorMessage)
                End If
            Next
            Me.mSysArgs.ObjectEvents.CacheObjectTypeCommit()
            Return New MethodResult(IMethodResult.MethodResultStatus.Succeeded)
        Catch ex As Exception
            Return New MethodResult(ex)
        End Try

    End Function
    ''' <summary>
    ''' Copies into the given template every order-line link with OrderLineId -1, then every grader
    ''' link. The first failed save throws, and the exception is returned as a MethodResult. Lines
    ''' saved before the failure remain.
    ''' </summary>
    Public Function CreateTemplateLines(templateId As Integer) As IMethodResult
        Try
            Dim templateLine As ProductionPlanTemplateLine = New ProductionPlanTemplateLine(Me.mSysArgs)
            Dim oMeth As IMethodResult
            For Each planLine As ProductionPlanToOrderLine In Me.ProductionPlanToOrderLines
                If planLine.OrderLineId = -1 Then
                    With templateLine
                        .AddNew()
                        .ProductId = planLine.ProductId
                        .ProductionPlanTemplateId = templateId
                        .Quantity = planLine.RequestedQuantity
                        oMeth = .SaveRecord
                        If oMeth.Result <> IMethodResult.MethodResultStatus.Succeeded Then
                            Throw New ApplicationException(oMeth.ErrorMessage)
                        End If
                        oMeth = Nothing
                    End With

                End If
            Next
            Dim templateGrader As ProductionPlanTemplateToGrader = New ProductionPlanTemplateToGrader(Me.mSysArgs)
            For Each planGrader As ProductionPlanToGrader In Me.ProductionPlanToGraders
                With templateGrader


                    .AddNew()
                    .GraderId = planGrader.GraderId
                    .ProductionPlanTemplateId = templateId
                    Dim oRes As IMethodResult = .SaveRecord
                    If oRes.Result <> IMethodResult.MethodResultStatus.Succeeded Then
                        Throw New ApplicationException(oRes.ErrorMessage)
                    End If
                    oRes = Nothing
                End With
            Next

            Return New MethodResult(IMethodResult.MethodResultStatus.Succeeded)
        Catch ex As Exception
            Return New MethodResult(ex)
        End Try
    End Function
    ''' <summary>
    ''' Returns one entry per failed field rule; an empty list means valid. The placeholder number
    ''' passes the empty check, and a PackingDate still at EmptyDateValue fails. For example, a new
    ''' plan with ProduceId -1 and VarietyId 4 gives a single Produce error.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim results As List(Of IValidateRecordResult) = New List(Of IValidateRecordResult)

        If String.IsNullOrEmpty(Me.ProductionPlanNumber) Then
            results.Add(New ValidateRecordResult(ProductionPlan.DISPLAY_FIELDNAME,
                                                 "Production Plan Number must be specified."))
        End If

        If Me.PackingDate = Constants.EmptyDateValue Then
            results.Add(New ValidateRecordResult(ProductionPlan.FieldNames.PackingDate,
                                                 "Packing Date must be specified."))
        End If
        If Me.PackrunTypeId = 0 Then
            results.Add(New ValidateRecordResult(ProductionPlan.FieldNames.PackrunTypeId,
                                                 "Packrun Type must be specified."))
        End If


        If Me.ProduceId <= 0 Then
            results.Add(New ValidateRecordResult(ProductionPlan.FieldNames.ProduceId,
                                                 "Produce must be specified."))
        End If

        If Me.VarietyId <= 0 Then
            results.Add(New ValidateRecordResult(ProductionPlan.FieldNames.VarietyId,
                                                 "Variety must be specified."))
        End If

        Return results
    End Function

    ''' <summary>
    ''' The join with the order-line link rows returns 1 when the plan has at least one such row. A
    ''' missing scalar falls back to 0, which gives False.
    ''' </summary>
    Public Function HasAnyOrderedProduct() As Boolean
        Dim f As FilterArguments = New FilterArguments
        f.Id("=") = Me.ID
        Using Dbcommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, f, "SELECT CASE WHEN COUNT(ProductionPlan.ProductionPLanId) > 0 THEN 1 ELSE 0 END AS HasOrderLines FROM            ProductionPlan INNER JOIN ProductionPlanToOrderLine On ProductionPlan.ProductionPlanId = ProductionPlanToOrderLine.ProductionPlanId")
            Return (Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, Dbcommand, 0) <> 0)
        End Using
    End Function

    ''' <summary>
    ''' Rewrites ScheduleSortOrder and PackingDate for every plan in the dictionary in one
    ''' batch. The batch runs on a new connection and a new transaction, and that transaction is
    ''' assigned to mDbTransaction while the batch runs. The numbering follows the enumeration order of the
    ''' dictionary keys and of each date's sequence.
    ''' </summary>
    Public Function UpdateProductionPlansForSchedule(dateGroupedPlanData As IDictionary(Of Date, IEnumerable(Of PlanRecord))) As IMethodResult

        Dim result As IMethodResult
        Dim sqlstmt As String = String.Empty
        Dim orderIndex As Integer = 1
        Dim updatedPlans As New List(Of PlanRecord)

        ' The sort order restarts at 1 for each date key, while the parameter suffixes run across
        ' the whole batch. For example, date one with plans A and B and date two with plan C give
        ' A = 1, B = 2, C = 1, using suffixes 0, 1 and 2. The order number is written into the SQL
        ' text, and the dates and ids are bound as parameters.
        For Each updateWeek In dateGroupedPlanData.Keys
            For Each plan As PlanRecord In dateGroupedPlanData(updateWeek)
                sqlstmt += $"UPDATE ProductionPlan SET ScheduleSortOrder = {orderIndex}, PackingDate = @PackingDate{updatedPlans.Count} WHERE ProductionPlanId = @ProductionPlanId{updatedPlans.Count}; "
                updatedPlans.Add(plan)
                orderIndex += 1
            Next plan
            orderIndex = 1
        Next updateWeek

        ' The caller's transaction is saved here and put back in Finally, so the batch never
        ' leaves this instance bound to its own transaction.
        Dim previousTransaction As DbTransaction = Me.mDbTransaction
        Dim connection As DbConnection = Nothing
        Dim transaction As DbTransaction = Nothing
        Try
            connection = Me.mSysArgs.Db.CreateConnection()
            connection.Open()
            transaction = connection.BeginTransaction()
            Me.mDbTransaction = transaction

            Using dbCommand As DbCommand = Me.mDb.GetSqlStringCommand(sqlstmt)
                For planIndex As Integer = 0 To updatedPlans.Count - 1
                    Me.mDb.AddInParameter(dbCommand, $"PackingDate{planIndex}", DbType.DateTime, updatedPlans(planIndex).PackingDate)
                    Me.mDb.AddInParameter(dbCommand, $"ProductionPlanId{planIndex}", DbType.Int32, updatedPlans(planIndex).ProductionPlanId)
                Next
                ' Success needs at least one affected row across the whole batch. Otherwise the
                ' exception rolls the batch back.
                If (Data.ExecuteNonQuery(Me.mDb, Me.mDbTransaction, dbCommand) >= 1) Then
                    result = New MethodResult(IMethodResult.MethodResultStatus.Succeeded)
                Else
                    Throw New Exception("Failed to execute update script for Production Plan schedule")
                End If
            End Using
            Me.mDbTransaction.Commit()
            Return result
        Catch ex As Exception
            ' Only the batch's own transaction is rolled back; when Open or BeginTransaction
            ' failed there is none, and the caller's transaction is left alone.
            If transaction IsNot Nothing Then transaction.Rollback()
            Return New MethodResult(IMethodResult.MethodResultStatus.SqlError, ex.Message)
        Finally
            Me.mDbTransaction = previousTransaction
            If connection IsNot Nothing Then connection.Dispose()
        End Try
    End Function
    ''' <summary>
    ''' Opens the record into this instance first. If the sort order is the same and the packing
    ''' date falls on the same day, whatever the time, it returns InvalidData without saving.
    ''' Otherwise it sets both values and runs the full SaveRecord, including validation and the
    ''' concurrency check.
    ''' </summary>
    Public Function UpdateScheduleSortOrder(productionPlanId As Integer, sortOrder As Integer, currentPackingDate As Date) As IMethodResult
        Dim openResult As IMethodResult = Me.OpenRecord(productionPlanId)
        If openResult.Result <> IMethodResult.MethodResultStatus.Succeeded Then
            Return openResult
        End If
        If Me.ScheduleSortOrder = sortOrder Then
            If Me.PackingDate.Date = currentPackingDate.Date Then
                Return New MethodResult(IMethodResult.MethodResultStatus.InvalidData)
            End If
        End If
        Me.ScheduleSortOrder = sortOrder
        Me.PackingDate = currentPackingDate

        Return Me.SaveRecord()
    End Function

    ''' <summary>
    ''' Returns the schedule grid for local clients. Because of the joins, a plan can appear once
    ''' for each combination of its graders, packruns, packrun graders, order-line links and request
    ''' lines. PackingDate is cut to the day with DATEADD/DATEDIFF. A plan without a packrun gets
    ''' PackrunStatusId -1. Only an empty OptionalStringArgument is supported.
    ''' </summary>
    Public Function DataFetchForProductionPlanSchedule(filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable


        Dim whereSql As String
        Dim orderBySql As String
        Dim defaultSql As String
        Dim selectSql As String

        Dim printingStationSelectSql As String = ""
        Dim printingStationFromSql As String = ""
        Dim printingStationFieldsSql As String = ""

        ' When EnableProductToPack is on, the CTE prefix, the extra description columns and their
        ' join are added; when it is off, all three stay empty strings.
        If Registry.AppReg(Me.mSysArgs, Me.mDbTransaction).EnableProductToPack Then
            printingStationSelectSql = PrintingStationPackjobLineSelectSql
            printingStationFromSql = PrintingStationPackjobLineFromSql
            printingStationFieldsSql = PrintingStationPackJobFieldsSql
        End If


        Select Case filterArgs.OptionalStringArgument
            Case ""
                selectSql = $"{printingStationSelectSql} SELECT ProductionPlan.ProductionPlanId " +
                            $", ProductionPlan.ProductionPlanNumber " +
                            ", Variety.VarietyCode " +
                            ", Facility.FacilityCode " +
                            ", Produce.ProduceCode " +
                            ", PackrunType.PackrunTypeDescription " +
                            ", ProductionPlan.CreatedDateTime " +
                            ", DATEADD(dd, 0, DATEDIFF(dd, 0, ProductionPlan.PackingDate)) AS PackingDate " +
                            ", ProductionPlan.ScheduleSortOrder " +
                            ", Grader.GraderCode AS ProductionPlanGrader " +
                            ", Packrun.PackrunId " +
                            ", Supplier_1.SupplierCode AS PackrunSupplierCode " +
                            ", Planting.PlantingCode " +
                            ", Packrun.PackrunCode " +
                            ", Packrun.Active " +
                            ", ISNULL(Packrun.PackrunStatusID, - 1) AS PackrunStatusId " +
                            ", Grader_1.GraderCode AS PackrunGraderCode " +
                            ", Customer.CustomerCode " +
                            ", Supplier.SupplierCode " +
                            ", Product.ProductCode " +
                            $", ProductionPlan.ValidateHarvestDate {printingStationFieldsSql}" +
                            "FROM Supplier INNER JOIN " +
                            "ProductionPlanRequestLine ON Supplier.SupplierId = ProductionPlanRequestLine.SupplierId RIGHT OUTER JOIN " +
                            "ProductionPlanToOrderLine INNER JOIN " +
                            "OrderLine ON ProductionPlanToOrderLine.OrderLineID = OrderLine.OrderLineID INNER JOIN " +
                            "[Order] ON OrderLine.OrderID = [Order].OrderID INNER JOIN " +
                            "Customer ON [Order].CustomerID = Customer.CustomerID INNER JOIN " +
                            "Product ON ProductionPlanToOrderLine.ProductId = Product.ProductId RIGHT OUTER JOIN " +
                            "Planting INNER JOIN " +
                            "Packrun ON Planting.PlantingId = Packrun.PlantingId INNER JOIN " +
                            "SupplierModule ON Planting.SupplierModuleId = SupplierModule.SupplierModuleId INNER JOIN " +
                            "Supplier AS Supplier_1 ON SupplierModule.SupplierId = Supplier_1.SupplierId RIGHT OUTER JOIN " +
                            "ProductionPlan INNER JOIN " +
                            "Variety ON ProductionPlan.VarietyId = Variety.VarietyId INNER JOIN " +
                            "Facility ON ProductionPlan.FacilityId = Facility.FacilityId INNER JOIN " +
                            "PackrunType ON ProductionPlan.PackrunTypeId = PackrunType.PackrunTypeID INNER JOIN " +
                            "Produce ON ProductionPlan.ProduceId = Produce.ProduceId ON " +
                            "Packrun.ProductionPlanId = ProductionPlan.ProductionPlanId LEFT OUTER JOIN " +
                            "Grader AS Grader INNER JOIN " +
                            "ProductionPlanToGrader ON Grader.GraderId = ProductionPlanToGrader.GraderId ON " +
                            "ProductionPlan.ProductionPlanId = ProductionPlanToGrader.ProductionPlanId LEFT OUTER JOIN " +
                            "Grader AS Grader_1 INNER JOIN " +
                            "PackrunToGrader ON Grader_1.GraderId = PackrunToGrader.GraderId ON " +
                            $"Packrun.PackrunId = PackrunToGrader.PackrunId ON ProductionPlanToOrderLine.ProductionPlanId = ProductionPlan.ProductionPlanId ON  ProductionPlanRequestLine.ProductionPlanId = ProductionPlan.ProductionPlanId {printingStationFromSql}"

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        ' The grader tables are outer-joined, so a plan without graders has NULL there. Rewriting
        ' the condition to ISNULL(Grader.GraderId, -1) lets a grader filter that includes -1 match
        ' those plans.
        whereSql = whereSql.Replace("Grader.[GraderId]", "ISNULL(Grader.GraderId,-1)")

        orderBySql = $"ORDER BY ProductionPlan.PackingDate"

        Using Dbcommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, whereSql, orderBySql, defaultSql)

            Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, Dbcommand)

        End Using

    End Function

    ''' <summary>
    ''' Joins the descriptions of the linked graders with commas, in the order the links are
    ''' returned, reading each one through the link's Grader property. A plan with no graders gives
    ''' "".
    ''' </summary>
    Public Function GetGraderDescriptions() As String
        Dim separator As String = ","
        Return String.Join(separator, Me.ProductionPlanToGraders.Select(Function(p) p.Grader.GraderDescription))
    End Function
    ''' <summary>
    ''' Produces the same comma-joined text as GetGraderDescriptions, built from the grader codes
    ''' instead.
    ''' </summary>
    Public Function GetGraderCodes() As String
        Dim separator As String = ","
        Return String.Join(separator, Me.ProductionPlanToGraders.Select(Function(p) p.Grader.GraderCode))
    End Function
#End Region

End Class
