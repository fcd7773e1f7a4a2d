' Maps one row of [dbo].[MasterPurchaseOrderPurchasedProduct] onto an in-memory DataRow, and
' loads, validates, saves, soft deletes, reactivates and lists such rows. The nested
' FilterArguments class builds the filter parameters that the lookup, count and delete methods
' hand to the base class, and FieldNames holds the column list shared by the selects and by row
' initialisation. A save runs ValidateRecord and ValidateRecordUsingDatabase first, then sends a
' hand-built INSERT or UPDATE whose ConcurTimeStamp output guards against concurrent edits. For
' the mobile client types, several operations go to DalvaVanProvider instead of SQL. The related
' master purchase order, product and pallet type objects are cached and reopened when their
' foreign key changes.
Imports System.Runtime.Serialization
Imports System.Text
Imports System.ComponentModel.DataAnnotations
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.RegistryWrappers

''' <summary>
''' Table: [dbo].[MasterPurchaseOrderPurchasedProduct]
''' User defined table. Records of MasterPurchaseOrderPurchasedProduct which holds information of a purchase order purchased product
''' </summary>
<DataContract()> _
Public Class MasterPurchaseOrderPurchasedProduct
    Inherits BaseBusinessClass

#Region " Declarations"

    Public Const DISPLAY_FIELDNAME As String = "MasterPurchaseOrderId"
    Public Const ClassNameToText As String = "Master Purchase Order Purchased Product"
    Public Const TABLE_NAME As String = "[dbo].[MasterPurchaseOrderPurchasedProduct]"
    ''' <summary>
    ''' ValidateRecordUsingDatabase skips its duplicate-key count only when this flag is True and
    ''' the record is new. An existing record is checked whatever this holds.
    ''' </summary>
    Public SkipDbUniquesness As Boolean
    ''' <summary>
    ''' ValidateRecordUsingDatabase reports this text against ConcurTimeStamp when
    ''' IsTimeStampCurrent returns False.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

#Enable Warning BC42301

#End Region

    ''' <summary>
    ''' Gives base-class code filter arguments of this table's own type. The constructor of that
    ''' type has already registered the default DeletedDate parameter.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New MasterPurchaseOrderPurchasedProduct.FilterArguments
    End Function

#Region " Filter Arguments Class"

''' <summary>
''' Typed wrapper over the base filter store. Each getter reads the value with GetFilterValue and
''' falls back to the default it passes. Each setter calls SetFilter with this table, the column,
''' its DbType and the operator given as the index argument. Getters ignore that operator; only
''' setters use it.
''' </summary>
Public Class FilterArguments
Inherits BaseFilterArguments

        ''' <summary>
        ''' Default indexed property that takes a whole list of master purchase order ids for the
        ''' same column that MasterPurchaseOrderId filters on. Unlike the other properties, its
        ''' operator argument has no default, so every use must name one.
        ''' </summary>
        Default Public Property MasterPurchaseOrderIds(arithOperator As String) As List(Of Integer)
            Get
                Return GetFilterValue(MasterPurchaseOrderPurchasedProduct.TABLE_NAME, DISPLAY_FIELDNAME, New List(Of Integer))
            End Get
            Set(value As List(Of Integer))
                SetFilter(MasterPurchaseOrderPurchasedProduct.TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set

        End Property

        ''' <summary>
''' Table: [dbo].[MasterPurchaseOrderPurchasedProduct]
''' User defined table. Records of MasterPurchaseOrderPurchasedProduct which holds information of a purchase order purchased product
''' Unique Identifier passed as []
        ''' </summary>
        Public Property Id(Optional arithOperator As String = "=") As Integer
Get
	' Id and the key column are the same thing here. OpenRecord, RecordExists, IsTimeStampCurrent
	' and DeleteRecord all filter through this property, and ValidateRecordUsingDatabase uses it
	' with "<>" to exclude the row being saved.
	Return GetFilterValue(MasterPurchaseOrderPurchasedProduct.TABLE_NAME, "MasterPurchaseOrderPurchasedProductId", 0)
End Get
Set(ByVal value As Integer)
	SetFilter(MasterPurchaseOrderPurchasedProduct.TABLE_NAME, "MasterPurchaseOrderPurchasedProductId", DbType.Int32, value, arithOperator)
End Set
End Property

        Public Property MasterPurchaseOrderId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(MasterPurchaseOrderPurchasedProduct.TABLE_NAME, DISPLAY_FIELDNAME, 0)
            End Get
            Set(value As Integer)
                SetFilter(MasterPurchaseOrderPurchasedProduct.TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Table: [dbo].[Product]
        ''' Records of Product which holds information of a product
        ''' Unique Identifier passed as []
        ''' </summary>
        Public Property ProductId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(MasterPurchaseOrderPurchasedProduct.TABLE_NAME, "ProductId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(MasterPurchaseOrderPurchasedProduct.TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Quantity and PricePerUnit are stored as DbType.Decimal.
        ''' OpenRecordByMasterPurchaseOrderIdProductIdPricePerUnitPalletTypeId therefore matches the
        ''' price exactly, not within a range.
        ''' </summary>
        Public Property Quantity(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(MasterPurchaseOrderPurchasedProduct.TABLE_NAME, "Quantity", 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(MasterPurchaseOrderPurchasedProduct.TABLE_NAME, "Quantity", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property PricePerUnit(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(MasterPurchaseOrderPurchasedProduct.TABLE_NAME, "PricePerUnit", 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(MasterPurchaseOrderPurchasedProduct.TABLE_NAME, "PricePerUnit", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional arithOperator As String = "=") As DateTime
Get
	' CDate(Nothing) yields the default DateTime, and that is what the getter returns when no
	' DeletedDate filter has been set.
	Return GetFilterValue(MasterPurchaseOrderPurchasedProduct.TABLE_NAME, "DeletedDate", CDate(Nothing))
End Get
Set(ByVal value As DateTime)
	' The ByX listing helpers at the end of the class set this with ">=", so they return only rows
	' whose DeletedDate is on or after the date they are given.
	SetFilter(MasterPurchaseOrderPurchasedProduct.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
End Set
End Property

''' <summary>
''' Sets a from/to condition on DeletedDate through the base SetDateRange, instead of a single
''' comparison through the indexed property.
''' </summary>
Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
SetDateRange(MasterPurchaseOrderPurchasedProduct.TABLE_NAME, "DeletedDate", fromDate, toDate)
End Sub

Public Property CreatedDateTime(Optional arithOperator As String = "=") As DateTime
Get
	Return GetFilterValue(MasterPurchaseOrderPurchasedProduct.TABLE_NAME, "CreatedDateTime", CDate(Nothing))
End Get
Set(ByVal value As DateTime)
	SetFilter(MasterPurchaseOrderPurchasedProduct.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
End Set
End Property

''' <summary>
''' Sets a from/to condition on CreatedDateTime, the same way DeletedDateRangeSet does for
''' DeletedDate.
''' </summary>
Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
SetDateRange(MasterPurchaseOrderPurchasedProduct.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
End Sub

Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
Get
	Return GetFilterValue(MasterPurchaseOrderPurchasedProduct.TABLE_NAME, "ConcurTimeStamp", DirectCast(Nothing, Byte()))
End Get
Set(ByVal value As Byte())
	' IsTimeStampCurrent writes the row's current timestamp here as DbType.Binary, so the
	' timestamp bytes are compared together with the id.
	SetFilter(MasterPurchaseOrderPurchasedProduct.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
End Set
End Property

''' <summary>
        ''' Table: [dbo].[PalletType]
        ''' Records of PalletType which holds information of a pallet typeInformation of a pallet type 
        ''' Unique Identifier passed as []
        ''' </summary>
        Public Property PalletTypeId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(MasterPurchaseOrderPurchasedProduct.TABLE_NAME, "PalletTypeId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(MasterPurchaseOrderPurchasedProduct.TABLE_NAME, "PalletTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property GstApplicable(Optional arithOperator As String = "=") As Boolean
            Get
                ' The property name is GstApplicable but the database column is GSTApplicable. The
                ' same spelling difference shows up again in FieldNames and GetPropertysFieldName.
                Return GetFilterValue(MasterPurchaseOrderPurchasedProduct.TABLE_NAME, "GSTApplicable", DirectCast(Nothing, Boolean))
            End Get
            Set(ByVal value As Boolean)
                SetFilter(MasterPurchaseOrderPurchasedProduct.TABLE_NAME, "GSTApplicable", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        
        Public Sub New()

' Every new FilterArguments starts with the base class's default DeletedDate parameter.
' OpenRecord, RecordExists, the unique-field lookups and SaveCheckedListData call
' ClearFilterParameters before setting their own conditions. The ByX helpers, DeleteAllRecords and
' ValidateRecordUsingDatabase do not.
MyBase.AddDefaultDeletedDateParameter(MasterPurchaseOrderPurchasedProduct.TABLE_NAME, "DeletedDate")
        End Sub

    End Class

#End Region

#Region " Field Name Class"


    Public Class FieldNames
        ''' <summary>
        ''' Id and MasterPurchaseOrderPurchasedProductId name the same key column. Only the longer
        ''' name appears in ToArray, so the array lists each column once.
        ''' </summary>
        Public Const Id As String = "MasterPurchaseOrderPurchasedProductId"
        Public Const MasterPurchaseOrderPurchasedProductId As String = "MasterPurchaseOrderPurchasedProductId"
        Public Const MasterPurchaseOrderId As String = "MasterPurchaseOrderId"
        Public Const ProductId As String = "ProductId"
        Public Const Quantity As String = "Quantity"
        Public Const PricePerUnit As String = "PricePerUnit"

        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const PalletTypeId As String = "PalletTypeId"
        Public Const GstApplicable As String = "GSTApplicable"
        ''' <summary>
        ''' The ten columns here are in the same order as ToArray and match the select text in
        ''' GetOpenRecordSelect and in both list-loading methods. If a column is added, all of these
        ''' must change together.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  MasterPurchaseOrderPurchasedProductId, MasterPurchaseOrderId, ProductId, Quantity, PricePerUnit, DeletedDate, CreatedDateTime, ConcurTimeStamp, PalletTypeId, GSTApplicable FROM [dbo].[MasterPurchaseOrderPurchasedProduct]"

        ''' <summary>
        ''' GetFieldNames and InitDataRow take their column list from this array, so it decides
        ''' which values get copied between rows.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {MasterPurchaseOrderPurchasedProductId, MasterPurchaseOrderId, ProductId, Quantity, PricePerUnit, DeletedDate, CreatedDateTime, ConcurTimeStamp, PalletTypeId, GstApplicable }
        End Function


    End Class

#End Region

#Region " Generic Properties"

    ''' <summary>
    ''' Turns a member name from a filter expression into its database column. For example, a member
    ''' named GstApplicable becomes "GSTApplicable". Any name not listed here throws
    ''' NotSupportedException and stops that expression.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            
            Case "ID"
                Return "MasterPurchaseOrderPurchasedProductId" '[dbo].[MasterPurchaseOrderPurchasedProduct]
            Case DISPLAY_FIELDNAME
                Return "MasterPurchaseOrderId"
                
            Case "ProductId"
                Return "ProductId" '[dbo].Product
            Case "Quantity"
                Return "Quantity"
            Case "PricePerUnit"
                Return "PricePerUnit"
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case "PalletTypeId"
                Return "PalletTypeId" 'PalletType
            Case "GstApplicable"
                Return "GSTApplicable"

            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

    End Function

    ''' <summary>
    ''' Returning False turns off the base class's generic UI for this type.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        ' ToString returns UniqueDescription, so showing the object as text can trigger the
        ' database loads that UniqueDescription causes.
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Joins four parts with ", ": the master purchase order description, the product description,
    ''' the price and the pallet type description. For example, the result could read "order text,
    ''' product text, 12.5, pallet text". Reading the three related properties can open records from
    ''' the database, and it throws ApplicationException if one of them fails to open.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get

            Dim str As New StringBuilder
            ' A separator is added only once something has already been written, so an empty
            ' leading part adds no leading comma.
            If str.Length > 0 Then str.Append(", ")
            str.Append(MasterPurchaseOrder.UniqueDescription)
            If str.Length > 0 Then str.Append(", ")
            str.Append(Product.UniqueDescription)
            If str.Length > 0 Then str.Append(", ")
            ' The decimal price is appended with StringBuilder's own formatting, which follows the
            ' current culture.
            str.Append(PricePerUnit)
            If str.Length > 0 Then str.Append(", ")
            str.Append(PalletType.UniqueDescription)

            Return str.ToString

        End Get
    End Property

    Public Overrides ReadOnly Property FindMember As String
        Get
            ' Lookups by display value search on MasterPurchaseOrderId, the same column as
            ' DisplayMember.
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get

            ' Matches the identity column that the insert reads back through SCOPE_IDENTITY and
            ' that the update and delete use in their WHERE clauses.
            Return "MasterPurchaseOrderPurchasedProductId"

        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "MasterPurchaseOrderPurchasedProductId"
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


            ' Adds nothing of its own; the base class decides whether the object has been updated.
            Return MyBase.ObjectHasBeenUpdated

        End Get
    End Property

    Public Overrides Property ID As Object
        Get
            ' When the key column is DBNull, the getter returns a boxed 0, and callers that
            ' compare with 0 treat that as "no record".
            If IsDBNull(mDataRow("MasterPurchaseOrderPurchasedProductId")) Then Return 0
            Return mDataRow("MasterPurchaseOrderPurchasedProductId")
        End Get
        Set(ByVal Value As Object)
            ' Both Nothing and DBNull are stored as DBNull. Any other value is stored as given,
            ' with no conversion at this point.
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow("MasterPurchaseOrderPurchasedProductId") = DBNull.Value
            Else
                mDataRow("MasterPurchaseOrderPurchasedProductId") = Value
            End If
        End Set
    End Property

#End Region

#Region " Database Field Properties"


    '[dbo].[MasterPurchaseOrder][MasterPurchaseOrderId]
    <System.ComponentModel.DisplayName("Master Purchase Order"),
    RadPropertyKey("[dbo].[MasterPurchaseOrderPurchasedProduct]", "MasterPurchaseOrderId"),
    System.ComponentModel.DataAnnotations.UIHint("DDLMasterPurchaseOrders"),
    RadListFilterAttribute(True),
    Required(ErrorMessage:="Master Purchase Order is required")>
    Public Property MasterPurchaseOrderId() As Integer
        Get
            ' CType from DBNull would throw InvalidCastException, so this relies on the row having
            ' a value. mDataTableInit gives new rows a default of -1.
            Return CType(mDataRow(DISPLAY_FIELDNAME), Integer)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = Value
        End Set
    End Property

    ''' <summary>
    ''' Cache for the related record. The MasterPurchaseOrder property reuses this instance and
    ''' reloads it only when its ID no longer matches MasterPurchaseOrderId.
    ''' </summary>
    Private _masterPurchaseOrder As MasterPurchaseOrder
    Public ReadOnly Property MasterPurchaseOrder() As MasterPurchaseOrder
        Get

            If _masterPurchaseOrder Is Nothing Then
                ' The cached object shares this record's system arguments and transaction, so any
                ' read it makes is part of the same unit of work.
                _masterPurchaseOrder = New MasterPurchaseOrder(mSysArgs, mDbTransaction)
                _masterPurchaseOrder.AddNew()
            End If

            With _masterPurchaseOrder


                ' The cache is reloaded only when the ids differ. For example, if
                ' MasterPurchaseOrderId changes from 5 to 7, the next read opens record 7, while
                ' repeated reads at 7 make no database call.
                If CInt(.ID) <> MasterPurchaseOrderId Then
                    'Do not attempt to open the record if the master purchase order id is -1
                    If MasterPurchaseOrderId = -1 Then
                        ' -1 is the column default set in mDataTableInit and means no order has
                        ' been chosen yet. The cached object is reset to a blank record instead of
                        ' being looked up.
                        .AddNew()
                    Else
                        Dim result As IMethodResult
                        result = .OpenRecord(MasterPurchaseOrderId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The cache is cleared before the throw, so a failed open never leaves
                            ' a half-loaded object behind, and the next read starts again from a
                            ' blank instance.
                            _masterPurchaseOrder = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If

            End With

            Return _masterPurchaseOrder


        End Get
    End Property

    '[dbo].[Product][ProductId]
    <System.ComponentModel.DisplayName("Product"),
     RadPropertyKey("[dbo].[MasterPurchaseOrderPurchasedProduct]", "ProductId"),
     System.ComponentModel.DataAnnotations.UIHint("DDLProducts"),
     RadListFilterAttribute(True),
     Required(ErrorMessage:="Product is required")>
    Public Property ProductId() As Integer
        Get
            Return CType(mDataRow("ProductId"), Integer)
        End Get
        Set(ByVal Value As Integer)
            mDataRow("ProductId") = Value
        End Set
    End Property

    Private _product As Product
    ''' <summary>
    ''' Works the same way as MasterPurchaseOrder: the Product object is cached, reloaded when
    ''' ProductId changes, reset when ProductId is -1, and cleared before an ApplicationException if
    ''' opening fails.
    ''' </summary>
    Public ReadOnly Property Product() As Product
        Get

            If _product Is Nothing Then
                _product = New Product(mSysArgs, mDbTransaction)
                _product.AddNew()
            End If

            With _product


                If CInt(.ID) <> ProductId Then
                    'Do not attempt to open the record if the Product Id is -1
                    If ProductId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult
                        result = .OpenRecord(ProductId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            _product = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If

            End With

            Return _product


        End Get
    End Property

    <System.ComponentModel.DisplayName("Quantity"),
     RadPropertyKey("[dbo].[MasterPurchaseOrderPurchasedProduct]", "Quantity"),
     System.ComponentModel.DataAnnotations.StringLength(12),
     Required(ErrorMessage:="Quantity is required")>
    Public Property Quantity() As Decimal
        Get
            ' ValidateRecord rejects a Quantity of 0. FetchList subtracts the receipted packs from
            ' this value to get the remaining quantity.
            Return CType(mDataRow("Quantity"), Decimal)
        End Get
        Set(ByVal Value As Decimal)
            mDataRow("Quantity") = Value
        End Set
    End Property

    <System.ComponentModel.DisplayName("Price Per Unit"),
     RadPropertyKey("[dbo].[MasterPurchaseOrderPurchasedProduct]", "PricePerUnit"),
     System.ComponentModel.DataAnnotations.StringLength(12)>
    Public Property PricePerUnit() As Decimal
        Get
            ' PricePerUnit is part of the duplicate-row key only when
            ' EnableSplitPricingOnPurchaseOrder is on, in both ValidateRecordUsingDatabase and
            ' FetchListTestUnique.
            Return CType(mDataRow("PricePerUnit"), Decimal)
        End Get
        Set(ByVal Value As Decimal)
            mDataRow("PricePerUnit") = Value
        End Set
    End Property

    <System.ComponentModel.DisplayName("Deleted Date"),
    RadPropertyKey("[dbo].[MasterPurchaseOrderPurchasedProduct]", "DeletedDate"),
    System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As DateTime
        Get
            ' CDate would fail on DBNull. New rows get Constants.EmptyDateValue from AddNew and
            ' from the column default.
            Return CDate(mDataRow("DeletedDate"))
        End Get
        Set(ByVal Value As DateTime)
            ' Nothing for a DateTime means the default date, so that value is stored as
            ' Constants.EmptyDateValue instead. This keeps one value meaning "not deleted".
            If Value = Nothing Then
                Value = Constants.EmptyDateValue
            End If
            ' RecordIsDeleted is derived from the stored date: any value other than
            ' Constants.EmptyDateValue marks the record as deleted.
            RecordIsDeleted = Value <> Constants.EmptyDateValue
            mDataRow("DeletedDate") = Value
        End Set
    End Property

    <System.ComponentModel.DisplayName("Created Date Time"),
    RadPropertyKey("[dbo].[MasterPurchaseOrderPurchasedProduct]", "CreatedDateTime"),
    System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            ' Returns the default DateTime while the column is DBNull. A row from mDataTableInit
            ' has no default for this column, but AddNew fills it in.
            If IsDBNull(mDataRow("CreatedDateTime")) Then Return Nothing
            Return CDate(mDataRow("CreatedDateTime"))
        End Get

    End Property

    <System.ComponentModel.DisplayName("Concur Time Stamp"),
    RadPropertyKey("[dbo].[MasterPurchaseOrderPurchasedProduct]", "ConcurTimeStamp"),
    UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' Returns Nothing until a save or a load has filled in the timestamp, for example on a
            ' record just created by AddNew.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then Return Nothing
            Return DirectCast(mDataRow("ConcurTimeStamp"), Byte())
        End Get
        Set(ByVal Value As Byte())
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property

    '[dbo].[PalletType][PalletTypeId]
    <System.ComponentModel.DisplayName("Pallet Type"),
       RadPropertyKey("[dbo].[MasterPurchaseOrderPurchasedProduct]", "PalletTypeId"),
       UIHint("DDLPalletTypes"),
       RadListFilterAttribute(True),
       Required(ErrorMessage:="Pallet Type is required")>
    Public Property PalletTypeId() As Integer
        Get
            Return CType(mDataRow("PalletTypeId"), Integer)
        End Get
        Set(ByVal Value As Integer)
            mDataRow("PalletTypeId") = Value
        End Set
    End Property

    Private _palletType As PalletType
    ''' <summary>
    ''' Works the same way as MasterPurchaseOrder: the PalletType object is cached, reloaded when
    ''' PalletTypeId changes, reset when PalletTypeId is -1, and cleared before an
    ''' ApplicationException if opening fails.
    ''' </summary>
    Public ReadOnly Property PalletType() As PalletType
        Get

            If _palletType Is Nothing Then
                _palletType = New PalletType(mSysArgs, mDbTransaction)
                _palletType.AddNew()
            End If

            With _palletType


                If CInt(.ID) <> PalletTypeId Then
                    'Do not attempt to open the record if the pallet type id is -1
                    If PalletTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult
                        result = .OpenRecord(PalletTypeId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            _palletType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If

            End With

            Return _palletType


        End Get
    End Property

    <System.ComponentModel.DisplayName("GSTApplicable"),
     RadPropertyKey("[dbo].[MasterPurchaseOrderPurchasedProduct]", "GSTApplicable"),
     System.ComponentModel.DataAnnotations.UIHint("CheckBox")>
    Public Property GstApplicable() As Boolean
        Get
            ' Stored under the column name GSTApplicable. The column default is False.
            Return CType(mDataRow("GSTApplicable"), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("GSTApplicable") = Value
        End Set
    End Property
    ''' <summary>
    ''' Runs a new query on every read. It passes this record's ID and its CreatedDateTime as the
    ''' date argument to the PurchaseOrderLine listing method.
    ''' </summary>
    Public ReadOnly Property PurchaseOrderLines As List(Of PurchaseOrderLine)
        Get
            Dim purchaseOrderLine As New PurchaseOrderLine(mSysArgs, mDbTransaction)
            Return purchaseOrderLine.ListAsPurchaseOrderLinesByMasterPurchaseOrderPurchasedProductId(CInt(ID), CreatedDateTime)
        End Get
    End Property

#End Region

#Region " AddNew"

''' <summary>
''' Resets the object to an unsaved record. mbIsNew makes the next save an insert, and OldId 0
''' clears the key that the update's WHERE clause would use.
''' </summary>
Public Overrides Sub AddNew()
mbIsNew = True
OldId = 0
RecordIsDeleted = False

' The new row takes the defaults from mDataTableInit: 0 for the key, quantity and price, -1 for
' the three foreign keys, and False for GSTApplicable.
mDataRow = CreateDataRow()


        ' CreatedDateTime is set to local time here, but it is not in the insert's column list.
        mDataRow("CreatedDateTime") = DateTime.Now
        mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub

#End Region

#Region " Clone"

''' <summary>
''' Keeps every field value but sets the key to 0 and marks the record as new, so the next save
''' inserts a copy instead of updating the source row.
''' </summary>
Public Overrides Sub Clone()
mbIsNew = True
OldId = 0
mDataRow("MasterPurchaseOrderPurchasedProductId") = 0


End Sub

#End Region

#Region " RecordExists"

Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
' Adds nothing of its own and passes the filter straight to the base check.
Return MyBase.RecordExists(filterArgs)
End Function

    ''' <summary>
    ''' Returns true if a record exists with the specified value.
    ''' </summary>
    ''' <param name="value">ID to look for.</param>
    ''' <returns>True if a record exists.</returns>
    ''' <remarks></remarks>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean

        ' DBNull means no key was given, so the method returns False without querying.
        If IsDBNull(value) Then Return False

        ' The default filter parameters are cleared first, so the check matches on the id alone.
        Dim SelectArgs As New FilterArguments
        With SelectArgs
            .ClearFilterParameters()
            .Id() = CType(value, Integer)
        End With

        Return RecordExists(SelectArgs)

    End Function

#End Region

#Region " InitDataRow"

    ''' <summary>
    ''' Builds a temporary instance only to get a fresh row with this class's column defaults. It
    ''' then passes the FieldNames list to the base overload, which initialises the caller's row
    ''' from it.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        'Add new row and initialize values
        Dim newDataRow As DataRow = New MasterPurchaseOrderPurchasedProduct(mSysArgs, mDbTransaction).mDataTable.NewRow

        InitDataRow(dataRow, newDataRow, FieldNames.ToArray)

    End Sub

#End Region

#Region " GetIdByCode"

    Public Function GetIdByCode(ByVal value As String) As Integer
' The base generic lookup returns the id as an Integer.
Return MyBase.GetIdByCode(Of Integer)(value)
End Function

#End Region

#Region " GetFieldNames"

Public Overrides Function GetFieldNames() As String()
Return FieldNames.ToArray()
End Function

#End Region

#Region "OpenRecord"


Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult

' CInt turns both 0 and Nothing into 0. Either one returns a Fail result without touching the
' database.
If CInt(value) = 0 Then
Return New MethodResult(IMethodResult.MethodResultStatus.Fail, "Unable to open record where Id has not been specified.")
Else


' Cleared filter arguments with only an Id condition, so the row is opened by key alone.
Dim SelectArgs As New FilterArguments

With SelectArgs

	.ClearFilterParameters()
	.Id() = CType(value, Integer)

End With

Return OpenRecordByFilterArguments(SelectArgs)

        End If

    End Function

Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function


#End Region

#Region " GetRecordByUniqueFields"

    ''' <summary>
    ''' Opens a record by the full four-field combination. All four fields are always part of the
    ''' filter here, whatever the split-pricing registry setting.
    ''' </summary>
    Public Function OpenRecordByMasterPurchaseOrderIdProductIdPricePerUnitPalletTypeId(masterPurchaseOrderId As Integer, productId As Integer, pricePerUnit As Decimal, palletTypeId As Integer) As IMethodResult

        Dim filterArgs As New MasterPurchaseOrderPurchasedProduct.FilterArguments

        With filterArgs
            .ClearFilterParameters()
            .MasterPurchaseOrderId = masterPurchaseOrderId
            .ProductId = productId
            .PricePerUnit = pricePerUnit
            .PalletTypeId = palletTypeId
        End With

        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Runs the same four-field filter as the open method above, but only reports whether a match
    ''' exists.
    ''' </summary>
    Public Function RecordExistsForMasterPurchaseOrderIdProductIdPricePerUnitPalletTypeId(masterPurchaseOrderId As Integer, productId As Integer, pricePerUnit As Decimal, palletTypeId As Integer) As Boolean

        Dim filterArgs As New MasterPurchaseOrderPurchasedProduct.FilterArguments

        With filterArgs
            .ClearFilterParameters()
            .MasterPurchaseOrderId = masterPurchaseOrderId
            .ProductId = productId
            .PricePerUnit = pricePerUnit
            .PalletTypeId = palletTypeId
        End With

        Return RecordExists(filterArgs)
    End Function

#End Region

#Region "SaveRecord"


Public Overrides Function SaveRecord() As IMethodResult

' Passes straight through to the base SaveRecord.
Return MyBase.SaveRecord()

End Function

''' <summary>
''' Saves the current row. Mobile clients go through the data provider. Everyone else gets
''' validation, then a parameterised INSERT or UPDATE, then the key and timestamp are read back,
''' then audit, AcceptChanges and an optional broadcast.
''' </summary>
Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult

Dim result As IMethodResult = New MethodResult
Dim eventType As IObjectEvents.zalbeRexAction


' The event type is taken before the save changes mbIsNew, so a first save is broadcast and
' audited as an insert.
If mbIsNew Then
eventType = IObjectEvents.zalbeRexAction.OnInsert
Else
eventType = IObjectEvents.zalbeRexAction.OnUpdate
End If

' For mobile client types the provider does the save, and this method returns before validation or
' any SQL. The broadcast happens only when the provider reports success.
Select Case mSysArgs.ClientType
Case ISystemArguments.ClientTypeIndex.MobileComms, ISystemArguments.ClientTypeIndex.MobileUnitsCommunication
	'Use the data provider
	Dim providerResult As New MethodResult
	If mSysArgs.DalvaVanProvider.SaveRecordData(Me, providerResult.ErrorMessage) Then
		If broadCastEvents Then Broadcast(eventType, ID)
		providerResult.Result = IMethodResult.MethodResultStatus.Success
	Else
		providerResult.Result = IMethodResult.MethodResultStatus.DataProviderFail
	End If
	Return providerResult
End Select

' Cleared at the start so that only a save which updated zero rows, later in this method, leaves
' it set.
ReOpenRequired = False

        'ValidateRecord
        Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
        ' Database checks add their messages to the same list. Field errors and duplicate or
        ' concurrency errors are therefore returned together in a single result.
        ValidateRecordUsingDatabase(errors)

        If errors.Count > 0 Then
            Return New MethodResult(errors)
        ElseIf Not HasChanges Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If

        Try

            ' Both the insert and update commands come from SaveRecordDbCommandCreate, with
            ' mbIsNew deciding which one is built.
            Dim cmd As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
            'Execute the Insert/Update
            If ExecuteNonQuery(mSysArgs, mDbTransaction, cmd) = 0 Then
                ' Zero rows affected means the UPDATE matched no row. That happens when the id is
                ' gone or the ConcurTimeStamp no longer matches. The caller receives DbWarning and
                ' ReOpenRequired stays set.
                ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.DbWarning)
            End If

                'Get the inserted ID.  If successful, the O/P parameters will be reloaded.
                If mbIsNew Then
                    ' The new identity comes back through the ReturnId output parameter that the
                    ' batch fills from SCOPE_IDENTITY().
                    mDataRow("MasterPurchaseOrderPurchasedProductId") = CType(mDb.GetParameterValue(cmd, "ReturnId"), Integer)
            End If

            ' The new timestamp comes back through the output parameter for both inserts and
            ' updates, so the next update's WHERE clause matches the row as it now is.
            If "ConcurTimeStamp".Length > 0 Then mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(cmd, "ConcurTimeStamp")

            SaveRecordAudit(eventType)

            'AcceptChanges on datatable
            mDataRow.AcceptChanges()

            If broadCastEvents Then Broadcast(eventType, ID)

            ' OldId is updated last. CreateUpdateDbCommand uses it for @WhereId, so later updates
            ' target the saved key.
            OldId = ID
            mbIsNew = False
            result.Result = IMethodResult.MethodResultStatus.Success

        Catch ex As System.Exception
            ' Exceptions are returned as a failed MethodResult instead of being thrown. At that
            ' point the row's changes have not been accepted.
            result = New MethodResult("Error Saving Master Purchase Order Purchased Product", ex)
        End Try

        Return result

    End Function

    ''' <summary>
    ''' Mobile client types hand the whole operation to the provider. Other clients walk the checked
    ''' values, then the unchecked values, and return the first failing result. Changes made before
    ''' that failure are kept.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject,
                                                  ByVal ParentObjectTypeName As String,
                                                  ByVal ParentId As Object,
                                                  ByVal CheckedValues As Object(),
                                                  ByVal unCheckedValues As Object(),
                                                  ByVal optionalArgument As Object) As IMethodResult

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.MobileComms, ISystemArguments.ClientTypeIndex.MobileUnitsCommunication
                Dim result As IMethodResult
                'Use the data provider

                result = New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, ParentObjectTypeName, ParentId, CheckedValues, unCheckedValues, optionalArgument, result.ErrorMessage) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.DataProviderFail
                End If
                Return result

            Case Else

                Dim intParentInt As Integer = CType(ParentId, Integer)
                Dim objListNew As New FilterArguments
                Dim x As Integer
                Dim i As Integer

                For x = 0 To CheckedValues.Length - 1
                    i = CType(CheckedValues(x), Integer)
                    With objListNew
                        .ClearFilterParameters()
                    End With

                    If Not RecordExists(objListNew) Then
                        'Insert new record with userid
                        AddNew()
                        Dim AddResult As IMethodResult = SaveRecord(False)
                        If AddResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            Return AddResult
                        End If
                    End If

                Next

                ' Each unchecked value is used as a record Id. If a row with that id exists, it is
                ' deleted with enforced delete and no broadcast.
                For x = 0 To unCheckedValues.Length - 1

                    i = CType(unCheckedValues(x), Integer)
                    With objListNew
                        .ClearFilterParameters()
                        .Id("=") = i

                    End With

                    If RecordExists(objListNew) Then

                        ' EnforceDelete is not reset here, so it stays set on this instance for
                        ' later deletes and for GetDeleteFilterArguments.
                        EnforceDelete = True

                        Dim delresult As IMethodResult = DeleteRecordsByFilterArguments(objListNew, False, True)
                        If delresult.Result <> IMethodResult.MethodResultStatus.Success Then
                            Return delresult
                        End If

                    End If

                Next

                Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        End Select

    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
Get
' Adds nothing of its own; SaveRecord relies on the base result to skip saves with no changes.
Return MyBase.HasChanges()
End Get
End Property

Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand

Dim myDbCommand As DbCommand

' The choice between insert and update follows mbIsNew. bIsInsert only decides how the timestamp
' parameter is set up, and SaveRecord passes mbIsNew for both.
If mbIsNew Then
myDbCommand = CreateInsertDbCommand(myDb)
Else
myDbCommand = CreateUpdateDbCommand(myDb)
End If
SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
Return myDbCommand

End Function

Protected Overrides Function CreateInsertDbCommand(myDb As Database) As DbCommand

Dim str As New StringBuilder
' CreatedDateTime and ConcurTimeStamp are not in the insert list. Only the seven editable columns
' are inserted.
str.Append("INSERT INTO " & "[dbo].[MasterPurchaseOrderPurchasedProduct](")
str.Append(DISPLAY_FIELDNAME)
str.Append(", ProductId")
str.Append(", Quantity")
        str.Append(", PricePerUnit")
        str.Append(", DeletedDate")
        str.Append(", PalletTypeId")
        str.Append(", GSTApplicable")
        str.Append(") VALUES(")
str.Append(" @MasterPurchaseOrderId")
        str.Append(", @ProductId")
        str.Append(", @Quantity")
        str.Append(", @PricePerUnit")
        str.Append(", @DeletedDate")
        str.Append(", @PalletTypeId")
        str.Append(", @GSTApplicable")
        ' Inserting and reading back run in one batch. SCOPE_IDENTITY() gives the key this
        ' statement created, and that key is used to read the new row's timestamp into the output
        ' parameter.
        str.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[MasterPurchaseOrderPurchasedProduct] WHERE MasterPurchaseOrderPurchasedProductId= SCOPE_IDENTITY()")

Return myDb.GetSqlStringCommand(str.ToString)

End Function

Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As DbCommand

Dim str As New StringBuilder

str.Append("UPDATE " & "[dbo].[MasterPurchaseOrderPurchasedProduct] SET ")

' The SET clause comes from the base SaveRecordUpdateSQLGet. The parameters it needs are added in
' SaveRecordDbCommandCreateAddParameters.
str.Append(SaveRecordUpdateSQLGet())

' Optimistic concurrency: the update succeeds only if both the key and the timestamp the client
' last read still match. Otherwise no row is affected, and SaveRecord reports DbWarning.
str.Append(" WHERE MasterPurchaseOrderPurchasedProductId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
' The trailing SELECT reads the row's timestamp after the update into the same input-output
' parameter.
str.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[MasterPurchaseOrderPurchasedProduct] WHERE MasterPurchaseOrderPurchasedProductId=@WhereId")

Dim cmd As DbCommand

cmd = myDb.GetSqlStringCommand(str.ToString)
' @WhereId comes from OldId, not ID. After Clone or AddNew it is 0, but those states make mbIsNew
' True, so the insert command is used instead.
myDb.AddInParameter(cmd, "WhereId", DbType.Int32, OldId)

Return cmd

End Function

Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)

' Parameter names match the @ placeholders in the insert text and are expected to match the base
' update SET text. DeletedDate is sent as the stored value, which may be Constants.EmptyDateValue.
myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, MasterPurchaseOrderId)
        myDb.AddInParameter(myDbCommand, "ProductId", DbType.Int32, ProductId)
        myDb.AddInParameter(myDbCommand, "Quantity", DbType.Decimal, Quantity)
        myDb.AddInParameter(myDbCommand, "PricePerUnit", DbType.Decimal, PricePerUnit)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, "PalletTypeId", DbType.Int32, PalletTypeId)
        myDb.AddInParameter(myDbCommand, "GSTApplicable", DbType.Boolean, GstApplicable)

        Dim p As SqlClient.SqlParameter
        ' The cast requires a SqlClient command. Binary with size 14 is used for both directions.
        p = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            ' An insert has no earlier timestamp to compare, so the parameter is output only.
            p.Direction = System.Data.ParameterDirection.Output
        Else
            ' An update sends the timestamp for the WHERE check and receives the new one on the
            ' same parameter.
            p.Direction = System.Data.ParameterDirection.InputOutput
            p.Value = ConcurTimeStamp
        End If

        ' The ReturnId output is filled by both batches: by SCOPE_IDENTITY() on insert and by
        ' @WhereId on update.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

#End Region

#Region " ValidateRecord"

    ''' <summary>
    ''' Returns a list of field errors; an empty list means the record passed. Zero ids and a zero
    ''' quantity are rejected. For saved records, the view of receipted stock is compared as well.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

        Dim errors As New List(Of IValidateRecordResult)

        If MasterPurchaseOrderId = 0 Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Master Purchase Order must be specified."))
        End If

        If ProductId = 0 Then
            errors.Add(New ValidateRecordResult("ProductId", "Product must be specified."))
        End If

        If Quantity = 0 Then
            errors.Add(New ValidateRecordResult("Quantity", "Quantity must be specified."))
        End If

        If PalletTypeId = 0 Then
            errors.Add(New ValidateRecordResult("PalletTypeId", "Pallet Type must be specified."))
        End If

        ' New records skip the receipt comparison, so a line can be created before anything has
        ' been receipted against it.
        If Not IsNew Then

            Dim receiptArgs As New vw_MasterPurchaseOrderReceipted.FilterArguments
            receiptArgs.MasterPurchaseOrderId("=") = MasterPurchaseOrderId
            receiptArgs.PalletTypeId() = PalletTypeId
            receiptArgs.ProductId() = ProductId

            Dim receiptTable As DataTable = New vw_MasterPurchaseOrderReceipted(mSysArgs, DbTransaction).ListAsDataTable(receiptArgs)
            ' Only the first view row's Packs value is used. When the view returns no rows, both
            ' this value and the sum below are 0, and no error is added.
            Dim receiptedPacks As Integer = If(receiptTable.Rows.Count = 0, 0, CInt(receiptTable.AsEnumerable.First()("Packs")))

            ' Adds up the view's own Quantity column. For example, rows with Quantity 6 and 4 give
            ' 10, and a first-row Packs of 12 then adds the error, because 10 < 12.
            Dim purchaseOrderLines As Integer = receiptTable.AsEnumerable.Sum(Function(x) CInt(x("Quantity")))

            If purchaseOrderLines < receiptedPacks Then
                errors.Add(New ValidateRecordResult("Quantity", "Quantity cannot be lower than Receipted Quantity."))
            End If

        End If

        Return errors

    End Function

#End Region

    ''' <summary>
    ''' Checks the timestamp against the database, filtering on OldId and the timestamp held in
    ''' memory. The base overload decides whether that filter still matches.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
If "ConcurTimeStamp".Length = 0 Then Return True
Dim selectArgs As New FilterArguments
With selectArgs
.ClearFilterParameters()
.Id() = CType(OldId, Integer)
.ConcurTimeStamp() = ConcurTimeStamp
End With
Return IsTimeStampCurrent(selectArgs)

End Function

''' <summary>
''' Mobile clients delete through the provider. Everyone else opens the record, checks it may be
''' deleted, deletes children and then the row, marks it deleted, audits, and optionally broadcasts.
''' </summary>
Public Overrides Function DeleteRecord(value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

' Equals(0) matches a boxed Integer 0, so a key of 0 fails before anything is queried or deleted.
If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.Fail, "Unable to delete " & ClassNameAsWords & " & record where MasterPurchaseOrderPurchasedProductId has not been specified.")

Select Case mSysArgs.ClientType
Case ISystemArguments.ClientTypeIndex.MobileComms, ISystemArguments.ClientTypeIndex.MobileUnitsCommunication
	Dim result As IMethodResult

	result = New MethodResult
	' The provider receives EnforceDelete as well, so its setting affects mobile deletes too.
	If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
		If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.OnDelete, value)
		result.Result = IMethodResult.MethodResultStatus.Success
	Else
		result.Result = IMethodResult.MethodResultStatus.DataProviderFail
	End If
	Return result

Case Else

	Try

		Dim myresult As IMethodResult

		' The record is opened into this instance. From here on, DeletedDate and the foreign keys
		' used by DeleteRecordOK are the stored values.
		myresult = OpenRecord(value)

                    ' When the open succeeds, the DeletedDate is earlier than the server date and
                    ' no enforced delete is set, the method returns success and leaves the row
                    ' untouched.
                    If myresult.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                    If myresult.Result <> IMethodResult.MethodResultStatus.Success Then Return myresult

		' ignoreWarnings is passed to DeleteRecordOK as True, so only errors, not warnings, can
		' stop the delete. This call also sets EnforceDelete on this instance.
		myresult = DeleteRecordOK(value, True)
		If myresult.Result <> IMethodResult.MethodResultStatus.Success Then Return myresult

		' Any failure in the child step stops the delete before the row command is built.
		myresult = DeleteChildren(CType(value, Integer), broadCastEvents, ignoreWarnings)
		If myresult.Result <> IMethodResult.MethodResultStatus.Success Then Return myresult

		Dim SelectArgs As New FilterArguments

                    With SelectArgs

                        .ClearFilterParameters()
                        .Id() = CType(value, Integer)

                    End With

                    ' The delete statement comes from the base CreateDeleteDbCommand, filtered by
                    ' Id alone. The row count it returns is not checked.
                    Using cmd As DbCommand = CreateDeleteDbCommand(SelectArgs)
                        ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
                    End Using

                    'Mark deleted on record
                    RecordIsDeleted = True

                    ' Auditing and the broadcast happen only after the command has run without
                    ' throwing.
                    DeleteRecordAudit()

                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.OnDelete, value)

                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                Catch ex As Exception

                    ' SQL Server error 547 is a constraint conflict. It is turned into the core
                    ' application's foreign-key message, while any other exception gets a generic
                    ' message.
                    If TypeOf (ex) Is System.Data.SqlClient.SqlException AndAlso CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New MethodResult("Error Deleting 'Master Purchase Order Purchased Product' Record: " & ex.Message, ex)
                    End If

                End Try

        End Select

    End Function

''' <summary>
''' Decides whether a delete may go ahead. The row is blocked if any receipted packs exist for its
''' order, product and pallet type, or if PurchaseOrderLine records are assigned to it. Both
''' messages are collected before the result is returned.
''' </summary>
Public Overrides Function DeleteRecordOK(value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

Dim result As New MethodResult(IMethodResult.MethodResultStatus.Fail)

Select Case mSysArgs.ClientType
	Case ISystemArguments.ClientTypeIndex.MobileComms, ISystemArguments.ClientTypeIndex.MobileUnitsCommunication

		If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
			result.Result = IMethodResult.MethodResultStatus.Success
		Else
			result.Result = IMethodResult.MethodResultStatus.Fail
		End If
		Return result

	Case Else

		Dim errStr As String = ClassNameAsWords

	' This flag stays on the instance, so a later DeleteRecord skips its already-deleted early
	' return, and GetDeleteFilterArguments clears its parameters.
	EnforceDelete = True
	Dim receiptArgs As New vw_MasterPurchaseOrderReceipted.FilterArguments
	receiptArgs.MasterPurchaseOrderId("=") = MasterPurchaseOrderId
                receiptArgs.PalletTypeId() = PalletTypeId
                receiptArgs.ProductId() = ProductId

                ' Unlike ValidateRecord, this sums Packs over every view row. For example, rows
                ' with 3 and 0 packs give 3 and block the delete.
                Dim receiptedPacks As Integer = New vw_MasterPurchaseOrderReceipted(mSysArgs, DbTransaction).ListAsDataTable(receiptArgs).AsEnumerable.Sum(Function(x) CInt(x("Packs")))
                If receiptedPacks > 0 Then
                    result.ErrorMessage &= "Cannot delete line that has been receipted."
                End If

                Dim li As New PurchaseOrderLine(mSysArgs, mDbTransaction)
	' Counts the assigned lines as of the current local time. Any nonzero count adds an error that
	' includes the count.
	Dim liCount As Integer = li.RecordCountByMasterPurchaseOrderPurchasedProductId(value, Date.Now)

	If liCount > 0 Then
		result.ErrorMessage &= errStr & " is currently assigned to " & liCount & " " & li.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
	End If

	' Errors win over everything else. With ignoreWarnings set the result is success. Otherwise a
	' warning returns the result, which is still marked Fail, and only a result with no messages
	' at all is Success.
	If Len(result.ErrorMessage) > 0 Then
		Return result
	ElseIf ignoreWarnings Then
		Return New MethodResult(IMethodResult.MethodResultStatus.Success)
	ElseIf Len(result.WarningMessage) > 0 Then
		Return result
	Else
		result.Result = IMethodResult.MethodResultStatus.Success
		Return result
	End If

End Select

End Function

Public Overrides Function DeleteRecordsByIds(ids As Object(), broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
' The delete work is done by the base method, which receives a new instance built with the system
' arguments only.
Return DeleteRecordsByIds(New MasterPurchaseOrderPurchasedProduct(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
End Function


    Public Overrides Function DeleteAllRecords() As IMethodResult

        ' These arguments are not cleared, so the constructor's default DeletedDate parameter is
        ' part of the delete filter. Deletes run without broadcasts or ignored warnings.
        Dim selectArgs As New MasterPurchaseOrderPurchasedProduct.FilterArguments
        Return DeleteRecordsByFilterArguments(selectArgs, False, False)

    End Function

#Region " DeleteChildren"

    Protected Overrides Function DeleteChildren(value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        Try

            ' No child rows are deleted here. DeleteRecordOK instead refuses the delete when
            ' purchase order lines are still assigned.
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception

            Return New MethodResult("Error deleting child records for Master Purchase Order Purchased Product", ex)

        End Try

    End Function

#End Region

#Region " GetDeleteFilterArguments"

    ''' <summary>
    ''' Only when EnforceDelete is set are these arguments passed through ClearFilterParameters.
    ''' Otherwise the default DeletedDate parameter from the constructor stays in place.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
Dim selectArgs As New FilterArguments
If EnforceDelete Then selectArgs.ClearFilterParameters()
Return selectArgs
End Function

#End Region

#Region " DeleteRecordsByField"


    ''' <summary>
    ''' Deletes every row for one master purchase order through the base filter delete. Whether the
    ''' default DeletedDate parameter applies depends on EnforceDelete, through
    ''' GetDeleteFilterArguments.
    ''' </summary>
    Public Function DeleteRecordsByMasterPurchaseOrderId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
Dim selectArgs As FilterArguments = GetDeleteFilterArguments()
        With selectArgs
            .MasterPurchaseOrderId() = value

End With

Return DeleteRecordsByFilterArguments(selectArgs, bBroadCastEvents, bIgnoreWarnings)

End Function


''' <summary>
''' Works like DeleteRecordsByMasterPurchaseOrderId, but filters on ProductId.
''' </summary>
Public Function DeleteRecordsByProductId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim selectArgs As FilterArguments = GetDeleteFilterArguments()
        With selectArgs
            .ProductId() = value

        End With

        Return DeleteRecordsByFilterArguments(selectArgs, bBroadCastEvents, bIgnoreWarnings)

End Function


''' <summary>
''' Works like DeleteRecordsByMasterPurchaseOrderId, but filters on PalletTypeId.
''' </summary>
Public Function DeleteRecordsByPalletTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
Dim selectArgs As FilterArguments = GetDeleteFilterArguments()
With selectArgs
.PalletTypeId() = value

End With

Return DeleteRecordsByFilterArguments(selectArgs, bBroadCastEvents, bIgnoreWarnings)

End Function


#End Region

#Region " ReActivateRecord"

    ''' <summary>
    ''' Undeletes a record through a separate instance, so this object's own row is left alone. For
    ''' example, a record deleted at 10:30 is saved with an empty DeletedDate, and then its lines
    ''' are listed using 10:29 and reactivated. Failures to open or save throw ApplicationException.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)

        If "DeletedDate".Length = 0 Then Exit Sub

        Dim obj As New MasterPurchaseOrderPurchasedProduct(mSysArgs, mDbTransaction)
        Dim result As IMethodResult
        result = obj.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(result.ErrorMessage)
        End If

        'Store time record was originally deleted
        Dim originalDeletedDate As Date = obj.DeletedDate.AddMinutes(-1)

        'Reactivate record
        obj.DeletedDate = Constants.EmptyDateValue
        ' Reactivating goes through the full SaveRecord, so validation and the duplicate-key check
        ' can stop it.
        result = obj.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(result.ErrorMessage)
        End If

        'Reactivate child records
        ReActivateChildRecords(value, originalDeletedDate)

    End Sub

#End Region

#Region " ReActivateChildRecords"

    ''' <summary>
    ''' Reactivates each purchase order line that the listing method returns for this id and the
    ''' given date, one at a time. An exception from any line ends the loop.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, originalDeletedDate As DateTime)
Dim iPurchaseOrderLines As New PurchaseOrderLine(mSysArgs, mDbTransaction)
Dim iPurchaseOrderLinesCol As List(Of PurchaseOrderLine) = iPurchaseOrderLines.ListAsPurchaseOrderLinesByMasterPurchaseOrderPurchasedProductId(CInt(value), originalDeletedDate)
For Each chd As PurchaseOrderLine In iPurchaseOrderLinesCol
chd.ReActivateRecord(chd.ID)
Next

End Sub

#End Region


#Region " MasterPurchaseOrderPurchasedProducts"

''' <summary>
''' Lists all rows as objects using new filter arguments, which carry the default DeletedDate
''' parameter.
''' </summary>
Public Function MasterPurchaseOrderPurchasedProducts() As IQueryable(Of MasterPurchaseOrderPurchasedProduct)
Return MasterPurchaseOrderPurchasedProducts(New MasterPurchaseOrderPurchasedProduct.FilterArguments)
End Function

''' <summary>
''' Loads the rows with the shared column list and copies each one into its own instance through
''' OpenRecordByDataRow. Each instance shares this object's system arguments and transaction.
''' </summary>
Private Function MasterPurchaseOrderPurchasedProducts(ByVal filterArgs As IFilterArguments) As IQueryable(Of MasterPurchaseOrderPurchasedProduct)

Dim objList As New List(Of MasterPurchaseOrderPurchasedProduct)

Dim selectSql As String = "SELECT  MasterPurchaseOrderPurchasedProductId, MasterPurchaseOrderId, ProductId, Quantity, PricePerUnit, DeletedDate, CreatedDateTime, ConcurTimeStamp, PalletTypeId, GSTApplicable FROM [dbo].[MasterPurchaseOrderPurchasedProduct]"
Dim orderbySql As String = String.Empty

Dim datTable As DataTable
Using cmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, orderbySql)
datTable = ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
End Using

For Each dr As DataRow In datTable.Rows
Dim dat As New MasterPurchaseOrderPurchasedProduct(mSysArgs, mDbTransaction)
dat.OpenRecordByDataRow(dr)
objList.Add(dat)
Next

' The queryable wraps an in-memory array, so any later LINQ runs in memory and not in the
' database.
Return objList.ToArray.AsQueryable
End Function

#End Region

#Region " ListAsDataTable"


    ''' <summary>
    ''' Lists rows through the filtered overload, using new default filter arguments.
    ''' </summary>
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New MasterPurchaseOrderPurchasedProduct.FilterArguments)
End Function

Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable

' Mobile clients list through the provider. Other clients build SQL from LIST_SQL with the WHERE
' clause the base class derives from the filter.
Select Case mSysArgs.ClientType

Case ISystemArguments.ClientTypeIndex.MobileComms, ISystemArguments.ClientTypeIndex.MobileUnitsCommunication

	'Use the data provider

	Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

Case Else

	Dim selectSql As String
	Dim orderbySql As String
                        Dim postJoin As String
	' Only an empty OptionalStringArgument is supported. Any other value throws SystemException
	' before any SQL runs.
	Select Case filterArgs.OptionalStringArgument
		Case ""
			selectSql = LIST_SQL
			orderbySql = LIST_SQL_ORDER_BY
                                postJoin = ""
                    Case Else
			Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
	End Select

	Dim whereSql As String
	whereSql = CreateWhereFromArrayList(filterArgs)

	Dim datTable As DataTable
	Using cmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, whereSql, orderbySql, postJoin)
		datTable = ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
	End Using

	Return datTable

End Select

End Function

Public Overrides Function FetchListForComboControl() As DataTable
Return FetchListForComboControl(New MasterPurchaseOrderPurchasedProduct.FilterArguments)
End Function

Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable

Dim selectSql As String
Dim orderbySql As String
Dim postJoin As String
Select Case filterArgs.OptionalStringArgument
Case ""
	postJoin = ""
	orderbySql = ""
	' LEFT OUTER JOIN keeps rows whose master purchase order has no match; their display column is
	' null. The rows are ordered by order number.
	selectSql = "SELECT " & " [dbo].[MasterPurchaseOrderPurchasedProduct].MasterPurchaseOrderPurchasedProductId As [ID], "  & _
                            "[dbo].[MasterPurchaseOrder].MasterPurchaseOrderNumber AS [Master Purchase Order] " & _
                            "FROM [dbo].[MasterPurchaseOrderPurchasedProduct] " & _
                            " LEFT OUTER JOIN [dbo].[MasterPurchaseOrder] ON " & "[dbo].[MasterPurchaseOrderPurchasedProduct].MasterPurchaseOrderId = [dbo].[MasterPurchaseOrder].MasterPurchaseOrderId"
                orderbySql = " ORDER BY dbo.MasterPurchaseOrder.MasterPurchaseOrderNumber ASC"
            Case Else
	Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
End Select

Dim whereSql As String
whereSql = CreateWhereFromArrayList(filterArgs)

Return FetchListForComboControl(filterArgs, selectSql, whereSql, orderbySql, postJoin)

End Function

    ''' <summary>
    ''' The listing returns only the key and the master purchase order id, with the id's column
    ''' renamed to "Master Purchase Order".
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT MasterPurchaseOrderPurchasedProductId, MasterPurchaseOrderId As [Master Purchase Order] FROM [dbo].[MasterPurchaseOrderPurchasedProduct]"
Private Const LIST_SQL_ORDER_BY As String = " ORDER BY MasterPurchaseOrderId"

    ''' <summary>
    ''' Checks for duplicates in memory, before saving to the database. It compares the row against
    ''' the other rows of the DataTable on the same key that ValidateRecordUsingDatabase counts in
    ''' the database.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
'Update the fields array with the database mapped names of fields
        Dim fields As String() = {DISPLAY_FIELDNAME, "ProductId", "PricePerUnit", "PalletTypeId"}
        ' With split pricing off, rows only need different orders or products. Two lines that
        ' differ only in price or pallet type then count as duplicates.
        If Not Registry.AppReg(mSysArgs).EnableSplitPricingOnPurchaseOrder Then fields = {DISPLAY_FIELDNAME, "ProductId"}
' The field names are mapped first, because the table being checked may use different column
' names.
fields = GetMappedFieldNames(fields)
'Return true if field set is currently unique within the data table
Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, fields)
End Function

#End Region

#Region " Fetch (List)"

Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
Dim orderBySql As String = String.Empty
Return FetchList(filterArgs, orderBySql)
End Function

''' <summary>
''' Returns the grid listing. The joined query computes totals and receipted quantities, and then
''' the receipted packs are shared out across the lines of each product and pallet type group in the
''' result.
''' </summary>
Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

        If filterArgs Is Nothing Then filterArgs = New MasterPurchaseOrderPurchasedProduct.FilterArguments

        Dim selectSql As String
        Dim postJoin As String
        Select Case filterArgs.OptionalStringArgument
            Case ""

                    ' Inner joins drop lines whose order, product or pallet type is missing. Total
                    ' is Quantity × PricePerUnit cast to DECIMAL(18, 3), so 4 × 2.5 gives 10.000.
                    ' Remaining Quantity starts as Quantity minus receipted packs.
                    selectSql = "SELECT MasterPurchaseOrderPurchasedProduct.MasterPurchaseOrderPurchasedProductId AS ID, " & _
                                "MasterPurchaseOrder.MasterPurchaseOrderId, " & _
                                "MasterPurchaseOrder.MasterPurchaseOrderNumber AS [Master Purchase Order], " & _
                                "Product.ProductId, " & _
                                "Product.ProductCode AS Product, " & _
                                "Product.ProductDescription AS [Product Description], " & _
                                "PalletType.PalletTypeID, " & _
                                "PalletType.PalletTypeDescription AS [Pallet Type], " & _
                                "MasterPurchaseOrderPurchasedProduct.GSTApplicable, " & _
                                "MasterPurchaseOrderPurchasedProduct.Quantity, " & _
                                "MasterPurchaseOrderPurchasedProduct.PricePerUnit AS [Price Per Unit], " & _
                                "MasterPurchaseOrderPurchasedProduct.DeletedDate AS [Deleted Date], " & _
                                "MasterPurchaseOrderPurchasedProduct.ConcurTimeStamp AS [Concur Time Stamp], " & _
                                "CAST(MasterPurchaseOrderPurchasedProduct.Quantity * MasterPurchaseOrderPurchasedProduct.PricePerUnit AS DECIMAL(18, 3)) AS Total, " & _
                                "ISNULL(vw_MasterPurchaseOrderReceipted.Packs, 0) AS [Receipted Quantity], " & _
                                "MasterPurchaseOrderPurchasedProduct.Quantity - ISNULL(vw_MasterPurchaseOrderReceipted.Packs, 0) AS [Remaining Quantity] " & _
                                "FROM MasterPurchaseOrderPurchasedProduct INNER JOIN MasterPurchaseOrder ON MasterPurchaseOrderPurchasedProduct.MasterPurchaseOrderId = MasterPurchaseOrder.MasterPurchaseOrderId " & _
                                "INNER JOIN Product ON MasterPurchaseOrderPurchasedProduct.ProductId = Product.ProductId " & _
                                "INNER JOIN PalletType ON MasterPurchaseOrderPurchasedProduct.PalletTypeId = PalletType.PalletTypeID " & _
                                "LEFT OUTER JOIN vw_MasterPurchaseOrderReceipted ON MasterPurchaseOrderPurchasedProduct.ProductId = vw_MasterPurchaseOrderReceipted.ProductID AND " & _
                                "MasterPurchaseOrderPurchasedProduct.MasterPurchaseOrderId = vw_MasterPurchaseOrderReceipted.MasterPurchaseOrderId AND " & _
                                "MasterPurchaseOrderPurchasedProduct.PalletTypeId = vw_MasterPurchaseOrderReceipted.PalletTypeId "
                    ' Passed as postJoin so the base FetchList places it after the WHERE clause.
                    ' It lists every selected column except the computed Remaining Quantity
                    ' expression.
                    postJoin = _
                        "GROUP BY MasterPurchaseOrderPurchasedProduct.MasterPurchaseOrderPurchasedProductId, " & _
                        "MasterPurchaseOrder.MasterPurchaseOrderId, " & _
                        "MasterPurchaseOrder.MasterPurchaseOrderNumber, " & _
                        "Product.ProductId, " & _
                        "Product.ProductCode, " & _
                        "Product.ProductDescription, " & _
                        "PalletType.PalletTypeID, " & _
                        "PalletType.PalletTypeDescription, " & _
                        "MasterPurchaseOrderPurchasedProduct.Quantity, " & _
                        "MasterPurchaseOrderPurchasedProduct.PricePerUnit, " & _
                        "MasterPurchaseOrderPurchasedProduct.DeletedDate, " & _
                        "MasterPurchaseOrderPurchasedProduct.ConcurTimeStamp, " & _
                        "vw_MasterPurchaseOrderReceipted.Packs, " & _
                        "CAST(MasterPurchaseOrderPurchasedProduct.Quantity * MasterPurchaseOrderPurchasedProduct.PricePerUnit AS DECIMAL(18, 3)) , " & _
                        "MasterPurchaseOrderPurchasedProduct.GSTApplicable"

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim whereSql As String = CreateWhereFromArrayList(filterArgs)

        Dim rv As Object = FetchList(filterArgs, selectSql, whereSql, orderBySql, postJoin)

        With TryCast(rv, DataTable)

            For Each receiptGroup As IGrouping(Of Object, DataRow) In .AsEnumerable.GroupBy(Function(x) x.Item("ProductId"))
                For Each polGroup As IGrouping(Of Object, DataRow) In receiptGroup.GroupBy(Function(y) y.Item("PalletTypeId"))
                    ' Every row in a group carries the same receipted Packs from the view. The
                    ' first row's value becomes the pool that is shared out over the group's lines
                    ' in row order.
                    Dim numberOfPacksCrossed As Integer = polGroup(0)("Receipted Quantity")

                    For Each pol As DataRow In polGroup

                        ' Each line takes as much as it can. For example, lines of 10 and 8 with
                        ' 15 receipted: the first gets 10 receipted, 0 remaining and leaves 5; the
                        ' second gets 5 receipted and 3 remaining.
                        If numberOfPacksCrossed > CInt(pol("Quantity")) Then
                            pol("Receipted Quantity") = CInt(pol("Quantity"))
                            pol("Remaining Quantity") = 0
                            numberOfPacksCrossed -= CInt(pol("Quantity"))
                        Else
                            ' When the pool is equal to or below the line quantity, the line takes
                            ' all that is left, and later lines in the group show 0 receipted.
                            pol("Receipted Quantity") = numberOfPacksCrossed
                            pol("Remaining Quantity") = CInt(pol("Quantity")) - CInt(pol("Receipted Quantity"))
                            numberOfPacksCrossed = 0
                        End If

                    Next

                Next

            Next

        End With

        Return rv

    End Function

#End Region

#Region " FetchDataSet"

    ''' <summary>
    ''' Mobile clients pass fetchName to the provider. Other clients have no named datasets, so
    ''' every name throws SystemException.
    ''' </summary>
    Public Overrides Function FetchDataSet(fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet

Select Case mSysArgs.ClientType
Case ISystemArguments.ClientTypeIndex.MobileComms, ISystemArguments.ClientTypeIndex.MobileUnitsCommunication

	'Use the data provider
	Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

Case Else

	Select Case fetchName

		Case Else
			Throw New SystemException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name)
	End Select

End Select

End Function

#End Region

#Region " PerformGenericOperation"

    ''' <summary>
    ''' Mobile clients forward the call to the provider. Other clients support no operation names:
    ''' errmsg is set and the method returns False.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean

Select Case mSysArgs.ClientType
Case ISystemArguments.ClientTypeIndex.MobileComms, ISystemArguments.ClientTypeIndex.MobileUnitsCommunication

	'Use the data provider
	Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

Case Else


	Select Case methodName

		Case Else
			errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType().Name
			Return False
	End Select

End Select

End Function


''' <summary>
''' Works like the string overload above for a DataSet payload: it is forwarded for mobile clients
''' and rejected for everyone else.
''' </summary>
Public Overrides Function PerformGenericOperation(fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean

Select Case mSysArgs.ClientType
Case ISystemArguments.ClientTypeIndex.MobileComms, ISystemArguments.ClientTypeIndex.MobileUnitsCommunication

	'Use the data provider
	Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

Case Else


	Select Case fetchName
		Case Else
			errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name
			Return False
	End Select

End Select

End Function


#End Region

Public Function ListAsMasterPurchaseOrderPurchasedProducts() As List(Of MasterPurchaseOrderPurchasedProduct)
' This public overload passes Nothing as the filter, unlike
' MasterPurchaseOrderPurchasedProducts(), which passes new default filter arguments.
Return ListAsMasterPurchaseOrderPurchasedProducts(Nothing)
End Function

''' <summary>
''' Works like the queryable loader but returns the List directly, with one instance per row that
''' shares this object's transaction.
''' </summary>
Private Function ListAsMasterPurchaseOrderPurchasedProducts(ByVal filterArgs As IFilterArguments) As List(Of MasterPurchaseOrderPurchasedProduct)

Dim objList As New List(Of MasterPurchaseOrderPurchasedProduct)

Dim selectSql As String = "SELECT  MasterPurchaseOrderPurchasedProductId, MasterPurchaseOrderId, ProductId, Quantity, PricePerUnit, DeletedDate, CreatedDateTime, ConcurTimeStamp, PalletTypeId, GSTApplicable FROM [dbo].[MasterPurchaseOrderPurchasedProduct]"
Dim orderbySql As String = String.Empty

Dim datTable As DataTable
Using cmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, orderbySql)
datTable = ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
End Using

For Each dr As DataRow In datTable.Rows
Dim dat As New MasterPurchaseOrderPurchasedProduct(mSysArgs, mDbTransaction)
dat.OpenRecordByDataRow(dr)
objList.Add(dat)
Next

Return objList
End Function


    ''' <summary>
    ''' Each ByMasterPurchaseOrderId helper combines MasterPurchaseOrderId = value with DeletedDate
    ''' &gt;= the given date. The four variants return the same filter as a queryable, a DataTable,
    ''' a list or combo rows.
    ''' </summary>
    Public Function MasterPurchaseOrderPurchasedProductsByMasterPurchaseOrderId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of MasterPurchaseOrderPurchasedProduct)
Dim selectArgs As New MasterPurchaseOrderPurchasedProduct.FilterArguments
selectArgs.DeletedDate(">=") = deletedDate
        selectArgs.MasterPurchaseOrderId("=") = value
Return MasterPurchaseOrderPurchasedProducts(selectArgs)
End Function

    Public Function ListAsDataTableByMasterPurchaseOrderId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
Dim selectArgs As New MasterPurchaseOrderPurchasedProduct.FilterArguments
selectArgs.DeletedDate(">=") = deletedDate
        selectArgs.MasterPurchaseOrderId("=") = value
Return ListAsDataTable(selectArgs)
End Function

Public Function ListAsMasterPurchaseOrderPurchasedProductsByMasterPurchaseOrderId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of MasterPurchaseOrderPurchasedProduct)
Dim selectArgs As New MasterPurchaseOrderPurchasedProduct.FilterArguments
selectArgs.DeletedDate(">=") = deletedDate
        selectArgs.MasterPurchaseOrderId("=") = value
Return ListAsMasterPurchaseOrderPurchasedProducts(selectArgs)
End Function

    Public Function FetchListForComboControlByMasterPurchaseOrderId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
Dim selectArgs As New MasterPurchaseOrderPurchasedProduct.FilterArguments
selectArgs.DeletedDate(">=") = deletedDate
        selectArgs.MasterPurchaseOrderId("=") = value
Return FetchListForComboControl(selectArgs)
End Function

''' <summary>
''' The ByProductId helpers use the same two conditions, with ProductId in place of the order id.
''' </summary>
Public Function MasterPurchaseOrderPurchasedProductsByProductId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of MasterPurchaseOrderPurchasedProduct)
Dim selectArgs As New MasterPurchaseOrderPurchasedProduct.FilterArguments
selectArgs.DeletedDate(">=") = deletedDate
selectArgs.ProductId("=") = value
Return MasterPurchaseOrderPurchasedProducts(selectArgs)
End Function

Public Function ListAsDataTableByProductId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
Dim selectArgs As New MasterPurchaseOrderPurchasedProduct.FilterArguments
selectArgs.DeletedDate(">=") = deletedDate
selectArgs.ProductId("=") = value
Return ListAsDataTable(selectArgs)
End Function

Public Function ListAsMasterPurchaseOrderPurchasedProductsByProductId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of MasterPurchaseOrderPurchasedProduct)
Dim selectArgs As New MasterPurchaseOrderPurchasedProduct.FilterArguments
selectArgs.DeletedDate(">=") = deletedDate
selectArgs.ProductId("=") = value
Return ListAsMasterPurchaseOrderPurchasedProducts(selectArgs)
End Function

Public Function FetchListForComboControlByProductId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
Dim selectArgs As New MasterPurchaseOrderPurchasedProduct.FilterArguments
selectArgs.DeletedDate(">=") = deletedDate
selectArgs.ProductId("=") = value
Return FetchListForComboControl(selectArgs)
End Function

''' <summary>
''' The ByDeletedDate helpers filter on DeletedDate &gt;= value alone.
''' </summary>
Public Function MasterPurchaseOrderPurchasedProductsByDeletedDate(ByVal value As DateTime) As IQueryable(Of MasterPurchaseOrderPurchasedProduct)
Dim selectArgs As New MasterPurchaseOrderPurchasedProduct.FilterArguments
selectArgs.DeletedDate(">=") = value
Return MasterPurchaseOrderPurchasedProducts(selectArgs)
End Function
Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
Dim selectArgs As New MasterPurchaseOrderPurchasedProduct.FilterArguments
selectArgs.DeletedDate(">=") = value
Return ListAsDataTable(selectArgs)
End Function
Public Function ListAsMasterPurchaseOrderPurchasedProductsByDeletedDate(ByVal value As DateTime) As List(Of MasterPurchaseOrderPurchasedProduct)
Dim selectArgs As New MasterPurchaseOrderPurchasedProduct.FilterArguments
selectArgs.DeletedDate(">=") = value
Return ListAsMasterPurchaseOrderPurchasedProducts(selectArgs)
End Function
Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
Dim selectArgs As New MasterPurchaseOrderPurchasedProduct.FilterArguments
selectArgs.DeletedDate(">=") = value
Return FetchListForComboControl(selectArgs)
End Function

''' <summary>
''' The ByPalletTypeId helpers use the same two conditions, with PalletTypeId as the key.
''' </summary>
Public Function MasterPurchaseOrderPurchasedProductsByPalletTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of MasterPurchaseOrderPurchasedProduct)
Dim selectArgs As New MasterPurchaseOrderPurchasedProduct.FilterArguments
selectArgs.DeletedDate(">=") = deletedDate
selectArgs.PalletTypeId("=") = value
Return MasterPurchaseOrderPurchasedProducts(selectArgs)
End Function

Public Function ListAsDataTableByPalletTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
Dim selectArgs As New MasterPurchaseOrderPurchasedProduct.FilterArguments
selectArgs.DeletedDate(">=") = deletedDate
selectArgs.PalletTypeId("=") = value
Return ListAsDataTable(selectArgs)
End Function

Public Function ListAsMasterPurchaseOrderPurchasedProductsByPalletTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of MasterPurchaseOrderPurchasedProduct)
Dim selectArgs As New MasterPurchaseOrderPurchasedProduct.FilterArguments
selectArgs.DeletedDate(">=") = deletedDate
selectArgs.PalletTypeId("=") = value
Return ListAsMasterPurchaseOrderPurchasedProducts(selectArgs)
End Function

Public Function FetchListForComboControlByPalletTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
Dim selectArgs As New MasterPurchaseOrderPurchasedProduct.FilterArguments
selectArgs.DeletedDate(">=") = deletedDate
selectArgs.PalletTypeId("=") = value
Return FetchListForComboControl(selectArgs)
End Function


    ''' <summary>
    ''' The RecordCountBy helpers count through the base RecordCount with the same filters as the
    ''' matching list helpers, so a count and a list with the same arguments agree.
    ''' </summary>
    Public Function RecordCountByMasterPurchaseOrderId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
Dim selectArgs As New MasterPurchaseOrderPurchasedProduct.FilterArguments
selectArgs.DeletedDate(">=") = deletedDate
        selectArgs.MasterPurchaseOrderId("=") = value
Return RecordCount(selectArgs)
End Function

Public Function RecordCountByProductId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
Dim selectArgs As New MasterPurchaseOrderPurchasedProduct.FilterArguments
selectArgs.DeletedDate(">=") = deletedDate
selectArgs.ProductId("=") = value
Return RecordCount(selectArgs)
End Function
Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
Dim selectArgs As New MasterPurchaseOrderPurchasedProduct.FilterArguments
selectArgs.DeletedDate(">=") = value
Return RecordCount(selectArgs)
End Function

Public Function RecordCountByPalletTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
Dim selectArgs As New MasterPurchaseOrderPurchasedProduct.FilterArguments
selectArgs.DeletedDate(">=") = deletedDate
selectArgs.PalletTypeId("=") = value
Return RecordCount(selectArgs)
End Function

#Region " New"

''' <summary>
''' Every constructor hands its arguments to the base class. This type's setup happens in NewCommon.
''' </summary>
Public Sub New()
MyBase.New()
End Sub

Public Sub New(ByVal sysArgs As ISystemArguments)
MyBase.New(sysArgs)
End Sub

Public Sub New(ByVal transaction As DbTransaction)
MyBase.New(transaction)
End Sub

Public Sub New(ByVal sysArgs As ISystemArguments, transaction As DbTransaction)
MyBase.New(sysArgs, transaction)
End Sub

Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)

' The base setup runs first. Then the display name is set, and UsesDeletedDate marks this type as
' soft-deleting through DeletedDate.
MyBase.NewCommon(sysArgs, transaction)
ClassNameAsWords = ClassNameToText
UsesDeletedDate = True

End Sub


#End Region

#Region " GetOpenRecordSelect"

Public Overrides Function GetOpenRecordSelect() As String
        ' Must list the same columns as FieldNames.OpenRecordSelect so that opened rows match the
        ' DataTable that mDataTableInit builds.
        Return "SELECT  MasterPurchaseOrderPurchasedProductId, MasterPurchaseOrderId, ProductId, Quantity, PricePerUnit, DeletedDate, CreatedDateTime, ConcurTimeStamp, PalletTypeId, GSTApplicable FROM [dbo].[MasterPurchaseOrderPurchasedProduct]"
End Function

#End Region

#Region " Record Data"

''' <summary>
''' Exposes the row as a dictionary and rebuilds the record's state from one. The setter restores
''' OldId, the new flag and the deleted flag from the values it is given.
''' </summary>
Public Overrides Property RecordData As Generic.Dictionary(Of Object, Object)
Get
Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
End Get
Set(ByVal Value As Generic.Dictionary(Of Object, Object))
' A dictionary can be assigned before any row exists, so NewData is called first to create one.
If mDataRow Is Nothing Then
	NewData()
End If

Torvovia.Core.Data.RecordDataToDataRow(Value, mDataRow)

OldId = ID
            ' A key of 0 marks the loaded data as unsaved, so the next save inserts it.
            mbIsNew = (CType(mDataRow("MasterPurchaseOrderPurchasedProductId"), Integer) = 0)

            ' Recomputed from the loaded DeletedDate using the same rule as the DeletedDate
            ' setter.
            RecordIsDeleted = DeletedDate <> Constants.EmptyDateValue

        End Set
End Property

#End Region

#Region " mDataTableInit"

''' <summary>
''' Defines the in-memory schema, which must match the SQL column list. Column defaults decide what
''' AddNew and InitDataRow start with.
''' </summary>
Protected Overrides Sub mDataTableInit()

mDataTable = New DataTable

With mDataTable
Dim col As DataColumn

col = New DataColumn("MasterPurchaseOrderPurchasedProductId", GetType(Integer))
col.DefaultValue = 0
.Columns.Add(col)

            col = New DataColumn(DISPLAY_FIELDNAME, GetType(Integer))
            ' -1 is the "not chosen" value for all three foreign keys. The lazy related-record
            ' properties check for it before opening anything.
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn("ProductId", GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn("Quantity", GetType(Decimal))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn("PricePerUnit", GetType(Decimal))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn("DeletedDate", GetType(DateTime))
col.DefaultValue = Constants.EmptyDateValue
.Columns.Add(col)

' No default is set, so the column starts as DBNull until AddNew or a load fills it in.
col = New DataColumn("CreatedDateTime", GetType(DateTime))
.Columns.Add(col)

col = New DataColumn("ConcurTimeStamp", GetType(Byte()))
col.DefaultValue = Nothing
.Columns.Add(col)

            col = New DataColumn("PalletTypeId", GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn("GSTApplicable", GetType(Boolean))
            col.DefaultValue = False
            .Columns.Add(col)

        End With

    End Sub


#End Region

#Region " ValidateRecordUsingDatabase"

    ''' <summary>
    ''' Adds database-based errors: a count of other rows with the same key, then a timestamp check.
    ''' The errors go into the list that SaveRecord checks.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

        ' The duplicate count is skipped only for a new record with SkipDbUniquesness set. Updates
        ' are always counted.
        If Not (SkipDbUniquesness And IsNew) Then

            Dim selectArgs As New MasterPurchaseOrderPurchasedProduct.FilterArguments
            Dim tally As Integer

            With selectArgs
                .MasterPurchaseOrderId() = MasterPurchaseOrderId
                .ProductId() = ProductId
                ' With split pricing on, rows with the same order and product are allowed when
                ' their price or pallet type differs.
                If Registry.AppReg(mSysArgs).EnableSplitPricingOnPurchaseOrder Then
                    .PricePerUnit() = PricePerUnit
                    .PalletTypeId() = PalletTypeId
                End If
                ' Excludes the record's own key, so an update is not counted against itself. For a
                ' new record the key is 0.
                .Id("<>") = CInt(ID)
            End With

            ' The filter arguments are not cleared, so the default DeletedDate parameter is part
            ' of this count.
            Using cmd As DbCommand = CreateCommand(mDb, mDbTransaction, selectArgs, "SELECT COUNT(MasterPurchaseOrderPurchasedProductId) AS Tally FROM [dbo].[MasterPurchaseOrderPurchasedProduct] ")
                tally = ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, cmd, 0)
            End Using

            If tally > 0 Then
                errors.Add(New ValidateRecordResult("MasterPurchaseOrderPurchasedProductId", "Record already exists. Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If

        End If

        ' Runs on every save, new records included. A mismatch adds the concurrency message in
        ' addition to any duplicate error.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If

    End Sub

#End Region

End Class
