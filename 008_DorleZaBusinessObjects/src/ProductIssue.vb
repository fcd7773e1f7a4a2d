Imports DorleZa.Interfaces
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Text
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports DorleZa.DapperObjects
Imports Z.BulkOperations

<DataContractAttribute()>
Public Class ProductIssue
    Inherits BaseBusinessClass

#Region " Declarations / Properties "

    Public Const DISPLAY_FIELDNAME As String = "ProductIssueNumber"
    Public Const ClassNameToText As String = "Product Issue"

    Public Const TABLE_NAME As String = "[dbo].[ProductIssue]"

    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    Private Const ConcurTimeStampColumnName As String = FieldNames.ConcurTimeStamp

    ''' <summary>
    ''' The alias with spaces becomes the column caption in list grids.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT ProductIssueId, ProductIssueNumber As [Product Issue Number] FROM [dbo].[ProductIssue]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ProductIssueNumber"

    'Related records/objects
    Private _supplier As Supplier
    Private _supplierModule As SupplierModule
    Private _planting As Planting
    Private _inwardsReceipt As InwardsReceipt
    Private _productIssueType As ProductIssueType

    'allow flag to skip  StringFindRecord uniques check at database level
    'in situations where is known to be unique (e.g. when checking for duplicates)
    Public SkipDbUniquesness As Boolean
#End Region

#Region "Filter Arguments Class"

    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Sub New()
            MyBase.New()

            'add default filter parameters

            'Add deleted date condition to base Select command (by default)
            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")

        End Sub

        Public Overloads Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' An unset filter reads back as 0, not as "no filter".
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ProductIssueId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "ProductIssueId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property ProductIssueNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "SupplierId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property SupplierModuleId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "SupplierModuleId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "SupplierModuleId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PlantingId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PlantingId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "PlantingId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property IssueDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "IssueDate", DateTime.MinValue)
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, "IssueDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub IssueDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, "IssueDate", fromDate, toDate)
        End Sub

        Public Property TargetHarvestDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "TargetHarvestDate", DateTime.MinValue)
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, "TargetHarvestDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub TargetHarvestDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, "TargetHarvestDate", fromDate, toDate)
        End Sub

        Public Property Comments(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "Comments", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "Comments", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "DeletedDate", DateTime.MinValue)
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub DeletedDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "CreatedDateTime", DateTime.MinValue)
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of [Byte]())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Property InwardsReceiptId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "InwardsReceiptId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "InwardsReceiptId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property ProductIssueTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ProductIssueTypeId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "ProductIssueTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Create An Instance of The Filter Arguments Class
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

#End Region

#Region "FieldNames Class"
    Public Class FieldNames

        Public Const Id As String = "ProductIssueId"
        Public Const ProductIssueId As String = "ProductIssueId"
        Public Const ProductIssueNumber As String = "ProductIssueNumber"
        Public Const SupplierId As String = "SupplierId"
        Public Const SupplierModuleId As String = "SupplierModuleId"
        Public Const PlantingId As String = "PlantingId"
        Public Const IssueDate As String = "IssueDate"
        Public Const TargetHarvestDate As String = "TargetHarvestDate"
        Public Const Comments As String = "Comments"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const InwardsReceiptId As String = "InwardsReceiptId"
        Public Const ProductIssueTypeId As String = "ProductIssueTypeId"
        ''' <summary>
        ''' Column order must match FieldNames.ToArray. Adding a column means updating this
        ''' select, ToArray, GetPropertysFieldName, mDataTableInit, the insert SQL and the save
        ''' parameters together.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  ProductIssueId, ProductIssueNumber, SupplierId, SupplierModuleId, PlantingId, IssueDate, TargetHarvestDate, Comments, DeletedDate, CreatedDateTime, ConcurTimeStamp, InwardsReceiptId, ProductIssueTypeId FROM [dbo].[ProductIssue]"

        Public Shared Function ToArray() As String()
            ' InitDataRow and GetFieldNames copy exactly these columns. A column left out here
            ' is not copied.
            Return {ProductIssueId, ProductIssueNumber, SupplierId, SupplierModuleId, PlantingId, IssueDate, TargetHarvestDate, Comments, DeletedDate, CreatedDateTime, ConcurTimeStamp, InwardsReceiptId, ProductIssueTypeId}
        End Function

    End Class
#End Region

#Region " Standard Methods / Properties "

    ''' <summary>
    ''' Gets the field name of the specified property.
    ''' </summary>
    ''' <param name="m">The property.</param>
    ''' <returns>The corresponding column name.</returns>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        ' Maps property names used in filter expressions to columns. Related-object properties
        ' such as Supplier, and any unlisted name, throw NotSupportedException.
        Select Case m.Name
            Case "ID"
                Return "ProductIssueId"
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "SupplierId"
                Return "SupplierId"
            Case "SupplierModuleId"
                Return "SupplierModuleId"
            Case "PlantingId"
                Return "PlantingId"
            Case "IssueDate"
                Return "IssueDate"
            Case "TargetHarvestDate"
                Return "TargetHarvestDate"
            Case "Comments"
                Return "Comments"
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case "InwardsReceiptId"
                Return "InwardsReceiptId"
            Case "ProductIssueTypeId"
                Return "ProductIssueTypeId"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' This record does not use the generic editing UI.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        ' Lists and combos that call ToString show the issue number.
        Return UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sb As New StringBuilder
            If sb.Length > 0 Then
                sb.Append(", ")
            End If
            sb.Append(ProductIssueNumber)

            Return sb.ToString
        End Get
    End Property
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "ProductIssueId"
        End Get
    End Property
    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "ProductIssueId"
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
    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property
    Public Overrides Property ID As Object
        Get
            ' A DBNull id reads as 0, the same value OpenRecord and DeleteRecord treat as "not
            ' specified".
            If IsDBNull(mDataRow("ProductIssueId")) Then
                Return 0
            Else
                Return mDataRow("ProductIssueId")
            End If
        End Get
        Set(value As Object)
            ' Nothing and DBNull are both stored as DBNull, which the getter then reports as
            ' 0.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("ProductIssueId") = DBNull.Value
            Else
                mDataRow("ProductIssueId") = value
            End If
        End Set
    End Property
    <DisplayName("Number"), RadPropertyKey(TABLE_NAME, "ProductIssueNumber"), StringLength(50), Required(ErrorMessage:="Number is required")>
    Public Property ProductIssueNumber() As [String]
        Get
            ' CStr throws on DBNull, so this column must always hold a string. Rows built by
            ' mDataTableInit default it to "".
            Return CStr(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(value As [String])
            ' VB's Trim turns Nothing into "", and stored numbers are trimmed, so the
            ' uniqueness check compares trimmed values.
            mDataRow(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property
    <DisplayName("Supplier"), RadPropertyKey(TABLE_NAME, "SupplierId"), RadListFilter(True, 0), Required(ErrorMessage:="Supplier is required"), UIHint("DDLSuppliers")>
    Public Property SupplierId() As Integer
        Get
            Return mDataRow("SupplierId")
        End Get
        Set(value As Integer)
            mDataRow("SupplierId") = value
        End Set
    End Property

    Public ReadOnly Property Supplier() As Supplier
        Get
            If _supplier Is Nothing Then
                ' Built with this object's mSysArgs and mDbTransaction, so related reads join
                ' the same transaction as this record.
                _supplier = New Supplier(mSysArgs, mDbTransaction)

                'set objects record data to the new record state
                _supplier.AddNew()
            End If

            ' Reuses the cached object when its id already equals the foreign key. A key of 0
            ' also matches a blank new record, whose id is 0, so no read happens. -1 resets to
            ' a blank record, and any other key opens that record.
            With _supplier

                'if the related record is already set then dont reset its record data
                If CInt(.ID) = SupplierId Then
                    'do nothing - already set

                    'if parent id is NEW then set object to empty new record
                ElseIf SupplierId = -1 Then
                    'set objects record data to the new record state
                    .AddNew()

                Else
                    'set records data to that from parent record data
                    'NOTE: if record data has already been opened - don't reset again unless has changed (to improve performance)
                    Dim rslt As IMethodResult = .OpenRecord(SupplierId)
                    If rslt.Result <> IMethodResult.MethodResultStatus.Success Then
                        ' The cache is dropped before throwing, so the next read tries to open
                        ' the record again. Reading this property can therefore throw
                        ' ApplicationException.
                        _supplier = Nothing
                        Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & rslt.ErrorMessage)
                    End If

                End If

            End With

            'return related object
            Return _supplier
        End Get
    End Property
    <DisplayName("Supplier Module"), RadPropertyKey(TABLE_NAME, "SupplierModuleId"), RadListFilter(True, 0), Required(ErrorMessage:="Supplier Module is required"), UIHint("DDLSupplierModules")>
    Public Property SupplierModuleId() As Integer
        Get
            Return mDataRow("SupplierModuleId")
        End Get
        Set(value As Integer)
            mDataRow("SupplierModuleId") = value
        End Set
    End Property

    Public ReadOnly Property SupplierModule() As SupplierModule
        Get
            If _supplierModule Is Nothing Then
                ' Same caching and reload rules as Supplier: reuse on a matching id, blank on
                ' -1, otherwise open. A failed open drops the cache and throws.
                _supplierModule = New SupplierModule(mSysArgs, mDbTransaction)

                'set objects record data to the new record state
                _supplierModule.AddNew()
            End If

            With _supplierModule

                'if the related record is already set then dont reset its record data
                If CInt(.ID) = SupplierModuleId Then
                    'do nothing - already set

                    'if parent id is NEW then set object to empty new record
                ElseIf SupplierModuleId = -1 Then
                    'set objects record data to the new record state
                    .AddNew()

                Else
                    'set records data to that from parent record data
                    'NOTE: if record data has already been opened - don't reset again unless has changed (to improve performance)
                    Dim rslt As IMethodResult = .OpenRecord(SupplierModuleId)
                    If rslt.Result <> IMethodResult.MethodResultStatus.Success Then
                        _supplierModule = Nothing
                        Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & rslt.ErrorMessage)
                    End If

                End If

            End With

            'return related object
            Return _supplierModule
        End Get
    End Property
    <DisplayName("Planting"), RadPropertyKey(TABLE_NAME, "PlantingId"), RadListFilter(True, 0), Required(ErrorMessage:="Planting is required"), UIHint("DDLPlantings")>
    Public Property PlantingId() As Integer
        Get
            Return mDataRow("PlantingId")
        End Get
        Set(value As Integer)
            mDataRow("PlantingId") = value
        End Set
    End Property

    Public ReadOnly Property Planting() As Planting
        Get
            If _planting Is Nothing Then
                ' Same caching and reload rules as Supplier. A failed open drops the cache and
                ' throws ApplicationException from this getter.
                _planting = New Planting(mSysArgs, mDbTransaction)

                'set objects record data to the new record state
                _planting.AddNew()
            End If

            With _planting

                'if the related record is already set then dont reset its record data
                If CInt(.ID) = PlantingId Then
                    'do nothing - already set

                    'if parent id is NEW then set object to empty new record
                ElseIf PlantingId = -1 Then
                    'set objects record data to the new record state
                    .AddNew()

                Else
                    'set records data to that from parent record data
                    'NOTE: if record data has already been opened - don't reset again unless has changed (to improve performance)
                    Dim rslt As IMethodResult = .OpenRecord(PlantingId)
                    If rslt.Result <> IMethodResult.MethodResultStatus.Success Then
                        _planting = Nothing
                        Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & rslt.ErrorMessage)
                    End If

                End If

            End With

            'return related object
            Return _planting
        End Get
    End Property
    <DisplayName("Issue Date"), RadPropertyKey(TABLE_NAME, "IssueDate"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}"), Required(ErrorMessage:="Issue Date is required")>
    Public Property IssueDate() As DateTime
        Get
            Return CDate(mDataRow("IssueDate"))
        End Get

        Set(value As DateTime)
            mDataRow("IssueDate") = value
        End Set
    End Property
    <DisplayName("Target Harvest Date"), RadPropertyKey(TABLE_NAME, "TargetHarvestDate"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}"), Required(ErrorMessage:="Target Harvest Date is required")>
    Public Property TargetHarvestDate() As DateTime
        Get
            Return CDate(mDataRow("TargetHarvestDate"))
        End Get

        Set(value As DateTime)
            mDataRow("TargetHarvestDate") = value
        End Set
    End Property
    <DisplayName("Comments"), RadPropertyKey(TABLE_NAME, "Comments"), DataTypeAttribute(DataType.MultilineText)>
    Public Property Comments() As [String]
        Get
            Return CStr(mDataRow("Comments"))
        End Get
        Set(value As [String])
            mDataRow("Comments") = Trim(value)
        End Set
    End Property
    <DisplayName("Deleted Date"), RadPropertyKey(TABLE_NAME, "DeletedDate"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As DateTime
        Get
            Return CDate(mDataRow("DeletedDate"))
        End Get
        Set(value As DateTime)
            ' DateTime.MinValue is stored as Constants.EmptyDateValue, so both mean "not
            ' deleted", and RecordIsDeleted always agrees with the stored column.
            If value = DateTime.MinValue Then value = Constants.EmptyDateValue

            RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow("DeletedDate") = value
        End Set
    End Property
    <DisplayName("Created Date Time"), RadPropertyKey(TABLE_NAME, "CreatedDateTime"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return DateTime.MinValue
            Else
                Return CDate(mDataRow("CreatedDateTime"))
            End If
        End Get
    End Property
    <DisplayName("Concur Time Stamp"), RadPropertyKey(TABLE_NAME, "ConcurTimeStamp"), UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) = True Then
                Return Nothing
            Else
                Return CType(mDataRow("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property
    <DisplayName("Inwards Receipt"), RadPropertyKey(TABLE_NAME, "InwardsReceiptId"), RadListFilter(True, 0), Required(ErrorMessage:="Inwards Receipt is required"), UIHint("DDLInwardsReceipts")>
    Public Property InwardsReceiptId() As Integer
        Get
            Return mDataRow("InwardsReceiptId")
        End Get
        Set(value As Integer)
            mDataRow("InwardsReceiptId") = value
        End Set
    End Property

    Public ReadOnly Property InwardsReceipt() As InwardsReceipt
        Get
            If _inwardsReceipt Is Nothing Then
                ' Same caching and reload rules as Supplier. A failed open drops the cache and
                ' throws ApplicationException from this getter.
                _inwardsReceipt = New InwardsReceipt(mSysArgs, mDbTransaction)

                'set objects record data to the new record state
                _inwardsReceipt.AddNew()
            End If

            With _inwardsReceipt

                'if the related record is already set then dont reset its record data
                If CInt(.ID) = InwardsReceiptId Then
                    'do nothing - already set

                    'if parent id is NEW then set object to empty new record
                ElseIf InwardsReceiptId = -1 Then
                    'set objects record data to the new record state
                    .AddNew()

                Else
                    'set records data to that from parent record data
                    'NOTE: if record data has already been opened - don't reset again unless has changed (to improve performance)
                    Dim rslt As IMethodResult = .OpenRecord(InwardsReceiptId)
                    If rslt.Result <> IMethodResult.MethodResultStatus.Success Then
                        _inwardsReceipt = Nothing
                        Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & rslt.ErrorMessage)
                    End If

                End If

            End With

            'return related object
            Return _inwardsReceipt
        End Get
    End Property
    <DisplayName("Type"), RadPropertyKey(TABLE_NAME, "ProductIssueTypeId"), RadListFilter(True, 0), Required(ErrorMessage:="Type is required"), UIHint("DDLProductIssueTypes")>
    Public Property ProductIssueTypeId() As Integer
        Get
            Return mDataRow("ProductIssueTypeId")
        End Get
        Set(value As Integer)
            mDataRow("ProductIssueTypeId") = value
        End Set
    End Property

    Public ReadOnly Property ProductIssueType() As ProductIssueType
        Get
            If _productIssueType Is Nothing Then
                ' Same caching and reload rules as Supplier. A failed open drops the cache and
                ' throws ApplicationException from this getter.
                _productIssueType = New ProductIssueType(mSysArgs, mDbTransaction)

                'set objects record data to the new record state
                _productIssueType.AddNew()
            End If

            With _productIssueType

                'if the related record is already set then dont reset its record data
                If CInt(.ID) = ProductIssueTypeId Then
                    'do nothing - already set

                    'if parent id is NEW then set object to empty new record
                ElseIf ProductIssueTypeId = -1 Then
                    'set objects record data to the new record state
                    .AddNew()

                Else
                    'set records data to that from parent record data
                    'NOTE: if record data has already been opened - don't reset again unless has changed (to improve performance)
                    Dim rslt As IMethodResult = .OpenRecord(ProductIssueTypeId)
                    If rslt.Result <> IMethodResult.MethodResultStatus.Success Then
                        _productIssueType = Nothing
                        Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & rslt.ErrorMessage)
                    End If

                End If

            End With

            'return related object
            Return _productIssueType
        End Get
    End Property
    ''' <summary>
    ''' 
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub AddNew()

        'call shared methods
        mbIsNew = True

        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow
        ' This is local time on the client running the code.
        mDataRow("CreatedDateTime") = DateTime.Now
        ' A new record starts with the empty deleted date so it counts as live.
        ' CreatedDateTime takes the local machine's clock, not the server's.
        mDataRow("DeletedDate") = Constants.EmptyDateValue

    End Sub

    Public Overrides Sub Clone()
        'call shared methods
        mbIsNew = True

        OldId = 0
        ' Zero id plus mbIsNew makes the next save an INSERT of a copy. The number is kept, so
        ' the copy fails the uniqueness check until the number is changed. The copied
        ' timestamp is ignored because insert reads it back as output.
        mDataRow("ProductIssueId") = 0
    End Sub

    ''' <summary>
    ''' Return True if record exists in the database for the specified FilterArguments
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean

        'call base functionality
        Return MyBase.RecordExists(filterArgs)

    End Function

    ''' <summary>
    ''' Return True if record exists in the database for the specified Value (auto carries out audit)
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' DBNull is answered without a query. Nothing reaches the filter and becomes id 0.
        If IsDBNull(value) Then Return False

        Dim filterArgs As New FilterArguments
        With filterArgs
            ' The filter starts empty, dropping the deleted-date condition the constructor
            ' added, so soft-deleted records count as existing.
            .ClearFilterParameters()

            'add filter parameters for audits primary key (changing to deleted audit if deleted)
            .Id("=") = value

        End With

        Return RecordExists(filterArgs)
    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)

        'call the shared functionality to populate the record
        'using a temporary object (so it doesn't override the one we are initialising)
        Dim datObjTemp As ProductIssue = New ProductIssue(mSysArgs, mDbTransaction)
        ' A separate object's table supplies the template row, so this object's own mDataRow
        ' is not replaced while the target is filled.
        Dim datRowTemp As DataRow = datObjTemp.mDataTable.NewRow()
        InitDataRow(dataRow, datRowTemp, FieldNames.ToArray())

    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray()
    End Function

    Public Overrides Function OpenRecord(value As Object) As IMethodResult

        Dim rslt As IMethodResult

        ' An id of 0, or Nothing, which CInt turns into 0, returns NotFound without a query. A
        ' value that CInt cannot convert throws.
        If CInt(value) = 0 Then
            rslt = New MethodResult(IMethodResult.MethodResultStatus.NotFound, "Unable to open record where Id has not been specified.")
        Else
            'set primary key id
            Dim filterArgs As New FilterArguments
            With filterArgs

                .ClearFilterParameters()



                'add filter parameters for audits primary key (changing to deleted audit if deleted)
                .Id("=") = value

            End With

            'open audit record for the specified filter
            'NOTE: its possible not to find a record if deleted and other conditions arent met
            rslt = OpenRecordByFilterArguments(filterArgs)

        End If

        Return rslt

    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Function OpenRecordByProductIssueNumber(ByVal productIssueNumber As String) As IMethodResult

        Dim filterArgs As New ProductIssue.FilterArguments

        With filterArgs
            .ClearFilterParameters()
            .ProductIssueNumber("=") = productIssueNumber
        End With

        Return OpenRecordByFilterArguments(filterArgs)

    End Function
    Public Function RecordExistsForProductIssueNumber(ByVal productIssueNumber As String) As Boolean

        Dim filterArgs As New ProductIssue.FilterArguments

        With filterArgs
            .ClearFilterParameters()
            .ProductIssueNumber("=") = productIssueNumber
        End With

        Return RecordExists(filterArgs)

    End Function
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult

        Dim rslt As IMethodResult = New MethodResult()

        'determine action type 
        Dim eAction As IObjectEvents.zalbeRexAction = Nothing
        If mbIsNew Then
            eAction = IObjectEvents.zalbeRexAction.Create
        Else
            eAction = IObjectEvents.zalbeRexAction.Update
        End If

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.DapperORM_Win,
                     ISystemArguments.ClientTypeIndex.DapperORM_Web

                ' With the provider client types the provider does all the work. Validation,
                ' OldId, mbIsNew and AcceptChanges in the branch below are not touched by this
                ' class on this path.
                Dim result As New MethodResult
                Dim success As Boolean = mSysArgs.DalvaVanProvider.SaveRecordData(Me, result.ErrorMessage)
                If success Then
                    If broadCastEvents Then
                        Broadcast(eAction, ID)
                    End If
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failed
                End If

                Return result

            Case Else

                'reset before save
                ReOpenRequired = False

                '1. Validate Data (return error list which may be empty) 
                Dim validateRecordResults As List(Of IValidateRecordResult) = ValidateRecord()
                ' Database checks run even when field checks have already failed, so the
                ' caller gets one combined list. Uniqueness and the timestamp are also checked
                ' when nothing has changed, so a stale record fails here before the HasChanges
                ' shortcut.
                ValidateRecordUsingDatabase(validateRecordResults)

                If validateRecordResults.Count > 0 Then

                    'return fail
                    Return New MethodResult(validateRecordResults)
                    'set/reset response ok  
                ElseIf HasChanges = False Then

                    ' Validation passed and nothing changed, so no command is sent and no
                    ' event is broadcast.
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                Else


                    '2. Save Record (using specified db transaction if not nothing & return success)
                    Try

                        'create db command 
                        Dim dbCommand As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                        'execute db command
                        Dim rowsAffected As Integer = ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)

                        ' The UPDATE matches a row only while its stored ConcurTimeStamp still
                        ' equals the one this object read, so zero rows means another save or
                        ' delete got there first. ReOpenRequired tells the caller to reload
                        ' before trying again, and nothing in the row is accepted.
                        If rowsAffected = 0 Then
                            ReOpenRequired = True
                            Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
                        End If

                        'if new record then set Id from db
                        If mbIsNew Then
                            ' Only an insert takes its id from the ReturnId output parameter.
                            ' An update keeps the id already in the row.
                            mDataRow("ProductIssueId") = CInt(mDb.GetParameterValue(dbCommand, "ReturnId"))
                        End If

                        'get new time stamp
                        If Me.ConcurTimeStampColumnName.Length > 0 Then _
                            mDataRow(Me.ConcurTimeStampColumnName) = mDb.GetParameterValue(dbCommand, "ConcurTimeStamp")

                        ' The steps run in this order so the audit sees the final id and
                        ' timestamp. AcceptChanges then clears HasChanges. OldId is copied so
                        ' the next update's WHERE targets the saved id, and mbIsNew is cleared
                        ' last so the next save is an UPDATE.
                        SaveRecordAudit(eAction)

                        'accept any changes to 
                        mDataRow.AcceptChanges()

                        'Notify that a record has been created
                        If broadCastEvents Then
                            Broadcast(eAction, ID)
                        End If

                        OldId = ID

                        ' Record has been created
                        mbIsNew = False

                        'return success
                        rslt.Result = IMethodResult.MethodResultStatus.Success

                    Catch ex As Exception

                        ' On an exception none of the steps after the command have run, so
                        ' mbIsNew, OldId and the row's pending changes stay as they were, and
                        ' a retry repeats the same insert or update.
                        rslt = New MethodResult("Error Saving Product Issue", ex)

                    End Try

                    Return rslt

                End If

        End Select

    End Function
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult

        Select Case mSysArgs.ClientType

            ' With provider client types the whole checked-list save is left to the provider.
            ' The branch below is not used.
            Case ISystemArguments.ClientTypeIndex.DapperORM_Win, ISystemArguments.ClientTypeIndex.DapperORM_Web
                Dim result As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return result
            Case Else

                Dim parentObjectId As Integer = parentId

                Dim filterArgs As New ProductIssue.FilterArguments()

                Dim idToCheck As Integer
                With filterArgs
                    For Index As Integer = 0 To checkedValues.Length - 1
                        idToCheck = checkedValues(Index)
                        'Check if id is set. If it is not set then set it.
                        .ClearFilterParameters()
                        .Id("=") = idToCheck

                        ' An enforced delete is used for unchecked values, so soft-deleted
                        ' rows matching the filter are removed as well.
                        If Not RecordExists(filterArgs) Then
                            Me.AddNew()
                            Dim result As IMethodResult = Me.SaveRecord(False)
                            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return result
                            End If
                        End If

                    Next

                    For Index As Integer = 0 To unCheckedValues.Length - 1
                        idToCheck = unCheckedValues(Index)
                        'Delete any unselected checks.
                        .ClearFilterParameters()
                        .Id("=") = idToCheck

                        If RecordExists(filterArgs) Then
                            ' EnforceDelete stays True on this object after the loop. Later
                            ' deletes through this instance skip the already-deleted shortcut
                            ' and use the cleared delete filter.
                            Me.EnforceDelete = True
                            Dim result As IMethodResult = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return result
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

#End Region

#Region " Save Record Methods "
    ''' <summary>
    ''' 
    ''' </summary>
    ''' <param name="myDb"></param>
    ''' <param name="bIsInsert"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand

        '1. Create a command object for either a insert or update sql command
        Dim myDbCommand As System.Data.Common.DbCommand
        ' The choice follows mbIsNew, not the bIsInsert argument. See the note on the
        ' timestamp parameter.
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If

        '2. Add the parameters
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        Return myDbCommand

    End Function

    ''' <summary>
    ''' 
    ''' </summary>
    ''' <param name="myDb"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand

        Dim sql As StringBuilder = New StringBuilder()


        'append(new item required)
        sql.Append("INSERT INTO [dbo].[ProductIssue](")          'Table
        ' ProductIssueId, CreatedDateTime and ConcurTimeStamp are not inserted. The id and
        ' timestamp are read back after the insert.
        sql.Append(DISPLAY_FIELDNAME)                            'Display Field Name for Table
        sql.Append(", SupplierId")                               'Column Name Foreign Key
        sql.Append(", SupplierModuleId")                         'Column Name Foreign Key
        sql.Append(", PlantingId")                               'Column Name Foreign Key
        sql.Append(", IssueDate")                                'Column Name 
        sql.Append(", TargetHarvestDate")                        'Column Name 
        sql.Append(", Comments")                                 'Column Name 
        sql.Append(", DeletedDate")                              'Column Name 
        sql.Append(", InwardsReceiptId")                         'Column Name Foreign Key
        sql.Append(", ProductIssueTypeId")                       'Column Name Foreign Key
        ' Column and value lists must stay in the same order.
        sql.Append(") VALUES(")

        sql.Append(" @ProductIssueNumber")
        sql.Append(", @SupplierId")
        sql.Append(", @SupplierModuleId")
        sql.Append(", @PlantingId")
        sql.Append(", @IssueDate")
        sql.Append(", @TargetHarvestDate")
        sql.Append(", @Comments")
        sql.Append(", @DeletedDate")
        sql.Append(", @InwardsReceiptId")
        sql.Append(", @ProductIssueTypeId")
        ' SCOPE_IDENTITY returns the identity created by this INSERT in this scope, so
        ' identities created by triggers on other tables do not leak into @ReturnId. The new
        ' row's ConcurTimeStamp is read in the same batch so the next update has a value to
        ' compare.
        sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ProductIssue] WHERE ProductIssueId= SCOPE_IDENTITY()")

        'get database command from sql statments
        Return myDb.GetSqlStringCommand(sql.ToString())

    End Function

    ''' <summary>
    ''' 
    ''' </summary>
    ''' <param name="myDb"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand

        Dim sql As StringBuilder = New StringBuilder()

        sql.Append("UPDATE [dbo].[ProductIssue] SET ")
        ' The SET list comes from the base class. Its parameter names must match those added
        ' in SaveRecordDbCommandCreateAddParameters.
        sql.Append(SaveRecordUpdateSQLGet())
        ' The WHERE takes its id from @WhereId, which holds OldId, not from the row's current
        ' ProductIssueId. The second statement reads the new timestamp back through the same
        ' InputOutput @ConcurTimeStamp parameter that carried the old one into the WHERE.
        sql.Append(" WHERE ProductIssueId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")

        'return time stamp to update form value
        sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ProductIssue] WHERE ProductIssueId=@WhereId")

        'now create the actual command object
        Dim myDbCommand As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(sql.ToString())

        'ADD WHERE PARAMETERS
        'NOTE: TAKE WHERE PARAMETERS FROM OLDVALUE FIELDS
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)

        ' The timestamp and field parameters are added afterwards by
        ' SaveRecordDbCommandCreateAddParameters.
        Return myDbCommand

    End Function
    ''' <summary>
    ''' 
    ''' </summary>
    ''' <param name="myDb"></param>
    ''' <param name="myDbCommand"></param>
    ''' <param name="bIsInsert"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)

        'add the parameters for this data object
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, Me.ProductIssueNumber)
        ' Every column is sent on every save, including DeletedDate, so a soft delete or a
        ' reactivation made through the property is written by an ordinary save.
        myDb.AddInParameter(myDbCommand, "SupplierId", DbType.Int32, Me.SupplierId)
        myDb.AddInParameter(myDbCommand, "SupplierModuleId", DbType.Int32, Me.SupplierModuleId)
        myDb.AddInParameter(myDbCommand, "PlantingId", DbType.Int32, Me.PlantingId)
        myDb.AddInParameter(myDbCommand, "IssueDate", DbType.DateTime, Me.IssueDate)
        myDb.AddInParameter(myDbCommand, "TargetHarvestDate", DbType.DateTime, Me.TargetHarvestDate)
        myDb.AddInParameter(myDbCommand, "Comments", DbType.String, Me.Comments)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)
        myDb.AddInParameter(myDbCommand, "InwardsReceiptId", DbType.Int32, Me.InwardsReceiptId)
        ' ReturnId is declared on both commands. Insert sets it from SCOPE_IDENTITY and update
        ' sets it to @WhereId.
        myDb.AddInParameter(myDbCommand, "ProductIssueTypeId", DbType.Int32, Me.ProductIssueTypeId)

        'add time stamp parameter
        Dim p As System.Data.SqlClient.SqlParameter = DirectCast(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' This must be called with bIsInsert equal to mbIsNew. The command text is chosen from
        ' mbIsNew, but the timestamp direction comes from bIsInsert, and the two must describe
        ' the same statement. SaveRecord passes mbIsNew for both.
        If bIsInsert Then
            p.Direction = ParameterDirection.Output
        Else
            ' On update the one parameter does two jobs. Its input value is the timestamp
            ' compared in the WHERE, and its output is the new timestamp read afterwards. On
            ' insert there is no earlier timestamp, so it is output only.
            p.Direction = ParameterDirection.InputOutput
            p.Value = Me.ConcurTimeStamp

        End If

        'create output parameter
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

#End Region

#Region " ValidateRecord "

    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

        Dim validateRecordResults As New List(Of IValidateRecordResult)

        'DO FOR EACH FIELD
        If String.IsNullOrEmpty(ProductIssueNumber) Then
            validateRecordResults.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Number must be specified."))
        End If

        ' Unset foreign keys in a new row default to -1 (see mDataTableInit), which is not 0.
        ' Only a key explicitly set to 0 is reported here.
        If SupplierId = 0 Then
            validateRecordResults.Add(New ValidateRecordResult("SupplierId", "Supplier must be specified."))
        End If

        If SupplierModuleId = 0 Then
            validateRecordResults.Add(New ValidateRecordResult("SupplierModuleId", "Supplier Module must be specified."))
        End If

        If PlantingId = 0 Then
            validateRecordResults.Add(New ValidateRecordResult("PlantingId", "Planting must be specified."))
        End If

        ' An empty date is stored as Constants.EmptyDateValue, not as DBNull or
        ' DateTime.MinValue, so that is the value tested here.
        If IssueDate = Constants.EmptyDateValue Then
            validateRecordResults.Add(New ValidateRecordResult("IssueDate", "Issue Date must be specified."))
        End If

        If TargetHarvestDate = Constants.EmptyDateValue Then
            validateRecordResults.Add(New ValidateRecordResult("TargetHarvestDate", "Target Harvest Date must be specified."))
        End If

        If InwardsReceiptId = 0 Then
            validateRecordResults.Add(New ValidateRecordResult("InwardsReceiptId", "Inwards Receipt must be specified."))
        End If

        If ProductIssueTypeId = 0 Then
            validateRecordResults.Add(New ValidateRecordResult("ProductIssueTypeId", "Type must be specified."))
        End If


        'check if has changes 
        If HasChanges Then
            'check if record has children
            Dim filterArgs As New vw_ProductIssueRecalls.FilterArguments
            filterArgs.ProductIssueId("=") = ID
            ' These lookups are built with no transaction, unlike the rest of the save. Any
            ' row in either view blocks a change to this issue, whatever field was changed.
            Dim datTable As DataTable = New vw_ProductIssueRecalls(mSysArgs, Nothing).ListAsDataTable(filterArgs)
            ' For a new record ID is 0, so these views are queried with id 0.
            If datTable.Rows.Count > 0 Then validateRecordResults.Add(New ValidateRecordResult("ProductIssueId", "Cannot change a Product Issue that has Product Recalls against it."))
            Dim filterArgs1 As New vw_ProductIssuePallets.FilterArguments
            filterArgs1.ProductIssueId("=") = ID
            Dim datTable1 As DataTable = New vw_ProductIssuePallets(mSysArgs, Nothing).ListAsDataTable(filterArgs1)
            If datTable1.Rows.Count > 0 Then validateRecordResults.Add(New ValidateRecordResult("ProductIssueId", "Cannot change a Product Issue that has Pallets against it."))
        End If


        Return validateRecordResults

    End Function

    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        ' The number must be unique among all records except this one, deleted or not.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()

            'check uniqueness of product issue number
            .ProductIssueNumber("=") = ProductIssueNumber

            'except itself (i.e. when being udpated)
            .ID("<>") = ID

        End With
        ' The filter was cleared first, so soft-deleted records with the same number also
        ' count as duplicates. That is why the message points at deleted records and
        ' reactivation. A new record has ID 0, so the "<>" excludes nothing real.
        If RecordCount(filterArgs) > 0 Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Number already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If

        'check if record has been changed by another user
        If IsTimeStampCurrent() = False Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If

    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean

        'if this entity has a time stamp (not applicable to audits because latest record cannot be over written)
        If ConcurTimeStampColumnName.Length = 0 Then
            ' Without a timestamp column there is nothing to compare, so the record always
            ' counts as current.
            Return True
        End If

        ' Keyed on OldId and the timestamp held now. If the stored row's timestamp has changed
        ' since it was read, the check fails.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()

            'add filter parameters for audits primary key (changing to deleted audit if deleted)
            .Id("=") = OldId

            'add filter parameter for other time stamps fields
            'NOTE: StringFindRecord (Optimistic) Concurrency
            .ConcurTimeStamp("=") = ConcurTimeStamp

        End With

        Return IsTimeStampCurrent(filterArgs)

    End Function

#End Region

#Region " Delete Record Methods "

#Region "- Primary Delete Methods "

    ''' <summary>
    ''' Mark this record as deleted in the database by specifying its id
    ''' </summary>
    ''' <param name="value">The Record id to delete</param>
    ''' <remarks></remarks>
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

        'Check for specified id
        If value.Equals(0) Then
            'Raise Event for an Invalid Id
            Return New MethodResult(IMethodResult.MethodResultStatus.NotFound, "Unable to delete " & ClassNameAsWords & " & record where ProductIssueId has not been specified.")
        End If

        'open record in scope
        Dim rslt As IMethodResult

        ' value must not be Nothing, because the zero check before this calls value.Equals.
        ' That check is true only for a boxed Integer 0.
        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.DapperORM_Win,
                 ISystemArguments.ClientTypeIndex.DapperORM_Web

                Dim result As New MethodResult
                Dim success As Boolean = mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage)
                If success Then
                    If broadCastEvents Then
                        ' In this branch the broadcast carries value, as does the local branch below.
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failed
                End If

                Return result

            Case Else

                'DELETE RECORD
                Try

                    'audit 'delete' the record (if it is being deleted from current version tables only)
                    rslt = OpenRecord(value)

                    '13/01/11 - if deleted date is lower than current server date and the record has 
                    'already been soft-deleted at the application level then dont delete again
                    If rslt.Result = IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Me.EnforceDelete = False Then
                        ' Reached when this record's deleted date is already earlier than the
                        ' server's current date and the delete is not enforced. It counts as
                        ' already soft-deleted, so repeated deletes succeed without writing
                        ' again.
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If

                    'Check if record has already been deleted 
                    'ignore if delete is being enforced (carried out only by process delete records thread)
                    'NOTE: if record is referenced by another users record and by audit record, it may try to delete the record by several threads
                    If rslt.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return rslt
                    End If

                    'check if record can be deleted
                    rslt = DeleteRecordOK(value, True)
                    ' DeleteRecordOK is called with ignoreWarnings True on this path, so
                    ' warnings never stop a delete here. Only an error message does.
                    If rslt.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return rslt
                    End If

                    'Delete all children
                    rslt = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If rslt.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return rslt
                    End If

                    'must set deleteed date before updating but after using olddeleteddate
                    '12/01/11 - enforce user to set delete date before calling

                    'create filter arguments (to know which records to delete)
                    Dim filterArgs As New ProductIssue.FilterArguments
                    With filterArgs
                        .ClearFilterParameters()

                        'add filter parameters for current version tables primary key (changing to delete audit if deleted)

                        .Id("=") = value

                    End With

                    'execute db command
                    Using dbCommand As System.Data.Common.DbCommand = CreateDeleteDbCommand(filterArgs)

                        ' The affected-row count is not used here. The result is Success
                        ' whenever no exception is thrown.
                        ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)

                    End Using

                    'Raise Event to notify Deleted
                    RecordIsDeleted = True
                    ' RecordIsDeleted is set before the audit so the audit records this object
                    ' as deleted.
                    DeleteRecordAudit()
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If

                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                Catch ex As Exception

                    If (TypeOf (ex) Is System.Data.SqlClient.SqlException) AndAlso (CType(ex, System.Data.SqlClient.SqlException).Number = 547) Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    End If

                    ' Any other exception becomes a failed result, not a thrown error, so
                    ' callers must check Result.
                    Return New MethodResult("Error Deleting 'Product Issue' Record: " & ex.Message, ex)
                End Try

        End Select

    End Function

    ''' <summary>
    ''' Determine if the record can be deleted i.e. if it has no children with constraint to it (e.g. sales order lines)
    ''' </summary>
    ''' <param name="value"></param>
    ''' <param name="ignoreWarnings"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult

        ' Starts as NotFound, so a branch that does not set Success reports NotFound.
        Dim msgResult As New MethodResult(IMethodResult.MethodResultStatus.NotFound)

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.DapperORM_Win,
         ISystemArguments.ClientTypeIndex.DapperORM_Web

                Dim result As Boolean = mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, msgResult.ErrorMessage, msgResult.WarningMessage, ignoreWarnings)
                If result Then
                    msgResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    ' A provider refusal is reported as NotFound, not Failed. Callers should
                    ' test for Success, not for a particular failure.
                    msgResult.Result = IMethodResult.MethodResultStatus.NotFound
                End If

                Return msgResult

            Case Else


                Dim strClassName As String = ClassNameAsWords

                ' msgResult is created here with no messages. Errors win over ignoreWarnings,
                ' and warnings block only when ignoreWarnings is False.
                If Len(msgResult.ErrorMessage) > 0 Then

                    Return msgResult

                ElseIf ignoreWarnings = True Then
                    'Intercept because delete is being enforced OR 
                    'because a warning has already been given and acknowledged
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                ElseIf Len(msgResult.WarningMessage) > 0 Then

                    Return msgResult

                Else
                    msgResult.Result = IMethodResult.MethodResultStatus.Success
                End If

                'return result messsage object
                Return msgResult

        End Select

    End Function

    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        ' The deletes go through a fresh ProductIssue built from mSysArgs alone, not through
        ' this instance or its transaction.
        Return DeleteRecordsByIds(New ProductIssue(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments
        ' A fresh filter keeps the default deleted-date condition, so only records not yet
        ' deleted are affected.
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    '''<summary>
    ''' Delete all related children (if there is a one to one relationship
    ''' everytime the parent is deleted its child will also be deleted because
    ''' its infererd that the child is part of the parent object
    ''' 
    ''' </summary>
    ''' <param name="value"></param>
    ''' <param name="broadCastEvents"> </param>
    ''' <param name="ignoreWarnings"> </param>
    ''' <remarks></remarks>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Dim result As IMethodResult
        Try

            result = New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            result = New MethodResult("Error deleting child records for Product Issue", ex)
        End Try

        Return result
    End Function
#End Region

#Region "- Delete By Specific Id Methods "

    Private Function GetDeleteFilterArguments() As FilterArguments

        'create filter arguments (to know which records to delete)
        Dim filterArgs As New FilterArguments

        ' By default the filter keeps the constructor's deleted-date condition, so already
        ' soft-deleted rows are not touched. An enforced delete clears it so those rows are
        ' included too.
        If EnforceDelete Then
            'NOTE: remove deleted status filter parameters
            filterArgs.ClearFilterParameters()
        End If

        Return filterArgs

    End Function

    Public Function DeleteRecordsBySupplierId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

        'create filter arguments (to know which records to delete)
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()

        'set filter/s
        filterArgs.SupplierId("=") = value

        'delete records for specified filter arguments
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function
    Public Function DeleteRecordsBySupplierModuleId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

        'create filter arguments (to know which records to delete)
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()

        'set filter/s
        filterArgs.SupplierModuleId("=") = value

        'delete records for specified filter arguments
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function
    Public Function DeleteRecordsByPlantingId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

        'create filter arguments (to know which records to delete)
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()

        'set filter/s
        filterArgs.PlantingId("=") = value

        'delete records for specified filter arguments
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function
    Public Function DeleteRecordsByInwardsReceiptId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

        'create filter arguments (to know which records to delete)
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()

        'set filter/s
        filterArgs.InwardsReceiptId("=") = value

        'delete records for specified filter arguments
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function
    Public Function DeleteRecordsByProductIssueTypeId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

        'create filter arguments (to know which records to delete)
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()

        'set filter/s
        filterArgs.ProductIssueTypeId("=") = value

        'delete records for specified filter arguments
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function

#End Region

#End Region

#Region " ReActivateRecord "

    ''' <summary>
    ''' The record is reopened in a separate object, so this instance's row and pending changes
    ''' are not overwritten. Nothing happens when the class has no deleted-date column.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)

        'CHECK FOR WHETHER RECORD HAS A DELETED DATE
        If Me.DeletedDateFieldName.Length = 0 Then Exit Sub

        'open the specified record
        Dim rParent As New ProductIssue(mSysArgs, mDbTransaction)
        Dim rslt As IMethodResult = rParent.OpenRecord(value)
        ' Failure to open throws instead of returning a result, unlike DeleteRecord.
        If rslt.Result <> IMethodResult.MethodResultStatus.Success Then Throw New System.ApplicationException(rslt.ErrorMessage)

        'reset deleted date of the parent record subtract 1 minute because date may be same date time as setting
        Dim originalDeletedDate As Date = rParent.DeletedDate.AddMinutes(-1)

        ' The setter also clears RecordIsDeleted. The save below then writes the empty deleted
        ' date like any other update.
        rParent.DeletedDate = Constants.EmptyDateValue

        'save the parent record
        rslt = rParent.SaveRecord()
        ' The save runs the full validation. If another live record already has this number,
        ' reactivation fails with the duplicate-number error. The parent is saved before child
        ' records, so a failure leaves the children untouched.
        If rslt.Result <> IMethodResult.MethodResultStatus.Success Then Throw New System.ApplicationException(rslt.ErrorMessage)

        'reset deleted date of child records
        Me.ReActivateChildRecords(value, originalDeletedDate)

    End Sub

    ''' <summary>
    ''' Receives the parent's deleted date less one minute, so child records stamped at the same
    ''' moment as the parent still fall inside the range. For example, a parent deleted at
    ''' 10:15:30 passes 10:14:30. In this class the body is empty.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
    End Sub

#End Region

#Region " List / FetchList / ListAsDataTable Method "
#Region " LINQ "
    Public Function ProductIssues() As IQueryable(Of ProductIssue)
        Return ProductIssues(New ProductIssue.FilterArguments)
    End Function

    Private Function ProductIssues(ByVal filterArgs As IFilterArguments) As IQueryable(Of ProductIssue)

        Dim productIssueRecords As New List(Of ProductIssue)

        'load list using common functionality
        Dim dt As DataTable
        Dim datObject As ProductIssue
        Dim sqlFrom As String = FieldNames.OpenRecordSelect
        Dim sqlWhere As String = String.Empty

        Using dbCommand As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sqlFrom, sqlWhere)


            'return datatable
            dt = ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)

        End Using

        ' Each row becomes a full ProductIssue sharing this object's mSysArgs and transaction.
        For Each row As DataRow In dt.Rows

            'create object
            datObject = New ProductIssue(mSysArgs, mDbTransaction)

            'populate object from data row
            datObject.OpenRecordByDataRow(row)

            'add object to array
            productIssueRecords.Add(datObject)

        Next

        ' AsQueryable over an in-memory array. Any Where a caller adds runs in memory after
        ' every matching row has been loaded and opened as an object, not in SQL.
        Return productIssueRecords.ToArray().AsQueryable

    End Function
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New ProductIssue.FilterArguments())
    End Function

    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.DapperORM_Win,
                 ISystemArguments.ClientTypeIndex.DapperORM_Web

                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else


                'apply any specific filter conditions
                Dim szSelectSQLListAsDataTable As String, szOrderBySQLListAsDataTable As String, szSelectFromListAsDataTable As String
                ' Only "" or Nothing is accepted. Any other value throws SystemException
                ' instead of returning an empty list.
                Select Case filterArgs.OptionalStringArgument

                    Case "" 'all 
                        szSelectSQLListAsDataTable = LIST_SQL
                        szOrderBySQLListAsDataTable = LIST_SQL_ORDER_BY
                        szSelectFromListAsDataTable = ""

                    Case Else
                        Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                'create where command
                Dim szWhereSQLListAsDataTable As String = CreateWhereFromArrayList(filterArgs)

                'create db command
                Using dbCommand As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, szSelectSQLListAsDataTable, szWhereSQLListAsDataTable, szOrderBySQLListAsDataTable, szSelectFromListAsDataTable)

                    'return datatable
                    Return ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)

                End Using

        End Select

    End Function
#End Region

#Region "ComboStringPair List and RecordSet "


    ''' <summary>
    ''' Fetch the list as data table filtered as the items that will be specified in combo control
    '''returns records in a dataTable which matches the IdValueList Data Object -> so can be returned as either 
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function FetchListForComboControl() As DataTable

        Return FetchListForComboControl(New ProductIssue.FilterArguments())

    End Function

    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable

        'apply any specific filter conditions
        Dim fetchStrFromListForControl As String, fetchStrOrderByListForControl As String, fetchStrSelectListForControl As String
        Dim strWhereListForControl As String

        ' VB compares Nothing equal to "", so an unset OptionalStringArgument takes the ""
        ' case. Any other value throws.
        Select Case filterArgs.OptionalStringArgument

            Case "" 'all 
                fetchStrOrderByListForControl = ""
                fetchStrSelectListForControl = ""

                ' The filter that is passed in is also changed to Id > 0, so rows with a zero
                ' or negative id never appear in the combo. Callers reusing filterArgs keep
                ' that condition.
                fetchStrFromListForControl = "SELECT " &
                                                     " [dbo].[ProductIssue].ProductIssueId As [ID], [dbo].[ProductIssue].ProductIssueNumber AS [Number]" &
                                                     " FROM [dbo].[ProductIssue]"

                'ORDER BY APPEND IF AVAILABLE
                fetchStrOrderByListForControl = " ORDER BY [dbo].[ProductIssue].ProductIssueNumber ASC"

                'set condition to exclude record if its id is less than zero
                DirectCast(filterArgs, ProductIssue.FilterArguments).Id(">") = 0

            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        'create where command
        strWhereListForControl = CreateWhereFromArrayList(filterArgs)


        Return FetchListForComboControl(filterArgs, fetchStrFromListForControl, strWhereListForControl, fetchStrOrderByListForControl, fetchStrSelectListForControl)


    End Function


    ''' <summary>
    ''' ProductIssue MAKE SURE the fields specified are actually in the database table (otherwise will throw error)
    ''' </summary>
    ''' <param name="datTable"></param>
    ''' <param name="row"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim arrFieldsToCheck As String()

        ' Uniqueness in a table is judged on the number alone, mapped to the table's column
        ' names.
        arrFieldsToCheck = GetMappedFieldNames({DISPLAY_FIELDNAME})
        Return IsRecordUniqueInDataTable(datTable, row, arrFieldsToCheck)

    End Function
#End Region

    ''' <summary>
    ''' Default fetch list only fetches data for audit items not yet deleted
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object

        'use default sort
        Dim sortBy As String = String.Empty

        'set default filter values (to display as default form value in filter)
        DirectCast(filterArgs, ProductIssue.FilterArguments).DeletedDate(">") = DateAndTime.Now

        'relay call
        Return FetchList(filterArgs, sortBy)

    End Function

    ''' <summary>
    ''' The one-argument overload adds DeletedDate &gt; now before relaying here, and filterArgs
    ''' must not be Nothing there. The Nothing fallback exists only in this overload. filterArgs
    ''' must be a ProductIssue.FilterArguments or the DirectCast throws.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

        If filterArgs Is Nothing Then filterArgs = New ProductIssue.FilterArguments
        'check minimum id value is specified
        If DirectCast(filterArgs, ProductIssue.FilterArguments).InwardsReceiptId("=") <= 0 Then
            ' No InwardsReceiptId filter means no query. The empty table has no columns, so
            ' callers that bind by column name must allow for that.
            Return New DataTable
        End If

        'and
        DirectCast(filterArgs, ProductIssue.FilterArguments).ProductIssueTypeId("<>") = 2

        'apply any specific filter conditions
        Dim fetchStrFromList As String, fetchStrOrderByList As String
        ' At this point the filter excludes type 2 issues. GetValidationData selects only type
        ' 2, so the two lists never share an issue.
        Select Case filterArgs.OptionalStringArgument

            Case "" 'all 

                fetchStrFromList = "SELECT [dbo].[ProductIssue].ProductIssueId AS [ID]," &
                                                " [dbo].[ProductIssue].ProductIssueNumber AS [Number]," &
                                                " [dbo].[Supplier].SupplierId," &
                                                " [dbo].[Supplier].SupplierDescription AS [Supplier]," &
                                                " [dbo].[SupplierModule].SupplierModuleId," &
                                                " [dbo].[SupplierModule].SupplierModuleDescription AS [Supplier Module]," &
                                                " [dbo].[Planting].PlantingId," &
                                                " [dbo].[Planting].Comments AS [Planting]," &
                                                " [dbo].[ProductIssue].IssueDate AS [Issue Date]," &
                                                " [dbo].[ProductIssue].TargetHarvestDate AS [Target Harvest Date]," &
                                                " [dbo].[ProductIssue].Comments AS [Comments]," &
                                                " [dbo].[ProductIssue].DeletedDate AS [Deleted Date]," &
                                                " [dbo].[ProductIssue].ConcurTimeStamp AS [Concur Time Stamp]," &
                                                " [dbo].[InwardsReceipt].InwardsReceiptId," &
                                                " [dbo].[InwardsReceipt].InwardsReceiptNumber AS [Inwards Receipt]," &
                                                " [dbo].[ProductIssueType].ProductIssueTypeId," &
                                                " [dbo].[ProductIssueType].ProductIssueTypeDescription AS [Type]" &
                                                " FROM [dbo].[ProductIssue] " &
                                                " INNER JOIN dbo.[Supplier] ON" &
                                                " [dbo].[ProductIssue].[SupplierId] = dbo.[Supplier].[SupplierId]" &
                                                " INNER JOIN dbo.[SupplierModule] ON" &
                                                " [dbo].[ProductIssue].[SupplierModuleId] = dbo.[SupplierModule].[SupplierModuleId]" &
                                                " INNER JOIN dbo.[Planting] ON" &
                                                " [dbo].[ProductIssue].[PlantingId] = dbo.[Planting].[PlantingId]" &
                                                " INNER JOIN dbo.[InwardsReceipt] ON" &
                                                " [dbo].[ProductIssue].[InwardsReceiptId] = dbo.[InwardsReceipt].[InwardsReceiptId]" &
                                                " INNER JOIN dbo.[ProductIssueType] ON" &
                                                " [dbo].[ProductIssue].[ProductIssueTypeId] = dbo.[ProductIssueType].[ProductIssueTypeId]"

                ' The sort is left to the orderBySql argument. This variable is reassigned to
                ' the GROUP BY clause below.
                fetchStrOrderByList = ""

                ' This query replaces the one assigned just before it. It yields one row per
                ' issue line, and an issue with no lines still appears, with quantity 0 and
                ' 'N/A' product columns. Estimated Recall Quantity is weight plus weight times
                ' MultiplicationFactor / 100. For example, quantity 10 of a 25 weight product
                ' gives 250, and a factor of 40 gives 250 + 100 = 350. Fill-by-weight handling
                ' units use the summed pack weights instead of quantity times product weight.
                ' A missing SeedYields row gives a factor of 0, so the recall equals the issue
                ' weight.
                fetchStrFromList = "SELECT ProductIssue.ProductIssueId AS ID, ProductIssue.InwardsReceiptId, ProductIssue.ProductIssueNumber AS [Issue No.]," &
                        " Supplier.SupplierCode AS Supplier, SupplierModule.SupplierModuleCode AS Module, Planting.PlantingCode AS Planting, ProductIssue.IssueDate AS [Issue Date]," &
                        " ISNULL(Product.ProductDescription, 'N/A') AS [Issue Product], ISNULL(ProductIssueLine.Quantity, 0) AS [Issue Quantity]," &
                        " CASE WHEN isnull(dbo.HandlingUnit.FillByWeight, 0) = 1 THEN SUM(Pack.Weight) ELSE ISNULL(dbo.ProductIssueLine.Quantity * dbo. Product .Weight, 0) END AS [Issue Weight]," &
                        " CASE WHEN isnull(dbo.HandlingUnit.FillByWeight, 0) = 1 THEN SUM(Pack.Weight) + SUM(Pack.Weight) * (ISNULL(dbo.SeedYields.MultiplicationFactor, 0) / 100) ELSE ISNULL(dbo.ProductIssueLine.Quantity * dbo. Product .Weight + (dbo.ProductIssueLine.Quantity * dbo. Product .Weight) * (ISNULL(dbo.SeedYields.MultiplicationFactor, 0) / 100), 0) END AS [Estimated Recall Quantity]," &
                        " ProductIssue.TargetHarvestDate AS [Estimated Recall Date]," &
                        " ISNULL ((SELECT  top(1) FinalRecall FROM ProductRecall WHERE (ProductIssueLineId = ProductIssueLine.ProductIssueLineId) AND (FinalRecall = 1)), CAST(0 AS Bit)) AS [Final Recall]," &
                        " ISNULL(Product.ProductCode, 'N/A') AS [Product Code]," &
                        " ISNULL(ProductSize.ProductSizeCode,                            'N/A') AS [Product Size Code], ISNULL(ProductSize.ProductSizeDescription, 'N/A') AS [Product Size Description]," &
                        " ISNULL(Produce.ProduceCode, 'N/A') AS [Produce Code], ISNULL(Produce.ProduceDescription, 'N/A') AS [Produce Description]," &
                        " ISNULL(Variety.VarietyCode, 'N/A') AS [Variety Code], ISNULL(Variety.VarietyDescription, 'N/A') AS [Variety Description]," &
                        " ISNULL(SubVariety.SubVarietyCode, 'N/A') AS [Sub Variety Code], ISNULL(SubVariety.SubVarietyDescription, 'N/A') AS [Sub Variety Description]," &
                        " ISNULL(Grade.GradeCode, 'N/A') AS [Grade Code], ISNULL(Grade.GradeDescription, 'N/A') AS [Grade Description]," &
                        " ISNULL(HandlingUnit.HandlingUnitCode, 'N/A') AS [Handling Unit Code], ISNULL(HandlingUnit.HandlingUnitDescription, 'N/A') AS [Handling Unit Description]" &
                        " FROM ProductIssueLine RIGHT OUTER JOIN Product INNER JOIN Produce ON Product.ProduceId = Produce.ProduceId ON ProductIssueLine.ProductId = Product.ProductId" &
                        " LEFT OUTER JOIN ProductIssuePack INNER JOIN Pack ON ProductIssuePack.PackId = Pack.PackID ON ProductIssueLine.ProductIssueLineId = ProductIssuePack.ProductIssueLineId" &
                        " RIGHT OUTER JOIN ProductIssue INNER JOIN Supplier ON ProductIssue.SupplierId = Supplier.SupplierId INNER JOIN SupplierModule ON ProductIssue.SupplierModuleId = SupplierModule.SupplierModuleId" &
                        " INNER JOIN Planting ON ProductIssue.PlantingId = Planting.PlantingId ON ProductIssueLine.ProductIssueId = ProductIssue.ProductIssueId" &
                        " LEFT OUTER JOIN ProductSize ON Product.ProductSizeId = ProductSize.ProductSizeId LEFT OUTER JOIN Variety ON Product.VarietyId = Variety.VarietyId" &
                        " LEFT OUTER JOIN SeedYields ON Product.ProductGenerationId = SeedYields.IssueGenerationId AND Planting.SubVarietyId = SeedYields.SubVarietyId" &
                        " LEFT OUTER JOIN HandlingUnit ON Product.HandlingUnitId = HandlingUnit.HandlingUnitId LEFT OUTER JOIN Grade ON Product.GradeId = Grade.GradeId" &
                        " LEFT OUTER JOIN SubVariety ON Planting.SubVarietyId = SubVariety.SubVarietyId "

                ' This is a GROUP BY, needed because pack weights are summed. Grouping by
                ' ProductIssueLineId keeps one row per line. Every non-aggregated select
                ' expression must appear here in the same form, so changing a column in the
                ' select list means changing it here too.
                fetchStrOrderByList = " GROUP BY ProductIssue.ProductIssueId, ProductIssue.InwardsReceiptId, ProductIssue.ProductIssueNumber, Supplier.SupplierCode," &
                        " SupplierModule.SupplierModuleCode, Planting.PlantingCode, ProductIssue.IssueDate, ISNULL(Product.ProductDescription, 'N/A') ," &
                        " ISNULL(ProductIssueLine.Quantity, 0) , ISNULL(ProductIssueLine.Quantity * Product.Weight, 0) ," &
                        " ISNULL(ProductIssueLine.Quantity * Product.Weight + (ProductIssueLine.Quantity * Product.Weight) * (ISNULL(SeedYields.MultiplicationFactor, 0) / 100), 0) ," &
                        " ProductIssue.TargetHarvestDate, ISNULL(Product.ProductCode, 'N/A') ," &
                        " ISNULL(ProductSize.ProductSizeCode, 'N/A') , ISNULL(ProductSize.ProductSizeDescription, 'N/A') , ISNULL(Produce.ProduceCode, 'N/A') ," &
                        " ISNULL(Produce.ProduceDescription, 'N/A') , ISNULL(Variety.VarietyCode, 'N/A') , ISNULL(Variety.VarietyDescription, 'N/A') ," &
                        " ISNULL(SubVariety.SubVarietyCode, 'N/A') , ISNULL(SubVariety.SubVarietyDescription, 'N/A') ," &
                        " ISNULL(Grade.GradeCode, 'N/A') , ISNULL(Grade.GradeDescription, 'N/A') , ISNULL(HandlingUnit.HandlingUnitCode, 'N/A') ," &
                        " ISNULL(HandlingUnit.HandlingUnitDescription, 'N/A') , HandlingUnit.FillByWeight, SeedYields.MultiplicationFactor," &
                        " ProductIssueLine.ProductIssueLineId"

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        'create where command
        Dim fetchStrWhereList As String = CreateWhereFromArrayList(filterArgs)

        'return fetch list
        Return FetchList(filterArgs, fetchStrFromList, fetchStrWhereList, orderBySql, fetchStrOrderByList)

    End Function

#End Region

#Region " Methods and Properties NOT USED BY APPLICATION CAN BE RECOVERED FROM PREVIOUS VERSION "

    ''' <summary>
    ''' Return list of possible items that can be associated to this 
    ''' ProductIssue  object (populating ProductIssue related table/combo control) 
    ''' 
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <remarks></remarks>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet

        'apply any specific filter conditions

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.DapperORM_Win,
                 ISystemArguments.ClientTypeIndex.DapperORM_Web

                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else


                ' Without a provider no fetch name is supported, so this always throws.
                Select Case fetchName

                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select

        End Select

    End Function

    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.DapperORM_Win,
                 ISystemArguments.ClientTypeIndex.DapperORM_Web

                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

            Case Else


                ' Without a provider every method name fails, returning False with errmsg set.
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select

    End Function
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.DapperORM_Win,
                 ISystemArguments.ClientTypeIndex.DapperORM_Web

                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

            Case Else


                Select Case fetchName

                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select

    End Function
#End Region

#Region " Related Methods and Properties "

    ''' <summary>
    ''' List records as objects for Product Issues (optionally filtered by specified arguments)
    ''' </summary>
    ''' <returns>List of object</returns>
    ''' <remarks></remarks>
    Public Function ListAsProductIssues() As List(Of ProductIssue)
        Return ListAsProductIssues(Nothing)
    End Function

    Private Function ListAsProductIssues(ByVal filterArgs As IFilterArguments) As List(Of ProductIssue)

        Dim productIssueRecords As New List(Of ProductIssue)

        'load list using common functionality
        Dim dt As DataTable
        Dim datObject As ProductIssue
        Dim sqlFrom As String = FieldNames.OpenRecordSelect
        Dim sqlWhere As String = String.Empty
        Using dbCommand As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sqlFrom, sqlWhere)


            'return datatable
            dt = ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)

        End Using

        For Each row As DataRow In dt.Rows

            'create object
            datObject = New ProductIssue(mSysArgs, mDbTransaction)

            'populate object from data row
            datObject.OpenRecordByDataRow(row)

            'add object to array
            productIssueRecords.Add(datObject)

        Next

        Return productIssueRecords

    End Function

    ''' <summary>
    ''' Return count of records as objects for specified foreign key
    ''' </summary>
    ''' <param name="value">Foreign key value of table related to Product Issues</param>
    ''' <returns>List of Product Issue Objects which are associated to the specified foreign table</returns>
    ''' <remarks></remarks>
    Public Function ProductIssuesBySupplierId(value As Integer, deletedDate As DateTime) As IQueryable(Of ProductIssue)

        'return list
        Dim filterArgs As New ProductIssue.FilterArguments

        ' This adds to the constructor's default deleted-date condition, because the filter is
        ' not cleared first. The same holds for every ...By... method below.
        filterArgs.DeletedDate(">=") = deletedDate

        'set value (and related objects)
        filterArgs.SupplierId("=") = value

        'list records for specified filter arguments
        Return ProductIssues(filterArgs)

    End Function
    ''' <summary>
    ''' List records as dataTable for specified foreign key
    ''' </summary>
    ''' <param name="value">Foreign key value of table related to Product Issues</param>
    ''' <returns>List of Product Issues which are associated to the specified foreign table</returns>
    ''' <remarks></remarks>
    Public Function ListAsDataTableBySupplierId(value As Integer, deletedDate As DateTime) As DataTable

        'return list
        Dim filterArgs As New ProductIssue.FilterArguments

        filterArgs.DeletedDate(">=") = deletedDate

        'set value (and related objects)
        filterArgs.SupplierId("=") = value

        'list records for specified filter arguments
        Return ListAsDataTable(filterArgs)

    End Function
    ''' <summary>
    ''' List records as objects for specified foreign key
    ''' </summary>
    ''' <param name="value">Foreign key value of table related to Product Issues</param>
    ''' <returns>List of Product Issue Objects which are associated to the specified foreign table</returns>
    ''' <remarks></remarks>
    Public Function ListAsProductIssuesBySupplierId(value As Integer, deletedDate As DateTime) As List(Of ProductIssue)

        'return list
        Dim filterArgs As New ProductIssue.FilterArguments

        filterArgs.DeletedDate(">=") = deletedDate

        'set value (and related objects)
        filterArgs.SupplierId("=") = value

        'list records for specified filter arguments
        Return ListAsProductIssues(filterArgs)

    End Function
    ''' <summary>
    ''' FetchList records for specified Foreign Key (filtered as items to be listed in a combo control)
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FetchListForComboControlBySupplierId(value As Integer, deletedDate As DateTime) As DataTable

        'return list
        Dim filterArgs As New ProductIssue.FilterArguments

        filterArgs.DeletedDate(">=") = deletedDate

        'set value (and related objects)
        filterArgs.SupplierId("=") = value

        'list records for specified filter arguments
        Return FetchListForComboControl(filterArgs)
    End Function
    ''' <summary>
    ''' List records as objects for specified foreign key
    ''' </summary>
    ''' <param name="value">Foreign key value of table related to Product Issues</param>
    ''' <returns>List of Product Issue Objects which are associated to the specified foreign table</returns>
    ''' <remarks></remarks>
    Public Function ProductIssuesBySupplierModuleId(value As Integer, deletedDate As DateTime) As IQueryable(Of ProductIssue)

        'return list
        Dim filterArgs As New ProductIssue.FilterArguments

        filterArgs.DeletedDate(">=") = deletedDate

        'set value (and related objects)
        filterArgs.SupplierModuleId("=") = value

        'list records for specified filter arguments
        Return ProductIssues(filterArgs)

    End Function
    ''' <summary>
    ''' List records as dataTable for specified foreign key
    ''' </summary>
    ''' <param name="value">Foreign key value of table related to Product Issues</param>
    ''' <returns>List of Product Issues which are associated to the specified foreign table</returns>
    ''' <remarks></remarks>
    Public Function ListAsDataTableBySupplierModuleId(value As Integer, deletedDate As DateTime) As DataTable

        'return list
        Dim filterArgs As New ProductIssue.FilterArguments

        filterArgs.DeletedDate(">=") = deletedDate

        'set value (and related objects)
        filterArgs.SupplierModuleId("=") = value

        'list records for specified filter arguments
        Return ListAsDataTable(filterArgs)

    End Function
    ''' <summary>
    ''' List records as objects for specified foreign key
    ''' </summary>
    ''' <param name="value">Foreign key value of table related to Product Issues</param>
    ''' <returns>List of Product Issue Objects which are associated to the specified foreign table</returns>
    ''' <remarks></remarks>
    Public Function ListAsProductIssuesBySupplierModuleId(value As Integer, deletedDate As DateTime) As List(Of ProductIssue)

        'return list
        Dim filterArgs As New ProductIssue.FilterArguments

        filterArgs.DeletedDate(">=") = deletedDate

        'set value (and related objects)
        filterArgs.SupplierModuleId("=") = value

        'list records for specified filter arguments
        Return ListAsProductIssues(filterArgs)

    End Function
    ''' <summary>
    ''' FetchList records for specified Foreign Key (filtered as items to be listed in a combo control)
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FetchListForComboControlBySupplierModuleId(value As Integer, deletedDate As DateTime) As DataTable

        'return list
        Dim filterArgs As New ProductIssue.FilterArguments

        filterArgs.DeletedDate(">=") = deletedDate

        'set value (and related objects)
        filterArgs.SupplierModuleId("=") = value

        'list records for specified filter arguments
        Return FetchListForComboControl(filterArgs)
    End Function
    ''' <summary>
    ''' List records as objects for specified foreign key
    ''' </summary>
    ''' <param name="value">Foreign key value of table related to Product Issues</param>
    ''' <returns>List of Product Issue Objects which are associated to the specified foreign table</returns>
    ''' <remarks></remarks>
    Public Function ProductIssuesByPlantingId(value As Integer, deletedDate As DateTime) As IQueryable(Of ProductIssue)

        'return list
        Dim filterArgs As New ProductIssue.FilterArguments

        filterArgs.DeletedDate(">=") = deletedDate

        'set value (and related objects)
        filterArgs.PlantingId("=") = value

        'list records for specified filter arguments
        Return ProductIssues(filterArgs)

    End Function
    ''' <summary>
    ''' List records as dataTable for specified foreign key
    ''' </summary>
    ''' <param name="value">Foreign key value of table related to Product Issues</param>
    ''' <returns>List of Product Issues which are associated to the specified foreign table</returns>
    ''' <remarks></remarks>
    Public Function ListAsDataTableByPlantingId(value As Integer, deletedDate As DateTime) As DataTable

        'return list
        Dim filterArgs As New ProductIssue.FilterArguments

        filterArgs.DeletedDate(">=") = deletedDate

        'set value (and related objects)
        filterArgs.PlantingId("=") = value

        'list records for specified filter arguments
        Return ListAsDataTable(filterArgs)

    End Function
    ''' <summary>
    ''' List records as objects for specified foreign key
    ''' </summary>
    ''' <param name="value">Foreign key value of table related to Product Issues</param>
    ''' <returns>List of Product Issue Objects which are associated to the specified foreign table</returns>
    ''' <remarks></remarks>
    Public Function ListAsProductIssuesByPlantingId(value As Integer, deletedDate As DateTime) As List(Of ProductIssue)

        'return list
        Dim filterArgs As New ProductIssue.FilterArguments

        filterArgs.DeletedDate(">=") = deletedDate

        'set value (and related objects)
        filterArgs.PlantingId("=") = value

        'list records for specified filter arguments
        Return ListAsProductIssues(filterArgs)

    End Function
    ''' <summary>
    ''' FetchList records for specified Foreign Key (filtered as items to be listed in a combo control)
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FetchListForComboControlByPlantingId(value As Integer, deletedDate As DateTime) As DataTable

        'return list
        Dim filterArgs As New ProductIssue.FilterArguments

        filterArgs.DeletedDate(">=") = deletedDate

        'set value (and related objects)
        filterArgs.PlantingId("=") = value

        'list records for specified filter arguments
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function ProductIssuesByDeletedDate(value As DateTime) As IQueryable(Of ProductIssue)

        'return list
        Dim filterArgs As New ProductIssue.FilterArguments

        ' Records deleted before value are left out. The default deleted-date condition from
        ' the constructor still applies as well.
        filterArgs.DeletedDate(">=") = value

        'list records for specified filter arguments
        Return ProductIssues(filterArgs)

    End Function

    Public Function ListAsDataTableByDeletedDate(value As DateTime) As DataTable

        'return list
        Dim filterArgs As New ProductIssue.FilterArguments

        filterArgs.DeletedDate(">=") = value

        'list records for specified filter arguments
        Return ListAsDataTable(filterArgs)

    End Function

    Public Function ListAsProductIssuesByDeletedDate(value As DateTime) As List(Of ProductIssue)

        'return list
        Dim filterArgs As New ProductIssue.FilterArguments

        filterArgs.DeletedDate(">=") = value

        'list records for specified filter arguments
        Return ListAsProductIssues(filterArgs)

    End Function

    Public Function FetchListForComboControlByDeletedDate(value As DateTime) As DataTable

        'return list
        Dim filterArgs As New ProductIssue.FilterArguments

        filterArgs.DeletedDate(">=") = value

        'list records for specified filter arguments
        Return FetchListForComboControl(filterArgs)

    End Function

    ''' <summary>
    ''' List records as objects for specified foreign key
    ''' </summary>
    ''' <param name="value">Foreign key value of table related to Product Issues</param>
    ''' <returns>List of Product Issue Objects which are associated to the specified foreign table</returns>
    ''' <remarks></remarks>
    Public Function ProductIssuesByInwardsReceiptId(value As Integer, deletedDate As DateTime) As IQueryable(Of ProductIssue)

        'return list
        Dim filterArgs As New ProductIssue.FilterArguments

        filterArgs.DeletedDate(">=") = deletedDate

        'set value (and related objects)
        filterArgs.InwardsReceiptId("=") = value

        'list records for specified filter arguments
        Return ProductIssues(filterArgs)

    End Function
    ''' <summary>
    ''' List records as dataTable for specified foreign key
    ''' </summary>
    ''' <param name="value">Foreign key value of table related to Product Issues</param>
    ''' <returns>List of Product Issues which are associated to the specified foreign table</returns>
    ''' <remarks></remarks>
    Public Function ListAsDataTableByInwardsReceiptId(value As Integer, deletedDate As DateTime) As DataTable

        'return list
        Dim filterArgs As New ProductIssue.FilterArguments

        filterArgs.DeletedDate(">=") = deletedDate

        'set value (and related objects)
        filterArgs.InwardsReceiptId("=") = value

        'list records for specified filter arguments
        Return ListAsDataTable(filterArgs)

    End Function
    ''' <summary>
    ''' List records as objects for specified foreign key
    ''' </summary>
    ''' <param name="value">Foreign key value of table related to Product Issues</param>
    ''' <returns>List of Product Issue Objects which are associated to the specified foreign table</returns>
    ''' <remarks></remarks>
    Public Function ListAsProductIssuesByInwardsReceiptId(value As Integer, deletedDate As DateTime) As List(Of ProductIssue)

        'return list
        Dim filterArgs As New ProductIssue.FilterArguments

        filterArgs.DeletedDate(">=") = deletedDate

        'set value (and related objects)
        filterArgs.InwardsReceiptId("=") = value

        'list records for specified filter arguments
        Return ListAsProductIssues(filterArgs)

    End Function
    ''' <summary>
    ''' FetchList records for specified Foreign Key (filtered as items to be listed in a combo control)
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FetchListForComboControlByInwardsReceiptId(value As Integer, deletedDate As DateTime) As DataTable

        'return list
        Dim filterArgs As New ProductIssue.FilterArguments

        filterArgs.DeletedDate(">=") = deletedDate

        'set value (and related objects)
        filterArgs.InwardsReceiptId("=") = value

        'list records for specified filter arguments
        Return FetchListForComboControl(filterArgs)
    End Function
    ''' <summary>
    ''' List records as objects for specified foreign key
    ''' </summary>
    ''' <param name="value">Foreign key value of table related to Product Issues</param>
    ''' <returns>List of Product Issue Objects which are associated to the specified foreign table</returns>
    ''' <remarks></remarks>
    Public Function ProductIssuesByProductIssueTypeId(value As Integer, deletedDate As DateTime) As IQueryable(Of ProductIssue)

        'return list
        Dim filterArgs As New ProductIssue.FilterArguments

        filterArgs.DeletedDate(">=") = deletedDate

        'set value (and related objects)
        filterArgs.ProductIssueTypeId("=") = value

        'list records for specified filter arguments
        Return ProductIssues(filterArgs)

    End Function
    ''' <summary>
    ''' List records as dataTable for specified foreign key
    ''' </summary>
    ''' <param name="value">Foreign key value of table related to Product Issues</param>
    ''' <returns>List of Product Issues which are associated to the specified foreign table</returns>
    ''' <remarks></remarks>
    Public Function ListAsDataTableByProductIssueTypeId(value As Integer, deletedDate As DateTime) As DataTable

        'return list
        Dim filterArgs As New ProductIssue.FilterArguments

        filterArgs.DeletedDate(">=") = deletedDate

        'set value (and related objects)
        filterArgs.ProductIssueTypeId("=") = value

        'list records for specified filter arguments
        Return ListAsDataTable(filterArgs)

    End Function
    ''' <summary>
    ''' List records as objects for specified foreign key
    ''' </summary>
    ''' <param name="value">Foreign key value of table related to Product Issues</param>
    ''' <returns>List of Product Issue Objects which are associated to the specified foreign table</returns>
    ''' <remarks></remarks>
    Public Function ListAsProductIssuesByProductIssueTypeId(value As Integer, deletedDate As DateTime) As List(Of ProductIssue)

        'return list
        Dim filterArgs As New ProductIssue.FilterArguments

        filterArgs.DeletedDate(">=") = deletedDate

        'set value (and related objects)
        filterArgs.ProductIssueTypeId("=") = value

        'list records for specified filter arguments
        Return ListAsProductIssues(filterArgs)

    End Function
    ''' <summary>
    ''' FetchList records for specified Foreign Key (filtered as items to be listed in a combo control)
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FetchListForComboControlByProductIssueTypeId(value As Integer, deletedDate As DateTime) As DataTable

        'return list
        Dim filterArgs As New ProductIssue.FilterArguments

        filterArgs.DeletedDate(">=") = deletedDate

        'set value (and related objects)
        filterArgs.ProductIssueTypeId("=") = value

        'list records for specified filter arguments
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Return count of records for specified foreign key
    ''' </summary>
    ''' <param name="value">Foreign key value of table related to Product Issues</param>
    ''' <returns>List of Product Issue Objects which are associated to the specified foreign table</returns>
    ''' <remarks></remarks>
    Public Function RecordCountBySupplierId(value As Integer, deletedDate As DateTime) As Integer

        'return list
        Dim filterArgs As New ProductIssue.FilterArguments

        filterArgs.DeletedDate(">=") = deletedDate

        'set value (and related objects)
        filterArgs.SupplierId("=") = value

        'list records for specified filter arguments
        Return RecordCount(filterArgs)

    End Function
    ''' <summary>
    ''' Return count of records for specified foreign key
    ''' </summary>
    ''' <param name="value">Foreign key value of table related to Product Issues</param>
    ''' <returns>List of Product Issue Objects which are associated to the specified foreign table</returns>
    ''' <remarks></remarks>
    Public Function RecordCountBySupplierModuleId(value As Integer, deletedDate As DateTime) As Integer

        'return list
        Dim filterArgs As New ProductIssue.FilterArguments

        filterArgs.DeletedDate(">=") = deletedDate

        'set value (and related objects)
        filterArgs.SupplierModuleId("=") = value

        'list records for specified filter arguments
        Return RecordCount(filterArgs)

    End Function
    ''' <summary>
    ''' Return count of records for specified foreign key
    ''' </summary>
    ''' <param name="value">Foreign key value of table related to Product Issues</param>
    ''' <returns>List of Product Issue Objects which are associated to the specified foreign table</returns>
    ''' <remarks></remarks>
    Public Function RecordCountByPlantingId(value As Integer, deletedDate As DateTime) As Integer

        'return list
        Dim filterArgs As New ProductIssue.FilterArguments

        filterArgs.DeletedDate(">=") = deletedDate

        'set value (and related objects)
        filterArgs.PlantingId("=") = value

        'list records for specified filter arguments
        Return RecordCount(filterArgs)

    End Function
    Public Function RecordCountByDeletedDate(value As DateTime) As Integer

        'return list
        Dim filterArgs As New ProductIssue.FilterArguments

        filterArgs.DeletedDate(">=") = value

        'list records for specified filter arguments
        Return RecordCount(filterArgs)

    End Function
    ''' <summary>
    ''' Return count of records for specified foreign key
    ''' </summary>
    ''' <param name="value">Foreign key value of table related to Product Issues</param>
    ''' <returns>List of Product Issue Objects which are associated to the specified foreign table</returns>
    ''' <remarks></remarks>
    Public Function RecordCountByInwardsReceiptId(value As Integer, deletedDate As DateTime) As Integer

        'return list
        Dim filterArgs As New ProductIssue.FilterArguments

        filterArgs.DeletedDate(">=") = deletedDate

        'set value (and related objects)
        filterArgs.InwardsReceiptId("=") = value

        'list records for specified filter arguments
        Return RecordCount(filterArgs)

    End Function
    ''' <summary>
    ''' Return count of records for specified foreign key
    ''' </summary>
    ''' <param name="value">Foreign key value of table related to Product Issues</param>
    ''' <returns>List of Product Issue Objects which are associated to the specified foreign table</returns>
    ''' <remarks></remarks>
    Public Function RecordCountByProductIssueTypeId(value As Integer, deletedDate As DateTime) As Integer

        'return list
        Dim filterArgs As New ProductIssue.FilterArguments

        filterArgs.DeletedDate(">=") = deletedDate

        'set value (and related objects)
        filterArgs.ProductIssueTypeId("=") = value

        'list records for specified filter arguments
        Return RecordCount(filterArgs)

    End Function

#End Region

#Region " New / Constructors "

    Public Sub New()
        MyBase.New()           ' Construct Without Datasets
    End Sub

    ''' <summary>
    ''' Create object with system arguments (specifies client type etc..)
    ''' </summary>
    ''' <param name="sysArgs"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    ''' <summary>
    ''' Construct object with specified db transaction
    ''' </summary>
    ''' <param name="transaction"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    ''' <summary>
    ''' Construct object with specified system arguments and specified db transaction
    ''' </summary>
    ''' <param name="sysArgs"> </param>
    ''' <param name="transaction"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)

        'call shared class methods
        MyBase.NewCommon(sysArgs, transaction)

        'common new methods
        Me.ClassNameAsWords = ClassNameToText
        ' Turns on deleted-date handling in the base class, so deletes set DeletedDate instead
        ' of removing rows.
        Me.UsesDeletedDate = True

    End Sub

#End Region

#Region " OpenRecord Methods "

    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

#End Region
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            ' Assigning data before any row exists creates one first, so RecordDataToDataRow
            ' always has a row to fill.
            If mDataRow Is Nothing Then
                ' NewData supplies the row that the base class then fills.
                NewData()
            End If

            'set records data using base class functionality
            RecordDataToDataRow(value, mDataRow)

            'establish if object data has already been set at least one
            OldId = Me.ID
            ' An id of 0 marks the data as not yet saved, so the next SaveRecord inserts. Any
            ' other id updates the row whose id is now copied to OldId.
            mbIsNew = (CInt(mDataRow("ProductIssueId")) = 0)
            ' Derived from the incoming DeletedDate, not kept from before, so the flag always
            ' matches the data just loaded.
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property
    Protected Overrides Sub mDataTableInit()
        'Create the data table that will be used for the record
        mDataTable = New DataTable

        With mDataTable

            Dim column As DataColumn
            'Id Field
            column = New DataColumn("ProductIssueId", GetType(System.Int32))
            column.DefaultValue = 0
            .Columns.Add(column)
            '///////////////////////////////////////////////
            column = New DataColumn(DISPLAY_FIELDNAME, GetType(System.String))
            column.DefaultValue = ""
            .Columns.Add(column)
            '///////////////////////////////////////////////
            column = New DataColumn("SupplierId", GetType(System.Int32))
            ' A foreign key of -1 makes the related-object getter return a blank new record
            ' without a database read. Validation tests only for 0.
            column.DefaultValue = -1
            .Columns.Add(column)
            '///////////////////////////////////////////////
            column = New DataColumn("SupplierModuleId", GetType(System.Int32))
            column.DefaultValue = -1
            .Columns.Add(column)
            '///////////////////////////////////////////////
            column = New DataColumn("PlantingId", GetType(System.Int32))
            column.DefaultValue = -1
            .Columns.Add(column)
            '///////////////////////////////////////////////
            column = New DataColumn("IssueDate", GetType(System.DateTime))
            column.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(column)
            '///////////////////////////////////////////////
            column = New DataColumn("TargetHarvestDate", GetType(System.DateTime))
            column.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(column)
            '///////////////////////////////////////////////
            column = New DataColumn("Comments", GetType(System.String))
            column.DefaultValue = ""
            .Columns.Add(column)
            '///////////////////////////////////////////////
            column = New DataColumn("DeletedDate", GetType(System.DateTime))
            column.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(column)
            '///////////////////////////////////////////////
            column = New DataColumn("CreatedDateTime", GetType(System.DateTime))
            ' No default, so CreatedDateTime is DBNull until AddNew sets it. The getter maps
            ' DBNull to DateTime.MinValue. The insert command does not include this column, so
            ' the value set in AddNew is not written by this class.
            .Columns.Add(column)
            '///////////////////////////////////////////////
            column = New DataColumn("ConcurTimeStamp", GetType(System.Byte()))
            ' Left empty so a new row has no timestamp. The getter returns Nothing, and an
            ' insert treats the timestamp as output only.
            column.DefaultValue = Nothing
            .Columns.Add(column)
            '///////////////////////////////////////////////
            column = New DataColumn("InwardsReceiptId", GetType(System.Int32))
            column.DefaultValue = -1
            .Columns.Add(column)
            '///////////////////////////////////////////////
            column = New DataColumn("ProductIssueTypeId", GetType(System.Int32))
            ' New issues start as type 1. Type 2 is excluded from FetchList and is the only
            ' type GetValidationData returns.
            column.DefaultValue = 1
            .Columns.Add(column)

        End With

    End Sub

    Public Function GetValidationData(filterArgs As IFilterArguments) As DataTable

        Dim fetchStrFromListForControl As String, fetchStrOrderByListForControl As String, fetchStrSelectListForControl As String
        Dim strWhereListForControl As String

        ' Despite its name, this variable holds the GROUP BY clause. It is passed in the
        ' select slot to FetchListForComboControl.
        fetchStrSelectListForControl = "GROUP BY dbo.Planting.PlantingId, dbo.Product.ProductId, dbo.InwardsReceipt.InwardsReceiptTypeId, dbo.Despatch.DespatchID, dbo.HandlingUnit.FillByWeight, dbo.ProductIssueLine.Quantity, dbo.ProductIssue.ProductIssueId, 
                         dbo.ProductIssue.ProductIssueNumber"
        fetchStrOrderByListForControl = ""

        ' One row per planting, product, despatch and issue. DespatchedPacks counts distinct
        ' despatch packs, so each pack is counted once even when the joins repeat it. Issues
        ' with no despatch still appear, with a count of 0 and a NULL weight.
        fetchStrFromListForControl = "SELECT dbo.Planting.PlantingId, dbo.Product.ProductId, dbo.InwardsReceipt.InwardsReceiptTypeId, dbo.HandlingUnit.FillByWeight, dbo.Despatch.DespatchID, COUNT(DISTINCT dbo.DespatchPack.DespatchPackId) AS DespatchedPacks, 
                         dbo.ProductIssueLine.Quantity AS LineQuantity, dbo.ProductIssue.ProductIssueId, dbo.ProductIssue.ProductIssueNumber, SUM(dbo.Pack.[Weight]) as DespatchedWeight
					FROM dbo.ProductIssue INNER JOIN
                         dbo.InwardsReceipt ON dbo.ProductIssue.InwardsReceiptId = dbo.InwardsReceipt.InwardsReceiptId INNER JOIN
                         dbo.ProductIssueLine ON dbo.ProductIssue.ProductIssueId = dbo.ProductIssueLine.ProductIssueId INNER JOIN
                         dbo.Product ON dbo.ProductIssueLine.ProductId = dbo.Product.ProductId INNER JOIN
                         dbo.Planting ON dbo.ProductIssueLine.SourcePlantingId = dbo.Planting.PlantingId INNER JOIN
                         dbo.HandlingUnit ON dbo.Product.HandlingUnitId = dbo.HandlingUnit.HandlingUnitId LEFT OUTER JOIN
                         dbo.Despatch ON dbo.ProductIssue.PlantingId = dbo.Despatch.DestinationPlantingId LEFT OUTER JOIN
                         dbo.DespatchPack ON dbo.Product.ProductId = dbo.DespatchPack.ProductId AND dbo.DespatchPack.DespatchId = dbo.Despatch.DespatchID AND dbo.DespatchPack.DeletedDate = CONVERT(DATETIME, '2099-12-31 00:00:00', 102) LEFT OUTER JOIN
						 dbo.Pack ON dbo.Pack.PackID = dbo.DespatchPack.PackId "

        ' These conditions are added to the caller's filterArgs: Id > 0, type 2 only, and a
        ' deleted-date condition on ProductIssueLine. A filter reused after this call keeps
        ' all three. It must be a ProductIssue.FilterArguments or the DirectCast throws.
        DirectCast(filterArgs, ProductIssue.FilterArguments).Id(">") = 0

        DirectCast(filterArgs, ProductIssue.FilterArguments).ProductIssueTypeId("=") = 2

        'Add deleted date condition to base Select command (by default)
        DirectCast(filterArgs, ProductIssue.FilterArguments).AddDefaultDeletedDateParameter("[dbo].[ProductIssueLine]", "DeletedDate")

        'create where command
        strWhereListForControl = CreateWhereFromArrayList(filterArgs)

        ' The base call receives the GROUP BY in the select slot and an empty sort.
        Return FetchListForComboControl(filterArgs, fetchStrFromListForControl, strWhereListForControl, fetchStrOrderByListForControl, fetchStrSelectListForControl)
    End Function

End Class
