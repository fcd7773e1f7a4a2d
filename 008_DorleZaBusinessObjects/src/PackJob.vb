Imports System.Linq
Imports Torvovia.Core
Imports DorleZa.Models
Imports Torvovia.Interfaces
Imports System.Data.SqlClient
Imports Microsoft.Practices
Imports System.Text
Imports System.Xml.Serialization
Imports System.Runtime.Serialization
Imports System.Reflection
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports DorleZa.Interfaces

<DataContract>
Partial Public Class PackJob
Inherits BaseBusinessClass

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Shared, so it can map members without an instance, for example while a filter expression is
    ''' being translated.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
        ' Matching on m.Name is case sensitive. Only these names can be used in filter
        ' expressions, and any other property throws NotSupportedException. A new mapped column
        ' needs a case here. Most names match their column, but ID maps to PackJobID and IcaNumber
        ' maps to ICANumber.
        Select Case m.Name

            Case "ID" : Return "PackJobID"
            Case "PackrunId" : Return "PackrunID"
            Case "ProductId" : Return "ProductID"
            Case "OrderLineId" : Return "OrderLineID"

            Case "PackedOnDate" : Return "PackedOnDate"
            Case "BestBeforeDate" : Return "BestBeforeDate"

            Case "TargetCrates" : Return "TargetCrates"

            Case "DeletedDate" : Return "DeletedDate"
            Case "CreatedDateTime" : Return "CreatedDateTime"
            Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
            Case "SortOrder" : Return "SortOrder"
            Case "LabelTypeId" : Return "LabelTypeID"
            Case "CustomLabelText" : Return "CustomLabelText"


            Case "ShowBrand" : Return "ShowBrand"
            Case "ShowSize" : Return "ShowSize"
            Case "ShowGrower" : Return "ShowGrower"
            Case "ShowGrade" : Return "ShowGrade"
            Case "ShowPackType" : Return "ShowPackType"
            Case "ShowColour" : Return "ShowColour"
            Case "EarlyColoured" : Return "EarlyColoured"
            Case "ExportShowWeightOnCountLabel" : Return "ExportShowWeightOnCountLabel"
            Case "Reprint" : Return "Reprint"
            Case "DisplayUntilDate" : Return "DisplayUntilDate"
            Case "GraderId" : Return "GraderId"
            Case "HarvestDate" : Return "HarvestDate"
            Case "IcaNumber" : Return "ICANumber"
            Case "PalletiseModeId" : Return "PalletiseModeId"
            Case "PalletId" : Return "PalletId"
            Case "PalletTypeId" : Return "PalletTypeId"
            Case "RequiredPallets" : Return "RequiredPallets"
            Case "ContinuousPacking" : Return "ContinuousPacking"
            Case "CustomerGroupId" : Return "CustomerGroupId"
            Case "Paused" : Return "Paused"
            Case "PackjobColour" : Return "PackjobColour"
            Case "UnitsPerPallet" : Return "UnitsPerPallet"
            Case "PalletIndicatorId" : Return "PalletIndicatorId"
            Case "PrintPalletCards" : Return "PrintPalletCards"
            Case "PrintPackLabels" : Return "PrintPackLabels"
            Case "PalletCardFormatId" : Return "PalletCardFormatId"
            Case "MarketId" : Return "MarketId"
            Case "PrintInnerLabels" : Return "PrintInnerLabels"
            Case "InnerLabelQuantity" : Return "InnerLabelQuantity"
            Case "SecondaryLabelTypeId" : Return "SecondaryLabelTypeId"
            Case "PalletisationPalletId" : Return "PalletisationPalletId"
            Case "ProposedInventoryGenerated" : Return "ProposedInventoryGenerated"
            Case "DistancePerBin" : Return "DistancePerBin"
            Case "Weight" : Return "Weight"

            Case "PromptForPackQuantity" : Return "PromptForPackQuantity"
            Case "PromptForPalletType" : Return "PromptForPalletType"

            Case Else
                Throw New NotSupportedException(String.Concat("Using the property '",
                  m.Name,
                  "' in filter expressions is not supported."))
        End Select
    End Function
#Region " Class Constants "

    ''' <summary>
    ''' This holds the column name, not the property name (IcaNumber). FindMember and DisplayMember
    ''' return it, and it must match the ICANumber alias selected in LIST_SQL.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "ICANumber"

    ' Class name friendly for display purposes.
    Public Const ClassNameToText As String = "Pack Job"
    Public Const TABLE_NAME As String = "[dbo].[PackJob]"

    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' ValueMember (PackJobID) and DisplayMember (ICANumber) are read from this result. The
    ''' selected columns must keep those names.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT PackJobID, ICANumber As [ICANumber] FROM [dbo].[PackJob]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ICANumber"
#End Region

#Region " Fields "

    Private _packrunStatus As Int32

    Private _packrun As Packrun
    Private _product As Product
    Private _orderLine As OrderLine
    Private _labelType As LabelType
    Private _grader As Grader
    Private _palletiseMode As PalletiseMode
    Private _pallet As Pallet
    Private _palletType As PalletType
    Private _customerGroup As CustomerGroup
    Private _palletIndicator As PalletIndicator
    Private _palletCardFormat As PalletCardFormat
    Private _market As Market
    ''' <summary>
    ''' This is a second LabelType cache, separate from _labelType, and is keyed by
    ''' SecondaryLabelTypeId rather than LabelTypeId.
    ''' </summary>
    Private _secondaryLabelType As LabelType
    Private _palletisationPallet As Pallet

    Public SkipDbUniquesness As Boolean

#End Region 'Fields

#Region " Properties "

    ' Management properties ---------------------------------------------------

    Public Property PackrunStatus As Int32
        Get
            ' Zero means "not yet read". If the status really is zero, every read calls
            ' GetPackrunStatus again. Setting the property to zero forces a reload on the next
            ' read.
            If _packrunStatus = 0 Then
                _packrunStatus = GetPackrunStatus()
            End If
            Return _packrunStatus
        End Get

        Set(value As Int32)
            _packrunStatus = value
        End Set
    End Property

    Public ReadOnly Property PackJobToGraderDrops As List(Of PackJobToGraderDrop)
        Get
            Dim many As New PackJobToGraderDrop(mSysArgs, mDbTransaction)
            ' This builds a new list with a fresh query on every read, inside the same
            ' transaction. Cache the result locally when looping. The lookup is keyed on both ID
            ' and CreatedDateTime.
            Return many.ListAsPackJobToGraderDropsByPackJobId(ID, CreatedDateTime)
        End Get
    End Property

    ' End of management properties --------------------------------------------

#End Region 'Properties

#Region " Methods "

    ''' <summary>
    ''' Returning False keeps this class out of the generic editing screens.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return Me.UniqueDescription
    End Function

    ''' <summary>
    ''' Gets a value that indicates what property to display when finding and listing businness objects.
    ''' </summary>
    ''' <value>The name of the field or display.</value>
    ''' <returns>A String value indicating what property to display.</returns>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            ' The builder is always empty at this point, so the description is the ICA number
            ' alone. ToString returns the same value.
            Dim lDescription As New StringBuilder
            If lDescription.Length > 0 Then
                lDescription.Append(", ")
            End If
            lDescription.Append(Me.IcaNumber)

            Return lDescription.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "PackJobID"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "PackJobID"
        End Get
    End Property
    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    ''' <summary>
    ''' The name of the database table that the class maps to.
    ''' </summary>
    Public Overrides ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' Primary Key  Always an identity (int) 
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            ' Returns 0 for an unsaved row, so callers comparing ID must allow for 0 as well as a
            ' real identity value.
            If IsDBNull(mDataRow("PackJobID")) Then
                Return 0
            Else
                Return mDataRow("PackJobID")
            End If
        End Get

        Set(value As Object)
            ' Both Nothing and DBNull are stored as DBNull. Any other value is written as given,
            ' with no conversion to Int32.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("PackJobID") = DBNull.Value
            Else
                mDataRow("PackJobID") = value
            End If
        End Set
    End Property

#Region "Column Mapped Methods"

    ''' <summary>
    ''' Packrun (FK)  Property is mandatory
    ''' </summary>
    <DisplayName("Packrun")>
    <RadPropertyKey(TABLE_NAME, "PackrunID")>
    <Required(ErrorMessage:="Packrun is required")>
    <UIHint("DDLPackruns")>
    <RadListFilter(True)>
    Public Property PackrunId() As Int32
        Get
            ' The column is read without a DBNull check, so an unset PackrunID throws
            ' InvalidCastException here. ID, by contrast, maps DBNull to 0. The other Int32, Date
            ' and Boolean column getters in this class behave the same way.
            Return mDataRow("PackrunID")
        End Get
        Set(value As Int32)
            mDataRow("PackrunID") = value
        End Set
    End Property 'PackrunId


    Public ReadOnly Property Packrun As Packrun
        Get
            ' If we have not yet loaded this Packrun object then create it.
            If _packrun Is Nothing Then
                'Packrun object has not yet been loaded
                _packrun = New Packrun(mSysArgs, mDbTransaction)
                'Create a new empty record
                _packrun.AddNew()
            End If

            With _packrun
                'Has packrun id changed?
                If .ID <> PackrunId Then
                    ' Yes, if packrunID is -1, create a new one 
                    If PackrunId = -1 Then
                        .AddNew()
                        ' No, just open the record from the database
                    Else
                        Dim result As IMethodResult
                        result = .OpenRecord(PackrunId)
                        If result.Result <> IMethodResult.MethodResultStatus.OK Then
                            _packrun = Nothing
                            ' With keeps its own reference to the object, so .ClassNameAsWords in
                            ' the message below still reads the record after the field is cleared.
                            ' Clearing the field makes the next read start again from a fresh
                            ' empty record, not the one that failed.
                            Throw New ApplicationException(
                              "Unable to open " & .ClassNameAsWords & " record. " &
                              result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _packrun
        End Get
    End Property

    ''' <summary>
    ''' Product (FK)  Property is mandatory
    ''' </summary>
    <DisplayName("Product")>
    <RadPropertyKey(TABLE_NAME, "ProductID")>
    <Required(ErrorMessage:="Product is required")>
    <UIHint("DDLProducts")>
    <RadListFilter(True)>
    Public Property ProductId() As Int32
        Get
            Return mDataRow("ProductID")
        End Get
        Set(value As Int32)
            mDataRow("ProductID") = value
        End Set
    End Property 'ProductId


    Public ReadOnly Property Product As Product
        Get
            ' If we have not yet loaded this Product object then create it.
            If _product Is Nothing Then
                'Product object has not yet been loaded
                _product = New Product(mSysArgs, mDbTransaction)
                'Create a new empty record
                _product.AddNew()
            End If

            ' Same lazy load as Packrun. -1 gives a blank new Product, any other mismatched id
            ' reopens the cached instance, and a failed open clears the cache and throws.
            With _product
                'Has product id changed?
                If .ID <> ProductId Then
                    ' Yes, if productID is -1, create a new one 
                    If ProductId = -1 Then
                        .AddNew()
                        ' No, just open the record from the database
                    Else
                        Dim result As IMethodResult
                        result = .OpenRecord(ProductId)
                        If result.Result <> IMethodResult.MethodResultStatus.OK Then
                            _product = Nothing
                            Throw New ApplicationException(
                              "Unable to open " & .ClassNameAsWords & " record. " &
                              result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _product
        End Get
    End Property

    ''' <summary>
    ''' OrderLine (FK)  Property is mandatory
    ''' </summary>
    <DisplayName("Order Line")>
    <RadPropertyKey(TABLE_NAME, "OrderLineID")>
    <Required(ErrorMessage:="Order Line is required")>
    <UIHint("DDLOrderLines")>
    <RadListFilter(True)>
    Public Property OrderLineId() As Int32
        Get
            Return mDataRow("OrderLineID")
        End Get
        Set(value As Int32)
            mDataRow("OrderLineID") = value
        End Set
    End Property 'OrderLineId


    Public ReadOnly Property OrderLine As OrderLine
        Get
            ' If we have not yet loaded this OrderLine object then create it.
            If _orderLine Is Nothing Then
                'OrderLine object has not yet been loaded
                _orderLine = New OrderLine(mSysArgs, mDbTransaction)
                'Create a new empty record
                _orderLine.AddNew()
            End If

            ' Same lazy load as Packrun. -1 gives a blank new OrderLine, any other mismatched id
            ' reopens the cached instance, and a failed open clears the cache and throws.
            With _orderLine
                'Has orderLine id changed?
                If .ID <> OrderLineId Then
                    ' Yes, if orderLineID is -1, create a new one 
                    If OrderLineId = -1 Then
                        .AddNew()
                        ' No, just open the record from the database
                    Else
                        Dim result As IMethodResult
                        result = .OpenRecord(OrderLineId)
                        If result.Result <> IMethodResult.MethodResultStatus.OK Then
                            _orderLine = Nothing
                            Throw New ApplicationException(
                              "Unable to open " & .ClassNameAsWords & " record. " &
                              result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _orderLine
        End Get
    End Property

    ''' <summary>
    ''' Only the date is saved, the time portion is ignored
    ''' PackedOnDate (DateTime)  Property is mandatory
    ''' </summary>
    <DisplayName("Packed On Date")>
    <RadPropertyKey(TABLE_NAME, "PackedOnDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    <Required(ErrorMessage:="Packed On Date is required")>
    Public Property PackedOnDate() As Date
        Get
            Return mDataRow("PackedOnDate")
        End Get
        Set(value As Date)
            mDataRow("PackedOnDate") = value
        End Set
    End Property 'PackedOnDate

    ''' <summary>
    ''' Only the date is saved, the time portion is ignored
    ''' BestBeforeDate (DateTime)  Property is mandatory
    ''' </summary>
    <DisplayName("Best Before Date")>
    <RadPropertyKey(TABLE_NAME, "BestBeforeDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    <Required(ErrorMessage:="Best Before Date is required")>
    Public Property BestBeforeDate() As Date
        Get
            Return mDataRow("BestBeforeDate")
        End Get
        Set(value As Date)
            mDataRow("BestBeforeDate") = value
        End Set
    End Property 'BestBeforeDate

    ''' <summary>
    ''' TargetCrates (Integer)    
    ''' </summary>
    <DisplayName("Target Crates")>
    <RadPropertyKey(TABLE_NAME, "TargetCrates")>
    <Required(ErrorMessage:="Target Crates is required")>
    Public Property TargetCrates() As Int32
        Get
            Return mDataRow("TargetCrates")
        End Get
        Set(value As Int32)
            mDataRow("TargetCrates") = value
        End Set
    End Property 'TargetCrates

    ''' <summary>
    ''' Only the date is saved, the time portion is ignored
    ''' DeletedDate (DateTime)   
    ''' </summary>
    <DisplayName("Deleted Date")>
    <RadPropertyKey(TABLE_NAME, "DeletedDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(value As Date)
            ' Set the DeletedDate value to the default value
            ' if it is currently equal to MinDate as SQL Server cannot
            ' store a date of MinDate in a datetime field.
            If value = Date.MinValue Then
                value = Constants.EmptyDateValue
            End If
            RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow("DeletedDate") = value
        End Set
    End Property 'DeletedDate

    ''' <summary>
    ''' CreatedDateTime (DateTime)   Property is managed by the class and cannot be set. 
    ''' </summary>
    <DisplayName("Created Date Time")>
    <RadPropertyKey(TABLE_NAME, "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                ' This literal has no date part, so it equals Date.MinValue (1 Jan 0001,
                ' midnight). An unsaved record therefore reports MinValue, and that value is
                ' passed to the grader drop lookup below.
                Return #12:00:00 AM#
            Else
                Return mDataRow("CreatedDateTime")
            End If
        End Get
    End Property 'CreatedDateTime

    ''' <summary>
    ''' Warning: Although this property is public, it is managed by the .NET framework see SQL
    ''' CREATE statement in SQL Server for a full explanation.
    ''' </summary>
    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' Returns Nothing for a row that has never been saved, since no timestamp exists until
            ' the database writes one.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return mDataRow("ConcurTimeStamp")
            End If
        End Get
        Set(value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property 'ConcurTimeStamp


    ''' <summary>
    ''' SortOrder (Integer)  Property is mandatory
    ''' </summary>
    <DisplayName("Sort Order")>
    <RadPropertyKey(TABLE_NAME, "SortOrder")>
    <Required(ErrorMessage:="Sort Order is required")>
    Public Property SortOrder() As Int32
        Get
            Return mDataRow("SortOrder")
        End Get
        Set(value As Int32)
            mDataRow("SortOrder") = value
        End Set
    End Property 'SortOrder

    ''' <summary>
    ''' LabelType (FK)  Property is mandatory
    ''' </summary>
    <DisplayName("Label Type")>
    <RadPropertyKey(TABLE_NAME, "LabelTypeID")>
    <Required(ErrorMessage:="Label Type is required")>
    <UIHint("DDLLabelTypes")>
    <RadListFilter(True)>
    Public Property LabelTypeId() As Int32
        Get
            Return mDataRow("LabelTypeID")
        End Get
        Set(value As Int32)
            mDataRow("LabelTypeID") = value
        End Set
    End Property 'LabelTypeId


    Public ReadOnly Property LabelType As LabelType
        Get
            ' If we have not yet loaded this LabelType object then create it.
            If _labelType Is Nothing Then
                'LabelType object has not yet been loaded
                _labelType = New LabelType(mSysArgs, mDbTransaction)
                'Create a new empty record
                _labelType.AddNew()
            End If

            ' Same lazy load as Packrun. -1 gives a blank new LabelType, any other mismatched id
            ' reopens the cached instance, and a failed open clears the cache and throws.
            With _labelType
                'Has labelType id changed?
                If .ID <> LabelTypeId Then
                    ' Yes, if labelTypeID is -1, create a new one 
                    If LabelTypeId = -1 Then
                        .AddNew()
                        ' No, just open the record from the database
                    Else
                        Dim result As IMethodResult
                        result = .OpenRecord(LabelTypeId)
                        If result.Result <> IMethodResult.MethodResultStatus.OK Then
                            _labelType = Nothing
                            Throw New ApplicationException(
                              "Unable to open " & .ClassNameAsWords & " record. " &
                              result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _labelType
        End Get
    End Property

    ''' <summary>
    ''' CustomLabelText (String)  Property is mandatory
    ''' </summary>
    <DisplayName("Custom Label Text")>
    <RadPropertyKey(TABLE_NAME, "CustomLabelText")>
    <StringLength(200)>
    <Required(ErrorMessage:="Custom Label Text is required")>
    Public Property CustomLabelText() As String
        Get
            Return mDataRow("CustomLabelText")
        End Get
        Set(value As String)
            ' Trim of Nothing gives an empty string, so a Nothing value is stored as "" rather
            ' than DBNull. Trimming happens here, before any StringLength(200) validation sees the
            ' value.
            mDataRow("CustomLabelText") = Trim(value)
        End Set
    End Property 'CustomLabelText

    ''' <summary>
    ''' ShowBrand (Boolean)    
    ''' </summary>
    <DisplayName("Show Brand")>
    <RadPropertyKey(TABLE_NAME, "ShowBrand")>
    <UIHint("CheckBox")>
    Public Property ShowBrand() As Boolean
        Get
            Return mDataRow("ShowBrand")
        End Get
        Set(value As Boolean)
            mDataRow("ShowBrand") = value
        End Set
    End Property 'ShowBrand

    ''' <summary>
    ''' ShowSize (Boolean)    
    ''' </summary>
    <DisplayName("Show Size")>
    <RadPropertyKey(TABLE_NAME, "ShowSize")>
    <UIHint("CheckBox")>
    Public Property ShowSize() As Boolean
        Get
            Return mDataRow("ShowSize")
        End Get
        Set(value As Boolean)
            mDataRow("ShowSize") = value
        End Set
    End Property 'ShowSize

    ''' <summary>
    ''' ShowGrower (Boolean)    
    ''' </summary>
    <DisplayName("Show Grower")>
    <RadPropertyKey(TABLE_NAME, "ShowGrower")>
    <UIHint("CheckBox")>
    Public Property ShowGrower() As Boolean
        Get
            Return mDataRow("ShowGrower")
        End Get
        Set(value As Boolean)
            mDataRow("ShowGrower") = value
        End Set
    End Property 'ShowGrower

#End Region ' Column Mapped Methods

#End Region 'Methods

End Class 'PackJob
