Option Strict Off

#Region " Option Statements "

#End Region

#Region " Imports "

Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data
Imports System.Reflection

Imports System.Data.SqlClient
Imports System.Text
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.Common

#End Region

#Region " PaymentPoolHandlingUnitCost Class "


''' <summary>
''' Inherits BaseBusinessClass, whose members hold the state every method here shares: mDataRow (the
''' current record), mbIsNew (insert or update on the next save), OldId (the key the update command
''' targets), and mDb, mSysArgs and mDbTransaction (where and how commands run). ID is read from the
''' row, while OldId only changes on save, AddNew, Clone and the RecordData setter.
''' </summary>
<DataContract()> _
Public Class PaymentPoolHandlingUnitCost
    Inherits BaseBusinessClass

#Region " Class Constants "

  ''' <summary>
  ''' This constant is also the literal column name for PaymentPoolId in the data row, the data
  ''' table schema and FilterArguments, so changing it renames that column everywhere in this class
  ''' and not only the display member.
  ''' </summary>
  Public Const DISPLAY_FIELDNAME As String = "PaymentPoolId"
  ''' <summary>
  ''' NewCommon copies this into ClassNameAsWords, which then appears in the delete error messages
  ''' and in the ApplicationException text thrown by the related-object properties of classes built
  ''' the same way.
  ''' </summary>
  Public Const ClassNameToText As String = "Payment Pool Handling Unit Cost"
  ''' <summary>
  ''' Table Name which contains all the fields in this class.
  ''' Must be used as the Prefix on all FilterArgument and Record Field Names.
  ''' </summary>
  ''' <remarks>Must always be DB Owner qualified.</remarks>
  Public Const TABLE_NAME As String = "[dbo].[PaymentPoolHandlingUnitCost]"

  ''' <summary>
  ''' When True, the database uniqueness check is skipped for new records.
  ''' </summary>
  Public SkipDbUniquesness As Boolean

  ''' <summary>
  ''' Used only by ValidateRecordUsingDatabase when IsTimeStampCurrent returns False; the
  ''' zero-rows-affected case in SaveRecord returns a ConcurrencyFailure status without this text.
  ''' </summary>
  Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
  ''' <summary>
  ''' ListAsDataTable uses this for the empty OptionalStringArgument; it aliases the raw
  ''' PaymentPoolId as [Payment Pool], so callers see the id under that caption rather than a pool
  ''' description, which only FetchListForComboControl joins in.
  ''' </summary>
  Private Const LIST_SQL As String = "SELECT PaymentPoolHandlingUnitCostId, PaymentPoolId As [Payment Pool] FROM [dbo].[PaymentPoolHandlingUnitCost]"
  ''' <summary>
  ''' Added by CreateCommand after the WHERE text built from the filter arguments.
  ''' </summary>
  Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PaymentPoolId"

#Region "Filter Arguments Auto Completion"
  ''' -----------------------------------------------------------------------------
  ''' <exclude/>
  ''' <summary>
  ''' Creates a new instance of the Filter Arguments for this class.
  ''' </summary>
  Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
    ' The returned filter comes from the nested FilterArguments constructor, so it already carries
    ' the default DeletedDate parameter before the caller adds conditions.
    Return New FilterArguments
  End Function
  ''' -----------------------------------------------------------------------------
  ''' <exclude/>
  ''' <summary>
  ''' Get the Database Table Field Name (or Alias) for the Property Name.
  ''' </summary>
  ''' <param name="m">The Property</param>
  ''' <returns>The Database Table Field Name (or Alias).</returns>
  Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
    ' Maps a property used in a filter expression to its column name. Every name maps to itself
    ' except ID, which becomes the key column, and GstApplicable, which becomes GSTApplicable; for
    ' example a filter on x.GstApplicable is written against "GSTApplicable".
    Select Case m.Name
      Case "ID"
        Return "PaymentPoolHandlingUnitCostId"
      Case "PaymentPoolId"
        Return "PaymentPoolId"
      Case "HandlingUnitId"
        Return "HandlingUnitId"
      Case "CostTypeId"
        Return "CostTypeId"
      Case "Rate"
        Return "Rate"
      Case "ShowOnInvoice"
        Return "ShowOnInvoice"
      Case "DeletedDate"
        Return "DeletedDate"
      Case "GstApplicable"
        Return "GSTApplicable"
      Case "CreatedDateTime"
        Return "CreatedDateTime"
      Case "ConcurTimeStamp"
        Return "ConcurTimeStamp"
      Case "SortOrder"
        Return "SortOrder"
      Case "NonPooledCost"
        Return "NonPooledCost"
      Case Else
        ' Any other member, including UniqueDescription and the PaymentPool, HandlingUnit and
        ' CostType object properties, cannot be turned into a column and throws here.
        Throw New NotSupportedException("Using the property '" + m.Name + "' in filter expressions is not supported.")
    End Select
  End Function
#End Region

#Region "Enable GenericUI"
  ''' -----------------------------------------------------------------------------
  ''' <exclude/>
  ''' <summary>Return TRUE if the Business Object (Class) is enabled and can be used in Generic UI Forms.</summary>  
  Public Overrides ReadOnly Property GenericUIEnabled As Boolean
    Get
      ' False keeps this class out of the Generic UI forms.
      Return False
    End Get
  End Property
#End Region

#End Region


#Region " To String Override "

  ''' -----------------------------------------------------------------------------
  ''' <exclude/>
  ''' <summary>Overrides tostring to display the UniqueDescription Property.</summary>  
  Public Overrides Function ToString() As String
    ' Goes through UniqueDescription, which reads all three related-object properties, so ToString
    ' can query the database and can throw ApplicationException when a referenced record cannot be
    ' opened.
    Return Me.UniqueDescription
  End Function

#End Region

#Region " Business Class Property Handlers "

  Public Overrides ReadOnly Property UniqueDescription As String
    Get
      ' Joins the UniqueDescription of the pool, handling unit and cost type, in that order, with
      ' ", ". The builder is empty before the first append, so there is no leading comma; for
      ' parts "A", "B" and "C" the result is "A, B, C", and if the pool part is empty the result
      ' is "B, C".
      Dim sUnique As StringBuilder = New StringBuilder()
      If sUnique.Length > 0 Then sUnique.Append(", ")
      sUnique.Append(Me.PaymentPool.UniqueDescription)
      If sUnique.Length > 0 Then sUnique.Append(", ")
      sUnique.Append(Me.HandlingUnit.UniqueDescription)
      If sUnique.Length > 0 Then sUnique.Append(", ")
      sUnique.Append(Me.CostType.UniqueDescription)
      Return sUnique.ToString
    End Get
  End Property
  ''' <exclude />
  Public Overrides ReadOnly Property FindMember() As String
    Get
      ' FindMember and DisplayMember both return the PaymentPoolId column, while ValueMember and
      ' PrimaryKeyFieldName both return the key column, so list controls show the pool id and bind
      ' to the row key.
      Return DISPLAY_FIELDNAME
    End Get
  End Property

  ''' <exclude/>
  Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
    Get
      Return "PaymentPoolHandlingUnitCostId"
    End Get
  End Property

  ''' <exclude/>
  Public Overrides ReadOnly Property ValueMember() As String
    Get
      Return "PaymentPoolHandlingUnitCostId"
    End Get
  End Property

  ''' <exclude/>
  Public Overrides ReadOnly Property DisplayMember() As String
    Get
      Return DISPLAY_FIELDNAME
    End Get
  End Property

  ''' <exclude/>
  Public Overrides ReadOnly Property TableName As String
    Get
      Return TABLE_NAME
    End Get
  End Property

  ''' <exclude/>
  Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
    Get


      ' Adds nothing to the base result; whatever the base tracks decides it.
      Return MyBase.ObjectHasBeenUpdated

    End Get
  End Property

  ''' <exclude/>
  Overrides Property ID() As Object
    Get
      ' A DBNull key reads as 0. The column default is also 0, so a record from AddNew reports 0
      ' until SaveRecord writes back the identity from the insert.
      If IsDBNull(mDataRow("PaymentPoolHandlingUnitCostId")) Then
        Return 0
      Else
        Return mDataRow("PaymentPoolHandlingUnitCostId")
      End If
    End Get
    Set(ByVal value As Object)
      ' Nothing and DBNull are both stored as DBNull, which the getter above then reports as 0.
      If value Is Nothing OrElse IsDBNull(value) Then
        mDataRow("PaymentPoolHandlingUnitCostId") = DBNull.Value
      Else
        mDataRow("PaymentPoolHandlingUnitCostId") = value
      End If
    End Set
  End Property
#Region " Foreign Key Property Handlers "

  ''' <summary>
  ''' Field Maps to the [dbo].[PaymentPoolHandlingUnitCost].[PaymentPoolId] Column
  ''' </summary>
  ''' <InternalCode>
  ''' Do not change Attributes or Declaration Format.
  ''' </InternalCode>
  <DisplayName("Payment Pool"),
   RadPropertyKey("[dbo].[PaymentPoolHandlingUnitCost]", "PaymentPoolId"),
   Required(ErrorMessage:="Payment Pool is required"),
   UIHint("DDLPaymentPools"),
   RadListFilter(True, 0)>
  Public Property PaymentPoolId() As Integer
    Get
      ' CType throws InvalidCastException if the column holds DBNull. Rows built from mDataTable
      ' get -1 here from the column default, meaning no pool chosen yet.
      Return CType(mDataRow(DISPLAY_FIELDNAME), Integer)
    End Get
    Set(ByVal value As Integer)
      mDataRow(DISPLAY_FIELDNAME) = value
    End Set
  End Property


  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Property Object for PaymentPool ( PaymentPool ) Table
  ''' </summary>
  ''' <InternalCode>
  ''' Do not change Attributes or Declaration Format.
  ''' </InternalCode>
  Public ReadOnly Property PaymentPool() As PaymentPool
    Get
      ' Created lazily with this object's mSysArgs and mDbTransaction, so the related record is
      ' read inside the same transaction as this one.
      If _paymentPool Is Nothing Then
        _paymentPool = New PaymentPool(Me.mSysArgs, Me.mDbTransaction)
        _paymentPool.AddNew()
      End If
      With _paymentPool
        ' The cached record is reloaded only when its ID differs from PaymentPoolId. If
        ' PaymentPoolId changes from 5 to 8, the next read calls OpenRecord(8); a value of -1
        ' resets the cache with AddNew instead of querying.
        If CType(.ID, Integer) <> PaymentPoolId Then
          If PaymentPoolId = -1 Then
            .AddNew()
          Else
            Dim res As IMethodResult = .OpenRecord(PaymentPoolId)
            If Not res.Result = IMethodResult.MethodResultStatus.Success Then
              ' The cache is cleared before throwing, so the next read creates a fresh object
              ' instead of reusing one left in an unknown state.
              _paymentPool = Nothing
              Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & res.ErrorMessage)
            End If
          End If
        End If
      End With
      Return _paymentPool
    End Get
  End Property
  ''' <summary>
  ''' Cache for the PaymentPool property; only that property assigns it.
  ''' </summary>
  Private _paymentPool As PaymentPool
#End Region

#Region " Scalar Property Handlers "

  ''' <summary>
  ''' Field Maps to the [dbo].[PaymentPoolHandlingUnitCost].[HandlingUnitId] Column
  ''' </summary>
  ''' <InternalCode>
  ''' Do not change Attributes or Declaration Format.
  ''' </InternalCode>
  <DisplayName("Handling Unit"),
   RadPropertyKey("[dbo].[PaymentPoolHandlingUnitCost]", "HandlingUnitId"),
   Required(ErrorMessage:="Handling Unit is required"),
   UIHint("DDLHandlingUnits"),
   RadListFilter(True, 0)>
  Public Property HandlingUnitId() As Integer
    Get
      ' CType throws on DBNull; new rows hold -1 from the column default until a handling unit is
      ' chosen.
      Return CType(mDataRow("HandlingUnitId"), Integer)
    End Get
    Set(ByVal value As Integer)
      mDataRow("HandlingUnitId") = value
    End Set
  End Property


  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Property Object for HandlingUnit ( HandlingUnit ) Table
  ''' </summary>
  ''' <InternalCode>
  ''' Do not change Attributes or Declaration Format.
  ''' </InternalCode>
  Public ReadOnly Property HandlingUnit() As HandlingUnit
    Get
      ' Same lazy create, compare, and reload-or-reset pattern as PaymentPool, keyed on
      ' HandlingUnitId and sharing this object's system arguments and transaction.
      If _handlingUnit Is Nothing Then
        _handlingUnit = New HandlingUnit(Me.mSysArgs, Me.mDbTransaction)
        _handlingUnit.AddNew()
      End If
      With _handlingUnit
        If CType(.ID, Integer) <> HandlingUnitId Then
          If HandlingUnitId = -1 Then
            .AddNew()
          Else
            Dim res As IMethodResult = .OpenRecord(HandlingUnitId)
            If Not res.Result = IMethodResult.MethodResultStatus.Success Then
              ' Cleared before throwing so a later read starts over with a new HandlingUnit.
              _handlingUnit = Nothing
              Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & res.ErrorMessage)
            End If
          End If
        End If
      End With
      Return _handlingUnit
    End Get
  End Property
  ''' <summary>
  ''' Cache for the HandlingUnit property; only that property assigns it.
  ''' </summary>
  Private _handlingUnit As HandlingUnit


  ''' <summary>
  ''' Field Maps to the [dbo].[PaymentPoolHandlingUnitCost].[CostTypeId] Column
  ''' </summary>
  ''' <InternalCode>
  ''' Do not change Attributes or Declaration Format.
  ''' </InternalCode>
  <DisplayName("Cost Type"),
   RadPropertyKey("[dbo].[PaymentPoolHandlingUnitCost]", "CostTypeId"),
   Required(ErrorMessage:="Cost Type is required"),
   UIHint("DDLCostTypes"),
   RadListFilter(True, 0)>
  Public Property CostTypeId() As Integer
    Get
      ' CType throws on DBNull; new rows hold -1 from the column default.
      Return CType(mDataRow("CostTypeId"), Integer)
    End Get
    Set(ByVal value As Integer)
      mDataRow("CostTypeId") = value
    End Set
  End Property


  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Property Object for CostType ( CostType ) Table
  ''' </summary>
  ''' <InternalCode>
  ''' Do not change Attributes or Declaration Format.
  ''' </InternalCode>
  Public ReadOnly Property CostType() As CostType
    Get
      ' Same pattern as PaymentPool. Only -1 resets the cache with AddNew, so any other negative
      ' cost type id, such as -3, is opened with OpenRecord like a positive one.
      If _costType Is Nothing Then
        _costType = New CostType(Me.mSysArgs, Me.mDbTransaction)
        _costType.AddNew()
      End If
      With _costType
        If CType(.ID, Integer) <> CostTypeId Then
          If CostTypeId = -1 Then
            .AddNew()
          Else
            Dim res As IMethodResult = .OpenRecord(CostTypeId)
            If Not res.Result = IMethodResult.MethodResultStatus.Success Then
              ' Cleared before throwing so a later read starts over with a new CostType.
              _costType = Nothing
              Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & res.ErrorMessage)
            End If
          End If
        End If
      End With
      Return _costType
    End Get
  End Property
  ''' <summary>
  ''' Cache for the CostType property; only that property assigns it.
  ''' </summary>
  Private _costType As CostType

  ''' <summary>
  ''' Field Maps to the [dbo].[PaymentPoolHandlingUnitCost].[Rate] Column
  ''' </summary>
  ''' <InternalCode>
  ''' Do not change Attributes or Declaration Format.
  ''' </InternalCode>
  <DisplayName("Rate"),
   RadPropertyKey("[dbo].[PaymentPoolHandlingUnitCost]", "Rate"),
   StringLength(12),
   Required(ErrorMessage:="Rate is required")>
  Public Property Rate() As Decimal
    Get
      ' The column defaults to 0, which ValidateRecord rejects; negative rates pass validation.
      Return CType(mDataRow("Rate"), Decimal)
    End Get
    Set(ByVal value As Decimal)
      mDataRow("Rate") = value
    End Set
  End Property

  ''' <summary>
  ''' Field Maps to the [dbo].[PaymentPoolHandlingUnitCost].[ShowOnInvoice] Column
  ''' </summary>
  ''' <InternalCode>
  ''' Do not change Attributes or Declaration Format.
  ''' </InternalCode>
  <DisplayName("Show On Invoice"),
   RadPropertyKey("[dbo].[PaymentPoolHandlingUnitCost]", "ShowOnInvoice"),
   UIHint("CheckBox")>
  Public Property ShowOnInvoice() As Boolean
    Get
      ' The column default is False, so a new record is not shown on invoices unless set.
      Return CType(mDataRow("ShowOnInvoice"), Boolean)
    End Get
    Set(ByVal value As Boolean)
      mDataRow("ShowOnInvoice") = value
    End Set
  End Property

  ''' <summary>
  ''' Field Maps to the [dbo].[PaymentPoolHandlingUnitCost].[DeletedDate] Column
  ''' </summary>
  ''' <InternalCode>
  ''' Do not change Attributes or Declaration Format.
  ''' </InternalCode>
  <DisplayName("Deleted Date"),
   RadPropertyKey("[dbo].[PaymentPoolHandlingUnitCost]", "DeletedDate"),
   DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  Public Property DeletedDate() As Date
    Get
      ' Reads directly with CType; the DeletedDate column's default and AddNew both put
      ' Constants.EmptyDateValue into the column.
      Return CType(mDataRow("DeletedDate"), Date)
    End Get
    Set(ByVal value As Date)
      ' Date's default value (Nothing) is stored as Constants.EmptyDateValue, so not deleted has
      ' one representation; RecordIsDeleted becomes True for any other date.
      If value = Nothing Then value = Constants.EmptyDateValue
      RecordIsDeleted = (value <> Constants.EmptyDateValue)
      mDataRow("DeletedDate") = value
    End Set
  End Property

  ''' <summary>
  ''' Field Maps to the [dbo].[PaymentPoolHandlingUnitCost].[GSTApplicable] Column
  ''' </summary>
  ''' <InternalCode>
  ''' Do not change Attributes or Declaration Format.
  ''' </InternalCode>
  <DisplayName("GSTApplicable"),
   RadPropertyKey("[dbo].[PaymentPoolHandlingUnitCost]", "GSTApplicable"),
   UIHint("CheckBox")>
  Public Property GstApplicable() As Boolean
    Get
      ' The property is GstApplicable but the column is GSTApplicable; GetPropertysFieldName and
      ' FieldNames carry the same mapping.
      Return CType(mDataRow("GSTApplicable"), Boolean)
    End Get
    Set(ByVal value As Boolean)
      mDataRow("GSTApplicable") = value
    End Set
  End Property

  ''' <summary>
  ''' Field Maps to the [dbo].[PaymentPoolHandlingUnitCost].[CreatedDateTime] Column
  ''' </summary>
  ''' <InternalCode>
  ''' Do not change Attributes or Declaration Format.
  ''' </InternalCode>
  <DisplayName("Created Date Time"),
   RadPropertyKey("[dbo].[PaymentPoolHandlingUnitCost]", "CreatedDateTime"),
   DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  Public ReadOnly Property CreatedDateTime() As Date
    Get
      ' This column has no default, so a row made without AddNew holds DBNull and this returns
      ' Date's default value. The insert command does not include this column, and there is no
      ' setter, so only AddNew and loaded data put a value here.
      If IsDBNull(mDataRow("CreatedDateTime")) Then
        Return Nothing
      Else
        Return CType(mDataRow("CreatedDateTime"), Date)
      End If
    End Get
  End Property

  ''' <summary>
  ''' Field Maps to the [dbo].[PaymentPoolHandlingUnitCost].[ConcurTimeStamp] Column
  ''' </summary>
  ''' <InternalCode>
  ''' Do not change Attributes or Declaration Format.
  ''' </InternalCode>
  <DisplayName("Concur Time Stamp"),
   RadPropertyKey("[dbo].[PaymentPoolHandlingUnitCost]", "ConcurTimeStamp"),
   UIHint("HiddenInput")>
  Public Overrides Property ConcurTimeStamp() As Byte()
    Get
      ' Holds the row version read back after each save and sent with each update; a new unsaved
      ' record returns Nothing.
      If IsDBNull(mDataRow("ConcurTimeStamp")) Then
        Return Nothing
      Else
        Return mDataRow("ConcurTimeStamp")
      End If
    End Get
    Set(ByVal value As Byte())
      ' SaveRecord assigns the output parameter value through the row directly, not through this
      ' setter.
      mDataRow("ConcurTimeStamp") = value
    End Set
  End Property

  ''' <summary>
  ''' Field Maps to the [dbo].[PaymentPoolHandlingUnitCost].[SortOrder] Column
  ''' </summary>
  ''' <InternalCode>
  ''' Do not change Attributes or Declaration Format.
  ''' </InternalCode>
  <DisplayName("Sort Order"),
   RadPropertyKey("[dbo].[PaymentPoolHandlingUnitCost]", "SortOrder")>
  Public Property SortOrder() As Integer
    Get
      ' Defaults to 0 for new rows.
      Return CType(mDataRow("SortOrder"), Integer)
    End Get
    Set(ByVal value As Integer)
      mDataRow("SortOrder") = value
    End Set
  End Property

  ''' <summary>
  ''' Field Maps to the [dbo].[PaymentPoolHandlingUnitCost].[NonPooledCost] Column
  ''' </summary>
  ''' <InternalCode>
  ''' Do not change Attributes or Declaration Format.
  ''' </InternalCode>
  <DisplayName("Non Pooled Cost"),
   RadPropertyKey("[dbo].[PaymentPoolHandlingUnitCost]", "NonPooledCost"),
   UIHint("CheckBox")>
  Public Property NonPooledCost() As Boolean
    Get
      ' Defaults to False for new rows.
      Return CType(mDataRow("NonPooledCost"), Boolean)
    End Get
    Set(ByVal value As Boolean)
      mDataRow("NonPooledCost") = value
    End Set
  End Property

#End Region

#End Region

#Region " Record Methods "

  ''' <exclude/>
  ''' <summary>Initialises a new record.</summary>
  Public Overrides Sub AddNew()
    ' Resets all per-record state before the new row is made, so a later save inserts rather than
    ' updates. The foreign keys come out as -1 from the column defaults, which ValidateRecord
    ' rejects, so callers must set all three before SaveRecord.
    mbIsNew = True
    OldId = 0
    RecordIsDeleted = False
    mDataRow = CreateDataRow()
    ' Stamps the creation time on the row; it is read-only afterwards and is not sent by the
    ' insert command.
    mDataRow("CreatedDateTime") = Now
    ' Sets DeletedDate through the row, bypassing the DeletedDate setter; RecordIsDeleted was
    ' already set False above.
    mDataRow("DeletedDate") = Constants.EmptyDateValue
  End Sub

  ''' <exclude/>
  ''' <summary>Turns the current record into a new, unsaved copy.</summary>
  Public Overrides Sub Clone()
    ' Keeps every field value but zeroes the key and OldId, so the next SaveRecord inserts a copy.
    ' The copied ConcurTimeStamp is not sent, because the insert binds that parameter as output
    ' only.
    mbIsNew = True
    OldId = 0
    mDataRow("PaymentPoolHandlingUnitCostId") = 0
  End Sub

  Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
    ' Delegates to the base check; the overloads below build their filters and end here.
    Return MyBase.RecordExists(filterArgs)
  End Function

  Public Overrides Function RecordExists(ByVal value As Object) As Boolean
    ' DBNull gives False without a query. Any other value goes through CInt, so Nothing becomes 0
    ' and a non-numeric string throws InvalidCastException.
    If IsDBNull(value) Then
      Return False
    Else
      Dim filterArgs As New FilterArguments
      With filterArgs
        .ClearFilterParameters()
        .Id = CInt(value)
      End With
      Return RecordExists(filterArgs)
    End If
  End Function

  ''' <summary>
  ''' Takes a blank row from a separate new instance's data table, so the column defaults from
  ''' mDataTableInit are available, and passes it with the full column list to the base overload
  ''' that fills targetRow.
  ''' </summary>
  Public Overrides Sub InitDataRow(ByRef targetRow As DataRow)
    Dim newRow As DataRow = New PaymentPoolHandlingUnitCost(mSysArgs, mDbTransaction).mDataTable.NewRow()
    InitDataRow(targetRow, newRow, FieldNames.ToArray())
  End Sub

  Public Overloads Function GetIdByCode(ByVal value As String) As Integer
    ' Fixes the base generic lookup to Integer keys for this table.
    Return MyBase.GetIdByCode(Of Integer)(value)
  End Function

  Public Overrides Function GetFieldNames() As String()
    ' The array order matches the column order in mDataTableInit.
    Return FieldNames.ToArray()
  End Function

  ''' <summary>
  ''' A key that converts to 0, including Nothing, fails without a query; a non-numeric value throws
  ''' from CInt. The related-object properties of other classes reach this same path with their
  ''' foreign key values.
  ''' </summary>
  Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
    If CInt(value) = 0 Then
      Return New MethodResult(IMethodResult.MethodResultStatus.Failure, "Unable to open record where Id has not been specified.")
    Else
      Dim filterArgs As New FilterArguments
      With filterArgs
        .ClearFilterParameters()
        .Id = CInt(value)
      End With
      ' Goes through this class's override, which passes straight to the base.
      Return OpenRecordByFilterArguments(filterArgs)
    End If
  End Function

  Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
    Return MyBase.OpenRecordByFilterArguments(filterArgs)
  End Function

  ''' <summary>
  ''' Opens by the pool, handling unit and cost type triple, the same combination
  ''' ValidateRecordUsingDatabase keeps unique, so at most one row is expected.
  ''' </summary>
  Public Function OpenRecordByPaymentPoolIdHandlingUnitIdCostTypeId(ByVal paymentPoolIdValue As Integer, ByVal handlingUnitIdValue As Integer, ByVal costTypeIdValue As Integer) As IMethodResult
    Dim filterArgs As New FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .PaymentPoolId = paymentPoolIdValue
      .HandlingUnitId = handlingUnitIdValue
      .CostTypeId = costTypeIdValue
    End With
    Return OpenRecordByFilterArguments(filterArgs)
  End Function

  ''' <summary>
  ''' Checks existence by the same three-column triple as the open method above.
  ''' </summary>
  Public Function RecordExistsForPaymentPoolIdHandlingUnitIdCostTypeId(ByVal paymentPoolIdValue As Integer, ByVal handlingUnitIdValue As Integer, ByVal costTypeIdValue As Integer) As Boolean
    Dim filterArgs As New FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .PaymentPoolId = paymentPoolIdValue
      .HandlingUnitId = handlingUnitIdValue
      .CostTypeId = costTypeIdValue
    End With
    Return RecordExists(filterArgs)
  End Function

#End Region

#Region " Save Methods "

  Public Overrides Function SaveRecord() As IMethodResult
    ' Delegates to the base; ReActivateRecord saves through this overload.
    Return MyBase.SaveRecord()
  End Function

  Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
    Dim action As IObjectEvents.zalbeRexAction
    Dim result As IMethodResult = New MethodResult()
    ' The action is chosen before saving because mbIsNew is cleared once an insert succeeds; it
    ' drives both the audit and the broadcast.
    If mbIsNew Then
      action = IObjectEvents.zalbeRexAction.Add
    Else
      action = IObjectEvents.zalbeRexAction.Edit
    End If
    Dim errors As List(Of IValidateRecordResult)
    Select Case mSysArgs.ClientType
      ' Service clients skip local validation and the change check; the provider call decides
      ' success, and only a successful call broadcasts.
      Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.WcfService
        Dim providerResult As New MethodResult()
        If mSysArgs.DalvaVanProvider.SaveRecordData(Me, providerResult.ErrorMessage) Then
          If broadCastEvents Then Broadcast(action, ID)
          providerResult.Result = IMethodResult.MethodResultStatus.Success
        Else
          providerResult.Result = IMethodResult.MethodResultStatus.DataProviderFailure
        End If
        Return providerResult
      Case Else
        ' Cleared on every local attempt and set only when the command affects no rows, so callers
        ' can test it after a ConcurrencyFailure.
        ReOpenRequired = False
        ' In-memory checks first, then the database checks append to the same list, so the caller
        ' receives every error at once and nothing is written when any exist.
        errors = ValidateRecord()
        ValidateRecordUsingDatabase(errors)
        If errors.Count > 0 Then
          Return New MethodResult(errors)
        ElseIf Not HasChanges Then
          Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Else
          Try
            ' mbIsNew selects the insert or update text and the timestamp parameter direction.
            Dim cmd As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
            ' The update's WHERE includes ConcurTimeStamp, so another save between loading and
            ' this save makes the count 0. For example, loaded with timestamp T1, another user
            ' saves and the row becomes T2; this update then matches no row.
            If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd) = 0 Then
              'No rows affected: the record was changed or removed by another user.
              ReOpenRequired = True
              Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyFailure)
            End If
            If mbIsNew Then
              ' ReturnId is filled by SCOPE_IDENTITY() in the insert batch; updates skip this
              ' because their key is already in the row.
              mDataRow("PaymentPoolHandlingUnitCostId") = CInt(mDb.GetParameterValue(cmd, "ReturnId"))
            End If
            If "ConcurTimeStamp".Length > 0 Then
              ' Stores the row version the database now holds, so the next update's WHERE matches
              ' and IsTimeStampCurrent compares against it.
              mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(cmd, "ConcurTimeStamp")
            End If
            ' The audit runs while the row still holds its pending changes; AcceptChanges
            ' afterwards marks them as saved.
            SaveRecordAudit(action)
            mDataRow.AcceptChanges()
            ' Broadcasts after ID holds the identity returned by the insert, so listeners receive
            ' the saved key.
            If broadCastEvents Then Broadcast(action, ID)
            ' From here on updates target this key, and the next save updates instead of
            ' inserting.
            OldId = ID
            mbIsNew = False
            result.Result = IMethodResult.MethodResultStatus.Success
          Catch ex As Exception
            ' Any exception from building or running the command becomes a failure result; the row
            ' keeps its pending changes and mbIsNew keeps its value, so the save can be retried.
            result = New MethodResult("Error Saving Payment Pool Handling Unit Cost", ex)
          End Try
          Return result
        End If
    End Select
  End Function

  ''' <summary>
  ''' Service clients pass every argument to the provider unchanged and get only a status back.
  ''' </summary>
  Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues As Object(), ByVal unCheckedValues As Object(), ByVal optionalArgument As Object) As IMethodResult
    Dim filterArgs As FilterArguments
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.WcfService
        Dim providerResult As New MethodResult()
        If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, providerResult.ErrorMessage) Then
          providerResult.Result = IMethodResult.MethodResultStatus.Success
        Else
          providerResult.Result = IMethodResult.MethodResultStatus.DataProviderFailure
        End If
        Return providerResult
      Case Else
        ' CInt throws InvalidCastException if parentId is not numeric.
        Dim parentKey As Integer = CInt(parentId)
        filterArgs = New FilterArguments
        With filterArgs
          ' Checked values are handled before unchecked ones, and the first failing save or delete
          ' is returned at once; changes already made by earlier iterations are not undone here.
          For i As Integer = 0 To checkedValues.Length - 1
            Dim childKey As Integer = CInt(checkedValues(i))
            .ClearFilterParameters()
            If Not RecordExists(filterArgs) Then
              AddNew()
              Dim saveResult As IMethodResult = SaveRecord(False)
              If saveResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Return saveResult
              End If
            End If
          Next
          ' Each unchecked value is used as a key of this table. If a row with that key exists,
          ' EnforceDelete is set and rows matching the filter are deleted with warnings ignored
          ' and without broadcasting; EnforceDelete stays set on this object after the call.
          For i As Integer = 0 To unCheckedValues.Length - 1
            Dim childKey As Integer = CInt(unCheckedValues(i))
            .ClearFilterParameters()
            .Id = childKey
            If RecordExists(filterArgs) Then
              EnforceDelete = True
              Dim deleteResult As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
              If deleteResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Return deleteResult
              End If
            End If
          Next
        End With
        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Select
  End Function

  Public Overrides ReadOnly Property HasChanges As Boolean
    Get
      ' Delegates to the base, which SaveRecord uses to skip writing when nothing changed.
      Return MyBase.HasChanges
    End Get
  End Property

  Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
    Dim cmd As DbCommand
    ' The command kind follows mbIsNew, while bIsInsert sets the timestamp parameter direction;
    ' SaveRecord passes mbIsNew for both, so they agree.
    If mbIsNew Then
      cmd = CreateInsertDbCommand(myDb)
    Else
      cmd = CreateUpdateDbCommand(myDb)
    End If
    SaveRecordDbCommandCreateAddParameters(myDb, cmd, bIsInsert)
    Return cmd
  End Function

  Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
    Dim sql As New StringBuilder()
    ' Sends every column except the key, CreatedDateTime and ConcurTimeStamp; each @name must
    ' match a parameter added in SaveRecordDbCommandCreateAddParameters.
    sql.Append("INSERT INTO [dbo].[PaymentPoolHandlingUnitCost](")
    sql.Append("PaymentPoolId")
    sql.Append(", HandlingUnitId")
    sql.Append(", CostTypeId")
    sql.Append(", Rate")
    sql.Append(", ShowOnInvoice")
    sql.Append(", DeletedDate")
    sql.Append(", GSTApplicable")
    sql.Append(", SortOrder")
    sql.Append(", NonPooledCost")
    sql.Append(") VALUES(")
    sql.Append(" @PaymentPoolId")
    sql.Append(", @HandlingUnitId")
    sql.Append(", @CostTypeId")
    sql.Append(", @Rate")
    sql.Append(", @ShowOnInvoice")
    sql.Append(", @DeletedDate")
    sql.Append(", @GSTApplicable")
    sql.Append(", @SortOrder")
    sql.Append(", @NonPooledCost")
    ' The same batch reads back the new key and the new row version into output parameters, so
    ' SaveRecord needs no second round trip.
    sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PaymentPoolHandlingUnitCost] WHERE PaymentPoolHandlingUnitCostId= SCOPE_IDENTITY()")
    Return myDb.GetSqlStringCommand(sql.ToString())
  End Function

  Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
    Dim sql As New StringBuilder()
    sql.Append("UPDATE [dbo].[PaymentPoolHandlingUnitCost] SET ")
    ' The SET list comes from the base class.
    sql.Append(SaveRecordUpdateSQLGet())
    ' Matching on both key and timestamp is what makes a stale update affect no rows, which
    ' SaveRecord reports as ConcurrencyFailure.
    sql.Append(" WHERE PaymentPoolHandlingUnitCostId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
    ' Reads the row version after the update so it can be stored for the next save.
    sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PaymentPoolHandlingUnitCost] WHERE PaymentPoolHandlingUnitCostId=@WhereId")
    Dim cmd As DbCommand = myDb.GetSqlStringCommand(sql.ToString())
    ' WhereId is bound to OldId rather than ID, so the update targets the key the record was
    ' loaded or last saved with.
    myDb.AddInParameter(cmd, "WhereId", DbType.Int32, OldId)
    Return cmd
  End Function

  Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
    ' All nine value parameters are added for both insert and update; names and DbTypes must match
    ' the @names in both SQL texts.
    myDb.AddInParameter(myDbCommand, "PaymentPoolId", DbType.Int32, PaymentPoolId)
    myDb.AddInParameter(myDbCommand, "HandlingUnitId", DbType.Int32, HandlingUnitId)
    myDb.AddInParameter(myDbCommand, "CostTypeId", DbType.Int32, CostTypeId)
    myDb.AddInParameter(myDbCommand, "Rate", DbType.Decimal, Rate)
    myDb.AddInParameter(myDbCommand, "ShowOnInvoice", DbType.Boolean, ShowOnInvoice)
    myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
    myDb.AddInParameter(myDbCommand, "GSTApplicable", DbType.Boolean, GstApplicable)
    myDb.AddInParameter(myDbCommand, "SortOrder", DbType.Int32, SortOrder)
    myDb.AddInParameter(myDbCommand, "NonPooledCost", DbType.Boolean, NonPooledCost)
    ' Added directly on the SqlCommand to set SqlDbType.Binary and a fixed size; this cast throws
    ' InvalidCastException for any command that is not a SqlCommand.
    Dim concurParameter As SqlParameter = CType(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
    If bIsInsert Then
      ' On insert there is no existing version to compare, so the parameter only receives the new
      ' value.
      concurParameter.Direction = ParameterDirection.Output
    Else
      ' On update the same parameter carries the loaded version into the WHERE and returns the new
      ' version afterwards.
      concurParameter.Direction = ParameterDirection.InputOutput
      concurParameter.Value = ConcurTimeStamp
    End If
    ' Both SQL batches assign @ReturnId, so the output parameter is needed for updates too.
    myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
  End Sub

  Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
    ' Each failed rule adds one entry keyed by its column name, so a record straight from AddNew
    ' with nothing set returns four errors: pool, handling unit, cost type and rate.
    Dim errors As New List(Of IValidateRecordResult)
    ' A foreign key of 0 or less, including the -1 column default, is rejected. Cost types
    ' reject only 0 and -1, as the negative system cost types (-3 to -5) are in the pick list.
    If PaymentPoolId <= 0 Then
      errors.Add(New ValidateRecordResult("PaymentPoolId", "Payment Pool must be specified."))
    End If
    If HandlingUnitId <= 0 Then
      errors.Add(New ValidateRecordResult("HandlingUnitId", "Handling Unit must be specified."))
    End If
    If CostTypeId = 0 OrElse CostTypeId = -1 Then
      errors.Add(New ValidateRecordResult("CostTypeId", "Cost Type must be specified."))
    End If
    ' Only exactly 0 is rejected; -2.5 passes this check.
    If Rate = 0 Then
      errors.Add(New ValidateRecordResult("Rate", "Rate must be specified."))
    End If
    Return errors
  End Function

  Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
    ' The uniqueness query is skipped only for a new record when SkipDbUniquesness is True; edits
    ' are always checked.
    If Not (SkipDbUniquesness And IsNew) Then
      Dim filterArgs As New FilterArguments
      filterArgs.PaymentPoolId = PaymentPoolId
      filterArgs.HandlingUnitId = HandlingUnitId
      filterArgs.CostTypeId = CostTypeId
      ' Excludes the record itself. Editing row 12 with pool 3, handling unit 7 and cost type 5
      ' counts other rows only, so it passes; a new record (ID 0) with the same triple counts row
      ' 12, giving tally 1 and an error.
      filterArgs.Id("<>") = CInt(ID)
      Dim tally As Integer
      ' CreateCommand appends the WHERE built from the filter to this COUNT, and ExecuteScalar
      ' returns 0 when there is no value.
      Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, "SELECT COUNT(PaymentPoolHandlingUnitCostId) AS Tally FROM [dbo].[PaymentPoolHandlingUnitCost] ")
        tally = Torvovia.Core.Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, cmd, 0)
      End Using
      If tally > 0 Then
        errors.Add(New ValidateRecordResult("PaymentPoolHandlingUnitCostId", "Record already exists. Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
      End If
    End If
    ' The timestamp check runs even when the uniqueness query is skipped, and both errors can be
    ' returned together.
    If Not IsTimeStampCurrent() Then
      errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
    End If
  End Sub

  Public Overrides Function IsTimeStampCurrent() As Boolean
    ' The literal is never empty, so the filter branch below runs.
    If "ConcurTimeStamp".Length = 0 Then
      Return True
    Else
      Dim filterArgs As New FilterArguments
      With filterArgs
        .ClearFilterParameters()
        ' Compares the version held in memory with the stored row found by OldId through the base
        ' overload, before any write is attempted.
        .Id = CInt(OldId)
        .ConcurTimeStamp = ConcurTimeStamp
      End With
      Return IsTimeStampCurrent(filterArgs)
    End If
  End Function

#End Region

#Region " Delete Methods "

  Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
    ' Equals matches only a boxed Integer 0, so a 0 of another type such as Long passes this test
    ' and then fails in OpenRecord's CInt check; a value of Nothing throws NullReferenceException
    ' here.
    If value.Equals(0) Then
      Return New MethodResult(IMethodResult.MethodResultStatus.Failure, "Unable to delete " & ClassNameAsWords & " & record where PaymentPoolHandlingUnitCostId has not been specified.")
    Else
      Dim result As IMethodResult
      Select Case mSysArgs.ClientType
        Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.WcfService
          result = New MethodResult()
          ' The provider receives EnforceDelete and ignoreWarnings as they stand; only a
          ' successful call broadcasts.
          If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
            If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
            result.Result = IMethodResult.MethodResultStatus.Success
          Else
            result.Result = IMethodResult.MethodResultStatus.DataProviderFailure
          End If
          Return result
        Case Else
          Try
            ' Loads the record into this object, replacing whatever row it held before.
            result = OpenRecord(value)
            ' A record whose DeletedDate is earlier than the server's date is reported as already
            ' deleted and returns Success without running the delete, unless EnforceDelete is set.
            If result.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
              'Already deleted.
              Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            End If
            If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result
            ' Passes True for ignoreWarnings, so only errors block the delete, whatever the caller
            ' passed.
            result = DeleteRecordOK(value, True)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result
            ' This class has no child records; DeleteChildren is the override point for deleting
            ' them before the row itself.
            result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result
            Dim filterArgs As New FilterArguments
            With filterArgs
              .ClearFilterParameters()
              .Id = CInt(value)
            End With
            ' The delete command comes from the base CreateDeleteDbCommand with a key filter; the
            ' affected row count is not checked.
            Using cmd As DbCommand = CreateDeleteDbCommand(filterArgs)
              Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
            End Using
            ' State, audit and broadcast change only after the command ran without an exception.
            RecordIsDeleted = True
            DeleteRecordAudit()
            If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
          Catch ex As Exception
            ' A SqlException with exactly this Number gets the message from
            ' CreateForeignKeyConstraintErrorMessage. Any other exception gets the generic delete
            ' message.
            If TypeOf ex Is SqlException AndAlso CType(ex, SqlException).Number = 547 Then
              Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            End If
            Return New MethodResult("Error Deleting 'Payment Pool Handling Unit Cost' Record: " & ex.Message, ex)
          End Try
      End Select
    End If
  End Function

  Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
    ' The result starts as Failure, and the provider or the checks below must set Success.
    Dim result As New MethodResult(IMethodResult.MethodResultStatus.Failure)
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.WcfService
        ' The provider fills the error and warning messages through the ByRef result fields.
        If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
          result.Result = IMethodResult.MethodResultStatus.Success
        Else
          result.Result = IMethodResult.MethodResultStatus.Failure
        End If
        Return result
      Case Else
        Dim classWords As String = ClassNameAsWords
        ' Checked in order: an error message blocks even when warnings are ignored, then
        ' ignoreWarnings returns Success, then a warning message blocks.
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

  Public Overrides Function DeleteRecordsByIds(ByVal ids As Object(), ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
    ' The worker instance is built with mSysArgs only, without this object's mDbTransaction.
    Return DeleteRecordsByIds(New PaymentPoolHandlingUnitCost(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
  End Function

  Public Overrides Function DeleteAllRecords() As IMethodResult
    ' Uses a filter holding only what the FilterArguments constructor adds; no events are
    ' broadcast and warnings are not ignored.
    Dim filterArgs As New FilterArguments
    Return DeleteRecordsByFilterArguments(filterArgs, False, False)
  End Function

  Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
    Try
      ' Nothing to delete for this class, so the result is Success.
      Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    Catch ex As Exception
      Return New MethodResult("Error deleting child records for Payment Pool Handling Unit Cost", ex)
    End Try
  End Function

  Private Function GetDeleteFilterArguments() As FilterArguments
    Dim filterArgs As New FilterArguments
    ' The new filter goes through ClearFilterParameters only when EnforceDelete is set; otherwise
    ' it keeps the DeletedDate parameter its constructor added.
    If EnforceDelete Then
      filterArgs.ClearFilterParameters()
    End If
    Return filterArgs
  End Function

  ''' <summary>
  ''' Deletes every row referencing the given pool, filtered through GetDeleteFilterArguments, so
  ''' EnforceDelete decides whether that filter is cleared first.
  ''' </summary>
  Public Function DeleteRecordsByPaymentPoolId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
    Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
    filterArgs.PaymentPoolId = value
    Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
  End Function

  ''' <summary>
  ''' Same as the pool version, keyed on HandlingUnitId.
  ''' </summary>
  Public Function DeleteRecordsByHandlingUnitId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
    Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
    filterArgs.HandlingUnitId = value
    Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
  End Function

  ''' <summary>
  ''' Same as the pool version, keyed on CostTypeId.
  ''' </summary>
  Public Function DeleteRecordsByCostTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
    Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
    filterArgs.CostTypeId = value
    Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
  End Function

  Public Overrides Sub ReActivateRecord(ByVal value As Object)
    If "DeletedDate".Length <> 0 Then
      ' Works on a separate instance, so this object's own row, key and state are left unchanged.
      Dim record As New PaymentPoolHandlingUnitCost(mSysArgs, mDbTransaction)
      Dim result As IMethodResult = record.OpenRecord(value)
      If result.Result <> IMethodResult.MethodResultStatus.Success Then
        Throw New ApplicationException(result.ErrorMessage)
      End If
      ' Taken before the date is cleared; a record deleted at 10:30 passes 10:29 to
      ' ReActivateChildRecords.
      Dim originalDeletedDate As Date = record.DeletedDate.AddMinutes(-1)
      record.DeletedDate = Constants.EmptyDateValue
      ' The save runs full validation, so a record conflicting with an active row on the same
      ' triple fails here and throws ApplicationException.
      result = record.SaveRecord()
      If result.Result <> IMethodResult.MethodResultStatus.Success Then
        Throw New ApplicationException(result.ErrorMessage)
      End If
      ReActivateChildRecords(value, originalDeletedDate)
    End If
  End Sub

  ''' <summary>
  ''' This class has no child records to reactivate.
  ''' </summary>
  Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
  End Sub

#End Region

#Region " List Methods "

  Public Function PaymentPoolHandlingUnitCosts() As IQueryable(Of PaymentPoolHandlingUnitCost)
    ' Starts from a new FilterArguments, so the default DeletedDate parameter applies.
    Return PaymentPoolHandlingUnitCosts(New FilterArguments)
  End Function

  Private Function PaymentPoolHandlingUnitCosts(ByVal filterArgs As IFilterArguments) As IQueryable(Of PaymentPoolHandlingUnitCost)
    Dim list As New List(Of PaymentPoolHandlingUnitCost)
    Dim table As DataTable
    Dim item As PaymentPoolHandlingUnitCost
    Dim sql As String = "SELECT  PaymentPoolHandlingUnitCostId, PaymentPoolId, HandlingUnitId, CostTypeId, Rate, ShowOnInvoice, DeletedDate, GSTApplicable, CreatedDateTime, ConcurTimeStamp, SortOrder, NonPooledCost FROM [dbo].[PaymentPoolHandlingUnitCost]"
    Dim whereSql As String = String.Empty
    ' The filter is passed with an empty whereSql string, and CreateCommand builds the final text.
    Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, whereSql)
      table = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
    End Using
    For Each row As DataRow In table.Rows
      item = New PaymentPoolHandlingUnitCost(mSysArgs, mDbTransaction)
      ' Each row becomes a full object sharing this object's system arguments and transaction.
      item.OpenRecordByDataRow(row)
      list.Add(item)
    Next
    ' The query has already run and every row is in memory, so later LINQ over the result runs on
    ' the array and not in the database.
    Return list.ToArray().AsQueryable()
  End Function

  Public Overrides Function ListAsDataTable() As DataTable
    Return ListAsDataTable(New FilterArguments)
  End Function

  Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
    Dim sql, orderBySql, groupBySql, whereSql As String
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.WcfService
        ' Service clients get the provider's table; only the local path enforces the
        ' OptionalStringArgument rule below.
        Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
      Case Else
        Select Case filterArgs.OptionalStringArgument
          ' Only the empty argument is supported locally; Nothing also matches, because VB string
          ' comparison treats Nothing as empty.
          Case ""
            sql = LIST_SQL
            orderBySql = LIST_SQL_ORDER_BY
            groupBySql = ""
          Case Else
            Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        ' Built from the filter's parameters and combined with LIST_SQL and its ORDER BY by
        ' CreateCommand.
        whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, whereSql, orderBySql, groupBySql)
          Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
    End Select
  End Function

  Public Overrides Function FetchListForComboControl() As DataTable
    Return FetchListForComboControl(New FilterArguments)
  End Function

  Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
    Dim sql, orderBySql, groupBySql, whereSql As String
    Select Case filterArgs.OptionalStringArgument
      Case ""
        groupBySql = ""
        orderBySql = ""
        ' LEFT OUTER JOIN keeps rows whose pool row is missing, with a null [Payment Pool]; the
        ' key is aliased [ID] for the combo's value.
        sql = "SELECT  [dbo].[PaymentPoolHandlingUnitCost].PaymentPoolHandlingUnitCostId As [ID], [dbo].[PaymentPool].PaymentPoolDescription AS [Payment Pool] FROM [dbo].[PaymentPoolHandlingUnitCost]  LEFT OUTER JOIN [dbo].[PaymentPool] ON [dbo].[PaymentPoolHandlingUnitCost].PaymentPoolId = [dbo].[PaymentPool].PaymentPoolId"
        ' Replaces the empty order set above, so combos are sorted by pool description.
        orderBySql = " ORDER BY dbo.PaymentPool.PaymentPoolDescription ASC"
      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select
    whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
    ' Handled by the base overload; unlike ListAsDataTable this method has no service branch of
    ' its own.
    Return FetchListForComboControl(filterArgs, sql, whereSql, orderBySql, groupBySql)
  End Function

  Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
    ' The same three columns ValidateRecordUsingDatabase checks, so an in-table test agrees with
    ' the database rule.
    Dim uniqueFields As String() = New String() {"PaymentPoolId", "HandlingUnitId", "CostTypeId"}
    ' Passed through GetMappedFieldNames before the check, so the names used are whatever that
    ' mapping returns.
    uniqueFields = GetMappedFieldNames(uniqueFields)
    Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, uniqueFields)
  End Function

  Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
    ' No ORDER BY, so rows come back in whatever order the database returns.
    Dim orderBySql As String = String.Empty
    Return FetchList(filterArgs, orderBySql)
  End Function

  Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
    ' A Nothing filter is replaced, so the default DeletedDate parameter still applies.
    If filterArgs Is Nothing Then
      filterArgs = New FilterArguments
    End If
    Dim sql, groupBySql, whereSql As String
    Select Case filterArgs.OptionalStringArgument
      Case ""
        ' Inner joins to all three parent tables list a row only when its pool, handling unit and
        ' cost type rows all exist; CostTypeDescription is captioned [Pool Cost].
        sql = "SELECT [dbo].[PaymentPoolHandlingUnitCost].PaymentPoolHandlingUnitCostId AS [ID], [dbo].[PaymentPool].PaymentPoolId, [dbo].[PaymentPool].PaymentPoolDescription AS [Payment Pool], [dbo].[HandlingUnit].HandlingUnitId, [dbo].[HandlingUnit].HandlingUnitDescription AS [Handling Unit], [dbo].[CostType].CostTypeId, [dbo].[CostType].CostTypeDescription AS [Pool Cost], [dbo].[PaymentPoolHandlingUnitCost].Rate AS [Rate], [dbo].[PaymentPoolHandlingUnitCost].ShowOnInvoice AS [Show On Invoice], [dbo].[PaymentPoolHandlingUnitCost].DeletedDate AS [Deleted Date], [dbo].[PaymentPoolHandlingUnitCost].GSTApplicable AS [GSTApplicable], [dbo].[PaymentPoolHandlingUnitCost].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[PaymentPoolHandlingUnitCost].SortOrder AS [Sort Order], [dbo].[PaymentPoolHandlingUnitCost].NonPooledCost AS [Non Pooled Cost] FROM [dbo].[PaymentPoolHandlingUnitCost]  INNER JOIN dbo.[PaymentPool] ON [dbo].[PaymentPoolHandlingUnitCost].[PaymentPoolId] = dbo.[PaymentPool].[PaymentPoolId] INNER JOIN dbo.[HandlingUnit] ON [dbo].[PaymentPoolHandlingUnitCost].[HandlingUnitId] = dbo.[HandlingUnit].[HandlingUnitId] INNER JOIN dbo.[CostType] ON [dbo].[PaymentPoolHandlingUnitCost].[CostTypeId] = dbo.[CostType].[CostTypeId]"
        groupBySql = ""
        sql = "SELECT [dbo].[PaymentPoolHandlingUnitCost].PaymentPoolHandlingUnitCostId AS [ID], [dbo].[PaymentPool].PaymentPoolId, [dbo].[PaymentPool].PaymentPoolDescription AS [Payment Pool], [dbo].[HandlingUnit].HandlingUnitId, [dbo].[HandlingUnit].HandlingUnitDescription AS [Handling Unit], [dbo].[CostType].CostTypeId, [dbo].[CostType].CostTypeDescription AS [Pool Cost], [dbo].[PaymentPoolHandlingUnitCost].Rate AS [Rate], [dbo].[PaymentPoolHandlingUnitCost].ShowOnInvoice AS [Show On Invoice], [dbo].[PaymentPoolHandlingUnitCost].DeletedDate AS [Deleted Date], [dbo].[PaymentPoolHandlingUnitCost].GSTApplicable AS [GSTApplicable], [dbo].[PaymentPoolHandlingUnitCost].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[PaymentPoolHandlingUnitCost].SortOrder AS [Sort Order], [dbo].[PaymentPoolHandlingUnitCost].NonPooledCost AS [Non Pooled Cost] FROM [dbo].[PaymentPoolHandlingUnitCost]  INNER JOIN dbo.[PaymentPool] ON [dbo].[PaymentPoolHandlingUnitCost].[PaymentPoolId] = dbo.[PaymentPool].[PaymentPoolId] INNER JOIN dbo.[HandlingUnit] ON [dbo].[PaymentPoolHandlingUnitCost].[HandlingUnitId] = dbo.[HandlingUnit].[HandlingUnitId] INNER JOIN dbo.[CostType] ON [dbo].[PaymentPoolHandlingUnitCost].[CostTypeId] = dbo.[CostType].[CostTypeId]"
      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select
    whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
    Return FetchList(filterArgs, sql, whereSql, orderBySql, groupBySql)
  End Function

  Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.WcfService
        ' Service clients may support fetch names; locally every name throws SystemException.
        Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
      Case Else
        Select Case fetchName
          Case Else
            Throw New SystemException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name)
        End Select
    End Select
  End Function

  Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.WcfService
        ' Locally no operation names exist, so errmsg is set and False returned.
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
      Case Else
        Select Case methodName
          Case Else
            errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType().Name
            Return False
        End Select
    End Select
  End Function

  Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.WcfService
        ' Locally no fetch names exist, so errMsg is set and False returned.
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
      Case Else
        Select Case fetchName
          Case Else
            errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name
            Return False
        End Select
    End Select
  End Function

  Public Function ListAsPaymentPoolHandlingUnitCosts() As List(Of PaymentPoolHandlingUnitCost)
    ' Passes Nothing as the filter, so no FilterArguments, and so none of its default DeletedDate
    ' parameter, is supplied by this class.
    Return ListAsPaymentPoolHandlingUnitCosts(Nothing)
  End Function

  ''' <summary>
  ''' Same query and row-to-object loop as PaymentPoolHandlingUnitCosts, but returns the List itself
  ''' instead of a queryable array.
  ''' </summary>
  Private Function ListAsPaymentPoolHandlingUnitCosts(ByVal filterArgs As IFilterArguments) As List(Of PaymentPoolHandlingUnitCost)
    Dim list As New List(Of PaymentPoolHandlingUnitCost)
    Dim table As DataTable
    Dim item As PaymentPoolHandlingUnitCost
    Dim sql As String = "SELECT  PaymentPoolHandlingUnitCostId, PaymentPoolId, HandlingUnitId, CostTypeId, Rate, ShowOnInvoice, DeletedDate, GSTApplicable, CreatedDateTime, ConcurTimeStamp, SortOrder, NonPooledCost FROM [dbo].[PaymentPoolHandlingUnitCost]"
    Dim whereSql As String = String.Empty
    Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, whereSql)
      table = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
    End Using
    For Each row As DataRow In table.Rows
      item = New PaymentPoolHandlingUnitCost(mSysArgs, mDbTransaction)
      item.OpenRecordByDataRow(row)
      list.Add(item)
    Next
    Return list
  End Function

  Public Function PaymentPoolHandlingUnitCostsByPaymentPoolId(ByVal value As Integer, ByVal deletedDateValue As Date) As IQueryable(Of PaymentPoolHandlingUnitCost)
    Dim filterArgs As New FilterArguments
    ' ">=" keeps rows whose DeletedDate is on or after the cutoff: with cutoff D, a row deleted
    ' the day before D is excluded and one deleted on D is kept; the same filter shape is used by
    ' every ByX method below.
    filterArgs.DeletedDate(">=") = deletedDateValue
    filterArgs.PaymentPoolId = value
    ' Returns objects; the DataTable, List and combo variants below build the identical filter and
    ' only change the output shape.
    Return PaymentPoolHandlingUnitCosts(filterArgs)
  End Function

  ''' <summary>
  ''' Goes through ListAsDataTable, so service clients are served by the provider and the columns
  ''' are LIST_SQL's.
  ''' </summary>
  Public Function ListAsDataTableByPaymentPoolId(ByVal value As Integer, ByVal deletedDateValue As Date) As DataTable
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDateValue
    filterArgs.PaymentPoolId = value
    Return ListAsDataTable(filterArgs)
  End Function

  ''' <summary>
  ''' Returns a List of full objects loaded with this object's system arguments and transaction.
  ''' </summary>
  Public Function ListAsPaymentPoolHandlingUnitCostsByPaymentPoolId(ByVal value As Integer, ByVal deletedDateValue As Date) As List(Of PaymentPoolHandlingUnitCost)
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDateValue
    filterArgs.PaymentPoolId = value
    Return ListAsPaymentPoolHandlingUnitCosts(filterArgs)
  End Function

  ''' <summary>
  ''' Combo rows carry [ID] and the joined pool description.
  ''' </summary>
  Public Function FetchListForComboControlByPaymentPoolId(ByVal value As Integer, ByVal deletedDateValue As Date) As DataTable
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDateValue
    filterArgs.PaymentPoolId = value
    Return FetchListForComboControl(filterArgs)
  End Function

  ''' <summary>
  ''' Same cutoff rule as the pool version, filtered on HandlingUnitId.
  ''' </summary>
  Public Function PaymentPoolHandlingUnitCostsByHandlingUnitId(ByVal value As Integer, ByVal deletedDateValue As Date) As IQueryable(Of PaymentPoolHandlingUnitCost)
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDateValue
    filterArgs.HandlingUnitId = value
    Return PaymentPoolHandlingUnitCosts(filterArgs)
  End Function

  Public Function ListAsDataTableByHandlingUnitId(ByVal value As Integer, ByVal deletedDateValue As Date) As DataTable
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDateValue
    filterArgs.HandlingUnitId = value
    Return ListAsDataTable(filterArgs)
  End Function

  Public Function ListAsPaymentPoolHandlingUnitCostsByHandlingUnitId(ByVal value As Integer, ByVal deletedDateValue As Date) As List(Of PaymentPoolHandlingUnitCost)
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDateValue
    filterArgs.HandlingUnitId = value
    Return ListAsPaymentPoolHandlingUnitCosts(filterArgs)
  End Function

  Public Function FetchListForComboControlByHandlingUnitId(ByVal value As Integer, ByVal deletedDateValue As Date) As DataTable
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDateValue
    filterArgs.HandlingUnitId = value
    Return FetchListForComboControl(filterArgs)
  End Function

  ''' <summary>
  ''' Same cutoff rule, filtered on CostTypeId; negative cost type ids are matched like any other
  ''' value.
  ''' </summary>
  Public Function PaymentPoolHandlingUnitCostsByCostTypeId(ByVal value As Integer, ByVal deletedDateValue As Date) As IQueryable(Of PaymentPoolHandlingUnitCost)
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDateValue
    filterArgs.CostTypeId = value
    Return PaymentPoolHandlingUnitCosts(filterArgs)
  End Function

  Public Function ListAsDataTableByCostTypeId(ByVal value As Integer, ByVal deletedDateValue As Date) As DataTable
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDateValue
    filterArgs.CostTypeId = value
    Return ListAsDataTable(filterArgs)
  End Function

  Public Function ListAsPaymentPoolHandlingUnitCostsByCostTypeId(ByVal value As Integer, ByVal deletedDateValue As Date) As List(Of PaymentPoolHandlingUnitCost)
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDateValue
    filterArgs.CostTypeId = value
    Return ListAsPaymentPoolHandlingUnitCosts(filterArgs)
  End Function

  Public Function FetchListForComboControlByCostTypeId(ByVal value As Integer, ByVal deletedDateValue As Date) As DataTable
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDateValue
    filterArgs.CostTypeId = value
    Return FetchListForComboControl(filterArgs)
  End Function

  ''' <summary>
  ''' Filters on the cutoff alone, with no foreign key condition.
  ''' </summary>
  Public Function PaymentPoolHandlingUnitCostsByDeletedDate(ByVal value As Date) As IQueryable(Of PaymentPoolHandlingUnitCost)
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return PaymentPoolHandlingUnitCosts(filterArgs)
  End Function

  Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return ListAsDataTable(filterArgs)
  End Function

  Public Function ListAsPaymentPoolHandlingUnitCostsByDeletedDate(ByVal value As Date) As List(Of PaymentPoolHandlingUnitCost)
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return ListAsPaymentPoolHandlingUnitCosts(filterArgs)
  End Function

  Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return FetchListForComboControl(filterArgs)
  End Function

  ''' <summary>
  ''' Counts through the base RecordCount with the same filter shape as the list methods.
  ''' </summary>
  Public Function RecordCountByPaymentPoolId(ByVal value As Integer, ByVal deletedDateValue As Date) As Integer
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDateValue
    filterArgs.PaymentPoolId = value
    Return RecordCount(filterArgs)
  End Function

  Public Function RecordCountByHandlingUnitId(ByVal value As Integer, ByVal deletedDateValue As Date) As Integer
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDateValue
    filterArgs.HandlingUnitId = value
    Return RecordCount(filterArgs)
  End Function

  Public Function RecordCountByCostTypeId(ByVal value As Integer, ByVal deletedDateValue As Date) As Integer
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDateValue
    filterArgs.CostTypeId = value
    Return RecordCount(filterArgs)
  End Function

  Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return RecordCount(filterArgs)
  End Function

#End Region

#Region " Constructors "

  ''' <summary>
  ''' All constructors pass straight to the base; the related-object properties pass both mSysArgs
  ''' and mDbTransaction on to the objects they create.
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

  Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
    MyBase.New(sysArgs, transaction)
  End Sub

  ''' <exclude/>
  Protected Overloads Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)

    ' The base runs first, then the class name for messages, then UsesDeletedDate, which marks
    ' this table as having a DeletedDate column.
    MyBase.NewCommon(sysArgs, transaction)

    ClassNameAsWords = ClassNameToText

    'Record has a DeletedDate Column.
    UsesDeletedDate = True


  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <exclude/>
  ''' <summary>Return the SQL that is to be used for Getting/Opening the record.</summary>  
  Public Overrides Function GetOpenRecordSelect() As String
    ' Must list the same columns as FieldNames.OpenRecordSelect and the mDataTableInit schema, or
    ' loaded rows will not match the table.
    Return "SELECT  PaymentPoolHandlingUnitCostId, PaymentPoolId, HandlingUnitId, CostTypeId, Rate, ShowOnInvoice, DeletedDate, GSTApplicable, CreatedDateTime, ConcurTimeStamp, SortOrder, NonPooledCost FROM [dbo].[PaymentPoolHandlingUnitCost]"
  End Function

#End Region

#Region " RecordData Property "
  ''' -----------------------------------------------------------------------------
  ''' <exclude/>
  ''' <summary>Gets/Sets all the Objects fields as a name, value pair.</summary>  
  Public Overrides Property RecordData() As Dictionary(Of Object, Object)
    Get
      ' Exposes the whole row as name/value pairs, which the service path can carry between client
      ' and server.
      Return Torvovia.Core.Data.DataRowToRecordData(Me.mDataRow)
    End Get
    Set(ByVal value As Dictionary(Of Object, Object))
      ' Creates a row first if none exists, then copies the dictionary values into it.
      If mDataRow Is Nothing Then NewData()
      Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
      ' The state is rebuilt from the copied values: a key of 0 marks the record as new, so
      ' SaveRecord inserts, while key 12 makes it an update WHERE PaymentPoolHandlingUnitCostId =
      ' 12.
      Me.OldId = Me.ID
      Me.mbIsNew = (CInt(mDataRow("PaymentPoolHandlingUnitCostId")) = 0)
      RecordIsDeleted = (Me.DeletedDate <> Constants.EmptyDateValue)
    End Set
  End Property
#End Region

#Region " Data Table Initialisation "

  ''' -----------------------------------------------------------------------------
  ''' <exclude/>
  ''' <summary>
  ''' Initializes the data table. This procedure contains 
  ''' code that establishes the data table schema (columns, 
  ''' column types, captions, etc.)
  ''' </summary>  
  Protected Overrides Sub mDataTableInit()

    ' Defines the row schema every property relies on; the column names must match FieldNames and
    ' the SQL texts.
    mDataTable = New DataTable()
    With mDataTable
      Dim dColumn As DataColumn
      dColumn = New DataColumn("PaymentPoolHandlingUnitCostId", GetType(Integer))
      ' A key of 0 marks an unsaved record for ID, RecordData and OpenRecord.
      dColumn.DefaultValue = 0
      .Columns.Add(dColumn)
      dColumn = New DataColumn(DISPLAY_FIELDNAME, GetType(Integer))
      ' -1 means no pool chosen; ValidateRecord rejects it and the PaymentPool property resets
      ' with AddNew instead of querying.
      dColumn.DefaultValue = -1
      .Columns.Add(dColumn)
      dColumn = New DataColumn("HandlingUnitId", GetType(Integer))
      dColumn.DefaultValue = -1
      .Columns.Add(dColumn)
      dColumn = New DataColumn("CostTypeId", GetType(Integer))
      dColumn.DefaultValue = -1
      .Columns.Add(dColumn)
      dColumn = New DataColumn("Rate", GetType(Decimal))
      dColumn.DefaultValue = 0
      .Columns.Add(dColumn)
      dColumn = New DataColumn("ShowOnInvoice", GetType(Boolean))
      dColumn.DefaultValue = False
      .Columns.Add(dColumn)
      dColumn = New DataColumn("DeletedDate", GetType(Date))
      dColumn.DefaultValue = Constants.EmptyDateValue
      .Columns.Add(dColumn)
      dColumn = New DataColumn("GSTApplicable", GetType(Boolean))
      dColumn.DefaultValue = False
      .Columns.Add(dColumn)
      ' No default here, so CreatedDateTime is DBNull until AddNew or loaded data fills it; the
      ' property getter handles that.
      dColumn = New DataColumn("CreatedDateTime", GetType(Date))
      .Columns.Add(dColumn)
      dColumn = New DataColumn("ConcurTimeStamp", GetType(Byte()))
      dColumn.DefaultValue = Nothing
      .Columns.Add(dColumn)
      dColumn = New DataColumn("SortOrder", GetType(Integer))
      dColumn.DefaultValue = 0
      .Columns.Add(dColumn)
      dColumn = New DataColumn("NonPooledCost", GetType(Boolean))
      dColumn.DefaultValue = False
      .Columns.Add(dColumn)
    End With

  End Sub
#End Region

#Region " Filter Arguments Class "
  ''' <summary>
  ''' Each property reads or writes one filter condition on a column of TABLE_NAME, with an optional
  ''' operator that defaults to "="; for example Id("&lt;&gt;") = 12 adds a condition excluding key
  ''' 12, as ValidateRecordUsingDatabase does.
  ''' </summary>
  Public Class FilterArguments
    Inherits BaseFilterArguments

    Public Sub New()

      ' Every new FilterArguments starts with the default DeletedDate parameter for this table,
      ' which the open, list, count and delete methods in this class all inherit.
      AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
    End Sub

    Public Overloads Property Id(Optional ByVal arithOperator As String = "=") As Integer
      Get
        ' Returns 0 when no key filter is set.
        Return GetFilterValue(Of Integer)(PaymentPoolHandlingUnitCost.TABLE_NAME, "PaymentPoolHandlingUnitCostId", 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(PaymentPoolHandlingUnitCost.TABLE_NAME, "PaymentPoolHandlingUnitCostId", DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public Overloads Property PaymentPoolId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        ' Uses DISPLAY_FIELDNAME as the column name, the same column as PaymentPoolId.
        Return GetFilterValue(Of Integer)(PaymentPoolHandlingUnitCost.TABLE_NAME, PaymentPoolHandlingUnitCost.DISPLAY_FIELDNAME, 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(PaymentPoolHandlingUnitCost.TABLE_NAME, PaymentPoolHandlingUnitCost.DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public Overloads Property HandlingUnitId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(PaymentPoolHandlingUnitCost.TABLE_NAME, "HandlingUnitId", 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(PaymentPoolHandlingUnitCost.TABLE_NAME, "HandlingUnitId", DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public Overloads Property CostTypeId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(PaymentPoolHandlingUnitCost.TABLE_NAME, "CostTypeId", 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(PaymentPoolHandlingUnitCost.TABLE_NAME, "CostTypeId", DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public Overloads Property Rate(Optional ByVal arithOperator As String = "=") As Decimal
      Get
        Return GetFilterValue(Of Decimal)(PaymentPoolHandlingUnitCost.TABLE_NAME, "Rate", 0)
      End Get
      Set(ByVal value As Decimal)
        SetFilter(PaymentPoolHandlingUnitCost.TABLE_NAME, "Rate", DbType.Decimal, value, arithOperator)
      End Set
    End Property

    Public Overloads Property ShowOnInvoice(Optional ByVal arithOperator As String = "=") As Boolean
      Get
        Return GetFilterValue(Of Boolean)(PaymentPoolHandlingUnitCost.TABLE_NAME, "ShowOnInvoice", False)
      End Get
      Set(ByVal value As Boolean)
        SetFilter(PaymentPoolHandlingUnitCost.TABLE_NAME, "ShowOnInvoice", DbType.Boolean, value, arithOperator)
      End Set
    End Property

    Public Overloads Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
      Get
        Return GetFilterValue(Of Date)(PaymentPoolHandlingUnitCost.TABLE_NAME, "DeletedDate", Nothing)
      End Get
      Set(ByVal value As Date)
        ' The operator argument lets callers write DeletedDate(">=") as the ByX list methods do.
        SetFilter(PaymentPoolHandlingUnitCost.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
      End Set
    End Property

    Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
      ' Sets a from/to range on DeletedDate through the base SetDateRange.
      SetDateRange(PaymentPoolHandlingUnitCost.TABLE_NAME, "DeletedDate", fromDate, toDate)
    End Sub

    Public Overloads Property GstApplicable(Optional ByVal arithOperator As String = "=") As Boolean
      Get
        Return GetFilterValue(Of Boolean)(PaymentPoolHandlingUnitCost.TABLE_NAME, "GSTApplicable", False)
      End Get
      Set(ByVal value As Boolean)
        ' The filter writes to GSTApplicable, matching the column name used by the SQL.
        SetFilter(PaymentPoolHandlingUnitCost.TABLE_NAME, "GSTApplicable", DbType.Boolean, value, arithOperator)
      End Set
    End Property

    Public Overloads Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
      Get
        Return GetFilterValue(Of Date)(PaymentPoolHandlingUnitCost.TABLE_NAME, "CreatedDateTime", Nothing)
      End Get
      Set(ByVal value As Date)
        SetFilter(PaymentPoolHandlingUnitCost.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
      End Set
    End Property

    Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
      ' Sets a from/to range on CreatedDateTime through the base SetDateRange.
      SetDateRange(PaymentPoolHandlingUnitCost.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
    End Sub

    Public Overloads Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
      Get
        Return GetFilterValue(Of Byte())(PaymentPoolHandlingUnitCost.TABLE_NAME, "ConcurTimeStamp", Nothing)
      End Get
      Set(ByVal value As Byte())
        ' Used by IsTimeStampCurrent together with Id to compare the held version with the stored
        ' row.
        SetFilter(PaymentPoolHandlingUnitCost.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
      End Set
    End Property

    Public Overloads Property SortOrder(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(PaymentPoolHandlingUnitCost.TABLE_NAME, "SortOrder", 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(PaymentPoolHandlingUnitCost.TABLE_NAME, "SortOrder", DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public Overloads Property NonPooledCost(Optional ByVal arithOperator As String = "=") As Boolean
      Get
        Return GetFilterValue(Of Boolean)(PaymentPoolHandlingUnitCost.TABLE_NAME, "NonPooledCost", False)
      End Get
      Set(ByVal value As Boolean)
        SetFilter(PaymentPoolHandlingUnitCost.TABLE_NAME, "NonPooledCost", DbType.Boolean, value, arithOperator)
      End Set
    End Property

  End Class
#End Region

#Region " Field Names Class "
  ''' <summary>
  ''' Column name constants for callers and for ToArray; GstApplicable maps to GSTApplicable here
  ''' too.
  ''' </summary>
  Public Class FieldNames

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Field Name Property: Maps to FilterArgument Property 
    ''' </summary>
    Public Const Id As String = "PaymentPoolHandlingUnitCostId"

    ''' <summary>
    ''' Field Name Constant:  DB Table Column Name: PaymentPoolHandlingUnitCostId which maps to this [dbo].[PaymentPoolHandlingUnitCost].[PaymentPoolHandlingUnitCostId] Field.
    ''' </summary>
    Public Const PaymentPoolHandlingUnitCostId As String = "PaymentPoolHandlingUnitCostId"
    ''' <summary>
    ''' Field Name Constant:  DB Table Column Name: PaymentPoolId which maps to this [dbo].[PaymentPoolHandlingUnitCost].[PaymentPoolId] Field.
    ''' </summary>
    Public Const PaymentPoolId As String = "PaymentPoolId"
    ''' <summary>
    ''' Field Name Constant:  DB Table Column Name: HandlingUnitId which maps to this [dbo].[PaymentPoolHandlingUnitCost].[HandlingUnitId] Field.
    ''' </summary>
    Public Const HandlingUnitId As String = "HandlingUnitId"
    ''' <summary>
    ''' Field Name Constant:  DB Table Column Name: CostTypeId which maps to this [dbo].[PaymentPoolHandlingUnitCost].[CostTypeId] Field.
    ''' </summary>
    Public Const CostTypeId As String = "CostTypeId"
    ''' <summary>
    ''' Field Name Constant:  DB Table Column Name: Rate which maps to this [dbo].[PaymentPoolHandlingUnitCost].[Rate] Field.
    ''' </summary>
    Public Const Rate As String = "Rate"
    ''' <summary>
    ''' Field Name Constant:  DB Table Column Name: ShowOnInvoice which maps to this [dbo].[PaymentPoolHandlingUnitCost].[ShowOnInvoice] Field.
    ''' </summary>
    Public Const ShowOnInvoice As String = "ShowOnInvoice"
    ''' <summary>
    ''' Field Name Constant:  DB Table Column Name: DeletedDate which maps to this [dbo].[PaymentPoolHandlingUnitCost].[DeletedDate] Field.
    ''' </summary>
    Public Const DeletedDate As String = "DeletedDate"
    ''' <summary>
    ''' Field Name Constant:  DB Table Column Name: GstApplicable which maps to this [dbo].[PaymentPoolHandlingUnitCost].[GSTApplicable] Field.
    ''' </summary>
    Public Const GstApplicable As String = "GSTApplicable"
    ''' <summary>
    ''' Field Name Constant:  DB Table Column Name: CreatedDateTime which maps to this [dbo].[PaymentPoolHandlingUnitCost].[CreatedDateTime] Field.
    ''' </summary>
    Public Const CreatedDateTime As String = "CreatedDateTime"
    ''' <summary>
    ''' Field Name Constant:  DB Table Column Name: ConcurTimeStamp which maps to this [dbo].[PaymentPoolHandlingUnitCost].[ConcurTimeStamp] Field.
    ''' </summary>
    Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
    ''' <summary>
    ''' Field Name Constant:  DB Table Column Name: SortOrder which maps to this [dbo].[PaymentPoolHandlingUnitCost].[SortOrder] Field.
    ''' </summary>
    Public Const SortOrder As String = "SortOrder"
    ''' <summary>
    ''' Field Name Constant:  DB Table Column Name: NonPooledCost which maps to this [dbo].[PaymentPoolHandlingUnitCost].[NonPooledCost] Field.
    ''' </summary>
    Public Const NonPooledCost As String = "NonPooledCost"

    ''' <summary>
    '''  Select Used to Open Record
    ''' </summary>
    Public Const OpenRecordSelect As String = "SELECT  PaymentPoolHandlingUnitCostId, PaymentPoolId, HandlingUnitId, CostTypeId, Rate, ShowOnInvoice, DeletedDate, GSTApplicable, CreatedDateTime, ConcurTimeStamp, SortOrder, NonPooledCost FROM [dbo].[PaymentPoolHandlingUnitCost]"

    ''' <summary>
    ''' Returns an array containing the Database Field Names.
    ''' </summary>
    Public Shared Function ToArray() As String()
      ' The order matches mDataTableInit; the first two literals are the same strings as the
      ' PaymentPoolHandlingUnitCostId and PaymentPoolId constants, and GetFieldNames and
      ' InitDataRow use this array.
      Return New String() {"PaymentPoolHandlingUnitCostId", "PaymentPoolId", HandlingUnitId, CostTypeId, Rate, ShowOnInvoice, DeletedDate, GstApplicable, CreatedDateTime, ConcurTimeStamp, SortOrder, NonPooledCost}

    End Function

  End Class
#End Region
End Class

#End Region
