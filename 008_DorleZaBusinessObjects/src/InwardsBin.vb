' Maps one row of the [dbo].[InwardsBin] table to a business object that keeps its values in a
' single DataRow, mDataRow, whose columns are defined by mDataTableInit. The object offers open,
' save, delete, reactivate and list operations. For Windows and Web clients most of these
' operations are passed to mSysArgs.DalvaVanProvider; every other client type builds SQL here and
' runs it through the inherited data helpers, with queries narrowed by the nested FilterArguments
' class. Saving validates first, then runs an INSERT or an UPDATE guarded by ConcurTimeStamp, and
' copies the new key and stamp back into the row. Bins are soft-deleted through DeletedDate, and
' ReActivateRecord clears that date and revives the bin's InwardsBinLine rows. OldId must hold the
' loaded key before an update, because the UPDATE and the timestamp check both match on it.
Imports System.Runtime.Serialization
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Text
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Reflection
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

''' <summary>
''' A bin points to an InwardsReceipt through InwardsReceiptId and to a ProductStatus through
''' ProductStatusId. BinNumber is its display value, and ValidateRecordUsingDatabase keeps it
''' unique.
''' </summary>
<DataContract()> Public Class InwardsBin
  Inherits BaseBusinessClass

  ''' <summary>
  ''' Used as the display member, the find member and the BinNumber filter column. The SQL strings
  ''' later in the class spell the column name out separately.
  ''' </summary>
  Public Const DISPLAY_FIELDNAME As String = ("BinNumber")
  ''' <summary>
  ''' Assigned to ClassNameAsWords in NewCommon, so it appears in the delete and error messages
  ''' built from that property.
  ''' </summary>
  Public Const ClassNameToText As String = ("Inwards Bin")
  ''' <summary>
  ''' Passed with every column in FilterArguments and returned by TableName.
  ''' </summary>
  Public Const TABLE_NAME As String = "[dbo].[InwardsBin]"

  Public SkipDbUniquesness As Boolean
  ''' <summary>
  ''' Added as a validation error on ConcurTimeStamp when IsTimeStampCurrent finds that the
  ''' in-memory stamp no longer matches the stored row.
  ''' </summary>
  Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

#Region " FilterArguments Class "

  ''' <summary>
  ''' Typed filter builder. Each property setter records a column, a DbType, a value and a
  ''' comparison operator through SetFilter. Each getter asks GetFilterValue for the stored value,
  ''' with 0, Nothing or an empty string as the default. Instances are passed to RecordExists,
  ''' RecordCount, OpenRecordByFilterArguments and the list functions.
  ''' </summary>
  Public Class FilterArguments
    Inherits BaseFilterArguments

#Region " Properties "

    ''' <summary>
    ''' The optional argument picks the comparison, and it defaults to equality. For example,
    ''' .Id(Constants.NotEqualsOperator) = 5 keeps rows whose InwardsBinId is not 5. The property is
    ''' named Id but filters the InwardsBinId column.
    ''' </summary>
    Public Property Id(Optional ByVal arithOperator As String = Constants.EqualsOperator) As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, "InwardsBinId", 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(TABLE_NAME, "InwardsBinId", DbType.Int32, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' SaveCheckedListData pairs this filter with ProductStatusId to find one receipt/status row.
    ''' </summary>
    Public Property InwardsReceiptId(Optional ByVal arithOperator As String = Constants.EqualsOperator) As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, "InwardsReceiptId", 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(TABLE_NAME, "InwardsReceiptId", DbType.Int32, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' Filters the BinNumber column through DISPLAY_FIELDNAME. OpenRecordByBinNumber,
    ''' RecordExistsForBinNumber and the uniqueness check in ValidateRecordUsingDatabase all use it.
    ''' </summary>
    Public Property BinNumber(Optional ByVal arithOperator As String = Constants.EqualsOperator) As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME, 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' Used by SaveCheckedListData and by the ByProductStatusId list and count helpers.
    ''' </summary>
    Public Property ProductStatusId(Optional ByVal arithOperator As String = Constants.EqualsOperator) As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, "ProductStatusId", 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(TABLE_NAME, "ProductStatusId", DbType.Int32, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' The ByXxx helpers set this with the "&gt;=" operator. For example, DeletedDate("&gt;=") = d
    ''' keeps rows whose DeletedDate is on or after d.
    ''' </summary>
    Public Property DeletedDate(Optional ByVal arithOperator As String = Constants.EqualsOperator) As Date
      Get
        Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Nothing)
      End Get
      Set(ByVal value As Date)
        SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' Adds a from/to pair on DeletedDate through SetDateRange, rather than a single comparison.
    ''' </summary>
    Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
      SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
    End Sub
    Public Property CreatedDateTime(Optional ByVal arithOperator As String = Constants.EqualsOperator) As Date
      Get
        Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Nothing)
      End Get
      Set(ByVal value As Date)
        SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' Same range form as DeletedDateRangeSet, applied to CreatedDateTime.
    ''' </summary>
    Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
      SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
    End Sub
    ''' <summary>
    ''' Binary filter that IsTimeStampCurrent uses to match a row's id together with its concurrency
    ''' stamp.
    ''' </summary>
    Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = Constants.EqualsOperator) As Byte()
      Get
        Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
      End Get
      Set(ByVal value As Byte())
        SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' Text filter on ExternalReference; an unset value reads back as an empty string.
    ''' </summary>
    Public Property ExternalReference(Optional ByVal arithOperator As String = Constants.EqualsOperator) As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, "ExternalReference", "")
      End Get
      Set(ByVal value As String)
        SetFilter(TABLE_NAME, "ExternalReference", DbType.String, value, arithOperator)
      End Set
    End Property

#End Region

#Region " Methods "

    ''' <summary>
    ''' Every new FilterArguments starts with a default DeletedDate parameter. The methods below
    ''' call ClearFilterParameters first wherever that default must not take part in the match.
    ''' </summary>
    Public Sub New()
      AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
    End Sub

#End Region


  End Class

#End Region

#Region " Field Names "

  ''' <summary>
  ''' Column name constants. ToArray feeds GetFieldNames and InitDataRow, and OpenRecordSelect lists
  ''' the same eight columns for whole-row loads.
  ''' </summary>
  Public Class FieldNames
    ''' <summary>
    ''' Id and InwardsBinId name the same column, so either spelling gives the key column.
    ''' </summary>
    Public Const Id As String = ("InwardsBinId")
    Public Const InwardsBinId As String = ("InwardsBinId")
    Public Const InwardsReceiptId As String = ("InwardsReceiptId")
    Public Const BinNumber As String = ("BinNumber")
    Public Const ProductStatusId As String = ("ProductStatusId")
    Public Const DeletedDate As String = ("DeletedDate")
    Public Const CreatedDateTime As String = ("CreatedDateTime")
    Public Const ConcurTimeStamp As String = ("ConcurTimeStamp")
    Public Const ExternalReference As String = ("ExternalReference")
    ''' <summary>
    ''' Returned by GetOpenRecordSelect and used by both private list loaders. It reads every column
    ''' of the table, with no WHERE or ORDER BY of its own.
    ''' </summary>
    Public Const OpenRecordSelect As String = "SELECT  InwardsBinId, InwardsReceiptId, BinNumber, ProductStatusId, DeletedDate, CreatedDateTime, ConcurTimeStamp, ExternalReference FROM [dbo].[InwardsBin]"

    ''' <summary>
    ''' Lists each column once; Id is left out because it duplicates InwardsBinId.
    ''' </summary>
    Public Shared Function ToArray() As String()
      Return New String() {InwardsBinId, InwardsReceiptId, BinNumber, ProductStatusId, DeletedDate, CreatedDateTime, ConcurTimeStamp, ExternalReference}
    End Function

  End Class

#End Region

  ''' <summary>
  ''' Cached parent record behind the InwardsReceipt property. It is reloaded whenever its ID no
  ''' longer matches InwardsReceiptId.
  ''' </summary>
  Private _inwardsReceipt As InwardsReceipt
  ''' <summary>
  ''' Lets base-class code get this class's typed filter without knowing its type.
  ''' </summary>
  Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
    Return New FilterArguments
  End Function

  Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
    Get
      Return False
    End Get
  End Property

  ''' <summary>
  ''' Maps a property's member name to its column for filter expressions. Matching is exact and
  ''' case-sensitive: the property ID maps to InwardsBinId, while an unknown name such as Quantity
  ''' throws NotSupportedException.
  ''' </summary>
  Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
    'Tweaked for Case Sensitivity 
    Select Case m.Name
      Case "ID" : Return "InwardsBinId"
      Case "InwardsReceiptId" : Return "InwardsReceiptId"
      Case DISPLAY_FIELDNAME : Return DISPLAY_FIELDNAME
      Case "ProductStatusId" : Return "ProductStatusId"
      Case "DeletedDate" : Return "DeletedDate"
      Case "CreatedDateTime" : Return "CreatedDateTime"
      Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
      Case "ExternalReference" : Return "ExternalReference"
      Case Else
        Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
    End Select
  End Function


  ''' <summary>
  ''' Delegates to UniqueDescription, so displays show the bin number, e.g. "42" for bin 42.
  ''' </summary>
  Public Overrides Function ToString() As String
    Return UniqueDescription
  End Function

  ''' <summary>
  ''' Built from BinNumber alone, e.g. bin 42 gives "42".
  ''' </summary>
  Public Overrides ReadOnly Property UniqueDescription() As String
    Get
      Dim s As New StringBuilder()
      If s.Length > 0 Then s.Append(", ")
      s.Append(BinNumber.ToString)
      Return s.ToString
    End Get
  End Property

  ''' <summary>
  ''' Lookups search and display by BinNumber, while InwardsBinId is the key and the value bound to
  ''' list controls.
  ''' </summary>
  Public Overrides ReadOnly Property FindMember() As String
    Get
      Return DISPLAY_FIELDNAME
    End Get
  End Property

  Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
    Get
      Return "InwardsBinId"
    End Get
  End Property
  Public Overrides ReadOnly Property ValueMember() As String
    Get
      Return "InwardsBinId"
    End Get
  End Property
  Public Overrides ReadOnly Property DisplayMember() As String
    Get
      Return DISPLAY_FIELDNAME
    End Get
  End Property

  ''' <summary>
  ''' Returns the same schema-qualified name used by the filters and SQL in this class.
  ''' </summary>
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
  ''' Typed as Object. A DBNull key reads as 0, which is the value OpenRecord and DeleteRecord
  ''' reject as "not specified". Setting Nothing or DBNull stores DBNull.
  ''' </summary>
  Public Overrides Property ID() As Object
    Get
      If IsDBNull(mDataRow("InwardsBinId")) Then
        Return 0
      Else
        Return mDataRow("InwardsBinId")
      End If
    End Get
    Set(ByVal value As Object)
      If value Is Nothing OrElse IsDBNull(value) Then
        mDataRow("InwardsBinId") = DBNull.Value
      Else
        mDataRow("InwardsBinId") = value
      End If
    End Set
  End Property

  ''' <summary>
  ''' Foreign key to InwardsReceipt. A new row holds -1, the column default, which the
  ''' InwardsReceipt property treats as "no receipt yet".
  ''' </summary>
  <RadPropertyKey(InwardsBin.TABLE_NAME, "InwardsReceiptId"), DisplayName("Inwards Receipt")> <UIHint("DDLInwardsReceipts"), RadListFilterAttribute(True, 0)> Public Property InwardsReceiptId() As Integer
    Get
      Return mDataRow("InwardsReceiptId")
    End Get
    Set(ByVal value As Integer)
      mDataRow("InwardsReceiptId") = value
    End Set
  End Property
  ''' <summary>
  ''' Lazy loader. The first call creates a blank InwardsReceipt on the same sysArgs and
  ''' transaction. Each call compares the cached ID with InwardsReceiptId: -1 gives a fresh blank
  ''' record, and any other mismatch opens that receipt. For example, with InwardsReceiptId 7 and
  ''' receipt 3 cached, receipt 7 is opened and returned.
  ''' </summary>
  Public ReadOnly Property InwardsReceipt() As InwardsReceipt
    Get
      If _inwardsReceipt Is Nothing Then
        _inwardsReceipt = New InwardsReceipt(mSysArgs, mDbTransaction)
        _inwardsReceipt.AddNew()
      End If
      With _inwardsReceipt
        If CInt(.ID) <> Me.InwardsReceiptId Then
          If Me.InwardsReceiptId = -1 Then
            .AddNew()
          Else
            Dim mr As IMethodResult = .OpenRecord(Me.InwardsReceiptId)
            If mr.Result <> IMethodResult.MethodResultStatus.Success Then
              ' The With block holds its own reference, so .ClassNameAsWords in the message below
              ' still reads the failed record after the field is cleared. The next call then
              ' starts again from a blank record.
              _inwardsReceipt = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
            End If
          End If
        End If
      End With
      Return _inwardsReceipt

    End Get
  End Property


  ''' <summary>
  ''' Must be unique among bins: ValidateRecordUsingDatabase rejects a save when another
  ''' InwardsBinId holds the same number. The column default is 0.
  ''' </summary>
  <RadPropertyKey(InwardsBin.TABLE_NAME, DISPLAY_FIELDNAME), DisplayName("Bin Number")> Public Property BinNumber() As Integer
    Get
      Return mDataRow(DISPLAY_FIELDNAME)
    End Get
    Set(ByVal value As Integer)
      mDataRow(DISPLAY_FIELDNAME) = value
    End Set
  End Property


  ''' <summary>
  ''' Foreign key to ProductStatus. A new row holds 0, the column default.
  ''' </summary>
  <RadPropertyKey(InwardsBin.TABLE_NAME, "ProductStatusId"), DisplayName("Product Status")> <UIHint("DDLProductStatuss"), RadListFilterAttribute(True, 0)> Public Property ProductStatusId() As Integer
    Get
      Return mDataRow("ProductStatusId")
    End Get
    Set(ByVal value As Integer)
      mDataRow("ProductStatusId") = value
    End Set
  End Property
  Private _productStatus As ProductStatus
  ''' <summary>
  ''' Uses the same caching as InwardsReceipt. -1 gives a blank record, a different id opens that
  ''' status, and a failed open clears the cache and throws ApplicationException.
  ''' </summary>
  Public ReadOnly Property ProductStatus() As ProductStatus
    Get
      If _productStatus Is Nothing Then
        _productStatus = New ProductStatus(mSysArgs, mDbTransaction)
        _productStatus.AddNew()
      End If
      With _productStatus
        If CInt(.ID) <> Me.ProductStatusId Then
          If Me.ProductStatusId = -1 Then
            .AddNew()
          Else
            Dim mr As IMethodResult = .OpenRecord(Me.ProductStatusId)
            If mr.Result <> IMethodResult.MethodResultStatus.Success Then
              _productStatus = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
            End If
          End If
        End If
      End With
      Return _productStatus

    End Get
  End Property


  ''' <summary>
  ''' Nothing is turned into Constants.EmptyDateValue. RecordIsDeleted is kept in step with the
  ''' date: any other date marks the record deleted. ReActivateRecord assigns EmptyDateValue to
  ''' undelete a bin.
  ''' </summary>
  <RadPropertyKey(InwardsBin.TABLE_NAME, "DeletedDate"), DisplayName("Deleted Date")> <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> Public Property DeletedDate() As Date
    Get
      Return mDataRow("DeletedDate")
    End Get
    Set(ByVal value As Date)
      If value = Nothing Then value = Constants.EmptyDateValue
      RecordIsDeleted = (value <> Constants.EmptyDateValue)
      mDataRow("DeletedDate") = value
    End Set
  End Property


  ''' <summary>
  ''' AddNew fills this with DateTime.Now, but the INSERT does not send the column, so that local
  ''' value is not written. A DBNull value reads as Nothing.
  ''' </summary>
  <RadPropertyKey(InwardsBin.TABLE_NAME, "CreatedDateTime"), DisplayName("Created Date Time")> <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> Public ReadOnly Property CreatedDateTime() As Date
    Get
      If IsDBNull(mDataRow("CreatedDateTime")) Then
        Return Nothing
      Else
        Return mDataRow("CreatedDateTime")
      End If
    End Get
  End Property


  ''' <summary>
  ''' Read back after every save. On an update it is sent as an InputOutput parameter, so the UPDATE
  ''' matches only while the stored stamp still equals this value. A DBNull value reads as Nothing.
  ''' </summary>
  <RadPropertyKey(InwardsBin.TABLE_NAME, "ConcurTimeStamp"), DisplayName("Concur Time Stamp")> <UIHint("HiddenInput")> Public Overrides Property ConcurTimeStamp() As Byte()
    Get
      If IsDBNull(mDataRow("ConcurTimeStamp")) Then
        Return Nothing
      Else
        Return mDataRow("ConcurTimeStamp")
      End If
    End Get
    Set(ByVal value As Byte())
      mDataRow("ConcurTimeStamp") = value
    End Set
  End Property

  ''' <summary>
  ''' Trimmed on set. StringLength(50) declares the allowed length to attribute-based validation.
  ''' </summary>
  <RadPropertyKey(InwardsBin.TABLE_NAME, "ExternalReference"), DisplayName("External Reference"), StringLength(50)> Public Property ExternalReference() As String
    Get
      Return mDataRow("ExternalReference")
    End Get
    Set(ByVal value As String)
      mDataRow("ExternalReference") = Trim(value)
    End Set
  End Property
  ''' <summary>
  ''' Runs a new query on each access, passing CreatedDateTime as the date argument of
  ''' ListAsInwardsBinLinesByInwardsBinId.
  ''' </summary>
  Public ReadOnly Property InwardsBinLines() As List(Of InwardsBinLine)
    Get
      Dim tmpInwardsBinLine As New InwardsBinLine(mSysArgs, mDbTransaction)
      Return tmpInwardsBinLine.ListAsInwardsBinLinesByInwardsBinId(Me.ID, CreatedDateTime)
    End Get
  End Property
#Region " (My)Base Methods / Functions"

  ''' <summary>
  ''' Replaces mDataRow with a fresh row, so values from a previously opened bin are dropped. OldId
  ''' 0 and mbIsNew True make the next SaveRecord run an INSERT. SaveCheckedListData relies on this
  ''' to reuse one instance for many inserts.
  ''' </summary>
  Public Overrides Sub AddNew()
    mbIsNew = True
    OldId = 0
    RecordIsDeleted = False
    mDataRow = CreateDataRow()
    mDataRow("CreatedDateTime") = System.DateTime.Now
    mDataRow("DeletedDate") = Constants.EmptyDateValue
  End Sub


  ''' <summary>
  ''' Keeps the current field values but zeroes the key and marks the object new, so the next save
  ''' inserts a copy. The stamp stays in the row, but on insert its parameter is output-only.
  ''' </summary>
  Public Overrides Sub Clone()
    mbIsNew = True
    OldId = 0
    mDataRow("InwardsBinId") = 0
  End Sub
  Public Overloads Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
    Return MyBase.RecordExists(filterArgs)
  End Function
  ''' <summary>
  ''' DBNull means there is no record. Otherwise the default filter is cleared and existence is
  ''' checked by exact InwardsBinId.
  ''' </summary>
  Public Overloads Overrides Function RecordExists(ByVal value As Object) As Boolean
    If IsDBNull(value) Then Return False
    Dim tmpFilterArgs As New FilterArguments
    With tmpFilterArgs
      .ClearFilterParameters()
      .Id(Constants.EqualsOperator) = value
    End With
    Return RecordExists(tmpFilterArgs)

  End Function


  ''' <summary>
  ''' A throwaway InwardsBin supplies a template row with this class's column defaults. The base
  ''' InitDataRow then fills dataRow over the columns from FieldNames.ToArray.
  ''' </summary>
  Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
    Dim tmp As New InwardsBin(mSysArgs, mDbTransaction)
    InitDataRow(dataRow, tmp.mDataTable.NewRow, FieldNames.ToArray)
  End Sub

  ''' <summary>
  ''' Typed wrapper over the base lookup that returns the id as an Integer.
  ''' </summary>
  Public Function GetIdByCode(ByVal value As String) As Integer
    Return MyBase.GetIdByCode(Of Integer)(value)
  End Function

  ''' <summary>
  ''' Same array as FieldNames.ToArray: eight columns, with the key listed once.
  ''' </summary>
  Public Overrides Function GetFieldNames() As String()
    Return FieldNames.ToArray
  End Function

  ''' <summary>
  ''' CInt turns Nothing into 0 as well, so both Nothing and 0 fail here without a query. Any other
  ''' value opens the record by exact InwardsBinId.
  ''' </summary>
  Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
    If CInt(value) = 0 Then
      Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
    End If
    Dim tmpFilterArgs As New FilterArguments
    With tmpFilterArgs
      .ClearFilterParameters()
      .Id(Constants.EqualsOperator) = value
      Return OpenRecordByFilterArguments(tmpFilterArgs)
    End With
  End Function
  Public Overloads Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
    Return MyBase.OpenRecordByFilterArguments(filterArgs)
  End Function


  ''' <summary>
  ''' The default filter is cleared, so only the bin-number condition applies. Because saves keep
  ''' BinNumber unique, at most one row is expected.
  ''' </summary>
  Public Function OpenRecordByBinNumber(ByVal binNumber As Integer) As IMethodResult
    Dim tmpFilterArgs As New FilterArguments
    With tmpFilterArgs
      .ClearFilterParameters()
      .BinNumber(Constants.EqualsOperator) = binNumber
      Return OpenRecordByFilterArguments(tmpFilterArgs)
    End With
  End Function

  ''' <summary>
  ''' Existence test by bin number alone, with the default filter cleared.
  ''' </summary>
  Public Function RecordExistsForBinNumber(ByVal binNumber As Integer) As Boolean
    Dim tmpFilterArgs As New FilterArguments
    With tmpFilterArgs
      .ClearFilterParameters()
      .BinNumber(Constants.EqualsOperator) = binNumber
      Return RecordExists(tmpFilterArgs)
    End With
  End Function

  Public Overrides Function SaveRecord() As IMethodResult
    Return MyBase.SaveRecord()
  End Function
  ''' <summary>
  ''' The Create or Update event is chosen from mbIsNew before anything changes, so a broadcast
  ''' reports the state the record had when the save began.
  ''' </summary>
  Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
    Dim returnResult As IMethodResult = New MethodResult()
    Dim objectEvent As IObjectEvents.zalbeRexAction
    If mbIsNew Then
      objectEvent = IObjectEvents.zalbeRexAction.Create
    Else
      objectEvent = IObjectEvents.zalbeRexAction.Update
    End If
    ' Windows and Web clients hand the save to DalvaVanProvider. Every other client type validates
    ' and runs the SQL directly against the database below.
    Select Case mSysArgs.ClientType
      ' Provider path: this branch does no local validation, auditing or row update. A provider
      ' failure leaves its text in mr.ErrorMessage and returns SaveFailed.
      Case ISystemArguments.ClientTypeIndex.rsWindowsClient, ISystemArguments.ClientTypeIndex.rsWebClient
        'Call the DalvaVanProvider to save the record:
        Dim mr As New MethodResult
        If mSysArgs.DalvaVanProvider.SaveRecordData(Me, mr.ErrorMessage) Then
          If broadCastEvents Then Broadcast(objectEvent, Me.ID)
          mr.Result = IMethodResult.MethodResultStatus.Success
        Else
          mr.Result = IMethodResult.MethodResultStatus.SaveFailed
        End If
        Return mr
      Case Else
        ' Reset at the start, so a caller sees ReOpenRequired = True only after a concurrency
        ' failure in this save.
        ReOpenRequired = False
        'First execute ValidateRecord() which checks for BusinessRule Violations which may prevent the record being saved. There are two types of Error: those that stop the record being saved and those which are simply informational
        Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
        'Now call the ValidateRecordUsingDatabase function to check for other errors (such as constraint violations):
        ValidateRecordUsingDatabase(errors)
        ' Any result in the list blocks the save, whether it came from ValidateRecord or from the
        ' database checks.
        If errors.Count > 0 Then
          Return New MethodResult(errors)
        End If

        ' Checked after validation, so an unchanged record still fails if its bin number clashes
        ' or its stamp is stale.
        If HasChanges = False Then
          'If no values have been added or amended,exit successfully: 
          Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If
        Try
          Dim dbcmd As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
          ' For an update, zero rows affected means the WHERE on id and ConcurTimeStamp matched
          ' nothing, because the row was changed or removed elsewhere. The caller must reopen the
          ' record before trying again.
          If ExecuteNonQuery(mSysArgs, mDbTransaction, dbcmd) = 0 Then
            ReOpenRequired = True
            Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyFailure)
          End If

          If mbIsNew Then
            ' ReturnId is filled by the SCOPE_IDENTITY() select appended to the INSERT.
            mDataRow("InwardsBinId") = CInt(mDb.GetParameterValue(dbcmd, "ReturnId"))
          End If
          ' Copy the stamp the database now holds, so the next update's WHERE clause matches it.
          If (FieldNames.ConcurTimeStamp.Length > 0) Then mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(dbcmd, "ConcurTimeStamp")
          SaveRecordAudit(objectEvent)
          ' Marks the row's current values as the committed baseline once the audit has been
          ' written.
          mDataRow.AcceptChanges()
          If broadCastEvents Then Broadcast(objectEvent, Me.ID)
          ' OldId now holds the saved key, which CreateUpdateDbCommand and IsTimeStampCurrent use
          ' on the next save.
          OldId = Me.ID
          mbIsNew = False
          returnResult.Result = IMethodResult.MethodResultStatus.Success
        Catch ex As Exception
          ' Any exception, including SQL errors, is returned as a failed MethodResult instead of
          ' propagating.
          returnResult = New MethodResult("Error Saving Inwards Bin", ex)
        End Try
    End Select
    Return returnResult

  End Function
  ''' <summary>
  ''' Treats InwardsBin rows as links between a receipt and a status, and parentObjectTypeName
  ''' decides which side parentId is on. When the parent is a ProductStatus, each checked value is a
  ''' receipt id; otherwise it is a status id. For example, parent status 4 with checked {10, 11}
  ''' inserts rows (10,4) and (11,4) if they are absent. Unchecked pairs that exist are deleted.
  ''' </summary>
  Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.rsWindowsClient, ISystemArguments.ClientTypeIndex.rsWebClient
        Dim mr As New MethodResult
        If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, mr.ErrorMessage) Then
          mr.Result = IMethodResult.MethodResultStatus.Success
        Else
          mr.Result = IMethodResult.MethodResultStatus.SaveFailed
        End If
        Return mr

      Case Else
        'Check to see whether any record(s) now need to be added to the relevent LookupTable (i.e. based upon the values as passed in: checkedValues() ) 
        Dim nParentObjectId As Integer = parentId
        Dim bStatusParent As Boolean = (parentObjectTypeName = GetType(ProductStatus).Name)
        Dim mr As IMethodResult
        Dim tmpFilterArgs As New FilterArguments
        With tmpFilterArgs
          Dim i As Integer
          For i = 0 To checkedValues.Length - 1 Step 1
            Dim iValue As Integer = checkedValues(i)
            Dim nReceiptId As Integer = If(bStatusParent, iValue, nParentObjectId)
            Dim nStatusId As Integer = If(bStatusParent, nParentObjectId, iValue)
            ' Cleared on every pass, so each existence check sees only this receipt/status pair.
            .ClearFilterParameters()
            .InwardsReceiptId(Constants.EqualsOperator) = nReceiptId
            .ProductStatusId(Constants.EqualsOperator) = nStatusId
            If Not RecordExists(tmpFilterArgs) Then
              ' AddNew resets this same instance, replacing any record it held before. Only the
              ' two ids are set; the other columns keep their defaults.
              AddNew()
              InwardsReceiptId = nReceiptId
              ProductStatusId = nStatusId
              ' False means no broadcast per row. The first failure is returned at once, and later
              ' values are not processed.
              mr = SaveRecord(False)
              If mr.Result <> IMethodResult.MethodResultStatus.Success Then
                Return mr
              End If
            End If
          Next
          Dim J As Integer
          For J = 0 To unCheckedValues.Length - 1 Step 1
            Dim iValue As Integer = unCheckedValues(J)
            .ClearFilterParameters()
            .InwardsReceiptId(Constants.EqualsOperator) = If(bStatusParent, iValue, nParentObjectId)
            .ProductStatusId(Constants.EqualsOperator) = If(bStatusParent, nParentObjectId, iValue)
            If RecordExists(tmpFilterArgs) Then
              ' Set before deleting and left True on this instance afterwards. DeleteRecord and
              ' GetDeleteFilterArguments both read it.
              EnforceDelete = True
              mr = DeleteRecordsByFilterArguments(tmpFilterArgs, False, True)
              If mr.Result <> IMethodResult.MethodResultStatus.Success Then
                Return mr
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
  ''' <param name="bIsInsert">A Boolean value which, when true, indicates that we are inserting a ' record. Otherwise we are updating a record.</param>
  Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Global.Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
    ' The statement kind follows mbIsNew. bIsInsert is passed on, and it decides the direction of
    ' the ConcurTimeStamp parameter.
    Dim dbCmd As System.Data.Common.DbCommand
    If mbIsNew Then
      dbCmd = CreateInsertDbCommand(myDb)
    Else
      dbCmd = CreateUpdateDbCommand(myDb)
    End If
    'Add the specific Parameters:
    SaveRecordDbCommandCreateAddParameters(myDb, dbCmd, bIsInsert)

    Return dbCmd
  End Function

  Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

    Dim sbInsert As New StringBuilder
    sbInsert.Append("INSERT INTO [dbo].[InwardsBin](")
    sbInsert.Append("InwardsReceiptId")
    sbInsert.Append(", BinNumber")
    sbInsert.Append(", ProductStatusId")
    sbInsert.Append(", DeletedDate")
    sbInsert.Append(", ExternalReference")

    sbInsert.Append(") VALUES(")
    sbInsert.Append(" @InwardsReceiptId")
    sbInsert.Append(", @BinNumber")
    sbInsert.Append(", @ProductStatusId")
    sbInsert.Append(", @DeletedDate")
    sbInsert.Append(", @ExternalReference")


    ' SCOPE_IDENTITY() returns the identity created in the current scope, so identities created by
    ' triggers do not affect @ReturnId.
    sbInsert.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[InwardsBin] WHERE InwardsBinId= SCOPE_IDENTITY()")
    Return myDb.GetSqlStringCommand(sbInsert.ToString)

  End Function

  Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

    Dim sbUpdate As New StringBuilder
    sbUpdate.Append("UPDATE [dbo].[InwardsBin] SET ")
    sbUpdate.Append(SaveRecordUpdateSQLGet())

    sbUpdate.Append(" WHERE " & FieldNames.InwardsBinId & " = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")

    sbUpdate.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[InwardsBin] WHERE " & FieldNames.InwardsBinId & "=@WhereId")

    Dim dbcmd As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(sbUpdate.ToString)
    ' Matches on OldId, the key the record was loaded or last saved with, rather than the current
    ' ID value.
    myDb.AddInParameter(dbcmd, "WhereId", DbType.Int32, OldId)
    Return dbcmd

  End Function

  Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
    myDb.AddInParameter(myDbCommand, FieldNames.InwardsReceiptId, DbType.Int32, InwardsReceiptId)
    myDb.AddInParameter(myDbCommand, FieldNames.BinNumber, DbType.Int32, BinNumber)
    myDb.AddInParameter(myDbCommand, FieldNames.ProductStatusId, DbType.Int32, ProductStatusId)
    myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)
    myDb.AddInParameter(myDbCommand, FieldNames.ExternalReference, DbType.String, ExternalReference)

    Dim p As SqlParameter = CType(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
    ' On insert the parameter is output-only and is filled by the trailing SELECT. On update the
    ' loaded stamp goes in for the WHERE match, and the new stamp comes back out.
    If bIsInsert Then
      p.Direction = ParameterDirection.Output
    Else
      p.Direction = ParameterDirection.InputOutput
      p.Value = Me.ConcurTimeStamp
    End If
    ' Filled by both statements: with the new identity on insert, and with the unchanged WhereId
    ' on update.
    myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
  End Sub

  ''' <summary>
  ''' Override this function to Validate values and Business Rule requirements - by returning a List(Of IValidateRecordResult). 
  ''' Return an empty list if there are no validation issues. Do not add to the list if the value(s) in question are satisfactory. 
  ''' </summary>
  Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of IValidateRecordResult)
    ' The list is returned empty, so in SaveRecord only ValidateRecordUsingDatabase adds errors
    ' that block a save.
    Dim li As New List(Of IValidateRecordResult)

    Return li
    ' This function is always called before a record is saved - and hense should always be overridden in this class (to ensure that subsequent validation is carried out).
  End Function
  ''' <summary>
  ''' Adds two kinds of error. The first is a BinNumber held by another row: the Id not-equals
  ''' filter excludes this record, so re-saving bin 42 as id 9 passes, while a new bin 42 (id 0)
  ''' fails if row 9 exists. The second is a stale ConcurTimeStamp. The filter is cleared first, and
  ''' the message points at deleted records as possible clashes.
  ''' </summary>
  Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
    Dim tmpFilterArgs As New FilterArguments
    With tmpFilterArgs
      .ClearFilterParameters()
      .BinNumber(Constants.EqualsOperator) = BinNumber
      .Id(Constants.NotEqualsOperator) = Id
      If RecordCount(tmpFilterArgs) > 0 Then
        errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Bin Number already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
      End If
    End With

    If IsTimeStampCurrent() = False Then
      errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
    End If
  End Sub

  ''' <summary>
  ''' Looks for a row with key OldId whose stamp equals the in-memory ConcurTimeStamp, and the base
  ''' overload decides from that filter. The early return covers a class with no stamp column name.
  ''' </summary>
  Public Overrides Function IsTimeStampCurrent() As Boolean
    If FieldNames.ConcurTimeStamp.Length = 0 Then Return True
    Dim tmpFilterArgs As New FilterArguments
    With tmpFilterArgs
      .ClearFilterParameters()
      .Id(Constants.EqualsOperator) = OldId
      .ConcurTimeStamp(Constants.EqualsOperator) = ConcurTimeStamp
    End With
    Return IsTimeStampCurrent(tmpFilterArgs)
  End Function
  ''' <summary>
  ''' Direct clients open the record first. If that succeeds, its DeletedDate is earlier than the
  ''' server date, and EnforceDelete is off, success is returned without touching the database.
  ''' Otherwise DeleteRecordOK, DeleteChildren and the DELETE by id run in that order, and any
  ''' failure returns at once. The audit and the optional broadcast follow.
  ''' </summary>
  Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
    ' Equals on the boxed value matches only an Integer 0; for example, a Long 0 is not caught by
    ' this check.
    If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & ClassNameAsWords & " & record where InwardsBinId has not been specified.")
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.rsWindowsClient, ISystemArguments.ClientTypeIndex.rsWebClient
        Dim mr As New MethodResult
        If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, mr.ErrorMessage) Then
          If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
          mr.Result = IMethodResult.MethodResultStatus.Success
        Else
          mr.Result = IMethodResult.MethodResultStatus.SaveFailed
        End If
        Return mr
      Case Else
        Try
          Dim mr As IMethodResult = OpenRecord(value)
          'If DeletedDate is set then cannot delete this record: 
          If mr.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success) 'i.e. Just ignore this error!
          End If
          If mr.Result <> IMethodResult.MethodResultStatus.Success Then Return mr
          mr = DeleteRecordOK(value, True)
          If mr.Result <> IMethodResult.MethodResultStatus.Success Then Return mr
          mr = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
          If mr.Result <> IMethodResult.MethodResultStatus.Success Then Return mr
          Dim oFilterArgs As New FilterArguments
          With oFilterArgs
            .ClearFilterParameters()
            .Id(Constants.EqualsOperator) = value
            ' The delete statement is built from a filter holding only the id, and Using disposes
            ' the command after it runs.
            Using dbcmdDelete As DbCommand = CreateDeleteDbCommand(oFilterArgs)
              ExecuteNonQuery(mSysArgs, mDbTransaction, dbcmdDelete)
            End Using
          End With

          ' The in-memory object is flagged as deleted only after the database delete has run.
          RecordIsDeleted = True

          DeleteRecordAudit()

          If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
          Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
          ' SQL Server error 547 is a constraint conflict, such as another table's row still
          ' referencing this bin. It is turned into a foreign-key message.
          If TypeOf ex Is SqlException Then
            If CType(ex, SqlException).Number = 547 Then
              Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            End If
          End If
          Return New MethodResult("Error Deleting 'Inwards Bin' Record: " & ex.Message, ex)

        End Try
    End Select
  End Function

  ''' <summary>
  ''' Direct clients count this bin's InwardsBinLine rows, with Date.Now as the date argument. Any
  ''' count adds a blocking error; for example, 3 lines give a message naming 3 record(s). With no
  ''' error, ignoreWarnings or an empty WarningMessage returns success, and a non-empty warning
  ''' returns the Failed result.
  ''' </summary>
  Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
    Dim mr As New MethodResult(IMethodResult.MethodResultStatus.Failed)
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.rsWindowsClient, ISystemArguments.ClientTypeIndex.rsWebClient
        If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, mr.ErrorMessage, mr.WarningMessage, ignoreWarnings) Then
          mr.Result = IMethodResult.MethodResultStatus.Success
        Else
          mr.Result = IMethodResult.MethodResultStatus.Failed
        End If
        Return mr
      Case Else
        Dim sClass As String = ClassNameAsWords
        Dim InwardsBinLineCount As Integer
        Dim InwardsBinLine As InwardsBinLine = New InwardsBinLine(mSysArgs, mDbTransaction)
        InwardsBinLineCount = InwardsBinLine.RecordCountByInwardsBinId(value, Date.Now)
        If InwardsBinLineCount > 0 Then
          mr.ErrorMessage &= sClass & " is currently assigned to " & InwardsBinLineCount & " " & InwardsBinLine.ClassNameAsWords & " record(s), cannot delete" & vbNewLine
        End If
        If Len(mr.ErrorMessage) > 0 Then
          Return mr
        Else
          If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
          If Len(mr.WarningMessage) > 0 Then
            Return mr
          Else
            mr.Result = IMethodResult.MethodResultStatus.Success
            Return mr
          End If
        End If

    End Select
  End Function

  ''' <summary>
  ''' The worker object passed to the base routine is created from mSysArgs alone, without the
  ''' current transaction argument.
  ''' </summary>
  Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
    ' Call DeleteRecordsByIds in BaseBusinessClass: 
    Return MyBase.DeleteRecordsByIds(New InwardsBin(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
  End Function
  ''' <summary>
  ''' ClearFilterParameters is not called, so the default DeletedDate parameter added by the
  ''' FilterArguments constructor stays in the filter.
  ''' </summary>
  Public Overrides Function DeleteAllRecords() As IMethodResult
    ' Delete All records: 
    Dim tmpFilterArgs As New FilterArguments
    Return DeleteRecordsByFilterArguments(tmpFilterArgs, False, False)
  End Function

  ''' <summary>
  ''' Delete any child records by this call. 
  ''' </summary>
  Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
    Try
      Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    Catch ex As Exception
      Return New MethodResult("Error deleting child records for Inwards Bin", ex)
    End Try
  End Function

  ''' <summary>
  ''' Shared by both DeleteRecordsBy helpers, so they honour EnforceDelete the same way. Their key
  ''' condition is added after this returns, so it survives the clear.
  ''' </summary>
  Private Function GetDeleteFilterArguments() As FilterArguments
    Dim tmpFilterArgs As New FilterArguments
    ' Only execute ClearFilterParameters when EnforceDelete is True -
    ' otherwise just delete those records with an DeletedDate before today: 
    If EnforceDelete Then
      tmpFilterArgs.ClearFilterParameters()
    End If
    Return tmpFilterArgs
  End Function
  ''' <summary>
  ''' Deletes the bins of one receipt; which rows qualify depends on EnforceDelete through
  ''' GetDeleteFilterArguments.
  ''' </summary>
  Public Function DeleteRecordsByInwardsReceiptId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
    Dim tmpFilterArgs As FilterArguments = GetDeleteFilterArguments()
    tmpFilterArgs.InwardsReceiptId(Constants.EqualsOperator) = value
    Return DeleteRecordsByFilterArguments(tmpFilterArgs, bBroadCastEvents, bIgnoreWarnings)
  End Function
  ''' <summary>
  ''' Same as DeleteRecordsByInwardsReceiptId, but keyed on the status.
  ''' </summary>
  Public Function DeleteRecordsByProductStatusId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
    Dim tmpFilterArgs As FilterArguments = GetDeleteFilterArguments()
    tmpFilterArgs.ProductStatusId(Constants.EqualsOperator) = value
    Return DeleteRecordsByFilterArguments(tmpFilterArgs, bBroadCastEvents, bIgnoreWarnings)
  End Function
  ''' <summary>
  ''' This ReActivateRecord function should be called when this record has been deleted (flagged as deleted) and then it is decided to recover this record. 
  ''' </summary>
  Public Overrides Sub ReActivateRecord(ByVal value As Object)
    ' Works on a separate InwardsBin, so this instance's row is left untouched. Failures to open
    ' or save throw ApplicationException, and in that case no child is reactivated. For example, a
    ' bin deleted at 10:30 passes 10:29 to ReActivateChildRecords.
    If FieldNames.DeletedDate.Length = 0 Then Exit Sub
    Dim tempRec As New InwardsBin(mSysArgs, mDbTransaction)
    Dim mr As IMethodResult = tempRec.OpenRecord(value)
    If mr.Result <> IMethodResult.MethodResultStatus.Success Then
      Throw New ApplicationException(mr.ErrorMessage)
    End If
    ' Captured before the reset below, because the setter overwrites DeletedDate.
    Dim d As Date = tempRec.DeletedDate.AddMinutes(-1)
    tempRec.DeletedDate = Constants.EmptyDateValue
    mr = tempRec.SaveRecord()
    If mr.Result <> IMethodResult.MethodResultStatus.Success Then
      Throw New ApplicationException(mr.ErrorMessage)
    End If
    ReActivateChildRecords(value, d)
  End Sub
  ''' <summary>
  ''' Lists the bin's lines with originalDeletedDate as the date argument, then calls
  ''' ReActivateRecord on each line by its own id.
  ''' </summary>
  Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
    '---> Also need to reactivate Child Record(s):
    Dim tmpObj As New InwardsBinLine(mSysArgs, mDbTransaction)
    Dim alist As List(Of InwardsBinLine) = tmpObj.ListAsInwardsBinLinesByInwardsBinId(value, originalDeletedDate)
    For Each t As InwardsBinLine In alist
      t.ReActivateRecord(t.ID)
    Next

  End Sub


#End Region

#Region " List Functions "

  ''' <summary>
  ''' Uses a fresh FilterArguments, so only the constructor's default DeletedDate condition applies.
  ''' </summary>
  Public Function InwardsBins() As IQueryable(Of InwardsBin)
    'overload with no arguments - call with the empty InwardsBinArguments
    Return InwardsBins(New FilterArguments)
  End Function
  ''' <summary>
  ''' Pass in a suitable filterArgs class in order to enable a filter to be applied to the method call. 
  ''' </summary>
  Private Function InwardsBins(ByVal filterArgs As IFilterArguments) As IQueryable(Of InwardsBin)
    Dim lst As New List(Of InwardsBin)
    Dim dat As DataTable
    Dim oInwardsBin As InwardsBin

    Dim selectStatement As String = FieldNames.OpenRecordSelect
    Dim sOrderBy As String = String.Empty 'If no ORDER BY is required then set to String.Empty

    Using dbCmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, selectStatement, sOrderBy)
      dat = ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
    End Using

    For Each r As DataRow In dat.Rows
      oInwardsBin = New InwardsBin(mSysArgs, mDbTransaction)
      oInwardsBin.OpenRecordByDataRow(r)
      lst.Add(oInwardsBin)
    Next
    Return lst.ToArray.AsQueryable()
  End Function

  ''' <summary>
  ''' Returns a Data Table containing all records (i.e. the primary display fields) for all records in this table. 
  ''' </summary>
  Public Overrides Function ListAsDataTable() As DataTable
    ' Overload version with no arguments uses default InwardsBinArguments - i.e. with a filter
    Return ListAsDataTable(New FilterArguments())
  End Function
  ''' <summary>
  ''' Two-column list of InwardsBinId and BinNumber shown as [Bin Number].
  ''' ListAsDataTableByPackrunID reuses the ORDER BY.
  ''' </summary>
  Private Const LIST_SQL As String = "SELECT InwardsBinId, BinNumber As [Bin Number] FROM [dbo].[InwardsBin]"
  Private Const LIST_SQL_ORDER_BY As String = " ORDER BY BinNumber"
  ''' <summary>
  ''' Pass in a suitable filterArgs class in order to enable a filter to be applied to the method call. 
  ''' </summary>
  Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.rsWindowsClient, ISystemArguments.ClientTypeIndex.rsWebClient
        Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
      Case Else

        Dim selectStatement As String, sOrderBy As String, sGroupBy As String
        Select Case filterArgs.OptionalStringArgument
          Case ""
            selectStatement = LIST_SQL
            sOrderBy = LIST_SQL_ORDER_BY
            sGroupBy = ""
          Case Else
            Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim sWhereClause As String = CreateWhereFromArrayList(filterArgs)
        Using dbCmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, selectStatement, sWhereClause, sOrderBy, sGroupBy)
          Return ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
        End Using
    End Select

  End Function

  Public Overrides Function FetchListForComboControl() As System.Data.DataTable
    Return FetchListForComboControl(New FilterArguments)
  End Function

  ''' <summary>
  ''' Adds Id("&gt;") = -1 to the filter passed in, so the combo list takes rows with a key above -1
  ''' along with the caller's conditions. It returns [ID] and [Bin Number], ordered by bin number.
  ''' </summary>
  Public Overrides Function FetchListForComboControl(ByVal filterArgs As Global.Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
    Dim selectStatement As String, sWhereClause As String, sOrderBy As String, sGroupBy As String
    Select Case filterArgs.OptionalStringArgument
      Case ""
        sGroupBy = ""
        sOrderBy = ""
        selectStatement = "SELECT  [dbo].[InwardsBin].InwardsBinId As [ID], [dbo].[InwardsBin].BinNumber AS [Bin Number] FROM [dbo].[InwardsBin]"
        sOrderBy = " ORDER BY .[dbo].[InwardsBin].BinNumber ASC"
        If filterArgs Is Nothing Then filterArgs = New FilterArguments
        CType(filterArgs, FilterArguments).Id(">") = -1
      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select
    sWhereClause = CreateWhereFromArrayList(filterArgs)
    Return FetchListForComboControl(filterArgs, selectStatement, sWhereClause, sOrderBy, sGroupBy)
  End Function
  ''' <summary>
  ''' This will return TRUE if value being saved is unique (or if record being edited, was initially unique). 
  ''' If this function returns TRUE then it is OK to save/update the supplied row. 
  ''' </summary>
  Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
    Dim flds As String() = {FieldNames.BinNumber}
    flds = GetMappedFieldNames(flds)
    Return IsRecordUniqueInDataTable(datTable, row, flds)
  End Function

  ''' <summary>
  ''' Passes an empty ORDER BY.
  ''' </summary>
  Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
    Dim orderBySql As String = String.Empty
    Return FetchList(filterArgs, orderBySql)
  End Function
  ''' <summary>
  ''' Fetches a DataTable of records based upon the selectSql and whereClause
  ''' </summary>
  Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
    If filterArgs Is Nothing Then filterArgs = New FilterArguments
    Dim selectStatement As String, sWhereClause As String, sGroupBy As String
    Select Case filterArgs.OptionalStringArgument
      Case ""
        selectStatement = "SELECT [dbo].[InwardsBin].InwardsBinId AS [ID], [dbo].[InwardsReceipt].InwardsReceiptId, [dbo].[InwardsReceipt].InwardsReceiptNumber AS [Inwards Receipt], [dbo].[InwardsBin].BinNumber AS [Bin Number], [dbo].[ProductStatus].ProductStatusId, [dbo].[ProductStatus].ProductStatusDescription AS [Product Status], [dbo].[InwardsBin].DeletedDate AS [Deleted Date], [dbo].[InwardsBin].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[InwardsBin].ExternalReference AS [External Reference] FROM [dbo].[InwardsBin]  LEFT OUTER JOIN dbo.[InwardsReceipt] ON [dbo].[InwardsBin].[InwardsReceiptId] = dbo.[InwardsReceipt].[InwardsReceiptId] LEFT OUTER JOIN dbo.[ProductStatus] ON [dbo].[InwardsBin].[ProductStatusId] = dbo.[ProductStatus].[ProductStatusId]"
        sGroupBy = ""
      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select
    sWhereClause = CreateWhereFromArrayList(filterArgs)
    Return FetchList(filterArgs, selectStatement, sWhereClause, orderBySql, sGroupBy)
  End Function

  ''' <summary>
  ''' Returns a DataSet containing one or more DataTable objects containing the data being requested. DataSet (or each DataTable) can have Name/TableName set which may have significantmeaning within client code - depending upon the circumstances. 
  ''' </summary>
  Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As System.Data.DataSet
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.rsWindowsClient, ISystemArguments.ClientTypeIndex.rsWebClient
        Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
      Case Else
        Select Case fetchName
          Case Else
            Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select
    End Select

  End Function
  ''' <summary>
  ''' Optional function - for special purpose back-end code. 
  ''' </summary>
  Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.rsWindowsClient, ISystemArguments.ClientTypeIndex.rsWebClient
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
  ''' Same rule as the string overload, for the DataSet form.
  ''' </summary>
  Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.rsWindowsClient, ISystemArguments.ClientTypeIndex.rsWebClient
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
      Case Else
        Select Case fetchName
          Case Else
            errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
            Return False
        End Select
    End Select
  End Function

  ''' <summary>
  ''' Passes Nothing as the filter to the private overload.
  ''' </summary>
  Public Function ListAsInwardsBins() As List(Of InwardsBin)
    Return ListAsInwardsBins(Nothing)
  End Function

  ''' <summary>
  ''' Pass in a suitable filterArgs class in order to enable a filter to be applied to the method call. 
  ''' </summary>
  Private Function ListAsInwardsBins(ByVal filterArgs As IFilterArguments) As List(Of InwardsBin)
    Dim lst As New List(Of InwardsBin)
    Dim dat As DataTable
    Dim oInwardsBin As InwardsBin

    Dim selectStatement As String = FieldNames.OpenRecordSelect
    Dim sOrderBy As String = String.Empty 'If no ORDER BY is required then set to String.Empty

    Using dbCmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, selectStatement, sOrderBy)
      dat = ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
    End Using

    For Each r As DataRow In dat.Rows
      oInwardsBin = New InwardsBin(mSysArgs, mDbTransaction)
      oInwardsBin.OpenRecordByDataRow(r)
      lst.Add(oInwardsBin)
    Next
    Return lst
  End Function
  ''' <summary>
  ''' The ByXxx helpers share one pattern: DeletedDate &gt;= the given date plus one key condition,
  ''' on top of the constructor's default parameter. For example, value 12 with date d keeps receipt
  ''' 12's bins whose DeletedDate is on or after d.
  ''' </summary>
  Public Function InwardsBinsByInwardsReceiptId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of InwardsBin)
    Dim tmpFilterArgs As New FilterArguments
    tmpFilterArgs.DeletedDate(">=") = deletedDate
    tmpFilterArgs.InwardsReceiptId(Constants.EqualsOperator) = value
    Return InwardsBins(tmpFilterArgs)
  End Function
  ''' <summary>
  ''' DataTable form; for Windows and Web clients ListAsDataTable hands this filter to the provider.
  ''' </summary>
  Public Function ListAsDataTableByInwardsReceiptId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
    Dim tmpFilterArgs As New FilterArguments
    tmpFilterArgs.DeletedDate(">=") = deletedDate
    tmpFilterArgs.InwardsReceiptId(Constants.EqualsOperator) = value
    Return ListAsDataTable(tmpFilterArgs)
  End Function
  Public Function ListAsInwardsBinsByInwardsReceiptId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of InwardsBin)
    Dim tmpFilterArgs As New FilterArguments
    tmpFilterArgs.DeletedDate(">=") = deletedDate
    tmpFilterArgs.InwardsReceiptId(Constants.EqualsOperator) = value
    Return ListAsInwardsBins(tmpFilterArgs)
  End Function
  ''' <summary>
  ''' Combo form; FetchListForComboControl adds its Id &gt; -1 condition to this filter.
  ''' </summary>
  Public Function FetchListForComboControlByInwardsReceiptId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
    Dim tmpFilterArgs As New FilterArguments
    tmpFilterArgs.DeletedDate(">=") = deletedDate
    tmpFilterArgs.InwardsReceiptId(Constants.EqualsOperator) = value
    Return FetchListForComboControl(tmpFilterArgs)
  End Function
  Public Function InwardsBinsByProductStatusId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of InwardsBin)
    Dim tmpFilterArgs As New FilterArguments
    tmpFilterArgs.DeletedDate(">=") = deletedDate
    tmpFilterArgs.ProductStatusId(Constants.EqualsOperator) = value
    Return InwardsBins(tmpFilterArgs)
  End Function
  Public Function ListAsDataTableByProductStatusId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
    Dim tmpFilterArgs As New FilterArguments
    tmpFilterArgs.DeletedDate(">=") = deletedDate
    tmpFilterArgs.ProductStatusId(Constants.EqualsOperator) = value
    Return ListAsDataTable(tmpFilterArgs)
  End Function
  Public Function ListAsInwardsBinsByProductStatusId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of InwardsBin)
    Dim tmpFilterArgs As New FilterArguments
    tmpFilterArgs.DeletedDate(">=") = deletedDate
    tmpFilterArgs.ProductStatusId(Constants.EqualsOperator) = value
    Return ListAsInwardsBins(tmpFilterArgs)
  End Function
  Public Function FetchListForComboControlByProductStatusId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
    Dim tmpFilterArgs As New FilterArguments
    tmpFilterArgs.DeletedDate(">=") = deletedDate
    tmpFilterArgs.ProductStatusId(Constants.EqualsOperator) = value
    Return FetchListForComboControl(tmpFilterArgs)
  End Function
  ''' <summary>
  ''' Filters on DeletedDate alone.
  ''' </summary>
  Public Function InwardsBinsByDeletedDate(ByVal value As Date) As IQueryable(Of InwardsBin)
    Dim tmpFilterArgs As New FilterArguments
    tmpFilterArgs.DeletedDate(">=") = value
    Return InwardsBins(tmpFilterArgs)
  End Function
  Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As System.Data.DataTable
    Dim tmpFilterArgs As New FilterArguments
    tmpFilterArgs.DeletedDate(">=") = value
    Return ListAsDataTable(tmpFilterArgs)
  End Function
  Public Function ListAsInwardsBinsByDeletedDate(ByVal value As Date) As List(Of InwardsBin)
    Dim tmpFilterArgs As New FilterArguments
    tmpFilterArgs.DeletedDate(">=") = value
    Return ListAsInwardsBins(tmpFilterArgs)
  End Function
  Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As System.Data.DataTable
    Dim tmpFilterArgs As New FilterArguments
    tmpFilterArgs.DeletedDate(">=") = value
    Return FetchListForComboControl(tmpFilterArgs)
  End Function
  ''' <summary>
  ''' Counts rows instead of listing them, with the same two conditions.
  ''' </summary>
  Public Function RecordCountByInwardsReceiptId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
    Dim tmpFilterArgs As New FilterArguments
    tmpFilterArgs.DeletedDate(">=") = deletedDate
    tmpFilterArgs.InwardsReceiptId(Constants.EqualsOperator) = value
    Return RecordCount(tmpFilterArgs)
  End Function
  Public Function RecordCountByProductStatusId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
    Dim tmpFilterArgs As New FilterArguments
    tmpFilterArgs.DeletedDate(">=") = deletedDate
    tmpFilterArgs.ProductStatusId(Constants.EqualsOperator) = value
    Return RecordCount(tmpFilterArgs)
  End Function
  Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
    Dim tmpFilterArgs As New FilterArguments
    tmpFilterArgs.DeletedDate(">=") = value
    Return RecordCount(tmpFilterArgs)
  End Function

#End Region

#Region " Constructors "

  Public Sub New()
    MyBase.New()
  End Sub

  Public Sub New(ByVal sysArgs As ISystemArguments)
    MyBase.New(sysArgs)
  End Sub
  Public Sub New(ByVal transaction As Common.DbTransaction)
    MyBase.New(transaction)
  End Sub
  Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As Common.DbTransaction)
    MyBase.New(sysArgs, transaction)
  End Sub

  ''' <summary>
  ''' Runs the base setup, then sets the class name used in messages and flags that this table
  ''' soft-deletes through DeletedDate.
  ''' </summary>
  Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
    MyBase.NewCommon(sysArgs, transaction)
    ClassNameAsWords = ClassNameToText
    UsesDeletedDate = True
  End Sub
  Public Overrides Function GetOpenRecordSelect() As String
    Return FieldNames.OpenRecordSelect
  End Function


#End Region

#Region " RecordData / NewData() Methods "

  ''' <summary>
  ''' Setting copies a dictionary into the row, creating one through NewData when none exists, and
  ''' then derives the object state from it. OldId takes the id, mbIsNew is True only when
  ''' InwardsBinId is 0, and RecordIsDeleted follows DeletedDate. For example, a dictionary with
  ''' InwardsBinId 15 makes the next save an UPDATE of row 15.
  ''' </summary>
  Public Overrides Property RecordData() As Dictionary(Of Object, Object)
    Get
      Return DataRowToRecordData(mDataRow)
    End Get
    Set(ByVal value As Dictionary(Of Object, Object))
      If mDataRow Is Nothing Then
        Me.NewData()
      End If
      RecordDataToDataRow(value, mDataRow)
      Me.OldId = Me.ID
      mbIsNew = (CInt(mDataRow("InwardsBinId")) = 0)
      RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
    End Set
  End Property

#End Region


  ''' <summary>
  ''' Defines mDataRow's eight columns and their new-row defaults: key 0, InwardsReceiptId -1,
  ''' BinNumber 0, ProductStatusId 0, DeletedDate EmptyDateValue and ExternalReference empty.
  ''' CreatedDateTime has no default and stays DBNull until AddNew sets it or data is loaded.
  ''' </summary>
  Protected Overrides Sub mDataTableInit()
    mDataTable = New DataTable
    With mDataTable
      Dim oDataColumn As DataColumn
      oDataColumn = New DataColumn(FieldNames.InwardsBinId, GetType(Integer)) : oDataColumn.DefaultValue = 0 : .Columns.Add(oDataColumn)
      oDataColumn = New DataColumn(FieldNames.InwardsReceiptId, GetType(Integer)) : oDataColumn.DefaultValue = -1 : .Columns.Add(oDataColumn)
      oDataColumn = New DataColumn(FieldNames.BinNumber, GetType(Integer)) : oDataColumn.DefaultValue = 0 : .Columns.Add(oDataColumn)
      oDataColumn = New DataColumn(FieldNames.ProductStatusId, GetType(Integer)) : oDataColumn.DefaultValue = 0 : .Columns.Add(oDataColumn)
      oDataColumn = New DataColumn(FieldNames.DeletedDate, GetType(Date)) : oDataColumn.DefaultValue = Constants.EmptyDateValue : .Columns.Add(oDataColumn)
      oDataColumn = New DataColumn(FieldNames.CreatedDateTime, GetType(Date)) : .Columns.Add(oDataColumn)
      oDataColumn = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte())) : oDataColumn.DefaultValue = Nothing : .Columns.Add(oDataColumn)
      oDataColumn = New DataColumn(FieldNames.ExternalReference, GetType(String)) : oDataColumn.DefaultValue = "" : .Columns.Add(oDataColumn)
    End With
  End Sub

  Public Function CreateInwardsBinCardDatasource(ByVal nBinId As Integer,
                                                 ByRef errmsg As String) As DataTable
    Dim sql As String = "SELECT SupplierModuleCode, ProductDescription, Quantity, BinNumber, HarvestDate, SupplierDescription FROM vw_InwardsBinCardReport WHERE InwardsBinId = @BinId"
    Try
      Dim filterParamList As New List(Of IFilterParameter)
      filterParamList.Add(New FilterParameter("BinId", DbType.Int32, nBinId))
      Using dbcmd As DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, filterParamList, sql, "", "")
        Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbcmd)
      End Using
    Catch ex As Exception
      errmsg = ex.Message
      Return Nothing
    End Try

  End Function

  ''' <summary>
  ''' Selects from vw_CustomBinList with a WHERE built from the caller's parameters.
  ''' ProductDescription comes back as code and description joined by " - ", and GridStatus is the
  ''' constant 2 on every row. Errors go to mSysArgs.ShowErr, and Nothing is returned.
  ''' </summary>
  Public Function GetCustomBinListDatasource(ByVal filterparams As List(Of IFilterParameter)) As DataTable
    Dim sql As String = "SELECT " &
    "     BinNumber, PackrunId, Quantity, HarvestDate, TippedDate, ProductStatusId, PlantingId, ProductId, InwardsBinId, InwardsBinLineId, Receipt, Module, Supplier, " &
    "ProductCode + ' - ' + ProductDescription as ProductDescription, Image, Packrun, ProductStatusDescription, InwardsReceiptId, SupplierId, SupplierModuleId, 2 as " &
    " GridStatus, ExternalReference " &
    " FROM         vw_CustomBinList"
    Dim whereClause As String = Data.CreateWhereFromArrayList(filterparams)
    Try
      Using dbcmd As DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, filterparams, sql, whereClause, "")
        Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbcmd)
      End Using
    Catch ex As Exception
      mSysArgs.ShowErr(Me, ex)
      Return Nothing
    End Try

  End Function
  ''' <summary>
  ''' The inner joins mean only bins with a line in the given pack run and a matching product
  ''' appear, with one row per line. The DeletedDate &gt;= condition applies to InwardsBin, and
  ''' results are ordered by BinNumber.
  ''' </summary>
  Public Function ListAsDataTableByPackrunID(ByVal packRunId As Integer, ByVal deletedDate As Date) As DataTable
    Dim selectStatement As String = "SELECT Packrun.PackrunId, InwardsBin.InwardsBinId, InwardsBin.BinNumber, Product.ProductDescription, InwardsBinLine.HarvestDate,InwardsBinLine.Quantity, InwardsBinLine.InwardsBinLineId, Product.ProduceId, Product.VarietyId FROM InwardsBin INNER JOIN InwardsBinLine ON InwardsBin.InwardsBinId = InwardsBinLine.InwardsBinId INNER JOIN Packrun ON InwardsBinLine.PackrunId = Packrun.PackrunId INNER JOIN Product ON InwardsBinLine.ProductId = Product.ProductId"
    Dim filterParams As New List(Of IFilterParameter)
    filterParams.Add(New FilterParameter("Packrun", "PackrunId", DbType.Int32, packRunId))
    filterParams.Add(New FilterParameter("InwardsBin", "DeletedDate", DbType.DateTime, deletedDate, ">="))
    Dim whereClause As String = CreateWhereFromArrayList(filterParams)
    Dim sOrderBy As String = LIST_SQL_ORDER_BY

    Using dbCmd As DbCommand = CreateCommand(mSysArgs, mDbTransaction, filterParams, selectStatement, whereClause, sOrderBy)

      Return ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)

    End Using
  End Function
End Class
