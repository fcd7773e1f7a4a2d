Option Explicit On

Imports DorleZa.Interfaces
Imports DorleZa.RegistryWrappers
Imports DorleZa.Models
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces


Imports System
Imports System.Collections.Generic
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Linq
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Text



'''<summary>
'''Remarks  - The payment account payment business class.
'''</summary>
<System.Runtime.Serialization.DataContractAttribute()>  _
Public Class PaymentAccountPayment
Inherits BaseBusinessClass
#Region "Overrides, New(s) Sub New"
Public Sub New()
    
    'Empty, required for Client Server auto data model compilation
    'NEVER called directly
End Sub

''' <summary>
''' Passes only the system arguments to the base constructor, so no transaction is attached; related
''' objects and child helpers created later get the same mDbTransaction value this instance ends up
''' with.
''' </summary>
Public Sub New(ByVal sysArgs As ISystemArguments)
    MyBase.New(sysArgs)
    
End Sub

''' <summary>
''' Passes only a transaction to the base constructor; mSysArgs comes from the base class, and the
''' client-type switches in the save, delete and list methods depend on it.
''' </summary>
Public Sub New(ByVal transaction As DbTransaction)
    MyBase.New(transaction)
    
End Sub

''' <summary>
''' Passes both the system arguments and the transaction to the base constructor. Every helper
''' instance this class creates (related objects, child lines, invoices, list rows) receives the
''' same pair, so all of their work shares this transaction.
''' </summary>
Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
    MyBase.New(sysArgs, transaction)
    
End Sub
''' <summary>
''' Runs the base setup first, then sets the readable name that appears in messages such as "Unable
''' to delete Payment Account Payment ..." and in DeleteRecordOK warnings. It also marks this record
''' type as one that uses its DeletedDate column.
''' </summary>
Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
    
    MyBase.NewCommon(sysArgs, transaction)
    Me.ClassNameAsWords = PaymentAccountPayment.ClassNameToText
    Me.UsesDeletedDate = True
End Sub

''' <summary>
''' Returns the nested FilterArguments. Its constructor already adds the default DeletedDate
''' parameter, so any base-class query built from this instance starts with that parameter in place.
''' </summary>
Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
    Dim inst As New FilterArguments
    Return inst
End Function

''' <summary>
''' Returns the database field name associated with the given property name, regardless of whether a database field exists.
''' </summary>
Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
    ' Translates a member name into the column name used in filter expressions. Every supported
    ' name maps to itself except ID, which maps to PaymentAccountPaymentId; DISPLAY_FIELDNAME
    ' resolves to "PaymentRunId". Related-object properties such as PaymentRun or FilterSupplier,
    ' and the child list properties, are not listed. Using one of them reaches Case Else and
    ' throws NotSupportedException, for example "Using the property 'PaymentRun' in filter
    ' expressions is not supported."
    Select Case m.Name
        Case "ID" : Return "PaymentAccountPaymentId"
        Case PaymentAccountPayment.DISPLAY_FIELDNAME : Return PaymentAccountPayment.DISPLAY_FIELDNAME
        Case "PaymentDate" : Return "PaymentDate"
        Case "PaymentTypeId" : Return "PaymentTypeId"
        Case "PaymentGroupId" : Return "PaymentGroupId"
        Case "PaymentStatusId" : Return "PaymentStatusId"
        Case "DeletedDate" : Return "DeletedDate"
        Case "CreatedDateTime" : Return "CreatedDateTime"
        Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
        Case "FilterSupplierId" : Return "FilterSupplierId"
        Case "FilterPlantingSeasonId" : Return "FilterPlantingSeasonId"
        Case "FilterProduceId" : Return "FilterProduceId"
        Case "FilterVarietyId" : Return "FilterVarietyId"
        Case "FilterSubVarietyId" : Return "FilterSubVarietyId"
        Case "FilterReceiptedDateFrom" : Return "FilterReceiptedDateFrom"
        Case "FilterReceiptedDateTo" : Return "FilterReceiptedDateTo"
        Case "IsInternal" : Return "IsInternal"
        Case "IsSnapshot" : Return "IsSnapshot"
        Case Else
            Throw New System.NotSupportedException("Using the property '" + m.Name + "' in filter expressions is not supported.")
    End Select
End Function

Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
    Get
        ' Returns False, so the framework's generic UI is turned off for this record type.
        Return False
    End Get
End Property
Public Overrides Function toString() As String
    ' Delegates to UniqueDescription. That property opens the run, type and group records, so
    ' calling ToString can run database queries and can throw ApplicationException when one of
    ' those records fails to open.
    Return Me.UniqueDescription
End Function
Public Overrides ReadOnly Property FindMember() As String
    Get
        ' Returns an empty string, so no find member is offered for this type.
        Return ""
    End Get
End Property
Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
    Get
        ' The identity column serves as both the primary key and, below, the value member of list
        ' controls.
        Return "PaymentAccountPaymentId"
    End Get
End Property
Public Overrides ReadOnly Property ValueMember() As String
    Get
        Return "PaymentAccountPaymentId"
    End Get
End Property
Public Overrides ReadOnly Property DisplayMember() As String
    Get
        ' Lists display the PaymentRunId column, because DISPLAY_FIELDNAME holds that column name
        ' and not a descriptive text column.
        Return PaymentAccountPayment.DISPLAY_FIELDNAME
    End Get
End Property
Public Overrides ReadOnly Property TableName() As String
    Get
        Return PaymentAccountPayment.TABLE_NAME
    End Get
End Property
Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
    Get
        ' Only defers to the base implementation; no extra tracking is added here.
        Return MyBase.ObjectHasBeenUpdated()
    End Get
End Property
Public Overrides Property [ID]() As Object
    Get
        ' A DBNull id reads as 0. Together with the column default of 0, this makes 0 the marker
        ' for "not yet saved": OpenRecord, DeleteRecord and RecordData all treat it that way.
        If IsDBNull(mDataRow("PaymentAccountPaymentId")) Then
            Return 0
        End If
        Return mDataRow("PaymentAccountPaymentId")
    End Get
    Set(ByVal value As Object)
        ' Nothing and DBNull are both stored as DBNull, which the getter then returns as 0, so
        ' clearing the id behaves the same as a new record.
        If value Is Nothing OrElse IsDBNull(value) Then
            mDataRow("PaymentAccountPaymentId") = System.DBNull.Value
        Else
            mDataRow("PaymentAccountPaymentId") = value
        End If
    End Set
End Property
#End Region

Public Const DISPLAY_FIELDNAME As String = "PaymentRunId"

''' <summary>
''' Readable class name; NewCommon copies it into ClassNameAsWords, and the delete and open failure
''' messages use that copy.
''' </summary>
Public Const ClassNameToText As String = "Payment Account Payment"

''' <summary>
''' Schema-qualified and bracketed; every FilterArguments property and RadPropertyKey attribute
''' pairs its column with this exact string.
''' </summary>
Public Const TABLE_NAME As String = "[dbo].[PaymentAccountPayment]"

'''<summary>Remarks  - The unique identification number</summary>
<System.ComponentModel.DisplayNameAttribute("Payment Run"),  _
 Torvovia.Interfaces.RadPropertyKey(PaymentAccountPayment.TABLE_NAME, "PaymentRunId"),  _
 System.ComponentModel.DataAnnotations.RequiredAttribute(ErrorMessage:="Payment Run is required"),  _
 System.ComponentModel.DataAnnotations.UIHintAttribute("DDLPaymentRuns"),  _
 Torvovia.Interfaces.RadListFilterAttribute(true, 0)>  _
Public Property [PaymentRunId]() As Integer
    Get
        ' A direct cast of the row value, so DBNull would raise InvalidCastException. New rows
        ' avoid this because the column defaults to -1.
        Return CType(Me.mDataRow(PaymentAccountPayment.DISPLAY_FIELDNAME), Integer)
    End Get
    Set
        Me.mDataRow(PaymentAccountPayment.DISPLAY_FIELDNAME) = value
    End Set
End Property

''' <summary>
''' Cache for the related PaymentRun. It is created once per instance and then re-synchronised with
''' PaymentRunId on every read.
''' </summary>
Private _paymentRun As PaymentRun
Public ReadOnly Property PaymentRun() As PaymentRun
    Get
        ' On first access, a PaymentRun is created with this record's system arguments and
        ' transaction and given a blank record with AddNew. The id comparison below then decides
        ' whether it has to load a real record.
        If _paymentRun Is Nothing Then
            _paymentRun = New PaymentRun(Me.mSysArgs, Me.mDbTransaction)
            _paymentRun.AddNew()
        End If
        With _paymentRun
            ' The cache is only refreshed when the ids differ. For example, if PaymentRunId
            ' changes from 5 to 7, the next read opens run 7, while a repeated read with 7 makes
            ' no query. The value -1, which is the column default for an unset run, gives a blank
            ' record and makes no query.
            If CType(.ID, Integer) <> Me.PaymentRunId Then
                If Me.PaymentRunId = -1 Then
                    .AddNew()
                Else
                    Dim rtn As IMethodResult = .OpenRecord(Me.PaymentRunId)
                    If rtn.Result <> IMethodResult.MethodResultStatus.OK Then
                        ' The cache is cleared before throwing, so the next read starts again from
                        ' a new blank object and does not keep a half-opened one. The With block
                        ' holds its own reference, so .ClassNameAsWords on the next line still
                        ' works after the field is set to Nothing.
                        _paymentRun = Nothing
                        Throw New ApplicationException(String.Concat("Unable to open ", .ClassNameAsWords, " record. ", rtn.ErrorMessage))
                    End If
                End If
            End If
            Return _paymentRun
        End With
    End Get
End Property

'''<summary>Remarks  - The date when the payment run was made</summary>
<System.ComponentModel.DisplayNameAttribute("Payment Date"),  _
 Torvovia.Interfaces.RadPropertyKey(PaymentAccountPayment.TABLE_NAME, "PaymentDate"),  _
 System.ComponentModel.DataAnnotations.DisplayFormatAttribute(DataFormatString:="{0:dd/MM/yy}"),  _
 System.ComponentModel.DataAnnotations.RequiredAttribute(ErrorMessage:="Payment Date is required")>  _
Public Property [PaymentDate]() As Date
    Get
        ' Direct cast; the column default (set when the table is built) ensures a new row never
        ' holds DBNull here.
        Return CType(Me.mDataRow("PaymentDate"),Date)
    End Get
    Set
        Me.mDataRow("PaymentDate") = value
    End Set
End Property

'''<summary>Remarks  - The unique identification number</summary>
<System.ComponentModel.DisplayNameAttribute("Payment Type"),  _
 Torvovia.Interfaces.RadPropertyKey(PaymentAccountPayment.TABLE_NAME, "PaymentTypeId"),  _
 System.ComponentModel.DataAnnotations.RequiredAttribute(ErrorMessage:="Payment Type is required"),  _
 System.ComponentModel.DataAnnotations.UIHintAttribute("DDLPaymentTypes"),  _
 Torvovia.Interfaces.RadListFilterAttribute(true, 0)>  _
Public Property [PaymentTypeId]() As Integer
    Get
        ' Read by ValidateRecord, which rejects 0, and rejects negatives unless IsInternal is set;
        ' the column default is -1.
        Return CType(Me.mDataRow("PaymentTypeId"), Integer)
    End Get
    Set
        Me.mDataRow("PaymentTypeId") = value
    End Set
End Property

Private _paymentType As PaymentType
''' <summary>
''' Same on-demand, id-synchronised cache as PaymentRun, driven by PaymentTypeId. When OpenRecord
''' fails, the cache is cleared and ApplicationException is thrown.
''' </summary>
Public ReadOnly Property PaymentType() As PaymentType
    Get
        If _paymentType Is Nothing Then
            _paymentType = New PaymentType(Me.mSysArgs, Me.mDbTransaction)
            _paymentType.AddNew()
        End If
        With _paymentType
            If CType(.ID, Integer) <> Me.PaymentTypeId Then
                If Me.PaymentTypeId = -1 Then
                    .AddNew()
                Else
                    Dim rtn As IMethodResult = .OpenRecord(Me.PaymentTypeId)
                    If rtn.Result <> IMethodResult.MethodResultStatus.OK Then
                        _paymentType = Nothing
                        Throw New ApplicationException(String.Concat("Unable to open ", .ClassNameAsWords, " record. ", rtn.ErrorMessage))
                    End If
                End If
            End If
            Return _paymentType
        End With
    End Get
End Property

'''<summary>Remarks  - The unique identification number</summary>
<System.ComponentModel.DisplayNameAttribute("Payment Group"),  _
 Torvovia.Interfaces.RadPropertyKey(PaymentAccountPayment.TABLE_NAME, "PaymentGroupId"),  _
 System.ComponentModel.DataAnnotations.RequiredAttribute(ErrorMessage:="Payment Group is required"),  _
 System.ComponentModel.DataAnnotations.UIHintAttribute("DDLPaymentGroups"),  _
 Torvovia.Interfaces.RadListFilterAttribute(true, 0)>  _
Public Property [PaymentGroupId]() As Integer
    Get
        ' Part of the uniqueness key with PaymentRunId and PaymentTypeId. ValidateRecord requires
        ' a value above 0 even for internal records.
        Return CType(Me.mDataRow("PaymentGroupId"), Integer)
    End Get
    Set
        Me.mDataRow("PaymentGroupId") = value
    End Set
End Property

Private _paymentGroup As PaymentGroup
''' <summary>
''' Same on-demand, id-synchronised cache as PaymentRun, driven by PaymentGroupId; -1 gives a blank
''' group without a query.
''' </summary>
Public ReadOnly Property PaymentGroup() As PaymentGroup
    Get
        If _paymentGroup Is Nothing Then
            _paymentGroup = New PaymentGroup(Me.mSysArgs, Me.mDbTransaction)
            _paymentGroup.AddNew()
        End If
        With _paymentGroup
            If CType(.ID, Integer) <> Me.PaymentGroupId Then
                If Me.PaymentGroupId = -1 Then
                    .AddNew()
                Else
                    Dim rtn As IMethodResult = .OpenRecord(Me.PaymentGroupId)
                    If rtn.Result <> IMethodResult.MethodResultStatus.OK Then
                        _paymentGroup = Nothing
                        Throw New ApplicationException(String.Concat("Unable to open ", .ClassNameAsWords, " record. ", rtn.ErrorMessage))
                    End If
                End If
            End If
            Return _paymentGroup
        End With
    End Get
End Property

'''<summary>Remarks  - The unique identification number</summary>
<System.ComponentModel.DisplayNameAttribute("Payment Status"),  _
 Torvovia.Interfaces.RadPropertyKey(PaymentAccountPayment.TABLE_NAME, "PaymentStatusId"),  _
 System.ComponentModel.DataAnnotations.RequiredAttribute(ErrorMessage:="Payment Status is required"),  _
 System.ComponentModel.DataAnnotations.UIHintAttribute("DDLPaymentStatuss"),  _
 Torvovia.Interfaces.RadListFilterAttribute(true, 0)>  _
Public Property [PaymentStatusId]() As Integer
    Get
        ' ValidateRecord requires a value above 0 here, so the -1 column default always fails
        ' validation until a status is assigned.
        Return CType(Me.mDataRow("PaymentStatusId"), Integer)
    End Get
    Set
        Me.mDataRow("PaymentStatusId") = value
    End Set
End Property

Private _paymentStatus As PaymentStatus
''' <summary>
''' Same on-demand, id-synchronised cache as PaymentRun, driven by PaymentStatusId.
''' </summary>
Public ReadOnly Property PaymentStatus() As PaymentStatus
    Get
        If _paymentStatus Is Nothing Then
            _paymentStatus = New PaymentStatus(Me.mSysArgs, Me.mDbTransaction)
            _paymentStatus.AddNew()
        End If
        With _paymentStatus
            If CType(.ID, Integer) <> Me.PaymentStatusId Then
                If Me.PaymentStatusId = -1 Then
                    .AddNew()
                Else
                    Dim rtn As IMethodResult = .OpenRecord(Me.PaymentStatusId)
                    If rtn.Result <> IMethodResult.MethodResultStatus.OK Then
                        _paymentStatus = Nothing
                        Throw New ApplicationException(String.Concat("Unable to open ", .ClassNameAsWords, " record. ", rtn.ErrorMessage))
                    End If
                End If
            End If
            Return _paymentStatus
        End With
    End Get
End Property

'''<summary>Remarks  - Date at which this record was marked as deleted.</summary>
<System.ComponentModel.DisplayNameAttribute("Deleted Date"),  _
 Torvovia.Interfaces.RadPropertyKey(PaymentAccountPayment.TABLE_NAME, "DeletedDate"),  _
 System.ComponentModel.DataAnnotations.DisplayFormatAttribute(DataFormatString:="{0:dd/MM/yy}")>  _
Public Property [DeletedDate]() As Date
    Get
        ' Direct cast; new rows start at EmptyDateValue from both the column default and AddNew.
        Return CType(Me.mDataRow("DeletedDate"),Date)
    End Get
    Set
        ' DateTime.MinValue is stored as EmptyDateValue, so both values mean "not deleted".
        If value = DateTime.MinValue Then
            value = Torvovia.Interfaces.Constants.EmptyDateValue
        End If
        ' RecordIsDeleted is derived from the value being stored: any date other than
        ' EmptyDateValue marks the record deleted, and setting EmptyDateValue (as ReActivateRecord
        ' does) clears that flag.
        Me.RecordIsDeleted = (value <> Torvovia.Interfaces.Constants.EmptyDateValue)
        Me.mDataRow("DeletedDate") = value
    End Set
End Property

<System.ComponentModel.DisplayNameAttribute("Created Date Time"),  _
 Torvovia.Interfaces.RadPropertyKey(PaymentAccountPayment.TABLE_NAME, "CreatedDateTime"),  _
 System.ComponentModel.DataAnnotations.DisplayFormatAttribute(DataFormatString:="{0:dd/MM/yy}")>  _
Public ReadOnly Property [CreatedDateTime]() As Date
    Get
        ' The column has no default, so a row that did not come through AddNew or the database
        ' reads as DateTime.MinValue here and does not throw. The column is not part of the
        ' INSERT, so the Date.Now set by AddNew is never sent to the database.
        If IsDBNull(Me.mDataRow("CreatedDateTime")) Then
            Return DateTime.MinValue
        End If
        Return CType(Me.mDataRow("CreatedDateTime"),Date)
    End Get
End Property

'''<summary>Remarks - Used to hold the Concur Time Stamp of the data</summary>
<System.ComponentModel.DisplayNameAttribute("Concur Time Stamp"),  _
 Torvovia.Interfaces.RadPropertyKey(PaymentAccountPayment.TABLE_NAME, "ConcurTimeStamp"),  _
 System.ComponentModel.DataAnnotations.UIHintAttribute("HiddenInput")>  _
Public Overrides Property [ConcurTimeStamp]() As Byte()
    Get
        ' A DBNull timestamp reads as Nothing; IsTimeStampCurrent and the UPDATE parameter both
        ' use this value.
        If IsDBNull(Me.mDataRow("ConcurTimeStamp")) Then
            Return Nothing
        End If
        Return CType(Me.mDataRow("ConcurTimeStamp"), Byte())
    End Get
    Set
        ' Normally written back by SaveRecord from the command's output parameter after each
        ' INSERT or UPDATE.
        Me.mDataRow("ConcurTimeStamp") = value
    End Set
End Property

'''<summary>Remarks  - A link to the Supplier associated with the payment</summary>
<System.ComponentModel.DisplayNameAttribute("Filter Supplier"),  _
 Torvovia.Interfaces.RadPropertyKey(PaymentAccountPayment.TABLE_NAME, "FilterSupplierId"),  _
 System.ComponentModel.DataAnnotations.UIHintAttribute("DDLSuppliers")>  _
Public Property [FilterSupplierId]() As Integer
    Get
        ' Unlike the run, type, group and status ids, the filter ids default to 0, not -1.
        Return CType(Me.mDataRow("FilterSupplierId"), Integer)
    End Get
    Set
        Me.mDataRow("FilterSupplierId") = value
    End Set
End Property

Private _filterSupplier As Supplier
''' <summary>
''' Same on-demand cache as PaymentRun, driven by FilterSupplierId. Because the default is 0 and not
''' -1, the -1 blank-record shortcut does not apply to an unset supplier; any difference from the
''' cached id goes to OpenRecord.
''' </summary>
Public ReadOnly Property FilterSupplier() As Supplier
    Get
        If _filterSupplier Is Nothing Then
            _filterSupplier = New Supplier(Me.mSysArgs, Me.mDbTransaction)
            _filterSupplier.AddNew()
        End If
        With _filterSupplier
            If CType(.ID, Integer) <> Me.FilterSupplierId Then
                If Me.FilterSupplierId = -1 Then
                    .AddNew()
                Else
                    Dim rtn As IMethodResult = .OpenRecord(Me.FilterSupplierId)
                    If rtn.Result <> IMethodResult.MethodResultStatus.OK Then
                        _filterSupplier = Nothing
                        Throw New ApplicationException(String.Concat("Unable to open ", .ClassNameAsWords, " record. ", rtn.ErrorMessage))
                    End If
                End If
            End If
            Return _filterSupplier
        End With
    End Get
End Property

'''<summary>Remarks  - A link to the Planting Season associated with the payment</summary>
<System.ComponentModel.DisplayNameAttribute("Filter Planting Season"),  _
 Torvovia.Interfaces.RadPropertyKey(PaymentAccountPayment.TABLE_NAME, "FilterPlantingSeasonId"),  _
 System.ComponentModel.DataAnnotations.UIHintAttribute("DDLSeasons")>  _
Public Property [FilterPlantingSeasonId]() As Integer
    Get
        ' Default 0; this filter id is not checked in ValidateRecord.
        Return CType(Me.mDataRow("FilterPlantingSeasonId"), Integer)
    End Get
    Set
        Me.mDataRow("FilterPlantingSeasonId") = value
    End Set
End Property

Private _filterPlantingSeason As Season
''' <summary>
''' Same on-demand cache as FilterSupplier, driven by FilterPlantingSeasonId, and built on the
''' Season class.
''' </summary>
Public ReadOnly Property FilterPlantingSeason() As Season
    Get
        If _filterPlantingSeason Is Nothing Then
            _filterPlantingSeason = New Season(Me.mSysArgs, Me.mDbTransaction)
            _filterPlantingSeason.AddNew()
        End If
        With _filterPlantingSeason
            If CType(.ID, Integer) <> Me.FilterPlantingSeasonId Then
                If Me.FilterPlantingSeasonId = -1 Then
                    .AddNew()
                Else
                    Dim rtn As IMethodResult = .OpenRecord(Me.FilterPlantingSeasonId)
                    If rtn.Result <> IMethodResult.MethodResultStatus.OK Then
                        _filterPlantingSeason = Nothing
                        Throw New ApplicationException(String.Concat("Unable to open ", .ClassNameAsWords, " record. ", rtn.ErrorMessage))
                    End If
                End If
            End If
            Return _filterPlantingSeason
        End With
    End Get
End Property

'''<summary>Remarks  - A link to the Produce associated with the produce account detail</summary>
<System.ComponentModel.DisplayNameAttribute("Filter Produce"),  _
 Torvovia.Interfaces.RadPropertyKey(PaymentAccountPayment.TABLE_NAME, "FilterProduceId"),  _
 System.ComponentModel.DataAnnotations.UIHintAttribute("DDLProduces")>  _
Public Property [FilterProduceId]() As Integer
    Get
        Return CType(Me.mDataRow("FilterProduceId"), Integer)
    End Get
    Set
        Me.mDataRow("FilterProduceId") = value
    End Set
End Property

Private _filterProduce As Produce
''' <summary>
''' Same on-demand cache as FilterSupplier, driven by FilterProduceId.
''' </summary>
Public ReadOnly Property FilterProduce() As Produce
    Get
        If _filterProduce Is Nothing Then
            _filterProduce = New Produce(Me.mSysArgs, Me.mDbTransaction)
            _filterProduce.AddNew()
        End If
        With _filterProduce
            If CType(.ID, Integer) <> Me.FilterProduceId Then
                If Me.FilterProduceId = -1 Then
                    .AddNew()
                Else
                    Dim rtn As IMethodResult = .OpenRecord(Me.FilterProduceId)
                    If rtn.Result <> IMethodResult.MethodResultStatus.OK Then
                        _filterProduce = Nothing
                        Throw New ApplicationException(String.Concat("Unable to open ", .ClassNameAsWords, " record. ", rtn.ErrorMessage))
                    End If
                End If
            End If
            Return _filterProduce
        End With
    End Get
End Property

'''<summary>Remarks  - A link to the Variety associated with the produce account detail</summary>
<System.ComponentModel.DisplayNameAttribute("Filter Variety"),  _
 Torvovia.Interfaces.RadPropertyKey(PaymentAccountPayment.TABLE_NAME, "FilterVarietyId"),  _
 System.ComponentModel.DataAnnotations.UIHintAttribute("DDLVarietys")>  _
Public Property [FilterVarietyId]() As Integer
    Get
        Return CType(Me.mDataRow("FilterVarietyId"), Integer)
    End Get
    Set
        Me.mDataRow("FilterVarietyId") = value
    End Set
End Property

Private _filterVariety As Variety
''' <summary>
''' Same on-demand cache as FilterSupplier, driven by FilterVarietyId.
''' </summary>
Public ReadOnly Property FilterVariety() As Variety
    Get
        If _filterVariety Is Nothing Then
            _filterVariety = New Variety(Me.mSysArgs, Me.mDbTransaction)
            _filterVariety.AddNew()
        End If
        With _filterVariety
            If CType(.ID, Integer) <> Me.FilterVarietyId Then
                If Me.FilterVarietyId = -1 Then
                    .AddNew()
                Else
                    Dim rtn As IMethodResult = .OpenRecord(Me.FilterVarietyId)
                    If rtn.Result <> IMethodResult.MethodResultStatus.OK Then
                        _filterVariety = Nothing
                        Throw New ApplicationException(String.Concat("Unable to open ", .ClassNameAsWords, " record. ", rtn.ErrorMessage))
                    End If
                End If
            End If
            Return _filterVariety
        End With
    End Get
End Property

'''<summary>Remarks  - A link to the Sub-Variety associated with the produce account detail</summary>
<System.ComponentModel.DisplayNameAttribute("Filter Sub Variety"),  _
 Torvovia.Interfaces.RadPropertyKey(PaymentAccountPayment.TABLE_NAME, "FilterSubVarietyId"),  _
 System.ComponentModel.DataAnnotations.UIHintAttribute("DDLSubVarietys")>  _
Public Property [FilterSubVarietyId]() As Integer
    Get
        Return CType(Me.mDataRow("FilterSubVarietyId"), Integer)
    End Get
    Set
        Me.mDataRow("FilterSubVarietyId") = value
    End Set
End Property

Private _filterSubVariety As SubVariety
''' <summary>
''' Same on-demand cache as FilterSupplier, driven by FilterSubVarietyId.
''' </summary>
Public ReadOnly Property FilterSubVariety() As SubVariety
    Get
        If _filterSubVariety Is Nothing Then
            _filterSubVariety = New SubVariety(Me.mSysArgs, Me.mDbTransaction)
            _filterSubVariety.AddNew()
        End If
        With _filterSubVariety
            If CType(.ID, Integer) <> Me.FilterSubVarietyId Then
                If Me.FilterSubVarietyId = -1 Then
                    .AddNew()
                Else
                    Dim rtn As IMethodResult = .OpenRecord(Me.FilterSubVarietyId)
                    If rtn.Result <> IMethodResult.MethodResultStatus.OK Then
                        _filterSubVariety = Nothing
                        Throw New ApplicationException(String.Concat("Unable to open ", .ClassNameAsWords, " record. ", rtn.ErrorMessage))
                    End If
                End If
            End If
            Return _filterSubVariety
        End With
    End Get
End Property

''' <summary>
''' Turns the loaded record into an unsaved copy: the row keeps every field value, but with mbIsNew
''' set and both ids at 0, the next SaveRecord builds an INSERT. The old ConcurTimeStamp stays in
''' the row, but the insert path only reads the timestamp back and never sends it. CreatedDateTime
''' also keeps the source record's value.
''' </summary>
Public Overrides Sub Clone()
    'Change the object so that the concurrency updating is correct
    Me.mbIsNew = True    'It is new
    Me.OldId = 0         'The Id is new
    Me.mDataRow("PaymentAccountPaymentId") = 0
End Sub

'''<summary>Remarks - Used to filter which records are included in filter drop downs and lists.</summary>
<System.ComponentModel.DisplayNameAttribute("Filter Receipted Date From"),  _
 Torvovia.Interfaces.RadPropertyKey(PaymentAccountPayment.TABLE_NAME, "FilterReceiptedDateFrom"),  _
 System.ComponentModel.DataAnnotations.DisplayFormatAttribute(DataFormatString:="{0:dd/MM/yy}")>  _
Public Property [FilterReceiptedDateFrom]() As Date
    Get
        ' Default EmptyDateValue; this date is stored and filtered on but not validated.
        Return CType(Me.mDataRow("FilterReceiptedDateFrom"),Date)
    End Get
    Set
        Me.mDataRow("FilterReceiptedDateFrom") = value
    End Set
End Property

'''<summary>Remarks - Used to filter which records are included in filter drop downs and lists.</summary>
<System.ComponentModel.DisplayNameAttribute("Filter Receipted Date To"),  _
 Torvovia.Interfaces.RadPropertyKey(PaymentAccountPayment.TABLE_NAME, "FilterReceiptedDateTo"),  _
 System.ComponentModel.DataAnnotations.DisplayFormatAttribute(DataFormatString:="{0:dd/MM/yy}")>  _
Public Property [FilterReceiptedDateTo]() As Date
    Get
        Return CType(Me.mDataRow("FilterReceiptedDateTo"),Date)
    End Get
    Set
        Me.mDataRow("FilterReceiptedDateTo") = value
    End Set
End Property

'''<summary>Remarks - Used to filter records that are used within the system and have no user input.
'''         Note: internal records are recorded as 1 whilst user records are 0</summary>
<System.ComponentModel.DisplayNameAttribute("Is Internal"),  _
 Torvovia.Interfaces.RadPropertyKey(PaymentAccountPayment.TABLE_NAME, "IsInternal"),  _
 System.ComponentModel.DataAnnotations.UIHintAttribute("CheckBox")>  _
Public Property [IsInternal]() As Boolean
    Get
        ' Besides being stored, this flag relaxes ValidateRecord: with it set, negative run and
        ' type ids are accepted. FetchList always excludes rows where it is set.
        Return CType(Me.mDataRow("IsInternal"), Boolean)
    End Get
    Set
        Me.mDataRow("IsInternal") = value
    End Set
End Property

'''<summary>Remarks - Used to identify a payment as a snapshot, i.e. not a real payment for records, but a
'''         snapshot of payments paid to a supplier</summary>
<System.ComponentModel.DisplayNameAttribute("Is Blank"),  _
 Torvovia.Interfaces.RadPropertyKey(PaymentAccountPayment.TABLE_NAME, "IsSnapshot"),  _
 System.ComponentModel.DataAnnotations.UIHintAttribute("CheckBox")>  _
Public Property [IsSnapshot]() As Boolean
    Get
        ' Shown to users as "Is Blank" according to the display attribute. FetchList always
        ' excludes rows where this flag is set.
        Return CType(Me.mDataRow("IsSnapshot"), Boolean)
    End Get
    Set
        Me.mDataRow("IsSnapshot") = value
    End Set
End Property

''' <summary>
''' Public switch checked by ValidateRecordUsingDatabase. When True, the duplicate count on run,
''' type and group is skipped, but the timestamp check still runs.
''' </summary>
Public SkipDbUniquesness As Boolean

''' <summary>
''' Reported under the ConcurTimeStamp field when IsTimeStampCurrent returns False during
''' validation.
''' </summary>
Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

'''<summary>Remarks  - All the PaymentAccountPaymentLine(s) assigned to this PaymentAccountPayment
'''Returns a list of PaymentAccountPaymentLine as an enumerable of PaymentAccountPaymentLine
''' </summary>
Public ReadOnly Property PaymentAccountPaymentLines() As System.Collections.Generic.List(Of PaymentAccountPaymentLine)
    Get
        ' Builds a new helper each time and runs a fresh query on every read; nothing is cached.
        ' An unsaved record passes ID 0.
        Dim oChild As New PaymentAccountPaymentLine(Me.mSysArgs, Me.mDbTransaction)
        Return oChild.ListAsPaymentAccountPaymentLinesByPaymentAccountPaymentId([ID], Me.CreatedDateTime)
    End Get
End Property
 
'''<summary>Remarks  - All the PaymentInvoice(s) assigned to this PaymentAccountPayment
'''Returns a list of PaymentInvoice as an enumerable of PaymentInvoice
''' </summary>
Public ReadOnly Property PaymentInvoices() As System.Collections.Generic.List(Of PaymentInvoice)
    Get
        ' Same fresh query on every read as PaymentAccountPaymentLines, for invoices linked by
        ' PaymentAccountPaymentId.
        Dim oChild As New PaymentInvoice(Me.mSysArgs, Me.mDbTransaction)
        Return oChild.ListAsPaymentInvoicesByPaymentAccountPaymentId([ID], Me.CreatedDateTime)
    End Get
End Property
 
''' <summary>
''' Resets the object to an unsaved blank record. The related-object caches are not cleared, but
''' they follow the new -1 ids on their next read, because each getter compares ids.
''' </summary>
Public Overrides Sub AddNew()
    
    'Set object's state
    Me.mbIsNew = True       'object has not yet been written to database
    Me.OldId = 0            'Set the id the same
    Me.RecordIsDeleted = False
    
    'Create a new data row and set varying field defaults
    Me.mDataRow = Me.CreateDataRow
    Me.mDataRow("CreatedDateTime") = Date.Now
    Me.mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue
End Sub
Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
    ' Defers to the base implementation; the overload below builds an id-only filter and then
    ' calls this one.
    Return MyBase.RecordExists(filterArgs)
End Function
Public Overrides Function RecordExists(ByVal value As Object) As Boolean
    ' A DBNull value returns False without querying the database.
    If IsDBNull(value) Then
        Return False
    End If
    Dim args As New FilterArguments
    With args
        ' The parameters are cleared before ID is set, so the lookup carries only the id condition
        ' and not the defaults the FilterArguments constructor added.
        .ClearFilterParameters()
        .ID = value
    End With
    Return Me.RecordExists(args)
End Function
''' <summary>
''' Builds a template row from a separate new instance's table (same system arguments and
''' transaction) and passes it to the base with the full column list from FieldNames.ToArray.
''' </summary>
Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
    Dim row As DataRow = New PaymentAccountPayment(Me.mSysArgs, Me.mDbTransaction).mDataTable.NewRow
    MyBase.InitDataRow(dataRow, row, FieldNames.ToArray())
End Sub

Public Overloads Function GetIdByCode(ByVal value As String) As Integer
    ' Resolves an id as Integer through the generic base lookup.
    Return MyBase.GetIdByCode(Of Integer)(value)
End Function

Public Overrides Function GetFieldNames() As String()
    ' Returns the 18 column names in table order; InitDataRow uses the same array.
    Return FieldNames.ToArray()
End Function

Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
    ' Nothing converts to 0 here, so both Nothing and 0 return a Warning without a query. A value
    ' that cannot be converted to Integer throws InvalidCastException.
    If CType(value,Integer) = 0 Then
        Return New MethodResult(IMethodResult.MethodResultStatus.Warning, "Unable to open record where Id has not been specified.")
    End If
    Dim args As New PaymentAccountPayment.FilterArguments
    With args
        .ClearFilterParameters()
        .ID = value
    End With
    Return Me.OpenRecordByFilterArguments(args)
End Function

Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
    Return MyBase.OpenRecordByFilterArguments(filterArgs)
End Function
''' <summary>
''' Opens the record by the run, type and group combination. ValidateRecordUsingDatabase keeps that
''' combination unique, so at most one record should match.
''' </summary>
Public Function OpenRecordByPaymentRunIdPaymentTypeIdPaymentGroupId(ByVal paymentRunId As Integer, ByVal paymentTypeId As Integer, ByVal paymentGroupId As Integer) As IMethodResult
    Dim args As New PaymentAccountPayment.FilterArguments
    With args
        .ClearFilterParameters()
        .PaymentRunId = paymentRunId
        .PaymentTypeId = paymentTypeId
        .PaymentGroupId = paymentGroupId
    End With
    Return Me.OpenRecordByFilterArguments(args)
End Function

''' <summary>
''' Checks the same three-column key as the open method above; the parameters are cleared first, so
''' only those three conditions apply.
''' </summary>
Public Function RecordExistsForPaymentRunIdPaymentTypeIdPaymentGroupId(ByVal paymentRunId As Integer, ByVal paymentTypeId As Integer, ByVal paymentGroupId As Integer) As Boolean
    Dim args As New PaymentAccountPayment.FilterArguments
    With args
        .ClearFilterParameters()
        .PaymentRunId = paymentRunId
        .PaymentTypeId = paymentTypeId
        .PaymentGroupId = paymentGroupId
    End With
    Return Me.RecordExists(args)
End Function

Public Overrides Function SaveRecord() As IMethodResult
    ' Only defers to the base class; the overload below that takes broadCastEvents holds the
    ' actual save logic.
    Return MyBase.SaveRecord()
End Function

Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
    Dim returnStatus1 As New MethodResult
    Dim action As IObjectEvents.zalbeRexAction
    ' The action is decided before the save, because mbIsNew is reset to False after a successful
    ' insert; the audit record and broadcast must still report rAdd.
    If Me.mbIsNew Then
        action = IObjectEvents.zalbeRexAction.rAdd
    Else
        action = IObjectEvents.zalbeRexAction.rEdit
    End If
    Select Case Me.mSysArgs.ClientType
        ' Browser and Silverlight clients pass the whole object to the provider. Local validation
        ' and SQL are skipped, a broadcast happens only when the provider reports success, and a
        ' failure comes back as Critical with the provider's error message.
        Case ISystemArguments.ClientTypeIndex.Browser, ISystemArguments.ClientTypeIndex.Silverlight
            Dim returnStatus2 As New MethodResult
            If Me.mSysArgs.DalvaVanProvider.SaveRecordData(Me, returnStatus2.ErrorMessage) Then
                If broadCastEvents Then
                    Me.Broadcast(action, Me.ID)
                End If
                returnStatus2.Result = IMethodResult.MethodResultStatus.OK
            Else
                returnStatus2.Result = IMethodResult.MethodResultStatus.Critical
            End If
            Return returnStatus2
        Case Else
            ' Reset at the start of every server-side save, so a stale flag from an earlier
            ' concurrency failure does not stay set.
            Me.ReOpenRequired = False
            'Validate the record accordingly
            Dim errs As List(Of IValidateRecordResult) = Me.ValidateRecord
            Me.ValidateRecordUsingDatabase(errs)
            If errs.Count > 0 Then
                returnStatus1 = New MethodResult(errs)
            Else
                ' A record with no pending changes returns OK without running SQL, auditing or
                ' broadcasting.
                If Me.HasChanges Then  'Check for changes
                    Dim dbCommand As DbCommand
                    Try
                        dbCommand = Me.SaveRecordDbCommandCreate(Me.mDb, Me.mbIsNew)    'Create the command object, adding parameters etc
                        ' Zero affected rows means the UPDATE's WHERE no longer matched; for
                        ' example, the ConcurTimeStamp read earlier was changed by another save in
                        ' between. The object is flagged for reopening and the specific
                        ' CriticalReOpenRecordRequired status is returned instead of a generic
                        ' error.
                        If Torvovia.Core.Data.ExecuteNonQuery(Me.mSysArgs, Me.mDbTransaction, dbCommand) = 0 Then 'Execute the SQL command
                            Me.ReOpenRequired = True   'Record has been changed...
                            Return New MethodResult(IMethodResult.MethodResultStatus.CriticalReOpenRecordRequired)
                        End If
                        If Me.mbIsNew Then   'adding a new record
                            ' Only inserts take the new identity from the ReturnId output
                            ' parameter, which was filled from SCOPE_IDENTITY() in the same batch.
                            Me.mDataRow("PaymentAccountPaymentId") = CType(Me.mDb.GetParameterValue(dbCommand, "ReturnId"), Integer)
                        End If
                        ' The condition tests a non-empty literal, so it is always true, and the
                        ' database timestamp is always copied back. Without this copy, the next
                        ' UPDATE would send the old timestamp and match no rows.
                        If "ConcurTimeStamp".Length > 0 Then    'Record the concur time stamp
                            Me.mDataRow("ConcurTimeStamp") = Me.mDb.GetParameterValue(dbCommand, "ConcurTimeStamp")
                        End If
                        ' The audit is written while the row still holds its pending changes,
                        ' before AcceptChanges marks them as the new original values.
                        Me.SaveRecordAudit(action)                      'Save the audit record
                        Me.mDataRow.AcceptChanges()
                        If broadCastEvents Then
                            Me.Broadcast(action, Me.ID)
                        End If
                        ' OldId must follow ID after a successful save, because
                        ' CreateUpdateDbCommand uses OldId as @WhereId and IsTimeStampCurrent
                        ' looks the record up by it.
                        Me.OldId = Me.ID                                'Set the old id the same as the ID of this object
                        Me.mbIsNew = False                              'Object is no longer new
                        returnStatus1.Result = IMethodResult.MethodResultStatus.OK     'The result is OK
                    Catch ex As System.Exception
                        ' Any exception becomes a failed result instead of propagating. mbIsNew
                        ' and OldId are left unchanged, so a retry takes the same insert or update
                        ' path.
                        returnStatus1 = New MethodResult("Error Saving Payment Account Payment", ex)
                    End Try
                Else
                    returnStatus1 = New MethodResult(IMethodResult.MethodResultStatus.OK)
                End If
            End If
            Return returnStatus1
    End Select
End Function

Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
    Select Case Me.mSysArgs.ClientType
        ' Browser and Silverlight clients pass the whole checked and unchecked set to the provider
        ' and get back OK or Critical.
        Case ISystemArguments.ClientTypeIndex.Browser, ISystemArguments.ClientTypeIndex.Silverlight
            Dim returnStatus2 As New MethodResult
            If Me.mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, returnStatus2.ErrorMessage) Then
                returnStatus2.Result = IMethodResult.MethodResultStatus.OK
            Else
                returnStatus2.Result = IMethodResult.MethodResultStatus.Critical
            End If
            Return returnStatus2
        Case Else
            Dim parentIdVal As Integer = CType(parentId, Integer)
            Dim valueArgs As New PaymentAccountPayment.FilterArguments
            With valueArgs
                Dim varIndex As Integer
                ' Checked values are processed before unchecked ones. For each one, RecordExists
                ' runs on the just-cleared arguments; when it returns False, a blank record is
                ' added and saved without a broadcast. The first save that does not return OK is
                ' returned, and the remaining values are skipped.
                For varIndex = 0 To checkedValues.Length - 1
                    ' CType throws InvalidCastException for an entry that cannot be converted to
                    ' Integer, and the method stops there.
                    Dim value As Object = CType(checkedValues(varIndex), Integer)
                    .ClearFilterParameters()
                    If Not Me.RecordExists(valueArgs) Then
                        Me.AddNew()
                        Dim rtn As IMethodResult = Me.SaveRecord(False)
                        If rtn.Result <> IMethodResult.MethodResultStatus.OK Then
                            Return rtn
                        End If
                    End If
                Next
                Dim uncheckedIndex As Integer
                For uncheckedIndex = 0 To unCheckedValues.Length - 1
                    Dim value As Object = CType(unCheckedValues(uncheckedIndex), Integer)
                    .ClearFilterParameters()
                    ' Each unchecked value becomes an id filter. The matching record is deleted
                    ' only if it exists, with EnforceDelete set, no broadcast, and warnings
                    ' ignored.
                    .Id = value
                    If Me.RecordExists(valueArgs) Then
                        ' EnforceDelete is set on this instance and is not reset afterwards, so
                        ' later deletes through the same object also run with enforced deletion.
                        Me.EnforceDelete = True
                        Dim rtn As IMethodResult = Me.DeleteRecordsByFilterArguments(valueArgs, False, True)
                        If rtn.Result <> IMethodResult.MethodResultStatus.OK Then
                            Return rtn
                        End If
                    End If
                Next
            End With
            Return New MethodResult(IMethodResult.MethodResultStatus.OK)
    End Select
End Function

#Region "Save Record"

Public Overrides ReadOnly Property HasChanges() As Boolean
    Get
        ' Only defers to the base change tracking; SaveRecord skips the database write when this
        ' returns False.
        Return MyBase.HasChanges
    End Get
End Property

Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
    Dim myDbCommand As DbCommand
    ' The INSERT or UPDATE choice follows mbIsNew, not bIsInsert. bIsInsert only controls the
    ' timestamp parameter's direction. SaveRecord passes mbIsNew for both, so the two agree on
    ' that path.
    If Me.mbIsNew Then
        myDbCommand = Me.CreateInsertDbCommand(myDb)
    Else
        myDbCommand = Me.CreateUpdateDbCommand(myDb)
    End If
    Me.SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
    Return myDbCommand
End Function

''' <summary>
''' Builds an INSERT of the 15 editable columns. The identity, CreatedDateTime and ConcurTimeStamp
''' are omitted, and the database supplies or keeps their values. Each column has a placeholder of
''' the same name, matching the parameters added in SaveRecordDbCommandCreateAddParameters.
''' </summary>
Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
    Dim strSql As New StringBuilder
    strSql.Append("INSERT INTO [dbo].[PaymentAccountPayment](")
    'Fields
    strSql.Append(PaymentAccountPayment.DISPLAY_FIELDNAME)
    strSql.Append(", PaymentDate")
    strSql.Append(", PaymentTypeId")
    strSql.Append(", PaymentGroupId")
    strSql.Append(", PaymentStatusId")
    strSql.Append(", DeletedDate")
    strSql.Append(", FilterSupplierId")
    strSql.Append(", FilterPlantingSeasonId")
    strSql.Append(", FilterProduceId")
    strSql.Append(", FilterVarietyId")
    strSql.Append(", FilterSubVarietyId")
    strSql.Append(", FilterReceiptedDateFrom")
    strSql.Append(", FilterReceiptedDateTo")
    strSql.Append(", IsInternal")
    strSql.Append(", IsSnapshot")
    strSql.Append(") VALUES(")
    'Values
    strSql.Append(" @PaymentRunId")
    strSql.Append(", @PaymentDate")
    strSql.Append(", @PaymentTypeId")
    strSql.Append(", @PaymentGroupId")
    strSql.Append(", @PaymentStatusId")
    strSql.Append(", @DeletedDate")
    strSql.Append(", @FilterSupplierId")
    strSql.Append(", @FilterPlantingSeasonId")
    strSql.Append(", @FilterProduceId")
    strSql.Append(", @FilterVarietyId")
    strSql.Append(", @FilterSubVarietyId")
    strSql.Append(", @FilterReceiptedDateFrom")
    strSql.Append(", @FilterReceiptedDateTo")
    strSql.Append(", @IsInternal")
    strSql.Append(", @IsSnapshot")
    ' The SELECT runs in the same batch, so SCOPE_IDENTITY() refers to this insert. It returns
    ' both the new id and the timestamp the database assigned to the new row.
    strSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PaymentAccountPayment] WHERE PaymentAccountPaymentId= SCOPE_IDENTITY()")
    Return myDb.GetSqlStringCommand(strSql.ToString)
End Function

Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
    Dim strSql As New StringBuilder
    strSql.Append("UPDATE [dbo].[PaymentAccountPayment] SET ")
    ' The SET list comes from the base SaveRecordUpdateSQLGet, so which columns are updated is
    ' decided there and not in this class.
    strSql.Append(Me.SaveRecordUpdateSQLGet())
    ' Optimistic concurrency: the row is updated only if its timestamp still equals the one loaded
    ' with it. If another writer saved in between, zero rows change, and SaveRecord reports
    ' CriticalReOpenRecordRequired.
    strSql.Append(" WHERE PaymentAccountPaymentId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
    ' Read back whether or not the UPDATE matched, so after a successful update @ConcurTimeStamp
    ' holds the timestamp the database set on the changed row.
    strSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PaymentAccountPayment] WHERE PaymentAccountPaymentId=@WhereId")
    Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(strSql.ToString)
    ' OldId, not ID, identifies the row to update, so the WHERE still targets the stored row even
    ' if ID in the DataRow has been changed.
    myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, Me.OldId)
    Return myDbCommand
End Function

Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
    ' The parameter name is taken from DISPLAY_FIELDNAME while the INSERT text uses the literal
    ' "@PaymentRunId"; the two only match while that constant is "PaymentRunId".
    myDb.AddInParameter(myDbCommand, PaymentAccountPayment.DISPLAY_FIELDNAME, DbType.Int32, Me.PaymentRunId)
    myDb.AddInParameter(myDbCommand, "PaymentDate", DbType.DateTime, Me.PaymentDate)
    myDb.AddInParameter(myDbCommand, "PaymentTypeId", DbType.Int32, Me.PaymentTypeId)
    myDb.AddInParameter(myDbCommand, "PaymentGroupId", DbType.Int32, Me.PaymentGroupId)
    myDb.AddInParameter(myDbCommand, "PaymentStatusId", DbType.Int32, Me.PaymentStatusId)
    myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)
    myDb.AddInParameter(myDbCommand, "FilterSupplierId", DbType.Int32, Me.FilterSupplierId)
    myDb.AddInParameter(myDbCommand, "FilterPlantingSeasonId", DbType.Int32, Me.FilterPlantingSeasonId)
    myDb.AddInParameter(myDbCommand, "FilterProduceId", DbType.Int32, Me.FilterProduceId)
    myDb.AddInParameter(myDbCommand, "FilterVarietyId", DbType.Int32, Me.FilterVarietyId)
    myDb.AddInParameter(myDbCommand, "FilterSubVarietyId", DbType.Int32, Me.FilterSubVarietyId)
    myDb.AddInParameter(myDbCommand, "FilterReceiptedDateFrom", DbType.DateTime, Me.FilterReceiptedDateFrom)
    myDb.AddInParameter(myDbCommand, "FilterReceiptedDateTo", DbType.DateTime, Me.FilterReceiptedDateTo)
    myDb.AddInParameter(myDbCommand, "IsInternal", DbType.Boolean, Me.IsInternal)
    myDb.AddInParameter(myDbCommand, "IsSnapshot", DbType.Boolean, Me.IsSnapshot)
    ' The command is cast to SqlClient.SqlCommand to add a sized binary parameter, so this method
    ' needs a SQL Server command; any other provider's command throws InvalidCastException here.
    Dim pm As SqlClient.SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
    ' For an insert, the timestamp is output only, because the row has none yet. For an update, it
    ' is InputOutput: the current value feeds the WHERE comparison, and the trailing SELECT
    ' replaces it with the new one.
    If bIsInsert Then                           'Only inserts use the output direction, updates call requery, see CreateUpdateDbCommand
        pm.Direction = ParameterDirection.Output     'Used for concur stamp
    Else
        pm.Direction = ParameterDirection.InputOutput
        pm.Value = Me.ConcurTimeStamp
    End If
    ' ReturnId is always output. The insert fills it from SCOPE_IDENTITY() and the update from
    ' @WhereId; SaveRecord reads it only after an insert.
    myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
End Sub

#End Region

#Region "Validation"

''' <summary>
''' Checks required fields in memory, without any database access. All failing fields are reported
''' together, not just the first one.
''' </summary>
Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
    
    Dim errs As New List(Of IValidateRecordResult)
    'gebruikerscode begin
    ' Internal payments are saved with run and type -1 (PaymentCreator.GetInternalPaymentAccountPayment).
    If Me.PaymentRunId = 0 OrElse (Me.PaymentRunId < 0 AndAlso Not Me.IsInternal) Then errs.Add(New ValidateRecordResult(PaymentAccountPayment.DISPLAY_FIELDNAME, "Payment Run must be specified."))
    ' Compared with EmptyDateValue only; any other date, including one far in the past, passes.
    If Me.PaymentDate = Torvovia.Interfaces.Constants.EmptyDateValue Then errs.Add(New ValidateRecordResult("PaymentDate", "Payment Date must be specified."))
    If Me.PaymentTypeId = 0 OrElse (Me.PaymentTypeId < 0 AndAlso Not Me.IsInternal) Then errs.Add(New ValidateRecordResult("PaymentTypeId", "Payment Type must be specified."))
    ' Group and status must be above 0 even for internal records, so the -1 defaults fail here
    ' until real ids are set.
    If Me.PaymentGroupId <= 0 Then errs.Add(New ValidateRecordResult("PaymentGroupId", "Payment Group must be specified."))
    If Me.PaymentStatusId <= 0 Then errs.Add(New ValidateRecordResult("PaymentStatusId", "Payment Status must be specified."))

    Return errs
End Function

''' <summary>
''' Adds database-backed errors to the list passed in by SaveRecord, which already holds the results
''' of ValidateRecord.
''' </summary>
Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
    
    If Not SkipDbUniquesness Then
        ' These arguments are not cleared, so the count keeps the DeletedDate parameter that the
        ' FilterArguments constructor adds, unlike the id lookups that call ClearFilterParameters
        ' first.
        Dim args As New PaymentAccountPayment.FilterArguments()
        args.PaymentRunId = Me.PaymentRunId
        args.PaymentTypeId = Me.PaymentTypeId
        args.PaymentGroupId = Me.PaymentGroupId
        ' Excludes the record being saved. For a new record, ID is 0, so any existing row with the
        ' same trio counts. Example: saving run 3, type 2, group 1 while row 17 has the same
        ' values gives a tally of 1 and the "Record already exists" error.
        args.ID("<>") = Me.ID
        Dim tally As Integer
        Using dbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(Me.mDb, Me.mDbTransaction, args, "SELECT COUNT(PaymentAccountPaymentId) AS Tally FROM [dbo].[PaymentAccountPayment] ")
            ' ExecuteScalar is given 0 as the value to use when no count comes back, so an empty
            ' result cannot cause a false duplicate error.
            tally = Torvovia.Core.Data.ExecuteScalar(Of Integer)(Me.mSysArgs, Me.mDbTransaction, dbCommand, 0)
        End Using
        If tally > 0 Then
            errors.Add(New ValidateRecordResult("PaymentAccountPaymentId", "Record already exists. Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If
    End If

    ' Runs even when SkipDbUniquesness is set, so a stale timestamp is always reported before the
    ' UPDATE is attempted.
    If Not Me.IsTimeStampCurrent Then
        errors.Add(New ValidateRecordResult("ConcurTimeStamp", PaymentAccountPayment.ConcurrencyErrorMessage))
    End If
End Sub

Public Overrides Function IsTimeStampCurrent() As Boolean
    'Returns true if the timestamp within the database for this record is the same
    'as the value in the concurtimestamp field otherwise returns false because the 
    'record has been updated
    If "ConcurTimeStamp".Length = 0 Then
        Return True
    End If  'No check required
    Dim args As New PaymentAccountPayment.FilterArguments
    With args
        .ClearFilterParameters()
        ' The lookup uses OldId, the id last loaded or saved, together with the timestamp
        ' currently held in the row; the base decides what the comparison returns.
        .ID = Me.OldId
        .ConcurTimeStamp = Me.ConcurTimeStamp
    End With
    Return MyBase.IsTimeStampCurrent(args)
End Function

#End Region

#Region "Delete Records"

Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
    Dim errorResult As MethodResult
    
    ' Equals on a boxed value only matches an Integer 0. A Long 0 or the string "0" does not match
    ' and goes on to the later steps.
    If value.Equals(0) Then
        Return New MethodResult(IMethodResult.MethodResultStatus.Warning, String.Concat("Unable to delete ", Me.ClassNameAsWords, " & record where PaymentAccountPaymentId has not been specified."))
    End If
    Select Case Me.mSysArgs.ClientType
        Case ISystemArguments.ClientTypeIndex.Browser, ISystemArguments.ClientTypeIndex.Silverlight
            ' Browser and Silverlight clients pass the delete, including the current EnforceDelete
            ' value, to the provider; a broadcast happens only when it reports success.
            errorResult = New MethodResult
            If Me.mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, errorResult.ErrorMessage) Then
                If broadCastEvents Then
                    Me.Broadcast(IObjectEvents.zalbeRexAction.rDelete, value)
                End If
                errorResult.Result = IMethodResult.MethodResultStatus.OK
            Else
                errorResult.Result = IMethodResult.MethodResultStatus.Critical
            End If
            Return errorResult
        Case Else
            Dim rtnResult As IMethodResult
            Try
                'Open the record
                rtnResult = Me.OpenRecord(value)
                ' If the record opens and its DeletedDate is earlier than the server's current
                ' date, and EnforceDelete is off, the record is treated as already deleted and OK
                ' is returned with no further work. Opening the record also loads its current
                ' field values into this instance.
                If rtnResult.Result = IMethodResult.MethodResultStatus.OK AndAlso Me.DeletedDate < Me.mSysArgs.GetServerDate(Me.mDbTransaction) And Not Me.EnforceDelete Then
                    'Me record has already Been deleted
                    Return New MethodResult(IMethodResult.MethodResultStatus.OK)
                End If
                If rtnResult.Result <> IMethodResult.MethodResultStatus.OK Then     'Can we open the object (concurrency)?
                    Return rtnResult
                End If
                    
                'Check if we can delete Me record...
                rtnResult = Me.DeleteRecordOK(value, True)
                If rtnResult.Result <> IMethodResult.MethodResultStatus.OK Then     'Cannot delete it?
                    Return rtnResult
                End If
                    
                'Delete all children
                rtnResult = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                If rtnResult.Result <> IMethodResult.MethodResultStatus.OK Then     'Can all its children be deleted?
                    Return rtnResult
                End If
                    
                'Delete the record
                Dim args As New PaymentAccountPayment.FilterArguments
                With args
                    .ClearFilterParameters()
                    .ID = value
                End With
                ' The delete statement comes from the base CreateDeleteDbCommand, using an id-only
                ' filter with the default parameters cleared.
                Using dbCommand As DbCommand = Me.CreateDeleteDbCommand(args)
                    Torvovia.Core.Data.ExecuteNonQuery(Me.mSysArgs, Me.mDbTransaction, dbCommand)
                End Using
                ' The deleted flag and the audit record are set only after the command ran without
                ' throwing.
                Me.RecordIsDeleted = True
                Me.DeleteRecordAudit()               'Save the audit record
                If broadCastEvents Then
                    Me.Broadcast(IObjectEvents.zalbeRexAction.rDelete, value)
                End If
                Return New MethodResult(IMethodResult.MethodResultStatus.OK)
            Catch ex As System.Exception
                ' SQL Server error 547 is a constraint conflict. It gets a readable foreign-key
                ' message; any other exception is returned with the generic "Error Deleting"
                ' message.
                If TypeOf ex Is System.Data.SqlClient.SqlException AndAlso CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                    Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                End If
                Return New MethodResult(String.Concat("Error Deleting 'Payment Account Payment' Record: ", ex.Message), ex)
            End Try
    End Select
End Function

Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
    ' The result starts as Warning and becomes OK only in the branches below.
    Dim rtn As New MethodResult(IMethodResult.MethodResultStatus.Warning)
    Select Case Me.mSysArgs.ClientType
        ' Browser and Silverlight clients ask the provider; failure is reported as Warning, not
        ' Critical.
        Case ISystemArguments.ClientTypeIndex.Browser, ISystemArguments.ClientTypeIndex.Silverlight
            If Me.mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, rtn.ErrorMessage, rtn.WarningMessage, ignoreWarnings) Then
                rtn.Result = IMethodResult.MethodResultStatus.OK
            Else
                rtn.Result = IMethodResult.MethodResultStatus.Warning
            End If
            Return rtn
        Case Else
            Dim objName As String
            
            objName = Me.ClassNameAsWords
            
            'gebruikerscode begin
            
            Dim oPaymentAccountPaymentLine As New PaymentAccountPaymentLine(Me.mSysArgs, Me.mDbTransaction)
            ' Child lines are counted with DateTime.Now as the date argument. Any count above 0
            ' adds a line such as "Payment Account Payment is currently assigned to 3 ...
            ' record(s)." to WarningMessage.
            Dim tallyPaymentAccountPaymentLine As Integer = oPaymentAccountPaymentLine.RecordCountByPaymentAccountPaymentId(CType(value,Integer), DateTime.Now)
            If tallyPaymentAccountPaymentLine > 0 Then
                rtn.WarningMessage &= objName & " is currently assigned to " & tallyPaymentAccountPaymentLine & " " & oPaymentAccountPaymentLine.ClassNameAsWords & " record(s)." & vbNewLine
            End If
            
            Dim oPaymentInvoice As New PaymentInvoice(Me.mSysArgs, Me.mDbTransaction)
            ' Invoices are counted the same way, so both messages can build up. Both counts run
            ' even when ignoreWarnings is True.
            Dim tallyPaymentInvoice As Integer = oPaymentInvoice.RecordCountByPaymentAccountPaymentId(CType(value,Integer), DateTime.Now)
            If tallyPaymentInvoice > 0 Then
                rtn.WarningMessage &= objName & " is currently assigned to " & tallyPaymentInvoice & " " & oPaymentInvoice.ClassNameAsWords & " record(s)." & vbNewLine
            End If
            
            'Return the result
            If Len(rtn.ErrorMessage) > 0 Then
                Return rtn
            ElseIf ignoreWarnings Then
                Return New MethodResult(IMethodResult.MethodResultStatus.OK)
            ElseIf Len(rtn.WarningMessage) > 0 Then
                Return rtn
            Else
                rtn.Result = IMethodResult.MethodResultStatus.OK
                Return rtn
            End If
    End Select
End Function

Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
    ' The helper instance passed to the base is built with the system arguments only, without this
    ' object's transaction.
    Return Me.DeleteRecordsByIds(New PaymentAccountPayment(Me.mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
End Function

Public Overrides Function DeleteAllRecords() As IMethodResult
    ' The arguments are not cleared, so the constructor's default DeletedDate parameter is the
    ' only condition. The delete runs without broadcast and without ignoring warnings.
    Dim args As New FilterArguments
    Return Me.DeleteRecordsByFilterArguments(args, False, False)
End Function

Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
    Try
        Dim rtn As IMethodResult
        
        'Delete all children PaymentAccountPaymentLine
        Dim lineChild As New PaymentAccountPaymentLine(Me.mSysArgs, Me.mDbTransaction)
        ' Each child helper inherits this object's EnforceDelete, so an enforced parent delete
        ' also enforces deletion of its children.
        lineChild.EnforceDelete = Me.EnforceDelete
        ' Lines are deleted before invoices; the first non-OK result is returned, and the invoices
        ' are then not processed.
        rtn = lineChild.DeleteRecordsByPaymentAccountPaymentId(CType(value, Integer), broadCastEvents, ignoreWarnings)
        If rtn.Result <> IMethodResult.MethodResultStatus.OK Then
            Return rtn
        End If
        
        'Delete all children PaymentInvoice
        Dim invoiceChild As New PaymentInvoice(Me.mSysArgs, Me.mDbTransaction)
        invoiceChild.EnforceDelete = Me.EnforceDelete
        rtn = invoiceChild.DeleteRecordsByPaymentAccountPaymentId(CType(value, Integer), broadCastEvents, ignoreWarnings)
        If rtn.Result <> IMethodResult.MethodResultStatus.OK Then
            Return rtn
        End If
        Return New MethodResult(IMethodResult.MethodResultStatus.OK)
    Catch ex As System.Exception
        ' Exceptions from either child delete are caught and returned as a failed result, so
        ' DeleteRecord sees a non-OK status and does not delete the parent.
        Return New MethodResult("Error deleting child records for Payment Account Payment", ex)
    End Try
End Function

Private Function GetDeleteFilterArguments() As PaymentAccountPayment.FilterArguments
    Dim args As New PaymentAccountPayment.FilterArguments
    ' The default parameters are cleared only when EnforceDelete is on. Otherwise the
    ' constructor's DeletedDate parameter stays and limits which rows the DeleteRecordsBy...
    ' methods below can match.
    If Me.EnforceDelete Then
        args.ClearFilterParameters()
    End If
    Return args
End Function

''' <summary>
''' Same pattern for each DeleteRecordsBy... method below: start from GetDeleteFilterArguments, add
''' one column condition, and delete every matching row through the base with the caller's broadcast
''' and warning settings.
''' </summary>
Public Function DeleteRecordsByPaymentRunId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
    Dim args As PaymentAccountPayment.FilterArguments = Me.GetDeleteFilterArguments
    args.PaymentRunId = value
    Return Me.DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
End Function
Public Function DeleteRecordsByPaymentTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
    Dim args As PaymentAccountPayment.FilterArguments = Me.GetDeleteFilterArguments
    args.PaymentTypeId = value
    Return Me.DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
End Function
Public Function DeleteRecordsByPaymentGroupId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
    Dim args As PaymentAccountPayment.FilterArguments = Me.GetDeleteFilterArguments
    args.PaymentGroupId = value
    Return Me.DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
End Function
Public Function DeleteRecordsByPaymentStatusId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
    Dim args As PaymentAccountPayment.FilterArguments = Me.GetDeleteFilterArguments
    args.PaymentStatusId = value
    Return Me.DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
End Function
Public Function DeleteRecordsByFilterSupplierId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
    Dim args As PaymentAccountPayment.FilterArguments = Me.GetDeleteFilterArguments
    args.FilterSupplierId = value
    Return Me.DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
End Function
Public Function DeleteRecordsByFilterPlantingSeasonId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
    Dim args As PaymentAccountPayment.FilterArguments = Me.GetDeleteFilterArguments
    args.FilterPlantingSeasonId = value
    Return Me.DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
End Function
Public Function DeleteRecordsByFilterProduceId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
    Dim args As PaymentAccountPayment.FilterArguments = Me.GetDeleteFilterArguments
    args.FilterProduceId = value
    Return Me.DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
End Function
Public Function DeleteRecordsByFilterVarietyId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
    Dim args As PaymentAccountPayment.FilterArguments = Me.GetDeleteFilterArguments
    args.FilterVarietyId = value
    Return Me.DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
End Function
Public Function DeleteRecordsByFilterSubVarietyId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
    Dim args As PaymentAccountPayment.FilterArguments = Me.GetDeleteFilterArguments
    args.FilterSubVarietyId = value
    Return Me.DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
End Function

#End Region

#Region "Reactivation"

Public Overrides Sub ReActivateRecord(ByVal value As Object)
    
    Dim rtn As IMethodResult
    
    ' A non-empty literal is tested, so this exit never happens and reactivation always continues.
    If "DeletedDate".Length = 0 Then Exit Sub
    
    'Re-activate object that match value
    Dim rec As New PaymentAccountPayment(Me.mSysArgs, Me.mDbTransaction)
    rtn = rec.OpenRecord(value)
    If rtn.Result <> IMethodResult.MethodResultStatus.OK Then
        Throw New InvalidOperationException(rtn.ErrorMessage)
    End If
    
    'Save the Date so can be matched as an item is only reactivated if the child item marked as deleted
    Dim originalDeleteDate As DateTime = rec.DeletedDate.AddMinutes(-1)
    
    'Save the object
    rec.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
    rtn = rec.SaveRecord
    If rtn.Result <> IMethodResult.MethodResultStatus.OK Then
        ' A failed open or save throws InvalidOperationException with the result's message; the
        ' children are reactivated only after the parent save succeeded.
        Throw New InvalidOperationException(rtn.ErrorMessage)
    End If
    
    Me.ReActivateChildRecords(value, originalDeleteDate)
End Sub

Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As DateTime)
    
    'Recursively activate all child records
    Dim mPaymentAccountPaymentLine As New PaymentAccountPaymentLine(Me.mSysArgs, Me.mDbTransaction)
    ' Lists lines by this record's id, with the threshold date, and reactivates each one through
    ' its own ReActivateRecord.
    Dim mPaymentAccountPaymentLines As List(Of PaymentAccountPaymentLine) = mPaymentAccountPaymentLine.ListAsPaymentAccountPaymentLinesByPaymentAccountPaymentId(CType(value, Integer), originalDeletedDate)
    For Each theData As PaymentAccountPaymentLine In mPaymentAccountPaymentLines
        theData.ReActivateRecord(theData.ID)
    Next
     
    Dim mPaymentInvoice As New PaymentInvoice(Me.mSysArgs, Me.mDbTransaction)
    ' Invoices are handled after lines. An exception from any child stops the loop, and the parent
    ' already saved in ReActivateRecord stays reactivated.
    Dim mPaymentInvoices As List(Of PaymentInvoice) = mPaymentInvoice.ListAsPaymentInvoicesByPaymentAccountPaymentId(CType(value, Integer), originalDeletedDate)
    For Each theData As PaymentInvoice In mPaymentInvoices
        theData.ReActivateRecord(theData.ID)
    Next
End Sub

#End Region

#Region "List Records As Queryable"

Public Function PaymentAccountPayments() As IQueryable(Of PaymentAccountPayment)
    ' Starts from default FilterArguments, so the constructor's DeletedDate parameter applies.
    Return Me.PaymentAccountPayments(New PaymentAccountPayment.FilterArguments)
End Function

Private Function PaymentAccountPayments(ByVal filterArgs As IFilterArguments) As IQueryable(Of PaymentAccountPayment)
    'ie. do not advertise... called from the public overloads
    'Remarks - This method returns the list of IQueryable as a generic collection, for querying & aggregation
    'using LINQ. Note: as this function accesses the database every time it is called, it is best done
    'within a Using block to prevent connection pool exhaustion. This function does not support returning
    'of related objects, only scalar data will be returned in each object.
    
    'Expand this list as required
    Dim retC As New List(Of PaymentAccountPayment)
    
    'gebruikerscode begin
    Dim dat As DataTable
    Dim rCust As PaymentAccountPayment
    Dim sql As String = "SELECT " & _
        " PaymentAccountPaymentId" & _
        ", PaymentRunId" & _
        ", PaymentDate" & _
        ", PaymentTypeId" & _
        ", PaymentGroupId" & _
        ", PaymentStatusId" & _
        ", DeletedDate" & _
        ", CreatedDateTime" & _
        ", ConcurTimeStamp" & _
        ", FilterSupplierId" & _
        ", FilterPlantingSeasonId" & _
        ", FilterProduceId" & _
        ", FilterVarietyId" & _
        ", FilterSubVarietyId" & _
        ", FilterReceiptedDateFrom" & _
        ", FilterReceiptedDateTo" & _
        ", IsInternal" & _
        ", IsSnapshot" & _
        " FROM [dbo].[PaymentAccountPayment]"
    Dim orderBySQL As String = String.Empty
    ' No ordering is applied; rows come back in whatever order the database returns them.
    Using dbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, sql, orderBySQL)
        dat = Torvovia.Core.Data.ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, dbCommand)
    End Using
    For Each row As DataRow In dat.Rows
        ' Each row becomes its own instance, sharing this object's system arguments and
        ' transaction, and is filled from the row by OpenRecordByDataRow.
        rCust = New PaymentAccountPayment(Me.mSysArgs, Me.mDbTransaction)
        rCust.OpenRecordByDataRow(row)
        retC.Add(rCust)
    Next
    ' All rows are loaded before AsQueryable is called, so later LINQ operators run in memory over
    ' this array and are not turned into SQL.
    Return retC.ToArray().AsQueryable()
End Function

#End Region

#Region "List Records As Data Table"

Public Overrides Function ListAsDataTable() As DataTable
    Return Me.ListAsDataTable(New PaymentAccountPayment.FilterArguments)
End Function

Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
    
    Dim returnDT As DataTable
    ' Browser and Silverlight clients get their table from the provider; the SQL below runs only
    ' for other client types.
    Select Case Me.mSysArgs.ClientType
        Case ISystemArguments.ClientTypeIndex.Browser, ISystemArguments.ClientTypeIndex.Silverlight
            Return Me.mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        Case Else
            'gebruikerscode begin
            Dim sqlSelect As String
            Dim sqlOrderBy As String
            Dim sqlGroupBy As String
            ' Only the default list is supported. A Nothing argument compares equal to "" in
            ' Visual Basic, so it also selects LIST_SQL; any other value throws
            ' NotImplementedException.
            Select Case filterArgs.OptionalStringArgument
                Case ""
                    sqlSelect = PaymentAccountPayment.LIST_SQL
                    sqlOrderBy = PaymentAccountPayment.LIST_SQL_ORDER_BY
                    sqlGroupBy = ""

                Case Else
                    Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
            End Select
            ' The WHERE text is built from the same filter arguments, and CreateCommand receives
            ' both together with the ORDER BY and empty GROUP BY.
            Dim sqlWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

            Using dbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, sqlSelect, sqlWhere, sqlOrderBy, sqlGroupBy)
                returnDT = Torvovia.Core.Data.ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, dbCommand)
            End Using
    End Select
    Return returnDT
End Function

Public Overrides Function FetchListForComboControl() As DataTable
    Return Me.FetchListForComboControl(New PaymentAccountPayment.FilterArguments)
End Function

''' <summary>
''' No client-type switch here, so Browser and Silverlight clients also run this SQL directly
''' through the base class.
''' </summary>
Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
    Dim fields As String
    Dim whereSql As String
    Dim orderBySql As String
    Dim groupBySql As String
    
    Select Case filterArgs.OptionalStringArgument
        Case ""
            groupBySql = ""
            orderBySql = ""
            ' The LEFT OUTER JOIN keeps rows whose PaymentRunId has no matching PaymentRun; those
            ' rows show a null Payment Run and sort together at one end.
            fields = "SELECT " & _
                " [dbo].[PaymentAccountPayment].PaymentAccountPaymentId As [ID]" & _
                ", [dbo].[PaymentRun].PaymentRunNumber AS [Payment Run]" & _
                " FROM [dbo].[PaymentAccountPayment] " & _
                " LEFT OUTER JOIN [dbo].[PaymentRun] ON [dbo].[PaymentAccountPayment].PaymentRunId = [dbo].[PaymentRun].PaymentRunID"
            orderBySql = " ORDER BY dbo.PaymentRun.PaymentRunNumber ASC"
        Case Else
            Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
    End Select
    
    whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
    Return MyBase.FetchListForComboControl(filterArgs, fields, whereSql, orderBySql, groupBySql)
End Function

Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
    
    ' Uses the same run, type and group key as ValidateRecordUsingDatabase. GetMappedFieldNames
    ' first translates the names to the table's own column names, then the row is checked for
    ' duplicates within the given table.
    Dim keyFieldNames() As String = New String() {
        PaymentAccountPayment.DISPLAY_FIELDNAME,
            "PaymentTypeId",
            "PaymentGroupId"
            }
    keyFieldNames = Me.GetMappedFieldNames(keyFieldNames)
    Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, keyFieldNames)
End Function

#End Region

#Region "FetchList"


Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
    
    Dim orderBySQL As String = String.Empty
    
    ' Passes an empty ORDER BY to the overload below.
    Return Me.FetchList(filterArgs, orderBySQL)
End Function

Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
    
    ' A Nothing argument is replaced with default FilterArguments, which carry the constructor's
    ' DeletedDate parameter.
    If filterArgs Is Nothing Then
        filterArgs = New PaymentAccountPayment.FilterArguments
    End If
    Dim listFields As String
    Dim listSourceSql As String
    Dim whereSql As String
    
    Select Case filterArgs.OptionalStringArgument
        Case ""
            ' INNER JOINs on run, type, group and status mean a row appears only if all four
            ' referenced records exist; the caller's filters and the fixed IsInternal/IsSnapshot
            ' conditions apply on top.
            listFields = "SELECT [dbo].[PaymentAccountPayment].PaymentAccountPaymentId AS [ID], dbo.PaymentRun.PaymentRunID" & _
    ", dbo.PaymentRun.PaymentRunNumber AS [Payment Run], [dbo].[PaymentAccountPayment].PaymentDate AS [Payment Date], dbo.PaymentType.PaymentTypeId, dbo.PaymentType.PaymentTypeDescription AS [Payment Type], dbo.PaymentGroup.PaymentGroupId, dbo.PaymentGroup.PaymentGroupDescription AS [Payment Group], dbo.PaymentStatus.PaymentStatusId, dbo.PaymentStatus.PaymentStatusDescription AS [Payment Status], [dbo].[PaymentAccountPayment].DeletedDate AS [Deleted Date], [dbo].[PaymentAccountPayment].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[PaymentAccountPayment] " & _
    " INNER JOIN dbo.PaymentRun ON [dbo].[PaymentAccountPayment].[PaymentRunId] = dbo.PaymentRun.[PaymentRunID]" & _
    " INNER JOIN dbo.PaymentType ON [dbo].[PaymentAccountPayment].[PaymentTypeId] = dbo.PaymentType.[PaymentTypeId]" & _
    " INNER JOIN dbo.PaymentGroup ON [dbo].[PaymentAccountPayment].[PaymentGroupId] = dbo.PaymentGroup.[PaymentGroupId]" & _
    " INNER JOIN dbo.PaymentStatus ON [dbo].[PaymentAccountPayment].[PaymentStatusId] = dbo.PaymentStatus.[PaymentStatusId]"
            listSourceSql = ""
            
            'Internal account and all snapshots not to be listed
            
            listFields = "SELECT [dbo].[PaymentAccountPayment].PaymentAccountPaymentId AS [ID], dbo.PaymentRun.PaymentRunID" & _
    ", dbo.PaymentRun.PaymentRunNumber AS [Payment Run], [dbo].[PaymentAccountPayment].PaymentDate AS [Payment Date], dbo.PaymentType.PaymentTypeId, dbo.PaymentType.PaymentTypeDescription AS [Payment Type], dbo.PaymentGroup.PaymentGroupId, dbo.PaymentGroup.PaymentGroupDescription AS [Payment Group], dbo.PaymentStatus.PaymentStatusId, dbo.PaymentStatus.PaymentStatusDescription AS [Payment Status], [dbo].[PaymentAccountPayment].DeletedDate AS [Deleted Date], [dbo].[PaymentAccountPayment].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[PaymentAccountPayment] " & _
    " INNER JOIN dbo.PaymentRun ON [dbo].[PaymentAccountPayment].[PaymentRunId] = dbo.PaymentRun.[PaymentRunID]" & _
    " INNER JOIN dbo.PaymentType ON [dbo].[PaymentAccountPayment].[PaymentTypeId] = dbo.PaymentType.[PaymentTypeId]" & _
    " INNER JOIN dbo.PaymentGroup ON [dbo].[PaymentAccountPayment].[PaymentGroupId] = dbo.PaymentGroup.[PaymentGroupId]" & _
    " INNER JOIN dbo.PaymentStatus ON [dbo].[PaymentAccountPayment].[PaymentStatusId] = dbo.PaymentStatus.[PaymentStatusId]"
            listSourceSql = ""
        Case Else
            ' Any OptionalStringArgument other than empty or Nothing throws
            ' NotImplementedException.
            Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
    End Select
    whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
    ' IsInternal = 0 and IsSnapshot = 0 are always added, so internal and snapshot records
    ' never appear here whatever the caller filters. Only an empty clause gets its own WHERE;
    ' a non-empty one is extended with AND.
    If whereSql.Length = 0 Then
        whereSql = "WHERE PaymentAccountPayment.IsInternal = 0 AND PaymentAccountPayment.IsSnapshot = 0"
    Else
        whereSql &= " AND PaymentAccountPayment.IsInternal = 0 AND PaymentAccountPayment.IsSnapshot = 0"
    End If
    ' The caller's orderBySql is passed through unchanged, and listSourceSql is empty, so the base
    ' uses listFields as the whole source.
    Return MyBase.FetchList(filterArgs, listFields, whereSql, orderBySql, listSourceSql)
End Function

#End Region

#Region "FetchDataSet"

Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
    Select Case Me.mSysArgs.ClientType
        Case ISystemArguments.ClientTypeIndex.Browser, ISystemArguments.ClientTypeIndex.Silverlight
            ' Browser and Silverlight clients pass the request to the provider. Locally, no fetch
            ' name is supported: every name throws, and MyBase.GetType returns the runtime type,
            ' so the message names the actual class.
            Return Me.mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        Case Else
            Select Case fetchName
                Case Else : Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name)
            End Select
    End Select
End Function

#End Region

#Region "Generic Operation"

Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
    'Perform generic operation from a string data value
    
    Select Case Me.mSysArgs.ClientType
        Case ISystemArguments.ClientTypeIndex.Browser, ISystemArguments.ClientTypeIndex.Silverlight
            ' Browser and Silverlight clients use the provider. Locally, every method name returns
            ' False with an error message naming this type.
            Return Me.mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        Case Else
            Select Case methodName
                Case Else : errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType.Name
                    Return False
            End Select
    End Select
End Function

Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
    Select Case Me.mSysArgs.ClientType
        Case ISystemArguments.ClientTypeIndex.Browser, ISystemArguments.ClientTypeIndex.Silverlight
            ' DataSet variant with the same behaviour: provider for Browser and Silverlight,
            ' otherwise False with an error message for any name.
            Return Me.mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        Case Else
            Select Case fetchName
                Case Else : errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name
                    Return False
            End Select
    End Select
End Function

#End Region

#Region "List Records As Object Collection"

Public Function ListAsPaymentAccountPayments() As System.Collections.Generic.List(Of PaymentAccountPayment)
    
    'Calls the Criteria version of this function
    Return Me.ListAsPaymentAccountPayments(Nothing)
End Function

''' <summary>
''' Same SELECT and per-row loading as PaymentAccountPayments, but returns the List itself and not a
''' queryable array.
''' </summary>
Private Function ListAsPaymentAccountPayments(ByVal filterArgs As IFilterArguments) As System.Collections.Generic.List(Of PaymentAccountPayment)
    'ie. do not advertise... called from the public overloads
    
    'Expand this list as required
    Dim retC As New System.Collections.Generic.List(Of PaymentAccountPayment)
    
    'gebruikerscode begin
    Dim dat As DataTable
    Dim rCust As PaymentAccountPayment
    Dim sql As String = "SELECT " & _
        " PaymentAccountPaymentId" & _
        ", PaymentRunId" & _
        ", PaymentDate" & _
        ", PaymentTypeId" & _
        ", PaymentGroupId" & _
        ", PaymentStatusId" & _
        ", DeletedDate" & _
        ", CreatedDateTime" & _
        ", ConcurTimeStamp" & _
        ", FilterSupplierId" & _
        ", FilterPlantingSeasonId" & _
        ", FilterProduceId" & _
        ", FilterVarietyId" & _
        ", FilterSubVarietyId" & _
        ", FilterReceiptedDateFrom" & _
        ", FilterReceiptedDateTo" & _
        ", IsInternal" & _
        ", IsSnapshot" & _
        " FROM [dbo].[PaymentAccountPayment]"
    Dim orderBySQL As String = String.Empty
    Using dbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, sql, orderBySQL)
        dat = Torvovia.Core.Data.ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, dbCommand)
    End Using
    For Each row As DataRow In dat.Rows
        rCust = New PaymentAccountPayment(Me.mSysArgs, Me.mDbTransaction)
        rCust.OpenRecordByDataRow(row)
        retC.Add(rCust)
    Next
    Return retC
End Function
Public Function ListAsPaymentAccountPaymentsWithProperties(ByVal filterArgs As IFilterArguments, ByVal propertyList As IEnumerable(Of System.String)) As List(Of PaymentAccountPayment)
    
    Dim retC As New List(Of PaymentAccountPayment)
    ' The base fetch decides which columns come back for the requested properties; its result is
    ' cast to DataTable, and each row is loaded into its own new instance.
    Dim dat As DataTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)
    For Each row As DataRow In dat.Rows
        Dim rCust As New PaymentAccountPayment(Me.mSysArgs, Me.mDbTransaction)
        rCust.OpenRecordByDataRow(row)
        retC.Add(rCust)
    Next
    Return retC
End Function

#End Region

#Region "List Records By PaymentRunId"

''' <summary>
''' Each "By" method below adds a DeletedDate "&gt;=" filter with the caller's date, plus one
''' equality on its key column, and sends the arguments to one of the four list forms. Example:
''' value 4 and date D give rows with PaymentRunId 4 and DeletedDate on or after D.
''' </summary>
Public Function PaymentAccountPaymentsByPaymentRunId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of PaymentAccountPayment)
    Dim args As New PaymentAccountPayment.FilterArguments
    With args
        .DeletedDate(">=") = deletedDate
        .PaymentRunId = value
    End With
    Return Me.PaymentAccountPayments(args)
End Function

''' <summary>
''' Goes through ListAsDataTable, so Browser and Silverlight clients get the provider's table, while
''' other clients get the two-column LIST_SQL result.
''' </summary>
Public Function ListAsDataTableByPaymentRunId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
    Dim args As New PaymentAccountPayment.FilterArguments
    With args
        .DeletedDate(">=") = deletedDate
        .PaymentRunId = value
    End With
    Return Me.ListAsDataTable(args)
End Function

''' <summary>
''' Returns full objects, one instance per row, each sharing this object's system arguments and
''' transaction.
''' </summary>
Public Function ListAsPaymentAccountPaymentsByPaymentRunId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of PaymentAccountPayment)
    Dim args As New PaymentAccountPayment.FilterArguments
    With args
        .DeletedDate(">=") = deletedDate
        .PaymentRunId = value
    End With
    Return Me.ListAsPaymentAccountPayments(args)
End Function

''' <summary>
''' Uses the combo query, which joins PaymentRun for its display text.
''' </summary>
Public Function FetchListForComboControlByPaymentRunId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
    Dim args As New PaymentAccountPayment.FilterArguments
    With args
        .DeletedDate(">=") = deletedDate
        .PaymentRunId = value
    End With
    Return Me.FetchListForComboControl(args)
End Function

#End Region

#Region "List Records By PaymentTypeId"

Public Function PaymentAccountPaymentsByPaymentTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of PaymentAccountPayment)
    Dim args As New PaymentAccountPayment.FilterArguments
    With args
        .DeletedDate(">=") = deletedDate
        .PaymentTypeId = value
    End With
    Return Me.PaymentAccountPayments(args)
End Function

Public Function ListAsDataTableByPaymentTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
    Dim args As New PaymentAccountPayment.FilterArguments
    With args
        .DeletedDate(">=") = deletedDate
        .PaymentTypeId = value
    End With
    Return Me.ListAsDataTable(args)
End Function

Public Function ListAsPaymentAccountPaymentsByPaymentTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of PaymentAccountPayment)
    Dim args As New PaymentAccountPayment.FilterArguments
    With args
        .DeletedDate(">=") = deletedDate
        .PaymentTypeId = value
    End With
    Return Me.ListAsPaymentAccountPayments(args)
End Function

Public Function FetchListForComboControlByPaymentTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
    Dim args As New PaymentAccountPayment.FilterArguments
    With args
        .DeletedDate(">=") = deletedDate
        .PaymentTypeId = value
    End With
    Return Me.FetchListForComboControl(args)
End Function

#End Region

#Region "List Records By PaymentGroupId"

Public Function PaymentAccountPaymentsByPaymentGroupId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of PaymentAccountPayment)
    Dim args As New PaymentAccountPayment.FilterArguments
    With args
        .DeletedDate(">=") = deletedDate
        .PaymentGroupId = value
    End With
    Return Me.PaymentAccountPayments(args)
End Function

Public Function ListAsDataTableByPaymentGroupId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
    Dim args As New PaymentAccountPayment.FilterArguments
    With args
        .DeletedDate(">=") = deletedDate
        .PaymentGroupId = value
    End With
    Return Me.ListAsDataTable(args)
End Function

Public Function ListAsPaymentAccountPaymentsByPaymentGroupId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of PaymentAccountPayment)
    Dim args As New PaymentAccountPayment.FilterArguments
    With args
        .DeletedDate(">=") = deletedDate
        .PaymentGroupId = value
    End With
    Return Me.ListAsPaymentAccountPayments(args)
End Function

Public Function FetchListForComboControlByPaymentGroupId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
    Dim args As New PaymentAccountPayment.FilterArguments
    With args
        .DeletedDate(">=") = deletedDate
        .PaymentGroupId = value
    End With
    Return Me.FetchListForComboControl(args)
End Function

#End Region

#Region "List Records By PaymentStatusId"

Public Function PaymentAccountPaymentsByPaymentStatusId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of PaymentAccountPayment)
    Dim args As New PaymentAccountPayment.FilterArguments
    With args
        .DeletedDate(">=") = deletedDate
        .PaymentStatusId = value
    End With
    Return Me.PaymentAccountPayments(args)
End Function

Public Function ListAsDataTableByPaymentStatusId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
    Dim args As New PaymentAccountPayment.FilterArguments
    With args
        .DeletedDate(">=") = deletedDate
        .PaymentStatusId = value
    End With
    Return Me.ListAsDataTable(args)
End Function

Public Function ListAsPaymentAccountPaymentsByPaymentStatusId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of PaymentAccountPayment)
    Dim args As New PaymentAccountPayment.FilterArguments
    With args
        .DeletedDate(">=") = deletedDate
        .PaymentStatusId = value
    End With
    Return Me.ListAsPaymentAccountPayments(args)
End Function

Public Function FetchListForComboControlByPaymentStatusId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
    Dim args As New PaymentAccountPayment.FilterArguments
    With args
        .DeletedDate(">=") = deletedDate
        .PaymentStatusId = value
    End With
    Return Me.FetchListForComboControl(args)
End Function

#End Region

#Region "List Records By DeletedDate"

''' <summary>
''' Filters on the deletion date alone: every row whose DeletedDate is on or after the given value,
''' whatever its other columns hold.
''' </summary>
Public Function PaymentAccountPaymentsByDeletedDate(ByVal value As DateTime) As IQueryable(Of PaymentAccountPayment)
    Dim args As New PaymentAccountPayment.FilterArguments
    With args
        .DeletedDate(">=") = value
    End With
    Return Me.PaymentAccountPayments(args)
End Function

Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
    Dim args As New PaymentAccountPayment.FilterArguments
    With args
        .DeletedDate(">=") = value
    End With
    Return Me.ListAsDataTable(args)
End Function

Public Function ListAsPaymentAccountPaymentsByDeletedDate(ByVal value As DateTime) As List(Of PaymentAccountPayment)
    Dim args As New PaymentAccountPayment.FilterArguments
    With args
        .DeletedDate(">=") = value
    End With
    Return Me.ListAsPaymentAccountPayments(args)
End Function

Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
    Dim args As New PaymentAccountPayment.FilterArguments
    With args
        .DeletedDate(">=") = value
    End With
    Return Me.FetchListForComboControl(args)
End Function

#End Region

#Region "List Records By FilterSupplierId"

Public Function PaymentAccountPaymentsByFilterSupplierId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of PaymentAccountPayment)
    Dim args As New PaymentAccountPayment.FilterArguments
    With args
        .DeletedDate(">=") = deletedDate
        .FilterSupplierId = value
    End With
    Return Me.PaymentAccountPayments(args)
End Function

Public Function ListAsDataTableByFilterSupplierId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
    Dim args As New PaymentAccountPayment.FilterArguments
    With args
        .DeletedDate(">=") = deletedDate
        .FilterSupplierId = value
    End With
    Return Me.ListAsDataTable(args)
End Function

Public Function ListAsPaymentAccountPaymentsByFilterSupplierId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of PaymentAccountPayment)
    Dim args As New PaymentAccountPayment.FilterArguments
    With args
        .DeletedDate(">=") = deletedDate
        .FilterSupplierId = value
    End With
    Return Me.ListAsPaymentAccountPayments(args)
End Function

Public Function FetchListForComboControlByFilterSupplierId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
    Dim args As New PaymentAccountPayment.FilterArguments
    With args
        .DeletedDate(">=") = deletedDate
        .FilterSupplierId = value
    End With
    Return Me.FetchListForComboControl(args)
End Function

#End Region

#Region "List Records By FilterPlantingSeasonId"

Public Function PaymentAccountPaymentsByFilterPlantingSeasonId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of PaymentAccountPayment)
    Dim args As New PaymentAccountPayment.FilterArguments
    With args
        .DeletedDate(">=") = deletedDate
        .FilterPlantingSeasonId = value
    End With
    Return Me.PaymentAccountPayments(args)
End Function

Public Function ListAsDataTableByFilterPlantingSeasonId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
    Dim args As New PaymentAccountPayment.FilterArguments
    With args
        .DeletedDate(">=") = deletedDate
        .FilterPlantingSeasonId = value
    End With
    Return Me.ListAsDataTable(args)
End Function

Public Function ListAsPaymentAccountPaymentsByFilterPlantingSeasonId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of PaymentAccountPayment)
    Dim args As New PaymentAccountPayment.FilterArguments
    With args
        .DeletedDate(">=") = deletedDate
        .FilterPlantingSeasonId = value
    End With
    Return Me.ListAsPaymentAccountPayments(args)
End Function

Public Function FetchListForComboControlByFilterPlantingSeasonId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
    Dim args As New PaymentAccountPayment.FilterArguments
    With args
        .DeletedDate(">=") = deletedDate
        .FilterPlantingSeasonId = value
    End With
    Return Me.FetchListForComboControl(args)
End Function

#End Region

#Region "List Records By FilterProduceId"

Public Function PaymentAccountPaymentsByFilterProduceId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of PaymentAccountPayment)
    Dim args As New PaymentAccountPayment.FilterArguments
    With args
        .DeletedDate(">=") = deletedDate
        .FilterProduceId = value
    End With
    Return Me.PaymentAccountPayments(args)
End Function

Public Function ListAsDataTableByFilterProduceId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
    Dim args As New PaymentAccountPayment.FilterArguments
    With args
        .DeletedDate(">=") = deletedDate
        .FilterProduceId = value
    End With
    Return Me.ListAsDataTable(args)
End Function

Public Function ListAsPaymentAccountPaymentsByFilterProduceId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of PaymentAccountPayment)
    Dim args As New PaymentAccountPayment.FilterArguments
    With args
        .DeletedDate(">=") = deletedDate
        .FilterProduceId = value
    End With
    Return Me.ListAsPaymentAccountPayments(args)
End Function

Public Function FetchListForComboControlByFilterProduceId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
    Dim args As New PaymentAccountPayment.FilterArguments
    With args
        .DeletedDate(">=") = deletedDate
        .FilterProduceId = value
    End With
    Return Me.FetchListForComboControl(args)
End Function

#End Region

#Region "List Records By FilterVarietyId"

Public Function PaymentAccountPaymentsByFilterVarietyId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of PaymentAccountPayment)
    Dim args As New PaymentAccountPayment.FilterArguments
    With args
        .DeletedDate(">=") = deletedDate
        .FilterVarietyId = value
    End With
    Return Me.PaymentAccountPayments(args)
End Function

Public Function ListAsDataTableByFilterVarietyId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
    Dim args As New PaymentAccountPayment.FilterArguments
    With args
        .DeletedDate(">=") = deletedDate
        .FilterVarietyId = value
    End With
    Return Me.ListAsDataTable(args)
End Function

Public Function ListAsPaymentAccountPaymentsByFilterVarietyId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of PaymentAccountPayment)
    Dim args As New PaymentAccountPayment.FilterArguments
    With args
        .DeletedDate(">=") = deletedDate
        .FilterVarietyId = value
    End With
    Return Me.ListAsPaymentAccountPayments(args)
End Function

Public Function FetchListForComboControlByFilterVarietyId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
    Dim args As New PaymentAccountPayment.FilterArguments
    With args
        .DeletedDate(">=") = deletedDate
        .FilterVarietyId = value
    End With
    Return Me.FetchListForComboControl(args)
End Function

#End Region

#Region "List Records By FilterSubVarietyId"

Public Function PaymentAccountPaymentsByFilterSubVarietyId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of PaymentAccountPayment)
    Dim args As New PaymentAccountPayment.FilterArguments
    With args
        .DeletedDate(">=") = deletedDate
        .FilterSubVarietyId = value
    End With
    Return Me.PaymentAccountPayments(args)
End Function

Public Function ListAsDataTableByFilterSubVarietyId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
    Dim args As New PaymentAccountPayment.FilterArguments
    With args
        .DeletedDate(">=") = deletedDate
        .FilterSubVarietyId = value
    End With
    Return Me.ListAsDataTable(args)
End Function

Public Function ListAsPaymentAccountPaymentsByFilterSubVarietyId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of PaymentAccountPayment)
    Dim args As New PaymentAccountPayment.FilterArguments
    With args
        .DeletedDate(">=") = deletedDate
        .FilterSubVarietyId = value
    End With
    Return Me.ListAsPaymentAccountPayments(args)
End Function

Public Function FetchListForComboControlByFilterSubVarietyId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
    Dim args As New PaymentAccountPayment.FilterArguments
    With args
        .DeletedDate(">=") = deletedDate
        .FilterSubVarietyId = value
    End With
    Return Me.FetchListForComboControl(args)
End Function

#End Region

#Region "List Record Count By Methods"

''' <summary>
''' The count methods use the same DeletedDate "&gt;=" filter plus one key column and return the
''' base RecordCount for those arguments.
''' </summary>
Public Function RecordCountByPaymentRunId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
    Dim args As New PaymentAccountPayment.FilterArguments
    With args
        .DeletedDate(">=") = deletedDate
        .PaymentRunId = value
    End With
    Return Me.RecordCount(args)
End Function

Public Function RecordCountByPaymentTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
    Dim args As New PaymentAccountPayment.FilterArguments
    With args
        .DeletedDate(">=") = deletedDate
        .PaymentTypeId = value
    End With
    Return Me.RecordCount(args)
End Function

Public Function RecordCountByPaymentGroupId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
    Dim args As New PaymentAccountPayment.FilterArguments
    With args
        .DeletedDate(">=") = deletedDate
        .PaymentGroupId = value
    End With
    Return Me.RecordCount(args)
End Function

Public Function RecordCountByPaymentStatusId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
    Dim args As New PaymentAccountPayment.FilterArguments
    With args
        .DeletedDate(">=") = deletedDate
        .PaymentStatusId = value
    End With
    Return Me.RecordCount(args)
End Function

''' <summary>
''' Counts by deletion date alone; for example, DeleteRecordOK on child types calls their equivalent
''' counts with DateTime.Now as the date.
''' </summary>
Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
    Dim args As New PaymentAccountPayment.FilterArguments
    With args
        .DeletedDate(">=") = value
    End With
    Return Me.RecordCount(args)
End Function

Public Function RecordCountByFilterSupplierId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
    Dim args As New PaymentAccountPayment.FilterArguments
    With args
        .DeletedDate(">=") = deletedDate
        .FilterSupplierId = value
    End With
    Return Me.RecordCount(args)
End Function

Public Function RecordCountByFilterPlantingSeasonId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
    Dim args As New PaymentAccountPayment.FilterArguments
    With args
        .DeletedDate(">=") = deletedDate
        .FilterPlantingSeasonId = value
    End With
    Return Me.RecordCount(args)
End Function

Public Function RecordCountByFilterProduceId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
    Dim args As New PaymentAccountPayment.FilterArguments
    With args
        .DeletedDate(">=") = deletedDate
        .FilterProduceId = value
    End With
    Return Me.RecordCount(args)
End Function

Public Function RecordCountByFilterVarietyId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
    Dim args As New PaymentAccountPayment.FilterArguments
    With args
        .DeletedDate(">=") = deletedDate
        .FilterVarietyId = value
    End With
    Return Me.RecordCount(args)
End Function

Public Function RecordCountByFilterSubVarietyId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
    Dim args As New PaymentAccountPayment.FilterArguments
    With args
        .DeletedDate(">=") = deletedDate
        .FilterSubVarietyId = value
    End With
    Return Me.RecordCount(args)
End Function

#End Region

''' <summary>
''' The column list and order must stay in step with mDataTableInit, FieldNames.ToArray and
''' FieldNames.OpenRecordSelect, because rows loaded by this SELECT fill the same DataRow layout.
''' </summary>
Public Overrides Function GetOpenRecordSelect() As String
    Return "SELECT " & _
        " PaymentAccountPaymentId" & _
        ", PaymentRunId" & _
        ", PaymentDate" & _
        ", PaymentTypeId" & _
        ", PaymentGroupId" & _
        ", PaymentStatusId" & _
        ", DeletedDate" & _
        ", CreatedDateTime" & _
        ", ConcurTimeStamp" & _
        ", FilterSupplierId" & _
        ", FilterPlantingSeasonId" & _
        ", FilterProduceId" & _
        ", FilterVarietyId" & _
        ", FilterSubVarietyId" & _
        ", FilterReceiptedDateFrom" & _
        ", FilterReceiptedDateTo" & _
        ", IsInternal" & _
        ", IsSnapshot" & _
        " FROM [dbo].[PaymentAccountPayment]"
End Function

Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
    Get
        ' Converts the whole current row into a dictionary; the setter below reverses this.
        Return Torvovia.Core.Data.DataRowToRecordData(Me.mDataRow)
    End Get
    Set
        ' When no row exists yet, one is created first, so the copy below always has a target.
        If Me.mDataRow Is Nothing Then
            Me.NewData()
        End If
        Torvovia.Core.Data.RecordDataToDataRow(value, Me.mDataRow)
        ' The object state is derived after the copy, from the copied values. Example: id 42 with
        ' DeletedDate EmptyDateValue gives OldId 42, mbIsNew False and RecordIsDeleted False,
        ' while id 0 marks the object as new.
        Me.OldId = Me.ID
        Me.mbIsNew = (CType(Me.mDataRow("PaymentAccountPaymentId"), Integer) = 0)
        Me.RecordIsDeleted = (Me.DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)
    End Set
End Property

Protected Overrides Sub mDataTableInit()
    '
    'declare temp objects to add columns to data table
    Dim mDataCol As DataColumn
    
    ' A new table is created each time, replacing any earlier one held by this instance.
    Me.mDataTable = New DataTable
    
    ' define columns and add to datatable
    
    With Me.mDataTable
        mDataCol = New DataColumn("PaymentAccountPaymentId", GetType(Int32))
        ' Id defaults to 0, the value that ID, OpenRecord, RecordData and DeleteRecord treat as
        ' "not yet saved".
        mDataCol.DefaultValue = 0
        .Columns.Add(mDataCol)
        
        mDataCol = New DataColumn(PaymentAccountPayment.DISPLAY_FIELDNAME, GetType(Int32))
        ' -1 marks an unset run: the PaymentRun getter turns it into a blank record, and
        ' ValidateRecord rejects it unless IsInternal is set. Type, group and status below use the
        ' same default.
        mDataCol.DefaultValue = -1
        .Columns.Add(mDataCol)
        
        mDataCol = New DataColumn("PaymentDate", GetType(DateTime))
        ' Now is evaluated once, when the table is built, so new rows on this instance share that
        ' moment as their default payment date until it is set.
        mDataCol.DefaultValue = Now
        .Columns.Add(mDataCol)
        
        mDataCol = New DataColumn("PaymentTypeId", GetType(Int32))
        mDataCol.DefaultValue = -1
        .Columns.Add(mDataCol)
        
        mDataCol = New DataColumn("PaymentGroupId", GetType(Int32))
        mDataCol.DefaultValue = -1
        .Columns.Add(mDataCol)
        
        mDataCol = New DataColumn("PaymentStatusId", GetType(Int32))
        mDataCol.DefaultValue = -1
        .Columns.Add(mDataCol)
        
        mDataCol = New DataColumn("DeletedDate", GetType(DateTime))
        mDataCol.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
        .Columns.Add(mDataCol)
        
        ' No default is set, so the value stays DBNull until AddNew or a load sets it; the
        ' CreatedDateTime getter returns DateTime.MinValue for DBNull.
        mDataCol = New DataColumn("CreatedDateTime", GetType(DateTime))
        .Columns.Add(mDataCol)
        
        mDataCol = New DataColumn("ConcurTimeStamp", GetType(Byte()))
        mDataCol.DefaultValue = Nothing
        .Columns.Add(mDataCol)
        
        mDataCol = New DataColumn("FilterSupplierId", GetType(Int32))
        ' The filter ids default to 0, not -1, so an unset filter reads as 0 and is stored as 0 on
        ' insert.
        mDataCol.DefaultValue = 0
        .Columns.Add(mDataCol)
        
        mDataCol = New DataColumn("FilterPlantingSeasonId", GetType(Int32))
        mDataCol.DefaultValue = 0
        .Columns.Add(mDataCol)
        
        mDataCol = New DataColumn("FilterProduceId", GetType(Int32))
        mDataCol.DefaultValue = 0
        .Columns.Add(mDataCol)
        
        mDataCol = New DataColumn("FilterVarietyId", GetType(Int32))
        mDataCol.DefaultValue = 0
        .Columns.Add(mDataCol)
        
        mDataCol = New DataColumn("FilterSubVarietyId", GetType(Int32))
        mDataCol.DefaultValue = 0
        .Columns.Add(mDataCol)
        
        mDataCol = New DataColumn("FilterReceiptedDateFrom", GetType(DateTime))
        mDataCol.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
        .Columns.Add(mDataCol)
        
        mDataCol = New DataColumn("FilterReceiptedDateTo", GetType(DateTime))
        mDataCol.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
        .Columns.Add(mDataCol)
        
        mDataCol = New DataColumn("IsInternal", GetType(Boolean))
        ' Both flags default to False, so a new record is a normal, non-internal, non-snapshot
        ' payment unless set otherwise.
        mDataCol.DefaultValue = False
        .Columns.Add(mDataCol)
        
        mDataCol = New DataColumn("IsSnapshot", GetType(Boolean))
        mDataCol.DefaultValue = False
        .Columns.Add(mDataCol)
        
    End With 'end of the section added to the dataTable
End Sub

Public Overrides ReadOnly Property UniqueDescription () As String
    Get
        ' The builder starts empty, so the first length check never adds a separator. The result
        ' joins the run, type and group descriptions, for example "R, T, G". Each related getter
        ' may query the database and may throw.
        Dim builder As New Text.StringBuilder
        If builder.Length > 0 Then
            builder.Append(", ")
        End If
        builder.Append(Me.PaymentRun.UniqueDescription())
        If builder.Length > 0 Then
            builder.Append(", ")
        End If
        builder.Append(Me.PaymentType.UniqueDescription())
        If builder.Length > 0 Then
            builder.Append(", ")
        End If
        builder.Append(Me.PaymentGroup.UniqueDescription())
        Return builder.ToString
    End Get
End Property

''' <summary>
''' Returns the id and the raw PaymentRunId labelled [Payment Run]; ListAsDataTable adds the WHERE
''' text and LIST_SQL_ORDER_BY.
''' </summary>
Private Const LIST_SQL As String = "SELECT PaymentAccountPaymentId, PaymentRunId As [Payment Run] FROM [dbo].[PaymentAccountPayment]"

Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PaymentRunId"

''' <summary>
''' Builds query conditions from property assignments. Each setter stores the table, column, DbType,
''' value and operator through SetFilter; each getter returns the stored value, or the type's
''' fallback (0, Date.MinValue, Nothing or False) when none is set.
''' </summary>
Public Class FilterArguments
    Inherits BaseFilterArguments
    ''' <summary>
    ''' Every new instance adds the default DeletedDate parameter; callers that want an id-only
    ''' lookup call ClearFilterParameters before setting ID.
    ''' </summary>
    Public Sub New()
        MyBase.AddDefaultDeletedDateParameter(PaymentAccountPayment.TABLE_NAME, "DeletedDate")
    End Sub
    ''' <summary>
    ''' Visual Basic names are case-insensitive, so the .ID used throughout the class resolves to
    ''' this property. args.ID("&lt;&gt;") = 5 stores a not-equal condition, as
    ''' ValidateRecordUsingDatabase does. The getter does not use the operator argument.
    ''' </summary>
    Public Property [Id](Optional arithOperator As String = "=") As Integer
        Get
            Return Me.GetFilterValue(PaymentAccountPayment.TABLE_NAME, "PaymentAccountPaymentId", 0)
        End Get
        Set
            Me.SetFilter(PaymentAccountPayment.TABLE_NAME, "PaymentAccountPaymentId", DbType.Int32, value, arithOperator)
        End Set
    End Property
    Public Property [PaymentRunId](Optional arithOperator As String = "=") As Integer
        Get
            ' Stored under the DISPLAY_FIELDNAME column, so this filter follows any rename of that
            ' constant.
            Return Me.GetFilterValue(PaymentAccountPayment.TABLE_NAME, PaymentAccountPayment.DISPLAY_FIELDNAME, 0)
        End Get
        Set
            Me.SetFilter(PaymentAccountPayment.TABLE_NAME, PaymentAccountPayment.DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
        End Set
    End Property
    Public Property [PaymentDate](Optional arithOperator As String = "=") As Date
        Get
            Return Me.GetFilterValue(PaymentAccountPayment.TABLE_NAME, "PaymentDate", Date.MinValue)
        End Get
        Set
            Me.SetFilter(PaymentAccountPayment.TABLE_NAME, "PaymentDate", DbType.DateTime, value, arithOperator)
        End Set
    End Property
    ''' <summary>
    ''' Sets a from–to range on PaymentDate through the base SetDateRange, in place of a
    ''' single-operator condition.
    ''' </summary>
    Public Sub PaymentDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
        Me.SetDateRange(PaymentAccountPayment.TABLE_NAME, "PaymentDate", fromDate, toDate)
    End Sub
    Public Property [PaymentTypeId](Optional arithOperator As String = "=") As Integer
        Get
            Return Me.GetFilterValue(PaymentAccountPayment.TABLE_NAME, "PaymentTypeId", 0)
        End Get
        Set
            Me.SetFilter(PaymentAccountPayment.TABLE_NAME, "PaymentTypeId", DbType.Int32, value, arithOperator)
        End Set
    End Property
    Public Property [PaymentGroupId](Optional arithOperator As String = "=") As Integer
        Get
            Return Me.GetFilterValue(PaymentAccountPayment.TABLE_NAME, "PaymentGroupId", 0)
        End Get
        Set
            Me.SetFilter(PaymentAccountPayment.TABLE_NAME, "PaymentGroupId", DbType.Int32, value, arithOperator)
        End Set
    End Property
    Public Property [PaymentStatusId](Optional arithOperator As String = "=") As Integer
        Get
            Return Me.GetFilterValue(PaymentAccountPayment.TABLE_NAME, "PaymentStatusId", 0)
        End Get
        Set
            Me.SetFilter(PaymentAccountPayment.TABLE_NAME, "PaymentStatusId", DbType.Int32, value, arithOperator)
        End Set
    End Property
    ''' <summary>
    ''' The "&gt;=" form is what every "By" list and count method uses, with the caller's date as
    ''' the lower bound.
    ''' </summary>
    Public Property [DeletedDate](Optional arithOperator As String = "=") As Date
        Get
            Return Me.GetFilterValue(PaymentAccountPayment.TABLE_NAME, "DeletedDate", Date.MinValue)
        End Get
        Set
            Me.SetFilter(PaymentAccountPayment.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
        End Set
    End Property
    Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
        Me.SetDateRange(PaymentAccountPayment.TABLE_NAME, "DeletedDate", fromDate, toDate)
    End Sub
    Public Property [CreatedDateTime](Optional arithOperator As String = "=") As Date
        Get
            Return Me.GetFilterValue(PaymentAccountPayment.TABLE_NAME, "CreatedDateTime", Date.MinValue)
        End Get
        Set
            Me.SetFilter(PaymentAccountPayment.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
        End Set
    End Property
    Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
        Me.SetDateRange(PaymentAccountPayment.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
    End Sub
    ''' <summary>
    ''' Binary filter used by IsTimeStampCurrent to match the stored timestamp together with the id.
    ''' </summary>
    Public Property [ConcurTimeStamp](Optional arithOperator As String = "=") As Byte()
        Get
            Return Me.GetFilterValue(PaymentAccountPayment.TABLE_NAME, "ConcurTimeStamp", CType(Nothing, Byte()))
        End Get
        Set
            Me.SetFilter(PaymentAccountPayment.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
        End Set
    End Property
    Public Property [FilterSupplierId](Optional arithOperator As String = "=") As Integer
        Get
            Return Me.GetFilterValue(PaymentAccountPayment.TABLE_NAME, "FilterSupplierId", 0)
        End Get
        Set
            Me.SetFilter(PaymentAccountPayment.TABLE_NAME, "FilterSupplierId", DbType.Int32, value, arithOperator)
        End Set
    End Property
    Public Property [FilterPlantingSeasonId](Optional arithOperator As String = "=") As Integer
        Get
            Return Me.GetFilterValue(PaymentAccountPayment.TABLE_NAME, "FilterPlantingSeasonId", 0)
        End Get
        Set
            Me.SetFilter(PaymentAccountPayment.TABLE_NAME, "FilterPlantingSeasonId", DbType.Int32, value, arithOperator)
        End Set
    End Property
    Public Property [FilterProduceId](Optional arithOperator As String = "=") As Integer
        Get
            Return Me.GetFilterValue(PaymentAccountPayment.TABLE_NAME, "FilterProduceId", 0)
        End Get
        Set
            Me.SetFilter(PaymentAccountPayment.TABLE_NAME, "FilterProduceId", DbType.Int32, value, arithOperator)
        End Set
    End Property
    Public Property [FilterVarietyId](Optional arithOperator As String = "=") As Integer
        Get
            Return Me.GetFilterValue(PaymentAccountPayment.TABLE_NAME, "FilterVarietyId", 0)
        End Get
        Set
            Me.SetFilter(PaymentAccountPayment.TABLE_NAME, "FilterVarietyId", DbType.Int32, value, arithOperator)
        End Set
    End Property
    Public Property [FilterSubVarietyId](Optional arithOperator As String = "=") As Integer
        Get
            Return Me.GetFilterValue(PaymentAccountPayment.TABLE_NAME, "FilterSubVarietyId", 0)
        End Get
        Set
            Me.SetFilter(PaymentAccountPayment.TABLE_NAME, "FilterSubVarietyId", DbType.Int32, value, arithOperator)
        End Set
    End Property
    Public Property [FilterReceiptedDateFrom](Optional arithOperator As String = "=") As Date
        Get
            Return Me.GetFilterValue(PaymentAccountPayment.TABLE_NAME, "FilterReceiptedDateFrom", Date.MinValue)
        End Get
        Set
            Me.SetFilter(PaymentAccountPayment.TABLE_NAME, "FilterReceiptedDateFrom", DbType.DateTime, value, arithOperator)
        End Set
    End Property
    Public Sub FilterReceiptedDateFromRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
        Me.SetDateRange(PaymentAccountPayment.TABLE_NAME, "FilterReceiptedDateFrom", fromDate, toDate)
    End Sub
    Public Property [FilterReceiptedDateTo](Optional arithOperator As String = "=") As Date
        Get
            Return Me.GetFilterValue(PaymentAccountPayment.TABLE_NAME, "FilterReceiptedDateTo", Date.MinValue)
        End Get
        Set
            Me.SetFilter(PaymentAccountPayment.TABLE_NAME, "FilterReceiptedDateTo", DbType.DateTime, value, arithOperator)
        End Set
    End Property
    Public Sub FilterReceiptedDateToRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
        Me.SetDateRange(PaymentAccountPayment.TABLE_NAME, "FilterReceiptedDateTo", fromDate, toDate)
    End Sub
    ''' <summary>
    ''' Boolean filters are stored with DbType.Boolean; FetchList adds its own fixed IsInternal = 0
    ''' text instead of using this property.
    ''' </summary>
    Public Property [IsInternal](Optional arithOperator As String = "=") As Boolean
        Get
            Return Me.GetFilterValue(PaymentAccountPayment.TABLE_NAME, "IsInternal", False)
        End Get
        Set
            Me.SetFilter(PaymentAccountPayment.TABLE_NAME, "IsInternal", DbType.Boolean, value, arithOperator)
        End Set
    End Property
    Public Property [IsSnapshot](Optional arithOperator As String = "=") As Boolean
        Get
            Return Me.GetFilterValue(PaymentAccountPayment.TABLE_NAME, "IsSnapshot", False)
        End Get
        Set
            Me.SetFilter(PaymentAccountPayment.TABLE_NAME, "IsSnapshot", DbType.Boolean, value, arithOperator)
        End Set
    End Property
End Class
''' <summary>
''' Column-name constants for the table. Id and PaymentAccountPaymentId both name the identity
''' column, and OpenRecordSelect repeats the same 18 columns as GetOpenRecordSelect.
''' </summary>
Public Class FieldNames
    
    Public Const Id As String = "PaymentAccountPaymentId"
    
    Public Const PaymentAccountPaymentId As String = "PaymentAccountPaymentId"
    
    Public Const PaymentRunId As String = "PaymentRunId"
    
    Public Const PaymentDate As String = "PaymentDate"
    
    Public Const PaymentTypeId As String = "PaymentTypeId"
    
    Public Const PaymentGroupId As String = "PaymentGroupId"
    
    Public Const PaymentStatusId As String = "PaymentStatusId"
    
    Public Const DeletedDate As String = "DeletedDate"
    
    Public Const CreatedDateTime As String = "CreatedDateTime"
    
    Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
    
    Public Const FilterSupplierId As String = "FilterSupplierId"
    
    Public Const FilterPlantingSeasonId As String = "FilterPlantingSeasonId"
    
    Public Const FilterProduceId As String = "FilterProduceId"
    
    Public Const FilterVarietyId As String = "FilterVarietyId"
    
    Public Const FilterSubVarietyId As String = "FilterSubVarietyId"
    
    Public Const FilterReceiptedDateFrom As String = "FilterReceiptedDateFrom"
    
    Public Const FilterReceiptedDateTo As String = "FilterReceiptedDateTo"
    
    Public Const IsInternal As String = "IsInternal"
    
    Public Const IsSnapshot As String = "IsSnapshot"
    
    Public Const OpenRecordSelect As String = "SELECT  PaymentAccountPaymentId, PaymentRunId, PaymentDate, PaymentTypeId, PaymentGroupId, PaymentStatusId, DeletedDate, CreatedDateTime, ConcurTimeStamp, FilterSupplierId, FilterPlantingSeasonId, FilterProduceId, FilterVarietyId, FilterSubVarietyId, FilterReceiptedDateFrom, FilterReceiptedDateTo, IsInternal, IsSnapshot FROM [dbo].[PaymentAccountPayment]"
    
    ''' <summary>
    ''' Returns the 18 names in the order of the data table's columns. The first two are literals
    ''' equal to the matching constants, so all entries agree with those constants.
    ''' </summary>
    Public Shared Function ToArray() As String()
        Return New String() {
            "PaymentAccountPaymentId",
            "PaymentRunId",
            PaymentDate,
            PaymentTypeId,
            PaymentGroupId,
            PaymentStatusId,
            DeletedDate,
            CreatedDateTime,
            ConcurTimeStamp,
            FilterSupplierId,
            FilterPlantingSeasonId,
            FilterProduceId,
            FilterVarietyId,
            FilterSubVarietyId,
            FilterReceiptedDateFrom,
            FilterReceiptedDateTo,
            IsInternal,
            IsSnapshot
            }
    End Function
    
End Class

End Class
