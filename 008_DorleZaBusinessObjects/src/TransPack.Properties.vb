' Exposes the columns of one [dbo].[TransPack] row as typed properties that read from and write to
' the shared mDataRow, so each property change goes straight into that row. Most foreign-key
' columns that carry a drop-down hint also have a read-only loader. On first use the loader builds
' the related business object, keeps it in a private cache field, and reopens it when the stored
' ID no longer matches the cached object's ID. Loaders pass on this object's mSysArgs and
' mDbTransaction, and every property indexes mDataRow, so a row must be in place before any
' property is read. Validation and display attributes on the properties mark required fields,
' string lengths, drop-down and checkbox hints, and date formats.
Partial Public Class TransPack
    Inherits Torvovia.Core.BaseBusinessClass
    Implements DorleZa.Interfaces.IBulkTransactionClass
#Region " Business Properties And Methods "

    '** Pack
    <System.ComponentModel.DisplayName("Pack"), _
     Torvovia.Interfaces.RadPropertyKey("[dbo].[TransPack]", "PackID"), _
     System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Pack is required"), _
     System.ComponentModel.DataAnnotations.UIHint("DDLPacks"), _
     Torvovia.Interfaces.RadListFilter(True, 0)> _
    Public Property PackId() As Integer
        Get
            ' The column value is converted implicitly to Integer. A DBNull in PackID makes this
            ' conversion throw InvalidCastException rather than return a default; only
            ' CreatedDateTime below maps DBNull to a value.
            PackId = mDataRow("PackID")
        End Get
        Set(ByVal Value As Integer)
            ' Writes straight into mDataRow with no range check, so -1 is accepted and makes the
            ' Pack loader return a blank record. The cached _pack is not touched here and is only
            ' brought in line on the next read of Pack.
            mDataRow("PackID") = Value
        End Set
    End Property

    '** Returns an instance of the Pack class
    Public ReadOnly Property Pack() As Pack
        Get
            ' The first read creates the Pack with this object's mSysArgs and mDbTransaction and
            ' starts it on AddNew, so the ID comparison below always has an instance to compare
            ' against.
            If _pack Is Nothing Then
                _pack = New Pack(mSysArgs, mDbTransaction)
                _pack.AddNew()
            End If
            With _pack
                ' Reloads only when the cached record's ID differs from PackId. Example: with
                ' cached ID 7 and PackId 42, record 42 is opened. A second read while PackId is
                ' still 42 returns the same instance without another OpenRecord, so the record is
                ' not fetched again.
                If CInt(.ID) <> Me.PackId Then
                    ' -1 means no linked Pack. The existing instance is reset with AddNew instead
                    ' of being opened, so callers get a blank record and not an exception.
                    If Me.PackId = -1 Then
                        .AddNew()
                    Else
                        ' Every other value, including 0, goes to OpenRecord. Success is judged
                        ' from the returned result's status, not from a caught exception.
                        Dim mResult As Torvovia.Interfaces.IMethodResult = .OpenRecord(Me.PackId)
                        If mResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            ' Clearing the cache before throwing means the next read starts with a
                            ' fresh instance instead of reusing one left in whatever state the
                            ' failed open produced.
                            _pack = Nothing
                            ' Inside the With block, .ClassNameAsWords still resolves against the
                            ' instance captured when the block began, so the message can be built
                            ' even though _pack was just set to Nothing.
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            ' Returns the cached instance itself, not a copy made here. Changes a caller makes to
            ' it stay in the cache and are seen by later reads for as long as PackId is unchanged.
            Pack = _pack
        End Get
    End Property

    '** Planting
    <System.ComponentModel.DisplayName("Planting"), _
     Torvovia.Interfaces.RadPropertyKey("[dbo].[TransPack]", "PlantingID"), _
     System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Planting is required"), _
     System.ComponentModel.DataAnnotations.UIHint("DDLPlantings"), _
     Torvovia.Interfaces.RadListFilter(True, 0)> _
    Public Property PlantingId() As Integer
        Get
            ' Same conversion as PackId: a DBNull in PlantingID throws InvalidCastException on
            ' read.
            PlantingId = mDataRow("PlantingID")
        End Get
        Set(ByVal Value As Integer)
            mDataRow("PlantingID") = Value
        End Set
    End Property

    '** Returns an instance of the Planting class
    Public ReadOnly Property Planting() As Planting
        Get
            ' The Planting loader follows the Pack loader step for step: create and AddNew once,
            ' compare IDs, AddNew on -1, and otherwise OpenRecord.
            If _planting Is Nothing Then
                _planting = New Planting(mSysArgs, mDbTransaction)
                _planting.AddNew()
            End If
            With _planting
                If CInt(.ID) <> Me.PlantingId Then
                    ' Example: if PlantingId is set to -1 after a planting with ID 15 was loaded,
                    ' that same cached instance is reset with AddNew rather than replaced by a new
                    ' object.
                    If Me.PlantingId = -1 Then
                        .AddNew()
                    Else
                        Dim mResult As Torvovia.Interfaces.IMethodResult = .OpenRecord(Me.PlantingId)
                        If mResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            ' The cache is dropped on a failed open, so one bad PlantingId does
                            ' not leave a half-opened Planting behind for the next caller.
                            _planting = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Planting = _planting
        End Get
    End Property

    '** Packrun
    <System.ComponentModel.DisplayName("Packrun"), _
     Torvovia.Interfaces.RadPropertyKey("[dbo].[TransPack]", "PackrunID"), _
     System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Packrun is required"), _
     System.ComponentModel.DataAnnotations.UIHint("DDLPackruns"), _
     Torvovia.Interfaces.RadListFilter(True, 0)> _
    Public Property PackrunId() As Integer
        Get
            ' A DBNull in PackrunID throws on this implicit Integer conversion.
            PackrunId = mDataRow("PackrunID")
        End Get
        Set(ByVal Value As Integer)
            mDataRow("PackrunID") = Value
        End Set
    End Property

    '** Returns an instance of the Packrun class
    Public ReadOnly Property Packrun() As Packrun
        Get
            ' Lazily created once per TransPack, sharing this object's mSysArgs and
            ' mDbTransaction.
            If _packrun Is Nothing Then
                _packrun = New Packrun(mSysArgs, mDbTransaction)
                _packrun.AddNew()
            End If
            With _packrun
                ' Assigning a new PackrunId does not reload anything by itself. The mismatch is
                ' only noticed here, on the next read of Packrun.
                If CInt(.ID) <> Me.PackrunId Then
                    If Me.PackrunId = -1 Then
                        .AddNew()
                    Else
                        Dim mResult As Torvovia.Interfaces.IMethodResult = .OpenRecord(Me.PackrunId)
                        ' On any status other than Success, the cache is cleared and an
                        ' ApplicationException carries OpenRecord's error message to the caller.
                        If mResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            _packrun = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Packrun = _packrun
        End Get
    End Property

    '** PackedOnDate
    <System.ComponentModel.DisplayName("Packed On Date"), _
     Torvovia.Interfaces.RadPropertyKey("[dbo].[TransPack]", "PackedOnDate"), _
     System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}"), _
     System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Packed On Date is required")> _
    Public Property PackedOnDate() As Date
        Get
            ' Implicit Date conversion; a DBNull in PackedOnDate throws rather than returning a
            ' default date.
            PackedOnDate = mDataRow("PackedOnDate")
        End Get
        Set(ByVal Value As Date)
            ' The DisplayFormat above renders this as two-digit day, month and year, so the time
            ' part of a stored value is not shown.
            mDataRow("PackedOnDate") = Value
        End Set
    End Property

    '** BestBeforeDate
    <System.ComponentModel.DisplayName("Best Before Date"), _
     Torvovia.Interfaces.RadPropertyKey("[dbo].[TransPack]", "BestBeforeDate"), _
     System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}"), _
     System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Best Before Date is required")> _
    Public Property BestBeforeDate() As Date
        Get
            ' Read without a DBNull check, like PackedOnDate.
            BestBeforeDate = mDataRow("BestBeforeDate")
        End Get
        Set(ByVal Value As Date)
            ' No check here ties this value to PackedOnDate; any Date is stored as given.
            mDataRow("BestBeforeDate") = Value
        End Set
    End Property

    '** Product
    <System.ComponentModel.DisplayName("Product"), _
     Torvovia.Interfaces.RadPropertyKey("[dbo].[TransPack]", "ProductID"), _
     System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Product is required"), _
     System.ComponentModel.DataAnnotations.UIHint("DDLProducts"), _
     Torvovia.Interfaces.RadListFilter(True, 0)> _
    Public Property ProductId() As Integer
        Get
            ' A DBNull in ProductID throws on this implicit Integer conversion.
            ProductId = mDataRow("ProductID")
        End Get
        Set(ByVal Value As Integer)
            mDataRow("ProductID") = Value
        End Set
    End Property

    '** Returns an instance of the Product class
    Public ReadOnly Property Product() As Product
        Get
            ' Same lazy create, compare and reopen pattern as the other loaders, cached in
            ' _product.
            If _product Is Nothing Then
                _product = New Product(mSysArgs, mDbTransaction)
                _product.AddNew()
            End If
            With _product
                ' Example: ProductId 12 with cached ID 12 returns the cached Product at once;
                ' ProductId 13 triggers OpenRecord(13).
                If CInt(.ID) <> Me.ProductId Then
                    If Me.ProductId = -1 Then
                        .AddNew()
                    Else
                        Dim mResult As Torvovia.Interfaces.IMethodResult = .OpenRecord(Me.ProductId)
                        If mResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            ' A failed open leaves _product empty, so the next read builds a new
                            ' Product and tries again.
                            _product = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Product = _product
        End Get
    End Property

    '** Pallet
    ''' <summary>
    ''' Pallet has no Required attribute, unlike the other loaded links, so validation accepts
    ''' an unset pallet. When PalletId is -1 the Pallet loader returns a blank record and does
    ''' not open one.
    ''' </summary>
    <System.ComponentModel.DisplayName("Pallet"), _
     Torvovia.Interfaces.RadPropertyKey("[dbo].[TransPack]", "PalletID"), _
     System.ComponentModel.DataAnnotations.UIHint("DDLPallets"), _
     Torvovia.Interfaces.RadListFilter(True, 0)> _
    Public Property PalletId() As Integer
        Get
            ' Even without Required, the getter still converts implicitly, so a DBNull in PalletID
            ' throws rather than reading as -1.
            PalletId = mDataRow("PalletID")
        End Get
        Set(ByVal Value As Integer)
            mDataRow("PalletID") = Value
        End Set
    End Property

    '** Returns an instance of the Pallet class
    Public ReadOnly Property Pallet() As Pallet
        Get
            ' The first read builds a blank Pallet, so a row with PalletId -1 never needs to open
            ' a pallet record.
            If _pallet Is Nothing Then
                _pallet = New Pallet(mSysArgs, mDbTransaction)
                _pallet.AddNew()
            End If
            With _pallet
                If CInt(.ID) <> Me.PalletId Then
                    If Me.PalletId = -1 Then
                        .AddNew()
                    Else
                        ' Only -1 skips OpenRecord. 0 and any other negative value are passed to
                        ' OpenRecord as record IDs.
                        Dim mResult As Torvovia.Interfaces.IMethodResult = .OpenRecord(Me.PalletId)
                        If mResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            ' The cache is dropped before throwing, so the error does not leave a
                            ' stale Pallet for later reads.
                            _pallet = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Pallet = _pallet
        End Get
    End Property

    '** PackStatus
    <System.ComponentModel.DisplayName("Pack Status"), _
     Torvovia.Interfaces.RadPropertyKey("[dbo].[TransPack]", "PackStatusID"), _
     System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Pack Status is required"), _
     System.ComponentModel.DataAnnotations.UIHint("DDLPackStatuss"), _
     Torvovia.Interfaces.RadListFilter(True, 0)> _
    Public Property PackStatusId() As Integer
        Get
            ' A DBNull in PackStatusID throws on this implicit Integer conversion.
            PackStatusId = mDataRow("PackStatusID")
        End Get
        Set(ByVal Value As Integer)
            mDataRow("PackStatusID") = Value
        End Set
    End Property

    '** Returns an instance of the PackStatus class
    Public ReadOnly Property PackStatus() As PackStatus
        Get
            ' Cached in _packStatus and built on first read with this object's mSysArgs and
            ' mDbTransaction.
            If _packStatus Is Nothing Then
                _packStatus = New PackStatus(mSysArgs, mDbTransaction)
                _packStatus.AddNew()
            End If
            With _packStatus
                ' Reopens only when the status ID stored in the row differs from the ID of the
                ' cached PackStatus.
                If CInt(.ID) <> Me.PackStatusId Then
                    If Me.PackStatusId = -1 Then
                        .AddNew()
                    Else
                        Dim mResult As Torvovia.Interfaces.IMethodResult = .OpenRecord(Me.PackStatusId)
                        If mResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            ' Clears the cache so the next read starts over after a failed open.
                            _packStatus = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            PackStatus = _packStatus
        End Get
    End Property

    '** PackedOrderLineId
    <System.ComponentModel.DisplayName("Packed Order Line"), _
     Torvovia.Interfaces.RadPropertyKey("[dbo].[TransPack]", "PackedOrderLineID")> _
    Public Property PackedOrderLineId() As Integer
        Get
            ' A plain integer link with no loader, no Required attribute and no drop-down hint;
            ' the value is stored as given.
            PackedOrderLineId = mDataRow("PackedOrderLineID")
        End Get
        Set(ByVal Value As Integer)
            mDataRow("PackedOrderLineID") = Value
        End Set
    End Property

    '** ReTippedPackrunId
    <System.ComponentModel.DisplayName("Re Tipped Packrun"), _
     Torvovia.Interfaces.RadPropertyKey("[dbo].[TransPack]", "ReTippedPackrunID")> _
    Public Property ReTippedPackrunId() As Integer
        Get
            ' Holds a Packrun ID but has no loader. The Packrun property reads only PackrunId, so
            ' this Packrun must be opened separately by the caller.
            ReTippedPackrunId = mDataRow("ReTippedPackrunID")
        End Get
        Set(ByVal Value As Integer)
            mDataRow("ReTippedPackrunID") = Value
        End Set
    End Property

    '** PackJob
    <System.ComponentModel.DisplayName("Pack Job"), _
     Torvovia.Interfaces.RadPropertyKey("[dbo].[TransPack]", "PackJobID"), _
     System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Pack Job is required"), _
     System.ComponentModel.DataAnnotations.UIHint("DDLPackJobs"), _
     Torvovia.Interfaces.RadListFilter(True, 0)> _
    Public Property PackJobId() As Integer
        Get
            ' A DBNull in PackJobID throws on this implicit Integer conversion.
            PackJobId = mDataRow("PackJobID")
        End Get
        Set(ByVal Value As Integer)
            mDataRow("PackJobID") = Value
        End Set
    End Property

    '** Returns an instance of the PackJob class
    Public ReadOnly Property PackJob() As PackJob
        Get
            ' Built once and reused, so many reads of PackJob while PackJobId is unchanged cost no
            ' further OpenRecord calls.
            If _packJob Is Nothing Then
                _packJob = New PackJob(mSysArgs, mDbTransaction)
                _packJob.AddNew()
            End If
            With _packJob
                If CInt(.ID) <> Me.PackJobId Then
                    ' -1 resets the cached PackJob with AddNew instead of opening a record.
                    If Me.PackJobId = -1 Then
                        .AddNew()
                    Else
                        Dim mResult As Torvovia.Interfaces.IMethodResult = .OpenRecord(Me.PackJobId)
                        If mResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            ' Drops the cache before throwing, so the failed instance is not
                            ' returned on a later read.
                            _packJob = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            PackJob = _packJob
        End Get
    End Property

    '** DespatchDate
    <System.ComponentModel.DisplayName("Despatch Date"), _
     Torvovia.Interfaces.RadPropertyKey("[dbo].[TransPack]", "DespatchDate"), _
     System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DespatchDate() As Date
        Get
            ' Has no Required attribute, yet reading a DBNull value still throws
            ' InvalidCastException, because only CreatedDateTime maps DBNull to a default.
            DespatchDate = mDataRow("DespatchDate")
        End Get
        Set(ByVal Value As Date)
            mDataRow("DespatchDate") = Value
        End Set
    End Property

    '** CreatedDateTime
    <System.ComponentModel.DisplayName("Created Date Time"), _
     Torvovia.Interfaces.RadPropertyKey("[dbo].[TransPack]", "CreatedDateTime"), _
     System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' Only this date property checks for DBNull first. The date-only format above hides
            ' the time part of the value when displayed.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                ' DateTime.MinValue stands for an unset value, so callers can compare against it.
                ' With no setter, the value comes only from what is loaded into mDataRow.
                CreatedDateTime = System.DateTime.MinValue
            Else
                CreatedDateTime = mDataRow("CreatedDateTime")
            End If
        End Get
    End Property

    '** DespatchRef
    <System.ComponentModel.DisplayName("Despatch Ref"), _
     Torvovia.Interfaces.RadPropertyKey("[dbo].[TransPack]", "DespatchRef"), _
     System.ComponentModel.DataAnnotations.StringLength(50), _
     System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Despatch Ref is required")> _
    Public Property DespatchRef() As String
        Get
            ' The implicit String conversion throws on DBNull, so an empty DespatchRef column
            ' cannot be read as an empty string.
            DespatchRef = mDataRow("DespatchRef")
        End Get
        Set(ByVal Value As String)
            ' Trim strips leading and trailing spaces before storing, so "  DR-100 " becomes
            ' "DR-100". Trim turns Nothing into an empty string, so assigning Nothing stores ""
            ' and not DBNull.
            mDataRow("DespatchRef") = Trim(Value)
        End Set
    End Property

    '** Order
    <System.ComponentModel.DisplayName("Order"), _
     Torvovia.Interfaces.RadPropertyKey("[dbo].[TransPack]", "OrderID"), _
     System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Order is required"), _
     System.ComponentModel.DataAnnotations.UIHint("DDLOrders"), _
     Torvovia.Interfaces.RadListFilter(True, 0)> _
    Public Property OrderId() As Integer
        Get
            ' A DBNull in OrderID throws on this implicit Integer conversion.
            OrderId = mDataRow("OrderID")
        End Get
        Set(ByVal Value As Integer)
            mDataRow("OrderID") = Value
        End Set
    End Property

    '** Returns an instance of the Order class
    Public ReadOnly Property Order() As Order
        Get
            ' Cached in _order, built with this object's mSysArgs and mDbTransaction, and started
            ' on AddNew.
            If _order Is Nothing Then
                _order = New Order(mSysArgs, mDbTransaction)
                _order.AddNew()
            End If
            With _order
                ' Example: OrderId 300 with a cached Order whose ID is 250 triggers
                ' OpenRecord(300); OrderId 250 returns the cache unchanged.
                If CInt(.ID) <> Me.OrderId Then
                    If Me.OrderId = -1 Then
                        .AddNew()
                    Else
                        Dim mResult As Torvovia.Interfaces.IMethodResult = .OpenRecord(Me.OrderId)
                        If mResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            ' Clears the cache, then the With block's captured instance supplies
                            ' the class name for the error message.
                            _order = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Order = _order
        End Get
    End Property

    '** DespatchStatus
    <System.ComponentModel.DisplayName("Despatch Status"), _
     Torvovia.Interfaces.RadPropertyKey("[dbo].[TransPack]", "DespatchStatusID"), _
     System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Despatch Status is required"), _
     System.ComponentModel.DataAnnotations.UIHint("DDLDespatchStatuss"), _
     Torvovia.Interfaces.RadListFilter(True, 0)> _
    Public Property DespatchStatusId() As Integer
        Get
            ' A DBNull in DespatchStatusID throws on this implicit Integer conversion.
            DespatchStatusId = mDataRow("DespatchStatusID")
        End Get
        Set(ByVal Value As Integer)
            mDataRow("DespatchStatusID") = Value
        End Set
    End Property

    '** Returns an instance of the DespatchStatus class
    Public ReadOnly Property DespatchStatus() As DespatchStatus
        Get
            ' Same loader pattern as Pack, cached in _despatchStatus.
            If _despatchStatus Is Nothing Then
                _despatchStatus = New DespatchStatus(mSysArgs, mDbTransaction)
                _despatchStatus.AddNew()
            End If
            With _despatchStatus
                If CInt(.ID) <> Me.DespatchStatusId Then
                    ' -1 yields a blank DespatchStatus from AddNew instead of an open attempt.
                    If Me.DespatchStatusId = -1 Then
                        .AddNew()
                    Else
                        Dim mResult As Torvovia.Interfaces.IMethodResult = .OpenRecord(Me.DespatchStatusId)
                        If mResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            ' A failed open empties the cache before throwing, so a retry builds a
                            ' new instance.
                            _despatchStatus = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            DespatchStatus = _despatchStatus
        End Get
    End Property

    '** Truck
    <System.ComponentModel.DisplayName("Truck"), _
     Torvovia.Interfaces.RadPropertyKey("[dbo].[TransPack]", "Truck"), _
     System.ComponentModel.DataAnnotations.StringLength(50), _
     System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Truck is required")> _
    Public Property Truck() As String
        Get
            ' The implicit String conversion throws if Truck holds DBNull.
            Truck = mDataRow("Truck")
        End Get
        Set(ByVal Value As String)
            ' Trimmed before storing, so the StringLength(50) limit applies to the trimmed text.
            mDataRow("Truck") = Trim(Value)
        End Set
    End Property

    '** Driver
    <System.ComponentModel.DisplayName("Driver"), _
     Torvovia.Interfaces.RadPropertyKey("[dbo].[TransPack]", "Driver"), _
     System.ComponentModel.DataAnnotations.StringLength(50), _
     System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Driver is required")> _
    Public Property Driver() As String
        Get
            ' The implicit String conversion throws if Driver holds DBNull.
            Driver = mDataRow("Driver")
        End Get
        Set(ByVal Value As String)
            ' Trimmed before storing; assigning Nothing stores an empty string.
            mDataRow("Driver") = Trim(Value)
        End Set
    End Property

    '** EntityAddress
    <System.ComponentModel.DisplayName("Entity Address"), _
     Torvovia.Interfaces.RadPropertyKey("[dbo].[TransPack]", "EntityAddressID"), _
     System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Entity Address is required"), _
     System.ComponentModel.DataAnnotations.UIHint("DDLEntityAddresss"), _
     Torvovia.Interfaces.RadListFilter(True, 0)> _
    Public Property EntityAddressId() As Integer
        Get
            ' A DBNull in EntityAddressID throws on this implicit Integer conversion.
            EntityAddressId = mDataRow("EntityAddressID")
        End Get
        Set(ByVal Value As Integer)
            mDataRow("EntityAddressID") = Value
        End Set
    End Property

    '** Returns an instance of the EntityAddress class
    Public ReadOnly Property EntityAddress() As EntityAddress
        Get
            ' Cached in _entityAddress and created only on the first read.
            If _entityAddress Is Nothing Then
                _entityAddress = New EntityAddress(mSysArgs, mDbTransaction)
                _entityAddress.AddNew()
            End If
            With _entityAddress
                ' Reopens only on an ID mismatch, so address edits made through the returned
                ' object persist in the cache between reads.
                If CInt(.ID) <> Me.EntityAddressId Then
                    If Me.EntityAddressId = -1 Then
                        .AddNew()
                    Else
                        ' Any ID other than -1 is opened; a missing record shows up as a
                        ' non-Success result.
                        Dim mResult As Torvovia.Interfaces.IMethodResult = .OpenRecord(Me.EntityAddressId)
                        If mResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            ' Drops the cache before throwing, so a later read with a corrected ID
                            ' starts over.
                            _entityAddress = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            EntityAddress = _entityAddress
        End Get
    End Property

    '** DeliveryNote
    <System.ComponentModel.DisplayName("Delivery Note"), _
     Torvovia.Interfaces.RadPropertyKey("[dbo].[TransPack]", "DeliveryNote"), _
     System.ComponentModel.DataAnnotations.DataType(System.ComponentModel.DataAnnotations.DataType.MultilineText), _
     System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Delivery Note is required")> _
    Public Property DeliveryNote() As String
        Get
            ' The implicit String conversion throws if DeliveryNote holds DBNull.
            DeliveryNote = mDataRow("DeliveryNote")
        End Get
        Set(ByVal Value As String)
            ' Trim strips surrounding spaces only. Line breaks inside a multiline note are kept.
            mDataRow("DeliveryNote") = Trim(Value)
        End Set
    End Property

    '** Despatch
    <System.ComponentModel.DisplayName("Despatch"), _
     Torvovia.Interfaces.RadPropertyKey("[dbo].[TransPack]", "DespatchID"), _
     System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Despatch is required"), _
     System.ComponentModel.DataAnnotations.UIHint("DDLDespatchs"), _
     Torvovia.Interfaces.RadListFilter(True, 0)> _
    Public Property DespatchId() As Integer
        Get
            ' A DBNull in DespatchID throws on this implicit Integer conversion.
            DespatchId = mDataRow("DespatchID")
        End Get
        Set(ByVal Value As Integer)
            mDataRow("DespatchID") = Value
        End Set
    End Property

    '** Returns an instance of the Despatch class
    Public ReadOnly Property Despatch() As Despatch
        Get
            ' Cached in _despatch and built on first read, like the other loaders.
            If _despatch Is Nothing Then
                _despatch = New Despatch(mSysArgs, mDbTransaction)
                _despatch.AddNew()
            End If
            With _despatch
                ' A change to DespatchId is picked up here by comparing it with the cached
                ' Despatch's ID.
                If CInt(.ID) <> Me.DespatchId Then
                    If Me.DespatchId = -1 Then
                        .AddNew()
                    Else
                        ' Opens the linked Despatch; success is judged from the result status.
                        Dim mResult As Torvovia.Interfaces.IMethodResult = .OpenRecord(Me.DespatchId)
                        If mResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            _despatch = Nothing
                            ' The captured With instance still supplies ClassNameAsWords after
                            ' _despatch is cleared.
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Despatch = _despatch
        End Get
    End Property

    '** DespatchOrderLineId
    <System.ComponentModel.DisplayName("Despatch Order Line"), _
     Torvovia.Interfaces.RadPropertyKey("[dbo].[TransPack]", "DespatchOrderLineID"), _
     System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Despatch Order Line is required")> _
    Public Property DespatchOrderLineId() As Integer
        Get
            ' Required, but with no drop-down hint and no loader; only the raw ID is available
            ' here.
            DespatchOrderLineId = mDataRow("DespatchOrderLineID")
        End Get
        Set(ByVal Value As Integer)
            mDataRow("DespatchOrderLineID") = Value
        End Set
    End Property

    '** ReasonForLoss
    <System.ComponentModel.DisplayName("Reason For Loss"), _
     Torvovia.Interfaces.RadPropertyKey("[dbo].[TransPack]", "ReasonForLossID"), _
     System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Reason For Loss is required"), _
     System.ComponentModel.DataAnnotations.UIHint("DDLReasonForLosss"), _
     Torvovia.Interfaces.RadListFilter(True, 0)> _
    Public Property ReasonForLossId() As Integer
        Get
            ' A DBNull in ReasonForLossID throws on this implicit Integer conversion.
            ReasonForLossId = mDataRow("ReasonForLossID")
        End Get
        Set(ByVal Value As Integer)
            mDataRow("ReasonForLossID") = Value
        End Set
    End Property

    '** Returns an instance of the ReasonForLoss class
    Public ReadOnly Property ReasonForLoss() As ReasonForLoss
        Get
            ' Cached in _reasonForLoss and created with AddNew on first read.
            If _reasonForLoss Is Nothing Then
                _reasonForLoss = New ReasonForLoss(mSysArgs, mDbTransaction)
                _reasonForLoss.AddNew()
            End If
            With _reasonForLoss
                If CInt(.ID) <> Me.ReasonForLossId Then
                    ' Example: ReasonForLossId -1 returns a blank ReasonForLoss; ReasonForLossId 4
                    ' with a cached ID of 4 returns the cache without reopening.
                    If Me.ReasonForLossId = -1 Then
                        .AddNew()
                    Else
                        Dim mResult As Torvovia.Interfaces.IMethodResult = .OpenRecord(Me.ReasonForLossId)
                        If mResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            ' Clears the cache before throwing, so the next read starts with a
                            ' fresh instance.
                            _reasonForLoss = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            ReasonForLoss = _reasonForLoss
        End Get
    End Property

    '** WriteOffValue
    <System.ComponentModel.DisplayName("Write Off Value"), _
     Torvovia.Interfaces.RadPropertyKey("[dbo].[TransPack]", "WriteOffValue"), _
     System.ComponentModel.DataAnnotations.StringLength(12), _
     System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Write Off Value is required")> _
    Public Property WriteOffValue() As Decimal
        Get
            ' Implicit Decimal conversion; a DBNull in WriteOffValue throws.
            WriteOffValue = mDataRow("WriteOffValue")
        End Get
        Set(ByVal Value As Decimal)
            ' Stored as given, with no rounding or sign check.
            mDataRow("WriteOffValue") = Value
        End Set
    End Property

    '** ConsignmentId
    <System.ComponentModel.DisplayName("Consignment"), _
     Torvovia.Interfaces.RadPropertyKey("[dbo].[TransPack]", "ConsignmentID")> _
    Public Property ConsignmentId() As Integer
        Get
            ' A plain integer link with no loader and no Required attribute.
            ConsignmentId = mDataRow("ConsignmentID")
        End Get
        Set(ByVal Value As Integer)
            mDataRow("ConsignmentID") = Value
        End Set
    End Property

    '** Supplier
    <System.ComponentModel.DisplayName("Supplier"), _
     Torvovia.Interfaces.RadPropertyKey("[dbo].[TransPack]", "SupplierID"), _
     System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Supplier is required"), _
     System.ComponentModel.DataAnnotations.UIHint("DDLSuppliers"), _
     Torvovia.Interfaces.RadListFilter(True, 0)> _
    Public Property SupplierId() As Integer
        Get
            ' A DBNull in SupplierID throws on this implicit Integer conversion.
            SupplierId = mDataRow("SupplierID")
        End Get
        Set(ByVal Value As Integer)
            mDataRow("SupplierID") = Value
        End Set
    End Property

    '** Returns an instance of the Supplier class
    Public ReadOnly Property Supplier() As Supplier
        Get
            ' Cached in _supplier, sharing this object's mSysArgs and mDbTransaction.
            If _supplier Is Nothing Then
                _supplier = New Supplier(mSysArgs, mDbTransaction)
                _supplier.AddNew()
            End If
            With _supplier
                If CInt(.ID) <> Me.SupplierId Then
                    ' -1 resets the cached Supplier with AddNew rather than opening a record.
                    If Me.SupplierId = -1 Then
                        .AddNew()
                    Else
                        Dim mResult As Torvovia.Interfaces.IMethodResult = .OpenRecord(Me.SupplierId)
                        If mResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            ' Drops the cache before throwing, so a retry does not reuse the
                            ' failed instance.
                            _supplier = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Supplier = _supplier
        End Get
    End Property

    '** Exported
    <System.ComponentModel.DisplayName("Exported"), _
     Torvovia.Interfaces.RadPropertyKey("[dbo].[TransPack]", "Exported"), _
     System.ComponentModel.DataAnnotations.UIHint("CheckBox")> _
    Public Property Exported() As Boolean
        Get
            ' Implicit Boolean conversion; a DBNull in Exported throws.
            Exported = mDataRow("Exported")
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("Exported") = Value
        End Set
    End Property

    '** LocalTransportCompanyId
    <System.ComponentModel.DisplayName("Local Transport Company"), _
     Torvovia.Interfaces.RadPropertyKey("[dbo].[TransPack]", "LocalTransportCompanyID"), _
     System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Local Transport Company is required")> _
    Public Property LocalTransportCompanyId() As Integer
        Get
            ' Required, with no drop-down hint and no loader.
            LocalTransportCompanyId = mDataRow("LocalTransportCompanyID")
        End Get
        Set(ByVal Value As Integer)
            mDataRow("LocalTransportCompanyID") = Value
        End Set
    End Property

    '** OutofTownTransportCompanyId
    <System.ComponentModel.DisplayName("Outof Town Transport Company"), _
     Torvovia.Interfaces.RadPropertyKey("[dbo].[TransPack]", "OutofTownTransportCompanyID"), _
     System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Outof Town Transport Company is required")> _
    Public Property OutofTownTransportCompanyId() As Integer
        Get
            ' Required and independent of LocalTransportCompanyId; nothing here stops both from
            ' holding the same ID.
            OutofTownTransportCompanyId = mDataRow("OutofTownTransportCompanyID")
        End Get
        Set(ByVal Value As Integer)
            mDataRow("OutofTownTransportCompanyID") = Value
        End Set
    End Property

    '** CharageableFreight
    <System.ComponentModel.DisplayName("Charageable Freight"), _
     Torvovia.Interfaces.RadPropertyKey("[dbo].[TransPack]", "CharageableFreight"), _
     System.ComponentModel.DataAnnotations.UIHint("CheckBox")> _
    Public Property CharageableFreight() As Boolean
        Get
            ' Implicit Boolean conversion; a DBNull in CharageableFreight throws.
            CharageableFreight = mDataRow("CharageableFreight")
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("CharageableFreight") = Value
        End Set
    End Property

    '** Reprint
    <System.ComponentModel.DisplayName("Reprint"), _
     Torvovia.Interfaces.RadPropertyKey("[dbo].[TransPack]", "Reprint"), _
     System.ComponentModel.DataAnnotations.UIHint("CheckBox")> _
    Public Property Reprint() As Boolean
        Get
            ' Implicit Boolean conversion; a DBNull in Reprint throws.
            Reprint = mDataRow("Reprint")
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("Reprint") = Value
        End Set
    End Property

    '** Contract
    <System.ComponentModel.DisplayName("Contract"), _
     Torvovia.Interfaces.RadPropertyKey("[dbo].[TransPack]", "Contract"), _
     System.ComponentModel.DataAnnotations.UIHint("CheckBox")> _
    Public Property Contract() As Boolean
        Get
            ' Implicit Boolean conversion; a DBNull in Contract throws.
            Contract = mDataRow("Contract")
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("Contract") = Value
        End Set
    End Property

    '** Batch
    <System.ComponentModel.DisplayName("Batch"), _
     Torvovia.Interfaces.RadPropertyKey("[dbo].[TransPack]", "BatchId"), _
     System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Batch is required"), _
     System.ComponentModel.DataAnnotations.UIHint("DDLBatchs"), _
     Torvovia.Interfaces.RadListFilter(True, 0)> _
    Public Property BatchId() As Integer
        Get
            ' Reads the column named BatchId, with a lowercase "d" unlike the other ID columns;
            ' the getter and setter use the same key.
            BatchId = mDataRow("BatchId")
        End Get
        Set(ByVal Value As Integer)
            mDataRow("BatchId") = Value
        End Set
    End Property

    '** Returns an instance of the Batch class
    Public ReadOnly Property Batch() As Batch
        Get
            ' Cached in _batch and created with AddNew on first read.
            If _batch Is Nothing Then
                _batch = New Batch(mSysArgs, mDbTransaction)
                _batch.AddNew()
            End If
            With _batch
                ' Example: BatchId 9 with a cached ID of 3 triggers OpenRecord(9); a later read
                ' with BatchId still 9 reuses that instance.
                If CInt(.ID) <> Me.BatchId Then
                    If Me.BatchId = -1 Then
                        .AddNew()
                    Else
                        Dim mResult As Torvovia.Interfaces.IMethodResult = .OpenRecord(Me.BatchId)
                        If mResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            ' A failed open clears the cache before throwing, so a later read
                            ' starts with a fresh Batch.
                            _batch = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            ' Returns the cached Batch itself, so callers share one instance for as long as
            ' BatchId stays unchanged.
            Batch = _batch
        End Get
    End Property

#End Region

End Class
