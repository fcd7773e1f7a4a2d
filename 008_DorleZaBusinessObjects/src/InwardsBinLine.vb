' Maps one row of the InwardsBinLine table onto a DataRow-backed business object and carries out
' its open, save, delete, reactivate, count and list operations. Every public property reads and
' writes mDataRow through a FieldNames constant. The five foreign-key ids also drive lazily cached
' related objects, which are reloaded whenever an id stops matching the cached object's ID.
' Outside the provider path, a save validates the row, checks that no other row shares its
' six-field key, checks ConcurTimeStamp, runs a parameterised INSERT or UPDATE and then refreshes
' the identity and timestamp from the command's output parameters. The nested FilterArguments
' class holds the typed WHERE criteria that the open, exists, count, list and delete helpers build
' and hand to base-class methods.
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Runtime.Serialization
Imports System.Reflection
Imports System.Text
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

''' <summary>
''' Record for one line of an inwards bin. Hybrid and SqlServer clients go through DalvaVanProvider,
''' and every other client type runs the SQL built in this class.
''' </summary>
<DataContract()>
Public Class InwardsBinLine
    Inherits BaseBusinessClass

    'If the record is to be found by a DisplayMember field then this constant should be set accordingly e.g. Public Const DISPLAY_FIELDNAME = FieldNames.CompanyName
    Public Const DISPLAY_FIELDNAME As String = ""

    'NOTE: This is in the singular. This is not a mistake!
    Public Const ClassNameToText As String = "Inwards Bin Line"
    ''' <summary>
    ''' The bracketed table name that the property attributes, TableName and every FilterArguments
    ''' parameter use, so filter criteria are qualified with this exact text.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[InwardsBinLine]"

#Region " Private Properties"

    ''' <summary>
    ''' Cached related objects behind the InwardsBin, Product, Planting, ProductStatus and Packrun
    ''' properties. Each one is created on first access, reused on later gets and reloaded only when
    ''' its ID no longer equals the matching foreign-key column. It is set back to Nothing when a
    ''' reload fails.
    ''' </summary>
    Private _inwardsBin As InwardsBin
    Private _product As Product
    Private _planting As Planting
    Private _productStatus As ProductStatus
    Private _packrun As Packrun

#End Region

    ''' <summary>
    ''' When True on a record that is still new, ValidateRecordUsingDatabase skips its duplicate-key
    ''' count. The timestamp check still runs, and records that are not new are checked in full
    ''' whatever this flag holds.
    ''' </summary>
    Public SkipDbUniquesness As Boolean

#Region " Override Methods"
    ''' <summary>
    ''' Text added by ValidateRecordUsingDatabase under the ConcurTimeStamp field when
    ''' IsTimeStampCurrent reports that the stored timestamp no longer matches the one held in this
    ''' row.
    ''' </summary>
    Private Const ConcurrencyErrorMessage = "This record has been modified by another user."

    ''' <summary>
    ''' Base query for ListAsDataTable on non-provider clients when OptionalStringArgument is empty.
    ''' Every join is LEFT OUTER, so a line whose related row is missing still appears, with NULL in
    ''' that column. The WHERE text is built separately by CreateWhereFromArrayList and placed
    ''' before LIST_SQL_ORDER_BY.
    ''' </summary>
    Private Const LIST_SQL = "SELECT InwardsBinLineId, " &
" InwardsBin.ExternalReference As [Inwards Bin External Reference], " &
" Product.ProductDescription As [Product Product Description], " &
" Planting.Comments As [Planting Comments], " &
" ProductStatus.ProductStatusDescription As [Product Status Product Status Description], " &
" Packrun.Comments As [Packrun Comments]," &
" HarvestDate As [Harvest Date]" &
" FROM [dbo].[InwardsBinLine]" &
" LEFT OUTER JOIN InwardsBin ON [dbo].[InwardsBinLine].InwardsBinId = InwardsBin.InwardsBinId" &
" LEFT OUTER JOIN Product ON [dbo].[InwardsBinLine].ProductId = Product.ProductId" &
" LEFT OUTER JOIN Planting ON [dbo].[InwardsBinLine].PlantingId = Planting.PlantingId" &
" LEFT OUTER JOIN ProductStatus ON [dbo].[InwardsBinLine].ProductStatusId = ProductStatus.ProductStatusId" &
" LEFT OUTER JOIN Packrun ON [dbo].[InwardsBinLine].PackrunId = Packrun.PackrunId"

    ''' <summary>
    ''' Sorts by the joined text columns first and by HarvestDate last. Lines with the same bin,
    ''' product, planting, status and packrun text therefore come out in harvest-date order.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY = " ORDER BY InwardsBin.ExternalReference, Product.ProductDescription, Planting.Comments, ProductStatus.ProductStatusDescription, Packrun.Comments, HarvestDate"
    ''' <summary>
    ''' Lets base-class code obtain criteria of this class's own type. Those criteria carry the
    ''' default DeletedDate parameter that the FilterArguments constructor adds.
    ''' </summary>
    Public Overloads Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New InwardsBinLine.FilterArguments
    End Function
    ''' <summary>
    ''' Translates a property's MemberInfo name into its column name for use in filter expressions,
    ''' for example "Quantity" to FieldNames.Quantity and "ID" to InwardsBinLineId. Navigation
    ''' properties such as Product, and any other name not listed, raise NotSupportedException
    ''' instead of returning a default.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return FieldNames.InwardsBinLineId
            Case "InwardsBinId"
                Return FieldNames.InwardsBinId
            Case "ProductId"
                Return FieldNames.ProductId
            Case "PlantingId"
                Return FieldNames.PlantingId
            Case "ProductStatusId"
                Return FieldNames.ProductStatusId
            Case "PackrunId"
                Return FieldNames.PackrunId
            Case "Quantity"
                Return FieldNames.Quantity
            Case "HarvestDate"
                Return FieldNames.HarvestDate
            Case "TippedDate"
                Return FieldNames.TippedDate
            Case "DeletedDate"
                Return FieldNames.DeletedDate
            Case "CreatedDateTime"
                Return FieldNames.CreatedDateTime
            Case "ConcurTimeStamp"
                Return FieldNames.ConcurTimeStamp
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function
    ''' <summary>
    ''' Reports False to the base class for this type.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property
    ''' <summary>
    ''' Because UniqueDescription walks the five related-object getters, calling ToString can open
    ''' related records and can throw ApplicationException if one cannot be opened.
    ''' </summary>
    Public Overrides Function ToString() As String
        ' This method overrides the default method and is required by RadSpin for Business Classes that are to be
        'searched using a TextBox control.
        Return UniqueDescription
    End Function
    ''' <summary>
    ''' Joins the UniqueDescription of the five related objects and the harvest date's short date
    ''' string with ", ". Each related getter may reload its object from the database first.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim sDescription As New Text.StringBuilder

            ' The builder starts empty, so this first test adds nothing. Each later test adds a
            ' separator only if some earlier text exists. For example, an empty bin description
            ' followed by "Apple" gives "Apple, ..." with no leading comma.
            If sDescription.Length > 0 Then sDescription.Append(", ")
            sDescription.Append(InwardsBin.UniqueDescription)
            If sDescription.Length > 0 Then sDescription.Append(", ")
            sDescription.Append(Product.UniqueDescription)
            If sDescription.Length > 0 Then sDescription.Append(", ")
            sDescription.Append(Planting.UniqueDescription)
            If sDescription.Length > 0 Then sDescription.Append(", ")
            sDescription.Append(ProductStatus.UniqueDescription)
            If sDescription.Length > 0 Then sDescription.Append(", ")
            sDescription.Append(Packrun.UniqueDescription)
            If sDescription.Length > 0 Then sDescription.Append(", ")
            sDescription.Append(HarvestDate.ToShortDateString)

            Return sDescription.ToString
        End Get
    End Property

    ''' <summary>
    ''' Both FindMember and DisplayMember return DISPLAY_FIELDNAME, which is an empty string for
    ''' this class.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property
    ''' <summary>
    ''' The identity column is both the primary key and the value member used by list controls.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return FieldNames.InwardsBinLineId
        End Get
    End Property
    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return FieldNames.InwardsBinLineId
        End Get
    End Property
    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property
    Public Overrides ReadOnly Property TableName As String
        Get
            Return InwardsBinLine.TABLE_NAME
        End Get
    End Property
    ''' <summary>
    ''' Adds nothing to the base result. It is kept as an override point alongside HasChanges.
    ''' </summary>
    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property
    ''' <summary>
    ''' Reads the identity column and returns 0 when it holds DBNull. Callers such as RecordData,
    ''' DeleteRecord and ValidateRecordUsingDatabase therefore treat 0 as "no row yet".
    ''' </summary>
    Public Overrides Property ID As Object
        Get
            If IsDBNull(mDataRow(FieldNames.InwardsBinLineId)) Then Return 0
            Return mDataRow(FieldNames.InwardsBinLineId)
        End Get
        Set(value As Object)
            ' Nothing and DBNull are both stored as DBNull. Any other value is stored as given and
            ' is converted by the Int32 column, which raises an error if it cannot be converted.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow(FieldNames.InwardsBinLineId) = DBNull.Value
            Else
                mDataRow(FieldNames.InwardsBinLineId) = value
            End If
        End Set
    End Property
#End Region

#Region " Properties"

    ''' <summary>
    ''' Required in the UI and rejected by ValidateRecord when 0. The getter converts the stored
    ''' object to Integer, so a DBNull in this column would raise InvalidCastException rather than
    ''' return 0.
    ''' </summary>
    <DisplayName("Inwards Bin"), RadPropertyKey(TABLE_NAME, FieldNames.InwardsBinId), Required(ErrorMessage:="Inwards Bin is required"), UIHint("DDLInwardsBins"), RadListFilterAttribute(True, 0)>
    Public Property InwardsBinId As Integer
        Get
            Return mDataRow(FieldNames.InwardsBinId)
        End Get
        Set(ByVal value As Integer)
            mDataRow(FieldNames.InwardsBinId) = value
        End Set
    End Property

    ''' <summary>
    ''' Keeps the cached InwardsBin in step with InwardsBinId. On first use it creates a blank
    ''' record with AddNew. On each get it compares IDs: -1 gives a fresh blank record, any other
    ''' mismatch opens that id, and a failed open clears the cache and throws. A matching ID returns
    ''' the cached object without touching the database.
    ''' </summary>
    Public ReadOnly Property InwardsBin As InwardsBin
        Get
            If _inwardsBin Is Nothing Then
                _inwardsBin = New InwardsBin(mSysArgs, mDbTransaction)
                _inwardsBin.AddNew()
            End If
            With _inwardsBin
                ' The object's ID is converted with CInt so it can be compared with the integer
                ' column. A cached object already holding the same id is not reloaded, so changes
                ' made to that bin elsewhere are not picked up here.
                If CInt(.ID) <> InwardsBinId Then
                    ' -1 is treated as "no related record" and gives a blank object instead of
                    ' calling OpenRecord with -1.
                    If InwardsBinId = -1 Then
                        .AddNew()
                    Else
                        Dim result1 As IMethodResult = .OpenRecord(InwardsBinId)
                        ' In this instance we want to re-establish a new record.
                        If result1.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' Clearing the cache before throwing means the next get starts again
                            ' from a new blank object instead of one left half-loaded by the
                            ' failed open.
                            _inwardsBin = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result1.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _inwardsBin
        End Get
    End Property

    ''' <summary>
    ''' Same Required and zero check as InwardsBinId. The column default is -1, so the Product
    ''' getter on an untouched new line goes to AddNew rather than OpenRecord.
    ''' </summary>
    <DisplayName("Product"), RadPropertyKey(TABLE_NAME, FieldNames.ProductId), Required(ErrorMessage:="Product is required"), UIHint("DDLProducts"), RadListFilterAttribute(True, 0)>
    Public Property ProductId As Integer
        Get
            Return mDataRow(FieldNames.ProductId)
        End Get
        Set(ByVal value As Integer)
            mDataRow(FieldNames.ProductId) = value
        End Set
    End Property

    ''' <summary>
    ''' Same lazy reload pattern as InwardsBin, driven by ProductId. An id that fails to open throws
    ''' ApplicationException with the related class's error text appended.
    ''' </summary>
    Public ReadOnly Property Product As Product
        Get
            If _product Is Nothing Then
                _product = New Product(mSysArgs, mDbTransaction)
                _product.AddNew()
            End If
            With _product
                If CInt(.ID) <> ProductId Then
                    If ProductId = -1 Then
                        .AddNew()
                    Else
                        Dim result1 As IMethodResult = .OpenRecord(ProductId)
                        ' In this instance we want to re-establish a new record.
                        If result1.Result <> IMethodResult.MethodResultStatus.Success Then
                            _product = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result1.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _product
        End Get
    End Property

    ''' <summary>
    ''' The column default is -1, like ProductId, so a new line with no planting chosen yields a
    ''' blank Planting object when the getter is read.
    ''' </summary>
    <DisplayName("Planting"), RadPropertyKey(TABLE_NAME, FieldNames.PlantingId), Required(ErrorMessage:="Planting is required"), UIHint("DDLPlantings"), RadListFilterAttribute(True, 0)>
    Public Property PlantingId As Integer
        Get
            Return mDataRow(FieldNames.PlantingId)
        End Get
        Set(ByVal value As Integer)
            mDataRow(FieldNames.PlantingId) = value
        End Set
    End Property

    ''' <summary>
    ''' Same lazy reload pattern as InwardsBin, driven by PlantingId.
    ''' </summary>
    Public ReadOnly Property Planting As Planting
        Get
            If _planting Is Nothing Then
                _planting = New Planting(mSysArgs, mDbTransaction)
                _planting.AddNew()
            End If
            With _planting
                If CInt(.ID) <> PlantingId Then
                    If PlantingId = -1 Then
                        .AddNew()
                    Else
                        Dim result1 As IMethodResult = .OpenRecord(PlantingId)
                        ' In this instance we want to re-establish a new record.
                        If result1.Result <> IMethodResult.MethodResultStatus.Success Then
                            _planting = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result1.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _planting
        End Get
    End Property

    ''' <summary>
    ''' Unlike ProductId, this column defaults to 0, so an untouched new line fails the
    ''' ValidateRecord check for Product Status.
    ''' </summary>
    <DisplayName("Product Status"), RadPropertyKey(TABLE_NAME, FieldNames.ProductStatusId), Required(ErrorMessage:="Product Status is required"), UIHint("DDLProductStatuss"), RadListFilterAttribute(True, 0)>
    Public Property ProductStatusId As Integer
        Get
            Return mDataRow(FieldNames.ProductStatusId)
        End Get
        Set(ByVal value As Integer)
            mDataRow(FieldNames.ProductStatusId) = value
        End Set
    End Property

    ''' <summary>
    ''' Same lazy reload pattern as InwardsBin, driven by ProductStatusId.
    ''' </summary>
    Public ReadOnly Property ProductStatus As ProductStatus
        Get
            If _productStatus Is Nothing Then
                _productStatus = New ProductStatus(mSysArgs, mDbTransaction)
                _productStatus.AddNew()
            End If
            With _productStatus
                If CInt(.ID) <> ProductStatusId Then
                    If ProductStatusId = -1 Then
                        .AddNew()
                    Else
                        Dim result1 As IMethodResult = .OpenRecord(ProductStatusId)
                        ' In this instance we want to re-establish a new record.
                        If result1.Result <> IMethodResult.MethodResultStatus.Success Then
                            _productStatus = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result1.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _productStatus
        End Get
    End Property

    ''' <summary>
    ''' The only foreign key without a Required attribute, and ValidateRecord does not check it.
    ''' FetchList joins Packrun with LEFT OUTER JOIN while the other four use INNER JOIN, matching
    ''' this optional status.
    ''' </summary>
    <DisplayName("Packrun"), RadPropertyKey(TABLE_NAME, FieldNames.PackrunId), UIHint("DDLPackruns"), RadListFilterAttribute(True, 0)>
    Public Property PackrunId As Integer
        Get
            Return mDataRow(FieldNames.PackrunId)
        End Get
        Set(ByVal value As Integer)
            mDataRow(FieldNames.PackrunId) = value
        End Set
    End Property

    ''' <summary>
    ''' Same lazy reload pattern as InwardsBin, driven by PackrunId. The column defaults to -1, so a
    ''' line without a packrun normally returns a blank Packrun.
    ''' </summary>
    Public ReadOnly Property Packrun As Packrun
        Get
            If _packrun Is Nothing Then
                _packrun = New Packrun(mSysArgs, mDbTransaction)
                _packrun.AddNew()
            End If
            With _packrun
                If CInt(.ID) <> PackrunId Then
                    If PackrunId = -1 Then
                        .AddNew()
                    Else
                        Dim result1 As IMethodResult = .OpenRecord(PackrunId)
                        ' In this instance we want to re-establish a new record.
                        If result1.Result <> IMethodResult.MethodResultStatus.Success Then
                            _packrun = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result1.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _packrun
        End Get
    End Property

    ''' <summary>
    ''' ValidateRecord rejects exactly 0. Negative quantities pass both the attribute-driven UI and
    ''' the save-time validation shown here.
    ''' </summary>
    <DisplayName("Quantity"), RadPropertyKey(TABLE_NAME, FieldNames.Quantity), Required(ErrorMessage:="Quantity is required")>
    Public Property Quantity As Integer
        Get
            Return mDataRow(FieldNames.Quantity)
        End Get
        Set(ByVal value As Integer)
            mDataRow(FieldNames.Quantity) = value
        End Set
    End Property

    ''' <summary>
    ''' Defaults to Constants.EmptyDateValue, and ValidateRecord rejects that value. The dd/MM/yy
    ''' format affects display only; the stored value keeps its full date and time.
    ''' </summary>
    <DisplayName("Harvest Date"), RadPropertyKey(TABLE_NAME, FieldNames.HarvestDate), DisplayFormat(DataFormatString:="{0:dd/MM/yy}"), Required(ErrorMessage:="Harvest Date is required")>
    Public Property HarvestDate As Date
        Get
            Return mDataRow(FieldNames.HarvestDate)
        End Get
        Set(ByVal value As Date)
            mDataRow(FieldNames.HarvestDate) = value
        End Set
    End Property

    ''' <summary>
    ''' Optional date, defaulting to Constants.EmptyDateValue, with no validation. It is sent on
    ''' every insert and update like the other data columns.
    ''' </summary>
    <DisplayName("Tipped Date"), RadPropertyKey(TABLE_NAME, FieldNames.TippedDate), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property TippedDate As Date
        Get
            Return mDataRow(FieldNames.TippedDate)
        End Get
        Set(ByVal value As Date)
            mDataRow(FieldNames.TippedDate) = value
        End Set
    End Property

    ''' <summary>
    ''' Marks soft deletion. A value other than Constants.EmptyDateValue means the line counts as
    ''' deleted, and the setter keeps RecordIsDeleted in step.
    ''' </summary>
    <DisplayName("Deleted Date"), RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate As Date
        Get
            Return mDataRow(FieldNames.DeletedDate)
        End Get
        Set(ByVal value As Date)
            ' A Date left at Nothing (its default value) is normalised to EmptyDateValue, so
            ' clearing the property with Nothing undeletes the record instead of storing the
            ' default Date. RecordIsDeleted is then worked out from the normalised value.
            If value = Nothing Then value = Constants.EmptyDateValue
            RecordIsDeleted = value <> Constants.EmptyDateValue
            mDataRow(FieldNames.DeletedDate) = value
        End Set
    End Property

    ''' <summary>
    ''' Read-only, and returns Nothing (the default Date) when the column holds DBNull. The INSERT
    ''' does not include this column, so the value in the row comes from AddNew or from a loaded
    ''' row.
    ''' </summary>
    <DisplayName("Created Date Time"), RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime As Date
        Get
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then Return Nothing
            Return mDataRow(FieldNames.CreatedDateTime)
        End Get
    End Property

    ''' <summary>
    ''' Row version used for optimistic concurrency. It is sent with UPDATE, returned by both INSERT
    ''' and UPDATE, and compared by IsTimeStampCurrent. DBNull reads as Nothing.
    ''' </summary>
    <DisplayName("Concur Time Stamp"), RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp), UIHint("HiddenInput")>
    Public Overrides Property [ConcurTimeStamp] As Byte()
        Get
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then Return Nothing
            Return mDataRow(FieldNames.ConcurTimeStamp)
        End Get
        Set(ByVal value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property

#End Region

#Region " Methods"
    ''' <summary>
    ''' Resets the object to an unsaved state with a fresh DataRow built from the column defaults in
    ''' mDataTableInit. OldId 0 marks that there is no existing row for an UPDATE to target.
    ''' </summary>
    Public Overrides Sub AddNew()
        ' Add a new record.
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False ' Override this is a deleted record was open.  This resets the form cancel button.
        ' Replacing the row discards any unsaved edits on the previous one. The cached related
        ' objects are kept and are reloaded on their next get, because their IDs are compared
        ' against the new defaults.
        mDataRow = CreateDataRow()

        ' Set Default field values here. Redefine as necessary.
        mDataRow(FieldNames.CreatedDateTime) = Date.Now
        mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue
    End Sub
    ''' <summary>
    ''' Turns the loaded record into an unsaved copy. The key goes to 0 and mbIsNew to True, so the
    ''' next save runs INSERT. All other fields are kept, so the copy will fail the duplicate-key
    ''' check unless one of the six key fields changes.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow(FieldNames.InwardsBinLineId) = 0
        ' Set Unique fields to new values here. Redefine as necessary. Method is Optional.
    End Sub
    ''' <summary>
    ''' Passes typed criteria straight to the base implementation. It is the overload that the
    ''' id-based check and the six-field check both end in.
    ''' </summary>
    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function
    ''' <summary>
    ''' Checks for a row with this identity. DBNull gives False without querying. Any other value is
    ''' converted with CInt, which throws if the value cannot be converted.
    ''' </summary>
    Public Overrides Function RecordExists(value As Object) As Boolean
        If IsDBNull(value) Then Return False
        Dim FilterArgs As New InwardsBinLine.FilterArguments
        With FilterArgs
            .ClearFilterParameters()
            ' Id is the default property of FilterArguments, indexed by the operator. Setting
            ' Id("=") adds an InwardsBinLineId = value criterion.
            .Id("=") = CInt(value)
        End With
        RecordExists = RecordExists(FilterArgs)
    End Function
    ''' <summary>
    ''' Builds a template row from a newly constructed instance's DataTable, so the passed row is
    ''' initialised from that schema and its defaults for every column in FieldNames.ToArray.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim templateRow = New InwardsBinLine(mSysArgs, mDbTransaction).mDataTable.NewRow()
        InitDataRow(dataRow, templateRow, FieldNames.ToArray)
        ' Check for other special business rules for initialising values here.

    End Sub
    ''' <summary>
    ''' Typed wrapper that returns the id as Integer from the base lookup by code.
    ''' </summary>
    Public Overloads Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function
    ''' <summary>
    ''' Returns a new array on each call, so callers may change it freely.
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function
    ''' <summary>
    ''' Open a record with the primary key value specified.
    ''' </summary>
    ''' <param name="value">The value of the primary key.</param>

    Public Overrides Function OpenRecord(value As Object) As IMethodResult
        ' An id of 0 is refused with BrokenRules before any query runs. Because CInt is applied
        ' first, a DBNull or non-numeric value raises an exception instead.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.BrokenRules, "Unable to open record where Id has not been specified.")
        End If

        ' Define any other filter parameters here
        Dim FilterArgs As New InwardsBinLine.FilterArguments
        With FilterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        ' The Id criterion is set after ClearFilterParameters, so the lookup runs with only the
        ' criteria set in this method.
        Return OpenRecordByFilterArguments(FilterArgs)
    End Function
    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Opens the line identified by the same six fields that ValidateRecordUsingDatabase and
    ''' FetchListTestUnique treat as unique. Every field is matched with equality, so PackrunId must
    ''' be passed even when no packrun is set.
    ''' </summary>
    Public Function OpenRecordByInwardsBinIdProductIdPlantingIdProductStatusIdPackrunIdHarvestDate(inwardsBinId As Integer, productId As Integer, plantingId As Integer, productStatusId As Integer, packrunId As Integer, harvestDate As Date) As IMethodResult
        Dim FilterArgs As New InwardsBinLine.FilterArguments
        With FilterArgs
            .ClearFilterParameters()
            .InwardsBinId("=") = inwardsBinId
            .ProductId("=") = productId
            .PlantingId("=") = plantingId
            .ProductStatusId("=") = productStatusId
            .PackrunId("=") = packrunId
            .HarvestDate("=") = harvestDate
        End With
        Return OpenRecordByFilterArguments(FilterArgs)
    End Function
    ''' <summary>
    ''' Existence test over the six-field key that
    ''' OpenRecordByInwardsBinIdProductIdPlantingIdProductStatusIdPackrunIdHarvestDate uses. It lets
    ''' a caller check for a duplicate before building a new line.
    ''' </summary>
    Public Function RecordExistsForInwardsBinIdProductIdPlantingIdProductStatusIdPackrunIdHarvestDate(inwardsBinId As Integer, productId As Integer, plantingId As Integer, productStatusId As Integer, packrunId As Integer, harvestDate As Date) As Boolean
        Dim FilterArgs As New InwardsBinLine.FilterArguments
        With FilterArgs
            .ClearFilterParameters()
            .InwardsBinId("=") = inwardsBinId
            .ProductId("=") = productId
            .PlantingId("=") = plantingId
            .ProductStatusId("=") = productStatusId
            .PackrunId("=") = packrunId
            .HarvestDate("=") = harvestDate
        End With
        Return RecordExists(FilterArgs)
    End Function

    ''' <summary>
    ''' Delegates to the base class, which decides the broadcast setting passed to the overload
    ''' below.
    ''' </summary>
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function
    ''' <summary>
    ''' Two paths. Hybrid and SqlServer clients hand the whole save to DalvaVanProvider, and this
    ''' class runs none of the validation, change check, audit, AcceptChanges or OldId/mbIsNew
    ''' updates that the other path does itself.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        ' The action is fixed from mbIsNew before either path runs. It is used for the broadcast
        ' and, on the SQL path, for the audit entry.
        Dim zalbeRexAction As IObjectEvents.zalbeRexAction
        Dim methodResult1 As New MethodResult

        If mbIsNew Then
            zalbeRexAction = IObjectEvents.zalbeRexAction.Add
        Else
            zalbeRexAction = IObjectEvents.zalbeRexAction.Update
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Hybrid, ISystemArguments.ClientTypeIndex.SqlServer
                Dim methodResult2 As New MethodResult
                ' On success, the broadcast uses Me.ID as it stands after the provider's save. Any
                ' error text from the provider is carried in methodResult2.ErrorMessage.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, methodResult2.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(zalbeRexAction, Me.ID)
                    methodResult2.Result = IMethodResult.MethodResultStatus.Success
                Else
                    methodResult2.Result = IMethodResult.MethodResultStatus.DatabaseError
                End If
                Return methodResult2

            Case Else ' Unsupported or Old System

                ' Cleared at the start so it is True only when this attempt changes no rows.
                ReOpenRequired = False
                ' Field-level rules come first and the database checks then add to the same list.
                ' Every problem is therefore returned together rather than stopping at the first
                ' one.
                Dim validateRecordResults As System.Collections.Generic.List(Of IValidateRecordResult) = ValidateRecord()
                ' Validate the record against the Database.
                ' Here you can enforce extra rules
                ValidateRecordUsingDatabase(validateRecordResults)
                ' Any validation result stops the save before a command is built, and the row,
                ' OldId and mbIsNew are left as they were.
                If validateRecordResults.Count > 0 Then Return New MethodResult(validateRecordResults)

                ' With no pending changes the method reports Success without writing, auditing or
                ' broadcasting, and OldId and mbIsNew stay unchanged.
                If Not HasChanges Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                ' Save the data here.
                Try
                    ' The command type follows mbIsNew, and the parameter set depends on the same
                    ' flag, so both sides agree on insert or update.
                    Dim objCmd As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    ' Zero rows affected on an update means no row matched both OldId and the sent
                    ' ConcurTimeStamp. ReOpenRequired tells the caller to reload before trying
                    ' again.
                    If ExecuteNonQuery(mSysArgs, mDbTransaction, objCmd) = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.NoRecordsAffected)
                    Else
                        ' For an insert, the new identity comes back through the ReturnId output
                        ' parameter and is written into the row before auditing and broadcasting,
                        ' so both see the real key.
                        If mbIsNew Then mDataRow(FieldNames.InwardsBinLineId) = CInt(mDb.GetParameterValue(objCmd, "ReturnId"))
                        ' Update the time stamp if one is returned UseTimeStamp attribute is set
                        If FieldNames.ConcurTimeStamp.Length > 0 Then mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(objCmd, "ConcurTimeStamp")
                        ' The audit runs before AcceptChanges, so it can still see the row's
                        ' original and current versions. Calling AcceptChanges first would make
                        ' the row look unchanged.
                        SaveRecordAudit(zalbeRexAction)
                        mDataRow.AcceptChanges()
                        If broadCastEvents Then Broadcast(zalbeRexAction, Me.ID)
                        ' OldId is refreshed last, so the next UPDATE's WhereId targets the row
                        ' just written, including a newly inserted identity.
                        OldId = Me.ID                  ' In case the Key Field has been written to e.g. Cloned or Identity field.
                        mbIsNew = False
                        methodResult1.Result = IMethodResult.MethodResultStatus.Success
                    End If
                Catch ex As Exception
                    ' Any exception, including a database error from ExecuteNonQuery, is wrapped
                    ' into a failed result. The row keeps its pending changes and mbIsNew keeps
                    ' its value.
                    methodResult1 = New MethodResult("Error Saving Inwards Bin Line", ex)
                End Try
                Return methodResult1

        End Select
    End Function

    ''' <summary>
    ''' Applies a checklist. Each checked id that is missing triggers a new-record save, and each
    ''' unchecked id that exists is deleted. Processing stops at the first failing save or delete
    ''' and returns that result, and work already done is not undone.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Dim FilterArgs As InwardsBinLine.FilterArguments

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Hybrid, ISystemArguments.ClientTypeIndex.SqlServer
                Dim methodResult1 As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, methodResult1.ErrorMessage) Then
                    methodResult1.Result = IMethodResult.MethodResultStatus.Success
                Else
                    methodResult1.Result = IMethodResult.MethodResultStatus.DatabaseError
                End If
                Return methodResult1

            Case Else
                Dim parentKey As Integer = parentId
                Dim key As Integer
                FilterArgs = New InwardsBinLine.FilterArguments
                With FilterArgs
                    ' Insert
                    For Each nextid In checkedValues
                        key = nextid
                        .ClearFilterParameters()
                        .Id("=") = key
                        If Not RecordExists(FilterArgs) Then
                            AddNew()
                            Dim bResult = SaveRecord(False)
                            If bResult.Result <> IMethodResult.MethodResultStatus.Success Then Return bResult
                        End If
                    Next

                    ' Delete
                    For Each nextId In unCheckedValues
                        ' Each unchecked id is converted to Integer and reused in the same
                        ' FilterArguments after clearing, so criteria from the insert loop do not
                        ' carry over.
                        key = nextId
                        .ClearFilterParameters()
                        .Id("=") = key
                        ' Only attempt to delete the record if it exists
                        If RecordExists(FilterArgs) Then
                            ' EnforceDelete is set on this instance before the delete and stays
                            ' set after the loop, so it also affects later DeleteRecord and
                            ' GetDeleteFilterArguments calls on the same object.
                            EnforceDelete = True
                            Dim bResult = DeleteRecordsByFilterArguments(FilterArgs, False, True)
                            If bResult.Result <> IMethodResult.MethodResultStatus.Success Then Return bResult
                        End If
                    Next
                End With

                Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        End Select
    End Function

    ''' <summary>
    ''' The SQL path in SaveRecord reads this to skip writing an unchanged row.
    ''' </summary>
    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, bIsInsert As Boolean) As System.Data.Common.DbCommand

        Dim obj As System.Data.Common.DbCommand
        If mbIsNew Then
            obj = CreateInsertDbCommand(myDb)
        Else
            obj = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, obj, bIsInsert)
        Return obj
    End Function
    ''' <summary>
    ''' Inserts the nine data columns. The identity, CreatedDateTime and ConcurTimeStamp are left to
    ''' the database. The trailing SELECT returns the new identity and timestamp through output
    ''' parameters.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sb As New StringBuilder

        sb.Append("INSERT INTO [dbo].[InwardsBinLine](")
        sb.Append(FieldNames.InwardsBinId)
        sb.Append(", ProductId")
        sb.Append(", PlantingId")
        sb.Append(", ProductStatusId")
        sb.Append(", PackrunId")
        sb.Append(", Quantity")
        sb.Append(", HarvestDate")
        sb.Append(", TippedDate")
        sb.Append(", DeletedDate")
        sb.Append(") VALUES(")
        sb.Append(" @InwardsBinId")
        sb.Append(", @ProductId")
        sb.Append(", @PlantingId")
        sb.Append(", @ProductStatusId")
        sb.Append(", @PackrunId")
        sb.Append(", @Quantity")
        sb.Append(", @HarvestDate")
        sb.Append(", @TippedDate")
        sb.Append(", @DeletedDate")
        ' SCOPE_IDENTITY limits the identity to this batch's insert, so a trigger inserting
        ' elsewhere does not change the id read back into ReturnId.
        sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[InwardsBinLine] WHERE InwardsBinLineId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sb.ToString)

    End Function
    ''' <summary>
    ''' The SET list comes from SaveRecordUpdateSQLGet in the base class. The WHERE clause ties the
    ''' update to both the original key and the timestamp the row was loaded with.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sb As New StringBuilder

        sb.Append("UPDATE [dbo].[InwardsBinLine] SET ")
        sb.Append(SaveRecordUpdateSQLGet())
        ' If another writer has changed the row since it was loaded, its timestamp differs, zero
        ' rows are updated and SaveRecord returns NoRecordsAffected.
        sb.Append(" WHERE InwardsBinLineId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' The follow-up SELECT reads the new timestamp after the update so the in-memory row can
        ' carry it into the next save.
        sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[InwardsBinLine] WHERE InwardsBinLineId=@WhereId")
        Dim MyDbCommand = myDb.GetSqlStringCommand(sb.ToString)
        ' WhereId is bound to OldId rather than ID, so the update still finds the stored row even
        ' when the key in the row has been overwritten.
        myDb.AddInParameter(MyDbCommand, "WhereId", DbType.Int32, OldId)

        Return MyDbCommand
    End Function

    ''' <summary>
    ''' Binds every data column from the current property values. These names must match the @
    ''' placeholders in both command texts, because each command uses the same parameter set.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, myDbCommand As System.Data.Common.DbCommand, bIsInsert As Boolean)


        myDb.AddInParameter(myDbCommand, "InwardsBinId", DbType.Int32, InwardsBinId)
        myDb.AddInParameter(myDbCommand, "ProductId", DbType.Int32, ProductId)
        myDb.AddInParameter(myDbCommand, "PlantingId", DbType.Int32, PlantingId)
        myDb.AddInParameter(myDbCommand, "ProductStatusId", DbType.Int32, ProductStatusId)
        myDb.AddInParameter(myDbCommand, "PackrunId", DbType.Int32, PackrunId)
        myDb.AddInParameter(myDbCommand, "Quantity", DbType.Int32, Quantity)
        myDb.AddInParameter(myDbCommand, "HarvestDate", DbType.DateTime, HarvestDate)
        myDb.AddInParameter(myDbCommand, "TippedDate", DbType.DateTime, TippedDate)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        ' The cast requires a SqlClient command. Any other provider's command would make
        ' DirectCast throw InvalidCastException here.
        Dim ts = DirectCast(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' On insert the timestamp is output-only, since there is no prior value. On update it is
        ' input-output, so the loaded value is compared in the WHERE clause and the new one comes
        ' back.
        If bIsInsert Then
            ts.Direction = ParameterDirection.Output
        Else
            ts.Direction = ParameterDirection.InputOutput
            ts.Value = ConcurTimeStamp
        End If

        ' This should have a proper length setting in future, but SQL Server handles this automatically
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub
    ''' <summary>
    ''' Collects field-level errors without touching the database. Each foreign key except
    ''' PackrunId, plus Quantity, is rejected only when it equals 0, and HarvestDate is rejected
    ''' when it equals EmptyDateValue. An empty list means the row passes.
    ''' </summary>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of IValidateRecordResult)
        Dim col As New System.Collections.Generic.List(Of IValidateRecordResult)
        If InwardsBinId = 0 Then col.Add(New ValidateRecordResult(FieldNames.InwardsBinId, "Inwards Bin must be specified."))
        If ProductId = 0 Then col.Add(New ValidateRecordResult(FieldNames.ProductId, "Product must be specified."))
        If PlantingId = 0 Then col.Add(New ValidateRecordResult(FieldNames.PlantingId, "Planting must be specified."))
        If ProductStatusId = 0 Then col.Add(New ValidateRecordResult(FieldNames.ProductStatusId, "Product Status must be specified."))
        If Quantity = 0 Then col.Add(New ValidateRecordResult(FieldNames.Quantity, "Quantity must be specified."))
        If HarvestDate = Constants.EmptyDateValue Then col.Add(New ValidateRecordResult(FieldNames.HarvestDate, "Harvest Date must be specified."))


        Return col
    End Function
    ''' <summary>
    ''' Checks that a row with OldId and the current ConcurTimeStamp still exists in the database.
    ''' The result comes from the base overload given those criteria.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        'This should be better optimzed at a later date!
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True
        Dim FilterArgs = New InwardsBinLine.FilterArguments
        With FilterArgs
            .ClearFilterParameters()
            .Id("=") = OldId
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(FilterArgs)
    End Function
    ''' <summary>
    ''' Removes one line by id. value.Equals(0) matches only a boxed Integer 0, so a zero of another
    ''' numeric type or a string passes this guard and reaches the later steps.
    ''' </summary>
    Public Overrides Function DeleteRecord(value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.BrokenRules, "Unable to delete " & ClassNameAsWords & " & record where " & FieldNames.InwardsBinLineId & " has not been specified.")

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Hybrid, ISystemArguments.ClientTypeIndex.SqlServer
                Dim methodResult1 As New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, methodResult1.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    methodResult1.Result = IMethodResult.MethodResultStatus.Success
                Else
                    methodResult1.Result = IMethodResult.MethodResultStatus.DatabaseError
                End If
                Return methodResult1

            Case Else

                Dim methodResult1 As IMethodResult
                ' The SQL path opens the record, returns Success early when it reads as already
                ' deleted and EnforceDelete is off, then runs DeleteRecordOK and DeleteChildren
                ' before issuing the DELETE. Each step returns its own failure.
                Try

                    ' If a repo then items e.g. Audit OldDescription are not populated as they may potentially be deleted
                    ' If there is an Audit field then special processing may be required to update this field only.
                    methodResult1 = OpenRecord(value)
                    ' If a repository then is it permanently deleted and audited, or is the delete date modified?
                    If methodResult1.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then Return New MethodResult(IMethodResult.MethodResultStatus.Success) ' Record has already been deleted
                    If methodResult1.Result <> IMethodResult.MethodResultStatus.Success Then Return methodResult1
                    ' The ignoreWarnings argument is passed as True here, so only errors from
                    ' DeleteRecordOK can stop the delete, whatever the caller passed.
                    methodResult1 = DeleteRecordOK(value, True) ' Include the Properties CheckDeleteOK method here
                    If methodResult1.Result <> IMethodResult.MethodResultStatus.Success Then Return methodResult1
                    methodResult1 = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If methodResult1.Result <> IMethodResult.MethodResultStatus.Success Then Return methodResult1
                    ' Perform the delete
                    Dim FilterArgs As New InwardsBinLine.FilterArguments()
                    With FilterArgs
                        .ClearFilterParameters()
                        .Id("=") = CInt(value)
                        ' Only this id is used as the criterion. The number of rows affected is
                        ' not checked, so the method reports Success even if the DELETE removed
                        ' nothing.
                        Using DbCommand = CreateDeleteDbCommand(FilterArgs)
                            ExecuteNonQuery(mSysArgs, mDbTransaction, DbCommand)
                        End Using
                    End With

                    ' RecordIsDeleted is set and the delete audit runs only after the command has
                    ' executed without throwing.
                    RecordIsDeleted = True
                    DeleteRecordAudit()
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                Catch ex As Exception
                    ' An SqlException with this Number is reported through
                    ' CreateForeignKeyConstraintErrorMessage. Every other exception gives the
                    ' generic delete message.
                    If TypeOf ex Is Global.System.Data.SqlClient.SqlException AndAlso CType(ex, Global.System.Data.SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New MethodResult("Error Deleting '" & "Inwards Bin Line" & "' Record: " & ex.Message, ex)
                    End If
                End Try
        End Select

    End Function
    ''' <summary>
    ''' Decides whether a delete may proceed. The provider path reports errors and warnings through
    ''' the result's message fields. The SQL path applies no extra rules: it returns the result
    ''' early if either message field is already filled, and otherwise reports Success.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
        Dim methodResult = New MethodResult(IMethodResult.MethodResultStatus.BrokenRules)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Hybrid, ISystemArguments.ClientTypeIndex.SqlServer

                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, methodResult.ErrorMessage, methodResult.WarningMessage, ignoreWarnings) Then
                    methodResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    methodResult.Result = IMethodResult.MethodResultStatus.BrokenRules
                End If
                Return methodResult

            Case Else

                Dim className As String = ClassNameAsWords


                ' Errors are checked before ignoreWarnings, so an error stops the delete even when
                ' warnings are being ignored.
                If Len(methodResult.ErrorMessage) > 0 Then Return methodResult
                If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                If Len(methodResult.WarningMessage) > 0 Then Return methodResult

                ' Do any extra rules here.

                ' Build the final result
                methodResult.Result = IMethodResult.MethodResultStatus.Success
                Return methodResult
        End Select
    End Function
    ''' <summary>
    ''' Passes a new instance built with mSysArgs alone, with no transaction, to the base bulk
    ''' delete.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New InwardsBinLine(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function
    ''' <summary>
    ''' A fresh FilterArguments carries only its constructor defaults. The delete runs without
    ''' broadcasting and without ignoring warnings.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim FilterArgs As New InwardsBinLine.FilterArguments()
        Return DeleteRecordsByFilterArguments(FilterArgs, False, False)
    End Function
    ''' <summary>
    ''' No child tables are processed for this class, so the method reports Success unless the empty
    ''' Try block itself fails.
    ''' </summary>
    Protected Overrides Function DeleteChildren(value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            ' Perform any specific Child table delete process here.

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Inwards Bin Line", ex)

        End Try
    End Function

#End Region

#Region " RecordDelete Methods"

    ''' <summary>
    ''' Shared starting point for the DeleteRecordsBy methods. When EnforceDelete is set, the
    ''' constructor-added parameters are cleared before the caller adds its own criterion.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As InwardsBinLine.FilterArguments
        Dim FilterArgs As New InwardsBinLine.FilterArguments()
        If EnforceDelete Then FilterArgs.ClearFilterParameters()
        Return FilterArgs
    End Function

    ''' <summary>
    ''' Deletes every line matching one InwardsBinId through the base filter delete. The other
    ''' DeleteRecordsBy methods follow the same pattern for their own column.
    ''' </summary>
    Public Function DeleteRecordsByInwardsBinId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim FilterArgs As InwardsBinLine.FilterArguments = GetDeleteFilterArguments()
        FilterArgs.InwardsBinId("=") = value
        Return DeleteRecordsByFilterArguments(FilterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByProductId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim FilterArgs As InwardsBinLine.FilterArguments = GetDeleteFilterArguments()
        FilterArgs.ProductId("=") = value
        Return DeleteRecordsByFilterArguments(FilterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByPlantingId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim FilterArgs As InwardsBinLine.FilterArguments = GetDeleteFilterArguments()
        FilterArgs.PlantingId("=") = value
        Return DeleteRecordsByFilterArguments(FilterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByProductStatusId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim FilterArgs As InwardsBinLine.FilterArguments = GetDeleteFilterArguments()
        FilterArgs.ProductStatusId("=") = value
        Return DeleteRecordsByFilterArguments(FilterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByPackrunId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim FilterArgs As InwardsBinLine.FilterArguments = GetDeleteFilterArguments()
        FilterArgs.PackrunId("=") = value
        Return DeleteRecordsByFilterArguments(FilterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

#End Region

#Region " Repo Methods"
    ''' <summary>
    ''' Reopens the line in a separate instance, clears its DeletedDate and saves it, then passes
    ''' one minute before the old deletion time to ReActivateChildRecords. For example, a line
    ''' deleted at 10:30 passes 10:29. A failed open or save throws ApplicationException with the
    ''' result's message.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(value As Object)
        If FieldNames.DeletedDate.Length = 0 Then Exit Sub
        Dim Tx As New InwardsBinLine(mSysArgs, Me.mDbTransaction)
        Dim result1 As IMethodResult = Tx.OpenRecord(value)
        If result1.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(result1.ErrorMessage)
        ' The earlier time is computed before DeletedDate is cleared, because clearing it replaces
        ' the value this calculation needs.
        Dim dDate As Date = Tx.DeletedDate.AddMinutes(-1)
        Tx.DeletedDate = Constants.EmptyDateValue
        ' Uses the parameterless SaveRecord on the separate instance, so this object's own row and
        ' state are not changed.
        result1 = Tx.SaveRecord()
        If result1.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(result1.ErrorMessage)
        ReActivateChildRecords(value, dDate)
    End Sub

    ''' <summary>
    ''' No child classes are reactivated for this class, so the call does nothing.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
        ' Check for child classes and reactivate here.
    End Sub

#End Region

#Region " LinqSql Methods "
    ''' <summary>
    ''' Loads every row matching a fresh FilterArguments, which includes the constructor's default
    ''' DeletedDate parameter, into separate InwardsBinLine instances.
    ''' </summary>
    Public Function InwardsBinLines() As IQueryable(Of InwardsBinLine)
        Return InwardsBinLines(New InwardsBinLine.FilterArguments)
    End Function
    ''' <summary>
    ''' Runs the plain single-table SELECT, then builds one object per row with OpenRecordByDataRow.
    ''' The result is an in-memory array wrapped with AsQueryable, so later LINQ operators run on
    ''' the client, not as SQL.
    ''' </summary>
    Private Function InwardsBinLines(filterArgs As IFilterArguments) As IQueryable(Of InwardsBinLine)
        Dim List As New List(Of InwardsBinLine)
        Dim mDatTable As Global.System.Data.DataTable
        Dim mInwardsBinLine As InwardsBinLine
        Const SQL As String = "SELECT " &
                " InwardsBinLineId," &
                " InwardsBinId," &
                " ProductId," &
                " PlantingId," &
                " ProductStatusId," &
                " PackrunId," &
                " Quantity," &
                " HarvestDate," &
                " TippedDate," &
                " DeletedDate," &
                " CreatedDateTime," &
                " ConcurTimeStamp" &
                " FROM [dbo].[InwardsBinLine]"
        Dim OrderBy As String = String.Empty
        ' An empty OrderBy leaves the row order up to the database.
        Using dbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, SQL, OrderBy)
            mDatTable = ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using
        For Each mDatRow As Global.System.Data.DataRow In mDatTable.Rows
            mInwardsBinLine = New InwardsBinLine(mSysArgs, mDbTransaction)
            mInwardsBinLine.OpenRecordByDataRow(mDatRow)
            List.Add(mInwardsBinLine)
        Next
        Return List.ToArray.AsQueryable
    End Function

    ''' <summary>
    ''' Uses a fresh FilterArguments, so only the constructor's default criteria apply.
    ''' </summary>
    Public Overrides Function ListAsDataTable() As Global.System.Data.DataTable
        Return ListAsDataTable(New InwardsBinLine.FilterArguments)
    End Function
    ''' <summary>
    ''' Returns the joined list for grids. Provider clients get the provider's table. Other clients
    ''' get LIST_SQL with the WHERE text built from filterArgs. Any OptionalStringArgument other
    ''' than empty throws.
    ''' </summary>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As Global.System.Data.DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Hybrid, ISystemArguments.ClientTypeIndex.SqlServer
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else

                Dim sql, orderBy, groupBy, whereSql As String
                Select Case filterArgs.OptionalStringArgument

                    Case ""
                        sql = LIST_SQL
                        orderBy = LIST_SQL_ORDER_BY
                        groupBy = ""

                    Case Else
                        Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")

                End Select

                ' The WHERE text comes from the filter's own parameter list, so criteria set with
                ' operators such as ">=" on DeletedDate appear here as written.
                whereSql = CreateWhereFromArrayList(filterArgs)
                Using dbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sql, whereSql, orderBy, groupBy)
                    Return ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
                End Using

        End Select
    End Function

    ''' <summary>
    ''' Uses a fresh FilterArguments, so only the constructor's default criteria apply.
    ''' </summary>
    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return FetchListForComboControl(New InwardsBinLine.FilterArguments)
    End Function
    ''' <summary>
    ''' Returns ID plus the bin's ExternalReference for combo controls, ordered by that reference.
    ''' An Id criterion of greater than -1 is added to the filter before the WHERE text is built.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As System.Data.DataTable
        Dim orderBy, sql, whereSql, groupBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                groupBy = ""
                orderBy = ""
                sql = "SELECT " &
                    " [dbo].[InwardsBinLine].InwardsBinLineId As [ID], " &
                    "[dbo].[InwardsBin].ExternalReference AS [Inwards Bin]" &
                    " FROM [dbo].[InwardsBinLine] " &
                    " LEFT OUTER JOIN [dbo].[InwardsBin] ON [dbo].[InwardsBinLine].InwardsBinId = [dbo].[InwardsBin].InwardsBinId" &
                    ""
                orderBy = " ORDER BY dbo.InwardsBin.ExternalReference ASC"
                If filterArgs Is Nothing Then filterArgs = New InwardsBinLine.FilterArguments
                ' This uses the default Id property with the ">" operator, so the WHERE text gains
                ' InwardsBinLineId > -1. The caller's filterArgs object is changed in place.
                DirectCast(filterArgs, InwardsBinLine.FilterArguments)(">") = -1


            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")

        End Select

        whereSql = CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sql, whereSql, orderBy, groupBy)
    End Function
    ''' <summary>
    ''' Checks that the row is unique within the given DataTable over the same six fields that
    ''' ValidateRecordUsingDatabase enforces against the database. The names are first passed
    ''' through GetMappedFieldNames before the comparison.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As System.Data.DataTable, row As System.Data.DataRow) As Boolean
        'Tests the unique parameters in the datTable for D.R.Y. Do not remove any parameters that comprise a D.B. unique index!
        Dim arrFields() As String = {FieldNames.InwardsBinId, FieldNames.ProductId, FieldNames.PlantingId, FieldNames.ProductStatusId, FieldNames.PackrunId, FieldNames.HarvestDate}
        arrFields = GetMappedFieldNames(arrFields)
        Return IsRecordUniqueInDataTable(datTable, row, arrFields)
    End Function
    ''' <summary>
    ''' Passes an empty ORDER BY, so the order is left to the database.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim OrderBy As String = String.Empty
        Return FetchList(filterArgs, OrderBy)
    End Function
    ''' <summary>
    ''' Builds the full display list with foreign ids and captions. Nothing filterArgs is replaced
    ''' by a fresh FilterArguments before OptionalStringArgument is read.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
        Dim sql As String
        Dim groupBySql As String
        Dim whereSql As String

        If filterArgs Is Nothing Then filterArgs = New InwardsBinLine.FilterArguments
        ' Using the filterArgs.OptionalStringArgument you can specify different SQL to be used here.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' INNER JOINs on InwardsBin, Product, Planting and ProductStatus drop any line
                ' whose related row is missing. Only Packrun uses LEFT OUTER JOIN, so this list
                ' can hold fewer rows than ListAsDataTable for the same filter.
                sql = "SELECT [dbo].[InwardsBinLine].InwardsBinLineId AS [ID], [dbo].[InwardsBin].InwardsBinId, [dbo].[InwardsBin].ExternalReference AS [Inwards Bin], [dbo].[Product].ProductId, [dbo].[Product].ProductDescription AS [Product], [dbo].[Planting].PlantingId, [dbo].[Planting].Comments AS [Planting], [dbo].[ProductStatus].ProductStatusId, [dbo].[ProductStatus].ProductStatusDescription AS [Product Status], [dbo].[Packrun].PackrunId, [dbo].[Packrun].Comments AS [Packrun], [dbo].[InwardsBinLine].Quantity AS [Quantity], [dbo].[InwardsBinLine].HarvestDate AS [Harvest Date], [dbo].[InwardsBinLine].TippedDate AS [Tipped Date], [dbo].[InwardsBinLine].DeletedDate AS [Deleted Date], [dbo].[InwardsBinLine].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[InwardsBinLine]  INNER JOIN dbo.[InwardsBin] ON [dbo].[InwardsBinLine].[InwardsBinId] = dbo.[InwardsBin].[InwardsBinId] INNER JOIN dbo.[Product] ON [dbo].[InwardsBinLine].[ProductId] = dbo.[Product].[ProductId] INNER JOIN dbo.[Planting] ON [dbo].[InwardsBinLine].[PlantingId] = dbo.[Planting].[PlantingId] INNER JOIN dbo.[ProductStatus] ON [dbo].[InwardsBinLine].[ProductStatusId] = dbo.[ProductStatus].[ProductStatusId] LEFT OUTER JOIN dbo.[Packrun] ON [dbo].[InwardsBinLine].[PackrunId] = dbo.[Packrun].[PackrunId]"
                groupBySql = ""

            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")

        End Select

        whereSql = CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, sql, whereSql, orderBySql, groupBySql)
    End Function
    ''' <summary>
    ''' Provider clients delegate. On other clients every fetchName reaches the Case Else and throws
    ''' SystemException.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As System.Data.DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Hybrid, ISystemArguments.ClientTypeIndex.SqlServer
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else
                Select Case fetchName
                    Case Else
                        Throw New System.SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select
    End Function


    ''' <summary>
    ''' Provider clients delegate. On other clients every methodName returns False, with errmsg
    ''' naming the method and this type.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        'Carries out any specialized operations not supported by the base classes.

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Hybrid, ISystemArguments.ClientTypeIndex.SqlServer
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

            Case Else

                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select

        End Select
    End Function
    ''' <summary>
    ''' Same pattern as the string overload. On non-provider clients every fetchName returns False
    ''' with errMsg set.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Hybrid, ISystemArguments.ClientTypeIndex.SqlServer
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

            Case Else

                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select

        End Select
    End Function

    ''' <summary>
    ''' Passes Nothing rather than a fresh FilterArguments, unlike InwardsBinLines(), so the
    ''' constructor's default DeletedDate parameter is not supplied by this overload.
    ''' </summary>
    Public Function ListAsInwardsBinLines() As List(Of InwardsBinLine)
        Return ListAsInwardsBinLines(Nothing)
    End Function
    ''' <summary>
    ''' Same query and per-row object construction as InwardsBinLines, but returns the List itself
    ''' so callers can add or remove items.
    ''' </summary>
    Private Function ListAsInwardsBinLines(filterArgs As IFilterArguments) As List(Of InwardsBinLine)
        Dim List As New List(Of InwardsBinLine)
        Dim mDatTable As Global.System.Data.DataTable
        Dim mInwardsBinLine As InwardsBinLine
        Const SQL As String = "SELECT " &
                " InwardsBinLineId," &
                " InwardsBinId," &
                " ProductId," &
                " PlantingId," &
                " ProductStatusId," &
                " PackrunId," &
                " Quantity," &
                " HarvestDate," &
                " TippedDate," &
                " DeletedDate," &
                " CreatedDateTime," &
                " ConcurTimeStamp" &
                " FROM [dbo].[InwardsBinLine]"
        Dim OrderBy As String = String.Empty
        Using dbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, SQL, OrderBy)
            mDatTable = ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using
        For Each mDatRow As Global.System.Data.DataRow In mDatTable.Rows
            mInwardsBinLine = New InwardsBinLine(mSysArgs, mDbTransaction)
            mInwardsBinLine.OpenRecordByDataRow(mDatRow)
            List.Add(mInwardsBinLine)
        Next
        Return List
    End Function

    ''' <summary>
    ''' Keeps lines whose DeletedDate is on or after the given date and whose InwardsBinId equals
    ''' value. The other ByInwardsBinId methods below apply the same two criteria to different
    ''' result shapes.
    ''' </summary>
    Public Function InwardsBinLinesByInwardsBinId(ByVal value As Integer, deletedDate As Date) As IQueryable(Of InwardsBinLine)
        Dim FilterArgs As New InwardsBinLine.FilterArguments
        FilterArgs.DeletedDate(">=") = deletedDate
        FilterArgs.InwardsBinId("=") = value
        Return InwardsBinLines(filterArgs:=FilterArgs)
    End Function

    ''' <summary>
    ''' Same criteria as InwardsBinLinesByInwardsBinId, routed through ListAsDataTable, so provider
    ''' clients still delegate.
    ''' </summary>
    Public Function ListAsDataTableByInwardsBinId(value As Integer, deletedDate As Date) As Global.System.Data.DataTable
        Dim FilterArgs As New InwardsBinLine.FilterArguments
        FilterArgs.DeletedDate(">=") = deletedDate
        FilterArgs.InwardsBinId("=") = value
        Return ListAsDataTable(filterArgs:=FilterArgs)
    End Function
    ''' <summary>
    ''' Same criteria, returned as a List of loaded instances.
    ''' </summary>
    Public Function ListAsInwardsBinLinesByInwardsBinId(value As Integer, deletedDate As Date) As List(Of InwardsBinLine)
        Dim FilterArgs As New InwardsBinLine.FilterArguments
        FilterArgs.DeletedDate(">=") = deletedDate
        FilterArgs.InwardsBinId("=") = value
        Return ListAsInwardsBinLines(filterArgs:=FilterArgs)
    End Function

    ''' <summary>
    ''' Same criteria, routed through FetchListForComboControl, which also adds the greater-than -1
    ''' Id criterion.
    ''' </summary>
    Public Function FetchListForComboControlByInwardsBinId(value As Integer, deletedDate As Date) As Global.System.Data.DataTable
        Dim FilterArgs As New InwardsBinLine.FilterArguments
        FilterArgs.DeletedDate(">=") = deletedDate
        FilterArgs.InwardsBinId("=") = value
        Return FetchListForComboControl(filterArgs:=FilterArgs)
    End Function

    ''' <summary>
    ''' Same DeletedDate-on-or-after plus key-equality pattern, keyed on ProductId. The three
    ''' methods that follow return the other result shapes.
    ''' </summary>
    Public Function InwardsBinLinesByProductId(ByVal value As Integer, deletedDate As Date) As IQueryable(Of InwardsBinLine)
        Dim FilterArgs As New InwardsBinLine.FilterArguments
        FilterArgs.DeletedDate(">=") = deletedDate
        FilterArgs.ProductId("=") = value
        Return InwardsBinLines(filterArgs:=FilterArgs)
    End Function

    Public Function ListAsDataTableByProductId(value As Integer, deletedDate As Date) As Global.System.Data.DataTable
        Dim FilterArgs As New InwardsBinLine.FilterArguments
        FilterArgs.DeletedDate(">=") = deletedDate
        FilterArgs.ProductId("=") = value
        Return ListAsDataTable(filterArgs:=FilterArgs)
    End Function
    Public Function ListAsInwardsBinLinesByProductId(value As Integer, deletedDate As Date) As List(Of InwardsBinLine)
        Dim FilterArgs As New InwardsBinLine.FilterArguments
        FilterArgs.DeletedDate(">=") = deletedDate
        FilterArgs.ProductId("=") = value
        Return ListAsInwardsBinLines(filterArgs:=FilterArgs)
    End Function

    Public Function FetchListForComboControlByProductId(value As Integer, deletedDate As Date) As Global.System.Data.DataTable
        Dim FilterArgs As New InwardsBinLine.FilterArguments
        FilterArgs.DeletedDate(">=") = deletedDate
        FilterArgs.ProductId("=") = value
        Return FetchListForComboControl(filterArgs:=FilterArgs)
    End Function

    ''' <summary>
    ''' Same pattern, keyed on PlantingId.
    ''' </summary>
    Public Function InwardsBinLinesByPlantingId(ByVal value As Integer, deletedDate As Date) As IQueryable(Of InwardsBinLine)
        Dim FilterArgs As New InwardsBinLine.FilterArguments
        FilterArgs.DeletedDate(">=") = deletedDate
        FilterArgs.PlantingId("=") = value
        Return InwardsBinLines(filterArgs:=FilterArgs)
    End Function

    Public Function ListAsDataTableByPlantingId(value As Integer, deletedDate As Date) As Global.System.Data.DataTable
        Dim FilterArgs As New InwardsBinLine.FilterArguments
        FilterArgs.DeletedDate(">=") = deletedDate
        FilterArgs.PlantingId("=") = value
        Return ListAsDataTable(filterArgs:=FilterArgs)
    End Function
    Public Function ListAsInwardsBinLinesByPlantingId(value As Integer, deletedDate As Date) As List(Of InwardsBinLine)
        Dim FilterArgs As New InwardsBinLine.FilterArguments
        FilterArgs.DeletedDate(">=") = deletedDate
        FilterArgs.PlantingId("=") = value
        Return ListAsInwardsBinLines(filterArgs:=FilterArgs)
    End Function

    Public Function FetchListForComboControlByPlantingId(value As Integer, deletedDate As Date) As Global.System.Data.DataTable
        Dim FilterArgs As New InwardsBinLine.FilterArguments
        FilterArgs.DeletedDate(">=") = deletedDate
        FilterArgs.PlantingId("=") = value
        Return FetchListForComboControl(filterArgs:=FilterArgs)
    End Function

    ''' <summary>
    ''' Same pattern, keyed on ProductStatusId.
    ''' </summary>
    Public Function InwardsBinLinesByProductStatusId(ByVal value As Integer, deletedDate As Date) As IQueryable(Of InwardsBinLine)
        Dim FilterArgs As New InwardsBinLine.FilterArguments
        FilterArgs.DeletedDate(">=") = deletedDate
        FilterArgs.ProductStatusId("=") = value
        Return InwardsBinLines(filterArgs:=FilterArgs)
    End Function

    Public Function ListAsDataTableByProductStatusId(value As Integer, deletedDate As Date) As Global.System.Data.DataTable
        Dim FilterArgs As New InwardsBinLine.FilterArguments
        FilterArgs.DeletedDate(">=") = deletedDate
        FilterArgs.ProductStatusId("=") = value
        Return ListAsDataTable(filterArgs:=FilterArgs)
    End Function
    Public Function ListAsInwardsBinLinesByProductStatusId(value As Integer, deletedDate As Date) As List(Of InwardsBinLine)
        Dim FilterArgs As New InwardsBinLine.FilterArguments
        FilterArgs.DeletedDate(">=") = deletedDate
        FilterArgs.ProductStatusId("=") = value
        Return ListAsInwardsBinLines(filterArgs:=FilterArgs)
    End Function

    Public Function FetchListForComboControlByProductStatusId(value As Integer, deletedDate As Date) As Global.System.Data.DataTable
        Dim FilterArgs As New InwardsBinLine.FilterArguments
        FilterArgs.DeletedDate(">=") = deletedDate
        FilterArgs.ProductStatusId("=") = value
        Return FetchListForComboControl(filterArgs:=FilterArgs)
    End Function

    ''' <summary>
    ''' Same pattern, keyed on PackrunId.
    ''' </summary>
    Public Function InwardsBinLinesByPackrunId(ByVal value As Integer, deletedDate As Date) As IQueryable(Of InwardsBinLine)
        Dim FilterArgs As New InwardsBinLine.FilterArguments
        FilterArgs.DeletedDate(">=") = deletedDate
        FilterArgs.PackrunId("=") = value
        Return InwardsBinLines(filterArgs:=FilterArgs)
    End Function

    Public Function ListAsDataTableByPackrunId(value As Integer, deletedDate As Date) As Global.System.Data.DataTable
        Dim FilterArgs As New InwardsBinLine.FilterArguments
        FilterArgs.DeletedDate(">=") = deletedDate
        FilterArgs.PackrunId("=") = value
        Return ListAsDataTable(filterArgs:=FilterArgs)
    End Function
    Public Function ListAsInwardsBinLinesByPackrunId(value As Integer, deletedDate As Date) As List(Of InwardsBinLine)
        Dim FilterArgs As New InwardsBinLine.FilterArguments
        FilterArgs.DeletedDate(">=") = deletedDate
        FilterArgs.PackrunId("=") = value
        Return ListAsInwardsBinLines(filterArgs:=FilterArgs)
    End Function

    Public Function FetchListForComboControlByPackrunId(value As Integer, deletedDate As Date) As Global.System.Data.DataTable
        Dim FilterArgs As New InwardsBinLine.FilterArguments
        FilterArgs.DeletedDate(">=") = deletedDate
        FilterArgs.PackrunId("=") = value
        Return FetchListForComboControl(filterArgs:=FilterArgs)
    End Function

    ''' <summary>
    ''' Filters on DeletedDate alone, keeping lines deleted on or after value. The three methods
    ''' that follow apply the same single criterion to other result shapes.
    ''' </summary>
    Public Function InwardsBinLinesByDeletedDate(ByVal value As Date) As IQueryable(Of InwardsBinLine)
        Dim FilterArgs As New InwardsBinLine.FilterArguments
        FilterArgs.DeletedDate(">=") = value
        Return InwardsBinLines(filterArgs:=FilterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(value As Date) As Global.System.Data.DataTable
        Dim FilterArgs As New InwardsBinLine.FilterArguments
        FilterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs:=FilterArgs)
    End Function
    Public Function ListAsInwardsBinLinesByDeletedDate(value As Date) As List(Of InwardsBinLine)
        Dim FilterArgs As New InwardsBinLine.FilterArguments
        FilterArgs.DeletedDate(">=") = value
        Return ListAsInwardsBinLines(filterArgs:=FilterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(value As Date) As Global.System.Data.DataTable
        Dim FilterArgs As New InwardsBinLine.FilterArguments
        FilterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs:=FilterArgs)
    End Function

    ''' <summary>
    ''' Counts lines for one bin whose DeletedDate is on or after deletedDate, using the same
    ''' criteria as the list methods above. The other RecordCountBy methods follow this pattern for
    ''' their own key.
    ''' </summary>
    Public Function RecordCountByInwardsBinId(ByVal value As Integer, deletedDate As Date) As Integer
        Dim FilterArgs As New InwardsBinLine.FilterArguments
        FilterArgs.DeletedDate(">=") = deletedDate
        FilterArgs.InwardsBinId("=") = value
        Return RecordCount(FilterArgs)
    End Function

    Public Function RecordCountByProductId(ByVal value As Integer, deletedDate As Date) As Integer
        Dim FilterArgs As New InwardsBinLine.FilterArguments
        FilterArgs.DeletedDate(">=") = deletedDate
        FilterArgs.ProductId("=") = value
        Return RecordCount(FilterArgs)
    End Function

    Public Function RecordCountByPlantingId(ByVal value As Integer, deletedDate As Date) As Integer
        Dim FilterArgs As New InwardsBinLine.FilterArguments
        FilterArgs.DeletedDate(">=") = deletedDate
        FilterArgs.PlantingId("=") = value
        Return RecordCount(FilterArgs)
    End Function

    Public Function RecordCountByProductStatusId(ByVal value As Integer, deletedDate As Date) As Integer
        Dim FilterArgs As New InwardsBinLine.FilterArguments
        FilterArgs.DeletedDate(">=") = deletedDate
        FilterArgs.ProductStatusId("=") = value
        Return RecordCount(FilterArgs)
    End Function

    Public Function RecordCountByPackrunId(ByVal value As Integer, deletedDate As Date) As Integer
        Dim FilterArgs As New InwardsBinLine.FilterArguments
        FilterArgs.DeletedDate(">=") = deletedDate
        FilterArgs.PackrunId("=") = value
        Return RecordCount(FilterArgs)
    End Function

    ''' <summary>
    ''' Counts by the DeletedDate criterion alone.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim FilterArgs As New InwardsBinLine.FilterArguments
        FilterArgs.DeletedDate(">=") = value
        Return RecordCount(FilterArgs)
    End Function

#End Region

#Region " New Methods"

    ''' <summary>
    ''' Each constructor passes its arguments to the base class. NewCommon below then applies the
    ''' settings specific to this class.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub
    Public Sub New(ByVal transaction As Global.System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As Global.System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub
    ''' <summary>
    ''' Sets the caption and turns on UsesDeletedDate after the base set-up has run.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As Global.System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ' Any specific code not shared with MyBase.Renew goes here
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub
    ''' <summary>
    ''' The SELECT without a WHERE clause that the base open methods extend with criteria.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

#End Region

#Region " Properties with special Get / Set "

    ''' <summary>
    ''' Loads the row from a dictionary and then recomputes state from the loaded values. OldId
    ''' takes the loaded key, mbIsNew is True only when the key is 0, and RecordIsDeleted follows
    ''' DeletedDate. The getter returns the row as a dictionary.
    ''' </summary>
    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Set(ByVal Value As Dictionary(Of Object, Object))
            ' A dictionary assigned before any row exists first gets a new row from NewData, so
            ' RecordDataToDataRow always has a row to write into.
            If mDataRow Is Nothing Then Me.NewData()
            RecordDataToDataRow(Value, mDataRow)
            OldId = ID
            ' CInt on the raw column value throws if the dictionary left InwardsBinLineId as
            ' DBNull. A missing key keeps the column default of 0 and marks the record as new.
            mbIsNew = CInt(mDataRow(FieldNames.InwardsBinLineId)) = 0
            RecordIsDeleted = DeletedDate <> Constants.EmptyDateValue
        End Set
        Get
            Return DataRowToRecordData(mDataRow)
        End Get
    End Property

#End Region

#Region " mDataTableInit"

    ''' <summary>
    ''' Defines the in-memory schema and defaults that AddNew, InitDataRow and RecordData depend on.
    ''' A new row takes 0 for InwardsBinLineId, InwardsBinId, ProductStatusId and Quantity, -1 for
    ''' ProductId, PlantingId and PackrunId, and EmptyDateValue for the three editable dates.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        ' Members to support the datatable
        mDataTable = New DataTable

        With mDataTable
            Dim col As DataColumn

            col = New DataColumn(FieldNames.InwardsBinLineId, Type.GetType("System.Int32"))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn(FieldNames.InwardsBinId, Type.GetType("System.Int32"))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn(FieldNames.ProductId, Type.GetType("System.Int32"))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn(FieldNames.PlantingId, Type.GetType("System.Int32"))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn(FieldNames.ProductStatusId, Type.GetType("System.Int32"))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn(FieldNames.PackrunId, Type.GetType("System.Int32"))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn(FieldNames.Quantity, Type.GetType("System.Int32"))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn(FieldNames.HarvestDate, Type.GetType("System.DateTime"))
            col.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(col)

            col = New DataColumn(FieldNames.TippedDate, Type.GetType("System.DateTime"))
            col.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(col)

            col = New DataColumn(FieldNames.DeletedDate, Type.GetType("System.DateTime"))
            col.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(col)

            ' No default value is set, so CreatedDateTime is DBNull on a new row until AddNew
            ' fills it. The property getter maps that DBNull to Nothing.
            col = New DataColumn(FieldNames.CreatedDateTime, Type.GetType("System.DateTime"))
            .Columns.Add(col)

            ' The timestamp column also stays DBNull on a new row, which the ConcurTimeStamp
            ' getter returns as Nothing.
            col = New DataColumn(FieldNames.ConcurTimeStamp, Type.GetType("System.Byte[]"))
            col.DefaultValue = Nothing
            .Columns.Add(col)

        End With

    End Sub

#End Region

#Region " Class Field Names"

    ''' <summary>
    ''' Field names corresponding to the public properties of this class.
    ''' </summary>
    ''' <remarks>This Class is used in preference to constants referencing field names. It is both more readable, resolves field names collissions
    '''  with constants in MyBase classes and provides named parameters for FilterArguments.</remarks>
    Public Class FieldNames
        ''' <summary>
        ''' Alias so that generic code asking for FieldNames.Id gets the identity column name.
        ''' </summary>
        Public Const Id As String = FieldNames.InwardsBinLineId
        Public Const InwardsBinLineId As String = "InwardsBinLineId"
        Public Const InwardsBinId As String = "InwardsBinId"
        Public Const ProductId As String = "ProductId"
        Public Const PlantingId As String = "PlantingId"
        Public Const ProductStatusId As String = "ProductStatusId"
        Public Const PackrunId As String = "PackrunId"
        Public Const Quantity As String = "Quantity"
        Public Const HarvestDate As String = "HarvestDate"
        Public Const TippedDate As String = "TippedDate"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        ''' <summary>
        ''' Lists the same twelve columns, in the same order, as ToArray and the list queries'
        ''' SELECTs.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  InwardsBinLineId, InwardsBinId, ProductId, PlantingId, ProductStatusId, PackrunId, Quantity, HarvestDate, TippedDate, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[InwardsBinLine]"

        ''' <summary>
        ''' The order matches the column order in mDataTableInit. InitDataRow and GetFieldNames both
        ''' use this array.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Dim newArray() As String = {FieldNames.InwardsBinLineId, FieldNames.InwardsBinId, FieldNames.ProductId, FieldNames.PlantingId, FieldNames.ProductStatusId, FieldNames.PackrunId, FieldNames.Quantity, FieldNames.HarvestDate, FieldNames.TippedDate, FieldNames.DeletedDate, FieldNames.CreatedDateTime, FieldNames.ConcurTimeStamp}
            Return newArray
        End Function

    End Class

#End Region

#Region "Custom Methods Region"


    ''' <summary>
    ''' Counts other rows that share this line's six key fields and CreatedDateTime, excluding this
    ''' line's own id, and adds "Record already exists" if any match. It then adds the concurrency
    ''' message when the stored timestamp has changed.
    ''' </summary>
    Private Sub ValidateRecordUsingDatabase(ByVal errors As System.Collections.Generic.List(Of IValidateRecordResult))
        ' The duplicate count is skipped only when SkipDbUniquesness is set and the record is new.
        ' Both parts are evaluated because And does not short-circuit, which is harmless for two
        ' Boolean properties.
        If Not (Me.SkipDbUniquesness And IsNew) Then
            Dim FilterParameters As List(Of IFilterParameter) = New List(Of IFilterParameter)

            FilterParameters.Add(New FilterParameter("InwardsBinId", DbType.Int32, InwardsBinId, "="))
            FilterParameters.Add(New FilterParameter("ProductId", DbType.Int32, ProductId, "="))
            FilterParameters.Add(New FilterParameter("PlantingId", DbType.Int32, PlantingId, "="))
            FilterParameters.Add(New FilterParameter("ProductStatusId", DbType.Int32, ProductStatusId, "="))
            FilterParameters.Add(New FilterParameter("PackrunId", DbType.Int32, PackrunId, "="))
            ' HarvestDate is bound as DbType.Date, so the database compares date values rather
            ' than the DbType.DateTime that the save commands use.
            FilterParameters.Add(New FilterParameter("HarvestDate", DbType.Date, HarvestDate, "="))
            ' Excluding the current id lets an existing line be saved again without matching
            ' itself. For a new line the id is 0, so no stored row is excluded.
            FilterParameters.Add(New FilterParameter("InwardsBinLineId", DbType.Int32, Me.ID, "<>"))
            ' Because CreatedDateTime must also be equal, a match requires the other row to have
            ' the same creation time as this line as well as the same six key fields.
            FilterParameters.Add(New FilterParameter("CreatedDateTime", DbType.DateTime, Me.CreatedDateTime, "="))

            Dim sSql As String = "SELECT COUNT(InwardsBinLineId) AS Tally FROM [InwardsBinLine]"
            Dim nCount As Integer
            Using dbCommand = CreateCommand(mSysArgs, mDbTransaction, FilterParameters, sSql)
                nCount = ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, dbCommand, 0)
            End Using

            ' Soft-deleted rows are not excluded by this count, so a deleted line with the same
            ' key also blocks the save, which is what the message's reactivation hint refers to.
            If nCount > 0 Then errors.Add(New ValidateRecordResult(FieldNames.InwardsBinLineId, "Record already exists. Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If

        ' Runs even when the duplicate check is skipped, so a stale timestamp blocks the save in
        ' every case on this path.
        If Not IsTimeStampCurrent() Then errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))

    End Sub
    ''' <summary>
    ''' Counts lines in one bin whose status differs from productStatusId. No DeletedDate criterion
    ''' is set here, so only the constructor's default criteria apply.
    ''' </summary>
    Public Function RecordCountByNotProductStatusIdByBinId(productStatusId As Integer, nBinId As Integer) As Integer
        Dim FilterArgs As New InwardsBinLine.FilterArguments
        FilterArgs.ProductStatusId("<>") = productStatusId
        FilterArgs.InwardsBinId("=") = nBinId
        Return RecordCount(FilterArgs)
    End Function
    ''' <summary>
    ''' Builds a raw WHERE condition from the two integers. For example, productStatusId 2 gives
    ''' "ProductStatusId&lt;&gt;2 AND ProductStatusId&lt;&gt;4", combined with an InwardsBinId
    ''' equality test. Both values are Integers, so the text can contain only digits.
    ''' </summary>
    Public Function RecordCountByNotProductStatusIdByBinIdAndNotDeleted(productStatusId As Integer, nBinId As Integer) As Integer
        Dim FilterArgs As New InwardsBinLine.FilterArguments
        With FilterArgs
            .SetWhereConditionFilter("ProductStatusIds", "Product Statuses", FieldNames.ProductStatusId & "<>" & productStatusId & " AND " & FieldNames.ProductStatusId & "<>" & 4)
            .InwardsBinId("=") = nBinId
        End With
        Return RecordCount(FilterArgs)
    End Function

    ''' <summary>
    ''' Counts lines in one bin that have exactly the given status.
    ''' </summary>
    Public Function RecordCountByProductStatusIdByBinId(productStatusId As Integer, nBinId As Integer) As Integer
        Dim FilterArgs As New InwardsBinLine.FilterArguments
        FilterArgs.ProductStatusId("=") = productStatusId
        FilterArgs.InwardsBinId("=") = nBinId
        Return RecordCount(FilterArgs)
    End Function
    ''' <summary>
    ''' Clears the parameters first, then counts lines matching the planting and bin whose
    ''' DeletedDate is on or after deletedDate.
    ''' </summary>
    Public Function RecordCountByPlantingIdBinId(plantingId As Integer, nBinId As Integer, deletedDate As Date) As Integer
        Dim FilterArgs As New InwardsBinLine.FilterArguments
        With FilterArgs
            .ClearFilterParameters()
            .PlantingId("=") = plantingId
            .InwardsBinId("=") = nBinId
            .DeletedDate(">=") = deletedDate
        End With
        Return RecordCount(FilterArgs)
    End Function

#End Region

#Region " FilterArguments"
    'NOTE: The FilterArguments class should only be used for sinle table based filters that can be performed
    ' as simple AND constraints. Only one FilterParameter per Field Name can be included.
    ' Pay particular attention to the Name of the TABLE_NAME constant used below.
    Public Class FilterArguments
        Inherits BaseFilterArguments

#Region " Constructors"

        ''' <summary>
        ''' Every new instance starts with the default DeletedDate parameter for this table. Code
        ''' that calls ClearFilterParameters before adding criteria starts without it.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub

#End Region

#Region " FilterParameters"
        ' Provide properties to support named filter parameters for WHERE sections with standard operators (<,<=,=,<>, >=, >)
        ' Either the publicly exposed FilterParameter classes or GetFilterValue TypeSafe function provides access to the private collection.
        ' In preference to use the explicit definitions below.

        Default Public Property Id(ByVal arithOperator As String) As Integer
            Get
                ' The getter ignores arithOperator and reads back the stored Id value, or 0 when
                ' none is set. The setter stores the value under the given operator, as "=" in
                ' OpenRecord or ">" in FetchListForComboControl.
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.InwardsBinLineId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.InwardsBinLineId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The operator defaults to "=", so FilterArgs.InwardsBinId = 5 gives an equality test. The
        ''' same pattern holds for every typed property below, with the getter again ignoring the
        ''' operator.
        ''' </summary>
        Public Property InwardsBinId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.InwardsBinId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.InwardsBinId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProductId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ProductId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PlantingId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PlantingId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PlantingId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property ProductStatusId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProductStatusId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ProductStatusId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PackrunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackrunId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PackrunId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.Quantity, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.Quantity, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' An unset date filter reads back as Nothing (the default Date) rather than raising an
        ''' error.
        ''' </summary>
        Public Property HarvestDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.HarvestDate, Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.HarvestDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from-to range on HarvestDate through the base SetDateRange, instead of one
        ''' comparison operator. The TippedDate, DeletedDate and CreatedDateTime range methods below
        ''' work the same way.
        ''' </summary>
        Public Sub HarvestDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.HarvestDate, fromDate, toDate)
        End Sub

        Public Property TippedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.TippedDate, Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.TippedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub TippedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.TippedDate, fromDate, toDate)
        End Sub

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' The timestamp is compared as DbType.Binary. IsTimeStampCurrent pairs it with an Id
        ''' equality test to detect a change made by another writer.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

#End Region


    End Class
#End Region

End Class
