Option Explicit On

Imports System.Text
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.Interfaces.DorleZaConstants
Imports DorleZa.Interfaces


''' <summary>
''' Business object for one row of [dbo].[SeedBatch]. Each column value lives in mDataRow, whose
''' columns, types and defaults come from mDataTableInit. The related-record properties share one
''' pattern: create and cache an instance on first read, then reopen it only when the stored Id
''' column no longer matches the cached record's ID.
''' </summary>
<DataContract()>
Public Class SeedBatch
    Inherits BaseBusinessClass


    '-------------------------------------VB Only----------------------------

    ' Database table name = SeedBatch
    Public Const DISPLAY_FIELDNAME As String = "SeedBatchCode"
    ''' <summary>
    ''' Copied into ClassNameAsWords by NewCommon, so this is the text that appears in messages
    ''' built from ClassNameAsWords, such as the refusals in DeleteRecord and DeleteRecordOK.
    ''' </summary>
    Public Const ClassNameToText As String = "Seed Batch"
    ''' <summary>
    ''' Schema-qualified name returned by TableName and passed as the table argument of every
    ''' FilterArguments SetFilter call except ProduceId; the hand-written SQL strings in this class
    ''' spell the table out themselves, so a rename has to change both.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[SeedBatch]"


    ''' <summary>
    ''' Lets generic base-class code obtain a SeedBatch-specific filter; the nested FilterArguments
    ''' constructor adds the default DeletedDate parameter, so such filters start with that
    ''' condition in place.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Caches for the Supplier, Variety, SubVariety, PackType, SupplierModule and PlantingTable
    ''' properties. Each is built on first read with this object's mSysArgs and mDbTransaction,
    ''' reused while its ID equals the current foreign key, and set back to Nothing when reopening
    ''' fails.
    ''' </summary>
    Private _supplier As Supplier
    Private _variety As Variety
    Private _subVariety As SubVariety
    Private _packType As PackType
    Private _supplierModule As SupplierModule
    Private _plantingTable As PlantingTable

    Public SkipDbUniquesness As Boolean

    'MESSAGE TO HOLD A CONCURRENCY ERROR
    Private Const ConcurrencyErrorMessage As String = _
        "This record has been modified by another user."

#Region " List Constants "
    '-------------------------------------List Constants---------------------
    ' Define the default list sql statement with field(s) required when
    ' the record is initially opened.

    Private Const LIST_SQL As String = _
            "SELECT SeedBatchId, SeedBatchCode As [Seed Batch Code] FROM [dbo].[SeedBatch]"

    ''' <summary>
    ''' Passed by ListAsDataTable to Data.CreateCommand together with LIST_SQL and the where clause
    ''' built from the filter, so the default list comes back sorted by code.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY SeedBatchCode"

#End Region

    ''' <summary>
    ''' Translates a reflected property name into the SeedBatch column it reads, for building filter
    ''' expressions. Most names map to themselves; ID maps to SeedBatchId. Any member not listed,
    ''' for example PickerIds, Plantings or the Supplier object property, raises
    ''' NotSupportedException, so a new column property needs its own Case here before it can be
    ''' used in a filter expression.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String

        Select Case m.Name
            Case "ID"
                Return "SeedBatchId"
            Case SeedBatch.DISPLAY_FIELDNAME
                Return SeedBatch.DISPLAY_FIELDNAME
            Case "SeedingDate"
                Return "SeedingDate"
            Case "SupplierId"
                Return "SupplierId"
            Case "VarietyId"
                Return "VarietyId"
            Case "SubVarietyId"
                Return "SubVarietyId"
            Case "QuantitySeeded"
                Return "QuantitySeeded"
            Case "PlantsLost"
                Return "PlantsLost"
            Case "QuantityPutOut"
                Return "QuantityPutOut"
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case "PackTypeId"
                Return "PackTypeId"
            Case "SeedLotCode"
                Return "SeedLotCode"
            Case "GerminationDate"
                Return "GerminationDate"
            Case "PutOutBy"
                Return "PutOutBy"
            Case "SupplierModuleId"
                Return "SupplierModuleId"
            Case "PlantingTableId"
                Return "PlantingTableId"
            Case Else
                Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Projects the picker ids from SeedBatchToPickers. The SeedBatchToPickers getter, and so its
    ''' database query, runs each time this property is read; only the Select over the returned list
    ''' is deferred until enumeration.
    ''' </summary>
    Public ReadOnly Property PickerIds As IEnumerable(Of Integer)
        Get
            Return SeedBatchToPickers.Select(Function(p) p.PickerId)
        End Get
    End Property

    ''' <summary>
    ''' Not cached: every read builds a new SeedBatchToPicker helper in the current transaction and
    ''' queries again, passing this batch's ID and its CreatedDateTime as the two arguments. Read it
    ''' once into a local variable when looping over it.
    ''' </summary>
    Public ReadOnly Property SeedBatchToPickers As List(Of SeedBatchToPicker)
        Get
            Dim mySeedBatchToPicker As New SeedBatchToPicker(mSysArgs, mDbTransaction)
            Return mySeedBatchToPicker.ListAsSeedBatchToPickersBySeedBatchId(CInt(Me.ID), CreatedDateTime)
        End Get
    End Property

    ''' <summary>
    ''' Same uncached pattern as SeedBatchToPickers, returning Planting records for this batch's ID
    ''' with CreatedDateTime as the second argument; each read is a fresh query.
    ''' </summary>
    Public ReadOnly Property Plantings As List(Of Planting)
        Get
            Dim myPlanting As New Planting(mSysArgs, mDbTransaction)
            Return myPlanting.ListAsPlantingsBySeedBatchId(CInt(Me.ID), CreatedDateTime)
        End Get
    End Property




    ''' <summary>
    ''' Returns False for every SeedBatch, whatever the record's state.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Returns the trimmed SeedBatchCode and is also what ToString gives. The builder is empty when
    ''' the separator test runs, so no comma is ever prepended to the single part appended here.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim sb As New StringBuilder

            If sb.Length > 0 Then sb.Append(", ")

            sb.Append(SeedBatchCode)

            Return sb.ToString
        End Get
    End Property
    ''' <summary>
    ''' FindMember, DisplayMember and ValueMember name the mDataRow columns used for searching and
    ''' binding: the code column for display and lookup, SeedBatchId for the bound value.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return SeedBatch.DISPLAY_FIELDNAME
        End Get
    End Property


    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "SeedBatchId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "SeedBatchId"
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return SeedBatch.DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property TableName() As String
        Get
            Return Me.TABLE_NAME
        End Get
    End Property

    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

#Region " Property declarations"

    ''' <summary>
    ''' Reads SeedBatchId as Object, returning 0 for DBNull, so callers that pass the ID through
    ''' CInt get 0 rather than an exception. Setting Nothing or DBNull stores DBNull. An id of 0 is
    ''' what OpenRecord refuses and what marks an imported record as new in RecordData.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow("SeedBatchId")) Then
                Return 0
            Else
                Return mDataRow("SeedBatchId")
            End If
        End Get
        Set(ByVal value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("SeedBatchId") = DBNull.Value
            Else
                mDataRow("SeedBatchId") = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The unique, user-facing code. The setter uses VB Trim, which turns Nothing into an empty
    ''' string, so "  SB01 " is stored as "SB01" and Nothing as "", which ValidateRecord then
    ''' reports as missing. Uniqueness against other rows is checked in ValidateRecordUsingDatabase,
    ''' not here.
    ''' </summary>
    <DisplayName("Code")>
    <RadPropertyKey("[dbo].[SeedBatch]", "SeedBatchCode")>
    <StringLength(50)>
    <Required(ErrorMessage:="Code is required")>
    Public Property SeedBatchCode() As String
        Get
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal value As String)
            mDataRow(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property


    ''' <summary>
    ''' Stored as given. A new row holds Torvovia.Interfaces.Constants.EmptyDateValue from its
    ''' column default, and ValidateRecord treats exactly that value as not entered.
    ''' </summary>
    <DisplayName("Seeding Date")>
    <RadPropertyKey("[dbo].[SeedBatch]", "SeedingDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    <Required(ErrorMessage:="Seeding Date is required")>
    Public Property SeedingDate() As Date
        Get
            Return mDataRow("SeedingDate")
        End Get
        Set(ByVal value As Date)
            mDataRow("SeedingDate") = value
        End Set
    End Property


    ''' <summary>
    ''' Foreign key to Supplier. The column default is -1, and ValidateRecord rejects both -1 and 0
    ''' (the value of Nothing for an Integer). The getter converts the stored Object to Integer, so
    ''' the column has to hold a number.
    ''' </summary>
    <DisplayName("Supplier")>
    <RadPropertyKey("[dbo].[SeedBatch]", "SupplierId")>
    <Required(ErrorMessage:="Supplier is required")>
    <UIHint("DDLSuppliers")>
    <RadListFilter(True, 0)>
    Public Property SupplierId() As Integer
        Get
            Return mDataRow("SupplierId")
        End Get
        Set(ByVal value As Integer)
            mDataRow("SupplierId") = value
        End Set
    End Property

    ''' <summary>
    ''' Lazily opened Supplier for SupplierId. On first read a blank Supplier is created with
    ''' AddNew; whenever the cached ID then differs from SupplierId, a key of -1 gives a blank
    ''' record and any other key opens that record. For example, after SupplierId changes from 5 to
    ''' 8 the cached ID 5 no longer matches, so OpenRecord(8) runs. A failed open empties the cache
    ''' before throwing; the message still reads ClassNameAsWords from the With target, which is
    ''' held until the block ends.
    ''' </summary>
    Public ReadOnly Property Supplier() As Supplier
        Get
            If _supplier Is Nothing Then
                _supplier = New Supplier(mSysArgs, mDbTransaction)
                _supplier.AddNew()
            End If
            With _supplier
                If CInt(.ID) <> Me.SupplierId Then
                    'OPEN APPROPRIATE RECORD
                    If SupplierId = -1 Then
                        .AddNew()
                    Else
                        Dim myResults As IMethodResult = .OpenRecord(Me.SupplierId)
                        If myResults.Result <> IMethodResult.MethodResultStatus.Complete Then
                            _supplier = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & myResults.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _supplier
        End Get
    End Property

    <DisplayName("Variety")>
    <RadPropertyKey("[dbo].[SeedBatch]", "VarietyId")>
    <Required(ErrorMessage:="Variety is required")>
    <UIHint("DDLVarietys")>
    <RadListFilter(True, 0)>
    Public Property VarietyId() As Integer
        Get
            Return mDataRow("VarietyId")
        End Get
        Set(ByVal value As Integer)
            mDataRow("VarietyId") = value
        End Set
    End Property

    ''' <summary>
    ''' Same create-then-reopen pattern as Supplier, keyed on VarietyId: -1 yields a blank Variety,
    ''' a different key triggers OpenRecord, and a failed open empties _variety and throws
    ''' ApplicationException with the open's ErrorMessage.
    ''' </summary>
    Public ReadOnly Property Variety() As Variety
        Get
            If _variety Is Nothing Then
                _variety = New Variety(mSysArgs, mDbTransaction)
                _variety.AddNew()
            End If
            With _variety
                If CInt(.ID) <> Me.VarietyId Then
                    'OPEN APPROPRIATE RECORD
                    If VarietyId = -1 Then
                        .AddNew()
                    Else
                        Dim myResults As IMethodResult = .OpenRecord(Me.VarietyId)
                        If myResults.Result <> IMethodResult.MethodResultStatus.Complete Then
                            _variety = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & myResults.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _variety
        End Get
    End Property

    <DisplayName("Sub Variety")>
    <RadPropertyKey("[dbo].[SeedBatch]", "SubVarietyId")>
    <Required(ErrorMessage:="Sub Variety is required")>
    <UIHint("DDLSubVarietys")>
    <RadListFilter(True, 0)>
    Public Property SubVarietyId() As Integer
        Get
            Return mDataRow("SubVarietyId")
        End Get
        Set(ByVal value As Integer)
            mDataRow("SubVarietyId") = value
        End Set
    End Property

    ''' <summary>
    ''' Same pattern keyed on SubVarietyId. The cached record is reused across reads only while
    ''' CInt(.ID) still equals SubVarietyId, so changing the key and reading again costs one
    ''' database open.
    ''' </summary>
    Public ReadOnly Property SubVariety() As SubVariety
        Get
            If _subVariety Is Nothing Then
                _subVariety = New SubVariety(mSysArgs, mDbTransaction)
                _subVariety.AddNew()
            End If
            With _subVariety
                If CInt(.ID) <> Me.SubVarietyId Then
                    'OPEN APPROPRIATE RECORD
                    If SubVarietyId = -1 Then
                        .AddNew()
                    Else
                        Dim myResults As IMethodResult = .OpenRecord(Me.SubVarietyId)
                        If myResults.Result <> IMethodResult.MethodResultStatus.Complete Then
                            _subVariety = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & myResults.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _subVariety
        End Get
    End Property

    ''' <summary>
    ''' ValidateRecord only rejects 0 here. FetchList derives its Quantity Remaining column from
    ''' this value minus PlantsLost minus QuantityPutOut.
    ''' </summary>
    <DisplayName("Quantity Seeded")>
    <RadPropertyKey("[dbo].[SeedBatch]", "QuantitySeeded")>
    <Required(ErrorMessage:="Quantity Seeded is required")>
    Public Property QuantitySeeded() As Integer
        Get
            Return mDataRow("QuantitySeeded")
        End Get
        Set(ByVal value As Integer)
            mDataRow("QuantitySeeded") = value
        End Set
    End Property

    ''' <summary>
    ''' Marked Required, but ValidateRecord does not test it, so the column default 0 is accepted on
    ''' save. It is one of the three values behind Quantity Remaining in FetchList.
    ''' </summary>
    <DisplayName("Plants Lost")>
    <RadPropertyKey("[dbo].[SeedBatch]", "PlantsLost")>
    <Required(ErrorMessage:="Plants Lost is required")>
    Public Property PlantsLost() As Integer
        Get
            Return mDataRow("PlantsLost")
        End Get
        Set(ByVal value As Integer)
            mDataRow("PlantsLost") = value
        End Set
    End Property

    ''' <summary>
    ''' Also not tested by ValidateRecord. AdjustPackagingMaterialInventory takes the old and new
    ''' put-out quantities from its caller; no code in this class calls it when this value is set.
    ''' </summary>
    <DisplayName("Quantity Put Out")>
    <RadPropertyKey("[dbo].[SeedBatch]", "QuantityPutOut")>
    <Required(ErrorMessage:="Quantity Put Out is required")>
    Public Property QuantityPutOut() As Integer
        Get
            Return mDataRow("QuantityPutOut")
        End Get
        Set(ByVal value As Integer)
            mDataRow("QuantityPutOut") = value
        End Set
    End Property


    ''' <summary>
    ''' The setter keeps RecordIsDeleted in step with the stored date: any value other than
    ''' EmptyDateValue marks the record deleted, and writing EmptyDateValue back, as
    ''' ReActivateRecord does, clears the flag.
    ''' </summary>
    <DisplayName("Deleted Date")>
    <RadPropertyKey("[dbo].[SeedBatch]", "DeletedDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return mDataRow("DeletedDate")
        End Get
        'DeletedDate set method - OK - Generator (VB) 2.0.33
        Set(ByVal value As Date)
            ' In VB a Date compared with Nothing is compared with Date.MinValue, so an unset date
            ' is normalised to EmptyDateValue before the flag and the row are written.
            If value = Nothing Then value = Torvovia.Interfaces.Constants.EmptyDateValue
            Me.RecordIsDeleted = (value <> Torvovia.Interfaces.Constants.EmptyDateValue)
            mDataRow("DeletedDate") = value
        End Set
    End Property


    ''' <summary>
    ''' Read-only here; AddNew stamps it with the local Date.Now and loaded rows carry the database
    ''' value. The column has no default, so a row that never passed through AddNew or a load holds
    ''' DBNull and this returns Nothing (Date.MinValue). The INSERT statement does not write this
    ''' column.
    ''' </summary>
    <DisplayName("Created Date Time")>
    <RadPropertyKey("[dbo].[SeedBatch]", "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return mDataRow("CreatedDateTime")
            End If
        End Get
    End Property

    ''' <summary>
    ''' Row version used for optimistic concurrency; DBNull returns Nothing. It is sent with every
    ''' UPDATE and matched in its WHERE clause, and after each successful save it is replaced with
    ''' the value read back from the database.
    ''' </summary>
    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey("[dbo].[SeedBatch]", "ConcurTimeStamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return mDataRow("ConcurTimeStamp")
            End If
        End Get
        Set(ByVal value() As Byte)
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property


    <DisplayName("Pack Type")>
    <RadPropertyKey("[dbo].[SeedBatch]", "PackTypeId")>
    <Required(ErrorMessage:="Pack Type is required")>
    <UIHint("DDLPackTypes")>
    <RadListFilter(True, 0)>
    Public Property PackTypeId() As Integer
        Get
            Return mDataRow("PackTypeId")
        End Get
        Set(ByVal value As Integer)
            mDataRow("PackTypeId") = value
        End Set
    End Property

    ''' <summary>
    ''' Same pattern keyed on PackTypeId. AdjustPackagingMaterialInventory reads this property, so a
    ''' PackTypeId that cannot be opened makes that method return a failed result through the
    ''' ApplicationException thrown here.
    ''' </summary>
    Public ReadOnly Property PackType() As PackType
        Get
            If _packType Is Nothing Then
                _packType = New PackType(mSysArgs, mDbTransaction)
                _packType.AddNew()
            End If
            With _packType
                If CInt(.ID) <> Me.PackTypeId Then
                    'OPEN APPROPRIATE RECORD
                    If PackTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim myResults As IMethodResult = .OpenRecord(Me.PackTypeId)
                        If myResults.Result <> IMethodResult.MethodResultStatus.Complete Then
                            _packType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & myResults.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _packType
        End Get
    End Property

    ''' <summary>
    ''' Trimmed like the code, so whitespace-only input becomes an empty string, which
    ''' FetchSeedLotList leaves out. ValidateRecord does not check it despite the Required
    ''' attribute.
    ''' </summary>
    <DisplayName("Seed Lot Code")>
    <RadPropertyKey("[dbo].[SeedBatch]", "SeedLotCode")>
    <StringLength(50)>
    <Required(ErrorMessage:="Seed Lot Code is required")>
    Public Property SeedLotCode() As String
        Get
            Return mDataRow("SeedLotCode")
        End Get
        Set(ByVal value As String)
            mDataRow("SeedLotCode") = Trim(value)
        End Set
    End Property


    ''' <summary>
    ''' ValidateRecord rejects only the EmptyDateValue default; no ordering against SeedingDate is
    ''' checked anywhere in this class.
    ''' </summary>
    <DisplayName("Germination Date")>
    <RadPropertyKey("[dbo].[SeedBatch]", "GerminationDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    <Required(ErrorMessage:="Germination Date is required")>
    Public Property GerminationDate() As Date
        Get
            Return mDataRow("GerminationDate")
        End Get
        Set(ByVal value As Date)
            mDataRow("GerminationDate") = value
        End Set
    End Property


    ''' <summary>
    ''' Trimmed on set; ValidateRecord does not check it.
    ''' </summary>
    <DisplayName("Put Out By")>
    <RadPropertyKey("[dbo].[SeedBatch]", "PutOutBy")>
    <StringLength(50)>
    <Required(ErrorMessage:="Put Out By is required")>
    Public Property PutOutBy() As String
        Get
            Return mDataRow("PutOutBy")
        End Get
        Set(ByVal value As String)
            mDataRow("PutOutBy") = Trim(value)
        End Set
    End Property

    <DisplayName("Supplier Module")>
    <RadPropertyKey("[dbo].[SeedBatch]", "SupplierModuleId")>
    <Required(ErrorMessage:="Supplier Module is required")>
    <UIHint("DDLSupplierModules")>
    <RadListFilter(True, 0)>
    Public Property SupplierModuleId() As Integer
        Get
            Return mDataRow("SupplierModuleId")
        End Get
        Set(ByVal value As Integer)
            mDataRow("SupplierModuleId") = value
        End Set
    End Property

    ''' <summary>
    ''' Same pattern keyed on SupplierModuleId. FetchList's default query does not join
    ''' SupplierModule, so its description comes through this property or other queries.
    ''' </summary>
    Public ReadOnly Property SupplierModule() As SupplierModule
        Get
            If _supplierModule Is Nothing Then
                _supplierModule = New SupplierModule(mSysArgs, mDbTransaction)
                _supplierModule.AddNew()
            End If
            With _supplierModule
                If CInt(.ID) <> Me.SupplierModuleId Then
                    'OPEN APPROPRIATE RECORD
                    If SupplierModuleId = -1 Then
                        .AddNew()
                    Else
                        Dim myResults As IMethodResult = .OpenRecord(Me.SupplierModuleId)
                        If myResults.Result <> IMethodResult.MethodResultStatus.Complete Then
                            _supplierModule = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & myResults.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _supplierModule
        End Get
    End Property

    <DisplayName("Planting Table")>
    <RadPropertyKey("[dbo].[SeedBatch]", "PlantingTableId")>
    <Required(ErrorMessage:="Planting Table is required")>
    <UIHint("DDLPlantingTables")>
    <RadListFilter(True, 0)>
    Public Property PlantingTableId() As Integer
        Get
            Return mDataRow("PlantingTableId")
        End Get
        Set(ByVal value As Integer)
            mDataRow("PlantingTableId") = value
        End Set
    End Property

    ''' <summary>
    ''' Same pattern keyed on PlantingTableId, with the same failure handling: the cache is cleared
    ''' and ApplicationException carries the open's ErrorMessage.
    ''' </summary>
    Public ReadOnly Property PlantingTable() As PlantingTable
        Get
            If _plantingTable Is Nothing Then
                _plantingTable = New PlantingTable(mSysArgs, mDbTransaction)
                _plantingTable.AddNew()
            End If
            With _plantingTable
                If CInt(.ID) <> Me.PlantingTableId Then
                    'OPEN APPROPRIATE RECORD
                    If PlantingTableId = -1 Then
                        .AddNew()
                    Else
                        Dim myResults As IMethodResult = .OpenRecord(Me.PlantingTableId)
                        If myResults.Result <> IMethodResult.MethodResultStatus.Complete Then
                            _plantingTable = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & myResults.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _plantingTable
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Returns the first Date To Harvest found in vw_SeedBatchHarvestingWeeks for this batch's
    ''' code, already formatted as dd/MM/yy text. The IF EXISTS guard means a database without that
    ''' view produces no result set instead of an error, and String.Empty is supplied to
    ''' ExecuteScalar as the default. Only the first row the server returns is used.
    ''' </summary>
    Public Function GetDateToHarvest() As String
        Dim ReturnValue As String
        ' Extra condition appended only for codes containing "P09". String.Contains is ordinal and
        ' case-sensitive, so "P09-12" gets the House filter while "p09-12" does not.
        Dim cond As String = " AND House = 'Glass'"
        Dim sql As String = $"IF EXISTS (SELECT * FROM sys.views WHERE object_id = OBJECT_ID(N'[dbo].[vw_SeedBatchHarvestingWeeks]') AND type in (N'V'))
                            BEGIN
                             SELECT TOP(1)
                                  FORMAT([Date To Harvest],'dd/MM/yy') AS DateToHarvest
                             FROM
                                  vw_SeedBatchHarvestingWeeks
                             WHERE
                                  [Seed Batch] = @SeedBatchCode {If(SeedBatchCode.Contains("P09"), cond, "")}
                            END"

        Using cmd = Data.CreateCommand(Me.mDb, mDbTransaction, sql)
            ' The code travels as the @SeedBatchCode parameter; only the fixed House condition is
            ' spliced into the SQL text.
            mDb.AddInParameter(cmd, "SeedBatchCode", DbType.String, SeedBatchCode)
            ReturnValue = Data.ExecuteScalar(Of String)(mSysArgs, mDbTransaction, cmd, String.Empty)

        End Using

        Return ReturnValue

    End Function

    ''' <summary>
    ''' Same guarded-view pattern as GetDateToHarvest, keyed on SeedBatchId instead of the code. The
    ''' id passes through CInt before being interpolated, so only an integer reaches the SQL text.
    ''' </summary>
    Public Function GetSeedBatchSpacingDate() As String
        Dim ReturnValue As String
        Dim sql As String = $"IF EXISTS (SELECT * FROM sys.views WHERE object_id = OBJECT_ID(N'[dbo].[vw_SeedBatchSpacingDate]') AND type in (N'V'))
                            BEGIN
                             SELECT TOP(1)
                                  FORMAT(SpacingDate,'dd/MM/yy') AS SpacingDate
                             FROM
                                  vw_SeedBatchSpacingDate
                             WHERE
                                  SeedBatchId = {CInt(Me.ID)}
                            END"

        Using cmd = Data.CreateCommand(Me.mDb, mDbTransaction, sql)
            ReturnValue = Data.ExecuteScalar(Of String)(mSysArgs, mDbTransaction, cmd, String.Empty)

        End Using

        Return ReturnValue

    End Function

    ''' <summary>
    ''' Returns one picker's first and last name joined by a space, taken from the first
    ''' SeedBatchToPicker row the join returns. There is no IF EXISTS guard here. When several
    ''' pickers are linked only one name comes back; FetchList's Seeded By column lists them all.
    ''' </summary>
    Public Function GetSeedBatchSeededBy() As String
        Dim ReturnValue As String
        Dim sql As String = $"SELECT TOP(1)
                                  Picker.Firstname + ' ' + Picker.LastName AS SeededBy
                             FROM
                                  SeedBatchToPicker 
                             INNER JOIN 
                                  Picker ON SeedBatchToPicker.PickerId = Picker.PickerId

                             WHERE
                                  SeedBatchToPicker.SeedBatchId = {CInt(Me.ID)}"

        Using cmd = Data.CreateCommand(Me.mDb, mDbTransaction, sql)
            ReturnValue = Data.ExecuteScalar(Of String)(mSysArgs, mDbTransaction, cmd, String.Empty)

        End Using

        Return ReturnValue

    End Function

#Region " AddNew "
    ''' <summary>
    ''' Resets the object to a fresh unsaved record: mbIsNew is set, OldId becomes 0 so no later
    ''' UPDATE can target an earlier key, and mDataRow is replaced by CreateDataRow. The
    ''' related-object caches are kept and follow whatever foreign keys the new row holds on their
    ''' next read.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        Me.RecordIsDeleted = False
        mDataRow = CreateDataRow()

        ' These columns are written directly rather than through property setters, which is why
        ' RecordIsDeleted is reset separately above; CreatedDateTime has no column default and
        ' takes the local clock.
        mDataRow("CreatedDateTime") = Date.Now
        mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue
    End Sub
#End Region

    ''' <summary>
    ''' Turns the loaded record into an unsaved copy: the column values stay, but SeedBatchId 0,
    ''' OldId 0 and mbIsNew make the next SaveRecord run an INSERT. Change SeedBatchCode before
    ''' saving, or ValidateRecordUsingDatabase may find the source record under the same code.
    ''' CreatedDateTime and ConcurTimeStamp keep the source's values, and the INSERT writes neither.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow("SeedBatchId") = 0
    End Sub

#Region "RecordExists"
    ''' <summary>
    ''' Procedure to check to see if a record exists.
    ''' </summary>
    ''' <param name="filterArgs">The FilterArguments to be used.</param>
    ''' <returns>Returns true if the record exists.</returns>
    ''' <remarks>The query is executed using the filterArgs passed.</remarks>
    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function


    ''' <summary>
    ''' DBNull gives False without a query; any other value goes through CInt, so Nothing becomes 0
    ''' and a non-numeric string throws. The check then runs through the filter overload with an Id
    ''' condition.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then
            Return False
        End If
        Dim filter As New SeedBatch.FilterArguments
        With filter
            .ClearFilterParameters()
            .Id = CInt(value)
            Return RecordExists(filter)
        End With
    End Function
#End Region

    ''' <summary>
    ''' Gets a blank row from a new SeedBatch's own table and hands the caller's row, that blank row
    ''' and the FieldNames list to the base overload, which decides how the columns are filled. The
    ''' helper instance shares this object's mSysArgs and transaction.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        'Create an instance of the class
        Dim sb As New SeedBatch(mSysArgs, mDbTransaction)
        Dim dataRow1 As DataRow = sb.mDataTable.NewRow
        InitDataRow(dataRow, dataRow1, SeedBatch.FieldNames.ToArray)
    End Sub

#Region "GetIdByCode"
    ''' <summary>
    ''' Typed wrapper: asks the base implementation for the Integer id of the record with this code.
    ''' </summary>
    Public Function GetIdByCode(value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function
#End Region

#Region " GetFieldNames "

    ''' <summary>
    ''' Get a list of fields defined by the class.
    ''' </summary>
    ''' <returns>Returns a string array of fields.</returns>
    Public Overrides Function GetFieldNames() As String()
        ' Returns the same eighteen column names that OpenRecordSelect selects, in the same order.
        Return SeedBatch.FieldNames.ToArray()
    End Function

#End Region

#Region " OpenRecord "



    ''' <summary>
    ''' Opens a record based on ID and builds a data row object.
    ''' </summary>
    ''' <param name="value">The unique ID value of the record to be
    ''' opened.</param>
    ''' <returns>Returns a MethodResult containing the status of the method.
    ''' Anymore than 1 record returned will result in the method returning
    ''' false.</returns>
    ''' <remarks></remarks>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' An id of 0 is refused with a Fail result before any query, and that is also what an
        ' unsaved record's ID gives. Nothing converts to 0 and lands here; values CInt cannot
        ' convert throw. Other ids become an Id filter handed to OpenRecordByFilterArguments.
        If CInt(value) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.Fail, "Unable to open record where Id has not been specified.")
        Dim filter As New SeedBatch.FilterArguments
        With filter
            .ClearFilterParameters()
            .Id = CInt(value)
            Return Me.OpenRecordByFilterArguments(filter)
        End With
    End Function



    ''' <summary>
    ''' Opens a record using FilterArguments.
    ''' </summary>
    ''' <param name="filterArgs">A BaseFilterArguments object containing
    ''' specific filtering properties.</param>
    ''' <returns>Returns a MethodResult containing the status of the method.
    ''' Anymore than 1 record returned will result in the method returning
    ''' false.</returns>
    ''' <remarks></remarks>
    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function


#Region "SeedBatchCode"
    ''' <summary>
    '''   	Open the Seed Batch record using Seed Batch Code.
    ''' </summary>
    ''' <param name="seedBatchCode">Seed Batch Code.</param>
    ''' <returns>Returns a MethodResult containing the status of the method.
    ''' Anymore than 1 record returned will result in the method returning
    ''' false.</returns>
    Public Function OpenRecordBySeedBatchCode(seedBatchCode As String) As IMethodResult
        ' Opens by an exact code match ("=" is the filter's default operator). The argument is not
        ' trimmed here, while stored codes are trimmed by the property setter, so a value with
        ' surrounding spaces will not match.
        Dim filter As New Filterarguments
        With filter
            .ClearFilterParameters()
            .SeedBatchCode = seedBatchCode
            Return OpenRecordByFilterArguments(filter)
        End With
    End Function

    ''' <summary>
    ''' Checks to see if a record exists using Seed Batch Code.
    ''' </summary>
    ''' <param name="seedBatchCode">Seed Batch Code.</param>
    ''' <returns>Returns true if the record exists.</returns>
    Public Function RecordExistsForSeedBatchCode(seedBatchCode As String) As Boolean
        ' Same exact-code filter as OpenRecordBySeedBatchCode, passed to the RecordExists filter
        ' overload instead of opening a record.
        Dim filter As New FilterArguments
        With filter
            .ClearFilterParameters()
            .SeedBatchCode = seedBatchCode
            Return RecordExists(filter)
        End With
    End Function
#End Region


#End Region

#Region " SaveRecord "

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function


    ''' <summary>
    ''' For WCF and Web client types the whole save goes to DalvaVanProvider. The local
    ''' validation, timestamp check and SQL below then never run, and broadcasting depends only on
    ''' the provider's result.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

        ' Starts as a default MethodResult; validation errors and exceptions replace it with a new
        ' result, and it is set to Complete only after the database work succeeds.
        Dim result As IMethodResult = New MethodResult

        'SET EVENT TYPE
        Dim Action As IObjectEvents.zalbeRexAction = If(mbIsNew, IObjectEvents.zalbeRexAction.Create, IObjectEvents.zalbeRexAction.Update)

        ' Use the data provider if it's set
        ' This allows custom data classes to be created and interchanged
        Select Case mSysArgs.ClientType
            ' Remote client types skip everything below: DalvaVanProvider.SaveRecordData does the
            ' save and fills ErrorMessage, and events are broadcast with the current ID only on
            ' success. Action is worked out from mbIsNew before this branch, so both paths
            ' broadcast Create for new records and Update otherwise.
            Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, ISystemArguments.ClientTypeIndex.Web
                Dim myResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, myResult.ErrorMessage) Then
                    If broadCastEvents Then Me.Broadcast(Action, ID())
                    myResult.Result = IMethodResult.MethodResultStatus.Complete
                Else
                    myResult.Result = IMethodResult.MethodResultStatus.Error
                End If
                Return myResult
            Case Else
                'Carry on as normal

        End Select

        ' Cleared on every local save attempt and set again only when the statement affects no
        ' rows, so callers can read it after SaveRecord to decide whether to reload.
        ReOpenRequired = False

        'Test Validity Of Record Before Save
        Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
        ' The database checks append to the same list, so one failed save reports field errors
        ' together with duplicate-code and stale-timestamp errors. Both checks run before
        ' HasChanges, so an unchanged but invalid record still returns its errors.
        ValidateRecordUsingDatabase(errors)






        If errors.Count > 0 Then
            result = New MethodResult(errors)
            Return result
        End If
        ' Nothing to write: returns Complete without touching the database, the audit or the
        ' broadcast, and mbIsNew and OldId stay as they were.
        If Not HasChanges Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Complete)
        End If


        Try
            ' Builds the INSERT or UPDATE according to mbIsNew, with every column parameter plus
            ' the ReturnId output and the ConcurTimeStamp parameter.
            Dim sSQL As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)


            Dim rowsAffected As Integer = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, sSQL)

            ' No rows affected means the UPDATE's WHERE on OldId and ConcurTimeStamp matched
            ' nothing, for example because another user saved first or the row is gone; the object
            ' is flagged for reopening and NoDataFound is returned with no audit or broadcast.
            If rowsAffected = 0 Then
                ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.NoDataFound)
            Else
                If mbIsNew Then
                    ' Only inserts take the id from ReturnId, filled from SCOPE_IDENTITY(); it has
                    ' to be in the row before the broadcast and the OldId copy below, which both
                    ' read ID.
                    mDataRow("SeedBatchId") = CInt(mDb.GetParameterValue(sSQL, "ReturnId"))
                End If

                ' The string literal is never empty, so the row version read back after the INSERT
                ' or UPDATE is always copied into the row; the next UPDATE's timestamp match
                ' depends on it.
                If "ConcurTimeStamp".Length > 0 Then mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(sSQL, "ConcurTimeStamp")

                ' The audit runs while the row still holds its pending changes; AcceptChanges then
                ' makes the saved values the row's original values.
                SaveRecordAudit(Action)
                mDataRow.AcceptChanges()

                If broadCastEvents Then Me.Broadcast(Action, ID)
                ' OldId now holds the saved id, so the next UPDATE's WHERE targets it, and
                ' clearing mbIsNew makes the next save an UPDATE.
                OldId = ID
                mbIsNew = False
                result.Result = IMethodResult.MethodResultStatus.Complete
            End If

        Catch ex As Exception

            ' Any exception, SQL errors included, is returned as a result rather than thrown;
            ' mbIsNew and OldId are only changed after every step above has succeeded.
            result = New MethodResult("Error Saving Seed Batch", ex)
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Synchronises a checked list. Remote client types delegate to DalvaVanProvider. Locally, each
    ''' checked entry adds and saves a new record when the filter finds none, and each unchecked id
    ''' that exists is deleted through a filter on that id. Both loops stop at the first failing
    ''' result and return it, so entries handled before it stay applied. parentId goes through CInt,
    ''' so a non-numeric parent throws.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject,
                                         parentObjectTypeName As String,
                                         parentId As Object,
                                         checkedValues() As Object,
                                         unCheckedValues() As Object,
                                         optionalArgument As Object) As IMethodResult


        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, ISystemArguments.ClientTypeIndex.Web

                Dim myResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName,
                                                             parentId, checkedValues, unCheckedValues, optionalArgument,
                                                             myResult.ErrorMessage) Then
                    myResult.Result = IMethodResult.MethodResultStatus.Complete
                Else
                    myResult.Result = IMethodResult.MethodResultStatus.Error
                End If
                Return myResult
            Case Else
                'Carry on as normal

        End Select


        Dim intId As Integer = CInt(parentId)

        Dim filter As New SeedBatch.FilterArguments
        With filter

            Dim i As Integer
            'REACTIVATE CHECKED
            For i = 0 To checkedValues.Length - 1
                Dim newId = CInt(checkedValues(i))
                .ClearFilterParameters()

                If Not RecordExists(filter) Then
                    AddNew()
                    ' Saves here use SaveRecord(False), so no events are broadcast for individual
                    ' entries.
                    Dim saveResult As IMethodResult = SaveRecord(False)
                    If saveResult.Result <> IMethodResult.MethodResultStatus.Complete Then
                        Return saveResult
                    End If
                End If
            Next

            'DELETE UN-CHECKED
            For i = 0 To unCheckedValues.Length - 1
                Dim newId = CInt(unCheckedValues(i))
                .ClearFilterParameters()
                .Id = newId
                If RecordExists(filter) Then
                    ' EnforceDelete is set on this object and not reset afterwards, so later
                    ' deletes through the same instance also run with it on.
                    Me.EnforceDelete = True
                    Dim deleteResult As IMethodResult = DeleteRecordsByFilterArguments(filter, False, True)
                    If deleteResult.Result <> IMethodResult.MethodResultStatus.Complete Then
                        Return deleteResult
                    End If
                End If
            Next
        End With
        Return New MethodResult(IMethodResult.MethodResultStatus.Complete)
    End Function


    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

#End Region

#Region " SaveRecord Helper Functions: SaveRecordDbCommandCreate "

    ''' <summary>
    ''' Chooses the statement from mbIsNew but the timestamp parameter's direction from bIsInsert,
    ''' so the flag passed in must agree with mbIsNew; SaveRecord passes mbIsNew itself.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, bIsInsert As Boolean) As System.Data.Common.DbCommand


        Dim myCmd As System.Data.Common.DbCommand
        If mbIsNew Then
            myCmd = CreateInsertDbCommand(myDb)
        Else
            myCmd = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, myCmd, bIsInsert)
        Return myCmd

    End Function

    ''' <summary>
    ''' Inserts every column except SeedBatchId, CreatedDateTime and ConcurTimeStamp. The trailing
    ''' SELECT reads the new identity and its row version into the output parameters in the same
    ''' batch, so SaveRecord can store both without another round trip.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

        Dim sSql As New StringBuilder

        sSql.Append("INSERT INTO [dbo].[SeedBatch](")
        sSql.Append(DISPLAY_FIELDNAME)
        sSql.Append(", SeedingDate")
        sSql.Append(", SupplierId")
        sSql.Append(", VarietyId")
        sSql.Append(", SubVarietyId")
        sSql.Append(", QuantitySeeded")
        sSql.Append(", PlantsLost")
        sSql.Append(", QuantityPutOut")
        sSql.Append(", DeletedDate")
        sSql.Append(", PackTypeId")
        sSql.Append(", SeedLotCode")
        sSql.Append(", GerminationDate")
        sSql.Append(", PutOutBy")
        sSql.Append(", SupplierModuleId")
        sSql.Append(", PlantingTableId")
        sSql.Append(") VALUES(")
        sSql.Append(" @" & DISPLAY_FIELDNAME)
        sSql.Append(", @SeedingDate")
        sSql.Append(", @SupplierId")
        sSql.Append(", @VarietyId")
        sSql.Append(", @SubVarietyId")
        sSql.Append(", @QuantitySeeded")
        sSql.Append(", @PlantsLost")
        sSql.Append(", @QuantityPutOut")
        sSql.Append(", @DeletedDate")
        sSql.Append(", @PackTypeId")
        sSql.Append(", @SeedLotCode")
        sSql.Append(", @GerminationDate")
        sSql.Append(", @PutOutBy")
        sSql.Append(", @SupplierModuleId")
        sSql.Append(", @PlantingTableId")
        ' SCOPE_IDENTITY() gives the identity created in this batch's scope; both @ReturnId and
        ' the row lookup for the new row version use it.
        sSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[SeedBatch] WHERE SeedBatchId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sSql.ToString)

    End Function

    ''' <summary>
    ''' The SET list comes from the base SaveRecordUpdateSQLGet and must use the parameter names
    ''' added in SaveRecordDbCommandCreateAddParameters. The WHERE matches both OldId and the row
    ''' version this object last read, and the follow-up SELECT returns the id and the new row
    ''' version.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

        Dim sSql As New StringBuilder

        sSql.Append("UPDATE [dbo].[SeedBatch] SET ")
        sSql.Append(SaveRecordUpdateSQLGet)
        sSql.Append(" WHERE SeedBatchId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[SeedBatch] WHERE SeedBatchId=@WhereId")

        Dim myCmd As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(sSql.ToString)

        ' OldId, not ID, identifies the row, so the key the record was loaded or last saved with
        ' is the one updated even if SeedBatchId in the row has since been changed.
        myDb.AddInParameter(myCmd, "WhereId", DbType.Int32, OldId)

        Return myCmd

    End Function

    ''' <summary>
    ''' Adds one input parameter per written column, named as in the INSERT. Text columns are sent
    ''' here as DbType.String, while the FilterArguments properties use DbType.AnsiString for the
    ''' same columns.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, myDbCommand As System.Data.Common.DbCommand, bIsInsert As Boolean)

        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, SeedBatchCode)
        myDb.AddInParameter(myDbCommand, "SeedingDate", DbType.DateTime, SeedingDate)
        myDb.AddInParameter(myDbCommand, "SupplierId", DbType.Int32, SupplierId)
        myDb.AddInParameter(myDbCommand, "VarietyId", DbType.Int32, VarietyId)
        myDb.AddInParameter(myDbCommand, "SubVarietyId", DbType.Int32, SubVarietyId)
        myDb.AddInParameter(myDbCommand, "QuantitySeeded", DbType.Int32, QuantitySeeded)
        myDb.AddInParameter(myDbCommand, "PlantsLost", DbType.Int32, PlantsLost)
        myDb.AddInParameter(myDbCommand, "QuantityPutOut", DbType.Int32, QuantityPutOut)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, "PackTypeId", DbType.Int32, PackTypeId)
        myDb.AddInParameter(myDbCommand, "SeedLotCode", DbType.String, SeedLotCode)
        myDb.AddInParameter(myDbCommand, "GerminationDate", DbType.DateTime, GerminationDate)
        myDb.AddInParameter(myDbCommand, "PutOutBy", DbType.String, PutOutBy)
        myDb.AddInParameter(myDbCommand, "SupplierModuleId", DbType.Int32, SupplierModuleId)
        myDb.AddInParameter(myDbCommand, "PlantingTableId", DbType.Int32, PlantingTableId)
        'TIMESTAMP
        Dim timeStampParameter As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' Inserts only read the row version back; updates also send the current one for the WHERE
        ' match and receive the new value through the same parameter.
        If bIsInsert Then
            timeStampParameter.Direction = ParameterDirection.Output
        Else
            timeStampParameter.Direction = ParameterDirection.InputOutput
            timeStampParameter.Value = Me.ConcurTimeStamp
        End If
        ' ReturnId is output-only; the UPDATE's SELECT sets it to @WhereId, so it is filled for
        ' both statements.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

#End Region

#Region "Validate record"
    ''' <summary>
    ''' Checks required values in memory and collects every failure rather than stopping at the
    ''' first. Foreign keys fail on 0 or -1, because an Integer compared with Nothing is compared
    ''' with 0 and -1 is the column default: SupplierId 0 or -1 gives an error, 7 passes.
    ''' QuantitySeeded fails only on 0, and the dates only while still EmptyDateValue. PlantsLost,
    ''' QuantityPutOut, SeedLotCode and PutOutBy are not checked.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)

        If String.IsNullOrEmpty(SeedBatchCode) Then
            errors.Add(New ValidateRecordResult(SeedBatch.DISPLAY_FIELDNAME, "Code must be specified."))
        End If
        If SeedingDate = Torvovia.Interfaces.Constants.EmptyDateValue Then
            errors.Add(New ValidateRecordResult("SeedingDate", "Seeding Date must be specified."))
        End If
        If SupplierId = Nothing OrElse SupplierId = -1 Then
            errors.Add(New ValidateRecordResult("SupplierId", "Supplier must be specified."))
        End If
        If VarietyId = Nothing OrElse VarietyId = -1 Then
            errors.Add(New ValidateRecordResult("VarietyId", "Variety must be specified."))
        End If
        If SubVarietyId = Nothing OrElse SubVarietyId = -1 Then
            errors.Add(New ValidateRecordResult("SubVarietyId", "Sub Variety must be specified."))
        End If
        If QuantitySeeded = Nothing Then
            errors.Add(New ValidateRecordResult("QuantitySeeded", "Quantity Seeded must be specified."))
        End If
        If PackTypeId = Nothing OrElse PackTypeId = -1 Then
            errors.Add(New ValidateRecordResult("PackTypeId", "Pack Type must be specified."))
        End If
        If GerminationDate = Torvovia.Interfaces.Constants.EmptyDateValue Then
            errors.Add(New ValidateRecordResult("GerminationDate", "Germination Date must be specified."))
        End If
        If SupplierModuleId = Nothing OrElse SupplierModuleId = -1 Then
            errors.Add(New ValidateRecordResult("SupplierModuleId", "Supplier Module must be specified."))
        End If
        If PlantingTableId = Nothing OrElse PlantingTableId = -1 Then
            errors.Add(New ValidateRecordResult("PlantingTableId", "Planting Table must be specified."))
        End If
        Return errors
    End Function

    ''' <summary>
    ''' Appends the database-dependent errors to the list SaveRecord already holds: a code shared
    ''' with another row, and a concurrency timestamp that no longer matches. It is Overridable, so
    ''' a subclass can replace these checks.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))

        Dim filter As New SeedBatch.FilterArguments
        With filter
            .ClearFilterParameters()
            .SeedBatchCode = SeedBatchCode
            ' Excludes this record by id so re-saving it is not a clash; a new record has ID 0, so
            ' any row carrying the same code counts.
            .Id("<>") = CInt(Me.ID)
            If Me.RecordCount(filter) > 0 Then
                errors.Add(New ValidateRecordResult(SeedBatch.DISPLAY_FIELDNAME, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If

        End With
        ' Runs for new records too, in which case IsTimeStampCurrent works with OldId 0 and the
        ' row's current ConcurTimeStamp, and the base overload decides the outcome.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub

#End Region



    ''' <summary>
    ''' Builds a filter on OldId and the held ConcurTimeStamp and lets the base overload compare
    ''' them with the database. The literal tested first is never empty, so that early True is never
    ''' taken.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then Return True
        Dim filter As New SeedBatch.FilterArguments
        With filter
            .ClearFilterParameters()
            .Id = CInt(OldId)
            .ConcurTimeStamp = Me.ConcurTimeStamp
            Return IsTimeStampCurrent(filter)
        End With
    End Function

#Region " Delete "
    ''' <summary>
    ''' Deletes one record by id. Remote client types delegate the whole delete to DalvaVanProvider,
    ''' passing EnforceDelete. Locally the record is opened, checked by DeleteRecordOK, offered to
    ''' DeleteChildren, then removed with the statement from CreateDeleteDbCommand inside
    ''' mDbTransaction, followed by audit and optional broadcast. Exceptions become failed results.
    ''' </summary>
    Public Overrides Function DeleteRecord(value As Object,
                                          broadCastEvents As Boolean,
                                          ignoreWarnings As Boolean) As IMethodResult


        ' value.Equals(0) matches only a boxed Integer 0; a Long 0 or the string "0" passes this
        ' test and reaches the client-type check and, locally, OpenRecord's own zero check.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Fail, "Unable to delete " & Me.ClassNameAsWords & " & record where SeedBatchId has not been specified.")
        End If
        ' WCF and Web client types hand the delete, its checks and its broadcast to
        ' DalvaVanProvider, and EnforceDelete is passed through.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, ISystemArguments.ClientTypeIndex.Web

                Dim myResult As New MethodResult


                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, myResult.ErrorMessage) Then
                    If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    myResult.Result = IMethodResult.MethodResultStatus.Complete
                Else
                    myResult.Result = IMethodResult.MethodResultStatus.Error
                End If
                Return myResult
            Case Else
                'Carry on as normal

        End Select

        Dim myResults As IMethodResult

        Try

            ' Opening loads the row so DeletedDate can be read. When the open succeeds, its
            ' DeletedDate is already earlier than the server date and EnforceDelete is off, the
            ' call returns Complete without changing anything; the comparison uses the server's
            ' clock, not the local one.
            myResults = OpenRecord(value)
            'Soft Delete
            If myResults.Result = IMethodResult.MethodResultStatus.Complete AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Complete)
            End If

            If myResults.Result <> IMethodResult.MethodResultStatus.Complete Then Return myResults
            ' True is passed in place of ignoreWarnings, so warnings never stop this step; only
            ' errors, such as linked Planting records, block the delete.
            myResults = DeleteRecordOK(value, True)
            If myResults.Result <> IMethodResult.MethodResultStatus.Complete Then Return myResults
            myResults = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If myResults.Result <> IMethodResult.MethodResultStatus.Complete Then
                Return myResults
            End If
            ' The delete statement is built from an Id filter; the base CreateDeleteDbCommand
            ' decides what it does with it.
            Dim filter As New SeedBatch.FilterArguments
            With filter
                .ClearFilterParameters()
                .Id = CInt(value)
                'ADD TRANSACTION SUPPORT TO DELETE CODE
                Using sSQL As System.Data.Common.DbCommand = Me.CreateDeleteDbCommand(filter)
                    Data.ExecuteNonQuery(mSysArgs, Me.mDbTransaction, sSQL)
                End Using
            End With
            ' RecordIsDeleted is set only after the statement runs without an exception; the audit
            ' and the optional broadcast follow it.
            RecordIsDeleted = True
            DeleteRecordAudit()

            If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)

            Return New MethodResult(IMethodResult.MethodResultStatus.Complete)
        Catch ex As Exception

            ' SQL Server reports constraint conflicts, such as a referencing row, as error 547;
            ' that case gets a message from
            ' CoreApplication.CreateForeignKeyConstraintErrorMessage, any other exception a
            ' generic delete message with its text.
            If TypeOf ex Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
                Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            Else
                Return New MethodResult("Error Deleting 'Seed Batch' Record: " & ex.Message, ex)
            End If
        End Try
    End Function

    ''' <summary>
    ''' Decides whether the record may be deleted. Remote client types ask DalvaVanProvider. Locally
    ''' it counts Planting records for this id with Date.Now as the second argument; three
    ''' plantings, for example, produce "... is currently assigned to 3 ... record(s), cannot
    ''' delete" and a Fail result. With no errors, ignoreWarnings returns Complete at once, any
    ''' warning returns the Fail result carrying it, and otherwise the result is marked Complete.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
        'TEST THE RECORD TO SEE IF IT CAN BE DELETED
        Dim myResults As New MethodResult(IMethodResult.MethodResultStatus.Fail)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, ISystemArguments.ClientTypeIndex.Web

                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, myResults.ErrorMessage, myResults.WarningMessage, ignoreWarnings) Then
                    myResults.Result = IMethodResult.MethodResultStatus.Complete
                Else
                    myResults.Result = IMethodResult.MethodResultStatus.Fail
                End If
                Return myResults
            Case Else
                'Carry on as normal

        End Select

        Dim ChildCount As Integer
        Dim ParentClass As String

        ParentClass = Me.ClassNameAsWords

        'Planting set check
        Dim myPlanting As New Planting(mSysArgs, mDbTransaction)
        ' CInt(value) means a non-numeric id throws here rather than producing a result.
        ChildCount = myPlanting.RecordCountBySeedBatchId(CInt(value), Date.Now)
        If ChildCount > 0 Then
            myResults.ErrorMessage &= ParentClass & " is currently assigned to " & ChildCount & " " & myPlanting.ClassNameAsWords & " record(s), cannot delete" & ControlChars.NewLine
        End If


        ' Each error ends with a newline and any text in ErrorMessage blocks the delete;
        ' WarningMessage is consulted only when there are no errors.
        If Len(myResults.ErrorMessage) > 0 Then
            'CAN NOT BE DELETED - THIS IS A LAST LINE OF DEFENCE
            Return myResults
        Else
            If ignoreWarnings Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Complete)
            ElseIf Len(myResults.WarningMessage) > 0 Then
                Return myResults
            Else
                myResults.Result = IMethodResult.MethodResultStatus.Complete
                Return myResults
            End If
        End If

    End Function

    'Delete the specified records.
    Public Overrides Function DeleteRecordsByIds(ids() As Object,
                                                 broadCastEvents As Boolean,
                                                 ignoreWarnings As Boolean,
                                                 allowEnforcedDelete As Boolean) As IMethodResult
        ' Hands the base implementation a new SeedBatch template built from mSysArgs alone, so
        ' that template carries no transaction of its own.
        Return DeleteRecordsByIds(New SeedBatch(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    'This is a one-way street, Soft Delete NO revert!
    Public Overrides Function DeleteAllRecords() As IMethodResult
        'Create the filter
        Dim filter As New SeedBatch.FilterArguments

        'Soft Delete - update the Deleted Date for the records
        Return DeleteRecordsByFilterArguments(filter, False, False)

    End Function

    ''' <summary>
    ''' No child rows are removed here; the Try returns Complete. Linked Planting records are
    ''' handled by DeleteRecordOK, which refuses the delete while any exist.
    ''' </summary>
    Protected Overrides Function DeleteChildren(value As Object,
                                                broadCastEvents As Boolean,
                                                ignoreWarnings As Boolean) As IMethodResult
        'DELETE THE SET RECORDS NOW REQUIRED
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Complete)
        Catch ex As Exception

            Return New MethodResult("Error deleting child records for Seed Batch", ex)
        End Try
    End Function

#Region " Delete By Child/Parent Id"
    ''' <summary>
    ''' Shared by the DeleteRecordsByXxx methods below. When EnforceDelete is on, the parameters set
    ''' up by the constructor are cleared first, so the caller's foreign key is the only condition
    ''' added here; otherwise the constructor's default DeletedDate parameter stays.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filter As New SeedBatch.FilterArguments
        If EnforceDelete Then
            filter.ClearFilterParameters()
        End If
        Return filter
    End Function
    ''' <summary>
    ''' Deletes the batches for one supplier through the base DeleteRecordsByFilterArguments; the
    ''' same shape repeats for each foreign key below, differing only in the filter property set.
    ''' </summary>
    Public Function DeleteRecordsBySupplierId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filter As SeedBatch.FilterArguments = GetDeleteFilterArguments()
        filter.SupplierId = value
        Return DeleteRecordsByFilterArguments(filter, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByVarietyId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filter As SeedBatch.FilterArguments = GetDeleteFilterArguments()
        filter.VarietyId = value
        Return DeleteRecordsByFilterArguments(filter, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsBySubVarietyId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filter As SeedBatch.FilterArguments = GetDeleteFilterArguments()
        filter.SubVarietyId = value
        Return DeleteRecordsByFilterArguments(filter, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByPackTypeId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filter As SeedBatch.FilterArguments = GetDeleteFilterArguments()
        filter.PackTypeId = value
        Return DeleteRecordsByFilterArguments(filter, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsBySupplierModuleId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filter As SeedBatch.FilterArguments = GetDeleteFilterArguments()
        filter.SupplierModuleId = value
        Return DeleteRecordsByFilterArguments(filter, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByPlantingTableId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filter As SeedBatch.FilterArguments = GetDeleteFilterArguments()
        filter.PlantingTableId = value
        Return DeleteRecordsByFilterArguments(filter, bBroadCastEvents, bIgnoreWarnings)
    End Function

#End Region

#End Region
    ''' <summary>
    ''' Reactivates a deleted batch and then its Planting children. A separate SeedBatch in the same
    ''' transaction opens and saves the record, so this object's own row is left as it was; a failed
    ''' open or save throws InvalidOperationException before children are touched. The
    ''' literal-length test at the top never exits.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(value As Object)
        'REACTIVATE PARENT
        If "DeletedDate".Length = 0 Then Exit Sub
        Dim mySeedBatch As New SeedBatch(mSysArgs, mDbTransaction)
        Dim myResults As IMethodResult = mySeedBatch.OpenRecord(value)
        If myResults.Result <> IMethodResult.MethodResultStatus.Complete Then
            Throw New InvalidOperationException(myResults.ErrorMessage)
        End If

        'GET ANY CHILD SETS TO REACTIVATE
        Dim originalSeedBatchDeletedDate As Date

        ' The cutoff handed to the children is the parent's DeletedDate less one minute: a parent
        ' deleted at 10:30:00 gives 10:29:00, so a child stamped 10:29:40 still falls after it. It
        ' has to be read before DeletedDate is cleared below.
        originalSeedBatchDeletedDate = mySeedBatch.DeletedDate.AddMinutes(-1)

        mySeedBatch.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
        ' Saved through the parameterless SaveRecord, which defers to the base class; any result
        ' other than Complete aborts with an exception.
        myResults = mySeedBatch.SaveRecord()

        If myResults.Result <> IMethodResult.MethodResultStatus.Complete Then
            Throw New InvalidOperationException(myResults.ErrorMessage)
        End If
        'REACTIVATE CHILD SETS HERE
        ReActivateChildRecords(value, originalSeedBatchDeletedDate)
    End Sub

    ''' <summary>
    ''' Lists the batch's Planting records with the cutoff date as the second argument and
    ''' reactivates each by its own ID; an exception from one child stops the loop, leaving earlier
    ''' children reactivated and the parent already saved.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
        Dim myPlanting As New Planting(mSysArgs, mDbTransaction)
        Dim plantingList As List(Of Planting) = myPlanting.ListAsPlantingsBySeedBatchId(CInt(value), originalDeletedDate)
        For Each aRecord In plantingList
            aRecord.ReActivateRecord(aRecord.ID)
        Next

    End Sub
#Region " ListAsSeedBatchs "

    '------------------------------------------------------------------------
    ' ListAsXXX Changes.  All ListAs functions now support filtering with 
    ' FilterArguments.  FetchList no longer supports full open record data
    ' as it would be heavy on the network though could be achieved using
    ' SeedBatchsByXXX(ID) functions which return IQueriable datasets.

    ' FUNCTION: SeedBatchs
    ' Uses mDbTransaction instead of nothing; this allows the code
    ' for this to work whilst in a transaction.
    ' AS IENUMERABLE OF SeedBatch
    Public Function SeedBatchs() As System.Linq.IQueryable(Of SeedBatch)
        ' Public entry with a fresh FilterArguments, so the only condition is the one its
        ' constructor adds.
        Return SeedBatchs(New SeedBatch.FilterArguments)
    End Function


    ' Created a private version to prevent this method from being called externally
    Private Function SeedBatchs(filterArgs As IFilterArguments) As IQueryable(Of SeedBatch)
        ' Loads full rows with OpenRecordSelect plus the filter's conditions, then wraps each row
        ' in its own SeedBatch via OpenRecordByDataRow, sharing mSysArgs and mDbTransaction. The
        ' whole result is read into memory before returning.
        Const sSQLTemplate As String = FieldNames.OpenRecordSelect
        Dim whereClause As String = String.Empty

        ' Conversion of to use PrepareSqlCommandFromFilterParameters
        Dim result As New List(Of SeedBatch)
        Dim dt As DataTable
        Using cmd As System.Data.Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQLTemplate, whereClause)
            dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
        Dim mySeedBatch As SeedBatch
        For Each row As DataRow In dt.Rows
            mySeedBatch = New SeedBatch(mSysArgs, mDbTransaction)
            mySeedBatch.OpenRecordByDataRow(row)
            result.Add(mySeedBatch)
        Next row
        ' AsQueryable over an array yields an in-memory query: further LINQ operators run over the
        ' loaded objects, not as SQL.
        Return result.ToArray.AsQueryable

    End Function

    ' CHANGE 13-11-2007 - Updated to use PrepareSqlCommandFromFilterParameters to
    ' support FilterArguments.  Prepares a 'Where' clause from mandatory and 
    ' specified filter parameters.
    ' Creates a filter clause IFilterArguments property if undefined.
    ' All optional parameters are stored as a ArrayList as a single filter
    ' parameter.
    ' If OptionalStringArgument defined then execute prescribed list
    ' modification else return string.
    ' Override the super ListAsDataTable not using the generic version
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New SeedBatch.FilterArguments)
    End Function

    ''' <summary>
    ''' Light list of id and code. Remote client types get the provider's table and the SQL here is
    ''' skipped; locally only the default OptionalStringArgument is accepted and anything else
    ''' throws NotImplementedException.
    ''' </summary>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        ' TEMPLATES AVAILABLE:
        ' LIST_SQL
        ' LIST_SQL_ORDER_BY
        Dim sSQL1, sSQL2, sSQL3, sSQL4 As String
        ' For WCF and Web client types the list comes entirely from DalvaVanProvider, and the
        ' SQL below is not used.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, ISystemArguments.ClientTypeIndex.Web

                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else
                'Carry on as normal
        End Select

        ' In a VB Select Case on strings, Nothing equals "", so an OptionalStringArgument that was
        ' never set takes the default case.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' DEFAULT BEHAVIOUR
                sSQL1 = LIST_SQL
                sSQL2 = LIST_SQL_ORDER_BY
                sSQL3 = ""
            Case Else
                Throw New System.NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        'Create the where clause from the passed filter arguments
        sSQL4 = Data.CreateWhereFromArrayList(filterArgs)
        Using cmd As System.Data.Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQL1, sSQL4, sSQL2, sSQL3)
            Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
    End Function

    ''' Override the super FetchListForComboControl not using the generic version
    ''' <returns></returns>
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New SeedBatch.FilterArguments)
    End Function


    ''' <summary>
    ''' Overridden control filler for combo boxes.
    ''' </summary>
    ''' <param name="filterArgs">The FilterArguments to be used. OptionalStringArgument allows for Consumer ID and type of data to be returned.</param>
    ''' <remarks>This FetchList uses the filter values passed in the filterArgs argument. Only filter
    ''' values you may require is: WHERE SeedBatchId = 'Your value'
    ''' The filterArg OptionalStringArgument is used to determine which part of the SQL or additional modifers.</remarks>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
        ' Combo-box list with columns aliased ID and Code, ordered by code, with a where clause
        ' from the filter. This override has no DalvaVanProvider branch; the base overload runs
        ' the query.
        Dim sSQL1, sSQL2, sSQL3, sSQL4 As String
        ' Can use the Optional String Argument to specify alternative columns
        ' Use filterArgs.OptionalStringArgument to determine type of list.
        Select Case filterArgs.OptionalStringArgument
            Case "" 'Default
                sSQL3 = ""
                sSQL2 = ""
                sSQL1 = "SELECT  [dbo].[SeedBatch].SeedBatchId As [ID], [dbo].[SeedBatch].SeedBatchCode AS [Code] " &
                        "FROM [dbo].[SeedBatch]"
                sSQL2 &= " ORDER BY [dbo].[SeedBatch].SeedBatchCode ASC"
            Case Else
                Throw New System.NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        'Create the where clause from the passed filter arguments
        sSQL4 = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sSQL1, sSQL4, sSQL2, sSQL3)
    End Function

#Region "Get List"

    ''' <summary>
    ''' Distinct, sorted, non-empty seed lot codes for a pick list. The where clause is the fixed
    ''' literal below rather than one built from filterArgs; filterArgs is simply passed on to the
    ''' base overload.
    ''' </summary>
    Public Function FetchSeedLotList() As DataTable
        Dim filterArgs As New SeedBatch.FilterArguments
        Dim sSQL1, sSQL2, sSQL3 As String
        sSQL3 = ""
        sSQL2 = ""
        sSQL1 = "SELECT DISTINCT SeedLotCode " &
                    "FROM SeedBatch"
        sSQL2 &= " ORDER BY SeedLotCode"
        Dim sSQL4 As String = " WHERE (SeedLotCode <> '')"
        Return FetchListForComboControl(filterArgs, sSQL1, sSQL4, sSQL2, sSQL3)
    End Function

#End Region

    ''' <summary>
    ''' Tests whether a row's code is unique within an in-memory table; GetMappedFieldNames first
    ''' translates the code field to that table's column name. Overridable so a subclass can test
    ''' other field combinations.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        Dim uniqueFieldNames() As String = {DISPLAY_FIELDNAME}
        uniqueFieldNames = Me.GetMappedFieldNames(uniqueFieldNames)
        Return Data.IsRecordUniqueInDataTable(datTable, row, uniqueFieldNames)
    End Function

    Public Overloads Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    ''' <summary>
    ''' Full grid list. A Nothing filter is replaced by a fresh one, and only the default
    ''' OptionalStringArgument is accepted. sSQL1 is assigned twice in the default case, and the
    ''' second text is the one sent. Its inner joins mean a batch with no matching Supplier,
    ''' Variety, Produce, SubVariety or PackType row does not appear.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
        If filterArgs Is Nothing Then
            filterArgs = New SeedBatch.FilterArguments
        End If
        Dim sSQL1, sSQL2, sSQL3 As String
        Dim sSQL4 As String
        ' Can use the Optional String Argument to specify alternative columns
        ' Use filterArgs.OptionalStringArgument to determine type of list.
        Select Case filterArgs.OptionalStringArgument
            Case ""  'Default

                sSQL1 = "SELECT [dbo].[SeedBatch].SeedBatchId AS [ID], [dbo].[SeedBatch].SeedBatchCode AS [Code], " &
                        "[dbo].[SeedBatch].SeedingDate AS [Seeding Date], dbo.Supplier.SupplierId, dbo.Supplier.SupplierDescription AS [Supplier], " &
                        "dbo.Variety.VarietyId, dbo.Variety.VarietyDescription AS [Variety], dbo.SubVariety.SubVarietyId, " &
                        "dbo.SubVariety.SubVarietyDescription AS [Sub Variety], [dbo].[SeedBatch].QuantitySeeded AS [Quantity Seeded], " &
                        "[dbo].[SeedBatch].PlantsLost AS [Plants Lost], [dbo].[SeedBatch].QuantityPutOut AS [Quantity Put Out], " &
                        "[dbo].[SeedBatch].DeletedDate AS [Deleted Date], [dbo].[SeedBatch].ConcurTimeStamp AS [Concur Time Stamp], " &
                        "dbo.PackType.PackTypeId, dbo.PackType.PackTypeDescription AS [Pack Type], [dbo].[SeedBatch].SeedLotCode AS [Seed Lot Code], " &
                        "[dbo].[SeedBatch].GerminationDate AS [Germination Date], [dbo].[SeedBatch].PutOutBy AS [Put Out By], " &
                        "dbo.SupplierModule.SupplierModuleId, dbo.SupplierModule.SupplierModuleDescription AS [Supplier Module], " &
                        "dbo.PlantingTable.PlantingTableId, dbo.PlantingTable.PlantingTableCode AS [Planting Table] FROM [dbo].[SeedBatch] " &
                        " INNER JOIN dbo.Supplier ON [dbo].[SeedBatch].[SupplierId] = dbo.Supplier.[SupplierId] INNER JOIN dbo.Variety ON " &
                        "[dbo].[SeedBatch].[VarietyId] = dbo.Variety.[VarietyId] INNER JOIN dbo.SubVariety ON [dbo].[SeedBatch].[SubVarietyId] " &
                        "= dbo.SubVariety.[SubVarietyId] INNER JOIN dbo.PackType ON [dbo].[SeedBatch].[PackTypeId] = dbo.PackType.[PackTypeId] " &
                        "INNER JOIN dbo.SupplierModule ON [dbo].[SeedBatch].[SupplierModuleId] = dbo.SupplierModule.[SupplierModuleId] " &
                        "INNER JOIN dbo.PlantingTable ON [dbo].[SeedBatch].[PlantingTableId] = dbo.PlantingTable.[PlantingTableId]"
                sSQL2 = ""
                ' Quantity Remaining is QuantitySeeded - PlantsLost - QuantityPutOut, e.g. 500 -
                ' 20 - 400 = 80. Seeded By joins the pickers' first names with FOR XML PATH, each
                ' prefixed by ", "; SUBSTRING from position 2 drops only the first comma, so
                ' pickers A and B give " A, B".
                sSQL1 = "SELECT [dbo].[SeedBatch].SeedBatchId AS [ID], [dbo].[SeedBatch].SeedBatchCode AS [Code], " &
                        "[dbo].[SeedBatch].SeedingDate AS [Seeding Date], [dbo].[Supplier].SupplierId, [dbo].[Supplier].SupplierDescription AS [Supplier], " &
                        "[dbo].[Produce].ProduceDescription AS [Produce], " &
                        "[dbo].[Variety].VarietyId, [dbo].[Variety].VarietyDescription AS [Variety], [dbo].[SubVariety].SubVarietyId, [dbo].[SubVariety].SubVarietyDescription AS [Sub Variety], " &
                        "[dbo].[SeedBatch].QuantitySeeded AS [Quantity Seeded], [dbo].[SeedBatch].PlantsLost AS [Plants Lost], [dbo].[SeedBatch].QuantityPutOut AS [Quantity Put Out], " &
                        "[dbo].[SeedBatch].DeletedDate AS [Deleted Date], [dbo].[SeedBatch].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[PackType].PackTypeId, [dbo].[PackType].PackTypeDescription AS [Pack Type], " &
                        "[dbo].[SeedBatch].SeedLotCode AS [Seed Lot Code], [dbo].[SeedBatch].QuantitySeeded - [dbo].[SeedBatch].PlantsLost - [dbo].[SeedBatch].QuantityPutOut AS [Quantity Remaining], (SELECT" &
                        " SUBSTRING((SELECT ', ' + Picker.FirstName" &
                           " FROM SeedBatchToPicker INNER JOIN Picker ON SeedBatchToPicker.PickerId = Picker.PickerId" &
                           " WHERE SeedBatchToPicker.SeedBatchId = SeedBatch.SeedBatchId" &
                           " FOR XML PATH(''))" &
                           ",2,200000)) AS [Seeded By] " &
                        "FROM [dbo].[SeedBatch] " &
                        " INNER JOIN dbo.[Supplier] ON [dbo].[SeedBatch].[SupplierId] = dbo.[Supplier].[SupplierId] " &
                        "INNER JOIN dbo.[Variety] ON [dbo].[SeedBatch].[VarietyId] = dbo.[Variety].[VarietyId] " &
                        "INNER JOIN dbo.[Produce] ON [dbo].[Produce].[ProduceId] = dbo.[Variety].[ProduceId] " &
                        "INNER JOIN dbo.[SubVariety] ON [dbo].[SeedBatch].[SubVarietyId] = dbo.[SubVariety].[SubVarietyId] " &
                        "INNER JOIN dbo.[PackType] ON [dbo].[SeedBatch].[PackTypeId] = dbo.[PackType].[PackTypeId]"

            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        'Create the where clause from the passed filter arguments
        sSQL4 = Data.CreateWhereFromArrayList(filterArgs)
        ' The caller's orderBySql is passed through as given; sSQL2 is empty for this case.
        Return FetchList(filterArgs, sSQL1, sSQL4, orderBySql, sSQL2)
    End Function
    ''' <summary>
    ''' No fetch names are defined locally, so outside the WCF and Web client types every call
    ''' throws NotImplementedException.
    ''' </summary>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet


        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, ISystemArguments.ClientTypeIndex.Web

                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else
                'Carry on as normal
        End Select

        Select Case fetchName
            Case Else
                Throw New System.NotImplementedException("FetchName = " & fetchName & " is not supported for " & MyClass.GetType.Name)
        End Select
    End Function

    ''' <summary>
    ''' Both PerformGenericOperation overloads delegate to DalvaVanProvider for remote clients and
    ''' otherwise report the name as unsupported through errMsg and return False, so a new local
    ''' operation needs its own Case before the Else.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errMsg As String) As Boolean


        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, ISystemArguments.ClientTypeIndex.Web

                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errMsg)

            Case Else
                'Carry on as normal
        End Select

        Select Case methodName
            Case Else
                errMsg = "MethodName = " & methodName & " is not supported for " & MyClass.GetType.Name
                Return False
        End Select

    End Function

    ''' <summary>
    ''' Same shape for DataSet payloads: locally every fetchName sets errMsg and returns False.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean


        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, ISystemArguments.ClientTypeIndex.Web

                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

            Case Else
                'Carry on as normal
        End Select


        Select Case fetchName
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & MyClass.GetType.Name
                Return False
        End Select

    End Function

#End Region

#Region " ListAsSeedBatchs "

    '------------------------------------------------------------------------
    ' ListAsXXX Changes.  All ListAs functions now support filtering with 
    ' FilterArguments.  FetchList no longer supports full open record data
    ' as it would be heavy on the network though could be achieved using
    ' SeedBatchsByXXX(ID) functions which return IQueriable datasets.

    Public Function ListAsSeedBatchs() As List(Of SeedBatch)
        ' Passes Nothing as the filter, whereas SeedBatchs() passes a fresh FilterArguments; how
        ' Data.CreateCommand handles Nothing decides which rows come back.
        Return ListAsSeedBatchs(Nothing)
    End Function

    ' Created a private version to prevent this method from being called externally
    Private Function ListAsSeedBatchs(filterArgs As IFilterArguments) As List(Of SeedBatch)
        ' Same load-and-wrap loop as the private SeedBatchs, but returns the List itself rather
        ' than an in-memory IQueryable.
        Const sSQLTemplate As String = FieldNames.OpenRecordSelect
        Dim whereClause As String = String.Empty


        ' Conversion of to use PrepareSqlCommandFromFilterParameters
        Dim result As New List(Of SeedBatch)
        Dim dt As DataTable
        Using cmd As System.Data.Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQLTemplate, whereClause)
            dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
        Dim mySeedBatch As SeedBatch
        For Each row As DataRow In dt.Rows
            mySeedBatch = New SeedBatch(mSysArgs, mDbTransaction)
            mySeedBatch.OpenRecordByDataRow(row)
            result.Add(mySeedBatch)
        Next row
        Return result

    End Function

    ''' <summary>
    ''' Retrieves a list of records with specified properties.
    ''' </summary>
    ''' <param name="filterArgs">The FilterArguments to be used.</param>
    ''' <param name="propertyList">A list of required property names.</param>
    ''' <returns>Returns a generic list of Seed Batch records.</returns>
    Public Function ListAsSeedBatchsWithProperties(filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of SeedBatch)
        ' Fetches only the requested columns through the base FetchListWithProperties and wraps
        ' each row with OpenRecordByDataRow, as the full loaders do.
        Dim result As New List(Of SeedBatch)
        'Create a datatable with the supplied properties.  If no properties are requested this will bring back all properties.

        Dim dt As DataTable = MyBase.FetchListWithProperties(filterArgs, propertyList)

        Dim mySeedBatch As SeedBatch
        For Each row As DataRow In dt.Rows
            mySeedBatch = New SeedBatch(mSysArgs, mDbTransaction)
            mySeedBatch.OpenRecordByDataRow(row)
            result.Add(mySeedBatch)
        Next row

        Return result
    End Function


#Region " SeedBatchsBySupplierId "
    ''' <summary>
    ''' Open the Seed Batch record(s) using Supplier Id.<br></br>Returns all records ascending by Seed Batch Code.
    ''' </summary>
    ''' <param name="value">Supplier Id.</param>
    ''' <param name="deletedDate">DeletedDate.</param>
    ''' <returns>Returns an IQuerable(of Seed Batch).</returns>
    Public Function SeedBatchsBySupplierId(value As Integer, deletedDate As Date) As IQueryable(Of SeedBatch)
        ' Each ByXxx group sets a DeletedDate ">=" condition plus one foreign key, then hands the
        ' filter to one of four loaders: SeedBatchs (in-memory IQueryable), ListAsDataTable (id
        ' and code), ListAsSeedBatchs (List) or FetchListForComboControl. A row whose DeletedDate
        ' is earlier than the date passed is left out.
        Dim filterArgs As New SeedBatch.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .SupplierId = value
            Return SeedBatchs(filterArgs)
        End With
    End Function


    ''' <summary>
    ''' DataTable form of the same filter; for remote client types ListAsDataTable sends it to
    ''' DalvaVanProvider.
    ''' </summary>
    Public Function ListAsDataTableBySupplierId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New SeedBatch.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .SupplierId = value
            Return ListAsDataTable(filterArgs)
        End With
    End Function


    ''' <summary>
    ''' List form of the same filter, loading full SeedBatch objects.
    ''' </summary>
    Public Function ListAsSeedBatchsBySupplierId(value As Integer, deletedDate As Date) As List(Of SeedBatch)
        Dim filterArgs As New SeedBatch.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .SupplierId = value
            Return ListAsSeedBatchs(filterArgs)
        End With
    End Function

    ''' <summary>
    ''' Retrieves a lightweight datatable for populating a ComboBox control.
    ''' </summary>
    ''' <param name="value">The value of the child object.</param>
    ''' <param name="deletedDate">The filter value for deleted records.</param>
    ''' <returns>Returns a lightweight datatable.</returns>
    Public Function FetchListForComboControlBySupplierId(value As Integer, deletedDate As Date) As DataTable
        ' Combo form; this class's FetchListForComboControl has no provider branch, so the query
        ' is built here for every client type.
        Dim filterArgs As New SeedBatch.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .SupplierId = value
            Return FetchListForComboControl(filterArgs)
        End With
    End Function
#End Region

#Region " SeedBatchsByVarietyId "
    ''' <summary>
    ''' Open the Seed Batch record(s) using Variety Id.<br></br>Returns all records ascending by Seed Batch Code.
    ''' </summary>
    ''' <param name="value">Variety Id.</param>
    ''' <param name="deletedDate">DeletedDate.</param>
    ''' <returns>Returns an IQuerable(of Seed Batch).</returns>
    Public Function SeedBatchsByVarietyId(value As Integer, deletedDate As Date) As IQueryable(Of SeedBatch)
        ' Variety version of the SupplierId group above; only the filter property differs.
        Dim filterArgs As New SeedBatch.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .VarietyId = value
            Return SeedBatchs(filterArgs)
        End With
    End Function


    Public Function ListAsDataTableByVarietyId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New SeedBatch.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .VarietyId = value
            Return ListAsDataTable(filterArgs)
        End With
    End Function


    Public Function ListAsSeedBatchsByVarietyId(value As Integer, deletedDate As Date) As List(Of SeedBatch)
        Dim filterArgs As New SeedBatch.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .VarietyId = value
            Return ListAsSeedBatchs(filterArgs)
        End With
    End Function

    ''' <summary>
    ''' Retrieves a lightweight datatable for populating a ComboBox control.
    ''' </summary>
    ''' <param name="value">The value of the child object.</param>
    ''' <param name="deletedDate">The filter value for deleted records.</param>
    ''' <returns>Returns a lightweight datatable.</returns>
    Public Function FetchListForComboControlByVarietyId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New SeedBatch.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .VarietyId = value
            Return FetchListForComboControl(filterArgs)
        End With
    End Function
#End Region

#Region " SeedBatchsBySubVarietyId "
    ''' <summary>
    ''' Open the Seed Batch record(s) using Sub Variety Id.<br></br>Returns all records ascending by Seed Batch Code.
    ''' </summary>
    ''' <param name="value">Sub Variety Id.</param>
    ''' <param name="deletedDate">DeletedDate.</param>
    ''' <returns>Returns an IQuerable(of Seed Batch).</returns>
    Public Function SeedBatchsBySubVarietyId(value As Integer, deletedDate As Date) As IQueryable(Of SeedBatch)
        ' SubVariety version of the same group; only the filter property differs.
        Dim filterArgs As New SeedBatch.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .SubVarietyId = value
            Return SeedBatchs(filterArgs)
        End With
    End Function


    Public Function ListAsDataTableBySubVarietyId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New SeedBatch.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .SubVarietyId = value
            Return ListAsDataTable(filterArgs)
        End With
    End Function


    Public Function ListAsSeedBatchsBySubVarietyId(value As Integer, deletedDate As Date) As List(Of SeedBatch)
        Dim filterArgs As New SeedBatch.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .SubVarietyId = value
            Return ListAsSeedBatchs(filterArgs)
        End With
    End Function

    ''' <summary>
    ''' Retrieves a lightweight datatable for populating a ComboBox control.
    ''' </summary>
    ''' <param name="value">The value of the child object.</param>
    ''' <param name="deletedDate">The filter value for deleted records.</param>
    ''' <returns>Returns a lightweight datatable.</returns>
    Public Function FetchListForComboControlBySubVarietyId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New SeedBatch.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .SubVarietyId = value
            Return FetchListForComboControl(filterArgs)
        End With
    End Function
#End Region

#Region " SeedBatchsByDeletedDate "
    ''' <summary>
    ''' Returns Seed Batch records ascending by Seed Batch Code.<br></br>Returns all records with a >= deletedDate filter.
    ''' </summary>
    ''' <param name="value">DeletedDate.</param>
    ''' <returns>Returns an IQuerable(of Seed Batch).</returns>
    Public Function SeedBatchsByDeletedDate(value As Date) As IQueryable(Of SeedBatch)
        ' Filters on DeletedDate alone: passing a date D keeps every row whose DeletedDate is D or
        ' later.
        Dim filterArgs As New SeedBatch.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
            Return SeedBatchs(filterArgs)
        End With
    End Function


    Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
        Dim filterArgs As New SeedBatch.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
            Return ListAsDataTable(filterArgs)
        End With
    End Function


    Public Function ListAsSeedBatchsByDeletedDate(value As Date) As List(Of SeedBatch)
        Dim filterArgs As New SeedBatch.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
            Return ListAsSeedBatchs(filterArgs)
        End With
    End Function

    ''' <summary>
    ''' Retrieves a lightweight datatable for populating a ComboBox control.
    ''' </summary>
    ''' <param name="value">The value of the child object.</param>
    ''' <returns>Returns a lightweight datatable.</returns>
    Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
        Dim filterArgs As New SeedBatch.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
            Return FetchListForComboControl(filterArgs)
        End With
    End Function
#End Region

#Region " SeedBatchsByPackTypeId "
    ''' <summary>
    ''' Open the Seed Batch record(s) using Pack Type Id.<br></br>Returns all records ascending by Seed Batch Code.
    ''' </summary>
    ''' <param name="value">Pack Type Id.</param>
    ''' <param name="deletedDate">DeletedDate.</param>
    ''' <returns>Returns an IQuerable(of Seed Batch).</returns>
    Public Function SeedBatchsByPackTypeId(value As Integer, deletedDate As Date) As IQueryable(Of SeedBatch)
        ' PackType version of the same group; only the filter property differs.
        Dim filterArgs As New SeedBatch.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PackTypeId = value
            Return SeedBatchs(filterArgs)
        End With
    End Function


    Public Function ListAsDataTableByPackTypeId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New SeedBatch.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PackTypeId = value
            Return ListAsDataTable(filterArgs)
        End With
    End Function


    Public Function ListAsSeedBatchsByPackTypeId(value As Integer, deletedDate As Date) As List(Of SeedBatch)
        Dim filterArgs As New SeedBatch.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PackTypeId = value
            Return ListAsSeedBatchs(filterArgs)
        End With
    End Function

    ''' <summary>
    ''' Retrieves a lightweight datatable for populating a ComboBox control.
    ''' </summary>
    ''' <param name="value">The value of the child object.</param>
    ''' <param name="deletedDate">The filter value for deleted records.</param>
    ''' <returns>Returns a lightweight datatable.</returns>
    Public Function FetchListForComboControlByPackTypeId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New SeedBatch.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PackTypeId = value
            Return FetchListForComboControl(filterArgs)
        End With
    End Function
#End Region

#Region " SeedBatchsBySupplierModuleId "
    ''' <summary>
    ''' Open the Seed Batch record(s) using Supplier Module Id.<br></br>Returns all records ascending by Seed Batch Code.
    ''' </summary>
    ''' <param name="value">Supplier Module Id.</param>
    ''' <param name="deletedDate">DeletedDate.</param>
    ''' <returns>Returns an IQuerable(of Seed Batch).</returns>
    Public Function SeedBatchsBySupplierModuleId(value As Integer, deletedDate As Date) As IQueryable(Of SeedBatch)
        ' SupplierModule version of the same group; only the filter property differs.
        Dim filterArgs As New SeedBatch.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .SupplierModuleId = value
            Return SeedBatchs(filterArgs)
        End With
    End Function


    Public Function ListAsDataTableBySupplierModuleId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New SeedBatch.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .SupplierModuleId = value
            Return ListAsDataTable(filterArgs)
        End With
    End Function


    Public Function ListAsSeedBatchsBySupplierModuleId(value As Integer, deletedDate As Date) As List(Of SeedBatch)
        Dim filterArgs As New SeedBatch.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .SupplierModuleId = value
            Return ListAsSeedBatchs(filterArgs)
        End With
    End Function

    ''' <summary>
    ''' Retrieves a lightweight datatable for populating a ComboBox control.
    ''' </summary>
    ''' <param name="value">The value of the child object.</param>
    ''' <param name="deletedDate">The filter value for deleted records.</param>
    ''' <returns>Returns a lightweight datatable.</returns>
    Public Function FetchListForComboControlBySupplierModuleId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New SeedBatch.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .SupplierModuleId = value
            Return FetchListForComboControl(filterArgs)
        End With
    End Function
#End Region

#Region " SeedBatchsByPlantingTableId "
    ''' <summary>
    ''' Open the Seed Batch record(s) using Planting Table Id.<br></br>Returns all records ascending by Seed Batch Code.
    ''' </summary>
    ''' <param name="value">Planting Table Id.</param>
    ''' <param name="deletedDate">DeletedDate.</param>
    ''' <returns>Returns an IQuerable(of Seed Batch).</returns>
    Public Function SeedBatchsByPlantingTableId(value As Integer, deletedDate As Date) As IQueryable(Of SeedBatch)
        ' PlantingTable version of the same group; only the filter property differs.
        Dim filterArgs As New SeedBatch.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PlantingTableId = value
            Return SeedBatchs(filterArgs)
        End With
    End Function


    Public Function ListAsDataTableByPlantingTableId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New SeedBatch.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PlantingTableId = value
            Return ListAsDataTable(filterArgs)
        End With
    End Function


    Public Function ListAsSeedBatchsByPlantingTableId(value As Integer, deletedDate As Date) As List(Of SeedBatch)
        Dim filterArgs As New SeedBatch.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PlantingTableId = value
            Return ListAsSeedBatchs(filterArgs)
        End With
    End Function

    ''' <summary>
    ''' Retrieves a lightweight datatable for populating a ComboBox control.
    ''' </summary>
    ''' <param name="value">The value of the child object.</param>
    ''' <param name="deletedDate">The filter value for deleted records.</param>
    ''' <returns>Returns a lightweight datatable.</returns>
    Public Function FetchListForComboControlByPlantingTableId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New SeedBatch.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PlantingTableId = value
            Return FetchListForComboControl(filterArgs)
        End With
    End Function
#End Region

#Region " RecordCountXXX "

    ''' <summary>
    ''' Counts instead of loading, with the same DeletedDate "&gt;=" and foreign-key conditions
    ''' passed to the base RecordCount; DeleteRecordOK uses the Planting equivalent,
    ''' RecordCountBySeedBatchId, in the same way.
    ''' </summary>
    Public Function RecordCountBySupplierId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New SeedBatch.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .SupplierId = value
            Return RecordCount(filterArgs)
        End With
    End Function
    Public Function RecordCountByVarietyId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New SeedBatch.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .VarietyId = value
            Return RecordCount(filterArgs)
        End With
    End Function
    Public Function RecordCountBySubVarietyId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New SeedBatch.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .SubVarietyId = value
            Return RecordCount(filterArgs)
        End With
    End Function
    ''' <summary>
    ''' Counts rows whose DeletedDate is on or after the given date, with no foreign-key condition.
    ''' </summary>
    Public Function RecordCountByDeletedDate(value As Date) As Integer
        Dim filterArgs As New SeedBatch.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
            Return RecordCount(filterArgs)
        End With
    End Function
    Public Function RecordCountByPackTypeId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New SeedBatch.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PackTypeId = value
            Return RecordCount(filterArgs)
        End With
    End Function
    Public Function RecordCountBySupplierModuleId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New SeedBatch.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .SupplierModuleId = value
            Return RecordCount(filterArgs)
        End With
    End Function
    Public Function RecordCountByPlantingTableId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New SeedBatch.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PlantingTableId = value
            Return RecordCount(filterArgs)
        End With
    End Function
#End Region


#End Region

#Region "Constructors"
    ''' <summary>
    ''' The constructor overloads only forward to the base class; SeedBatch-specific setup is in
    ''' NewCommon.
    ''' </summary>
    Public Sub New()
        MyBase.New()

    End Sub
    Public Sub New(sysArgs As ISystemArguments)
        MyBase.New(sysArgs)

    End Sub
    Public Sub New(transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)

    End Sub
    Public Sub New(sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)

    End Sub

    ''' <summary>
    ''' Initialises a new instance of the class.
    ''' </summary>
    ''' <param name="sysArgs">System Arguments.</param>
    ''' <param name="transaction">Database transaction.</param>
    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction)
        ' Base setup runs first; then ClassNameAsWords takes ClassNameToText, the text used in
        ' open and delete messages, and UsesDeletedDate is switched on.
        MyBase.NewCommon(sysArgs, transaction)

        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True


    End Sub
#End Region

    ''' <summary>
    ''' Gives base-class loaders the same column list that FieldNames.ToArray reports.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

#Region "Import/Export Properties"


    ''' <summary>
    ''' Used for day to day import/export of data.
    ''' </summary>
    ''' <value>A collection of data</value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            ' Import/export view of the row as a dictionary. Setting it copies the values into
            ' mDataRow, creating one with NewData if none exists, and then rebuilds the object's
            ' state from what was loaded.
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then
                NewData()

            End If

            Data.RecordDataToDataRow(value, mDataRow)

            ' OldId follows the imported id so an update targets that row: SeedBatchId 42 gives
            ' OldId 42 and mbIsNew False, so SaveRecord issues UPDATE ... WHERE SeedBatchId = 42,
            ' while SeedBatchId 0 sets mbIsNew and the save inserts.
            OldId = ID
            mbIsNew = (CInt(mDataRow("SeedBatchId")) = 0)
            ' RecordIsDeleted is derived, not imported: any DeletedDate other than EmptyDateValue
            ' marks the record deleted.
            Me.RecordIsDeleted = (DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)

        End Set
    End Property

    ''' <summary>
    ''' Allows for initialisation of mDataTable.  Use mDataTable Add commands to 
    ''' add fields not available in the database.
    ''' </summary>
    ''' <remarks>Used to add data fields to the data table that are used for import/export definitions 
    ''' or compound fields.
    ''' </remarks>
    Protected Overrides Sub mDataTableInit()
        ' Defines the row shape the properties rely on. Defaults give a new row id 0, empty
        ' strings, EmptyDateValue dates and -1 foreign keys, the values ValidateRecord treats as
        ' unset; CreatedDateTime has no default and stays DBNull until AddNew or a load fills it.
        ' Column names here must match FieldNames and OpenRecordSelect.
        mDataTable = New DataTable
        With mDataTable
            'SPECIFIC TO MAPPED FIELDS - USED ON SaveRecord may not be suitable if used on database stored field

            'SPECIFIC TO NON MAPPED FIELDS - USED ON DISPLAY
            'IMPORT / REPORTING REQUIREMENTS
            Dim col As DataColumn
            col = New DataColumn("SeedBatchId", GetType(Integer))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn("SeedingDate", GetType(Date))
            col.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(col)

            col = New DataColumn("SupplierId", GetType(Integer))
            ' -1 is the key for no choice: the related-object properties open a blank record for
            ' it and ValidateRecord rejects it.
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn("VarietyId", GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn("SubVarietyId", GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn("QuantitySeeded", GetType(Integer))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn("PlantsLost", GetType(Integer))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn("QuantityPutOut", GetType(Integer))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn("DeletedDate", GetType(Date))
            col.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(col)

            col = New DataColumn("CreatedDateTime", GetType(Date))
            .Columns.Add(col)

            col = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            col.DefaultValue = Nothing
            .Columns.Add(col)

            col = New DataColumn("PackTypeId", GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn("SeedLotCode", GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn("GerminationDate", GetType(Date))
            col.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(col)

            col = New DataColumn("PutOutBy", GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn("SupplierModuleId", GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn("PlantingTableId", GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)

        End With
    End Sub

#End Region

#Region "Subclasses"
    ''' <summary>
    ''' Query conditions for this table. Each property stores a condition through SetFilter with
    ''' table, column, DbType and an operator that defaults to "=", and reads back through
    ''' GetFilterValue with a default value. Passing an operator, as in Id("&lt;&gt;") or
    ''' DeletedDate("&gt;="), changes the comparison.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Overloads Property Id(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "SeedBatchId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "SeedBatchId", DbType.Int32, value, arithOperator)
            End Set
        End Property


        'UNIQUE FIELD
        Public Overloads Property SeedBatchCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, SeedBatch.DISPLAY_FIELDNAME, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Public Overloads Property SeedingDate(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "SeedingDate", Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "SeedingDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Date ranges go through SetDateRange rather than two SetFilter calls; the same helper is
        ''' offered for DeletedDate, CreatedDateTime and GerminationDate.
        ''' </summary>
        Public Sub SeedingDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "SeedingDate", fromDate, toDate)
        End Sub
        Public Overloads Property SupplierId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "SupplierId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator)
            End Set
        End Property


        Public Overloads Property VarietyId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "VarietyId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "VarietyId", DbType.Int32, value, arithOperator)
            End Set
        End Property


        Public Overloads Property SubVarietyId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "SubVarietyId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "SubVarietyId", DbType.Int32, value, arithOperator)
            End Set
        End Property


        Public Overloads Property QuantitySeeded(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "QuantitySeeded", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "QuantitySeeded", DbType.Int32, value, arithOperator)
            End Set
        End Property


        Public Overloads Property PlantsLost(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PlantsLost", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "PlantsLost", DbType.Int32, value, arithOperator)
            End Set
        End Property


        Public Overloads Property QuantityPutOut(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "QuantityPutOut", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "QuantityPutOut", DbType.Int32, value, arithOperator)
            End Set
        End Property


        Public Overloads Property DeletedDate(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property


        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub
        Public Overloads Property CreatedDateTime(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property


        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub
        ''' <summary>
        ''' Refers to a column of the Produce table, which FetchList's default query joins through
        ''' Variety.
        ''' </summary>
        Public Overloads Property ProduceId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)("[dbo].[Produce]", "ProduceId", 0)
            End Get
            Set(value As Integer)
                SetFilter("[dbo].[Produce]", "ProduceId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Binary condition that IsTimeStampCurrent sets together with Id to test whether the
        ''' stored row version still matches.
        ''' </summary>
        Public Overloads Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Overloads Property PackTypeId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PackTypeId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "PackTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Overloads Property SeedLotCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SeedLotCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "SeedLotCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Overloads Property GerminationDate(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "GerminationDate", Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "GerminationDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub GerminationDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "GerminationDate", fromDate, toDate)
        End Sub
        Public Overloads Property PutOutBy(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PutOutBy", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "PutOutBy", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Overloads Property SupplierModuleId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "SupplierModuleId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "SupplierModuleId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Overloads Property PlantingTableId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PlantingTableId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "PlantingTableId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Every new filter starts with the default DeletedDate parameter added by the base class;
        ''' the ByXxx methods then set their own DeletedDate "&gt;=" value.
        ''' </summary>
        Public Sub New()
            MyBase.New()

            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub


    End Class 'FilterArguments
    ''' <summary>
    ''' Column-name constants. Id and SeedBatchId name the same column; ProduceId belongs to the
    ''' Produce table and is not part of ToArray.
    ''' </summary>
    Public Class FieldNames
        Public Const ProduceId As String = "ProduceId"
        Public Const Id As String = "SeedBatchId"
        Public Const [SeedBatchId] As String = "SeedBatchId"
        Public Const [SeedBatchCode] As String = "SeedBatchCode"
        Public Const [SeedingDate] As String = "SeedingDate"
        Public Const [SupplierId] As String = "SupplierId"
        Public Const [VarietyId] As String = "VarietyId"
        Public Const [SubVarietyId] As String = "SubVarietyId"
        Public Const [QuantitySeeded] As String = "QuantitySeeded"
        Public Const [PlantsLost] As String = "PlantsLost"
        Public Const [QuantityPutOut] As String = "QuantityPutOut"
        Public Const [DeletedDate] As String = "DeletedDate"
        Public Const [CreatedDateTime] As String = "CreatedDateTime"
        Public Const [ConcurTimeStamp] As String = "ConcurTimeStamp"
        Public Const PackTypeId As String = "PackTypeId"
        Public Const SeedLotCode As String = "SeedLotCode"
        Public Const GerminationDate As String = "GerminationDate"
        Public Const PutOutBy As String = "PutOutBy"
        Public Const SupplierModuleId As String = "SupplierModuleId"
        Public Const PlantingTableId As String = "PlantingTableId"
        ' To return a list of field names defined by the class.
        Public Shared Function ToArray() As String()
            ' The order matches OpenRecordSelect; GetFieldNames and InitDataRow both use this
            ' list, so a new column has to be added here, to OpenRecordSelect, to mDataTableInit
            ' and to the INSERT and parameter code.
            Dim result() As String = {"SeedBatchId",
                SeedBatchCode,
                [SeedingDate],
                SupplierId,
                VarietyId,
                SubVarietyId,
                [QuantitySeeded],
                [PlantsLost],
                [QuantityPutOut],
                [DeletedDate],
                [CreatedDateTime],
                [ConcurTimeStamp],
                PackTypeId,
                SeedLotCode,
                GerminationDate,
                PutOutBy,
                SupplierModuleId,
                PlantingTableId
            }
            Return result
        End Function

        ''' <summary>
        ''' Full-row SELECT used by SeedBatchs, ListAsSeedBatchs and GetOpenRecordSelect.
        ''' </summary>
        Public Const [OpenRecordSelect] As String = "SELECT  SeedBatchId, SeedBatchCode, SeedingDate, SupplierId, VarietyId, SubVarietyId, QuantitySeeded, PlantsLost, QuantityPutOut, DeletedDate, CreatedDateTime, ConcurTimeStamp, PackTypeId, SeedLotCode, GerminationDate, PutOutBy, SupplierModuleId, PlantingTableId FROM [dbo].[SeedBatch]"

    End Class 'Fields

#End Region

#Region "Reporting Methods"

    ''' <summary>
    ''' Books packaging usage for a change in put-out quantity on a connection and transaction of
    ''' its own, separate from mDbTransaction. For each material in the pack type's material set,
    ''' the amount is the put-out difference times the material's per-pack quantity, posted through
    ''' PackagingInventoryAdjustmentHelper as a SeedBatchPutOut adjustment referenced by the batch
    ''' code.
    ''' </summary>
    Public Function AdjustPackagingMaterialInventory(originalPutOutQuantity As Integer, quantityPutOut As Integer, facilityId As Integer) As IMethodResult
        Dim mySqlConn As System.Data.Common.DbConnection = Nothing
        Dim mySqlTTrans As Common.DbTransaction = Nothing
        Try
            mySqlConn = mSysArgs.Db.CreateConnection()
            mySqlConn.Open()
            mySqlTTrans = mySqlConn.BeginTransaction()

            ' Positive when more were put out, negative when fewer: 100 to 160 gives 60, 160 to
            ' 100 gives -60, and equal values give 0 for every material.
            Dim packQuantityAdjusted As Decimal = quantityPutOut - originalPutOutQuantity
            Dim quantity As Decimal
            For Each myMet As PackagingMaterialSetMaterial In Me.PackType.PackagingMaterialSet.PackagingMaterialSetMaterials
                ' A difference of 60 with a material quantity of 2 posts 120; with -60 it posts
                ' -120.
                quantity = packQuantityAdjusted * myMet.Quantity
                Dim myResult = PackagingInventoryAdjustmentHelper.AdjustPackagingMaterialInventory(mSysArgs,
                                                                                                    PackagingInventoryAdjustmentHelper.AdjustmentType.PutOut,
                                                                                                    quantity,
                                                                                                    facilityId,
                                                                                                  TransTypeIndex.SeedBatchPutOut,
                                                                                                    False,
                                                                                                    mySqlTTrans,
                                                                                                 Me.SeedBatchCode,
                                                                                                    myMet.PackagingMaterialId,
                                                                                                    Nothing,
                                                                                                    -1,
                                                                                                    "",
                                                                                                    -1)
                ' A failed adjustment is raised as an exception so the Catch below returns it and
                ' the commit is never reached, leaving every adjustment made in this transaction
                ' uncommitted.
                If myResult.Result <> IMethodResult.MethodResultStatus.Complete Then
                    Throw New System.Exception(myResult.ErrorMessage)
                End If
            Next
            mySqlTTrans.Commit()

            Return New MethodResult(IMethodResult.MethodResultStatus.Complete)

        Catch ex As Exception
            ' Any exception, including one thrown while reading PackType, becomes a failed result,
            ' and the transaction is not committed.
            Return New MethodResult(ex)

        Finally
            ' Runs whether or not the commit happened, so the connection opened above is closed on
            ' every path that reached the Try.
            mySqlConn.Close()
        End Try
    End Function


#End Region
End Class 'SeedBatch
