Option Explicit On
Option Infer Off

Imports System.Data.SqlClient
Imports System.Text
Imports Torvovia.Core
Imports Torvovia.Interfaces

<Global.System.Runtime.Serialization.DataContractAttribute()> Public Class PaymentStatus : Inherits BaseBusinessClass

#Region " Generated Code v1.0"

  ''' <summary>
  ''' This constant also names the description column, its filter key and its SQL parameter, so
  ''' changing it renames all of them.
  ''' </summary>
  Public Const DISPLAY_FIELDNAME As String = "PaymentStatusDescription"
  Public Const ClassNameToText As String = "Payment Status"
  Public Const TABLE_NAME As String = "[dbo].[PaymentStatus]"

  Public SkipDbUniquesness As Boolean

  ''' <summary>
  ''' Added to the validation results when the row version check fails before a save.
  ''' </summary>
  Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
  ''' <summary>
  ''' The list aliases contain spaces; grids bound to ListAsDataTable see these names, not the
  ''' field names.
  ''' </summary>
  Private Const LIST_SQL As String = "SELECT PaymentStatusId, PaymentStatusCode As [Payment Status Code], PaymentStatusDescription As [Payment Status Description] FROM [dbo].[PaymentStatus]"
  ''' <summary>
  ''' Starts with a space so it can follow the statement text.
  ''' </summary>
  Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PaymentStatusDescription"

#Region " FilterArguments Class "
  ''' <summary>
  ''' This class is used when any of the FetchList methods on the parent
  ''' class are called, and allows numerous FILTERS to be passed to 
  ''' method WHERE clause. Just use the filter parameters as required. When
  ''' the FetchList methods are called it compiles all the parameters
  ''' into an SQL WHERE statement and extracts all data that meets the
  ''' filter criteria.
  ''' </summary>
  Public Class FilterArguments : Inherits Torvovia.Core.BaseFilterArguments

    ' By default used to compile the SCOPE by name of the SQL field as defined in the 
    ' database. If the property has a RADPROPERTYKEY attribute then this will be
    ' used to first locate the SQL server field name. In some instances the SQL 
    ' database field did not match the column name displayed in the user interface
    ' and it was decided to keep and not change the database fieldname in order to
    ' minimize risk of impacting exisiting production code.

    Property Id(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, "PaymentStatusId", 0)
      End Get
      Set(ByVal Value As Integer)
        SetFilter(TABLE_NAME, "PaymentStatusId", System.Data.DbType.Int32, Value, arithOperator)
      End Set
    End Property

    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "PaymentStatusCode")>
    Property PaymentStatusCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, "PaymentStatusCode", "")
      End Get
      Set(ByVal Value As String)
        SetFilter(TABLE_NAME, "PaymentStatusCode", System.Data.DbType.AnsiString, Value, arithOperator)
      End Set
    End Property

    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, PaymentStatus.DISPLAY_FIELDNAME)>
    Property PaymentStatusDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, PaymentStatus.DISPLAY_FIELDNAME, "")
      End Get
      Set(ByVal Value As String)
        SetFilter(TABLE_NAME, PaymentStatus.DISPLAY_FIELDNAME, System.Data.DbType.AnsiString, Value, arithOperator)
      End Set
    End Property

    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "DeletedDate")>
    Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
      Get
        Return GetFilterValue(Of DateTime)(TABLE_NAME, "DeletedDate", DateTime.MinValue)
      End Get
      Set(ByVal Value As DateTime)
        SetFilter(TABLE_NAME, "DeletedDate", System.Data.DbType.DateTime, Value, arithOperator)
      End Set
    End Property
    Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
      SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
    End Sub

    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "CreatedDateTime")>
    Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
      Get
        Return GetFilterValue(Of DateTime)(TABLE_NAME, "CreatedDateTime", DateTime.MinValue)
      End Get
      Set(ByVal Value As DateTime)
        SetFilter(TABLE_NAME, "CreatedDateTime", System.Data.DbType.DateTime, Value, arithOperator)
      End Set
    End Property
    Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
      SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
    End Sub

    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")>
    Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
      Get
        Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
      End Get
      Set(ByVal Value As Byte())
        SetFilter(TABLE_NAME, "ConcurTimeStamp", System.Data.DbType.Binary, Value, arithOperator)
      End Set
    End Property

    Public Sub New()

      ' Every new FilterArguments carries a DeletedDate filter from this call. Lookups by key or
      ' code call ClearFilterParameters before setting their own conditions.
      MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")

    End Sub

  End Class

#End Region

#Region " FieldNames Class "

  ''' <summary>
  ''' This Class creates constant field name values used 
  ''' when accessing data record fields. This helps overcome
  ''' any future SQL database schema field name changes which
  ''' may need to be made.
  ''' </summary>
  Public Class FieldNames

    ' Field Names that exist on the SQL database table 
    ' used in the Open Record Select Statement.
    Public Const Id = "PaymentStatusId"
    Public Const PaymentStatusId = "PaymentStatusId"
    Public Const PaymentStatusCode = "PaymentStatusCode"

    Public Const PaymentStatusDescription = "PaymentStatusDescription"
    Public Const DeletedDate = "DeletedDate"
    Public Const CreatedDateTime = "CreatedDateTime"
    Public Const ConcurTimeStamp = "ConcurTimeStamp"

    ''' <summary>
    ''' Column names here must match ToArray and mDataTableInit. GetOpenRecordSelect repeats this
    ''' same text, so change both together.
    ''' </summary>
    Public Const OpenRecordSelect As String = "SELECT  PaymentStatusId, PaymentStatusCode, PaymentStatusDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PaymentStatus]"

    Public Shared Function ToArray() As String()
      ' The first entry is a literal equal to PaymentStatusId. These names feed InitDataRow and
      ' GetFieldNames, so a new column is added here too.
      Return {"PaymentStatusId",
              PaymentStatus.FieldNames.PaymentStatusCode,
              PaymentStatus.FieldNames.PaymentStatusDescription,
              PaymentStatus.FieldNames.DeletedDate,
              PaymentStatus.FieldNames.CreatedDateTime,
              PaymentStatus.FieldNames.ConcurTimeStamp}
    End Function
  End Class

#End Region

#Region " Public Shared Functions "

  ''' <summary>
  ''' Returns the SQL field name for the given property. 
  ''' Note this code may be called many times when using FilterExpressions
  ''' </summary>
  Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String

    Dim fieldName As String
    Select Case m.Name
      ' The key is matched by the member name "ID", the name of the ID property override.
      Case "ID" : fieldName = "PaymentStatusId"
      Case "PaymentStatusCode" : fieldName = "PaymentStatusCode"
      Case PaymentStatus.DISPLAY_FIELDNAME : fieldName = PaymentStatus.DISPLAY_FIELDNAME
      Case "DeletedDate" : fieldName = "DeletedDate"

      Case "CreatedDateTime" : fieldName = "CreatedDateTime"
      Case "ConcurTimeStamp" : fieldName = "ConcurTimeStamp"

      Case Else
        ' A member without a case throws NotSupportedException, so a new property used in filter
        ' expressions needs a case here.
        Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
    End Select
    Return fieldName
  End Function

#End Region

#Region " Base Overrides "

#Region " Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments"
  ''' <summary>
  ''' Creates a new set of filter arguments for this class.
  ''' </summary>
  Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
    Return New PaymentStatus.FilterArguments
  End Function
#End Region

#Region " Public Overrides Property GenericUIEnabled"
  ''' <summary>
  '''  This property is available for some Business Classes only
  '''  Set the GenericUIEnabled = True to turn on and set the 
  '''  permitted actions/features for the actions.
  ''' </summary>
  Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
    Get
      Return False
    End Get
  End Property
#End Region

#Region " Public Overrides Function ToString() As String"
  ''' <summary>
  ''' Returns the current record as a text string. Any class properties which are
  ''' numeric or which fetch from a look-up table usually return an ID reference
  ''' This can be meaningless when being used in a textual or ListBox  environment. 
  ''' This function should return a concise list of fields. 
  ''' </summary>
  Public Overrides Function ToString() As String
    ' Returns only the code, so a list bound without a display member shows codes.
    Return Me.UniqueDescription
  End Function
#End Region

#Region " Public Overrides ReadOnly Property UniqueDescription() As String"
  ''' <summary>
  ''' Each object must implement a Unique Description and it must 
  ''' contain a meaningful text string describing the object.
  ''' </summary>
  Public Overrides ReadOnly Property UniqueDescription() As String
    Get

      Dim sb As New StringBuilder
      If sb.Length > 0 Then sb.Append(", ")
      ' The unique description is the code alone, while DisplayMember is the description.
      sb.Append(PaymentStatusCode)
      Return sb.ToString

    End Get
  End Property
#End Region

#Region " Public Overrides ReadOnly Property FindMember() As String"
  ''' <summary>
  ''' Name of Member property to search for when a FIND is performed  
  ''' </summary>
  Public Overrides ReadOnly Property FindMember() As String
    Get
      ' Find searches by code, not by description.
      Return "PaymentStatusCode"
    End Get
  End Property
#End Region

#Region " Public Overrides ReadonlyProperty PrimaryKeyFieldName() As String"

  ''' <summary>   
  ''' The SQL table record Key Id field name e.g. "PaymentStatusId"
  ''' </summary>
  Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
    Get
      Return "PaymentStatusId"
    End Get
  End Property
#End Region

#Region " Public Overrides ReadOnly Property ValueMember() As String"

  ''' <summary>
  ''' The specific SQL ID value Field name.
  ''' </summary>
  Public Overrides ReadOnly Property ValueMember() As String
    Get
      Return "PaymentStatusId"
    End Get
  End Property
#End Region

#Region " Public Overrides ReadOnly Property DisplayMember() As String"

  ''' <summary>
  ''' The specific SQL DISPLAY value that maps to 
  ''' a textual value in the DataTable. 
  ''' </summary>
  Public Overrides ReadOnly Property DisplayMember() As String
    Get
      Return PaymentStatus.DISPLAY_FIELDNAME
    End Get
  End Property
#End Region

#Region " Public Overrides ReadonlyProperty TableName() As String"

  ''' <summary>
  ''' The SQL Table Name where the data is to be stored / retrieved from 
  ''' </summary>
  Public Overrides ReadOnly Property TableName() As String
    Get
      Return PaymentStatus.TABLE_NAME
    End Get
  End Property
#End Region

#Region " Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean"
  ''' <summary>
  '''  This property is used in the save and delete methods. When the caller 
  '''  explictly specifies the primary key WHERE _Id =  value, on the 
  '''  SaveRecordUpdateSQLGet() function, some business rules must still
  '''  stipulate the WHERE Id = which must be added by this code - unless 
  '''  automatically done when the caller specified the ID. Using this 
  '''  property to determine if the WHERE must be added or not.
  ''' </summary>
  Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
    Get
      Return MyBase.ObjectHasBeenUpdated
    End Get
  End Property
#End Region

#Region " Common SQL Database Field Properties  "

#Region " Public Overrides Property ID() As Object"
  ''' <summary>
  ''' The current record primary key Id.
  ''' </summary>
  Public Overrides Property ID() As Object
    Get
      ' An unsaved or blank key reads as 0, which OpenRecord and DeleteRecord treat as no Id
      ' given.
      If IsDBNull(mDataRow.Item("PaymentStatusId")) Then
        Return 0
      Else
        Return mDataRow.Item("PaymentStatusId")
      End If
    End Get
    Set(ByVal Value As Object)
      ' Nothing and DBNull are both stored as DBNull, which the getter then reports as 0.
      If Value Is Nothing OrElse IsDBNull(Value) Then
        mDataRow.Item("PaymentStatusId") = DBNull.Value
      Else
        mDataRow.Item("PaymentStatusId") = Value
      End If
    End Set
  End Property
#End Region

#Region " Public Property PaymentStatusCode As String"
  ''' <summary>
  ''' The SQL field PaymentStatusCode type varchar is used to store PaymentStatusCode.
  ''' PaymentStatusCode character length  = 50
  ''' </summary>
  <RadPropertyKey(PaymentStatus.TABLE_NAME, "PaymentStatusCode"),
 Global.System.ComponentModel.DataAnnotations.StringLengthAttribute(50),
 Global.System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Code is required"),
 Global.System.ComponentModel.DisplayName("Code")>
Public Property PaymentStatusCode() As String
    Get
      ' The column default is an empty string, so a new row reads as "" rather than DBNull.
      Return mDataRow.Item("PaymentStatusCode")
    End Get
    Set(ByVal value As String)
      ' VB Trim turns Nothing into an empty string, so this column never receives Nothing from
      ' here. Surrounding spaces are dropped, so " CODE1 " is stored as "CODE1".
      mDataRow.Item("PaymentStatusCode") = Trim(value)
    End Set
  End Property
#End Region

#Region " Public Property PaymentStatusDescription As String"
  ''' <summary>
  ''' The SQL field PaymentStatusDescription type varchar is used to store PaymentStatusDescription.
  ''' PaymentStatusDescription character length  = 100
  ''' </summary>
  <RadPropertyKey(PaymentStatus.TABLE_NAME, PaymentStatus.DISPLAY_FIELDNAME),
 Global.System.ComponentModel.DataAnnotations.StringLengthAttribute(100),
 Global.System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Description is required"),
 Global.System.ComponentModel.DisplayName("Description")>
  Public Property PaymentStatusDescription() As String
    Get
      Return mDataRow.Item(PaymentStatus.DISPLAY_FIELDNAME)
    End Get
    Set(ByVal value As String)
      ' Trimmed the same way as the code, so a description of only spaces fails the required
      ' check.
      mDataRow.Item(PaymentStatus.DISPLAY_FIELDNAME) = Trim(value)
    End Set
  End Property
#End Region

#Region " Public Property DeletedDate As Date"
  ''' <summary>
  ''' The SQL field DeletedDate type datetime is used to store DeletedDate.
  ''' </summary>
  <RadPropertyKey(PaymentStatus.TABLE_NAME, "DeletedDate"),
 Global.System.ComponentModel.DataAnnotations.DisplayFormatAttribute(DataFormatString:="{0:dd/MM/yy}"),
 Global.System.ComponentModel.DisplayName("Deleted Date")>
Public Property DeletedDate() As Date
    Get
      ' The value is cast from the row with no DBNull test; the column default of EmptyDateValue
      ' keeps new rows readable.
      Return mDataRow.Item("DeletedDate")
    End Get
    Set(ByVal value As Date)
      ' #12:00:00 AM# equals the default Date value, so assigning Nothing or an unset Date
      ' stores EmptyDateValue instead.
      If value = #12:00:00 AM# Then value = Torvovia.Interfaces.Constants.EmptyDateValue
      ' RecordIsDeleted is kept in step with DeletedDate on every assignment; only
      ' EmptyDateValue counts as not deleted.
      Me.RecordIsDeleted = (value <> Torvovia.Interfaces.Constants.EmptyDateValue)
      mDataRow.Item("DeletedDate") = value
    End Set
  End Property
#End Region

#Region " Public Property CreatedDateTime As Date"
  ''' <summary>
  ''' The SQL field CreatedDateTime type datetime is used to store CreatedDateTime.
  ''' </summary>
  <RadPropertyKey(PaymentStatus.TABLE_NAME, "CreatedDateTime"),
 Global.System.ComponentModel.DataAnnotations.DisplayFormatAttribute(DataFormatString:="{0:dd/MM/yy}"),
 Global.System.ComponentModel.DisplayName("Created Date Time")>
  Public ReadOnly Property CreatedDateTime() As Date
    Get
      ' A DBNull creation time reads as the default Date. The column has no default, so only
      ' AddNew fills it for new rows.
      If IsDBNull(mDataRow.Item("CreatedDateTime")) Then
        Return Nothing
      Else
        Return mDataRow.Item("CreatedDateTime")
      End If
    End Get
  End Property
#End Region

#Region " Public Overrides Property ConcurTimeStamp() As Byte()   'varbinary type field"
  ''' <summary>
  ''' The SQL field ConcurTimeStamp type timestamp is used to store ConcurTimeStamp.
  ''' Warning: This field is used to detect whether a concurrency update clash has occured and
  ''' is *NOT RELIABLE* if used outside of the save record method when the SaveRecord shared
  ''' method is being used to do the update.
  ''' </summary>
  <RadPropertyKey(PaymentStatus.TABLE_NAME, "ConcurTimeStamp"),
 Global.System.ComponentModel.DataAnnotations.UIHint("HiddenInput"),
 Global.System.ComponentModel.DisplayName("Concur Time Stamp")>
Public Overrides Property ConcurTimeStamp() As Byte()
    Get
      ' A new row has no row version until an insert returns one, so this returns Nothing until
      ' then.
      If IsDBNull(mDataRow.Item("ConcurTimeStamp")) Then
        Return Nothing    'varbinary type field
      Else
        Return mDataRow.Item("ConcurTimeStamp") 'varbinary type field
      End If
    End Get
    Set(ByVal value As Byte())
      mDataRow.Item("ConcurTimeStamp") = value 'varbinary type field
    End Set
  End Property
#End Region

#End Region ' Common SQL Database Field Properties


#Region " Public Overrides Sub AddNew()"
  ''' <summary>
  ''' Used to start a new record. Creates a blank DataRow with default values  
  ''' from the DataTable and assigns it to mDataRow. A new record is
  ''' not actually created in the SQL database until the Save() method is called.
  ''' </summary>
  Public Overrides Sub AddNew()

    ' Set new record flag to True. This will ensure a new record is created
    ' in the SQL database when the Save() method is later called.
    mbIsNew = True

    ' Primary key
    OldId = 0

    ' Undelete the record
    RecordIsDeleted = False

    ' Create a new blank data row from the mDataTable schema
    mDataRow = CreateDataRow()

    ' By using a new blank datarow the DEFAULT values from the DataTable will be assigned
    ' below are a few examples of other common properties to default e.g. DeletedDate for soft delete.
    mDataRow.Item("CreatedDateTime") = Now                         ' System additional column
    ' DeletedDate starts as EmptyDateValue so the new record counts as active, matching
    ' RecordIsDeleted set above. The row is replaced as a whole, so values set before AddNew are
    ' lost.
    mDataRow.Item("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue   ' System additional column

  End Sub

#End Region

#Region " Public Overloads Function Clone() As Integer"
  ''' <summary>
  ''' Prepares the current record to be saved as a new record. 
  ''' </summary>
  ''' <remarks>It is an abstract function - modify for each business object</remarks>
  Public Overrides Sub Clone()

    ' Set new record flag to True. This will ensure a new record is created
    ' in the SQL database when the Save() method is later called.
    mbIsNew = True

    ' Primary Key
    OldId = 0
    ' Every other column is kept, including the code, DeletedDate and the old row version. With
    ' ID 0 and mbIsNew True, the next save inserts. Because the code is kept, the duplicate-code
    ' check rejects the clone until the code changes.
    mDataRow.Item("PaymentStatusId") = 0

  End Sub
#End Region

#Region " Public Overrides Function RecordExists() As Boolean"
  ''' <summary>
  ''' Determines whether the record exists in SQL database table. 
  ''' </summary>
  Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
    Return MyBase.RecordExists(filterArgs)
  End Function
#End Region

#Region " Public Overrides Function RecordExists(ByVal value As Object) As Boolean"
  ''' <summary>
  ''' Determines whether the record exists in SQL database table. 
  ''' </summary>
  Public Overrides Function RecordExists(ByVal value As Object) As Boolean

    ' this should never be, but just in case
    If IsDBNull(value) Then Return False

    ' DBNull has already returned False above, so only a real value reaches the filter.
    Dim filterArgs As FilterArguments = New FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .ID("=") = value
    End With
    Return Me.RecordExists(filterArgs)

  End Function

#End Region

#Region " Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)"
  ''' <summary>
  ''' initializes the mDataRow with values from an external DataRow.
  ''' </summary>
  Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)

    'create a blank datarow
    Dim blankRow As System.Data.DataRow = New PaymentStatus(mSysArgs, mDbTransaction).mDataTable.NewRow

    'initialize
    InitDataRow(dataRow, blankRow, PaymentStatus.FieldNames.ToArray)

  End Sub
#End Region

  ''' <summary>
  ''' Looks up the ID for a given CODE in the database
  ''' </summary>
  Public Overloads Function GetIdByCode(ByVal value As String) As Integer

    Return MyBase.GetIdByCode(Of Integer)(value)

  End Function

  Public Overloads Function GetIdByCode(ByVal value As Integer) As Integer

    Return MyBase.GetIdByCode(Of Integer)(value)

  End Function

#Region " Public Overrides Function GetFieldNames() As String()"
  ''' <summary>
  ''' Used by DataTable methods to help initialize blank datatable rows.
  ''' </summary>
  ''' <remarks></remarks>
  Public Overrides Function GetFieldNames() As String()
    Return PaymentStatus.FieldNames.ToArray
  End Function
#End Region

#Region " Public Overrides Function OpenRecord( value) As IMethodResult"
  ''' <summary>
  ''' Opens the record being called. </summary>
  ''' <param name="value"> Primary Key Id to open </param>
  ''' <returns></returns>
  Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult

    ' Simply returns an error if the current value passed is zero. 
    If CInt(value) = 0 Then _
        Return New MethodResult(IMethodResult.MethodResultStatus.Warning, "Unable to open record where Id has not been specified.")

    ' Create the filter arguments to find the primary key
    Dim filterArgs As FilterArguments = New FilterArguments
    ' A value CInt cannot convert, such as a non-numeric string, throws above before the filter
    ' is built. Nothing converts to 0 and gets the warning.
    With filterArgs
      .ClearFilterParameters()
      .ID("=") = value
    End With

    ' More than one match returns a Warning rather than opening a record.
    Return Me.OpenRecordByFilterArguments(filterArgs)

  End Function

#End Region

#Region " Public Overrides Function OpenRecordByFilterArguments(byval FilterArgs as FilterArguments) As MethodResult"
  ''' <summary>
  ''' Opens a record using Filter Arguments
  ''' Returns Warning If more than one record matches filter. Use FetchList methods instead
  ''' </summary>
  Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
    Return MyBase.OpenRecordByFilterArguments(filterArgs)
  End Function
#End Region

#Region " Public Function OpenRecordByCode(Byval Code As String) As IMethodresult"
  ''' <summary>
  ''' Opens the payment status based on its code - if not found return a warning
  ''' </summary>
  ''' <param name="paymentStatusCode">The Code to open</param>
  Public Function OpenRecordByPaymentStatusCode(ByVal paymentStatusCode As String) As IMethodResult

    Dim filterArgs As FilterArguments = New FilterArguments
    With filterArgs
      .ClearFilterParameters()
      ' The code is compared as given. The setter trims stored codes, but this lookup does not
      ' trim its argument.
      .PaymentStatusCode("=") = paymentStatusCode
    End With

    Return OpenRecordByFilterArguments(filterArgs)


  End Function
#End Region

#Region " Public Function RecordExistsForCode(Byval Code As String) As Boolean"
  ''' <summary>
  ''' Returns true if a record exists for this Code
  ''' </summary>
  ''' <param name="paymentStatusCode">The Code to open the record by</param>
  Public Function RecordExistsForPaymentStatusCode(ByVal paymentStatusCode As String) As Boolean

    Dim filterArgs As FilterArguments = New FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .PaymentStatusCode("=") = paymentStatusCode
    End With

    Return Me.RecordExists(filterArgs)

  End Function
#End Region

#Region " Public Overrides Function UpdateRecord() As IMethodResult"
  ''' <summary>
  ''' You would override this for each business object. If more complex rules 
  ''' are reqired to determine if the save was successful or not.
  ''' 1. Audited new or edited record successfully
  ''' 2. Record hasn't changed since last save/open
  ''' </summary>
  ''' <remarks></remarks>
  Public Overrides Function SaveRecord() As IMethodResult
    Return MyBase.SaveRecord()
  End Function
#End Region

#Region " Public Overrides Function UpdateRecord() As IMethodResult"
  ''' <summary>
  ''' By default overriding the parent method allowing objects which have checklists to
  ''' control whether to broadcast or not when saving Check List data. CheckListObjects
  ''' typically do not broadcast their saves as they usually have their own parent class 
  ''' broadcast sent.
  ''' </summary>
  ''' <remarks></remarks>
  Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

    Dim rtn As IMethodResult
    Dim mrResult As IMethodResult = New MethodResult
    Dim mAction As IObjectEvents.zalbeRexAction

    ' The action is fixed before saving, so a new record is audited and broadcast as Add even
    ' though mbIsNew is cleared after the insert.
    If Me.mbIsNew Then
      mAction = IObjectEvents.zalbeRexAction.Add
    Else
      mAction = IObjectEvents.zalbeRexAction.Edit
    End If

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.DirectClientType, ISystemArguments.ClientTypeIndex.DirectClientApplication
        ' Route the call through the defined data access layer and server
        ' This could be a client/server environment
        Dim mrSave As IMethodResult = New MethodResult  ' Do Not pass the MRR in as a parameter 
        ' On this path local validation, auditing and AcceptChanges are not run by this class.
        ' The outcome and any error text come back from DalvaVanProvider.
        If mSysArgs.DalvaVanProvider.SaveRecordData(Me, mrSave.ErrorMessage) Then
          If broadCastEvents Then Me.Broadcast(mAction, Me.ID)
          mrSave.Result = IMethodResult.MethodResultStatus.Successful
        Else
          mrSave.Result = IMethodResult.MethodResultStatus.Failed
        End If
        rtn = mrSave   ' this contains the resultant save action and new primary Key

      Case Else
        ' this is just a normal direct if running locally
        Me.ReOpenRequired = False

        ' Check business object has correct values
        Dim mrr As List(Of IValidateRecordResult) = Me.ValidateRecord()
        Me.ValidateRecordUsingDatabase(mrr)
        ' Validation errors are checked before the no-change test, so a record that fails
        ' validation is reported even when nothing was edited.
        If mrr.Count > 0 Then
          rtn = New MethodResult(mrr)
        ElseIf Not Me.HasChanges Then
          ' An unchanged record returns success with no database round trip, so no audit or
          ' broadcast happens.
          rtn = New MethodResult(IMethodResult.MethodResultStatus.Successful)  '  Nothing to save - data has not changed since open so nothing to save. 
        Else
          Try
            Dim dbCmd As Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
            If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCmd) = 0 Then  ' this will cause a concurrency error if the RecordVersion doesn't match...
              Me.ReOpenRequired = True   ' this currently is only done in the form_BeforeUpdate event so the user 
              ' ReOpenRequired stays True so the caller knows the row must be reopened before
              ' another save. Returning here skips the audit, AcceptChanges and the broadcast.
              rtn = New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
              Return rtn
            End If
            ' Only an insert takes its key from ReturnId; an update keeps the key it already
            ' has.
            If mbIsNew Then mDataRow.Item("PaymentStatusId") = CInt(mDb.GetParameterValue(dbCmd, "ReturnId"))

            ' The test is on a string literal, so it always holds and the row always takes the
            ' version returned by the batch.
            If Len("ConcurTimeStamp") > 0 Then mDataRow.Item("ConcurTimeStamp") = mDb.GetParameterValue(dbCmd, "ConcurTimeStamp")

            SaveRecordAudit(mAction)
            ' AcceptChanges runs after the key and version are written into the row. HasChanges
            ' therefore reads False afterwards, and an immediate second save returns success
            ' without touching the database.
            mDataRow.AcceptChanges()          ' update changes to the DataRow
            If broadCastEvents Then
              Broadcast(mAction, Me.ID) ' coding by convention insists on using ID and not id !
            End If
            ' OldId must follow the saved ID because the next update uses it as WhereId. For a
            ' new record it moves from 0 to the generated key.
            Me.OldId = Me.ID                 'This is the new OldId now as the save was successful
            mbIsNew = False
            mrResult.Result = IMethodResult.MethodResultStatus.Successful
          Catch ex As Exception
            ' Any exception from these steps becomes a failed result instead of propagating, and
            ' ReOpenRequired stays False.
            mrResult = New MethodResult("Error Saving Payment Status", ex)
          End Try
          rtn = mrResult
        End If
    End Select
    Return rtn

  End Function

  ''' <summary>
  ''' Parent overridden function called by save checklist Data. May need to be edited
  ''' if the checklist record needs to be saved to meet fk constraints
  ''' </summary>
  ''' <remarks>
  ''' Checklists are often hidden from view of the user, and this function controls
  ''' how and when to add or delete checklist records in the database. Typically the
  ''' check list data has it's own parent function, and does not need to be invoked
  ''' all the generic objects within the application.
  ''' </remarks>
  Public Overrides Function SaveCheckedListData(ByVal datObject As Torvovia.Interfaces.IDataObject,
                                     ByVal parentObjectTypeName As String, ByVal parentId As Object,
                                     ByVal checkedValues() As Object, ByVal unCheckedValues() As Object,
                                     ByVal optionalArgument As Object) As IMethodResult

    Dim mrResult As IMethodResult = New MethodResult
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.DirectClientType, ISystemArguments.ClientTypeIndex.DirectClientApplication
        ' if save is done on the server, and being executed by a client - then save it
        If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, mrResult.ErrorMessage) Then
          ' On this path the provider does the work and fills the error text.
          mrResult.Result = IMethodResult.MethodResultStatus.Successful
        Else
          mrResult.Result = IMethodResult.MethodResultStatus.Failed
        End If
        Return mrResult

      Case Else
        ' parentId must convert to Integer, or this throws before any row is touched.
        Dim pId As Integer = CInt(parentId)

        ' if class has checked values check these exist and if not, add
        Dim filterArgs As New FilterArguments
        With filterArgs
          For i As Integer = 0 To checkedValues.Length - 1
            Dim checkedId As Integer = CInt(checkedValues(i))
            .ClearFilterParameters()
            .ID("=") = checkedId
            If Not RecordExists(filterArgs) Then
              ' add it to the list table as it does not already exist there
              Me.AddNew()
              mrResult = Me.SaveRecord(False)
              ' The first failed save ends the call with its result; earlier saves are not
              ' undone here.
              If mrResult.Result <> IMethodResult.MethodResultStatus.Successful Then Return mrResult
            End If
          Next i

          ' if class has unchecked values, check these are deleted
          For i As Integer = 0 To unCheckedValues.Length - 1
            Dim unCheckedId As Integer = CInt(unCheckedValues(i))
            .ClearFilterParameters()
            .Id = unCheckedId
            If RecordExists(filterArgs) Then
              ' delete it from the list table as is is an unchecked item which exists and needs deleting
              ' force an enforced delete of potential child records
              EnforceDelete = True
              mrResult = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)
              If mrResult.Result <> IMethodResult.MethodResultStatus.Successful Then Return mrResult
            End If
          Next i
        End With
        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

    End Select

  End Function

#End Region

#Region " PROPERTY: HasChanges() As Boolean"

  ''' <summary>
  ''' ' Calls base class HasChanges property to determine if current record has 
  ''' changed since the record was opened by BaseBusinessClass comparing the 
  ''' current record data with the original data. If not identical known as 
  ''' a "dirty record". Note this also checks any derived classes which have
  ''' extra data properties which are added to the base record. 
  ''' So this is called first to ensure no dirty records are checked.
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Overrides ReadOnly Property HasChanges() As Boolean
    Get
      Return MyBase.HasChanges
    End Get

  End Property

#End Region

#Region " Function SaveRecordDbCommandCreate(byref myDb as Database, bIsInsert as Boolean) as DbCommand"
  ''' <summary>
  ''' Creates the insert or update statement if the record has changes.
  ''' </summary>
  Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
    Dim dbCmd As System.Data.Common.DbCommand
    If mbIsNew Then
      dbCmd = CreateInsertDbCommand(myDb)
    Else
      dbCmd = CreateUpdateDbCommand(myDb)
    End If
    ' The command text follows mbIsNew while the row version direction follows bIsInsert, so
    ' callers must pass the same value for both.
    SaveRecordDbCommandCreateAddParameters(myDb, dbCmd, bIsInsert)
    Return dbCmd
  End Function

#End Region

#Region " Function CreateInsertDbCommand(byref myDb as Database) as DbCommand"
  ''' <summary>
  ''' Creates SQL insert command statement to insert a new record
  ''' </summary>
  Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
    Dim sb As StringBuilder = New StringBuilder
    sb.Append("INSERT INTO [dbo].[PaymentStatus](")
    sb.Append("PaymentStatusCode")
    ' Parameter names in this text must match those added in
    ' SaveRecordDbCommandCreateAddParameters. The description parameter is named from
    ' DISPLAY_FIELDNAME, so renaming that constant breaks this statement.
    sb.Append(", PaymentStatusDescription")
    ' CreatedDateTime is left out of the column list, so the value AddNew puts in the row is
    ' never written; the table decides what is stored.
    sb.Append(", DeletedDate")
    sb.Append(") VALUES(")
    '  don't want a created date time 
    sb.Append(" @PaymentStatusCode")
    sb.Append(", @PaymentStatusDescription")
    sb.Append(", @DeletedDate")
    ' SCOPE_IDENTITY is read in the same batch as the INSERT, so it gives this insert's key and
    ' not one from a trigger or another session. The new row version comes back with it.
    sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PaymentStatus] WHERE PaymentStatusId= SCOPE_IDENTITY()")
    Return myDb.GetSqlStringCommand(sb.ToString)

  End Function
#End Region

#Region " Function CreateUpdateDbCommand(byref myDb as Database)As DbCommand"
  ''' <summary>
  ''' Creates the SQL update statement to save changes if any
  ''' </summary>
  Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
    Dim sb As StringBuilder = New StringBuilder
    sb.Append("UPDATE [dbo].[PaymentStatus] SET ")
    sb.Append(Me.SaveRecordUpdateSQLGet)
    ' Matching on both the key and the row version means the update touches zero rows when
    ' another user has saved since this record was opened. SaveRecord treats that zero as a
    ' concurrency error. For example, Id 7 is opened with version A, another save moves it to B,
    ' and this update then matches nothing.
    sb.Append(" WHERE PaymentStatusId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
    ' The trailing SELECT reads the new row version into the output parameter in the same batch,
    ' so the next save compares against the version this save produced.
    sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PaymentStatus] WHERE PaymentStatusId=@WhereId")
    Dim dbCmd As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(sb.ToString)
    ' WhereId comes from OldId, not ID, so a record whose ID was changed through RecordData
    ' still updates the row it was loaded from.
    myDb.AddInParameter(dbCmd, "WhereId", DbType.Int32, Me.OldId)
    Return dbCmd
  End Function
#End Region

#Region " Sub SaveRecordDbCommandCreateAddParameters"
  ''' <summary>
  ''' Adds the SQL command parameters (both input and output parameters)
  ''' </summary>
  Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database,
                                                                 ByVal myDbCommand As System.Data.Common.DbCommand,
                                                                 ByVal bIsInsert As Boolean)
    Dim param As SqlClient.SqlParameter
    myDb.AddInParameter(myDbCommand, "PaymentStatusCode", DbType.String, Me.PaymentStatusCode)
    myDb.AddInParameter(myDbCommand, PaymentStatus.DISPLAY_FIELDNAME, DbType.String, Me.PaymentStatusDescription)
    myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)
    ' One parameter carries the row version both ways. It is output only on insert, where there
    ' is no old version. On update it is input-output: it sends the version read at open and
    ' receives the new one.
    param = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
    If bIsInsert Then
      param.Direction = ParameterDirection.Output
    Else
      param.Direction = ParameterDirection.InputOutput
      param.Value = Me.ConcurTimeStamp
    End If
    myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
  End Sub
#End Region

#Region " REQUIRED FIELD VALIDATIONS "

#Region " ValidateRecord() as List(Of IValidateRecordResult)"
' By convention this function will validate all required fields and the record concurrency state.
' it does not re-validate the Primary Key which is done by overriding the
' ValidateCheckData() function which is be called just before the record update command is executed.
#End Region

  Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
    Dim results As List(Of IValidateRecordResult) = New List(Of IValidateRecordResult)
    ' The setters trim, so a code of only spaces is stored as empty and fails this check. For
    ' example, "   " becomes "".
    If String.IsNullOrEmpty(Me.PaymentStatusCode) Then results.Add(New ValidateRecordResult("PaymentStatusCode", "Code must be specified."))
    If String.IsNullOrEmpty(Me.PaymentStatusDescription) Then results.Add(New ValidateRecordResult("PaymentStatusDescription", "Description must be specified."))
    Return results
  End Function

#Region " Sub ValidateRecordUsingDatabase(List(of IValidateRecordResult)) As"
  Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
    ' Checks both SQL and records for unique compound key e.g. invoices may not have unique invoice number key
    ' all other checks are otherwise done by SQL Unique Indexes on the database schema.
    Dim filterArgs As FilterArguments = New FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .PaymentStatusCode("=") = Me.PaymentStatusCode    ' use in place of _Id Property to differentiate properties
      ' Excluding the record's own ID lets an unchanged code pass when an existing record is
      ' saved again. A new record has ID 0, so any stored row with the same code counts. A clone
      ' keeps its code with ID 0, so it fails here until the code changes.
      .ID("<>") = Me.ID  ' No duplicate exists if ID is excluded
      ' Note: this checks both SQL values and any records in Me.DataTable to prevent duplicate records where one record is new
      ' Any new values will NOT be committed to the database as they will be added directly to DataTable.
      If Me.RecordCount(filterArgs) > 0 Then
        errors.Add(New ValidateRecordResult("PaymentStatusCode", "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
      End If
    End With

    '  this routine is called to ensure that the current record to be saved has not been changed or updated
    '  from the time it was loaded into the dataTable. If this is the case, the record 'ConcurTimeStamp 
    ' rowversion field will cause the update command to fail as the old rowversion field value will not match
    ' the database one.

    ' IsTimeStampCurrent() only applies if record did not come from JIT Server as the Time Stamp is set null
    ' since this should act as Last Editor has the most recent copy of the record by default
    If Not IsTimeStampCurrent() Then _
         errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))

  End Sub
#End Region

#End Region ' REQUIRED FIELD VALIDATIONS

#Region " Function IsTimeStampCurrent() As Boolean"
  ''' <summary>
  ''' ISocket use the concurrency rowversion property to check if the record 
  ''' to be updated has been updated by some other user. If the value was
  ''' previously changed and modified, the function will return False.
  ''' In the event of a concurrency issue, the user must exit and re-enter
  ''' or press the Revert button on the form which will reopen the 
  ''' record. The record can then be re-edited and saved when it is not in use
  ''' by another user. The user needs to be notified that the record must be reopened
  ''' </summary>
  ''' <remarks></remarks>
  Public Overrides Function IsTimeStampCurrent() As Boolean

    If Len("ConcurTimeStamp") = 0 Then Return True  'exit if field not present on database

    '  this routine is called to ensure that the current record to be saved has not been changed or updated
    '  from the time it was loaded into the dataTable. If this is the case, the record 'ConcurTimeStamp 
    ' rowversion field will cause the update command to fail as the old rowversion field value will not match
    ' the database one.

    ' Create filter parameters on the primary key and old ConcurTimeStamp value   
    ' Fetch what's currently in the database table.
    Dim filterArgs As FilterArguments = New FilterArguments
    With filterArgs
      .ClearFilterParameters()
      ' The check uses OldId and the row version kept since open, not the current ID, so it
      ' tests the stored row this object was loaded from.
      .ID("=") = Me.OldId
      ' Set the CURRENT database version of the Concurrency field into the filter arguments
      .ConcurTimeStamp("=") = Me.ConcurTimeStamp   ' note this was set at Open Record time.
    End With
    Return Me.IsTimeStampCurrent(filterArgs)  'handles both new record and existing record cases

  End Function

#End Region

#Region " PROPERTY: DeleteRecord()"

#Region " Public Overrides Function DeleteRecord(id as Object, byval broadCastEvents As Boolean, byval ignoreWarnings As Boolean) As IMethodResult"
  ''' <summary>    
  ''' This deletes the current record in the dataRow
  ''' </summary>   
  ''' <param name="value">ID is the primary key of the record to delete</param>
  ''' <param name="broadCastEvents">Optional parameter. Defaults to False. If set True broadcasts event to connected clients that the record is being deleted</param>
  ''' <param name="ignoreWarnings">Optional parameter. Defaults to Flase. If set True will force deletion of the record if possible</param>
  ''' <returns>IMethodresult object indicates property status</returns>
  ''' <remarks>Requires _Id Or other Key field to be specified</remarks>
  Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

    ' exit if don't have an id > 0
    If value.Equals(0) Then _
        Return New MethodResult(IMethodResult.MethodResultStatus.Warning, "Unable to delete " & Me.ClassNameAsWords & " & record where " & Me.PrimaryKeyFieldName & " has not been specified.")

    Dim rtn As IMethodResult
    Select Case mSysArgs.ClientType

      Case ISystemArguments.ClientTypeIndex.DirectClientType, ISystemArguments.ClientTypeIndex.DirectClientApplication
        ' Route the call through the Data access layer and server
        Dim mrDelete As IMethodResult = New MethodResult  ' Do Not pass the MRR in as a parameter 
        ' EnforceDelete is passed through to the provider, and the broadcast happens only on
        ' success.
        If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, MyBase.EnforceDelete, mrDelete.ErrorMessage) Then
          If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
          mrDelete.Result = IMethodResult.MethodResultStatus.Successful
        Else
          mrDelete.Result = IMethodResult.MethodResultStatus.Failed
        End If
        rtn = mrDelete

      Case Else

        Try
          ' Opening first loads this object's row, including DeletedDate, which the later steps
          ' and the audit use.
          rtn = Me.OpenRecord(value)
          ' if the current record has already been deleted exit here
          If rtn.Result = IMethodResult.MethodResultStatus.Successful AndAlso Me.DeletedDate < MyBase.mSysArgs.GetServerDate(mDbTransaction) And Not MyBase.EnforceDelete Then
            ' This returns success without running any delete step when DeletedDate is earlier
            ' than the server date and EnforceDelete is off.
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
          ElseIf rtn.Result <> IMethodResult.MethodResultStatus.Successful Then ' it is possible record has already been deleted
            ' A failed open is returned as it is.
            Return rtn
          Else
            ' Set hooks for future Overrides used when dependencies exist 
            ' on other objects.
            rtn = Me.DeleteRecordOK(value, True)
            ' The first step that does not succeed stops the delete, and its result is returned;
            ' the record itself has not been removed at that point.
            If rtn.Result <> IMethodResult.MethodResultStatus.Successful Then Return rtn

            ' DeleteChildren maybe called here if there are parent child relationships or 
            rtn = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            ' In this class DeleteChildren always succeeds. Children are handled before the
            ' parent so foreign keys do not reject the parent delete.
            If rtn.Result <> IMethodResult.MethodResultStatus.Successful Then Return rtn
            ' "restricting child records from being orphaned".
            ' ******************************************************************************
            '          Actually deletes the record from the SQL database
            ' *******************************************************************************
            Dim filterargs As New FilterArguments
            With filterargs
              .ClearFilterParameters()
              ' The filter is on the key only; the row version is left out, as the note below
              ' explains.
              .ID("=") = value
            End With
            Using myCommand As Common.DbCommand = CreateDeleteDbCommand(filterargs)
              ' IMPORTANT NOTE CONCURRENCY: To ensure the current record is not updated by another user,
              ' each business object must implement a timestamp, rowversion or datetime stamp field which is 
              ' updated by the db server whenever the record gets updated (note this field should NOT be replicated).
              ' Including the rowversion in criteria here will cause the record
              ' not to be deleted if another user has updated the record between the time the current 
              ' record was opened / updated and the save is attempted. So DO NOT include it in the CRITERIA here.
              Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myCommand)
            End Using
            ' re-instate DeletedDate incase RecordIsDeleted previously called
            Me.RecordIsDeleted = True
            ' Complete the delete transaction here.
            Me.DeleteRecordAudit()
            If broadCastEvents Then
              ' The broadcast uses the value passed in, since the delete ran on that key.
              Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value) ' coding by convention insists on using ID and not id !
            End If
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
          End If
        Catch ex As Exception
          ' try to format a foreign key constraint error reason to a nice message
          If TypeOf (ex) Is SqlException AndAlso CType(ex, SqlException).Number = 547 Then
            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
          End If
          ' Something untoward happened - return an error construct
          Return New MethodResult("Error Deleting 'Payment Status' Record: " & ex.Message, ex)
        End Try
    End Select
    Return rtn

  End Function
#End Region

#Region " Public Overrides Function DeleteRecordOK(id as Object, Optional byval ignoreWarnings As Boolean = false) As IMethodResult "
  ''' <summary>
  ''' This is called just prior to record deletion, so the user has the opportunity
  ''' to cancel the delete. [Concrete classes must override this function use
  ''' constraint checking on child tables or other criteria before allowing record
  ''' deletion. See Project Base Class for an example ]
  ''' </summary>
  ''' <remarks></remarks>
  Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult


    ' The result starts as Warning and becomes Successful only on a passing path.
    Dim mrResult As New MethodResult(IMethodResult.MethodResultStatus.Warning)

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.DirectClientType, ISystemArguments.ClientTypeIndex.DirectClientApplication
        ' if delete ok is done on the server, and being executed by a client - then call it
        If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, mrResult.ErrorMessage, mrResult.WarningMessage, ignoreWarnings) Then
          mrResult.Result = IMethodResult.MethodResultStatus.Successful
        Else
          mrResult.Result = IMethodResult.MethodResultStatus.Warning
        End If
        Return mrResult

      Case Else

        ' ClassNameAsWords comes from NewCommon and is also used in the DeleteRecord warning
        ' text.
        Dim textDescription As String = Me.ClassNameAsWords  ' use Me.UniqueDescription()

        ' Errors are tested before ignoreWarnings, so ignoreWarnings cannot override an error;
        ' it only skips warnings.
        If Len(mrResult.ErrorMessage) > 0 Then          ' error message should be filled in, so return with it
          Return mrResult
        ElseIf ignoreWarnings Then
          Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        ElseIf Len(mrResult.WarningMessage) > 0 Then    ' warning can be overridden via argument
          Return mrResult
        Else
          mrResult.Result = IMethodResult.MethodResultStatus.Successful
          Return mrResult
        End If

    End Select

  End Function
#End Region


#Region " Public Overrides Function DeleteRecordsByIds() As MethodResult"
  ''' <summary>
  ''' Delete a list of records based on an array of key values or SQL where statement
  ''' </summary>
  ''' <param name="ids">Array of ID field key values to delete.</param>
  ''' <param name="broadCastEvents">Optional - Defaults to False. If set True and 
  ''' deletes are successful broadcasts that records have been deleted
  ''' to connected clients.</param>
  ''' <param name="ignoreWarnings">Optional - Defaults to False. If set True will attempt to force
  ''' the deletion of the record. This may fail if referential integrity or delete checks fail. However
  ''' "SoftDeletes" where the deletion is via setting the deletedDate, will usually work 
  ''' when the ignoreWarnings flag is true.</param>
  ''' <param name="allowEnforcedDelete">If set True child records may be deleted as well.</param>
  ''' <returns>A method result object </returns>
  ''' <remarks></remarks>
  Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult

    Return DeleteRecordsByIds(New PaymentStatus(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

  End Function
#End Region

#Region " Public Overrides Function DeleteAllRecords() As IMethodResult "
  ''' <summary>
  ''' Allows the ability to delete all records in the table. Note: Delete hooks
  ''' will not be called. This is designed to allow periodic cleanup.
  ''' </summary>
  Public Overrides Function DeleteAllRecords() As IMethodResult
    ' The filter is not cleared, so the DeletedDate filter added by the FilterArguments
    ' constructor still applies to this delete.
    Return DeleteRecordsByFilterArguments(New FilterArguments, False, False)
  End Function
#End Region

#Region " Protected Overrides Function DeleteChildrenFirst(...) As MethodResult "
  ''' <summary>
  ''' Override in inherited classes to delete any child records when the parent
  ''' record is deleted. This prevents orphaned records in the database. Each child
  ''' record should then modified to use delete hooks as well. This function is called
  ''' just after the Delete Parent Record hooks are called to see if the parent class
  ''' can be deleted. The other reason to delete the child class is if 
  ''' referential integrity rules are not enabled on the SQL database fields. On the 
  ''' SQL Database table ALL child table foreign keys should always have an integrity 
  ''' constraint enabled to prevent orphaned records.
  ''' </summary>
  ''' <param name="value">ID is the primary key of the parent record which is about to be deleted.</param>
  ''' <param name="broadCastEvents">Optional - Defaults to False. If set True and deletes are successful broadcasts 
  ''' that records have been deleted to connected clients.</param> 
  ''' <param name="ignoreWarnings">Optional - Defaults to False. If set True will attempt to force the deletion 
  ''' of the record. This may fail if referential integrity or delete checks fail. However "SoftDeletes" where 
  ''' the deletion is via setting the deletedDate, will usually work when the ignoreWarnings flag is true.</param>
  ''' <returns>A method result object.</returns>
  ''' <remarks></remarks>
  Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
    Try
      ' This call can be used to remove Child Records of the Parent record BEFORE the FK constraint may exist on the 
      ' SQL database Table. However ALL child table foreign keys should always have an integrity constraint enabled 
      ' to ensure parent records are not deleted if child records exist to avoid orphaned records being created. 
      Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    Catch ex As Exception
      Return New MethodResult("Error deleting child records for Payment Status", ex)
    End Try
  End Function
#End Region

#Region " Private Function GetDeleteFilterArguments() As FilterArguments "
  Private Function GetDeleteFilterArguments() As FilterArguments
    Dim filter As New FilterArguments
    If MyBase.EnforceDelete Then filter.ClearFilterParameters()
    Return filter
  End Function
#End Region

#Region " Public Overrides Sub ReActivateRecord( ByVal value As Object)"
  ''' <summary>
  ''' Where all "soft" record DeleteDate is set to the current date time can this function be called.
  ''' This is done to "undelete" or undo the setting of the DeletedDate.
  ''' </summary>
  ''' <param name="value">ID of the record to re-open and reactivate by setting the deletion date back to blank</param>
  ''' <remarks>
  ''' </remarks>
  Public Overrides Sub ReActivateRecord(ByVal value As Object)

    If Len("DeletedDate") = 0 Then Exit Sub  ' returns 0 if column not defined on the SQL database Table for this SQL field

    ' we have to open the atual record, since the dataTable WIll be out of sync with the database in this instance.
    ' and updating values from SQL database back into the dataTable for this record can be problematic, so just
    ' re-open the actual record.
    Dim bc As PaymentStatus = New PaymentStatus(mSysArgs, mDbTransaction)
    ' A separate instance does the reopen and save, so this object's own row and change state
    ' are untouched.
    Dim mr As IMethodResult = bc.OpenRecord(value)
    If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
      ' A missing record throws instead of returning a result.
      Throw New InvalidOperationException(mr.ErrorMessage)
    End If
    ' Save the existing delete date
    Dim dDeletedDate As Date = bc.DeletedDate.AddMinutes(-1)  ' amend by an irrelevant amount of time
    ' The date for child reactivation is taken one minute before the stored one, before
    ' DeletedDate is cleared. For example, a record deleted at 10:30 gives 10:29.
    bc.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
    ' SaveRecord runs full validation. A duplicate active code or a changed row version makes
    ' this throw, and then no children are reactivated.
    mr = bc.SaveRecord()
    If mr.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New InvalidOperationException(mr.ErrorMessage)
    ' ReActivate all child records if any exist which may have deleted when this date was set. 
    ReActivateChildRecords(value, dDeletedDate)
  End Sub
#End Region

#Region " Public Overrides Sub ReActivateChildRecords(byval value as integer, originalDeletedDate as Date) "
  ''' <summary>
  ''' Overriden in derived classes to undelete records which were previously 
  ''' set as deleted when the current parent record was deleted.
  ''' </summary>
  ''' <param name="value">ID is the primary key of the parent record which has
  ''' been "un-deleted".</param>
  ''' <param name="originalDeletedDate">The original datedleted is searched
  ''' for matches in the child records when restoring or reactivating any child records 
  ''' </param>
  ''' <remarks>ID is the parent record which was reactivated</remarks>
  Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
    ' Insert here any code to reactivate any child records which match originalDeleteDate
  End Sub
#End Region

#End Region ' DELETE RECORD

#Region " PROPERTY: FETCH_LIST QUERY METHODS"

#Region " Fetch As a List Methods Returning a nulls IQueryable CharacteristicList"
  ''' <summary>
  ''' Used in a LINQ environment. The returning IQueryable List object can
  ''' be filtered and queried to extract data as required by the application
  ''' when calling an object FecthList function. By calling this function by
  ''' itself, all records in the table are returned. see the IQueryable help
  ''' notes about LINQ filtering to for help make use of these additional
  ''' query methods.
  ''' </summary>
  ''' <remark>
  ''' This calls the FetchList function using a blank filter argument.
  ''' </remark>
  Public Function PaymentStatuss() As IQueryable(Of PaymentStatus)
    ' A fresh FilterArguments keeps its default DeletedDate filter, so this list carries that
    ' filter.
    Return PaymentStatuss(New FilterArguments)
  End Function

  ''' <summary>
  ''' Returns a search query for any object which meets the PaymentStatus search filters. Best called
  ''' by Overloaded FetchList functions which create the filter arguments. 
  ''' </summary>
  ''' <param name="filterArgs">FilterArguments to specify filters in a where statement - defaults to blank</param>
  Private Function PaymentStatuss(ByVal filterArgs As IFilterArguments) As IQueryable(Of PaymentStatus)

    ' Generates a SQL string to filter data as required in the WHERE statement
    ' The dbType is used for user defined Filter queries
    Dim items As List(Of PaymentStatus) = New List(Of PaymentStatus)
    ' Uses the same column list as OpenRecord, so each row loads through OpenRecordByDataRow the
    ' same way a single record does.
    Dim sql As String = PaymentStatus.FieldNames.OpenRecordSelect		  ' "SELECT Field1, Field2...FieldX FROM [dbo].[PaymentStatus] ...
    Dim sqlOrderBy As String = String.Empty
    Dim bc As PaymentStatus
    Dim dt As DataTable
    Using myCommand As Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, sqlOrderBy)
      dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCommand)
    End Using
    ' Each row becomes a separate object sharing this transaction, so cost grows with the row
    ' count.
    For Each row As DataRow In dt.Rows
      bc = New PaymentStatus(mSysArgs, mDbTransaction)
      bc.OpenRecordByDataRow(row)
      items.Add(bc)
    Next
    ' returns the array as a query
    Return items.ToArray.AsQueryable

  End Function

  ' Note: LINQ is an in - memory query constuct. SQL Server does not 
  ' support LINQ statements just as MS Access does not support SQL statements.
  ' There are utilities which do provide LINQ In Application Grid utility for 
  ' creating queries to be run on SQL server to filter results. 

#End Region

#Region " Public Overrides Function ListAsDataTable(ByVal filterArgs as IFilterArguments) As DataTable"

  Public Overrides Function ListAsDataTable() As DataTable
    Return Me.ListAsDataTable(New FilterArguments)
  End Function

  ''' <summary>
  ''' Returns a data table construct which can be bound to the data view 
  ''' using a BindingSource Object. Technically this function does very little, 
  ''' as it simply re-queries the database and fills a data table object. 
  ''' It is up to the derived class to place the data into the data tables 
  ''' and to add mapping. Generally this function is overloaded in each class 
  ''' to return a List Of specific columns as required by the task in hand.
  ''' This avoids the problem of using a different object type, which is not
  ''' type safety.
  ''' </summary>
  Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

    ' first check if layer rewrite is specified and if so call it.
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.DirectClientType, ISystemArguments.ClientTypeIndex.DirectClientApplication
        ' Remote clients return here; the SQL below runs only locally.
        Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
    End Select

    ' Generate SQL string select and order by SQL filtered Data in the WHERE statement
    Dim sql, orderBySQL, groupBySQL, whereClause As String
    ' Select Case on strings treats Nothing as "", so an unset argument takes the default list;
    ' any other value throws.
    Select Case filterArgs.OptionalStringArgument
      Case ""
        sql = LIST_SQL
        orderBySQL = LIST_SQL_ORDER_BY
        groupBySQL = ""
      Case Else
        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
    End Select
    ' Create the where statement from the filter arguments
    whereClause = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

    ' Create and Execute the SQL command.
    Using myCommand As Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, whereClause, orderBySQL, groupBySQL)
      Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCommand)
    End Using

  End Function
#End Region

#Region "Public Overrides Function FetchListForComboControl(ByVal filterArgs as IFilterArguments) As DataTable"

  Public Overrides Function FetchListForComboControl() As DataTable
    Return Me.FetchListForComboControl(New FilterArguments)
  End Function
  ''' <summary>
  ''' Fetches a datatable specifically structured for use in a combocontrol
  ''' field as it contains 2 columns (ID,Description)
  ''' </summary>  
  Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable

    ' Determine what SQL select statements we want to execute
    Dim sql, orderClause, groupByClause, whereClause As String
    Select Case filterArgs.OptionalStringArgument
      Case ""
        ' Note the FETCH LIST FOR COMBOCONTROL MUST return an integer or string ID
        ' no action fields should be present, only an INTEGER ID followed by a text description
        groupByClause = ""
        orderClause = ""
        ' Combo controls need exactly an integer ID column followed by a Description column,
        ' under these aliases.
        sql = "SELECT  [dbo].[PaymentStatus].PaymentStatusId As [ID], [dbo].[PaymentStatus].PaymentStatusDescription AS [Description] FROM [dbo].[PaymentStatus]"
        orderClause = " ORDER BY [dbo].[PaymentStatus].PaymentStatusDescription ASC"
      Case Else
        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
    End Select

    ' Generate where arguments    
    whereClause = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

    Return Me.FetchListForComboControl(filterArgs, sql, whereClause, orderClause, groupByClause)

  End Function

#End Region

#Region " Public Overrides Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean"

  Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean

    ' test if the row record is a unique COMBO value where Id=? exists in the datTable
    ' check for the property combination for unique.
    Dim fields As String() = {"PaymentStatusCode"}
    ' Property names are mapped to field names first, since a RadPropertyKey can point a
    ' property at a differently named column.
    fields = GetMappedFieldNames(fields)
    Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, fields)

  End Function

#End Region

#Region " Public Overrides Function FetchList"
  ''' <summary>
  ''' This returns a query based list of records based on the FilterArgs and
  ''' inserts the values into the mDatarow. 
  ''' </summary>
  Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
    Dim orderBySql As String = String.Empty
    Return Me.FetchList(filterArgs, orderBySql)
  End Function
  ''' <summary>
  ''' This returns a query based list of records based on the FilterArgs and
  ''' inserts the values into the mDatarow. 
  ''' </summary>    
  Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

    ' Only FetchList replaces a Nothing filter. ListAsDataTable and FetchListForComboControl
    ' read OptionalStringArgument directly, so they need a filter object.
    If filterArgs Is Nothing Then filterArgs = New FilterArguments

    ' first check if layer rewrite is specified and if so call it.
    Dim sql, groupBySql, whereClause As String
    Select Case filterArgs.OptionalStringArgument
      Case ""
        ' fetch all fields
        sql = "SELECT [dbo].[PaymentStatus].PaymentStatusId AS [ID], [dbo].[PaymentStatus].PaymentStatusCode AS [Code]" &
", [dbo].[PaymentStatus].PaymentStatusDescription AS [Description], [dbo].[PaymentStatus].DeletedDate AS [Deleted Date]" &
", [dbo].[PaymentStatus].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[PaymentStatus] "
        groupBySql = ""
      Case Else
        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
    End Select

    ' Generate where arguments      
    whereClause = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

    Return Me.FetchList(filterArgs, sql, whereClause, orderBySql, groupBySql)

  End Function
#End Region

#Region " Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet"

''' <summary>
''' Fetches data arguments based on fetchName code 
''' </summary>
''' <param name="fetchName">Case sensitive name of the fetch to process</param>
  Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.DirectClientApplication, ISystemArguments.ClientTypeIndex.DirectClientType
        Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
      Case Else
        Select Case fetchName
          ' Locally no fetch names are defined, so every call throws; only the remote path can
          ' serve a fetch.
          Case Else
            Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
        End Select
    End Select

  End Function

#End Region

#Region " Public Overrides Function PerformGenericOperation "

  Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.DirectClientApplication, ISystemArguments.ClientTypeIndex.DirectClientType
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
      Case Else
        Select Case methodName
          Case Else
            ' Locally every method name is refused: the message is set and False is returned,
            ' with no exception.
            errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
            Return False
        End Select
    End Select
  End Function

  Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.DirectClientApplication, ISystemArguments.ClientTypeIndex.DirectClientType
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
      Case Else
        Select Case fetchName
          Case Else
            ' Same local refusal as the string overload; the data set is not read.
            errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
            Return False
        End Select
    End Select
  End Function

#End Region

#Region " MANUAL CODING - Typed List Fetch Functions"
  ''' Special FetchList Functions which return a List of Type(s) 
  ''' Types may be a single business class, or have associated business classes - 
  ''' e.g. PaymentStatusPrice which may have a PriceList object in the schema.

#Region " Public Function ListAs PaymentStatus(byval filterArgs as IFilterArguments) as List(of PaymentStatus)"
  ''' <summary>
  ''' Called by client to fetch a filterable list of PaymentStatuss filtered using the FilterArguments.
  ''' Fetchlist fills a datatable once only and appends it to the inserted collection. 
  ''' If refresh is required in the same Db context re-open the parent record,
  ''' using the parent primary key to then re-call FetchList()
  ''' If a new db is required, clear the database connection and then this
  ''' function will open a new one 
  ''' </summary>
  ''' <returns>A searched collection of PaymentStatuss</returns>
  Public Function ListAsPaymentStatuss() As List(Of PaymentStatus)
    ' Passes Nothing instead of a new FilterArguments, so the constructor's DeletedDate filter
    ' is not part of this query, unlike PaymentStatuss().
    Return Me.ListAsPaymentStatuss(Nothing)
  End Function

  Private Function ListAsPaymentStatuss(ByVal filterArgs As IFilterArguments) As List(Of PaymentStatus)

    Dim items As List(Of PaymentStatus) = New List(Of PaymentStatus)
    Dim sql As String = PaymentStatus.FieldNames.OpenRecordSelect     ' "SELECT Field1, Field2...FieldX FROM [dbo].[PaymentStatus] ...
    Dim sqlOrderClause As String = String.Empty
    Dim dataTable As DataTable
    Using myCommand As Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, sqlOrderClause)
      dataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCommand)
    End Using
    Dim item As PaymentStatus
    For Each row As DataRow In dataTable.Rows
      item = New PaymentStatus(mSysArgs, mDbTransaction)
      item.OpenRecordByDataRow(row)
      items.Add(item)
    Next
    Return items

  End Function
#End Region

#Region " Public Function ListAs PaymentStatusWithProperties(byval filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of PaymentStatus)"

  ''' <summary>
  ''' Called by client to fetch a filterable list of PaymentStatuss filtered using the 
  ''' FilterArguments and enumerable list of property values. This
  ''' creates a filtered list.
  ''' </summary>
  ''' <param name="filterArgs">FilterArguments which should have filters created before calling this function</param>
  ''' <param name="propertyList">A Enumerable dictionary of property values for the SQL fields to be extracted from the dB</param>
  ''' <returns>A searched collection of PaymentStatuss</returns>
  Public Function ListAsPaymentStatussWithProperties(ByVal filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of PaymentStatus)

    Dim items As List(Of PaymentStatus) = New List(Of PaymentStatus)
    Dim dt As DataTable = MyBase.FetchListWithProperties(filterArgs, propertyList)
    Dim item As PaymentStatus
    For Each row As DataRow In dt.Rows
      item = New PaymentStatus(mSysArgs, mDbTransaction)
      item.OpenRecordByDataRow(row)
      items.Add(item)
    Next
    Return items

  End Function

#End Region


#End Region

#Region " MANUAL CODING - Filter on specific fields "

#Region " DEFAULT BROADCAST BEHAVIOR "
  ' Note the default behavior of PaymentStatuss functions is to broadcast to 
  ' connected clients the NEW Event association unless otherwise specified. 
  ' The parent records ID should be provided to tell clients what new records have been created
  ' in order to refetch and refresh the affected records.
#End Region

#Region " DEFAULT BROADCAST BEHAVIOR "
  ' Note the default behavior of PaymentStatuss functions is to broadcast to 
  ' connected clients the REVERT Event association unless otherwise specified.
  ' The parent records ID should be provided to tell clients what new records have been created
  ' in the event of a refetch and refresh to be called for all affected records to be updated.
  ' Since the DataTable Values are reset, when the revert is called, it is likely
  ' clients may need to prefetch new filter dropdown comboboxes,check lists etc
#End Region

#Region " Public Function PaymentStatusByDeletedDate(value as DateTime) As IQueryable(Of PaymentStatus)"

  ''' <summary>
  ''' Called by client to fetch a filterable list of PaymentStatuss filtered using the Deleted date field
  ''' </summary>
  ''' <param name="value">The Deleted date value to filter by</param>
  ''' <returns>A searched collection of PaymentStatuss filtered by DeletedDate</returns>
  Public Function PaymentStatussByDeletedDate(ByVal value As DateTime) As IQueryable(Of PaymentStatus)

    Dim filterArgs As FilterArguments = New FilterArguments
    ' ">=" includes records whose DeletedDate equals the value given.
    filterArgs.DeletedDate(">=") = value
    Return Me.PaymentStatuss(filterArgs)

  End Function

#End Region

#Region " Public Function ListAsDataTableByDeletedDate "
  ''' <summary>
  ''' Called by client to fetch a filterable list of PaymentStatuss filtered using the 
  ''' Deleted date value provided. This returns a DataTable.
  ''' </summary>
  ''' <param name="value">The Deleted date value to filter by</param>
  ''' <returns>A datatable of PaymentStatuss filtered by Deleted date</returns>
  Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As datatable

    Dim filterArgs As FilterArguments = New FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return Me.ListAsDataTable(filterArgs)

  End Function
#End Region

#Region " Public Function FetchListAsPaymentStatussByDeletedDate(byval value As DateTime) As List(Of PaymentStatus)"
  ''' <summary>
  ''' Fetches a filtered list of PaymentStatus filtered using Deleted date field
  ''' </summary>
  ''' <param name="value">The Deleted date value to filter by</param>
  ''' <returns>A searched collection of PaymentStatus</returns>
  Public Function ListAsPaymentStatussByDeletedDate(ByVal value As DateTime) As List(Of PaymentStatus)
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return Me.ListAsPaymentStatuss(filterArgs)
  End Function
#End Region

#Region " Public Function FetchListPaymentStatusByDeletedDate(byval value As DateTime) As Datatable"
  ''' <summary>
  ''' Fetches a filtered list of PaymentStatus filtered using Deleted date field. 
  ''' </summary>  
  ''' <param name="value">The Deleted date value to filter by</param>
  Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return Me.FetchListForComboControl(filterArgs)
  End Function
#End Region

#Region " Public Function RecordCountByDeletedDate(byval value As DateTime) As Integer"
  ''' <summary>
  ''' Gets the record count for records filtered using the Deleted date value provided
  ''' </summary>
  ''' <param name="value">The Deleted date value to filter by</param>
  ''' <returns>An integer reflecting the number of records in the table</returns>
  Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return Me.RecordCount(filterArgs)
  End Function
#End Region

#End Region

#End Region ' PROPERTY: FETCH_LIST QUERY METHODS

#Region " Public Sub New() "

  Public Sub New()
    MyBase.New()
  End Sub

#End Region

#Region " Sub New(ByVal sysArgs As ISystemArguments)"

  Public Sub New(ByVal sysArgs As ISystemArguments)
    MyBase.New(sysArgs)
  End Sub

#End Region

#Region " Sub New(ByVal transaction As DbTransaction)"
  ''' <summary>
  ''' Instantiate class objects using the same DB transaction. All the objects
  ''' should NOT have nay values assigned when this is done. It is essentially
  ''' just creating a new data object which make many calls in the same transaction.
  ''' However if values are assigned to the properties the value will be "dirty" on
  ''' the second instantiated object and will be "dirty". Any data values found
  ''' when fetchlists are called will automatically be flagged as "dirty" - accept
  ''' if the "obectOpen" property has been set True which disables dirty flags for
  ''' any properties assigned values.
  ''' </summary>
  Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
    MyBase.New(transaction)
  End Sub
#End Region

#Region " Sub New(ByVal sysArgs As ISystemArguments, DbTransaction)"
  ''' <summary>
  ''' Instantiate class objects using the same DB transaction. All the objects
  ''' should NOT have any values assigned when this is done. It is essentially
  ''' just creating a new data object. However if values are assigned to the 
  ''' properties, the value will be "dirty" on  the second instantiated object
  ''' and when saving a db exception will occurr.
  ''' </summary>
  Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
    MyBase.New(sysArgs, transaction)
  End Sub
#End Region

#Region " New Common(new special) code called by each contructor"
  ''' <summary>
  ''' This is New Common(new special) code called by each contructor.
  ''' </summary>
  ''' <remarks>- can be used 
  ''' to set default values for new objects, which is then reviewed by the BC using
  ''' the NewRecordOverride class ( for overriding a current default record retrieved 
  ''' from the SQL database base on criteria. 
  ''' Additional class properties can be initialized by overriding the NewInstanceExtra
  ''' function. </remarks>
  Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
    MyBase.NewCommon(sysArgs, transaction)
    'add any code here which is common to all new object instances being created
    Me.ClassNameAsWords = PaymentStatus.ClassNameToText
    ' ClassNameAsWords is used in the delete warning messages.
    Me.UsesDeletedDate = True
  End Sub
#End Region

#End Region

#Region " CheckList and OpenRecord Select "

#Region " Public Overrides Function GetOpenRecordSelect() As String"

  ''' <summary>
  ''' In order that Customized list can be used the GetOpenRecordSelect function returns
  ''' the SQL select statement used to open the record. For specific object listing, overriding
  ''' the SQL statement to say return only some fields instead of 'SELECT * ...'. As each 
  ''' field is added to the SQL select, the field name is added to the code below which is then used
  '''  when extracting the values to fill the DataTable.
  ''' </summary>
  Public Overrides Function GetOpenRecordSelect() As String
    ' Must stay identical to FieldNames.OpenRecordSelect.
    Return "SELECT  PaymentStatusId, PaymentStatusCode, PaymentStatusDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PaymentStatus]"
  End Function

#End Region

#Region "Property RecordData() As Dictionary(Of Object,Object)"
  ''' <summary>
  ''' Converts the mDataRow object into a dictionary or dictionary values. Used in editing and bulk operations
  ''' </summary>
  Public Overrides Property RecordData() As Dictionary(Of Object, Object)
    Get
      Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
    End Get
    Set(ByVal value As Dictionary(Of Object, Object))

      ' if new data row creates a new one. 
      If mDataRow Is Nothing Then Me.NewData()

      ' allow value when converted to cast empty vars
      Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)

      ' set the old Id - as this can be changed in a dictionary to adjust the current data
      Me.OldId = Me.ID ' This is now the OldId assigned
      ' A row whose key is 0 is treated as new, so the next save inserts. A DBNull key makes
      ' CInt throw here.
      Me.mbIsNew = (CInt(mDataRow.Item("PaymentStatusId")) = 0)
      ' Ensure undelete any deleted values
      Me.RecordIsDeleted = Me.DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue

    End Set
  End Property

#End Region

#Region " Sub mDataTableInit() As ...."
  Protected Overrides Sub mDataTableInit()
    ' Create a new data table and populate it with column list based on SQL table database.
    ' This must match the SQL database table fields. The can be toggled as IsNullable = True | False
    ' Initialize the data table and ensure the default values of all columns are set to match the SQL
    ' database table fields otherwise using the defect null value which will throw an exception
    ' in our SQL database wrapper classes.
    ' The base Business class automatically maps DateTime.MinValue to Null when writing to SQL dB
    ' whereas reading of a SQL Null value returns DateTime.MinValue to the datatable. This ensures
    ' the datatable has no database null values. All such empty dates if "reset" back to the MinValue
    ' This is a front end to SQL database convention - where dates are not settable to MinValue
    mDataTable = New DataTable
    With mDataTable
      ' this is the primary key and is set to autoincrement
      .Columns.Add(New DataColumn("PaymentStatusId", GetType(Integer)) With {.DefaultValue = 0})
      .Columns.Add(New DataColumn("PaymentStatusCode", GetType(String)) With {.DefaultValue = ""})
      .Columns.Add(New DataColumn(PaymentStatus.DISPLAY_FIELDNAME, GetType(String)) With {.DefaultValue = ""})
      ' The DeletedDate getter casts without a DBNull test, so this default keeps new rows
      ' readable.
      .Columns.Add(New DataColumn("DeletedDate", GetType(DateTime)) With {.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue})
      ' With no default, a new row holds DBNull here until AddNew sets it; the getter handles
      ' that.
      .Columns.Add(New DataColumn("CreatedDateTime", GetType(DateTime)))
      ' A default of Nothing leaves the row version as DBNull in new rows, which the getter
      ' returns as Nothing.
      .Columns.Add(New DataColumn("ConcurTimeStamp", GetType(Byte())) With {.DefaultValue = Nothing})
    End With
  End Sub

#End Region

#End Region ' CheckList and OpenRecord override


#Region " Regeneratable Code "

#Region " Public enum statement"
  ''' <summary>
  ''' NotApplicable is used as a key in FetchListForComboControlByDeletedDateExcludeNa, and 0 is
  ''' what ID returns for an unsaved record.
  ''' </summary>
  Public Enum PaymentStatusIndex
    Undefined = 0
    NotApplicable = -1
    Unprocessed = 1
    Processed = 2
    Approved = 3 ' value not given by any caller
  End Enum
#End Region ' Public enum statement

#Region " Manually Coded Filtered FetchList and ListAsDataTable Functions By Deleted date field"

#Region " Public Function FetchListForComboControlByDeletedDateExcludeNa "
      ''' <summary>
      ''' Fetches a filtered list of PaymentStatus filtered using Deleted date field,
      ''' excluding the Not Applicable record. 
      ''' </summary>  
      ''' <param name="value">The Deleted date value to filter by</param>
Public Function FetchListForComboControlByDeletedDateExcludeNa(ByVal value As DateTime) As DataTable
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
    ' -1 is PaymentStatusIndex.NotApplicable; change the two together.
    filterArgs.Id("<>") = -1
	Return Me.FetchListForComboControl(filterArgs)
End Function
#End Region ' Manually coded Filtered FetchList and ListAsDataTable Functions By Deleted date field

#End Region

#End Region

#Region " Dirty Tags can be used instead of the regeneratable code above "
  '###TABLELOOKUP###
#End Region

#End Region ' Generated Code v1.0

End Class
