' Maps one row of the [dbo].[ServiceInvoiceLine] table onto a business object whose values live in
' a single DataRow (mDataRow); typed properties read and write its columns, and the nested
' FilterArguments and FieldNames classes name those columns for queries. Saving, deleting and
' listing either run hand-built SQL against the database or, for web-service and remote clients,
' are handed whole to the DalvaVanProvider. Updates rely on the ConcurTimeStamp column for
' optimistic concurrency, and OldId carries the key used in the update's WHERE clause. Shared
' helpers build and save invoice lines from packruns, despatches, inwards receipts and template
' lines, each computing Nett, Gst and Total and skipping zero totals.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Text
Imports DorleZa.RegistryWrappers.Registries
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports DorleZa.ModelsReadOnly
Imports System.Runtime.Serialization
Imports System.Data.Common
Imports System.Data.SqlClient


''' <summary>
''' Every value of a line lives in mDataRow; no property computes anything from another, so Nett,
''' Gst and Total stay whatever the caller last assigned. A row must exist, through AddNew,
''' OpenRecord or RecordData, before the typed properties are read or written.
''' </summary>
<DataContract()> Public Class ServiceInvoiceLine
  Inherits BaseBusinessClass

  ''' <summary>
  ''' Returned by both FindMember and DisplayMember, so lookups and list displays for this class key
  ''' on the Description column.
  ''' </summary>
  Public Const DISPLAY_FIELDNAME As String = "Description"
  Public Const ClassNameToText As String = "Service Invoice Line"
  ''' <summary>
  ''' Passed with every filter parameter so each condition names the table as well as the column;
  ''' also returned by TableName.
  ''' </summary>
  Public Const TABLE_NAME As String = "[dbo].[ServiceInvoiceLine]"

  ''' <summary>
  ''' Cache for the ServiceInvoice property; it is kept between reads and reloaded only when its ID
  ''' no longer matches ServiceInvoiceId.
  ''' </summary>
  Private _serviceInvoice As ServiceInvoice 'Cached Object for Public Property ServiceInvoice
  Private _serviceInvoiceServiceType As ServiceInvoiceServiceType 'Cached Object for Public Property ServiceInvoiceServiceType
  Public SkipDbUniquesness As Boolean
  ''' <summary>
  ''' Added as the error text against the ConcurTimeStamp field when ValidateRecordUsingDatabase
  ''' finds the stored stamp has moved on.
  ''' </summary>
  Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
  ''' <summary>
  ''' Used only by the local branch of ListAsDataTable, which returns just the key and Description
  ''' and appends LIST_SQL_ORDER_BY to sort by Description.
  ''' </summary>
  Private Const LIST_SQL As String = "SELECT ServiceInvoiceLineId, Description As [Description] FROM [dbo].[ServiceInvoiceLine]"
  Private Const LIST_SQL_ORDER_BY As String = " ORDER BY Description"

  ''' <summary>
  ''' Lets base-class code that only knows IFilterArguments obtain filters bound to this table and
  ''' its column names.
  ''' </summary>
  Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
    Return New ServiceInvoiceLine.FilterArguments()
  End Function

#Region "Filter & FieldNames Classes"

  ''' <summary>
  ''' Each property stores or reads back one condition keyed by table and column; the getters return
  ''' the stored value or a type default (0, "", False or Nothing) when no condition is set, and the
  ''' operator string is passed unchanged to SetFilter.
  ''' </summary>
  Public Class FilterArguments
    Inherits BaseFilterArguments

    ''' <summary>
    ''' Every new FilterArguments starts with the default deleted-date parameter for this table, so
    ''' callers that want only their own conditions call ClearFilterParameters before adding them,
    ''' as OpenRecord, RecordExists and IsTimeStampCurrent do.
    ''' </summary>
    Public Sub New()
      AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
    End Sub

    ''' <summary>
    ''' Declared Default, so filterArgs("=") = 5 and filterArgs.Id("=") = 5 are the same assignment;
    ''' unlike the other filter properties its operator has no default and must always be given.
    ''' </summary>
    Default Public Property [Id](arithOperator As String) As Integer
      Get
        Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.Id, 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(TABLE_NAME, FieldNames.Id, DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public Property [ServiceInvoiceId](Optional arithOperator As String = "=") As Integer
      Get
        Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ServiceInvoiceId, 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(TABLE_NAME, FieldNames.ServiceInvoiceId, DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public Property [ServiceInvoiceServiceTypeId](Optional arithOperator As String = "=") As Integer
      Get
        Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ServiceInvoiceServiceTypeId, 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(TABLE_NAME, FieldNames.ServiceInvoiceServiceTypeId, DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public Property [Quantity](Optional arithOperator As String = "=") As Decimal
      Get
        Return Me.GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Quantity, 0)
      End Get
      Set(ByVal value As Decimal)
        SetFilter(TABLE_NAME, FieldNames.Quantity, DbType.Decimal, value, arithOperator)
      End Set
    End Property

    Public Property [Description](Optional arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.Description, "")
      End Get
      Set(ByVal value As String)
        SetFilter(TABLE_NAME, FieldNames.Description, DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property [GstApplicable](Optional arithOperator As String = "=") As Boolean
      Get
        Return Me.GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.GstApplicable, False)
      End Get
      Set(ByVal value As Boolean)
        SetFilter(TABLE_NAME, FieldNames.GstApplicable, DbType.Boolean, value, arithOperator)
      End Set
    End Property

    Public Property [ChargeRate](Optional arithOperator As String = "=") As Decimal
      Get
        Return Me.GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.ChargeRate, 0)
      End Get
      Set(ByVal value As Decimal)
        SetFilter(TABLE_NAME, FieldNames.ChargeRate, DbType.Decimal, value, arithOperator)
      End Set
    End Property

    Public Property [CostRate](Optional arithOperator As String = "=") As Decimal
      Get
        Return Me.GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.CostRate, 0)
      End Get
      Set(ByVal value As Decimal)
        SetFilter(TABLE_NAME, FieldNames.CostRate, DbType.Decimal, value, arithOperator)
      End Set
    End Property

    Public Property [Nett](Optional arithOperator As String = "=") As Decimal
      Get
        Return Me.GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Nett, 0)
      End Get
      Set(ByVal value As Decimal)
        SetFilter(TABLE_NAME, FieldNames.Nett, DbType.Decimal, value, arithOperator)
      End Set
    End Property

    Public Property [Gst](Optional arithOperator As String = "=") As Decimal
      Get
        Return Me.GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Gst, 0)
      End Get
      Set(ByVal value As Decimal)
        SetFilter(TABLE_NAME, FieldNames.Gst, DbType.Decimal, value, arithOperator)
      End Set
    End Property

    Public Property [Total](Optional arithOperator As String = "=") As Decimal
      Get
        Return Me.GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Total, 0)
      End Get
      Set(ByVal value As Decimal)
        SetFilter(TABLE_NAME, FieldNames.Total, DbType.Decimal, value, arithOperator)
      End Set
    End Property

    Public Property [DeletedDate](Optional arithOperator As String = "=") As DateTime
      Get
        Return Me.GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.DeletedDate, Nothing)
      End Get
      Set(ByVal value As DateTime)
        SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Sets a from/to condition on DeletedDate through SetDateRange instead of a single operator
    ''' comparison.
    ''' </summary>
    Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
      SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
    End Sub

    Public Property [CreatedDateTime](Optional arithOperator As String = "=") As DateTime
      Get
        Return Me.GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
      End Get
      Set(ByVal value As DateTime)
        SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
      End Set
    End Property

    Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
      SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
    End Sub

    ''' <summary>
    ''' Combined with an Id condition by IsTimeStampCurrent to test whether the stamp held in memory
    ''' still matches the stored row.
    ''' </summary>
    Public Property [ConcurTimeStamp](Optional arithOperator As String = "=") As Byte()
      Get
        Return Me.GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
      End Get
      Set(ByVal value As Byte())
        SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
      End Set
    End Property

    Public Property [ReferenceNumber](Optional arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.ReferenceNumber, "")
      End Get
      Set(ByVal value As String)
        SetFilter(TABLE_NAME, FieldNames.ReferenceNumber, DbType.String, value, arithOperator)
      End Set
    End Property

  End Class

  ''' <summary>
  ''' Column names used by filters, parameters and the DataTable; Id and ServiceInvoiceLineId both
  ''' name the primary key column, so either can be used where a key column is wanted.
  ''' </summary>
  Public Class FieldNames

    Public Const Id As String = "ServiceInvoiceLineId"
    Public Const ServiceInvoiceLineId As String = "ServiceInvoiceLineId"
    Public Const ServiceInvoiceId As String = "ServiceInvoiceId"
    Public Const ServiceInvoiceServiceTypeId As String = "ServiceInvoiceServiceTypeId"
    Public Const Quantity As String = "Quantity"
    Public Const Description As String = "Description"
    Public Const GstApplicable As String = "GstApplicable"
    Public Const ChargeRate As String = "ChargeRate"
    Public Const CostRate As String = "CostRate"
    Public Const Nett As String = "Nett"
    Public Const Gst As String = "Gst"
    Public Const Total As String = "Total"
    Public Const DeletedDate As String = "DeletedDate"
    Public Const CreatedDateTime As String = "CreatedDateTime"
    Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
    Public Const ReferenceNumber As String = "ReferenceNumber"

    ''' <summary>
    ''' Lists the columns in the same order as ToArray and mDataTableInit; a new column has to be
    ''' added here, to ToArray, mDataTableInit, GetPropertysFieldName, the insert SQL and the
    ''' parameter list together.
    ''' </summary>
    Public Const OpenRecordSelect As String = "SELECT  ServiceInvoiceLineId, ServiceInvoiceId, ServiceInvoiceServiceTypeId, Quantity, Description, GstApplicable, ChargeRate, CostRate, Nett, Gst, Total, DeletedDate, CreatedDateTime, ConcurTimeStamp, ReferenceNumber FROM [dbo].[ServiceInvoiceLine]"

    ''' <summary>
    ''' Feeds GetFieldNames and InitDataRow, which copy defaults column by column, so an entry left
    ''' out here keeps no default in InitDataRow.
    ''' </summary>
    Public Shared Function ToArray() As String()
      Return {ServiceInvoiceLineId, ServiceInvoiceId, ServiceInvoiceServiceTypeId, Quantity, Description, GstApplicable, ChargeRate, CostRate, Nett, Gst, Total, DeletedDate, CreatedDateTime, ConcurTimeStamp, ReferenceNumber}
    End Function

  End Class

#End Region

  ''' <summary>
  ''' Translates a property's name, such as one taken from a member in a filter expression, into its
  ''' column; "ID" matches the overridden ID property, while the navigation properties
  ''' ServiceInvoice and ServiceInvoiceServiceType and any other member throw NotSupportedException.
  ''' </summary>
  Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
    Select Case m.Name
      Case "ID" : Return FieldNames.ServiceInvoiceLineId
      Case "ServiceInvoiceId" : Return FieldNames.ServiceInvoiceId
      Case "ServiceInvoiceServiceTypeId" : Return FieldNames.ServiceInvoiceServiceTypeId
      Case "Quantity" : Return FieldNames.Quantity
      Case "Description" : Return FieldNames.Description
      Case "GstApplicable" : Return FieldNames.GstApplicable
      Case "ChargeRate" : Return FieldNames.ChargeRate
      Case "CostRate" : Return FieldNames.CostRate
      Case "Nett" : Return FieldNames.Nett
      Case "Gst" : Return FieldNames.Gst
      Case "Total" : Return FieldNames.Total
      Case "DeletedDate" : Return FieldNames.DeletedDate
      Case "CreatedDateTime" : Return FieldNames.CreatedDateTime
      Case "ConcurTimeStamp" : Return FieldNames.ConcurTimeStamp
      Case "ReferenceNumber" : Return FieldNames.ReferenceNumber
      Case Else
        Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
    End Select
  End Function

#Region " Class Specific Functionality "

  Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
    Get
      'Are the new generic list functions enabled
      Return False
    End Get
  End Property

  Public Overrides Function ToString() As String
    Return UniqueDescription
  End Function

  ''' <summary>
  ''' The builder is still empty when its length is tested, so no separator is ever added and the
  ''' result is exactly Description; ToString returns the same text.
  ''' </summary>
  Public Overrides ReadOnly Property UniqueDescription() As String
    Get
      Dim oSB As New StringBuilder

      If oSB.Length > 0 Then oSB.Append(", ")
      oSB.Append(Me.Description)

      Return oSB.ToString
    End Get
  End Property

  Public Overrides ReadOnly Property FindMember() As String
    Get
      Return DISPLAY_FIELDNAME
    End Get
  End Property

  Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
    Get
      Return FieldNames.ServiceInvoiceLineId
    End Get
  End Property

  Public Overrides ReadOnly Property ValueMember() As String
    Get
      Return FieldNames.ServiceInvoiceLineId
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

  ''' <summary>
  ''' Returns Object, so callers wrap it in CInt as the navigation properties and OldId comparisons
  ''' do; a DBNull key reads as 0, and assigning Nothing or DBNull stores DBNull.
  ''' </summary>
  Public Overrides Property [ID]() As Object
    Get
      If IsDBNull(mDataRow(FieldNames.ServiceInvoiceLineId)) Then
        Return 0
      Else
        Return mDataRow(FieldNames.ServiceInvoiceLineId)
      End If
    End Get
    Set(ByVal value As Object)
      If value Is Nothing OrElse IsDBNull(value) Then
        mDataRow(FieldNames.ServiceInvoiceLineId) = DBNull.Value
      Else
        mDataRow(FieldNames.ServiceInvoiceLineId) = value
      End If
    End Set
  End Property

  ''' <summary>
  ''' The getter relies on implicit conversion of the Integer column; a line created by AddNew holds
  ''' -1 here until a real invoice key is assigned.
  ''' </summary>
  <DisplayName("Service Invoice"),
 RadPropertyKey(TABLE_NAME, FieldNames.ServiceInvoiceId),
 Required(ErrorMessage:="Service Invoice is required"),
 UIHint("DDLServiceInvoices"),
 RadListFilter(True, 0)>
  Public Property [ServiceInvoiceId]() As Integer
    Get
      Return mDataRow(FieldNames.ServiceInvoiceId)
    End Get
    Set(ByVal value As Integer)
      mDataRow(FieldNames.ServiceInvoiceId) = value
    End Set
  End Property

  ''' <summary>
  ''' On first use an empty ServiceInvoice is created on the same sysArgs and transaction, and
  ''' AddNew gives it ID 0. Each read compares that ID with ServiceInvoiceId: cached invoice 12 with
  ''' ServiceInvoiceId now 15 triggers OpenRecord(15), a value of -1 resets the cached object with
  ''' AddNew instead of querying, and a ServiceInvoiceId of 0 equals the blank object's ID and
  ''' returns it unchanged.
  ''' </summary>
  Public ReadOnly Property [ServiceInvoice]() As ServiceInvoice
    Get
      If _serviceInvoice Is Nothing Then
        _serviceInvoice = New ServiceInvoice(mSysArgs, mDbTransaction)
        _serviceInvoice.AddNew()
      End If
      With _serviceInvoice
        If CInt(.ID) <> ServiceInvoiceId Then
          'Time to pull in another ServiceInvoice object
          If ServiceInvoiceId = -1 Then
            .AddNew()
          Else
            Dim oResult As IMethodResult = .OpenRecord(ServiceInvoiceId)
            If oResult.Result <> IMethodResult.MethodResultStatus.Success Then
              ' The cache is cleared before throwing, so the next read starts again from a freshly
              ' created object rather than reusing this one.
              _serviceInvoice = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & oResult.ErrorMessage)
            End If
          End If
        End If
      End With

      Return _serviceInvoice
    End Get
  End Property

  <DisplayName("Service Invoice Service Type"),
 RadPropertyKey(TABLE_NAME, FieldNames.ServiceInvoiceServiceTypeId),
 Required(ErrorMessage:="Service Invoice Service Type is required"),
 UIHint("DDLServiceInvoiceServiceTypes"),
 RadListFilter(True, 0)>
  Public Property [ServiceInvoiceServiceTypeId]() As Integer
    Get
      Return mDataRow(FieldNames.ServiceInvoiceServiceTypeId)
    End Get
    Set(ByVal value As Integer)
      mDataRow(FieldNames.ServiceInvoiceServiceTypeId) = value
    End Set
  End Property

  ''' <summary>
  ''' Follows the same caching rule as ServiceInvoice, keyed on ServiceInvoiceServiceTypeId: reload
  ''' on mismatch, AddNew for -1, and on a failed open the cache is cleared and an
  ''' ApplicationException carrying the open's error message is thrown.
  ''' </summary>
  Public ReadOnly Property [ServiceInvoiceServiceType]() As ServiceInvoiceServiceType
    Get
      If _serviceInvoiceServiceType Is Nothing Then
        _serviceInvoiceServiceType = New ServiceInvoiceServiceType(mSysArgs, mDbTransaction)
        _serviceInvoiceServiceType.AddNew()
      End If
      With _serviceInvoiceServiceType
        If CInt(.ID) <> ServiceInvoiceServiceTypeId Then
          'Time to pull in another ServiceInvoiceServiceType object
          If ServiceInvoiceServiceTypeId = -1 Then
            .AddNew()
          Else
            Dim oResult As IMethodResult = .OpenRecord(ServiceInvoiceServiceTypeId)
            If oResult.Result <> IMethodResult.MethodResultStatus.Success Then
              _serviceInvoiceServiceType = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & oResult.ErrorMessage)
            End If
          End If
        End If
      End With

      Return _serviceInvoiceServiceType
    End Get
  End Property

  ''' <summary>
  ''' Quantity is whatever unit the creating helper counts, such as packs, kilograms, pallets or 1
  ''' for a flat charge; nothing here recomputes Nett when it changes.
  ''' </summary>
  <DisplayName("Quantity"),
 RadPropertyKey(TABLE_NAME, FieldNames.Quantity),
 StringLength(12)>
  Public Property [Quantity]() As Decimal
    Get
      Return mDataRow(FieldNames.Quantity)
    End Get
    Set(ByVal value As Decimal)
      mDataRow(FieldNames.Quantity) = value
    End Set
  End Property

  <DisplayName("Description"),
 RadPropertyKey(TABLE_NAME, FieldNames.Description),
 StringLength(100),
 Required(ErrorMessage:="Description is required")>
  Public Property [Description]() As String
    Get
      Return mDataRow(FieldNames.Description)
    End Get
    Set(ByVal value As String)
      ' Strings.Trim turns Nothing into "", so this setter never stores Nothing; a value of only
      ' spaces becomes "" and then fails the Description check in ValidateRecord.
      mDataRow(FieldNames.Description) = Trim(value)
    End Set
  End Property

  <DisplayName("Gst Applicable"),
 RadPropertyKey(TABLE_NAME, FieldNames.GstApplicable),
 UIHint("CheckBox")>
  Public Property [GstApplicable]() As Boolean
    Get
      Return mDataRow(FieldNames.GstApplicable)
    End Get
    Set(ByVal value As Boolean)
      ' Only a flag; the Gst amount is assigned separately by whoever fills the line, and the
      ' helpers below set it from the GST mode or the template line.
      mDataRow(FieldNames.GstApplicable) = value
    End Set
  End Property

  <DisplayName("Charge Rate"),
 RadPropertyKey(TABLE_NAME, FieldNames.ChargeRate),
 StringLength(12)>
  Public Property [ChargeRate]() As Decimal
    Get
      Return mDataRow(FieldNames.ChargeRate)
    End Get
    Set(ByVal value As Decimal)
      mDataRow(FieldNames.ChargeRate) = value
    End Set
  End Property

  <DisplayName("Cost Rate"),
 RadPropertyKey(TABLE_NAME, FieldNames.CostRate),
 StringLength(12)>
  Public Property [CostRate]() As Decimal
    Get
      Return mDataRow(FieldNames.CostRate)
    End Get
    Set(ByVal value As Decimal)
      mDataRow(FieldNames.CostRate) = value
    End Set
  End Property

  ''' <summary>
  ''' Set by callers as Quantity times ChargeRate, for example 10 × 2.50 = 25.00.
  ''' </summary>
  <DisplayName("Nett"),
 RadPropertyKey(TABLE_NAME, FieldNames.Nett),
 StringLength(12)>
  Public Property [Nett]() As Decimal
    Get
      Return mDataRow(FieldNames.Nett)
    End Get
    Set(ByVal value As Decimal)
      mDataRow(FieldNames.Nett) = value
    End Set
  End Property

  ''' <summary>
  ''' Set by callers as Nett times the GST rate divided by 100; with a returned rate of 15, a Nett
  ''' of 25.00 gives 3.75, and without GST it stays at the column default of 0.
  ''' </summary>
  <DisplayName("Gst"),
 RadPropertyKey(TABLE_NAME, FieldNames.Gst),
 StringLength(12)>
  Public Property [Gst]() As Decimal
    Get
      Return mDataRow(FieldNames.Gst)
    End Get
    Set(ByVal value As Decimal)
      mDataRow(FieldNames.Gst) = value
    End Set
  End Property

  ''' <summary>
  ''' Set by callers as Nett plus Gst, 28.75 in the example above; every creation helper returns
  ''' before SaveRecord when this comes out as 0, so zero-value lines are never stored.
  ''' </summary>
  <DisplayName("Total"),
 RadPropertyKey(TABLE_NAME, FieldNames.Total),
 StringLength(12)>
  Public Property [Total]() As Decimal
    Get
      Return mDataRow(FieldNames.Total)
    End Get
    Set(ByVal value As Decimal)
      mDataRow(FieldNames.Total) = value
    End Set
  End Property

  ''' <summary>
  ''' Marks a soft delete: Constants.EmptyDateValue means the line is live, any other date means it
  ''' was deleted at that time.
  ''' </summary>
  <DisplayName("Deleted Date"),
 RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate),
 DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  Public Property [DeletedDate]() As DateTime
    Get
      Return mDataRow(FieldNames.DeletedDate)
    End Get
    Set(ByVal value As DateTime)
      ' Date.MinValue, the value of an unset DateTime, is folded into EmptyDateValue so both count
      ' as not deleted; RecordIsDeleted is then derived from the stored value, making any other
      ' date mark the line deleted.
      If value = Date.MinValue Then
        value = Constants.EmptyDateValue
      End If
      Me.RecordIsDeleted = (value <> Constants.EmptyDateValue)
      mDataRow(FieldNames.DeletedDate) = value
    End Set
  End Property

  ''' <summary>
  ''' Filled with DateTime.Now by AddNew but left out of the insert statement, so after a save the
  ''' database holds its own value for this column; a DBNull column reads as Nothing, which is
  ''' DateTime.MinValue.
  ''' </summary>
  <DisplayName("Created Date Time"),
 RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime),
 DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  Public ReadOnly Property [CreatedDateTime]() As DateTime
    Get
      If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
        Return Nothing
      Else
        Return mDataRow(FieldNames.CreatedDateTime)
      End If
    End Get
  End Property

  ''' <summary>
  ''' Holds the row version read back after every insert or update and sent with the next update's
  ''' WHERE clause; a DBNull column reads as Nothing, as on a line that has never been saved.
  ''' </summary>
  <DisplayName("Concur Time Stamp"),
 RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp),
 UIHint("HiddenInput")>
  Public Overrides Property [ConcurTimeStamp]() As Byte()
    Get
      If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
        Return Nothing
      Else
        Return mDataRow(FieldNames.ConcurTimeStamp)
      End If
    End Get
    Set(ByVal value As Byte())
      mDataRow(FieldNames.ConcurTimeStamp) = value
    End Set
  End Property

  <DisplayName("Reference Number"),
 RadPropertyKey(TABLE_NAME, FieldNames.ReferenceNumber),
 StringLength(50)>
  Public Property [ReferenceNumber]() As String
    Get
      Return mDataRow(FieldNames.ReferenceNumber)
    End Get
    Set(ByVal value As String)
      ' Trimmed like Description; the creation helpers fill it with a despatch reference, inwards
      ' receipt number or the packrun's DescriptionField.
      mDataRow(FieldNames.ReferenceNumber) = Trim(value)
    End Set
  End Property
#End Region

#Region " Data Access "

  ''' <summary>
  ''' Builds a fresh row with the column defaults from mDataTableInit (key 0, foreign keys -1,
  ''' amounts 0) and sets mbIsNew with OldId 0, so the next SaveRecord inserts. The cached
  ''' navigation objects are left alone; they reload on their next read because their IDs no longer
  ''' match.
  ''' </summary>
  Public Overrides Sub AddNew()
    mbIsNew = True
    OldId = 0
    RecordIsDeleted = False
    mDataRow = CreateDataRow()
    mDataRow(FieldNames.CreatedDateTime) = DateTime.Now
    mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue
  End Sub

  ''' <summary>
  ''' Keeps every current value, including ConcurTimeStamp, but zeroes the key and marks the object
  ''' new, so the next save inserts a copy with its own identity.
  ''' </summary>
  Public Overrides Sub Clone()
    mbIsNew = True
    OldId = 0
    mDataRow(FieldNames.ServiceInvoiceLineId) = 0
  End Sub

  Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
    Return MyBase.RecordExists(filterArgs)
  End Function

  ''' <summary>
  ''' A DBNull key answers False without a query; any other value is converted with CInt, which
  ''' throws for non-numeric input, and matched exactly on Id once the default parameters are
  ''' cleared.
  ''' </summary>
  Public Overrides Function RecordExists(ByVal value As Object) As Boolean
    If IsDBNull(value) Then
      Return False
    Else
      Dim filterArgs As New FilterArguments
      With filterArgs
        .ClearFilterParameters()
        .Id("=") = CInt(value)
      End With
      Return RecordExists(filterArgs)
    End If
  End Function

  ''' <summary>
  ''' Takes a brand-new row from a second, throwaway instance's table so InitDataRow can copy this
  ''' class's column defaults into dataRow for each column listed by ToArray.
  ''' </summary>
  Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
    Dim defaultRow As DataRow = New ServiceInvoiceLine(mSysArgs, mDbTransaction).mDataTable.NewRow()
    InitDataRow(dataRow, defaultRow, FieldNames.ToArray())
  End Sub

  Public Function GetIdByCode(ByVal value As String) As Integer
    Return MyBase.GetIdByCode(Of Integer)(value)
  End Function

  Public Overrides Function GetFieldNames() As String()
    Return FieldNames.ToArray()
  End Function

  ''' <summary>
  ''' A key of 0 returns NotSupported without touching the database; otherwise the record is loaded
  ''' through an exact Id filter. CInt accepts a numeric string such as "12" and throws for
  ''' non-numeric values.
  ''' </summary>
  Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
    If CInt(value) = 0 Then
      Return New MethodResult(IMethodResult.MethodResultStatus.NotSupported, "Unable to open record where Id has not been specified.")
    Else
      Dim filterArgs As New FilterArguments
      With filterArgs
        .ClearFilterParameters()
        .Id("=") = CInt(value)
      End With
      Return OpenRecordByFilterArguments(filterArgs)
    End If
  End Function

  Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
    Return MyBase.OpenRecordByFilterArguments(filterArgs)
  End Function

  Public Overrides Function SaveRecord() As IMethodResult
    Return MyBase.SaveRecord()
  End Function

  ''' <summary>
  ''' The event action is decided from mbIsNew before anything runs, so a new line broadcasts Add
  ''' and a loaded one broadcasts Update.
  ''' </summary>
  Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
    Dim action As IObjectEvents.zalbeRexAction
    Dim result As IMethodResult = New MethodResult()
    If mbIsNew Then
      action = IObjectEvents.zalbeRexAction.Add
    Else
      action = IObjectEvents.zalbeRexAction.Update
    End If
    Dim errors As List(Of IValidateRecordResult)
    Select Case mSysArgs.ClientType
      ' Web service and remote clients hand the whole save to DalvaVanProvider. The local
      ' validation and concurrency checks below do not run in that branch.
      Case ISystemArguments.ClientTypeIndex.WebServiceClient, ISystemArguments.ClientTypeIndex.RemoteClient
        Dim providerResult As New MethodResult()
        ' A broadcast follows only a successful provider save; a failure returns Failed with
        ' whatever error text the provider placed in ErrorMessage.
        If mSysArgs.DalvaVanProvider.SaveRecordData(Me, providerResult.ErrorMessage) Then
          If broadCastEvents Then
            Broadcast(action, ID)
          End If
          providerResult.Result = IMethodResult.MethodResultStatus.Success
        Else
          providerResult.Result = IMethodResult.MethodResultStatus.Failed
        End If
        Return providerResult
      Case Else
        ' Reset at the start of every local save, so the flag only reports a concurrency conflict
        ' from this attempt.
        ReOpenRequired = False
        ' Both the field rules and the database timestamp check add to the same list, and any
        ' error returns that list without executing SQL, auditing or broadcasting.
        errors = ValidateRecord()
        ValidateRecordUsingDatabase(errors)
        If errors.Count > 0 Then
          Return New MethodResult(errors)
        ElseIf Not HasChanges Then
          Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Else
          Try
            Dim dbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
            ' The update's WHERE clause also matches the stored stamp, so zero affected rows means
            ' the row was changed or removed since it was loaded; ReOpenRequired tells the caller
            ' to reload before trying again.
            If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand) = 0 Then
              ReOpenRequired = True
              Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyViolation)
            End If
            ' After an insert, the ReturnId output holds SCOPE_IDENTITY from the same statement
            ' batch and becomes the line's key.
            If mbIsNew Then
              mDataRow(FieldNames.ServiceInvoiceLineId) = CInt(mDb.GetParameterValue(dbCommand, "ReturnId"))
            End If
            ' The column-name constant is never empty, so the new stamp is always copied back and
            ' the next update's WHERE clause compares against it.
            If FieldNames.ConcurTimeStamp.Length > 0 Then
              mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(dbCommand, "ConcurTimeStamp")
            End If
            ' Runs after the SQL succeeds and before AcceptChanges, which commits the row's
            ' current values as its original values.
            SaveRecordAudit(action)
            mDataRow.AcceptChanges()
            If broadCastEvents Then
              Broadcast(action, ID)
            End If
            ' The update command uses OldId as @WhereId, so after an insert the new key has to be
            ' moved here before the next save; clearing mbIsNew switches that save to an update.
            OldId = ID
            mbIsNew = False
            result.Result = IMethodResult.MethodResultStatus.Success
          Catch ex As Exception
            ' Exceptions come back as a failed MethodResult rather than propagating, and the steps
            ' after the failing one do not run, so OldId and mbIsNew keep their earlier values.
            result = New MethodResult("Error Saving Service Invoice Line", ex)
          End Try
          Return result
        End If
    End Select
  End Function

  ''' <summary>
  ''' Remote clients hand the whole operation to the provider. Locally, checked values are handled
  ''' first and unchecked values second, and the first non-success result is returned at once,
  ''' leaving changes made before it in place.
  ''' </summary>
  Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
    Dim filterArgs As FilterArguments
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WebServiceClient, ISystemArguments.ClientTypeIndex.RemoteClient
        Dim providerResult As New MethodResult()
        If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, providerResult.ErrorMessage) Then
          providerResult.Result = IMethodResult.MethodResultStatus.Success
        Else
          providerResult.Result = IMethodResult.MethodResultStatus.Failed
        End If
        Return providerResult
      Case Else
        Dim iParentId As Integer = CInt(parentId)
        filterArgs = New FilterArguments
        With filterArgs
          For i As Integer = 0 To checkedValues.Length - 1
            Dim iCheckedId As Integer = CInt(checkedValues(i))
            .ClearFilterParameters()
            If Not RecordExists(filterArgs) Then
              AddNew()
              Dim result As IMethodResult = SaveRecord(False)
              If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Return result
              End If
            End If
          Next
          For i As Integer = 0 To unCheckedValues.Length - 1
            Dim iUnCheckedId As Integer = CInt(unCheckedValues(i))
            .ClearFilterParameters()
            ' Each unchecked ID replaces the previous filter with an exact Id match; when the row
            ' exists, EnforceDelete is set on this instance and stays set after the call, and the
            ' rows are deleted without broadcasting and with warnings ignored.
            .Id("=") = iUnCheckedId
            If RecordExists(filterArgs) Then
              EnforceDelete = True
              Dim result As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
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

  ''' <summary>
  ''' The SQL text is chosen from mbIsNew while the timestamp parameter's direction comes from
  ''' bIsInsert; SaveRecord passes mbIsNew for both, and the two must agree for the command and its
  ''' parameters to match.
  ''' </summary>
  Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
    Dim dbCommand As DbCommand
    If mbIsNew Then
      dbCommand = CreateInsertDbCommand(myDb)
    Else
      dbCommand = CreateUpdateDbCommand(myDb)
    End If
    SaveRecordDbCommandCreateAddParameters(myDb, dbCommand, bIsInsert)
    Return dbCommand
  End Function

  Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
    Dim oSB As New StringBuilder
    oSB.Append("INSERT INTO [dbo].[ServiceInvoiceLine](")
    oSB.Append("ServiceInvoiceId")
    oSB.Append(", ServiceInvoiceServiceTypeId")
    oSB.Append(", Quantity")
    oSB.Append(", Description")
    oSB.Append(", GstApplicable")
    oSB.Append(", ChargeRate")
    oSB.Append(", CostRate")
    oSB.Append(", Nett")
    oSB.Append(", Gst")
    oSB.Append(", Total")
    oSB.Append(", DeletedDate")
    oSB.Append(", ReferenceNumber")
    oSB.Append(") VALUES(")
    oSB.Append(" @ServiceInvoiceId")
    oSB.Append(", @ServiceInvoiceServiceTypeId")
    oSB.Append(", @Quantity")
    oSB.Append(", @Description")
    oSB.Append(", @GstApplicable")
    oSB.Append(", @ChargeRate")
    oSB.Append(", @CostRate")
    oSB.Append(", @Nett")
    oSB.Append(", @Gst")
    oSB.Append(", @Total")
    oSB.Append(", @DeletedDate")
    oSB.Append(", @ReferenceNumber")
    oSB.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ServiceInvoiceLine] WHERE ServiceInvoiceLineId= SCOPE_IDENTITY()")
    Return myDb.GetSqlStringCommand(oSB.ToString())
  End Function

  Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
    Dim oSB As New StringBuilder
    oSB.Append("UPDATE [dbo].[ServiceInvoiceLine] SET ")
    oSB.Append(SaveRecordUpdateSQLGet())
    oSB.Append(" WHERE ServiceInvoiceLineId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
    oSB.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ServiceInvoiceLine] WHERE ServiceInvoiceLineId=@WhereId")
    Dim dbCommand As DbCommand = myDb.GetSqlStringCommand(oSB.ToString())
    myDb.AddInParameter(dbCommand, "WhereId", DbType.Int32, OldId)
    Return dbCommand
  End Function

  Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
    ' Parameter names are the FieldNames constants, which match the @names written into the insert
    ' SQL and, by the same naming, the update's SET list.
    myDb.AddInParameter(myDbCommand, FieldNames.ServiceInvoiceId, DbType.Int32, ServiceInvoiceId)
    myDb.AddInParameter(myDbCommand, FieldNames.ServiceInvoiceServiceTypeId, DbType.Int32, ServiceInvoiceServiceTypeId)
    myDb.AddInParameter(myDbCommand, FieldNames.Quantity, DbType.Decimal, Quantity)
    myDb.AddInParameter(myDbCommand, FieldNames.Description, DbType.String, Description)
    myDb.AddInParameter(myDbCommand, FieldNames.GstApplicable, DbType.Boolean, GstApplicable)
    myDb.AddInParameter(myDbCommand, FieldNames.ChargeRate, DbType.Decimal, ChargeRate)
    myDb.AddInParameter(myDbCommand, FieldNames.CostRate, DbType.Decimal, CostRate)
    myDb.AddInParameter(myDbCommand, FieldNames.Nett, DbType.Decimal, Nett)
    myDb.AddInParameter(myDbCommand, FieldNames.Gst, DbType.Decimal, Gst)
    myDb.AddInParameter(myDbCommand, FieldNames.Total, DbType.Decimal, Total)
    myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)
    myDb.AddInParameter(myDbCommand, FieldNames.ReferenceNumber, DbType.String, ReferenceNumber)
    ' The cast to SqlCommand ties this method to a SQL Server Database object; any other command
    ' type throws InvalidCastException. Inserts have no prior stamp, so the parameter is output
    ' only; updates send the loaded stamp for the WHERE clause and receive the new one through the
    ' same parameter.
    Dim timeStampParameter As SqlParameter = CType(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
    If bIsInsert Then
      timeStampParameter.Direction = ParameterDirection.Output
    Else
      timeStampParameter.Direction = ParameterDirection.InputOutput
      timeStampParameter.Value = ConcurTimeStamp
    End If
    ' Read by SaveRecord after an insert to obtain the new key; on an update it simply echoes
    ' @WhereId.
    myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
  End Sub

  ''' <summary>
  ''' Field rules checked without the database: a key of 0 counts as unspecified, and a Description
  ''' that was trimmed to "" fails, so "   " produces the Description error.
  ''' </summary>
  Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
    Dim errors As New List(Of IValidateRecordResult)
    If ServiceInvoiceId = 0 Then
      errors.Add(New ValidateRecordResult(FieldNames.ServiceInvoiceId, "Service Invoice must be specified."))
    End If
    If ServiceInvoiceServiceTypeId = 0 Then
      errors.Add(New ValidateRecordResult(FieldNames.ServiceInvoiceServiceTypeId, "Service Invoice Service Type must be specified."))
    End If
    If String.IsNullOrEmpty(Description) Then
      errors.Add(New ValidateRecordResult(FieldNames.Description, "Description must be specified."))
    End If
    Return errors
  End Function

  ''' <summary>
  ''' Adds the shared concurrency message when the stored stamp no longer matches; subclasses can
  ''' override to add further database checks before SaveRecord decides whether to write.
  ''' </summary>
  Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
    If Not IsTimeStampCurrent() Then
      errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
    End If
  End Sub

  ''' <summary>
  ''' The empty-name branch never runs because the constant is not empty. The check looks for a row
  ''' with the key held in OldId and the stamp held in memory, leaving the answer to the base
  ''' overload that takes filter arguments.
  ''' </summary>
  Public Overrides Function IsTimeStampCurrent() As Boolean
    If FieldNames.ConcurTimeStamp.Length = 0 Then
      Return True
    Else
      Dim filterArgs As New FilterArguments
      With filterArgs
        .ClearFilterParameters()
        .Id("=") = CInt(OldId)
        .ConcurTimeStamp("=") = ConcurTimeStamp
      End With
      Return IsTimeStampCurrent(filterArgs)
    End If
  End Function

  ''' <summary>
  ''' value.Equals(0) is True only for a boxed Integer 0; a Long 0 or the string "0" does not match
  ''' and goes on to OpenRecord. Remote clients pass EnforceDelete to the provider and broadcast
  ''' only when it reports success.
  ''' </summary>
  Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
    If value.Equals(0) Then
      Return New MethodResult(IMethodResult.MethodResultStatus.NotSupported, "Unable to delete " & ClassNameAsWords & " & record where ServiceInvoiceLineId has not been specified.")
    Else
      Dim result As IMethodResult
      Select Case mSysArgs.ClientType
        Case ISystemArguments.ClientTypeIndex.WebServiceClient, ISystemArguments.ClientTypeIndex.RemoteClient
          result = New MethodResult()
          If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
            If broadCastEvents Then
              Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
            End If
            result.Result = IMethodResult.MethodResultStatus.Success
          Else
            result.Result = IMethodResult.MethodResultStatus.Failed
          End If
          Return result
        Case Else
          Try
            result = OpenRecord(value)
            ' This check runs only after the open succeeded. A line whose DeletedDate is
            ' earlier than the server date counts as already deleted and returns Success, unless
            ' EnforceDelete is set.
            If result.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
              Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            End If
            ' A failed open is returned as is, after the already-deleted test above has been
            ' skipped by its success condition.
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
              Return result
            End If
            ' Always asks DeleteRecordOK with warnings ignored, whatever the caller passed as
            ' ignoreWarnings.
            result = DeleteRecordOK(value, True)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
              Return result
            End If
            ' DeleteChildren here always reports Success, so this step never stops the delete.
            result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
              Return result
            End If
            Dim filterArgs As New FilterArguments
            With filterArgs
              .ClearFilterParameters()
              .Id("=") = CInt(value)
            End With
            ' The delete command built from the exact Id filter runs without its affected-row
            ' count being checked; RecordIsDeleted, the audit and the broadcast follow only if it
            ' does not throw.
            Using dbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
              Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)
            End Using
            RecordIsDeleted = True
            DeleteRecordAudit()
            If broadCastEvents Then
              Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
            End If
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
          Catch ex As Exception
            ' SQL Server error 547 is a constraint conflict, such as another row still referencing
            ' this line, and gets the application's foreign-key message instead of the raw text.
            If TypeOf ex Is SqlException AndAlso DirectCast(ex, SqlException).Number = 547 Then
              Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            End If
            Return New MethodResult("Error Deleting 'Service Invoice Line' Record: " & ex.Message, ex)
          End Try
      End Select
    End If
  End Function

  ''' <summary>
  ''' Remote clients let the provider decide and get NotSupported when it refuses. Locally no lookup
  ''' is made: Success is returned when ignoreWarnings is set or when the freshly built result
  ''' carries neither an error nor a warning message.
  ''' </summary>
  Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
    Dim result As New MethodResult(IMethodResult.MethodResultStatus.NotSupported)
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WebServiceClient, ISystemArguments.ClientTypeIndex.RemoteClient
        If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
          result.Result = IMethodResult.MethodResultStatus.Success
        Else
          result.Result = IMethodResult.MethodResultStatus.NotSupported
        End If
        Return result
      Case Else
        Dim className As String = ClassNameAsWords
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

  Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
    ' Hands a new instance built without the transaction to the base overload that deletes each
    ' ID.
    Return DeleteRecordsByIds(New ServiceInvoiceLine(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
  End Function

  ''' <summary>
  ''' The filter holds only what the FilterArguments constructor registers; deletes run without
  ''' broadcasting and without ignoring warnings.
  ''' </summary>
  Public Overrides Function DeleteAllRecords() As IMethodResult
    Dim filterArgs As New FilterArguments
    Return DeleteRecordsByFilterArguments(filterArgs, False, False)
  End Function

  ''' <summary>
  ''' No child tables belong to a line, so this always reports Success.
  ''' </summary>
  Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
    Try
      Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    Catch ex As Exception
      Return New MethodResult("Error deleting child records for Service Invoice Line", ex)
    End Try
  End Function

  ''' <summary>
  ''' With EnforceDelete set, the parameters registered by the constructor are cleared so the
  ''' caller's condition stands alone; otherwise the caller's condition is added on top of them.
  ''' </summary>
  Private Function GetDeleteFilterArguments() As FilterArguments
    Dim filterArgs As New FilterArguments
    If EnforceDelete Then
      filterArgs.ClearFilterParameters()
    End If
    Return filterArgs
  End Function

  ''' <summary>
  ''' Removes every line of one service invoice through the shared delete-filter rule, passing the
  ''' broadcast and warning choices through.
  ''' </summary>
  Public Function DeleteRecordsByServiceInvoiceId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
    Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
    filterArgs.ServiceInvoiceId("=") = value
    Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
  End Function

  Public Function DeleteRecordsByServiceInvoiceServiceTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
    Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
    filterArgs.ServiceInvoiceServiceTypeId("=") = value
    Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
  End Function

  ''' <summary>
  ''' The name constant is never empty, so this always runs. A separate instance on the same
  ''' transaction is opened and saved, leaving this object's own row untouched, and open or save
  ''' failures are thrown as ApplicationException. A line deleted at 10:30 passes 10:29 on to
  ''' ReActivateChildRecords.
  ''' </summary>
  Public Overrides Sub ReActivateRecord(ByVal value As Object)
    If FieldNames.DeletedDate.Length <> 0 Then
      Dim record As New ServiceInvoiceLine(mSysArgs, mDbTransaction)
      Dim result As IMethodResult = record.OpenRecord(value)
      If result.Result <> IMethodResult.MethodResultStatus.Success Then
        Throw New ApplicationException(result.ErrorMessage)
      End If
      Dim originalDeletedDate As DateTime = record.DeletedDate.AddMinutes(-1)
      record.DeletedDate = Constants.EmptyDateValue
      result = record.SaveRecord()
      If result.Result <> IMethodResult.MethodResultStatus.Success Then
        Throw New ApplicationException(result.ErrorMessage)
      End If
      ReActivateChildRecords(value, originalDeletedDate)
    End If
  End Sub

  ''' <summary>
  ''' Empty because a line has no child records to reactivate.
  ''' </summary>
  Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As DateTime)
  End Sub

  Public Function ServiceInvoiceLines() As IQueryable(Of ServiceInvoiceLine)
    Return ServiceInvoiceLines(New FilterArguments)
  End Function

  ''' <summary>
  ''' Builds the command from OpenRecordSelect with an empty whereSql, leaving the conditions in
  ''' filterArgs to Data.CreateCommand. Each row becomes its own instance on the same transaction,
  ''' and AsQueryable over the array means further LINQ operators run in memory on the loaded
  ''' objects, not as SQL.
  ''' </summary>
  Private Function ServiceInvoiceLines(ByVal filterArgs As IFilterArguments) As IQueryable(Of ServiceInvoiceLine)
    Dim records As New List(Of ServiceInvoiceLine)
    Dim dtRecords As DataTable
    Dim record As ServiceInvoiceLine
    Dim sql As String = FieldNames.OpenRecordSelect
    Dim whereSql As String = String.Empty
    Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, whereSql)
      dtRecords = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
    End Using
    For Each row As DataRow In dtRecords.Rows
      record = New ServiceInvoiceLine(mSysArgs, mDbTransaction)
      record.OpenRecordByDataRow(row)
      records.Add(record)
    Next
    Return records.ToArray().AsQueryable()
  End Function

  Public Overrides Function ListAsDataTable() As DataTable
    Return ListAsDataTable(New FilterArguments)
  End Function

  ''' <summary>
  ''' Remote clients get the provider's table. Locally only an empty OptionalStringArgument is
  ''' supported and anything else throws SystemException; the WHERE text comes from
  ''' CreateWhereFromArrayList, and rows are sorted by Description.
  ''' </summary>
  Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
    Dim sql, orderBySql, groupBySql, whereSql As String
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WebServiceClient, ISystemArguments.ClientTypeIndex.RemoteClient
        Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
      Case Else
        Select Case filterArgs.OptionalStringArgument
          Case ""
            sql = LIST_SQL
            orderBySql = LIST_SQL_ORDER_BY
            groupBySql = ""
          Case Else
            Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        whereSql = Data.CreateWhereFromArrayList(filterArgs)
        Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, whereSql, orderBySql, groupBySql)
          Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using
    End Select
  End Function

  Public Overrides Function FetchListForComboControl() As DataTable
    Return FetchListForComboControl(New FilterArguments)
  End Function

  ''' <summary>
  ''' Always runs locally, with no client-type check. The LEFT OUTER JOIN keeps lines whose service
  ''' invoice row is missing, showing an empty [Service Invoice]; the list displays the invoice
  ''' number rather than Description and is sorted by that number.
  ''' </summary>
  Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
    Dim sql, orderBySql, groupBySql, whereSql As String
    Select Case filterArgs.OptionalStringArgument
      Case ""
        groupBySql = ""
        orderBySql = ""
        sql = "SELECT  [dbo].[ServiceInvoiceLine].ServiceInvoiceLineId As [ID], [dbo].[ServiceInvoice].ServiceInvoiceNumber AS [Service Invoice] FROM [dbo].[ServiceInvoiceLine]  LEFT OUTER JOIN [dbo].[ServiceInvoice] ON [dbo].[ServiceInvoiceLine].ServiceInvoiceId = [dbo].[ServiceInvoice].ServiceInvoiceId"
        orderBySql = " ORDER BY dbo.ServiceInvoice.ServiceInvoiceNumber ASC"
      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select
    whereSql = Data.CreateWhereFromArrayList(filterArgs)
    Return FetchListForComboControl(filterArgs, sql, whereSql, orderBySql, groupBySql)
  End Function

  ''' <summary>
  ''' Starts from an empty list of unique field names and lets GetMappedFieldNames supply any
  ''' mapping before the DataTable uniqueness test.
  ''' </summary>
  Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
    Dim uniqueFieldNames As String() = New String() {}
    uniqueFieldNames = GetMappedFieldNames(uniqueFieldNames)
    Return Data.IsRecordUniqueInDataTable(datTable, row, uniqueFieldNames)
  End Function

  Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
    Dim orderBySql As String = String.Empty
    Return FetchList(filterArgs, orderBySql)
  End Function

  ''' <summary>
  ''' A Nothing filter becomes a new FilterArguments carrying the constructor's default parameter.
  ''' The INNER JOINs drop lines whose service invoice or service type row is missing, the aliases
  ''' are display captions, and the ordering is whatever the caller passes.
  ''' </summary>
  Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
    If filterArgs Is Nothing Then
      filterArgs = New FilterArguments
    End If
    Dim sql, groupBySql, whereSql As String
    Select Case filterArgs.OptionalStringArgument
      Case ""
        sql = "SELECT [dbo].[ServiceInvoiceLine].ServiceInvoiceLineId AS [ID], [dbo].[ServiceInvoice].ServiceInvoiceId, [dbo].[ServiceInvoice].ServiceInvoiceNumber AS [Service Invoice], [dbo].[ServiceInvoiceServiceType].ServiceInvoiceServiceTypeId, [dbo].[ServiceInvoiceServiceType].ServiceInvoiceServiceTypeDescription AS [Service Invoice Service Type], [dbo].[ServiceInvoiceLine].Quantity AS [Quantity], [dbo].[ServiceInvoiceLine].Description AS [Description], [dbo].[ServiceInvoiceLine].GstApplicable AS [Gst Applicable], [dbo].[ServiceInvoiceLine].ChargeRate AS [Charge Rate], [dbo].[ServiceInvoiceLine].CostRate AS [Cost Rate], [dbo].[ServiceInvoiceLine].Nett AS [Nett], [dbo].[ServiceInvoiceLine].Gst AS [Gst], [dbo].[ServiceInvoiceLine].Total AS [Total], [dbo].[ServiceInvoiceLine].DeletedDate AS [Deleted Date], [dbo].[ServiceInvoiceLine].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[ServiceInvoiceLine].ReferenceNumber AS [Reference Number] FROM [dbo].[ServiceInvoiceLine]  INNER JOIN dbo.[ServiceInvoice] ON [dbo].[ServiceInvoiceLine].[ServiceInvoiceId] = dbo.[ServiceInvoice].[ServiceInvoiceId] INNER JOIN dbo.[ServiceInvoiceServiceType] ON [dbo].[ServiceInvoiceLine].[ServiceInvoiceServiceTypeId] = dbo.[ServiceInvoiceServiceType].[ServiceInvoiceServiceTypeId]"
        groupBySql = ""
      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select
    whereSql = Data.CreateWhereFromArrayList(filterArgs)
    Return FetchList(filterArgs, sql, whereSql, orderBySql, groupBySql)
  End Function

  ''' <summary>
  ''' Locally the inner Select has only a Case Else, so every fetchName throws SystemException
  ''' naming this type; only remote clients can fetch data sets.
  ''' </summary>
  Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WebServiceClient, ISystemArguments.ClientTypeIndex.RemoteClient
        Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
      Case Else
        Select Case fetchName
          Case Else
            Throw New SystemException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name)
        End Select
    End Select
  End Function

  ''' <summary>
  ''' Locally every methodName is rejected: errmsg is set and False returned; only the provider
  ''' handles named operations.
  ''' </summary>
  Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WebServiceClient, ISystemArguments.ClientTypeIndex.RemoteClient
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
  ''' Same rule as the string overload: locally every fetchName sets errMsg and returns False.
  ''' </summary>
  Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WebServiceClient, ISystemArguments.ClientTypeIndex.RemoteClient
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
      Case Else
        Select Case fetchName
          Case Else
            errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name
            Return False
        End Select
    End Select
  End Function

  ''' <summary>
  ''' Passes Nothing as the filter, so what is loaded depends on how Data.CreateCommand treats a
  ''' missing filter.
  ''' </summary>
  Public Function ListAsServiceInvoiceLines() As List(Of ServiceInvoiceLine)
    Return ListAsServiceInvoiceLines(Nothing)
  End Function

  ''' <summary>
  ''' Loads rows like ServiceInvoiceLines but returns a List instead of an in-memory queryable.
  ''' </summary>
  Private Function ListAsServiceInvoiceLines(ByVal filterArgs As IFilterArguments) As List(Of ServiceInvoiceLine)
    Dim records As New List(Of ServiceInvoiceLine)
    Dim dtRecords As DataTable
    Dim record As ServiceInvoiceLine
    Dim sql As String = FieldNames.OpenRecordSelect
    Dim whereSql As String = String.Empty
    Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, whereSql)
      dtRecords = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
    End Using
    For Each row As DataRow In dtRecords.Rows
      record = New ServiceInvoiceLine(mSysArgs, mDbTransaction)
      record.OpenRecordByDataRow(row)
      records.Add(record)
    Next
    Return records
  End Function

  ''' <summary>
  ''' Combines DeletedDate on or after the given date with an exact service invoice match, so
  ''' passing a cut-off date d returns only that invoice's lines whose DeletedDate is d or later.
  ''' </summary>
  Public Function ServiceInvoiceLinesByServiceInvoiceId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of ServiceInvoiceLine)
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.ServiceInvoiceId("=") = value
    Return ServiceInvoiceLines(filterArgs)
  End Function

  ''' <summary>
  ''' Same two conditions as ServiceInvoiceLinesByServiceInvoiceId but goes through ListAsDataTable,
  ''' so remote clients are answered by the provider.
  ''' </summary>
  Public Function ListAsDataTableByServiceInvoiceId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.ServiceInvoiceId("=") = value
    Return ListAsDataTable(filterArgs)
  End Function

  ''' <summary>
  ''' Same two conditions, returned as a List through ListAsServiceInvoiceLines.
  ''' </summary>
  Public Function ListAsServiceInvoiceLinesByServiceInvoiceId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of ServiceInvoiceLine)
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.ServiceInvoiceId("=") = value
    Return ListAsServiceInvoiceLines(filterArgs)
  End Function

  ''' <summary>
  ''' Same two conditions for the combo list, which always queries locally.
  ''' </summary>
  Public Function FetchListForComboControlByServiceInvoiceId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.ServiceInvoiceId("=") = value
    Return FetchListForComboControl(filterArgs)
  End Function

  ''' <summary>
  ''' Combines DeletedDate on or after the given date with an exact service type match, loaded as
  ''' in-memory objects.
  ''' </summary>
  Public Function ServiceInvoiceLinesByServiceInvoiceServiceTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of ServiceInvoiceLine)
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.ServiceInvoiceServiceTypeId("=") = value
    Return ServiceInvoiceLines(filterArgs)
  End Function

  ''' <summary>
  ''' Service type and deleted-date conditions through ListAsDataTable, so remote clients use the
  ''' provider.
  ''' </summary>
  Public Function ListAsDataTableByServiceInvoiceServiceTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.ServiceInvoiceServiceTypeId("=") = value
    Return ListAsDataTable(filterArgs)
  End Function

  ''' <summary>
  ''' Service type and deleted-date conditions, returned as a List.
  ''' </summary>
  Public Function ListAsServiceInvoiceLinesByServiceInvoiceServiceTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of ServiceInvoiceLine)
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.ServiceInvoiceServiceTypeId("=") = value
    Return ListAsServiceInvoiceLines(filterArgs)
  End Function

  ''' <summary>
  ''' Service type and deleted-date conditions for the combo list.
  ''' </summary>
  Public Function FetchListForComboControlByServiceInvoiceServiceTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.ServiceInvoiceServiceTypeId("=") = value
    Return FetchListForComboControl(filterArgs)
  End Function

  ''' <summary>
  ''' Only the DeletedDate on-or-after condition is added; no invoice or service type condition
  ''' narrows the result.
  ''' </summary>
  Public Function ServiceInvoiceLinesByDeletedDate(ByVal value As DateTime) As IQueryable(Of ServiceInvoiceLine)
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return ServiceInvoiceLines(filterArgs)
  End Function

  Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return ListAsDataTable(filterArgs)
  End Function

  Public Function ListAsServiceInvoiceLinesByDeletedDate(ByVal value As DateTime) As List(Of ServiceInvoiceLine)
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return ListAsServiceInvoiceLines(filterArgs)
  End Function

  Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return FetchListForComboControl(filterArgs)
  End Function

  ''' <summary>
  ''' Counts with the same two conditions as ServiceInvoiceLinesByServiceInvoiceId through the base
  ''' RecordCount.
  ''' </summary>
  Public Function RecordCountByServiceInvoiceId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.ServiceInvoiceId("=") = value
    Return RecordCount(filterArgs)
  End Function

  ''' <summary>
  ''' Counts lines of one service type with DeletedDate on or after the given date.
  ''' </summary>
  Public Function RecordCountByServiceInvoiceServiceTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.ServiceInvoiceServiceTypeId("=") = value
    Return RecordCount(filterArgs)
  End Function

  ''' <summary>
  ''' Counts lines whose DeletedDate is on or after the given date.
  ''' </summary>
  Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return RecordCount(filterArgs)
  End Function

#End Region

#Region " Class Constructors "

  Public Sub New()
    MyBase.New()
  End Sub

  Public Sub New(ByVal sysArgs As ISystemArguments)
    MyBase.New(sysArgs)
  End Sub

  Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
    MyBase.New(transaction)
  End Sub

  ''' <summary>
  ''' The transaction given here is the one every query, save and cached related object of this
  ''' instance runs under.
  ''' </summary>
  Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
    MyBase.New(sysArgs, transaction)
  End Sub

  ''' <summary>
  ''' ClassNameAsWords feeds messages such as the navigation properties' ApplicationException and
  ''' DeleteRecord's text, and UsesDeletedDate marks this class as soft-deleting through
  ''' DeletedDate.
  ''' </summary>
  Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
    MyBase.NewCommon(sysArgs, transaction)
    ClassNameAsWords = ClassNameToText
    UsesDeletedDate = True
  End Sub

  Public Overrides Function GetOpenRecordSelect() As String
    Return FieldNames.OpenRecordSelect
  End Function

  ''' <summary>
  ''' The setter creates a row when none exists, copies the dictionary in, then sets OldId from the
  ''' copied key so the next update targets it; a key of 0 marks the object new, so the next save
  ''' inserts, and RecordIsDeleted follows DeletedDate.
  ''' </summary>
  Public Overrides Property RecordData() As Dictionary(Of Object, Object)
    Get
      Return Data.DataRowToRecordData(mDataRow)
    End Get
    Set(ByVal value As Dictionary(Of Object, Object))
      If mDataRow Is Nothing Then NewData()
      Data.RecordDataToDataRow(value, mDataRow)
      Me.OldId = Me.ID
      mbIsNew = (CInt(mDataRow(FieldNames.ServiceInvoiceLineId)) = 0)
      Me.RecordIsDeleted = (Me.DeletedDate <> Constants.EmptyDateValue)
    End Set
  End Property

  ''' <summary>
  ''' Column types must match the conversions in the property getters. The key defaults to 0
  ''' (unsaved), the foreign keys to -1, which the navigation properties treat as having no related
  ''' record, DeletedDate to EmptyDateValue (live), and CreatedDateTime has no default, so it stays
  ''' DBNull until AddNew fills it.
  ''' </summary>
  Protected Overrides Sub mDataTableInit()
    mDataTable = New DataTable()
    With mDataTable
      Dim oColumn As DataColumn

      oColumn = New DataColumn(FieldNames.ServiceInvoiceLineId, GetType(Integer))
      oColumn.DefaultValue = 0
      .Columns.Add(oColumn)

      oColumn = New DataColumn(FieldNames.ServiceInvoiceId, GetType(Integer))
      oColumn.DefaultValue = -1
      .Columns.Add(oColumn)

      oColumn = New DataColumn(FieldNames.ServiceInvoiceServiceTypeId, GetType(Integer))
      oColumn.DefaultValue = -1
      .Columns.Add(oColumn)

      oColumn = New DataColumn(FieldNames.Quantity, GetType(Decimal))
      oColumn.DefaultValue = 0
      .Columns.Add(oColumn)

      oColumn = New DataColumn(FieldNames.Description, GetType(String))
      oColumn.DefaultValue = ""
      .Columns.Add(oColumn)

      oColumn = New DataColumn(FieldNames.GstApplicable, GetType(Boolean))
      oColumn.DefaultValue = False
      .Columns.Add(oColumn)

      oColumn = New DataColumn(FieldNames.ChargeRate, GetType(Decimal))
      oColumn.DefaultValue = 0
      .Columns.Add(oColumn)

      oColumn = New DataColumn(FieldNames.CostRate, GetType(Decimal))
      oColumn.DefaultValue = 0
      .Columns.Add(oColumn)

      oColumn = New DataColumn(FieldNames.Nett, GetType(Decimal))
      oColumn.DefaultValue = 0
      .Columns.Add(oColumn)

      oColumn = New DataColumn(FieldNames.Gst, GetType(Decimal))
      oColumn.DefaultValue = 0
      .Columns.Add(oColumn)

      oColumn = New DataColumn(FieldNames.Total, GetType(Decimal))
      oColumn.DefaultValue = 0
      .Columns.Add(oColumn)

      oColumn = New DataColumn(FieldNames.DeletedDate, GetType(DateTime))
      oColumn.DefaultValue = Constants.EmptyDateValue
      .Columns.Add(oColumn)

      oColumn = New DataColumn(FieldNames.CreatedDateTime, GetType(DateTime))
      .Columns.Add(oColumn)

      oColumn = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
      oColumn.DefaultValue = Nothing
      .Columns.Add(oColumn)

      oColumn = New DataColumn(FieldNames.ReferenceNumber, GetType(String))
      oColumn.DefaultValue = ""
      .Columns.Add(oColumn)

    End With
  End Sub

#End Region

#Region " Static Functions to generate lines "
  ''' <summary>
  ''' For a packrun invoice, typeid is matched against the registry's packaging service type first,
  ''' then its processing service type, and otherwise the template line's charge method picks a
  ''' helper. Every other invoice type gets packaging and throughput lines with the registry
  ''' defaults read under tran. A helper's failure is rethrown and returned as Failed with its
  ''' message, while lines already saved stay in the caller's transaction.
  ''' </summary>
  Public Shared Function CreatePackrunInvoiceLines(ByVal sysArgs As ISystemArguments, ByVal packrun As Packrun, ByVal serviceInvoiceId As Integer, tran As DbTransaction, typeid As Integer, tempLine As ServiceInvoiceTemplateLine, invoiceTypeId As Integer) As IMethodResult
    Try
      If invoiceTypeId = ServiceInvoiceType.ServiceInvoiceTypeIndex.PackrunInvoice Then
        If typeid = Registry.AppReg(sysArgs).DefaultPackagingServiceTypeId Then
          Dim packagingResult = CreatePackagingLines(sysArgs, packrun.PackrunInvoicePackagingLines, serviceInvoiceId, tran, typeid, packrun.DescriptionField)
          If packagingResult.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New Exception(packagingResult.ErrorMessage)
          End If
          packagingResult = Nothing
          Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If
        If typeid = Registry.AppReg(sysArgs).DefaultProcessingServiceTypeId Then
          Dim throughputResult = CreateThroughputLines(sysArgs, packrun.PackrunInvoiceThroughputLines, serviceInvoiceId, tran, typeid, packrun.DescriptionField)
          If throughputResult.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New Exception(throughputResult.ErrorMessage)
          End If
          throughputResult = Nothing
          Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If
        Dim result As IMethodResult
        ' Charge methods not listed here add no lines and the call still reports Success.
        Select Case tempLine.ChargeMethodId
          Case ChargeMethod.ChargeMethodTypeIndex.PerKg
            result = CreatePerKgLines(sysArgs, packrun.PackrunInvoicePackagingLines, serviceInvoiceId, tran, typeid, packrun.DescriptionField, tempLine, packrun.ID)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
              Throw New Exception(result.ErrorMessage)
            End If
            result = Nothing
          Case ChargeMethod.ChargeMethodTypeIndex.PerPack
            result = CreatePerUnitLines(sysArgs, packrun.PackrunInvoicePackagingLines, serviceInvoiceId, tran, typeid, packrun.DescriptionField, tempLine, packrun.ID)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
              Throw New Exception(result.ErrorMessage)
            End If
            result = Nothing

          Case ChargeMethod.ChargeMethodTypeIndex.PercentagePoorQuality
            result = CreatePoorQualityLines(sysArgs, packrun.PackrunInvoiceThroughputLines, serviceInvoiceId, tran, typeid, packrun.DescriptionField, tempLine, packrun.ID)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
              Throw New Exception(result.ErrorMessage)
            End If
            result = Nothing
          Case ChargeMethod.ChargeMethodTypeIndex.SmallPackrunCharge
            result = CreateSmallPackrunLines(sysArgs, packrun.PackrunInvoiceThroughputLines, serviceInvoiceId, tran, typeid, packrun.DescriptionField, tempLine, packrun.ID)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
              Throw New Exception(result.ErrorMessage)
            End If
            result = Nothing
          Case Else
            'No Action
        End Select
      Else
        Dim result = CreatePackagingLines(sysArgs, packrun.PackrunInvoicePackagingLines, serviceInvoiceId, tran, Registry.AppReg(sysArgs, tran).DefaultPackagingServiceTypeId, packrun.DescriptionField)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
          Throw New Exception(result.ErrorMessage)
        End If
        result = Nothing
        result = CreateThroughputLines(sysArgs, packrun.PackrunInvoiceThroughputLines, serviceInvoiceId, tran, Registry.AppReg(sysArgs, tran).DefaultProcessingServiceTypeId, packrun.DescriptionField)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
          Throw New Exception(result.ErrorMessage)
        End If
        result = Nothing
      End If
    Catch ex As Exception
      Return New MethodResult(IMethodResult.MethodResultStatus.Failed, ex.Message)
    End Try
    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
  End Function
  ''' <summary>
  ''' Groups packaging lines by handling unit code, then by per-pack charge, and saves one line per
  ''' charge group with the handling unit code as Description. A single instance is reused, and
  ''' AddNew gives each group a fresh row.
  ''' </summary>
  Private Shared Function CreatePackagingLines(ByVal sysArgs As ISystemArguments, ByVal packagingLines As List(Of PackrunInvoicePackagingLine), ByVal serviceInvoiceId As Integer, tran As DbTransaction, typeId As Integer, ByVal reference As String) As IMethodResult
    Try
      Dim gst = GSTModeHelper.GetGstMode(sysArgs)
      For Each groupPackagingInvoiceLinesByHandlingUnit In packagingLines.GroupBy(Function(pl) pl.Product.HandlingUnit.HandlingUnitCode)
        Dim invoiceLine As New ServiceInvoiceLine(sysArgs, tran)
        ' The group key is the per-pack charge: the sum of InvoiceChargeRate times Quantity over
        ' the material set's materials plus the handling unit's own packaging material rate, taken
        ' from the first line of the handling-unit group. Materials of 0.10 × 1 and 0.05 × 2 plus
        ' a unit rate of 1.00 give a key of 1.20.
        For Each group In groupPackagingInvoiceLinesByHandlingUnit.GroupBy(Function(x) x.PackagingMaterialSet.PackagingMaterialSetMaterials.Sum(Function(y) y.PackagingMaterial.InvoiceChargeRate * y.Quantity) + groupPackagingInvoiceLinesByHandlingUnit.First().Product.HandlingUnit.PackagingMaterial.InvoiceChargeRate)
          Dim materialSetGroups = group.GroupBy(Function(a) a.PackagingMaterialSetId)
          Dim quantity As Decimal = 0
          For Each materialSetGroup In materialSetGroups
            ' Within a material set each product counts once, using the PackQuantity of its first
            ' line, so two lines for the same product and set with PackQuantity 40 add 40, not 80.
            ' With a charge of 1.20 and 100 packs, Nett is 120.00.
            quantity += materialSetGroup.GroupBy(Function(b) b.ProductId).Sum(Function(c) c.First().PackQuantity)
          Next
          With invoiceLine
            .AddNew()
            .ServiceInvoiceId = serviceInvoiceId
            .ServiceInvoiceServiceTypeId = typeId
            .Description = groupPackagingInvoiceLinesByHandlingUnit(0).Product.HandlingUnit.HandlingUnitCode
            .Quantity = quantity
            .ChargeRate = group.Key  '.Product.PackCost + .Product.HandlingUnit.PackagingMaterial.InvoiceChargeRate
            .CostRate = 0
            .Nett = .Quantity * .ChargeRate
            .ReferenceNumber = reference
            ' Gst is computed only when a GST mode is active; otherwise it keeps the 0 that AddNew
            ' gave the row.
            If gst <> GSTModeHelper.GSTMode.None Then
              .GstApplicable = True
            Else
              .GstApplicable = False
            End If
            If gst <> GSTModeHelper.GSTMode.None Then
              .Gst = .Nett * (GSTRate.GetGSTRate(Now, sysArgs) / 100)
            End If
            .Total = .Nett + .Gst
            If .Total = 0 Then
              Continue For
            End If
            Dim result = .SaveRecord()
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
              Throw New Exception(result.ErrorMessage)
            End If
            result = Nothing
          End With
        Next
      Next
    Catch ex As Exception
      Return New MethodResult(IMethodResult.MethodResultStatus.Failed, ex.Message)
    End Try
    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
  End Function
  ''' <summary>
  ''' Saves one line per throughput line, described by its charge type; a quantity of 3 at a rate of
  ''' 12.00 gives a Nett of 36.00 before GST.
  ''' </summary>
  Private Shared Function CreateThroughputLines(ByVal sysArgs As ISystemArguments, ByVal packagingLines As List(Of PackrunInvoiceThroughputLine), ByVal serviceInvoiceId As Integer, tran As DbTransaction, typeId As Integer, ByVal reference As String) As IMethodResult
    Try
      Dim gstMode As GSTModeHelper.GSTMode
      gstMode = GSTModeHelper.GetGstMode(sysArgs)
      For Each prtl In packagingLines
        Dim invoiceLine As New ServiceInvoiceLine(sysArgs, tran)
        With invoiceLine
          .AddNew()
          .ServiceInvoiceId = serviceInvoiceId
          .ServiceInvoiceServiceTypeId = typeId
          .Quantity = prtl.Quantity
          .Description = prtl.PackrunChargeType.PackrunChargeTypeDescription
          .ChargeRate = prtl.Rate
          .CostRate = 0
          .Nett = prtl.Rate * prtl.Quantity
          .GstApplicable = If(gstMode <> GSTModeHelper.GSTMode.None, True, False)
          .Gst = 0
          .ReferenceNumber = reference

          If gstMode <> GSTModeHelper.GSTMode.None Then
            .Gst = .Nett * (GSTRate.GetGSTRate(Now, sysArgs) / 100)
          End If
          .Total = .Nett + .Gst
          If .Total = 0 Then
            Continue For
          End If
          Dim result = .SaveRecord()
          If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New Exception(result.ErrorMessage)
          End If
          result = Nothing
        End With
      Next
    Catch ex As Exception
      Return New MethodResult(IMethodResult.MethodResultStatus.Failed, ex.Message)
    End Try
    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
  End Function
  Private Shared Function CreatePoorQualityLines(ByVal sysArgs As ISystemArguments, ByVal packagingLines As List(Of PackrunInvoiceThroughputLine), ByVal serviceInvoiceId As Integer, tran As DbTransaction, typeId As Integer, ByVal reference As String, ByVal tempLine As ServiceInvoiceTemplateLine, packrunId As Integer) As IMethodResult
    Try
      ' Two weight sources are used: totalweight sums the packout data's Weight column, while
      ' totalamount sums the pack weights on pallets tipped for this packrun, and totalamount
      ' becomes both the divisor and the charged quantity.
      Dim packoutData As DataTable = New Packrun(sysArgs, tran).PackoutDataAsDatatable(packrunId)
      Dim gstmode As GSTModeHelper.GSTMode
      gstmode = GSTModeHelper.GetGstMode(sysArgs, Nothing)
      Dim servicetype As ServiceInvoiceServiceType
      servicetype = tempLine.ServiceInvoiceServiceType
      Dim gradeslist As List(Of Integer) = New List(Of Integer)
      For Each grade In servicetype.ServiceInvoiceServiceTypeGrades
        gradeslist.Add(grade.GradeId)
      Next
      Dim totalweight As Decimal
      totalweight = (From x In packoutData Select CDec(x("Weight"))).Sum
      Dim poorqualityweight As Decimal = 0, totalamount As Decimal = 0
      Dim palletlist As List(Of Pallet) = (New Pallet(sysArgs, tran)).ListAsPalletsByTippedPackrunId(packrunId, Now)
      For Each p In palletlist
        totalamount += p.Packs.AsEnumerable().Sum(Function(x) x.Weight)
      Next
      ' Packout rows are grouped by product, and each product is opened to read its GradeId;
      ' products whose grade belongs to the service type's grade list add their packout weight to
      ' the poor-quality total.
      For Each g In packoutData.AsEnumerable().GroupBy(Function(x) CInt(x("ProductId")))
        Dim item As Product = New Product(sysArgs, tran)
        item.OpenRecord(CInt(g(0)("ProductId")))
        If gradeslist.Contains(item.GradeId) Then
          poorqualityweight += g.Sum(Function(y) CDec(y("Weight")))
        End If
      Next
      ' The share is poor-quality weight over totalamount, and 0 when totalweight is 0; 50 kg over
      ' 1000 kg gives 0.05.
      Dim percentage As Decimal = If(totalweight = 0, 0, poorqualityweight / totalamount)
      Dim rangeline As ServiceInvoiceServiceTypePoorQualityLine = Nothing
      For Each line In servicetype.ServiceInvoiceServiceTypePoorQualityLines
        ' The percentages are divided by 100 and both bounds are inclusive, so 0.05 falls in a
        ' 0–10 band; the first band in list order wins, and when none matches no line is added and
        ' Success is returned.
        If ((line.MaximumPercentage / 100) >= percentage) AndAlso ((line.MinimumPercentage / 100) <= percentage) Then
          rangeline = line
          Exit For
        End If
      Next
      If rangeline Is Nothing Then
        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
      End If
      Dim invoiceLine As New ServiceInvoiceLine(sysArgs, tran)
      With invoiceLine
        .AddNew()
        .ServiceInvoiceId = serviceInvoiceId
        .ServiceInvoiceServiceTypeId = typeId
        ' One line charges the band's rate on the whole tipped weight: a rate of 0.02 on 1000 kg
        ' gives a Nett of 20.00.
        .Quantity = totalamount
        .Description = servicetype.ServiceInvoiceServiceTypeDescription
        .ChargeRate = rangeline.Rate
        .CostRate = 0
        .Nett = rangeline.Rate * totalamount
        .GstApplicable = If(gstmode <> GSTModeHelper.GSTMode.None, True, False)
        .Gst = 0
        .ReferenceNumber = reference

        If gstmode <> GSTModeHelper.GSTMode.None Then
          .Gst = .Nett * (GSTRate.GetGSTRate(Now, sysArgs) / 100)
        End If
        .Total = .Nett + .Gst
        If .Total = 0 Then
          Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If
        Dim result = .SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
          Throw New Exception(result.ErrorMessage)
        End If
        result = Nothing
      End With
    Catch ex As Exception
      Return New MethodResult(IMethodResult.MethodResultStatus.Failed, ex.Message)
    End Try
    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
  End Function
  ''' <summary>
  ''' Adds a flat charge when a packrun falls short of the service type's minimum weight.
  ''' </summary>
  Private Shared Function CreateSmallPackrunLines(ByVal sysArgs As ISystemArguments, ByVal packagingLines As List(Of PackrunInvoiceThroughputLine), ByVal serviceInvoiceId As Integer, tran As DbTransaction, typeId As Integer, ByVal reference As String, ByVal tempLine As ServiceInvoiceTemplateLine, packrunId As Integer) As IMethodResult
    Try
      Dim gst As GSTModeHelper.GSTMode = GSTModeHelper.GetGstMode(sysArgs)
      Dim servicetype As ServiceInvoiceServiceType = tempLine.ServiceInvoiceServiceType
      If (packrunId > 0) Then
        Dim packrun As New Packrun(sysArgs)
        packrun.OpenRecord(packrunId).ThrowIfError()
        ' An empty list of selected packrun types means every packrun type qualifies; otherwise a
        ' packrun whose type is not listed gets no charge and Success is returned.
        Dim ptlist As List(Of Integer) = ServiceInvoiceServiceTypePackrunType.GetSelectedPackrunTypeIds(sysArgs, CInt(servicetype.ID))
        If ptlist.Count > 0 AndAlso (Not ptlist.Contains(packrun.PackrunTypeId)) Then
          Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If
        packrun = Nothing
      End If
      Dim totalamount As Decimal = 0
      Dim minimumWeight As Decimal = servicetype.MinimumKgs
      Dim palletlist As List(Of Pallet) = (New Pallet(sysArgs, tran)).ListAsPalletsByTippedPackrunId(packrunId, Now)
      For Each p In palletlist
        totalamount += p.Packs.AsEnumerable().Sum(Function(x) x.Weight)
      Next

      ' Only weights strictly below the minimum are charged: with MinimumKgs 500, a packrun of 320
      ' kg gets the line and one of exactly 500 kg does not.
      If minimumWeight <= totalamount Then
        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
      End If
      Dim invoiceLine As New ServiceInvoiceLine(sysArgs, tran)
      With invoiceLine
        .AddNew()
        .ServiceInvoiceId = serviceInvoiceId
        .ServiceInvoiceServiceTypeId = typeId
        ' The charge is one unit at the template rate, so Nett equals tempLine.ChargeRate.
        .Quantity = 1
        .Description = servicetype.ServiceInvoiceServiceTypeDescription
        .ChargeRate = tempLine.ChargeRate
        .CostRate = 0
        .Nett = tempLine.ChargeRate
        .GstApplicable = If(gst <> GSTModeHelper.GSTMode.None, True, False)
        .Gst = 0
        .ReferenceNumber = reference

        If gst <> GSTModeHelper.GSTMode.None Then
          .Gst = .Nett * (GSTRate.GetGSTRate(Now, sysArgs) / 100)
        End If
        .Total = .Nett + .Gst
        If .Total = 0 Then
          Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If
        Dim result = .SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
          Throw New Exception(result.ErrorMessage)
        End If
        result = Nothing
      End With
    Catch ex As Exception
      Return New MethodResult(IMethodResult.MethodResultStatus.Failed, ex.Message)
    End Try
    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
  End Function
  Private Shared Function CreatePerKgLines(ByVal sysArgs As ISystemArguments, ByVal packagingLines As List(Of PackrunInvoicePackagingLine), ByVal serviceInvoiceId As Integer, tran As DbTransaction, typeId As Integer, ByVal reference As String, ByVal tempLine As ServiceInvoiceTemplateLine, packrunId As Integer) As IMethodResult
    Try
      Dim packoutData As DataTable = New Packrun(sysArgs, tran).PackoutDataAsDatatable(packrunId)
      Dim gst As GSTModeHelper.GSTMode = GSTModeHelper.GetGstMode(sysArgs)
      Dim servicetype As ServiceInvoiceServiceType = tempLine.ServiceInvoiceServiceType
      ' The list named gradeslist holds product IDs from the template line's products; an empty
      ' list lets every product count.
      Dim totalamount As Decimal = 0, productsamount As Decimal
      Dim gradeslist As List(Of Integer) = New List(Of Integer)
      For Each grade In tempLine.ServiceInvoiceTemplateLineProducts
        gradeslist.Add(grade.ProductId)
      Next
      ' Adds the packout weight of each included product; 120 kg and 80 kg give a Quantity of 200,
      ' and at a rate of 0.05 a Nett of 10.00.
      For Each g In packoutData.AsEnumerable().GroupBy(Function(x) CInt(x("ProductId")))
        If (gradeslist.Count <= 0) OrElse gradeslist.Contains(CInt(g(0)("ProductId"))) Then
          productsamount = g.Sum(Function(y) CDec(y("Weight")))
          totalamount += productsamount
        End If
      Next


      Dim invoiceLine As New ServiceInvoiceLine(sysArgs, tran)
      With invoiceLine
        .AddNew()

        .ServiceInvoiceId = serviceInvoiceId
        .ServiceInvoiceServiceTypeId = typeId
        .Quantity = totalamount
        .Description = servicetype.ServiceInvoiceServiceTypeDescription
        .ChargeRate = tempLine.ChargeRate
        .CostRate = 0
        .Nett = tempLine.ChargeRate * totalamount
        .GstApplicable = If(gst <> GSTModeHelper.GSTMode.None, True, False)
        .Gst = 0
        .ReferenceNumber = reference

        If gst <> GSTModeHelper.GSTMode.None Then
          .Gst = .Nett * (GSTRate.GetGSTRate(Now, sysArgs) / 100)
        End If
        .Total = .Nett + .Gst
        If .Total = 0 Then
          Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If
        Dim result = .SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
          Throw New Exception(result.ErrorMessage)
        End If
        result = Nothing

      End With
    Catch ex As Exception
      Return New MethodResult(IMethodResult.MethodResultStatus.Failed, ex.Message)
    End Try
    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
  End Function
  Private Shared Function CreatePerUnitLines(ByVal sysArgs As ISystemArguments, ByVal packagingLines As List(Of PackrunInvoicePackagingLine), ByVal serviceInvoiceId As Integer, tran As DbTransaction, typeId As Integer, ByVal reference As String, tempLine As ServiceInvoiceTemplateLine, packrunId As Integer) As IMethodResult
    Try
      Dim packoutData As DataTable = New Packrun(sysArgs, tran).PackoutDataAsDatatable(packrunId)
      Dim gst As GSTModeHelper.GSTMode = GSTModeHelper.GetGstMode(sysArgs)
      Dim servicetype As ServiceInvoiceServiceType = tempLine.ServiceInvoiceServiceType
      Dim invoiceLine As New ServiceInvoiceLine(sysArgs, tran)
      ' Empty packout data returns Success before any line is built.
      If (packoutData.Rows.Count = 0) Then
        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
      End If
      Dim gradeslist As List(Of Integer) = New List(Of Integer)
      For Each grade In tempLine.ServiceInvoiceTemplateLineProducts
        gradeslist.Add(grade.ProductId)
      Next
      Dim totalunits As Decimal = 0
      ' Sums the Units column per included product under the same empty-means-all product rule as
      ' CreatePerKgLines; 30 and 20 units at 1.50 give a Nett of 75.00.
      For Each p In packoutData.AsEnumerable().GroupBy(Function(x) CInt(x("ProductId")))
        If (gradeslist.Count <= 0) OrElse gradeslist.Contains(CInt(p(0)("ProductId"))) Then
          Dim units As Decimal = p.Sum(Function(y) CDec(y("Units")))
          totalunits += units
        End If
      Next

      With invoiceLine
        .AddNew()

        .ServiceInvoiceId = serviceInvoiceId
        .ServiceInvoiceServiceTypeId = typeId
        .Quantity = totalunits
        .Description = servicetype.ServiceInvoiceServiceTypeDescription
        .ChargeRate = tempLine.ChargeRate
        .CostRate = 0
        .Nett = tempLine.ChargeRate * totalunits
        .GstApplicable = If(gst <> GSTModeHelper.GSTMode.None, True, False)
        .Gst = 0
        .ReferenceNumber = reference

        If gst <> GSTModeHelper.GSTMode.None Then
          .Gst = .Nett * (GSTRate.GetGSTRate(Now, sysArgs) / 100)
        End If
        .Total = .Nett + .Gst
        If .Total = 0 Then
          Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If
        Dim result = .SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
          Throw New Exception(result.ErrorMessage)
        End If
        result = Nothing

      End With
    Catch ex As Exception
      Return New MethodResult(IMethodResult.MethodResultStatus.Failed, ex.Message)
    End Try
    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
  End Function
#End Region

#Region "Create Invoice Lines Shared Function"
  ''' <summary>
  ''' Adds one unit at the template charge rate, described by the service type; a zero total saves
  ''' nothing.
  ''' </summary>
  Public Shared Function CreateFlatLines(ByVal sysArgs As ISystemArguments, ByVal serviceInvoiceId As Integer, tran As DbTransaction, typeId As Integer, ByVal reference As String, tempLine As ServiceInvoiceTemplateLine) As IMethodResult
    Try
      Dim gst As GSTModeHelper.GSTMode = GSTModeHelper.GetGstMode(sysArgs)
      Dim servicetype As ServiceInvoiceServiceType = tempLine.ServiceInvoiceServiceType

      Dim invoiceLine As New ServiceInvoiceLine(sysArgs, tran)
      With invoiceLine
        .AddNew()

        .ServiceInvoiceId = serviceInvoiceId
        .ServiceInvoiceServiceTypeId = typeId
        .Quantity = 1
        .Description = servicetype.ServiceInvoiceServiceTypeDescription
        .ChargeRate = tempLine.ChargeRate
        .CostRate = 0
        .Nett = tempLine.ChargeRate
        .GstApplicable = If(gst <> GSTModeHelper.GSTMode.None, True, False)
        .Gst = 0
        .ReferenceNumber = reference

        If gst <> GSTModeHelper.GSTMode.None Then
          .Gst = .Nett * (GSTRate.GetGSTRate(Now, sysArgs) / 100)
        End If
        .Total = .Nett + .Gst
        If .Total = 0 Then
          Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If
        Dim result = .SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
          Throw New Exception(result.ErrorMessage)
        End If
        result = Nothing

      End With
    Catch ex As Exception
      Return New MethodResult(IMethodResult.MethodResultStatus.Failed, ex.Message)
    End Try
    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
  End Function
  Public Shared Function CreateCustomerInvoiceLine(ByVal sysArgs As ISystemArguments, ByVal tran As DbTransaction,
                                                   templateLine As ServiceInvoiceTemplateLine,
                                                   serviceInvoiceId As Integer,
                                                   invoiceTypeId As Integer,
                                                   despatch As Despatch,
                                                   customerId As Integer) As IMethodResult
    ' Any invoice type other than CustomerInvoice throws rather than returning a failed result.
    Select Case invoiceTypeId
      Case ServiceInvoiceType.ServiceInvoiceTypeIndex.CustomerInvoice
        ' Continue
      Case Else
        Throw New Exception("Invoice type not supported for customer invoicing")
    End Select

    Dim newInvoiceLine As New ServiceInvoiceLine(sysArgs, tran)
    Dim quantity As Decimal
    Dim transportCost As Decimal = 0

    Select Case templateLine.ChargeMethodId

      Case ChargeMethod.ChargeMethodTypeIndex.PalletSpace
        ' The despatch's transport cost is spread over its pallet spaces and passed as the
        ' override rate: a cost of 500 over 20 spaces gives 25.00 per space. With 0 spaces the
        ' divisor becomes 1, but Quantity is then 0, so the total is 0 and no line is saved.
        quantity = GetPerPalletSpaceQuantity(invoiceTypeId, despatch)

        transportCost = despatch.TransportCost / If(quantity = 0, 1, quantity)
        Return AddInvoiceLine(sysArgs, newInvoiceLine, templateLine, quantity, serviceInvoiceId, transportCost, despatch.DespatchRef)


      Case Else   ' For most times when invoicing the customer, use the wrapped commands
        ' Passes the despatch's ID as the reference and -1 as the supplier.
        Return CreateInvoiceLine(sysArgs, tran, templateLine, serviceInvoiceId, invoiceTypeId, despatch.ID, -1)

    End Select


  End Function
  Public Shared Function CreateInvoiceLine(ByVal sysArgs As ISystemArguments, ByVal tran As DbTransaction, templateLine As ServiceInvoiceTemplateLine, serviceInvoiceId As Integer, invoiceTypeId As Integer, referenceId As Integer, supplierId As Integer) As IMethodResult
    Dim invoiceLine As ServiceInvoiceLine
    Dim refBizObject As BaseBusinessClass
    Dim result As IMethodResult
    Dim quantity As Decimal
    Dim referenceString As String = ""

    ' Only system-defined invoice types with a positive reference open a reference record;
    ' ServiceInvoice and DailyChargeInvoice load a Despatch, InwardsInvoice an InwardsReceipt,
    ' other system types throw, and a failed open throws its error message.
    If ServiceInvoiceType.IsSystemDefinedType(invoiceTypeId) AndAlso referenceId > 0 Then
      Select Case CType(invoiceTypeId, ServiceInvoiceType.ServiceInvoiceTypeIndex)

        Case ServiceInvoiceType.ServiceInvoiceTypeIndex.ServiceInvoice, ServiceInvoiceType.ServiceInvoiceTypeIndex.DailyChargeInvoice
          refBizObject = New Despatch(sysArgs, tran)
          result = DirectCast(refBizObject, Despatch).OpenRecord(referenceId)
          If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New Exception(result.ErrorMessage)
          End If
          referenceString = DirectCast(refBizObject, Despatch).DespatchRef


        Case ServiceInvoiceType.ServiceInvoiceTypeIndex.InwardsInvoice
          refBizObject = New InwardsReceipt(sysArgs, tran)
          result = DirectCast(refBizObject, InwardsReceipt).OpenRecord(referenceId)
          If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New Exception(result.ErrorMessage)
          End If
          referenceString = DirectCast(refBizObject, InwardsReceipt).InwardsReceiptNumber

        Case Else
          Throw New Exception("Invoice Type Not supported.")

      End Select

      ' The branch is chosen by the template line's charge method, and each branch adds at most
      ' one line except the per-kg and per-pack branch, which adds one per product.
      Select Case templateLine.ChargeMethodId

        Case ChargeMethod.ChargeMethodTypeIndex.PerKg, ChargeMethod.ChargeMethodTypeIndex.PerPack
          ' The charge method passed down comes from the template line's service type, not from
          ' the template line that chose this branch.
          Return CreateInvoiceLines(sysArgs,
                                    tran,
                                    CType(invoiceTypeId, ServiceInvoiceType.ServiceInvoiceTypeIndex),
                                    templateLine,
                                    refBizObject,
                                    referenceId,
                                    serviceInvoiceId,
                                    templateLine.ServiceInvoiceServiceType.ChargeMethodId,
                                    supplierId
                                    )

        Case ChargeMethod.ChargeMethodTypeIndex.FixedValue, ChargeMethod.ChargeMethodTypeIndex.ManualEntered
          invoiceLine = New ServiceInvoiceLine(sysArgs, tran)
          ' Fixed and manually entered charges are one unit at the template line's rate.
          Return AddInvoiceLine(sysArgs, invoiceLine, templateLine, 1, serviceInvoiceId, 0, referenceString)

        Case ChargeMethod.ChargeMethodTypeIndex.PalletSpace
          invoiceLine = New ServiceInvoiceLine(sysArgs, tran)
          ' GetPerPalletSpaceQuantity returns PalletSpaces for customer invoices, 1 for inwards
          ' invoices and 0 for any other type, and a quantity of 0 leads AddInvoiceLine to return
          ' Success without saving.
          quantity = GetPerPalletSpaceQuantity(invoiceTypeId, refBizObject)
          Return AddInvoiceLine(sysArgs, invoiceLine, templateLine, quantity, serviceInvoiceId, 0, referenceString)


        Case ChargeMethod.ChargeMethodTypeIndex.PalletWarehouse
          invoiceLine = New ServiceInvoiceLine(sysArgs, tran)
          ' Inwards invoices count the receipt's original pallets; customer and packrun invoices
          ' use the supplier's despatched pallets; other types get 0.
          quantity = GetPerPalletQuantity(invoiceTypeId, refBizObject, referenceId, supplierId)

          Return AddInvoiceLine(sysArgs, invoiceLine, templateLine, quantity, serviceInvoiceId, 0, referenceString)

        Case ChargeMethod.ChargeMethodTypeIndex.DespatchFreight
          invoiceLine = New ServiceInvoiceLine(sysArgs, tran)
          Dim moneyPerKg As Decimal = 0
          ' GetFreight returns the quantity and sets moneyPerKg through its ByRef parameter; that
          ' rate replaces the template rate only when it is above 0.
          quantity = GetFreight(sysArgs, tran, invoiceTypeId, refBizObject, referenceId, supplierId, moneyPerKg)
          Return AddInvoiceLine(sysArgs, invoiceLine, templateLine, quantity, serviceInvoiceId, moneyPerKg, referenceString)

        Case Else
          ' Returns the reference record's open result, which is Success here, without adding a
          ' line.
          Return result

      End Select
    Else
      invoiceLine = New ServiceInvoiceLine(sysArgs, tran)
      ' With a quantity of 0, AddInvoiceLine computes a Nett and Total of 0 and returns Success
      ' before SaveRecord.
      quantity = 0
      Return AddInvoiceLine(sysArgs, invoiceLine, templateLine, quantity, serviceInvoiceId, 0, "")
    End If

  End Function

  ''' <summary>
  ''' Loads the despatched or receipted products for the reference and saves one line per distinct
  ''' product configured on the template line; unsupported invoice types return NotSupported before
  ''' any line is saved.
  ''' </summary>
  Public Shared Function CreateInvoiceLines(ByVal sysArgs As ISystemArguments, ByVal tran As DbTransaction, type As ServiceInvoiceType.ServiceInvoiceTypeIndex, templateLine As ServiceInvoiceTemplateLine, refObject As BaseBusinessClass, refId As Integer, serviceInvoiceId As Integer, chargeMethodId As Integer, supplierId As Integer) As IMethodResult
    Dim despatchedProductData As New DataTable
    Dim referenceString As String = ""
    Dim groupedProductIds As IEnumerable(Of Integer)

    Select Case type
      Case ServiceInvoiceType.ServiceInvoiceTypeIndex.DailyChargeInvoice,
           ServiceInvoiceType.ServiceInvoiceTypeIndex.ServiceInvoice

        despatchedProductData = DirectCast(refObject, Despatch).GetProductDespatched(refId, supplierId)
        referenceString = DirectCast(refObject, Despatch).DespatchRef

      Case ServiceInvoiceType.ServiceInvoiceTypeIndex.InwardsInvoice

        despatchedProductData = DirectCast(refObject, InwardsReceipt).GetReceiptedProduct(refId)
        referenceString = DirectCast(refObject, InwardsReceipt).InwardsReceiptNumber

      Case Else
        Return New MethodResult(IMethodResult.MethodResultStatus.NotSupported, "Invoice Type Not supported")

    End Select

    groupedProductIds = (From row In despatchedProductData
                         Select RadExtensions.NzInt(row, "ProductId")).Distinct

    For Each groupedProductId As Integer In groupedProductIds
      Dim templateLineProduct As ServiceInvoiceTemplateLineProduct
      Dim templateLineProductFilterArgs As ServiceInvoiceTemplateLineProduct.FilterArguments
      Dim invoiceLine As ServiceInvoiceLine
      Dim result As IMethodResult
      Dim quantity As Decimal

      templateLineProduct = New ServiceInvoiceTemplateLineProduct(sysArgs, tran)
      templateLineProductFilterArgs = New ServiceInvoiceTemplateLineProduct.FilterArguments
      With templateLineProductFilterArgs
        .ProductId("=") = groupedProductId
        .ServiceInvoiceTemplateLineId("=") = CType(templateLine.ID, Integer)
      End With

      ' A product without a matching template-line product record is skipped silently, so only
      ' configured products are charged.
      result = templateLineProduct.OpenRecordByFilterArguments(templateLineProductFilterArgs)

      If result.Result = IMethodResult.MethodResultStatus.Success Then
        Select Case chargeMethodId
          Case ChargeMethod.ChargeMethodTypeIndex.PerPack
            ' Per-pack sums the Packs column over every row for the product, so rows of 10 and 15
            ' packs give a Quantity of 25; per-kg sums Weight the same way.
            quantity = despatchedProductData.AsEnumerable().Where(Function(row) RadExtensions.NzInt(row, "ProductId") = groupedProductId).Sum(Function(row) RadExtensions.NzDec(row, "Packs"))

          Case ChargeMethod.ChargeMethodTypeIndex.PerKg
            quantity = despatchedProductData.AsEnumerable().Where(Function(row) RadExtensions.NzInt(row, "ProductId") = groupedProductId).Sum(Function(row) RadExtensions.NzDec(row, "Weight"))

          Case Else
            ' An unsupported charge method returns NotSupported, and lines already saved for
            ' earlier products in this call remain in the transaction.
            Return New MethodResult(IMethodResult.MethodResultStatus.NotSupported, "Charge Method Not supported")

        End Select

        invoiceLine = New ServiceInvoiceLine(sysArgs, tran)

        result = AddInvoiceLine(sysArgs, invoiceLine, templateLine, quantity, serviceInvoiceId, 0, referenceString)

        If result.Result <> IMethodResult.MethodResultStatus.Success Then
          Return result
        End If

      End If
    Next


    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
  End Function

  ''' <summary>
  ''' The line passed in is reset with AddNew, so any values it held are discarded; ChargeRate,
  ''' CostRate, GstApplicable and Description come from the template line unless a positive override
  ''' rate is supplied.
  ''' </summary>
  Public Shared Function AddInvoiceLine(ByVal sysArgs As ISystemArguments, ByRef invoiceLine As ServiceInvoiceLine, templateLine As ServiceInvoiceTemplateLine, quantity As Decimal, serviceInvoiceId As Integer, overrideChargeRate As Decimal, referenceNumber As String) As IMethodResult
    Dim gst As GSTModeHelper.GSTMode
    gst = GSTModeHelper.GetGstMode(sysArgs)
    With invoiceLine
      .AddNew()
      .ServiceInvoiceServiceTypeId = templateLine.ServiceInvoiceServiceTypeId
      .ServiceInvoiceId = serviceInvoiceId
      ' An override of 0 or less falls back to the template rate: an override of 25.00 at quantity
      ' 4 gives a Nett of 100.00, and an override of 0 with a template rate of 3.00 gives 12.00.
      If overrideChargeRate > 0 Then
        .ChargeRate = overrideChargeRate
      Else
        .ChargeRate = templateLine.ChargeRate
      End If
      .CostRate = templateLine.CostRate
      .GstApplicable = templateLine.GstApplicable
      .Description = templateLine.ServiceInvoiceServiceType.ServiceInvoiceServiceTypeDescription
      .Quantity = quantity
      .ReferenceNumber = referenceNumber

      .Nett = .Quantity * .ChargeRate
      ' Gst is computed when the GST mode's underlying value is 0, or when the template line is
      ' GST-applicable and the mode is not None; otherwise it is set to 0.
      If gst = 0 OrElse (templateLine.GstApplicable AndAlso (gst <> GSTModeHelper.GSTMode.None)) Then
        .Gst = .Nett * (GSTRate.GetGSTRate(Now, sysArgs) / 100)
      Else
        .Gst = 0
      End If
      .Total = .Nett + .Gst
      ' A zero total returns Success without saving, so callers receive the same result whether or
      ' not a line was stored.
      If .Total = 0 Then
        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
      End If
      Return .SaveRecord()
    End With
  End Function

#End Region

#Region "Common Functions Used Above "

  ''' <summary>
  ''' For packrun invoices the despatch's transport cost is shared by weight. A cost of 300 over
  ''' 1000 kg with 400 kg for the supplier gives 300 × 0.4 / 400 = 0.30 per kg and returns 400 as
  ''' the quantity. Any other invoice type returns the Decimal default 0 and leaves moneyPerKG
  ''' unchanged.
  ''' </summary>
  Public Shared Function GetFreight(sysArgs As ISystemArguments, tran As DbTransaction, invoiceTypeId As Integer, refObject As BaseBusinessClass, referenceId As Integer, supplierId As Integer, ByRef moneyPerKG As Decimal) As Decimal
    Select Case invoiceTypeId
      Case ServiceInvoiceType.ServiceInvoiceTypeIndex.PackrunInvoice
        Dim refDespatch As Despatch
        refDespatch = refObject
        Dim totalTransportCost = refDespatch.TransportCost
        Dim totalWeight As Decimal
        Dim searchArgs As New vw_DespatchPackWeightsBySupplier.FilterArguments
        Dim supplierWeight As Decimal
        Dim dtWeights As DataTable
        searchArgs.DespatchId("=") = CType(refDespatch.ID(), Integer)
        Dim manager As New vw_DespatchPackWeightsBySupplier(sysArgs, tran)
        dtWeights = manager.ListAsDataTable(searchArgs)
        totalWeight = (From x In dtWeights Select CDec(x("Weight"))).Sum
        supplierWeight = (From x In dtWeights Where CInt(x("SupplierId")) = supplierId Select CDec(x("Weight"))).Sum
        moneyPerKG = totalTransportCost * (supplierWeight / totalWeight) / supplierWeight

        Return supplierWeight

    End Select
  End Function

  ''' <summary>
  ''' Invoice types other than the three listed return the Decimal default of 0.
  ''' </summary>
  Public Shared Function GetPerPalletQuantity(invoiceTypeId As Integer, refObject As BaseBusinessClass, referenceId As Integer, supplierId As Integer) As Decimal
    Select Case invoiceTypeId
      Case ServiceInvoiceType.ServiceInvoiceTypeIndex.InwardsInvoice
        Dim dtPallets As DataTable
        dtPallets = DirectCast(refObject, InwardsReceipt).OriginalReceiptPallets(referenceId)
        Return dtPallets.Rows.Count

      Case ServiceInvoiceType.ServiceInvoiceTypeIndex.CustomerInvoice, ServiceInvoiceType.ServiceInvoiceTypeIndex.PackrunInvoice
        Return DirectCast(refObject, Despatch).GetSupplierPalletsDespatched(referenceId, supplierId)

    End Select
  End Function

  ''' <summary>
  ''' Customer invoices use the despatch's PalletSpaces, inwards invoices always count 1, and any
  ''' other type returns the Decimal default of 0.
  ''' </summary>
  Public Shared Function GetPerPalletSpaceQuantity(invoiceTypeId As Integer, refObject As BaseBusinessClass) As Decimal
    Select Case invoiceTypeId
      Case ServiceInvoiceType.ServiceInvoiceTypeIndex.CustomerInvoice  'The Customer Template
        Return (DirectCast(refObject, Despatch).PalletSpaces)

      Case ServiceInvoiceType.ServiceInvoiceTypeIndex.InwardsInvoice
        Return 1

    End Select
  End Function



#End Region

End Class
