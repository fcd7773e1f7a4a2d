Option Explicit On
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports Microsoft.Practices.EnterpriseLibrary.Data.Sql
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization

<DataContract()> _
Public Class PurchaseOrderPalletSummary
	Inherits Torvovia.Core.BaseBusinessClass
	'! <summary>Administration program FieldName used to display this class in list boxes.</summary>
#If Debug Then
  ''' <summary>
  ''' Both build branches must keep the same value. DisplayMember, the insert column list, the
  ''' PurchaseOrderId parameter and the DataTable column all use it.
  ''' </summary>
  Public Shadows Const DISPLAY_FIELDNAME As String = "PurchaseOrderId"
#Else
  Public Const DISPLAY_FIELDNAME As String = "PurchaseOrderId"
#End If
  '! <summary>Used to convert this record type to Text.</summary>
  Public Const ClassNameToText As String = "Purchase Order Pallet Summary"
  Public Const TABLE_NAME As String = "[dbo].[PurchaseOrderPalletSummary]"
	Private _purchaseOrder As PurchaseOrder
	Private _palletType As PalletType

  '! <summary>'Used to specifiy what tables are and are not checked when deleting a record. True = Do not check table False = Check table.</summary>
	'DONT MODIFY - NOT DATABASE DRIVEN
	Public SkipDbUniquesness As Boolean
  Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

#Region "SQL Definitions"
  ''' <summary>
  ''' The id is aliased as [Purchase Order] for list display. Ordering is by PurchaseOrderId.
  ''' </summary>
  Private Const LIST_SQL As String = "SELECT PurchaseOrderPalletSummaryId, PurchaseOrderId As [Purchase Order] FROM [dbo].[PurchaseOrderPalletSummary]"
  Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PurchaseOrderId"
#End Region
	''' <summary>
	''' Returns the nested FilterArguments so base-class filters start with this table's default
	''' DeletedDate parameter.
	''' </summary>
	Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
    Return CType(New FilterArguments(), Torvovia.Interfaces.IFilterArguments)
	End Function

  ''' <summary>
  ''' Maps a property name to its column for filter expressions. For example "ID" gives
  ''' "PurchaseOrderPalletSummaryId". Any property not listed throws NotSupportedException.
  ''' </summary>
  Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
    Select Case m.Name
      Case "ID"
        Return "PurchaseOrderPalletSummaryId"
      Case "PurchaseOrderId"
        Return "PurchaseOrderId"
      Case "PalletTypeId"
        Return "PalletTypeId"
      Case "Quantity"
        Return "Quantity"
      Case "GstApplicable"
        Return "GstApplicable"
      Case "ChargeRate"
        Return "ChargeRate"
      Case "DeletedDate"
        Return "DeletedDate"
      Case "CreatedDateTime"
        Return "CreatedDateTime"
      Case "ConcurTimeStamp"
        Return "ConcurTimeStamp"
      Case Else
        Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
    End Select
  End Function
#Region "Properties"

  Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
    Get
      Return False
    End Get
  End Property

	Public Overrides Function ToString() As String
		Return UniqueDescription
	End Function

	Public Overrides ReadOnly Property UniqueDescription() As String
		Get
			Dim sText As New System.Text.StringBuilder
			' The builder is empty at this point, so the result is just the PurchaseOrderId text.
			' For example, 42 gives "42".
			If sText.Length > 0 Then sText.Append(", ")
			sText.Append(PurchaseOrderId.ToString)
			Return sText.ToString
		End Get
	End Property

	'! <summary>Property name used by TextOfId</summary>
	Public Overrides ReadOnly Property FindMember() As String
		Get
			Return ""
		End Get
	End Property

	'! <summary>Database field name of integer primary key.</summary>
	Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
		Get
			Return "PurchaseOrderPalletSummaryId"
		End Get
	End Property

	'! <summary>Property name of integer primary key.</summary>
	Public Overrides ReadOnly Property ValueMember() As String
		Get
			Return "PurchaseOrderPalletSummaryId"
		End Get
	End Property

	'! <summary>Property name used to maintain uniqueness in the application database.</summary>
	Public Overrides ReadOnly Property DisplayMember() As String
		Get
			Return DISPLAY_FIELDNAME
		End Get
	End Property

	'! <summary>Underlying database table name.</summary>
	Public Overrides ReadOnly Property TableName() As String
		Get
			Return TABLE_NAME
		End Get
	End Property

	'! <summary>Value identifing if this record has been modified since it was retrieved from the database.</summary>
	Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
		Get
			Return MyBase.ObjectHasBeenUpdated
		End Get
	End Property

	'! <summary>Gets or sets the specific value for this record in .</summary>
	Public Overrides Property ID() As Object
		Get
			' A DBNull key reads as 0. OpenRecord, DeleteRecord and Clone all treat 0 as "no
			' record".
			If IsDBNull(mDataRow("PurchaseOrderPalletSummaryId")) Then
				Return 0
			Else
				Return mDataRow("PurchaseOrderPalletSummaryId")
			End If
		End Get
		Set (value As Object)
			' Nothing and DBNull are both stored as DBNull, which then reads back as 0.
			If value Is Nothing OrElse IsDBNull(value) Then
				mDataRow("PurchaseOrderPalletSummaryId") = DBNull.Value
			Else
        mDataRow("PurchaseOrderPalletSummaryId") = value
			End If
		End Set
	End Property
	Public Class FilterArguments
		Inherits Torvovia.Core.BaseFilterArguments
    ''' <summary>
    ''' arithOperator defaults to "="; a caller can write, for example, DeletedDate("&gt;=") =
    ''' someDate.
    ''' </summary>
    Public Property Id(Optional ByVal arithOperator As String = "=") As Int32
      Get
        ' Each getter returns the given default when the filter has no value for that column: 0,
        ' False, 0D, DateTime.MinValue or Nothing.
        Return Me.GetFilterValue(Of Int32)(PurchaseOrderPalletSummary.TABLE_NAME, "PurchaseOrderPalletSummaryId", 0)
      End Get
      Set(ByVal value As Int32)
        SetFilter(PurchaseOrderPalletSummary.TABLE_NAME, "PurchaseOrderPalletSummaryId", System.Data.DbType.Int32, value, arithOperator)
      End Set
    End Property
    Public Property PurchaseOrderId(Optional ByVal arithOperator As String = "=") As Int32
      Get
        Return Me.GetFilterValue(Of Int32)(PurchaseOrderPalletSummary.TABLE_NAME, "PurchaseOrderId", 0)
      End Get
      Set(ByVal value As Int32)
        SetFilter(PurchaseOrderPalletSummary.TABLE_NAME, "PurchaseOrderId", System.Data.DbType.Int32, value, arithOperator)
      End Set
    End Property
    Public Property PalletTypeId(Optional ByVal arithOperator As String = "=") As Int32
      Get
        Return Me.GetFilterValue(Of Int32)(PurchaseOrderPalletSummary.TABLE_NAME, "PalletTypeId", 0)
      End Get
      Set(ByVal value As Int32)
        SetFilter(PurchaseOrderPalletSummary.TABLE_NAME, "PalletTypeId", System.Data.DbType.Int32, value, arithOperator)
      End Set
    End Property
    Public Property Quantity(Optional ByVal arithOperator As String = "=") As Int32
      Get
        Return Me.GetFilterValue(Of Int32)(PurchaseOrderPalletSummary.TABLE_NAME, "Quantity", 0)
      End Get
      Set(ByVal value As Int32)
        SetFilter(PurchaseOrderPalletSummary.TABLE_NAME, "Quantity", System.Data.DbType.Int32, value, arithOperator)
      End Set
    End Property
    Public Property GstApplicable(Optional ByVal arithOperator As String = "=") As Boolean
      Get
        Return Me.GetFilterValue(Of Boolean)(PurchaseOrderPalletSummary.TABLE_NAME, "GstApplicable", False)
      End Get
      Set(ByVal value As Boolean)
        SetFilter(PurchaseOrderPalletSummary.TABLE_NAME, "GstApplicable", System.Data.DbType.Boolean, value, arithOperator)
      End Set
    End Property
    Public Property ChargeRate(Optional ByVal arithOperator As String = "=") As Decimal
      Get
        Return Me.GetFilterValue(Of Decimal)(PurchaseOrderPalletSummary.TABLE_NAME, "ChargeRate", 0D)
      End Get
      Set(ByVal value As Decimal)
        SetFilter(PurchaseOrderPalletSummary.TABLE_NAME, "ChargeRate", System.Data.DbType.Decimal, value, arithOperator)
      End Set
    End Property
    Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
      Get
        Return Me.GetFilterValue(Of DateTime)(PurchaseOrderPalletSummary.TABLE_NAME, "DeletedDate", DateTime.MinValue)
      End Get
      Set(ByVal value As DateTime)
        SetFilter(PurchaseOrderPalletSummary.TABLE_NAME, "DeletedDate", System.Data.DbType.DateTime, value, arithOperator)
      End Set
    End Property
    Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
      SetDateRange(PurchaseOrderPalletSummary.TABLE_NAME, "DeletedDate", fromDate, toDate)
    End Sub
    Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
      Get
        Return Me.GetFilterValue(Of DateTime)(PurchaseOrderPalletSummary.TABLE_NAME, "CreatedDateTime", DateTime.MinValue)
      End Get
      Set(ByVal value As DateTime)
        SetFilter(PurchaseOrderPalletSummary.TABLE_NAME, "CreatedDateTime", System.Data.DbType.DateTime, value, arithOperator)
      End Set
    End Property
    Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
      SetDateRange(PurchaseOrderPalletSummary.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
    End Sub
    Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
      Get
        Return Me.GetFilterValue(Of Byte())(PurchaseOrderPalletSummary.TABLE_NAME, "ConcurTimeStamp", Nothing)
      End Get
      Set(ByVal value As Byte())
        SetFilter(PurchaseOrderPalletSummary.TABLE_NAME, "ConcurTimeStamp", System.Data.DbType.Binary, value, arithOperator)
      End Set
    End Property
    Public Sub New()
      ' Every FilterArguments starts with the base default DeletedDate parameter until
      ' ClearFilterParameters removes it.
      MyBase.AddDefaultDeletedDateParameter(PurchaseOrderPalletSummary.TABLE_NAME, "DeletedDate")
    End Sub
	End Class
	Public Class FieldNames
    Public Const Id As String = "PurchaseOrderPalletSummaryId"
    Public Const PurchaseOrderPalletSummaryId As String = "PurchaseOrderPalletSummaryId"
    Public Const PurchaseOrderId As String = "PurchaseOrderId"
    Public Const PalletTypeId As String = "PalletTypeId"
    Public Const Quantity As String = "Quantity"
    Public Const GstApplicable As String = "GstApplicable"
    Public Const ChargeRate As String = "ChargeRate"
    Public Const DeletedDate As String = "DeletedDate"
    Public Const CreatedDateTime As String = "CreatedDateTime"
    Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
		Public Const OpenRecordSelect As String = "SELECT  PurchaseOrderPalletSummaryId, PurchaseOrderId, PalletTypeId, Quantity, GstApplicable, ChargeRate, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PurchaseOrderPalletSummary]"
		''' <summary>
		''' The order matches the column order of OpenRecordSelect. InitDataRow and GetFieldNames
		''' both use this list.
		''' </summary>
		Public Shared Function ToArray() As String()
			Dim a() As String = {FieldNames.PurchaseOrderPalletSummaryId _
      , FieldNames.PurchaseOrderId _
      , FieldNames.PalletTypeId _
      , FieldNames.Quantity _
      , FieldNames.GstApplicable _
      , FieldNames.ChargeRate _
      , FieldNames.DeletedDate _
      , FieldNames.CreatedDateTime _
     ,FieldNames.ConcurTimeStamp}
			Return a
		End Function
	End Class

  '! <summary>Purchase Order</summary>
  <DisplayName("Purchase Order"),
    RadPropertyKey(TABLE_NAME, FieldNames.PurchaseOrderId),
    Required(ErrorMessage:="Purchase Order is required"), UIHint("DDLPurchaseOrders"),
  RadListFilter(True, 0)>
  Public Property PurchaseOrderId() As Int32
    Get
      ' CInt on a DBNull field throws. The column default of 0 keeps new rows readable.
      Return CInt(mDataRow(FieldNames.PurchaseOrderId))
    End Get
    Set (ByVal value As Int32)
      mDataRow(FieldNames.PurchaseOrderId) = value
    End Set
  End Property
  '! <summary>Purchase Order</summary>
  Public ReadOnly Property PurchaseOrder() As PurchaseOrder
    Get
      ' The related PurchaseOrder is created once and cached. It is only reopened when its ID no
      ' longer matches PurchaseOrderId. If the open fails the cache is dropped before throwing, so
      ' the next read starts fresh.
      If _purchaseOrder Is Nothing Then
        _purchaseOrder = New PurchaseOrder(mSysArgs, mDbTransaction)
        _purchaseOrder.AddNew()
      End If
      With _purchaseOrder
        If CInt(.ID) <> PurchaseOrderId Then
          ' An id of -1 resets the cached object to a blank record instead of calling
          ' OpenRecord(-1).
          If PurchaseOrderId = -1 Then
            .AddNew()
          Else
            Dim resultx = .OpenRecord(PurchaseOrderId)
            If resultx.Result <> IMethodResult.MethodResultStatus.Success Then
              _purchaseOrder = Nothing
              Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & resultx.ErrorMessage)
            End If
          End If
        End If
      End With
      Return _purchaseOrder
    End Get
  End Property

  '! <summary>Pallet Type</summary>
  <DisplayName("Pallet Type"),
    RadPropertyKey(TABLE_NAME, FieldNames.PalletTypeId),
    Required(ErrorMessage:="Pallet Type is required"), UIHint("DDLPalletTypes"),
  RadListFilter(True, 0)>
  Public Property PalletTypeId() As Int32
    Get
      Return CInt(mDataRow(FieldNames.PalletTypeId))
    End Get
    Set (ByVal value As Int32)
      mDataRow(FieldNames.PalletTypeId) = value
    End Set
  End Property
  '! <summary>Pallet Type</summary>
  Public ReadOnly Property PalletType() As PalletType
    Get
      ' Same caching rule as PurchaseOrder. The PalletTypeId column defaults to -1, so a new
      ' record takes the AddNew branch below rather than opening a record.
      If _palletType Is Nothing Then
        _palletType = New PalletType(mSysArgs, mDbTransaction)
        _palletType.AddNew()
      End If
      With _palletType
        If CInt(.ID) <> PalletTypeId Then
          If PalletTypeId = -1 Then
            .AddNew()
          Else
            Dim resultx = .OpenRecord(PalletTypeId)
            If resultx.Result <> IMethodResult.MethodResultStatus.Success Then
              _palletType = Nothing
              Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & resultx.ErrorMessage)
            End If
          End If
        End If
      End With
      Return _palletType
    End Get
  End Property

  '! <summary>Quantity</summary>
  <DisplayName("Quantity"),
    RadPropertyKey(TABLE_NAME, FieldNames.Quantity)>
  Public Property Quantity() As Int32
    Get
      Return CInt(mDataRow(FieldNames.Quantity))
    End Get
    Set (ByVal value As Int32)
      mDataRow(FieldNames.Quantity) = value
    End Set
  End Property

  '! <summary>Gst Applicable</summary>
  <DisplayName("Gst Applicable"),
    RadPropertyKey(TABLE_NAME, FieldNames.GstApplicable), UIHint("CheckBox")>
  Public Property GstApplicable() As Boolean
    Get
      Return CBool(mDataRow(FieldNames.GstApplicable))
    End Get
    Set (ByVal value As Boolean)
      mDataRow(FieldNames.GstApplicable) = value
    End Set
  End Property

  '! <summary>Charge Rate</summary>
  <DisplayName("Charge Rate"),
    RadPropertyKey(TABLE_NAME, FieldNames.ChargeRate), StringLength(12)>
  Public Property ChargeRate() As Decimal
    Get
      Return CDec(mDataRow(FieldNames.ChargeRate))
    End Get
    Set (ByVal value As Decimal)
      mDataRow(FieldNames.ChargeRate) = value
    End Set
  End Property

  '! <summary>used to determine if the record is deleted.</summary>
  <DisplayName("Deleted Date"),
    RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate),
  DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  Public Property DeletedDate() As DateTime
    Get
      ' CDate on DBNull would throw. The column default keeps new rows at EmptyDateValue.
      Return CDate(mDataRow(FieldNames.DeletedDate))
    End Get
    Set (value As DateTime)
      ' DateTime.MinValue is stored as EmptyDateValue, the value that means "not deleted".
      ' RecordIsDeleted is derived from the assigned value, so assigning EmptyDateValue (as
      ' ReActivateRecord does) also clears the deleted flag.
      If value = System.DateTime.MinValue Then value = Constants.EmptyDateValue
      RecordIsDeleted = (value <> Constants.EmptyDateValue)
      mDataRow(FieldNames.DeletedDate) = value
    End Set
  End Property

  '! <summary>Created Date Time</summary>
  <DisplayName("Created Date Time"),
    RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime),
  DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  Public ReadOnly Property CreatedDateTime() As DateTime
    Get
      ' The insert does not send this column, so the value AddNew sets locally is never written by
      ' this class.
      If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
        Return System.DateTime.MinValue
      Else
        Return CDate(mDataRow(FieldNames.CreatedDateTime))
      End If
    End Get
  End Property

  '! <summary>Concurrency Time Stamp</summary>
  <DisplayName("Concur Time Stamp"),
    RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp), UIHint("HiddenInput")>
  Public Overrides Property ConcurTimeStamp() As Byte()
    Get
      ' New records have no stamp yet, so this returns Nothing until a save or open supplies one.
      If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
        Return Nothing
      Else
        Return CType(mDataRow(FieldNames.ConcurTimeStamp), Byte())
      End If
    End Get
    Set (ByVal value As Byte())
      mDataRow(FieldNames.ConcurTimeStamp) = value
    End Set
  End Property

#End Region

  '! <summary>'Create a new empty object and populate with empty attributes.</summary>
  Public Overrides Sub AddNew()
    'also used by new constructor in BaseBusinessClass
    'Don't set these to nothing in BeforeClass.AddNew()
    'they must only be set when this method is called.
    mbIsNew = True
    OldId = 0
    RecordIsDeleted = False
    mDataRow = CreateDataRow()
    ' Set Default Values
    mDataRow(FieldNames.CreatedDateTime) = System.DateTime.Now
    mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue
  End Sub
  '! <summary>Clone a new object.</summary>
  Public Overrides Sub Clone()
    'also used by new constructor in BaseBusinessClass
    'Don't set these to nothing in BeforeClass.AddNew()
    'they must only be set when this method is called.
    mbIsNew = True
    ' The field values stay. With the id at 0 and mbIsNew True, the next save inserts a copy, and
    ' the copied ConcurTimeStamp is only overwritten by the insert's output.
    OldId = 0
    'Set Default Values
    mDataRow(FieldNames.PurchaseOrderPalletSummaryId) = 0
  End Sub

  '! <summary>Returns true if record exists in the database</summary>
  '! <param name="filterArgs">SQL filter arguments to pass to Data Object</param>
  '! <returns>True if record exists</returns>
	Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
    Return MyBase.RecordExists(filterArgs)
  End Function
  '! <summary>Returns true if record exists in the database</summary>
  '! <param name="value">Value of Primary Key of record to check.</param>
  '! <returns>True if record exists</returns>
  Public Overloads Overrides Function RecordExists(ByVal value As Object) As Boolean
    ' DBNull answers False without querying. Any other value must convert with CInt.
    If IsDBNull(value) Then
      Return False
    Else
      Dim filterx As New FilterArguments()
      With filterx
        ' The default parameters added by the constructor are cleared so that only the Id is
        ' matched.
        .ClearFilterParameters()
        .Id = CInt(value)
        Return RecordExists(filterx)
      End With
    End If
  End Function
  '! <summary>Called from the AddNew method to populate the properties of a DataRow with its defined default values.</summary>
  '! <param name="dataRow">DataRow to be populate with default values</param>
	Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
    ' A throwaway instance supplies a row built from mDataTableInit, whose column defaults are
    ' copied into dataRow for every name in FieldNames.ToArray().
    Dim dataObject As New PurchaseOrderPalletSummary(mSysArgs, mDbTransaction)
    Dim row As DataRow = dataObject.mDataTable.NewRow
    InitDataRow(dataRow, row, FieldNames.ToArray())
  End Sub
  '! <summary>Gets a record from a specified value.</summary>
  '! <param name="value">value of primary key for search upon.</param>
  '! <returns>Id of matched PurchaseOrderPalletSummary</returns>
  Public Function GetIdByCode(ByVal value As String) As Int32
    Return MyBase.GetIdByCode(Of Int32)(value)
  End Function
  Public Overrides Function GetFieldNames() As String()
    Return FieldNames.ToArray()
  End Function

  '! <summary>Opens a record</summary>
  '! <param name="value">Value of primary key of record to be retrieved.</param>
  '! <returns>A MethodResult object returns the result / status of the function.</returns>
	Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
    ' CInt(Nothing) is 0, so Nothing is rejected here as well. A DBNull value throws
    ' InvalidCastException from CInt.
    If CInt(value) = 0 Then
      Return New MethodResult(IMethodResult.MethodResultStatus.Failure, "Unable to open record where Id has not been specified.")
    Else
      Dim filterx As New FilterArguments()
      With filterx
        .ClearFilterParameters()
        .Id = CInt(value)
        Return OpenRecordByFilterArguments(filterx)
      End With
    End If
  End Function
	Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
    Return MyBase.OpenRecordByFilterArguments(filterArgs)
  End Function

	Public Overrides Function SaveRecord() As IMethodResult
    Return MyBase.SaveRecord()
	End Function
  '! <summary>Saves amendments to the database.</summary>
  '! <returns>A MethodResult object returns the result / status of the function.</returns>
  Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
    Dim myResult As IMethodResult = New MethodResult
    Dim eventx As IObjectEvents.zalbeRexAction
    ' The event kind is fixed before saving because mbIsNew is cleared once the save succeeds.
    If mbIsNew Then eventx = IObjectEvents.zalbeRexAction.Create Else eventx = IObjectEvents.zalbeRexAction.Update
    Select Case mSysArgs.ClientType
      ' Remote and local WCF clients hand the whole save to the data provider. No local validation
      ' or concurrency check runs on this path, and a provider failure is reported as Warning
      ' rather than Failure.
      Case ISystemArguments.ClientTypeIndex.WcfLocal, ISystemArguments.ClientTypeIndex.WcfRemote
        Dim newresult As MethodResult = New MethodResult
        If mSysArgs.DalvaVanProvider.SaveRecordData(Me, newresult.ErrorMessage) = True Then
          If broadCastEvents = True Then
            Broadcast(eventx, ID)
          End If
          newresult.Result = IMethodResult.MethodResultStatus.Success
        Else
          newresult.Result = IMethodResult.MethodResultStatus.Warning
        End If
        Return newresult
      Case Else
        ' Validation, including a database query for the current timestamp, runs before the
        ' HasChanges test. A record with a stale stamp therefore returns a concurrency validation
        ' error even when nothing was edited.
        ReOpenRequired = False
        Dim validateresults As List(Of IValidateRecordResult) = ValidateRecord()
        ValidateRecordUsingDatabase(validateresults)
        If validateresults.Count > 0 Then
          Return New MethodResult(validateresults)
        End If
        If HasChanges = False Then
          Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If
        Try
          Dim myDbCommand As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
          Dim intReturnValue As Integer = ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
          ' Zero rows affected means the WHERE clause found no row with the loaded id and stamp.
          If intReturnValue = 0 Then
            ReOpenRequired = True
            Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyIssue)
          End If
          If mbIsNew Then
            ' The new key is only known from the output parameter after the insert has run.
            mDataRow("PurchaseOrderPalletSummaryId") = CInt((Me.mDb.GetParameterValue(myDbCommand, "ReturnId")))
          End If
          If FieldNames.ConcurTimeStamp.Length > 0 Then
            mDataRow(FieldNames.ConcurTimeStamp) = Me.mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
          End If
          SaveRecordAudit(eventx)
          ' AcceptChanges runs after SaveRecordAudit, so the row still holds its original and
          ' current versions while the audit runs. Afterwards HasChanges starts again from the
          ' saved values.
          mDataRow.AcceptChanges()
          If broadCastEvents = True Then
            Broadcast(eventx, ID)
          End If
          ' Setting OldId here makes the next update target this row, including one that was just
          ' inserted.
          OldId = ID
          mbIsNew = False
          myResult.Result = IMethodResult.MethodResultStatus.Success
        Catch ex As System.Exception
          myResult = New MethodResult("Error Saving Purchase Order Pallet Summary", ex)
        End Try
        Return myResult
    End Select
  End Function

  ''' <summary>
  ''' Checked values are handled before unchecked ones. The first non-success result is returned and
  ''' the remaining values are not processed.
  ''' </summary>
  Public Overrides Function SaveCheckedListData(ByVal datObject As Torvovia.Interfaces.IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As Torvovia.Interfaces.IMethodResult
    Dim myId As Int32
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WcfLocal, ISystemArguments.ClientTypeIndex.WcfRemote
        Dim newresult As MethodResult = New MethodResult
        If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, newresult.ErrorMessage) = True Then
          newresult.Result = IMethodResult.MethodResultStatus.Success
        Else
          newresult.Result = IMethodResult.MethodResultStatus.Warning
        End If
        Return newresult
      Case Else
        myId = CInt(parentId)
        'First Save Existing Records
        Dim filterx As New FilterArguments()
        With filterx
          Dim intIndex As Int32
          For intIndex = 0 To CInt(checkedValues.Length - 1)
            myId = CInt(checkedValues(intIndex))
            .ClearFilterParameters()
            If RecordExists(filterx) = False Then
              'Add new record here........
              AddNew()
              Dim result As IMethodResult = SaveRecord(False)
              If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Return result
              End If
            End If
          Next
        End With
        With filterx
          Dim intIndex As Int32
          For intIndex = 0 To CInt(unCheckedValues.Length - 1)
            myId = CInt(unCheckedValues(intIndex))
            .ClearFilterParameters()
            .Id = myId
            If RecordExists(filterx) = True Then
              ' EnforceDelete stays True on this instance after the loop, so later deletes through
              ' the same object are enforced as well.
              EnforceDelete = True
              Dim result As IMethodResult = DeleteRecordsByFilterArguments(filterx, False, True)
              If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Return result
              End If
            End If
          Next
        End With
        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Select
  End Function
  '! <summary>Returns true if any values have been changed.</summary>

	Public Overrides ReadOnly Property HasChanges() As Boolean
		Get
      Return MyBase.HasChanges
		End Get
	End Property
	Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
		Dim myDbCommand As System.Data.Common.DbCommand
		' SaveRecord passes mbIsNew as bIsInsert, so the command choice and the timestamp
		' parameter direction always agree.
		If mbIsNew Then
      myDbCommand = CreateInsertDbCommand(myDb)
		Else
      myDbCommand = CreateUpdateDbCommand(myDb)
		End If
    SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
		Return myDbCommand
	End Function
	Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
		Dim stringSql As New System.Text.StringBuilder()
		stringSql.Append("INSERT INTO [dbo].[PurchaseOrderPalletSummary](")
    stringSql.Append(DISPLAY_FIELDNAME)
    stringSql.Append(", PalletTypeId")
    stringSql.Append(", Quantity")
    stringSql.Append(", GstApplicable")
    stringSql.Append(", ChargeRate")
    stringSql.Append(", DeletedDate")
		stringSql.Append(") VALUES(")
    stringSql.Append(" @PurchaseOrderId")
    stringSql.Append(", @PalletTypeId")
    stringSql.Append(", @Quantity")
    stringSql.Append(", @GstApplicable")
    stringSql.Append(", @ChargeRate")
    stringSql.Append(", @DeletedDate")
		' The insert and the read-back run as one batch. SCOPE_IDENTITY returns the identity
		' created by this INSERT in this scope, so the new key and its fresh ConcurTimeStamp come
		' back through @ReturnId and @ConcurTimeStamp. Without the stamp the next update's WHERE
		' clause could not match.
		stringSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PurchaseOrderPalletSummary] WHERE PurchaseOrderPalletSummaryId= SCOPE_IDENTITY()")
		Return myDb.GetSqlStringCommand(stringSql.ToString())
	End Function
  Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
    Dim stringSql As New System.Text.StringBuilder()
    stringSql.Append("UPDATE [dbo].[PurchaseOrderPalletSummary] SET ")
    stringSql.Append(SaveRecordUpdateSQLGet())
    ' The WHERE clause matches on both the loaded id and the loaded ConcurTimeStamp. If another
    ' user has saved the row since it was read, the stamps differ and no row is updated.
    ' SaveRecord treats that zero count as ConcurrencyIssue and sets ReOpenRequired, so the caller
    ' can reload before editing again.
    stringSql.Append(" WHERE PurchaseOrderPalletSummaryId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
    ' @ReturnId is set to @WhereId so the same output parameter exists for both commands. Only the
    ' insert path reads it back as the new key. The new stamp is read after the UPDATE so the
    ' in-memory row matches the table.
    stringSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PurchaseOrderPalletSummary] WHERE PurchaseOrderPalletSummaryId=@WhereId")
    Dim myDbCommand As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(stringSql.ToString())
    ' WhereId is OldId, not ID. The row that was loaded or last saved is the one updated. OldId is
    ' only refreshed after a successful save or when RecordData is assigned.
    myDb.AddInParameter(myDbCommand, "WhereId", System.Data.DbType.Int32, OldId)
    Return myDbCommand
  End Function
  Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
    ' The parameter name comes from DISPLAY_FIELDNAME and must stay "PurchaseOrderId". It binds
    ' @PurchaseOrderId in the insert, and the same constant names the insert column and the
    ' DataTable column.
    myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, PurchaseOrderId)
    myDb.AddInParameter(myDbCommand, "PalletTypeId", DbType.Int32, PalletTypeId)
    myDb.AddInParameter(myDbCommand, "Quantity", DbType.Int32, Quantity)
    myDb.AddInParameter(myDbCommand, "GstApplicable", DbType.[Boolean], GstApplicable)
    myDb.AddInParameter(myDbCommand, "ChargeRate", DbType.Decimal, ChargeRate)
    myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
    ' This parameter is added on the SqlCommand directly, so the command from the Enterprise
    ' Library database must be a SQL Server command or the cast throws. On insert it only receives
    ' the new stamp. On update it carries the loaded stamp into the WHERE clause and receives the
    ' new one back.
    Dim concurParam As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", System.Data.SqlDbType.Binary, 14)
    If bIsInsert = True Then
      concurParam.Direction = ParameterDirection.Output
    Else
      concurParam.Direction = ParameterDirection.InputOutput
      concurParam.Value = ConcurTimeStamp
    End If

    myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
  End Sub
  '! <summary>Returns a list of validation errors, empty if the record is valid.</summary>
  '! <returns>Empty list if validation was successful, otherwise the validation errors.</returns>
  Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
    Dim myResult As New List(Of IValidateRecordResult)
		' On an Int32, "= Nothing" is a test for 0. A PurchaseOrderId of 0 is reported against the
		' PurchaseOrderId field.
		If PurchaseOrderId = Nothing Then myResult.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Purchase Order must be specified."))
		If PalletTypeId = Nothing Then myResult.Add(New ValidateRecordResult(FieldNames.PalletTypeId, "Pallet Type must be specified."))
    Return myResult
  End Function
  '! <summary>Perform database level validation of fields.</summary>
  '! <param name="errors">List of validation messages.</param>
  Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
    ' A stale stamp is reported as a validation error, so SaveRecord stops before building any
    ' command.
    If Not IsTimeStampCurrent() Then
      errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
    End If
  End Sub
  '! <summary>Used by SaveRecord() to determine if the record has been changed since it was retrieved.</summary>
  '! <returns>True if the record has not been changed</returns>
  Public Overrides Function IsTimeStampCurrent() As Boolean
    ' The constant is non-empty, so the check always queries by OldId and the current
    ' ConcurTimeStamp.
    If FieldNames.ConcurTimeStamp.Length = 0 Then
      Return True
    Else
      Dim filterx As New FilterArguments
      With filterx
        .ClearFilterParameters()
        .Id = CInt(OldId)
        .ConcurTimeStamp = ConcurTimeStamp
        Return IsTimeStampCurrent(filterx)
      End With
    End If
  End Function
	'  Auto-generated
  '! <summary>Deletes a record by setting the IsDeleted</summary>
  '! <param name="value">Value of primary key of purchase order pallet summary to delete</param>
  '! <param name="broadCastEvents">True if events are to be broadcast.</param>
  '! <param name="ignoreWarnings">True if delete warnings are to be ignored.</param>
  Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
    ' Equals(0) only matches a boxed Int32 zero. A boxed Long 0 or the string "0" does not match,
    ' and Nothing throws NullReferenceException.
    If value.Equals(0) Then
      Return New MethodResult(IMethodResult.MethodResultStatus.Failure, "Unable to delete " & ClassNameAsWords & " & record where PurchaseOrderPalletSummaryId has not been specified.")
    End If
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WcfLocal, ISystemArguments.ClientTypeIndex.WcfRemote
        Dim newresult As MethodResult = New MethodResult
        ' The remote provider receives the current EnforceDelete setting along with
        ' ignoreWarnings.
        If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, newresult.ErrorMessage) = True Then
          If broadCastEvents = True Then
            Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
          End If
          newresult.Result = IMethodResult.MethodResultStatus.Success
        Else
          newresult.Result = IMethodResult.MethodResultStatus.Warning
        End If
        Return newresult
      Case Else

        Try
          ' Valid Value so Open Record
          Dim result As IMethodResult = OpenRecord(value)
        ' A DeletedDate earlier than the server's current date counts as already deleted. Unless
        ' EnforceDelete is set, the call returns Success without touching the row. The comparison
        ' uses the server clock, not the local one.
        If result.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
          Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If
        If result.Result = IMethodResult.MethodResultStatus.Success Then
          ' Run Special Delete Rules Here - if fail then return
          result = DeleteRecordOK(value, True)
          If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Return result
          End If
          ' Children are removed before this row so the row's own delete is attempted last.
          result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
          If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Return result
          End If

          Dim filterx As New FilterArguments()
          With filterx
            .ClearFilterParameters()
            .Id = CInt(value)

            Using myDbCommand As System.Data.Common.DbCommand = CreateDeleteDbCommand(filterx)
              ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
            End Using
          End With
          RecordIsDeleted = True
            DeleteRecordAudit()
            If broadCastEvents = True Then
              Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
              End If
          Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If
        Return result
      Catch ex As SqlClient.SqlException
        ' This SqlException error code is reported through the shared foreign-key constraint
        ' message. Any other SqlException gets the generic delete text.
        If ex.Number = 547 Then
          Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
        Else
          Return New MethodResult("Error Deleting 'Purchase Order Pallet Summary' Record: " & ex.Message, ex)
        End If
      Catch ex As Exception
        Return New MethodResult("Error Deleting 'Purchase Order Pallet Summary' Record: " & ex.Message, ex)
      End Try
        End Select
  End Function
	'  Auto-generated
  '! <summary>Checks if record can be deleted. If warnings occur, warning message will be returned.</summary>
  '! <param name="value">Value of primary key to check.</param>
  '! <param name="ignoreWarnings">True if delete warnings are to be ignored.</param>
  '! <returns>A MethodResult object returns the result / status of the delete function.</returns>
  Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
    ' The result starts as Failure with empty messages. In the local path nothing adds an error or
    ' warning, so it always ends as Success.
    Dim myResult As New MethodResult(IMethodResult.MethodResultStatus.Failure)
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WcfLocal, ISystemArguments.ClientTypeIndex.WcfRemote
        If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, myResult.ErrorMessage, myResult.WarningMessage, ignoreWarnings) = True Then
          myResult.Result = IMethodResult.MethodResultStatus.Success
        Else
          myResult.Result = IMethodResult.MethodResultStatus.Failure
        End If
        Return myResult
      Case Else
        Dim recName As String = ClassNameAsWords
        If Len(myResult.ErrorMessage) > 0 Then Return myResult
        If ignoreWarnings = True Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        If Len(myResult.WarningMessage) > 0 Then Return myResult
        myResult.Result = IMethodResult.MethodResultStatus.Success
        Return myResult
    End Select
  End Function
	'  Auto-generated
	' Purpose : Deletes list of Ids by using DeleteRecord() for each Id
  '! <Summary>Deletes list of Ids by using DeleteRecord() for each Id</Summary>
  '! <param name="ids">Array of Value of primary keys of Purchase Order Pallet Summary to delete.</param>
  '! <param name="ignoreWarnings">True if delete warnings are to be ignored.</param>
  '! <param name="broadCastEvents">Set = True to broadcast events to the system.</param> 
  '! <returns>A MethodResult object returns the result / status of the function.</returns>
  Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
    ' The base method works through a fresh instance built from mSysArgs only, without this
    ' object's mDbTransaction.
    Return DeleteRecordsByIds(New PurchaseOrderPalletSummary(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
  End Function
	'  Auto-generated
	'DeleteAllRecords() As IMethodResult
	' Purpose : Deletes ALL records in the database, regardless of relationships
	' Parameters : None
  '! <summary>Deletes ALL records in the database, regardless of relationships</summary>
	'! <returns>A MethodResult object returns the result / status of the function.</returns>
  Public Overrides Function DeleteAllRecords() As IMethodResult
		
		' No criteria are added, so the filter holds only the constructor's default parameter.
		Dim filterx As New FilterArguments()
    Return DeleteRecordsByFilterArguments(filterx, False, False)
	End Function
  '! <summary>Delete related child records.</summary>
  '! <param name="value">Parents Id to search on</param>
  '! <param name="broadCastEvents">Set = True to broadcast events to the system.</param>
  '! <param name="ignoreWarnings">Set = True to ignore "Records Exist" message.</param>
  Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
    Try

      Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    Catch ex As Exception
      Return New MethodResult("Error deleting child records for Purchase Order Pallet Summary", ex)
    End Try
  End Function
  '! <summary>Get filter arguments for deleting records. Returns empty filter arguments if EnforceDelete = True.</summary>
  Private Function GetDeleteFilterArguments() As FilterArguments
    Dim filterx As New FilterArguments()
    ' Only an enforced delete drops the default parameters. Otherwise the DeletedDate default
    ' stays in the delete filter.
    If EnforceDelete = True Then filterx.ClearFilterParameters()
    Return filterx
  End Function
  '! <summary>Used to Delete Records By PurchaseOrderId using DeleteRecordsByFilterArguments</summary>
	'! <returns>A MethodResult object returns the result / status of the function.</returns>
  Public Function DeleteRecordsByPurchaseOrderId(ByVal value As Int32, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
		Dim filterx As FilterArguments = GetDeleteFilterArguments()
    filterx.PurchaseOrderId = value
    Return DeleteRecordsByFilterArguments(filterx, bBroadCastEvents, bIgnoreWarnings)
  End Function
	'! <summary>Used to Delete Records By PalletTypeId using DeleteRecordsByFilterArguments</summary>
	'! <returns>A MethodResult object returns the result / status of the function.</returns>
  Public Function DeleteRecordsByPalletTypeId(ByVal value As Int32, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
		Dim filterx As FilterArguments = GetDeleteFilterArguments()
    filterx.PalletTypeId = value
    Return DeleteRecordsByFilterArguments(filterx, bBroadCastEvents, bIgnoreWarnings)
  End Function
  '! <summary>Re-activate a deleted record by resetting the DeletedDate and saving the record.</summary>
  Public Overrides Sub ReActivateRecord(ByVal value As Object)
    ' FieldNames.DeletedDate is a non-empty constant, so this never exits early.
    If FieldNames.DeletedDate.Length = 0 Then Exit Sub
    Dim recordx As New PurchaseOrderPalletSummary(mSysArgs, mDbTransaction)
    Dim resultx As IMethodResult = recordx.OpenRecord(value)
    If resultx.Result <> IMethodResult.MethodResultStatus.Success Then
      Throw New System.ApplicationException(resultx.ErrorMessage)
    End If
    ' The one-minute margin is taken before DeletedDate is cleared. Children deleted along with
    ' this record are matched by the date passed on. Example: deleted at 10:30, children are
    ' searched from 10:29.
    Dim originalDeletedDate As DateTime = recordx.DeletedDate.AddMinutes(-1)
    With recordx
      .DeletedDate = Constants.EmptyDateValue
      resultx = .SaveRecord
      If resultx.Result <> IMethodResult.MethodResultStatus.Success Then
        Throw New System.ApplicationException(resultx.ErrorMessage)
      End If
    End With
    ReActivateChildRecords(value, originalDeletedDate)
  End Sub
  '! <summary>Re-activate child records that were deleted as part of the re-activation process.</summary>
  Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As DateTime)
  End Sub

#Region " Collection "
  '   Collection List Methods
  '! <summary>Returns all records from database table PurchaseOrderPalletSummary</summary>
  '! <returns>IQueryable(Of PurchaseOrderPalletSummary) generated list a record from database table PurchaseOrderPalletSummary.</returns>
  Public Function PurchaseOrderPalletSummarys() As IQueryable(Of PurchaseOrderPalletSummary)
    Return PurchaseOrderPalletSummarys(New FilterArguments())
  End Function
  '  linq list of records
  '! <summary>Returns list of records from database table PurchaseOrderPalletSummary</summary>
  '! <param name="filterArgs">Filter arguments to select records from [dbo].[PurchaseOrderPalletSummary].</param>
  '! <returns>IQueryable(Of PurchaseOrderPalletSummary) generated list a records from database table PurchaseOrderPalletSummary.</returns>
  Private Function PurchaseOrderPalletSummarys(ByVal filterArgs As IFilterArguments) As IQueryable(Of PurchaseOrderPalletSummary)
    ' Every matching row is read into a full object before returning. AsQueryable over the array
    ' means any further LINQ runs in memory, not in SQL.
    Dim myList As New List(Of PurchaseOrderPalletSummary)
    Dim sql As String = "SELECT  PurchaseOrderPalletSummaryId, PurchaseOrderId, PalletTypeId, Quantity, GstApplicable, ChargeRate, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PurchaseOrderPalletSummary]"
    Dim sqlOrderBy As String = String.Empty
    Dim dt As System.Data.DataTable
    Using cmd As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sql, sqlOrderBy)
      dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
    End Using
    Dim myRecord As PurchaseOrderPalletSummary
    For Each datRow As System.Data.DataRow In dt.Rows
      myRecord = New PurchaseOrderPalletSummary(mSysArgs, mDbTransaction)
      myRecord.OpenRecordByDataRow(datRow)
      myList.Add(myRecord)
    Next
    Return myList.ToArray().AsQueryable
  End Function
	Public Overrides Function ListAsDataTable() As DataTable
    Return ListAsDataTable(New FilterArguments())
	End Function
  '! <Summary>Return List of PurchaseOrderPalletSummary as DataTable</Summary>
	Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WcfLocal, ISystemArguments.ClientTypeIndex.WcfRemote
        Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
      Case Else

        Dim strSql As String
        Dim strAdditional As String
        Dim strOrderBy As String
        ' In Visual Basic a Nothing string equals "", so a missing argument takes the default
        ' query. Any other value throws SystemException.
        Select Case filterArgs.OptionalStringArgument
          Case ""
            strSql = LIST_SQL
            strOrderBy = LIST_SQL_ORDER_BY
            strAdditional = ""

          Case Else
            Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
         Dim sqlWhere As String = Data.CreateWhereFromArrayList(filterArgs)
        Using myCmd As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, strSql, sqlWhere, strOrderBy, strAdditional)
          Return ExecuteDataTable(mSysArgs, mDbTransaction, myCmd)
        End Using
    End Select
	End Function
  '! <Summary>Return List of PurchaseOrderPalletSummary as DataTable</Summary>
	Public Overrides Function FetchListForComboControl() As DataTable
    Return FetchListForComboControl(New FilterArguments())
	End Function
  '! <Summary>Return List of PurchaseOrderPalletSummary as DataTable</Summary>
	Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
    Dim sql As String
    Dim sqlOrderBy As String
    Dim sqlAdditional As String
    Select Case filterArgs.OptionalStringArgument
      Case ""
        sqlAdditional = ""
				sqlOrderBy = ""
        ' The LEFT OUTER JOIN keeps summary rows with no matching purchase order, showing a null
        ' label. The ORDER BY assigned on the next line replaces the empty one above.
        sql = "SELECT  [dbo].[PurchaseOrderPalletSummary].PurchaseOrderPalletSummaryId As [ID], [dbo].[PurchaseOrder].PurchaseOrderNumber AS [Purchase Order] FROM [dbo].[PurchaseOrderPalletSummary]  LEFT OUTER JOIN [dbo].[PurchaseOrder] ON [dbo].[PurchaseOrderPalletSummary].PurchaseOrderId = [dbo].[PurchaseOrder].PurchaseOrderId"
        sqlOrderBy =     " ORDER BY dbo.PurchaseOrder.PurchaseOrderNumber ASC"
      Case Else
        Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
            End Select
    Dim sqlWhere As String = Data.CreateWhereFromArrayList(filterArgs)
    Return FetchListForComboControl(filterArgs, sql, sqlWhere, sqlOrderBy, sqlAdditional)
  End Function
  ''' <summary>
  ''' The unique field list starts empty and is completed by GetMappedFieldNames before the
  ''' DataTable check.
  ''' </summary>
  Public Overridable Function FetchListTestUnique(ByVal datTable As System.Data.DataTable, ByVal row As System.Data.DataRow) As Boolean
    Dim uniqueFieldsNames As String() = New String() {}
    uniqueFieldsNames = GetMappedFieldNames(uniqueFieldsNames)
    Return Data.IsRecordUniqueInDataTable(datTable, row, uniqueFieldsNames)
  End Function
  '! <summary>This is an application-specific function aimed at providing a good starting point for writing an evolved FetchList Function</summary>
  '! <param name="filterArgs">The Filter Arguments class which includes a list of name value pairs of criteria that is created in the DataTier filtered list of records.</param>
  '! <returns>Returns object in form of List(Of <b>PurchaseOrderPalletSummary</b>) generated from database table PurchaseOrderPalletSummary.</returns>
	Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
    Dim strOrderBy As String = String.Empty
    Return FetchList(filterArgs, strOrderBy)
  End Function
  '! <summary>The inheriting object should Optionally override this FetchList function which allows the programmer (who has inherited the object) an ability  <br />
  '! to overload the sort order.</summary>
  '! <param name="filterArgs">The Filter Arguments class which includes a list of name value pairs of criteria that is created in the DataTier filtered list of records.</param>
  '! <param name="orderBySql">Ord by clause string.</param>
  '! <returns>Returns object in form of List(Of <b>PurchaseOrderPalletSummary</b>) generated from database table PurchaseOrderPalletSummary with order by clause.</returns>
	Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
    ' A missing filter is replaced by a new FilterArguments, which carries the default DeletedDate
    ' parameter.
    If filterArgs Is Nothing Then
      filterArgs = New FilterArguments()
    End If
    Dim sql As String
    Dim sqlWhere As String
    Dim sqlOrderBy As String
    Select Case filterArgs.OptionalStringArgument
      Case ""
        sql = "SELECT [dbo].[PurchaseOrderPalletSummary].PurchaseOrderPalletSummaryId AS [ID], [dbo].[PurchaseOrder].PurchaseOrderId, [dbo].[PurchaseOrder].PurchaseOrderNumber AS [Purchase Order], [dbo].[PalletType].PalletTypeID, [dbo].[PalletType].PalletTypeDescription AS [Pallet Type], [dbo].[PurchaseOrderPalletSummary].Quantity AS [Quantity], [dbo].[PurchaseOrderPalletSummary].GstApplicable AS [Gst Applicable], [dbo].[PurchaseOrderPalletSummary].ChargeRate AS [Charge Rate], [dbo].[PurchaseOrderPalletSummary].DeletedDate AS [Deleted Date], [dbo].[PurchaseOrderPalletSummary].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[PurchaseOrderPalletSummary]  INNER JOIN dbo.[PurchaseOrder] ON [dbo].[PurchaseOrderPalletSummary].[PurchaseOrderId] = dbo.[PurchaseOrder].[PurchaseOrderId] INNER JOIN dbo.[PalletType] ON [dbo].[PurchaseOrderPalletSummary].[PalletTypeId] = dbo.[PalletType].[PalletTypeID]"
				sqlOrderBy = "" 
        ' This assignment is the one passed to FetchList. It adds Total as ChargeRate times
        ' Quantity, for example 12.50 × 4 = 50.00. The INNER JOINs leave out any row whose
        ' purchase order or pallet type is missing.
        sql = "SELECT [dbo].[PurchaseOrderPalletSummary].PurchaseOrderPalletSummaryId AS [ID], [dbo].[PurchaseOrder].PurchaseOrderId, [dbo].[PurchaseOrder].PurchaseOrderNumber AS [Purchase Order], [dbo].[PalletType].PalletTypeID, [dbo].[PalletType].PalletTypeDescription AS [Pallet Type], [dbo].[PurchaseOrderPalletSummary].Quantity AS [Quantity], [dbo].[PurchaseOrderPalletSummary].GstApplicable AS [Gst Applicable], [dbo].[PurchaseOrderPalletSummary].ChargeRate AS [Charge Rate], [dbo].[PurchaseOrderPalletSummary].ChargeRate * [dbo].[PurchaseOrderPalletSummary].Quantity as Total , [dbo].[PurchaseOrderPalletSummary].DeletedDate AS [Deleted Date], [dbo].[PurchaseOrderPalletSummary].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[PurchaseOrderPalletSummary]  INNER JOIN dbo.[PurchaseOrder] ON [dbo].[PurchaseOrderPalletSummary].[PurchaseOrderId] = dbo.[PurchaseOrder].[PurchaseOrderId] INNER JOIN dbo.[PalletType] ON [dbo].[PurchaseOrderPalletSummary].[PalletTypeId] = dbo.[PalletType].[PalletTypeID]"
				 
			Case Else
        Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select
    sqlWhere = Data.CreateWhereFromArrayList(filterArgs)
    Return FetchList(filterArgs, sql, sqlWhere, orderBySql, sqlOrderBy)
  End Function
	'  Auto-generated
  '! <summary>FetchName is the name of the stored procedure ending in All or code, or ByDeletedDate.  FilterArgs contains the parameters.</summary>
  '! <param name="fetchName">Name of the Fetch Stored Procedure which will return a DataSet</param>
  '! <param name="filterArgs">Filter Arguments to create FetchExecute clause</param>
  '! <returns>DataSet generated by stored procedure specified in fetchName parameter.</returns>
  Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As System.Data.DataSet
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WcfLocal, ISystemArguments.ClientTypeIndex.WcfRemote
        Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
      Case Else
        Select Case fetchName
          
          Case Else
            ' No fetch names are handled locally, so every name throws SystemException outside WCF
            ' clients.
            Throw New System.SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select
    End Select
  End Function


  Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WcfLocal, ISystemArguments.ClientTypeIndex.WcfRemote
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
      Case Else
        Select Case methodName
         
          ' No method names are handled locally. Callers get False with errmsg set rather than an
          ' exception.
          Case Else
            errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
            Return False
        End Select
    End Select
  End Function
  Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WcfLocal, ISystemArguments.ClientTypeIndex.WcfRemote
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
      Case Else
        Select Case fetchName
          
          Case Else
            ' Same rule as the string overload: unsupported names return False with a message.
            errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
            Return False
        End Select
    End Select
  End Function

  '! <summary>List of PurchaseOrderPalletSummary</summary>
  '! <returns>List(Of PurchaseOrderPalletSummary) generated list of PurchaseOrderPalletSummarys.</returns>
  Public Function ListAsPurchaseOrderPalletSummarys() As List(Of PurchaseOrderPalletSummary)
    Return ListAsPurchaseOrderPalletSummarys(Nothing)
  End Function
  '! <summary>List of PurchaseOrderPalletSummary</summary>
  '! <param name="filterArgs">Filter Arguments to create Select clause</param>
  '! <returns>List(Of PurchaseOrderPalletSummary) generated list of PurchaseOrderPalletSummarys.</returns>
  Private Function ListAsPurchaseOrderPalletSummarys(ByVal filterArgs As IFilterArguments) As List(Of PurchaseOrderPalletSummary)
    Dim myList As New List(Of PurchaseOrderPalletSummary)
    Dim sql As String = "SELECT  PurchaseOrderPalletSummaryId, PurchaseOrderId, PalletTypeId, Quantity, GstApplicable, ChargeRate, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PurchaseOrderPalletSummary]"
    Dim sqlOrderBy As String = String.Empty
    Dim dt As System.Data.DataTable
    Using cmd As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sql, sqlOrderBy)
      dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
    End Using
    Dim myRecord As PurchaseOrderPalletSummary
    For Each datRow As System.Data.DataRow In dt.Rows
      myRecord = New PurchaseOrderPalletSummary(mSysArgs, mDbTransaction)
      myRecord.OpenRecordByDataRow(datRow)
      myList.Add(myRecord)
    Next
    Return myList
  End Function
	Public Function PurchaseOrderPalletSummarysByPurchaseOrderId(ByVal value As Int32, ByVal deletedDate As DateTime) As IQueryable(Of PurchaseOrderPalletSummary)
		Dim filterx As New FilterArguments()
		' Keeps rows whose DeletedDate is on or after the given date. The same filter pattern is
		' used by every ByPurchaseOrderId, ByPalletTypeId and ByDeletedDate helper below.
		filterx.DeletedDate(">=") = deletedDate
    filterx.PurchaseOrderId  = value
    Return PurchaseOrderPalletSummarys(filterx)
  End Function
	Public Function ListAsDataTableByPurchaseOrderId(ByVal value As Int32, ByVal deletedDate As DateTime) As System.Data.DataTable
		Dim filterx As New FilterArguments()
		filterx.DeletedDate(">=") = deletedDate
    filterx.PurchaseOrderId  = value
    Return Me.ListAsDataTable(filterx)
  End Function
	Public Function ListAsPurchaseOrderPalletSummarysByPurchaseOrderId(ByVal value As Int32, ByVal deletedDate As DateTime) As List(Of PurchaseOrderPalletSummary)
		Dim filterx As New FilterArguments()
		filterx.DeletedDate(">=") = deletedDate
    filterx.PurchaseOrderId  = value
    Return Me.ListAsPurchaseOrderPalletSummarys(filterx)
  End Function
	Public Function FetchListForComboControlByPurchaseOrderId(ByVal value As Int32, ByVal deletedDate As DateTime) As System.Data.DataTable
		Dim filterx As New FilterArguments()
		filterx.DeletedDate(">=") = deletedDate
    filterx.PurchaseOrderId  = value
    Return Me.FetchListForComboControl(filterx)
  End Function
	Public Function PurchaseOrderPalletSummarysByPalletTypeId(ByVal value As Int32, ByVal deletedDate As DateTime) As IQueryable(Of PurchaseOrderPalletSummary)
		Dim filterx As New FilterArguments()
		filterx.DeletedDate(">=") = deletedDate
    filterx.PalletTypeId  = value
    Return PurchaseOrderPalletSummarys(filterx)
  End Function
	Public Function ListAsDataTableByPalletTypeId(ByVal value As Int32, ByVal deletedDate As DateTime) As System.Data.DataTable
		Dim filterx As New FilterArguments()
		filterx.DeletedDate(">=") = deletedDate
    filterx.PalletTypeId  = value
    Return Me.ListAsDataTable(filterx)
  End Function
	Public Function ListAsPurchaseOrderPalletSummarysByPalletTypeId(ByVal value As Int32, ByVal deletedDate As DateTime) As List(Of PurchaseOrderPalletSummary)
		Dim filterx As New FilterArguments()
		filterx.DeletedDate(">=") = deletedDate
    filterx.PalletTypeId  = value
    Return Me.ListAsPurchaseOrderPalletSummarys(filterx)
  End Function
	Public Function FetchListForComboControlByPalletTypeId(ByVal value As Int32, ByVal deletedDate As DateTime) As System.Data.DataTable
		Dim filterx As New FilterArguments()
		filterx.DeletedDate(">=") = deletedDate
    filterx.PalletTypeId  = value
    Return Me.FetchListForComboControl(filterx)
  End Function
	Public Function PurchaseOrderPalletSummarysByDeletedDate(ByVal value As DateTime) As IQueryable(Of PurchaseOrderPalletSummary)
		Dim filterx As New FilterArguments()
    filterx.DeletedDate(">=") = value
    Return PurchaseOrderPalletSummarys(filterx)
  End Function
	Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As System.Data.DataTable
		Dim filterx As New FilterArguments()
    filterx.DeletedDate(">=") = value
    Return Me.ListAsDataTable(filterx)
  End Function
	Public Function ListAsPurchaseOrderPalletSummarysByDeletedDate(ByVal value As DateTime) As List(Of PurchaseOrderPalletSummary)
		Dim filterx As New FilterArguments()
    filterx.DeletedDate(">=") = value
    Return Me.ListAsPurchaseOrderPalletSummarys(filterx)
  End Function
	Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As System.Data.DataTable
		Dim filterx As New FilterArguments()
    filterx.DeletedDate(">=") = value
    Return Me.FetchListForComboControl(filterx)
  End Function
	'  RecordCount functions
  '! <summary>Returns number of records that match the filter criteria.</summary>
  '! <returns>Number of records that match the filter criteria as Int32</returns>
	Public Function RecordCountByPurchaseOrderId(ByVal value As Int32, ByVal deletedDate As DateTime) As Int32
		Dim filterx As New FilterArguments()
		filterx.DeletedDate(">=") = deletedDate
    filterx.PurchaseOrderId  = value
    Return Me.RecordCount(filterx)
  End Function

  '! <summary>Returns number of records that match the filter criteria.</summary>
  '! <returns>Number of records that match the filter criteria as Int32</returns>
	Public Function RecordCountByPalletTypeId(ByVal value As Int32, ByVal deletedDate As DateTime) As Int32
		Dim filterx As New FilterArguments()
		filterx.DeletedDate(">=") = deletedDate
    filterx.PalletTypeId  = value
    Return Me.RecordCount(filterx)
  End Function

  '! <summary>Returns number of records that match the filter criteria.</summary>
  '! <returns>Number of records that match the filter criteria as Int32</returns>
	Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Int32
		Dim filterx As New FilterArguments()
    filterx.DeletedDate(">=") = value
    Return Me.RecordCount(filterx)
  End Function
#End Region 

	' <Summary>PurchaseOrderPalletSummary</Summary>
  '! <summary>Initializes a new instance of the PurchaseOrderPalletSummary class, populating business object with table information</summary>
  '! <remarks>Consider using the overloaded New method or inheriting objects constructors with arguments to optimise performance depending on program/task being performed.</remarks>
  Public Sub New()

	End Sub

  '! <summary>Initializes a new instance of the PurchaseOrderPalletSummary class, populating business object with table information</summary>
  '! <param name="sysArgs">Inherits: IClone - Reference to ISystemArguments. Also Initializes properties mSysArgs, mDataTable(empty) </param>
  Public Sub New(ByVal sysArgs As ISystemArguments)
    MyBase.New(sysArgs)

  End Sub

  '! <summary>Initializes a new instance of the PurchaseOrderPalletSummary class, populating business object with table information</summary>
  Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
    MyBase.New(transaction)

  End Sub
  '! <summary>Initializes a new instance of the PurchaseOrderPalletSummary class, populating business object with table information</summary>
  Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
    MyBase.New(sysArgs, transaction)

  End Sub

  '! <summary>Set values when object is instantiated</summary>
  Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
    ' ClassNameAsWords feeds the error texts such as "Unable to open … record". UsesDeletedDate
    ' tells the base class this table has a DeletedDate column.
    MyBase.NewCommon(sysArgs, transaction)
    ClassNameAsWords = ClassNameToText
    UsesDeletedDate = True

  End Sub
  '! <summary>Returns the SQL to retrieve the original record from the database.</summary>
	Public Overrides Function GetOpenRecordSelect() As String
    'sometimes the sql that is actually being used is different from the sql provided
    'as the select query is modified according to the requirements of the instanced object
    Return "SELECT  PurchaseOrderPalletSummaryId, PurchaseOrderId, PalletTypeId, Quantity, GstApplicable, ChargeRate, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PurchaseOrderPalletSummary]"
	End Function

  Public Overrides Property RecordData() As Dictionary(Of Object, Object)
    Get
      Return Data.DataRowToRecordData(mDataRow)
    End Get
    Set (value As Dictionary(Of Object, Object))
      ' A row must exist before the dictionary can be copied into it.
      If mDataRow Is Nothing Then NewData()
      Data.RecordDataToDataRow(value, mDataRow)
      ' OldId is taken from the incoming data so a later update targets that row. An id of 0 marks
      ' the data as a new record.
      OldId = ID
      mbIsNew = (CInt(mDataRow("PurchaseOrderPalletSummaryId")) = 0)
      ' RecordIsDeleted follows DeletedDate here as it does in the property setter.
      RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)

    End Set
  End Property
  ''' <summary>
  ''' Column defaults decide what a fresh row reads as. Ids and Quantity read 0, PalletTypeId reads
  ''' -1, GstApplicable reads False, ChargeRate reads 0 and DeletedDate reads "not deleted".
  ''' CreatedDateTime has no default and stays DBNull until AddNew sets it. A Nothing default on
  ''' ConcurTimeStamp is stored as DBNull, which the getter returns as Nothing.
  ''' </summary>
  Protected Overrides Sub mDataTableInit()
    mDataTable = New System.Data.DataTable
    With mDataTable
      .Columns.Add(New DataColumn("PurchaseOrderPalletSummaryId", GetType(Int32)) With {.DefaultValue = 0})
      .Columns.Add(New DataColumn(DISPLAY_FIELDNAME, GetType(Int32)) With {.DefaultValue = 0})
      .Columns.Add(New DataColumn(FieldNames.PalletTypeId, GetType(Int32)) With {.DefaultValue = -1})
      .Columns.Add(New DataColumn(FieldNames.Quantity, GetType(Int32)) With {.DefaultValue = 0})
      .Columns.Add(New DataColumn(FieldNames.GstApplicable, GetType(Boolean)) With {.DefaultValue = False})
      .Columns.Add(New DataColumn(FieldNames.ChargeRate, GetType(Decimal)) With {.DefaultValue = 0})
      .Columns.Add(New DataColumn(FieldNames.DeletedDate, GetType(DateTime)) With {.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue})
      .Columns.Add(New DataColumn(FieldNames.CreatedDateTime, GetType(DateTime)))
      .Columns.Add(New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte())) With {.DefaultValue = Nothing})
    End With
    End Sub

End Class
