' Maps one row of the FreightLeg table onto a business object and handles its loading, validation,
' saving, deleting, reactivating and listing. The column values live in mDataRow, whose columns
' and defaults are set by mDataTableInit. The typed properties read and write that row, and the
' related objects are opened lazily from its foreign key columns. A local save runs ValidateRecord
' and then the database timestamp check, and only then sends a parameterised INSERT or UPDATE
' whose output parameters return the new id and ConcurTimeStamp. OldId holds the id the row was
' loaded or last saved under. The nested FilterArguments class builds the filters used for
' opening, existence checks, deletes, lists and counts.
Option Strict On
Option Explicit On

Imports DorleZa.Interfaces

Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports System.Linq

Imports System.Text
Imports Torvovia.Core
Imports Torvovia.Interfaces


''' <summary>
''' One transport leg of a despatch, held in a single DataRow (mDataRow). The leg starts at a
''' source facility and ends at either a destination facility or a customer, never both. When
''' the client type is MultiTier or WebService, most operations are handed to DalvaVanProvider
''' instead of running SQL here.
''' </summary>
<DataContract()>
Public Class FreightLeg
    Inherits BaseBusinessClass

#Region "Constants"

    ''' <summary>
    ''' DespatchId is used as the name of the DespatchId column in the DespatchId property, in the
    ''' INSERT text, in the save parameters and in the validation error, in place of
    ''' FieldNames.DespatchId. Changing this value changes the column those places read and write,
    ''' not only the display member.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "DespatchId"
    ''' <summary>
    ''' NewCommon copies this text into ClassNameAsWords. The generic delete error messages in
    ''' DeleteRecord also quote it.
    ''' </summary>
    Public Const ClassNameToText As String = "Freight Leg"
    Public Const TABLE_NAME As String = "[dbo].[FreightLeg]"
    ''' <summary>
    ''' ValidateRecordUsingDatabase attaches this message to the ConcurTimeStamp field when
    ''' IsTimeStampCurrent reports that the stored timestamp has moved on.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' ListAsDataTable starts from this select and appends LIST_SQL_ORDER_BY. The DespatchId column
    ''' comes back under the alias [Despatch], not under its own name.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT FreightLegId, DespatchId As [Despatch] FROM [dbo].[FreightLeg]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY DespatchId"

#End Region

#Region " Public Class Member Variables "

    ''' <summary>
    ''' These fields cache the related objects behind the read-only properties of the same names.
    ''' Each one is created on first access and reopened only when the matching id in mDataRow no
    ''' longer equals the cached object's ID.
    ''' </summary>
    Dim _despatch As Despatch
    Dim _sourceFacility As Facility
    Dim _destinationFacility As Facility
    Dim _customer As Customer
    Dim _transportCompany As TransportCompany
    Dim _freightLegInvoice As FreightLegInvoice
    Public SkipDbUniquesness As Boolean

#End Region

    ''' <summary>
    ''' Base-class code calls this to get filter arguments bound to this table's column names. Every
    ''' instance it returns already carries the default DeletedDate parameter that the
    ''' FilterArguments constructor adds.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

#Region "Filter Arguments Class definition"

    ''' <summary>
    ''' Each property reads or sets one filter on a FreightLeg column through GetFilterValue and
    ''' SetFilter. The optional arithOperator, "=" by default, sets the comparison, as in
    ''' args.DeletedDate("&gt;=") = fromDate. Each getter passes a typed default (0, 0D,
    ''' Date.MinValue or Nothing) as the third argument.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Id and FreightLegId refer to the same key column, so OpenRecord, RecordExists and the
        ''' delete paths filter on the primary key through this property.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.FreightLegId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.FreightLegId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Property DespatchId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.DespatchId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.DespatchId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Property SourceFacilityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.SourceFacilityId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.SourceFacilityId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Property DestinationFacilityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.DestinationFacilityId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.DestinationFacilityId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Property CustomerId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.CustomerId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.CustomerId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Property TransportCompanyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.TransportCompanyId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.TransportCompanyId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Property Rate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.Rate, CDec(0))
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.Rate, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Property FuelLevy(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.FuelLevy, CDec(0))
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.FuelLevy, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.DeletedDate, Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from/to pair on DeletedDate through SetDateRange instead of a single comparison.
        ''' CreatedDateTimeRangeSet and FreightLegDateRangeSet do the same for their columns.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.CreatedDateTime, Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' IsTimeStampCurrent sets this filter together with Id, so the record matches only when
        ''' its stored timestamp equals the one held in this object.
        ''' </summary>
        Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.ConcurTimeStamp, CType(Nothing, Byte()))
            End Get
            Set(value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

        Property FreightLegDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.FreightLegDate, Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, FieldNames.FreightLegDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub FreightLegDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.FreightLegDate, fromDate, toDate)
        End Sub

        Property FreightLegInvoiceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.FreightLegInvoiceId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.FreightLegInvoiceId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Property FreightLegNumber(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.FreightLegNumber, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.FreightLegNumber, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Every new FilterArguments starts with a default DeletedDate parameter. Code that must
        ''' reach a record whatever its deleted date calls ClearFilterParameters first, as
        ''' OpenRecord, RecordExists and DeleteRecord do. Code that does not clear it, such as
        ''' DeleteAllRecords and the list helpers, keeps that parameter.
        ''' </summary>
        Public Sub New()
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub

    End Class
#End Region

#Region "Field List Class definitions"

    ''' <summary>
    ''' Holds the FreightLeg column names as constants. ToArray and OpenRecordSelect list the same
    ''' fourteen columns in the same order that mDataTableInit adds them, so a new column has to be
    ''' added in all three places as well as in the insert and parameter code.
    ''' </summary>
    Public Class FieldNames


#Region "Field Name Constants"

        ''' <summary>
        ''' Id and FreightLegId hold the same column name, so either name can be used for the
        ''' primary key.
        ''' </summary>
        Public Const Id As String = "FreightLegId"
        Public Const FreightLegId As String = "FreightLegId"
        Public Const DespatchId As String = "DespatchId"
        Public Const SourceFacilityId As String = "SourceFacilityId"
        Public Const DestinationFacilityId As String = "DestinationFacilityId"
        Public Const CustomerId As String = "CustomerId"
        Public Const TransportCompanyId As String = "TransportCompanyId"
        Public Const Rate As String = "Rate"
        Public Const FuelLevy As String = "FuelLevy"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const FreightLegDate As String = "FreightLegDate"
        Public Const FreightLegInvoiceId As String = "FreightLegInvoiceId"
        Public Const FreightLegNumber As String = "FreightLegNumber"

    ''' <summary>
    ''' GetOpenRecordSelect returns this select. It has no WHERE clause, so the filter arguments
    ''' passed to the open methods supply the restriction.
    ''' </summary>
    Public Const OpenRecordSelect As String = "SELECT  FreightLegId, DespatchId, SourceFacilityId, DestinationFacilityId, CustomerId, TransportCompanyId, Rate, FuelLevy, DeletedDate, CreatedDateTime, ConcurTimeStamp, FreightLegDate, FreightLegInvoiceId, FreightLegNumber FROM [dbo].[FreightLeg]"
#End Region

        ''' <summary>
        ''' GetFieldNames and InitDataRow use this list. Each call builds a new array, so callers
        ''' may change the result without affecting other callers.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() { _
            FreightLegId, _
            DespatchId, _
            SourceFacilityId, _
            DestinationFacilityId, _
            CustomerId, _
            TransportCompanyId, _
            Rate, _
            FuelLevy, _
            DeletedDate, _
            CreatedDateTime, _
            ConcurTimeStamp, _
            FreightLegDate, _
            FreightLegInvoiceId, _
            FreightLegNumber }

        End Function


    End Class

#End Region

#Region "ENUMS"

    Public Enum FreightLegTypeIndex As Integer
        ToFacility = 1
        ToCustomer = 2
    End Enum

#End Region

    ''' <summary>
    ''' Translates the name of a property used in a filter expression into its column name. Matching
    ''' is on the exact text, so the key must arrive as "ID". Navigation properties fall to Case
    ''' Else: for example "Rate" returns "Rate", while "Customer" or "Despatch" raises
    ''' NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As Reflection.MemberInfo) As String

        Select Case m.Name
            Case "ID"
                Return FieldNames.FreightLegId
            ' The DespatchId property is matched through the DISPLAY_FIELDNAME constant, whose
            ' text is the property name itself.
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "SourceFacilityId"
                Return FieldNames.SourceFacilityId
            Case "DestinationFacilityId"
                Return FieldNames.DestinationFacilityId
            Case "CustomerId"
                Return FieldNames.CustomerId
            Case "TransportCompanyId"
                Return FieldNames.TransportCompanyId
            Case "Rate"
                Return FieldNames.Rate
            Case "FuelLevy"
                Return FieldNames.FuelLevy
            Case "DeletedDate"
                Return FieldNames.DeletedDate
            Case "CreatedDateTime"
                Return FieldNames.CreatedDateTime
            Case "ConcurTimeStamp"
                Return FieldNames.ConcurTimeStamp
            Case "FreightLegDate"
                Return FieldNames.FreightLegDate
            Case "FreightLegInvoiceId"
                Return FieldNames.FreightLegInvoiceId
            Case "FreightLegNumber"
                Return FieldNames.FreightLegNumber
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

    End Function

#Region " Instance Method and Property Overrides "

    ''' <summary>
    ''' Returning False excludes this class from the generic editing UI that the base class offers.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Returns the same text as UniqueDescription, so a leg with DespatchId 42 shows as "42" in
    ''' lists and debug output.
    ''' </summary>
    Public Overrides Function ToString() As String

        Return UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            ' description of the record...
            Dim sb As New StringBuilder
            If sb.Length > 0 Then
                sb.Append(", ")
            End If
            ' The description is only the despatch id, so two legs of the same despatch produce
            ' the same text. A new, unassigned leg shows the column default, "-1".
            sb.Append(DespatchId.ToString)
            Return sb.ToString
        End Get
    End Property


    ''' <summary>
    ''' FindMember and DisplayMember point at the DespatchId column. ValueMember and
    ''' PrimaryKeyFieldName point at FreightLegId, so bound controls show the despatch but keep the
    ''' leg id as the value.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return FieldNames.FreightLegId
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.FreightLegId
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Adds nothing to the base implementation; the override only keeps the member on this class.
    ''' </summary>
    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated()
        End Get
    End Property

#End Region

#Region "Class Properties"

    ''' <summary>
    ''' A DBNull id reads as 0, the value that the RecordData setter and Clone treat as "not yet
    ''' saved". Setting Nothing or DBNull stores DBNull, not 0.
    ''' </summary>
    Public Overrides Property ID As Object
        Get
            If IsDBNull(mDataRow.Item(FieldNames.FreightLegId)) Then
                Return 0
            Else
                Return mDataRow.Item(FieldNames.FreightLegId)
            End If
        End Get

        Set(ByVal Value As Object)
            If IsNothing(Value) OrElse IsDBNull(Value) Then
                mDataRow.Item(FieldNames.FreightLegId) = DBNull.Value
            Else
                mDataRow.Item(FieldNames.FreightLegId) = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes the DespatchId column through DISPLAY_FIELDNAME. CInt raises
    ''' InvalidCastException if the cell holds DBNull. On a new row the column default is -1, which
    ''' ValidateRecord rejects.
    ''' </summary>
    <DisplayName("Despatch")>
    <RadPropertyKey(TABLE_NAME, FieldNames.DespatchId)>
    <Required(ErrorMessage:="Despatch is required")>
    <UIHint("DDLDespatchs")>
    <RadListFilterAttribute(True, 0)>
    Public Property DespatchId As Integer
        Get
            Return CInt(Me.mDataRow.Item(DISPLAY_FIELDNAME))
        End Get
        Set(ByVal Value As Integer)
            Me.mDataRow.Item(DISPLAY_FIELDNAME) = Value
        End Set
    End Property

    ''' <summary>
    ''' The related despatch is cached in _despatch and follows DespatchId. For example, with
    ''' DespatchId 15 and a cached ID of 15, no query runs. After DespatchId is set to 16, the next
    ''' read opens record 16. If DespatchId is -1, the cached object is reset with AddNew.
    ''' </summary>
    Public ReadOnly Property Despatch As Despatch
        Get
            If IsNothing(_despatch) Then
                ' The related object shares this object's mSysArgs and mDbTransaction, so it is
                ' read inside the same transaction as any unsaved work on this leg. AddNew gives
                ' it a record, so the ID comparison below has something to read.
                _despatch = New Despatch(mSysArgs, mDbTransaction)
                _despatch.AddNew()
            End If

            With _despatch

                If CInt(.ID) <> DespatchId Then

                    ' If value is -1 then we just want a new empty class so do a clear.
                    If DespatchId = -1 Then
                        .AddNew()
                    Else
                        ' Open record.
                        Dim ret As IMethodResult = .OpenRecord(DespatchId)
                        If ret.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The cache is dropped before the exception is thrown, so the next
                            ' access starts again from a new object and does not reuse one whose
                            ' OpenRecord failed.
                            _despatch = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & ret.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _despatch

        End Get

    End Property

    <DisplayName("Source Facility")>
    <RadPropertyKey(TABLE_NAME, FieldNames.SourceFacilityId)>
    <Required(ErrorMessage:="Source Facility is required")>
    <UIHint("DDLFacilitys")>
    <RadListFilterAttribute(True, 0)>
    Public Property SourceFacilityId As Integer
        Get
            ' Uses the same -1 "nothing chosen" default as the other foreign keys. ValidateRecord
            ' rejects any value that is 0 or below.
            Return CInt(Me.mDataRow.Item(FieldNames.SourceFacilityId))
        End Get
        Set(ByVal Value As Integer)
            Me.mDataRow.Item(FieldNames.SourceFacilityId) = Value
        End Set
    End Property

    ''' <summary>
    ''' Uses the same lazy-loading and reopen-on-change rules as Despatch, keyed on SourceFacilityId
    ''' and cached in _sourceFacility.
    ''' </summary>
    Public ReadOnly Property SourceFacility As Facility
        Get
            If IsNothing(_sourceFacility) Then
                _sourceFacility = New Facility(mSysArgs, mDbTransaction)
                _sourceFacility.AddNew()
            End If

            With _sourceFacility

                If CInt(.ID) <> SourceFacilityId Then

                    ' If value is -1 then we just want a new empty class so do a clear.
                    If SourceFacilityId = -1 Then
                        .AddNew()
                    Else
                        ' Open record.
                        Dim ret As IMethodResult = .OpenRecord(SourceFacilityId)
                        If ret.Result <> IMethodResult.MethodResultStatus.Success Then
                            _sourceFacility = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & ret.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _sourceFacility

        End Get

    End Property

    <DisplayName("Destination Facility")>
    <RadPropertyKey(TABLE_NAME, FieldNames.DestinationFacilityId)>
    <Required(ErrorMessage:="Destination Facility is required")>
    <UIHint("DDLFacilitys")>
    <RadListFilterAttribute(True, 0)>
    Public Property DestinationFacilityId As Integer
        Get
            ' A value of -1 marks a leg that ends at a customer. ValidateRecord rejects 0, rejects
            ' a value equal to SourceFacilityId, and rejects a positive value when CustomerId is
            ' also positive.
            Return CInt(Me.mDataRow.Item(FieldNames.DestinationFacilityId))
        End Get
        Set(ByVal Value As Integer)
            Me.mDataRow.Item(FieldNames.DestinationFacilityId) = Value
        End Set
    End Property

    ''' <summary>
    ''' Uses the same lazy-loading rules as Despatch, keyed on DestinationFacilityId. A -1 value
    ''' yields an empty Facility, not a query.
    ''' </summary>
    Public ReadOnly Property DestinationFacility As Facility
        Get
            If IsNothing(_destinationFacility) Then
                _destinationFacility = New Facility(mSysArgs, mDbTransaction)
                _destinationFacility.AddNew()
            End If

            With _destinationFacility

                If CInt(.ID) <> DestinationFacilityId Then

                    ' If value is -1 then we just want a new empty class so do a clear.
                    If DestinationFacilityId = -1 Then
                        .AddNew()
                    Else
                        ' Open record.
                        Dim ret As IMethodResult = .OpenRecord(DestinationFacilityId)
                        If ret.Result <> IMethodResult.MethodResultStatus.Success Then
                            _destinationFacility = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & ret.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _destinationFacility

        End Get

    End Property

    <DisplayName("Customer")>
    <RadPropertyKey(TABLE_NAME, FieldNames.CustomerId)>
    <Required(ErrorMessage:="Customer is required")>
    <UIHint("DDLCustomers")>
    <RadListFilterAttribute(True, 0)>
    Public Property CustomerId As Integer
        Get
            ' A value of -1 marks a leg that ends at a facility. ValidateRecord rejects 0, and it
            ' rejects -1 only when DestinationFacilityId is also -1.
            Return CInt(Me.mDataRow.Item(FieldNames.CustomerId))
        End Get
        Set(ByVal Value As Integer)
            Me.mDataRow.Item(FieldNames.CustomerId) = Value
        End Set
    End Property

    ''' <summary>
    ''' Uses the same lazy-loading rules as Despatch, keyed on CustomerId and cached in _customer.
    ''' </summary>
    Public ReadOnly Property Customer As Customer
        Get
            If IsNothing(_customer) Then
                _customer = New Customer(mSysArgs, mDbTransaction)
                _customer.AddNew()
            End If

            With _customer

                If CInt(.ID) <> CustomerId Then

                    ' If value is -1 then we just want a new empty class so do a clear.
                    If CustomerId = -1 Then
                        .AddNew()
                    Else
                        ' Open record.
                        Dim ret As IMethodResult = .OpenRecord(CustomerId)
                        If ret.Result <> IMethodResult.MethodResultStatus.Success Then
                            _customer = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & ret.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _customer

        End Get

    End Property

    <DisplayName("Transport Company")>
    <RadPropertyKey(TABLE_NAME, FieldNames.TransportCompanyId)>
    <Required(ErrorMessage:="Transport Company is required")>
    <UIHint("DDLTransportCompanys")>
    <RadListFilterAttribute(True, 0)>
    Public Property TransportCompanyId As Integer
        Get
            Return CInt(Me.mDataRow.Item(FieldNames.TransportCompanyId))
        End Get
        Set(ByVal Value As Integer)
            Me.mDataRow.Item(FieldNames.TransportCompanyId) = Value
        End Set
    End Property

    ''' <summary>
    ''' Uses the same lazy-loading rules as Despatch, keyed on TransportCompanyId and cached in
    ''' _transportCompany.
    ''' </summary>
    Public ReadOnly Property TransportCompany As TransportCompany
        Get
            If IsNothing(_transportCompany) Then
                _transportCompany = New TransportCompany(mSysArgs, mDbTransaction)
                _transportCompany.AddNew()
            End If

            With _transportCompany

                If CInt(.ID) <> TransportCompanyId Then

                    ' If value is -1 then we just want a new empty class so do a clear.
                    If TransportCompanyId = -1 Then
                        .AddNew()
                    Else
                        ' Open record.
                        Dim ret As IMethodResult = .OpenRecord(TransportCompanyId)
                        If ret.Result <> IMethodResult.MethodResultStatus.Success Then
                            _transportCompany = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & ret.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _transportCompany

        End Get

    End Property

    <DisplayName("Rate")>
    <RadPropertyKey(TABLE_NAME, FieldNames.Rate)>
    <StringLength(12)>
    <Required(ErrorMessage:="Rate is required")>
    Public Property Rate As Decimal
        Get
            ' CDec of the stored value. ValidateRecord requires Rate to be above 0, so the column
            ' default of 0 must be replaced before a save.
            Return CDec(Me.mDataRow.Item(FieldNames.Rate))
        End Get
        Set(ByVal Value As Decimal)
            Me.mDataRow.Item(FieldNames.Rate) = Value
        End Set
    End Property

    <DisplayName("Fuel Levy")>
    <RadPropertyKey(TABLE_NAME, FieldNames.FuelLevy)>
    <StringLength(12)>
    <Required(ErrorMessage:="Fuel Levy is required")>
    Public Property FuelLevy As Decimal
        Get
            ' Saved as entered. ValidateRecord has no rule for FuelLevy, so the column default of
            ' 0 passes.
            Return CDec(Me.mDataRow.Item(FieldNames.FuelLevy))
        End Get
        Set(ByVal Value As Decimal)
            Me.mDataRow.Item(FieldNames.FuelLevy) = Value
        End Set
    End Property

    <DisplayName("Deleted Date")>
    <RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate As Date
        Get
            ' CDate raises InvalidCastException if the cell holds DBNull. The column default and
            ' AddNew both fill it with EmptyDateValue, so new rows always have a date.
            Return CDate(Me.mDataRow.Item(FieldNames.DeletedDate))
        End Get
        Set(ByVal Value As Date)

            ' Nothing for a Date in Visual Basic is Date.MinValue, so assigning Nothing clears the
            ' deletion the same way as assigning EmptyDateValue.
            If Value = Nothing Then
                Value = Constants.EmptyDateValue
            End If

            ' RecordIsDeleted is recomputed on every assignment. Any date other than
            ' EmptyDateValue, past or future, marks the object as deleted.
            Me.RecordIsDeleted = Value <> Constants.EmptyDateValue

            Me.mDataRow.Item(FieldNames.DeletedDate) = Value

        End Set
    End Property

    <DisplayName("Created Date Time")>
    <RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime As Date
        Get
            ' A DBNull value reads as Nothing, which for a Date is Date.MinValue. AddNew fills
            ' this column with the current local time. The INSERT does not include the column.
            If IsDBNull(mDataRow.Item(FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                Return CDate(mDataRow.Item(FieldNames.CreatedDateTime))
            End If
        End Get
    End Property

    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp As Byte()
        Get
            ' Returns Nothing when the row has no timestamp yet, as on a new record, before the
            ' first save reads one back.
            If IsDBNull(mDataRow.Item(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return CType(mDataRow.Item(FieldNames.ConcurTimeStamp), Byte())
            End If
        End Get
        Set(value As Byte())
            mDataRow.Item(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property

    <DisplayName("Leg Date")>
    <RadPropertyKey(TABLE_NAME, FieldNames.FreightLegDate)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    <Required(ErrorMessage:="Leg Date is required")>
    <RadListFilterAttribute(True, 0)>
    Public Property FreightLegDate As Date
        Get
            ' CDate of the stored value. The column default is the date on which the table was
            ' built. ValidateRecord rejects EmptyDateValue.
            Return CDate(Me.mDataRow.Item(FieldNames.FreightLegDate))
        End Get
        Set(ByVal Value As Date)
            Me.mDataRow.Item(FieldNames.FreightLegDate) = Value
        End Set
    End Property

    <DisplayName("Invoice")>
    <RadPropertyKey(TABLE_NAME, FieldNames.FreightLegInvoiceId)>
    <Required(ErrorMessage:="Invoice is required")>
    <UIHint("DDLFreightLegInvoices")>
    Public Property FreightLegInvoiceId As Integer
        Get
            ' A value of -1, the column default, passes ValidateRecord, so a leg can be saved
            ' without an invoice. FetchList reports such rows with Invoiced = 0. Only 0 is
            ' rejected.
            Return CInt(Me.mDataRow.Item(FieldNames.FreightLegInvoiceId))
        End Get
        Set(ByVal Value As Integer)
            Me.mDataRow.Item(FieldNames.FreightLegInvoiceId) = Value
        End Set
    End Property

    ''' <summary>
    ''' Uses the same lazy-loading rules as Despatch, keyed on FreightLegInvoiceId and cached in
    ''' _freightLegInvoice.
    ''' </summary>
    Public ReadOnly Property FreightLegInvoice As FreightLegInvoice
        Get
            If IsNothing(_freightLegInvoice) Then
                _freightLegInvoice = New FreightLegInvoice(mSysArgs, mDbTransaction)
                _freightLegInvoice.AddNew()
            End If

            With _freightLegInvoice

                If CInt(.ID) <> FreightLegInvoiceId Then

                    ' If value is -1 then we just want a new empty class so do a clear.
                    If FreightLegInvoiceId = -1 Then
                        .AddNew()
                    Else
                        ' Open record.
                        Dim ret As IMethodResult = .OpenRecord(FreightLegInvoiceId)
                        If ret.Result <> IMethodResult.MethodResultStatus.Success Then
                            _freightLegInvoice = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & ret.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _freightLegInvoice

        End Get

    End Property

    <DisplayName("Number")>
    <RadPropertyKey(TABLE_NAME, FieldNames.FreightLegNumber)>
    <Required(ErrorMessage:="Number is required")>
    Public Property FreightLegNumber As Integer
        Get
            ' The column default of 0 fails ValidateRecord, so every saved leg needs a number,
            ' normally from GetNextFreightLegNumberForDespatch.
            Return CInt(Me.mDataRow.Item(FieldNames.FreightLegNumber))
        End Get
        Set(ByVal Value As Integer)
            Me.mDataRow.Item(FieldNames.FreightLegNumber) = Value
        End Set
    End Property


#End Region


    ''' <summary>
    ''' Returns one more than the highest FreightLegNumber stored for the despatch. For example,
    ''' legs numbered 1, 2 and 5 give MAX 5 and a result of 6. Gaps are not reused. The query runs
    ''' on mDbTransaction, so legs inserted earlier in the same transaction are counted.
    ''' </summary>
    Public Function GetNextFreightLegNumberForDespatch(ByVal despatchIdValue As Integer) As Integer

        Try
            Dim strSql As String = "SELECT MAX(FreightLegNumber) FROM FreightLeg WHERE DespatchId = @DespatchId"
            Using cmd As System.Data.Common.DbCommand = Data.CreateCommand(mSysArgs.Db, Me.mDbTransaction, strSql)
                mSysArgs.Db.AddInParameter(cmd, FieldNames.DespatchId, DbType.Int32, despatchIdValue)
                Return ExecuteScalar(Of Integer)(mSysArgs.Db, cmd, 0) + 1
            End Using
        Catch ex As Exception
            ' Any failure, including a lost connection, yields 0 instead of an exception.
            ' 0 is never a valid leg number and ValidateRecord rejects it, so the leg is not saved.
            Return 0
        End Try

    End Function

#Region "Overridden methods"

    ''' <summary>
    ''' Resets this object to an unsaved record. mbIsNew makes the next SaveRecord insert. OldId 0
    ''' clears the update target. The new row takes the defaults from mDataTableInit, apart from the
    ''' two columns set below.
    ''' </summary>
    Public Overrides Sub AddNew()

        Me.mbIsNew = True
        Me.OldId = 0
        Me.RecordIsDeleted = False

        ' add a new row
        Me.mDataRow = Me.CreateDataRow()

        ' Set Default Data
        Me.mDataRow.Item(FieldNames.CreatedDateTime) = DateTime.Now
        ' DeletedDate is set explicitly to EmptyDateValue, which keeps a new leg out of the
        ' deleted state and in line with RecordIsDeleted = False above.
        mDataRow.Item(FieldNames.DeletedDate) = Constants.EmptyDateValue

    End Sub

    ''' <summary>
    ''' Keeps every column except the id, so the next SaveRecord inserts a copy under a new id. The
    ''' old ConcurTimeStamp stays in the row but is not sent, because inserts bind that parameter as
    ''' output only.
    ''' </summary>
    Public Overrides Sub Clone()
        Me.mbIsNew = True
        Me.OldId = 0
        Me.mDataRow.Item(FieldNames.FreightLegId) = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull returns False without querying. Any other value goes through CInt, so Nothing counts
    ''' as id 0 and a non-numeric value raises an exception.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then Return False

        Dim args As New FilterArguments

        With args
            ' Clearing first drops the default DeletedDate parameter, so the existence check looks
            ' only at the id.
            .ClearFilterParameters()
            .Id = CInt(value)
        End With

        Return RecordExists(args)

    End Function

    ''' <summary>
    ''' Builds a blank row from a temporary FreightLeg's table, which carries this class's column
    ''' defaults. That row is passed with the ordered field list to the base overload that fills
    ''' targetRow.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef targetRow As System.Data.DataRow)
        Dim tempFreightLeg As FreightLeg = New FreightLeg(mSysArgs, mDbTransaction)
        Dim dr As DataRow = tempFreightLeg.mDataTable.NewRow
        InitDataRow(targetRow, dr, FieldNames.ToArray)
    End Sub

    ''' <summary>
    ''' Passes the lookup to the base generic GetIdByCode with Integer as the key type.
    ''' </summary>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    ''' <summary>
    ''' CInt(Nothing) is 0 in Visual Basic, so both 0 and Nothing fail here without a query. DBNull
    ''' or non-numeric text raises InvalidCastException instead.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failure, "Unable to open record where Id has not been specified.")
        End If

        Dim args As New FilterArguments

        With args
            ' The parameters are cleared before Id is set, so records with a deleted date can
            ' still be opened by id.
            .ClearFilterParameters()
            .Id = CInt(value)
        End With

        Return OpenRecordByFilterArguments(args)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Passes the call to the base implementation.
    ''' </summary>
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function


    ''' <summary>
    ''' Steps run in this order: pick the audit action, hand off for remote clients, validate
    ''' fields, check the timestamp, skip unchanged rows, write, then copy the new id and timestamp
    ''' back. Any step that fails returns early, so nothing after it runs.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult

        ' ###################################################################################################################

        ' Saves the current row
        ' also reads back the autogenerated id and the concur timestamp

        ' ###################################################################################################################

        Dim ret As IMethodResult = New MethodResult
        Dim audAction As IObjectEvents.zalbeRexAction
        Dim errors As List(Of IValidateRecordResult)

        ' The action is fixed from mbIsNew before any work, so the audit entry and the broadcast
        ' describe what the call set out to do.
        If mbIsNew Then
            audAction = IObjectEvents.zalbeRexAction.Insert
        Else
            audAction = IObjectEvents.zalbeRexAction.Update
        End If

        ' Changes for multi tier
        Select Case mSysArgs.ClientType
            ' On this path ValidateRecord and the timestamp check do not run locally. The result
            ' depends only on SaveRecordData, and that call fills ret.ErrorMessage on failure.
            Case ISystemArguments.ClientTypeIndex.MultiTier, ISystemArguments.ClientTypeIndex.WebService
                ret = New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, ret.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(audAction, ID)
                    End If
                    ret.Result = IMethodResult.MethodResultStatus.Success
                Else
                    ret.Result = IMethodResult.MethodResultStatus.[Error]
                End If
                Return ret
        End Select

        ' Reset here and set again only when the write matches no row, so after a save the caller
        ' can read it to see whether to reload.
        ReOpenRequired = False

        'Validate any fields
        errors = ValidateRecord()

        'Validate any field against the database data
        ValidateRecordUsingDatabase(errors)

        'if there are any validation errors then add them to the errors table
        If errors.Count > 0 Then
            ' Both the field errors and the concurrency error go back in one MethodResult. Nothing
            ' is written, audited or broadcast.
            SaveRecord = New MethodResult(errors)
            Exit Function

        End If

        ' Just return OK if record has not changed at all
        If Not HasChanges Then
            ' A row without changes returns Success with no write, no audit and no broadcast, and
            ' mbIsNew and OldId are left as they were.
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If

        Try

            Dim cmd As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
            Dim iRowsAffected As Integer = ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)

            ' An UPDATE matches no row when the stored ConcurTimeStamp differs from the one sent,
            ' because it changed after this object read it. The caller gets RecordModified, and
            ' ReOpenRequired tells it to reload.
            If iRowsAffected = 0 Then
                ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.RecordModified)

            End If

            ' Return the Id of the newly created row
            If mbIsNew Then
                ' Only inserts read ReturnId back into the row. Updates keep the id they already
                ' hold.
                mDataRow.Item(FieldNames.FreightLegId) = CInt(mDb.GetParameterValue(cmd, "ReturnId"))
            End If

            If FieldNames.ConcurTimeStamp.Length > 0 Then
                ' The new timestamp written by the database is stored, so the next UPDATE and
                ' IsTimeStampCurrent compare against the current value.
                mDataRow.Item(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(cmd, "ConcurTimeStamp")
            End If

            ' Auditing runs before AcceptChanges, while the row still shows which values this save
            ' changed.
            SaveRecordAudit(audAction)

            'Reaccept changes to autoupdate schemaChange column in the dataTable
            mDataRow.AcceptChanges()

            If broadCastEvents Then
                Broadcast(audAction, ID)
            End If

            ' OldId now holds the saved id. CreateUpdateDbCommand binds it as @WhereId and
            ' IsTimeStampCurrent filters on it, so without this a record just inserted could not
            ' be updated.
            Me.OldId = Me.ID
            mbIsNew = False

            ret.Result = IMethodResult.MethodResultStatus.Success

        Catch ex As Exception
            ' Any exception in the write steps becomes an error result, not a throw. Steps after
            ' the failing one do not run, so a failure before this point leaves mbIsNew and OldId
            ' unchanged.
            ret = New MethodResult("Error Saving Freight Leg", ex)
        End Try

        Return ret

    End Function


    ''' <summary>
    ''' The checked and unchecked arrays hold FreightLeg ids. For each checked id with no existing
    ''' record, a new record is created and saved. For each unchecked id that exists, that record is
    ''' deleted by an id filter. The first failure returns its result and stops the remaining items.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As Torvovia.Interfaces.IDataObject,
                                        parentObjectTypeName As String,
                                        parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult


        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.MultiTier, ISystemArguments.ClientTypeIndex.WebService
                Dim retDto As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me,
                                               parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, retDto.ErrorMessage) Then
                    retDto.Result = IMethodResult.MethodResultStatus.Success
                Else
                    retDto.Result = IMethodResult.MethodResultStatus.[Error]
                End If
                Return retDto
        End Select


        ' parentId must convert to Integer. CInt raises an exception for values that cannot be
        ' converted.
        Dim iRecordId As Integer = CInt(parentId)

        Dim filterArgs As New FilterArguments
        Dim i As Integer

        With filterArgs
            ' test each child is attached. If not then attach it.
            For i = 0 To checkedValues.Length - 1
                ' Each array element must convert to Integer, or CInt raises an exception before
                ' any record for it is touched.
                Dim checkedId As Integer = CInt(checkedValues(i))

                ' Create a new record...remove and filters set previously 
                .ClearFilterParameters()
                ' The Id filter is rebuilt on each pass, so no condition carries over from the
                ' previous element.
                .Id = checkedId

                ' test if its allready in the database 
                If Not Me.RecordExists(filterArgs) Then
                    ' No so add a new one... just for this link. mChildren contains all possible.

                    Me.AddNew()

                    'save the new record
                    Dim ret As IMethodResult = SaveRecord(False)

                    ' record did not save then exit
                    If ret.Result <> IMethodResult.MethodResultStatus.Success Then Return ret

                End If
            Next

            ' Process any unchecked items
            For i = 0 To unCheckedValues.Length - 1
                Dim unCheckedId As Integer = CInt(unCheckedValues(i))

                ' Create a new record...remove and filters set previously 
                .ClearFilterParameters()
                ' The same filter object is reused. It is cleared again so the delete below
                ' removes only this id.
                .Id = unCheckedId

                ' check if record is in db 
                If Me.RecordExists(filterArgs) Then

                    ' Yes it is. delete it . We dont need to do anything with known ID as we use a filter in DB command
                    EnforceDelete = True

                    ' Delete only the link record. This may be the wrong choice ?
                    Dim ret As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)

                    ' record did not delete then exit
                    If ret.Result <> IMethodResult.MethodResultStatus.Success Then Return ret

                End If
            Next

        End With
        ' Reached only when every checked and unchecked id was handled without a failure. Empty
        ' arrays also end here.
        Return New MethodResult(IMethodResult.MethodResultStatus.Success)

    End Function

    ''' <summary>
    ''' Passes the call to the base implementation.
    ''' </summary>
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The INSERT or UPDATE text is chosen by mbIsNew, while the timestamp parameter's direction
    ''' follows bIsInsert. SaveRecord passes mbIsNew for both, which keeps the two in step.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, bIsInsert As Boolean) As System.Data.Common.DbCommand
        ' ###################################################################################################################
        ' Creates a SqlCommand object with all parameter objects set to the values of the correcponding fieldvariables
        ' These can then be overidden
        ' ###################################################################################################################

        Dim myDbCommand As System.Data.Common.DbCommand

        ' Create Database command of aappropriate type with parameter objects added to command
        If mbIsNew Then
            ' Insert command
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If

        ' Add parameters and set to current values in this class with relevant coversions 
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        Return myDbCommand

    End Function

    Protected Overloads Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

        Dim sqlStr As New StringBuilder

        sqlStr.Append("INSERT INTO [dbo].[FreightLeg](")
        sqlStr.Append(DISPLAY_FIELDNAME)
        sqlStr.Append(", " & FieldNames.SourceFacilityId)
        sqlStr.Append(", " & FieldNames.DestinationFacilityId)
        sqlStr.Append(", " & FieldNames.CustomerId)
        sqlStr.Append(", " & FieldNames.TransportCompanyId)
        sqlStr.Append(", " & FieldNames.Rate)
        sqlStr.Append(", " & FieldNames.FuelLevy)
        sqlStr.Append(", " & FieldNames.DeletedDate)
        sqlStr.Append(", " & FieldNames.FreightLegDate)
        sqlStr.Append(", " & FieldNames.FreightLegInvoiceId)
        sqlStr.Append(", " & FieldNames.FreightLegNumber)

        sqlStr.Append(") VALUES(")
        sqlStr.Append(" @" & DISPLAY_FIELDNAME)
        sqlStr.Append(", @" & FieldNames.SourceFacilityId)
        sqlStr.Append(", @" & FieldNames.DestinationFacilityId)
        sqlStr.Append(", @" & FieldNames.CustomerId)
        sqlStr.Append(", @" & FieldNames.TransportCompanyId)
        sqlStr.Append(", @" & FieldNames.Rate)
        sqlStr.Append(", @" & FieldNames.FuelLevy)
        sqlStr.Append(", @" & FieldNames.DeletedDate)
        sqlStr.Append(", @" & FieldNames.FreightLegDate)
        sqlStr.Append(", @" & FieldNames.FreightLegInvoiceId)
        sqlStr.Append(", @" & FieldNames.FreightLegNumber)

        ' SCOPE_IDENTITY() returns the identity created by this batch's INSERT, so the row read
        ' back is the one just inserted even when other inserts happen at the same time.
        sqlStr.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[FreightLeg] WHERE FreightLegId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sqlStr.ToString)

    End Function

    Protected Overloads Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

        Dim sqlStr As New StringBuilder

        sqlStr.Append("UPDATE [dbo].[FreightLeg] SET ")
        sqlStr.Append(SaveRecordUpdateSQLGet())
        sqlStr.Append(" WHERE FreightLegId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sqlStr.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[FreightLeg] WHERE FreightLegId=@WhereId")

        Dim myDbCommand As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(sqlStr.ToString)

        ' @WhereId is bound from OldId, not from the current ID, so the update targets the record
        ' as it was loaded.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)

        Return myDbCommand

    End Function

    ''' <summary>
    ''' Adds one input parameter per data column, named without "@" to match the placeholders in the
    ''' INSERT and UPDATE text. It then adds the timestamp and ReturnId parameters that both
    ''' statements assign.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database,
                                        ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)

        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, DespatchId)
        myDb.AddInParameter(myDbCommand, FieldNames.SourceFacilityId, DbType.Int32, SourceFacilityId)
        myDb.AddInParameter(myDbCommand, FieldNames.DestinationFacilityId, DbType.Int32, DestinationFacilityId)
        myDb.AddInParameter(myDbCommand, FieldNames.CustomerId, DbType.Int32, CustomerId)
        myDb.AddInParameter(myDbCommand, FieldNames.TransportCompanyId, DbType.Int32, TransportCompanyId)
        myDb.AddInParameter(myDbCommand, FieldNames.Rate, DbType.Decimal, Rate)
        myDb.AddInParameter(myDbCommand, FieldNames.FuelLevy, DbType.Decimal, FuelLevy)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, FieldNames.FreightLegDate, DbType.DateTime, FreightLegDate)
        myDb.AddInParameter(myDbCommand, FieldNames.FreightLegInvoiceId, DbType.Int32, FreightLegInvoiceId)
        myDb.AddInParameter(myDbCommand, FieldNames.FreightLegNumber, DbType.Int32, FreightLegNumber)

        ' Set up the timestamp handling
        ' we can set the parameter to take a value  and or receive a value
        Dim par As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            ' On insert the timestamp is only read back. On update the current value is sent for
            ' the WHERE test, and the value written by the trailing SELECT is returned.
            par.Direction = ParameterDirection.Output
        Else
            par.Direction = ParameterDirection.InputOutput
            par.Value = Me.ConcurTimeStamp
        End If

        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

    ''' <summary>
    ''' Runs after ValidateRecord and adds its findings to the same list, so SaveRecord reports
    ''' field errors and the concurrency error together. It is Overridable so a derived class can
    ''' add more database-backed rules.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

        'Do any necessary tests that require reference to the database
        '(Eg to test that the record doesn not allready e.g. for uniquness checks
        'Add any broken rules to the broken rules table

        ' Check that the timestamp on the screen is the same as on the database
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If

    End Sub

    ''' <summary>
    ''' Checks whether a record with id OldId still holds exactly this object's ConcurTimeStamp,
    ''' using an Id filter plus an "=" timestamp filter. The base overload decides the result from
    ''' that filter.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean


        If FieldNames.ConcurTimeStamp.Length = 0 Then
            Return True
        End If

        ' Check that the timestamp on the screen is the same as on the database
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            ' OldId is used, not ID, so the check looks at the record as it was loaded even when
            ' the id in the row has been changed.
            .Id = CInt(Me.OldId)
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With

        Return IsTimeStampCurrent(filterArgs)

    End Function

    ''' <summary>
    ''' Equals is type-sensitive, so only a boxed Integer 0 takes this early return. A Long 0 or the
    ''' text "0" continues to OpenRecord.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failure, "Unable to delete " & Me.ClassNameAsWords & " record where FreightLegId has not been specified.")
        End If

        Dim ret As IMethodResult

        'Changes for multi tier
        Select Case mSysArgs.ClientType
            ' On this path the request and the EnforceDelete flag go to DalvaVanProvider. A
            ' broadcast happens only if that call reports success.
            Case ISystemArguments.ClientTypeIndex.MultiTier, ISystemArguments.ClientTypeIndex.WebService
                ret = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, ret.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    ret.Result = IMethodResult.MethodResultStatus.Success
                Else
                    ret.Result = IMethodResult.MethodResultStatus.[Error]
                End If
                Return ret
        End Select

        Try

            ' Test to see if the record exists so it can be deleted.
            ret = OpenRecord(value)

            ' Do not delete if record should be kept for historical purposes and enforceDelete is false
            If ret.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            End If

            ' A failed open, such as an unknown id, returns that result as it is.
            If ret.Result <> IMethodResult.MethodResultStatus.Success Then Return ret

            ' Check if ok to delete
            ret = DeleteRecordOK(value, True)
            If ret.Result <> IMethodResult.MethodResultStatus.Success Then Return ret

            ' Delete any children
            ret = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If ret.Result <> IMethodResult.MethodResultStatus.Success Then

                Return ret

            End If

            ' Delete the record,
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id = CInt(value)
            End With
            ' The id filter is cleared first, so the DELETE removes the row by id alone, whatever
            ' its DeletedDate.
            Using cmd As System.Data.Common.DbCommand = CreateDeleteDbCommand(filterArgs)
                Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
            End Using

            ' The flag is set, the audit written and the broadcast sent only after the DELETE
            ' command runs without an exception.
            Me.RecordIsDeleted = True
            DeleteRecordAudit()

            If broadCastEvents Then
                Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
            End If
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            If TypeOf ex Is SqlClient.SqlException Then
                ' A SqlException with this Number is reported through
                ' CreateForeignKeyConstraintErrorMessage. Every other failure gets the generic
                ' "Error Deleting" text.
                If CType(ex, SqlClient.SqlException).Number = 547 Then
                    ' The SQL Server message text is passed to
                    ' CreateForeignKeyConstraintErrorMessage, and its result becomes the error
                    ' text.
                    Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                Else
                    Return New MethodResult("Error Deleting '" & ClassNameToText & "' Record: " & ex.Message, ex)
                End If
            Else
                Return New MethodResult("Error Deleting '" & ClassNameToText & "' Record: " & ex.Message, ex)
            End If
        End Try

    End Function


    ''' <summary>
    ''' Checks run in a fixed order: error messages end the check, then ignoreWarnings returns
    ''' Success, then warning messages end the check, otherwise the result is Success. On the local
    ''' path no rule adds a message, so the outcome is Success.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

        ' Initialize type and text of confirmation/warning message
        Dim ret As IMethodResult = New MethodResult(IMethodResult.MethodResultStatus.Failure)
        'Changes for multi tier
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.MultiTier, ISystemArguments.ClientTypeIndex.WebService
                ' Here the provider fills the error and warning messages and decides the outcome.
                ' Its True result means Success and False means Failure.
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, ret.ErrorMessage, ret.WarningMessage, ignoreWarnings) Then
                    ret.Result = IMethodResult.MethodResultStatus.Success
                Else
                    ret.Result = IMethodResult.MethodResultStatus.Failure
                End If
                Return ret
        End Select

        Dim className As String = Me.ClassNameAsWords

        'If any error messages return with those
        If Len(ret.ErrorMessage) > 0 Then
            Return ret
        End If

        ' if we do not warn then just return
        If ignoreWarnings Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        End If

        'If any warning messages return with those 
        If Len(ret.WarningMessage) > 0 Then
            Return ret

        End If

        ret.Result = IMethodResult.MethodResultStatus.Success

        Return ret

    End Function

    ''' <summary>
    ''' Passes a new FreightLeg built only from mSysArgs, without this object's transaction, to the
    ''' base overload along with the ids and flags.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult

        Return DeleteRecordsByIds(New FreightLeg(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

    End Function

    ''' <summary>
    ''' Only the default DeletedDate parameter from the FilterArguments constructor is set. Events
    ''' are not broadcast and warnings are not ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult

        ' Create filterArgs that retrieves all records
        Dim args As New FilterArguments

        ' Delete all records
        Return DeleteRecordsByFilterArguments(args, False, False)

    End Function

    ''' <summary>
    ''' FreightLeg has no dependent records to remove, so this always returns Success. DeleteRecord
    ''' still calls it before deleting the row.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Freight Leg", ex)
        End Try
    End Function

#End Region

#Region " Helper Filter and Delete Functions "


    ''' <summary>
    ''' A new FilterArguments starts with the default DeletedDate parameter. When EnforceDelete is
    ''' set, the parameters are cleared, so the delete also reaches records that the default
    ''' parameter would exclude.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

    ''' <summary>
    ''' Deletes every FreightLeg of one despatch that passes GetDeleteFilterArguments. The By-column
    ''' helpers below follow the same steps for other columns.
    ''' </summary>
    Function DeleteRecordsByDespatchId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.DespatchId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Function DeleteRecordsBySourceFacilityId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.SourceFacilityId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Function DeleteRecordsByDestinationFacilityId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.DestinationFacilityId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Function DeleteRecordsByCustomerId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.CustomerId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Function DeleteRecordsByTransportCompanyId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.TransportCompanyId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Compares FreightLegDate with "=", so the date and time must match the stored value exactly.
    ''' </summary>
    Function DeleteRecordsByFreightLegDate(ByVal value As Date, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.FreightLegDate("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Function DeleteRecordsByFreightLegInvoiceId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.FreightLegInvoiceId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function


#End Region

#Region " ReActivateChildRecords "

    ''' <summary>
    ''' The record is reactivated through a separate FreightLeg instance. This object's own row and
    ''' its RecordIsDeleted flag are not changed.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(value As Object)

        ' The DeletedDate constant has text, so this early exit is not taken with the names
        ' defined above.
        If FieldNames.DeletedDate.Length = 0 Then
            Exit Sub
        End If

        Dim dr As New FreightLeg(mSysArgs, mDbTransaction)

        ' An id that cannot be opened raises an ApplicationException carrying the open error, and
        ' nothing is saved.
        Dim ret As IMethodResult = dr.OpenRecord(value)
        If ret.Result <> IMethodResult.MethodResultStatus.Success Then

            Throw New ApplicationException(ret.ErrorMessage)

        End If

        ' get the original deleted date which we take off one minute
        Dim dtOriginalDeletedDate As DateTime = dr.DeletedDate.AddMinutes(-1)
        ' Assigning EmptyDateValue also clears RecordIsDeleted through the DeletedDate setter.
        dr.DeletedDate = Constants.EmptyDateValue

        ' save record
        ret = dr.SaveRecord()
        If ret.Result <> IMethodResult.MethodResultStatus.Success Then

            Throw New ApplicationException(ret.ErrorMessage)

        End If

        ' re actiuvate children
        ReActivateChildRecords(value, dtOriginalDeletedDate)

    End Sub

    ''' <summary>
    ''' FreightLeg has no child records to reactivate, so this does nothing.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)

    End Sub

#End Region

#Region " FetchList & FetchListForComboControl"

    ''' <summary>
    ''' Loads every leg that passes the default DeletedDate parameter of a new FilterArguments.
    ''' </summary>
    Public Function FreightLegs() As IQueryable(Of FreightLeg)

        Dim args As New FilterArguments
        Return FreightLegs(args)

    End Function

    ''' <summary>
    ''' Runs a single query for all rows, then builds one FreightLeg per row through
    ''' OpenRecordByDataRow. Each item shares mSysArgs and mDbTransaction, so its lazy
    ''' related-object loads use the same transaction.
    ''' </summary>
    Private Function FreightLegs(ByVal filterArgs As IFilterArguments) As IQueryable(Of FreightLeg)
        Dim results As List(Of FreightLeg) = New List(Of FreightLeg)
        Dim datTable As DataTable
        Dim item As FreightLeg
        Dim sqlStr As String = "SELECT  FreightLegId, DespatchId, SourceFacilityId, DestinationFacilityId, CustomerId, TransportCompanyId, Rate, FuelLevy, DeletedDate, CreatedDateTime, ConcurTimeStamp, FreightLegDate, FreightLegInvoiceId, FreightLegNumber FROM [dbo].[FreightLeg]"

        Dim orderBySql As String = String.Empty

        Using dbCmd As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sqlStr, orderBySql)

            datTable = ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)

        End Using

        For Each row As DataRow In datTable.Rows
            item = New FreightLeg(mSysArgs, mDbTransaction)
            item.OpenRecordByDataRow(row)
            results.Add(item)

        Next

        ' The result is an in-memory array wrapped as IQueryable. Later LINQ operators run over
        ' the loaded objects, not as SQL.
        Return results.ToArray.AsQueryable()

    End Function

    Public Overrides Function ListAsDataTable() As DataTable

        Return ListAsDataTable(New FilterArguments)

    End Function

    ''' <summary>
    ''' The local path supports only an empty OptionalStringArgument. The WHERE clause comes from
    ''' the filter parameters, and rows are ordered by DespatchId.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        'Changes for multi tier
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.MultiTier, ISystemArguments.ClientTypeIndex.WebService
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        Dim selectStr, orderBy, groupBy, whereSql As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                selectStr = LIST_SQL
                orderBy = LIST_SQL_ORDER_BY
                groupBy = ""

            Case Else
                ' Any other OptionalStringArgument raises SystemException, so a new list variant
                ' needs its own Case here.
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        whereSql = Data.CreateWhereFromArrayList(filterArgs)

        Using dbCmd As Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectStr, whereSql, orderBy, groupBy)
            Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)

        End Using

    End Function

    ''' <summary>
    ''' Combo-box list with the default DeletedDate parameter of a new FilterArguments.
    ''' </summary>
    Public Overrides Function FetchListForComboControl() As DataTable

        Return FetchListForComboControl(New FilterArguments)

    End Function

    ''' <summary>
    ''' Returns FreightLegId as [ID] and the despatch reference as [Despatch], ordered by that
    ''' reference. Only an empty OptionalStringArgument is accepted.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable

        Dim selectStr, orderBy, whereSql, groupBy As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                groupBy = ""
                orderBy = ""
                ' LEFT OUTER JOIN keeps a leg in the list even when no Despatch row matches. Its
                ' [Despatch] value is then NULL.
                selectStr = "SELECT  " & TABLE_NAME & ".FreightLegId As [ID], [dbo].[Despatch].DespatchRef AS [Despatch] FROM [dbo].[FreightLeg] " & _
                            " LEFT OUTER JOIN [dbo].[Despatch] ON [dbo].[FreightLeg].DespatchId = [dbo].[Despatch].DespatchID"

                orderBy = " ORDER BY dbo.Despatch.DespatchRef ASC"

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        whereSql = Data.CreateWhereFromArrayList(filterArgs)


        Return FetchListForComboControl(filterArgs, selectStr, whereSql, orderBy, groupBy)

    End Function

    ''' <summary>
    ''' Starts with no extra field names, lets GetMappedFieldNames fill the list, and asks
    ''' IsRecordUniqueInDataTable whether row repeats an entry in datTable on those fields.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        ' if any values add fields to check for duplicates
        Dim mappedParentFields As String() = New String() {}
        mappedParentFields = GetMappedFieldNames(mappedParentFields)
        Return IsRecordUniqueInDataTable(datTable, row, mappedParentFields)

    End Function

    ''' <summary>
    ''' Passes an empty ORDER BY to the two-argument overload.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderbySql As String = String.Empty
        Return FetchList(filterArgs, orderbySql)
    End Function

    ''' <summary>
    ''' A Nothing filterArgs is replaced by a new FilterArguments, so the default DeletedDate
    ''' parameter applies. The select joins each foreign key to its lookup table to return both the
    ''' ids and their descriptions under display headings.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

        If (filterArgs Is Nothing) Then
            filterArgs = New FilterArguments
        End If
        Dim strSelect As String
        Dim whereSql As String
        Dim groupBySql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                strSelect = "SELECT " & TABLE_NAME & ".FreightLegId AS [ID], " & _
                "[dbo].[Despatch].DespatchID, " & _
                "[dbo].[Despatch].DespatchRef AS [Despatch], " & _
                "[dbo].[Facility].FacilityId, " & _
                "[dbo].[Facility].FacilityDescription AS [Source Facility], " & _
                "Facility_1.FacilityId AS DestinationFacilityId, " & _
                "Facility_1.FacilityDescription AS [Destination Facility], " & _
            "[dbo].[Customer].CustomerID, " & _
            "[dbo].[Customer].CustomerDescription AS [Customer], " & _
            "[dbo].[TransportCompany].TransportCompanyId, " & _
            "[dbo].[TransportCompany].TransportCompanyDescription AS [Transport Company], " & _
            "[dbo].[FreightLeg].Rate AS [Rate], " & _
            "[dbo].[FreightLeg].FuelLevy AS [Fuel Levy], " & _
            "[dbo].[FreightLeg].DeletedDate AS [Deleted Date], " & _
            "[dbo].[FreightLeg].ConcurTimeStamp AS [Concur Time Stamp], " & _
            "[dbo].[FreightLeg].FreightLegDate AS [Leg Date], " & _
            "[dbo].[FreightLegInvoice].FreightLegInvoiceId, " & _
            "[dbo].[FreightLegInvoice].InvoiceNumber AS [Invoice], " & _
            "[dbo].[FreightLeg].FreightLegNumber AS [Number] " & _
            "FROM [dbo].[FreightLeg] " & _
            " INNER JOIN dbo.[Despatch]" & _
            " ON [dbo].[FreightLeg].[DespatchId] = dbo.[Despatch].[DespatchID]" & _
            " INNER JOIN dbo.[Facility]" & _
            " ON [dbo].[FreightLeg].[SourceFacilityId] = dbo.[Facility].[FacilityId]" & _
            " INNER JOIN dbo.[Facility] AS Facility_1" & _
            " ON [dbo].[FreightLeg].[DestinationFacilityId] = Facility_1.[FacilityId]" & _
            " INNER JOIN dbo.[Customer]" & _
            " ON [dbo].[FreightLeg].[CustomerId] = dbo.[Customer].[CustomerID]" & _
            " INNER JOIN dbo.[TransportCompany]" & _
            " ON [dbo].[FreightLeg].[TransportCompanyId] = dbo.[TransportCompany].[TransportCompanyId]" & _
            " INNER JOIN dbo.[FreightLegInvoice]" & _
            " ON [dbo].[FreightLeg].[FreightLegInvoiceId] = dbo.[FreightLegInvoice].[FreightLegInvoiceId]"
                groupBySql = ""

                ' The query passed to FetchList puts [Number] second and adds an [Invoiced] bit: 0
                ' when FreightLegInvoiceId is -1, otherwise 1. For example, invoice id 12 gives 1
                ' and -1 gives 0. The invoice number is returned as [Invoice No].
                strSelect = "SELECT " & TABLE_NAME & ".FreightLegId AS [ID], " & _
            "[dbo].[FreightLeg].FreightLegNumber AS [Number], " & _
            "[dbo].[Despatch].DespatchID, " & _
            "[dbo].[Despatch].DespatchRef AS [Despatch], " & _
            "[dbo].[Facility].FacilityId AS SourceFacilityId, " & _
            "[dbo].[Facility].FacilityDescription AS [Source Facility], " & _
            "Facility_1.FacilityId AS DestinationFacilityId, " & _
            "Facility_1.FacilityDescription AS [Destination Facility], " & _
            "[dbo].[Customer].CustomerID, " & _
            "[dbo].[Customer].CustomerDescription AS [Customer], " & _
            "[dbo].[TransportCompany].TransportCompanyId, " & _
            "[dbo].[TransportCompany].TransportCompanyDescription AS [Transport Company], " & _
            "[dbo].[FreightLeg].Rate AS [Rate], " & _
            "[dbo].[FreightLeg].FuelLevy AS [Fuel Levy], " & _
            "[dbo].[FreightLeg].DeletedDate AS [Deleted Date], " & _
            "[dbo].[FreightLeg].ConcurTimeStamp AS [Concur Time Stamp], " & _
            "[dbo].[FreightLeg].FreightLegDate AS [Leg Date], " & _
            "[dbo].[FreightLegInvoice].FreightLegInvoiceId, " & _
            "[dbo].[FreightLegInvoice].InvoiceNumber AS [Invoice No], " & _
            "CAST((CASE WHEN [dbo].[FreightLegInvoice].FreightLegInvoiceId = -1 THEN 0 " & _
            "ELSE 1 END) AS BIT) AS [Invoiced] " & _
            "FROM [dbo].[FreightLeg] " & _
            " INNER JOIN dbo.[Despatch]" & _
            " ON [dbo].[FreightLeg].[DespatchId] = dbo.[Despatch].[DespatchID]" & _
            " INNER JOIN dbo.[Facility]" & _
            " ON [dbo].[FreightLeg].[SourceFacilityId] = dbo.[Facility].[FacilityId]" & _
            " INNER JOIN dbo.[Facility] AS Facility_1" & _
            " ON [dbo].[FreightLeg].[DestinationFacilityId] = Facility_1.[FacilityId]" & _
            " INNER JOIN dbo.[Customer]" & _
            " ON [dbo].[FreightLeg].[CustomerId] = dbo.[Customer].[CustomerID]" & _
            " INNER JOIN dbo.[TransportCompany]" & _
            " ON [dbo].[FreightLeg].[TransportCompanyId] = dbo.[TransportCompany].[TransportCompanyId]" & _
            " INNER JOIN dbo.[FreightLegInvoice]" & _
            " ON [dbo].[FreightLeg].[FreightLegInvoiceId] = dbo.[FreightLegInvoice].[FreightLegInvoiceId]"

            Case Else
                ' An OptionalStringArgument other than "" raises SystemException.
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        ' The WHERE clause is built from the filter parameters and passed to the base FetchList
        ' together with the select, the caller's order and an empty GROUP BY.
        whereSql = Data.CreateWhereFromArrayList(filterArgs)


        Return FetchList(filterArgs, strSelect, whereSql, orderBySql, groupBySql)

    End Function

    ''' <summary>
    ''' No fetch names are defined locally, so outside MultiTier and WebService clients every call
    ''' raises SystemException naming the fetch and the type.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataSet

        'Changes for multi tier
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.MultiTier, ISystemArguments.ClientTypeIndex.WebService
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End Select

        ' When adding new cases then do not forget to update the IDocumentComposer.fetchmethods.xml file (CoreClient project).
        Select Case fetchName
            Case Else
                ' throw exception
                Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select

    End Function

    ''' <summary>
    ''' No method names are defined locally, so outside MultiTier and WebService clients this always
    ''' sets errmsg and returns False.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

        'Changes for multi tier
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.MultiTier, ISystemArguments.ClientTypeIndex.WebService
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End Select

        ' When adding new cases then do not forget to update the IDocumentComposer.PerformGenericOperation.xml file (CoreClient project).
        Select Case methodName
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                PerformGenericOperation = False
        End Select

    End Function

    ''' <summary>
    ''' The DataSet overload does the same: locally it always returns False with errMsg set.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean

        'Changes for multi tier
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.MultiTier, ISystemArguments.ClientTypeIndex.WebService
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        End Select

        Select Case fetchName
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False
        End Select

    End Function

    ''' <summary>
    ''' Passes Nothing as the filter arguments to the private overload, which hands them to
    ''' CreateCommand as given.
    ''' </summary>
    Public Function ListAsFreightLegs() As List(Of FreightLeg)

        Return ListAsFreightLegs(Nothing)

    End Function

    ''' <summary>
    ''' Works the same way as FreightLegs(filterArgs), but returns the List itself instead of an
    ''' IQueryable wrapper.
    ''' </summary>
    Private Function ListAsFreightLegs(ByVal filterArgs As IFilterArguments) As List(Of FreightLeg)
        Dim results As List(Of FreightLeg) = New List(Of FreightLeg)
        Dim datTable As DataTable
        Dim item As FreightLeg
        Dim sqlStr As String = "SELECT  FreightLegId, DespatchId, SourceFacilityId, DestinationFacilityId, CustomerId, TransportCompanyId, Rate, FuelLevy, DeletedDate, CreatedDateTime, ConcurTimeStamp, FreightLegDate, FreightLegInvoiceId, FreightLegNumber FROM [dbo].[FreightLeg]"

        Dim orderBySql As String = String.Empty

        Using dbCmd As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sqlStr, orderBySql)

            datTable = ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)

        End Using

        For Each row As DataRow In datTable.Rows
            item = New FreightLeg(mSysArgs, mDbTransaction)
            item.OpenRecordByDataRow(row)
            results.Add(item)

        Next

        Return results

    End Function

#Region " FreightLegs(FilterArgs)"

    ''' <summary>
    ''' Each helper in this region pairs a lower bound on DeletedDate ("&gt;=") with an "=" match on
    ''' one column. For example, passing EmptyDateValue as fromDeletedDate matches records whose
    ''' DeletedDate is that value or later.
    ''' </summary>
    Public Function FreightLegsByDespatchId(ByVal value As Integer, ByVal fromDeletedDate As DateTime) As IQueryable(Of FreightLeg)

        Dim args As New FilterArguments
        args.DeletedDate(">=") = fromDeletedDate
        args.DespatchId("=") = value
        Return FreightLegs(args)

    End Function

    Public Function ListAsDataTableByDespatchId(ByVal value As Integer, ByVal fromDeletedDate As DateTime) As DataTable

        Dim args As New FilterArguments
        args.DeletedDate(">=") = fromDeletedDate
        args.DespatchId("=") = value
        Return ListAsDataTable(args)

    End Function

    Public Function ListAsFreightLegsByDespatchId(ByVal value As Integer, ByVal fromDeletedDate As DateTime) As List(Of FreightLeg)

        Dim args As New FilterArguments
        args.DeletedDate(">=") = fromDeletedDate
        args.DespatchId("=") = value
        Return ListAsFreightLegs(args)

    End Function

    Public Function FetchListForComboControlByDespatchId(ByVal value As Integer, ByVal fromDeletedDate As DateTime) As DataTable

        Dim args As New FilterArguments
        args.DeletedDate(">=") = fromDeletedDate
        args.DespatchId("=") = value
        Return FetchListForComboControl(args)

    End Function

    Public Function FreightLegsBySourceFacilityId(ByVal value As Integer, ByVal fromDeletedDate As DateTime) As IQueryable(Of FreightLeg)

        Dim args As New FilterArguments
        args.DeletedDate(">=") = fromDeletedDate
        args.SourceFacilityId("=") = value
        Return FreightLegs(args)

    End Function

    Public Function ListAsDataTableBySourceFacilityId(ByVal value As Integer, ByVal fromDeletedDate As DateTime) As DataTable

        Dim args As New FilterArguments
        args.DeletedDate(">=") = fromDeletedDate
        args.SourceFacilityId("=") = value
        Return ListAsDataTable(args)

    End Function

    Public Function ListAsFreightLegsBySourceFacilityId(ByVal value As Integer, ByVal fromDeletedDate As DateTime) As List(Of FreightLeg)

        Dim args As New FilterArguments
        args.DeletedDate(">=") = fromDeletedDate
        args.SourceFacilityId("=") = value
        Return ListAsFreightLegs(args)

    End Function

    Public Function FetchListForComboControlBySourceFacilityId(ByVal value As Integer, ByVal fromDeletedDate As DateTime) As DataTable

        Dim args As New FilterArguments
        args.DeletedDate(">=") = fromDeletedDate
        args.SourceFacilityId("=") = value
        Return FetchListForComboControl(args)

    End Function

    Public Function FreightLegsByDestinationFacilityId(ByVal value As Integer, ByVal fromDeletedDate As DateTime) As IQueryable(Of FreightLeg)

        Dim args As New FilterArguments
        args.DeletedDate(">=") = fromDeletedDate
        args.DestinationFacilityId("=") = value
        Return FreightLegs(args)

    End Function

    Public Function ListAsDataTableByDestinationFacilityId(ByVal value As Integer, ByVal fromDeletedDate As DateTime) As DataTable

        Dim args As New FilterArguments
        args.DeletedDate(">=") = fromDeletedDate
        args.DestinationFacilityId("=") = value
        Return ListAsDataTable(args)

    End Function

    Public Function ListAsFreightLegsByDestinationFacilityId(ByVal value As Integer, ByVal fromDeletedDate As DateTime) As List(Of FreightLeg)

        Dim args As New FilterArguments
        args.DeletedDate(">=") = fromDeletedDate
        args.DestinationFacilityId("=") = value
        Return ListAsFreightLegs(args)

    End Function

    Public Function FetchListForComboControlByDestinationFacilityId(ByVal value As Integer, ByVal fromDeletedDate As DateTime) As DataTable

        Dim args As New FilterArguments
        args.DeletedDate(">=") = fromDeletedDate
        args.DestinationFacilityId("=") = value
        Return FetchListForComboControl(args)

    End Function

    Public Function FreightLegsByCustomerId(ByVal value As Integer, ByVal fromDeletedDate As DateTime) As IQueryable(Of FreightLeg)

        Dim args As New FilterArguments
        args.DeletedDate(">=") = fromDeletedDate
        args.CustomerId("=") = value
        Return FreightLegs(args)

    End Function

    Public Function ListAsDataTableByCustomerId(ByVal value As Integer, ByVal fromDeletedDate As DateTime) As DataTable

        Dim args As New FilterArguments
        args.DeletedDate(">=") = fromDeletedDate
        args.CustomerId("=") = value
        Return ListAsDataTable(args)

    End Function

    Public Function ListAsFreightLegsByCustomerId(ByVal value As Integer, ByVal fromDeletedDate As DateTime) As List(Of FreightLeg)

        Dim args As New FilterArguments
        args.DeletedDate(">=") = fromDeletedDate
        args.CustomerId("=") = value
        Return ListAsFreightLegs(args)

    End Function

    Public Function FetchListForComboControlByCustomerId(ByVal value As Integer, ByVal fromDeletedDate As DateTime) As DataTable

        Dim args As New FilterArguments
        args.DeletedDate(">=") = fromDeletedDate
        args.CustomerId("=") = value
        Return FetchListForComboControl(args)

    End Function

    Public Function FreightLegsByTransportCompanyId(ByVal value As Integer, ByVal fromDeletedDate As DateTime) As IQueryable(Of FreightLeg)

        Dim args As New FilterArguments
        args.DeletedDate(">=") = fromDeletedDate
        args.TransportCompanyId("=") = value
        Return FreightLegs(args)

    End Function

    Public Function ListAsDataTableByTransportCompanyId(ByVal value As Integer, ByVal fromDeletedDate As DateTime) As DataTable

        Dim args As New FilterArguments
        args.DeletedDate(">=") = fromDeletedDate
        args.TransportCompanyId("=") = value
        Return ListAsDataTable(args)

    End Function

    Public Function ListAsFreightLegsByTransportCompanyId(ByVal value As Integer, ByVal fromDeletedDate As DateTime) As List(Of FreightLeg)

        Dim args As New FilterArguments
        args.DeletedDate(">=") = fromDeletedDate
        args.TransportCompanyId("=") = value
        Return ListAsFreightLegs(args)

    End Function

    Public Function FetchListForComboControlByTransportCompanyId(ByVal value As Integer, ByVal fromDeletedDate As DateTime) As DataTable

        Dim args As New FilterArguments
        args.DeletedDate(">=") = fromDeletedDate
        args.TransportCompanyId("=") = value
        Return FetchListForComboControl(args)

    End Function

    ''' <summary>
    ''' Only the DeletedDate lower bound is set. There is no other column condition.
    ''' </summary>
    Public Function FreightLegsByDeletedDate(ByVal value As Date) As IQueryable(Of FreightLeg)

        Dim args As New FilterArguments
        args.DeletedDate(">=") = value
        Return FreightLegs(args)

    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable

        Dim args As New FilterArguments
        args.DeletedDate(">=") = value
        Return ListAsDataTable(args)

    End Function

    Public Function ListAsFreightLegsByDeletedDate(ByVal value As Date) As List(Of FreightLeg)

        Dim args As New FilterArguments
        args.DeletedDate(">=") = value
        Return ListAsFreightLegs(args)

    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable

        Dim args As New FilterArguments
        args.DeletedDate(">=") = value
        Return FetchListForComboControl(args)

    End Function

    ''' <summary>
    ''' FreightLegDate is matched with "=", so the value must equal the stored date and time
    ''' exactly.
    ''' </summary>
    Public Function ListAsDataTableByFreightLegDate(ByVal value As Date, ByVal fromDeletedDate As DateTime) As DataTable

        Dim args As New FilterArguments
        args.DeletedDate(">=") = fromDeletedDate
        args.FreightLegDate("=") = value
        Return ListAsDataTable(args)

    End Function

    Public Function ListAsFreightLegsByFreightLegDate(ByVal value As Date, ByVal fromDeletedDate As DateTime) As List(Of FreightLeg)

        Dim args As New FilterArguments
        args.DeletedDate(">=") = fromDeletedDate
        args.FreightLegDate("=") = value
        Return ListAsFreightLegs(args)

    End Function

    Public Function FreightLegsByFreightLegInvoiceId(ByVal value As Integer, ByVal fromDeletedDate As DateTime) As IQueryable(Of FreightLeg)

        Dim args As New FilterArguments
        args.DeletedDate(">=") = fromDeletedDate
        args.FreightLegInvoiceId("=") = value
        Return FreightLegs(args)

    End Function

    Public Function ListAsDataTableByFreightLegInvoiceId(ByVal value As Integer, ByVal fromDeletedDate As DateTime) As DataTable

        Dim args As New FilterArguments
        args.DeletedDate(">=") = fromDeletedDate
        args.FreightLegInvoiceId("=") = value
        Return ListAsDataTable(args)

    End Function

    Public Function ListAsFreightLegsByFreightLegInvoiceId(ByVal value As Integer, ByVal fromDeletedDate As DateTime) As List(Of FreightLeg)

        Dim args As New FilterArguments
        args.DeletedDate(">=") = fromDeletedDate
        args.FreightLegInvoiceId("=") = value
        Return ListAsFreightLegs(args)

    End Function

    Public Function FetchListForComboControlByFreightLegInvoiceId(ByVal value As Integer, ByVal fromDeletedDate As DateTime) As DataTable

        Dim args As New FilterArguments
        args.DeletedDate(">=") = fromDeletedDate
        args.FreightLegInvoiceId("=") = value
        Return FetchListForComboControl(args)

    End Function

#End Region

    ''' <summary>
    ''' Counts records with the same pair of conditions as the list helpers: DeletedDate at or after
    ''' fromDeletedDate, and an exact match on the one column.
    ''' </summary>
    Public Function RecordCountByDespatchId(ByVal value As Integer, ByVal fromDeletedDate As DateTime) As Integer

        Dim args As New FilterArguments
        args.DeletedDate(">=") = fromDeletedDate
        args.DespatchId("=") = value
        Return RecordCount(args)

    End Function

    Public Function RecordCountBySourceFacilityId(ByVal value As Integer, ByVal fromDeletedDate As DateTime) As Integer

        Dim args As New FilterArguments
        args.DeletedDate(">=") = fromDeletedDate
        args.SourceFacilityId("=") = value
        Return RecordCount(args)

    End Function

    Public Function RecordCountByDestinationFacilityId(ByVal value As Integer, ByVal fromDeletedDate As DateTime) As Integer

        Dim args As New FilterArguments
        args.DeletedDate(">=") = fromDeletedDate
        args.DestinationFacilityId("=") = value
        Return RecordCount(args)

    End Function

    Public Function RecordCountByCustomerId(ByVal value As Integer, ByVal fromDeletedDate As DateTime) As Integer

        Dim args As New FilterArguments
        args.DeletedDate(">=") = fromDeletedDate
        args.CustomerId("=") = value
        Return RecordCount(args)

    End Function

    Public Function RecordCountByTransportCompanyId(ByVal value As Integer, ByVal fromDeletedDate As DateTime) As Integer

        Dim args As New FilterArguments
        args.DeletedDate(">=") = fromDeletedDate
        args.TransportCompanyId("=") = value
        Return RecordCount(args)

    End Function

    ''' <summary>
    ''' Counts every record whose DeletedDate is on or after the given value.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer

        Dim args As New FilterArguments
        args.DeletedDate(">=") = value
        Return RecordCount(args)

    End Function

    Public Function RecordCountByFreightLegDate(ByVal value As Date, ByVal fromDeletedDate As DateTime) As Integer

        Dim args As New FilterArguments
        args.DeletedDate(">=") = fromDeletedDate
        args.FreightLegDate("=") = value
        Return RecordCount(args)

    End Function

    Public Function RecordCountByFreightLegInvoiceId(ByVal value As Integer, ByVal fromDeletedDate As DateTime) As Integer

        Dim args As New FilterArguments
        args.DeletedDate(">=") = fromDeletedDate
        args.FreightLegInvoiceId("=") = value
        Return RecordCount(args)

    End Function

#End Region

#Region "New"

    ''' <summary>
    ''' Calls no base constructor with arguments, so no system arguments or transaction are
    ''' supplied.
    ''' </summary>
    Public Sub New()

    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)

        MyBase.New(sysArgs)

    End Sub

    Public Sub New(ByVal transaction As Common.DbTransaction)

        MyBase.New(transaction)

    End Sub

    ''' <summary>
    ''' Every related object and every item built by the list helpers is created through this
    ''' constructor, so they share the caller's transaction.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As Common.DbTransaction)

        MyBase.New(sysArgs, transaction)

    End Sub

    ''' <summary>
    ''' After the base setup, sets the display name used in messages and marks the class as one that
    ''' uses DeletedDate, which the base class consults.
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As Common.DbTransaction)

        MyBase.NewCommon(sysArgs, transaction)

        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

#End Region

    ''' <summary>
    ''' Hands the base class the full-column select held in FieldNames.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

    ''' <summary>
    ''' The getter turns mDataRow into a field-to-value dictionary. The setter writes such a
    ''' dictionary back and then rebuilds OldId, mbIsNew and RecordIsDeleted from the row.
    ''' </summary>
    Public Overrides Property RecordData() As Generic.Dictionary(Of Object, Object)
        Get
            Return DataRowToRecordData(mDataRow)

        End Get
        Set(Value As Generic.Dictionary(Of Object, Object))

            ' record data returns a dictionary of field name versus value
            If mDataRow Is Nothing Then
                ' Creates a row first when none exists, so the values have somewhere to go.
                NewData()

            End If

            ' Sets datarow values to match the records
            RecordDataToDataRow(Value, mDataRow)

            ' Set  object variables to match datarow
            OldId = ID
            ' A key of 0 marks the object as new. For example, data with FreightLegId 0 is
            ' inserted on the next save, while data with FreightLegId 57 is updated with OldId 57.
            ' CInt raises an exception if the key is DBNull.
            mbIsNew = CInt(mDataRow.Item(FieldNames.FreightLegId)) = 0

            'Changed to accomodate multi tier changes
            RecordIsDeleted = DeletedDate <> Constants.EmptyDateValue

        End Set
    End Property

    ''' <summary>
    ''' Defines the in-memory schema for mDataRow: one typed column per field, in the
    ''' FieldNames.ToArray order. The defaults here are what ValidateRecord tests against.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()

        ' Create the datatable and fields
        Me.mDataTable = New DataTable

        With Me.mDataTable

            Dim dc As DataColumn

            dc = New DataColumn(FieldNames.FreightLegId, GetType(Integer))
            ' 0 is the "not yet saved" key, which the RecordData setter maps to mbIsNew.
            dc.DefaultValue = 0
            .Columns.Add(dc)

            dc = New DataColumn(DISPLAY_FIELDNAME, GetType(Integer))
            ' -1 means no despatch is chosen. ValidateRecord rejects it, and the Despatch property
            ' returns an empty object for it.
            dc.DefaultValue = -1
            .Columns.Add(dc)

            dc = New DataColumn(FieldNames.SourceFacilityId, GetType(Integer))
            dc.DefaultValue = -1
            .Columns.Add(dc)

            ' The two end points both default to -1, which ValidateRecord treats as "not set". A
            ' save needs exactly one of them to be given.
            dc = New DataColumn(FieldNames.DestinationFacilityId, GetType(Integer))
            dc.DefaultValue = -1
            .Columns.Add(dc)

            dc = New DataColumn(FieldNames.CustomerId, GetType(Integer))
            dc.DefaultValue = -1
            .Columns.Add(dc)

            dc = New DataColumn(FieldNames.TransportCompanyId, GetType(Integer))
            dc.DefaultValue = -1
            .Columns.Add(dc)

            dc = New DataColumn(FieldNames.Rate, GetType(Decimal))
            dc.DefaultValue = 0
            .Columns.Add(dc)

            dc = New DataColumn(FieldNames.FuelLevy, GetType(Decimal))
            dc.DefaultValue = 0
            .Columns.Add(dc)

            dc = New DataColumn(FieldNames.DeletedDate, GetType(Date))
            dc.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(dc)

            ' No default is set. AddNew fills this column with the current time, and the
            ' CreatedDateTime getter maps DBNull to Nothing.
            dc = New DataColumn(FieldNames.CreatedDateTime, GetType(Date))
            .Columns.Add(dc)

            dc = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            dc.DefaultValue = Nothing
            .Columns.Add(dc)

            dc = New DataColumn(FieldNames.FreightLegDate, GetType(Date))
            ' Today is read once, when the table is built, and that date becomes the default for
            ' every new row created from it.
            dc.DefaultValue = Today
            .Columns.Add(dc)

            dc = New DataColumn(FieldNames.FreightLegInvoiceId, GetType(Integer))
            ' -1 stands for "no invoice", which ValidateRecord accepts and FetchList reports as
            ' not invoiced.
            dc.DefaultValue = -1
            .Columns.Add(dc)

            dc = New DataColumn(FieldNames.FreightLegNumber, GetType(Integer))
            ' 0 fails ValidateRecord, so a number must be assigned before saving.
            dc.DefaultValue = 0
            .Columns.Add(dc)

        End With

    End Sub

    ''' <summary>
    ''' Collects every broken field rule into one list and does not stop at the first. Lookups use
    ''' &lt;= 0 where -1 means unset and must be filled. Both end points accept -1 on its own, since
    ''' only one of them is used.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

        Dim errors = New List(Of IValidateRecordResult)

        'Do Any field level validation tests adding any broken rules into the errors Table
        'OR can be just done on SaveRecordess tests that require expensive references eg additional data base calls
        'add any broken rules to the broken rules table here....

        If DespatchId <= 0 Then
            ' Catches both 0 and the -1 default, so a despatch must be chosen.
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Despatch must be specified."))
        End If

        If SourceFacilityId <= 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.SourceFacilityId, "Source Facility must be specified."))
        End If

        ' Only 0 is rejected here. The -1 default is allowed, because the leg may end at a
        ' customer.
        If DestinationFacilityId = 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.DestinationFacilityId, "Destination Facility must be specified."))
        End If

        If CustomerId = 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.CustomerId, "Customer must be specified."))
        End If

        If TransportCompanyId <= 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.TransportCompanyId, "Transport Company must be specified."))
        End If

        If Rate <= 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.Rate, "Rate must be specified."))
        End If

        ' If both ends hold the same id, the error is reported against the destination field. For
        ' example, source 4 and destination 4 fail.
        If SourceFacilityId = DestinationFacilityId Then
            errors.Add(New ValidateRecordResult(FieldNames.DestinationFacilityId, "Source and Destination Facility cannot be the same"))
        End If

        ' A leg cannot end at both a facility and a customer. For example, destination 9 and
        ' customer 3 fail, while destination 9 and customer -1 pass.
        If DestinationFacilityId > 0 And CustomerId > 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.CustomerId, "Destination Facility and Customer cannot both be set"))
        End If

        If FreightLegDate = Constants.EmptyDateValue Then
            errors.Add(New ValidateRecordResult(FieldNames.FreightLegDate, "Leg Date must be set"))
        End If

        ' The case where neither end is given. For example, -1 and -1 fail, while -1 and customer
        ' 3 pass.
        If DestinationFacilityId = -1 And CustomerId = -1 Then
            errors.Add(New ValidateRecordResult(FieldNames.DestinationFacilityId, "Destination Facility or Customer must be set"))
        End If

        ' Only 0 is rejected, so the -1 "no invoice" default passes.
        If FreightLegInvoiceId = 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.FreightLegInvoiceId, "Invoice must be specified."))
        End If

        ' 0 is also what GetNextFreightLegNumberForDespatch returns on any failure, so a failed
        ' number lookup surfaces here as a validation error.
        If FreightLegNumber = 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.FreightLegNumber, "Number must be specified."))
        End If


        Return errors

    End Function

#Region "Other Methods"

    ''' <summary>
    ''' Fills the current row and saves it. On a row from AddNew this inserts a new leg. On a row
    ''' opened with OpenRecord it updates that record. FreightLegInvoiceId keeps its current value,
    ''' -1 on a new row, and the leg date is set to today.
    ''' </summary>
    Public Function CreateNewFreightLeg(ByVal newDespatchId As Integer, ByVal sourceSiteId As Integer, ByVal destinationSiteId As Integer,
                                        ByVal destinationCustomerId As Integer, ByVal newTransportCompanyId As Integer,
                                        ByVal newRate As Decimal, ByVal newFuelLevy As Decimal) As IMethodResult

        ' The number is taken from newDespatchId before the row is changed. If the lookup fails it
        ' becomes 0, and the save below then fails validation.
        FreightLegNumber = GetNextFreightLegNumberForDespatch(newDespatchId)

        DespatchId = newDespatchId
        SourceFacilityId = sourceSiteId
        DestinationFacilityId = destinationSiteId
        CustomerId = destinationCustomerId
        TransportCompanyId = newTransportCompanyId
        Rate = newRate
        FuelLevy = newFuelLevy
        FreightLegDate = Today

        Dim retDto As IMethodResult = SaveRecord()

        If retDto.Result <> IMethodResult.MethodResultStatus.Success Then

            ' Any status other than Success, including RecordModified and validation failures,
            ' comes back as Error with only the ErrorMessage carried over.
            Return New MethodResult(IMethodResult.MethodResultStatus.[Error], retDto.ErrorMessage)

        Else

            Return retDto

        End If

    End Function

#End Region


End Class
