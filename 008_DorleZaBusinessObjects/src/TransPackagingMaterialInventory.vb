Imports System.Text
Imports System.Linq
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports System.ComponentModel.DataAnnotations
Imports System.Web.UI.WebControls
Imports System.ComponentModel
Imports Torvovia.Core
Imports Torvovia.Core.Data
Imports Torvovia.Interfaces
Imports DorleZa.Interfaces
Imports DorleZa.Models

<DataContract>
Public Class TransPackagingMaterialInventory
    Inherits BaseBusinessClass
    ''' <summary>
    ''' This value is used as a real column name in the row, in the INSERT, in the filter and as a
    ''' parameter name that the SQL spells out literally. Changing it to anything but the
    ''' TransHeaderId column breaks saving and filtering.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "TransHeaderId"
    Public Const ClassNameToText As String = "Trans Packaging Material Inventory"

    Public Const TABLE_NAME As String = "[dbo].[TransPackagingMaterialInventory]"

    Private _transHeader As TransHeader
    'Enforced Many 1 For fields:TransHeaderId from table TransPackagingMaterialInventory
    Private _packagingMaterialInventory As PackagingMaterialInventory
    'Enforced Many 1 For fields:PackagingMaterialInventoryId from table TransPackagingMaterialInventory
    Private _facility As Facility
    'Enforced Many 1 For fields:FacilityId from table TransPackagingMaterialInventory
    Private _packagingMaterial As PackagingMaterial
    'Enforced Many 1 For fields:PackagingMaterialId from table TransPackagingMaterialInventory
    Private _packagingPurchaseOrder As PackagingPurchaseOrders
    'Enforced Many 1 For fields:PackagingPurchaseOrderId from table TransPackagingMaterialInventory
    Private _adjustmentReason As AdjustmentReason
    'Enforced Many 1 For fields:AdjustmentReasonId from table TransPackagingMaterialInventory
    Private _packagingLocation As PackagingLocation
    'Enforced Many 1 For fields:PackagingLocationId from table TransPackagingMaterialInventory



    Public SkipDbUniquesness As Boolean


    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' The [Trans Header] column here is the numeric TransHeaderId. The combo list shows the
    ''' TransHeader Reference instead.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT TransPackagingMaterialInventoryId, TransHeaderId As [Trans Header] FROM [dbo].[TransPackagingMaterialInventory]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY TransHeaderId"
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New TransPackagingMaterialInventory.FilterArguments
    End Function
  
    ''' <summary>
    ''' This maps property names used in filter expressions to column names; any property not listed
    ''' throws NotSupportedException. ID maps to the key column. The TransHeaderId case comes from
    ''' DISPLAY_FIELDNAME, so it follows that constant.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return "TransPackagingMaterialInventoryId"
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "PackagingMaterialInventoryId"
                Return "PackagingMaterialInventoryId"
            Case "FacilityId"
                Return "FacilityId"
            Case "PackagingMaterialId"
                Return "PackagingMaterialId"
            Case "AvailableStock"
                Return "AvailableStock"
            Case "InUse"
                Return "InUse"
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case "Reference"
                Return "Reference"
            Case "CostPrice"
                Return "CostPrice"
            Case "InvoiceChargeRate"
                Return "InvoiceChargeRate"
            Case "CurrentAvailableStock"
                Return "CurrentAvailableStock"
            Case "CurrentInUseStock"
                Return "CurrentInUseStock"
            Case "PackagingPurchaseOrderId"
                Return "PackagingPurchaseOrderId"
            Case "AdjustmentReasonId"
                Return "AdjustmentReasonId"
            Case "BatchNumber"
                Return "BatchNumber"
            Case "PackagingLocationId"
                Return "PackagingLocationId"
            Case "ReturnToLocation"
                Return "ReturnToLocation"
            Case "Exported"
                Return "Exported"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            ' False keeps this class out of the generic UI.
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        'Select the Primary Key Field for Transaction Objects
        Return UniqueDescription
    End Function
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim bldDescription As New Text.StringBuilder
            With bldDescription
                ' The builder has just been created, so this separator branch never runs. The
                ' description is the TransHeaderId number as text.
                If .Length > 0 Then
                    .Append(", ")
                End If
                .Append(Me.TransHeaderId.ToString)
            End With
            Return bldDescription.ToString
        End Get
    End Property

#Region "Non Database Properties"
    'Select Default Property to Search on in Lookup Objects
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "TransPackagingMaterialInventoryId"
        End Get
    End Property
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "TransPackagingMaterialInventoryId"
        End Get
    End Property


    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    'Need to override TableName for Result Tables which are Aliased as more than one alias gets confused
    Public Overrides ReadOnly Property TableName() As String
        Get
            Return TransPackagingMaterialInventory.TABLE_NAME
        End Get
    End Property


    ''Use these Properties to Detemine if data record has been modified by other sessions/threads to Update/Delete record.
    'Row record Update Timestamp .Net Managed Concurrency
    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

#End Region


    Public Overrides Property ID() As Object
        Get
            'UniqueField is PK and is Identity
            If IsDBNull(mDataRow("TransPackagingMaterialInventoryId")) Then
                Return 0
            Else
                Return mDataRow("TransPackagingMaterialInventoryId")
            End If
        End Get
        Set(ByVal value As Object)
            'UniqueField is PK and is Identity 
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("TransPackagingMaterialInventoryId") = DBNull.Value
            Else
                mDataRow("TransPackagingMaterialInventoryId") = value
            End If
        End Set
    End Property

    <DisplayName("Trans Header")>
    <RadPropertyKey("[dbo].[TransPackagingMaterialInventory]", "TransHeaderId")>
    <UIHint("DDLTransHeaders")>
    <Required(ErrorMessage:="Trans Header is required")>
    <RadListFilterAttribute(True, 0)>
    Public Property TransHeaderId() As Integer
        Get
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = value
        End Set
    End Property

    Public ReadOnly Property TransHeader() As TransHeader
        Get
            ' Only return object if Primary Key is Non Zero
            If _transHeader Is Nothing Then
                _transHeader = New TransHeader(mSysArgs, mDbTransaction)
                _transHeader.AddNew()
            End If
            With _transHeader
                ' The related record is reopened only when the foreign key no longer matches the
                ' cached object. A key of -1 gives a blank new record; any other key must open, or
                ' the cache is cleared and ApplicationException is thrown.
                If .ID <> TransHeaderId Then
                    ' Update Enforced Many to 1
                    If TransHeaderId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(TransHeaderId)
                        If result.Result <> IMethodResult.MethodResultStatus.Pass Then
                            ' The cache is cleared before the throw, so the next read tries to
                            ' open the record again instead of returning a half-loaded object.
                            _transHeader = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _transHeader
        End Get
    End Property

    <DisplayName("Packaging Material Inventory")>
    <RadPropertyKey("[dbo].[TransPackagingMaterialInventory]", "PackagingMaterialInventoryId")>
    <UIHint("DDLPackagingMaterialInventorys")>
    <Required(ErrorMessage:="Packaging Material Inventory is required")>
    <RadListFilterAttribute(True, 0)>
    Public Property PackagingMaterialInventoryId() As Integer
        Get
            Return mDataRow("PackagingMaterialInventoryId")
        End Get
        Set(ByVal value As Integer)
            mDataRow("PackagingMaterialInventoryId") = value
        End Set
    End Property

    Public ReadOnly Property PackagingMaterialInventory() As PackagingMaterialInventory
        Get
            ' Only return object if Primary Key is Non Zero
            If _packagingMaterialInventory Is Nothing Then
                _packagingMaterialInventory = New PackagingMaterialInventory(mSysArgs, mDbTransaction)
                _packagingMaterialInventory.AddNew()
            End If
            With _packagingMaterialInventory
                If .ID <> PackagingMaterialInventoryId Then
                    ' Update Enforced Many to 1
                    If PackagingMaterialInventoryId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(PackagingMaterialInventoryId)
                        If result.Result <> IMethodResult.MethodResultStatus.Pass Then
                            _packagingMaterialInventory = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _packagingMaterialInventory
        End Get
    End Property

    <DisplayName("Facility")>
    <RadPropertyKey("[dbo].[TransPackagingMaterialInventory]", "FacilityId")>
    <UIHint("DDLFacilitys")>
    <Required(ErrorMessage:="Facility is required")>
    <RadListFilterAttribute(True, 0)>
    Public Property FacilityId() As Integer
        Get
            Return mDataRow("FacilityId")
        End Get
        Set(ByVal value As Integer)
            mDataRow("FacilityId") = value
        End Set
    End Property

    Public ReadOnly Property Facility() As Facility
        Get
            ' Only return object if Primary Key is Non Zero
            If _facility Is Nothing Then
                _facility = New Facility(mSysArgs, mDbTransaction)
                _facility.AddNew()
            End If
            With _facility
                If .ID <> FacilityId Then
                    ' Update Enforced Many to 1
                    If FacilityId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(FacilityId)
                        If result.Result <> IMethodResult.MethodResultStatus.Pass Then
                            _facility = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _facility
        End Get
    End Property

    <DisplayName("Packaging Material")>
    <RadPropertyKey("[dbo].[TransPackagingMaterialInventory]", "PackagingMaterialId")>
    <UIHint("DDLPackagingMaterials")>
    <Required(ErrorMessage:="Packaging Material is required")>
    <RadListFilterAttribute(True, 0)>
    Public Property PackagingMaterialId() As Integer
        Get
            Return mDataRow("PackagingMaterialId")
        End Get
        Set(ByVal value As Integer)
            mDataRow("PackagingMaterialId") = value
        End Set
    End Property

    Public ReadOnly Property PackagingMaterial() As PackagingMaterial
        Get
            ' Only return object if Primary Key is Non Zero
            If _packagingMaterial Is Nothing Then
                _packagingMaterial = New PackagingMaterial(mSysArgs, mDbTransaction)
                _packagingMaterial.AddNew()
            End If
            With _packagingMaterial
                If .ID <> PackagingMaterialId Then
                    ' Update Enforced Many to 1
                    If PackagingMaterialId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(PackagingMaterialId)
                        If result.Result <> IMethodResult.MethodResultStatus.Pass Then
                            _packagingMaterial = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _packagingMaterial
        End Get
    End Property

    <DisplayName("Available Stock")>
    <RadPropertyKey("[dbo].[TransPackagingMaterialInventory]", "AvailableStock")>
    <StringLength(12)>
    Public Property AvailableStock() As Decimal
        Get
            ' The numeric getters convert the stored value directly, so a DBNull read from the
            ' table throws. New rows avoid this through the column defaults.
            Return mDataRow("AvailableStock")
        End Get
        Set(ByVal value As Decimal)
            mDataRow("AvailableStock") = value
        End Set
    End Property

    <DisplayName("In Use")>
    <RadPropertyKey("[dbo].[TransPackagingMaterialInventory]", "InUse")>
    <StringLength(12)>
    Public Property InUse() As Decimal
        Get
            Return mDataRow("InUse")
        End Get
        Set(ByVal value As Decimal)
            mDataRow("InUse") = value
        End Set
    End Property

    <DisplayName("Deleted Date")>
    <RadPropertyKey("[dbo].[TransPackagingMaterialInventory]", "DeletedDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(ByVal value As Date)
            ' For a Date, Nothing is the default value, so an unset date is stored as
            ' Constants.EmptyDateValue. Any other value marks the record as deleted;
            ' RecordIsDeleted must always agree with this column.
            If value = Nothing Then
                value = Constants.EmptyDateValue
            End If
            'Deal with deleted records  - RecordIsDeleted flag not used in this class
            RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow("DeletedDate") = value
        End Set
    End Property

    <DisplayName("Created Date Time")>
    <RadPropertyKey("[dbo].[TransPackagingMaterialInventory]", "CreatedDateTime")>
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


    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey("[dbo].[TransPackagingMaterialInventory]", "ConcurTimeStamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' Before the first save, or after Clone, there is no row version and this returns
            ' Nothing.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return CType(mDataRow("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(ByVal value As Byte())
            'A Timestamp is a varbinary NOT NULL column that acts as a row version number log
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property

    <DisplayName("Reference")>
    <RadPropertyKey("[dbo].[TransPackagingMaterialInventory]", "Reference")>
    <StringLength(50)>
    Public Property Reference() As String
        Get
            ' A DBNull in this column cannot be converted to String and throws here. The column
            ' default keeps new rows at "".
            Return Me.mDataRow("Reference")
        End Get
        Set(ByVal value As String)
            ' VB Trim turns Nothing into an empty string, so a Nothing value is stored as "".
            Me.mDataRow("Reference") = Trim(value)
        End Set
    End Property

    <DisplayName("Cost Price")>
    <RadPropertyKey("[dbo].[TransPackagingMaterialInventory]", "CostPrice")>
    <StringLength(12)>
    Public Property CostPrice() As Decimal
        Get
            Return mDataRow("CostPrice")
        End Get
        Set(ByVal value As Decimal)
            mDataRow("CostPrice") = value
        End Set
    End Property

    <DisplayName("Invoice Charge Rate")>
    <RadPropertyKey("[dbo].[TransPackagingMaterialInventory]", "InvoiceChargeRate")>
    <StringLength(12)>
    Public Property InvoiceChargeRate() As Decimal
        Get
            Return mDataRow("InvoiceChargeRate")
        End Get
        Set(ByVal value As Decimal)
            mDataRow("InvoiceChargeRate") = value
        End Set
    End Property

    <DisplayName("Current Available Stock")>
    <RadPropertyKey("[dbo].[TransPackagingMaterialInventory]", "CurrentAvailableStock")>
    <StringLength(12)>
    Public Property CurrentAvailableStock() As Decimal
        Get
            Return mDataRow("CurrentAvailableStock")
        End Get
        Set(ByVal value As Decimal)
            mDataRow("CurrentAvailableStock") = value
        End Set
    End Property

    <DisplayName("Current In Use Stock")>
    <RadPropertyKey("[dbo].[TransPackagingMaterialInventory]", "CurrentInUseStock")>
    <StringLength(12)>
    Public Property CurrentInUseStock() As Decimal
        Get
            Return mDataRow("CurrentInUseStock")
        End Get
        Set(ByVal value As Decimal)
            mDataRow("CurrentInUseStock") = value
        End Set
    End Property

    <DisplayName("Packaging Purchase Order")>
    <RadPropertyKey("[dbo].[TransPackagingMaterialInventory]", "PackagingPurchaseOrderId")>
    <UIHint("DDLPackagingPurchaseOrderss")>
    <Required(ErrorMessage:="Packaging Purchase Order is required")>
    <RadListFilterAttribute(True, 0)>
    Public Property PackagingPurchaseOrderId() As Integer
        Get
            Return mDataRow("PackagingPurchaseOrderId")
        End Get
        Set(ByVal value As Integer)
            mDataRow("PackagingPurchaseOrderId") = value
        End Set
    End Property

    Public ReadOnly Property PackagingPurchaseOrder() As PackagingPurchaseOrders
        Get
            ' Only return object if Primary Key is Non Zero
            If _packagingPurchaseOrder Is Nothing Then
                _packagingPurchaseOrder = New PackagingPurchaseOrders(mSysArgs, mDbTransaction)
                _packagingPurchaseOrder.AddNew()
            End If
            With _packagingPurchaseOrder
                If .ID <> PackagingPurchaseOrderId Then
                    ' Update Enforced Many to 1
                    If PackagingPurchaseOrderId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(PackagingPurchaseOrderId)
                        If result.Result <> IMethodResult.MethodResultStatus.Pass Then
                            _packagingPurchaseOrder = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _packagingPurchaseOrder
        End Get
    End Property

    <DisplayName("Adjustment Reason")>
    <RadPropertyKey("[dbo].[TransPackagingMaterialInventory]", "AdjustmentReasonId")>
    <UIHint("DDLAdjustmentReasons")>
    <Required(ErrorMessage:="Adjustment Reason is required")>
    <RadListFilterAttribute(True, 0)>
    Public Property AdjustmentReasonId() As Integer
        Get
            Return mDataRow("AdjustmentReasonId")
        End Get
        Set(ByVal value As Integer)
            mDataRow("AdjustmentReasonId") = value
        End Set
    End Property

    Public ReadOnly Property AdjustmentReason() As AdjustmentReason
        Get
            ' Only return object if Primary Key is Non Zero
            If _adjustmentReason Is Nothing Then
                _adjustmentReason = New AdjustmentReason(mSysArgs, mDbTransaction)
                _adjustmentReason.AddNew()
            End If
            With _adjustmentReason
                If .ID <> AdjustmentReasonId Then
                    ' Update Enforced Many to 1
                    If AdjustmentReasonId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(AdjustmentReasonId)
                        If result.Result <> IMethodResult.MethodResultStatus.Pass Then
                            _adjustmentReason = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _adjustmentReason
        End Get
    End Property

    <DisplayName("Batch Number")>
    <RadPropertyKey("[dbo].[TransPackagingMaterialInventory]", "BatchNumber")>
    <StringLength(50)>
    Public Property BatchNumber() As String
        Get
            Return Me.mDataRow("BatchNumber")
        End Get
        Set(ByVal value As String)
            Me.mDataRow("BatchNumber") = Trim(value)
        End Set
    End Property

    <DisplayName("Packaging Location")>
    <RadPropertyKey("[dbo].[TransPackagingMaterialInventory]", "PackagingLocationId")>
    <UIHint("DDLPackagingLocations")>
    <Required(ErrorMessage:="Packaging Location is required")>
    <RadListFilterAttribute(True, 0)>
    Public Property PackagingLocationId() As Integer
        Get
            Return mDataRow("PackagingLocationId")
        End Get
        Set(ByVal value As Integer)
            mDataRow("PackagingLocationId") = value
        End Set
    End Property

    Public ReadOnly Property PackagingLocation() As PackagingLocation
        Get
            ' Only return object if Primary Key is Non Zero
            If _packagingLocation Is Nothing Then
                _packagingLocation = New PackagingLocation(mSysArgs, mDbTransaction)
                _packagingLocation.AddNew()
            End If
            With _packagingLocation
                If .ID <> PackagingLocationId Then
                    ' Update Enforced Many to 1
                    If PackagingLocationId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(PackagingLocationId)
                        If result.Result <> IMethodResult.MethodResultStatus.Pass Then
                            _packagingLocation = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _packagingLocation
        End Get
    End Property

    <DisplayName("Return To Location")>
    <RadPropertyKey("[dbo].[TransPackagingMaterialInventory]", "ReturnToLocation")>
    <UIHint("CheckBox")>
    Public Property ReturnToLocation() As Boolean
        Get
            Return mDataRow("ReturnToLocation")
        End Get
        Set(ByVal value As Boolean)
            mDataRow("ReturnToLocation") = value
        End Set
    End Property

    <DisplayName("Exported")>
    <RadPropertyKey("[dbo].[TransPackagingMaterialInventory]", "Exported")>
    <UIHint("CheckBox")>
    Public Property Exported() As Boolean
        Get
            Return mDataRow("Exported")
        End Get
        Set(ByVal value As Boolean)
            mDataRow("Exported") = value
        End Set
    End Property

#Region "NewRecordSaveRecord"

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Constructor 
    ''' </summary>
    ''' <param name="sysArgs">    System Arguments for opening connections</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    ''' <summary>
    ''' Constructor 
    ''' </summary>
    ''' <param name="transaction">  Existing Open Transaction to be added to Or NULL</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    ''' <summary>
    ''' Constructor 
    ''' </summary>
    ''' <param name="sysArgs">    System Arguments for opening connections</param>
    ''' <param name="transaction">  Existing Open Transaction to be added to Or NULL</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)

        MyBase.NewCommon(sysArgs, transaction)

        'Set Class Name As Words To Class Name To Text by Default for May be overridden
        ClassNameAsWords = ClassNameToText

        'The table has a DeletedDate field
        UsesDeletedDate = True
    End Sub


    Public Overrides Function GetOpenRecordSelect() As String
        ' The columns must match mDataTableInit by name, because the row that is read is copied
        ' into the class's own DataTable.
        Return "SELECT  TransPackagingMaterialInventoryId, TransHeaderId, PackagingMaterialInventoryId, FacilityId, PackagingMaterialId, AvailableStock, InUse, DeletedDate, CreatedDateTime, ConcurTimeStamp, Reference, CostPrice, InvoiceChargeRate, CurrentAvailableStock, CurrentInUseStock, PackagingPurchaseOrderId, AdjustmentReasonId, BatchNumber, PackagingLocationId, ReturnToLocation, Exported FROM [dbo].[TransPackagingMaterialInventory]"
    End Function

    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        'Retrieve the data from the Current record into the dictionary object ready for Serializing to Caller
        Get
            Return DataRowToRecordData(Me.mDataRow)
        End Get

        'The RecordData property is used by the Web Service Caller To Update a row with the Data from 
        'the local client This RecordDate Property must then update the data in table from the Property
        'Collection posted from the Client System.
        Set(ByVal value As Dictionary(Of Object, Object))
            ' With no current row, NewData supplies one first, so fields missing from the
            ' dictionary keep the column defaults.
            If mDataRow Is Nothing Then NewData()
            RecordDataToDataRow(value, Me.mDataRow)
            ' OldId is taken from the posted key, so the UPDATE's WHERE clause and the row-version
            ' check both target the row the client sent.
            OldId = ID
            ' A posted key of 0 makes the next SaveRecord an INSERT. Any other key makes it an
            ' UPDATE of the row identified by OldId.
            mbIsNew = (mDataRow("TransPackagingMaterialInventoryId") = 0)
            ' The deleted flag is recomputed from the posted DeletedDate, since
            ' RecordDataToDataRow writes the row directly and bypasses the DeletedDate setter.
            RecordIsDeleted = DeletedDate <> Constants.EmptyDateValue
            'Disclaimer : This does not ensure a 100% duplicate record. 
            'Use 'AddNew' in conjunction with 'RecordData' to avoid duplicates
        End Set
    End Property


    Protected Overrides Sub mDataTableInit()

        mDataTable = New DataTable

        With mDataTable
            ' The column set and types must match the SELECT lists and FieldNames.ToArray.
            ' OpenRecordByDataRow and InitDataRow copy values by these names.
            .Columns.Add(New DataColumn("TransPackagingMaterialInventoryId", GetType(Integer)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn(DISPLAY_FIELDNAME, GetType(Integer)) With {.DefaultValue = 0})

            .Columns.Add(New DataColumn("PackagingMaterialInventoryId", GetType(Integer)) With {.DefaultValue = 0})
            ' Most foreign keys default to -1, the value the navigation properties read as a blank
            ' record. TransHeaderId and PackagingMaterialInventoryId default to 0 instead, and
            ' ValidateRecord tests each key only against 0.
            .Columns.Add(New DataColumn("FacilityId", GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn("PackagingMaterialId", GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn("AvailableStock", GetType(Decimal)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn("InUse", GetType(Decimal)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn("DeletedDate", GetType(DateTime)) With {.DefaultValue = Constants.EmptyDateValue})
            ' There is no default, so this column is DBNull until AddNew sets it; the
            ' CreatedDateTime getter returns Nothing in that case.
            .Columns.Add(New DataColumn("CreatedDateTime", GetType(DateTime)))
            ' A new row has no row version. The INSERT never sends one, because the parameter is
            ' output only on insert.
            .Columns.Add(New DataColumn("ConcurTimeStamp", GetType(Byte())) With {.DefaultValue = Nothing})
            .Columns.Add(New DataColumn("Reference", GetType(String)) With {.DefaultValue = ""})
            .Columns.Add(New DataColumn("CostPrice", GetType(Decimal)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn("InvoiceChargeRate", GetType(Decimal)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn("CurrentAvailableStock", GetType(Decimal)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn("CurrentInUseStock", GetType(Decimal)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn("PackagingPurchaseOrderId", GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn("AdjustmentReasonId", GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn("BatchNumber", GetType(String)) With {.DefaultValue = ""})
            .Columns.Add(New DataColumn("PackagingLocationId", GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn("ReturnToLocation", GetType(Boolean)) With {.DefaultValue = False})
            .Columns.Add(New DataColumn("Exported", GetType(Boolean)) With {.DefaultValue = False})

        End With

    End Sub



    Public Overrides Sub AddNew()
        ' Set mode to NEW
        mbIsNew = True
        OldId = 0
        'Deal with deleted records  - RecordIsDeleted flag not used in this class
        RecordIsDeleted = False
        'Set up a new DataRow
        mDataRow = CreateDataRow()
        'Default Values & Code to Initialise data
        mDataRow("CreatedDateTime") = Date.Now
        mDataRow("DeletedDate") = Constants.EmptyDateValue

    End Sub

    ''' <summary>
    ''' Sets the Data for a New Record copied from an existing. This Clones the Existing data into a New Record
    ''' Changes mbIsNew to True And Sets the OldId = 0 
    ''' 
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub Clone()
        ' Only the key and the save mode are reset. Every other field is kept, including
        ' ConcurTimeStamp and CreatedDateTime, and the next SaveRecord inserts the copy as a new
        ' row.
        mbIsNew = True
        OldId = 0
        'Default Values & Code to Initialise data
        mDataRow("TransPackagingMaterialInventoryId") = 0
    End Sub

    ''' <summary>
    ''' Checks if a record exists that meets the criteria passed in the Filter Arguments
    ''' </summary>
    ''' <param name="filterArgs">Filter Arguments that contains the Filters used to test if record exists</param>
    ''' <returns>TRUE if record exists, FALSE otherwise</returns>
    ''' <remarks></remarks>
    Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Checks if a record exists with the Primary Key equal to Id passed as the parameter
    ''' </summary>
    ''' <param name="value">Primary Key Value to Test If a record exists</param>
    ''' <returns>TRUE if Record Exists, FALSE otherwise</returns>
    ''' <remarks></remarks>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' A DBNull key always returns False without a query; any other value must convert with
        ' CInt.
        If IsDBNull(value) Then Return False
        Dim f As New FilterArguments
        With f
            ' Clearing the filter first leaves the Id as the only condition on the lookup.
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        Return Me.RecordExists(f)
    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' A fresh instance's table provides a row holding every column default; InitDataRow then
        ' resets dataRow's fields named in FieldNames to those defaults.
        Dim newRow As DataRow = (New TransPackagingMaterialInventory(mSysArgs, mDbTransaction)).mDataTable.NewRow()
        InitDataRow(dataRow, newRow, FieldNames.ToArray)
    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    ''' <summary>
    ''' Returns a List Of String containing the Filed/Column Names
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    ''' <summary>
    ''' Opens a record where the Id/Primary key has been specified
    ''' </summary>
    ''' <param name="value">Primary Key Value to Open</param>
    ''' <remarks></remarks>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' CInt turns Nothing into 0, so both 0 and Nothing fail here without a query. A value that
        ' cannot be converted throws InvalidCastException instead.
        If CInt(value) = 0 Then
            Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Fail, "Unable to open record where Id has not been specified.")
        End If
        Dim f As New FilterArguments
        With f
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        Return Me.OpenRecordByFilterArguments(f)
    End Function

    ''' <summary>
    ''' Attempts to open a record in a class using the Primary FilterArguments passed to the routine. If a unique record is Not Opened
    ''' an error will be reported In the result.ErrorMessage
    ''' </summary>
    ''' <param name="filterArgs">Filters to apply to the Sql when opening the record</param>
    ''' <returns>Result that tests true If the record has been opened successfully.</returns>
    ''' <remarks>Use this method when opening records via filters To ensure only a single record is opened in The class</remarks>
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Save the Class Details
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult
        ' The parameterless overload always broadcasts events on success.
        Return SaveRecord(True)
    End Function

    ''' <summary>
    ''' Save the Class Details but ability to supress Any Broadcasting of Events
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

        Dim res As New MethodResult
        Dim action As IObjectEvents.zalbeRexAction

        If mbIsNew Then
            action = IObjectEvents.zalbeRexAction.NewRecord
        Else
            action = IObjectEvents.zalbeRexAction.UpdateRecord
        End If


        Dim valErrors As List(Of IValidateRecordResult)
        ' Remote and server-call clients hand the whole save to DalvaVanProvider. The local
        ' validation, concurrency check, audit and key copy-back below run only in the
        ' direct-database branch.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RemoteServerAsServer, ISystemArguments.ClientTypeIndex.LocalClientSERVERCALLS
                Dim resultstatus As New MethodResult
                ' In this branch the event is broadcast only when the provider reports success,
                ' and only if broadCastEvents is set.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, resultstatus.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(action, Me.ID)
                    End If
                    resultstatus.Result = IMethodResult.MethodResultStatus.Pass
                Else
                    resultstatus.Result = IMethodResult.MethodResultStatus.Failed_Save_Error
                End If
                Return resultstatus

            Case Else
                'Validate Record Before Saving changes.
                ReOpenRequired = False
                'Check to see if the ConcurTimeStamp Is the same as the Record Being updated,
                'if a change has been detected, it means that this record has been update by another user or thread since it was opened/read here
                valErrors = ValidateRecord()

                ' This adds the database row-version check to the field errors. Any entry, field
                ' or concurrency, stops the save before a command is built.
                ValidateRecordUsingDatabase(valErrors)

                If valErrors.Count > 0 Then
                    Return New MethodResult(valErrors)
                End If

                ' Validation and the row-version check run before this test, so an unchanged but
                ' stale record still returns the concurrency error. An unchanged current record
                ' returns Pass with no SQL, no audit and no broadcast.
                If Not HasChanges Then Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Pass)

                Try
                    'Create The Command
                    Dim cmd As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                    '*** Execute the Command
                    If ExecuteNonQuery(mSysArgs, mDbTransaction, cmd) = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Fail_UpdatedConcurrently)
                    End If

                    'Copy Return Values to local Object
                    If mbIsNew Then mDataRow("TransPackagingMaterialInventoryId") = CInt(mDb.GetParameterValue(cmd, "ReturnId"))
                    ' The test is on a string literal and always passes, so the new row version is
                    ' always copied into mDataRow. The next update sends this value as
                    ' @ConcurTimeStamp; skipping the copy would make every later save of this
                    ' object fail the concurrency check.
                    If "ConcurTimeStamp".Length > 0 Then mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(cmd, "ConcurTimeStamp")

                    ' The audit runs before AcceptChanges, while mDataRow still holds both its
                    ' original and its current values.
                    SaveRecordAudit(action)
                    ' After AcceptChanges the row has no pending changes. A second SaveRecord with
                    ' no edits then returns Pass at the HasChanges test without touching the
                    ' database.
                    Me.mDataRow.AcceptChanges() 'Will set the mRowOriginal values to be EQUAL to the current mDataRow Value


                    If broadCastEvents Then Broadcast(action, ID)

                    'Set OldId to equal Id, in case the Primary Key has changed,
                    'this ensures the Old record gets updated in SaveRecord not a New one being Created
                    OldId = ID
                    mbIsNew = False
                    res.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Pass

                Catch ex As Exception
                    res = New MethodResult("Error Saving Trans Packaging Material Inventory", ex)
                End Try

                Return res

        End Select
    End Function 'Save 

    ''' <summary>
    ''' Saves the Checked List 
    ''' </summary>
    ''' <param name="datObject">the Data Object Saving</param>
    ''' <param name="parentObjectTypeName">The Table Name of the Parent Object</param>
    ''' <param name="parentId">The ID of the Parent Object record to SaveRecord</param>
    ''' <param name="checkedValues">The Data that is Checked</param>
    ''' <param name="unCheckedValues">The Data that is Not Checked</param>
    ''' <param name="optionalArgument">Optional Arugument for Special Cases</param>
    Public Overrides Function SaveCheckedListData(datObject As Torvovia.Interfaces.IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues As Object(), unCheckedValues As Object(), optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RemoteServerAsServer, ISystemArguments.ClientTypeIndex.LocalClientSERVERCALLS
                Dim res As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, res.ErrorMessage) Then
                    res.Result = IMethodResult.MethodResultStatus.Pass
                Else
                    res.Result = IMethodResult.MethodResultStatus.Failed_Save_Error
                End If
                Return res

            Case Else
                ' Remote and server-call clients hand the whole checked-list update to
                ' DalvaVanProvider; the branch below works directly on the database.
                Dim myLocalDataObject As TransPackagingMaterialInventory
                Dim parentKey As Integer = CInt(parentId)
                Dim filterArgs As New FilterArguments
                With filterArgs
                    '------------------------------------------------------------------------------------
                    'Ensure that all the Checked Items are Present
                    '------------------------------------------------------------------------------------
                    'Ensure All Checked Items exist. If not add a record.
                    For n As Integer = 0 To checkedValues.Length - 1
                        Dim refId As Integer = CInt(checkedValues(n))
                        .ClearFilterParameters()
                        .TransHeaderId("=") = parentKey
                        .PackagingMaterialInventoryId("=") = refId
                        If Not RecordExists(filterArgs) Then
                            'If record does not exists then create a new record
                            AddNew()
                            TransHeaderId = parentKey
                            PackagingMaterialInventoryId = refId

                            Dim result As IMethodResult
                            result = Me.SaveRecord(False)
                            ' The first failed save is returned at once; rows already saved in
                            ' earlier iterations stay saved unless a surrounding transaction rolls
                            ' them back.
                            If result.Result <> IMethodResult.MethodResultStatus.Pass Then
                                Return result
                            End If
                        End If

                    Next

                    '------------------------------------------------------------------------------------
                    'Delete any items there were unchecked
                    '------------------------------------------------------------------------------------
                    'Delete any record that has been unchecked
                    For n As Integer = 0 To unCheckedValues.Length - 1
                        Dim refId As Integer = CInt(unCheckedValues(n))
                        .ClearFilterParameters()
                        .TransHeaderId("=") = parentKey
                        .PackagingMaterialInventoryId("=") = refId
                        If RecordExists(filterArgs) Then
                            ' EnforceDelete is set on this object and stays set after the method
                            ' returns, so later deletes through this instance are enforced too.
                            Me.EnforceDelete = True
                            Dim result As IMethodResult
                            result = Me.DeleteRecordsByFilterArguments(filterArgs, False, False)
                            If result.Result <> IMethodResult.MethodResultStatus.Pass Then
                                Return result
                            End If
                        End If
                    Next
                End With
                Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Pass)
        End Select
    End Function


    ''' <summary>
    ''' Tests If the current class data Is different to that stored the database object.
    ''' </summary>
    ''' <value>Boolean</value>
    ''' <returns>TRUE if the current Object Data has been modified, FALSE otherwise</returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' Creates the Save Record Command to Save Data Table to the Database for the Calling Class. Override this method to add
    ''' features Like adding the SelectID.
    ''' 
    ''' </summary>
    ''' <param name="myDb">Active Commands Database Object</param>
    ''' <param name="bIsInsert">True if Record on Database Is Being Created</param>
    ''' <returns>An initialised Database command</returns>
    ''' <remarks>Allows creation Of the primary Insert/Update Stored Procedures Or Sql Statement . Override to customise Commands</remarks>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand

        'Declare Output Command Object from Db.
        Dim myCommand As System.Data.Common.DbCommand

        ' The choice uses mbIsNew rather than bIsInsert; SaveRecord passes the same value for
        ' both.
        If mbIsNew Then
            '--------------------------------------------------------------------
            'Create Insert Command for Database here...
            '--------------------------------------------------------------------
            myCommand = CreateInsertDbCommand(myDb)

        Else
            '--------------------------------------------------------------------
            'Create Update Command for Database here...
            '--------------------------------------------------------------------
            myCommand = CreateUpdateDbCommand(myDb)

        End If

        ' Based on the populated Database Command, Add Parameters relating to each Column on the Database Table
        SaveRecordDbCommandCreateAddParameters(myDb, myCommand, bIsInsert)

        Return myCommand

    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sqlInsertStatement As New System.Text.StringBuilder
        ' These columns must line up one-for-one with the VALUES list below and with the
        ' parameters added in SaveRecordDbCommandCreateAddParameters. The key, CreatedDateTime and
        ' ConcurTimeStamp are left for the server to set.
        sqlInsertStatement.Append("INSERT INTO [dbo].[TransPackagingMaterialInventory](")
        sqlInsertStatement.Append(DISPLAY_FIELDNAME)
        sqlInsertStatement.Append(", PackagingMaterialInventoryId")
        sqlInsertStatement.Append(", FacilityId")
        sqlInsertStatement.Append(", PackagingMaterialId")
        sqlInsertStatement.Append(", AvailableStock")
        sqlInsertStatement.Append(", InUse")
        sqlInsertStatement.Append(", DeletedDate")
        sqlInsertStatement.Append(", Reference")
        sqlInsertStatement.Append(", CostPrice")
        sqlInsertStatement.Append(", InvoiceChargeRate")
        sqlInsertStatement.Append(", CurrentAvailableStock")
        sqlInsertStatement.Append(", CurrentInUseStock")
        sqlInsertStatement.Append(", PackagingPurchaseOrderId")
        sqlInsertStatement.Append(", AdjustmentReasonId")
        sqlInsertStatement.Append(", BatchNumber")
        sqlInsertStatement.Append(", PackagingLocationId")
        sqlInsertStatement.Append(", ReturnToLocation")
        sqlInsertStatement.Append(", Exported")
        sqlInsertStatement.Append(") VALUES(")
        ' The parameter name is hard-coded, while the parameter itself is added under
        ' DISPLAY_FIELDNAME. The two must stay equal.
        sqlInsertStatement.Append(" @TransHeaderId")
        sqlInsertStatement.Append(", @PackagingMaterialInventoryId")
        sqlInsertStatement.Append(", @FacilityId")
        sqlInsertStatement.Append(", @PackagingMaterialId")
        sqlInsertStatement.Append(", @AvailableStock")
        sqlInsertStatement.Append(", @InUse")
        sqlInsertStatement.Append(", @DeletedDate")
        sqlInsertStatement.Append(", @Reference")
        sqlInsertStatement.Append(", @CostPrice")
        sqlInsertStatement.Append(", @InvoiceChargeRate")
        sqlInsertStatement.Append(", @CurrentAvailableStock")
        sqlInsertStatement.Append(", @CurrentInUseStock")
        sqlInsertStatement.Append(", @PackagingPurchaseOrderId")
        sqlInsertStatement.Append(", @AdjustmentReasonId")
        sqlInsertStatement.Append(", @BatchNumber")
        sqlInsertStatement.Append(", @PackagingLocationId")
        sqlInsertStatement.Append(", @ReturnToLocation")
        sqlInsertStatement.Append(", @Exported")
        ' SCOPE_IDENTITY returns the identity generated in this batch's scope, so inserts made by
        ' triggers on other tables do not leak into ReturnId. The same SELECT reads back the row
        ' version the server assigned, which the next update will compare against.
        sqlInsertStatement.Append("); " & _
                      "SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[TransPackagingMaterialInventory] WHERE TransPackagingMaterialInventoryId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sqlInsertStatement.ToString)
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sqlUpdateStatement As New Text.StringBuilder
        sqlUpdateStatement.Append("UPDATE [dbo].[TransPackagingMaterialInventory] SET ")
        ' The SET list comes from the base class. The WHERE clause and the trailing SELECT below
        ' depend on @WhereId and @ConcurTimeStamp, which are added separately.
        sqlUpdateStatement.Append(SaveRecordUpdateSQLGet)
        ' The WHERE clause is the concurrency check. If another session has saved this row since
        ' it was read, its ConcurTimeStamp no longer matches, the UPDATE touches zero rows, and
        ' SaveRecord reports Fail_UpdatedConcurrently. Both conditions must stay in the clause for
        ' that count to mean anything.
        sqlUpdateStatement.Append(" WHERE TransPackagingMaterialInventoryId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sqlUpdateStatement.Append("; " & _
                      "SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[TransPackagingMaterialInventory] WHERE TransPackagingMaterialInventoryId=@WhereId")

        Dim myCommand As System.Data.Common.DbCommand
        myCommand = myDb.GetSqlStringCommand(sqlUpdateStatement.ToString)
        ' WhereId is taken from OldId, not ID. The UPDATE therefore targets the row that was
        ' originally read even if the key in mDataRow has since been changed. OldId must be set
        ' before SaveRecord runs an update; OpenRecord and the RecordData setter are the places
        ' that set it.
        myDb.AddInParameter(myCommand, "WhereId", DbType.Int32, OldId)
        Return myCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)

        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, TransHeaderId)
        myDb.AddInParameter(myDbCommand, "PackagingMaterialInventoryId", DbType.Int32, PackagingMaterialInventoryId)
        myDb.AddInParameter(myDbCommand, "FacilityId", DbType.Int32, FacilityId)
        myDb.AddInParameter(myDbCommand, "PackagingMaterialId", DbType.Int32, PackagingMaterialId)
        myDb.AddInParameter(myDbCommand, "AvailableStock", DbType.Decimal, AvailableStock)
        myDb.AddInParameter(myDbCommand, "InUse", DbType.Decimal, InUse)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, "Reference", DbType.String, Reference)
        myDb.AddInParameter(myDbCommand, "CostPrice", DbType.Decimal, CostPrice)
        myDb.AddInParameter(myDbCommand, "InvoiceChargeRate", DbType.Decimal, InvoiceChargeRate)
        myDb.AddInParameter(myDbCommand, "CurrentAvailableStock", DbType.Decimal, CurrentAvailableStock)
        myDb.AddInParameter(myDbCommand, "CurrentInUseStock", DbType.Decimal, CurrentInUseStock)
        myDb.AddInParameter(myDbCommand, "PackagingPurchaseOrderId", DbType.Int32, PackagingPurchaseOrderId)
        myDb.AddInParameter(myDbCommand, "AdjustmentReasonId", DbType.Int32, AdjustmentReasonId)
        myDb.AddInParameter(myDbCommand, "BatchNumber", DbType.String, BatchNumber)
        myDb.AddInParameter(myDbCommand, "PackagingLocationId", DbType.Int32, PackagingLocationId)
        myDb.AddInParameter(myDbCommand, "ReturnToLocation", DbType.Boolean, ReturnToLocation)
        myDb.AddInParameter(myDbCommand, "Exported", DbType.Boolean, Exported)

        '########################################################################################################
        '### Following section is auto Generated. Sets the Binary TimeStamp to concurrency Checking
        '### Binary(8) equiv SqlDbtype.Timestamp
        '### Binary(14) equiv SqlDbType.Binary(14)
        '########################################################################################################
        With CType(myDbCommand, System.Data.SqlClient.SqlCommand)
            ' One parameter does two jobs. On an update it carries the row version read earlier
            ' into the WHERE comparison, and the trailing SELECT then overwrites it with the
            ' version the server just wrote. Its size must hold the whole column value, or the
            ' comparison and the value copied back will be cut short.
            Dim cts As System.Data.SqlClient.SqlParameter = .Parameters.Add(New System.Data.SqlClient.SqlParameter("@ConcurTimeStamp", System.Data.SqlDbType.Binary, 14))
            ' The insert and update paths must agree with SaveRecordDbCommandCreate. SaveRecord
            ' passes mbIsNew both as the command choice and as bIsInsert, so the INSERT gets an
            ' output-only row version and the UPDATE gets an input/output one.
            If bIsInsert Then
                'We Don't supply the ConcurTimeStamp value because it's handled by the SQL Server
                cts.Direction = ParameterDirection.Output
            Else
                cts.Direction = ParameterDirection.InputOutput
                'We do pass a Timestamp value for comparing
                cts.Value = ConcurTimeStamp
            End If
        End With
        ' On insert this receives SCOPE_IDENTITY(); on update it receives @WhereId.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

#End Region 'New Record Instruction Block

#Region "Validate Record"


    ''' <summary>
    ''' Test if the data the data passes validation and ready to be written to file.
    ''' 
    ''' </summary>
    ''' <value>Boolean</value>
    ''' <returns>TRUE if the Data passes Validation requirements.</returns>
    ''' <remarks></remarks>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim result As New List(Of IValidateRecordResult)

        ' Each foreign key is rejected only when it is 0, and every failure is collected, so one
        ' call reports all missing fields.
        If TransHeaderId = 0 Then
            result.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Trans Header must be specified."))
        End If

        If PackagingMaterialInventoryId = 0 Then
            result.Add(New ValidateRecordResult("PackagingMaterialInventoryId", "Packaging Material Inventory must be specified."))
        End If

        If FacilityId = 0 Then
            result.Add(New ValidateRecordResult("FacilityId", "Facility must be specified."))
        End If

        If PackagingMaterialId = 0 Then
            result.Add(New ValidateRecordResult("PackagingMaterialId", "Packaging Material must be specified."))
        End If

        If PackagingPurchaseOrderId = 0 Then
            result.Add(New ValidateRecordResult("PackagingPurchaseOrderId", "Packaging Purchase Order must be specified."))
        End If

        If AdjustmentReasonId = 0 Then
            result.Add(New ValidateRecordResult("AdjustmentReasonId", "Adjustment Reason must be specified."))
        End If

        If PackagingLocationId = 0 Then
            result.Add(New ValidateRecordResult("PackagingLocationId", "Packaging Location must be specified."))
        End If

        Return result
    End Function

    ''' <summary>
    ''' Overridable so that a derived class can add further database checks to the same error list.
    ''' Any entry added here blocks the save in SaveRecord.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

        'check to see if the ConcurTimeStamp row has Changed because it has been updated by another session of the application
        If IsTimeStampCurrent() = False Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If

    End Sub

    ''' <summary>
    ''' The literal test never returns early, so a row-version query always runs. It looks the row
    ''' up by OldId, the key it was read with, paired with the row version held in mDataRow.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then Return True

        Dim f As New FilterArguments
        With f
            .ClearFilterParameters()
            .Id("=") = OldId
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With
        Return MyBase.IsTimeStampCurrent(f)
    End Function

#End Region

#Region "Delete Record Items"

    ''' <summary>
    ''' Delete Record identified by the Primary Key value passed to the routine, returning result if successful or not.
    ''' </summary>
    ''' <param name="value">Primary Key Value To Delete</param>
    ''' <param name="ignoreWarnings">Allows Delete even though Warning Message Is produced by DeleteRecordOK</param>
    ''' <returns>Result Object With Error Or Warning, if any, encountered during processing</returns>
    ''' <remarks></remarks>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        'Test if Value being deleted is 0, if so then Error as the record doesn't exist.
        If value.Equals(0) Then
            Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Fail, "Unable to delete " & ClassNameAsWords & " & record where TransPackagingMaterialInventoryId has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RemoteServerAsServer, ISystemArguments.ClientTypeIndex.LocalClientSERVERCALLS
                Dim resultStatus As New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, resultStatus.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.DeleteRecord, value)
                    End If
                    resultStatus.Result = IMethodResult.MethodResultStatus.Pass
                Else
                    resultStatus.Result = IMethodResult.MethodResultStatus.Failed_Save_Error
                End If
                Return resultStatus

            Case Else
                ' The record is opened first so that its current data is loaded into this object
                ' for the checks, the audit and the broadcast that follow.
                Try
                    'Opens the Record so that it's data can be Broadcast after deletion
                    Dim result = OpenRecord(value)
                    'Check if record is already deleted and ignore as per DeletedDate field
                    If result.Result = IMethodResult.MethodResultStatus.Pass AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                        Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Pass)
                    End If
                    If result.Result <> IMethodResult.MethodResultStatus.Pass Then Return result

                    result = DeleteRecordOK(value, True)
                    If result.Result <> IMethodResult.MethodResultStatus.Pass Then Return result

                    'Delete any 'Child' relationship Data for this Object here
                    result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If result.Result <> IMethodResult.MethodResultStatus.Pass Then Return result

                    'Delete Related Links for this Object here
                    Dim fa As New FilterArguments
                    With fa
                        .ClearFilterParameters()
                        .Id("=") = CInt(value)
                    End With
                    ' The delete command is built from a filter holding only this Id.
                    ' CreateDeleteDbCommand decides whether that is a soft or hard delete; this
                    ' class sets UsesDeletedDate in NewCommon.
                    Using cmd = CreateDeleteDbCommand(fa)
                        ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
                    End Using
                    ' The flag is set only after the command has run without an exception. The
                    ' audit and the broadcast follow it.
                    RecordIsDeleted = True
                    'Delete the record entry from the database
                    DeleteRecordAudit()

                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.DeleteRecord, value)
                    End If

                    Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Pass)

                Catch ex As System.Data.SqlClient.SqlException
                    ' An SqlException with this Number is turned into the foreign-key
                    ' constraint message. Any other SqlException returns the generic deletion text
                    ' with the server message appended.
                    If ex.Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New MethodResult("Error Deleting 'Trans Packaging Material Inventory' Record: " & ex.Message, ex)
                    End If
                Catch ex As Exception
                    Return New MethodResult("Error Deleting 'Trans Packaging Material Inventory' Record: " & ex.Message, ex)
                End Try

        End Select

    End Function

    ''' <summary>
    ''' Checks whether It Is OK To delete a Record identified by the Primary Key value passed To the routine. 
    ''' This routine will test To see If relationship records need to be deleted before the parent record.
    ''' </summary>
    ''' <param name="value">
    ''' Primary Key Value To Test If delete Is OK
    ''' </param>
    ''' <param name="ignoreWarnings">
    ''' TRUE if any warnings should be ignored
    ''' </param>
    ''' <returns>
    ''' Result Object With Error message If An error is encountered during processing, 
    ''' With Warning message containing message where record Is OK to be deleted but the User Is Warned that this relationship 
    ''' record will be deleted as well.
    ''' </returns>
    ''' <remarks>
    ''' Override this method in the main DataObject Class file to disable/change this check
    ''' </remarks>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

        Dim res As New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Fail)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RemoteServerAsServer, ISystemArguments.ClientTypeIndex.LocalClientSERVERCALLS
                ' In the remote branch the provider fills both the error and the warning text
                ' through the ByRef arguments of res.
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, res.ErrorMessage, res.WarningMessage, ignoreWarnings) Then
                    res.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Pass
                Else
                    res.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Fail
                End If
                Return res


            Case Else
                'Test If record Is opened.
                Dim objName As String = ClassNameAsWords

                'Check if record is valid or warning has been flagged
                If Len(res.ErrorMessage) > 0 Then
                    Return res
                ElseIf ignoreWarnings Then
                    Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Pass)
                ElseIf Len(res.WarningMessage) > 0 Then
                    Return res
                Else
                    res.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Pass
                End If
                'return the methods result status and report
                Return res
        End Select

    End Function

    ''' <summary>
    ''' Delete Trans Packaging Material Inventory Records identified by the Foreign Key value passed to the routine returning result if successful or not.
    ''' </summary>
    ''' <param name="ids">Primary Key Array Value To Delete</param>
    ''' <returns>Result Object With Error Or Warning, if any, encountered during processing</returns>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' The helper instance is built from mSysArgs alone, unlike the other helper instances in
        ' this class, which also take mDbTransaction.
        Return MyBase.DeleteRecordsByIds(New TransPackagingMaterialInventory(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' No filter is cleared here, so the delete reaches every row the constructor's default
        ' DeletedDate parameter admits. EnforceDelete is not consulted on this path.
        Dim filterArgs As New FilterArguments
        Return Me.DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' Delete Child Data identified by the Primary Key value passed to the routine, returning result if successful or not.
    ''' </summary>
    ''' <param name="value">Primary Key Value of the Parent Record To Delete</param>
    ''' <returns>Result Object With Error Or Warning, if any, encountered during processing</returns>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try

            'The only time this routine should be updated is where the database engine does not allow the cascade deleting of
            'relationship data and the child data needs to be deleted in code.

            'Return new MethodResult
            Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Pass)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Trans Packaging Material Inventory", ex)
        End Try

    End Function
#End Region


#Region "Delete Record Items"
    'With Enforced Relationships the Delete IS enforced depending on the relationship type

    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim f As New FilterArguments
        ' Filters are cleared only when EnforceDelete is set. Without it, the DeletedDate
        ' parameter added by the FilterArguments constructor stays on the filter passed to
        ' DeleteRecordsByFilterArguments.
        If EnforceDelete Then f.ClearFilterParameters()
        Return f
    End Function

    '--- BEGIN Enforced Deletes for Forward Relationship Many 1
    Public Function DeleteRecordsByTransHeaderId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim f As FilterArguments = GetDeleteFilterArguments()
        f.TransHeaderId("=") = value
        Return DeleteRecordsByFilterArguments(f, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByPackagingMaterialInventoryId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim f As FilterArguments = GetDeleteFilterArguments()
        f.PackagingMaterialInventoryId("=") = value
        Return DeleteRecordsByFilterArguments(f, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByFacilityId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim f As FilterArguments = GetDeleteFilterArguments()
        f.FacilityId("=") = value
        Return DeleteRecordsByFilterArguments(f, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByPackagingMaterialId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim f As FilterArguments = GetDeleteFilterArguments()
        f.PackagingMaterialId("=") = value
        Return DeleteRecordsByFilterArguments(f, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByPackagingPurchaseOrderId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim f As FilterArguments = GetDeleteFilterArguments()
        f.PackagingPurchaseOrderId("=") = value
        Return DeleteRecordsByFilterArguments(f, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByAdjustmentReasonId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim f As FilterArguments = GetDeleteFilterArguments()
        f.AdjustmentReasonId("=") = value
        Return DeleteRecordsByFilterArguments(f, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByPackagingLocationId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim f As FilterArguments = GetDeleteFilterArguments()
        f.PackagingLocationId("=") = value
        Return DeleteRecordsByFilterArguments(f, bBroadCastEvents, bIgnoreWarnings)
    End Function

#End Region


#Region "Reactivate Record Items"

    ''' <summary>
    ''' Re-Activates the Record by clearing the DeletedDate
    ''' </summary>
    ''' <param name="value">Primary Key Value To Activate</param>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        ' The test is on a literal and is never true, so the reactivation branch always runs.
        If "DeletedDate".Length = 0 Then
            '##################################################################################################
            '### This table has No Deleted Date Field - Does not Support Soft Deletes. 
            '##################################################################################################
        Else
            'Re-Activate the record, by re-setting the Deleted Control Field to a Non-Deleted Value Ie Default/Empty
            Dim obj As New TransPackagingMaterialInventory(mSysArgs, mDbTransaction)
            Dim result As IMethodResult = obj.OpenRecord(value)
            If result.Result <> IMethodResult.MethodResultStatus.Pass Then Throw New System.InvalidOperationException(result.ErrorMessage)

            'Store the old Deleted date in case we need to cascade this to child records
            Dim originalDeletedDate As Date = obj.DeletedDate.AddMinutes(-1)

            ' Setting the empty date through the property also clears RecordIsDeleted on obj
            ' before it is saved.
            obj.DeletedDate = Constants.EmptyDateValue
            ' SaveRecord() broadcasts by default, and it goes through the normal concurrency check
            ' against the row version just read. A failure is thrown as InvalidOperationException
            ' rather than returned.
            result = obj.SaveRecord()
            If result.Result <> IMethodResult.MethodResultStatus.Pass Then Throw New System.InvalidOperationException(result.ErrorMessage)

            ReActivateChildRecords(value, originalDeletedDate)

        End If
    End Sub

    ''' <summary>
    ''' Re-Activates the Child Records of the parent record by clearing the DeletedDate of the Children
    ''' The Child Record DeletedDate will be set to the DeletedData passed to this routine.
    ''' This routine should only be called by the ReActivate Routine of the Parent Object.
    ''' </summary>
    ''' <param name="value">Primary Key Value of the Parent record being activated</param>
    ''' <param name="originalDeletedDate">The original deleted date</param>
    ''' <remarks>This routine shouldn't be called outside of it's related 'Parent class' - use 
    ''' ReActivateRecord in the 'Parent' class to ensure that this method is called through 
    ''' the ReActivateRecord method.</remarks>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As DateTime)
        'This object has no child records to reactivate.
    End Sub
#End Region '===============================
#Region "List Items"
    Public Function ListByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of TransPackagingMaterialInventory)
        Dim colObjects As New List(Of TransPackagingMaterialInventory)
        Dim sqlFields As String = "SELECT  TransPackagingMaterialInventoryId, TransHeaderId, PackagingMaterialInventoryId, FacilityId, PackagingMaterialId, AvailableStock, InUse, DeletedDate, CreatedDateTime, ConcurTimeStamp, Reference, CostPrice, InvoiceChargeRate, CurrentAvailableStock, CurrentInUseStock, PackagingPurchaseOrderId, AdjustmentReasonId, BatchNumber, PackagingLocationId, ReturnToLocation, Exported FROM [dbo].[TransPackagingMaterialInventory]"
        Dim sqlOrderBy As String = String.Empty
        Dim datFrom As DataTable
        Dim obj As TransPackagingMaterialInventory

        ' No ORDER BY is given, so SQL Server returns the rows in no guaranteed order.
        Using cmd = CreateCommand(mDb, mDbTransaction, filterArgs, sqlFields, sqlOrderBy)
            datFrom = ExecuteDataTable(mSysArgs, mDbTransaction, cmd)

        End Using
        For Each dat As DataRow In datFrom.Rows
            obj = New TransPackagingMaterialInventory(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(dat)
            colObjects.Add(obj)
        Next
        Return colObjects
    End Function


    ''' <summary>
    ''' Returns a Linq Query for this object
    ''' </summary>
    ''' <returns>Linq Query of TransPackagingMaterialInventory Object</returns>
    ''' <remarks>This can be used in the Selection Criteria</remarks>
    Public Overloads Function TransPackagingMaterialInventorys() As System.Linq.IQueryable(Of TransPackagingMaterialInventory)
        Return TransPackagingMaterialInventorys(New FilterArguments)
    End Function

    ''' <summary>
    ''' Returns a Linq Query for this object
    ''' </summary>
    ''' <returns>Linq Query of TransPackagingMaterialInventory Object</returns>
    ''' <remarks>This can be used in the Selection Criteria</remarks>
    Private Overloads Function TransPackagingMaterialInventorys(ByVal filterArgs As IFilterArguments) As System.Linq.IQueryable(Of TransPackagingMaterialInventory)
        Dim colObjects As New List(Of TransPackagingMaterialInventory)
        Dim sqlFields As String = "SELECT  TransPackagingMaterialInventoryId, TransHeaderId, PackagingMaterialInventoryId, FacilityId, PackagingMaterialId, AvailableStock, InUse, DeletedDate, CreatedDateTime, ConcurTimeStamp, Reference, CostPrice, InvoiceChargeRate, CurrentAvailableStock, CurrentInUseStock, PackagingPurchaseOrderId, AdjustmentReasonId, BatchNumber, PackagingLocationId, ReturnToLocation, Exported FROM [dbo].[TransPackagingMaterialInventory]"
        Dim sqlOrderBy As String = String.Empty
        Dim datFrom As DataTable
        Dim obj As TransPackagingMaterialInventory

        Using cmd = CreateCommand(mDb, mDbTransaction, filterArgs, sqlFields, sqlOrderBy)
            datFrom = ExecuteDataTable(mSysArgs, mDbTransaction, cmd)

        End Using
        For Each dat As DataRow In datFrom.Rows
            obj = New TransPackagingMaterialInventory(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(dat)
            colObjects.Add(obj)
        Next
        ' The rows are loaded in full before this returns. LINQ applied to the result runs in
        ' memory over those objects, not as SQL.
        Return colObjects.ToArray.AsQueryable
    End Function


    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' Performs a basic select to fetch the list data as a data table in Sql with the ArrayList Filtering from the filterArgs 
    ''' </summary>
    ''' <param name="filterArgs">The Arguments used to Filter data by</param>
    ''' <returns>Data Table containing the List Data</returns>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RemoteServerAsServer, ISystemArguments.ClientTypeIndex.LocalClientSERVERCALLS
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else
                'Performs a basic Select
                Dim sqlFields As String
                Dim sqlOrderBy As String
                Dim sqlGroupBy As String

                ' In VB, Select Case compares strings so that Nothing equals String.Empty, so a
                ' Nothing argument takes the default branch. Any other value throws
                ' NotImplementedException.
                Select Case filterArgs.OptionalStringArgument
                    Case String.Empty
                        ' Select a result set that will give the mimimum result set that will uniquely identify a record.
                        sqlFields = LIST_SQL
                        sqlOrderBy = LIST_SQL_ORDER_BY
                        sqlGroupBy = ""

                    Case Else
                        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")

                End Select

                Dim sqlWhere As String = CreateWhereFromArrayList(filterArgs)

                Using cmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sqlFields, sqlWhere, sqlOrderBy, sqlGroupBy)
                    Return ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
                End Using

        End Select
    End Function

    ''' <summary>
    ''' Returns the list Of Trans Packaging Material Inventory records As a DataTable for use In Combo Boxs
    ''' </summary>
    ''' <returns>The List As a DataTable</returns>
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' Returns the list Of Trans Packaging Material Inventory records As a DataTable for use In Combo Boxs with the filter matching the Filter Arguments.
    ''' </summary>
    ''' <param name="filterArgs">The Filtering to applied to the Data List Selection.</param>
    ''' <returns>The List As a DataTable</returns>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim orderBy, remainingFilterWhereSql, sqlFrom, sqlSelect As String
        ' As in ListAsDataTable, a Nothing argument matches String.Empty here, and every other
        ' value throws.
        Select Case filterArgs.OptionalStringArgument
            Case String.Empty
                remainingFilterWhereSql = ""
                orderBy = ""
                ' Select a result set that will give the mimimum result set that will uniquely identify a record.
                sqlSelect = "SELECT  [dbo].[TransPackagingMaterialInventory].TransPackagingMaterialInventoryId As [ID], [dbo].[TransHeader].Reference AS [Trans Header] FROM [dbo].[TransPackagingMaterialInventory]  LEFT OUTER JOIN [dbo].[TransHeader] ON [dbo].[TransPackagingMaterialInventory].TransHeaderId = [dbo].[TransHeader].TransHeaderId"
                orderBy = " ORDER BY dbo.TransHeader.Reference ASC"

            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")

        End Select

        remainingFilterWhereSql = CreateWhereFromArrayList(filterArgs)

        Return MyBase.FetchListForComboControl(filterArgs, sqlSelect, remainingFilterWhereSql, orderBy, sqlFrom)
    End Function


    ''' <summary>
    ''' Tests If the record Is unique For the Business Rules Defined In The Business Class
    ''' </summary>
    ''' <returns>TRUE if IsUnique Or False if record  Is NOT unique</returns>
    ''' <remarks>Used To Aid In Duplicating Records In Import Routines Or When Adding New Records
    ''' To prevent duplicates being created. 
    ''' </remarks>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        '### Add the Primary Key Field if all uniquness Test are on relationship fields or non primary key field
        Dim aryUniqueFields As String() = New String() {}
        aryUniqueFields = GetMappedFieldNames(aryUniqueFields)

        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, aryUniqueFields)

    End Function
#End Region '==================================
#Region "List with Sql Join Relationship Items for 1 To N, M To N, M To 1 and 1 To 1 for Inclusion into List via Javascript to Aid in List construction"


    ''' <summary>
    ''' Return List Data in the From of an SQL Join
    ''' Performs a basic dynamic select to fetch the list data plus all specified M To 1 relationship join data as a data table in Sql with 
    ''' the where Section Filtering from the filterArgs 
    ''' </summary>
    ''' <param name="filterArgs">The Arguments used to Filter data by</param>
    ''' <returns>Data Table containing the List Data</returns>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object

        Return FetchList(filterArgs, String.Empty)
    End Function


    ''' <summary>
    ''' Return List Data in the From of an SQL Join, With The Fields listed in sequence as shown
    ''' Performs a basic dynamic select to fetch the list data plus all specified M To 1 relationship join data as a data table in Sql with 
    ''' the where Section Filtering from the filterArgs 
    ''' </summary>
    ''' <param name="filterArgs">The Arguments used to Filter data by</param>
    ''' <param name="orderBySql">The order by Sql as a string of commar delimited list of fields to sort by. Can be left empty and will have no effect. Each firld can
    ''' be followed by ASC or DESC after the Field Name to indicate if the list is to be sorted in ascending or descending order.</param>
    ''' <returns>Data Table containing the List Data</returns>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object


        ' A missing filter becomes an empty FilterArguments, which still carries the constructor's
        ' default DeletedDate parameter.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments

        'Performs a basic Select
        Dim sqlFields As String
        Dim sqlFrom As String

        Select Case filterArgs.OptionalStringArgument
            Case String.Empty
                ' Select a result set that will give the mimimum result set that will uniquely identify a record.
                sqlFields = "SELECT [dbo].[TransPackagingMaterialInventory].TransPackagingMaterialInventoryId AS [ID], dbo.TransHeader.TransHeaderId, dbo.TransHeader.Reference AS [Trans Header], dbo.PackagingMaterialInventory.PackagingMaterialInventoryId, dbo.PackagingMaterialInventory.PackagingMaterialInventoryId AS [Packaging Material Inventory], dbo.Facility.FacilityId, dbo.Facility.FacilityDescription AS [Facility], dbo.PackagingMaterial.PackagingMaterialId, dbo.PackagingMaterial.PackagingMaterialDescription AS [Packaging Material], [dbo].[TransPackagingMaterialInventory].AvailableStock AS [Available Stock], [dbo].[TransPackagingMaterialInventory].InUse AS [In Use], [dbo].[TransPackagingMaterialInventory].DeletedDate AS [Deleted Date], [dbo].[TransPackagingMaterialInventory].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[TransPackagingMaterialInventory].Reference AS [Reference], [dbo].[TransPackagingMaterialInventory].CostPrice AS [Cost Price], [dbo].[TransPackagingMaterialInventory].InvoiceChargeRate AS [Invoice Charge Rate], [dbo].[TransPackagingMaterialInventory].CurrentAvailableStock AS [Current Available Stock], [dbo].[TransPackagingMaterialInventory].CurrentInUseStock AS [Current In Use Stock], dbo.PackagingPurchaseOrders.PackagingPurchaseOrderId, dbo.PackagingPurchaseOrders.PackagingPurchaseOrderDescription AS [Packaging Purchase Order], dbo.AdjustmentReason.AdjustmentReasonId, dbo.AdjustmentReason.AdjustmentReasonDescription AS [Adjustment Reason], [dbo].[TransPackagingMaterialInventory].BatchNumber AS [Batch Number], dbo.PackagingLocation.PackagingLocationId, dbo.PackagingLocation.PackagingLocationDescription AS [Packaging Location], [dbo].[TransPackagingMaterialInventory].ReturnToLocation AS [Return To Location], [dbo].[TransPackagingMaterialInventory].Exported AS [Exported] FROM [dbo].[TransPackagingMaterialInventory]  INNER JOIN dbo.TransHeader ON [dbo].[TransPackagingMaterialInventory].[TransHeaderId] = dbo.TransHeader.[TransHeaderId] INNER JOIN dbo.PackagingMaterialInventory ON [dbo].[TransPackagingMaterialInventory].[PackagingMaterialInventoryId] = dbo.PackagingMaterialInventory.[PackagingMaterialInventoryId] INNER JOIN dbo.Facility ON [dbo].[TransPackagingMaterialInventory].[FacilityId] = dbo.Facility.[FacilityId] INNER JOIN dbo.PackagingMaterial ON [dbo].[TransPackagingMaterialInventory].[PackagingMaterialId] = dbo.PackagingMaterial.[PackagingMaterialId] INNER JOIN dbo.PackagingPurchaseOrders ON [dbo].[TransPackagingMaterialInventory].[PackagingPurchaseOrderId] = dbo.PackagingPurchaseOrders.[PackagingPurchaseOrderId] INNER JOIN dbo.AdjustmentReason ON [dbo].[TransPackagingMaterialInventory].[AdjustmentReasonId] = dbo.AdjustmentReason.[AdjustmentReasonId] INNER JOIN dbo.PackagingLocation ON [dbo].[TransPackagingMaterialInventory].[PackagingLocationId] = dbo.PackagingLocation.[PackagingLocationId]"
                sqlFrom = ""

            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")

        End Select


        Dim sqlWhere As String = CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, sqlFields, sqlWhere, orderBySql, sqlFrom)
    End Function


    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RemoteServerAsServer, ISystemArguments.ClientTypeIndex.LocalClientSERVERCALLS
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else
                Select Case fetchName
                    ' No fetch names are defined locally, so every name throws
                    ' NotImplementedException in this branch.
                    Case Else
                        Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select
    End Function


    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RemoteServerAsServer, ISystemArguments.ClientTypeIndex.LocalClientSERVERCALLS
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

            Case Else
                ' No operation names are defined locally, so this returns False with the message
                ' in errmsg rather than throwing.
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RemoteServerAsServer, ISystemArguments.ClientTypeIndex.LocalClientSERVERCALLS
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

            Case Else
                ' As above, every fetchName fails, with the message in errMsg and a False result.
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select

    End Function

#End Region '=========================
#Region "Selecting Collections Of Other linked Records using Filter Arguments Safe"

    Public Function ListAsTransPackagingMaterialInventorys() As List(Of TransPackagingMaterialInventory)
        Return ListAsTransPackagingMaterialInventorys(Nothing)
    End Function

    Private Function ListAsTransPackagingMaterialInventorys(ByVal filterArgs As IFilterArguments) As List(Of TransPackagingMaterialInventory)
        Dim colObjects As New List(Of TransPackagingMaterialInventory)
        Dim sqlFields As String = "SELECT  TransPackagingMaterialInventoryId, TransHeaderId, PackagingMaterialInventoryId, FacilityId, PackagingMaterialId, AvailableStock, InUse, DeletedDate, CreatedDateTime, ConcurTimeStamp, Reference, CostPrice, InvoiceChargeRate, CurrentAvailableStock, CurrentInUseStock, PackagingPurchaseOrderId, AdjustmentReasonId, BatchNumber, PackagingLocationId, ReturnToLocation, Exported FROM [dbo].[TransPackagingMaterialInventory]"
        Dim sqlOrderBy As String = String.Empty
        Dim datFrom As DataTable
        Dim obj As TransPackagingMaterialInventory

        Using cmd = CreateCommand(mDb, mDbTransaction, filterArgs, sqlFields, sqlOrderBy)
            datFrom = ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        For Each dat As DataRow In datFrom.Rows
            obj = New TransPackagingMaterialInventory(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(dat)
            colObjects.Add(obj)
        Next
        Return colObjects

    End Function

    ''' <summary>
    ''' Returns a Filtered Collection of Trans Packaging Material Inventory records of the DataObject TransPackagingMaterialInventory
    ''' </summary>
    ''' <param name="propertyList">list of Property names to be included with the List Query</param>
    ''' <returns>The List Of TransPackagingMaterialInventory</returns>
    ''' <remarks></remarks>
    Public Function ListAsTransPackagingMaterialInventorysWithProperties(ByVal filterArgs As IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As List(Of TransPackagingMaterialInventory)
        Dim colObjects As New List(Of TransPackagingMaterialInventory)
        ' The base fetch must return a DataTable; the CType throws if it returns any other type.
        Dim datFrom As DataTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)
        Dim obj As TransPackagingMaterialInventory

        For Each dat As DataRow In datFrom.Rows
            obj = New TransPackagingMaterialInventory(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(dat)
            colObjects.Add(obj)
        Next
        Return colObjects
    End Function

    Public Function TransPackagingMaterialInventorysByTransHeaderId(ByVal value As Integer, ByVal deletedDate As Date) As System.Linq.IQueryable(Of TransPackagingMaterialInventory)
        Dim filterArgs As New FilterArguments
        ' Only rows whose DeletedDate is later than the given date are returned; the same rule
        ' applies to every ...By helper that takes a deletedDate.
        filterArgs.DeletedDate(">") = deletedDate
        filterArgs.TransHeaderId("=") = value

        Return TransPackagingMaterialInventorys(filterArgs)
    End Function

    Public Function ListAsDataTableByTransHeaderId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">") = deletedDate
        filterArgs.TransHeaderId("=") = value

        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsTransPackagingMaterialInventorysByTransHeaderId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of TransPackagingMaterialInventory)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">") = deletedDate
        filterArgs.TransHeaderId("=") = value

        Return ListAsTransPackagingMaterialInventorys(filterArgs)
    End Function


    Public Function FetchListForComboControlByTransHeaderId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">") = deletedDate
        filterArgs.TransHeaderId("=") = value

        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function TransPackagingMaterialInventorysByPackagingMaterialInventoryId(ByVal value As Integer, ByVal deletedDate As Date) As System.Linq.IQueryable(Of TransPackagingMaterialInventory)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">") = deletedDate
        filterArgs.PackagingMaterialInventoryId("=") = value

        Return TransPackagingMaterialInventorys(filterArgs)
    End Function

    Public Function ListAsDataTableByPackagingMaterialInventoryId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">") = deletedDate
        filterArgs.PackagingMaterialInventoryId("=") = value

        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsTransPackagingMaterialInventorysByPackagingMaterialInventoryId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of TransPackagingMaterialInventory)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">") = deletedDate
        filterArgs.PackagingMaterialInventoryId("=") = value

        Return ListAsTransPackagingMaterialInventorys(filterArgs)
    End Function


    Public Function FetchListForComboControlByPackagingMaterialInventoryId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">") = deletedDate
        filterArgs.PackagingMaterialInventoryId("=") = value

        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function TransPackagingMaterialInventorysByFacilityId(ByVal value As Integer, ByVal deletedDate As Date) As System.Linq.IQueryable(Of TransPackagingMaterialInventory)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">") = deletedDate
        filterArgs.FacilityId("=") = value

        Return TransPackagingMaterialInventorys(filterArgs)
    End Function

    Public Function ListAsDataTableByFacilityId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">") = deletedDate
        filterArgs.FacilityId("=") = value

        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsTransPackagingMaterialInventorysByFacilityId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of TransPackagingMaterialInventory)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">") = deletedDate
        filterArgs.FacilityId("=") = value

        Return ListAsTransPackagingMaterialInventorys(filterArgs)
    End Function


    Public Function FetchListForComboControlByFacilityId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">") = deletedDate
        filterArgs.FacilityId("=") = value

        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function TransPackagingMaterialInventorysByPackagingMaterialId(ByVal value As Integer, ByVal deletedDate As Date) As System.Linq.IQueryable(Of TransPackagingMaterialInventory)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">") = deletedDate
        filterArgs.PackagingMaterialId("=") = value

        Return TransPackagingMaterialInventorys(filterArgs)
    End Function

    Public Function ListAsDataTableByPackagingMaterialId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">") = deletedDate
        filterArgs.PackagingMaterialId("=") = value

        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsTransPackagingMaterialInventorysByPackagingMaterialId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of TransPackagingMaterialInventory)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">") = deletedDate
        filterArgs.PackagingMaterialId("=") = value

        Return ListAsTransPackagingMaterialInventorys(filterArgs)
    End Function


    Public Function FetchListForComboControlByPackagingMaterialId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">") = deletedDate
        filterArgs.PackagingMaterialId("=") = value

        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function TransPackagingMaterialInventorysByDeletedDate(ByVal value As Date) As System.Linq.IQueryable(Of TransPackagingMaterialInventory)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">") = value

        Return TransPackagingMaterialInventorys(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">") = value

        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsTransPackagingMaterialInventorysByDeletedDate(ByVal value As Date) As List(Of TransPackagingMaterialInventory)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">") = value

        Return ListAsTransPackagingMaterialInventorys(filterArgs)
    End Function


    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">") = value

        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function TransPackagingMaterialInventorysByPackagingPurchaseOrderId(ByVal value As Integer, ByVal deletedDate As Date) As System.Linq.IQueryable(Of TransPackagingMaterialInventory)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">") = deletedDate
        filterArgs.PackagingPurchaseOrderId("=") = value

        Return TransPackagingMaterialInventorys(filterArgs)
    End Function

    Public Function ListAsDataTableByPackagingPurchaseOrderId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">") = deletedDate
        filterArgs.PackagingPurchaseOrderId("=") = value

        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsTransPackagingMaterialInventorysByPackagingPurchaseOrderId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of TransPackagingMaterialInventory)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">") = deletedDate
        filterArgs.PackagingPurchaseOrderId("=") = value

        Return ListAsTransPackagingMaterialInventorys(filterArgs)
    End Function


    Public Function FetchListForComboControlByPackagingPurchaseOrderId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">") = deletedDate
        filterArgs.PackagingPurchaseOrderId("=") = value

        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function TransPackagingMaterialInventorysByAdjustmentReasonId(ByVal value As Integer, ByVal deletedDate As Date) As System.Linq.IQueryable(Of TransPackagingMaterialInventory)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">") = deletedDate
        filterArgs.AdjustmentReasonId("=") = value

        Return TransPackagingMaterialInventorys(filterArgs)
    End Function

    Public Function ListAsDataTableByAdjustmentReasonId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">") = deletedDate
        filterArgs.AdjustmentReasonId("=") = value

        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsTransPackagingMaterialInventorysByAdjustmentReasonId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of TransPackagingMaterialInventory)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">") = deletedDate
        filterArgs.AdjustmentReasonId("=") = value

        Return ListAsTransPackagingMaterialInventorys(filterArgs)
    End Function


    Public Function FetchListForComboControlByAdjustmentReasonId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">") = deletedDate
        filterArgs.AdjustmentReasonId("=") = value

        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function TransPackagingMaterialInventorysByPackagingLocationId(ByVal value As Integer, ByVal deletedDate As Date) As System.Linq.IQueryable(Of TransPackagingMaterialInventory)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">") = deletedDate
        filterArgs.PackagingLocationId("=") = value

        Return TransPackagingMaterialInventorys(filterArgs)
    End Function

    Public Function ListAsDataTableByPackagingLocationId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">") = deletedDate
        filterArgs.PackagingLocationId("=") = value

        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsTransPackagingMaterialInventorysByPackagingLocationId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of TransPackagingMaterialInventory)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">") = deletedDate
        filterArgs.PackagingLocationId("=") = value

        Return ListAsTransPackagingMaterialInventorys(filterArgs)
    End Function


    Public Function FetchListForComboControlByPackagingLocationId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">") = deletedDate
        filterArgs.PackagingLocationId("=") = value

        Return FetchListForComboControl(filterArgs)
    End Function
#End Region

#Region "Record Count For Selecting Collection Counts of Other linked Records using Filter Arguments Safe"
    Public Function RecordCountByTransHeaderId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">") = deletedDate
        filterArgs.TransHeaderId("=") = value

        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByPackagingMaterialInventoryId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">") = deletedDate
        filterArgs.PackagingMaterialInventoryId("=") = value

        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByFacilityId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">") = deletedDate
        filterArgs.FacilityId("=") = value

        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByPackagingMaterialId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">") = deletedDate
        filterArgs.PackagingMaterialId("=") = value

        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">") = value

        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByPackagingPurchaseOrderId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">") = deletedDate
        filterArgs.PackagingPurchaseOrderId("=") = value

        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByAdjustmentReasonId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">") = deletedDate
        filterArgs.AdjustmentReasonId("=") = value

        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByPackagingLocationId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">") = deletedDate
        filterArgs.PackagingLocationId("=") = value

        Return RecordCount(filterArgs)
    End Function

#End Region

#Region "TransPackagingMaterialInventory Audit Enabling Preferences 'Track Changes'"


#End Region ' Preferences associated with Audits


#Region "Location Specific DateTime Information"


#End Region 'Location Specific DateTime Information

    Public Function GetLastTransactionDate(ByVal transType As List(Of DorleZaConstants.TransTypeIndex)) As Date

        ' The value comes from the application registry, not from this table.
        Return Registry.AppReg(mSysArgs).PackagingMaterialLastBulkCalculationDate

    End Function

#Region "Filter Arguments"

    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The getter returns 0 when no Id filter has been set.
                Return Me.GetFilterValue(Of Integer)(TransPackagingMaterialInventory.TABLE_NAME, "TransPackagingMaterialInventoryId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TransPackagingMaterialInventory.TABLE_NAME, "TransPackagingMaterialInventoryId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property TransHeaderId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TransPackagingMaterialInventory.TABLE_NAME, TransPackagingMaterialInventory.DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TransPackagingMaterialInventory.TABLE_NAME, TransPackagingMaterialInventory.DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PackagingMaterialInventoryId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TransPackagingMaterialInventory.TABLE_NAME, "PackagingMaterialInventoryId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TransPackagingMaterialInventory.TABLE_NAME, "PackagingMaterialInventoryId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property FacilityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TransPackagingMaterialInventory.TABLE_NAME, "FacilityId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TransPackagingMaterialInventory.TABLE_NAME, "FacilityId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PackagingMaterialId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TransPackagingMaterialInventory.TABLE_NAME, "PackagingMaterialId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TransPackagingMaterialInventory.TABLE_NAME, "PackagingMaterialId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property AvailableStock(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(TransPackagingMaterialInventory.TABLE_NAME, "AvailableStock", 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TransPackagingMaterialInventory.TABLE_NAME, "AvailableStock", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property InUse(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(TransPackagingMaterialInventory.TABLE_NAME, "InUse", 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TransPackagingMaterialInventory.TABLE_NAME, "InUse", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(TransPackagingMaterialInventory.TABLE_NAME, "DeletedDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TransPackagingMaterialInventory.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from/to range on DeletedDate through the base SetDateRange.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TransPackagingMaterialInventory.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(TransPackagingMaterialInventory.TABLE_NAME, "CreatedDateTime", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TransPackagingMaterialInventory.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TransPackagingMaterialInventory.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return Me.GetFilterValue(Of Byte())(TransPackagingMaterialInventory.TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TransPackagingMaterialInventory.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Property Reference(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TransPackagingMaterialInventory.TABLE_NAME, "Reference", "")
            End Get
            Set(ByVal value As String)
                ' The value is sent as a non-Unicode string when it is used as a filter.
                SetFilter(TransPackagingMaterialInventory.TABLE_NAME, "Reference", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property CostPrice(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(TransPackagingMaterialInventory.TABLE_NAME, "CostPrice", 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TransPackagingMaterialInventory.TABLE_NAME, "CostPrice", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property InvoiceChargeRate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(TransPackagingMaterialInventory.TABLE_NAME, "InvoiceChargeRate", 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TransPackagingMaterialInventory.TABLE_NAME, "InvoiceChargeRate", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property CurrentAvailableStock(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(TransPackagingMaterialInventory.TABLE_NAME, "CurrentAvailableStock", 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TransPackagingMaterialInventory.TABLE_NAME, "CurrentAvailableStock", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property CurrentInUseStock(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(TransPackagingMaterialInventory.TABLE_NAME, "CurrentInUseStock", 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TransPackagingMaterialInventory.TABLE_NAME, "CurrentInUseStock", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property PackagingPurchaseOrderId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TransPackagingMaterialInventory.TABLE_NAME, "PackagingPurchaseOrderId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TransPackagingMaterialInventory.TABLE_NAME, "PackagingPurchaseOrderId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property AdjustmentReasonId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TransPackagingMaterialInventory.TABLE_NAME, "AdjustmentReasonId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TransPackagingMaterialInventory.TABLE_NAME, "AdjustmentReasonId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property BatchNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TransPackagingMaterialInventory.TABLE_NAME, "BatchNumber", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TransPackagingMaterialInventory.TABLE_NAME, "BatchNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PackagingLocationId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TransPackagingMaterialInventory.TABLE_NAME, "PackagingLocationId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TransPackagingMaterialInventory.TABLE_NAME, "PackagingLocationId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property ReturnToLocation(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(TransPackagingMaterialInventory.TABLE_NAME, "ReturnToLocation", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TransPackagingMaterialInventory.TABLE_NAME, "ReturnToLocation", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property Exported(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(TransPackagingMaterialInventory.TABLE_NAME, "Exported", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TransPackagingMaterialInventory.TABLE_NAME, "Exported", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Sub New()
            ' Every new filter starts with the base default DeletedDate parameter. Code that wants
            ' other rows must clear or replace it.
            MyBase.AddDefaultDeletedDateParameter(TransPackagingMaterialInventory.TABLE_NAME, "DeletedDate")
        End Sub
    End Class

#End Region

#Region "Field Names"

    Public Class FieldNames
        Public Const Id As String = "TransPackagingMaterialInventoryId"
        Public Const TransPackagingMaterialInventoryId As String = "TransPackagingMaterialInventoryId"
        Public Const TransHeaderId As String = "TransHeaderId"
        Public Const PackagingMaterialInventoryId As String = "PackagingMaterialInventoryId"
        Public Const FacilityId As String = "FacilityId"
        Public Const PackagingMaterialId As String = "PackagingMaterialId"
        Public Const AvailableStock As String = "AvailableStock"
        Public Const InUse As String = "InUse"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const Reference As String = "Reference"
        Public Const CostPrice As String = "CostPrice"
        Public Const InvoiceChargeRate As String = "InvoiceChargeRate"
        Public Const CurrentAvailableStock As String = "CurrentAvailableStock"
        Public Const CurrentInUseStock As String = "CurrentInUseStock"
        Public Const PackagingPurchaseOrderId As String = "PackagingPurchaseOrderId"
        Public Const AdjustmentReasonId As String = "AdjustmentReasonId"
        Public Const BatchNumber As String = "BatchNumber"
        Public Const PackagingLocationId As String = "PackagingLocationId"
        Public Const ReturnToLocation As String = "ReturnToLocation"
        Public Const Exported As String = "Exported"
        ''' <summary>
        ''' This is the same statement as GetOpenRecordSelect and the list queries; all copies must
        ''' change together with mDataTableInit.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  TransPackagingMaterialInventoryId, TransHeaderId, PackagingMaterialInventoryId, FacilityId, PackagingMaterialId, AvailableStock, InUse, DeletedDate, CreatedDateTime, ConcurTimeStamp, Reference, CostPrice, InvoiceChargeRate, CurrentAvailableStock, CurrentInUseStock, PackagingPurchaseOrderId, AdjustmentReasonId, BatchNumber, PackagingLocationId, ReturnToLocation, Exported FROM [dbo].[TransPackagingMaterialInventory]"

        Public Shared Function ToArray() As String()
            ' The order matches the column order of the SELECT lists. InitDataRow and
            ' GetFieldNames both use this array.
            Return New String() {"TransPackagingMaterialInventoryId", "TransHeaderId", PackagingMaterialInventoryId, FacilityId, PackagingMaterialId, AvailableStock, InUse, DeletedDate, CreatedDateTime, ConcurTimeStamp, Reference, CostPrice, InvoiceChargeRate, CurrentAvailableStock, CurrentInUseStock, PackagingPurchaseOrderId, AdjustmentReasonId, BatchNumber, PackagingLocationId, ReturnToLocation, Exported}
        End Function
    End Class

#End Region

End Class 'TransPackagingMaterialInventory
