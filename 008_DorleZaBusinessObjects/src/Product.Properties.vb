' Maps the columns of a product record onto typed properties that read and write the shared row
' mDataRow. Data-annotation attributes on those properties supply display names, required and
' length rules, formats and editor hints. Integer foreign keys such as PickingMethodId sit beside
' read-only properties that lazily build the related business object on the same mSysArgs and
' mDbTransaction, and they check it against the key on every read. A key of -1 gives a blank new
' related object. Any other key is opened from the store, and a failed open clears the cache and
' raises an ApplicationException. Every string setter trims its input, and the DeletedDate setter
' also updates RecordIsDeleted from the date it stores.
Option Strict On
Imports Torvovia.Core
Imports DorleZa.Interfaces
Imports Torvovia.Interfaces
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Partial Public Class Product
    Inherits BaseBusinessClass

#Region "Constants"

#End Region



#Region " Sub-Business Objects "

#End Region

    ''' <summary>
    ''' Returns the record linked by ProduceId and caches it in _produce. It is built with this
    ''' product's mSysArgs and mDbTransaction, so it works within the same transaction. The cache is
    ''' checked against the key on each read, so a changed key is picked up on the next read instead
    ''' of returning the old object.
    ''' </summary>
    Public ReadOnly Property Produce() As Produce
        Get
            ' Only on the first read: creates the object and puts it into new-record state with
            ' AddNew, so the ID comparison below has a blank record to test against.
            If _produce Is Nothing Then
                _produce = New Produce(mSysArgs, mDbTransaction)
                _produce.AddNew()
            End If
            With _produce
                ' CInt brings ID to the integer type of the key. Example: if the cached ID and
                ' ProduceId are both 12, the object is returned without touching the store; if
                ' ProduceId then becomes 15, the next read goes on to OpenRecord(15).
                If CInt(.ID) <> ProduceId Then
                    ' -1 means no link. Nothing is opened; the same cached instance is reset to a
                    ' blank new record with AddNew.
                    If ProduceId = -1 Then
                        .AddNew()
                    Else
                        Dim objResult As IMethodResult

                        ' Any other key is loaded into the cached instance. Success is judged only
                        ' by the Result status of the returned IMethodResult, not by an exception.
                        objResult = .OpenRecord(ProduceId)
                        If objResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The cache is dropped before throwing, so the next read builds a new
                            ' object instead of reusing one left in whatever state the failed open
                            ' produced.
                            _produce = Nothing

                            ' The With target was evaluated once at the start of the block.
                            ' .ClassNameAsWords therefore still reads the object that failed to
                            ' open, even though _produce is now Nothing. The message joins that
                            ' name with the result's ErrorMessage.
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & objResult.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _produce
        End Get
    End Property

    ''' <summary>
    ''' Uses the same lazy pattern as Produce, keyed by HandlingUnitId and cached in _handlingUnit.
    ''' The object is created and blanked on the first read, reset with AddNew when the key is -1,
    ''' and reopened when the key and the cached ID differ.
    ''' </summary>
    Public ReadOnly Property HandlingUnit() As HandlingUnit
        Get
            If _handlingUnit Is Nothing Then
                _handlingUnit = New HandlingUnit(mSysArgs, mDbTransaction)
                _handlingUnit.AddNew()
            End If
            With _handlingUnit
                If CInt(.ID) <> HandlingUnitId Then
                    If HandlingUnitId = -1 Then
                        .AddNew()
                    Else
                        Dim objResult As IMethodResult

                        objResult = .OpenRecord(HandlingUnitId)
                        ' A failed open leaves _handlingUnit empty and throws. A caller that
                        ' catches the exception and reads the property again gets a new attempt
                        ' with a newly built object.
                        If objResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _handlingUnit = Nothing

                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & objResult.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _handlingUnit
        End Get
    End Property

    ''' <summary>
    ''' Lazy lookup for PackTypeId. A read never writes the key back, so the integer in the row
    ''' alone decides which pack type is returned.
    ''' </summary>
    Public ReadOnly Property PackType() As PackType
        Get
            If _packType Is Nothing Then
                _packType = New PackType(mSysArgs, mDbTransaction)
                _packType.AddNew()
            End If
            With _packType
                ' The comparison runs on every read, so the store is queried only when the key
                ' differs from the ID of the cached object.
                If CInt(.ID) <> PackTypeId Then
                    If PackTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim objResult As IMethodResult

                        objResult = .OpenRecord(PackTypeId)
                        If objResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _packType = Nothing

                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & objResult.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _packType
        End Get
    End Property

    ''' <summary>
    ''' Lazy lookup for ProductSizeId. AddNew and OpenRecord act on the one cached instance rather
    ''' than replacing it. A reference kept from an earlier read therefore shows the newly opened
    ''' record after the key changes, until a failed open clears the cache.
    ''' </summary>
    Public ReadOnly Property ProductSize() As ProductSize
        Get
            If _productSize Is Nothing Then
                _productSize = New ProductSize(mSysArgs, mDbTransaction)
                _productSize.AddNew()
            End If
            With _productSize
                If CInt(.ID) <> ProductSizeId Then
                    If ProductSizeId = -1 Then
                        .AddNew()
                    Else
                        Dim objResult As IMethodResult

                        objResult = .OpenRecord(ProductSizeId)
                        If objResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _productSize = Nothing

                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & objResult.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _productSize
        End Get
    End Property

    ''' <summary>
    ''' Foreign key that drives PickingMethod. Required together with the DDLPickingMethods hint
    ''' presents it as a mandatory drop-down. A value of -1 makes PickingMethod return a blank new
    ''' record.
    ''' </summary>
    <DisplayName("Picking Method")>
    <RadPropertyKey("[dbo].[Product]", "PickingMethodId")>
    <Required(ErrorMessage:="Picking Method is required")>
    <UIHint("DDLPickingMethods")>
    <RadListFilter(True, 0)>
    Public Property PickingMethodId() As Integer
        Get
            Return CInt(mDataRow("PickingMethodId"))
        End Get
        Set(value As Integer)
            mDataRow("PickingMethodId") = value
        End Set
    End Property

    ''' <summary>
    ''' Turns PickingMethodId into its business object through the shared lazy pattern. A failed
    ''' open throws ApplicationException out of a plain property read, so code that binds or reads
    ''' this property must be ready for that exception.
    ''' </summary>
    Public ReadOnly Property PickingMethod() As PickingMethod
        Get
            If _pickingMethod Is Nothing Then
                _pickingMethod = New PickingMethod(mSysArgs, mDbTransaction)
                _pickingMethod.AddNew()
            End If
            With _pickingMethod
                If CInt(.ID) <> PickingMethodId Then
                    If PickingMethodId = -1 Then
                        .AddNew()
                    Else
                        Dim objResult As IMethodResult

                        objResult = .OpenRecord(PickingMethodId)
                        If objResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _pickingMethod = Nothing

                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & objResult.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _pickingMethod
        End Get
    End Property

    ''' <summary>
    ''' Lazy lookup for ProductColourId, with the same create, reset on -1, and open-on-mismatch
    ''' steps as the other related objects.
    ''' </summary>
    Public ReadOnly Property ProductColour() As ProductColour
        Get
            If _productColour Is Nothing Then
                _productColour = New ProductColour(mSysArgs, mDbTransaction)
                _productColour.AddNew()
            End If
            With _productColour
                If CInt(.ID) <> ProductColourId Then
                    If ProductColourId = -1 Then
                        .AddNew()
                    Else
                        Dim objResult As IMethodResult

                        objResult = .OpenRecord(ProductColourId)
                        If objResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _productColour = Nothing

                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & objResult.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _productColour
        End Get
    End Property

    ''' <summary>
    ''' Required code limited to 50 characters by its StringLength rule. The setter trims the value
    ''' before storing it, so "  AB1 " is stored and read back as "AB1".
    ''' </summary>
    <DisplayName("Code")>
    <RadPropertyKey("[dbo].[Product]", "ProductCode")>
    <StringLength(50)>
    <Required(ErrorMessage:="Code is required")>
    Public Property ProductCode() As String
        Get
            Return CStr(mDataRow("ProductCode"))
        End Get
        Set(value As String)
            mDataRow("ProductCode") = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Required description of up to 100 characters, trimmed on set.
    ''' </summary>
    <DisplayName("Description")>
    <RadPropertyKey("[dbo].[Product]", "ProductDescription")>
    <StringLength(100)>
    <Required(ErrorMessage:="Description is required")>
    Public Property ProductDescription() As String
        Get
            ' The column name comes from the DISPLAY_FIELDNAME constant rather than a literal, so
            ' getter and setter both follow whichever column that constant names.
            Return CStr(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(value As String)
            mDataRow(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Required integer passed straight through. There is no range check here, so zero or negative
    ''' counts reach the row unchanged.
    ''' </summary>
    <DisplayName("Fruit Per Pack")>
    <RadPropertyKey("[dbo].[Product]", "FruitPerPack")>
    <Required(ErrorMessage:="Fruit Per Pack is required")>
    Public Property FruitPerPack() As Integer
        Get
            Return CInt(mDataRow("FruitPerPack"))
        End Get
        Set(value As Integer)
            mDataRow("FruitPerPack") = value
        End Set
    End Property

    ''' <summary>
    ''' Boolean column shown as a check box. The getter converts the stored value with CBool.
    ''' </summary>
    <DisplayName("Inwards")>
    <RadPropertyKey("[dbo].[Product]", "InwardsProduct")>
    <UIHint("CheckBox")>
    Public Property InwardsProduct() As Boolean
        Get
            Return CBool(mDataRow("InwardsProduct"))
        End Get
        Set(value As Boolean)
            mDataRow("InwardsProduct") = value
        End Set
    End Property

    ''' <summary>
    ''' Soft-delete date. The empty-date constant means the record is not deleted, and any other
    ''' value marks it deleted. The DisplayFormat shows day, month and a two-digit year.
    ''' </summary>
    <DisplayName("Deleted Date")>
    <RadPropertyKey("[dbo].[Product]", "DeletedDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return CDate(mDataRow("DeletedDate"))
        End Get
        Set(value As Date)
            ' Date.MinValue, the default of an unset Date, is turned into the empty-date constant,
            ' so both mean not deleted.
            If value = Date.MinValue Then
                value = Torvovia.Interfaces.Constants.EmptyDateValue
            End If
            ' RecordIsDeleted is computed from the value after that change and just before the row
            ' is written, so the flag and the stored date come from the same value. Example:
            ' setting Date.MinValue stores EmptyDateValue and sets the flag False; setting any
            ' other date sets it True.
            RecordIsDeleted = (value <> Torvovia.Interfaces.Constants.EmptyDateValue)
            mDataRow("DeletedDate") = value
        End Set
    End Property

    ''' <summary>
    ''' Read-only, with no setter, so the value comes only from the row as loaded.
    ''' </summary>
    <DisplayName("Created Date Time")>
    <RadPropertyKey("[dbo].[Product]", "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' CDate would throw on DBNull, so a null column is returned as Date.MinValue instead.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Date.MinValue
            Else
                Return CDate(mDataRow("CreatedDateTime"))
            End If
        End Get
    End Property

    ''' <summary>
    ''' Overrides the base class property. The HiddenInput hint keeps it out of visible editors
    ''' while it is still rendered.
    ''' </summary>
    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey("[dbo].[Product]", "ConcurTimeStamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' A DBNull column comes back as Nothing rather than an empty array; otherwise the
            ' stored value is cast to a byte array.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return CType(mDataRow("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property

    ''' <summary>
    ''' Required integer with no related-object property alongside it; CInt converts the row value
    ''' on read.
    ''' </summary>
    <DisplayName("Logistics Mapping")>
    <RadPropertyKey("[dbo].[Product]", "LogisticsProductMapping")>
    <Required(ErrorMessage:="Logistics Mapping is required")>
    Public Property LogisticsProductMapping() As Integer
        Get
            Return CInt(mDataRow("LogisticsProductMapping"))
        End Get
        Set(value As Integer)
            mDataRow("LogisticsProductMapping") = value
        End Set
    End Property

    ''' <summary>
    ''' Foreign key for LabelType, presented as a mandatory DDLLabelTypes drop-down. The column name
    ''' is spelled LabelTypeID in the row.
    ''' </summary>
    <DisplayName("Label Type")>
    <RadPropertyKey("[dbo].[Product]", "LabelTypeID")>
    <Required(ErrorMessage:="Label Type is required")>
    <UIHint("DDLLabelTypes")>
    <RadListFilter(True, 0)>
    Public Property LabelTypeId() As Integer
        Get
            Return CInt(mDataRow("LabelTypeID"))
        End Get
        Set(value As Integer)
            mDataRow("LabelTypeID") = value
        End Set
    End Property


    ''' <summary>
    ''' Lazy lookup for LabelTypeId, using the shared pattern of blank on -1, open on mismatch, and
    ''' clear then throw on failure.
    ''' </summary>
    Public ReadOnly Property LabelType() As LabelType
        Get
            If _labelType Is Nothing Then
                _labelType = New LabelType(mSysArgs, mDbTransaction)
                _labelType.AddNew()
            End If
            With _labelType
                If CInt(.ID) <> LabelTypeId Then
                    If LabelTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim objResult As IMethodResult

                        objResult = .OpenRecord(LabelTypeId)
                        If objResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _labelType = Nothing

                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & objResult.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _labelType
        End Get
    End Property

    ''' <summary>
    ''' Integer day count. It has no range rule, so negative or zero values are accepted by this
    ''' property.
    ''' </summary>
    <DisplayName("Best Before Days")>
    <RadPropertyKey("[dbo].[Product]", "BestBeforeDays")>
    <Required(ErrorMessage:="Best Before Days is required")>
    Public Property BestBeforeDays() As Integer
        Get
            Return CInt(mDataRow("BestBeforeDays"))
        End Get
        Set(value As Integer)
            mDataRow("BestBeforeDays") = value
        End Set
    End Property

    ''' <summary>
    ''' Required text of at most 50 characters, trimmed before it is stored.
    ''' </summary>
    <DisplayName("External Bar Code")>
    <RadPropertyKey("[dbo].[Product]", "ExternalProductBarCode")>
    <StringLength(50)>
    <Required(ErrorMessage:="External Bar Code is required")>
    Public Property ExternalProductBarCode() As String
        Get
            Return CStr(mDataRow("ExternalProductBarCode"))
        End Get
        Set(value As String)
            mDataRow("ExternalProductBarCode") = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Required label text of at most 100 characters, trimmed on set.
    ''' </summary>
    <DisplayName("Label Text")>
    <RadPropertyKey("[dbo].[Product]", "LabelProductText")>
    <StringLength(100)>
    <Required(ErrorMessage:="Label Text is required")>
    Public Property LabelProductText() As String
        Get
            Return CStr(mDataRow("LabelProductText"))
        End Get
        Set(value As String)
            mDataRow("LabelProductText") = Trim(value)
        End Set
    End Property


    ''' <summary>
    ''' Lazy lookup for BrandId using a type named from the global namespace root, so no nearer
    ''' Brand type can shadow it. This type exposes its key through .Model.Id and its name through
    ''' ClassNameToText, instead of ID and ClassNameAsWords as the other lookups do.
    ''' </summary>
    Public ReadOnly Property Brand() As Global.DorleZa.DapperObjects.BusinessObjects.Brand
        Get
            If _brand Is Nothing Then
                _brand = New Global.DorleZa.DapperObjects.BusinessObjects.Brand(mSysArgs, mDbTransaction)
                _brand.AddNew()
            End If
            With _brand
                ' CInt of Model.Id is compared with BrandId. Otherwise the -1, open and failure
                ' steps match the other lookups.
                If CInt(.Model.Id) <> BrandId Then
                    If BrandId = -1 Then
                        .AddNew()
                    Else
                        Dim objResult As IMethodResult

                        objResult = .OpenRecord(BrandId)
                        If objResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _brand = Nothing

                            Throw New ApplicationException("Unable to open " & .ClassNameToText & " record. " & objResult.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _brand
        End Get
    End Property

    ''' <summary>
    ''' Foreign key for OrderUnitType, presented as a mandatory DDLOrderUnitTypes drop-down.
    ''' </summary>
    <DisplayName("Order Unit Type")>
    <RadPropertyKey("[dbo].[Product]", "OrderUnitTypeID")>
    <Required(ErrorMessage:="Order Unit Type is required")>
    <UIHint("DDLOrderUnitTypes")>
    <RadListFilter(True, 0)>
    Public Property OrderUnitTypeId() As Integer
        Get
            Return CInt(mDataRow("OrderUnitTypeID"))
        End Get
        Set(value As Integer)
            mDataRow("OrderUnitTypeID") = value
        End Set
    End Property


    ''' <summary>
    ''' Lazy lookup for OrderUnitTypeId. The instance is reused across key changes and discarded
    ''' only when an open fails.
    ''' </summary>
    Public ReadOnly Property OrderUnitType() As OrderUnitType
        Get
            If _orderUnitType Is Nothing Then
                _orderUnitType = New OrderUnitType(mSysArgs, mDbTransaction)
                _orderUnitType.AddNew()
            End If
            With _orderUnitType
                If CInt(.ID) <> OrderUnitTypeId Then
                    If OrderUnitTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim objResult As IMethodResult

                        objResult = .OpenRecord(OrderUnitTypeId)
                        If objResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _orderUnitType = Nothing

                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & objResult.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _orderUnitType
        End Get
    End Property

    ''' <summary>
    ''' ShowBrand and the other Show flags below each map one Boolean column shown as a check box.
    ''' The getters apply CBool to the stored value.
    ''' </summary>
    <DisplayName("Show Brand")>
    <RadPropertyKey("[dbo].[Product]", "ShowBrand")>
    <UIHint("CheckBox")>
    Public Property ShowBrand() As Boolean
        Get
            Return CBool(mDataRow("ShowBrand"))
        End Get
        Set(value As Boolean)
            mDataRow("ShowBrand") = value
        End Set
    End Property

    <DisplayName("Show Pack Type")>
    <RadPropertyKey("[dbo].[Product]", "ShowPackType")>
    <UIHint("CheckBox")>
    Public Property ShowPackType() As Boolean
        Get
            Return CBool(mDataRow("ShowPackType"))
        End Get
        Set(value As Boolean)
            mDataRow("ShowPackType") = value
        End Set
    End Property

    <DisplayName("Show Grower")>
    <RadPropertyKey("[dbo].[Product]", "ShowGrower")>
    <UIHint("CheckBox")>
    Public Property ShowGrower() As Boolean
        Get
            Return CBool(mDataRow("ShowGrower"))
        End Get
        Set(value As Boolean)
            mDataRow("ShowGrower") = value
        End Set
    End Property

    <DisplayName("Show Size")>
    <RadPropertyKey("[dbo].[Product]", "ShowSize")>
    <UIHint("CheckBox")>
    Public Property ShowSize() As Boolean
        Get
            Return CBool(mDataRow("ShowSize"))
        End Get
        Set(value As Boolean)
            mDataRow("ShowSize") = value
        End Set
    End Property

    <DisplayName("Show Grade")>
    <RadPropertyKey("[dbo].[Product]", "ShowGrade")>
    <UIHint("CheckBox")>
    Public Property ShowGrade() As Boolean
        Get
            Return CBool(mDataRow("ShowGrade"))
        End Get
        Set(value As Boolean)
            mDataRow("ShowGrade") = value
        End Set
    End Property

    ''' <summary>
    ''' Required text of up to 200 characters, the longest string limit on this class, trimmed
    ''' before storage.
    ''' </summary>
    <DisplayName("Custom Label Text")>
    <RadPropertyKey("[dbo].[Product]", "CustomLabelText")>
    <StringLength(200)>
    <Required(ErrorMessage:="Custom Label Text is required")>
    Public Property CustomLabelText() As String
        Get
            Return CStr(mDataRow("CustomLabelText"))
        End Get
        Set(value As String)
            mDataRow("CustomLabelText") = Trim(value)
        End Set
    End Property

    <DisplayName("Show Colour")>
    <RadPropertyKey("[dbo].[Product]", "ShowColour")>
    <UIHint("CheckBox")>
    Public Property ShowColour() As Boolean
        Get
            Return CBool(mDataRow("ShowColour"))
        End Get
        Set(value As Boolean)
            mDataRow("ShowColour") = value
        End Set
    End Property

    ''' <summary>
    ''' Lazy lookup for ProductGroupId. It follows the same create, reset and open steps, and the
    ''' exception message uses ClassNameAsWords of the object that failed.
    ''' </summary>
    Public ReadOnly Property ProductGroup() As ProductGroup
        Get
            If _productGroup Is Nothing Then
                _productGroup = New ProductGroup(mSysArgs, mDbTransaction)
                _productGroup.AddNew()
            End If
            With _productGroup
                If CInt(.ID) <> ProductGroupId Then
                    If ProductGroupId = -1 Then
                        .AddNew()
                    Else
                        Dim objResult As IMethodResult

                        objResult = .OpenRecord(ProductGroupId)
                        If objResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _productGroup = Nothing

                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & objResult.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _productGroup
        End Get
    End Property


    ''' <summary>
    ''' Required integer key with no lazy lookup property beside it, so callers get only the number.
    ''' </summary>
    <DisplayName("Reporting Unit")>
    <RadPropertyKey("[dbo].[Product]", "ReportingUnitID")>
    <Required(ErrorMessage:="Reporting Unit is required")>
    Public Property ReportingUnitId() As Integer
        Get
            Return CInt(mDataRow("ReportingUnitID"))
        End Get
        Set(value As Integer)
            mDataRow("ReportingUnitID") = value
        End Set
    End Property

    ''' <summary>
    ''' Lazy lookup for OrderSizeId. A key of -1 gives a blank new OrderSize rather than Nothing.
    ''' </summary>
    Public ReadOnly Property OrderSize() As OrderSize
        Get
            If _orderSize Is Nothing Then
                _orderSize = New OrderSize(mSysArgs, mDbTransaction)
                _orderSize.AddNew()
            End If
            With _orderSize
                If CInt(.ID) <> OrderSizeId Then
                    If OrderSizeId = -1 Then
                        .AddNew()
                    Else
                        Dim objResult As IMethodResult

                        objResult = .OpenRecord(OrderSizeId)
                        If objResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _orderSize = Nothing

                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & objResult.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _orderSize
        End Get
    End Property


    ''' <summary>
    ''' Required text limited to 10 characters. Input is trimmed before storage, so surrounding
    ''' spaces do not count toward the stored text.
    ''' </summary>
    <DisplayName("Large Text")>
    <RadPropertyKey("[dbo].[Product]", "LargeText")>
    <StringLength(10)>
    <Required(ErrorMessage:="Large Text is required")>
    Public Property LargeText() As String
        Get
            Return CStr(mDataRow("LargeText"))
        End Get
        Set(value As String)
            mDataRow("LargeText") = Trim(value)
        End Set
    End Property


    ''' <summary>
    ''' Decimal amount read with CDec. The setter stores the value as given, without rounding.
    ''' </summary>
    <DisplayName("Veg Fed Levy")>
    <RadPropertyKey("[dbo].[Product]", "VegFedLevy")>
    <StringLength(12)>
    <Required(ErrorMessage:="Veg Fed Levy is required")>
    Public Property VegFedLevy() As Decimal
        Get
            Return CDec(mDataRow("VegFedLevy"))
        End Get
        Set(value As Decimal)
            mDataRow("VegFedLevy") = value
        End Set
    End Property

    ''' <summary>
    ''' Boolean flag shown as a check box and stored as given.
    ''' </summary>
    <DisplayName("Veg Fed Payable")>
    <RadPropertyKey("[dbo].[Product]", "VegFedPayable")>
    <UIHint("CheckBox")>
    Public Property VegFedPayable() As Boolean
        Get
            Return CBool(mDataRow("VegFedPayable"))
        End Get
        Set(value As Boolean)
            mDataRow("VegFedPayable") = value
        End Set
    End Property

    ''' <summary>
    ''' Required code of at most two characters. Trimming turns " A " into "A" before it is stored.
    ''' </summary>
    <DisplayName("Export Label Code")>
    <RadPropertyKey("[dbo].[Product]", "ExportLabelCode")>
    <StringLength(2)>
    <Required(ErrorMessage:="Export Label Code is required")>
    Public Property ExportLabelCode() As String
        Get
            Return CStr(mDataRow("ExportLabelCode"))
        End Get
        Set(value As String)
            mDataRow("ExportLabelCode") = Trim(value)
        End Set
    End Property


    ''' <summary>
    ''' Boolean flag shown as a check box.
    ''' </summary>
    <DisplayName("Show In Stock Take")>
    <RadPropertyKey("[dbo].[Product]", "ShowInStockTake")>
    <UIHint("CheckBox")>
    Public Property ShowInStockTake() As Boolean
        Get
            Return CBool(mDataRow("ShowInStockTake"))
        End Get
        Set(value As Boolean)
            mDataRow("ShowInStockTake") = value
        End Set
    End Property


    ''' <summary>
    ''' Foreign key for StockTakeGroup, presented as a mandatory DDLStockTakeGroups drop-down.
    ''' </summary>
    <DisplayName("Stock Take Group")>
    <RadPropertyKey("[dbo].[Product]", "StockTakeGroupID")>
    <Required(ErrorMessage:="Stock Take Group is required")>
    <UIHint("DDLStockTakeGroups")>
    <RadListFilter(True, 0)>
    Public Property StockTakeGroupId() As Integer
        Get
            Return CInt(mDataRow("StockTakeGroupID"))
        End Get
        Set(value As Integer)
            mDataRow("StockTakeGroupID") = value
        End Set
    End Property

    ''' <summary>
    ''' Lazy lookup for StockTakeGroupId. A failed open clears _stockTakeGroup and throws
    ''' ApplicationException with the result's ErrorMessage.
    ''' </summary>
    Public ReadOnly Property StockTakeGroup() As StockTakeGroup
        Get
            If _stockTakeGroup Is Nothing Then
                _stockTakeGroup = New StockTakeGroup(mSysArgs, mDbTransaction)
                _stockTakeGroup.AddNew()
            End If
            With _stockTakeGroup
                If CInt(.ID) <> StockTakeGroupId Then
                    If StockTakeGroupId = -1 Then
                        .AddNew()
                    Else
                        Dim objResult As IMethodResult

                        objResult = .OpenRecord(StockTakeGroupId)
                        If objResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _stockTakeGroup = Nothing

                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & objResult.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _stockTakeGroup
        End Get
    End Property

    ''' <summary>
    ''' Required text of up to 100 characters, trimmed on set.
    ''' </summary>
    <DisplayName("Of")>
    <RadPropertyKey("[dbo].[Product]", "ProductOf")>
    <StringLength(100)>
    <Required(ErrorMessage:="Of is required")>
    Public Property ProductOf() As String
        Get
            Return CStr(mDataRow("ProductOf"))
        End Get
        Set(value As String)
            mDataRow("ProductOf") = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Foreign key for ProductFreightCode, presented as a mandatory DDLProductFreightCodes
    ''' drop-down.
    ''' </summary>
    <DisplayName("Freight Code")>
    <RadPropertyKey("[dbo].[Product]", "ProductFreightCodeID")>
    <Required(ErrorMessage:="Freight Code is required")>
    <UIHint("DDLProductFreightCodes")>
    <RadListFilter(True, 0)>
    Public Property ProductFreightCodeId() As Integer
        Get
            Return CInt(mDataRow("ProductFreightCodeID"))
        End Get
        Set(value As Integer)
            mDataRow("ProductFreightCodeID") = value
        End Set
    End Property

    ''' <summary>
    ''' Lazy lookup for ProductFreightCodeId with the same reload-on-mismatch behaviour, so
    ''' assigning a new key and reading this property opens the new freight code.
    ''' </summary>
    Public ReadOnly Property ProductFreightCode() As ProductFreightCode
        Get
            If _productFreightCode Is Nothing Then
                _productFreightCode = New ProductFreightCode(mSysArgs, mDbTransaction)
                _productFreightCode.AddNew()
            End If
            With _productFreightCode
                If CInt(.ID) <> ProductFreightCodeId Then
                    If ProductFreightCodeId = -1 Then
                        .AddNew()
                    Else
                        Dim objResult As IMethodResult

                        objResult = .OpenRecord(ProductFreightCodeId)
                        If objResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _productFreightCode = Nothing

                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & objResult.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _productFreightCode
        End Get
    End Property

    ''' <summary>
    ''' Boolean flag shown as a check box and stored as given.
    ''' </summary>
    <DisplayName("No Packing Allowed")>
    <RadPropertyKey("[dbo].[Product]", "NoPackingAllowed")>
    <UIHint("CheckBox")>
    Public Property NoPackingAllowed() As Boolean
        Get
            Return CBool(mDataRow("NoPackingAllowed"))
        End Get
        Set(value As Boolean)
            mDataRow("NoPackingAllowed") = value
        End Set
    End Property

    ''' <summary>
    ''' Boolean flag shown as a check box.
    ''' </summary>
    <DisplayName("Order")>
    <RadPropertyKey("[dbo].[Product]", "OrderProduct")>
    <UIHint("CheckBox")>
    Public Property OrderProduct() As Boolean
        Get
            Return CBool(mDataRow("OrderProduct"))
        End Get
        Set(value As Boolean)
            mDataRow("OrderProduct") = value
        End Set
    End Property

    ''' <summary>
    ''' Required decimal read from the TCE column with CDec. The setter stores it with no rounding
    ''' or range handling.
    ''' </summary>
    <DisplayName("TCE")>
    <RadPropertyKey("[dbo].[Product]", "TCE")>
    <StringLength(12)>
    <Required(ErrorMessage:="TCE is required")>
    Public Property Tce() As Decimal
        Get
            Return CDec(mDataRow("TCE"))
        End Get
        Set(value As Decimal)
            mDataRow("TCE") = value
        End Set
    End Property

End Class
