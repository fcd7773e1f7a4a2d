Imports System.Runtime.Serialization
Imports DorleZa.Interfaces
Imports Torvovia
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.Interfaces.Structures

''' <summary>
''' Implements ICharacteristicParent with the purchase order as the parent: ParentId,
''' ListAsDataTableByParentId and FetchParentIds all resolve to PurchaseOrderId.
''' </summary>
<DataContract()>
Public Class PurchaseOrderSundryCost
    Inherits Core.BaseBusinessClass
    Implements ICharacteristicParent
    ''' <summary>
    ''' Cache used by the Vendor property; it is reopened whenever VendorId no longer matches its ID
    ''' and reset to Nothing when that open fails.
    ''' </summary>
    Private _vendor As Vendor
#Region " Constants "
    ''' <summary>
    ''' Doubles as the PurchaseOrderId column name, the command parameter name, the filter key for
    ''' PurchaseOrderId and the find and display member, so changing it renames all of these at
    ''' once.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "PurchaseOrderId"
    Public Const ClassNameToText As String = "Purchase Order Sundry Cost"
    ''' <summary>
    ''' Used as the table qualifier for every FilterArguments condition, in LIST_SQL, in the combo
    ''' query and in OpenRecordSelect.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[PurchaseOrderSundryCost]"
#End Region
#Region " Class-Level Fields "
    ''' <summary>
    ''' When True, ValidateRecord accepts a Quantity of 0; no other check reads it.
    ''' </summary>
    Public SkipZeroQuantityValidation As Boolean
    Dim _purchaseOrder As PurchaseOrder
    Dim _sundryCostType As SundryCostType
    ''' <summary>
    ''' Read only by ValidateRecordUsingDatabase: the duplicate check is skipped when this is True
    ''' and the record is new, while an existing record is checked whatever the flag says.
    ''' </summary>
    Public SkipDbUniquesness As Boolean
#End Region
#Region " Methods "
    ''' <summary>
    ''' Maps a property to the column name a filter expression must use: ID becomes
    ''' PurchaseOrderSundryCostId and each other listed property maps to itself. Any other member,
    ''' such as PurchaseOrder, Vendor or ParentId, throws NotSupportedException, so a newly
    ''' filterable property needs its own Case here.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String

        Select Case m.Name
            Case "ID"
                Return "PurchaseOrderSundryCostId"
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "SundryCostTypeId"
                Return "SundryCostTypeId"
            Case "Quantity"
                Return "Quantity"
            Case "PricePerUnit"
                Return "PricePerUnit"
            Case "GstApplicable"
                Return "GstApplicable"
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case "VendorId"
                Return "VendorId"
            Case "Comment"
                Return "Comment"
            Case "InvoiceNum"
                Return "InvoiceNum"
            Case "InvoiceDate"
                Return "InvoiceDate"
            Case "Paid"
                Return "Paid"
            Case "Reference"
                Return "Reference"
            Case "VendorRate"
                Return "VendorRate"
            Case "Exported"
                Return "Exported"
            Case Else
                Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

    End Function

#End Region

#Region " Class Specific Fields and Overrides "
    ''' <summary>
    ''' Added by ValidateRecordUsingDatabase under the ConcurTimeStamp key when IsTimeStampCurrent
    ''' reports that the stored row no longer carries the loaded timestamp.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

#Region "SQL"
    ''' <summary>
    ''' Used by the local path of ListAsDataTable: it returns only the key and the raw
    ''' PurchaseOrderId headed [Purchase Order], not the purchase order number that
    ''' FetchListForComboControl joins in.
    ''' </summary>
    Const LIST_SQL As String = "SELECT PurchaseOrderSundryCostId, PurchaseOrderId As [Purchase Order]" &
                                " FROM " & TABLE_NAME
    ''' <summary>
    ''' ListAsDataTable passes this in the fromSql slot of CreateCommand and leaves orderBySql
    ''' empty.
    ''' </summary>
    Const LIST_SQL_ORDER_BY As String = " ORDER BY PurchaseOrderId"
#End Region

    ''' <summary>
    ''' Supplies this class's nested FilterArguments, whose constructor adds the default DeletedDate
    ''' parameter.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New PurchaseOrderSundryCost.FilterArguments
    End Function
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property
    ''' <summary>
    ''' UniqueDescription reads the PurchaseOrder and SundryCostType properties, so ToString can
    ''' open both records and throws ApplicationException when either open fails.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property
    ''' <summary>
    ''' Also feeds the COUNT expression in ValidateRecordUsingDatabase.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "PurchaseOrderSundryCostId"
        End Get
    End Property
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "PurchaseOrderSundryCostId"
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
            Return MyBase.ObjectHasBeenUpdated

        End Get
    End Property
#Region " Field Properties "
#Region " Primary Key Properties "
    ''' <summary>
    ''' A DBNull key reads as 0, which is also the column default; OpenRecord refuses 0 and
    ''' RecordData treats a 0 key as a new record. Setting Nothing or DBNull stores DBNull, which
    ''' then reads back as 0.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow("PurchaseOrderSundryCostId")) Then
                Return 0
            Else
                Return mDataRow("PurchaseOrderSundryCostId")
            End If
        End Get
        Set(ByVal Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow("PurchaseOrderSundryCostId") = DBNull.Value
            Else
                mDataRow("PurchaseOrderSundryCostId") = Value
            End If
        End Set
    End Property
#End Region

#Region " Unique Key Properties "
    <RadPropertyKey("[dbo].[PurchaseOrderSundryCost]", "PurchaseOrderId"),
     System.ComponentModel.DisplayName("Purchase Order"),
     System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Purchase Order is required"),
     System.ComponentModel.DataAnnotations.UIHint("DDLPurchaseOrders"),
     RadListFilterAttribute(True, 0)>
    Public Property PurchaseOrderId() As Integer
        Get
            ' CType assumes the cell is not DBNull; the column default is 0, which ValidateRecord
            ' rejects as unset.
            Return CType(mDataRow(DISPLAY_FIELDNAME), Integer)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = Value
        End Set
    End Property
    ''' <summary>
    ''' Lazily opens the related purchase order and keeps it in _purchaseOrder. The first access
    ''' creates a blank one with AddNew; every access then compares its ID with PurchaseOrderId and
    ''' reopens only on a mismatch, so repeated reads of the same order cost no query. An id of -1
    ''' resets it to a blank record. The object shares mSysArgs and mDbTransaction, so it reads
    ''' inside this object's transaction.
    ''' </summary>
    Public ReadOnly Property PurchaseOrder() As PurchaseOrder
        Get
            If _purchaseOrder Is Nothing Then
                'Create only on first access in
                _purchaseOrder = New PurchaseOrder(mSysArgs, mDbTransaction)
                _purchaseOrder.AddNew()
            End If
            With _purchaseOrder

                'If the record opened is not the same PurchaseOrder as before then
                If (CInt(.ID) <> PurchaseOrderId) Then
                    'is the PurchaseOrder set on the source data set?
                    If PurchaseOrderId = -1 Then
                        .AddNew()
                    Else
                        Dim openResult As IMethodResult
                        openResult = .OpenRecord(PurchaseOrderId)
                        If openResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' Clearing the cache before throwing makes the next access start again
                            ' from a fresh AddNew instead of reusing the object whose open failed.
                            _purchaseOrder = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & openResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _purchaseOrder
        End Get
    End Property
#End Region

#Region " Field Name Properties "
    <RadPropertyKey("[dbo].[PurchaseOrderSundryCost]", "SundryCostTypeId"),
     System.ComponentModel.DisplayName("Operational Cost Type"),
     System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Operational Cost Type is required"),
     System.ComponentModel.DataAnnotations.UIHint("DDLSundryCostTypes"),
     RadListFilterAttribute(True, 0)>
    Public Property SundryCostTypeId() As Integer
        Get
            Return CType(mDataRow("SundryCostTypeId"), Integer)
        End Get
        Set(ByVal Value As Integer)
            mDataRow("SundryCostTypeId") = Value
        End Set
    End Property
    ''' <summary>
    ''' Same open-and-compare pattern as PurchaseOrder, keyed on SundryCostTypeId. Because
    ''' mDataTableInit defaults SundryCostTypeId to -1, a fresh record whose cached object has
    ''' another ID takes the AddNew branch here rather than querying.
    ''' </summary>
    Public ReadOnly Property SundryCostType() As SundryCostType
        Get
            If _sundryCostType Is Nothing Then
                'Create only on first access in
                _sundryCostType = New SundryCostType(mSysArgs, mDbTransaction)
                _sundryCostType.AddNew()
            End If
            With _sundryCostType

                'If the record opened is not the same SundryCostType as before then
                If (CInt(.ID) <> SundryCostTypeId) Then
                    'is the SundryCostType set on the source data set?
                    If SundryCostTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim openResult As IMethodResult
                        openResult = .OpenRecord(SundryCostTypeId)
                        If openResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' Reset for the same reason as in PurchaseOrder: the next read starts
                            ' from a fresh blank object.
                            _sundryCostType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & openResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _sundryCostType
        End Get
    End Property
    ''' <summary>
    ''' Zero is rejected by ValidateRecord unless SkipZeroQuantityValidation is set; FetchList
    ''' multiplies this by PricePerUnit to produce its Total column.
    ''' </summary>
    <RadPropertyKey("[dbo].[PurchaseOrderSundryCost]", "Quantity"),
     System.ComponentModel.DisplayName("Quantity"),
     System.ComponentModel.DataAnnotations.StringLength(8)>
    Public Property Quantity() As Decimal
        Get
            Return CType(mDataRow("Quantity"), Decimal)
        End Get
        Set(ByVal Value As Decimal)
            mDataRow("Quantity") = Value
        End Set
    End Property
    ''' <summary>
    ''' Part of the uniqueness triple with PurchaseOrderId and SundryCostTypeId, so two rows for the
    ''' same order and cost type must differ in price. For a 'Percentage of Purchase' charge method
    ''' FetchList treats this value as a percentage.
    ''' </summary>
    <RadPropertyKey("[dbo].[PurchaseOrderSundryCost]", "PricePerUnit"),
     System.ComponentModel.DisplayName("Price Per Unit"),
     System.ComponentModel.DataAnnotations.StringLength(12)>
    Public Property PricePerUnit() As Decimal
        Get
            Return CType(mDataRow("PricePerUnit"), Decimal)
        End Get
        Set(ByVal Value As Decimal)
            mDataRow("PricePerUnit") = Value
        End Set
    End Property
    <RadPropertyKey("[dbo].[PurchaseOrderSundryCost]", "GstApplicable"),
     System.ComponentModel.DisplayName("Gst Applicable"),
     System.ComponentModel.DataAnnotations.UIHint("CheckBox")>
    Public Property GstApplicable() As Boolean
        Get
            Return CType(mDataRow("GstApplicable"), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("GstApplicable") = Value
        End Set
    End Property
    <RadPropertyKey("[dbo].[PurchaseOrderSundryCost]", "DeletedDate"),
     System.ComponentModel.DisplayName("Deleted Date"),
     System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As DateTime
        Get
            Return CType(mDataRow("DeletedDate"), DateTime)
        End Get
        Set(ByVal Value As DateTime)
            ' A time-only date literal carries the date 1/1/0001, so this catches
            ' DateTime.MinValue and Nothing and normalises them to EmptyDateValue before the
            ' deleted flag is worked out.
            If Value = #12:00:00 AM# Then
                Value = Torvovia.Interfaces.Constants.EmptyDateValue
            End If

            ' RecordIsDeleted follows the value: any date other than EmptyDateValue marks the
            ' record deleted, and setting EmptyDateValue, as ReActivateRecord does, clears it.
            RecordIsDeleted = Value <> Torvovia.Interfaces.Constants.EmptyDateValue

            mDataRow("DeletedDate") = Value
        End Set
    End Property
    <RadPropertyKey("[dbo].[PurchaseOrderSundryCost]", "CreatedDateTime"),
     System.ComponentModel.DisplayName("Created Date Time"),
     System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            ' mDataTableInit gives this column no default, so it stays DBNull until AddNew stamps
            ' Date.Now or a load fills it, and DBNull reads as DateTime.MinValue. The INSERT
            ' command does not send this column, so the Date.Now from AddNew is not written by it.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return DateTime.MinValue
            Else
                Return CType(mDataRow("CreatedDateTime"), DateTime)
            End If
        End Get
    End Property
    <RadPropertyKey("[dbo].[PurchaseOrderSundryCost]", "ConcurTimeStamp"),
     System.ComponentModel.DisplayName("Concur Time Stamp"),
     System.ComponentModel.DataAnnotations.UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' DBNull, the state of an unsaved row, reads as Nothing. This value is what the UPDATE
            ' sends as @ConcurTimeStamp and what IsTimeStampCurrent compares against the stored
            ' row.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return DirectCast(mDataRow("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(ByVal Value As Byte())
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property
#End Region

#Region " Other Field Properties "
    ''' <summary>
    ''' Defaults to -1 in mDataTableInit; the Vendor property treats -1 as no vendor and hands back
    ''' a blank one.
    ''' </summary>
    <RadPropertyKey("[dbo].[PurchaseOrderSundryCost]", "VendorId"),
     System.ComponentModel.DisplayName("Vendor"),
     System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Vendor is required"),
     System.ComponentModel.DataAnnotations.UIHint("DDLVendors"),
     RadListFilterAttribute(True, 0)>
    Public Property VendorId() As Integer
        Get
            Return CType(mDataRow("VendorId"), Integer)
        End Get
        Set(ByVal Value As Integer)
            mDataRow("VendorId") = Value
        End Set
    End Property
    ''' <summary>
    ''' Same lazy open-and-compare pattern as PurchaseOrder, keyed on VendorId and cached in
    ''' _vendor.
    ''' </summary>
    Public ReadOnly Property Vendor() As Vendor
        Get
            If _vendor Is Nothing Then
                'Create only on first access in
                _vendor = New Vendor(mSysArgs, mDbTransaction)
                _vendor.AddNew()
            End If
            With _vendor

                'If the record opened is not the same Vendor as before then
                If (CInt(.ID) <> VendorId) Then
                    'is the Vendor set on the source data set?
                    If VendorId = -1 Then
                        .AddNew()
                    Else
                        Dim openResult As IMethodResult
                        openResult = .OpenRecord(VendorId)
                        If openResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' Reset before throwing so the next access starts from a fresh blank
                            ' Vendor.
                            _vendor = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & openResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _vendor
        End Get
    End Property
    <RadPropertyKey("[dbo].[PurchaseOrderSundryCost]", "Comment"),
     System.ComponentModel.DisplayName("Comment"),
     System.ComponentModel.DataAnnotations.StringLength(50)>
    Public Property Comment() As String
        Get
            Return CType(mDataRow("Comment"), String)
        End Get
        Set(ByVal Value As String)
            ' The VB Trim function turns Nothing into an empty string as well as stripping outer
            ' spaces, so this setter never stores Nothing; InvoiceNum and Reference behave the
            ' same way.
            mDataRow("Comment") = Trim(Value)
        End Set
    End Property
    <RadPropertyKey("[dbo].[PurchaseOrderSundryCost]", "InvoiceNum"),
     System.ComponentModel.DisplayName("Vendor Invoice Number"),
     System.ComponentModel.DataAnnotations.StringLength(50)>
    Public Property InvoiceNum() As String
        Get
            Return CType(mDataRow("InvoiceNum"), String)
        End Get
        Set(ByVal Value As String)
            mDataRow("InvoiceNum") = Trim(Value)
        End Set
    End Property
    <RadPropertyKey("[dbo].[PurchaseOrderSundryCost]", "InvoiceDate"),
     System.ComponentModel.DisplayName("Vendor Due Date"),
     System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property InvoiceDate() As DateTime
        Get
            ' Defaults to EmptyDateValue in mDataTableInit; unlike DeletedDate, its setter stores
            ' whatever value it is given unchanged.
            Return CType(mDataRow("InvoiceDate"), DateTime)
        End Get
        Set(ByVal Value As DateTime)
            mDataRow("InvoiceDate") = Value
        End Set
    End Property
    <RadPropertyKey("[dbo].[PurchaseOrderSundryCost]", "Paid"),
     System.ComponentModel.DisplayName("Paid"),
     System.ComponentModel.DataAnnotations.UIHint("CheckBox")>
    Public Property Paid() As Boolean
        Get
            Return CType(mDataRow("Paid"), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("Paid") = Value
        End Set
    End Property
    <RadPropertyKey("[dbo].[PurchaseOrderSundryCost]", "Reference"),
     System.ComponentModel.DisplayName("Reference"),
     System.ComponentModel.DataAnnotations.StringLength(50)>
    Public Property Reference() As String
        Get
            Return CType(mDataRow("Reference"), String)
        End Get
        Set(ByVal Value As String)
            mDataRow("Reference") = Trim(Value)
        End Set
    End Property
    <RadPropertyKey("[dbo].[PurchaseOrderSundryCost]", "VendorRate"),
     System.ComponentModel.DisplayName("Vendor Rate"),
     System.ComponentModel.DataAnnotations.StringLength(12)>
    Public Property VendorRate() As Decimal
        Get
            Return CType(mDataRow("VendorRate"), Decimal)
        End Get
        Set(ByVal Value As Decimal)
            mDataRow("VendorRate") = Value
        End Set
    End Property
    <RadPropertyKey("[dbo].[PurchaseOrderSundryCost]", "Exported"),
     System.ComponentModel.DisplayName("Exported"),
     System.ComponentModel.DataAnnotations.UIHint("CheckBox")>
    Public Property Exported() As Boolean
        Get
            Return CType(mDataRow("Exported"), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("Exported") = Value
        End Set
    End Property
#End Region
#End Region
    ''' <summary>
    ''' Builds a new list on every read by querying the child PurchaseOrderSundryCostProduct rows
    ''' for this ID, with CreatedDateTime as the date argument; nothing is cached, so reading it
    ''' inside a loop repeats the query each time.
    ''' </summary>
    Public ReadOnly Property PurchaseOrderSundryCostProducts() As List(Of PurchaseOrderSundryCostProduct)
        Get
            Dim sundryCostProduct As New PurchaseOrderSundryCostProduct(mSysArgs, mDbTransaction)
            Return sundryCostProduct.ListAsPurchaseOrderSundryCostProductsByPurchaseOrderSundryCostId(CInt(ID), CreatedDateTime)
        End Get
    End Property
    ''' <summary>
    ''' Resets this object to an unsaved record: mbIsNew makes the next save insert, and OldId 0
    ''' leaves no earlier key for the UPDATE or the timestamp check to target. CreatedDateTime and
    ''' DeletedDate are written straight into the new row, bypassing the DeletedDate setter, which
    ''' is why RecordIsDeleted is cleared explicitly beforehand. The cached related objects are not
    ''' touched; they reopen themselves on the next mismatch.
    ''' </summary>
    Public Overrides Sub AddNew()

        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow("CreatedDateTime") = Date.Now
        mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue


    End Sub
    ''' <summary>
    ''' Turns the loaded record into an unsaved copy: every field except the key is kept, so the
    ''' next SaveRecord inserts. The copy still has the original's PurchaseOrderId, SundryCostTypeId
    ''' and PricePerUnit, so while the original row matches the filter, ValidateRecordUsingDatabase
    ''' reports 'Record already exists' unless one of those three changes or SkipDbUniquesness is
    ''' set.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow("PurchaseOrderSundryCostId") = 0
    End Sub
    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function
    ''' <summary>
    ''' DBNull returns False without a query; any other value goes through CInt, so Nothing becomes
    ''' id 0 and a non-numeric string throws InvalidCastException.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then Return False
        Dim filterArgs As New PurchaseOrderSundryCost.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(value)
        End With
        Return RecordExists(filterArgs)
    End Function
    ''' <summary>
    ''' Fills dataRow through the base three-argument overload, using a blank row from a separate
    ''' new instance's mDataTable as the template and FieldNames.ToArray as the column list.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim renamedFields() As String
        Dim insertDataRow As DataRow

        insertDataRow = (New PurchaseOrderSundryCost(mSysArgs, mDbTransaction)).mDataTable.NewRow
        renamedFields = FieldNames.ToArray
        InitDataRow(dataRow, insertDataRow, renamedFields)
    End Sub
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray()
    End Function
    ''' <summary>
    ''' Zero is refused with a Failed result before any query, and because CInt maps Nothing to 0 an
    ''' unset value fails the same way. Any other value becomes an Id filter, set after
    ''' ClearFilterParameters, and is opened through OpenRecordByFilterArguments.
    ''' </summary>
    Public Overrides Function OpenRecord(value As Object) As IMethodResult
        If CInt(value) = 0 Then
            Return New Core.MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        Else
            Dim filterArgs As New PurchaseOrderSundryCost.FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id = CInt(value)
            End With
            Return OpenRecordByFilterArguments(filterArgs)
        End If
    End Function
    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Opens by the same three fields that ValidateRecordUsingDatabase and FetchListTestUnique
    ''' treat as the unique key.
    ''' </summary>
    Public Function OpenRecordByPurchaseOrderIdSundryCostTypeIdPricePerUnit(ByVal purchaseOrderId As Integer, ByVal sundryCostTypeId As Integer, ByVal pricePerUnit As Decimal) As IMethodResult
        Dim filterArgs As New PurchaseOrderSundryCost.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .PurchaseOrderId = purchaseOrderId
            .SundryCostTypeId = sundryCostTypeId
            .PricePerUnit = pricePerUnit
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function
    ''' <summary>
    ''' Uses the same triple and filter set-up as the open method above, asking only whether a match
    ''' exists.
    ''' </summary>
    Public Function RecordExistsForPurchaseOrderIdSundryCostTypeIdPricePerUnit(ByVal purchaseOrderId As Integer, ByVal sundryCostTypeId As Integer, ByVal pricePerUnit As Decimal) As Boolean
        Dim filterArgs As New PurchaseOrderSundryCost.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .PurchaseOrderId = purchaseOrderId
            .SundryCostTypeId = sundryCostTypeId
            .PricePerUnit = pricePerUnit
        End With
        Return RecordExists(filterArgs)
    End Function
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function
#Region "Data Provider Support"
    ''' <summary>
    ''' Inserts or updates this record. Service client types hand the whole save to
    ''' DalvaVanProvider and skip everything below: local validation, the change check, the
    ''' audit, the stored-cost queue and the notification. Every other client type runs these
    ''' against mDb inside mDbTransaction.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult

        ' The action is fixed from mbIsNew before anything runs, so the audit, broadcast and
        ' notification all report Insert for a new row even though mbIsNew is cleared at the end.
        Dim oMethodResult As IMethodResult = New Core.MethodResult
        Dim performedAction As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            performedAction = IObjectEvents.zalbeRexAction.Insert
        Else
            performedAction = IObjectEvents.zalbeRexAction.Update
        End If

        Dim validateErrors As List(Of IValidateRecordResult)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.ClientService
                Dim saveResult As New Core.MethodResult
                ' A broadcast is sent only when the provider returns True, using ID as it stands
                ' after the provider call; a False return becomes SaveFailed with the provider's
                ' error text.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, saveResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(performedAction, ID)
                    End If
                    saveResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    saveResult.Result = IMethodResult.MethodResultStatus.SaveFailed
                End If
                Return saveResult
            Case Else
                ' Cleared first and set again only when the write touches no rows, so the result
                ' marks a timestamp miss apart from the other failures.
                ReOpenRequired = False
                validateErrors = ValidateRecord()
                ' Database checks append to the same list as the field checks, so one failed save
                ' can report missing fields, a duplicate and a stale timestamp together.
                ValidateRecordUsingDatabase(validateErrors)
                If validateErrors.Count > 0 Then
                    Return New Core.MethodResult(validateErrors)
                End If

                ' A record with no pending changes returns Success without writing, auditing,
                ' broadcasting, notifying or queueing stored costs.
                If HasChanges = False Then
                    Return New Core.MethodResult(IMethodResult.MethodResultStatus.Success)
                End If
                Try

                    ' mbIsNew is passed as the insert flag, which both picks INSERT or UPDATE and
                    ' sets the direction of the timestamp parameter.
                    Dim dbCmd As Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    Dim rowsAffected As Integer = Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCmd)
                    ' The UPDATE matches on both key and ConcurTimeStamp, so a save by someone
                    ' else since this record was loaded leaves zero rows affected; the result is
                    ' RecordNotUpdated with ReOpenRequired set, and nothing after this point runs.
                    If rowsAffected = 0 Then
                        ReOpenRequired = True
                        Return New Core.MethodResult(IMethodResult.MethodResultStatus.RecordNotUpdated)
                    End If

                    If mbIsNew Then
                        ' Only an insert takes the new key from the ReturnId output, which the
                        ' INSERT batch fills from SCOPE_IDENTITY().
                        mDataRow("PurchaseOrderSundryCostId") = CType(mDb.GetParameterValue(dbCmd, "ReturnId"), Integer)
                    End If
                    ' The literal is never empty, so the fresh timestamp is always copied back;
                    ' the next UPDATE sends this value and would match no rows if it still held
                    ' the old one.
                    If "ConcurTimeStamp".Length > 0 Then
                        mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(dbCmd, "ConcurTimeStamp")
                    End If

                    SaveRecordAudit(performedAction)
                    mDataRow.AcceptChanges()
                    If broadCastEvents Then
                        Broadcast(performedAction, ID)
                    End If
                    Dim rm As New Core.RecordModifiedNotification() With {.Action = performedAction, .[Object] = Me}
                    ' A failed notification returns its own result here, after the row has been
                    ' written and audited but before the stored-cost queue, OldId and mbIsNew are
                    ' updated; the write stays inside mDbTransaction.
                    oMethodResult = mSysArgs.ObjectEvents.SendNotification(rm)
                    If oMethodResult.Result <> IMethodResult.MethodResultStatus.Success Then Return oMethodResult
                    Dim sc As New BusinessObjectHelpers.StoredCostsProcessQueue(mSysArgs, mDbTransaction)
                    ' Queues stored-cost processing for this row's PurchaseOrderId through the
                    ' same transaction, after every earlier step has succeeded.
                    sc.QueuePurchaseOrderPalletLines({PurchaseOrderId})
                    ' OldId must follow the saved key, because the next CreateUpdateDbCommand uses
                    ' it as @WhereId and IsTimeStampCurrent filters on it; after an insert it
                    ' moves from 0 to the new identity.
                    OldId = ID
                    mbIsNew = False

                    oMethodResult.Result = IMethodResult.MethodResultStatus.Success
                Catch ex As Exception
                    ' Any exception, including one from the audit, notification or queue, becomes
                    ' an error result instead of propagating to the caller.
                    oMethodResult = New Core.MethodResult("Error Saving Purchase Order Sundry Cost", ex)
                End Try
                Return oMethodResult
        End Select
    End Function
    ''' <summary>
    ''' Service client types hand both lists to DalvaVanProvider. Locally the checked values are
    ''' handled first and the unchecked ones second, and the first failing save or delete ends the
    ''' method with that result; parentId goes through CInt, so a non-numeric parent throws.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject,
                                           ByVal parentObjectTypeName As String,
                                           ByVal parentId As Object,
                                           ByVal checkedValues() As Object,
                                           ByVal unCheckedValues() As Object,
                                           ByVal optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.ClientService
                Dim saveResult As New Core.MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, saveResult.ErrorMessage) Then
                    saveResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    saveResult.Result = IMethodResult.MethodResultStatus.SaveFailed
                End If
                Return saveResult
            Case Else
                Dim cParentId As Integer = CInt(parentId)
                Dim filterArgs As New PurchaseOrderSundryCost.FilterArguments
                With filterArgs
                    For i As Integer = 0 To checkedValues.Length - 1
                        Dim checkedId As Integer = CInt(checkedValues(i))
                        ' Each pass clears the filter and asks RecordExists with it; when none is
                        ' reported, this object is reset with AddNew and saved without
                        ' broadcasting.
                        .ClearFilterParameters()

                        'If Not exists add a record, if does then do nothing
                        If Not RecordExists(filterArgs) Then
                            AddNew()

                            Dim result As IMethodResult = SaveRecord(False)
                            If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result
                        End If
                    Next

                    For i As Integer = 0 To unCheckedValues.Length - 1
                        Dim unCheckedId As Integer
                        unCheckedId = CInt(unCheckedValues(i))
                        .ClearFilterParameters()
                        .Id = unCheckedId

                        'if exists remove record
                        If RecordExists(filterArgs) Then
                            ' EnforceDelete stays True on this instance after the loop, which
                            ' later bypasses DeleteRecord's soft-delete shortcut and changes what
                            ' GetDeleteFilterArguments builds for this object.
                            EnforceDelete = True
                            Dim result As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result
                        End If
                    Next
                End With
                Return New Core.MethodResult(IMethodResult.MethodResultStatus.Success)
        End Select
    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean

        Get
            Return MyBase.HasChanges
        End Get
    End Property
#End Region
#Region " Insert, Update and Delete Code "
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, bIsInsert As Boolean) As Common.DbCommand
        Dim myDbCommand As Common.DbCommand
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sSql As New Text.StringBuilder
        sSql.Append("INSERT INTO [dbo].[PurchaseOrderSundryCost](")
        'Exclude Primary Key Fields
        sSql.Append(DISPLAY_FIELDNAME)
        sSql.Append(", SundryCostTypeId")
        sSql.Append(", Quantity")
        sSql.Append(", PricePerUnit")
        sSql.Append(", GstApplicable")
        sSql.Append(", DeletedDate")
        sSql.Append(", VendorId")
        sSql.Append(", Comment")
        sSql.Append(", InvoiceNum")
        sSql.Append(", InvoiceDate")
        sSql.Append(", Paid")
        sSql.Append(", Reference")
        sSql.Append(", VendorRate")
        sSql.Append(", Exported")
        sSql.Append(") VALUES(")
        sSql.Append(" @PurchaseOrderId")
        sSql.Append(", @SundryCostTypeId")
        sSql.Append(", @Quantity")
        sSql.Append(", @PricePerUnit")
        sSql.Append(", @GstApplicable")
        sSql.Append(", @DeletedDate")
        sSql.Append(", @VendorId")
        sSql.Append(", @Comment")
        sSql.Append(", @InvoiceNum")
        sSql.Append(", @InvoiceDate")
        sSql.Append(", @Paid")
        sSql.Append(", @Reference")
        sSql.Append(", @VendorRate")
        sSql.Append(", @Exported")
        sSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), " &
            "@ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PurchaseOrderSundryCost] WHERE PurchaseOrderSundryCostId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sSql.ToString)
    End Function
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sSql As New Text.StringBuilder
        sSql.Append("UPDATE " & "[dbo].[PurchaseOrderSundryCost]" & " SET ")
        sSql.Append(SaveRecordUpdateSQLGet())
        sSql.Append(" WHERE " & "PurchaseOrderSundryCostId" & " = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PurchaseOrderSundryCost] WHERE PurchaseOrderSundryCostId=@WhereId")
        Dim dbCommand As Common.DbCommand = myDb.GetSqlStringCommand(sSql.ToString)
        myDb.AddInParameter(dbCommand, "WhereId", DbType.Int32, OldId)
        Return dbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, myDbCommand As Common.DbCommand, bIsInsert As Boolean)

        'Non primary key fields
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, PurchaseOrderId)
        myDb.AddInParameter(myDbCommand, "SundryCostTypeId", DbType.Int32, SundryCostTypeId)
        myDb.AddInParameter(myDbCommand, "Quantity", DbType.Decimal, Quantity)
        myDb.AddInParameter(myDbCommand, "PricePerUnit", DbType.Decimal, PricePerUnit)
        myDb.AddInParameter(myDbCommand, "GstApplicable", DbType.Boolean, GstApplicable)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, "VendorId", DbType.Int32, VendorId)
        myDb.AddInParameter(myDbCommand, "Comment", DbType.String, Comment)
        myDb.AddInParameter(myDbCommand, "InvoiceNum", DbType.String, InvoiceNum)
        myDb.AddInParameter(myDbCommand, "InvoiceDate", DbType.DateTime, InvoiceDate)
        myDb.AddInParameter(myDbCommand, "Paid", DbType.Boolean, Paid)
        myDb.AddInParameter(myDbCommand, "Reference", DbType.String, Reference)
        myDb.AddInParameter(myDbCommand, "VendorRate", DbType.Decimal, VendorRate)
        myDb.AddInParameter(myDbCommand, "Exported", DbType.Boolean, Exported)
        ' The cast requires a SqlCommand, so this step works only with the SQL Server client, and
        ' the parameter is declared Binary with size 14. On insert it is output only; on update it
        ' carries the loaded timestamp in and the new one out.
        Dim parmConcurTimeStamp As System.Data.SqlClient.SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            parmConcurTimeStamp.Direction = ParameterDirection.Output
        Else
            parmConcurTimeStamp.Direction = ParameterDirection.InputOutput
            parmConcurTimeStamp.Value = ConcurTimeStamp
        End If
        ' Filled by both batches: the new identity after an insert, the @WhereId value after an
        ' update.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub
#End Region
#Region " ValidateRecord "
    ''' <summary>
    ''' Field checks only, with no database access. Zero counts as unset for PurchaseOrderId,
    ''' SundryCostTypeId and VendorId, and for Quantity unless SkipZeroQuantityValidation is set.
    ''' Every failure is collected rather than stopping at the first, each keyed by its column name
    ''' so a form can attach it to the matching field.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)
        If PurchaseOrderId = 0 Then
            errors.Add(New Core.ValidateRecordResult(DISPLAY_FIELDNAME, "Purchase Order must be specified."))
        End If
        If SundryCostTypeId = 0 Then
            errors.Add(New Core.ValidateRecordResult("SundryCostTypeId", "Operational Cost Type must be specified."))
        End If
        If VendorId = 0 Then
            errors.Add(New Core.ValidateRecordResult("VendorId", "Vendor must be specified."))
        End If
        If Not SkipZeroQuantityValidation AndAlso Quantity = 0 Then
            errors.Add(New Core.ValidateRecordResult("Quantity", "Quantity must be specified."))
        End If

        Return errors
    End Function
    ''' <summary>
    ''' Appends two database checks, run through mDb in mDbTransaction, to the caller's list. The
    ''' duplicate check counts other rows with the same PurchaseOrderId, SundryCostTypeId and
    ''' PricePerUnit. Example: saving order 12, type 3, price 5.50 while row 40 already holds those
    ''' values gives a tally of 1 and the 'Record already exists' error, unless this record is row
    ''' 40 itself.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        If Not (SkipDbUniquesness And IsNew) Then
            Dim filterArgs As New PurchaseOrderSundryCost.FilterArguments
            With filterArgs
                .PurchaseOrderId = PurchaseOrderId
                .SundryCostTypeId = SundryCostTypeId
                .PricePerUnit = PricePerUnit
                ' Excluding this row's own key lets an existing record be saved without clashing
                ' with itself; a new record has ID 0 here, so no stored row is excluded.
                .Id("<>") = CInt(ID)
            End With
            Dim tally As Integer
            Using dbCmd As Common.DbCommand = Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, "SELECT COUNT(" & PrimaryKeyFieldName & ") AS Tally FROM [dbo].[PurchaseOrderSundryCost] ")
                tally = Core.Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, dbCmd, 0)
            End Using
            If tally > 0 Then
                errors.Add(New Core.ValidateRecordResult("PurchaseOrderSundryCostId", "Record already exists. Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If
        End If
        ' The timestamp check runs whether or not the duplicate check was skipped.
        If Not IsTimeStampCurrent() Then
            errors.Add(New Core.ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub
#End Region
    ''' <summary>
    ''' The literal is never empty, so the concurrency branch runs: it filters on OldId and the
    ''' loaded ConcurTimeStamp and lets the base overload decide whether that stored row still
    ''' carries that timestamp.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then
            'No Concurrency Check for Tables that use a primary key field as the Unique DB ID
            Return True
        Else
            Dim filterArgs As New PurchaseOrderSundryCost.FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id = CInt(OldId)
                .ConcurTimeStamp = ConcurTimeStamp
            End With
            Return IsTimeStampCurrent(filterArgs)
        End If
    End Function
#End Region
#Region " Delete Methods "
    ''' <summary>
    ''' Deletes one record by id. Service client types hand the whole delete to DalvaVanProvider.
    ''' Every other client type opens the record, deletes its children, queues stored costs and
    ''' then runs the delete command, in that order.
    ''' </summary>
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        ' Equals compares the boxed type as well as the value, so only an Integer zero is refused
        ' here; other values go on to OpenRecord, which applies CInt.
        If value.Equals(0) Then
            Return New Core.MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & ClassNameAsWords & " & record where PurchaseOrderSundryCostId has not been specified.")
        Else
            Dim actionResult As IMethodResult
            Select Case mSysArgs.ClientType
                Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.ClientService
                    actionResult = New Core.MethodResult
                    If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, actionResult.ErrorMessage) Then
                        If broadCastEvents Then
                            Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                        End If
                        actionResult.Result = IMethodResult.MethodResultStatus.Success
                    Else
                        actionResult.Result = IMethodResult.MethodResultStatus.SaveFailed
                    End If
                    Return actionResult
                Case Else
                    Try
                        ' Opening first loads PurchaseOrderId and DeletedDate into this object,
                        ' which the soft-delete shortcut and the stored-cost queue below both
                        ' read.
                        actionResult = OpenRecord(value)
                        'If the record is already soft deleted and is not being deleted by the ClearData( function, just pass back success.
                        If actionResult.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then Return New Core.MethodResult(IMethodResult.MethodResultStatus.Success)
                        ' A failed open returns its own result; the shortcut above only fires when
                        ' the open succeeded.
                        If actionResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            Return actionResult
                        End If


                        ' True is passed for ignoreWarnings here regardless of this method's own
                        ' argument, which is forwarded only to DeleteChildren and to the provider.
                        actionResult = DeleteRecordOK(value, True)
                        If actionResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            Return actionResult
                        End If


                        ' Children are deleted before this row, and a failure there returns before
                        ' the queue or the delete command runs.
                        actionResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                        If actionResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            Return actionResult
                        End If

                        ' The queue is filled before the delete command, using the PurchaseOrderId
                        ' that OpenRecord loaded.
                        Dim sc As New BusinessObjectHelpers.StoredCostsProcessQueue(mSysArgs, mDbTransaction)
                        sc.QueuePurchaseOrderPalletLines({PurchaseOrderId})

                        Dim filterArgs As New PurchaseOrderSundryCost.FilterArguments
                        With filterArgs
                            .ClearFilterParameters()
                            .Id = CInt(value)
                        End With
                        ' CreateDeleteDbCommand builds the statement from the Id filter; how many
                        ' rows it affects is not checked.
                        Using dbCmd As Common.DbCommand = CreateDeleteDbCommand(filterArgs)
                            Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCmd)
                        End Using
                        RecordIsDeleted = True
                        DeleteRecordAudit()
                        If broadCastEvents Then
                            Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                        End If
                        Return New Core.MethodResult(IMethodResult.MethodResultStatus.Success)
                    Catch ex As Exception
                        ' Other exceptions fall through to a generic result that appends
                        ' ex.Message.
                        If TypeOf ex Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then 'The SqlException for a foreign key violation
                            Return New Core.MethodResult(Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        End If
                        Return New Core.MethodResult("Error Deleting 'Purchase Order Sundry Cost' Record: " & ex.Message, ex)
                    End Try
            End Select
        End If
    End Function
    ''' <summary>
    ''' Service client types ask the provider, which fills the error and warning text. Locally this
    ''' method adds no checks of its own: an error message already present is returned first, then
    ''' ignoreWarnings short-circuits to Success, then a warning message is returned, and otherwise
    ''' the result becomes Success.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
        Dim actionResult As New Core.MethodResult(IMethodResult.MethodResultStatus.Failed)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.ClientService
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, actionResult.ErrorMessage, actionResult.WarningMessage, ignoreWarnings) Then
                    actionResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    actionResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return actionResult
            Case Else
                Dim myClassNameAsWords As String = ClassNameAsWords
                If Len(actionResult.ErrorMessage) > 0 Then
                    Return actionResult
                End If

                If ignoreWarnings Then
                    Return New Core.MethodResult(IMethodResult.MethodResultStatus.Success)
                End If

                If Len(actionResult.WarningMessage) > 0 Then
                    Return actionResult
                End If

                actionResult.Result = IMethodResult.MethodResultStatus.Success
                Return actionResult
        End Select
    End Function

    ''' <summary>
    ''' Delegates to the base helper, passing a new instance built from mSysArgs alone, without this
    ''' object's mDbTransaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult

        Return DeleteRecordsByIds(New PurchaseOrderSundryCost(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

    End Function

    ''' <summary>
    ''' Uses a filter holding only what the FilterArguments constructor adds, and deletes without
    ''' broadcasting and without ignoring warnings.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New PurchaseOrderSundryCost.FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function
    ''' <summary>
    ''' Starts from ClearFilterParameters only when EnforceDelete is set; otherwise the filter keeps
    ''' whatever the constructor added, including the default DeletedDate parameter.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As PurchaseOrderSundryCost.FilterArguments
        Dim filterArgs As New PurchaseOrderSundryCost.FilterArguments
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function
    ''' <summary>
    ''' The three DeleteRecordsBy methods share GetDeleteFilterArguments, so EnforceDelete at call
    ''' time decides which filter they start from before adding their single field.
    ''' </summary>
    Public Function DeleteRecordsByPurchaseOrderId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs = GetDeleteFilterArguments()
        filterArgs.PurchaseOrderId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function
    Public Function DeleteRecordsBySundryCostTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs = GetDeleteFilterArguments()
        filterArgs.SundryCostTypeId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function
    Public Function DeleteRecordsByVendorId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs = GetDeleteFilterArguments()
        filterArgs.VendorId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function
    ''' <summary>
    ''' Works on a separate instance opened by value, so this object's own row is left untouched; a
    ''' failed open throws InvalidOperationException with the open's error text.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(value As Object)
        If "DeletedDate".Length = 0 Then Return
        Dim sundryCost As New PurchaseOrderSundryCost(mSysArgs, mDbTransaction)
        Dim actionResult As IMethodResult = sundryCost.OpenRecord(value)
        If actionResult.Result <> IMethodResult.MethodResultStatus.Success Then Throw New InvalidOperationException(actionResult.ErrorMessage)
        'GoTo just before the record was deleted so any other records that were deleted in the parent delete process are not restored
        Dim originalDeletedDate As DateTime = sundryCost.DeletedDate.AddMinutes(-1)
        ' Example: a record deleted at 10:30:00 gives 10:29:00 as the cut-off passed to
        ' ReActivateChildRecords. Setting EmptyDateValue through the property also clears the
        ' copy's RecordIsDeleted before it is saved.
        sundryCost.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
        actionResult = sundryCost.SaveRecord()
        ' The save must succeed before children are touched; a failure throws and leaves every
        ' child deleted.
        If actionResult.Result <> IMethodResult.MethodResultStatus.Success Then Throw New InvalidOperationException(actionResult.ErrorMessage)
        ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    ''' <summary>
    ''' Lists the children of value with originalDeletedDate as the date argument and calls each
    ''' one's ReActivateRecord with its own ID; an exception from any child ends the loop, so later
    ''' children stay as they were.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As DateTime)
        Dim sundryCostProduct As New PurchaseOrderSundryCostProduct(mSysArgs, mDbTransaction)
        Dim existingCosts As List(Of PurchaseOrderSundryCostProduct) = sundryCostProduct.ListAsPurchaseOrderSundryCostProductsByPurchaseOrderSundryCostId(CInt(value), originalDeletedDate)
        For Each existingCost As PurchaseOrderSundryCostProduct In existingCosts
            existingCost.ReActivateRecord(existingCost.ID)
        Next

    End Sub
#End Region
#Region " List "

    ''' <summary>
    ''' Selects every column in FieldNames order and wraps each row in its own
    ''' PurchaseOrderSundryCost opened from that row, all sharing mSysArgs and mDbTransaction. No
    ''' ORDER BY is passed, so row order is whatever the database returns.
    ''' </summary>
    Public Function ListByFilterArguments(filterArgs As IFilterArguments) As List(Of PurchaseOrderSundryCost)
        Dim sundryCosts As New List(Of PurchaseOrderSundryCost)
        Dim selectSql As String = "SELECT " &
            " PurchaseOrderSundryCostId" &
            ", PurchaseOrderId" &
            ", SundryCostTypeId" &
            ", Quantity" &
            ", PricePerUnit" &
            ", GstApplicable" &
            ", DeletedDate" &
            ", CreatedDateTime" &
            ", ConcurTimeStamp" &
            ", VendorId" &
            ", Comment" &
            ", InvoiceNum" &
            ", InvoiceDate" &
            ", Paid" &
            ", Reference" &
            ", VendorRate" &
            ", Exported" &
            " FROM [dbo].[PurchaseOrderSundryCost]"
        Dim orderBySql As String = String.Empty
        Dim dt As DataTable
        Using dbCmd As Common.DbCommand = Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, orderBySql)
            dt = Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
        End Using
        Dim sundryCost As PurchaseOrderSundryCost
        For Each dr As DataRow In dt.Rows

            sundryCost = New PurchaseOrderSundryCost(mSysArgs, mDbTransaction)
            sundryCost.OpenRecordByDataRow(dr)
            sundryCosts.Add(sundryCost)
        Next
        Return sundryCosts
    End Function

    ''' <summary>
    ''' Uses a new FilterArguments, so the result is every row the constructor's default DeletedDate
    ''' parameter lets through.
    ''' </summary>
    Public Overloads Function PurchaseOrderSundryCosts() As IQueryable(Of PurchaseOrderSundryCost)
        Return PurchaseOrderSundryCosts(New PurchaseOrderSundryCost.FilterArguments)
    End Function

    ''' <summary>
    ''' Loads all matching rows into memory first and wraps the array with AsQueryable, so any
    ''' further LINQ operators run over objects in memory, not as SQL.
    ''' </summary>
    Private Overloads Function PurchaseOrderSundryCosts(filterArgs As IFilterArguments) As IQueryable(Of PurchaseOrderSundryCost)
        Dim sundryCosts As New List(Of PurchaseOrderSundryCost)
        Dim selectSql As String = "SELECT " &
            " PurchaseOrderSundryCostId" &
            ", PurchaseOrderId" &
            ", SundryCostTypeId" &
            ", Quantity" &
            ", PricePerUnit" &
            ", GstApplicable" &
            ", DeletedDate" &
            ", CreatedDateTime" &
            ", ConcurTimeStamp" &
            ", VendorId" &
            ", Comment" &
            ", InvoiceNum" &
            ", InvoiceDate" &
            ", Paid" &
            ", Reference" &
            ", VendorRate" &
            ", Exported" &
            " FROM [dbo].[PurchaseOrderSundryCost]"
        Dim orderBySql As String = String.Empty
        Dim dt As DataTable
        Using dbCmd As Common.DbCommand = Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, orderBySql)
            dt = Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
        End Using
        Dim sundryCost As PurchaseOrderSundryCost
        For Each dr As DataRow In dt.Rows

            sundryCost = New PurchaseOrderSundryCost(mSysArgs, mDbTransaction)
            sundryCost.OpenRecordByDataRow(dr)
            sundryCosts.Add(sundryCost)
        Next
        Return sundryCosts.ToArray.AsQueryable
    End Function
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New PurchaseOrderSundryCost.FilterArguments)
    End Function

    'filterArgs.StringArg(Modifiers.StringSearch) = string to search for.
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable

        ' Service client types get the provider's table. Locally only a Nothing
        ' OptionalStringArgument is supported; anything else throws NotImplementedException before
        ' any query runs.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.ClientService
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Dim selectSql, fromSql, orderBySql, whereSql As String

                Select Case filterArgs.OptionalStringArgument
                    Case Is = Nothing

                        selectSql = LIST_SQL
                        fromSql = LIST_SQL_ORDER_BY
                        orderBySql = ""
                    Case Else
                        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
                End Select
                ' The WHERE text is built from the filter and passed to CreateCommand alongside
                ' the filter itself.
                whereSql = Core.Data.CreateWhereFromArrayList(filterArgs)
                Dim dt As DataTable
                Using dbCmd As Common.DbCommand = Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, whereSql, fromSql, orderBySql)
                    dt = Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
                End Using
                Return dt
        End Select

    End Function
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New PurchaseOrderSundryCost.FilterArguments)
    End Function
    ''' <summary>
    ''' The SELECT text already holds the FROM and the LEFT OUTER JOIN, so fromSql ends up carrying
    ''' only the ORDER BY. The left join keeps a cost row whose purchase order is missing, with a
    ''' null [Purchase Order] value.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim selectSql As String
        Dim fromSql As String
        Dim orderBySql As String
        Dim whereSql As String
        Select Case filterArgs.OptionalStringArgument
            Case Is = Nothing
                orderBySql = ""
                fromSql = ""
                selectSql = "SELECT " & _
                " [dbo].[PurchaseOrderSundryCost].PurchaseOrderSundryCostId As [ID]" & _
                ", [dbo].[PurchaseOrder].PurchaseOrderNumber AS [Purchase Order]" & _
                " FROM " & TABLE_NAME & _
                "  LEFT OUTER JOIN [dbo].[PurchaseOrder] ON [dbo].[PurchaseOrderSundryCost].PurchaseOrderId = [dbo].[PurchaseOrder].PurchaseOrderId"
                fromSql = " ORDER BY dbo.PurchaseOrder.PurchaseOrderNumber ASC"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        whereSql = Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, selectSql, whereSql, fromSql, orderBySql)
    End Function

    ''' <summary>
    ''' Checks uniqueness within datTable using the same three fields as the database check, after
    ''' GetMappedFieldNames converts them to the names that table uses.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        Dim fieldNames() As String = {
            DISPLAY_FIELDNAME,
            "SundryCostTypeId",
            "PricePerUnit"
        }
        fieldNames = GetMappedFieldNames(fieldNames)
        Return Core.Data.IsRecordUniqueInDataTable(datTable, row, fieldNames)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim sOrderBySql As String = String.Empty

        Return FetchList(filterArgs, sOrderBySql)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object

        ' A Nothing filter is replaced by a new FilterArguments, so the constructor's default
        ' DeletedDate parameter still applies.
        If filterArgs Is Nothing Then filterArgs = New PurchaseOrderSundryCost.FilterArguments
        Dim selectSql As String
        Dim fromSql As String
        Dim whereSql As String
        Select Case filterArgs.OptionalStringArgument
            Case Is = Nothing
                fromSql = ""
                ' All joins are INNER, so a cost whose purchase order, cost type, charge method or
                ' vendor row is missing is left out of this list, unlike FetchListForComboControl.
                ' Total is computed in SQL as Quantity times PricePerUnit cast to decimal(18, 6).
                selectSql = "SELECT " & _
                            "PurchaseOrderSundryCost.PurchaseOrderSundryCostId AS ID, " &
                            "PurchaseOrder.PurchaseOrderId, " &
                            "PurchaseOrder.PurchaseOrderNumber AS [Purchase Order], " &
                            "SundryCostType.SundryCostTypeId, " &
                            "SundryCostType.SundryCostTypeCode + ' - ' + SundryCostType.SundryCostTypeDescription AS [Operational Cost Type], " &
                            "ChargeMethod.ChargeMethodDescription AS [Charge Method], " &
                            "PurchaseOrderSundryCost.Quantity, " &
                            "PurchaseOrderSundryCost.PricePerUnit AS [Price Per Unit], " &
                            "PurchaseOrderSundryCost.GstApplicable AS [Gst Applicable], " &
                            "CAST(PurchaseOrderSundryCost.Quantity * PurchaseOrderSundryCost.PricePerUnit AS Decimal(18, 6)) AS Total, " &
                            "PurchaseOrderSundryCost.DeletedDate AS [Deleted Date], " &
                            "PurchaseOrderSundryCost.ConcurTimeStamp AS [Concur Time Stamp], " &
                            "[dbo].[Vendor].VendorId, " &
                            "[dbo].[Vendor].VendorCode AS [Vendor], " &
                            "[dbo].[PurchaseOrderSundryCost].InvoiceNum AS [Vendor Invoice Number], " &
                            "[dbo].[PurchaseOrderSundryCost].InvoiceDate AS [Vendor Due Date], " &
                            "[dbo].[PurchaseOrderSundryCost].VendorRate AS [Vendor Rate], " &
                            "[dbo].[PurchaseOrderSundryCost].Comment AS [Comment], " &
                            "[dbo].[PurchaseOrderSundryCost].Paid AS [Paid], " &
                            "[dbo].[PurchaseOrderSundryCost].Reference AS [Reference], " &
                            "[dbo].[PurchaseOrderSundryCost].Exported AS [Exported], " &
                            "[dbo].[SundryCostType].AllowManualQuantity" &
                            " FROM PurchaseOrderSundryCost" &
                            " INNER JOIN PurchaseOrder ON PurchaseOrderSundryCost.PurchaseOrderId = PurchaseOrder.PurchaseOrderId" &
                            " INNER JOIN SundryCostType ON PurchaseOrderSundryCost.SundryCostTypeId = SundryCostType.SundryCostTypeId" &
                            " INNER JOIN ChargeMethod ON SundryCostType.ChargeMethodId = ChargeMethod.ChargeMethodID" &
                            " INNER JOIN dbo.[Vendor] ON [dbo].[PurchaseOrderSundryCost].[VendorId] = dbo.[Vendor].[VendorId]"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        whereSql = Core.Data.CreateWhereFromArrayList(filterArgs)
        Dim dtResults As DataTable = CType(FetchList(filterArgs, selectSql, whereSql, orderBySql, fromSql), DataTable)

        ' Rows with a null charge method keep the SQL Total, and 'Per Kg Received' keeps it too
        ' because its Case has no statements.
        For Each dr As DataRow In dtResults.Rows
            If IsDBNull(dr.Item("Charge Method")) Then
            Else
                Dim chargeMethod As String = CStr(dr.Item("Charge Method"))
                Select Case chargeMethod
                    Case Is = "Percentage of Purchase"
                        ' For a percentage charge the price is read as a percentage of the
                        ' quantity: Quantity 2000 at PricePerUnit 2.5 gives 2000 * 0.025 = 50,
                        ' stored into Total as the formatted text 50.0000.
                        dr.Item("Total") = Format(CType(dr.Item("Quantity"), Decimal) * (CType(dr.Item("Price Per Unit"), Decimal) / 100), "0.0000")
                    Case Is = "Per Kg Received"
                End Select

            End If
        Next

        Return dtResults
    End Function
    ''' <summary>
    ''' Locally no fetch names are defined, so every call throws NotImplementedException naming
    ''' fetchName and the runtime type.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.ClientService
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select

        End Select

    End Function
    ''' <summary>
    ''' Locally every methodName is unsupported: errmsg names it and False is returned without an
    ''' exception.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.ClientService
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
    ''' Same shape as the string overload: locally every fetchName fails with a message and False.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.ClientService
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else

                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function
    Public Function ListAsPurchaseOrderSundryCosts() As List(Of PurchaseOrderSundryCost)
        ' Passes Nothing as the filter, unlike PurchaseOrderSundryCosts(), which passes a new
        ' FilterArguments with its default DeletedDate parameter.
        Return ListAsPurchaseOrderSundryCosts(Nothing)
    End Function

    Private Function ListAsPurchaseOrderSundryCosts(filterArgs As IFilterArguments) As List(Of PurchaseOrderSundryCost)

        Dim sundryCosts As New List(Of PurchaseOrderSundryCost)
        Dim selectSql As String = "SELECT " &
            " PurchaseOrderSundryCostId" &
            ", PurchaseOrderId" &
            ", SundryCostTypeId" &
            ", Quantity" &
            ", PricePerUnit" &
            ", GstApplicable" &
            ", DeletedDate" &
            ", CreatedDateTime" &
            ", ConcurTimeStamp" &
            ", VendorId" &
            ", Comment" &
            ", InvoiceNum" &
            ", InvoiceDate" &
            ", Paid" &
            ", Reference" &
            ", VendorRate" &
            ", Exported" &
            " FROM [dbo].[PurchaseOrderSundryCost]"
        Dim orderBySql As String = String.Empty
        Dim dt As DataTable
        Using dbCmd As Common.DbCommand = Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, orderBySql)
            dt = Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
        End Using
        Dim sundryCost As PurchaseOrderSundryCost
        For Each dr As DataRow In dt.Rows

            sundryCost = New PurchaseOrderSundryCost(mSysArgs, mDbTransaction)
            sundryCost.OpenRecordByDataRow(dr)
            sundryCosts.Add(sundryCost)
        Next
        Return sundryCosts
    End Function

    ''' <summary>
    ''' The base FetchListWithProperties chooses the columns from propertyList; each returned row is
    ''' opened into its own instance through OpenRecordByDataRow.
    ''' </summary>
    Public Function ListAsPurchaseOrderSundryCostsWithProperties(filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of PurchaseOrderSundryCost)
        Dim sundryCosts As New List(Of PurchaseOrderSundryCost)
        Dim dt As DataTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)
        For Each dr As DataRow In dt.Rows
            Dim sundryCost As New PurchaseOrderSundryCost(mSysArgs, mDbTransaction)
            sundryCost.OpenRecordByDataRow(dr)
            sundryCosts.Add(sundryCost)
        Next
        Return sundryCosts
    End Function

#Region "ListPurchaseOrderSundryCost Overloads"
    ''' <summary>
    ''' Each By... helper below adds one field condition plus DeletedDate &gt;= the given date and
    ''' hands the filter to one of four list shapes: IQueryable, DataTable, List or combo DataTable.
    ''' Example: PurchaseOrderId 12 with cut-off C returns that order's rows whose DeletedDate is C
    ''' or later.
    ''' </summary>
    Public Function PurchaseOrderSundryCostsByPurchaseOrderId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of PurchaseOrderSundryCost) 'Integer or String
        Dim filterArgs As New PurchaseOrderSundryCost.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PurchaseOrderId = value
        Return PurchaseOrderSundryCosts(filterArgs)

    End Function

    Public Function ListAsDataTableByPurchaseOrderId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New PurchaseOrderSundryCost.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PurchaseOrderId = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsPurchaseOrderSundryCostsByPurchaseOrderId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of PurchaseOrderSundryCost)
        Dim filterArgs As New PurchaseOrderSundryCost.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PurchaseOrderId = value
        Return ListAsPurchaseOrderSundryCosts(filterArgs)
    End Function
    Public Function FetchListForComboControlByPurchaseOrderId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New PurchaseOrderSundryCost.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PurchaseOrderId = value
        Return FetchListForComboControl(filterArgs)
    End Function
    Public Function PurchaseOrderSundryCostsBySundryCostTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of PurchaseOrderSundryCost) 'Integer or String
        Dim filterArgs As New PurchaseOrderSundryCost.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SundryCostTypeId = value
        Return PurchaseOrderSundryCosts(filterArgs)

    End Function

    Public Function ListAsDataTableBySundryCostTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New PurchaseOrderSundryCost.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SundryCostTypeId = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsPurchaseOrderSundryCostsBySundryCostTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of PurchaseOrderSundryCost)
        Dim filterArgs As New PurchaseOrderSundryCost.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SundryCostTypeId = value
        Return ListAsPurchaseOrderSundryCosts(filterArgs)
    End Function
    Public Function FetchListForComboControlBySundryCostTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New PurchaseOrderSundryCost.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SundryCostTypeId = value
        Return FetchListForComboControl(filterArgs)
    End Function
    ''' <summary>
    ''' The DeletedDate-only variants apply just the &gt;= cut-off with no field condition.
    ''' </summary>
    Public Function PurchaseOrderSundryCostsByDeletedDate(ByVal value As DateTime) As IQueryable(Of PurchaseOrderSundryCost) 'Integer or String
        Dim filterArgs As New PurchaseOrderSundryCost.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return PurchaseOrderSundryCosts(filterArgs)

    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New PurchaseOrderSundryCost.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsPurchaseOrderSundryCostsByDeletedDate(ByVal value As DateTime) As List(Of PurchaseOrderSundryCost)
        Dim filterArgs As New PurchaseOrderSundryCost.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsPurchaseOrderSundryCosts(filterArgs)
    End Function
    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New PurchaseOrderSundryCost.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function
    Public Function PurchaseOrderSundryCostsByVendorId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of PurchaseOrderSundryCost) 'Integer or String
        Dim filterArgs As New PurchaseOrderSundryCost.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.VendorId = value
        Return PurchaseOrderSundryCosts(filterArgs)

    End Function

    Public Function ListAsDataTableByVendorId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New PurchaseOrderSundryCost.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.VendorId = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsPurchaseOrderSundryCostsByVendorId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of PurchaseOrderSundryCost)
        Dim filterArgs As New PurchaseOrderSundryCost.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.VendorId = value
        Return ListAsPurchaseOrderSundryCosts(filterArgs)
    End Function
    Public Function FetchListForComboControlByVendorId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New PurchaseOrderSundryCost.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.VendorId = value
        Return FetchListForComboControl(filterArgs)
    End Function
#End Region
#End Region
#Region " RecordCount "
#Region "RecordCount Overloads"
    ''' <summary>
    ''' Counts through the base RecordCount with the same field condition and DeletedDate &gt;=
    ''' cut-off that the matching list helpers use.
    ''' </summary>
    Public Function RecordCountByPurchaseOrderId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As New PurchaseOrderSundryCost.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PurchaseOrderId = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountBySundryCostTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As New PurchaseOrderSundryCost.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SundryCostTypeId = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
        Dim filterArgs As New PurchaseOrderSundryCost.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByVendorId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As New PurchaseOrderSundryCost.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.VendorId = value
        Return RecordCount(filterArgs)
    End Function
#End Region
#End Region
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub
    Public Sub New(ByVal transaction As Common.DbTransaction)
        MyBase.New(transaction)
    End Sub
    Public Sub New(ByVal sysArgs As ISystemArguments, transaction As Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub
    ''' <summary>
    ''' After the base set-up, ClassNameAsWords supplies the class name in messages such as the
    ''' unable-to-delete and unable-to-open errors, and UsesDeletedDate is turned on.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, transaction As Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub
    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function
    ''' <summary>
    ''' Reading converts the current row to a dictionary; writing copies a dictionary into the row,
    ''' first creating one through NewData when there is none.
    ''' </summary>
    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            Return Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then NewData()
            Core.Data.RecordDataToDataRow(value, mDataRow)
            ' OldId is taken after the copy so a following UPDATE targets the loaded key; a key of
            ' 0 marks the data as new, and any DeletedDate other than EmptyDateValue marks it
            ' deleted.
            OldId = ID
            mbIsNew = (CInt(mDataRow("PurchaseOrderSundryCostId")) = 0)
            RecordIsDeleted = (DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)
        End Set
    End Property
    ''' <summary>
    ''' Defines the row's columns and defaults: 0 for the key and PurchaseOrderId but -1 for
    ''' SundryCostTypeId and VendorId, zero amounts, False flags, empty strings and EmptyDateValue
    ''' for DeletedDate and InvoiceDate. CreatedDateTime has no default and stays DBNull until set.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            Dim col As DataColumn
            col = New DataColumn("PurchaseOrderSundryCostId", GetType(Integer))
            col.DefaultValue = 0
            .Columns.Add(col)
            col = New DataColumn(DISPLAY_FIELDNAME, GetType(Integer))
            col.DefaultValue = 0
            .Columns.Add(col)
            col = New DataColumn("SundryCostTypeId", GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)
            col = New DataColumn("Quantity", GetType(Decimal))
            col.DefaultValue = 0
            .Columns.Add(col)
            col = New DataColumn("PricePerUnit", GetType(Decimal))
            col.DefaultValue = 0
            .Columns.Add(col)
            col = New DataColumn("GstApplicable", GetType(Boolean))
            col.DefaultValue = False
            .Columns.Add(col)
            col = New DataColumn("DeletedDate", GetType(DateTime))
            col.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(col)
            col = New DataColumn("CreatedDateTime", GetType(DateTime))
            .Columns.Add(col)
            col = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            col.DefaultValue = Nothing
            .Columns.Add(col)
            col = New DataColumn("VendorId", GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)
            col = New DataColumn("Comment", GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)
            col = New DataColumn("InvoiceNum", GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)
            col = New DataColumn("InvoiceDate", GetType(DateTime))
            col.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(col)
            col = New DataColumn("Paid", GetType(Boolean))
            col.DefaultValue = False
            .Columns.Add(col)
            col = New DataColumn("Reference", GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)
            col = New DataColumn("VendorRate", GetType(Decimal))
            col.DefaultValue = 0
            .Columns.Add(col)
            col = New DataColumn("Exported", GetType(Boolean))
            col.DefaultValue = False
            .Columns.Add(col)
        End With
    End Sub

    ''' <summary>
    ''' Reads and writes PurchaseOrderId, the parent key this class reports through
    ''' ICharacteristicParent.
    ''' </summary>
    Public Property ParentId As Integer
        Get
            Return PurchaseOrderId
        End Get
        Set(value As Integer)
            PurchaseOrderId = value
        End Set
    End Property

    Public Function FetchParentIds(costIds As IEnumerable(Of Integer)) As ReturnValue(Of IEnumerable(Of Integer)) Implements ICharacteristicParent.FetchParentIds
        Try
            Dim idsToReturn As IEnumerable(Of Integer)
            Dim dt As New DataTable
            ' Ids are queried in batches of 1000 and the results merged into one table; example:
            ' 2,500 ids make three queries of 1000, 1000 and 500. An empty input runs no query and
            ' yields an empty result.
            For Each batchOfCostIds As IEnumerable(Of Integer) In costIds.InBatches(1000)
                Dim filters As New PurchaseOrderSundryCost.FilterArguments
                filters.Ids = batchOfCostIds.ToList
                dt.Merge(CType(MyBase.FetchListWithProperties(filters, {DISPLAY_FIELDNAME}), DataTable))
            Next
            ' Distinct collapses costs that share a purchase order: ids 7 and 8 both on order 12
            ' yield 12 once. The query is deferred and runs when the caller enumerates the result.
            idsToReturn = From dr As DataRow In dt
                          Select dr.NzInt(DISPLAY_FIELDNAME) Distinct

            Return New ReturnValue(Of IEnumerable(Of Integer))(idsToReturn)
        Catch ex As Exception
            ' An exception becomes a ReturnValue carrying a failed MethodResult instead of
            ' propagating.
            Return New ReturnValue(Of IEnumerable(Of Integer))(New Core.MethodResult(ex))
        End Try
    End Function
    ''' <summary>
    ''' Reading it goes through the PurchaseOrder and SundryCostType properties, so it can open both
    ''' records and throws ApplicationException when either open fails. The text is the purchase
    ''' order number, a comma and a space, then the cost type's description.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim sb As New Text.StringBuilder()
            sb.Append(PurchaseOrder.PurchaseOrderNumber.ToString())
            sb.Append(", ")
            sb.Append(SundryCostType.SundryCostTypeDescription)
            Return sb.ToString()
        End Get
    End Property

    ''' <summary>
    ''' The child object has EnforceDelete set before deleting every PurchaseOrderSundryCostProduct
    ''' row of value; a failed result is passed back, and an exception is turned into an error
    ''' result rather than thrown.
    ''' </summary>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Try
            Dim sundryCostProducts As New PurchaseOrderSundryCostProduct(mSysArgs, mDbTransaction) With {.EnforceDelete = True}
            Dim actionResult As IMethodResult = sundryCostProducts.DeleteRecordsByPurchaseOrderSundryCostId(CInt(value), broadCastEvents, ignoreWarnings)
            If actionResult.Result <> IMethodResult.MethodResultStatus.Success Then Return actionResult
            Return New Core.MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New Core.MethodResult("Error deleting child records for Purchase Order Sundry Cost", ex)
        End Try

    End Function

    ''' <summary>
    ''' The OpenRecord result is checked, so callers get the instance only when the open
    ''' succeeded; otherwise an ApplicationException is thrown.
    ''' </summary>
    Public Function GetBusinessObject(objectId As Integer) As Core.BaseBusinessClass Implements ICharacteristicParent.GetBusinessObject
        ' Uses a separate instance, so this object's own row and state are left as they were.
        Dim businessObject As New PurchaseOrderSundryCost(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = businessObject.OpenRecord(objectId)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException("Unable to open " & businessObject.ClassNameAsWords & " record. " & result.ErrorMessage)
        Return businessObject
    End Function

    Public ReadOnly Property IdFieldName As String Implements ICharacteristicParent.IdFieldName
        Get
            Return "PurchaseOrderSundryCostId"
        End Get
    End Property

    Public Function GetCharacteristics(value As Integer, deleted As DateTime) As IEnumerable(Of ICharacteristicValue) Implements ICharacteristicParent.GetCharacteristics
        Dim filterArgs As New OperationalCostCharacteristic.FilterArguments
        With filterArgs
            ' CharacteristicParentIndex.PurchaseOrder is paired with value as UniqueParentId, and
            ' only characteristics whose DeletedDate is after deleted are returned, each loaded
            ' with the four named properties.
            .CharacteristicParentId = CharacteristicParent.CharacteristicParentIndex.PurchaseOrder
            .UniqueParentId = value
            .DeletedDate(">") = deleted
        End With
        Return (New OperationalCostCharacteristic(mSysArgs, mDbTransaction)).ListAsOperationalCostCharacteristicsWithProperties(filterArgs, {"CharacteristicValue", "CharacteristicTypeId", "FromDate", "ToDate"})
    End Function

    Public Function ListAsDataTableById(objectId As Integer) As DataTable Implements ICharacteristicParent.ListAsDataTableById
        Dim filterArgs As New PurchaseOrderSundryCost.FilterArguments
        ' A positive id selects that row; zero or a negative id lists every row whose key is not
        ' -1, still subject to the constructor's default DeletedDate parameter.
        If objectId > 0 Then
            filterArgs.Id = objectId
        Else
            filterArgs.Id("<>") = -1
        End If

        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Treats the parent as the purchase order and adds no DeletedDate cut-off beyond the
    ''' constructor default.
    ''' </summary>
    Public Function ListAsDataTableByParentId(parentId As Integer) As DataTable Implements ICharacteristicParent.ListAsDataTableByParentId
        Dim filter As New PurchaseOrderSundryCost.FilterArguments
        filter.PurchaseOrderId = parentId
        Return ListAsDataTable(filter)
    End Function

#Region " FilterArguments Class "
    ''' <summary>
    ''' Each property stores a condition against a TABLE_NAME column, using = unless another
    ''' operator is given, for example Id("&lt;&gt;") = 5, and each getter returns the stored value
    ''' or the default shown. The constructor adds the default DeletedDate parameter, so every new
    ''' instance starts with it.
    ''' </summary>
    Public Class FilterArguments
        Inherits Core.BaseFilterArguments
        Public Sub New()
            MyBase.New()
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub

        Public Property SundryCostTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Get
                Return GetFilterValue(TABLE_NAME, "SundryCostTypeIds", New List(Of Integer))
            End Get
            Set(value As List(Of Integer))
                ' The list is stored against the SundryCostTypeId column but with
                ' SundryCostTypeIds passed as the extra arguments, the key the getter reads back.
                SetFilter(TABLE_NAME, "SundryCostTypeId", DbType.Int32, value, arithOperator, "SundryCostTypeIds", "SundryCostTypeIds")
            End Set
        End Property

        ''' <summary>
        ''' Ids and Id store under the same PurchaseOrderSundryCostId key; FetchParentIds fills this
        ''' with one batch at a time.
        ''' </summary>
        Public Property Ids(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Get
                Return GetFilterValue(TABLE_NAME, "PurchaseOrderSundryCostId", New List(Of Integer))
            End Get
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "PurchaseOrderSundryCostId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PurchaseOrderIds(Optional arithOperator As String = "=") As List(Of Integer)
            Get
                Return GetFilterValue(TABLE_NAME, DISPLAY_FIELDNAME, New List(Of Integer))
            End Get
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "PurchaseOrderSundryCostId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "PurchaseOrderSundryCostId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property PurchaseOrderId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, DISPLAY_FIELDNAME, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property SundryCostTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "SundryCostTypeId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "SundryCostTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(TABLE_NAME, "Quantity", CType(0, Decimal))
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "Quantity", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Property PricePerUnit(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(TABLE_NAME, "PricePerUnit", CType(0, Decimal))
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "PricePerUnit", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Property GstApplicable(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(TABLE_NAME, "GstApplicable", False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, "GstApplicable", DbType.Boolean, value, arithOperator)
            End Set
        End Property
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                ' The default here, a time-only literal, is DateTime.MinValue. The By... helpers
                ' in the outer class set this with >= as their cut-off.
                Return GetFilterValue(TABLE_NAME, "DeletedDate", #12:00:00 AM#)
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from-to condition on DeletedDate through SetDateRange; InvoiceDate and
        ''' CreatedDateTime have matching range setters.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(TABLE_NAME, "CreatedDateTime", #12:00:00 AM#)
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(TABLE_NAME, "ConcurTimeStamp", CType(Nothing, Byte()))
            End Get
            Set(value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property
        Public Property VendorId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "VendorId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "VendorId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property Comment(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "Comment", "")
            End Get
            Set(value As String)
                ' Comment, InvoiceNum and Reference filter as AnsiString, while the save command
                ' sends them as DbType.String.
                SetFilter(TABLE_NAME, "Comment", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property InvoiceNum(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "InvoiceNum", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "InvoiceNum", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property InvoiceDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(TABLE_NAME, "InvoiceDate", #12:00:00 AM#)
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, "InvoiceDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub InvoiceDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "InvoiceDate", fromDate, toDate)
        End Sub

        Public Property [Paid](Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(TABLE_NAME, "Paid", False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, "Paid", DbType.Boolean, value, arithOperator)
            End Set
        End Property
        Public Property Reference(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "Reference", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "Reference", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property VendorRate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(TABLE_NAME, "VendorRate", CType(0, Decimal))
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "VendorRate", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Property Exported(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(TABLE_NAME, "Exported", False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, "Exported", DbType.Boolean, value, arithOperator)
            End Set
        End Property
    End Class
#End Region
#Region " FieldNames "
    Public Class FieldNames
        'This class allows field names to be used as strings and also for Intellisense to be used.
        Public Const Id As String = "PurchaseOrderSundryCostId"
        Public Const PurchaseOrderSundryCostId As String = "PurchaseOrderSundryCostId"
        Public Const PurchaseOrderId As String = "PurchaseOrderId"
        Public Const SundryCostTypeId As String = "SundryCostTypeId"
        Public Const Quantity As String = "Quantity"
        Public Const PricePerUnit As String = "PricePerUnit"
        Public Const GstApplicable As String = "GstApplicable"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const VendorId As String = "VendorId"
        Public Const Comment As String = "Comment"
        Public Const InvoiceNum As String = "InvoiceNum"
        Public Const InvoiceDate As String = "InvoiceDate"
        Public Const Paid As String = "Paid"
        Public Const Reference As String = "Reference"
        Public Const VendorRate As String = "VendorRate"
        Public Const Exported As String = "Exported"
        ''' <summary>
        ''' Lists the same columns in the same order as ToArray and the SELECTs in the list methods;
        ''' GetOpenRecordSelect returns it.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT " &
             " PurchaseOrderSundryCostId" &
            ", PurchaseOrderId" &
            ", SundryCostTypeId" &
            ", Quantity" &
            ", PricePerUnit" &
            ", GstApplicable" &
            ", DeletedDate" &
            ", CreatedDateTime" &
            ", ConcurTimeStamp" &
            ", VendorId" &
            ", Comment" &
            ", InvoiceNum" &
            ", InvoiceDate" &
            ", Paid" &
            ", Reference" &
            ", VendorRate" &
            ", Exported" &
            " FROM " & TABLE_NAME
        ''' <summary>
        ''' The order matches OpenRecordSelect; GetFieldNames and InitDataRow use this array, and it
        ''' includes CreatedDateTime and ConcurTimeStamp even though the INSERT does not send them.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Dim allFields() As String = {"PurchaseOrderSundryCostId",
                PurchaseOrderId,
                SundryCostTypeId,
                Quantity,
                PricePerUnit,
                GstApplicable,
                DeletedDate,
                CreatedDateTime,
                ConcurTimeStamp,
                VendorId,
                Comment,
                InvoiceNum,
                InvoiceDate,
                Paid,
                Reference,
                VendorRate,
                Exported}
            Return allFields
        End Function
    End Class
#End Region

End Class 'End of Class
