' Holds one packaging material receipt row in mDataRow and moves it to and from
' [dbo].[PackagingMaterialReceipt], with lookups of its supplier, facility, purchase order, status
' and receipt material lines. AddNew, OpenRecord or RecordData fill the row, and the typed
' properties read and write it. SaveRecord numbers, validates and then runs an insert or a
' timestamp-checked update. DeleteRecord checks usage, adjusts inventory through
' PackagingMaterialReceiptMaterial, removes the child lines and then the row. For the MVC16s and
' MVC32r client types, saving, deleting and table listing go to mSysArgs.DalvaVanProvider instead
' of local SQL.
Imports System.Text
Imports System.ComponentModel
Imports DorleZa.Models
Imports Annotations = System.ComponentModel.DataAnnotations
Imports DorleZa.RegistryWrappers
Imports System.Runtime.Serialization
Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' Works on the base class's per-record state: mDataRow, mbIsNew, OldId, RecordIsDeleted and
''' EnforceDelete. Opening another record, calling AddNew or assigning RecordData replaces that
''' state, so values read earlier through properties no longer describe the current row. Child and
''' lookup objects are built with the same mSysArgs and mDbTransaction, so their reads and writes
''' join this object's transaction.
''' </summary>
<DataContract> Public Class PackagingMaterialReceipt
  Inherits BaseBusinessClass

#Region "Constants"

  Public Const DISPLAY_FIELDNAME As String = "ReceiptNumber"
  Public Const ClassNameToText As String = "Packaging Material Receipt"

  Public Const TABLE_NAME As String = "[dbo].[PackagingMaterialReceipt]"

  ''' <summary>
  ''' Used only by ListAsDataTable when OptionalStringArgument is empty. The alias gives the grid
  ''' heading, and Data.CreateCommand adds the WHERE text built from the filter before
  ''' LIST_SQL_ORDER_BY is applied.
  ''' </summary>
  Private Const LIST_SQL As String = "SELECT PackagingMaterialReceiptId, ReceiptNumber As [Receipt Number] FROM [dbo].[PackagingMaterialReceipt]"
  Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ReceiptNumber"

  ''' <summary>
  ''' Each property stores one condition, keyed by TABLE_NAME and a column, through the base
  ''' SetFilter. The optional arithOperator picks the comparison, for example Id("&lt;&gt;") in
  ''' ValidateRecordUsingDatabase or DeletedDate("&gt;=") in the list helpers. The getters ignore
  ''' arithOperator and pass a typed fallback to GetFilterValue: 0, "", Date.MinValue or Nothing.
  ''' </summary>
  Public Class FilterArguments
    Inherits BaseFilterArguments


    Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, "PackagingMaterialReceiptId", 0)
      End Get
      Set(value As Integer)
        ' Int32 column conditions are bound as DbType.Int32, so the value travels as a parameter
        ' and is not pasted into the SQL text.
        SetFilter(TABLE_NAME, "PackagingMaterialReceiptId", DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public Property ReceiptNumber(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
      End Get
      Set(value As String)
        ' The receipt number condition uses the same DISPLAY_FIELDNAME column as the record's
        ' ReceiptNumber property. OpenRecordByReceiptNumber, RecordExistsForReceiptNumber and the
        ' uniqueness check all go through this setter.
        SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    Public Property PackagingMaterialSupplierId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, "PackagingMaterialSupplierId", 0)
      End Get
      Set(value As Integer)
        SetFilter(TABLE_NAME, "PackagingMaterialSupplierId", DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public Property FacilityId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, "FacilityId", 0)
      End Get
      Set(value As Integer)
        SetFilter(TABLE_NAME, "FacilityId", DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public Property ReceiptedDate(Optional ByVal arithOperator As String = "=") As Date
      Get
        Return GetFilterValue(Of Date)(TABLE_NAME, "ReceiptedDate", Date.MinValue)
      End Get
      Set(value As Date)
        SetFilter(TABLE_NAME, "ReceiptedDate", DbType.DateTime, value, arithOperator)
      End Set
    End Property

    Public Sub ReceiptedDateRangeSet( fromDate As Date ,  toDate As Date )
      ' Stores a from/to pair on ReceiptedDate through the base SetDateRange instead of a single
      ' operator condition.
      SetDateRange(TABLE_NAME, "ReceiptedDate", fromDate, toDate)
    End Sub

    Public Property PoNumber(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, "PoNumber", "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, "PoNumber", DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    Public Property Comment(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, "Comment", "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, "Comment", DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
      Get
        Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Date.MinValue)
      End Get
      Set(value As Date)
        SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
      End Set
    End Property

    Public Sub DeletedDateRangeSet( fromDate As Date ,  toDate As Date )
      SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
    End Sub

    Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
      Get
        Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Date.MinValue)
      End Get
      Set(value As Date)
        SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
      End Set
    End Property

    Public Sub CreatedDateTimeRangeSet( fromDate As Date ,  toDate As Date )
      SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
    End Sub

    Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
      Get
        Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
      End Get
      Set(value As Byte())
        ' IsTimeStampCurrent pairs this condition with Id("=") on OldId, so a match means the
        ' stored row still carries the timestamp this object loaded.
        SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
      End Set
    End Property

    Public Property PackagingPurchaseOrderId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, "PackagingPurchaseOrderId", 0)
      End Get
      Set(value As Integer)
        SetFilter(TABLE_NAME, "PackagingPurchaseOrderId", DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public Property PackagingMaterialReceiptStatusId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, "PackagingMaterialReceiptStatusId", 0)
      End Get
      Set(value As Integer)
        SetFilter(TABLE_NAME, "PackagingMaterialReceiptStatusId", DbType.Int32, value, arithOperator)
      End Set
    End Property


    Public Sub New()
      MyBase.New()
      ' Every new FilterArguments starts with the default DeletedDate parameter. Lookups that must
      ' reach every row call ClearFilterParameters before setting their own conditions, while
      ' GetDeleteFilterArguments keeps it unless EnforceDelete is set.
      AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
    End Sub

  End Class

  ''' <summary>
  ''' Column-name constants for the table. OpenRecordSelect is what GetOpenRecordSelect returns, and
  ''' ToArray feeds InitDataRow and GetFieldNames.
  ''' </summary>
  Public Class FieldNames

    ''' <summary>
    ''' Id and PackagingMaterialReceiptId both name the key column. OpenRecordSelect lists the same
    ''' 12 columns, in the same order, as ToArray and mDataTableInit, so a column added to the table
    ''' has to be added in all three places.
    ''' </summary>
    Public Const _
      Id                              As String = "PackagingMaterialReceiptId",
      PackagingMaterialReceiptId      As String = "PackagingMaterialReceiptId",
      ReceiptNumber                   As String = "ReceiptNumber",
      PackagingMaterialSupplierId     As String = "PackagingMaterialSupplierId",
      FacilityId                      As String = "FacilityId",
      ReceiptedDate                   As String = "ReceiptedDate",
      PoNumber                        As String = "PoNumber",
      Comment                         As String = "Comment",
      DeletedDate                     As String = "DeletedDate",
      CreatedDateTime                 As String = "CreatedDateTime",
      ConcurTimeStamp                 As String = "ConcurTimeStamp",
      PackagingPurchaseOrderId        As String = "PackagingPurchaseOrderId",
      PackagingMaterialReceiptStatusId    As String = "PackagingMaterialReceiptStatusId",
      OpenRecordSelect                As String = 
        "SELECT  " &
            "PackagingMaterialReceiptId, " &
            "ReceiptNumber, " &
            "PackagingMaterialSupplierId, " &
            "FacilityId, " &
            "ReceiptedDate, " &
            "PoNumber, " &
            "Comment, " &
            "DeletedDate, " &
            "CreatedDateTime, " &
            "ConcurTimeStamp, " &
            "PackagingPurchaseOrderId, " &
            "PackagingMaterialReceiptStatusId " &
          "FROM [dbo].[PackagingMaterialReceipt]"


    Public Shared Function ToArray() As String()
      ' Mixes string literals and the constants above, but every entry equals its constant, giving
      ' 12 names in column order.
      Return New String()  {"PackagingMaterialReceiptId", "ReceiptNumber", PackagingMaterialSupplierId, FacilityId, ReceiptedDate, PoNumber, Comment, DeletedDate, CreatedDateTime, ConcurTimeStamp, PackagingPurchaseOrderId, PackagingMaterialReceiptStatusId}
    End Function

  End Class


  Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
    ' Lets base-class code that only sees IFilterArguments obtain this table's typed filter, which
    ' already carries the default DeletedDate parameter from its constructor.
    Return New FilterArguments
  End Function


  Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
    ' Maps a property's member name to the column used when that property appears in a filter
    ' expression. ID maps to the key column, and every other supported name maps to a column of
    ' the same name. Any name not listed, including the navigation properties such as Facility,
    ' throws NotSupportedException.
    Select Case m.Name
      Case "ID"
        Return "PackagingMaterialReceiptId"
      Case DISPLAY_FIELDNAME
        Return DISPLAY_FIELDNAME
      Case "PackagingMaterialSupplierId"
        Return "PackagingMaterialSupplierId"
      Case "FacilityId"
        Return "FacilityId"
      Case "ReceiptedDate"
        Return "ReceiptedDate"
      Case "PoNumber"
        Return "PoNumber"
      Case "Comment"
        Return "Comment"
      Case "DeletedDate"
        Return "DeletedDate"
      Case "CreatedDateTime"
        Return "CreatedDateTime"
      Case "ConcurTimeStamp"
        Return "ConcurTimeStamp"
      Case "PackagingPurchaseOrderId"
        Return "PackagingPurchaseOrderId"
      Case "PackagingMaterialReceiptStatusId"
        Return "PackagingMaterialReceiptStatusId"
      Case Else
        Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
    End Select
  End Function


  Public Overrides ReadOnly Property GenericUIEnabled As Boolean
    Get
      ' Returns False for this class, overriding the base value of GenericUIEnabled.
      Return False
    End Get
  End Property

#End Region

#Region "Private Class Variables"


  ''' <summary>
  ''' Caches for the lookup properties below. Each is created on first read and set back to Nothing
  ''' when OpenRecord fails, so the next read starts again with a new instance.
  ''' </summary>
  Private _packagingMaterialSupplier As PackagingMaterialSupplier
  Private _facility As Facility
  Private _packagingPurchaseOrder As PackagingPurchaseOrders
  Private _packagingMaterialReceiptStatus As PackagingMaterialReceiptStatus

  Public SkipDbUniquesness As Boolean

#End Region

  Public Overrides Function ToString As String
    Return Me.UniqueDescription
  End Function

  ''' <summary>
  ''' The result is just ReceiptNumber, because the builder is empty when the separator test runs.
  ''' ToString returns the same text.
  ''' </summary>
  Public Overrides ReadOnly Property UniqueDescription As String
    Get
      Dim sb As New StringBuilder


      If sb.Length > 0 Then sb.Append(", ")
      sb.Append(Me.ReceiptNumber)

      Return sb.ToString()
    End Get
  End Property

  ''' <summary>
  ''' FindMember, DisplayMember, PrimaryKeyFieldName and ValueMember tie list controls to the
  ''' receipt number for display and to PackagingMaterialReceiptId for value.
  ''' </summary>
  Public Overrides ReadOnly Property FindMember As String
    Get
      Return DISPLAY_FIELDNAME
    End Get
  End Property

#Region "Public Overrides Properties"

  Public Overrides ReadOnly Property PrimaryKeyFieldName As String
    Get
      Return "PackagingMaterialReceiptId"
    End Get
  End Property

  Public Overrides ReadOnly Property ValueMember As String
    Get
      Return "PackagingMaterialReceiptId"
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

#End Region

#Region "Public Properties"
  '**************************************************************************************************
  ' This property returns a unique primary key if there is a single primary key 
  ' that is numeric.  May be overridden to provide a unique ID if the primary key
  ' is a multi part key or not numeric.
  ' NOTE: Not used for any purpose within this Base Class.  Provided to simplify
  '       development of Add-in code that may need to generically reference
  '       primary keys of BaseClass objects.
  '**************************************************************************************************
Public Overrides Property ID() As Object
  Get
    ' A DBNull key reads as 0, and OpenRecord and DeleteRecord treat 0 as "no record specified".
    If IsDBNull(mDataRow("PackagingMaterialReceiptId")) Then
      Return 0
    Else
      Return mDataRow("PackagingMaterialReceiptId")
    End If
  End Get
  Set(value As Object)
    ' Nothing and DBNull are both stored as DBNull, so assigning Nothing and then reading ID gives
    ' 0.
    If value Is Nothing OrElse IsDbNull(value) Then
      mDataRow("PackagingMaterialReceiptId") = DBNull.Value
    Else
      mDataRow("PackagingMaterialReceiptId") = value
    End If
  End Set
End Property

  <DisplayName("Receipt Number")>
  <RadPropertyKey("[dbo].[PackagingMaterialReceipt]", "ReceiptNumber")>
  <Annotations.StringLength(15)>
  <Annotations.Required(ErrorMessage:="Receipt Number is required")>
  Public Property ReceiptNumber As String
    Get
      ' CStr needs a non-null value here. The column defaults to an empty string, so rows made by
      ' AddNew are safe, but a DBNull loaded from the database would throw InvalidCastException.
      Return CStr(mDataRow(DISPLAY_FIELDNAME))
    End Get
    Set(Value As String)
      ' Strings.Trim returns an empty string for Nothing, so assigning Nothing stores "". An empty
      ' number is then replaced from the registry during SaveRecord.
      mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
    End Set
  End Property

  <DisplayName("Packaging Material Supplier")>
  <RadPropertyKey("[dbo].[PackagingMaterialReceipt]", "PackagingMaterialSupplierId")>
  <Annotations.Required(ErrorMessage:="Packaging Material Supplier is required")>
  <Annotations.UIHint("DDLPackagingMaterialSuppliers")>
  <RadListFilter(True)>
  Public Property PackagingMaterialSupplierId As Integer
    Get
      ' Reads -1 on a fresh row, because mDataTableInit gives the foreign-key columns a default of
      ' -1.
      Return CInt(mDataRow("PackagingMaterialSupplierId"))
    End Get
    Set(Value As Integer)
      mDataRow("PackagingMaterialSupplierId") = Value
    End Set
  End Property

  ''' <summary>
  ''' Keeps a PackagingMaterialSupplier matching PackagingMaterialSupplierId. The cached object is
  ''' reloaded only when its ID differs from the key, -1 gives a blank AddNew record, and any other
  ''' key is opened. For example, with the key set to 7 and a cache still holding a blank record
  ''' whose ID is 0, 0 &lt;&gt; 7, so OpenRecord(7) runs. If OpenRecord returns a Result other than
  ''' 1, the cache is cleared and ApplicationException is thrown with the supplier's error text.
  ''' </summary>
  Public ReadOnly Property PackagingMaterialSupplier() As PackagingMaterialSupplier
    Get
      If _packagingMaterialSupplier Is Nothing Then
        _packagingMaterialSupplier = New PackagingMaterialSupplier(mSysArgs, mDbTransaction)
        _packagingMaterialSupplier.AddNew()
      End If
      With _packagingMaterialSupplier
        ' Force Load of correct record if necessary
        If CInt(.ID) <> PackagingMaterialSupplierId Then
          ' On a fresh row the key is -1 while a blank supplier's ID reads 0, so every read of an
          ' unset key repeats AddNew on the cached object.
          If PackagingMaterialSupplierId = -1 Then
            .AddNew()
          Else
            Dim mr As IMethodResult = .OpenRecord(PackagingMaterialSupplierId)
            If mr.Result <> 1 Then
              _packagingMaterialSupplier = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
            End If
          End If
        End If

      End With

      Return _packagingMaterialSupplier
    End Get
  End Property

  <DisplayName("Facility")>
  <RadPropertyKey("[dbo].[PackagingMaterialReceipt]", "FacilityId")>
  <Annotations.Required(ErrorMessage:="Facility is required")>
  <Annotations.UIHint("DDLFacilitys")>
  <RadListFilter(True)>
  Public Property FacilityId As Integer
    Get
      Return CInt(mDataRow("FacilityId"))
    End Get
    Set(Value As Integer)
      mDataRow("FacilityId") = Value
    End Set
  End Property

  ''' <summary>
  ''' Same lazy reload as PackagingMaterialSupplier, driven by FacilityId: it reloads only when the
  ''' cached ID differs, uses AddNew for -1, and on a failed open clears the cache and throws
  ''' ApplicationException.
  ''' </summary>
  Public ReadOnly Property Facility() As Facility
    Get
      If _facility Is Nothing Then
        _facility = New Facility(mSysArgs, mDbTransaction)
        _facility.AddNew()
      End If
      With _facility
        ' Force Load of correct record if necessary
        If CInt(.ID) <> FacilityId Then
          If FacilityId = -1 Then
            .AddNew()
          Else
            Dim mr As IMethodResult = .OpenRecord(FacilityId)
            If mr.Result <> 1 Then
              _facility = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
            End If
          End If
        End If

      End With

      Return _facility
    End Get
  End Property

  <DisplayName("Receipted Date")>
  <RadPropertyKey("[dbo].[PackagingMaterialReceipt]", "ReceiptedDate")>
  <Annotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  <Annotations.Required(ErrorMessage:="Receipted Date is required")>
  <RadListFilter(True)>
  Public Property ReceiptedDate As Date
    Get
      ' CDate needs a non-null value. The column defaults to Constants.EmptyDateValue, which
      ' ValidateRecord treats as "not entered".
      Return CDate(mDataRow("ReceiptedDate"))
    End Get
    Set(Value As Date)
      mDataRow("ReceiptedDate") = Value
    End Set
  End Property

  <DisplayName("Po Number")>
  <RadPropertyKey("[dbo].[PackagingMaterialReceipt]", "PoNumber")>
  <Annotations.StringLength(15)>
  Public Property PoNumber As String
    Get
      Return CStr(mDataRow("PoNumber"))
    End Get
    Set(Value As String)
      ' Trimmed like ReceiptNumber. Trim turns Nothing into "", and only the StringLength(15)
      ' attribute limits the length here.
      mDataRow("PoNumber") = Trim(Value)
    End Set
  End Property

  <DisplayName("Comment")>
  <RadPropertyKey("[dbo].[PackagingMaterialReceipt]", "Comment")>
  <Annotations.DataTypeAttribute(Annotations.DataType.MultilineText)>
  Public Property Comment As String
    Get
      Return CStr(mDataRow("Comment"))
    End Get
    Set(Value As String)
      mDataRow("Comment") = Trim(Value)
    End Set
  End Property

  <DisplayName("Deleted Date")>
  <RadPropertyKey("[dbo].[PackagingMaterialReceipt]", "DeletedDate")>
  <Annotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  Public Property DeletedDate As Date
    Get
      ' A row from AddNew or mDataTableInit holds Constants.EmptyDateValue here, and that value
      ' means "not deleted".
      Return CDate(mDataRow("DeletedDate"))
    End Get
    Set(value As Date)
      ' Date.MinValue is normalised to Constants.EmptyDateValue, so both mean "not deleted".
      ' RecordIsDeleted is recomputed on every assignment, which lets ReActivateRecord undelete a
      ' record just by assigning the empty value.
      If value = Date.MinValue Then value = Constants.EmptyDateValue
      RecordIsDeleted = (value <> Constants.EmptyDateValue)
      mDataRow("DeletedDate") = value
    End Set
  End Property

  <DisplayName("Created Date Time")>
  <RadPropertyKey("[dbo].[PackagingMaterialReceipt]", "CreatedDateTime")>
  <Annotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  Public ReadOnly Property CreatedDateTime As Date
    Get
      ' The CreatedDateTime column has no default in mDataTableInit, so a row not prepared by
      ' AddNew can hold DBNull here. That case reads as Date.MinValue rather than throwing.
      If IsDBNull(mDataRow("CreatedDateTime")) Then Return Date.MinValue
      Return CDate(mDataRow("CreatedDateTime"))
    End Get
  End Property

  <DisplayName("Concur Time Stamp")>
  <RadPropertyKey("[dbo].[PackagingMaterialReceipt]", "ConcurTimeStamp")>
  <Annotations.UIHint("HiddenInput")>
  Public Overrides Property ConcurTimeStamp As Byte()
    Get
      ' A row that has never been saved has no timestamp, and it reads as Nothing. An insert
      ' leaves the parameter as Output only, so the Nothing is never sent.
      If IsDBNull(mDataRow("ConcurTimeStamp")) Then Return Nothing
      Return CType(mDataRow("ConcurTimeStamp"), Byte())
    End Get
    Set(value As Byte())
      mDataRow("ConcurTimeStamp") = value
    End Set
  End Property

  <DisplayName("Packaging Purchase Order")>
  <RadPropertyKey("[dbo].[PackagingMaterialReceipt]", "PackagingPurchaseOrderId")>
  <Annotations.UIHint("DDLPackagingPurchaseOrderss")>
  Public Property PackagingPurchaseOrderId As Integer
    Get
      Return CInt(mDataRow("PackagingPurchaseOrderId"))
    End Get
    Set(Value As Integer)
      mDataRow("PackagingPurchaseOrderId") = Value
    End Set
  End Property

  ''' <summary>
  ''' Same lazy reload as PackagingMaterialSupplier, driven by PackagingPurchaseOrderId. Here the -1
  ''' default stays in place unless a purchase order is chosen.
  ''' </summary>
  Public ReadOnly Property PackagingPurchaseOrder() As PackagingPurchaseOrders
    Get
      If _packagingPurchaseOrder Is Nothing Then
        _packagingPurchaseOrder = New PackagingPurchaseOrders(mSysArgs, mDbTransaction)
        _packagingPurchaseOrder.AddNew()
      End If
      With _packagingPurchaseOrder
        ' Force Load of correct record if necessary
        If CInt(.ID) <> PackagingPurchaseOrderId Then
          If PackagingPurchaseOrderId = -1 Then
            .AddNew()
          Else
            Dim mr As IMethodResult = .OpenRecord(PackagingPurchaseOrderId)
            If mr.Result <> 1 Then
              _packagingPurchaseOrder = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
            End If
          End If
        End If

      End With

      Return _packagingPurchaseOrder
    End Get
  End Property

  <DisplayName("Status")>
  <RadPropertyKey("[dbo].[PackagingMaterialReceipt]", "PackagingMaterialReceiptStatusId")>
  <Annotations.Required(ErrorMessage:="Status is required")>
  <Annotations.UIHint("DDLPackagingMaterialReceiptStatuss")>
  <RadListFilter(True)>
  Public Property PackagingMaterialReceiptStatusId As Integer
    Get
      Return CInt(mDataRow("PackagingMaterialReceiptStatusId"))
    End Get
    Set(Value As Integer)
      mDataRow("PackagingMaterialReceiptStatusId") = Value
    End Set
  End Property

  ''' <summary>
  ''' Same lazy reload, driven by PackagingMaterialReceiptStatusId. That column defaults to
  ''' PackagingMaterialReceiptStatusIndex.Processed rather than -1, so a fresh row opens that status
  ''' record on first read.
  ''' </summary>
  Public ReadOnly Property PackagingMaterialReceiptStatus() As PackagingMaterialReceiptStatus
    Get
      If _packagingMaterialReceiptStatus Is Nothing Then
        _packagingMaterialReceiptStatus = New PackagingMaterialReceiptStatus(mSysArgs, mDbTransaction)
        _packagingMaterialReceiptStatus.AddNew()
      End If
      With _packagingMaterialReceiptStatus
        ' Force Load of correct record if necessary
        If CInt(.ID) <> PackagingMaterialReceiptStatusId Then
          If PackagingMaterialReceiptStatusId = -1 Then
            .AddNew()
          Else
            Dim mr As IMethodResult = .OpenRecord(PackagingMaterialReceiptStatusId)
            If mr.Result <> 1 Then
              _packagingMaterialReceiptStatus = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
            End If
          End If
        End If

      End With

      Return _packagingMaterialReceiptStatus
    End Get
  End Property

  Public ReadOnly Property PackagingMaterialReceiptMaterials() As List(Of PackagingMaterialReceiptMaterial)
    Get
      Dim pr As PackagingMaterialReceiptMaterial = New PackagingMaterialReceiptMaterial(Me.mSysArgs, Me.mDbTransaction)
      ' Builds a new helper and runs a fresh query on every read, with no caching. It passes this
      ' record's ID and CreatedDateTime to the child list method. DeleteRecord reads this property
      ' to collect the line IDs before any lines are removed.
      Return pr.ListAsPackagingMaterialReceiptMaterialsByPackagingMaterialReceiptId(CInt(Me.ID), Me.CreatedDateTime)
    End Get
  End Property

#End Region

#Region " Public Methods and Properties "

#Region "AddNew Method"

  Public Overrides Sub AddNew()

    ' Resets the lifecycle flags before the row is replaced. mbIsNew makes the next SaveRecord
    ' insert, and OldId 0 means no stored row is targeted yet.
    mbIsNew = True
    OldId = 0
    RecordIsDeleted = False
    mDataRow = CreateDataRow()

    ' CreatedDateTime has no column default, so it is filled here. The insert statement does not
    ' write this column, so the value lives only in memory until the record is reloaded.
    mDataRow("CreatedDateTime") = Date.Now()
    mDataRow("DeletedDate") = Constants.EmptyDateValue
  End Sub

#End Region

#Region "Clone Method"

  Public Overrides Sub Clone()

    ' Keeps every field value and only drops the key and OldId, so the next SaveRecord inserts a
    ' copy. The copied ReceiptNumber is not blank, so no new number is assigned.
    ' ValidateRecordUsingDatabase then finds the original row under that number and reports a
    ' duplicate unless the number is changed first.
    mbIsNew = True
    OldId = 0

    mDataRow("PackagingMaterialReceiptId") = 0


  End Sub

#End Region

#Region "RecordExists Methods"

  Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
    ' Delegates to the base check unchanged.
    Return MyBase.RecordExists(filterArgs)
  End Function


  Public Overrides Function RecordExists(ByVal value As Object) As Boolean
    ' DBNull counts as not existing. Any other value goes through CInt, so a non-numeric value
    ' throws InvalidCastException instead of returning False.
    If IsDbNull(value) Then Return False
    Dim filterArgs As New FilterArguments
    With filterArgs
      ' The filter is cleared before the Id is set, so the default DeletedDate parameter from the
      ' constructor is dropped and only the Id condition remains.
      .ClearFilterParameters()
      .Id("=") = CInt(value)
    End With
    Return Me.RecordExists(filterArgs)
  End Function

#End Region

#Region "InitDataRow"

  ''' <summary>
  ''' Create a new row and then pass to InitDataRow
  ''' </summary>
  ''' <remarks></remarks>
  Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
    ' A throwaway instance supplies a blank row from its own mDataTable, so the defaults from
    ' mDataTableInit are available. The base overload then works on the caller's row with that
    ' blank row and the 12 names from FieldNames.ToArray.
    Dim emptydatarow As System.Data.DataRow
    Dim tempObj As New PackagingMaterialReceipt(mSysArgs, mDbTransaction)
    emptydatarow = tempObj.mDataTable.NewRow()
    InitDataRow(dataRow, emptydatarow, FieldNames.ToArray())
  End Sub

#End Region

#Region "GetIDByCode Method"

  '***************************************************************************
  ' This function returns the ID and is passed only the UserCode.
  ' Required for use as a DDL Box.  Note that this function should always
  ' return ID, even if there is no User Code.  This will allow it to be used
  ' to verify DDL Values.
  '***************************************************************************
  Public Function GetIdByCode(ByVal value As String) As Integer
    ' Delegates to the generic base lookup with an Integer key type.
    Return MyBase.GetIdByCode(Of Integer)(value)
  End Function

#End Region

#Region "GetFieldNames"

  '***************************************************************************
  ' This returns all field names in the record.  CAN BE USED TO QUERY DATA
  ' VIA THE BASEFIELDNAMES CLASS for specific database drivers.
  '***************************************************************************
  Public Overrides Function GetFieldNames() As String()
    Return FieldNames.ToArray
  End Function

#End Region

#Region "OpenRecord Method"

  Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult

    ' CInt(Nothing) is 0, so both Nothing and 0 return Failure without touching the database. A
    ' DBNull value throws InvalidCastException at this CInt.
    If CInt(value) = 0 Then
      Return New MethodResult(IMethodResult.MethodResultStatus.Failure, "Unable to open record where Id has not been specified.")
    Else
      Dim filterArgs As New FilterArguments
      With filterArgs
        .ClearFilterParameters()
        .Id("=") = CInt(value)
      End With
      ' Opening goes through the same filter path as every other lookup, with only the Id("=")
      ' condition left after clearing.
      Return Me.OpenRecordByFilterArguments(filterArgs)
    End If

  End Function

  Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
    Return MyBase.OpenRecordByFilterArguments(filterArgs)
  End Function

  ''' <summary>
  ''' Opens by exact receipt number. The filter is cleared first, so the match is not limited by the
  ''' default DeletedDate parameter.
  ''' </summary>
  Public Function OpenRecordByReceiptNumber(ByVal receiptNumber As String) As IMethodResult
    Dim filterArgs As New FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .ReceiptNumber("=") = receiptNumber
    End With
    Return Me.OpenRecordByFilterArguments(filterArgs)
  End Function
#End Region

#Region "RecordExists Method"

    ''' <summary>
    ''' Cleared filter with only the receipt-number equality, checked through
    ''' RecordExists(filterArgs).
    ''' </summary>
    Public Function RecordExistsForReceiptNumber(ByVal receiptNumber As String) As Boolean
    Dim filterArgs As New FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .ReceiptNumber("=") = receiptNumber
    End With
    Return Me.RecordExists(filterArgs)
  End Function
#End Region

#Region "SaveRecord"

  '***************************************************************************
  ' Use the mIsNew flag to set the action state for the audit call.
  ' Use the IObjectEvents.zalbeRexAction enumeration.
  ' Call the Save method.  This ASSUMES that all required fields have been 
  ' filled in.  If Save method not successful, return the MethodResult.
  ' If record saved OK, do two things:
  ' 1. Record Audit
  ' 2. Broadcast the event which will inform any interested forms to update datasets.
  ' The BroadCastEvent Radfields are:
  ' sourcename = mClassName to identify the object type
  ' optionalData = object array which MUST contain the action (enumeration) and
  '                and primary key of the record changed.
  '***************************************************************************

  Public Overrides Function SaveRecord() As IMethodResult
    Return MyBase.SaveRecord()
  End Function

  ''' <summary>
  ''' The broadCastEvents flag controls only the Broadcast call. SaveCheckedListData passes False so
  ''' that listeners do not reload while several rows are being saved.
  ''' </summary>
  Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
    Dim mr As IMethodResult = New MethodResult 
    Dim action As IObjectEvents.zalbeRexAction
    ' The action is fixed before anything else runs, and it is later passed to both
    ' SaveRecordAudit and Broadcast.
    If mbIsNew Then
      action = IObjectEvents.zalbeRexAction.eRadNew
    Else
      action = IObjectEvents.zalbeRexAction.eRadUpdate
    End If


      Dim errors As List(Of IValidateRecordResult)
      ' For example, with the registry counter at 1045 and ReceiptNumber empty or "***NEW***", the
      ' record gets "1045" and the counter becomes 1046. This runs before validation, so a save
      ' that then fails still moves the counter on.
      If Me.ReceiptNumber = "" OrElse Me.ReceiptNumber = "***NEW***" Then
        Me.ReceiptNumber = Registry.AppReg(mSysArgs).NextPackagingMaterialReceiptNumber.ToString
        Registry.AppReg(mSysArgs).NextPackagingMaterialReceiptNumber += 1
      End If
      ' Numbering above runs for every client type. Below, MVC16s and MVC32r clients send the
      ' object to DalvaVanProvider with no local validation, timestamp handling or audit, and any
      ' failure is reported as WCFErrorOnCrud.
      Select Case mSysArgs.ClientType
        Case ISystemArguments.ClientTypeIndex.MVC16s, ISystemArguments.ClientTypeIndex.MVC32r
          Dim localMr As New MethodResult
          If mSysArgs.DalvaVanProvider.SaveRecordData(Me, localMr.ErrorMessage) Then
            If broadCastEvents Then Broadcast(action, Me.ID)
            localMr.Result = IMethodResult.MethodResultStatus.Success
          Else
            localMr.Result = IMethodResult.MethodResultStatus.WCFErrorOnCrud
          End If
          Return localMr
        Case Else
          ' Cleared at the start of each local save and set to True only when the update matches
          ' no row.
          Me.ReOpenRequired = False

          ' Field checks run first, then the database checks add to the same list. All errors come
          ' back together in one MethodResult and nothing is written.
          errors = Me.ValidateRecord
          ValidateRecordUsingDatabase(errors)
          If errors.Count > 0 Then
            mr = New MethodResult(errors)
          Else
            ' With no pending changes, Success is returned without running SQL, auditing or
            ' broadcasting.
            If Me.HasChanges = False Then
              mr = New MethodResult(IMethodResult.MethodResultStatus.Success)
            Else

              Try
                Dim myDbCommand As System.Data.Common.DbCommand
                ' ---------------------------------------------------------------------
                ' Perform a SQL Insert or Update
                ' ---------------------------------------------------------------------
                myDbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                ' A return of 0 rows happens when the update's WHERE clause finds no row with this
                ' OldId and ConcurTimeStamp. That is reported as RecordAlreadyModified with
                ' ReOpenRequired set, and it returns before the audit and before AcceptChanges.
                If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                  ReOpenRequired = True
                  Return New MethodResult(IMethodResult.MethodResultStatus.RecordAlreadyModified)
                End If

                If mbIsNew Then
                  ' Only inserts take the new identity from the ReturnId output, which the insert
                  ' batch fills from SCOPE_IDENTITY().
                  mDataRow("PackagingMaterialReceiptId") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                End If
                ' The test is on a non-empty literal, so after every successful write the
                ' timestamp the database returns is copied into the row. The next update needs
                ' that value to match.
                If "ConcurTimeStamp".Length > 0 Then mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
                SaveRecordAudit(action)
                ' AcceptChanges runs after the audit and marks the row's current values as its
                ' original values.
                mDataRow.AcceptChanges()
                If broadCastEvents Then Me.Broadcast(action, Me.ID)
                ' OldId takes the saved key here, so the next update's @WhereId and
                ' IsTimeStampCurrent both point at this row.
                OldId = ID
                mbIsNew = False
                mr.Result = IMethodResult.MethodResultStatus.Success
              Catch ex As Exception
                ' Any exception from building or running the command ends up here as a failed
                ' MethodResult. In that case mbIsNew and OldId keep their values from before the
                ' save.
                mr = New MethodResult("Error Saving Packaging Material Receipt", ex)
              End Try
            End If
          End If


          Return mr
      End Select


  End Function

#End Region

  ''' <summary>
  ''' Save values of list of checkbox list items
  ''' </summary>
  ''' <param name="datObject"></param>
  ''' <param name="parentObjectTypeName"></param>
  ''' <param name="parentId">Typed value, pass to client Methods or cast for filter argument setting</param>
  ''' <param name="checkedValues">Is passed as a typed array of the ID of the object, pass to client Methods or case into List(of Integer) and cast to typed value for filter argument setting</param>
  ''' <param name="unCheckedValues">Is passed as a typed array of the ID of the object, pass to client Methods or case into List(of Integer) and cast to typed value for filter argument setting</param>
  ''' <returns></returns>
  ''' <remarks>Changes will be record in the default way using a sql insert
  ''' of the new record as the default way.
  ''' This function should be overriden if a different behaviour required.
  ''' The checkedValues and unCheckedValues will be the values of the IDs of the objects in the <paramref name="datObject" />
  ''' </remarks>
  Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
    ' MVC16s and MVC32r clients give the whole operation to DalvaVanProvider. The local path saves
    ' new rows for the checked values and deletes rows for the unchecked values, and it stops at
    ' the first failure.
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.MVC16s, ISystemArguments.ClientTypeIndex.MVC32r
        Dim localMr As New MethodResult
        If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, localMr.ErrorMessage) Then
          localMr.Result = IMethodResult.MethodResultStatus.Success
        Else
          localMr.Result = IMethodResult.MethodResultStatus.WCFErrorOnCrud
        End If
        Return localMr
      Case Else
        ' parentId must convert to Integer, or this cast throws before any row is touched.
        Dim iparentId As Integer = CType(parentId, Integer)

        Dim filterArgs As New FilterArguments

        With filterArgs
          ' Each checked value that has no matching row gets a fresh AddNew and a save without
          ' broadcast.
          For i As Integer = 0 To checkedValues.Length - 1
            Dim tId As Integer = CInt(checkedValues(i))
            .ClearFilterParameters()


            If Not RecordExists(filterArgs) Then
              AddNew()

              ' SaveRecord(False)  Check what Crud is doing, sets child object in datset, update event causes datset to be loaded while in this middle
              '                    of saving records.  At this point, the dataset is fully updated causing two records to exist.  If we don't
              '                    broadcastEvent for relevant objects, the new datset becomes current at the correct time.
            Dim mrSave As IMethodResult = SaveRecord(False)
            If mrSave.Result <> IMethodResult.MethodResultStatus.Success Then
              Return mrSave
            End If

          End If

        Next
        ' For each unchecked value, a row that exists under that Id is deleted. Values with no row
        ' are skipped.
        For i As Integer = 0 To unCheckedValues.Length - 1
          Dim tId As Integer = CInt(unCheckedValues(i))
          .ClearFilterParameters()
          .Id("=") = tId
          

          If RecordExists(filterArgs) Then
            ' EnforceDelete stays True on this object once set, so later DeleteRecord calls and
            ' GetDeleteFilterArguments on it also behave as forced deletes.
            Me.EnforceDelete = True
            ' Warnings are ignored and no events are broadcast, so one bad row stops the loop only
            ' through a failed result.
            Dim mrSave As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
            If mrSave.Result <> IMethodResult.MethodResultStatus.Success Then
              Return mrSave
            End If


          End If

        Next

      End With

      Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Select

  End Function

  Public Overrides ReadOnly Property HasChanges() As Boolean
    Get
      ' Delegates to the base change tracking. SaveRecord uses it to skip SQL when nothing
      ' changed.
      Return MyBase.HasChanges
    End Get
  End Property

#End Region

#Region " Protected Methods "

#Region "SaveRecordDbCommandCreate"

#Region "Procedure Header"

  '***************************************************************************
  'Name:          SaveRecordDbCommandCreate
  'Description:	Create and populate Commands to insert or update database.
  '***************************************************************************

#End Region

  Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
    Dim myDbCommand As System.Data.Common.DbCommand
    ' The command type is chosen by mbIsNew, while bIsInsert only decides the timestamp parameter
    ' direction. SaveRecord passes mbIsNew as bIsInsert, so the two agree on that path.
    If mbIsNew Then
      myDbCommand = CreateInsertDbCommand(myDb)
    Else
      myDbCommand = CreateUpdateDbCommand(myDb)
    End If
    SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
    Return myDbCommand
  End Function

  Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
    Dim sb As StringBuilder = New StringBuilder
    ' CreatedDateTime and ConcurTimeStamp are not in the column list. The trailing SELECT reads
    ' back the identity through SCOPE_IDENTITY(), which stays within this batch's scope, together
    ' with the new timestamp of that same row.
    sb.Append("INSERT INTO [dbo].[PackagingMaterialReceipt](")
    sb.Append(DISPLAY_FIELDNAME)
    sb.Append(", PackagingMaterialSupplierId")
    sb.Append(", FacilityId")
    sb.Append(", ReceiptedDate")
    sb.Append(", PoNumber")
    sb.Append(", Comment")
    sb.Append(", DeletedDate")
    sb.Append(", PackagingPurchaseOrderId")
    sb.Append(", PackagingMaterialReceiptStatusId")
    sb.Append(") VALUES(")
    sb.Append(" @ReceiptNumber")
    sb.Append(", @PackagingMaterialSupplierId")
    sb.Append(", @FacilityId")
    sb.Append(", @ReceiptedDate")
    sb.Append(", @PoNumber")
    sb.Append(", @Comment")
    sb.Append(", @DeletedDate")
    sb.Append(", @PackagingPurchaseOrderId")
    sb.Append(", @PackagingMaterialReceiptStatusId")
    sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackagingMaterialReceipt] WHERE PackagingMaterialReceiptId= SCOPE_IDENTITY()")
    Return myDb.GetSqlStringCommand(sb.ToString)
  End Function

  Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
    Dim sb As StringBuilder = New StringBuilder
    sb.Append("UPDATE [dbo].[PackagingMaterialReceipt] SET ")
    ' The SET list comes from the base SaveRecordUpdateSQLGet. This method adds only the key and
    ' timestamp guard and the read-back of the new timestamp.
    sb.Append(SaveRecordUpdateSQLGet)
    ' Matching both the key and the stored ConcurTimeStamp makes the UPDATE touch zero rows if
    ' another save changed the row after it was loaded. SaveRecord reports that as
    ' RecordAlreadyModified.
    sb.Append(" WHERE PackagingMaterialReceiptId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp") 
    sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackagingMaterialReceipt] WHERE PackagingMaterialReceiptId=@WhereId")
    Dim myDbCommand As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(sb.ToString)
    ' @WhereId comes from OldId, not ID, so the update targets the row as it was loaded even if
    ' the ID column was changed in memory.
    myDb.AddInParameter(myDbCommand, "WhereId", System.Data.DbType.Int32, Me.OldId)
    Return myDbCommand
  End Function

#End Region

#Region "SaveRecordDbCommandCreateAddParameters"

  ''' <summary>
  ''' Bind values to sql command
  ''' </summary>
  ''' <param name="myDb"></param>
  ''' <param name="myDbCommand"></param>
  ''' <param name="bIsInsert"></param>
  ''' <remarks></remarks>
  Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
    ' One parameter per column in the insert list, taken from the typed properties. Trimming and
    ' the -1 defaults therefore reach the database as they are.
    myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME , DbType.String, Me.ReceiptNumber )
    myDb.AddInParameter(myDbCommand, "PackagingMaterialSupplierId" , DbType.Int32, Me.PackagingMaterialSupplierId )
    myDb.AddInParameter(myDbCommand, "FacilityId" , DbType.Int32, Me.FacilityId )
    myDb.AddInParameter(myDbCommand, "ReceiptedDate" , DbType.DateTime, Me.ReceiptedDate )
    myDb.AddInParameter(myDbCommand, "PoNumber" , DbType.String, Me.PoNumber )
    myDb.AddInParameter(myDbCommand, "Comment" , DbType.String, Me.Comment )
    myDb.AddInParameter(myDbCommand, "DeletedDate" , DbType.DateTime, Me.DeletedDate )
    myDb.AddInParameter(myDbCommand, "PackagingPurchaseOrderId" , DbType.Int32, Me.PackagingPurchaseOrderId )
    myDb.AddInParameter(myDbCommand, "PackagingMaterialReceiptStatusId" , DbType.Int32, Me.PackagingMaterialReceiptStatusId )

    ' The cast assumes a SqlClient command, so any other provider throws InvalidCastException
    ' here.
    Dim p As SqlClient.SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
    If bIsInsert Then
      ' On insert the timestamp is output only. On update it also carries the loaded value into
      ' the WHERE clause and receives the new one.
      p.Direction = ParameterDirection.Output
    Else
      p.Direction = ParameterDirection.InputOutput
      p.Value = ConcurTimeStamp
    End If
    ' The ReturnId output is read back by SaveRecord only for inserts.
    myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
  End Sub

#End Region

#End Region

#Region " Public Database Event Methods "

#Region "Validate Record"

  '***************************************************************************
  'Name:          ValidateRecord
  'Description:	Validate record to ensure following 
  '               Required Fields Entered
  '               User Data OK
  '               Returns List of errors or empty collection.
  '***************************************************************************
  Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
    ' Returns an empty list when the record passes. ValidateRecordUsingDatabase adds its own
    ' errors to the same list afterwards.
    Dim errors As New List(Of IValidateRecordResult)
    
    ' ------------------------
    ' Check Required Fields
    ' ------------------------
    If String.IsNullOrEmpty(ReceiptNumber) Then
      errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Receipt Number must be specified."))
    End If
    If PackagingMaterialSupplierId = 0 Then
      errors.Add(New ValidateRecordResult("PackagingMaterialSupplierId", "Packaging Material Supplier must be specified."))
    End If
    If FacilityId = 0 Then
      errors.Add(New ValidateRecordResult("FacilityId", "Facility must be specified."))
    End If
    If ReceiptedDate = Constants.EmptyDateValue Then
      errors.Add(New ValidateRecordResult("ReceiptedDate", "Receipted Date must be specified."))
    End If
    If PackagingMaterialReceiptStatusId = 0 Then
      errors.Add(New ValidateRecordResult("PackagingMaterialReceiptStatusId", "Status must be specified."))
    End If
    ' The purchase order is required only when the registry setting UsePackagingPurchaseOrders is
    ' on. Otherwise PackagingPurchaseOrderId may stay at its default.
    If Registry.AppReg(mSysArgs).UsePackagingPurchaseOrders Then
      If PackagingPurchaseOrderId = 0 Then
        errors.Add(New ValidateRecordResult("PackagingPurchaseOrderId", "Purchase Order must be specified."))
      End If
    End If
   
    Return errors
  End Function

  '***************************************************************************
  'Name:          ValidateRecordUsingDatabase
  'Description:	Validate record against database ensure uniqueness.
  '***************************************************************************
  Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult)) 
    ' Counts other rows with the same receipt number, excluding this record's own ID. A new record
    ' has ID 0, so every existing row takes part. The filter is cleared first, so deleted rows
    ' count too, which matches the error text.
    Dim filterArgs As New FilterArguments
    
    With filterArgs
      .ClearFilterParameters()
      .ReceiptNumber("=") = Me.ReceiptNumber
      .Id("<>") = CInt(ID)
    End With
    ' For example, saving receipt "1045" while another row, even a deleted one, already holds
    ' "1045" adds this error and blocks the save.
    If RecordCount(filterArgs) > 0 Then errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Receipt Number already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))

    '
    ' ----------------------------------------------------------
    ' Ensure that the record has not already been modified and
    ' that we are not trying to overwrite changes.
    ' ----------------------------------------------------------
    If Not IsTimeStampCurrent() Then errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
  End Sub

#End Region

  ''**********************************************************************************************
  '' ----------------------------------------------------------
  '' Ensure that the record has not already been modified and
  '' that we are not trying to overwrite changes.
  '' ----------------------------------------------------------
  Public Overrides Function IsTimeStampCurrent() As Boolean
    If "ConcurTimeStamp".Length = 0 Then Return True ' Record does not support "Concurrency Timestamp"
    ' The check is built on OldId and the timestamp in memory, so it compares against the row as
    ' loaded, not against any key changed since.
    Dim filterArgs As New FilterArguments

    With filterArgs
      .ClearFilterParameters()
      .Id("=") = CInt(OldId)
      .ConcurTimeStamp("=") = ConcurTimeStamp
    End With
    Return IsTimeStampCurrent(filterArgs)
  End Function

  ''' <summary>
  ''' Used by ValidateRecordUsingDatabase when IsTimeStampCurrent returns False.
  ''' </summary>
  Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

#Region "DeleteAllRecords Methods"


  ''***************************************************************************
  ''Description:	Deletes all related child records and then deletes itself.
  '' The checks for valid relationships prior to deletion are performed by
  '' functions that are normally called by the client.
  ''***************************************************************************
  Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult 
    ' Passes the base routine a fresh PackagingMaterialReceipt made with mSysArgs only, so that
    ' instance is not given this object's mDbTransaction.
    Return Me.DeleteRecordsByIds(New PackagingMaterialReceipt(Me.mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
  End Function

  Public Overrides Function DeleteAllRecords() As IMethodResult 
    ' A new FilterArguments still has its default DeletedDate parameter, so "all" is limited by
    ' that condition. Events are not broadcast and warnings are not ignored.
    Dim filterArgs As New FilterArguments
    Return DeleteRecordsByFilterArguments(filterArgs, False, False)
  End Function

#End Region

#Region "DeleteRecordsBy<ForeignKeyFields...> Methods"
  '***************************************************************************
  ' This section contains DeleteRecordsBy<ForeignKeyFields...> functions which
  ' are used for Cascade Deletion.
  '***************************************************************************
#Region "GetDeleteFilterArguments"

  '***************************************************************************
  ' The following two functions (based on GetFetchFilterArguments) return a
  ' filter argument objects to be used within delete statements.  They are
  ' based on the Date 'Zero'.  If more complex filter arguments are required
  ' they should be written as set out below.
  '***************************************************************************
  Private Function GetDeleteFilterArguments() As FilterArguments
    ' Keeps the default DeletedDate parameter unless EnforceDelete is set, in which case the
    ' filter is cleared so the cascade reaches every matching row.
    Dim filterArgs As FilterArguments = New FilterArguments
    If EnforceDelete Then filterArgs.ClearFilterParameters()
    Return filterArgs
  End Function

#End Region

  Public Function DeleteRecordsByPackagingMaterialSupplierId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
    ' Cascade helpers: each adds one equality condition on a foreign key or date to the delete
    ' filter and hands it to the base DeleteRecordsByFilterArguments.
    Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
    filterArgs.PackagingMaterialSupplierId("=") = value
    Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
  End Function
  Public Function DeleteRecordsByFacilityId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
    Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
    filterArgs.FacilityId("=") = value
    Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
  End Function
  Public Function DeleteRecordsByReceiptedDate(ByVal value As Date, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
    Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
    filterArgs.ReceiptedDate("=") = value
    Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
  End Function
  Public Function DeleteRecordsByPackagingPurchaseOrderId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
    Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
    filterArgs.PackagingPurchaseOrderId("=") = value
    Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
  End Function
  Public Function DeleteRecordsByPackagingMaterialReceiptStatusId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
    Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
    filterArgs.PackagingMaterialReceiptStatusId("=") = value
    Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
  End Function

#End Region

#Region "ReActivateRecord"

  ''' <summary>Allows record to be reactivated</summary>
  ''' <param name="value"></param>
  ''' <remarks>
  '''   Note the reactivate method will decrement the DeletedDate by one
  '''   minute in this case in order to facilitate the reactivation of any
  '''   child records that have been deleted along with it.
  '''   This therefore ensures that those child records deleted at the same
  '''   time, can be undeleted, whilst retaining consistency.
  ''' </remarks>
  Public Overrides Sub ReActivateRecord(ByVal value As Object)

    If "DeletedDate".Length = 0 Then Exit Sub ' Does not support deleted date
    ' A separate instance on the same transaction does the undelete, so this object's own row is
    ' not touched.
    Dim deleteObj As New PackagingMaterialReceipt(mSysArgs, mDbTransaction)
    Dim mr As IMethodResult = deleteObj.OpenRecord(value)
    If mr.Result <> IMethodResult.MethodResultStatus.Success Then
      Throw New InvalidOperationException(mr.ErrorMessage)
    End If
    ' As with Deletion of Child records, subtract one minute from the
    ' DeletedDate of Object.  Refection of this is required in the audit table.
    Dim originalDeletedDate As Date = deleteObj.DeletedDate.AddMinutes(-1)
    ' Assigning the empty date makes the DeletedDate setter clear RecordIsDeleted, and the
    ' following save writes it. For example, a receipt deleted at 10:30 is saved as not deleted,
    ' and its children are then searched with 10:29.
    deleteObj.DeletedDate = Constants.EmptyDateValue
    mr = deleteObj.SaveRecord
    If mr.Result <> IMethodResult.MethodResultStatus.Success Then
      Throw New InvalidOperationException(mr.ErrorMessage)
    End If
    ' Failures to open or save throw InvalidOperationException rather than returning a result, so
    ' the children are handled only after the parent has been saved successfully.
    ReActivateChildRecords(value, originalDeletedDate)
  End Sub

#End Region

#End Region

#Region "ListAsObjects Methods"

  '***************************************************************************
  'Description: Populates a generic list of specific Objects.
  '***************************************************************************

  Public Function ListByFilterArguments(filterArgs As IFilterArguments) As List(Of PackagingMaterialReceipt)
    ' Loads full rows for the given filter and wraps each row in its own object on the same
    ' transaction. There is no client-type switch, so this always runs local SQL.
    Dim objList As List(Of PackagingMaterialReceipt) = New List(Of PackagingMaterialReceipt)
    Dim sql As String = _
        "SELECT  " & _
            "PackagingMaterialReceiptId, " & _
            "ReceiptNumber, " & _
            "PackagingMaterialSupplierId, " & _
            "FacilityId, " & _
            "ReceiptedDate, " & _
            "PoNumber, " & _
            "Comment, " & _
            "DeletedDate, " & _
            "CreatedDateTime, " & _
            "ConcurTimeStamp, " & _
            "PackagingPurchaseOrderId, " & _
            "PackagingMaterialReceiptStatusId " & _
          "FROM [dbo].[PackagingMaterialReceipt]"

    Dim whereSql As String = String.Empty

    Dim dat As DataTable
    ' whereSql starts empty. Data.CreateCommand receives the filter and builds the query from it.
    Using dbCmd As Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, whereSql)
      dat = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
    End Using

    Dim obj As PackagingMaterialReceipt
    For Each row As DataRow In dat.Rows
      obj = New PackagingMaterialReceipt(mSysArgs, mDbTransaction)
      obj.OpenRecordByDataRow(row)
      objList.Add(obj)
    Next
    Return objList
  End Function


#End Region


  Public Function PackagingMaterialReceipts() As IQueryable(Of PackagingMaterialReceipt) 
    ' Starts from a new FilterArguments, so the constructor's default DeletedDate parameter
    ' applies.
    Return Me.PackagingMaterialReceipts(New PackagingMaterialReceipt.FilterArguments)
  End Function

  Private Function PackagingMaterialReceipts(filterArgs As IFilterArguments) As IQueryable(Of PackagingMaterialReceipt)
    Dim objList As List(Of PackagingMaterialReceipt) = New List(Of PackagingMaterialReceipt)
    Dim sql As String = _
        "SELECT  " & _
            "PackagingMaterialReceiptId, " & _
            "ReceiptNumber, " & _
            "PackagingMaterialSupplierId, " & _
            "FacilityId, " & _
            "ReceiptedDate, " & _
            "PoNumber, " & _
            "Comment, " & _
            "DeletedDate, " & _
            "CreatedDateTime, " & _
            "ConcurTimeStamp, " & _
            "PackagingPurchaseOrderId, " & _
            "PackagingMaterialReceiptStatusId " & _
          "FROM [dbo].[PackagingMaterialReceipt]"

    Dim whereSql As String = String.Empty

    Dim dat As DataTable
    Using dbCmd As Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, whereSql)
      dat = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
    End Using

    Dim obj As PackagingMaterialReceipt
    For Each row As DataRow In dat.Rows
      obj = New PackagingMaterialReceipt(mSysArgs, mDbTransaction)
      obj.OpenRecordByDataRow(row)
      objList.Add(obj)
    Next
    ' All matching rows are loaded first. The IQueryable wraps an in-memory array, so any LINQ the
    ' caller adds runs in memory, not in SQL.
    Return objList.ToArray().AsQueryable()
  End Function
#Region "List Methods"

  '***************************************************************************
  ' Returns DataTable containing all records in database meeting criteria
  ' of filterArgs.
  '***************************************************************************
  Public Overrides Function ListAsDataTable() As DataTable
    Return Me.ListAsDataTable(New PackagingMaterialReceipt.FilterArguments)
  End Function
  Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.MVC16s, ISystemArguments.ClientTypeIndex.MVC32r
        ' MVC16s and MVC32r clients receive the provider's table, and none of the local SQL below
        ' runs for them.
        Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
    End Select
    Dim sqlAll As String
    Dim orderbySql As String
    Dim orderBypart2 As String
    Dim groupBysql As String

    ' Only the empty OptionalStringArgument is supported. Any other value throws
    ' NotImplementedException before a command is built.
    Select Case filterArgs.OptionalStringArgument
      Case ""
        sqlAll = LIST_SQL
        orderbySql = LIST_SQL_ORDER_BY
        orderBypart2 = ""
      Case Else
        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
    End Select
    ' The WHERE text comes from the filter's stored conditions and is passed on together with the
    ' filter itself.
    groupBysql = Data.CreateWhereFromArrayList(filterArgs)

    ' Create command object
    Using cmd As System.Data.Common.DbCommand = Data.CreateCommand(mDb,
                                                                   mDbTransaction,
                                                                   filterArgs,
                                                                   sqlAll,
                                                                   groupBysql,
                                                                   orderbySql,
                                                                   orderBypart2
                                                                  )

      Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
    End Using


  End Function

#End Region

#Region "Fetch List for Ddl Methods"

  '***************************************************************************
  ' This is the interface function called by client applications to populate
  ' drop down listboxes.  mDisplayMember and mValueMember must contain 
  ' surrogate key values and the primary key respectively.  Display Member
  ' defaults to 'UserCode' in BaseFieldNames class.
  '***************************************************************************

  Public Overrides Function FetchListForComboControl() As DataTable
    ' Starts from a new FilterArguments, so the default DeletedDate parameter applies to the combo
    ' list.
    Return FetchListForComboControl(New PackagingMaterialReceipt.FilterArguments)
  End Function
  Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
    ' Declare local variables
    Dim sqlAll As String
    Dim orderbySql As String
    Dim orderByPart2 As String

    ' Alter SQL as required.
    Select Case filterArgs.OptionalStringArgument
      Case ""
        orderByPart2 = ""
        orderbySql = ""
        sqlAll = "SELECT  [dbo].[PackagingMaterialReceipt].PackagingMaterialReceiptId As [ID], [dbo].[PackagingMaterialReceipt].ReceiptNumber AS [Receipt Number] FROM [dbo].[PackagingMaterialReceipt]"
        orderbySql = " ORDER BY [dbo].[PackagingMaterialReceipt].ReceiptNumber ASC" 'DisplayMember
        If filterArgs Is Nothing Then filterArgs = New FilterArguments()
        ' Adds Id > -1 to the caller's own filter object, so the caller's filter comes back
        ' holding this extra condition.
        CType(filterArgs, PackagingMaterialReceipt.FilterArguments).Id(">") = -1
      Case Else
        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
    End Select
    Dim groupBysql As String = Data.CreateWhereFromArrayList(filterArgs)
    Return Me.FetchListForComboControl(filterArgs,
                                       sqlAll,
                                       groupBysql,
                                       orderbySql,
                                       orderByPart2
                                      )
  End Function

  Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
    ' Checks uniqueness on ReceiptNumber only, after mapping it to whatever column name the given
    ' table uses.
    Dim targetFields As String() = {"ReceiptNumber"}
    targetFields = Me.GetMappedFieldNames(targetFields)

    Return Data.IsRecordUniqueInDataTable(datTable, row, targetFields )
  End Function
#End Region

#Region "Fetch List for Grid Methods"

  '***************************************************************************
  ' This is the interface Function called by client applications to populate
  ' Data Grids and other similar controls.
  '***************************************************************************

  Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
    Dim orderBySql As String = String.Empty
    Return FetchList(filterArgs, orderBySql)
  End Function

  Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
    ' A Nothing filter is replaced with a new FilterArguments, which brings in the default
    ' DeletedDate parameter.
    If filterArgs Is Nothing Then filterArgs = New PackagingMaterialReceipt.FilterArguments
    Dim sqlAll As String
    Dim orderByPart2 As String
    Dim groupBySql As String

    Select Case filterArgs.OptionalStringArgument
      Case ""
        orderByPart2 = ""
        ' The two status columns are included only when the registry AccountingSystemId equals 15.
        ' The status INNER JOIN below is always present, so receipts whose status row is missing
        ' are left out in either case.
        Dim showStatus As Boolean = Registry.AppReg(mSysArgs, mDbTransaction).AccountingSystemId = 15
        ' Supplier, facility and status use INNER JOINs, so a receipt with no matching row in any
        ' of them does not appear. The purchase order uses a LEFT JOIN, and the Packaging Purchase
        ' Order column falls back to the receipt's own PoNumber when no order matched. For
        ' example, a receipt with PoNumber "A12" and no linked order shows "A12".
        sqlAll = "SELECT [dbo].[PackagingMaterialReceipt].PackagingMaterialReceiptId AS [ID], " &
                 "[dbo].[PackagingMaterialReceipt].ReceiptNumber AS [Receipt Number], " &
                 "[dbo].[PackagingMaterialSupplier].PackagingMaterialSupplierId, " &
                 "[dbo].[PackagingMaterialSupplier].PackagingMaterialSupplierDescription AS [Packaging Material Supplier], " &
                 "[dbo].[Facility].FacilityId, " &
                 "[dbo].[Facility].FacilityDescription AS [Facility]" &
                 If(showStatus, ", dbo.PackagingMaterialReceiptStatus.PackagingMaterialReceiptStatusId", "") &
                 If(showStatus, ", dbo.PackagingMaterialReceiptStatus.PackagingMaterialReceiptStatusDescription AS [Status]", "") &
                 ", [dbo].[PackagingMaterialReceipt].ReceiptedDate AS [Receipted Date], " &
                 "(CASE WHEN PackagingPurchaseOrders.PackagingPurchaseOrderId IS NULL THEN [dbo].[PackagingMaterialReceipt].PoNumber ELSE PackagingPurchaseOrders.PPONumber END)  AS [Packaging Purchase Order], " &
                 "[dbo].[PackagingMaterialReceipt].PONumber AS [PO Number], " &
                 "[dbo].[PackagingMaterialReceipt].Comment AS [Comment], " &
                 "[dbo].[PackagingMaterialReceipt].DeletedDate AS [Deleted Date], " &
                 "[dbo].[PackagingMaterialReceipt].ConcurTimeStamp AS [Concur Time Stamp] " &
                 "FROM [dbo].[PackagingMaterialReceipt]  " &
                 "INNER JOIN dbo.[PackagingMaterialSupplier] ON [dbo].[PackagingMaterialReceipt].[PackagingMaterialSupplierId] = dbo.[PackagingMaterialSupplier].[PackagingMaterialSupplierId] " &
                 "INNER JOIN dbo.[Facility] ON [dbo].[PackagingMaterialReceipt].[FacilityId] = dbo.[Facility].[FacilityId] " &
                 "LEFT OUTER JOIN dbo.PackagingPurchaseOrders ON [dbo].[PackagingMaterialReceipt].[PackagingPurchaseOrderId] = dbo.PackagingPurchaseOrders.[PackagingPurchaseOrderId] " &
                 "INNER JOIN dbo.PackagingMaterialReceiptStatus ON [dbo].[PackagingMaterialReceipt].[PackagingMaterialReceiptStatusId] = dbo.PackagingMaterialReceiptStatus.[PackagingMaterialReceiptStatusId]"
      Case Else
        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
    End Select
    groupBySql = Data.CreateWhereFromArrayList(filterArgs)
    Return FetchList(filterArgs, sqlAll, groupBySql, orderBySql, orderByPart2)
  End Function

  Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.MVC16s, ISystemArguments.ClientTypeIndex.MVC32r
        ' Named fetches are served only through DalvaVanProvider. Locally, every fetchName throws
        ' NotImplementedException.
        Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
      Case Else
        Select Case fetchName
          Case Else
            Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
        End Select
    End Select
  End Function

#End Region

  Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.MVC16s, ISystemArguments.ClientTypeIndex.MVC32r
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
      Case Else
        ' Locally, no method name is handled: errmsg names the method and the type, and the call
        ' returns False.
        Select Case methodName
          Case Else
            errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
            Return False
        End Select
    End Select
  End Function

  Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.MVC16s, ISystemArguments.ClientTypeIndex.MVC32r
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
      Case Else
        ' Same as the string overload: locally every fetchName is rejected with an error message
        ' and False.
        Select Case fetchName
          Case Else
            errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
            Return False
        End Select
    End Select
  End Function
#Region "ListAsObjects Methods"

  '***************************************************************************
  'Description: Populates a generic list of specific Objects.
  '***************************************************************************

  Public Function ListAsPackagingMaterialReceipts() As List(Of PackagingMaterialReceipt)
    ' Passes Nothing, unlike PackagingMaterialReceipts(), which passes a new FilterArguments with
    ' its default DeletedDate parameter. What Nothing selects is left to Data.CreateCommand.
    Return ListAsPackagingMaterialReceipts(Nothing)
  End Function

  Private Function ListAsPackagingMaterialReceipts(filterArgs As IFilterArguments) As List(Of PackagingMaterialReceipt)
    ' Builds one object per row of the full-column SELECT, with no client-type switch.
    Dim objList As List(Of PackagingMaterialReceipt) = New List(Of PackagingMaterialReceipt)
    Dim sql As String = _
        "SELECT  " & _
            "PackagingMaterialReceiptId, " & _
            "ReceiptNumber, " & _
            "PackagingMaterialSupplierId, " & _
            "FacilityId, " & _
            "ReceiptedDate, " & _
            "PoNumber, " & _
            "Comment, " & _
            "DeletedDate, " & _
            "CreatedDateTime, " & _
            "ConcurTimeStamp, " & _
            "PackagingPurchaseOrderId, " & _
            "PackagingMaterialReceiptStatusId " & _
          "FROM [dbo].[PackagingMaterialReceipt]"

    Dim whereSql As String = String.Empty

    Dim dat As DataTable
    Using dbCmd As Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, whereSql)
      dat = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
    End Using

    Dim obj As PackagingMaterialReceipt
    For Each row As DataRow In dat.Rows
      obj = New PackagingMaterialReceipt(mSysArgs, mDbTransaction)
      obj.OpenRecordByDataRow(row)
      objList.Add(obj)
    Next
    Return objList
  End Function


  Public Function ListAsPackagingMaterialReceiptsWithProperties(filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of PackagingMaterialReceipt)
    Dim objList As New List(Of PackagingMaterialReceipt)

    ' The base result is cast to DataTable, and anything else throws InvalidCastException. Each
    ' object is loaded only with the columns that the property list produced.
    Dim dat As DataTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)

    Dim obj As PackagingMaterialReceipt
    For Each row As DataRow In dat.Rows
      obj = New PackagingMaterialReceipt(mSysArgs, mDbTransaction)
      obj.OpenRecordByDataRow(row)
      objList.Add(obj)
    Next
    Return objList
  End Function

#End Region


#Region "List as iQueryable"
#Region "ListIQueryableBy<ForeignKeyFields...> Methods"


  ''' <summary>
  ''' Like the other ...By... helpers below, it combines DeletedDate &gt;= deletedDate with one
  ''' equality condition. Passing a later date narrows the result to rows whose DeletedDate is on or
  ''' after it.
  ''' </summary>
  Public Function PackagingMaterialReceiptsByPackagingMaterialSupplierId(value As Integer,  deletedDate As Date) As IQueryable(Of PackagingMaterialReceipt) 
    Dim filterArgs  As New PackagingMaterialReceipt.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.PackagingMaterialSupplierId("=") = value
    Return PackagingMaterialReceipts(filterArgs)
  End Function

#End Region
#End Region

#Region "ListDataTableBy<ForeignKeyFields...> Methods"
#Region "ListAsDataTable Methods"


  ''' <summary>
  ''' Goes through ListAsDataTable, so MVC16s and MVC32r clients get the provider's table and the
  ''' others get LIST_SQL with these conditions.
  ''' </summary>
  Public Function ListAsDataTableByPackagingMaterialSupplierId(ByVal value As Integer, deletedDate As Date) As DataTable
    Dim filterArgs  As New PackagingMaterialReceipt.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.PackagingMaterialSupplierId("=") = value
    Return ListAsDataTable(filterArgs)
  End Function

#End Region
#End Region

#Region "List as Objects"
#Region "ListBy<ForeignKeyFields...> Methods"


  ''' <summary>
  ''' Goes through the private ListAsPackagingMaterialReceipts, which has no client-type switch, so
  ''' local SQL runs for every client type.
  ''' </summary>
  Public Function ListAsPackagingMaterialReceiptsByPackagingMaterialSupplierId(value As Integer, deletedDate As Date) As List(Of PackagingMaterialReceipt)
    Dim filterArgs  As New PackagingMaterialReceipt.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.PackagingMaterialSupplierId("=") = value
    Return ListAsPackagingMaterialReceipts(filterArgs)
  End Function

#End Region
#End Region

#Region "FetchListBy<ForeignKeyFields...> Methods"
  
  ''' <summary>
  ''' Goes through FetchListForComboControl, which also adds Id &gt; -1 to the filter before the
  ''' query.
  ''' </summary>
  Public Function FetchListForComboControlByPackagingMaterialSupplierId(value As Integer, deletedDate As Date) As DataTable
    Dim filterArgs  As New PackagingMaterialReceipt.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.PackagingMaterialSupplierId("=") = value
    Return FetchListForComboControl(filterArgs)
  End Function

#End Region

#Region "List as iQueryable"
#Region "ListIQueryableBy<ForeignKeyFields...> Methods"


  ''' <summary>
  ''' Facility version of the in-memory IQueryable helper. The database returns every matching row
  ''' before any LINQ the caller applies.
  ''' </summary>
  Public Function PackagingMaterialReceiptsByFacilityId(value As Integer,  deletedDate As Date) As IQueryable(Of PackagingMaterialReceipt) 
    Dim filterArgs  As New PackagingMaterialReceipt.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.FacilityId("=") = value
    Return PackagingMaterialReceipts(filterArgs)
  End Function

#End Region
#End Region

#Region "ListDataTableBy<ForeignKeyFields...> Methods"
#Region "ListAsDataTable Methods"


  Public Function ListAsDataTableByFacilityId(ByVal value As Integer, deletedDate As Date) As DataTable
    Dim filterArgs  As New PackagingMaterialReceipt.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.FacilityId("=") = value
    Return ListAsDataTable(filterArgs)
  End Function

#End Region
#End Region

#Region "List as Objects"
#Region "ListBy<ForeignKeyFields...> Methods"


  Public Function ListAsPackagingMaterialReceiptsByFacilityId(value As Integer, deletedDate As Date) As List(Of PackagingMaterialReceipt)
    Dim filterArgs  As New PackagingMaterialReceipt.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.FacilityId("=") = value
    Return ListAsPackagingMaterialReceipts(filterArgs)
  End Function

#End Region
#End Region

#Region "FetchListBy<ForeignKeyFields...> Methods"
  
  Public Function FetchListForComboControlByFacilityId(value As Integer, deletedDate As Date) As DataTable
    Dim filterArgs  As New PackagingMaterialReceipt.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.FacilityId("=") = value
    Return FetchListForComboControl(filterArgs)
  End Function

#End Region

#Region "List as DataTable"
#Region "ListDataTableBy<ForeignKeyFields...> Methods"


  ''' <summary>
  ''' There is no IQueryable or combo variant for ReceiptedDate. The date is matched by equality, so
  ''' a stored time component must match exactly.
  ''' </summary>
  Public Function ListAsDataTableByReceiptedDate(ByVal value As Date, deletedDate As Date) As DataTable
    Dim filterArgs  As New PackagingMaterialReceipt.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.ReceiptedDate("=") = value
    Return ListAsDataTable(filterArgs)
  End Function

#End Region
#End Region

#Region "List as Objects"
#Region "ListBy<ForeignKeyFields...> Methods"


  Public Function ListAsPackagingMaterialReceiptsByReceiptedDate(value As Date, deletedDate As Date) As List(Of PackagingMaterialReceipt)
    Dim filterArgs  As New PackagingMaterialReceipt.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.ReceiptedDate("=") = value
    Return ListAsPackagingMaterialReceipts(filterArgs)
  End Function

#End Region
#End Region


#Region "List as iQueryable"
#Region "ListIQueryableBy<ForeignKeyFields...> Methods"


  ''' <summary>
  ''' The deleted-date helpers set only DeletedDate &gt;= value, with no second condition.
  ''' </summary>
  Public Function PackagingMaterialReceiptsByDeletedDate(value As Date) As IQueryable(Of PackagingMaterialReceipt) 
    Dim filterArgs  As New PackagingMaterialReceipt.FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return PackagingMaterialReceipts(filterArgs)
  End Function

#End Region
#End Region

#Region "ListDataTableBy<ForeignKeyFields...> Methods"
#Region "ListAsDataTable Methods"


  Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
    Dim filterArgs  As New PackagingMaterialReceipt.FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return ListAsDataTable(filterArgs)
  End Function

#End Region
#End Region

#Region "List as Objects"
#Region "ListBy<ForeignKeyFields...> Methods"


  Public Function ListAsPackagingMaterialReceiptsByDeletedDate(value As Date) As List(Of PackagingMaterialReceipt)
    Dim filterArgs  As New PackagingMaterialReceipt.FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return ListAsPackagingMaterialReceipts(filterArgs)
  End Function

#End Region
#End Region

#Region "FetchListBy<ForeignKeyFields...> Methods"
  
  Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
    Dim filterArgs  As New PackagingMaterialReceipt.FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return FetchListForComboControl(filterArgs)
  End Function

#End Region

#Region "List as iQueryable"
#Region "ListIQueryableBy<ForeignKeyFields...> Methods"


  ''' <summary>
  ''' Purchase order version. Receipts left at the -1 default match only when value is -1.
  ''' </summary>
  Public Function PackagingMaterialReceiptsByPackagingPurchaseOrderId(value As Integer,  deletedDate As Date) As IQueryable(Of PackagingMaterialReceipt) 
    Dim filterArgs  As New PackagingMaterialReceipt.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.PackagingPurchaseOrderId("=") = value
    Return PackagingMaterialReceipts(filterArgs)
  End Function

#End Region
#End Region

#Region "ListDataTableBy<ForeignKeyFields...> Methods"
#Region "ListAsDataTable Methods"


  Public Function ListAsDataTableByPackagingPurchaseOrderId(ByVal value As Integer, deletedDate As Date) As DataTable
    Dim filterArgs  As New PackagingMaterialReceipt.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.PackagingPurchaseOrderId("=") = value
    Return ListAsDataTable(filterArgs)
  End Function

#End Region
#End Region

#Region "List as Objects"
#Region "ListBy<ForeignKeyFields...> Methods"


  Public Function ListAsPackagingMaterialReceiptsByPackagingPurchaseOrderId(value As Integer, deletedDate As Date) As List(Of PackagingMaterialReceipt)
    Dim filterArgs  As New PackagingMaterialReceipt.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.PackagingPurchaseOrderId("=") = value
    Return ListAsPackagingMaterialReceipts(filterArgs)
  End Function

#End Region
#End Region

#Region "FetchListBy<ForeignKeyFields...> Methods"
  
  Public Function FetchListForComboControlByPackagingPurchaseOrderId(value As Integer, deletedDate As Date) As DataTable
    Dim filterArgs  As New PackagingMaterialReceipt.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.PackagingPurchaseOrderId("=") = value
    Return FetchListForComboControl(filterArgs)
  End Function

#End Region

#Region "List as iQueryable"
#Region "ListIQueryableBy<ForeignKeyFields...> Methods"


  ''' <summary>
  ''' Status version. New rows default to PackagingMaterialReceiptStatusIndex.Processed, so they are
  ''' counted under that status unless changed.
  ''' </summary>
  Public Function PackagingMaterialReceiptsByPackagingMaterialReceiptStatusId(value As Integer,  deletedDate As Date) As IQueryable(Of PackagingMaterialReceipt) 
    Dim filterArgs  As New PackagingMaterialReceipt.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.PackagingMaterialReceiptStatusId("=") = value
    Return PackagingMaterialReceipts(filterArgs)
  End Function

#End Region
#End Region

#Region "ListDataTableBy<ForeignKeyFields...> Methods"
#Region "ListAsDataTable Methods"


  Public Function ListAsDataTableByPackagingMaterialReceiptStatusId(ByVal value As Integer, deletedDate As Date) As DataTable
    Dim filterArgs  As New PackagingMaterialReceipt.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.PackagingMaterialReceiptStatusId("=") = value
    Return ListAsDataTable(filterArgs)
  End Function

#End Region
#End Region

#Region "List as Objects"
#Region "ListBy<ForeignKeyFields...> Methods"


  Public Function ListAsPackagingMaterialReceiptsByPackagingMaterialReceiptStatusId(value As Integer, deletedDate As Date) As List(Of PackagingMaterialReceipt)
    Dim filterArgs  As New PackagingMaterialReceipt.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.PackagingMaterialReceiptStatusId("=") = value
    Return ListAsPackagingMaterialReceipts(filterArgs)
  End Function

#End Region
#End Region

#Region "FetchListBy<ForeignKeyFields...> Methods"
  
  Public Function FetchListForComboControlByPackagingMaterialReceiptStatusId(value As Integer, deletedDate As Date) As DataTable
    Dim filterArgs  As New PackagingMaterialReceipt.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.PackagingMaterialReceiptStatusId("=") = value
    Return FetchListForComboControl(filterArgs)
  End Function

#End Region

#Region "Record Count by Foreign Keys Methods"
#Region "RecordCountBy Methods"


  ''' <summary>
  ''' The count helpers use the same condition pairs as the list helpers, and the base RecordCount
  ''' returns the number of matching rows.
  ''' </summary>
  Public Function RecordCountByPackagingMaterialSupplierId(ByVal value As Integer, deletedDate As Date) As Integer
    Dim filterArgs  As New PackagingMaterialReceipt.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.PackagingMaterialSupplierId("=") = value
    Return RecordCount(filterArgs)
  End Function
  Public Function RecordCountByFacilityId(ByVal value As Integer, deletedDate As Date) As Integer
    Dim filterArgs  As New PackagingMaterialReceipt.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.FacilityId("=") = value
    Return RecordCount(filterArgs)
  End Function
  Public Function RecordCountByReceiptedDate(ByVal value As Date, deletedDate As Date) As Integer
    Dim filterArgs  As New PackagingMaterialReceipt.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.ReceiptedDate("=") = value
    Return RecordCount(filterArgs)
  End Function
  Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
    Dim filterArgs  As New PackagingMaterialReceipt.FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return RecordCount(filterArgs)
  End Function
  Public Function RecordCountByPackagingPurchaseOrderId(ByVal value As Integer, deletedDate As Date) As Integer
    Dim filterArgs  As New PackagingMaterialReceipt.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.PackagingPurchaseOrderId("=") = value
    Return RecordCount(filterArgs)
  End Function
  Public Function RecordCountByPackagingMaterialReceiptStatusId(ByVal value As Integer, deletedDate As Date) As Integer
    Dim filterArgs  As New PackagingMaterialReceipt.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.PackagingMaterialReceiptStatusId("=") = value
    Return RecordCount(filterArgs)
  End Function

#End Region
#End Region


#Region "Constructor - New\Init Sub"

  ''' <summary>
  ''' Every constructor delegates to the base, which is expected to call NewCommon below. That is
  ''' where the class-specific settings are applied.
  ''' </summary>
  Public Sub New()
    MyBase.New()
  End Sub

  Public Sub New(ByVal sysArgs As ISystemArguments)
    MyBase.New(sysArgs)
  End Sub

  Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
    MyBase.New(transaction)
  End Sub

  Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
    MyBase.New(sysArgs, transaction)
  End Sub

  ''' <summary>
  ''' The base setup runs first, then the readable class name used in messages and the flag marking
  ''' this table as one that uses DeletedDate.
  ''' </summary>
  Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
    MyBase.NewCommon(sysArgs, transaction)


    ' These variables initialised first because used by called functions.

    Me.ClassNameAsWords = ClassNameToText
    Me.UsesDeletedDate = True


 
  End Sub

#End Region


#Region "RecordData property for webservice bandwidth optimisation"
  Public Overrides Function GetOpenRecordSelect() As String
    ' Returns the 12-column SELECT from FieldNames, so opening a single record reads the same
    ' columns that mDataTableInit defines.
    Return FieldNames.OpenRecordSelect
  End Function

  Public Overrides Property RecordData() As Dictionary(Of Object, Object)
    Get
      ' Converts the current row to a dictionary through Data.DataRowToRecordData.
      Return Data.DataRowToRecordData(Me.mDataRow)
    End Get
    Set(value As Dictionary(Of Object, Object))
      ' A row is created if none exists yet, then filled from the dictionary. The lifecycle flags
      ' are rebuilt from the data: OldId from ID, a key of 0 means new, and a non-empty
      ' DeletedDate means deleted. For example, a dictionary with key 0 makes the next SaveRecord
      ' insert.
      If Me.mDataRow Is Nothing Then NewData()
      Data.RecordDataToDataRow(value, Me.mDataRow)
      OldId = ID
      Me.mbIsNew = (CInt(mDataRow("PackagingMaterialReceiptId")) = 0)
      RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
    End Set
  End Property
#End Region


#Region "mDataTate init"

  Protected Overrides Sub mDataTableInit()
    ' Defines the in-memory schema and defaults that every new row starts from. The key starts at
    ' 0, text at "", dates at Constants.EmptyDateValue, foreign keys at -1, and the timestamp at
    ' Nothing.
    mDataTable = New DataTable
    With mDataTable
      Dim col As DataColumn
      col = New DataColumn("PackagingMaterialReceiptId", GetType(Int32))
      col.DefaultValue = 0
      .Columns.Add(col)
      col = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
      col.DefaultValue = ""
      .Columns.Add(col)
      col = New DataColumn("PackagingMaterialSupplierId", GetType(Int32))
      ' The -1 foreign-key default is the value the lookup properties treat as "no record",
      ' answering with AddNew instead of OpenRecord.
      col.DefaultValue = -1
      .Columns.Add(col)
      col = New DataColumn("FacilityId", GetType(Int32))
      col.DefaultValue = -1
      .Columns.Add(col)
      col = New DataColumn("ReceiptedDate", GetType(Date))
      col.DefaultValue = Constants.EmptyDateValue
      .Columns.Add(col)
      col = New DataColumn("PoNumber", GetType(String))
      col.DefaultValue = ""
      .Columns.Add(col)
      col = New DataColumn("Comment", GetType(String))
      col.DefaultValue = ""
      .Columns.Add(col)
      col = New DataColumn("DeletedDate", GetType(Date))
      col.DefaultValue = Constants.EmptyDateValue
      .Columns.Add(col)
      ' No default is set here. AddNew fills this column, and CreatedDateTime reads DBNull as
      ' Date.MinValue.
      col = New DataColumn("CreatedDateTime", GetType(Date))
      .Columns.Add(col)
      col = New DataColumn("ConcurTimeStamp", GetType(Byte()))
      col.DefaultValue = Nothing
      .Columns.Add(col)
      col = New DataColumn("PackagingPurchaseOrderId", GetType(Int32))
      col.DefaultValue = -1
      .Columns.Add(col)
      col = New DataColumn("PackagingMaterialReceiptStatusId", GetType(Int32))
      ' New receipts start with the Processed status index, so ValidateRecord's zero check passes
      ' unless the status is cleared.
      col.DefaultValue = DorleZa.BusinessObjects.PackagingMaterialReceiptStatus.PackagingMaterialReceiptStatusIndex.Processed
      .Columns.Add(col)

    End With
  End Sub

#End Region

#Region " Overrides, Interfaces DeleteRecordOK"

  ''**********************************************************************************************
  ' Displays a warning if any child records have entries.
  ' Ignores warning and determines whether the record can be deleted by
  ' verifying that any constraint conditions are met.
  Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
    ' mr starts as Failure, and each return below either leaves it or replaces it. MVC16s and
    ' MVC32r clients take both messages from the provider.
    Dim mr As IMethodResult = New MethodResult(IMethodResult.MethodResultStatus.Failure)
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.MVC16s, ISystemArguments.ClientTypeIndex.MVC32r
        ' MVC16s and MVC32r clients get both the error text and the warning text from
        ' DalvaVanProvider.
        If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me,
                                                   value,
                                                   mr.ErrorMessage,
                                                   mr.WarningMessage,
                                                   ignoreWarnings) Then
          mr.Result = IMethodResult.MethodResultStatus.Success
        Else
          mr.Result = IMethodResult.MethodResultStatus.Failure
        End If
        Return mr
      Case Else
        Dim objectBeingUsed As String = ClassNameAsWords
        Dim delObjCount As Integer
        Dim delObj As PackagingMaterialReceiptMaterial
        If Len(mr.ErrorMessage) > 0 Then
          Return mr
        End If
        delObj = New PackagingMaterialReceiptMaterial(mSysArgs, mDbTransaction)
        ' Counts receipt material lines for this receipt, passing Date.Now as the child count's
        ' date argument.
        delObjCount = delObj.RecordCountByPackagingMaterialReceiptId(CInt(value), Date.Now())
        ' For example, 3 lines give "Packaging Material Receipt is currently assigned to 3 …
        ' record(s), cannot delete", with the child's ClassNameAsWords in the gap.
        If delObjCount > 0 Then mr.WarningMessage += objectBeingUsed & " is currently assigned to " & delObjCount & " " & delObj.ClassNameAsWords & " record(s), cannot delete" & ControlChars.CrLf
        ' With ignoreWarnings, Success is returned whatever the count is. Otherwise a warning
        ' leaves mr as Failure, and no lines gives Success.
        If ignoreWarnings Then
          Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        ElseIf Len(mr.WarningMessage) > 0 Then
          Return mr
        Else
          mr.Result = IMethodResult.MethodResultStatus.Success
          Return mr
        End If
    End Select

  End Function


  Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)

  Dim receiptMaterial As New PackagingMaterialReceiptMaterial(mSysArgs, mDbTransaction)
  ' Child lines are selected with the date ReActivateRecord computed, one minute before the
  ' parent's DeletedDate. Each line is then undeleted through its own ReActivateRecord.
  Dim deleteRecords As List(Of PackagingMaterialReceiptMaterial) = receiptMaterial.ListAsPackagingMaterialReceiptMaterialsByPackagingMaterialReceiptId(CInt(value), originalDeletedDate)

  For Each tobj As PackagingMaterialReceiptMaterial In deleteRecords
    tobj.ReActivateRecord(tobj.ID)
  Next


  Dim receiptMaterialIds As New List(Of Integer)
  ' Distinct IDs of the lines just reactivated. UpdateInventoryForDeletion gets True here, where
  ' DeleteRecord passes False for the same kind of list.
  receiptMaterialIds = (From rm In deleteRecords
                       Select CInt(rm.ID)).Distinct().ToList()

    Dim mrInventory As IMethodResult = PackagingMaterialReceiptMaterial.UpdateInventoryForDeletion(mSysArgs, receiptMaterialIds, True)
    ' An inventory failure throws InvalidOperationException after the lines have already been
    ' reactivated.
    If mrInventory.Result <> IMethodResult.MethodResultStatus.Success Then
      Throw New InvalidOperationException(mrInventory.ErrorMessage)
    End If

  End Sub

#End Region

#Region "Overrides, Interfaces DeletChildren"

  ''**********************************************************************************************
  ' Deletes the lines records prior
  Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
    Try
      Dim detailObj As PackagingMaterialReceiptMaterial = New PackagingMaterialReceiptMaterial(mSysArgs, mDbTransaction)
       ' EnforceDelete on the child helper lets the line deletion go through once the parent
       ' delete has reached this point.
       detailObj.EnforceDelete = True  ' Force a delete if we get this far
      Return detailObj.DeleteRecordsByPackagingMaterialReceiptId(CInt(value), broadCastEvents, ignoreWarnings)

    Catch ex As Exception
      ' Exceptions are returned as a failed MethodResult, so DeleteRecord stops before deleting
      ' the receipt row.
      Return New MethodResult("Error deleting child records for Packaging Material Receipt", ex)
    End Try

  End Function


#End Region

#Region "DeleteRecord Methods"

  ''***************************************************************************
  'Description:	Deletes the record and returns an IMethodResult object.
  '               BeforeDeleteRecord, AfterDeleteRecord, DeleteRecordOK and
  '	              DeleteChildRecords functions provide hooks for any additional
  '               logic to be called before, after or during deletions. 
  '***************************************************************************
  Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
    Dim mr As IMethodResult
    ' Only a boxed Integer 0 matches here. A zero of another numeric type goes on to OpenRecord,
    ' where CInt turns it into 0 and OpenRecord returns Failure.
    If value.Equals(0) Then
      Return New MethodResult(IMethodResult.MethodResultStatus.Failure, "Unable to delete " & ClassNameAsWords & " record where PackagingMaterialReceiptId has not been specified.")
    End If


    ' MVC16s and MVC32r clients hand the whole delete to DalvaVanProvider, including EnforceDelete.
    ' No inventory adjustment, child delete or audit runs locally for them.
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.MVC16s, ISystemArguments.ClientTypeIndex.MVC32r
        mr = New MethodResult
        If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, mr.ErrorMessage) Then
          If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.eRadDelete, value)
          mr.Result = IMethodResult.MethodResultStatus.Success
        Else
          mr.Result = IMethodResult.MethodResultStatus.WCFErrorOnCrud
        End If
        Return mr
      Case Else
        Try
          mr = Me.OpenRecord(value)


          ' When the open succeeds, DeletedDate is earlier than the server date and EnforceDelete
          ' is False, Success is returned at once and nothing is changed.
          If mr.Result = IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Me.EnforceDelete = False Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
          If mr.Result <> IMethodResult.MethodResultStatus.Success Then Return mr
          ' ignoreWarnings is True here, so for these client types DeleteRecordOK returns Success
          ' even when lines exist, and line counts do not block the delete.
          mr = Me.DeleteRecordOK(value, True)
          If mr.Result <> IMethodResult.MethodResultStatus.Success Then Return mr

          Dim receiptMaterialIds As New List(Of Integer)
          ' Line IDs are collected through PackagingMaterialReceiptMaterials before DeleteChildren
          ' removes the lines, so the inventory update still sees them.
          receiptMaterialIds = (From rm In PackagingMaterialReceiptMaterials
                         Select CInt(rm.ID)).Distinct().ToList()

          ' The inventory is updated before anything is deleted. A failure returns here with the
          ' lines and the receipt still in place.
          mr = PackagingMaterialReceiptMaterial.UpdateInventoryForDeletion(mSysArgs, receiptMaterialIds, False)

          If mr.Result <> IMethodResult.MethodResultStatus.Success Then
            Return mr
          End If

          ' The child lines are removed before the receipt row, so a failure here leaves the
          ' receipt row as it is.
          mr = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
          If mr.Result <> IMethodResult.MethodResultStatus.Success Then Return mr
          Dim filterArgs As New PackagingMaterialReceipt.FilterArguments
          With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
          End With
          ' The delete command comes from the base CreateDeleteDbCommand with only the Id
          ' condition, and its row count is not checked.
          Using dbCmd As Common.DbCommand = CreateDeleteDbCommand(filterArgs)
            Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCmd)
          End Using
          RecordIsDeleted = True
          DeleteRecordAudit()


          If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.eRadDelete, value)
          Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
          ' SQL Server error number 547 is turned into the message from
          ' CoreApplication.CreateForeignKeyConstraintErrorMessage. Every other exception gets a
          ' generic message with the exception text.
          If TypeOf ex Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
          End If
          Return New MethodResult("Error Deleting 'Packaging Material Receipt' Record: " & ex.Message, ex)
        End Try
    End Select
  End Function

  Public Function GetPackagingMaterialReceiptData(receiptId As Integer) As DataTable
    ' Returns one row per packaging material on the receipt, with quantities summed across lines.
    ' For example, two lines of material 5 with quantities 10 and 15 give one row with Quantity
    ' 25. The LEFT JOINs give a receipt with no lines one row with null material columns and a
    ' null Quantity.
    Dim sql As String = "SELECT PackagingMaterialReceipt.ReceiptNumber, PackagingMaterialReceipt.PackagingMaterialSupplierId, " & _
      "PackagingMaterialReceipt.FacilityId, PackagingMaterialReceipt.ReceiptedDate, PackagingMaterialReceipt.PoNumber, " & _
      "PackagingMaterialReceipt.Comment, PackagingMaterial.PackagingMaterialId, " & _
      "PackagingMaterial.PackagingMaterialDescription, SUM(PackagingMaterialReceiptMaterial.Quantity) " & _
      "AS Quantity FROM PackagingMaterialReceipt LEFT OUTER JOIN PackagingMaterialReceiptMaterial " & _
      "ON PackagingMaterialReceipt.PackagingMaterialReceiptId = PackagingMaterialReceiptMaterial.PackagingMaterialReceiptId " & _
      "LEFT OUTER JOIN PackagingMaterial ON PackagingMaterialReceiptMaterial.PackagingMaterialId " & _
      "= PackagingMaterial.PackagingMaterialId " & _
      "WHERE PackagingMaterialReceipt.PackagingMaterialReceiptId = @PackagingMaterialReceiptId GROUP BY PackagingMaterialReceipt.ReceiptNumber, " & _
      "PackagingMaterialReceipt.PackagingMaterialSupplierId, " & _
      "PackagingMaterialReceipt.FacilityId, PackagingMaterialReceipt.ReceiptedDate, PackagingMaterialReceipt.PoNumber, " & _
      "PackagingMaterialReceipt.Comment, PackagingMaterial.PackagingMaterialId, " & _
      "PackagingMaterial.PackagingMaterialDescription"
   
    ' mSysArgs must be an Torvovia.Core.SystemArguments, or the cast throws InvalidCastException.
    Dim db As Microsoft.Practices.EnterpriseLibrary.Data.Database = CType(mSysArgs, Torvovia.Core.SystemArguments).Db
    Dim dt As DataTable

    Try
      ' The command comes from the SystemArguments database, but it runs through
      ' Data.ExecuteDataTable with this object's mDbTransaction.
      Dim dbCommand As System.Data.Common.DbCommand = db.GetSqlStringCommand(sql)
      db.AddInParameter(dbCommand, "PackagingMaterialReceiptId", DbType.Int32, receiptId)
      dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
      Return dt
    Catch ex As Exception
      Throw ex
    End Try
  End Function

#End Region

End Class
