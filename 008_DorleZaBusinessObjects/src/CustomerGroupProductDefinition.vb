' Maps rows of the CustomerGroupProductDefinition table onto a DataRow-backed business object,
' where each row ties a ProductId to a CustomerGroupId. Save, delete, ListAsDataTable and the
' generic operations branch on mSysArgs.ClientType. Their Wcf and Web branches hand the object to
' DalvaVanProvider. The desktop branches, and the other list methods, build their SQL here and run
' it through Torvovia.Core.Data inside mDbTransaction. The nested FilterArguments class holds the
' column filters that open, exists, list, count and delete turn into WHERE conditions. AddNew,
' OpenRecord or the RecordData setter must give the object a row before its properties are read or
' saved.
Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports MethodResultStatus = Torvovia.Interfaces.IMethodResult.MethodResultStatus
Imports ClientTypeIndex = Torvovia.Interfaces.ISystemArguments.ClientTypeIndex
Imports DorleZa.Interfaces
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Microsoft.Practices.EnterpriseLibrary.Data.Sql
Imports System.Data.SqlClient
Imports System.Reflection
Imports System.Text


''' <summary>
''' Links one product to one customer group with that customer's own product number, barcode and
''' description. Records are soft-deleted through DeletedDate. Desktop clients run SQL directly,
''' while Wcf and Web clients pass every operation to DalvaVanProvider.
''' </summary>
<DataContract()> _
Public Class CustomerGroupProductDefinition
    Inherits BaseBusinessClass


#Region " Declarations Etc "

  ''' <summary>
  ''' Column used as the record's display text. UniqueDescription (through the CustomerProductNumber
  ''' property), DisplayMember, the CustomerProductNumber filter and GetPropertysFieldName all go
  ''' through this constant, so changing it moves all of them together.
  ''' </summary>
  Public Const DISPLAY_FIELDNAME As String = "CustomerProductNumber"


  ''' <summary>
  ''' NewCommon assigns this to ClassNameAsWords, and that text appears in DeleteRecord's error
  ''' message.
  ''' </summary>
  Public Const ClassNameToText = "Customer Group Product Definition"

  'this block needs to be declared for every class. 
  Public Const TABLE_NAME As String = "[dbo].[CustomerGroupProductDefinition]"

  Public SkipDbUniquesness As Boolean

  ''' <summary>
  ''' Typed filter builder for this table. Each setter adds a parameter for one column of TABLE_NAME
  ''' with the given operator. The getter reads the stored value back and ignores the operator
  ''' argument. Because the operator is a property argument, callers write
  ''' filterArgs.ProductId("&gt;=") = 5, and leaving it out means equality.
  ''' </summary>
  Public Class FilterArguments
    Inherits BaseFilterArguments


    Public Sub New()
      MyBase.new()
      ' Every new instance starts with the base's default DeletedDate parameter on this table.
      ' Methods that need a different set of conditions call ClearFilterParameters or Clear before
      ' adding their own.
      Me.AddDefaultDeletedDateParameter(CustomerGroupProductDefinition.TABLE_NAME, CustomerGroupProductDefinition.FieldNames.DeletedDate)
    End Sub

    Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
      Get
        ' Falls back to 0, the default passed here, when the base holds no Id value.
        Return GetFilterValue(Of Integer)(TABLE_NAME,
                                          CustomerGroupProductDefinition.FieldNames.CustomerGroupProductDefinitionId, 0)
      End Get
      Set(ByVal value As Integer)
        ' Filters on the primary key column. OpenRecord, RecordExists, IsTimeStampCurrent,
        ' DeleteRecord and FetchList all build their key condition through this setter.
        SetFilter(TABLE_NAME,
                  CustomerGroupProductDefinition.FieldNames.CustomerGroupProductDefinitionId, DbType.Int32, value, arithOperator)
      End Set
    End Property


    ''' <summary>
    ''' The ProductId and CustomerGroupId filters are the pair SaveCheckedListData, the
    ''' DeleteRecordsBy helpers and the By* list helpers combine to pick link rows.
    ''' </summary>
    Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME,
                                          CustomerGroupProductDefinition.FieldNames.ProductId, 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(TABLE_NAME,
                  CustomerGroupProductDefinition.FieldNames.ProductId, DbType.Int32, value, arithOperator)
      End Set
    End Property


    Public Property CustomerGroupId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME,
                                          CustomerGroupProductDefinition.FieldNames.CustomerGroupId, 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(TABLE_NAME,
                  CustomerGroupProductDefinition.FieldNames.CustomerGroupId, DbType.Int32, value, arithOperator)
      End Set
    End Property


    Public Property CustomerProductNumber(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME,
                                          CustomerGroupProductDefinition.DISPLAY_FIELDNAME, "")
      End Get
      Set(ByVal value As String)
        ' Goes through DISPLAY_FIELDNAME, whose text equals FieldNames.CustomerProductNumber. Like
        ' the other text filters it binds as AnsiString, while the save command sends these
        ' columns as DbType.String.
        SetFilter(TABLE_NAME,
                  CustomerGroupProductDefinition.DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
      End Set
    End Property


    Public Property CustomerBarcode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME,
                                          CustomerGroupProductDefinition.FieldNames.CustomerBarcode, "")
      End Get
      Set(ByVal value As String)
        SetFilter(TABLE_NAME,
                  CustomerGroupProductDefinition.FieldNames.CustomerBarcode, DbType.AnsiString, value, arithOperator)
      End Set
    End Property


    Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
      Get
        Return GetFilterValue(Of DateTime)(TABLE_NAME,
                                          CustomerGroupProductDefinition.FieldNames.DeletedDate, Date.MinValue)
      End Get
      Set(ByVal value As Date)
        ' The By* helpers further down set this with ">=" to keep rows whose DeletedDate is on or
        ' after the given date.
        SetFilter(TABLE_NAME,
                  CustomerGroupProductDefinition.FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
      End Set
    End Property
    Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
      ' Passes both ends of a DeletedDate window to the base SetDateRange in one call instead of
      ' two operator filters.
      SetDateRange(TABLE_NAME,
                   CustomerGroupProductDefinition.FieldNames.DeletedDate, fromDate, toDate)
    End Sub


    Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
      Get
        Return GetFilterValue(Of DateTime)(TABLE_NAME,
                                          CustomerGroupProductDefinition.FieldNames.CreatedDateTime, Date.MinValue)
      End Get
      Set(ByVal value As Date)
        SetFilter(TABLE_NAME,
                  CustomerGroupProductDefinition.FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
      End Set
    End Property
    Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
      ' Same window helper as DeletedDateRangeSet, applied to CreatedDateTime.
      SetDateRange(TABLE_NAME,
                   CustomerGroupProductDefinition.FieldNames.CreatedDateTime, fromDate, toDate)
    End Sub


    Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
      Get
        Return GetFilterValue(Of Byte())(TABLE_NAME,
                                          CustomerGroupProductDefinition.FieldNames.ConcurTimeStamp, Nothing)
      End Get
      Set(ByVal value As Byte())
        ' IsTimeStampCurrent pairs this with the Id filter, so the base receives both the key and
        ' the stamp this object loaded.
        SetFilter(TABLE_NAME,
                  CustomerGroupProductDefinition.FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
      End Set
    End Property


    Public Property CustomerProductDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME,
                                          CustomerGroupProductDefinition.FieldNames.CustomerProductDescription, "")
      End Get
      Set(ByVal value As String)
        SetFilter(TABLE_NAME,
                  CustomerGroupProductDefinition.FieldNames.CustomerProductDescription, DbType.AnsiString, value, arithOperator)
      End Set
    End Property


  End Class

  ''' <summary>
  ''' Column-name constants used to index mDataRow and to build SQL. Id and
  ''' CustomerGroupProductDefinitionId name the same primary key column.
  ''' </summary>
  Public Class FieldNames
    Public Const Id As String = "CustomerGroupProductDefinitionId"
    Public Const CustomerGroupProductDefinitionId As String = "CustomerGroupProductDefinitionId"
    Public Const ProductId As String = "ProductId"
    Public Const CustomerGroupId As String = "CustomerGroupId"
    Public Const CustomerProductNumber As String = "CustomerProductNumber"
    Public Const CustomerBarcode As String = "CustomerBarcode"
    Public Const DeletedDate As String = "DeletedDate"
    Public Const CreatedDateTime As String = "CreatedDateTime"
    Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
    Public Const CustomerProductDescription As String = "CustomerProductDescription"
    ''' <summary>
    ''' Same column list and order as GetOpenRecordSelect and the list SELECT strings below. A new
    ''' column has to be added to each of these strings, to ToArray and to mDataTableInit.
    ''' </summary>
    Public Const OpenRecordSelect As String = "SELECT  CustomerGroupProductDefinitionId, ProductId, CustomerGroupId, CustomerProductNumber, " &
          "CustomerBarcode, DeletedDate, CreatedDateTime, ConcurTimeStamp, CustomerProductDescription" &
        " FROM [dbo].[CustomerGroupProductDefinition]"

    Public Shared Function ToArray() As String()
      ' Returns the nine stored columns in table order, leaving out the Id alias and
      ' OpenRecordSelect. InitDataRow and GetFieldNames both use this as the field list.
      Return New String() {CustomerGroupProductDefinitionId, ProductId, CustomerGroupId, CustomerProductNumber, CustomerBarcode, DeletedDate, CreatedDateTime, ConcurTimeStamp, CustomerProductDescription}
    End Function
  End Class

  ''' <summary>
  ''' Translates a property name used in a filter expression into its column. For example, the ID
  ''' property maps to CustomerGroupProductDefinitionId. Any property without a case, such as
  ''' Product or UniqueDescription, raises NotSupportedException.
  ''' </summary>
  Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
    Select Case m.Name
      Case "ID" : Return "CustomerGroupProductDefinitionId"
      Case "ProductId" : Return "ProductId"
      Case "CustomerGroupId" : Return "CustomerGroupId"
      Case DISPLAY_FIELDNAME : Return "CustomerProductNumber"
      Case "CustomerBarcode" : Return "CustomerBarcode"
      Case "DeletedDate" : Return "DeletedDate"
      Case "CreatedDateTime" : Return "CreatedDateTime"
      Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
      Case "CustomerProductDescription" : Return "CustomerProductDescription"
      Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
    End Select
  End Function


  Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
    ' Lets base code create filters of this typed class, so they also start with the default
    ' DeletedDate parameter.
    Return New CustomerGroupProductDefinition.FilterArguments
  End Function

#End Region 'Declarations

#Region " Shared Functions "


#End Region


#Region "Properties"

  'Overridable functions for base class, so that the UI can be *generic*
  Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
    Get
      Return False
    End Get
  End Property

  Public Overrides Function ToString() As String
    ' ToString and UniqueDescription give the same text, so anything that prints the object shows
    ' the customer's product number.
    Return UniqueDescription
  End Function
  Public Overrides ReadOnly Property UniqueDescription() As String
    Get
      ' Only one part is appended to a fresh builder, so the result is CustomerProductNumber
      ' itself, for example "A1", with no separator.
      Dim sbUniqueDescription As New System.Text.StringBuilder()
      If sbUniqueDescription.Length > 0 Then sbUniqueDescription.Append(", ")
      sbUniqueDescription.Append(CustomerProductNumber)
      Return sbUniqueDescription.ToString()
    End Get
  End Property
  Public Overrides ReadOnly Property FindMember() As String
    Get
      ' FindMember names CustomerBarcode, while DisplayMember names the product number column; the
      ' two deliberately point at different columns.
      Return "CustomerBarcode"
    End Get
  End Property
  Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
    Get
      ' PrimaryKeyFieldName and ValueMember both resolve to the identity column that the INSERT
      ' batch reads back through SCOPE_IDENTITY.
      Return FieldNames.CustomerGroupProductDefinitionId
    End Get
  End Property
  Public Overrides ReadOnly Property ValueMember() As String
    Get
      'This Property must be in your class:
      'It should point to the PrimaryKey Property.
      Return FieldNames.CustomerGroupProductDefinitionId
    End Get
  End Property
  Public Overrides ReadOnly Property DisplayMember() As String
    Get
      'This Property must be in your class:
      'It should point to the DisplayName Property.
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


  Public Overrides Property ID() As Object
    Get
      ' DBNull reads as 0, the same value the column default from mDataTableInit gives. OpenRecord
      ' and DeleteRecord reject 0 as an unspecified Id.
      If IsDBNull(Me.mDataRow("CustomerGroupProductDefinitionId")) Then
        Return 0
      Else
        Return Me.mDataRow("CustomerGroupProductDefinitionId")
      End If
    End Get
    Set(value As Object)
      ' Nothing and DBNull are both stored as DBNull. Note that the RecordData setter later
      ' applies CInt to this column, and CInt cannot convert DBNull.
      If value Is Nothing OrElse IsDBNull(value) Then
        Me.mDataRow("CustomerGroupProductDefinitionId") = DBNull.Value
      Else
        Me.mDataRow("CustomerGroupProductDefinitionId") = value
      End If
    End Set
  End Property


  <DisplayName("Product"),
  RadPropertyKey("[dbo].[CustomerGroupProductDefinition]", "ProductId"),
  Required(ErrorMessage:="Product is required"),
  UIHint("DDLProducts"),
  RadListFilterAttribute(True, 0)>
  Public Property ProductId() As Integer
    Get
      ' Reads the raw column with CInt. The -1 default from mDataTableInit means no product has
      ' been chosen yet, and ValidateRecord rejects it.
      Return CInt(Me.mDataRow("ProductId"))
    End Get
    Set(ByVal Value As Integer)
      Me.mDataRow("ProductId") = Value
    End Set
  End Property
  ''' <summary>
  ''' Caches the related Product, so repeated reads do not query again while ProductId is unchanged.
  ''' </summary>
  Private _product As BusinessObjects.Product
  Public ReadOnly Property Product() As BusinessObjects.Product
    Get
      If _product Is Nothing Then
        ' On first access the Product is created on the same sysArgs and transaction and given a
        ' blank row, so its ID can be compared below.
        _product = New Product(Me.mSysArgs, Me.mDbTransaction)
        _product.AddNew()
      End If
      With _product
        ' The cache is resynced only when its ID differs from ProductId. An unset value of -1
        ' gives a blank Product; any other value opens that record. For example, changing
        ' ProductId from 7 to 9 makes the next read open Product 9.
        If CInt(.ID) <> Me.ProductId Then
          If Me.ProductId = -1 Then
            .AddNew()
          Else
            Dim methodResult = .OpenRecord(Me.ProductId)
            If methodResult.Result <> MethodResultStatus.OK Then
              ' The cache is cleared before the throw, so the next read starts over. The
              ' .ClassNameAsWords call after this still works, because the With block keeps its
              ' own reference to the Product object.
              _product = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methodResult.ErrorMessage)
            End If
          End If
        End If
      End With
      Return _product
    End Get
  End Property


  <DisplayName("Customer Group"),
  RadPropertyKey("[dbo].[CustomerGroupProductDefinition]", "CustomerGroupId"),
  Required(ErrorMessage:="Customer Group is required"),
  UIHint("DDLCustomerGroups"),
  RadListFilterAttribute(True, 0)>
  Public Property CustomerGroupId() As Integer
    Get
      ' Same rules as ProductId: the -1 default means unset and fails ValidateRecord.
      Return CInt(Me.mDataRow("CustomerGroupId"))
    End Get
    Set(ByVal Value As Integer)
      Me.mDataRow("CustomerGroupId") = Value
    End Set
  End Property
  Private _customergroup As BusinessObjects.CustomerGroup
  ''' <summary>
  ''' Same caching and resync rules as Product, keyed on CustomerGroupId. A value of -1 gives a
  ''' blank CustomerGroup, and a failed open clears the cache and throws ApplicationException.
  ''' </summary>
  Public ReadOnly Property CustomerGroup() As BusinessObjects.CustomerGroup
    Get
      If _customergroup Is Nothing Then
        _customergroup = New CustomerGroup(Me.mSysArgs, Me.mDbTransaction)
        _customergroup.AddNew()
      End If
      With _customergroup
        If CInt(.ID) <> Me.CustomerGroupId Then
          If Me.CustomerGroupId = -1 Then
            .AddNew()
          Else
            Dim methodResult = .OpenRecord(Me.CustomerGroupId)
            If methodResult.Result <> MethodResultStatus.OK Then
              _customergroup = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methodResult.ErrorMessage)
            End If
          End If
        End If
      End With
      Return _customergroup
    End Get
  End Property


  <DisplayName("Customer Product Number"),
  RadPropertyKey("[dbo].[CustomerGroupProductDefinition]", CustomerGroupProductDefinition.DISPLAY_FIELDNAME),
  StringLength(50)>
  Public Property CustomerProductNumber() As String
    Get
      Return Me.mDataRow(CustomerGroupProductDefinition.DISPLAY_FIELDNAME)
    End Get
    Set(ByVal Value As String)
      ' Values are stored trimmed, so " A1 " is kept as "A1" and matches equality filters and the
      ' number join in GetProductIdsForCustomerGroup. StringLength(50) is only an attribute;
      ' ValidateRecord here does not check length.
      Me.mDataRow(CustomerGroupProductDefinition.DISPLAY_FIELDNAME) = Trim(Value)
    End Set
  End Property


  <DisplayName("Customer Barcode"),
  RadPropertyKey("[dbo].[CustomerGroupProductDefinition]", "CustomerBarcode"),
  StringLength(50)>
  Public Property CustomerBarcode() As String
    Get
      Return Me.mDataRow("CustomerBarcode")
    End Get
    Set(ByVal Value As String)
      ' The barcode is trimmed on the way in as well; it is the column FindMember names.
      Me.mDataRow("CustomerBarcode") = Trim(Value)
    End Set
  End Property


  <DisplayName("Deleted Date"),
  RadPropertyKey("[dbo].[CustomerGroupProductDefinition]", "DeletedDate"),
  DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  Public Property DeletedDate() As Date
    Get
      Return CDate(Me.mDataRow("DeletedDate"))
    End Get
    Set(ByVal Value As Date)
      ' Date.MinValue, the value an unassigned Date holds, is stored as EmptyDateValue.
      ' RecordIsDeleted is derived from the stored value, so assigning any other date marks the
      ' object deleted, and assigning MinValue or EmptyDateValue marks it active again.
      If Value = Date.MinValue Then Value = Torvovia.Interfaces.Constants.EmptyDateValue
      RecordIsDeleted = (Value <> Torvovia.Interfaces.Constants.EmptyDateValue)
      Me.mDataRow("DeletedDate") = Value
    End Set
  End Property


  <DisplayName("Created Date Time"),
  RadPropertyKey("[dbo].[CustomerGroupProductDefinition]", "CreatedDateTime"),
  DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  Public ReadOnly Property CreatedDateTime() As Date
    Get
      ' This column has no default in mDataTableInit, so a row not built by AddNew can hold DBNull
      ' here; that case reads as Date.MinValue.
      If IsDBNull(Me.mDataRow("CreatedDateTime")) Then
        Return Date.MinValue
      Else
        Return CDate(Me.mDataRow("CreatedDateTime"))
      End If
    End Get
  End Property


  <DisplayName("Concur Time Stamp"),
  RadPropertyKey("[dbo].[CustomerGroupProductDefinition]", "ConcurTimeStamp"),
  UIHint("HiddenInput")>
  Public Overrides Property ConcurTimeStamp() As Byte()
    Get
      ' DBNull becomes Nothing. A new record therefore has no stamp to send, and the INSERT treats
      ' the stamp parameter as output only.
      If IsDBNull(Me.mDataRow("ConcurTimeStamp")) Then
        Return Nothing
      Else
        Return Me.mDataRow("ConcurTimeStamp")
      End If
    End Get
    Set(ByVal Value As Byte())
      Me.mDataRow("ConcurTimeStamp") = Value
    End Set
  End Property


  <DisplayName("Customer Product Description"),
  RadPropertyKey("[dbo].[CustomerGroupProductDefinition]", "CustomerProductDescription"),
  StringLength(60)>
  Public Property CustomerProductDescription() As String
    Get
      Return Me.mDataRow("CustomerProductDescription")
    End Get
    Set(ByVal Value As String)
      ' Trimmed like the other text fields. The 60-character limit is only declared through
      ' StringLength; nothing in this class checks it.
      Me.mDataRow("CustomerProductDescription") = Trim(Value)
    End Set
  End Property

#End Region


#Region " Accessiblity - Public Functions "

  Public Overrides Sub AddNew()
    ' Puts the object into the unsaved state. mbIsNew routes the next save to the INSERT command,
    ' and OldId 0 clears the key that the UPDATE and the timestamp check use.
    mbIsNew = True

    Me.OldId = 0
    RecordIsDeleted = False

    ' The fresh row takes the mDataTableInit defaults: Id 0, ProductId and CustomerGroupId -1,
    ' empty strings, and DeletedDate EmptyDateValue.
    mDataRow = CreateDataRow()
    ' The INSERT command does not list CreatedDateTime, so this local clock value is neither
    ' written by the save nor refreshed after it.
    mDataRow(FieldNames.CreatedDateTime) = Date.Now()
    mDataRow(FieldNames.DeletedDate) = Torvovia.Interfaces.Constants.EmptyDateValue
  End Sub

  Public Overrides Sub Clone()
    ' Turns the loaded record into an unsaved copy. The field values stay, the key becomes 0 and
    ' mbIsNew is set, so the next SaveRecord inserts a new row. The copied ConcurTimeStamp is
    ' ignored, because inserts treat that parameter as output only.
    mbIsNew = True

    Me.OldId = 0
    Me.mDataRow(FieldNames.CustomerGroupProductDefinitionId) = 0
  End Sub

  Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
    Return MyBase.RecordExists(filterArgs)
  End Function
  Public Overrides Function RecordExists(value As Object) As Boolean
    ' DBNull means there is no key, so the method answers False without a query. Any other value
    ' is converted with CInt and used as an Id equality filter after ClearFilterParameters.
    If IsDBNull(value) Then
      Return False
    End If
    Dim filterArgs As New CustomerGroupProductDefinition.FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .Id("=") = CInt(value)
    End With
    Return Me.RecordExists(filterArgs)
  End Function

  Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
    ' Creates a throwaway instance only to get a blank row with this table's schema and defaults.
    ' The base then fills dataRow using the ToArray column list.
    Dim typedObject As New CustomerGroupProductDefinition(mSysArgs, mDbTransaction)
    Dim _Row As DataRow
    _Row = typedObject.mDataTable.NewRow
    InitDataRow(dataRow, _Row, CustomerGroupProductDefinition.FieldNames.ToArray)
  End Sub


  Public Overloads Function GetIdByCode(ByVal value As String) As Integer
    ' The code lookup itself happens in the base; this overload only fixes the key type to
    ' Integer.
    Return MyBase.GetIdByCode(Of Integer)(value)
  End Function


  Public Overrides Function GetFieldNames() As String()
    Return CustomerGroupProductDefinition.FieldNames.ToArray()
  End Function


  Public Overrides Function OpenRecord(value As Object) As IMethodResult
    ' An Id of 0 returns RequiredFieldsMissing without touching the database. The value is
    ' converted with CInt, so a non-numeric value throws instead of returning a result.
    If CInt(value) = 0 Then
      Return New MethodResult(MethodResultStatus.RequiredFieldsMissing, "Unable to open record where Id has not been specified.")
    End If
    ' After ClearFilterParameters only the Id condition is set. The base then loads the matching
    ' row into this object, replacing whatever row it held.
    Dim filterArgs As New CustomerGroupProductDefinition.FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .Id("=") = CInt(value)
    End With
    Return OpenRecordByFilterArguments(filterArgs)
  End Function


  Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
    Return MyBase.OpenRecordByFilterArguments(filterArgs)
  End Function


  Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult
    Return MyBase.SaveRecord()
  End Function

  ''' <summary>
  ''' Returns OK, the validation errors, FailedToUpdateRecord or a wrapped exception.
  ''' broadCastEvents decides whether other objects are told about the insert or update.
  ''' </summary>
  Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult

    Dim sqlResult As IMethodResult = New MethodResult
    Dim eDefaultEvent As IObjectEvents.zalbeRexAction

    ' The event kind is fixed before saving, because mbIsNew is cleared once an insert succeeds.
    If mbIsNew = True Then
      eDefaultEvent = IObjectEvents.zalbeRexAction.atInsert
    Else
      eDefaultEvent = IObjectEvents.zalbeRexAction.atUpdate
    End If
    Dim errors As List(Of IValidateRecordResult)

    Select Case mSysArgs.ClientType
      Case ClientTypeIndex.Wcf, ClientTypeIndex.Web
        'saving will be handled by data provider
        Dim methodResult As New MethodResult
        ' The provider writes its error text straight into the result. Broadcasting happens only
        ' when the provider reports success.
        If mSysArgs.DalvaVanProvider.SaveRecordData(Me, methodResult.ErrorMessage) = True Then
          If broadCastEvents Then
            Me.Broadcast(eDefaultEvent, Me.ID)
          End If
          methodResult.Result = MethodResultStatus.OK
        Else
          methodResult.Result = MethodResultStatus.Failed
        End If
        Return methodResult

      Case Else   '## ClientTypeIndex.Desktop 

        ' ReOpenRequired is reset on each attempt and set again only when the write affects no
        ' row.
        Me.ReOpenRequired = False

        ' Field checks run first, and then the timestamp check adds to the same list. A changed
        ' record and a missing ProductId are therefore reported together in one result.
        errors = Me.ValidateRecord
        Me.ValidateRecordUsingDatabase(errors)
        If errors.Count > 0 Then
          Return New MethodResult(errors)
        End If

        ' Validation runs before this check, so an unchanged record whose stamp no longer matches
        ' still fails rather than returning OK.
        If Me.HasChanges = False Then
          Return New MethodResult(MethodResultStatus.OK)
        End If

        Try

          ' mbIsNew picks both the INSERT or UPDATE text and the direction of the stamp parameter.
          Dim myCmd As DbCommand = Me.SaveRecordDbCommandCreate(mDb, mbIsNew)
          Dim iCount As Integer = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myCmd)
          ' For an UPDATE, zero rows means the WHERE on OldId and ConcurTimeStamp matched nothing.
          ' For example, another save changed the stamp after this object loaded it, and the
          ' caller has to reopen the record.
          If iCount = 0 Then
            Me.ReOpenRequired = True
            sqlResult = New MethodResult(MethodResultStatus.FailedToUpdateRecord)
            Return sqlResult
          End If

          If mbIsNew Then
            ' Only inserts take the new key from the ReturnId output, which SCOPE_IDENTITY set in
            ' the INSERT batch.
            mDataRow(FieldNames.CustomerGroupProductDefinitionId) = CInt(mDb.GetParameterValue(myCmd, "ReturnId"))
          End If
          ' FieldNames.ConcurTimeStamp is a non-empty constant, so the new stamp is always copied
          ' back. The next UPDATE must send this value, or its WHERE matches no row.
          If FieldNames.ConcurTimeStamp.Length > 0 Then
            mDataRow(FieldNames.ConcurTimeStamp) = (mDb.GetParameterValue(myCmd, "ConcurTimeStamp"))
          End If


          '' Create an audit record.
          Me.SaveRecordAudit(eDefaultEvent)

          ' AcceptChanges runs only after SaveRecordAudit, so the audit still sees the row with
          ' its pending changes.
          mDataRow.AcceptChanges()
          If broadCastEvents Then
            Me.Broadcast(eDefaultEvent, Me.ID)
          End If

          ' OldId now holds the saved key. The next UPDATE uses it as @WhereId, and
          ' IsTimeStampCurrent uses it as its Id filter.
          MyBase.OldId = Me.ID
          mbIsNew = False
          sqlResult.Result = MethodResultStatus.OK


        Catch ex As Exception
          ' Any exception from building, running or auditing the command becomes a failed
          ' MethodResult instead of propagating to the caller.
          sqlResult = New MethodResult("Error Saving Customer Group Product Definition", ex)
        End Try
        Return sqlResult
    End Select
  End Function

  ''' <summary>
  ''' Syncs link rows from a parent's checked list. Each checked key gets a row if none exists, and
  ''' each unchecked key's row is deleted. All work uses this same instance.
  ''' </summary>
  Public Overrides Function SaveCheckedListData(ByVal datObject As Torvovia.Interfaces.IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As Torvovia.Interfaces.IMethodResult
    Select Case mSysArgs.ClientType
      Case ClientTypeIndex.Wcf, ClientTypeIndex.Web
        'saving will be handled by data provider
        Dim methodResult As New MethodResult
        If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, methodResult.ErrorMessage) = True Then
          methodResult.Result = MethodResultStatus.OK
        Else
          methodResult.Result = MethodResultStatus.Failed
        End If
        Return methodResult
      Case Else   '## ClientTypeIndex.Desktop
        Dim parentKey As Integer = CInt(parentId)
        ' The parent counts as a Product when parentObjectTypeName ends with the Product type's
        ' name, for example "BusinessObjects.Product". Otherwise parentId is taken as a
        ' CustomerGroupId.
        Dim parentIsProduct As Boolean = (parentObjectTypeName Like "*" & GetType(Product).Name)
        Dim filterArgs As New CustomerGroupProductDefinition.FilterArguments

        With filterArgs
          For intCount As Integer = 0 To checkedValues.Length - 1
            'add records
            Dim keyValue As Integer = CInt(checkedValues(intCount))
            .ClearFilterParameters()
            ' Worked example: Product parent 7 with checked values {3, 5} looks up, and if needed
            ' creates, (ProductId 7, CustomerGroupId 3) and (7, 5). A CustomerGroup parent 7 with
            ' the same values gives (3, 7) and (5, 7).
            .ProductId("=") = If(parentIsProduct, parentKey, keyValue)
            .CustomerGroupId("=") = If(parentIsProduct, keyValue, parentKey)
            If Me.RecordExists(filterArgs) = False Then
              ' AddNew discards this object's previous row for each insert, and SaveRecord(False)
              ' means no event is broadcast per row.
              Me.AddNew()
              Me.ProductId = If(parentIsProduct, parentKey, keyValue)
              Me.CustomerGroupId = If(parentIsProduct, keyValue, parentKey)
              Dim methodResult As Torvovia.Interfaces.IMethodResult = Me.SaveRecord(False)
              ' The first failed insert stops both loops and returns that result. Rows added
              ' earlier in this call are not removed here.
              If methodResult.Result <> MethodResultStatus.OK Then
                Return methodResult
              End If
            End If
          Next
          For intCount As Integer = 0 To unCheckedValues.Length - 1
            Dim keyvalue = CInt(unCheckedValues(intCount))
            .ClearFilterParameters()
            .ProductId("=") = If(parentIsProduct, parentKey, keyvalue)
            .CustomerGroupId("=") = If(parentIsProduct, keyvalue, parentKey)
            If Me.RecordExists(filterArgs) Then
              ' EnforceDelete stays set on this instance after the loop. That changes later
              ' DeleteRecord and GetDeleteFilterArguments calls made through the same object.
              Me.EnforceDelete = True
              ' Deletes by the same ProductId and CustomerGroupId filter, without broadcasting and
              ' with warnings ignored.
              Dim methodResult As IMethodResult = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)
              If methodResult.Result <> MethodResultStatus.OK Then
                Return methodResult
              End If
            End If
          Next
        End With
        Return New MethodResult(MethodResultStatus.OK)
    End Select
  End Function
#Region " Accessiblity - Public Properties "

  Public Overrides ReadOnly Property HasChanges() As Boolean
    Get
      Return MyBase.HasChanges()
    End Get
  End Property

#End Region


#End Region


#Region " Accessiblity - Shared Properties "


#End Region


#Region " Accessiblity - Shared Functions "

#End Region

#Region " Methods "

#Region " Save -"

  Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand

    Dim myCmd As DbCommand

    ' The INSERT or UPDATE choice follows mbIsNew, while bIsInsert only sets the stamp parameter's
    ' direction. SaveRecord passes mbIsNew for both, which keeps them in step.
    If mbIsNew Then
      myCmd = Me.CreateInsertDbCommand(myDb)
    Else
      myCmd = Me.CreateUpdateDbCommand(myDb)
    End If
    Me.SaveRecordDbCommandCreateAddParameters(myDb, myCmd, bIsInsert)

    Return myCmd
  End Function

  Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
    Dim strSql As New StringBuilder
    strSql.Append("INSERT INTO [dbo].[CustomerGroupProductDefinition](")
    strSql.Append(FieldNames.ProductId)
    strSql.Append(", ")
    strSql.Append(FieldNames.CustomerGroupId)
    strSql.Append(", ")
    strSql.Append(FieldNames.CustomerProductNumber)
    strSql.Append(", ")
    strSql.Append(FieldNames.CustomerBarcode)
    strSql.Append(", ")
    strSql.Append(FieldNames.DeletedDate)
    strSql.Append(", ")
    strSql.Append(FieldNames.CustomerProductDescription)
    strSql.Append(") VALUES(")
    strSql.Append(" @ProductId")
    strSql.Append(", @CustomerGroupId")
    strSql.Append(", @CustomerProductNumber")
    strSql.Append(", @CustomerBarcode")
    strSql.Append(", @DeletedDate")
    strSql.Append(", @CustomerProductDescription")
    ' SCOPE_IDENTITY is limited to this batch's scope, so identity values generated elsewhere, for
    ' example by triggers, are not picked up.
    strSql.Append(
      "); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[CustomerGroupProductDefinition] WHERE CustomerGroupProductDefinitionId= SCOPE_IDENTITY()")
    Return myDb.GetSqlStringCommand(strSql.ToString)
  End Function

  ''' <summary>
  ''' The base SaveRecordUpdateSQLGet supplies the SET list. The WHERE also requires the stamp this
  ''' object loaded, so a row changed by another save is left untouched and ExecuteNonQuery returns
  ''' 0.
  ''' </summary>
  Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
    Dim strSql As New StringBuilder
    Dim myCmd As DbCommand
    strSql.Append("UPDATE [dbo].[CustomerGroupProductDefinition] SET ")
    strSql.Append(SaveRecordUpdateSQLGet)
    strSql.Append(" WHERE CustomerGroupProductDefinitionId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
    ' The follow-up SELECT reads the stamp as stored after the update, into the same InputOutput
    ' parameter that carried the old stamp in.
    strSql.Append(
      "; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[CustomerGroupProductDefinition] WHERE CustomerGroupProductDefinitionId=@WhereId")
    myCmd = myDb.GetSqlStringCommand(strSql.ToString())
    ' WhereId is OldId, the key the record was loaded or last saved under, not the current ID
    ' value.
    myDb.AddInParameter(myCmd, "WhereId", DbType.Int32, Me.OldId)
    Return myCmd
  End Function

  Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
    ' The parameter names must match the @ names in both the INSERT text and the SET list from
    ' SaveRecordUpdateSQLGet.
    myDb.AddInParameter(myDbCommand, "ProductId", DbType.Int32, Me.ProductId)
    myDb.AddInParameter(myDbCommand, "CustomerGroupId", DbType.Int32, Me.CustomerGroupId)
    myDb.AddInParameter(myDbCommand, "CustomerProductNumber", DbType.String, Me.CustomerProductNumber)
    myDb.AddInParameter(myDbCommand, "CustomerBarcode", DbType.String, Me.CustomerBarcode)
    myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)
    myDb.AddInParameter(myDbCommand, "CustomerProductDescription", DbType.String, Me.CustomerProductDescription)
    ' The stamp parameter is added through SqlParameter directly, which requires the command to be
    ' a SqlCommand. The CType throws InvalidCastException for any other provider's command.
    Dim ct As SqlParameter = CType(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
    ' Inserts only receive the new stamp. Updates send the loaded stamp to the WHERE and receive
    ' the new one back in the same parameter.
    If bIsInsert Then
      ct.Direction = ParameterDirection.Output
    Else
      ct.Direction = ParameterDirection.InputOutput
      ct.Value = Me.ConcurTimeStamp
    End If
    ' ReturnId is an output in both cases: the UPDATE batch sets it to @WhereId, but only the
    ' insert path reads it back.
    myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
  End Sub

  ''' <summary>
  ''' Only the two foreign keys are checked. Text lengths declared with StringLength and the
  ''' uniqueness of CustomerProductNumber are not checked here.
  ''' </summary>
  Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of IValidateRecordResult)
    ' An Id of 0 or below (such as the -1 column default) counts as missing here.
    Dim errors As New List(Of IValidateRecordResult)

    '## Validation checks
    If ProductId <= 0 Then
      errors.Add(New ValidateRecordResult("ProductId", "Product must be specified."))
    End If

    If CustomerGroupId <= 0 Then
      errors.Add(New ValidateRecordResult("CustomerGroupId", "Customer Group must be specified."))
    End If

    Return errors
  End Function

  Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
    ' SaveRecord calls this on every desktop save, new records included, and adds the concurrency
    ' message whenever IsTimeStampCurrent returns False.
    If Me.IsTimeStampCurrent() = False Then
      errors.Add(
        New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
    End If
  End Sub

  Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

  Public Overrides Function IsTimeStampCurrent() As Boolean
    ' The constant is non-empty, so this early return is never taken and the check always goes
    ' through the base.
    If FieldNames.ConcurTimeStamp.Length = 0 Then Return True 'Concurrency checking is NOT enabled.
    Dim filterArgs As New CustomerGroupProductDefinition.FilterArguments
    With filterArgs
      .ClearFilterParameters()
      ' OldId and the loaded stamp are passed together; the base evaluates this Id and stamp pair.
      .Id() = CInt(Me.OldId)
      .ConcurTimeStamp() = Me.ConcurTimeStamp
    End With
    Return Me.IsTimeStampCurrent(filterArgs)
  End Function

#End Region

#Region " Delete -"

  Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
    ' value.Equals(0) compares against a boxed Integer, so only an Integer 0 is stopped here.
    ' Other numeric types reach OpenRecord, whose CInt test also rejects 0.
    If value.Equals(0) Then
      Return New MethodResult(MethodResultStatus.RequiredFieldsMissing, "Unable to delete " & Me.ClassNameAsWords & " & record where CustomerGroupProductDefinitionId has not been specified.")
    End If
    Select Case mSysArgs.ClientType
      Case ClientTypeIndex.Wcf, ClientTypeIndex.Web
        'saving will be handled by data provider
        Dim methodResult As New MethodResult
        ' The provider also receives EnforceDelete, so a flag left set by SaveCheckedListData
        ' reaches it.
        If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, methodResult.ErrorMessage) Then
          If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.atDelete, value)
          methodResult.Result = MethodResultStatus.OK
        Else
          methodResult.Result = MethodResultStatus.Failed
        End If
        Return methodResult

      Case Else   '## ClientTypeIndex.Desktop 
        Dim sqlMsg As IMethodResult

        ' OpenRecord loads the target into this object and replaces any row it held, so after a
        ' delete the object shows the deleted record.
        Try

          '## a) Check there are no BLOCKING records before we start the DeleteRecord
          sqlMsg = Me.OpenRecord(value)
          '## Is the record already Soft-Deleted?
          If sqlMsg.Result = MethodResultStatus.OK AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Me.EnforceDelete = False Then
            ' A row whose DeletedDate is already earlier than the server date counts as deleted
            ' and returns OK without running a command, unless EnforceDelete is set.
            sqlMsg = New MethodResult(MethodResultStatus.OK)
            Return sqlMsg
          End If

          ' A failed open, for example because no row has that Id, is returned unchanged.
          If sqlMsg.Result <> MethodResultStatus.OK Then
            Return sqlMsg
          End If

          ' DeleteRecordOK is called with ignoreWarnings True whatever the caller passed, so only
          ' errors can block at this step.
          sqlMsg = Me.DeleteRecordOK(value, True)
          If sqlMsg.Result <> MethodResultStatus.OK Then
            Return sqlMsg
          End If

          ' DeleteChildren in this class deletes nothing and returns OK, but it still runs before
          ' the delete command.
          sqlMsg = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
          If sqlMsg.Result <> MethodResultStatus.OK Then
            Return sqlMsg
          End If

          Dim filterArgs As New CustomerGroupProductDefinition.FilterArguments
          '## b) Delete the Master record.
          With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
            ' The base CreateDeleteDbCommand builds the statement from the Id filter. Its
            ' affected-row count is not checked.
            Using dbCommand = Me.CreateDeleteDbCommand(filterArgs)
              Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)
            End Using
          End With

          Me.RecordIsDeleted = True

          '#  To tidy up.
          Me.DeleteRecordAudit()

          If broadCastEvents = True Then
            Me.Broadcast(IObjectEvents.zalbeRexAction.atDelete, value)
          End If
          Return New MethodResult(MethodResultStatus.OK)
        Catch ex As Exception
          ' A SqlException with this Number gets a foreign-key style message from
          ' CreateForeignKeyConstraintErrorMessage. Any other exception gets the generic message
          ' below.
          If (TypeOf (ex) Is SqlException) Then
            Dim szException As SqlException = CType(ex, SqlException)
            If (szException.Number = 547) Then
              sqlMsg = New MethodResult(
                CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
              Return sqlMsg
            End If
          End If
          ' Any other failure, including a SqlException with a different Number, is returned with
          ' the exception text appended.
          sqlMsg = New MethodResult("Error Deleting 'Customer Group Product Definition' Record: " & ex.Message, ex)
          Return sqlMsg
        End Try
    End Select
  End Function

  ''' <summary>
  ''' Decides whether a delete may go ahead. Wcf and Web ask the provider, which fills the error and
  ''' warning text and maps failure to RequiredFieldsMissing. The desktop branch runs no
  ''' blocking-record queries of its own.
  ''' </summary>
  Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
    Dim sMsg As New MethodResult(MethodResultStatus.RequiredFieldsMissing)
    Select Case mSysArgs.ClientType
      Case ClientTypeIndex.Wcf, ClientTypeIndex.Web
        'saving will be handled by data provider
        If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, sMsg.ErrorMessage, sMsg.WarningMessage, ignoreWarnings) Then
          sMsg.Result = MethodResultStatus.OK
        Else
          sMsg.Result = MethodResultStatus.RequiredFieldsMissing
        End If
        Return sMsg
      Case Else   '## ClientTypeIndex.Desktop
        Dim sTypeName As String = Me.ClassNameAsWords

        ' These checks see only the messages the MethodResult above was built with. With
        ' ignoreWarnings a new OK result is returned, which drops any warning text.
        If Len(sMsg.ErrorMessage) > 0 Then Return sMsg
        If ignoreWarnings = True Then
          Return New MethodResult(MethodResultStatus.OK)
        Else
          If Len(sMsg.WarningMessage) > 0 Then Return sMsg
        End If

        sMsg.Result = MethodResultStatus.OK
        Return sMsg
    End Select
  End Function
  Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As Torvovia.Interfaces.IMethodResult

    ' The base works through a new instance built with mSysArgs only, so that instance does not
    ' carry this object's mDbTransaction.
    Return DeleteRecordsByIds(New CustomerGroupProductDefinition(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

  End Function

  Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult
    Dim filterArgs As New CustomerGroupProductDefinition.FilterArguments
    ' Uses a fresh FilterArguments, so the constructor's default DeletedDate parameter still
    ' applies. Events are not broadcast and warnings are not ignored.
    Return DeleteRecordsByFilterArguments(filterArgs, False, False)
  End Function


  ''' <summary>
  ''' Deletes nothing and returns OK. DeleteRecord still calls it between DeleteRecordOK and the
  ''' delete command.
  ''' </summary>
  Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
    Try

      Return New MethodResult(MethodResultStatus.OK)
    Catch ex As Exception
      Return New MethodResult("Error deleting child records for Customer Group Product Definition", ex)
    End Try
  End Function

  Private Function GetDeleteFilterArguments() As CustomerGroupProductDefinition.FilterArguments
    Dim filterArgs As New CustomerGroupProductDefinition.FilterArguments
    With filterArgs
      ' With EnforceDelete set, the filter goes through ClearFilterParameters instead of keeping
      ' the constructor's default DeletedDate parameter. The caller then adds its single key
      ' condition.
      If Me.EnforceDelete Then .ClearFilterParameters()
    End With
    Return filterArgs
  End Function

  ''' <summary>
  ''' Deletes every link row for one product through the base filter delete. Whether the default
  ''' DeletedDate parameter is kept depends on EnforceDelete.
  ''' </summary>
  Public Function DeleteRecordsByProductId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
    Dim filterArgs As CustomerGroupProductDefinition.FilterArguments = Me.GetDeleteFilterArguments
    With filterArgs
      .ProductId("=") = value
      Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End With
  End Function

  ''' <summary>
  ''' Same as DeleteRecordsByProductId, keyed on CustomerGroupId.
  ''' </summary>
  Public Function DeleteRecordsByCustomerGroupId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
    Dim filterArgs As CustomerGroupProductDefinition.FilterArguments = Me.GetDeleteFilterArguments
    With filterArgs
      .CustomerGroupId("=") = value
      Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End With
  End Function

  Public Overrides Sub ReActivateRecord(value As Object)
    If FieldNames.DeletedDate.Length = 0 Then
      Exit Sub
    End If
    ' A separate instance on the same transaction does the reload and save, so this object's own
    ' row is not changed.
    Dim dataObject As CustomerGroupProductDefinition = New CustomerGroupProductDefinition(mSysArgs, mDbTransaction)
    Dim methodResult As IMethodResult = dataObject.OpenRecord(value)
    If methodResult.Result <> MethodResultStatus.OK Then
      Throw New InvalidOperationException(methodResult.ErrorMessage)
    End If
    'Modify DeletedDate to just before original DeletedDate before resetting to restore child records
    Dim originalDeletedDate As Date = dataObject.DeletedDate.AddMinutes(-1)
    ' Worked example: a record deleted at 10:30 passes 10:29 on. Setting DeletedDate to
    ' EmptyDateValue also clears that instance's RecordIsDeleted through the property setter.
    dataObject.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
    ' Failures from the open or the save surface as InvalidOperationException, not as a
    ' MethodResult.
    methodResult = dataObject.SaveRecord
    If methodResult.Result <> MethodResultStatus.OK Then
      Throw New InvalidOperationException(methodResult.ErrorMessage)
    End If
    Me.ReActivateChildRecords(value, originalDeletedDate)
  End Sub

  ''' <summary>
  ''' Empty: nothing is restored after the parent row, so originalDeletedDate is not used in this
  ''' class.
  ''' </summary>
  Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
  End Sub

#End Region

#Region " List -"

  Public Function CustomerGroupProductDefinitions() As IQueryable(Of CustomerGroupProductDefinition)
    ' A plain FilterArguments, so the result still passes through its default DeletedDate
    ' parameter.
    Dim filterArgs As New CustomerGroupProductDefinition.FilterArguments
    Return Me.CustomerGroupProductDefinitions(filterArgs)
  End Function

  Private Function CustomerGroupProductDefinitions(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As IQueryable(Of CustomerGroupProductDefinition)
    Dim nGroup As New List(Of CustomerGroupProductDefinition)
    Dim dt As DataTable
    Dim dataObject As CustomerGroupProductDefinition

    Dim sSQl As String = "SELECT  CustomerGroupProductDefinitionId, ProductId, CustomerGroupId, " &
          "CustomerProductNumber, CustomerBarcode, DeletedDate, CreatedDateTime, ConcurTimeStamp, " &
          "CustomerProductDescription" &
          " FROM [dbo].[CustomerGroupProductDefinition]"

    Dim sWhere As String = String.Empty
    ' Unlike ListAsDataTable, there is no CreateWhereFromArrayList call. filterArgs and an empty
    ' where string go straight to Data.CreateCommand.
    Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQl, sWhere)
      dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
    End Using

    For Each dr As DataRow In dt.Rows
      ' Each row becomes its own object on the same sysArgs and transaction, loaded through
      ' OpenRecordByDataRow.
      dataObject = New CustomerGroupProductDefinition(mSysArgs, mDbTransaction)
      dataObject.OpenRecordByDataRow(dr)
      nGroup.Add(dataObject)
    Next
    ' The list is copied to an array and wrapped with AsQueryable, so LINQ over the result runs in
    ' memory, not as SQL.
    Return nGroup.ToArray.AsQueryable
  End Function

  Public Overrides Function ListAsDataTable() As DataTable
    Dim filterArgs As New CustomerGroupProductDefinition.FilterArguments
    Return Me.ListAsDataTable(filterArgs)
  End Function

  ''' <summary>
  ''' Short list: the key plus barcode and number under display column names, sorted by number
  ''' through LIST_SQL_ORDER_BY.
  ''' </summary>
  Private Const LIST_SQL As String = "SELECT CustomerGroupProductDefinitionId, CustomerBarcode As [Customer Barcode], CustomerProductNumber As [Customer Product Number] FROM [dbo].[CustomerGroupProductDefinition]"
  Private Const LIST_SQL_ORDER_BY As String = " ORDER BY CustomerProductNumber"

  Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
    Dim dt As DataTable

    Select Case mSysArgs.ClientType
      Case ClientTypeIndex.Wcf, ClientTypeIndex.Web
        ' The By* DataTable helpers come through here as well, so Wcf and Web callers get whatever
        ' the provider lists for the same filter.
        dt = mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
      Case Else
        Dim strSql As String
        Dim strSqlOrderBy As String
        Dim strSqlGroupBy As String
        Dim strSqlWhere As String

        ' Only the default empty OptionalStringArgument is handled. Any other value throws
        ' NotImplementedException before any SQL is built.
        Select Case filterArgs.OptionalStringArgument
          Case "" '## Standard Listing
            strSql = LIST_SQL
            strSqlOrderBy = LIST_SQL_ORDER_BY
            strSqlGroupBy = ""
          Case Else
            Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' The WHERE text is derived from filterArgs and passed to CreateCommand along with the
        ' filter object itself.
        strSqlWhere = Data.CreateWhereFromArrayList(filterArgs)
        Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, strSql, strSqlWhere, strSqlOrderBy, strSqlGroupBy)
          dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using
    End Select
    Return dt
  End Function

  Public Overrides Function FetchListForComboControl() As System.Data.DataTable
    Dim filterArgs As New CustomerGroupProductDefinition.FilterArguments
    Return Me.FetchListForComboControl(filterArgs)
  End Function
  ''' <summary>
  ''' Lists each Id with the linked Product's description for combo controls. The LEFT OUTER JOIN
  ''' keeps link rows whose ProductId has no Product, showing a null description, and rows are
  ''' sorted by product description.
  ''' </summary>
  Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
    Dim strSQL, strOrderBy As String
    Dim strSqlOrderBy As String
    Dim strSqlWhere As String

    Select Case filterArgs.OptionalStringArgument
      Case ""
        strSqlOrderBy = ""
        ' strOrderBy carries the ORDER BY and strSqlOrderBy stays empty; both go to the base
        ' overload in that order.
        strOrderBy = ""
        strSQL = "SELECT  [dbo].[CustomerGroupProductDefinition].CustomerGroupProductDefinitionId As [ID]," &
                " [dbo].[Product].ProductDescription AS [Product] FROM [dbo].[CustomerGroupProductDefinition] " &
                " LEFT OUTER JOIN [dbo].[Product] ON [dbo].[CustomerGroupProductDefinition].ProductId = [dbo].[Product].ProductId"

        strOrderBy = " ORDER BY dbo.Product.ProductDescription ASC"
      Case Else
        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
    End Select

    strSqlWhere = Data.CreateWhereFromArrayList(filterArgs)

    Return Me.FetchListForComboControl(filterArgs, strSQL, strSqlWhere, strOrderBy, strSqlOrderBy)
  End Function

  Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
    Dim checkFields() As String
    ReDim checkFields(-1) 'Just check all the properties
    'custom code to change checkfields to DB Fieldnames
    checkFields = MyBase.GetMappedFieldNames(checkFields)

    ' The field list returned by GetMappedFieldNames decides which columns
    ' IsRecordUniqueInDataTable compares between row and the other rows of datTable.
    Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, checkFields)
  End Function


  Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
    Dim orderBySql As String = String.Empty
    Return Me.FetchList(filterArgs, orderBySql)
  End Function
  Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
    ' Nothing is replaced by a fresh FilterArguments, so a null filter still gets the default
    ' DeletedDate parameter and the Id condition below.
    If filterArgs Is Nothing Then
      filterArgs = New CustomerGroupProductDefinition.FilterArguments
    End If
    Dim strSQL As String
    Dim strSqlOrderBy As String
    Select Case filterArgs.OptionalStringArgument
      Case "" '## Standard FetchList...
        strSqlOrderBy = ""

        ' The INNER JOINs drop link rows whose Product or CustomerGroup is missing, unlike the
        ' LEFT JOIN in FetchListForComboControl. The bracketed aliases become the result's column
        ' names.
        strSQL = "SELECT " & _
          "[dbo].[CustomerGroupProductDefinition].CustomerGroupProductDefinitionId AS [ID], " & _
          "[dbo].[Product].ProductId, [dbo].[Product].ProductDescription AS [Product], " & _
          "[dbo].[CustomerGroup].CustomerGroupID, [dbo].[CustomerGroup].CustomerGroupDescription AS [Customer Group], " & _
          "[dbo].[CustomerGroupProductDefinition].CustomerProductNumber AS [Customer Product Number], " & _
          "[dbo].[CustomerGroupProductDefinition].CustomerProductDescription AS [Customer Product Description], " & _
          "[dbo].[CustomerGroupProductDefinition].CustomerBarcode AS [Customer Barcode], " & _
          "[dbo].[CustomerGroupProductDefinition].DeletedDate AS [Deleted Date], " & _
          "[dbo].[CustomerGroupProductDefinition].ConcurTimeStamp AS [Concur Time Stamp]" & _
          " FROM [dbo].[CustomerGroupProductDefinition] " & _
          " INNER JOIN dbo.[Product] ON [dbo].[CustomerGroupProductDefinition].[ProductId] = dbo.[Product].[ProductId]" & _
          " INNER JOIN dbo.[CustomerGroup] ON [dbo].[CustomerGroupProductDefinition].[CustomerGroupId] = dbo.[CustomerGroup].[CustomerGroupID]"

        If filterArgs Is Nothing Then filterArgs = New CustomerGroupProductDefinition.FilterArguments
        ' Adds an Id > -1 condition to the caller's own filterArgs object, so it is still there if
        ' the caller reuses that object.
        CType(filterArgs,
              CustomerGroupProductDefinition.FilterArguments).Id(">") = -1
      Case Else
        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
    End Select

    Dim strSqlWhere As String = Data.CreateWhereFromArrayList(filterArgs)
    ' The caller's orderBySql goes through unchanged, and strSqlOrderBy is empty here.
    Return Me.FetchList(filterArgs, strSQL, strSqlWhere, orderBySql, strSqlOrderBy)
  End Function

  Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataSet
    Select Case mSysArgs.ClientType
      Case ClientTypeIndex.Wcf, ClientTypeIndex.Web
        ' Only Wcf and Web return from this first Select; desktop clients fall through to the
        ' fetchName switch.
        Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
    End Select

    ' Desktop clients have no named fetches: every fetchName reaches Case Else and throws
    ' NotImplementedException.
    Select Case fetchName
      Case Else
        Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
    End Select
  End Function

  Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
    Select Case mSysArgs.ClientType
      Case ClientTypeIndex.Wcf, ClientTypeIndex.Web
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
    End Select

    ' Desktop clients support no generic operations here: errmsg is set and False is returned for
    ' every methodName.
    Select Case methodName
      Case Else
        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
        Return False
    End Select
  End Function

  Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean

    Select Case mSysArgs.ClientType
      Case ClientTypeIndex.Wcf, ClientTypeIndex.Web
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
    End Select

    ' Same as the string overload: the desktop branch sets errMsg and returns False for every
    ' fetchName.
    Select Case fetchName
      Case Else
        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
        Return False
    End Select
  End Function

  Public Function ListAsCustomerGroupProductDefinitions() As List(Of CustomerGroupProductDefinition)
    ' Passes Nothing as the filter. No FilterArguments instance is created, so none of its
    ' constructor's default DeletedDate parameter is supplied either.
    Return Me.ListAsCustomerGroupProductDefinitions(Nothing)
  End Function

  ''' <summary>
  ''' Same query and per-row loading as CustomerGroupProductDefinitions, but returns a List rather
  ''' than an in-memory IQueryable.
  ''' </summary>
  Private Function ListAsCustomerGroupProductDefinitions(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of CustomerGroupProductDefinition)

    Dim customergroupproductdefinitionList As New List(Of CustomerGroupProductDefinition)
    Dim dt As DataTable
    Dim dataObject As CustomerGroupProductDefinition

    Dim sSQl As String = "SELECT  CustomerGroupProductDefinitionId, ProductId, CustomerGroupId, " &
          "CustomerProductNumber, CustomerBarcode, DeletedDate, CreatedDateTime, ConcurTimeStamp, " &
          "CustomerProductDescription" & _
        " FROM [dbo].[CustomerGroupProductDefinition]"

    Dim sWhere As String = String.Empty
    Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQl, sWhere)
      dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
    End Using

    For Each dr As DataRow In dt.Rows
      dataObject = New CustomerGroupProductDefinition(mSysArgs, mDbTransaction)
      dataObject.OpenRecordByDataRow(dr)
      customergroupproductdefinitionList.Add(dataObject)
    Next
    Return customergroupproductdefinitionList
  End Function

  Public Function ListAsCustomerGroupProductDefinitionsWithProperties(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As List(Of CustomerGroupProductDefinition)

    Dim customergroupproductdefinitionList As New List(Of CustomerGroupProductDefinition)
    ' Rows come from the base FetchListWithProperties for the named properties. Each row is then
    ' loaded into its own object, as in the other list methods.
    Dim dt As DataTable = MyBase.FetchListWithProperties(filterArgs, propertyList)
    Dim dataObject As CustomerGroupProductDefinition

    For Each dr As DataRow In dt.Rows
      dataObject = New CustomerGroupProductDefinition(mSysArgs, mDbTransaction)
      dataObject.OpenRecordByDataRow(dr)
      customergroupproductdefinitionList.Add(dataObject)
    Next
    Return customergroupproductdefinitionList
  End Function

  Public Function CustomerGroupProductDefinitionsByProductId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of CustomerGroupProductDefinition)
    Dim filterArgs As New CustomerGroupProductDefinition.FilterArguments
    ' All By* helpers follow this pattern: a DeletedDate ">=" condition with the given date plus
    ' at most one key condition, applied to the filter that already carries the constructor's
    ' default parameter.
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.ProductId("=") = value
    Return Me.CustomerGroupProductDefinitions(CType(filterArgs, Torvovia.Interfaces.IFilterArguments))
  End Function

  Public Function ListAsDataTableByProductId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
    Dim filterArgs As New CustomerGroupProductDefinition.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.ProductId("=") = value
    ' DataTable form of the ProductId filter. It goes through ListAsDataTable, so Wcf and Web
    ' clients get the provider's list.
    Return Me.ListAsDataTable(CType(filterArgs, Torvovia.Interfaces.IFilterArguments))
  End Function
  Public Function ListAsCustomerGroupProductDefinitionsByProductId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of CustomerGroupProductDefinition)
    Dim filterArgs As New CustomerGroupProductDefinition.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.ProductId("=") = value
    ' List form of the same filter, loaded as objects through
    ' ListAsCustomerGroupProductDefinitions.
    Return Me.ListAsCustomerGroupProductDefinitions(CType(filterArgs, Torvovia.Interfaces.IFilterArguments))
  End Function

  Public Function FetchListForComboControlByProductId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
    Dim filterArgs As New CustomerGroupProductDefinition.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.ProductId("=") = value
    ' Combo form, using the product-description join and sort in FetchListForComboControl.
    Return Me.FetchListForComboControl(CType(filterArgs, Torvovia.Interfaces.IFilterArguments))
  End Function

  ''' <summary>
  ''' The CustomerGroupId helpers have the same four shapes as the ProductId helpers, keyed on
  ''' CustomerGroupId.
  ''' </summary>
  Public Function CustomerGroupProductDefinitionsByCustomerGroupId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of CustomerGroupProductDefinition)
    Dim filterArgs As New CustomerGroupProductDefinition.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.CustomerGroupId("=") = value
    Return Me.CustomerGroupProductDefinitions(CType(filterArgs, Torvovia.Interfaces.IFilterArguments))
  End Function

  Public Function ListAsDataTableByCustomerGroupId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
    Dim filterArgs As New CustomerGroupProductDefinition.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.CustomerGroupId("=") = value
    Return Me.ListAsDataTable(CType(filterArgs, Torvovia.Interfaces.IFilterArguments))
  End Function
  Public Function ListAsCustomerGroupProductDefinitionsByCustomerGroupId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of CustomerGroupProductDefinition)
    Dim filterArgs As New CustomerGroupProductDefinition.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.CustomerGroupId("=") = value
    Return Me.ListAsCustomerGroupProductDefinitions(CType(filterArgs, Torvovia.Interfaces.IFilterArguments))
  End Function

  Public Function FetchListForComboControlByCustomerGroupId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
    Dim filterArgs As New CustomerGroupProductDefinition.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.CustomerGroupId("=") = value
    Return Me.FetchListForComboControl(CType(filterArgs, Torvovia.Interfaces.IFilterArguments))
  End Function

  ''' <summary>
  ''' The DeletedDate-only helpers add no key condition, just DeletedDate on or after value.
  ''' </summary>
  Public Function CustomerGroupProductDefinitionsByDeletedDate(ByVal value As Date) As IQueryable(Of CustomerGroupProductDefinition)
    Dim filterArgs As New CustomerGroupProductDefinition.FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return Me.CustomerGroupProductDefinitions(CType(filterArgs, Torvovia.Interfaces.IFilterArguments))
  End Function

  Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
    Dim filterArgs As New CustomerGroupProductDefinition.FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return Me.ListAsDataTable(CType(filterArgs, Torvovia.Interfaces.IFilterArguments))
  End Function
  Public Function ListAsCustomerGroupProductDefinitionsByDeletedDate(ByVal value As Date) As List(Of CustomerGroupProductDefinition)
    Dim filterArgs As New CustomerGroupProductDefinition.FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return Me.ListAsCustomerGroupProductDefinitions(CType(filterArgs, Torvovia.Interfaces.IFilterArguments))
  End Function

  Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
    Dim filterArgs As New CustomerGroupProductDefinition.FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return Me.FetchListForComboControl(CType(filterArgs, Torvovia.Interfaces.IFilterArguments))
  End Function


  Public Function RecordCountByProductId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
    Dim filterArgs As New CustomerGroupProductDefinition.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.ProductId("=") = value
    ' Counts through the base RecordCount with the same DeletedDate and key conditions as the
    ' matching list helpers.
    Return Me.RecordCount(CType(filterArgs, Torvovia.Interfaces.IFilterArguments))
  End Function

  Public Function RecordCountByCustomerGroupId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
    Dim filterArgs As New CustomerGroupProductDefinition.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.CustomerGroupId("=") = value
    ' Count keyed on CustomerGroupId, filtered the same way as RecordCountByProductId.
    Return Me.RecordCount(CType(filterArgs, Torvovia.Interfaces.IFilterArguments))
  End Function

  Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
    Dim filterArgs As New CustomerGroupProductDefinition.FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return Me.RecordCount(CType(filterArgs, Torvovia.Interfaces.IFilterArguments))
  End Function


#End Region
#End Region

#Region " PARENT Record Class - Constructor "


  Public Sub New()
    MyBase.New()
  End Sub
  Public Sub New(ByVal sysArgs As ISystemArguments)
    MyBase.New(sysArgs)
  End Sub
  Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
    MyBase.New(transaction)
  End Sub
  Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
    MyBase.New(sysArgs, transaction)
  End Sub

  Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
    ' Sets the readable class name used in messages such as DeleteRecord's, and turns on the
    ' base's DeletedDate handling for this class.
    MyBase.NewCommon(sysArgs, transaction)
    Me.ClassNameAsWords = CustomerGroupProductDefinition.ClassNameToText
    Me.UsesDeletedDate = True
  End Sub

#End Region

  Public Overrides Function GetOpenRecordSelect() As String
    ' Returns the same SELECT text as FieldNames.OpenRecordSelect, with columns in the ToArray
    ' order.
    Return "SELECT  CustomerGroupProductDefinitionId, ProductId, CustomerGroupId, CustomerProductNumber, " &
          "CustomerBarcode, DeletedDate, CreatedDateTime, ConcurTimeStamp, CustomerProductDescription" &
        " FROM [dbo].[CustomerGroupProductDefinition]"
  End Function

  Public Overrides Property RecordData As Dictionary(Of Object, Object)
    Get
      ' The getter converts the current row into a dictionary through Torvovia.Core.Data; the
      ' setter below reverses that conversion.
      Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
    End Get
    Set(value As Dictionary(Of Object, Object))
      ' Rebuilds object state from the dictionary: a row is created if none exists, OldId takes
      ' the loaded key, a key of 0 marks the object new, and any non-empty DeletedDate sets
      ' RecordIsDeleted. For example, key 15 gives OldId 15 and mbIsNew False.
      If mDataRow Is Nothing Then
        NewData()
      End If
      Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
      Me.OldId = Me.ID
      Me.mbIsNew = CInt(Me.mDataRow(FieldNames.CustomerGroupProductDefinitionId)) = 0
      Me.RecordIsDeleted = (Me.DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)
    End Set
  End Property

  Protected Overrides Sub mDataTableInit()

    ' Column defaults double as the new-record state. ProductId and CustomerGroupId of -1 fail
    ' ValidateRecord and make Product and CustomerGroup return blank objects, while an Id of 0
    ' marks the row as unsaved.
    mDataTable = New DataTable
    With mDataTable
      Dim datColumn As DataColumn
      datColumn = New DataColumn(FieldNames.CustomerGroupProductDefinitionId, GetType(System.Int32))
      datColumn.DefaultValue = 0
      .Columns.Add(datColumn)
      datColumn = New DataColumn(FieldNames.ProductId, GetType(System.Int32))
      datColumn.DefaultValue = -1
      .Columns.Add(datColumn)
      datColumn = New DataColumn(FieldNames.CustomerGroupId, GetType(System.Int32))
      datColumn.DefaultValue = -1
      .Columns.Add(datColumn)
      datColumn = New DataColumn(FieldNames.CustomerProductNumber, GetType(System.String))
      datColumn.DefaultValue = ""
      .Columns.Add(datColumn)
      datColumn = New DataColumn(FieldNames.CustomerBarcode, GetType(System.String))
      datColumn.DefaultValue = ""
      .Columns.Add(datColumn)
      datColumn = New DataColumn(FieldNames.DeletedDate, GetType(System.DateTime))
      datColumn.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
      .Columns.Add(datColumn)
      ' No default is set: AddNew fills CreatedDateTime, and otherwise the property reads DBNull
      ' as Date.MinValue.
      datColumn = New DataColumn(FieldNames.CreatedDateTime, GetType(System.DateTime))
      .Columns.Add(datColumn)
      ' A Byte() column, so the stamp is held as an array and sent whole to the UPDATE's WHERE.
      datColumn = New DataColumn(FieldNames.ConcurTimeStamp, GetType(System.Byte()))
      datColumn.DefaultValue = Nothing
      .Columns.Add(datColumn)
      datColumn = New DataColumn(FieldNames.CustomerProductDescription, GetType(System.String))
      datColumn.DefaultValue = ""
      .Columns.Add(datColumn)
    End With

  End Sub

  ''' <summary>
  ''' Returns Id, CustomerProductNumber and ProductId for the filter, with no ordering and no
  ''' ClientType branch of its own.
  ''' </summary>
  Public Function LoadMappingDt(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable

    Dim dt As DataTable

    Dim strSql As String = "SELECT CustomerGroupProductDefinitionId, CustomerProductNumber, ProductId" &
                           " FROM [dbo].[CustomerGroupProductDefinition]"

    Dim strSqlOrderBy As String = ""
    Dim strSqlGroupBy As String = ""
    Dim strSqlWhere As String

    strSqlWhere = Data.CreateWhereFromArrayList(filterArgs)
    Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, strSql, strSqlWhere,
                                                      strSqlOrderBy, strSqlGroupBy)
      dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
    End Using
    Return dt
  End Function

  ''' <summary>
  ''' Desktop listing joined to Product. The INNER JOIN drops link rows without a Product, and only
  ''' products with OrderProduct = 1 are kept. Wcf and Web make the same provider ListAsDataTable
  ''' call as the plain ListAsDataTable.
  ''' </summary>
  Public Function ListAsDataTableWithProducts(ByVal filterArgs As IFilterArguments) As DataTable
    Dim dt As DataTable

    Select Case mSysArgs.ClientType
      Case ClientTypeIndex.Wcf, ClientTypeIndex.Web
        dt = mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
      Case Else
        Dim strSql As String
        Dim strSqlWhere As String
        Dim strSqlOrderBy As String
        Dim strSqlGroupBy As String

        Select Case filterArgs.OptionalStringArgument
          Case "" '## Standard Listing

            strSql = "SELECT CustomerGroupProductDefinition.CustomerGroupProductDefinitionId, CustomerGroupProductDefinition.ProductId, CustomerGroupProductDefinition.CustomerGroupId, CustomerGroupProductDefinition.CustomerProductNumber, 
                                     CustomerGroupProductDefinition.CustomerBarcode, Product.ProductCode, Product.ProductDescription, Product.OrderProduct
                              FROM   CustomerGroupProductDefinition INNER JOIN
                                     Product ON CustomerGroupProductDefinition.ProductId = Product.ProductId"

            ' Sorts by CustomerProductNumber, sharing the constant with ListAsDataTable.
            strSqlOrderBy = CustomerGroupProductDefinition.LIST_SQL_ORDER_BY
            strSqlGroupBy = ""
          Case Else
            ' An unsupported argument raises SystemException here, whereas the other list methods
            ' raise NotImplementedException.
            Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        strSqlWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        ' The product condition is appended to the WHERE built from filterArgs before the command
        ' is created.
        strSqlWhere = strSqlWhere & " AND Product.OrderProduct = 1"
        Using dbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, strSql, strSqlWhere, strSqlOrderBy, strSqlGroupBy)
          dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using
    End Select
    Return dt
  End Function


  ''' <summary>
  ''' Gets the valid ProductIds for a selected productId and CustomerGroup.
  ''' </summary>
  ''' <param name="customerGroupId">The customer group identifier.</param>
  ''' <param name="productId">The product identifier.</param>
  ''' <param name="weightToMatch">The weight to match. If 0 (the default), then ignore.</param>
  ''' <returns>An IEnumerable of integers.</returns>
  Public Function GetProductIdsForCustomerGroup(ByVal customerGroupId As Integer, ByVal productId As Integer, Optional ByVal weightToMatch As Decimal = 0) As IEnumerable(Of Integer)
    'eg. Select *
    'From CustomerGroupProductDefinition cgpd1
    'Inner Join CustomerGroupProductDefinition cgpd2
    'on cgpd1.CustomerProductNumber = cgpd2.CustomerProductNumber
    'And cgpd1.CustomerGroupId = 1
    'And cgpd1.ProductId = ?
    'And cgpd1.CustomerGroupId = cgpd2.CustomerGroupId
    'Where cgpd2.ProductId <> cgpd1.ProductId
    '---------------------------------------------------------------
    Dim filterArgs As New CustomerGroupProductDefinition.FilterArguments
    With filterArgs
      ' Clear runs first, so the conditions come only from the parameters added below, each tied
      ' to a table alias used in strSql.
      .Clear()
      ' A weight of 0 or below leaves ValidProduct's weight unfiltered. Any positive value must
      ' equal ValidProduct.Weight exactly.
      If weightToMatch > 0 Then
        .AddParameter("ValidProduct", "Weight", DbType.Decimal, weightToMatch, "=")
      End If
      .AddParameter("SelectedProduct", "ProductId", DbType.Int32, productId, "=")
      ' CustomerProductNumber <> '' excludes links that have no customer number, so blank numbers
      ' do not pair unrelated products.
      .AddParameter("CustomerGroupProductDefinition", "CustomerProductNumber", DbType.String, String.Empty, "<>")
      ' Both link aliases must be undeleted and belong to the same customer group. The explicit
      ' parameter names keep the two DeletedDate and the two CustomerGroupId parameters apart,
      ' because each pair filters the same column on different aliases.
      .FilterParameters.Add(New FilterParameter("CustomerGroupProductDefinition", "DeletedDate", DbType.DateTime, Torvovia.Interfaces.Constants.EmptyDateValue, "=", "DeletedDate1"))
      .FilterParameters.Add(New FilterParameter("CustomerGroupProductDefinition_1", "DeletedDate", DbType.DateTime, Torvovia.Interfaces.Constants.EmptyDateValue, "=", "DeletedDate2"))
      .FilterParameters.Add(New FilterParameter("CustomerGroupProductDefinition", "CustomerGroupId", DbType.Int32, customerGroupId, "=", "customerGroupId1"))
      .FilterParameters.Add(New FilterParameter("CustomerGroupProductDefinition_1", "CustomerGroupId", DbType.Int32, customerGroupId, "=", "customerGroupId2"))

      Dim strSqlOrderBy As String = " ORDER BY SelectedProduct.ProductId"

      ' Self-join on CustomerProductNumber: every product that shares the selected product's
      ' number within the group comes back. The selected product also appears, because its own
      ' link row joins to itself. Example: in group 1, products 10 and 12 both numbered "A1", so
      ' selecting 10 returns 10 and 12.
      Dim strSql As String = "SELECT
    SelectedProduct.ProductId AS SelectedProductId,
    ValidProduct.ProductId AS ValidProductId
FROM
    Product AS SelectedProduct
    INNER JOIN CustomerGroupProductDefinition ON SelectedProduct.ProductId = CustomerGroupProductDefinition.ProductId
    INNER JOIN CustomerGroupProductDefinition AS CustomerGroupProductDefinition_1 ON CustomerGroupProductDefinition_1.CustomerProductNumber = CustomerGroupProductDefinition.CustomerProductNumber
    INNER JOIN Product AS ValidProduct ON CustomerGroupProductDefinition_1.ProductId = ValidProduct.ProductId"

      Dim strSqlGroupBy As String = ""
      Dim strSqlWhere As String = Data.CreateWhereFromArrayList(filterArgs)
      Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, strSql, strSqlWhere, strSqlOrderBy, strSqlGroupBy)
        ' Distinct removes repeats when several link rows join to the same product. ToList
        ' materialises the ids before the Using block disposes the command.
        Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand).AsEnumerable().
            Select(Function(dr) dr.NzInt("ValidProductId")).Distinct().ToList()
      End Using

    End With
  End Function

End Class
