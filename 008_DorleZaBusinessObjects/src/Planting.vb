' Maps one row of the Planting table to an object that keeps its values in a single DataRow. Typed
' properties read and write the row's columns by name, and lazily loaded parent objects and
' freshly queried child lists hang off it. Saving first generates the code and rounds the end
' date. Web clients then hand the object to DalvaVanProvider; other clients validate it (field
' rules, a duplicate-key count and a timestamp check) and run a parameterised INSERT or UPDATE,
' whose output parameters bring back the new id and concurrency stamp. Deleting checks for
' blocking children, removes cascading children and then the row, and reactivation reverses a
' deletion. The nested FilterArguments builds the conditions behind the many list, combo and count
' helpers, and FieldNames holds the column names that the data table, select strings and parameter
' lists share.
#Region " Option Statements "
Option Explicit On
Option Strict On
#End Region

#Region " Imports "
Imports System.Text
Imports DorleZa
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports DorleZa.Utils

#End Region

''' <summary>
''' Business Object class for Planting.
''' </summary>
<DataContract()> Public Class Planting

    Inherits BaseBusinessClass

#Region " Class Level Variable Declarations "
    Public Const DISPLAY_FIELDNAME As String = "PlantingCode"
    ''' <summary>
    ''' Copied into ClassNameAsWords by NewCommon, so it is the label in "Unable to open ..." and
    ''' "... cannot delete" messages that other objects build about a planting.
    ''' </summary>
    Public Const ClassNameToText As String = "Planting"
    ''' <summary>
    ''' Bracketed table name used as the table qualifier by most FilterArguments properties;
    ''' SupplierId is the exception and filters on the SupplierModule table instead.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[Planting]"

    ''' <summary>
    ''' Added against the ConcurTimeStamp field by ValidateRecordUsingDatabase when
    ''' IsTimeStampCurrent finds that the stored stamp no longer matches the one held since the
    ''' record was loaded.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Two-column list (id plus the code aliased as [Planting Code]) shared by ListAsDataTable and
    ''' ListAsDataTableBySupplierModuleIds.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT PlantingId, PlantingCode As [Planting Code] FROM [dbo].[Planting]"
    ''' <summary>
    ''' Starts with a space so it can be appended directly after the generated WHERE clause.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PlantingCode"

    ''' <summary>
    ''' Read by SaveRecord: when it is False and the record is new, GenerateCode replaces
    ''' PlantingCode before validation runs. NewCommon seeds it from the registry's
    ''' CustomPlantingNumbers, and CopyPlantings sets it on each copy from
    ''' copyFromExistingPlantingCode.
    ''' </summary>
    Private _UseCustomPlantingCode As Boolean
    ''' <summary>
    ''' Captured once, when the object is built. The harvest date handed to Batch.CreateBatch after
    ''' a first save is therefore the construction time unless a caller sets
    ''' DefaultHarvestDateForAutoBatchCreation before saving.
    ''' </summary>
    Private _DefaultHarvestDateForAutoBatchCreation As DateTime = Now
#End Region

#Region " Properties "

#End Region

#Region " Business "

#Region " Public Functions "
    ''' <summary>
    ''' Gives the base class a Planting filter, so generic queries use the Planting column
    ''' qualifiers and start with the deleted-date condition that the FilterArguments constructor
    ''' adds.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New Planting.FilterArguments()
    End Function

    ''' <summary>
    ''' Translates a property name into its column for filter expressions. Most names map to a
    ''' column of the same name, but ID becomes "PlantingId", and CertifiedSmutFree and
    ''' SmutCertNumber become "CertifiedSMUTFree" and "SMUTCertNumber". Any name without a case,
    ''' such as a parent-object property or UseCustomPlantingCode, throws NotSupportedException, so
    ''' a new column also needs a case here.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return FieldNames.Id
            Case "SupplierModuleId"
                Return FieldNames.SupplierModuleId
            Case "ProduceId"
                Return FieldNames.ProduceId
            Case "VarietyId"
                Return FieldNames.VarietyId
            Case "PlantingCode"
                Return FieldNames.PlantingCode
            Case "PlantedDate"
                Return FieldNames.PlantedDate
            Case "EndDate"
                Return FieldNames.EndDate
            Case "AreaPlanted"
                Return FieldNames.AreaPlanted
            Case "EstimatedYield"
                Return FieldNames.EstimatedYield
            Case "Comments"
                Return FieldNames.Comments
            Case "DeletedDate"
                Return FieldNames.DeletedDate
            Case "CreatedDateTime"
                Return FieldNames.CreatedDateTime
            Case "ConcurTimeStamp"
                Return FieldNames.ConcurTimeStamp
            Case "NumberOfPlants"
                Return FieldNames.NumberOfPlants
            Case "Hpin"
                Return FieldNames.Hpin
            Case "GrowingMethodId"
                Return FieldNames.GrowingMethodId
            Case "SeedBatchId"
                Return FieldNames.SeedBatchId
            Case "PlantingTableId"
                Return FieldNames.PlantingTableId
            Case "SubVarietyId"
                Return FieldNames.SubVarietyId
            Case "CertifiedSmutFree"
                Return FieldNames.CertifiedSmutFree
            Case "SmutCertNumber"
                Return FieldNames.SmutCertNumber
            Case "PlantingStatusId"
                Return FieldNames.PlantingStatusId
            Case "PutOutBy"
                Return FieldNames.PutOutBy
            Case "SeasonId"
                Return FieldNames.SeasonId
            Case "PlantsWasted"
                Return FieldNames.PlantsWasted
            Case "PlantsRemaining"
                Return FieldNames.PlantsRemaining
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function
#End Region

#End Region

#Region " Public Properties "

    Public Property UseCustomPlantingCode() As Boolean
        Get
            Return _UseCustomPlantingCode
        End Get
        Set(ByVal value As Boolean)
            _UseCustomPlantingCode = value
        End Set
    End Property

    Public Property DefaultHarvestDateForAutoBatchCreation() As DateTime
        Get
            Return _DefaultHarvestDateForAutoBatchCreation
        End Get
        Set(ByVal value As DateTime)
            _DefaultHarvestDateForAutoBatchCreation = value
        End Set
    End Property

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Cache fields for the read-only parent properties below. Each one is created on first access
    ''' and then reused, and it is re-opened whenever the matching id column no longer equals its
    ''' ID.
    ''' </summary>
    Private _supplierModule As SupplierModule

    Private _produce As Produce


    Private _variety As Variety


    Private _growingMethod As GrowingMethod


    Private _seedBatch As SeedBatch


    Private _plantingTable As PlantingTable


    Private _subVariety As SubVariety


    Private _plantingStatus As PlantingStatus


    Private _season As Season

    ''' <summary>
    ''' When True on a new record, ValidateRecordUsingDatabase skips the duplicate-key count.
    ''' Existing records are still counted, and the timestamp check runs in both cases.
    ''' </summary>
    Public SkipDbUniquesness As Boolean

#End Region

#Region " Shared "

    ''' <summary>
    ''' Returns UniqueDescription, so formatting a planting as text can open up to four parent
    ''' records and throws ApplicationException if one of them cannot be opened.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.UniqueDescription
    End Function

    ''' <summary>
    ''' Joins the module, produce, variety, code and season with ", ", for example "Mod A, Apple,
    ''' Red, P-17, S2". Each part except the code comes through a lazy parent property, which opens
    ''' the parent record when its id has changed. The builder starts empty, so the first length
    ''' check adds nothing and a separator appears only before the later parts.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sb As New StringBuilder
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(SupplierModule.UniqueDescription)
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(Produce.UniqueDescription)
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(Variety.UniqueDescription)
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(PlantingCode)
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(Season.UniqueDescription)
            Return sb.ToString
        End Get
    End Property

    ''' <summary>
    ''' FindMember and DisplayMember both name the code column, while ValueMember names the key
    ''' column, so bound lists show codes and return ids.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return Planting.DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "PlantingId"
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return Planting.DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property TableName() As String
        Get
            Return Planting.TABLE_NAME
        End Get
    End Property

    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property
#End Region

#Region " Delegates "

#End Region

#Region " Methods "

#Region " Accessors "

    ''' <summary>
    ''' Reads the key from the data row and reports 0 for DBNull. OpenRecord, RecordData and the
    ''' Id("&lt;&gt;") duplicate filter all treat 0 as "not saved yet". Assigning Nothing or DBNull
    ''' stores DBNull.
    ''' </summary>
    Public Overrides Property ID() As Object

        Get
            If IsDBNull(Me.mDataRow(FieldNames.Id)) Then
                Return 0
            Else
                Return Me.mDataRow(FieldNames.Id)
            End If
        End Get

        Set(ByVal value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                Me.mDataRow(FieldNames.Id) = DBNull.Value
            Else
                Me.mDataRow(FieldNames.Id) = value
            End If
        End Set

    End Property

    ''' <summary>
    ''' The foreign-key ids are plain Int32 casts from the row, so a DBNull in one of these columns
    ''' makes the getter throw. New rows default them to -1, which the lazy parent properties answer
    ''' with a blank AddNew object instead of a database read.
    ''' </summary>
    <DisplayName("Supplier Module")>
    <RadPropertyKey("[dbo].[Planting]", "SupplierModuleId")>
    <Required(ErrorMessage:="Supplier Module is required")>
    <UIHint("DDLSupplierModules")>
    <RadListFilterAttribute(True, 0)> Public Property SupplierModuleId() As Int32
        Get
            Return CType(Me.mDataRow(FieldNames.SupplierModuleId), Int32)
        End Get
        Set(ByVal value As Int32)
            Me.mDataRow(FieldNames.SupplierModuleId) = value
        End Set
    End Property

    ''' <summary>
    ''' Lazy parent lookup; the same pattern is repeated for each parent below. The first access
    ''' creates a SupplierModule on this object's system arguments and transaction and calls AddNew
    ''' on it. Later accesses compare its ID with SupplierModuleId: if the cached ID is 5 and the
    ''' column holds 8, record 8 is opened; if the column holds -1, AddNew blanks the cache; if both
    ''' hold 5, the cached object is returned with no read.
    ''' </summary>
    Public ReadOnly Property SupplierModule() As SupplierModule
        Get
            If _supplierModule Is Nothing Then
                _supplierModule = New SupplierModule(Me.mSysArgs, Me.mDbTransaction)
                _supplierModule.AddNew()
            End If
            With _supplierModule
                ' The empty Then branch is the "already loaded" case: nothing is read when the
                ' cached ID equals the id column.
                If CType(.ID, Integer) = SupplierModuleId Then
                Else
                    If SupplierModuleId = -1 Then
                        .AddNew()
                    Else
                        Dim oResults As IMethodResult = .OpenRecord(SupplierModuleId)
                        If oResults.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The cache is cleared before throwing, so the next access builds a
                            ' fresh instance instead of comparing against the one that failed to
                            ' open. With evaluated its target once, so .ClassNameAsWords on the
                            ' next line still reads the old instance.
                            _supplierModule = Nothing
                            Throw New ApplicationException(String.Concat("Unable to open ", .ClassNameAsWords, " record. ", oResults.ErrorMessage))
                        End If
                    End If
                End If
            End With
            Return Me._supplierModule
        End Get
    End Property
    <DisplayName("Produce")>
    <RadPropertyKey("[dbo].[Planting]", "ProduceId")>
    <Required(ErrorMessage:="Produce is required")>
    <UIHint("DDLProduces")>
    <RadListFilterAttribute(True, 0)> Public Property ProduceId() As Int32
        Get
            Return CType(Me.mDataRow(FieldNames.ProduceId), Int32)
        End Get
        Set(ByVal value As Int32)
            Me.mDataRow(FieldNames.ProduceId) = value
        End Set
    End Property

    ''' <summary>
    ''' Same lazy pattern, keyed on ProduceId. ValidateRecord reads Produce.ValidateOnBinTip through
    ''' it, so validating a planting whose ProduceId names a missing produce throws instead of
    ''' adding an error.
    ''' </summary>
    Public ReadOnly Property Produce() As Produce
        Get
            If _produce Is Nothing Then
                _produce = New Produce(Me.mSysArgs, Me.mDbTransaction)
                _produce.AddNew()
            End If
            With _produce
                If CType(.ID, Integer) = ProduceId Then
                Else
                    If ProduceId = -1 Then
                        .AddNew()
                    Else
                        Dim oResults As IMethodResult = .OpenRecord(ProduceId)
                        If oResults.Result <> IMethodResult.MethodResultStatus.Success Then
                            _produce = Nothing
                            Throw New ApplicationException(String.Concat("Unable to open ", .ClassNameAsWords, " record. ", oResults.ErrorMessage))
                        End If
                    End If
                End If
            End With
            Return Me._produce
        End Get
    End Property
    <DisplayName("Variety")>
    <RadPropertyKey("[dbo].[Planting]", "VarietyId")>
    <Required(ErrorMessage:="Variety is required")>
    <UIHint("DDLVarietys")>
    <RadListFilterAttribute(True, 0)> Public Property VarietyId() As Int32
        Get
            Return CType(Me.mDataRow(FieldNames.VarietyId), Int32)
        End Get
        Set(ByVal value As Int32)
            Me.mDataRow(FieldNames.VarietyId) = value
        End Set
    End Property

    ''' <summary>
    ''' Same lazy pattern, keyed on VarietyId. UniqueDescription reads its description and
    ''' GenerateCode reads its code through it.
    ''' </summary>
    Public ReadOnly Property Variety() As Variety
        Get
            If _variety Is Nothing Then
                _variety = New Variety(Me.mSysArgs, Me.mDbTransaction)
                _variety.AddNew()
            End If
            With _variety
                If CType(.ID, Integer) = VarietyId Then
                Else
                    If VarietyId = -1 Then
                        .AddNew()
                    Else
                        Dim oResults As IMethodResult = .OpenRecord(VarietyId)
                        If oResults.Result <> IMethodResult.MethodResultStatus.Success Then
                            _variety = Nothing
                            Throw New ApplicationException(String.Concat("Unable to open ", .ClassNameAsWords, " record. ", oResults.ErrorMessage))
                        End If
                    End If
                End If
            End With
            Return Me._variety
        End Get
    End Property
    ''' <summary>
    ''' The setter trims, so " A1 " is stored as "A1", and Nothing becomes "" because VB's Trim
    ''' returns an empty string for Nothing. The duplicate-key check and the code lookups therefore
    ''' compare trimmed values; StringLength(50) is only an annotation, and nothing here shortens
    ''' the value.
    ''' </summary>
    <DisplayName("Code")>
    <RadPropertyKey("[dbo].[Planting]", "PlantingCode")>
    <StringLength(50)>
    <Required(ErrorMessage:="Code is required")>
    Public Property PlantingCode() As String
        Get
            Return CType(Me.mDataRow(FieldNames.PlantingCode), String)
        End Get
        Set(ByVal value As String)
            Me.mDataRow(FieldNames.PlantingCode) = Trim(value)
        End Set
    End Property
    ''' <summary>
    ''' A new row holds EmptyDateValue here, which ValidateRecord rejects, so a planted date must be
    ''' assigned before a save. GenerateCode formats this date with the current culture's short-date
    ''' pattern.
    ''' </summary>
    <DisplayName("Planted Date")>
    <RadPropertyKey("[dbo].[Planting]", "PlantedDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    <Required(ErrorMessage:="Planted Date is required")>
    Public Property PlantedDate() As Date
        Get
            Return CType(Me.mDataRow(FieldNames.PlantedDate), Date)
        End Get
        Set(ByVal value As Date)
            Me.mDataRow(FieldNames.PlantedDate) = value
        End Set
    End Property
    ''' <summary>
    ''' New rows get the fixed default from mDataTableInit rather than EmptyDateValue. SaveRecord
    ''' moves any non-empty end date to the end of its day, and ValidateRecord rejects an end date
    ''' earlier than PlantedDate.
    ''' </summary>
    <DisplayName("End Date")>
    <RadPropertyKey("[dbo].[Planting]", "EndDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property EndDate() As Date
        Get
            Return CType(Me.mDataRow(FieldNames.EndDate), Date)
        End Get
        Set(ByVal value As Date)
            Me.mDataRow(FieldNames.EndDate) = value
        End Set
    End Property
    <DisplayName("Area Planted")>
    <RadPropertyKey("[dbo].[Planting]", "AreaPlanted")>
    <StringLength(12)>
    Public Property AreaPlanted() As Decimal
        Get
            Return CType(Me.mDataRow(FieldNames.AreaPlanted), Decimal)
        End Get
        Set(ByVal value As Decimal)
            Me.mDataRow(FieldNames.AreaPlanted) = value
        End Set
    End Property
    <DisplayName("Estimated Yield")>
    <RadPropertyKey("[dbo].[Planting]", "EstimatedYield")>
    <StringLength(12)>
    Public Property EstimatedYield() As Decimal
        Get
            Return CType(Me.mDataRow(FieldNames.EstimatedYield), Decimal)
        End Get
        Set(ByVal value As Decimal)
            Me.mDataRow(FieldNames.EstimatedYield) = value
        End Set
    End Property
    ''' <summary>
    ''' Trimmed like the code, so leading and trailing blank lines typed into the multiline editor
    ''' are dropped.
    ''' </summary>
    <DisplayName("Comments")>
    <RadPropertyKey("[dbo].[Planting]", "Comments")>
    <DataType(DataType.MultilineText)>
    Public Property Comments() As String
        Get
            Return CType(Me.mDataRow(FieldNames.Comments), String)
        End Get
        Set(ByVal value As String)
            Me.mDataRow(FieldNames.Comments) = Trim(value)
        End Set
    End Property
    ''' <summary>
    ''' Soft-delete marker. EmptyDateValue means the planting is active and any other date means it
    ''' is deleted, and RecordIsDeleted is kept in step with whichever value is written.
    ''' ReActivateRecord undoes a deletion by writing EmptyDateValue back.
    ''' </summary>
    <DisplayName("Deleted Date")>
    <RadPropertyKey("[dbo].[Planting]", "DeletedDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return CType(Me.mDataRow(FieldNames.DeletedDate), Date)
        End Get
        Set(ByVal value As Date)
            If value = Nothing Then value = Constants.EmptyDateValue 'Make sure that Empty is not Null for comparison purposes.
            Me.RecordIsDeleted = value <> Constants.EmptyDateValue
            Me.mDataRow(FieldNames.DeletedDate) = value
        End Set
    End Property
    ''' <summary>
    ''' DBNull reads as Nothing, which is Date.MinValue for a Date. AddNew stamps Date.Now, and most
    ''' child-list properties pass this value as their date argument.
    ''' </summary>
    <DisplayName("Created Date Time")>
    <RadPropertyKey("[dbo].[Planting]", "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            If IsDBNull(Me.mDataRow(FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                Return CType(Me.mDataRow(FieldNames.CreatedDateTime), Date)
            End If
        End Get
    End Property
    ''' <summary>
    ''' Refreshed from the database after every successful insert or update. The UPDATE matches only
    ''' while this value still equals the stored one. A new row holds DBNull, which reads as
    ''' Nothing.
    ''' </summary>
    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey("[dbo].[Planting]", "ConcurTimeStamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(Me.mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return CType(Me.mDataRow(FieldNames.ConcurTimeStamp), Byte())
            End If
        End Get
        Set(ByVal value As Byte())
            Me.mDataRow(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property
    ''' <summary>
    ''' MoveToNewTable moves plant counts between plantings through this column, and ValidateRecord
    ''' rejects a PlantsRemaining larger than it whenever PlantsRemaining is above 0.
    ''' </summary>
    <DisplayName("Number Of Plants")>
    <RadPropertyKey("[dbo].[Planting]", "NumberOfPlants")>
    Public Property NumberOfPlants() As Int32
        Get
            Return CType(Me.mDataRow(FieldNames.NumberOfPlants), Int32)
        End Get
        Set(ByVal value As Int32)
            Me.mDataRow(FieldNames.NumberOfPlants) = value
        End Set
    End Property
    ''' <summary>
    ''' Trimmed on assignment; the Required annotation is not enforced by ValidateRecord, which has
    ''' no Hpin rule.
    ''' </summary>
    <DisplayName("Hpin")>
    <RadPropertyKey("[dbo].[Planting]", "Hpin")>
    <StringLength(50)>
    <Required(ErrorMessage:="Hpin is required")>
    Public Property Hpin() As String
        Get
            Return CType(Me.mDataRow(FieldNames.Hpin), String)
        End Get
        Set(ByVal value As String)
            Me.mDataRow(FieldNames.Hpin) = Trim(value)
        End Set
    End Property
    <DisplayName("Growing Method")>
    <RadPropertyKey("[dbo].[Planting]", "GrowingMethodId")>
    <Required(ErrorMessage:="Growing Method is required")>
    <UIHint("DDLGrowingMethods")>
    <RadListFilterAttribute(True, 0)> Public Property GrowingMethodId() As Int32
        Get
            Return CType(Me.mDataRow(FieldNames.GrowingMethodId), Int32)
        End Get
        Set(ByVal value As Int32)
            Me.mDataRow(FieldNames.GrowingMethodId) = value
        End Set
    End Property

    ''' <summary>
    ''' Same lazy pattern, keyed on GrowingMethodId.
    ''' </summary>
    Public ReadOnly Property GrowingMethod() As GrowingMethod
        Get
            If _growingMethod Is Nothing Then
                _growingMethod = New GrowingMethod(Me.mSysArgs, Me.mDbTransaction)
                _growingMethod.AddNew()
            End If
            With _growingMethod
                If CType(.ID, Integer) = GrowingMethodId Then
                Else
                    If GrowingMethodId = -1 Then
                        .AddNew()
                    Else
                        Dim oResults As IMethodResult = .OpenRecord(GrowingMethodId)
                        If oResults.Result <> IMethodResult.MethodResultStatus.Success Then
                            _growingMethod = Nothing
                            Throw New ApplicationException(String.Concat("Unable to open ", .ClassNameAsWords, " record. ", oResults.ErrorMessage))
                        End If
                    End If
                End If
            End With
            Return Me._growingMethod
        End Get
    End Property
    <DisplayName("Seed Batch")>
    <RadPropertyKey("[dbo].[Planting]", "SeedBatchId")>
    <Required(ErrorMessage:="Seed Batch is required")>
    <UIHint("DDLSeedBatchs")>
    <RadListFilterAttribute(True, 0)> Public Property SeedBatchId() As Int32
        Get
            Return CType(Me.mDataRow(FieldNames.SeedBatchId), Int32)
        End Get
        Set(ByVal value As Int32)
            Me.mDataRow(FieldNames.SeedBatchId) = value
        End Set
    End Property

    ''' <summary>
    ''' Same lazy pattern, keyed on SeedBatchId. MoveToNewTable reads SeedBatchCode through it when
    ''' it names a new planting.
    ''' </summary>
    Public ReadOnly Property SeedBatch() As SeedBatch
        Get
            If _seedBatch Is Nothing Then
                _seedBatch = New SeedBatch(Me.mSysArgs, Me.mDbTransaction)
                _seedBatch.AddNew()
            End If
            With _seedBatch
                If CType(.ID, Integer) = SeedBatchId Then
                Else
                    If SeedBatchId = -1 Then
                        .AddNew()
                    Else
                        Dim oResults As IMethodResult = .OpenRecord(SeedBatchId)
                        If oResults.Result <> IMethodResult.MethodResultStatus.Success Then
                            _seedBatch = Nothing
                            Throw New ApplicationException(String.Concat("Unable to open ", .ClassNameAsWords, " record. ", oResults.ErrorMessage))
                        End If
                    End If
                End If
            End With
            Return Me._seedBatch
        End Get
    End Property
    <DisplayName("Table")>
    <RadPropertyKey("[dbo].[Planting]", "PlantingTableId")>
    <Required(ErrorMessage:="Table is required")>
    <UIHint("DDLPlantingTables")>
    <RadListFilterAttribute(True, 0)> Public Property PlantingTableId() As Int32
        Get
            Return CType(Me.mDataRow(FieldNames.PlantingTableId), Int32)
        End Get
        Set(ByVal value As Int32)
            Me.mDataRow(FieldNames.PlantingTableId) = value
        End Set
    End Property

    ''' <summary>
    ''' Same lazy pattern, keyed on PlantingTableId.
    ''' </summary>
    Public ReadOnly Property PlantingTable() As PlantingTable
        Get
            If _plantingTable Is Nothing Then
                _plantingTable = New PlantingTable(Me.mSysArgs, Me.mDbTransaction)
                _plantingTable.AddNew()
            End If
            With _plantingTable
                If CType(.ID, Integer) = PlantingTableId Then
                Else
                    If PlantingTableId = -1 Then
                        .AddNew()
                    Else
                        Dim oResults As IMethodResult = .OpenRecord(PlantingTableId)
                        If oResults.Result <> IMethodResult.MethodResultStatus.Success Then
                            _plantingTable = Nothing
                            Throw New ApplicationException(String.Concat("Unable to open ", .ClassNameAsWords, " record. ", oResults.ErrorMessage))
                        End If
                    End If
                End If
            End With
            Return Me._plantingTable
        End Get
    End Property
    <DisplayName("Sub Variety")>
    <RadPropertyKey("[dbo].[Planting]", "SubVarietyId")>
    <Required(ErrorMessage:="Sub Variety is required")>
    <UIHint("DDLSubVarietys")>
    <RadListFilterAttribute(True, 0)> Public Property SubVarietyId() As Int32
        Get
            Return CType(Me.mDataRow(FieldNames.SubVarietyId), Int32)
        End Get
        Set(ByVal value As Int32)
            Me.mDataRow(FieldNames.SubVarietyId) = value
        End Set
    End Property

    ''' <summary>
    ''' Same lazy pattern, keyed on SubVarietyId. GenerateCode reads its code only when
    ''' UseSubVariety is on and the id is not -1.
    ''' </summary>
    Public ReadOnly Property SubVariety() As SubVariety
        Get
            If _subVariety Is Nothing Then
                _subVariety = New SubVariety(Me.mSysArgs, Me.mDbTransaction)
                _subVariety.AddNew()
            End If
            With _subVariety
                If CType(.ID, Integer) = SubVarietyId Then
                Else
                    If SubVarietyId = -1 Then
                        .AddNew()
                    Else
                        Dim oResults As IMethodResult = .OpenRecord(SubVarietyId)
                        If oResults.Result <> IMethodResult.MethodResultStatus.Success Then
                            _subVariety = Nothing
                            Throw New ApplicationException(String.Concat("Unable to open ", .ClassNameAsWords, " record. ", oResults.ErrorMessage))
                        End If
                    End If
                End If
            End With
            Return Me._subVariety
        End Get
    End Property
    ''' <summary>
    ''' When True, ValidateRecord requires a non-empty SmutCertNumber. The column is spelt
    ''' CertifiedSMUTFree in SQL and in FieldNames, so the casing differs from the property name.
    ''' </summary>
    <DisplayName("Certified SMUTFree")>
    <RadPropertyKey("[dbo].[Planting]", "CertifiedSMUTFree")>
    <UIHint("CheckBox")>
    Public Property CertifiedSmutFree() As Boolean
        Get
            Return CType(Me.mDataRow(FieldNames.CertifiedSmutFree), Boolean)
        End Get
        Set(ByVal value As Boolean)
            Me.mDataRow(FieldNames.CertifiedSmutFree) = value
        End Set
    End Property
    ''' <summary>
    ''' Despite the Required annotation, ValidateRecord demands a value only when CertifiedSmutFree
    ''' is set.
    ''' </summary>
    <DisplayName("SMUTCert Number")>
    <RadPropertyKey("[dbo].[Planting]", "SMUTCertNumber")>
    <StringLength(50)>
    <Required(ErrorMessage:="SMUTCert Number is required")>
    Public Property SmutCertNumber() As String
        Get
            Return CType(Me.mDataRow(FieldNames.SmutCertNumber), String)
        End Get
        Set(ByVal value As String)
            Me.mDataRow(FieldNames.SmutCertNumber) = Trim(value)
        End Set
    End Property
    ''' <summary>
    ''' New rows default to 1. ValidateRecord rejects 0 only when EnablePlantingStatus is on.
    ''' GetRemainingPlantsBySupplierModuleTable counts only status 1, and
    ''' FetchListForComboControlBySupplierModuleId can exclude status 2.
    ''' </summary>
    <DisplayName("Status")>
    <RadPropertyKey("[dbo].[Planting]", "PlantingStatusId")>
    <Required(ErrorMessage:="Status is required")>
    <UIHint("DDLPlantingStatuss")>
    <RadListFilterAttribute(True, 0)> Public Property PlantingStatusId() As Int32
        Get
            Return CType(Me.mDataRow(FieldNames.PlantingStatusId), Int32)
        End Get
        Set(ByVal value As Int32)
            Me.mDataRow(FieldNames.PlantingStatusId) = value
        End Set
    End Property

    ''' <summary>
    ''' Same lazy pattern, keyed on PlantingStatusId.
    ''' </summary>
    Public ReadOnly Property PlantingStatus() As PlantingStatus
        Get
            If _plantingStatus Is Nothing Then
                _plantingStatus = New PlantingStatus(Me.mSysArgs, Me.mDbTransaction)
                _plantingStatus.AddNew()
            End If
            With _plantingStatus
                If CType(.ID, Integer) = PlantingStatusId Then
                Else
                    If PlantingStatusId = -1 Then
                        .AddNew()
                    Else
                        Dim oResults As IMethodResult = .OpenRecord(PlantingStatusId)
                        If oResults.Result <> IMethodResult.MethodResultStatus.Success Then
                            _plantingStatus = Nothing
                            Throw New ApplicationException(String.Concat("Unable to open ", .ClassNameAsWords, " record. ", oResults.ErrorMessage))
                        End If
                    End If
                End If
            End With
            Return Me._plantingStatus
        End Get
    End Property
    ''' <summary>
    ''' Trimmed on assignment; MoveToNewTable copies it onto a newly created target planting.
    ''' </summary>
    <DisplayName("Put Out By")>
    <RadPropertyKey("[dbo].[Planting]", "PutOutBy")>
    <DataType(DataType.MultilineText)>
    <Required(ErrorMessage:="Put Out By is required")>
    Public Property PutOutBy() As String
        Get
            Return CType(Me.mDataRow(FieldNames.PutOutBy), String)
        End Get
        Set(ByVal value As String)
            Me.mDataRow(FieldNames.PutOutBy) = Trim(value)
        End Set
    End Property
    ''' <summary>
    ''' Part of the duplicate-key check. ValidateRecord rejects 0, and it also rejects -1 for
    ''' produce listed in the registry's ALRATRA ids when that feature is on.
    ''' </summary>
    <DisplayName("Season")>
    <RadPropertyKey("[dbo].[Planting]", "SeasonId")>
    <Required(ErrorMessage:="Season is required")>
    <UIHint("DDLSeasons")>
    <RadListFilterAttribute(True, 0)> Public Property SeasonId() As Int32
        Get
            Return CType(Me.mDataRow(FieldNames.SeasonId), Int32)
        End Get
        Set(ByVal value As Int32)
            Me.mDataRow(FieldNames.SeasonId) = value
        End Set
    End Property

    ''' <summary>
    ''' Same lazy pattern, keyed on SeasonId; UniqueDescription reads it as the last part.
    ''' </summary>
    Public ReadOnly Property Season() As Season
        Get
            If _season Is Nothing Then
                _season = New Season(Me.mSysArgs, Me.mDbTransaction)
                _season.AddNew()
            End If
            With _season
                If CType(.ID, Integer) = SeasonId Then
                Else
                    If SeasonId = -1 Then
                        .AddNew()
                    Else
                        Dim oResults As IMethodResult = .OpenRecord(SeasonId)
                        If oResults.Result <> IMethodResult.MethodResultStatus.Success Then
                            _season = Nothing
                            Throw New ApplicationException(String.Concat("Unable to open ", .ClassNameAsWords, " record. ", oResults.ErrorMessage))
                        End If
                    End If
                End If
            End With
            Return Me._season
        End Get
    End Property
    <DisplayName("Plants Wasted")>
    <RadPropertyKey("[dbo].[Planting]", "PlantsWasted")>
    <Required(ErrorMessage:="Plants Wasted is required")>
    Public Property PlantsWasted() As Int32
        Get
            Return CType(Me.mDataRow(FieldNames.PlantsWasted), Int32)
        End Get
        Set(ByVal value As Int32)
            Me.mDataRow(FieldNames.PlantsWasted) = value
        End Set
    End Property
    ''' <summary>
    ''' MoveToNewTable adjusts it together with NumberOfPlants, and
    ''' GetRemainingPlantsBySupplierModuleTable sums it per module and table.
    ''' </summary>
    <DisplayName("Plants Remaining")>
    <RadPropertyKey("[dbo].[Planting]", "PlantsRemaining")>
    <Required(ErrorMessage:="Plants Remaining is required")>
    Public Property PlantsRemaining() As Int32
        Get
            Return CType(Me.mDataRow(FieldNames.PlantsRemaining), Int32)
        End Get
        Set(ByVal value As Int32)
            Me.mDataRow(FieldNames.PlantsRemaining) = value
        End Set
    End Property
#End Region

#Region " Parent Objects "

    ''' <summary>
    ''' A new Batch is built and queried on every access and nothing is cached, so reading this
    ''' property inside a loop repeats the query. An unsaved planting passes id 0.
    ''' </summary>
    Public ReadOnly Property Batchs() As List(Of Batch)
        Get
            Dim bLines As New Batch(mSysArgs, mDbTransaction)
            Return bLines.ListAsBatchsByPlantingId(CType(Me.ID, Integer), Me.CreatedDateTime)
        End Get
    End Property
#End Region

#Region " Child Objects "

    ''' <summary>
    ''' Like Batchs, each child property below queries on every access. InwardsTranss and TransPacks
    ''' pass only this planting's id; the others also pass CreatedDateTime as the date argument.
    ''' </summary>
    Public ReadOnly Property HarvestEvents() As List(Of HarvestEvent)
        Get
            Dim chLines As New HarvestEvent(mSysArgs, mDbTransaction)
            Return chLines.ListAsHarvestEventsByPlantingId(CType(Me.ID, Integer), Me.CreatedDateTime)
        End Get
    End Property


    Public ReadOnly Property InwardsBinLines() As List(Of InwardsBinLine)
        Get
            Dim cpLines As New InwardsBinLine(mSysArgs, mDbTransaction)
            Return cpLines.ListAsInwardsBinLinesByPlantingId(CType(Me.ID, Integer), Me.CreatedDateTime)
        End Get
    End Property


    Public ReadOnly Property InwardsTranss() As List(Of InwardsTrans)
        Get
            Dim iLines As New InwardsTrans(mSysArgs, mDbTransaction)
            Return iLines.ListAsInwardsTranssByPlantingId(CType(Me.ID, Integer))
        End Get
    End Property


    Public ReadOnly Property Packs() As List(Of Pack)
        Get
            Dim pLines As New Pack(mSysArgs, mDbTransaction)
            Return pLines.ListAsPacksByPlantingId(CType(Me.ID, Integer), Me.CreatedDateTime)
        End Get
    End Property


    Public ReadOnly Property Packruns() As List(Of Packrun)
        Get
            Dim pLines As New Packrun(mSysArgs, mDbTransaction)
            Return pLines.ListAsPackrunsByPlantingId(CType(Me.ID, Integer), Me.CreatedDateTime)
        End Get
    End Property


    Public ReadOnly Property PlantingMarkets() As List(Of PlantingMarket)
        Get
            Dim pmLines As New PlantingMarket(mSysArgs, mDbTransaction)
            Return pmLines.ListAsPlantingMarketsByPlantingId(CType(Me.ID, Integer), Me.CreatedDateTime)
        End Get
    End Property


    Public ReadOnly Property TransPacks() As List(Of TransPack)
        Get
            Dim tpLines As New TransPack(mSysArgs, mDbTransaction)
            Return tpLines.ListAsTransPacksByPlantingId(CType(Me.ID, Integer))
        End Get
    End Property

#End Region

#Region " Shared "

    ''' <summary>
    ''' Resets to a blank new record: flags it as new, clears OldId and the deleted flag, and swaps
    ''' in a fresh data row that carries the defaults from mDataTableInit (ids -1, status 1, empty
    ''' text). Cached parent objects are kept; on the next access the lazy properties see ids that
    ''' no longer match and blank them.
    ''' </summary>
    Public Overrides Sub AddNew()

        MyBase.mbIsNew = True
        MyBase.OldId = 0
        Me.RecordIsDeleted = False
        Me.mDataRow = Me.CreateDataRow

        'Set defaults for non-Null database columns
        Me.mDataRow(FieldNames.CreatedDateTime) = Date.Now
        ' EmptyDateValue is the active marker (see DeletedDate), so a new planting starts
        ' undeleted. When custom numbers are off, the "<AUTO>" placeholder set next is what
        ' remains if GenerateCode cannot build a code.
        Me.mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue

        'Set auto generated Planting Code
        If Not AppReg(mSysArgs).CustomPlantingNumbers Then Me.PlantingCode = "<AUTO>"

    End Sub

    ''' <summary>
    ''' Turns the loaded record into an unsaved copy. Every column value is kept, but Id and OldId
    ''' become 0 and the object is flagged new, so the next SaveRecord inserts a second row, with a
    ''' generated code unless UseCustomPlantingCode is set. The copied ConcurTimeStamp is not sent,
    ''' because inserts bind that parameter as output only.
    ''' </summary>
    Public Overrides Sub Clone()
        MyBase.mbIsNew = True
        MyBase.OldId = 0

        Me.mDataRow(FieldNames.Id) = 0

    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Checks existence by primary key. DBNull answers False without a query, and CInt throws for
    ''' values that cannot be converted to an integer. The parameters are cleared before the id is
    ''' set, so the lookup is by id alone.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean

        If IsDBNull(value) Then Return False

        Dim oFilterArgs As New Planting.FilterArguments()
        With oFilterArgs
            .ClearFilterParameters()
            .Id = CInt(value)
        End With

        Return Me.RecordExists(oFilterArgs)

    End Function

    ''' <summary>
    ''' Uses a row from a freshly built Planting's data table as the template, so the base
    ''' InitDataRow sees the current schema and defaults together with the full column list.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)

        Dim oDataRow As DataRow = New Planting(Me.mSysArgs, Me.mDbTransaction).mDataTable.NewRow
        Me.InitDataRow(dataRow, oDataRow, FieldNames.ToArray)

    End Sub

    ''' <summary>
    ''' Resolves a code through the base class. Codes are unique only together with module, produce,
    ''' variety and season, so the same code can belong to several plantings.
    ''' </summary>
    Public Function GetIdByCode(ByVal value As String) As Int32
        Return MyBase.GetIdByCode(Of Int32)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()

        Return FieldNames.ToArray

    End Function
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function
    ''' <summary>
    ''' Opens by the same five-column key as FetchListTestUnique and ignores SubVarietyId, even when
    ''' UseSubVariety makes sub variety part of the duplicate check. The parameters are cleared
    ''' first, so only these five columns decide the match.
    ''' </summary>
    Public Function OpenRecordBySupplierModuleIdProduceIdVarietyIdPlantingCodeSeasonId(ByVal supplierModuleId As Int32, ByVal produceId As Int32, ByVal varietyId As Int32, ByVal plantingCode As String, ByVal seasonId As Int32) As IMethodResult

        'Create a selection criteria based upon a unique key (instead of the Id) to open record
        Dim oFilterArgs As New Planting.FilterArguments()
        With oFilterArgs
            .ClearFilterParameters()
            .SupplierModuleId = supplierModuleId
            .ProduceId = produceId
            .VarietyId = varietyId
            .PlantingCode = plantingCode
            .SeasonId = seasonId
        End With
        'perform the open record here
        Return Me.OpenRecordByFilterArguments(oFilterArgs)
    End Function
    ''' <summary>
    ''' Same five-column key as the open above, but it only reports whether a matching row exists.
    ''' </summary>
    Public Function RecordExistsForSupplierModuleIdProduceIdVarietyIdPlantingCodeSeasonId(ByVal supplierModuleId As Int32, ByVal produceId As Int32, ByVal varietyId As Int32, ByVal plantingCode As String, ByVal seasonId As Int32) As Boolean

        'Create a selection criteria based upon a unique key (instead of the Id) to open record
        Dim oFilterArgs As New Planting.FilterArguments()
        With oFilterArgs
            .ClearFilterParameters()
            .SupplierModuleId = supplierModuleId
            .ProduceId = produceId
            .VarietyId = varietyId
            .PlantingCode = plantingCode
            .SeasonId = seasonId
        End With
        Return Me.RecordExists(oFilterArgs)
    End Function

#Region " Save Record "

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Web and WebPDA clients hand the whole object to DalvaVanProvider once the code and end date
    ''' are prepared. Other clients validate locally, return early when nothing changed, run the
    ''' INSERT or UPDATE, copy the returned id and stamp into the row, audit, accept changes,
    ''' broadcast, and can create a batch. mbIsNew is read at the start and cleared only at the very
    ''' end, so the auto-batch step still sees a new record.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

        Dim eResults As IMethodResult
        Dim softAction As IObjectEvents.zalbeRexAction
        Dim oResults As IMethodResult = New MethodResult

        'First determine whether record is a new record or an existing record
        If Me.mbIsNew Then
            ' Decided before any write because mbIsNew is cleared later; the same value drives the
            ' audit entry and the broadcast.
            softAction = IObjectEvents.zalbeRexAction.Insert
        Else
            softAction = IObjectEvents.zalbeRexAction.Update
        End If

        Dim toAppSecReg = AppReg(Me.mSysArgs)
        'Generate Planting Code
        If Not UseCustomPlantingCode AndAlso mbIsNew Then
            ' The code is built before validation so that the uniqueness and "Code must be
            ' specified" checks see the final value. It runs only for new records, so editing the
            ' parents of an existing planting never renames it. It also runs for web clients,
            ' before the record is handed to DalvaVanProvider.
            GenerateCode()
        End If

        'Convert Planting End Date to equal 23:59:59
        If EndDate <> Constants.EmptyDateValue Then
            ' Runs before validation, so ValidateRecord's "End date must be after planted date"
            ' check compares against the rounded value.
            EndDate = EndDate.EndOfDay
        End If

        'Check layer selection
        Select Case Me.mSysArgs.ClientType
            ' The provider result sets Success or Exception, and its message comes back in
            ' ErrorMessage. Local validation, auditing and auto-batch creation do not run on this
            ' path; a requested broadcast uses the ID the object holds after the provider call.
            Case ISystemArguments.ClientTypeIndex.WebPDA, ISystemArguments.ClientTypeIndex.Web
                Dim oMethodResults As IMethodResult = New MethodResult
                'Pass call to Web Service
                If Me.mSysArgs.DalvaVanProvider.SaveRecordData(Me, oMethodResults.ErrorMessage) Then
                    If broadCastEvents Then Me.Broadcast(softAction, Me.ID)
                    oMethodResults.Result = IMethodResult.MethodResultStatus.Success
                Else
                    oMethodResults.Result = IMethodResult.MethodResultStatus.Exception
                End If
                Return oMethodResults

        End Select

        ' Cleared at the start of each local attempt, so it stays set only when this attempt hits
        ' the concurrency branch below.
        MyBase.ReOpenRequired = False

        'Validate data in data row
        Dim errors As List(Of IValidateRecordResult) = Me.ValidateRecord()

        ' The database checks append to the same list, so one failed save can report field errors,
        ' a duplicate key and a stale timestamp together.
        Me.ValidateRecordUsingDatabase(errors)

        If errors.Count > 0 Then

            Return New MethodResult(errors)

        Else
            'Save changes if records are valid
            If Not Me.HasChanges Then

                ' A valid but unchanged record returns Success without touching the database, so
                ' its id and stamp stay as loaded and nothing is audited or broadcast.
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)

            End If

            Try

                ' mbIsNew selects the INSERT or UPDATE text and also whether the stamp parameter
                ' is output-only or input/output.
                Dim oDbCommand As System.Data.Common.DbCommand = Me.SaveRecordDbCommandCreate(mDb, mbIsNew)
                Dim rowsAffected As Integer = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, oDbCommand)

                ' For an update, 0 rows means the WHERE on id and stamp matched nothing, because
                ' another save changed the stamp or the row is gone. The caller receives
                ' RecordChangedByAnotherUser rather than an exception and must reopen before
                ' saving again.
                If rowsAffected = 0 Then
                    'No changes, therefore record has not been updated/inserted.
                    MyBase.ReOpenRequired = True 'Flag that record must be reopened, so that any subsequent saves are valid!
                    Return New MethodResult(IMethodResult.MethodResultStatus.RecordChangedByAnotherUser)
                Else
                    'Update Id if insert new record operation.    
                    'ID field is never NULL so any good database layer will return 
                    'new id when an insert has occured.
                    If Me.mbIsNew Then
                        ' ReturnId carries SCOPE_IDENTITY() from the INSERT. It must be written
                        ' into the row before OldId is copied from ID at the end of the method, or
                        ' the next UPDATE would target id 0.
                        mDataRow(FieldNames.Id) = CType(mDb.GetParameterValue(oDbCommand, "ReturnId"), Integer)
                    End If
                    'Next repopulate timestamp value
                    If FieldNames.ConcurTimeStamp.Length > 0 Then _
                        mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(oDbCommand, FieldNames.ConcurTimeStamp)

                    ' Runs after the new id and stamp are in the row, so the audit entry and the
                    ' broadcast refer to the saved record.
                    Me.SaveRecordAudit(softAction)

                    'Accept any changes to underlying data table
                    mDataRow.AcceptChanges()

                    If broadCastEvents Then
                        Me.Broadcast(softAction, Me.ID)
                    End If


                    'Auto create batches if set
                    If AppReg(mSysArgs, mDbTransaction).AutoBatchCreation AndAlso mbIsNew Then
                        ' Runs only for a planting that was new when this save began, while
                        ' AutoBatchCreation is on, on the same transaction, with
                        ' DefaultHarvestDateForAutoBatchCreation as the harvest date. A failed
                        ' batch only shows a message box; the planting save still ends with
                        ' Success.
                        Dim result = Batch.CreateBatch(mSysArgs, CInt(Me.ID), DefaultHarvestDateForAutoBatchCreation, -1, 0, mDbTransaction)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            MsgBox("Failed to create batch: " & result.ErrorMessage, , "Auto Batch Creation")
                        End If
                    End If


                    ' Updated last. OldId becomes the @WhereId of the next UPDATE, and clearing
                    ' mbIsNew switches the next save, and its stamp parameter, to the update path.
                    MyBase.OldId = Me.ID
                    mbIsNew = False

                    oResults.Result = IMethodResult.MethodResultStatus.Success

                End If

            Catch ex As Exception

                ' Exceptions are not rethrown; they come back inside a MethodResult, so callers
                ' must check Result rather than rely on a catch.
                oResults = New MethodResult("Error Saving Planting", ex)

            End Try

            Return oResults

        End If

    End Function

    ''' <summary>
    ''' Web clients delegate to DalvaVanProvider. Locally, each unchecked id that still exists is
    ''' deleted through DeleteRecordsByFilterArguments with EnforceDelete switched on, and the first
    ''' failed delete ends the call with its result. EnforceDelete stays True on this instance
    ''' afterwards. parentId must convert to Int32, or the conversion throws.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues As Object(), unCheckedValues As Object(), optionalArgument As Object) As IMethodResult

        Dim oParentId As Int32

        'Check layer selection
        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebPDA, ISystemArguments.ClientTypeIndex.Web
                Dim oMethodResults As IMethodResult = New MethodResult
                'Pass call to Web Service
                If Me.mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, oMethodResults.ErrorMessage) Then
                    oMethodResults.Result = IMethodResult.MethodResultStatus.Success
                Else
                    oMethodResults.Result = IMethodResult.MethodResultStatus.Exception
                End If
                Return oMethodResults

        End Select

        Dim oFilterArgs As New Planting.FilterArguments()

        oParentId = CType(parentId, Int32)

        With oFilterArgs

            For nLoopCounter As Int32 = 0 To (checkedValues.Length - 1)

                Dim selectedId As Int32

                selectedId = CType(checkedValues(nLoopCounter), Int32)

                .ClearFilterParameters()

                If Not Me.RecordExists(oFilterArgs) Then
                    Me.AddNew()

                    Dim oSaveResults As IMethodResult = Me.SaveRecord(False)

                    If oSaveResults.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return oSaveResults
                    End If

                End If

            Next

            For nLoopCounter As Int32 = 0 To (unCheckedValues.Length - 1)

                Dim selectedId As Int32

                selectedId = CType(unCheckedValues(nLoopCounter), Int32)

                .ClearFilterParameters()
                .Id = selectedId

                If Me.RecordExists(oFilterArgs) Then

                    Dim oDeleteRecordsResult As IMethodResult

                    Me.EnforceDelete = True

                    oDeleteRecordsResult = Me.DeleteRecordsByFilterArguments(oFilterArgs, False, True)

                    If oDeleteRecordsResult.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return oDeleteRecordsResult
                    End If

                End If

            Next
        End With

        Return New MethodResult(IMethodResult.MethodResultStatus.Success)

    End Function

    ''' <summary>
    ''' Returns true if the object has been marked or dirty.
    ''' </summary>
    ''' <value></value>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The statement is chosen from mbIsNew, while bIsInsert goes to the parameter builder.
    ''' SaveRecord passes mbIsNew for both; if they ever disagree, an update would bind its stamp as
    ''' output only and the WHERE would compare against an empty value.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim myDbCommand As System.Data.Common.DbCommand

        If Me.mbIsNew Then
            myDbCommand = Me.CreateInsertDbCommand(myDb)
        Else
            myDbCommand = Me.CreateUpdateDbCommand(myDb)
        End If

        Me.SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        Return myDbCommand

    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

        Dim sb As New StringBuilder

        sb.Append("INSERT INTO [dbo].[Planting](")
        sb.Append("SupplierModuleId")
        sb.Append(", ProduceId")
        sb.Append(", VarietyId")
        sb.Append(", PlantingCode")
        sb.Append(", PlantedDate")
        sb.Append(", EndDate")
        sb.Append(", AreaPlanted")
        sb.Append(", EstimatedYield")
        sb.Append(", Comments")
        sb.Append(", DeletedDate")
        sb.Append(", NumberOfPlants")
        sb.Append(", Hpin")
        sb.Append(", GrowingMethodId")
        sb.Append(", SeedBatchId")
        sb.Append(", PlantingTableId")
        sb.Append(", SubVarietyId")
        sb.Append(", CertifiedSMUTFree")
        sb.Append(", SMUTCertNumber")
        sb.Append(", PlantingStatusId")
        sb.Append(", PutOutBy")
        sb.Append(", SeasonId")
        sb.Append(", PlantsWasted")
        sb.Append(", PlantsRemaining")
        sb.Append(") VALUES(")
        sb.Append(" @SupplierModuleId")
        sb.Append(", @ProduceId")
        sb.Append(", @VarietyId")
        sb.Append(", @PlantingCode")
        sb.Append(", @PlantedDate")
        sb.Append(", @EndDate")
        sb.Append(", @AreaPlanted")
        sb.Append(", @EstimatedYield")
        sb.Append(", @Comments")
        sb.Append(", @DeletedDate")
        sb.Append(", @NumberOfPlants")
        sb.Append(", @Hpin")
        sb.Append(", @GrowingMethodId")
        sb.Append(", @SeedBatchId")
        sb.Append(", @PlantingTableId")
        sb.Append(", @SubVarietyId")
        sb.Append(", @CertifiedSMUTFree")
        sb.Append(", @SMUTCertNumber")
        sb.Append(", @PlantingStatusId")
        sb.Append(", @PutOutBy")
        sb.Append(", @SeasonId")
        sb.Append(", @PlantsWasted")
        sb.Append(", @PlantsRemaining")
        sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[Planting] WHERE PlantingId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sb.ToString)

    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim oDbCommand As DbCommand

        Dim sb As New StringBuilder

        sb.Append("UPDATE [dbo].[Planting] SET ")

        sb.Append(SaveRecordUpdateSQLGet())

        sb.Append(" WHERE PlantingId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[Planting] WHERE PlantingId=@WhereId")

        oDbCommand = myDb.GetSqlStringCommand(sb.ToString())

        ' Uses OldId rather than ID, so a changed value in the row's id column does not redirect
        ' the update to another planting.
        myDb.AddInParameter(oDbCommand, "WhereId", DbType.Int32, Me.OldId)

        Return oDbCommand

    End Function

    ''' <summary>
    ''' Binds one input parameter for each column that the INSERT and UPDATE write. Names are given
    ''' without "@" and must match the SQL text. The cast to SqlClient.SqlCommand below requires the
    ''' database object to produce SQL Server commands, or it throws InvalidCastException.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        Dim dbParam As SqlClient.SqlParameter
        myDb.AddInParameter(myDbCommand, "SupplierModuleId", DbType.Int32, Me.SupplierModuleId)
        myDb.AddInParameter(myDbCommand, "ProduceId", DbType.Int32, Me.ProduceId)
        myDb.AddInParameter(myDbCommand, "VarietyId", DbType.Int32, Me.VarietyId)
        ' DISPLAY_FIELDNAME is "PlantingCode", so this binds @PlantingCode; renaming the constant
        ' would leave that placeholder unbound in both statements.
        myDb.AddInParameter(myDbCommand, Planting.DISPLAY_FIELDNAME, DbType.String, Me.PlantingCode)
        myDb.AddInParameter(myDbCommand, "PlantedDate", DbType.DateTime, Me.PlantedDate)
        myDb.AddInParameter(myDbCommand, "EndDate", DbType.DateTime, Me.EndDate)
        myDb.AddInParameter(myDbCommand, "AreaPlanted", DbType.Decimal, Me.AreaPlanted)
        myDb.AddInParameter(myDbCommand, "EstimatedYield", DbType.Decimal, Me.EstimatedYield)
        myDb.AddInParameter(myDbCommand, "Comments", DbType.String, Me.Comments)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)
        myDb.AddInParameter(myDbCommand, "NumberOfPlants", DbType.Int32, Me.NumberOfPlants)
        myDb.AddInParameter(myDbCommand, "Hpin", DbType.String, Me.Hpin)
        myDb.AddInParameter(myDbCommand, "GrowingMethodId", DbType.Int32, Me.GrowingMethodId)
        myDb.AddInParameter(myDbCommand, "SeedBatchId", DbType.Int32, Me.SeedBatchId)
        myDb.AddInParameter(myDbCommand, "PlantingTableId", DbType.Int32, Me.PlantingTableId)
        myDb.AddInParameter(myDbCommand, "SubVarietyId", DbType.Int32, Me.SubVarietyId)
        ' The parameter name uses the column's CertifiedSMUTFree spelling to match the SQL text.
        myDb.AddInParameter(myDbCommand, "CertifiedSMUTFree", DbType.Boolean, Me.CertifiedSmutFree)
        myDb.AddInParameter(myDbCommand, "SMUTCertNumber", DbType.String, Me.SmutCertNumber)
        myDb.AddInParameter(myDbCommand, "PlantingStatusId", DbType.Int32, Me.PlantingStatusId)
        myDb.AddInParameter(myDbCommand, "PutOutBy", DbType.String, Me.PutOutBy)
        myDb.AddInParameter(myDbCommand, "SeasonId", DbType.Int32, Me.SeasonId)
        myDb.AddInParameter(myDbCommand, "PlantsWasted", DbType.Int32, Me.PlantsWasted)
        myDb.AddInParameter(myDbCommand, "PlantsRemaining", DbType.Int32, Me.PlantsRemaining)

        'Hard Coded for consistancy

        dbParam = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' An insert has no earlier stamp, so the parameter only carries the new one out. An update
        ' sends the loaded stamp for the WHERE and receives the new one back in the same
        ' parameter.
        If bIsInsert Then
            dbParam.Direction = ParameterDirection.Output
        Else
            dbParam.Direction = ParameterDirection.InputOutput
            dbParam.Value = Me.ConcurTimeStamp
        End If

        ' Declared as output for both statements: the INSERT fills it with SCOPE_IDENTITY(), and
        ' the UPDATE copies @WhereId into it.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

    ''' <summary>
    ''' Adds two kinds of database error to the caller's list: a duplicate natural key and a stale
    ''' stamp. The key is module, produce, variety, code and season, plus sub variety when
    ''' UseSubVariety is on, and Id("&lt;&gt;") leaves the record itself out; a new record has ID 0,
    ''' so no row is left out. For example, saving planting 12 with the same key as planting 30
    ''' counts 1 and adds the "Record already exists" error.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

        If Not (Me.SkipDbUniquesness And Me.IsNew) Then

            ' Unlike most filters in this class, this one is not cleared, so it keeps whatever
            ' condition the FilterArguments constructor added.
            Dim uniqueFilterArgs As New FilterArguments
            If AppReg(mSysArgs).UseSubVariety Then
                With uniqueFilterArgs
                    .SupplierModuleId = Me.SupplierModuleId
                    .ProduceId = Me.ProduceId
                    .VarietyId = Me.VarietyId
                    .PlantingCode = Me.PlantingCode
                    .SubVarietyId = Me.SubVarietyId
                    .SeasonId = Me.SeasonId
                    .Id("<>") = CInt(Me.ID)
                End With
            Else
                With uniqueFilterArgs
                    .SupplierModuleId = Me.SupplierModuleId
                    .ProduceId = Me.ProduceId
                    .VarietyId = Me.VarietyId
                    .PlantingCode = Me.PlantingCode
                    .SeasonId = Me.SeasonId
                    .Id("<>") = CInt(Me.ID)
                End With
            End If

            Dim recordCount As Integer
            Using oDbCommand As System.Data.Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction,
                                                                                 uniqueFilterArgs, "SELECT COUNT(PlantingId) AS Tally FROM [dbo].[Planting] ")

                ' COUNT always returns one row; 0 is the fallback if the scalar comes back empty.
                recordCount = Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, oDbCommand, 0)

            End Using

            If recordCount > 0 Then
                errors.Add(New ValidateRecordResult(FieldNames.Id,
                                                    "Record already exists. Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If

        End If

        'Check TimeStamp / RecordChanged so that user does not overwrite changes made by another network user
        'since this object was last loaded.
        If Not Me.IsTimeStampCurrent Then
            ' NameOf gives "ConcurTimeStamp", the same text as FieldNames.ConcurTimeStamp, so UI
            ' code can match the error to that field.
            errors.Add(New ValidateRecordResult(NameOf(ConcurTimeStamp), ConcurrencyErrorMessage))
        End If

    End Sub

    ''' <summary>
    ''' Builds an id-and-stamp filter from OldId and the stamp held since load, and leaves the
    ''' decision to the base IsTimeStampCurrent. For a record that has never been saved, OldId is 0.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean

        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = CType(Me.OldId, Integer)
            .ConcurTimeStamp = Me.ConcurTimeStamp
        End With

        Return MyBase.IsTimeStampCurrent(filterArgs)

    End Function

#End Region

#Region " Delete Functionality"

    ''' <summary>
    ''' Id 0 fails at once, and web clients delegate. Locally the steps are: open the record; report
    ''' success with no change if its DeletedDate is already earlier than the server date and
    ''' EnforceDelete is off; run the blocking-child check; delete cascading children; delete the
    ''' row; then mark, audit and broadcast. Each failed step returns its result and stops the
    ''' sequence, so children are removed only after the blocking check has passed.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        ' Equals(0) compares against a boxed Int32 zero, so a zero of another type, such as a
        ' Long, passes this guard; OpenRecord's own zero check then returns Failed.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, String.Concat("Unable to delete ", ClassNameAsWords, " & record where " & FieldNames.Id & " has not been specified."))
        End If
        Dim eResults As IMethodResult
        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebPDA, ISystemArguments.ClientTypeIndex.Web
                Dim oMethodResults As IMethodResult = New MethodResult
                'Pass call to Web Service
                If Me.mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, oMethodResults.ErrorMessage) Then
                    If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    oMethodResults.Result = IMethodResult.MethodResultStatus.Success
                Else
                    oMethodResults.Result = IMethodResult.MethodResultStatus.Exception
                End If
                Return oMethodResults

        End Select


        Try

            eResults = Me.OpenRecord(value)

            ' A planting deleted before today's server date is reported as deleted without
            ' repeating the work; EnforceDelete forces the full sequence again.
            If eResults.Result = IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not Me.EnforceDelete Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            End If

            If Not eResults.Result = IMethodResult.MethodResultStatus.Success Then
                Return eResults
            End If

            ' The second argument is hard-coded to True, so warnings from the child check are
            ' ignored whatever ignoreWarnings says; error lines still block.
            eResults = Me.DeleteRecordOK(value, True)

            If Not eResults.Result = IMethodResult.MethodResultStatus.Success Then
                Return eResults
            End If

            eResults = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)

            If Not eResults.Result = IMethodResult.MethodResultStatus.Success Then
                Return eResults
            End If

            Dim deleteFilterArgs As New Planting.FilterArguments()

            With deleteFilterArgs

                .ClearFilterParameters()
                .Id = CType(value, Int32)

                Using oDbCommand As Common.DbCommand = Me.CreateDeleteDbCommand(deleteFilterArgs)

                    Data.ExecuteNonQuery(mSysArgs, mDbTransaction, oDbCommand)

                End Using

            End With

            ' Set only after the delete command has run, so a failure inside the Try leaves the
            ' flag as it was.
            Me.RecordIsDeleted = True
            Me.DeleteRecordAudit()

            If broadCastEvents Then
                Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch SqlEx As SqlClient.SqlException
            'Error Code 547 designates a SQL Server foreign key constraint error (Error Code 547)
            If SqlEx.Number = 547 Then
                ' CoreApplication turns the SQL Server message into the application's foreign-key
                ' text; other SQL errors get a generic "Error Deleting" prefix.
                Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(SqlEx.Message), SqlEx)
            Else
                Return New MethodResult("Error Deleting 'Planting' Record: " & SqlEx.Message, SqlEx)
            End If

        Catch Ex As Exception

            Return New MethodResult("Error Deleting 'Planting' Record: " & Ex.Message, Ex)

        End Try

    End Function

    ''' <summary>
    ''' Counts five kinds of referencing record: harvest events, inwards transactions, packs,
    ''' planting markets and transpacks. Each non-zero count adds one "cannot delete" line; for
    ''' example, 3 harvest events and 2 packs give two lines and a Failed result. Batches, inwards
    ''' bin lines and packruns are not counted here, because DeleteChildren deletes them instead.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

        Dim oResults As New MethodResult(IMethodResult.MethodResultStatus.Failed)

        Dim sClassNameAsWords As String
        Dim iChildRecordCount As Int32

        'Check layer selection
        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebPDA, ISystemArguments.ClientTypeIndex.Web

                'Pass call to Web Service
                If Me.mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, oResults.ErrorMessage, oResults.WarningMessage, ignoreWarnings) Then
                    oResults.Result = IMethodResult.MethodResultStatus.Success
                Else
                    oResults.Result = IMethodResult.MethodResultStatus.Failed
                End If

                Return oResults

        End Select

        sClassNameAsWords = Me.ClassNameAsWords

        Dim oHarvestEvent As New HarvestEvent(Me.mSysArgs, Me.mDbTransaction)

        ' DateTime.Now is passed as the date argument for harvest events, packs and planting
        ' markets; inwards transactions and transpacks are counted by id only.
        iChildRecordCount = oHarvestEvent.RecordCountByPlantingId(CType(value, Int32), DateTime.Now)

        If iChildRecordCount > 0 Then
            oResults.ErrorMessage &= sClassNameAsWords & " is currently assigned to " & iChildRecordCount & " " & oHarvestEvent.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
        End If

        Dim oInwardsTrans As New InwardsTrans(Me.mSysArgs, Me.mDbTransaction)

        iChildRecordCount = oInwardsTrans.RecordCountByPlantingId(CType(value, Int32))

        If iChildRecordCount > 0 Then
            oResults.ErrorMessage &= sClassNameAsWords & " is currently assigned to " & iChildRecordCount & " " & oInwardsTrans.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
        End If

        Dim oPack As New Pack(Me.mSysArgs, Me.mDbTransaction)

        iChildRecordCount = oPack.RecordCountByPlantingId(CType(value, Int32), DateTime.Now)

        If iChildRecordCount > 0 Then
            oResults.ErrorMessage &= sClassNameAsWords & " is currently assigned to " & iChildRecordCount & " " & oPack.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
        End If

        Dim oPlantingMarket As New PlantingMarket(Me.mSysArgs, Me.mDbTransaction)

        iChildRecordCount = oPlantingMarket.RecordCountByPlantingId(CType(value, Int32), DateTime.Now)

        If iChildRecordCount > 0 Then
            oResults.ErrorMessage &= sClassNameAsWords & " is currently assigned to " & iChildRecordCount & " " & oPlantingMarket.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
        End If

        Dim oTransPack As New TransPack(Me.mSysArgs, Me.mDbTransaction)

        iChildRecordCount = oTransPack.RecordCountByPlantingId(CType(value, Int32))

        If iChildRecordCount > 0 Then
            oResults.ErrorMessage &= sClassNameAsWords & " is currently assigned to " & iChildRecordCount & " " & oTransPack.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
        End If

        ' Error lines always win. After them, ignoreWarnings returns a fresh Success, and without
        ' it any warning text returns the Failed result created at the top.
        If Len(oResults.ErrorMessage) > 0 Then Return oResults
        If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        If Len(oResults.WarningMessage) > 0 Then Return oResults

        oResults.Result = IMethodResult.MethodResultStatus.Success

        Return oResults

    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids As Object(), ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' Hands the base class a new Planting built on the system arguments as the worker for
        ' deleting each id.
        Return MyBase.DeleteRecordsByIds(New Planting(Me.mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' The filter is not cleared, so the constructor's default deleted-date condition limits which
    ''' rows the base delete targets. Events are not broadcast and warnings are not ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult

        Dim deleteFilterArgs As New Planting.FilterArguments()

        Return Me.DeleteRecordsByFilterArguments(deleteFilterArgs, False, False)

    End Function

    ''' <summary>
    ''' Deletes dependants in a fixed order: batches, then inwards bin lines, then packruns. Each
    ''' child object inherits this object's EnforceDelete, and the first failure is returned. It
    ''' runs only after DeleteRecordOK has passed, and any exception comes back as a MethodResult.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try

            Dim oResults As IMethodResult

            'Delete child records
            Dim chdBatch As New Batch(Me.mSysArgs, Me.mDbTransaction) With {
                    .EnforceDelete = Me.EnforceDelete
                }
            oResults = chdBatch.DeleteRecordsByPlantingId(CType(value, Int32), broadCastEvents, ignoreWarnings)
            If Not oResults.Result = IMethodResult.MethodResultStatus.Success Then
                Return oResults
            End If

            Dim chdInwardsBinLine As New InwardsBinLine(Me.mSysArgs, Me.mDbTransaction) With {
                    .EnforceDelete = Me.EnforceDelete
                }
            oResults = chdInwardsBinLine.DeleteRecordsByPlantingId(CType(value, Int32), broadCastEvents, ignoreWarnings)
            If Not oResults.Result = IMethodResult.MethodResultStatus.Success Then
                Return oResults
            End If

            Dim chdPackrun As New Packrun(Me.mSysArgs, Me.mDbTransaction) With {
                    .EnforceDelete = Me.EnforceDelete
                }
            oResults = chdPackrun.DeleteRecordsByPlantingId(CType(value, Int32), broadCastEvents, ignoreWarnings)
            If Not oResults.Result = IMethodResult.MethodResultStatus.Success Then
                Return oResults
            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch Ex As Exception

            Return New MethodResult("Error deleting child records for Planting", Ex)

        End Try

    End Function

#Region " Delete Records by... "

    ''' <summary>
    ''' Starting point for every DeleteRecordsBy... helper. Without EnforceDelete the constructor's
    ''' default deleted-date condition stays in the filter; with it the parameters are cleared, so
    ''' the delete is not narrowed by that condition.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As Planting.FilterArguments

        Dim deleteFilterArgs As New Planting.FilterArguments()

        If EnforceDelete Then

            deleteFilterArgs.ClearFilterParameters()

        End If

        Return deleteFilterArgs

    End Function

    ''' <summary>
    ''' Each DeleteRecordsBy... helper below adds one foreign-key column to that filter and passes
    ''' it to the base delete. For example, DeleteRecordsBySeasonId(4, ...) targets the plantings
    ''' whose SeasonId is 4.
    ''' </summary>
    Public Function DeleteRecordsBySupplierModuleId(ByVal value As Int32, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim deleteFilterArgs As Planting.FilterArguments = GetDeleteFilterArguments()
        With deleteFilterArgs
            .SupplierModuleId = value
        End With
        Return Me.DeleteRecordsByFilterArguments(deleteFilterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByProduceId(ByVal value As Int32, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim deleteFilterArgs As Planting.FilterArguments = GetDeleteFilterArguments()
        With deleteFilterArgs
            .ProduceId = value
        End With
        Return Me.DeleteRecordsByFilterArguments(deleteFilterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByVarietyId(ByVal value As Int32, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim deleteFilterArgs As Planting.FilterArguments = GetDeleteFilterArguments()
        With deleteFilterArgs
            .VarietyId = value
        End With
        Return Me.DeleteRecordsByFilterArguments(deleteFilterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByGrowingMethodId(ByVal value As Int32, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim deleteFilterArgs As Planting.FilterArguments = GetDeleteFilterArguments()
        With deleteFilterArgs
            .GrowingMethodId = value
        End With
        Return Me.DeleteRecordsByFilterArguments(deleteFilterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsBySeedBatchId(ByVal value As Int32, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim deleteFilterArgs As Planting.FilterArguments = GetDeleteFilterArguments()
        With deleteFilterArgs
            .SeedBatchId = value
        End With
        Return Me.DeleteRecordsByFilterArguments(deleteFilterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByPlantingTableId(ByVal value As Int32, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim deleteFilterArgs As Planting.FilterArguments = GetDeleteFilterArguments()
        With deleteFilterArgs
            .PlantingTableId = value
        End With
        Return Me.DeleteRecordsByFilterArguments(deleteFilterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsBySubVarietyId(ByVal value As Int32, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim deleteFilterArgs As Planting.FilterArguments = GetDeleteFilterArguments()
        With deleteFilterArgs
            .SubVarietyId = value
        End With
        Return Me.DeleteRecordsByFilterArguments(deleteFilterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByPlantingStatusId(ByVal value As Int32, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim deleteFilterArgs As Planting.FilterArguments = GetDeleteFilterArguments()
        With deleteFilterArgs
            .PlantingStatusId = value
        End With
        Return Me.DeleteRecordsByFilterArguments(deleteFilterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsBySeasonId(ByVal value As Int32, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim deleteFilterArgs As Planting.FilterArguments = GetDeleteFilterArguments()
        With deleteFilterArgs
            .SeasonId = value
        End With
        Return Me.DeleteRecordsByFilterArguments(deleteFilterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
#End Region

    Public Overrides Sub ReActivateRecord(ByVal value As Object)

        If "DeletedDate".Length = 0 Then
            Exit Sub
        End If

        ' Works on a separate instance, so this object's row and state are not changed by the
        ' reactivation.
        Dim obj As New Planting(Me.mSysArgs, Me.mDbTransaction)
        Dim oResults As IMethodResult

        oResults = obj.OpenRecord(value)
        If oResults.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New InvalidOperationException(oResults.ErrorMessage)
        End If

        ' Read before DeletedDate is cleared on the next line. The cutoff is one minute before the
        ' deletion stamp, so a planting deleted at 10:00 hands 09:59 to the child lists.
        Dim originalDeletedDate As DateTime = obj.DeletedDate.AddMinutes(-1)

        obj.DeletedDate = Constants.EmptyDateValue
        ' Any failed open or save throws InvalidOperationException with the result's message, and
        ' the children are left untouched in that case.
        oResults = obj.SaveRecord()
        If oResults.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New InvalidOperationException(oResults.ErrorMessage)
        End If

        'Now reactivate child records..
        Me.ReActivateChildRecords(value, originalDeletedDate)

    End Sub

    ''' <summary>
    ''' Lists each child type by planting id and calls ReActivateRecord on every item. Batch,
    ''' HarvestEvent, InwardsBinLine, Pack, Packrun and PlantingMarket also receive the cutoff date;
    ''' InwardsTrans and TransPack are listed by id only. Nothing here catches exceptions, so one
    ''' thrown by a child stops the types that follow.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)

        Dim chdBatch As New Batch(Me.mSysArgs, Me.mDbTransaction)
        Dim colBatch As List(Of Batch)

        colBatch = chdBatch.ListAsBatchsByPlantingId(CType(value, Int32), originalDeletedDate)

        For Each obj As Batch In colBatch
            obj.ReActivateRecord(obj.ID)

        Next

        Dim chdHarvestEvent As New HarvestEvent(Me.mSysArgs, Me.mDbTransaction)
        Dim colHarvestEvent As List(Of HarvestEvent)

        colHarvestEvent = chdHarvestEvent.ListAsHarvestEventsByPlantingId(CType(value, Int32), originalDeletedDate)

        For Each obj As HarvestEvent In colHarvestEvent
            obj.ReActivateRecord(obj.ID)

        Next

        Dim chdInwardsBinLine As New InwardsBinLine(Me.mSysArgs, Me.mDbTransaction)
        Dim colInwardsBinLine As List(Of InwardsBinLine)

        colInwardsBinLine = chdInwardsBinLine.ListAsInwardsBinLinesByPlantingId(CType(value, Int32), originalDeletedDate)

        For Each obj As InwardsBinLine In colInwardsBinLine
            obj.ReActivateRecord(obj.ID)

        Next

        Dim chdInwardsTrans As New InwardsTrans(Me.mSysArgs, Me.mDbTransaction)
        Dim colInwardsTrans As List(Of InwardsTrans)

        colInwardsTrans = chdInwardsTrans.ListAsInwardsTranssByPlantingId(CType(value, Int32))

        For Each obj As InwardsTrans In colInwardsTrans
            obj.ReActivateRecord(obj.ID)

        Next

        Dim chdPack As New Pack(Me.mSysArgs, Me.mDbTransaction)
        Dim colPack As List(Of Pack)

        colPack = chdPack.ListAsPacksByPlantingId(CType(value, Int32), originalDeletedDate)

        For Each obj As Pack In colPack
            obj.ReActivateRecord(obj.ID)

        Next

        Dim chdPackrun As New Packrun(Me.mSysArgs, Me.mDbTransaction)
        Dim colPackrun As List(Of Packrun)

        colPackrun = chdPackrun.ListAsPackrunsByPlantingId(CType(value, Int32), originalDeletedDate)

        For Each obj As Packrun In colPackrun
            obj.ReActivateRecord(obj.ID)

        Next

        Dim chdPlantingMarket As New PlantingMarket(Me.mSysArgs, Me.mDbTransaction)
        Dim colPlantingMarket As List(Of PlantingMarket)

        colPlantingMarket = chdPlantingMarket.ListAsPlantingMarketsByPlantingId(CType(value, Int32), originalDeletedDate)

        For Each obj As PlantingMarket In colPlantingMarket
            obj.ReActivateRecord(obj.ID)

        Next

        Dim chdTransPack As New TransPack(Me.mSysArgs, Me.mDbTransaction)
        Dim colTransPack As List(Of TransPack)

        colTransPack = chdTransPack.ListAsTransPacksByPlantingId(CType(value, Int32))

        For Each obj As TransPack In colTransPack
            obj.ReActivateRecord(obj.ID)

        Next
    End Sub

#End Region

#Region " Fetch Functionality "
    ''' <summary>
    ''' Fetches a combo datatable of Planting filtered by supplier module and variety.
    ''' Fetch datatable selects from Planting object Fields and any parent datacolumns
    ''' specified in the DisplayMember, ValueMember and Sort Member properties.
    ''' </summary>
    ''' <param name="supplierModuleId"></param>
    ''' <param name="varietyId"></param>
    ''' <param name="deletedDate"></param>
    ''' <returns>table</returns>
    ''' <remarks>
    ''' Object instance (Me) may be filtered prior to calling this function
    ''' to restrict returned records to given filters.
    ''' Parent varietys (columns) may be specified for the datatable using the Torvovia Object Generator.
    ''' </remarks>
    Public Function FetchListForComboControlBySupplierModuleIdAndVarietyId(ByVal supplierModuleId As Int32, ByVal varietyId As Int32, deletedDate As DateTime) As DataTable

        ' A varietyId of 0 or less leaves the variety condition out, so every variety of the
        ' module is listed, for example FetchList...(7, 0, date) returns all of module 7's
        ' plantings from that date on.
        Dim filterArgs As New FilterArguments

        With filterArgs
            .DeletedDate(">=") = deletedDate
            .SupplierModuleId("=") = supplierModuleId
            If varietyId > 0 Then
                .VarietyId("=") = varietyId

            End If
        End With

        Return Me.FetchListForComboControl(filterArgs)

    End Function
#Region " Linq Functionality "

    ''' <summary>
    ''' Loads every matching row into a full Planting through OpenRecordByDataRow, so large tables
    ''' cost one object per row.
    ''' </summary>
    Public Function Plantings() As IQueryable(Of Planting)

        Return Me.Plantings(New FilterArguments)

    End Function

    ''' <summary>
    ''' AsQueryable over an array runs later LINQ operators in memory over the loaded list, not in
    ''' SQL; a condition reaches the database only when it is put into filterArgs.
    ''' </summary>
    Private Function Plantings(ByVal filterArgs As IFilterArguments) As IQueryable(Of Planting)

        Dim oCol As New List(Of Planting)
        Dim oDataTable As DataTable
        Dim oEntity As Planting

        Dim selectSQL As String = "SELECT  PlantingId, SupplierModuleId, ProduceId, VarietyId, PlantingCode, PlantedDate, EndDate, AreaPlanted, EstimatedYield, Comments, DeletedDate, CreatedDateTime, ConcurTimeStamp, NumberOfPlants, Hpin, GrowingMethodId, SeedBatchId, PlantingTableId, SubVarietyId, CertifiedSMUTFree, SMUTCertNumber, PlantingStatusId, PutOutBy, SeasonId, PlantsWasted, PlantsRemaining FROM [dbo].[Planting]"
        Dim orderBySQL As String = String.Empty

        Using oDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSQL, orderBySQL)

            oDataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, oDbCommand)

        End Using

        For Each oDataRow As DataRow In oDataTable.Rows

            oEntity = New Planting(Me.mSysArgs, Me.mDbTransaction)
            oEntity.OpenRecordByDataRow(oDataRow)
            oCol.Add(oEntity)

        Next

        Return oCol.ToArray.AsQueryable

    End Function

#End Region

    ''' <summary>
    ''' Returns a datatable listing object data. 
    ''' </summary>
    ''' <returns>datatable</returns>
    ''' <remarks>Object instance (Me) may be filtered prior to calling this function
    ''' to restrict returned records to given filter.</remarks>
    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        Return Me.ListAsDataTable(New Planting.FilterArguments)
    End Function

    ''' <summary>
    ''' Returns a filtered list as a datatable listing object data. 
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns>datatable</returns>
    ''' <remarks></remarks>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        ' Web clients get the provider's table. Locally only the default OptionalStringArgument ""
        ' is supported, giving the id and code list ordered by code; any other value throws
        ' NotImplementedException.
        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebPDA, ISystemArguments.ClientTypeIndex.Web

                Return Me.mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

        End Select


        Dim selectSQL As String
        Dim orderBySQL As String
        Dim groupBySQL As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                selectSQL = Planting.LIST_SQL
                orderBySQL = Planting.LIST_SQL_ORDER_BY
                groupBySQL = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim whereSQL As String = Data.CreateWhereFromArrayList(filterArgs)

        Using dCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs,
                                                         selectSQL, whereSQL, orderBySQL, groupBySQL)
            Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, dCommand)

        End Using

    End Function


#End Region

#Region " FetchListForComboControl "

    ''' <summary>
    ''' Fetches a combo datatable of Planting filtered and sorted according to the
    ''' specified filter arguments (filterArgs).
    ''' Fetch datatable only queries the Planting object table and does not left outer join
    ''' to any parent tables that may exist.
    ''' </summary>
    ''' <returns>datatable</returns>
    ''' <remarks>
    ''' Object instance (Me) may be filtered prior to calling this function
    ''' to restrict returned records to given filters.
    ''' Parent datacolumns (columns) may be specified for the datatable using the Torvovia Object Generator.
    ''' </remarks>
    Public Overrides Function FetchListForComboControl() As DataTable
        Return Me.FetchListForComboControl(New Planting.FilterArguments())
    End Function

    ''' <summary>
    ''' Fetches a combo datatable of Planting filtered and sorted according to the specified
    ''' filter arguments (filterArgs).
    ''' Fetch datatable only queries the Planting object table and does not left outer join to
    ''' any parent tables that may exist.
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns>datatable</returns>
    ''' <remarks>
    ''' Filter arguments may specify additional constraints based upon parent table datacolumns.
    ''' Object instance (Me) may be filtered prior to calling this function to restrict returned
    ''' records to given filters.
    ''' Parent datacolumns (columns) may be specified for the datatable using the Torvovia Object
    ''' Generator.
    ''' </remarks>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        ' Produces ID, Code and Season columns, sorted by code and then season code. Season is an
        ' outer join, so a planting whose season row is missing still appears with an empty
        ' season, while the inner join to SupplierModule drops plantings whose module row is
        ' missing. Id > -1 is added to the caller's own filter object, so that object is changed
        ' by the call.
        Dim selectSQL As String
        Dim orderBySQL As String
        Dim groupBySQL As String

        Select Case filterArgs.OptionalStringArgument
            Case ""

                groupBySQL = ""
                orderBySQL = ""

                orderBySQL = " ORDER BY [dbo].[Planting].PlantingCode ASC, dbo.Season.SeasonCode ASC"

                selectSQL = "SELECT  [dbo].[Planting].PlantingId As [ID], [dbo].[Planting].PlantingCode AS [Code], [dbo].[Season].SeasonCode AS [Season] FROM [dbo].[Planting]  LEFT OUTER JOIN [dbo].[Season] ON [dbo].[Planting].SeasonId = [dbo].[Season].SeasonId INNER JOIN [dbo].[SupplierModule] ON [dbo].[Planting].SupplierModuleId = [dbo].[SupplierModule].SupplierModuleId"
                If filterArgs Is Nothing Then filterArgs = New Planting.FilterArguments
                CType(filterArgs, Planting.FilterArguments).Id(">") = -1

            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim whereSQL As String = Data.CreateWhereFromArrayList(filterArgs)

        Return (MyBase.FetchListForComboControl(filterArgs, selectSQL, whereSQL, orderBySQL, groupBySQL))

    End Function

	''' <summary>
	''' Every parent is an inner join, so a planting appears only when its module, supplier,
	''' produce, variety, season and sub-variety rows all exist. Rows come newest id first, and an
	''' unsupported OptionalStringArgument throws SystemException here rather than
	''' NotImplementedException.
	''' </summary>
	Public Function FetchListForComboControlPackrun(ByVal filterArgs As IFilterArguments) As DataTable

		Dim selectSQL As String = String.Empty
		Dim whereSQL As String = String.Empty
		Dim orderSQL As String = String.Empty
		Dim groupSQL As String = String.Empty

		Select Case filterArgs.OptionalStringArgument
			Case ""
				groupSQL = ""
				orderSQL = ""
				selectSQL = "SELECT Planting.PlantingId
, Planting.PlantingCode as Code
, Supplier.SupplierDescription as Supplier
, Produce.ProduceDescription as Produce
, Variety.VarietyDescription as Variety
, SubVariety.SubVarietyDescription as VarietyDescription
, Season.SeasonCode as Season
FROM Planting INNER JOIN
 SupplierModule ON Planting.SupplierModuleId = SupplierModule.SupplierModuleId INNER JOIN
 Supplier ON SupplierModule.SupplierId = Supplier.SupplierId INNER JOIN
 Produce ON Planting.ProduceId = Produce.ProduceId AND Planting.ProduceId = Produce.ProduceId INNER JOIN
 Variety ON Planting.VarietyId = Variety.VarietyId INNER JOIN
 Season ON Planting.SeasonId = Season.SeasonId INNER JOIN
 SubVariety ON Planting.SubVarietyId = SubVariety.SubVarietyId"
				orderSQL = " ORDER BY Planting.PlantingId DESC"
				groupSQL = ""
			Case Else
				Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select

		whereSQL = String.Empty
		whereSQL = Data.CreateWhereFromArrayList(filterArgs)

		Return MyBase.FetchListForComboControl(filterArgs, selectSQL, whereSQL, orderSQL, groupSQL)

	End Function

#End Region

#Region " FetchListTestUnique "


    ''' <summary>
    ''' Checks a row against the other rows of an in-memory DataTable on module, produce, variety,
    ''' code and season, after GetMappedFieldNames translates those names to the table's own column
    ''' names. Sub variety is not part of this key, even when the database check uses it.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean

        Dim uniqueFieldNames As String()

        uniqueFieldNames = New String() {FieldNames.SupplierModuleId, FieldNames.ProduceId, FieldNames.VarietyId, Planting.DISPLAY_FIELDNAME, FieldNames.SeasonId}

        uniqueFieldNames = MyBase.GetMappedFieldNames(uniqueFieldNames)

        Return Data.IsRecordUniqueInDataTable(datTable, row, uniqueFieldNames)

    End Function

#End Region

#Region " FetchList "

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object

        Dim orderBySql As String = String.Empty
        Return (Me.FetchList(filterArgs, orderBySql))

    End Function

    ''' <summary>
    ''' A Nothing filter becomes a default Planting filter. The grid query's optional columns follow
    ''' registry switches: smut certification, status description, the planting table, seed batch
    ''' and put-out-by columns (all three under UseSeedBatches), and sub variety with its group. The
    ''' joins stay the same whatever the switches say; GrowingMethod is the only outer join, so
    ''' plantings missing any other parent row drop out.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

        Dim selectSQL As String
        Dim whereSQL As String
        Dim groupBySQL As String

        If filterArgs Is Nothing Then
            filterArgs = New Planting.FilterArguments
        End If

        Select Case filterArgs.OptionalStringArgument
            Case ""
                selectSQL = "SELECT [dbo].[Planting].PlantingId AS [ID], dbo.SupplierModule.SupplierModuleId, dbo.SupplierModule.SupplierModuleDescription AS [Supplier Module], dbo.SupplierModule.SupplierModuleCode AS [Supplier Module Code], dbo.Produce.ProduceId, dbo.Produce.ProduceDescription AS [Produce], dbo.Variety.VarietyId, dbo.Variety.VarietyDescription AS [Variety], [dbo].[Planting].PlantingCode AS [Code], [dbo].[Planting].PlantedDate AS [Planted Date], [dbo].[Planting].EndDate AS [End Date], [dbo].[Planting].AreaPlanted AS [Area Planted], [dbo].[Planting].EstimatedYield AS [Estimated Yield], [dbo].[Planting].Comments AS [Comments], [dbo].[Planting].DeletedDate AS [Deleted Date], [dbo].[Planting].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[Planting].NumberOfPlants AS [Number Of Plants], [dbo].[Planting].Hpin AS [Hpin], dbo.GrowingMethod.GrowingMethodId, dbo.GrowingMethod.Description AS [Growing Method], dbo.SeedBatch.SeedBatchId, dbo.SeedBatch.SeedBatchCode AS [Seed Batch], dbo.PlantingTable.PlantingTableId, dbo.PlantingTable.PlantingTableCode AS [Table], dbo.SubVariety.SubVarietyId, dbo.SubVariety.SubVarietyDescription AS [Sub Variety], [dbo].[Planting].CertifiedSMUTFree AS [Certified SMUTFree], [dbo].[Planting].SMUTCertNumber AS [SMUTCert Number], dbo.PlantingStatus.PlantingStatusId, dbo.PlantingStatus.PlantingStatusDescription AS [Status], [dbo].[Planting].PutOutBy AS [Put Out By], dbo.Season.SeasonId, dbo.Season.SeasonCode AS [Season], [dbo].[Planting].PlantsWasted AS [Plants Wasted], [dbo].[Planting].PlantsRemaining AS [Plants Remaining] FROM [dbo].[Planting]  INNER JOIN dbo.SupplierModule ON [dbo].[Planting].[SupplierModuleId] = dbo.SupplierModule.[SupplierModuleId] INNER JOIN dbo.Produce ON [dbo].[Planting].[ProduceId] = dbo.Produce.[ProduceId] INNER JOIN dbo.Variety ON [dbo].[Planting].[VarietyId] = dbo.Variety.[VarietyId] INNER JOIN dbo.GrowingMethod ON [dbo].[Planting].[GrowingMethodId] = dbo.GrowingMethod.[GrowingMethodId] INNER JOIN dbo.SeedBatch ON [dbo].[Planting].[SeedBatchId] = dbo.SeedBatch.[SeedBatchId] INNER JOIN dbo.PlantingTable ON [dbo].[Planting].[PlantingTableId] = dbo.PlantingTable.[PlantingTableId] INNER JOIN dbo.SubVariety ON [dbo].[Planting].[SubVarietyId] = dbo.SubVariety.[SubVarietyId] INNER JOIN dbo.PlantingStatus ON [dbo].[Planting].[PlantingStatusId] = dbo.PlantingStatus.[PlantingStatusId] INNER JOIN dbo.Season ON [dbo].[Planting].[SeasonId] = dbo.Season.[SeasonId]"
                groupBySQL = ""

                Dim certifiedSMUTFreeSql As String = ""
                Dim plantingStatusSql As String = ""
                Dim seedBatchSql As String = ""
                Dim subVarietySql As String = ""
                Dim plantingTableSql As String = ""
                Dim putOutBySql As String = ""

                Dim appRegistry = AppReg(mSysArgs)
                If appRegistry.EnableCertifiedSmutFree Then
                    certifiedSMUTFreeSql = ", [dbo].[Planting].CertifiedSMUTFree AS [Certified SMUT Free], [dbo].[Planting].SMUTCertNumber AS [SMUT Cert Number]"
                End If

                If appRegistry.EnablePlantingStatus Then
                    plantingStatusSql = ", [dbo].[PlantingStatus].PlantingStatusDescription AS [Status]"
                End If

                If appRegistry.UseSeedBatches Then
                    plantingTableSql = ", [dbo].[PlantingTable].PlantingTableId, [dbo].[PlantingTable].PlantingTableCode AS [Planting Table]"
                    seedBatchSql = ", [dbo].[SeedBatch].SeedBatchId, [dbo].[SeedBatch].SeedBatchCode AS [Seed Batch]"
                    putOutBySql = ", [dbo].[Planting].PutOutBy AS [Put Out By]"
                End If

                If appRegistry.UseSubVariety Then
                    ' The group column relies on the SubVarietyGroup join, which the FROM clause
                    ' below always includes.
                    subVarietySql = ", [dbo].[SubVariety].SubVarietyDescription AS [Sub Variety], [dbo].[SubVarietyGroup].SubVarietyGroupDescription AS [Sub Variety Group]"
                End If

                selectSQL = "SELECT " & _
                                "Planting.PlantingId AS ID, " & _
                                "Planting.PlantingCode AS Code, " & _
                                "Supplier.SupplierDescription AS Supplier, " & _
                                "SupplierModule.SupplierModuleId, " & _
                                "SupplierModule.SupplierModuleDescription AS [Supplier Module], " & _
                                "dbo.SupplierModule.SupplierModuleCode AS [Supplier Module Code], " & _
                                "Produce.ProduceId, " & _
                                "Produce.ProduceDescription AS Produce, " & _
                                "Produce.RequiresInwardsWeights, " & _
                                "Variety.VarietyId, " & _
                                "Variety.VarietyDescription AS Variety" & _
                                    subVarietySql & _
                                ", Planting.PlantedDate AS [Planted Date], " & _
                                "Planting.EndDate AS [End Date], " & _
                                "Planting.AreaPlanted AS [Area Planted], " & _
                                "Planting.EstimatedYield AS [Estimated Yield], " & _
                                "Planting.Comments, " & _
                                "Planting.DeletedDate AS [Deleted Date], " & _
                                "Planting.ConcurTimeStamp AS [Concur Time Stamp], " & _
                                "Planting.NumberOfPlants AS [Number Of Plants], " & _
                                "Planting.Hpin, " & _
                                "GrowingMethod.Description AS [Growing Method], " & _
                                "[dbo].[Season].SeasonId, " & _
                                "[dbo].[Season].SeasonCode AS [Season]" & _
                                certifiedSMUTFreeSql & _
                                plantingStatusSql & _
                                plantingTableSql & _
                                seedBatchSql & _
                                putOutBySql & _
                " FROM Planting" & _
                    " INNER JOIN SupplierModule ON Planting.SupplierModuleId = SupplierModule.SupplierModuleId" & _
                    " INNER JOIN Produce ON Planting.ProduceId = Produce.ProduceId" & _
                    " INNER JOIN Variety ON Planting.VarietyId = Variety.VarietyId" & _
                    " INNER JOIN Supplier ON Supplier.SupplierId = SupplierModule.SupplierId" & _
                    " LEFT OUTER JOIN GrowingMethod ON Planting.GrowingMethodId = GrowingMethod.GrowingMethodId" & _
                    " INNER JOIN dbo.[PlantingStatus] ON [dbo].[Planting].[PlantingStatusId] = dbo.[PlantingStatus].[PlantingStatusId]" & _
                    " INNER JOIN dbo.[PlantingTable] ON [dbo].[Planting].[PlantingTableId] = dbo.[PlantingTable].[PlantingTableId]" & _
                    " INNER JOIN dbo.[SeedBatch] ON [dbo].[Planting].[SeedBatchId] = dbo.[SeedBatch].[SeedBatchId]" & _
                    " INNER JOIN dbo.[SubVariety] ON [dbo].[Planting].[SubVarietyId] = dbo.[SubVariety].[SubVarietyId]" & _
                    " INNER JOIN dbo.[SubVarietyGroup] ON [dbo].[SubVariety].[SubVarietyGroupId] = dbo.[SubVarietyGroup].[SubVarietyGroupId]" & _
                    " INNER JOIN dbo.[Season] ON [dbo].[Planting].[SeasonId] = dbo.[Season].[SeasonId]"

            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        whereSQL = Data.CreateWhereFromArrayList(filterArgs)

        Return (Me.FetchList(filterArgs, selectSQL, whereSQL, orderBySql, groupBySQL))

    End Function

#End Region

#Region " Fetch Custom Data "

    ''' <summary>
    ''' Web clients delegate. Locally the Select has only Case Else, so every fetchName throws
    ''' NotImplementedException.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet

        'Check layer selection
        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebPDA, ISystemArguments.ClientTypeIndex.Web

                Return Me.mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

        End Select

        Select Case fetchName
            Case Else
                Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select

    End Function

#Region " Perform Generic Operation Custom Data "

    ''' <summary>
    ''' Web clients delegate. Locally no method name is handled, so every call sets errmsg and
    ''' returns False.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

        'Check layer selection
        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebPDA, ISystemArguments.ClientTypeIndex.Web

                Return Me.mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

        End Select

        Select Case methodName

        End Select

        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
        Return False

    End Function

    Public Overrides Function PerformGenericOperation(fetchName As String, ByVal dsData As DataSet,
                                                      ByRef errMsg As String) As Boolean

        'Check layer selection
        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebPDA, ISystemArguments.ClientTypeIndex.Web

                Return Me.mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

        End Select

        Select Case fetchName

        End Select

        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
        Return False

    End Function

#End Region

#Region " ListAs "

    ''' <summary>
    ''' Passes Nothing as the filter, so none of the FilterArguments defaults, such as the
    ''' deleted-date condition, apply to this load.
    ''' </summary>
    Public Function ListAsPlantings() As List(Of Planting)

        Return Me.ListAsPlantings(Nothing)

    End Function

    ''' <summary>
    ''' Same load and per-row OpenRecordByDataRow as Plantings, but the List itself is returned
    ''' instead of a queryable.
    ''' </summary>
    Private Function ListAsPlantings(ByVal filterArgs As IFilterArguments) As List(Of Planting)

        Dim oCol As New List(Of Planting)
        Dim oDataTable As DataTable
        Dim oEntity As Planting

        Dim selectSQL As String = "SELECT  PlantingId, SupplierModuleId, ProduceId, VarietyId, PlantingCode, PlantedDate, EndDate, AreaPlanted, EstimatedYield, Comments, DeletedDate, CreatedDateTime, ConcurTimeStamp, NumberOfPlants, Hpin, GrowingMethodId, SeedBatchId, PlantingTableId, SubVarietyId, CertifiedSMUTFree, SMUTCertNumber, PlantingStatusId, PutOutBy, SeasonId, PlantsWasted, PlantsRemaining FROM [dbo].[Planting]"
        Dim orderBySQL As String = String.Empty

        Using oDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSQL, orderBySQL)

            oDataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, oDbCommand)

        End Using

        For Each oDataRow As DataRow In oDataTable.Rows

            oEntity = New Planting(Me.mSysArgs, Me.mDbTransaction)
            oEntity.OpenRecordByDataRow(oDataRow)
            oCol.Add(oEntity)

        Next

        Return oCol

    End Function

    ''' <summary>
    ''' The base fetch returns only the requested properties' columns; each row is still loaded into
    ''' a new Planting through OpenRecordByDataRow.
    ''' </summary>
    Public Function ListAsPlantingsWithProperties(ByVal filterArgs As IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As List(Of Planting)

        Dim oEntity As Planting
        Dim oCol As New List(Of Planting)
        Dim oDataTable As DataTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)

        For Each oDataRow As DataRow In oDataTable.Rows
            oEntity = New Planting(Me.mSysArgs, Me.mDbTransaction)
            oEntity.OpenRecordByDataRow(oDataRow)
            oCol.Add(oEntity)
        Next

        Return oCol

    End Function

#Region " ListAs SupplierModuleId "

    ''' <summary>
    ''' The ...By&lt;Column&gt; helpers in these regions share one shape: keep rows whose
    ''' DeletedDate is on or after the given date, add an equality on one column, and pass the
    ''' filter to Plantings, ListAsDataTable, ListAsPlantings or FetchListForComboControl.
    ''' </summary>
    Public Function PlantingsBySupplierModuleId(ByVal value As Int32, ByVal deletedDate As DateTime) As IQueryable(Of Planting)

        Dim oFilterArgs As New FilterArguments
        oFilterArgs.DeletedDate(">=") = deletedDate
        oFilterArgs.SupplierModuleId = value

        Return Me.Plantings(oFilterArgs)

    End Function

    Public Function ListAsDataTableBySupplierModuleId(ByVal value As Int32, ByVal deletedDate As DateTime) As DataTable

        Dim oFilterArgs As New FilterArguments
        oFilterArgs.DeletedDate(">=") = deletedDate
        oFilterArgs.SupplierModuleId = value

        Return Me.ListAsDataTable(oFilterArgs)

    End Function

    Public Function ListAsPlantingsBySupplierModuleId(ByVal value As Int32, ByVal deletedDate As DateTime) As List(Of Planting)

        Dim oFilterArgs As New FilterArguments
        oFilterArgs.DeletedDate(">=") = deletedDate
        oFilterArgs.SupplierModuleId = value

        Return Me.ListAsPlantings(oFilterArgs)

    End Function

    ''' <summary>
    ''' With excludeCompleted set, status 2 is added as a "&lt;&gt;" condition, so those plantings
    ''' drop out of the combo list.
    ''' </summary>
    Public Function FetchListForComboControlBySupplierModuleId(ByVal value As Int32, ByVal deletedDate As DateTime, Optional excludeCompleted As Boolean = False) As DataTable

        Dim oFilterArgs As New FilterArguments

        With oFilterArgs
            .DeletedDate(">=") = deletedDate
            .SupplierModuleId("=") = value
            If excludeCompleted Then
                .PlantingStatusId("<>") = 2
            End If
        End With

        Return Me.FetchListForComboControl(oFilterArgs)

    End Function
#End Region

#Region " ListAs ProduceId "

    Public Function PlantingsByProduceId(ByVal value As Int32, ByVal deletedDate As DateTime) As IQueryable(Of Planting)

        Dim oFilterArgs As New FilterArguments
        oFilterArgs.DeletedDate(">=") = deletedDate
        oFilterArgs.ProduceId = value

        Return Me.Plantings(oFilterArgs)

    End Function

    Public Function ListAsDataTableByProduceId(ByVal value As Int32, ByVal deletedDate As DateTime) As DataTable

        Dim oFilterArgs As New FilterArguments
        oFilterArgs.DeletedDate(">=") = deletedDate
        oFilterArgs.ProduceId = value

        Return Me.ListAsDataTable(oFilterArgs)

    End Function

    Public Function ListAsPlantingsByProduceId(ByVal value As Int32, ByVal deletedDate As DateTime) As List(Of Planting)

        Dim oFilterArgs As New FilterArguments
        oFilterArgs.DeletedDate(">=") = deletedDate
        oFilterArgs.ProduceId = value

        Return Me.ListAsPlantings(oFilterArgs)

    End Function

    Public Function FetchListForComboControlByProduceId(ByVal value As Int32, ByVal deletedDate As DateTime) As DataTable

        Dim oFilterArgs As New FilterArguments
        oFilterArgs.DeletedDate(">=") = deletedDate
        oFilterArgs.ProduceId = value

        Return Me.FetchListForComboControl(oFilterArgs)

    End Function
#End Region

#Region " ListAs VarietyId "

    Public Function PlantingsByVarietyId(ByVal value As Int32, ByVal deletedDate As DateTime) As IQueryable(Of Planting)

        Dim oFilterArgs As New FilterArguments
        oFilterArgs.DeletedDate(">=") = deletedDate
        oFilterArgs.VarietyId = value

        Return Me.Plantings(oFilterArgs)

    End Function

    Public Function ListAsDataTableByVarietyId(ByVal value As Int32, ByVal deletedDate As DateTime) As DataTable

        Dim oFilterArgs As New FilterArguments
        oFilterArgs.DeletedDate(">=") = deletedDate
        oFilterArgs.VarietyId = value

        Return Me.ListAsDataTable(oFilterArgs)

    End Function

    Public Function ListAsPlantingsByVarietyId(ByVal value As Int32, ByVal deletedDate As DateTime) As List(Of Planting)

        Dim oFilterArgs As New FilterArguments
        oFilterArgs.DeletedDate(">=") = deletedDate
        oFilterArgs.VarietyId = value

        Return Me.ListAsPlantings(oFilterArgs)

    End Function

    Public Function FetchListForComboControlByVarietyId(ByVal value As Int32, ByVal deletedDate As DateTime) As DataTable

        Dim oFilterArgs As New FilterArguments
        oFilterArgs.DeletedDate(">=") = deletedDate
        oFilterArgs.VarietyId = value

        Return Me.FetchListForComboControl(oFilterArgs)

    End Function
#End Region

    ''' <summary>
    ''' Deleted-date-only variants: the only condition is DeletedDate on or after the value given.
    ''' </summary>
    Public Function PlantingsByDeletedDate(ByVal value As Date) As IQueryable(Of Planting)

        Dim oFilterArgs As New FilterArguments
        oFilterArgs.DeletedDate(">=") = value

        Return Me.Plantings(oFilterArgs)

    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable

        Dim oFilterArgs As New FilterArguments
        oFilterArgs.DeletedDate(">=") = value

        Return Me.ListAsDataTable(oFilterArgs)

    End Function

    Public Function ListAsPlantingsByDeletedDate(ByVal value As Date) As List(Of Planting)

        Dim oFilterArgs As New FilterArguments
        oFilterArgs.DeletedDate(">=") = value

        Return Me.ListAsPlantings(oFilterArgs)

    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable

        Dim oFilterArgs As New FilterArguments
        oFilterArgs.DeletedDate(">=") = value

        Return Me.FetchListForComboControl(oFilterArgs)

    End Function

#Region " ListAs GrowingMethodId "

    Public Function PlantingsByGrowingMethodId(ByVal value As Int32, ByVal deletedDate As DateTime) As IQueryable(Of Planting)

        Dim oFilterArgs As New FilterArguments
        oFilterArgs.DeletedDate(">=") = deletedDate
        oFilterArgs.GrowingMethodId = value

        Return Me.Plantings(oFilterArgs)

    End Function

    Public Function ListAsDataTableByGrowingMethodId(ByVal value As Int32, ByVal deletedDate As DateTime) As DataTable

        Dim oFilterArgs As New FilterArguments
        oFilterArgs.DeletedDate(">=") = deletedDate
        oFilterArgs.GrowingMethodId = value

        Return Me.ListAsDataTable(oFilterArgs)

    End Function

    Public Function ListAsPlantingsByGrowingMethodId(ByVal value As Int32, ByVal deletedDate As DateTime) As List(Of Planting)

        Dim oFilterArgs As New FilterArguments
        oFilterArgs.DeletedDate(">=") = deletedDate
        oFilterArgs.GrowingMethodId = value

        Return Me.ListAsPlantings(oFilterArgs)

    End Function

    Public Function FetchListForComboControlByGrowingMethodId(ByVal value As Int32, ByVal deletedDate As DateTime) As DataTable

        Dim oFilterArgs As New FilterArguments
        oFilterArgs.DeletedDate(">=") = deletedDate
        oFilterArgs.GrowingMethodId = value

        Return Me.FetchListForComboControl(oFilterArgs)

    End Function
#End Region

#Region " ListAs SeedBatchId "

    Public Function PlantingsBySeedBatchId(ByVal value As Int32, ByVal deletedDate As DateTime) As IQueryable(Of Planting)

        Dim oFilterArgs As New FilterArguments
        oFilterArgs.DeletedDate(">=") = deletedDate
        oFilterArgs.SeedBatchId = value

        Return Me.Plantings(oFilterArgs)

    End Function

    Public Function ListAsDataTableBySeedBatchId(ByVal value As Int32, ByVal deletedDate As DateTime) As DataTable

        Dim oFilterArgs As New FilterArguments
        oFilterArgs.DeletedDate(">=") = deletedDate
        oFilterArgs.SeedBatchId = value

        Return Me.ListAsDataTable(oFilterArgs)

    End Function

    Public Function ListAsPlantingsBySeedBatchId(ByVal value As Int32, ByVal deletedDate As DateTime) As List(Of Planting)

        Dim oFilterArgs As New FilterArguments
        oFilterArgs.DeletedDate(">=") = deletedDate
        oFilterArgs.SeedBatchId = value

        Return Me.ListAsPlantings(oFilterArgs)

    End Function

    Public Function FetchListForComboControlBySeedBatchId(ByVal value As Int32, ByVal deletedDate As DateTime) As DataTable

        Dim oFilterArgs As New FilterArguments
        oFilterArgs.DeletedDate(">=") = deletedDate
        oFilterArgs.SeedBatchId = value

        Return Me.FetchListForComboControl(oFilterArgs)

    End Function
#End Region

#Region " ListAs PlantingTableId "

    Public Function PlantingsByPlantingTableId(ByVal value As Int32, ByVal deletedDate As DateTime) As IQueryable(Of Planting)

        Dim oFilterArgs As New FilterArguments
        oFilterArgs.DeletedDate(">=") = deletedDate
        oFilterArgs.PlantingTableId = value

        Return Me.Plantings(oFilterArgs)

    End Function

    Public Function ListAsDataTableByPlantingTableId(ByVal value As Int32, ByVal deletedDate As DateTime) As DataTable

        Dim oFilterArgs As New FilterArguments
        oFilterArgs.DeletedDate(">=") = deletedDate
        oFilterArgs.PlantingTableId = value

        Return Me.ListAsDataTable(oFilterArgs)

    End Function

    Public Function ListAsPlantingsByPlantingTableId(ByVal value As Int32, ByVal deletedDate As DateTime) As List(Of Planting)

        Dim oFilterArgs As New FilterArguments
        oFilterArgs.DeletedDate(">=") = deletedDate
        oFilterArgs.PlantingTableId = value

        Return Me.ListAsPlantings(oFilterArgs)

    End Function

    Public Function FetchListForComboControlByPlantingTableId(ByVal value As Int32, ByVal deletedDate As DateTime) As DataTable

        Dim oFilterArgs As New FilterArguments
        oFilterArgs.DeletedDate(">=") = deletedDate
        oFilterArgs.PlantingTableId = value

        Return Me.FetchListForComboControl(oFilterArgs)

    End Function
#End Region

#Region " ListAs SubVarietyId "

    Public Function PlantingsBySubVarietyId(ByVal value As Int32, ByVal deletedDate As DateTime) As IQueryable(Of Planting)

        Dim oFilterArgs As New FilterArguments
        oFilterArgs.DeletedDate(">=") = deletedDate
        oFilterArgs.SubVarietyId = value

        Return Me.Plantings(oFilterArgs)

    End Function

    Public Function ListAsDataTableBySubVarietyId(ByVal value As Int32, ByVal deletedDate As DateTime) As DataTable

        Dim oFilterArgs As New FilterArguments
        oFilterArgs.DeletedDate(">=") = deletedDate
        oFilterArgs.SubVarietyId = value

        Return Me.ListAsDataTable(oFilterArgs)

    End Function

    Public Function ListAsPlantingsBySubVarietyId(ByVal value As Int32, ByVal deletedDate As DateTime) As List(Of Planting)

        Dim oFilterArgs As New FilterArguments
        oFilterArgs.DeletedDate(">=") = deletedDate
        oFilterArgs.SubVarietyId = value

        Return Me.ListAsPlantings(oFilterArgs)

    End Function

    Public Function FetchListForComboControlBySubVarietyId(ByVal value As Int32, ByVal deletedDate As DateTime) As DataTable

        Dim oFilterArgs As New FilterArguments
        oFilterArgs.DeletedDate(">=") = deletedDate
        oFilterArgs.SubVarietyId = value

        Return Me.FetchListForComboControl(oFilterArgs)

    End Function
#End Region

#Region " ListAs PlantingStatusId "

    Public Function PlantingsByPlantingStatusId(ByVal value As Int32, ByVal deletedDate As DateTime) As IQueryable(Of Planting)

        Dim oFilterArgs As New FilterArguments
        oFilterArgs.DeletedDate(">=") = deletedDate
        oFilterArgs.PlantingStatusId = value

        Return Me.Plantings(oFilterArgs)

    End Function

    Public Function ListAsDataTableByPlantingStatusId(ByVal value As Int32, ByVal deletedDate As DateTime) As DataTable

        Dim oFilterArgs As New FilterArguments
        oFilterArgs.DeletedDate(">=") = deletedDate
        oFilterArgs.PlantingStatusId = value

        Return Me.ListAsDataTable(oFilterArgs)

    End Function

    Public Function ListAsPlantingsByPlantingStatusId(ByVal value As Int32, ByVal deletedDate As DateTime) As List(Of Planting)

        Dim oFilterArgs As New FilterArguments
        oFilterArgs.DeletedDate(">=") = deletedDate
        oFilterArgs.PlantingStatusId = value

        Return Me.ListAsPlantings(oFilterArgs)

    End Function

    Public Function FetchListForComboControlByPlantingStatusId(ByVal value As Int32, ByVal deletedDate As DateTime) As DataTable

        Dim oFilterArgs As New FilterArguments
        oFilterArgs.DeletedDate(">=") = deletedDate
        oFilterArgs.PlantingStatusId = value

        Return Me.FetchListForComboControl(oFilterArgs)

    End Function
#End Region

#Region " ListAs SeasonId "

    Public Function PlantingsBySeasonId(ByVal value As Int32, ByVal deletedDate As DateTime) As IQueryable(Of Planting)

        Dim oFilterArgs As New FilterArguments
        oFilterArgs.DeletedDate(">=") = deletedDate
        oFilterArgs.SeasonId = value

        Return Me.Plantings(oFilterArgs)

    End Function

    Public Function ListAsDataTableBySeasonId(ByVal value As Int32, ByVal deletedDate As DateTime) As DataTable

        Dim oFilterArgs As New FilterArguments
        oFilterArgs.DeletedDate(">=") = deletedDate
        oFilterArgs.SeasonId = value

        Return Me.ListAsDataTable(oFilterArgs)

    End Function

    Public Function ListAsPlantingsBySeasonId(ByVal value As Int32, ByVal deletedDate As DateTime) As List(Of Planting)

        Dim oFilterArgs As New FilterArguments
        oFilterArgs.DeletedDate(">=") = deletedDate
        oFilterArgs.SeasonId = value

        Return Me.ListAsPlantings(oFilterArgs)

    End Function

    Public Function FetchListForComboControlBySeasonId(ByVal value As Int32, ByVal deletedDate As DateTime) As DataTable

        Dim oFilterArgs As New FilterArguments
        oFilterArgs.DeletedDate(">=") = deletedDate
        oFilterArgs.SeasonId = value

        Return Me.FetchListForComboControl(oFilterArgs)

    End Function
#End Region

#Region " RecordCount Functions "

    ''' <summary>
    ''' Count helpers with the same filter shape, answered by the base RecordCount instead of a
    ''' list.
    ''' </summary>
    Public Function RecordCountBySupplierModuleId(ByVal value As Int32, ByVal deletedDate As DateTime) As Integer

        Dim oFilterArgs As New FilterArguments
        oFilterArgs.DeletedDate(">=") = deletedDate
        oFilterArgs.SupplierModuleId("=") = value

        Return Me.RecordCount(oFilterArgs)

    End Function

    Public Function RecordCountByProduceId(ByVal value As Int32, ByVal deletedDate As DateTime) As Integer

        Dim oFilterArgs As New FilterArguments
        oFilterArgs.DeletedDate(">=") = deletedDate
        oFilterArgs.ProduceId("=") = value

        Return Me.RecordCount(oFilterArgs)

    End Function

    Public Function RecordCountByVarietyId(ByVal value As Int32, ByVal deletedDate As DateTime) As Integer

        Dim oFilterArgs As New FilterArguments
        oFilterArgs.DeletedDate(">=") = deletedDate
        oFilterArgs.VarietyId("=") = value

        Return Me.RecordCount(oFilterArgs)

    End Function


    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer

        Dim oFilterArgs As New FilterArguments
        oFilterArgs.DeletedDate(">=") = value

        Return Me.RecordCount(oFilterArgs)

    End Function

    Public Function RecordCountByGrowingMethodId(ByVal value As Int32, ByVal deletedDate As DateTime) As Integer

        Dim oFilterArgs As New FilterArguments
        oFilterArgs.DeletedDate(">=") = deletedDate
        oFilterArgs.GrowingMethodId("=") = value

        Return Me.RecordCount(oFilterArgs)

    End Function

    Public Function RecordCountBySeedBatchId(ByVal value As Int32, ByVal deletedDate As DateTime) As Integer

        Dim oFilterArgs As New FilterArguments
        oFilterArgs.DeletedDate(">=") = deletedDate
        oFilterArgs.SeedBatchId("=") = value

        Return Me.RecordCount(oFilterArgs)

    End Function

    Public Function RecordCountByPlantingTableId(ByVal value As Int32, ByVal deletedDate As DateTime) As Integer

        Dim oFilterArgs As New FilterArguments
        oFilterArgs.DeletedDate(">=") = deletedDate
        oFilterArgs.PlantingTableId("=") = value

        Return Me.RecordCount(oFilterArgs)

    End Function

    Public Function RecordCountBySubVarietyId(ByVal value As Int32, ByVal deletedDate As DateTime) As Integer

        Dim oFilterArgs As New FilterArguments
        oFilterArgs.DeletedDate(">=") = deletedDate
        oFilterArgs.SubVarietyId("=") = value

        Return Me.RecordCount(oFilterArgs)

    End Function

    Public Function RecordCountByPlantingStatusId(ByVal value As Int32, ByVal deletedDate As DateTime) As Integer

        Dim oFilterArgs As New FilterArguments
        oFilterArgs.DeletedDate(">=") = deletedDate
        oFilterArgs.PlantingStatusId("=") = value

        Return Me.RecordCount(oFilterArgs)

    End Function

    Public Function RecordCountBySeasonId(ByVal value As Int32, ByVal deletedDate As DateTime) As Integer

        Dim oFilterArgs As New FilterArguments
        oFilterArgs.DeletedDate(">=") = deletedDate
        oFilterArgs.SeasonId("=") = value

        Return Me.RecordCount(oFilterArgs)

    End Function
#End Region

#End Region

#End Region

#End Region

#End Region

#Region " Methods "

    Public Sub New()

        MyBase.New()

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
    ''' Runs as part of base initialisation. It sets the class label, turns on deleted-date
    ''' handling, and copies the registry's CustomPlantingNumbers into UseCustomPlantingCode, so
    ''' SaveRecord generates codes unless custom numbers are enabled.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)

        Me.ClassNameAsWords = Planting.ClassNameToText
        Me.UsesDeletedDate = True

        ' Set UseCustomPlantingCode to True to enable entry of Planting Code at time of planting
        UseCustomPlantingCode = AppReg(mSysArgs).CustomPlantingNumbers

    End Sub

#Region " Accessor "

    Public Overrides Function GetOpenRecordSelect() As String

        ' The same column list as FieldNames.ToArray, in the same order, used by the base class to
        ' open a single record.
        Return Planting.FieldNames.OpenRecordSelect

    End Function

    ''' <summary>
    ''' The getter flattens the row into a dictionary. The setter loads a dictionary into the row,
    ''' creating the row first if needed, then recomputes state from the values: OldId from the id,
    ''' new when the id is 0, deleted when DeletedDate differs from EmptyDateValue.
    ''' </summary>
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(Me.mDataRow)
        End Get
        Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))

            If Me.mDataRow Is Nothing Then
                Me.NewData()
            End If
            Data.RecordDataToDataRow(value, Me.mDataRow)
            MyBase.OldId = Me.ID
            MyBase.mbIsNew = CType(Me.mDataRow(FieldNames.Id), Integer) = 0
            Me.RecordIsDeleted = Me.DeletedDate <> Constants.EmptyDateValue

        End Set
    End Property
#End Region

#Region " Business "

#Region " Public Functions "

    ''' <summary>
    ''' Returns plantings whose ConcurTimeStamp is greater than the supplied value, with their
    ''' parent codes. A seasonId above 0 fills the {0} slot with a season condition and adds the
    ''' matching parameter; 0 or less leaves both out. No deleted-date condition is applied, so
    ''' deleted plantings are included with their DeletedDate column, and the inner joins drop
    ''' plantings missing any joined parent.
    ''' </summary>
    Public Function GetPlantingsForFreshQuality(ByVal timeStampVal() As Byte, Optional seasonId As Integer = 0) As DataTable

        Dim sQuery As String = String.Format("
SELECT 
    [dbo].[Planting].[PlantingId],
    [dbo].[Planting].[PlantingCode],
    [dbo].[Planting].[SeasonId],
    [dbo].[Planting].[VarietyId],
    [dbo].[Planting].[SupplierModuleId],
    [dbo].[SupplierModule].[SupplierModuleCode],
    [dbo].[Planting].[SubVarietyId],
    [dbo].[Planting].[ProduceId],
    [dbo].[Planting].[GrowingMethodId],
    [dbo].[Planting].[DeletedDate],
    [dbo].[Planting].[ConcurTimeStamp],
    [dbo].[Planting].[NumberOfPlants],
    [dbo].[Planting].[PlantsWasted],
    [dbo].[Planting].[Hpin],
    [dbo].[Planting].[PlantedDate],
    [dbo].[Planting].[EndDate],
    [dbo].[Supplier].[SupplierCode],
    [dbo].[Variety].[VarietyCode],
    [dbo].[SubVariety].[SubVarietyCode],
    [dbo].[Produce].[ProduceCode],
    [dbo].[GrowingMethod].[Code] AS [GrowingMethodCode]
FROM 
    [dbo].[Planting] 
        INNER JOIN
    [dbo].[SupplierModule] ON [dbo].[Planting].SupplierModuleId = [dbo].[SupplierModule].SupplierModuleId
        INNER JOIN
    [dbo].[Supplier] ON [dbo].[SupplierModule].SupplierId = [dbo].[Supplier].SupplierId
        INNER JOIN
    [dbo].[Variety] ON [dbo].[Planting].VarietyId = [dbo].[Variety].VarietyId
        INNER JOIN
    [dbo].[SubVariety] ON [dbo].[Planting].SubVarietyId = [dbo].[SubVariety].SubVarietyId
        INNER JOIN
    [dbo].[Produce] ON [dbo].[Planting].ProduceId = [dbo].[Produce].ProduceId
        INNER JOIN
    [dbo].[GrowingMethod] ON [dbo].[Planting].GrowingMethodId = [dbo].[GrowingMethod].GrowingMethodId
WHERE 
    [dbo].[Planting].ConcurTimeStamp > @bin {0}",
                                                 If(seasonId > 0, " AND [dbo].[Planting].[SeasonId] = @seasonId", ""))

        ' Uses the system arguments' Db directly rather than mDb, while still passing
        ' mDbTransaction to the execute call.
        Dim db As Microsoft.Practices.EnterpriseLibrary.Data.Database = CType(mSysArgs, SystemArguments).Db

        Try
            Dim cmd = db.GetSqlStringCommand(sQuery)

            Dim parm As DbParameter
            parm = cmd.CreateParameter
            parm.Value = timeStampVal
            parm.ParameterName = "bin"
            cmd.Parameters.Add(parm)

            If seasonId > 0 Then
                parm = cmd.CreateParameter
                parm.Value = seasonId
                parm.ParameterName = "seasonId"
                cmd.Parameters.Add(parm)
            End If

            Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function FetchListForComboControlByDefaultSeason(ByVal value As DateTime) As DataTable

        Dim oFilterArgs As New FilterArguments
        With oFilterArgs
            .DeletedDate(">=") = value

            If Registry.AppReg(mSysArgs).DefaultSeasonId <> -1 Then
                .SeasonId = Registry.AppReg(mSysArgs).DefaultSeasonId
            End If

        End With

        Return Me.FetchListForComboControl(oFilterArgs)
    End Function
#End Region

    ''' <summary>
    ''' Highest stamp currently stored, with Nothing as the fallback when the query yields no value.
    ''' Passing it later to GetPlantingsForFreshQuality returns only rows whose stamps compare
    ''' greater.
    ''' </summary>
    Public Function GetMaxTimestamp() As Byte()
        Dim sQuery As String
        Dim result As Byte()
        sQuery = "SELECT MAX(ConcurTimeStamp) FROM Planting"
        Dim db As Microsoft.Practices.EnterpriseLibrary.Data.Database = CType(mSysArgs, SystemArguments).Db
        Try
            Dim cmd = db.GetSqlStringCommand(sQuery)
            result = Torvovia.Core.Data.ExecuteScalar(Of Byte())(mSysArgs, mDbTransaction, cmd, Nothing)
        Catch ex As Exception
            Throw ex
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Reads the supplier's InternalPackQuality flag through the planting's module. False comes
    ''' back when no row matches, and the empty Catch also leaves False when the query throws.
    ''' </summary>
    Public Function GetInternalPackQuality(ByVal plantingId As Integer) As Boolean
        Dim sQuery As String
        Dim result As Boolean
        sQuery = "SELECT Supplier.InternalPackQuality FROM Planting INNER JOIN SupplierModule ON Planting.SupplierModuleId = SupplierModule.SupplierModuleId INNER JOIN Supplier ON SupplierModule.SupplierId = Supplier.SupplierId WHERE PlantingId = @PlantingId"
        Dim db As Microsoft.Practices.EnterpriseLibrary.Data.Database = CType(mSysArgs, SystemArguments).Db
        Try
            Dim cmd = db.GetSqlStringCommand(sQuery)
            db.AddInParameter(cmd, "PlantingId", DbType.Int32, plantingId)

            result = Data.ExecuteScalar(Of Boolean)(mSysArgs, mDbTransaction, cmd, False)
        Catch
        End Try

        Return result
    End Function


    ''' <summary>
    ''' Defines the in-memory row schema and the defaults AddNew relies on: foreign-key ids -1, text
    ''' "", dates EmptyDateValue except EndDate, status 1, numbers 0, and no default for
    ''' CreatedDateTime, which AddNew fills. Adding a column means updating this table, FieldNames,
    ''' OpenRecordSelect and the inline select strings, the INSERT text, the parameter builder and
    ''' GetPropertysFieldName together.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()

        Me.mDataTable = New DataTable

        With Me.mDataTable

            Dim oDataColumn As DataColumn

            oDataColumn = New DataColumn(FieldNames.Id, GetType(Int32))
            ' Id 0 is the value the ID getter and the RecordData setter treat as "not saved yet".
            oDataColumn.DefaultValue = 0
            .Columns.Add(oDataColumn)

            oDataColumn = New DataColumn(FieldNames.SupplierModuleId, GetType(Int32))
            ' -1 is the value the lazy parent properties answer with a blank AddNew object instead
            ' of a database read.
            oDataColumn.DefaultValue = -1
            .Columns.Add(oDataColumn)
            oDataColumn = New DataColumn(FieldNames.ProduceId, GetType(Int32))
            oDataColumn.DefaultValue = -1
            .Columns.Add(oDataColumn)
            oDataColumn = New DataColumn(FieldNames.VarietyId, GetType(Int32))
            oDataColumn.DefaultValue = -1
            .Columns.Add(oDataColumn)
            oDataColumn = New DataColumn(Planting.DISPLAY_FIELDNAME, GetType(String))
            oDataColumn.DefaultValue = ""
            .Columns.Add(oDataColumn)
            oDataColumn = New DataColumn(FieldNames.PlantedDate, GetType(DateTime))
            oDataColumn.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(oDataColumn)
            oDataColumn = New DataColumn(FieldNames.EndDate, GetType(DateTime))
            ' Because EndDate starts at this fixed date rather than EmptyDateValue, SaveRecord
            ' rounds it to the end of that day, and PlantingUniqueForTimePeriod treats the
            ' planting as running until then.
            oDataColumn.DefaultValue = New Date(2099, 12, 31, 0, 0, 0, 0)
            .Columns.Add(oDataColumn)
            oDataColumn = New DataColumn(FieldNames.AreaPlanted, GetType(Decimal))
            oDataColumn.DefaultValue = 0
            .Columns.Add(oDataColumn)
            oDataColumn = New DataColumn(FieldNames.EstimatedYield, GetType(Decimal))
            oDataColumn.DefaultValue = 0
            .Columns.Add(oDataColumn)
            oDataColumn = New DataColumn(FieldNames.Comments, GetType(String))
            oDataColumn.DefaultValue = ""
            .Columns.Add(oDataColumn)
            oDataColumn = New DataColumn(FieldNames.DeletedDate, GetType(DateTime))
            oDataColumn.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(oDataColumn)
            oDataColumn = New DataColumn(FieldNames.CreatedDateTime, GetType(DateTime))
            .Columns.Add(oDataColumn)
            oDataColumn = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            oDataColumn.DefaultValue = Nothing
            .Columns.Add(oDataColumn)
            oDataColumn = New DataColumn(FieldNames.NumberOfPlants, GetType(Int32))
            oDataColumn.DefaultValue = 0
            .Columns.Add(oDataColumn)
            oDataColumn = New DataColumn(FieldNames.Hpin, GetType(String))
            oDataColumn.DefaultValue = ""
            .Columns.Add(oDataColumn)
            oDataColumn = New DataColumn(FieldNames.GrowingMethodId, GetType(Int32))
            oDataColumn.DefaultValue = -1
            .Columns.Add(oDataColumn)
            oDataColumn = New DataColumn(FieldNames.SeedBatchId, GetType(Int32))
            oDataColumn.DefaultValue = -1
            .Columns.Add(oDataColumn)
            oDataColumn = New DataColumn(FieldNames.PlantingTableId, GetType(Int32))
            oDataColumn.DefaultValue = -1
            .Columns.Add(oDataColumn)
            oDataColumn = New DataColumn(FieldNames.SubVarietyId, GetType(Int32))
            oDataColumn.DefaultValue = -1
            .Columns.Add(oDataColumn)
            oDataColumn = New DataColumn(FieldNames.CertifiedSmutFree, GetType(Boolean))
            oDataColumn.DefaultValue = False
            .Columns.Add(oDataColumn)
            oDataColumn = New DataColumn(FieldNames.SmutCertNumber, GetType(String))
            oDataColumn.DefaultValue = ""
            .Columns.Add(oDataColumn)
            oDataColumn = New DataColumn(FieldNames.PlantingStatusId, GetType(Int32))
            oDataColumn.DefaultValue = 1
            .Columns.Add(oDataColumn)
            oDataColumn = New DataColumn(FieldNames.PutOutBy, GetType(String))
            oDataColumn.DefaultValue = ""
            .Columns.Add(oDataColumn)
            oDataColumn = New DataColumn(FieldNames.SeasonId, GetType(Int32))
            oDataColumn.DefaultValue = -1
            .Columns.Add(oDataColumn)
            oDataColumn = New DataColumn(FieldNames.PlantsWasted, GetType(Int32))
            oDataColumn.DefaultValue = 0
            .Columns.Add(oDataColumn)
            oDataColumn = New DataColumn(FieldNames.PlantsRemaining, GetType(Int32))
            oDataColumn.DefaultValue = 0
            .Columns.Add(oDataColumn)
        End With

    End Sub

    ''' <summary>
    ''' For each selected id, inside one transaction on a new connection: open the planting,
    ''' optionally change its end date and status, and save it; then Clone the same object and save
    ''' it as a new planting with the new dates, status and season. For ids {4, 9} that is two
    ''' updates and two inserts, committed together. The first failure throws, which rolls back
    ''' every change so far, and the exception comes back as the result.
    ''' </summary>
    Public Function CopyPlantings(selectedPlantingIds As IEnumerable(Of Integer), startDate As Date, endDate As Date, updateEndDate As Date, updateStatus As Boolean, copyFromExistingPlantingCode As Boolean, newSeasonId As Integer) As IMethodResult

        Dim customPlantingNumbers As Boolean = AppReg(mSysArgs).CustomPlantingNumbers

        Dim cn As System.Data.Common.DbConnection = Nothing
        Dim objTrans As System.Data.Common.DbTransaction = Nothing

        Try

            Dim oMethodResults As IMethodResult
            cn = mSysArgs.Db.CreateConnection
            cn.Open()
            objTrans = cn.BeginTransaction
            ' Built on objTrans, so its saves and its lazy parent lookups all join the copy
            ' transaction.
            Dim plan As New Planting(mSysArgs, objTrans)
            ' Copy Existing Plantings
            For Each idx In selectedPlantingIds
                oMethodResults = plan.OpenRecord(idx)
                If oMethodResults.Result <> IMethodResult.MethodResultStatus.Success Then
                    Throw New ApplicationException(oMethodResults.ErrorMessage)
                End If

                ' Passing EmptyDateValue as updateEndDate leaves the original planting's end date
                ' unchanged.
                If updateEndDate <> Constants.EmptyDateValue Then
                    plan.EndDate = updateEndDate
                End If

                If updateStatus Then
                    ' Closed is the status that FetchListForComboControlBySupplierModuleId
                    ' filters out when excludeCompleted is set.
                    plan.PlantingStatusId = PlantingStatus.PlantingStatusIndex.Closed
                End If

                oMethodResults = plan.SaveRecord()
                If oMethodResults.Result <> IMethodResult.MethodResultStatus.Success Then
                    Throw New ApplicationException(oMethodResults.ErrorMessage)
                End If

                ' Clone keeps the values just saved, so the copy inherits every column except
                ' those set below.
                plan.Clone()
                ' True keeps the original code on the copy. If newSeasonId equals the original's
                ' season, the copy then matches the original on the duplicate key and fails
                ' validation. False lets SaveRecord generate a fresh code.
                plan.UseCustomPlantingCode = copyFromExistingPlantingCode
                plan.PlantedDate = startDate
                ' Open is the column default for a new planting and the status that
                ' GetRemainingPlantsBySupplierModuleTable counts.
                plan.PlantingStatusId = PlantingStatus.PlantingStatusIndex.Open
                plan.EndDate = endDate
                plan.SeasonId = newSeasonId
                oMethodResults = plan.SaveRecord()
                If oMethodResults.Result <> IMethodResult.MethodResultStatus.Success Then
                    Throw New ApplicationException(oMethodResults.ErrorMessage)
                End If

            Next
            objTrans.Commit()
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            objTrans.Rollback()
            Return New MethodResult(ex)

        Finally
            cn.Close()
            cn = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Id 0 returns Failed without a query, and values that cannot convert to Int32 throw. Because
    ''' the filter is cleared, only the id decides which row opens; ReActivateRecord uses this to
    ''' open a planting that has been deleted.
    ''' </summary>
    Public Overrides Function OpenRecord(value As Object) As IMethodResult

        Dim filterArgs As FilterArguments
        If CType(value, Int32) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        End If

        filterArgs = New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = CType(value, Int32)
        End With
        Return Me.OpenRecordByFilterArguments(filterArgs)

    End Function


    ''' <summary>
    ''' The supplier is matched through the SupplierModule join in
    ''' FetchListForComboControlBySupplier, because the Planting row holds only a module id.
    ''' </summary>
    Public Function FetchListForComboControlBySupplierId(ByVal value As Int32, ByVal deletedDate As DateTime) As DataTable

        Dim oFilterArgs As New Planting.FilterArguments

        With oFilterArgs
            .DeletedDate(">=") = deletedDate
        End With

        Return Me.FetchListForComboControlBySupplier(oFilterArgs, value)

    End Function

    ''' <summary>
    ''' The parameters come in the order supplier, variety, produce, which differs from the order in
    ''' the method name, so positional callers must follow the signature.
    ''' </summary>
    Public Function ListAsDataTableBySupplierIdProduceIdVarietyId(ByVal supplierId As Int32, ByVal varietyId As Int32, ByVal produceId As Int32, ByVal deletedDate As DateTime) As DataTable

        Dim oFilterArgs As New Planting.FilterArguments

        With oFilterArgs
            .DeletedDate(">=") = deletedDate
            .VarietyId = varietyId
            .ProduceId = produceId
        End With

        Return Me.FetchListForComboControlBySupplier(oFilterArgs, supplierId)

    End Function

    ''' <summary>
    ''' Lists ID and Code for one supplier's plantings, sorted by code. The supplier condition is
    ''' appended as a literal "AND Supplier.SupplierId = n" after the generated clause.
    ''' </summary>
    Public Function FetchListForComboControlBySupplier(ByVal filterArgs As IFilterArguments, ByVal supplierId As Int32) As DataTable

        Dim selectSQL As String
        Dim orderBySQL As String
        Dim groupBySQL As String

        Select Case filterArgs.OptionalStringArgument
            Case ""

                groupBySQL = ""
                orderBySQL = ""

                selectSQL = "SELECT  [dbo].[Planting].PlantingId As [ID]," &
                                   " [dbo].[Planting].PlantingCode AS [Code]" &
                            "FROM Planting" &
                                " INNER JOIN SupplierModule ON Planting.SupplierModuleId = SupplierModule.SupplierModuleId" &
                                " INNER JOIN Supplier ON SupplierModule.SupplierId = Supplier.SupplierId"
                orderBySQL = " ORDER BY [dbo].[Planting].PlantingCode ASC"
                If filterArgs Is Nothing Then filterArgs = New Planting.FilterArguments
                ' Adds Id > -1 to the caller's filter object, which gives the generated clause a
                ' condition for the appended AND to follow.
                CType(filterArgs, Planting.FilterArguments).Id(">") = -1

            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim whereSQL As String = Data.CreateWhereFromArrayList(filterArgs)
        whereSQL &= " AND Supplier.SupplierId = " & CStr(supplierId)
        Return (MyBase.FetchListForComboControl(filterArgs, selectSQL, whereSQL, orderBySQL, groupBySQL))

    End Function
    ''' <summary>
    ''' Creates a new planting (or uses existing if code vairies) and moves plants to the new planting
    ''' </summary>
    ''' <param name="quantity">Number of plants to move</param>
    ''' <param name="newTableId">The new table Id</param>
    ''' <param name="plantingId">The planting to move from</param>
    ''' <param name="newPlantingId">The new Planting Id (can be the same as PlantingId if rows to move = total planting size)</param>
    ''' <returns>Resulting data of the operation</returns>
    ''' <remarks></remarks>
    Public Function MoveToNewTable(ByVal quantity As Int32, ByVal newTableId As Int32, plantingId As Int32, ByRef newPlantingId As Int32) As IMethodResult
        ' Both plantings are saved in one transaction owned by this method. If saving the target
        ' fails, the source keeps its original counts.
        Dim myresult As IMethodResult = Nothing
        ' objTrans doubles as the rollback flag: Commit sets it to Nothing, so the Finally block
        ' rolls back after any early Return or exception and after nothing else.
        Dim cn As System.Data.Common.DbConnection = Nothing
        Dim objTrans As System.Data.Common.DbTransaction = Nothing

        Try

            cn = mSysArgs.Db.CreateConnection
            cn.Open()
            objTrans = cn.BeginTransaction
            Dim planTable As New PlantingTable(mSysArgs, objTrans)
            Dim plantingOld As New Planting(mSysArgs, objTrans)
            Dim plantingNew As New Planting(mSysArgs, objTrans)


            ' The table must open, because its code becomes the last part of a newly created
            ' planting's code.
            myresult = planTable.OpenRecord(newTableId)
            If myresult.Result <> IMethodResult.MethodResultStatus.Success Then Return myresult

            myresult = plantingOld.OpenRecord(plantingId)
            If myresult.Result <> IMethodResult.MethodResultStatus.Success Then Return myresult

            ' A quantity larger than NumberOfPlants stops before anything changes. For example,
            ' moving 30 out of 100 plants with 80 remaining leaves the source with 70 plants and
            ' 50 remaining.
            If quantity > plantingOld.NumberOfPlants Then Return New MethodResult(IMethodResult.MethodResultStatus.Exception, "Quantity selected to move exceeds number of plants on planting.")

            plantingOld.NumberOfPlants = plantingOld.NumberOfPlants - quantity
            plantingOld.PlantsRemaining = plantingOld.PlantsRemaining - quantity

            ' If planting is empty, end it.
            If plantingOld.NumberOfPlants = 0 Then
                ' An emptied planting is ended now; SaveRecord then moves this end date to the end
                ' of today.
                plantingOld.EndDate = Now()
            End If

            myresult = plantingOld.SaveRecord()
            If myresult.Result <> IMethodResult.MethodResultStatus.Success Then Return myresult

            ' Looks for a target with the same module, variety, produce and seed batch on the new
            ' table. The filter is not cleared, so the constructor's default condition also
            ' applies. When one is found, the moved plants are added to its counts.
            myresult = plantingNew.OpenRecordByFilterArguments(New Planting.FilterArguments() With {.SupplierModuleId = plantingOld.SupplierModuleId,
                                                    .PlantingTableId = newTableId,
                                                    .VarietyId = plantingOld.VarietyId,
                                                    .ProduceId = plantingOld.ProduceId,
                                                    .SeedBatchId = plantingOld.SeedBatchId})

            If myresult.Result <> IMethodResult.MethodResultStatus.Success Then

                With plantingOld
                    ' A new target copies the key fields from the source; season, sub variety and
                    ' the other ids keep the AddNew defaults. The code is built as "<seed batch
                    ' code> <planted date as dd/MM/yy> <module code> <table code>", but SaveRecord
                    ' replaces it with GenerateCode's result unless UseCustomPlantingCode is set.
                    plantingNew.AddNew()
                    plantingNew.SupplierModuleId = .SupplierModuleId
                    plantingNew.PlantingTableId = newTableId
                    plantingNew.SeedBatchId = .SeedBatchId
                    plantingNew.VarietyId = .VarietyId
                    plantingNew.ProduceId = .ProduceId
                    plantingNew.PlantingCode = .SeedBatch.SeedBatchCode & " " & .PlantedDate.ToString("dd/MM/yy") & " " & .SupplierModule.SupplierModuleCode & " " & planTable.PlantingTableCode
                    plantingNew.PlantedDate = .PlantedDate
                    plantingNew.PutOutBy = .PutOutBy
                End With

            End If

            plantingNew.NumberOfPlants = plantingNew.NumberOfPlants + quantity
            plantingNew.PlantsRemaining = plantingNew.PlantsRemaining + quantity

            myresult = plantingNew.SaveRecord()
            ' Assigned before the save result is checked, so after a failed save it holds whatever
            ' ID the target had, which is 0 for a newly created one.
            newPlantingId = CInt(plantingNew.ID)
            If myresult.Result <> IMethodResult.MethodResultStatus.Success Then Return myresult
            objTrans.Commit()
            objTrans = Nothing
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult(ex)
        Finally
            If objTrans IsNot Nothing Then objTrans.Rollback()
            If cn IsNot Nothing Then cn.Close()
        End Try

    End Function

    ''' <summary>
    ''' Opens a planting corresponding the keys values specified by the arguments
    ''' </summary>
    ''' <param name="produceId"></param>
    ''' <param name="varietyId"></param>
    ''' <param name="plantingCode"></param>
    ''' <returns>Success flag indicating whether record was opened.</returns>
    ''' <remarks></remarks>
    Public Function OpenRecordByProduceIdVarietyIdPlantingCode(ByVal produceId As Int32, ByVal varietyId As Int32, plantingCode As String) As IMethodResult

        ' There is no module or season condition, so when the same produce, variety and code exist
        ' in several modules or seasons, more than one row can match.
        Dim oFilterArgs As New FilterArguments

        With oFilterArgs
            .ClearFilterParameters()
            .ProduceId = produceId
            .VarietyId = varietyId
            .PlantingCode = plantingCode
        End With

        Return Me.OpenRecordByFilterArguments(oFilterArgs)

    End Function
    ''' <summary>
    ''' Opens a planting corresponding the keys values specified by the arguments
    ''' </summary>
    ''' <param name="produceId"></param>
    ''' <param name="varietyId"></param>
    ''' <param name="seasonId"></param>
    ''' <param name="plantingCode"></param>
    ''' <returns>Success flag indicating whether record was opened.</returns>
    ''' <remarks></remarks>
    Public Function OpenRecordByProduceIdVarietyIdSeasonIdPlantingCode(ByVal produceId As Int32, ByVal varietyId As Int32, seasonId As Int32, plantingCode As String) As IMethodResult

        ' Adds the season to the key but still leaves the module out.
        Dim oFilterArgs As New FilterArguments

        With oFilterArgs
            .ClearFilterParameters()
            .ProduceId = produceId
            .VarietyId = varietyId
            .SeasonId = seasonId
            .PlantingCode = plantingCode
        End With

        Return Me.OpenRecordByFilterArguments(oFilterArgs)

    End Function

    ''' <summary>
    ''' Opens a planting corresponding the keys values specified by the arguments
    ''' </summary>
    ''' <param name="produceId"></param>
    ''' <param name="varietyId"></param>
    ''' <param name="seasonId"></param>
    ''' <param name="plantingCode"></param>
    ''' <returns>Success flag indicating whether record was opened.</returns>
    ''' <remarks></remarks>
    Public Function OpenRecordByProduceIdVarietyIdSeasonIdPlantingCodeSupplierModule(ByVal produceId As Int32, ByVal varietyId As Int32, seasonId As Int32, plantingCode As String, SupplierModuleId As Integer) As IMethodResult

        ' Matches the full five-column key used by the duplicate check, without sub variety.
        Dim oFilterArgs As New FilterArguments

        With oFilterArgs
            .ClearFilterParameters()
            .ProduceId = produceId
            .VarietyId = varietyId
            .SeasonId = seasonId
            .PlantingCode = plantingCode
            .SupplierModuleId = SupplierModuleId
        End With

        Return Me.OpenRecordByFilterArguments(oFilterArgs)

    End Function

#End Region


    ''' <summary>
    ''' Collects every field error instead of stopping at the first, so the caller can show them
    ''' together. Some rules reach beyond the row: the Produce lookup, the overlap query, and the
    ''' pack count used for rename checks.
    ''' </summary>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of IValidateRecordResult)

        Dim errors As List(Of IValidateRecordResult) = New List(Of IValidateRecordResult)

        If Me.SupplierModuleId = 0 Then errors.Add(New ValidateRecordResult(FieldNames.SupplierModuleId, "Supplier Module must be specified."))
        If Me.ProduceId = 0 Then errors.Add(New ValidateRecordResult(FieldNames.ProduceId, "Produce must be specified."))
        If Me.VarietyId = 0 Then errors.Add(New ValidateRecordResult(FieldNames.VarietyId, "Variety must be specified."))
        If String.IsNullOrEmpty(Me.PlantingCode) Then errors.Add(New ValidateRecordResult(Planting.DISPLAY_FIELDNAME, "Code must be specified."))
        If Me.PlantedDate = Constants.EmptyDateValue Then errors.Add(New ValidateRecordResult(FieldNames.PlantedDate, "Planted Date must be specified."))
        If Me.ProduceId <> 0 Then
            ' ValidateOnBinTip tightens the variety rule from "not 0" to "greater than 0", so the
            ' -1 variety is also rejected for that produce.
            If Produce.ValidateOnBinTip Then
                If Me.VarietyId <= 0 Then errors.Add(New ValidateRecordResult(FieldNames.VarietyId, "Variety must be specified for this produce type."))
            Else
                If Me.VarietyId = 0 Then errors.Add(New ValidateRecordResult(FieldNames.VarietyId, "Variety must be specified. (Use None for variety N/A)"))
            End If
        End If
        ' Compares the end date after SaveRecord has already rounded it to the end of its day.
        If Me.EndDate < Me.PlantedDate Then errors.Add(New ValidateRecordResult(FieldNames.EndDate, "End date must be after planted date."))

        With AppReg(mSysArgs)
            If .ValidatePlantingOnPlantedDate Then
                ' Runs the overlap query in PlantingUniqueForTimePeriod only when
                ' ValidatePlantingOnPlantedDate is on; a query error also lands here as the
                ' overlap message.
                If Me.PlantingUniqueForTimePeriod = False Then
                    errors.Add(New ValidateRecordResult(FieldNames.PlantedDate, "A planting with this combination of Module, Produce and Variety already exists in the selected time period."))
                End If
            End If
        End With


        If Me.GrowingMethodId = 0 Then errors.Add(New ValidateRecordResult(FieldNames.GrowingMethodId, "Growing Method must be specified."))
        If Me.SubVarietyId = 0 Then errors.Add(New ValidateRecordResult(FieldNames.SubVarietyId, "Sub Variety must be specified."))
        If Me.SeedBatchId = 0 Then errors.Add(New ValidateRecordResult(FieldNames.SeedBatchId, "Seed Batch must be specified."))
        If Me.PlantingTableId = 0 Then errors.Add(New ValidateRecordResult(FieldNames.PlantingTableId, "Planting Table must be specified."))
        ' And on two Booleans evaluates both sides, which is harmless here; a set flag with an
        ' empty or Nothing number adds the error.
        If Me.CertifiedSmutFree And String.IsNullOrEmpty(Me.SmutCertNumber) Then errors.Add(New ValidateRecordResult(FieldNames.SmutCertNumber, "SMUT Cert Number must be specified."))
        If AppReg(mSysArgs).EnablePlantingStatus Then
            If Me.PlantingStatusId = 0 Then errors.Add(New ValidateRecordResult(FieldNames.PlantingStatusId, "Planting Status must be specified."))
        End If
        ' Only saved plantings can have packs, so the rename rule is skipped for new records.
        If Not Me.IsNew Then
            With AppReg(mSysArgs, mDbTransaction)
                ' With gardelin on and renaming off, the code and the variety of a saved
                ' planting are frozen once any pack refers to it. Packs are listed with Now() as
                ' the date argument.
                If .EnableGardeLin AndAlso Not .AllowPlantingRename Then
                    ' GetListOfChangedFields names the columns changed since load; the pack query
                    ' runs only when the code or the variety is among them.
                    Dim lci = GetListOfChangedFields()

                    If lci.Contains(Planting.DISPLAY_FIELDNAME) OrElse lci.Contains(Planting.FieldNames.VarietyId) Then
                        ' Check if any packs hooked up to the planting
                        Dim packCount As Integer = (New Pack(mSysArgs, mDbTransaction)).ListAsDataTableByPlantingId(CInt(ID), Now()).Rows.Count

                        If packCount > 0 Then
                            ' Check changed variety
                            If lci.Contains(Planting.FieldNames.VarietyId) Then errors.Add(New ValidateRecordResult(Planting.FieldNames.VarietyId, "Variety cannot be changed once product has been packed against this Planting."))

                            ' Check changed code
                            If lci.Contains(Planting.DISPLAY_FIELDNAME) Then errors.Add(New ValidateRecordResult(Planting.DISPLAY_FIELDNAME, "Planting Code cannot be changed once product has been packed against this Planting."))
                        End If

                    End If
                End If

            End With
        End If


        ' Only 0 is rejected here; -1 passes unless the ALRATRA rule below applies.
        If SeasonId = 0 Then errors.Add(New ValidateRecordResult(FieldNames.SeasonId, "Season must be specified."))

        ' Planted Remaining validation
        If Me.PlantsRemaining > 0 AndAlso Me.PlantsRemaining > Me.NumberOfPlants Then errors.Add(New ValidateRecordResult(FieldNames.PlantsRemaining, "Remaining Plants can't be more than the Number of Plants for the planting."))

        ' Prevent ALRATRA produce being linked to N/A season
        With AppReg(mSysArgs)
            ' -1 is the N/A season. Produce listed in ALRATRAProduceIds must carry a real season when
            ' ALRATRA functionality is enabled.
            If .UseAlratraFunctionality AndAlso .ALRATRAProduceIds.Contains(ProduceId) AndAlso SeasonId = -1 Then
                ' Reported against SeasonId so the UI can flag the season field.
                errors.Add(New ValidateRecordResult(FieldNames.SeasonId, "ALRATRA Produce can not be used with N/A season"))
            End If
        End With

        Return errors

    End Function

    ''' <summary>
    ''' objProduce must not be Nothing, because its ID is read. A Nothing objVariety drops the
    ''' variety condition and lists every variety. Module and produce are outer joins, and the
    ''' result gets one extra item at the first position from AddItemToDataTable.
    ''' </summary>
    Public Function FetchListForComboControlBySupplierId(ByVal value As Int32, objProduce As Produce, objVariety As Variety, DeletedDate As DateTime) As DataTable

        Dim filterParameters As New System.Collections.Generic.List(Of IFilterParameter)
        Dim selectSQL As String
        Dim whereSQL As String
        Dim orderBySQL As String = ""

        filterParameters.Add(New FilterParameter(Me.TableName, Planting.FieldNames.DeletedDate, DbType.DateTime, DeletedDate, ">="))
        filterParameters.Add(New FilterParameter("SupplierModule", "SupplierId", DbType.Int64, value, "="))
        filterParameters.Add(New FilterParameter("Produce", "ProduceId", DbType.Int64, objProduce.ID, "="))
        ' Plantings of variety -1 ("None") serve any variety, as GetCurrentPlantingIdFromSupplierModuleIdHarvestDateProduceVariety matches them.
        If objVariety IsNot Nothing Then filterParameters.Add(New FilterParameter(Me.TableName, Planting.FieldNames.VarietyId, DbType.Int64, New Object() {objVariety.ID, -1}, "="))

        selectSQL = "SELECT Planting.PlantingId AS ID, Planting.PlantingCode AS Code, SupplierModule.SupplierModuleDescription AS [Supplier Module], Produce.ProduceDescription AS Produce, Variety.VarietyDescription AS Variety FROM Planting LEFT OUTER JOIN SupplierModule ON Planting.SupplierModuleId = SupplierModule.SupplierModuleId LEFT OUTER JOIN Produce ON Planting.ProduceId = Produce.ProduceId LEFT OUTER JOIN Variety ON Planting.VarietyId = Variety.VarietyId"

        whereSQL = Data.CreateWhereFromArrayList(filterParameters)

        Using oDbCommand As System.Data.Common.DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, filterParameters, selectSQL, whereSQL, orderBySQL)

            Dim dtResult As DataTable
            dtResult = Data.ExecuteDataTable(mSysArgs, mDbTransaction, oDbCommand)
            Data.AddItemToDataTable(dtResult, Constants.addItemIndex.First)
            Return dtResult

        End Using

    End Function

    ''' <summary>
    ''' Finds the planting running on a harvest date: planted strictly before it, ended after it or
    ''' open-ended (EndDate equal to EmptyDateValue), same module and produce, matching variety or
    ''' variety -1, and not deleted. A planting from day 1 to day 30 matches a harvest on day 10 but
    ''' not one on day 1. Returns 0 when nothing matches; exceptions are shown through ShowErr,
    ''' which also yields 0.
    ''' </summary>
    Public Function GetCurrentPlantingIdFromSupplierModuleIdHarvestDateProduceVariety(nModuleId As Integer, dHarvestDate As Date, nProduceId As Integer, nVarietyId As Integer) As Integer

        Dim sSQL As String
        sSQL = String.Format("Select dbo.Planting.PlantingId FROM         dbo.SupplierModule INNER JOIN dbo.Planting ON dbo.SupplierModule.SupplierModuleId = dbo.Planting.SupplierModuleId Where PlantedDate < @HarvestDate AND (EndDate > @HarvestDate Or EndDate = {0}) AND SupplierModule.SupplierModuleId = @ModuleId AND Planting.ProduceId = @ProduceId And (Planting.VarietyId = @VarietyId Or Planting.VarietyId = -1) AND Planting.DeletedDate = @DeletedDate", Data.SQLServerClient.DateToSQLDateAndTime(Constants.EmptyDateValue))
        Dim filterParameters As New System.Collections.Generic.List(Of IFilterParameter)

        filterParameters.Add(New FilterParameter("HarvestDate", DbType.Date, dHarvestDate))
        filterParameters.Add(New FilterParameter("ModuleId", DbType.Int32, nModuleId))
        filterParameters.Add(New FilterParameter("VarietyId", DbType.Int32, nVarietyId))
        filterParameters.Add(New FilterParameter("ProduceId", DbType.Int32, nProduceId))
        filterParameters.Add(New FilterParameter("DeletedDate", DbType.DateTime, Constants.EmptyDateValue))

        Try
            Using oDbCommand As System.Data.Common.DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, filterParameters, sSQL, "", "")
                Return Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, oDbCommand, 0)
            End Using

        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
            Return Nothing
        End Try


    End Function
    ''' <summary>
    ''' Counts other plantings that share module, produce, table, season and variety (plus sub
    ''' variety when UseSubVariety is on) and overlap in time. The three OR branches cover starting
    ''' inside, ending inside, and lying wholly within this planting's range: an existing 1–30 Apr
    ''' planting clashes with a new 15 Apr–31 May one through the first branch. Returns True only
    ''' when the count is 0; a query error is shown and answers False.
    ''' </summary>
    Private Function PlantingUniqueForTimePeriod() As Boolean

        Dim bCheck As Boolean = Registry.AppReg(mSysArgs).UseSubVariety

        Dim sSQL As String
        If bCheck Then ' Check Sub Variety
            sSQL = "Select Count(*) From Planting Where SupplierModuleId = @ModuleId AND SubVarietyId = @SubVarietyId AND ProduceId = @ProduceId AND PlantingTableId = @PlantingTableId AND ((PlantedDate <= @PlantedDate AND EndDate >= @PlantedDate) OR (EndDate >= @EndDate AND PlantedDate <= @EndDate) OR (PlantedDate >= @PlantedDate AND EndDate <= @EndDate)) AND PlantingId <> @PlantingId AND SeasonId = @SeasonId"
        Else
            sSQL = "Select Count(*) From Planting Where SupplierModuleId = @ModuleId AND ProduceId = @ProduceId AND PlantingTableId = @PlantingTableId AND ((PlantedDate <= @PlantedDate AND EndDate >= @PlantedDate) OR (EndDate >= @EndDate AND PlantedDate <= @EndDate) OR (PlantedDate >= @PlantedDate AND EndDate <= @EndDate)) AND PlantingId <> @PlantingId AND SeasonId = @SeasonId"
        End If

        Dim filterParameters As New System.Collections.Generic.List(Of IFilterParameter)

        filterParameters.Add(New FilterParameter("ModuleId", DbType.Int32, SupplierModuleId))
        ' Appended after either SQL variant, so variety is matched in both.
        sSQL = sSQL & " AND VarietyId = @VarietyId "
        filterParameters.Add(New FilterParameter("VarietyId", DbType.Int32, VarietyId))
        filterParameters.Add(New FilterParameter("ProduceId", DbType.Int32, ProduceId))
        filterParameters.Add(New FilterParameter("PlantedDate", DbType.Date, PlantedDate))
        filterParameters.Add(New FilterParameter("EndDate", DbType.DateTime, EndDate))
        filterParameters.Add(New FilterParameter("PlantingId", DbType.Int32, CType(ID, Int32)))
        filterParameters.Add(New FilterParameter("PlantingTableId", DbType.Int32, PlantingTableId))
        filterParameters.Add(New FilterParameter("SeasonId", DbType.Int32, SeasonId))

        If bCheck Then
            filterParameters.Add(New FilterParameter("SubVarietyId", DbType.Int32, SubVarietyId))
        End If

        Try
            Using oDbCommand As System.Data.Common.DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, filterParameters, sSQL, "", "")
                Return Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, oDbCommand, 0) = 0
            End Using
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Builds "&lt;supplier&gt;-&lt;module&gt;-&lt;planted
    ''' date&gt;-&lt;produce&gt;-&lt;variety&gt;", adding "-&lt;sub variety&gt;" when UseSubVariety
    ''' is on and SubVarietyId is not -1. Every part comes through the lazy parents, and the date
    ''' uses the current culture's short pattern, so the same planting can get different codes under
    ''' different cultures. If any part throws, PlantingCode keeps its earlier value, such as
    ''' AddNew's "&lt;AUTO&gt;".
    ''' </summary>
    Public Sub GenerateCode()
        Try
            If Registry.AppReg(mSysArgs).UseSubVariety AndAlso SubVarietyId <> -1 Then
                PlantingCode = String.Format("{0}-{1}-{2}-{3}-{4}-{5}", SupplierModule.Supplier.SupplierCode, SupplierModule.SupplierModuleCode, Me.PlantedDate.ToString("d"), Produce.ProduceCode, Variety.VarietyCode, SubVariety.SubVarietyCode)
            Else
                PlantingCode = String.Format("{0}-{1}-{2}-{3}-{4}", SupplierModule.Supplier.SupplierCode, SupplierModule.SupplierModuleCode, Me.PlantedDate.ToString("d"), Produce.ProduceCode, Variety.VarietyCode)
            End If

        Catch ex As Exception
            ' Ignore it!
        End Try

    End Sub

    ''' <summary>
    ''' Sums bin-line quantities and counts distinct bins reached through the planting's packruns.
    ''' With no packruns the row still comes back, with a null crate total and 0 bins.
    ''' </summary>
    Public Function GetInwardsCratesAndBins(nPlantingId As Integer) As DataTable
        Dim sSQL As String
        sSQL = "SELECT SUM(dbo.InwardsBinLine.Quantity) AS Crates, COUNT(DISTINCT dbo.InwardsBin.InwardsBinId) AS Bins FROM dbo.Planting INNER JOIN dbo.Packrun ON dbo.Planting.PlantingId = dbo.Packrun.PlantingId INNER JOIN dbo.InwardsBinLine ON dbo.Packrun.PackrunId = dbo.InwardsBinLine.PackrunId INNER JOIN dbo.InwardsBin ON dbo.InwardsBinLine.InwardsBinId = dbo.InwardsBin.InwardsBinId "

        Dim filterParameters As New System.Collections.Generic.List(Of IFilterParameter)
        filterParameters.Add(New FilterParameter(Planting.TABLE_NAME, Planting.FieldNames.PlantingId, DbType.Int32, nPlantingId))

        Dim whereSQL As String = Data.CreateWhereFromArrayList(filterParameters)
        Try
            Using oDbCommand As System.Data.Common.DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, filterParameters, sSQL, whereSQL, "")
                Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, oDbCommand)
            End Using

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Counts distinct packs for the planting and returns 0 when the table has no row.
    ''' </summary>
    Public Function GetTotalPacks(nPlantingID As Integer) As Integer
        Dim sSQL As String
        Dim dbTable As DataTable
        sSQL = "SELECT COUNT(DISTINCT dbo.Pack.PackID) AS Packs FROM dbo.Planting INNER JOIN dbo.Pack ON dbo.Planting.PlantingId = dbo.Pack.PlantingId "
        Dim filterParameters As New System.Collections.Generic.List(Of IFilterParameter)
        filterParameters.Add(New FilterParameter(Planting.TABLE_NAME, Planting.FieldNames.PlantingId, DbType.Int32, nPlantingID))

        Dim whereSQL As String = Data.CreateWhereFromArrayList(filterParameters)
        Dim nTotal As Integer = 0
        Try
            Using oDbCommand As System.Data.Common.DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, filterParameters, sSQL, whereSQL, "")
                dbTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, oDbCommand)
                If Not dbTable Is Nothing AndAlso dbTable.Rows.Count > 0 AndAlso dbTable.Rows(0)("Packs") IsNot Nothing Then
                    nTotal = CInt(dbTable.Rows(0)("Packs"))
                End If

            End Using

        Catch ex As Exception
            Throw ex
        End Try
        Return nTotal
    End Function

    ''' <summary>
    ''' Groups by product and weight, then keeps only this planting through HAVING, giving one row
    ''' per product with its pack count.
    ''' </summary>
    Public Function GetTotalPacksAndWeights(nPlantingID As Integer) As DataTable
        Dim sSQL As String
        sSQL = "SELECT dbo.Planting.PlantingID, dbo.Pack.ProductID, COUNT(DISTINCT dbo.Pack.PackID) As PackCount, dbo.Product.Weight " & _
                "FROM dbo.Planting INNER JOIN dbo.Pack ON dbo.Planting.PlantingId = dbo.Pack.PlantingId " & _
                "INNER JOIN dbo.Product ON dbo.Pack.ProductID = dbo.Product.ProductId " & _
                "GROUP BY dbo.Planting.PlantingID, dbo.Pack.ProductID, dbo.Product.Weight "

        Dim sHaving As String = String.Format(" HAVING (dbo.Planting.PlantingID = {0})", nPlantingID)

        Try
            Using oDbCommand As System.Data.Common.DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, Nothing, sSQL, sHaving, "")
                Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, oDbCommand)
            End Using

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Same HAVING pattern as above, with one row per grade code.
    ''' </summary>
    Public Function GetProductByGrade(nPlantingID As Integer) As DataTable
        Dim sSQL As String = "SELECT dbo.Planting.PlantingId, dbo.Grade.GradeCode, COUNT(DISTINCT dbo.Pack.PackID) AS PackCount " &
                             "FROM dbo.Planting INNER JOIN dbo.Pack ON dbo.Planting.PlantingId = dbo.Pack.PlantingId " &
                             "INNER JOIN dbo.Product ON dbo.Pack.ProductID = dbo.Product.ProductId " &
                             "INNER JOIN dbo.Grade ON dbo.Product.GradeID = dbo.Grade.GradeId " &
                             "GROUP BY dbo.Planting.PlantingId, dbo.Grade.GradeCode "

        Dim sHaving As String = String.Format(" HAVING (dbo.Planting.PlantingID = {0})", nPlantingID)
        Try
            Using oDbCommand As System.Data.Common.DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, Nothing, sSQL, sHaving, "")
                Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, oDbCommand)
            End Using

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Same HAVING pattern as above, with one row per product size code.
    ''' </summary>
    Public Function GetProductBySize(nPlantingID As Integer) As DataTable
        Dim sSQL As String = "SELECT dbo.Planting.PlantingId, dbo.ProductSize.ProductSizeCode, COUNT(DISTINCT dbo.Pack.PackID) AS PackCount " &
                             "FROM dbo.Planting INNER JOIN dbo.Pack ON dbo.Planting.PlantingId = dbo.Pack.PlantingId " &
                             "INNER JOIN dbo.Product ON dbo.Pack.ProductID = dbo.Product.ProductId " &
                             "INNER JOIN dbo.ProductSize ON dbo.Product.ProductSizeId = dbo.ProductSize.ProductSizeId " &
                             "GROUP BY dbo.Planting.PlantingId, dbo.ProductSize.ProductSizeCode "

        Dim sHaving As String = String.Format(" HAVING (dbo.Planting.PlantingID = {0})", nPlantingID)
        Try
            Using oDbCommand As System.Data.Common.DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, Nothing, sSQL, sHaving, "")
                Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, oDbCommand)
            End Using

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Appends a module IN list after the generated clause, using AND when a clause exists and
    ''' WHERE otherwise; ids {3, 7} give "dbo.Planting.SupplierModuleId IN (3,7)". The list is
    ''' expected to hold at least one id.
    ''' </summary>
    Public Function ListAsDataTableBySupplierModuleIds(filterArgs As FilterArguments, moduleIds As System.Collections.Generic.List(Of Integer)) As DataTable

        Dim selectSQL As String
        Dim orderBySQL As String
        Dim groupBySQL As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                selectSQL = Planting.LIST_SQL
                orderBySQL = Planting.LIST_SQL_ORDER_BY
                groupBySQL = ""
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim whereSQL = Data.CreateWhereFromArrayList(filterArgs)
        If whereSQL.Length > 0 Then
            whereSQL &= " AND "
        Else
            whereSQL = " WHERE "
        End If
        whereSQL &= String.Format("dbo.Planting.SupplierModuleId IN ({0})", String.Join(",", moduleIds.ToArray))


        Using dCommand As System.Data.Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSQL, whereSQL, orderBySQL, groupBySQL)

            Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, dCommand)

        End Using
    End Function

    ''' <summary>
    ''' A Nothing filter becomes a default one, and the caller's ORDER BY text is passed through
    ''' unchanged.
    ''' </summary>
    Public Function FetchListCustomCombo(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal orderBySql As String) As Object

        Dim selectSQL As String
        Dim whereSQL As String
        Dim groupBySQL As String

        If filterArgs Is Nothing Then
            filterArgs = New Planting.FilterArguments
        End If

        groupBySQL = ""
        selectSQL = "SELECT PlantingId AS ID, PlantingCode AS Code, SupplierModuleId FROM dbo.Planting"

        whereSQL = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Return (MyBase.FetchList(filterArgs, selectSQL, whereSQL, orderBySql, groupBySQL))

    End Function

    ''' <summary>
    ''' Fills only the four given columns on this object; every other id keeps the -1 default.
    ''' GenerateCode runs here, and again inside SaveRecord unless UseCustomPlantingCode is set. A
    ''' failed save throws with "Planting: " in front of the message; after success this object
    ''' holds the saved record.
    ''' </summary>
    Public Function CreateNewPlanting(varietyId As Int32, produceId As Int32, supplierModuleId As Int32, plantingDate As Date) As Int32
        AddNew()
        Me.VarietyId = varietyId
        Me.ProduceId = produceId
        Me.SupplierModuleId = supplierModuleId
        PlantedDate = plantingDate
        GenerateCode()
        Dim results = SaveRecord()
        If results.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New Exception(String.Join(": ", {ClassNameAsWords, results.ErrorMessage}))
        End If
        Return CInt(ID)
    End Function

#Region " Planting Room Functions "
    ''' <summary>
    ''' Sums PlantsRemaining for status 1 plantings of one module and table; the join requires the
    ''' table to belong to that module. With no such plantings the scalar is empty and 0 is
    ''' returned.
    ''' </summary>
    Public Function GetRemainingPlantsBySupplierModuleTable(ByVal supplierModuleId As Int32, tableId As Integer) As Integer
        Dim nTotal As Integer = 0
        Dim sSQL As String
        Dim filterParameters As New FilterArguments

        filterParameters.SupplierModuleId("=") = supplierModuleId

        filterParameters.PlantingTableId("=") = tableId

        filterParameters.DeletedDate(">") = Now

        sSQL = "SELECT SUM(Planting.PlantsRemaining) AS TotalPlantsRemaining FROM Planting INNER JOIN SupplierModule ON " & _
                "Planting.SupplierModuleId = SupplierModule.SupplierModuleId INNER JOIN " & _
                "PlantingTable ON SupplierModule.SupplierModuleId = PlantingTable.SupplierModuleId AND " & _
               "Planting.PlantingTableId = PlantingTable.PlantingTableId GROUP BY SupplierModule.SupplierModuleId, " & _
                "PlantingTable.PlantingTableId, Planting.PlantingStatusId"

        Dim sHaving As String = String.Format(" HAVING (dbo.SupplierModule.SupplierModuleId = {0}) AND ((dbo.PlantingTable.PlantingTableId = {1})) AND (Planting.PlantingStatusId = 1) ", supplierModuleId, tableId)

        Try
            Using oDbCommand As System.Data.Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterParameters, sSQL, sHaving, "", "")
                nTotal = Data.ExecuteScalar(Of Int32)(mSysArgs, mDbTransaction, oDbCommand, 0)
            End Using

        Catch ex As Exception
            Throw ex
        End Try
        Return nTotal
    End Function
#End Region

#End Region

#Region " FilterArguments "

    ''' <summary>
    ''' Each property sets one condition on a column, and its optional argument is the SQL
    ''' comparison, "=" by default: .Id("&lt;&gt;") = 12 adds a condition that PlantingId differs
    ''' from 12. Getters return the stored value, or 0, "" or Nothing when nothing was set.
    ''' </summary>
    Public Class FilterArguments

        Inherits BaseFilterArguments

        Public WriteOnly Property SupplierModuleIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Int32)
            Set(ByVal value As System.Collections.Generic.List(Of Int32))
                Me.SetFilter(TABLE_NAME,
                             Planting.FieldNames.SupplierModuleId,
                             DbType.Int32, value, arithOperator, "SupplierModuleIds", "SupplierModuleIds")
            End Set
        End Property

        Public WriteOnly Property VarietyIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Int32)
            Set(ByVal value As System.Collections.Generic.List(Of Int32))
                Me.SetFilter(TABLE_NAME,
                             Planting.FieldNames.VarietyId,
                             DbType.Int32, value, arithOperator, "VarietyIds", "VarietyIds")
            End Set
        End Property

        Public WriteOnly Property ProduceIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Int32)
            Set(ByVal value As System.Collections.Generic.List(Of Int32))
                Me.SetFilter(TABLE_NAME,
                             Planting.FieldNames.ProduceId,
                             DbType.Int32, value, arithOperator, "ProduceIds", "ProduceIds")
            End Set
        End Property

        Public WriteOnly Property PlantingStatusIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Int32)
            Set(ByVal value As System.Collections.Generic.List(Of Int32))
                Me.SetFilter(TABLE_NAME,
                             Planting.FieldNames.PlantingStatusId,
                             DbType.Int32, value, arithOperator, "PlantingStatusIds", "PlantingStatusIds")
            End Set
        End Property

        Public WriteOnly Property SeasonIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Int32)
            Set(ByVal value As System.Collections.Generic.List(Of Int32))
                Me.SetFilter(TABLE_NAME,
                             Planting.FieldNames.SeasonId,
                             DbType.Int32, value, arithOperator, "SeasonIds", "SeasonIds")
            End Set
        End Property

        ''' <summary>
        ''' Filters on the SupplierModule table, so it suits only queries that join SupplierModule,
        ''' such as FetchListForComboControl and FetchList.
        ''' </summary>
        Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return Me.GetFilterValue(Of Int32)("[dbo].[SupplierModule]", "SupplierId", 0)
            End Get
            Set(ByVal value As Int32)
                Me.SetFilter("[dbo].[SupplierModule]",
                             "SupplierId",
                             DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property Id(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return Me.GetFilterValue(Of Int32)(TABLE_NAME, Planting.FieldNames.Id, 0)
            End Get
            Set(ByVal value As Int32)
                Me.SetFilter(TABLE_NAME, FieldNames.Id, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property SupplierModuleId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return Me.GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.SupplierModuleId, 0)
            End Get
            Set(ByVal value As Int32)
                Me.SetFilter(TABLE_NAME,
                             FieldNames.SupplierModuleId,
                             DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return Me.GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.ProduceId, 0)
            End Get
            Set(ByVal value As Int32)
                Me.SetFilter(TABLE_NAME,
                             FieldNames.ProduceId,
                             DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return Me.GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.VarietyId, 0)
            End Get
            Set(ByVal value As Int32)
                Me.SetFilter(TABLE_NAME,
                             FieldNames.VarietyId,
                             DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Bound as AnsiString, so codes are compared as non-Unicode text.
        ''' </summary>
        Public Property PlantingCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, Planting.DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(TABLE_NAME, Planting.DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PlantedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.PlantedDate, Nothing)
            End Get
            Set(ByVal value As Date)
                Me.SetFilter(TABLE_NAME, FieldNames.PlantedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' The ...RangeSet helpers pass both bounds to the base SetDateRange for one date column in
        ''' a single call.
        ''' </summary>
        Public Sub PlantedDateRangeSet(fromDate As Date, toDate As Date)
            Me.SetDateRange(TABLE_NAME, FieldNames.PlantedDate, fromDate, toDate)
        End Sub

        Public Property EndDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.EndDate, Nothing)
            End Get
            Set(ByVal value As Date)
                Me.SetFilter(TABLE_NAME, FieldNames.EndDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub EndDateRangeSet(fromDate As Date, toDate As Date)
            Me.SetDateRange(TABLE_NAME, FieldNames.EndDate, fromDate, toDate)
        End Sub

        Public Property AreaPlanted(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.AreaPlanted, 0)
            End Get
            Set(ByVal value As Decimal)
                Me.SetFilter(TABLE_NAME,
                             FieldNames.AreaPlanted,
                             DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property EstimatedYield(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.EstimatedYield, 0)
            End Get
            Set(ByVal value As Decimal)
                Me.SetFilter(TABLE_NAME,
                             FieldNames.EstimatedYield,
                             DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property Comments(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.Comments, "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(TABLE_NAME, FieldNames.Comments, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.DeletedDate, Nothing)
            End Get
            Set(ByVal value As Date)
                Me.SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            Me.SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(ByVal value As Date)
                Me.SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            Me.SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return Me.GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                Me.SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Property NumberOfPlants(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return Me.GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.NumberOfPlants, 0)
            End Get
            Set(ByVal value As Int32)
                Me.SetFilter(TABLE_NAME,
                             FieldNames.NumberOfPlants,
                             DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property Hpin(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.Hpin, "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(TABLE_NAME, FieldNames.Hpin, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property GrowingMethodId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return Me.GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.GrowingMethodId, 0)
            End Get
            Set(ByVal value As Int32)
                Me.SetFilter(TABLE_NAME,
                             FieldNames.GrowingMethodId,
                             DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property SeedBatchId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return Me.GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.SeedBatchId, 0)
            End Get
            Set(ByVal value As Int32)
                Me.SetFilter(TABLE_NAME,
                             FieldNames.SeedBatchId,
                             DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PlantingTableId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return Me.GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.PlantingTableId, 0)
            End Get
            Set(ByVal value As Int32)
                Me.SetFilter(TABLE_NAME,
                             FieldNames.PlantingTableId,
                             DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property SubVarietyId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return Me.GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.SubVarietyId, 0)
            End Get
            Set(ByVal value As Int32)
                Me.SetFilter(TABLE_NAME,
                             FieldNames.SubVarietyId,
                             DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property CertifiedSmutFree(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.CertifiedSmutFree, False)
            End Get
            Set(ByVal value As Boolean)
                Me.SetFilter(TABLE_NAME, FieldNames.CertifiedSmutFree, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property SmutCertNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.SmutCertNumber, "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(TABLE_NAME, FieldNames.SmutCertNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PlantingStatusId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return Me.GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.PlantingStatusId, 0)
            End Get
            Set(ByVal value As Int32)
                Me.SetFilter(TABLE_NAME,
                             FieldNames.PlantingStatusId,
                             DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PutOutBy(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.PutOutBy, "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(TABLE_NAME, FieldNames.PutOutBy, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property SeasonId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return Me.GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.SeasonId, 0)
            End Get
            Set(ByVal value As Int32)
                Me.SetFilter(TABLE_NAME,
                             FieldNames.SeasonId,
                             DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PlantsWasted(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return Me.GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.PlantsWasted, 0)
            End Get
            Set(ByVal value As Int32)
                Me.SetFilter(TABLE_NAME,
                             FieldNames.PlantsWasted,
                             DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PlantsRemaining(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return Me.GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.PlantsRemaining, 0)
            End Get
            Set(ByVal value As Int32)
                Me.SetFilter(TABLE_NAME,
                             FieldNames.PlantsRemaining,
                             DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Every new instance starts with a default DeletedDate condition; methods that must see
        ''' deleted rows call ClearFilterParameters before adding their own conditions.
        ''' </summary>
        Public Sub New()

            MyBase.New()

            AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)

        End Sub

    End Class

#End Region

#Region " FieldNames "

    ''' <summary>
    ''' Column names shared by the row, the SQL strings and the filters. Id and PlantingId are the
    ''' same column, and ToArray lists the columns in the order used by mDataTableInit and
    ''' OpenRecordSelect.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "PlantingId"
        Public Const PlantingId As String = "PlantingId"
        Public Const SupplierModuleId As String = "SupplierModuleId"
        Public Const ProduceId As String = "ProduceId"
        Public Const VarietyId As String = "VarietyId"
        Public Const PlantingCode As String = "PlantingCode"
        Public Const PlantedDate As String = "PlantedDate"
        Public Const EndDate As String = "EndDate"
        Public Const AreaPlanted As String = "AreaPlanted"
        Public Const EstimatedYield As String = "EstimatedYield"
        Public Const Comments As String = "Comments"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const NumberOfPlants As String = "NumberOfPlants"
        Public Const Hpin As String = "Hpin"
        Public Const GrowingMethodId As String = "GrowingMethodId"
        Public Const SeedBatchId As String = "SeedBatchId"
        Public Const PlantingTableId As String = "PlantingTableId"
        Public Const SubVarietyId As String = "SubVarietyId"
        ''' <summary>
        ''' The column is spelt CertifiedSMUTFree and SMUTCertNumber in SQL, so these two constants
        ''' differ in case from their property names.
        ''' </summary>
        Public Const CertifiedSmutFree As String = "CertifiedSMUTFree"
        Public Const SmutCertNumber As String = "SMUTCertNumber"
        Public Const PlantingStatusId As String = "PlantingStatusId"
        Public Const PutOutBy As String = "PutOutBy"
        Public Const SeasonId As String = "SeasonId"
        Public Const PlantsWasted As String = "PlantsWasted"
        Public Const PlantsRemaining As String = "PlantsRemaining"

        ''' <summary>
        ''' Returned by GetOpenRecordSelect; the same column list appears inline in Plantings and
        ''' ListAsPlantings, so a new column must be added in all three places.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PlantingId, SupplierModuleId, ProduceId, VarietyId, PlantingCode, PlantedDate, EndDate, AreaPlanted, EstimatedYield, Comments, DeletedDate, CreatedDateTime, ConcurTimeStamp, NumberOfPlants, Hpin, GrowingMethodId, SeedBatchId, PlantingTableId, SubVarietyId, CertifiedSMUTFree, SMUTCertNumber, PlantingStatusId, PutOutBy, SeasonId, PlantsWasted, PlantsRemaining FROM [dbo].[Planting]"

        Public Shared Function ToArray() As String()

            Return New String() {FieldNames.PlantingId, FieldNames.SupplierModuleId, FieldNames.ProduceId,
                                 FieldNames.VarietyId, FieldNames.PlantingCode, FieldNames.PlantedDate,
                                 FieldNames.EndDate, FieldNames.AreaPlanted, FieldNames.EstimatedYield,
                                 FieldNames.Comments, FieldNames.DeletedDate, FieldNames.CreatedDateTime,
                                 FieldNames.ConcurTimeStamp, FieldNames.NumberOfPlants, FieldNames.Hpin,
                                 FieldNames.GrowingMethodId, FieldNames.SeedBatchId, FieldNames.PlantingTableId,
                                 FieldNames.SubVarietyId, FieldNames.CertifiedSmutFree, FieldNames.SmutCertNumber,
                                 FieldNames.PlantingStatusId, FieldNames.PutOutBy, FieldNames.SeasonId,
                                 FieldNames.PlantsWasted, FieldNames.PlantsRemaining}

        End Function

    End Class

#End Region

End Class
