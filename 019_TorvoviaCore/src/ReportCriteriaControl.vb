' Maps one row of [Core].[ReportCriteriaControl] onto a business object held in a single DataRow:
' mDataTableInit defines the columns, and the properties read and write that row. For Windows and
' web client types, save, delete, list and generic operations go to mSysArgs.DalvaVanProvider;
' every other client type runs SQL built here. A save runs ValidateRecord, then the database
' checks, then an insert or update that carries a time stamp for optimistic concurrency, and then
' the audit, AcceptChanges and broadcast. Reads go through the nested FilterArguments, whose
' setters collect per-column filters that the base class turns into WHERE clauses.
Imports Dapper
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Interfaces
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Reflection
Imports System.Runtime.Serialization

<DataContract()>
Partial Public Class ReportCriteriaControl
  Inherits BaseBusinessClass
    ''' <summary>
    ''' Cache behind the ReportCriteriaGroup property. It is created on first read and reused,
    ''' reloaded whenever ReportCriteriaGroupID no longer matches its ID, and reset to Nothing when
    ''' a load fails.
    ''' </summary>
    Private mReportCriteriaGroup As ReportCriteriaGroup
#Region "Class Constants"
  ''' <summary>
  ''' NewCommon copies this into ClassNameAsWords, so it appears in the delete and open error
  ''' messages. The two constructors that skip NewCommon never set it.
  ''' </summary>
  Public Const ClassNameToText As String = "Report Criteria Control"
  ''' <summary>
  ''' Schema-qualified table name. FilterArguments passes it with every column, so each generated
  ''' filter is tied to this table.
  ''' </summary>
  Public Const TABLE_NAME As String = "[Core].[ReportCriteriaControl]"
  ''' <summary>
  ''' This one value serves as the column, DataTable column, parameter and filter name for
  ''' ProcessAssemblyName, and as DisplayMember and FindMember. Changing it renames all of these at
  ''' once, so it must stay equal to the database column and to the property name that
  ''' GetPropertysFieldName matches against.
  ''' </summary>
  Public Const DISPLAY_FIELDNAME As String = "ProcessAssemblyName"
  ''' <summary>
  ''' Base query for ListAsDataTable. The key keeps its raw name, while the other columns get spaced
  ''' display aliases. The WHERE clause from the filter and the ORDER BY are added separately.
  ''' </summary>
  Private Const LIST_SQL As String = "SELECT ReportCriteriaControlID, ReportTitle AS [Report Title], ProcessAssemblyName AS [Process Assembly Name], ProcessTypeName AS [Process Type Name], DateLastModified AS [Date Last Modified], ReportCriteriaGroupID AS [Report Criteria Group ID], ReportCriteriaControlSortOrder AS [Report Criteria Control Sort Order], TableOrViewName AS [Table Or View Name] FROM [Core].[ReportCriteriaControl]"
  ''' <summary>
  ''' Appended only by ListAsDataTable, so that list is sorted by ProcessAssemblyName, whereas the
  ''' combo list sorts by ReportTitle.
  ''' </summary>
  Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ProcessAssemblyName"
#End Region

  ''' <summary>
  ''' Lets generic callers obtain a filter of this type. Like any new FilterArguments, it starts
  ''' with the deleted-date default its constructor adds.
  ''' </summary>
  Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
    Return New ReportCriteriaControl.FilterArguments()
  End Function

  ''' <summary>
  ''' Turns a property name used in a filter expression into its column name. Each supported name
  ''' maps to the column of the same name, except ID, which becomes ReportCriteriaControlID. For
  ''' example "ID" gives "ReportCriteriaControlID" and "TableOrViewName" gives "TableOrViewName",
  ''' while ReportCriteriaGroup, UniqueDescription or any other member throws NotSupportedException.
  ''' </summary>
  Public Shared Function GetPropertysFieldName(m As MemberInfo) As String

    Dim strFieldName As String
    Select Case m.Name
      Case "ID"
        strFieldName = "ReportCriteriaControlID"
        Exit Select
      Case "ReportTitle"
        strFieldName = "ReportTitle"
        Exit Select
      ' Because this case matches on the constant, it fires for the ProcessAssemblyName property
      ' only while DISPLAY_FIELDNAME still equals that property name.
      Case ReportCriteriaControl.DISPLAY_FIELDNAME
        strFieldName = ReportCriteriaControl.DISPLAY_FIELDNAME
        Exit Select
      Case "ProcessTypeName"
        strFieldName = "ProcessTypeName"
        Exit Select
      Case "CreatedDateTime"
        strFieldName = "CreatedDateTime"
        Exit Select
      Case "DeletedDate"
        strFieldName = "DeletedDate"
        Exit Select
      Case "ConcurTimeStamp"
        strFieldName = "ConcurTimeStamp"
        Exit Select
      Case "DateLastModified"
        strFieldName = "DateLastModified"
        Exit Select
      Case "ReportCriteriaGroupID"
        strFieldName = "ReportCriteriaGroupID"
        Exit Select
      Case "ReportCriteriaControlSortOrder"
        strFieldName = "ReportCriteriaControlSortOrder"
        Exit Select
      Case "TableOrViewName"
        strFieldName = "TableOrViewName"
        Exit Select
      Case Else
        Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
    End Select
    Return strFieldName
  End Function

  Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
    Get
      Return False
    End Get
  End Property

  Public Overrides Function ToString() As String
    Return UniqueDescription
  End Function

  ''' <summary>
  ''' Built from ReportTitle alone, and ToString returns it. On the local save path,
  ''' ValidateRecordUsingDatabase refuses a title already used by another key, which keeps
  ''' descriptions distinct among rows saved that way.
  ''' </summary>
  Public Overrides ReadOnly Property UniqueDescription() As String
    Get
      Dim sb As New System.Text.StringBuilder()

      If sb.Length > 0 Then
        sb.Append(", ")
      End If
      sb.Append(ReportTitle)

      Return sb.ToString()
    End Get
  End Property

  ''' <summary>
  ''' FindMember and DisplayMember both resolve to DISPLAY_FIELDNAME, so both follow any change to
  ''' that constant.
  ''' </summary>
  Public Overrides ReadOnly Property FindMember() As String
    Get
      Return ReportCriteriaControl.DISPLAY_FIELDNAME
    End Get
  End Property

  ''' <summary>
  ''' Key column name for the base class. ValueMember returns the same name.
  ''' </summary>
  Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
    Get
      Return "ReportCriteriaControlID"
    End Get
  End Property

  Public Overrides ReadOnly Property ValueMember() As String
    Get
      Return "ReportCriteriaControlID"
    End Get
  End Property

  Public Overrides ReadOnly Property DisplayMember() As String
    Get
      Return ReportCriteriaControl.DISPLAY_FIELDNAME
    End Get
  End Property

  Public Overrides ReadOnly Property TableName() As String
    Get
      Return ReportCriteriaControl.TABLE_NAME
    End Get
  End Property

  Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
    Get
      Return MyBase.ObjectHasBeenUpdated()
    End Get
  End Property

  ''' <summary>
  ''' A DBNull key reads as Guid.Empty, so OpenRecord, DeleteRecord and RecordData see a missing key
  ''' the same way as an empty one. Assigning Nothing or DBNull stores DBNull. Changing ID does not
  ''' touch OldId, so the next update still finds the row under the key it was loaded with.
  ''' </summary>
  Public Overrides Property ID() As Object

    Get
      If IsDBNull(mDataRow("ReportCriteriaControlID")) Then
        Return System.Guid.Empty
      Else
        Return mDataRow("ReportCriteriaControlID")
      End If
    End Get
    Set(value As Object)
      If value Is Nothing OrElse IsDBNull(value) Then
        mDataRow("ReportCriteriaControlID") = DBNull.Value
      Else
        mDataRow("ReportCriteriaControlID") = value
      End If
    End Set
  End Property

  ''' <summary>
  ''' ValidateRecord checks only that the title is not empty; the 100-character limit lives in the
  ''' StringLength attribute alone. Before a local save, ValidateRecordUsingDatabase also requires
  ''' the title to be unique among other keys.
  ''' </summary>
  <DisplayName("Report Title")>
  <StringLength(100)>
  <Required(ErrorMessage:="Report Title is required")>
  Public Property ReportTitle() As String

    Get
      Return mDataRow("ReportTitle")
    End Get

    Set(ByVal value As String)
      ' Trim removes leading and trailing spaces, so "  Sales  " is stored as "Sales". The VB Trim
      ' of Nothing returns "", which ValidateRecord then reports as missing.
      mDataRow("ReportTitle") = Trim(value)
    End Set
  End Property

  <DisplayName("Process Assembly Name")>
  <StringLength(255)>
  Public Property ProcessAssemblyName() As String

    Get
      Return mDataRow(ReportCriteriaControl.DISPLAY_FIELDNAME)
    End Get

    Set(ByVal value As String)
      ' Uses the same trimming as ReportTitle; the column is reached through DISPLAY_FIELDNAME.
      mDataRow(ReportCriteriaControl.DISPLAY_FIELDNAME) = Trim(value)
    End Set
  End Property

  <DisplayName("Process Type Name")>
  <StringLength(255)>
  Public Property ProcessTypeName() As String

    Get
      Return mDataRow("ProcessTypeName")
    End Get

    Set(ByVal value As String)
      mDataRow("ProcessTypeName") = Trim(value)
    End Set
  End Property

  ''' <summary>
  ''' Read-only. AddNew stamps it locally, but the INSERT column list leaves this column out, so the
  ''' stored value is whatever the database keeps for it and only shows up after a reload. A DBNull
  ''' column reads as New Date, which is Date.MinValue.
  ''' </summary>
  <DisplayName("Created Date Time")>
  <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  Public ReadOnly Property CreatedDateTime() As Date

    Get
      If IsDBNull(mDataRow("CreatedDateTime")) Then
        Return New Date
      Else
        Return mDataRow("CreatedDateTime")
      End If
    End Get

  End Property

  ''' <summary>
  ''' Setting this also sets RecordIsDeleted. Date.MinValue is first replaced with EmptyDateValue,
  ''' so both values mark the record active and any other date marks it deleted. ReActivateRecord
  ''' relies on this: assigning EmptyDateValue clears RecordIsDeleted before its save.
  ''' </summary>
  <DisplayName("Deleted Date")>
  <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  Public Property DeletedDate() As Date

    Get
      Return mDataRow("DeletedDate")
    End Get

    Set(ByVal value As Date)
      If value = Date.MinValue Then
        value = Torvovia.Interfaces.Constants.EmptyDateValue
      End If
      RecordIsDeleted = (value <> Torvovia.Interfaces.Constants.EmptyDateValue)
      mDataRow("DeletedDate") = value
    End Set
  End Property

  ''' <summary>
  ''' Optimistic-concurrency token; DBNull reads as Nothing. Updates send it in for the WHERE check,
  ''' and SaveRecord replaces it with the value the database returns after each successful insert or
  ''' update. A stale copy makes the next update match no row.
  ''' </summary>
  <DisplayName("Concur Time Stamp")>
  <UIHint("HiddenInput")>
  Public Overrides Property ConcurTimeStamp() As Byte()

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
  ''' Required on save. The column default is EmptyDateValue, which ValidateRecord rejects, and no
  ''' method in this class assigns the value, so callers must set it before saving.
  ''' </summary>
  <DisplayName("Date Last Modified")>
  <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  <Required(ErrorMessage:="Date Last Modified is required")>
  Public Property DateLastModified() As Date

    Get
      Return mDataRow("DateLastModified")
    End Get

    Set(ByVal value As Date)
      mDataRow("DateLastModified") = value
    End Set
  End Property

  ''' <summary>
  ''' Required: ValidateRecord rejects Guid.Empty, which is also the column default. After a change,
  ''' the next read of ReportCriteriaGroup reloads the cached group.
  ''' </summary>
  <DisplayName("Report Criteria Group")>
  <UIHint("DDLReportCriteriaGroups")>
  <Required(ErrorMessage:="Report Criteria Group is required")>
  <RadListFilter(True, 0)>
  Public Property ReportCriteriaGroupID() As Guid
    Get
      Return CType(mDataRow("ReportCriteriaGroupID"), Guid)
    End Get
    Set(value As Guid)
      mDataRow("ReportCriteriaGroupID") = value
    End Set
  End Property

  ''' <summary>
  ''' Builds a ReportCriteriaGroup lazily, sharing this object's mSysArgs and transaction, and keeps
  ''' it in line with ReportCriteriaGroupID. An empty ID gives a fresh AddNew group, and any other
  ''' ID is opened from the database. Reads with an unchanged ID reuse the cached instance without a
  ''' query.
  ''' </summary>
  Public ReadOnly Property ReportCriteriaGroup() As ReportCriteriaGroup
    Get
      If mReportCriteriaGroup Is Nothing Then
        mReportCriteriaGroup = New ReportCriteriaGroup(mSysArgs, mDbTransaction)
        mReportCriteriaGroup.AddNew()
      End If

      With mReportCriteriaGroup
        ' This method is a one way mapping. When the ReportCriteriaGroupID changes we change the ReportCriteriaGroup to match, no changes to the ReportCriteriaGroup will affect the ReportCriteriaGroupID
        If CType(.ID, Guid) <> ReportCriteriaGroupID Then
          If ReportCriteriaGroupID = Guid.Empty Then
            .AddNew()
          Else
            Dim myResult As IMethodResult = .OpenRecord(ReportCriteriaGroupID)

            If myResult.Result <> IMethodResult.MethodResultStatus.Successful Then
              ' The cache is dropped before the throw, so the next read starts with a fresh
              ' instance instead of reusing the one whose open failed.
              mReportCriteriaGroup = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & myResult.ErrorMessage)
            End If
          End If
        End If
      End With

      Return mReportCriteriaGroup

    End Get
  End Property

  ''' <summary>
  ''' ValidateRecord treats 0 as unset, so a sort order must be non-zero. Negative values pass.
  ''' </summary>
  <DisplayName("Sort Order")>
  <Required(ErrorMessage:="Sort Order is required")>
  Public Property ReportCriteriaControlSortOrder() As Int32

    Get
      Return mDataRow("ReportCriteriaControlSortOrder")
    End Get

    Set(ByVal value As Int32)
      mDataRow("ReportCriteriaControlSortOrder") = value
    End Set
  End Property

  ''' <summary>
  ''' This property has no validation attributes. Assigning Nothing stores "" because of Trim. The
  ''' save binds the value as DbType.String, while FilterArguments filters on it as AnsiString.
  ''' </summary>
  Public Property TableOrViewName() As String

    Get
      Return mDataRow("TableOrViewName")
    End Get

    Set(ByVal value As String)
      mDataRow("TableOrViewName") = Trim(value)
    End Set
  End Property

  ''' <summary>
  ''' Queries on every read instead of caching. It passes this record's key and the current time to
  ''' the child lookup, so two reads can return different lists.
  ''' </summary>
  Public ReadOnly Property ReportCriteriaControlFilterArguments() As List(Of ReportCriteriaControlFilterArgument)
    Get
      Dim controlFilterArguments As New ReportCriteriaControlFilterArgument(mSysArgs, mDbTransaction)
      Return controlFilterArguments.ListAsReportCriteriaControlFilterArgumentsByReportCriteriaControlId(
        CType(ID, System.Guid), System.DateTime.Now
      )
    End Get
  End Property

  ''' <summary>
  ''' Starts a new record: a fresh row with the column defaults, a new random key, a local creation
  ''' time and the empty deleted date. Clearing OldId and setting mbIsNew makes the next SaveRecord
  ''' insert. On the local path, saving straight after AddNew fails ValidateRecord four times:
  ''' title, DateLastModified, group and sort order.
  ''' </summary>
  Public Overrides Sub AddNew()

    mbIsNew = True

    OldId = Guid.Empty
    RecordIsDeleted = False
    mDataRow = Me.CreateDataRow()

    ID = System.Guid.NewGuid()
    mDataRow("CreatedDateTime") = DateTime.Now
    mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue

  End Sub

  ''' <summary>
  ''' Keeps the current field values but empties the key and OldId and marks the object as new, so
  ''' the next save takes the insert path instead of updating the source row. The key is left as
  ''' Guid.Empty here, not regenerated.
  ''' </summary>
  Public Overrides Sub Clone()

    mbIsNew = True

    OldId = Guid.Empty
    mDataRow("ReportCriteriaControlID") = Guid.Empty

  End Sub

  Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
    Return MyBase.RecordExists(filterArgs)
  End Function

  ''' <summary>
  ''' DBNull returns False without a query. Any other value becomes an equality filter on the key
  ''' and goes through the filter overload.
  ''' </summary>
  Public Overrides Function RecordExists(ByVal Value As Object) As Boolean
    If IsDBNull(Value) Then
      Return False
    Else
      Dim args As New FilterArguments()
      With args
        .ClearFilterParameters()
        .Id("=") = Value
      End With
      Return RecordExists(args)
    End If
  End Function

  ''' <summary>
  ''' A fresh instance's DataTable serves only as the template for the new row's schema and
  ''' defaults. The base then copies the columns listed in FieldNames.
  ''' </summary>
  Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
    Dim newDataRow = New ReportCriteriaControl(mSysArgs, mDbTransaction).mDataTable.NewRow
    MyBase.InitDataRow(dataRow, newDataRow, FieldNames.ToArray)
  End Sub

  ''' <summary>
  ''' Typed wrapper that fixes the key type of the base lookup to Guid.
  ''' </summary>
  Public Overloads Function GetIdByCode(ByVal value As String) As System.Guid
    Return MyBase.GetIdByCode(Of System.Guid)(value)
  End Function

  Public Overrides Function GetFieldNames() As String()
    Return FieldNames.ToArray()
  End Function

  ''' <summary>
  ''' The value must be castable to Guid, or CType throws. Guid.Empty returns MissingParameter
  ''' without touching the database; any other key is opened through an equality filter.
  ''' </summary>
  Public Overrides Function OpenRecord(ByVal value As Object) As Torvovia.Interfaces.IMethodResult
    If CType(value, Guid) = System.Guid.Empty Then
      Return New MethodResult(IMethodResult.MethodResultStatus.MissingParameter, "Unable to open record where Id has not been specified.")
    Else
      Dim args As New FilterArguments()
      With args
        .ClearFilterParameters()
        .Id("=") = value
      End With
      Return OpenRecordByFilterArguments(args)
    End If
  End Function

  Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
    Return MyBase.OpenRecordByFilterArguments(filterArgs)
  End Function

  ''' <summary>
  ''' Exact-match lookup on the title. Saves that go through ValidateRecordUsingDatabase keep titles
  ''' unique across keys, so at most one such row is expected.
  ''' </summary>
  Public Function OpenRecordByReportTitle(ByVal reportTitle As String) As Torvovia.Interfaces.IMethodResult
    Dim filterArgs As New FilterArguments()
    With filterArgs
      .ClearFilterParameters()
      .ReportTitle("=") = reportTitle
    End With

    Return OpenRecordByFilterArguments(filterArgs)
  End Function

  ''' <summary>
  ''' Uses the same title filter as OpenRecordByReportTitle, but only tests for existence.
  ''' </summary>
  Public Function RecordExistsForReportTitle(ByVal reportTitle As String) As Boolean
    Dim filterArgs As FilterArguments = New FilterArguments()
    With filterArgs
      .ClearFilterParameters()
      .ReportTitle("=") = reportTitle
    End With

    Return RecordExists(filterArgs)
  End Function

  ''' <summary>
  ''' Parameterless save; the base overload decides which broadcast flag to pass.
  ''' </summary>
  Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult
    Return MyBase.SaveRecord()
  End Function

  ''' <summary>
  ''' The event type is fixed from mbIsNew before anything else, so audit and broadcast report
  ''' AddRecord for a first save and UpdateRecord afterwards. Windows and web client types hand the
  ''' whole save to the provider and return at once, skipping the validation, concurrency check and
  ''' audit below; the provider's error text goes into the result.
  ''' </summary>
  Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
    Dim myMethodResult = New MethodResult()
    Dim objectEventType As IObjectEvents.zalbeRexAction
    If mbIsNew Then
      objectEventType = IObjectEvents.zalbeRexAction.AddRecord
    Else
      objectEventType = IObjectEvents.zalbeRexAction.UpdateRecord
    End If

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WindowsClient, ISystemArguments.ClientTypeIndex.WebClient
        Dim result = New MethodResult()
        If mSysArgs.DalvaVanProvider.SaveRecordData(Me, result.ErrorMessage) Then
          If broadCastEvents Then Broadcast(objectEventType, ID)
          result.Result = IMethodResult.MethodResultStatus.Successful
        Else
          result.Result = IMethodResult.MethodResultStatus.Unsuccessful
        End If

        Return result
    End Select

    ' Cleared first so a flag left by an earlier conflict does not outlive this save. It is set
    ' again only when the update matches no row.
    ReOpenRequired = False

    ' Field checks and database checks fill one list, so all problems come back together. Any
    ' entry stops the save before SQL is built.
    Dim validationResults = ValidateRecord()

    ValidateRecordUsingDatabase(validationResults)


    If validationResults.Count > 0 Then Return New MethodResult(validationResults)

    ' An unchanged object returns Successful without a round trip, and mbIsNew and the time stamp
    ' stay as they were.
    If Not HasChanges() Then Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

    Try
      ' The insert or update choice is made inside from mbIsNew, while the time-stamp parameter
      ' direction follows the flag passed here. Passing mbIsNew for both keeps them in step.
      Dim myCmd As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
      'Save the record

      'Check to see if row has been updated
      If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myCmd) = 0 Then
        ' A count of zero is read as a concurrency conflict: the row was changed or removed after
        ' it was read, so the key or time stamp no longer matches. ReOpenRequired tells the caller
        ' to reload before retrying, and nothing below runs.
        ReOpenRequired = True
        Return New MethodResult(IMethodResult.MethodResultStatus.Concurrency)
      End If

      'If this object contains a time stamp field then make sure we get its updated value
      If "ConcurTimeStamp".Length > 0 Then
        ' The literal is non-empty, so this step always runs. The stamp returned by the trailing
        ' SELECT replaces the old one, which keeps the next update's WHERE clause current.
        mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myCmd, "ConcurTimeStamp")
      End If

      ' Audit runs before AcceptChanges, while the DataRow still holds its pending changes.
      SaveRecordAudit(objectEventType)

      ' Under DataRow rules, the current values now become the original values.
      mDataRow.AcceptChanges()

      If broadCastEvents Then Broadcast(objectEventType, ID)

      ' OldId now follows the saved key, so the next update's @WhereId finds this row even if ID
      ' is changed later.
      OldId = ID

      mbIsNew = False

      myMethodResult.Result = IMethodResult.MethodResultStatus.Successful

    Catch ex As Exception
      ' Any exception becomes an unsuccessful result. If it happens before the steps above run,
      ' mbIsNew and OldId keep their earlier values, so a retry takes the same insert or update
      ' path.
      myMethodResult = New MethodResult("Error Saving Report Criteria Control", ex)
    End Try


    Return myMethodResult

  End Function

  ''' <summary>
  ''' This type does not support checked-list saving; every call throws SystemException.
  ''' </summary>
  Public Overrides Function SaveCheckedListData(ByVal datObject As Torvovia.Interfaces.IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
    Throw New SystemException("SaveCheckedListData not supported for " + GetTypeName())
  End Function

  Public Overrides ReadOnly Property HasChanges() As Boolean
    Get
      Return MyBase.HasChanges()
    End Get
  End Property

  Protected Overrides Function SaveRecordDbCommandCreate(ByRef MyDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
    Dim myDbCommand As DbCommand = Nothing
    Dim mySqlStringBuilder As New System.Text.StringBuilder

    If mbIsNew Then
      myDbCommand = CreateInsertDbCommand(MyDb)
    Else
      myDbCommand = CreateUpdateDbCommand(MyDb)
    End If

    SaveRecordDbCommandCreateAddParameters(MyDb, myDbCommand, bIsInsert)

    Return myDbCommand

  End Function

  Protected Overrides Function CreateInsertDbCommand(MyDb As Database) As DbCommand
    Dim mySqlStringBuilder As New System.Text.StringBuilder

    mySqlStringBuilder.Append("INSERT INTO [Core].[ReportCriteriaControl](")
    mySqlStringBuilder.Append("ReportCriteriaControlID")
    mySqlStringBuilder.Append(", ReportTitle")
    mySqlStringBuilder.Append(", ProcessAssemblyName")
    mySqlStringBuilder.Append(", ProcessTypeName")
    mySqlStringBuilder.Append(", DeletedDate")
    mySqlStringBuilder.Append(", DateLastModified")
    mySqlStringBuilder.Append(", ReportCriteriaGroupID")
    mySqlStringBuilder.Append(", ReportCriteriaControlSortOrder")
    mySqlStringBuilder.Append(", TableOrViewName")
    mySqlStringBuilder.Append(") VALUES(")
    mySqlStringBuilder.Append(" @ReportCriteriaControlID")
    mySqlStringBuilder.Append(", @ReportTitle")
    mySqlStringBuilder.Append(", @ProcessAssemblyName")
    mySqlStringBuilder.Append(", @ProcessTypeName")
    mySqlStringBuilder.Append(", @DeletedDate")
    mySqlStringBuilder.Append(", @DateLastModified")
    mySqlStringBuilder.Append(", @ReportCriteriaGroupID")
    mySqlStringBuilder.Append(", @ReportCriteriaControlSortOrder")
    mySqlStringBuilder.Append(", @TableOrViewName")
    mySqlStringBuilder.Append("); SELECT @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[ReportCriteriaControl] WHERE ReportCriteriaControlID= @WhereId")

    Dim myCmd As DbCommand

    myCmd = MyDb.GetSqlStringCommand(mySqlStringBuilder.ToString())
    MyDb.AddInParameter(myCmd, "WhereId", DbType.Guid, ID)

    mySqlStringBuilder = Nothing

    Return myCmd
  End Function

  ''' <summary>
  ''' The SET list comes from SaveRecordUpdateSQLGet in the base. The WHERE clause needs both the
  ''' loaded key and the loaded time stamp; if another save has changed the stamp, no row matches
  ''' and SaveRecord reports Concurrency. The trailing SELECT returns the current stamp through the
  ''' same InputOutput parameter.
  ''' </summary>
  Protected Overrides Function CreateUpdateDbCommand(MyDb As Database) As DbCommand
    Dim mySqlStringBuilder As New System.Text.StringBuilder

    mySqlStringBuilder.Append("UPDATE [Core].[ReportCriteriaControl] SET ")
    mySqlStringBuilder.Append(SaveRecordUpdateSQLGet())
    mySqlStringBuilder.Append(" WHERE ReportCriteriaControlID = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
    mySqlStringBuilder.Append("; SELECT @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[ReportCriteriaControl] WHERE ReportCriteriaControlID=@WhereId")

    Dim myCmd As DbCommand

    myCmd = MyDb.GetSqlStringCommand(mySqlStringBuilder.ToString())
    ' Bound to OldId rather than ID, so the row is found under the key it was read with even if ID
    ' has changed since.
    MyDb.AddInParameter(myCmd, "WhereId", DbType.Guid, OldId)

    mySqlStringBuilder = Nothing

    Return myCmd
  End Function

  Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef MyDb As Database, ByVal MyDbCommand As System.Data.Common.DbCommand, bIsInsert As Boolean)

    MyDb.AddInParameter(MyDbCommand, "ReportCriteriaControlID", DbType.Guid, ID)
    MyDb.AddInParameter(MyDbCommand, "ReportTitle", DbType.String, ReportTitle)
    MyDb.AddInParameter(MyDbCommand, ReportCriteriaControl.DISPLAY_FIELDNAME, DbType.String, ProcessAssemblyName)
    MyDb.AddInParameter(MyDbCommand, "ProcessTypeName", DbType.String, ProcessTypeName)
    MyDb.AddInParameter(MyDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
    MyDb.AddInParameter(MyDbCommand, "DateLastModified", DbType.DateTime, DateLastModified)
    MyDb.AddInParameter(MyDbCommand, "ReportCriteriaGroupID", DbType.Guid, ReportCriteriaGroupID)
    MyDb.AddInParameter(MyDbCommand, "ReportCriteriaControlSortOrder", DbType.Int32, ReportCriteriaControlSortOrder)
    MyDb.AddInParameter(MyDbCommand, "TableOrViewName", DbType.String, TableOrViewName)

    Dim p = (CType(MyDbCommand, SqlCommand)).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
    ' An insert has no earlier stamp, so the parameter is output only. An update sends the loaded
    ' stamp in for the WHERE check and gets the new one back in the same parameter.
    If bIsInsert Then
      p.Direction = ParameterDirection.Output
    Else
      p.Direction = ParameterDirection.InputOutput
      p.Value = ConcurTimeStamp
    End If

  End Sub

  ''' <summary>
  ''' In-memory checks only. Each failure adds one result keyed by property name instead of stopping
  ''' at the first. For example, a title, a DateLastModified and a group with sort order 0 give
  ''' exactly one result, for ReportCriteriaControlSortOrder. The string length attributes are not
  ''' checked here.
  ''' </summary>
  Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
    Dim validationResults As New List(Of IValidateRecordResult)

    If String.IsNullOrEmpty(ReportTitle) Then validationResults.Add(New ValidateRecordResult("ReportTitle", "Report Title must be specified."))
    If DateLastModified = Torvovia.Interfaces.Constants.EmptyDateValue Then validationResults.Add(New ValidateRecordResult("DateLastModified", "Date Last Modified must be specified."))

    If ReportCriteriaGroupID.Equals(Guid.Empty) Then validationResults.Add(New ValidateRecordResult("ReportCriteriaGroupID", "Report Criteria Group must be specified."))
    If ReportCriteriaControlSortOrder = 0 Then validationResults.Add(New ValidateRecordResult("ReportCriteriaControlSortOrder", "Sort Order must be specified."))

    Return validationResults

  End Function

  ''' <summary>
  ''' Adds to the list from ValidateRecord. The title check counts rows with the same ReportTitle
  ''' under a different key; a re-save of this record then confirms that its in-memory time stamp
  ''' still matches the stored row.
  ''' </summary>
  Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

    Dim filterArgs As New FilterArguments()
    With filterArgs
      .ClearFilterParameters()
      .ReportTitle("=") = ReportTitle
      ' Excluding this key lets an update keep its own title. A new record's freshly generated key
      ' matches no row, so any existing row with the same title counts against it.
      .Id("<>") = ID
    End With

    If RecordCount(filterArgs) > 0 Then errors.Add(New ValidateRecordResult("ReportTitle", "A record with this Report Title already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))

    If Not IsTimeStampCurrent() Then errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))

  End Sub

  ''' <summary>
  ''' Filters on OldId and the current ConcurTimeStamp together, and the base overload decides from
  ''' that filter whether the stamp is current. The literal column name is non-empty, so this filter
  ''' path is the one taken.
  ''' </summary>
  Public Overrides Function IsTimeStampCurrent() As Boolean
    '******************************************************************************
    'Test here to see if the current time stamp matched the time stamp value
    'stored in the database.
    'If there is no time stamp field for this business object, just return true
    '******************************************************************************

    If "ConcurTimeStamp".Length = 0 Then
      Return True
    Else
      Dim args As New FilterArguments()
      With args
        .ClearFilterParameters()
        .Id("=") = OldId
        .ConcurTimeStamp("=") = ConcurTimeStamp
      End With
      Return IsTimeStampCurrent(args)
    End If

  End Function

  '******************************************************************************
  'This sub does the actual DELETE SQL Command
  '******************************************************************************
  Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

    ' Steps run in order: reject an empty key, hand off to the provider for Windows and web
    ' clients, open the record, return early if it is already deleted, run DeleteRecordOK, delete
    ' children, run the delete command, then audit and broadcast. Any failure returns at once.
    ' value must not be Nothing, because Equals is called on it.
    Dim objectEventType As IObjectEvents.zalbeRexAction = IObjectEvents.zalbeRexAction.DeleteRecord

    If value.Equals(System.Guid.Empty) Then Return New MethodResult(IMethodResult.MethodResultStatus.MissingParameter, "Unable to delete " + ClassNameAsWords + " & record where ReportCriteriaControlID has not been specified.")


    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WindowsClient, ISystemArguments.ClientTypeIndex.WebClient
        Dim result = New MethodResult()

        If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
          If broadCastEvents Then Broadcast(objectEventType, value)
          result.Result = IMethodResult.MethodResultStatus.Successful
        Else
          result.Result = IMethodResult.MethodResultStatus.Unsuccessful
        End If

        Return result
    End Select

    Try
      Dim myMethodResult = Me.OpenRecord(value)
      ' A record whose DeletedDate is earlier than the server date returns Successful with no SQL,
      ' unless EnforceDelete is set. A failed open falls through to the next line and is returned
      ' as is.
      If myMethodResult.Result = IMethodResult.MethodResultStatus.Successful AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
      If myMethodResult.Result <> IMethodResult.MethodResultStatus.Successful Then Return myMethodResult

      ' ignoreWarnings is forced to True here, so only error messages from DeleteRecordOK can
      ' block this delete; warnings never do.
      myMethodResult = DeleteRecordOK(value, True)
      If myMethodResult.Result <> IMethodResult.MethodResultStatus.Successful Then Return myMethodResult

      '*********************************************************************
      'Start of child records
      '*********************************************************************
      myMethodResult = DeleteChildren(CType(value, Guid), broadCastEvents, ignoreWarnings)
      If myMethodResult.Result <> IMethodResult.MethodResultStatus.Successful Then Return myMethodResult
      '*********************************************************************
      'End of child records
      '*********************************************************************

      Dim filterArgs As New FilterArguments()
      filterArgs.ClearFilterParameters()
      filterArgs.Id("=") = value

      ' The base CreateDeleteDbCommand builds the statement from the key filter above, and the
      ' Using block disposes it.
      Using cmd As DbCommand = CreateDeleteDbCommand(filterArgs)
        Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
      End Using

      ' Set only after the command ran without an exception, and before the audit and broadcast.
      RecordIsDeleted = True
      DeleteRecordAudit()

      If broadCastEvents Then Broadcast(objectEventType, value)

      Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    Catch ex As Exception
      ' SQL Server error 547 is a constraint conflict, such as another table still referencing
      ' this row. It gets the message built by CoreApplication; any other error is returned with
      ' its raw text.
      If TypeOf ex Is SqlException AndAlso CType(ex, SqlException).Number = 547 Then
        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
      Else
        Return New MethodResult("Error Deleting 'Report Criteria Control' Record: " + ex.Message, ex)
      End If
    End Try

  End Function

  ''' <summary>
  ''' Returns Successful when the delete may proceed. Otherwise the result keeps Warning status,
  ''' with ErrorMessage or WarningMessage filled in. Windows and web clients get the provider's
  ''' decision; locally, filter-argument rows that reference this key block the delete.
  ''' </summary>
  Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
    Dim myDeleteAllowedMethodResult = New MethodResult(IMethodResult.MethodResultStatus.Warning)

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WindowsClient, ISystemArguments.ClientTypeIndex.WebClient
        If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, myDeleteAllowedMethodResult.ErrorMessage, myDeleteAllowedMethodResult.WarningMessage, ignoreWarnings) Then
          myDeleteAllowedMethodResult.Result = IMethodResult.MethodResultStatus.Successful
        Else
          myDeleteAllowedMethodResult.Result = IMethodResult.MethodResultStatus.Warning
        End If

        Return myDeleteAllowedMethodResult
    End Select

    Dim recsAssignedTo As Integer = 0
    Dim classNameAsWordsToDelete = ClassNameAsWords

    Dim ReportCriteriaControlFilterArgument = New ReportCriteriaControlFilterArgument(mSysArgs, mDbTransaction)
    ' Counts child rows for this key as of now. For example, with 3 rows the error reads "Report
    ' Criteria Control is currently assigned to 3 … record(s), cannot delete".
    recsAssignedTo = ReportCriteriaControlFilterArgument.RecordCountByReportCriteriaControlId(value, System.DateTime.Now)

    If recsAssignedTo > 0 Then
      myDeleteAllowedMethodResult.ErrorMessage &= classNameAsWordsToDelete & " is currently assigned to " & recsAssignedTo & " " & ReportCriteriaControlFilterArgument.ClassNameAsWords & " record(s), cannot delete" & vbNewLine
    End If

    ' Check if any error messages generated
    If Len(myDeleteAllowedMethodResult.ErrorMessage) > 0 Then Return myDeleteAllowedMethodResult

    ' Errors were returned above, before ignoreWarnings is read, so ignoring warnings can never
    ' override a blocking reference.
    If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

    '*****************************************************************************
    'If you get here, there are no fatal (error) messages but there may be
    'one or more warning messages generated
    '*****************************************************************************
    If Len(myDeleteAllowedMethodResult.WarningMessage) > 0 Then Return myDeleteAllowedMethodResult

    '*****************************************************************************
    'If you get here, no error or warning messages were generated, its OK to delete
    '*****************************************************************************
    myDeleteAllowedMethodResult.Result = IMethodResult.MethodResultStatus.Successful
    Return myDeleteAllowedMethodResult

  End Function

  ''' <summary>
  ''' Hands off to the base batch delete with a new instance that carries mSysArgs but not this
  ''' object's transaction.
  ''' </summary>
  Public Overrides Function DeleteRecordsByIds(ids As Object(), broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
    Return DeleteRecordsByIds(New ReportCriteriaControl(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
  End Function

  '******************************************************************************
  'Deletes ALL Report Criteria Control records regardless of the deleted date field
  '******************************************************************************
  Public Overrides Function DeleteAllRecords() As IMethodResult
    ' Passes False for both the broadcast and the ignore-warnings arguments, in the same order
    ' DeleteRecordsByID uses.
    Dim args As New FilterArguments()
    args.ClearFilterParameters()
    Return DeleteRecordsByFilterArguments(args, False, False)
  End Function

  ''' <summary>
  ''' Deletes no child rows and always returns Successful, so DeleteRecord's child step never
  ''' blocks.
  ''' </summary>
  Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
    Try
      Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    Catch ex As Exception
      Return New MethodResult("Error deleting child records for Report Criteria Control", ex)
    End Try
  End Function

  ''' <summary>
  ''' Unlike the other key filters in this class, this one does not call ClearFilterParameters
  ''' first, so whatever the FilterArguments constructor added stays alongside the key.
  ''' </summary>
  Public Function DeleteRecordsByID(ByVal value As Guid, ByVal bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
    Dim args As New FilterArguments()
    args.Id("=") = value

    Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)

  End Function

  ''' <summary>
  ''' Deletes every control of one group through the same base path, again without clearing the
  ''' filter first.
  ''' </summary>
  Public Function DeleteRecordsByReportCriteriaGroupID(ByVal value As Guid, ByVal bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
    Dim args As New FilterArguments()
    args.ReportCriteriaGroupID("=") = value

    Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)

  End Function


  '******************************************************************************
  'Re-activates a business object that has been deleted.
  '******************************************************************************
  Public Overrides Sub ReActivateRecord(ByVal value As Object)
    ' The literal is non-empty, so the method always goes on. It opens the row on a separate
    ' instance in the same transaction, sets DeletedDate to EmptyDateValue (which also clears
    ' RecordIsDeleted) and saves; either failure throws ApplicationException with the result's
    ' message. ReActivateChildRecords runs only after that save succeeds.
    If "DeletedDate".Length = 0 Then Exit Sub
    Dim myObject As New ReportCriteriaControl(mSysArgs, mDbTransaction)
    Dim result As IMethodResult = myObject.OpenRecord(value)
    If result.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New ApplicationException(result.ErrorMessage)

    myObject.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
    result = myObject.SaveRecord()
    If result.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New ApplicationException(result.ErrorMessage)

    ReActivateChildRecords(value)

  End Sub

  ''' <summary>
  ''' Starts from a fresh FilterArguments, so the constructor's deleted-date default applies.
  ''' </summary>
  Public Function ReportCriteriaControls() As IQueryable(Of ReportCriteriaControl)
    Return ReportCriteriaControls(New FilterArguments())
  End Function

  ''' <summary>
  ''' Loads the matching rows and wraps each one in its own instance through OpenRecordByDataRow,
  ''' sharing mSysArgs and the transaction. The IQueryable sits over an in-memory array, so further
  ''' LINQ operators run in memory, not in SQL. No provider hand-off happens here; every client type
  ''' queries the database directly.
  ''' </summary>
  Private Function ReportCriteriaControls(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As IQueryable(Of ReportCriteriaControl)

    Dim newList As New List(Of ReportCriteriaControl)
    Dim dtList As DataTable
    Dim item As ReportCriteriaControl
    Dim strOptionalWhere As String = ""
    Dim strSQLSelect As String = "SELECT  ReportCriteriaControlID, ReportTitle, ProcessAssemblyName, ProcessTypeName, CreatedDateTime, DeletedDate, ConcurTimeStamp, DateLastModified, ReportCriteriaGroupID, ReportCriteriaControlSortOrder, TableOrViewName FROM [Core].[ReportCriteriaControl]"
    Dim strGroupBy As String = ""

    Try
      Using myCmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, strSQLSelect, strGroupBy)
        dtList = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCmd)
      End Using

      For Each row As DataRow In dtList.Rows
        item = New ReportCriteriaControl(mSysArgs, mDbTransaction)
        item.OpenRecordByDataRow(row)
        newList.Add(item)
      Next

      Return newList.ToArray().AsQueryable

    Catch ex As Exception
      Throw ex
    End Try

  End Function

  Public Overrides Function ListAsDataTable() As DataTable
    Return ListAsDataTable(New FilterArguments())
  End Function

  ''' <summary>
  ''' Windows and web clients get the provider's table. Other client types run LIST_SQL with the
  ''' generated WHERE and the ProcessAssemblyName ORDER BY. Only an empty OptionalStringArgument is
  ''' accepted, and unlike FetchList, filterArgs must not be Nothing here.
  ''' </summary>
  Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable

    If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.WindowsClient OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.WebClient Then Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

    Dim selectSql As String
    Dim groupBy As String
    Dim orderBy As String

    Select Case filterArgs.OptionalStringArgument
      Case ""
        selectSql = LIST_SQL
        orderBy = LIST_SQL_ORDER_BY
        groupBy = ""
      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select

    'Create where clause
    Dim where As String = Data.CreateWhereFromArrayList(filterArgs)

    Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, where, orderBy, groupBy)
      Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
    End Using
  End Function

  Public Overrides Function FetchListForComboControl() As DataTable
    Return FetchListForComboControl(New FilterArguments())
  End Function

  ''' <summary>
  ''' Returns only the key as [ID] and the title, sorted by title ascending, and leaves running the
  ''' query to the five-argument base overload. Any non-empty OptionalStringArgument throws
  ''' SystemException.
  ''' </summary>
  Public Overrides Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
    Dim strSQLFrom As String = ""
    Dim whereClause As String
    Dim orderBy As String
    Dim groupBy As String = ""

    Select Case filterArgs.OptionalStringArgument
      Case ""
        groupBy = ""
        orderBy = ""
        strSQLFrom = "SELECT  [Core].[ReportCriteriaControl].ReportCriteriaControlID As [ID], [Core].[ReportCriteriaControl].ReportTitle AS [Report Title] FROM [Core].[ReportCriteriaControl]"
        orderBy = " ORDER BY .[Core].[ReportCriteriaControl].ReportTitle ASC"
      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select

    'Create where clause
    whereClause = Data.CreateWhereFromArrayList(filterArgs)

    Return Me.FetchListForComboControl(filterArgs, strSQLFrom, whereClause, orderBy, groupBy)
  End Function

  ''' <summary>
  ''' Judges uniqueness of a list row on ReportTitle alone, matching the database check made before
  ''' saving. The field name goes through GetMappedFieldNames before the comparison.
  ''' </summary>
  Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean

    Dim fields As String() = {"ReportTitle"}

    fields = GetMappedFieldNames(fields)

    Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, fields)

  End Function

  ''' <summary>
  ''' Passes an empty ORDER BY text to the two-argument overload.
  ''' </summary>
  Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Object

    Dim orderBySQL As String = ""
    Return FetchList(filterArgs, orderBySQL)

  End Function

  ''' <summary>
  ''' A Nothing filter is replaced with a new FilterArguments, so callers may pass Nothing. Because
  ''' of the INNER JOIN, a control whose group row does not exist is left out, and the group's name
  ''' comes back as [Report Criteria Group].
  ''' </summary>
  Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal orderBySQL As String) As Object
    If filterArgs Is Nothing Then filterArgs = New FilterArguments()

    Dim strSQLFrom As String
    Dim whereClause As String
    Dim groupBy As String

    Select Case filterArgs.OptionalStringArgument
      Case ""
        strSQLFrom = "SELECT [Core].[ReportCriteriaControl].ReportCriteriaControlID AS [ID], [Core].[ReportCriteriaControl].ReportTitle AS [Report Title], [Core].[ReportCriteriaControl].ProcessAssemblyName AS [Process Assembly Name], [Core].[ReportCriteriaControl].ProcessTypeName AS [Process Type Name], [Core].[ReportCriteriaControl].DeletedDate AS [Deleted Date], [Core].[ReportCriteriaControl].ConcurTimeStamp AS [Concur Time Stamp], [Core].[ReportCriteriaControl].DateLastModified AS [Date Last Modified], [Core].[ReportCriteriaGroup].ReportCriteriaGroupID, [Core].[ReportCriteriaGroup].ReportCriteriaGroupName AS [Report Criteria Group], [Core].[ReportCriteriaControl].ReportCriteriaControlSortOrder AS [Sort Order], [Core].[ReportCriteriaControl].TableOrViewName AS [Table/View Name] FROM [Core].[ReportCriteriaControl]  INNER JOIN Core.[ReportCriteriaGroup] ON [Core].[ReportCriteriaControl].[ReportCriteriaGroupID] = Core.[ReportCriteriaGroup].[ReportCriteriaGroupID]"
        groupBy = ""
      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select

    'Create where clause
    whereClause = Data.CreateWhereFromArrayList(filterArgs)

    Return Me.FetchList(filterArgs, strSQLFrom, whereClause, orderBySQL, groupBy)

  End Function

  ''' <summary>
  ''' No named fetches are defined. Outside the provider path, every fetchName throws
  ''' SystemException naming this type.
  ''' </summary>
  Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataSet

    If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.WindowsClient OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.WebClient Then Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

    Select Case fetchName

      Case Else
        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)

    End Select
  End Function

  '***********************************************************
  ' Use PerformGenericOperation for non-standard operations:
  '***********************************************************
  Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
    ' No local operations are defined. Outside the provider path, errmsg names the unsupported
    ' method and the function returns False without throwing.
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WindowsClient, ISystemArguments.ClientTypeIndex.WebClient
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
    End Select

    Select Case methodName

      Case Else
        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
        Return False
    End Select

  End Function

  ''' <summary>
  ''' Follows the same pattern for the DataSet overload: the provider handles Windows and web
  ''' clients, and any other client type gets an errmsg and False.
  ''' </summary>
  Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errmsg As String) As Boolean

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WindowsClient, ISystemArguments.ClientTypeIndex.WebClient
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errmsg)
    End Select

    Select Case fetchName

      Case Else
        errmsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
        Return False
    End Select

  End Function

  Public Function ListAsReportCriteriaControls() As List(Of ReportCriteriaControl)
    Return ListAsReportCriteriaControls(New FilterArguments())
  End Function

  ''' <summary>
  ''' Runs the same query and per-row loading as ReportCriteriaControls, but returns a List instead
  ''' of a queryable.
  ''' </summary>
  Private Function ListAsReportCriteriaControls(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of ReportCriteriaControl)

    Dim newList As New List(Of ReportCriteriaControl)
    Dim dtList As DataTable
    Dim item As ReportCriteriaControl
    Dim strOptionalWhere As String = ""
    Dim strSQLSelect As String = "SELECT  ReportCriteriaControlID, ReportTitle, ProcessAssemblyName, ProcessTypeName, CreatedDateTime, DeletedDate, ConcurTimeStamp, DateLastModified, ReportCriteriaGroupID, ReportCriteriaControlSortOrder, TableOrViewName FROM [Core].[ReportCriteriaControl]"
    Dim strGroupBy As String = ""

    Try
      Using myCmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, strSQLSelect, strGroupBy)
        dtList = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCmd)
      End Using

      For Each row As DataRow In dtList.Rows
        item = New ReportCriteriaControl(mSysArgs, mDbTransaction)
        item.OpenRecordByDataRow(row)
        newList.Add(item)
      Next

      Return newList

    Catch ex As Exception
      Throw ex
    End Try

  End Function

  ''' <summary>
  ''' Unlike OpenRecord, there is no Guid.Empty guard here; an empty key goes straight into the
  ''' filter and the base open handles it.
  ''' </summary>
  Public Function OpenRecordByID(ByVal Value As System.Guid) As IMethodResult
    Dim args As New FilterArguments()
    args.Id("=") = Value
    Return OpenRecordByFilterArguments(args)
  End Function

  ''' <summary>
  ''' These DeletedDate helpers add an on-or-after filter: passing a date D keeps rows whose
  ''' DeletedDate is D or later. The variants differ only in what they return: a queryable, a
  ''' DataTable, a List or a combo table.
  ''' </summary>
  Public Function ReportCriteriaControlsByDeletedDate(ByVal Value As DateTime) As IQueryable(Of ReportCriteriaControl)
    Dim filterArgs As New FilterArguments()
    filterArgs.DeletedDate(">=") = Value
    Return ReportCriteriaControls(filterArgs)
  End Function

  Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
    Dim filterArgs As New FilterArguments()
    filterArgs.DeletedDate(">=") = value
    Return ListAsDataTable(filterArgs)
  End Function

  Public Function ListAsReportCriteriaControlsByDeletedDate(ByVal value As DateTime) As List(Of ReportCriteriaControl)
    Dim filterArgs As New FilterArguments()
    filterArgs.DeletedDate(">=") = value
    Return ListAsReportCriteriaControls(filterArgs)
  End Function

  Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
    Dim filterArgs As New FilterArguments()
    filterArgs.DeletedDate(">=") = value
    Return FetchListForComboControl(filterArgs)
  End Function

  ''' <summary>
  ''' The group helpers combine an equality filter on ReportCriteriaGroupID with the same
  ''' on-or-after DeletedDate filter on one FilterArguments, so both conditions must hold.
  ''' </summary>
  Public Function ReportCriteriaControlsByReportCriteriaGroupID(ByVal Value As Guid, ByVal deletedDate As Date) As IQueryable(Of ReportCriteriaControl)
    Dim filterArgs As New FilterArguments()
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.ReportCriteriaGroupID("=") = Value
    Return ReportCriteriaControls(filterArgs)
  End Function

  Public Function ListAsDataTableByReportCriteriaGroupID(ByVal value As Guid, ByVal DeletedDate As Date) As DataTable
    Dim filterArgs As New FilterArguments()
    filterArgs.DeletedDate(">=") = DeletedDate
    filterArgs.ReportCriteriaGroupID("=") = value
    Return ListAsDataTable(filterArgs)
  End Function

  Public Function ListAsReportCriteriaControlsByReportCriteriaGroupID(ByVal value As Guid, ByVal deletedDate As Date) As List(Of ReportCriteriaControl)
    Dim filterArgs As New FilterArguments()
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.ReportCriteriaGroupID("=") = value
    Return ListAsReportCriteriaControls(filterArgs)
  End Function

  Public Function FetchListForComboControlByReportCriteriaGroupID(ByVal value As Guid, ByVal DeletedDate As Date) As DataTable
    Dim filterArgs As New FilterArguments()
    filterArgs.DeletedDate(">=") = DeletedDate
    filterArgs.ReportCriteriaGroupID("=") = value
    Return FetchListForComboControl(filterArgs)
  End Function

  ''' <summary>
  ''' Uses the same on-or-after DeletedDate filter as the list helpers, so counts line up with those
  ''' lists for the same date.
  ''' </summary>
  Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
    Dim filterArgs As New FilterArguments()
    filterArgs.DeletedDate(">=") = value
    Return RecordCount(filterArgs)
  End Function

  Public Function RecordCountByReportCriteriaGroupID(ByVal value As Guid, ByVal DeletedDate As Date) As Integer
    Dim filterArgs As New FilterArguments()
    filterArgs.DeletedDate(">=") = DeletedDate
    filterArgs.ReportCriteriaGroupID("=") = value
    Return RecordCount(filterArgs)
  End Function

  ''' <summary>
  ''' Does no setup. NewCommon is not called, so ClassNameAsWords and UsesDeletedDate keep whatever
  ''' the base leaves them as.
  ''' </summary>
  Public Sub New()
  End Sub

  Public Sub New(ByVal sysArgs As ISystemArguments)
    MyBase.New()
    NewCommon(sysArgs, Nothing)
  End Sub

  ''' <summary>
  ''' NewCommon is not called here either, so the display name and UsesDeletedDate are not set by
  ''' this constructor.
  ''' </summary>
  Public Sub New(ByVal transaction As DbTransaction)
    MyBase.New(transaction)
  End Sub

  ''' <summary>
  ''' Both values go to NewCommon and are reused by the objects this class creates, such as the
  ''' group, the filter-argument lookups and the list items.
  ''' </summary>
  Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
    '---------------------------------------------------------------
    'Only use the transaction object if absolutely necessary
    '---------------------------------------------------------------
    MyBase.New()
    NewCommon(sysArgs, transaction)
  End Sub

  ''' <summary>
  ''' Base setup runs first; then the display name used in messages is set and UsesDeletedDate is
  ''' turned on for this type.
  ''' </summary>
  Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
    MyBase.NewCommon(sysArgs, transaction)

    Me.ClassNameAsWords = ClassNameToText
    UsesDeletedDate = True

  End Sub

  ''' <summary>
  ''' Uses the same column list as the list queries and FieldNames.ToArray. A new column must be
  ''' added to all of them and to mDataTableInit together.
  ''' </summary>
  Public Overrides Function GetOpenRecordSelect() As String
    Return "SELECT  ReportCriteriaControlID, ReportTitle, ProcessAssemblyName, ProcessTypeName, CreatedDateTime, DeletedDate, ConcurTimeStamp, DateLastModified, ReportCriteriaGroupID, ReportCriteriaControlSortOrder, TableOrViewName FROM [Core].[ReportCriteriaControl]"
  End Function

  ''' <summary>
  ''' Reading converts the row to a dictionary. Writing fills the row (creating it if needed) and
  ''' sets OldId to the incoming key so a later save updates that row; a Guid.Empty key marks the
  ''' record new so it will be inserted, and RecordIsDeleted is recomputed. For example, a non-empty
  ''' key with DeletedDate equal to EmptyDateValue loads as an existing, active record.
  ''' </summary>
  Public Overrides Property RecordData() As Dictionary(Of Object, Object)
    Get
      Return Data.DataRowToRecordData(mDataRow)
    End Get
    Set(ByVal value As Dictionary(Of Object, Object))

      If mDataRow Is Nothing Then NewData()

      Data.RecordDataToDataRow(value, mDataRow)

      OldId = ID

      mbIsNew = CType(mDataRow("ReportCriteriaControlID"), Guid) = Guid.Empty
      RecordIsDeleted = (DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)

    End Set
  End Property

  ''' <summary>
  ''' The defaults are the unset values that ValidateRecord rejects: Guid.Empty, "", EmptyDateValue
  ''' and 0. CreatedDateTime has no default, so a new row holds DBNull there until AddNew stamps it.
  ''' Column order follows FieldNames.ToArray.
  ''' </summary>
  Protected Overrides Sub mDataTableInit()
    mDataTable = New DataTable()

    With mDataTable
      .Columns.Add(New DataColumn("ReportCriteriaControlID", GetType(Guid)) With {.DefaultValue = Guid.Empty})
      .Columns.Add(New DataColumn("ReportTitle", GetType(String)) With {.DefaultValue = ""})
      .Columns.Add(New DataColumn(ReportCriteriaControl.DISPLAY_FIELDNAME, GetType(String)) With {.DefaultValue = ""})
      .Columns.Add(New DataColumn("ProcessTypeName", GetType(String)) With {.DefaultValue = ""})
      .Columns.Add(New DataColumn("CreatedDateTime", GetType(DateTime)))
      .Columns.Add(New DataColumn("DeletedDate", GetType(DateTime)) With {.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue})
      .Columns.Add(New DataColumn("ConcurTimeStamp", GetType(Byte())) With {.DefaultValue = Nothing})
      .Columns.Add(New DataColumn("DateLastModified", GetType(Date)) With {.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue})
      .Columns.Add(New DataColumn("ReportCriteriaGroupID", GetType(Guid)) With {.DefaultValue = Guid.Empty})
      .Columns.Add(New DataColumn("ReportCriteriaControlSortOrder", GetType(Int32)) With {.DefaultValue = 0})
      .Columns.Add(New DataColumn("TableOrViewName", GetType(String)) With {.DefaultValue = ""})
    End With

  End Sub

  ''' <summary>
  ''' Both string arguments must parse as GUIDs, or the Guid constructor throws before any lookup. A
  ''' record is created only when OpenRecord reports NoRecordExisted; any other result leaves things
  ''' as they are. Assigning ID after AddNew replaces the random key with the caller's key. The
  ''' instance is built from SysArgs without a transaction, and the SaveRecord result is not read.
  ''' </summary>
  Public Sub CreateIfMissing(ByVal reportGUIDString As String, ByVal reportTitle As String, ByVal reportGroupGUID As String)
    Dim reportGUID = New System.Guid(reportGUIDString)
    Dim newReportCriteriaControl = New ReportCriteriaControl(SysArgs)
    If newReportCriteriaControl.OpenRecord(reportGUID).Result = IMethodResult.MethodResultStatus.NoRecordExisted Then
      newReportCriteriaControl.AddNew()
      newReportCriteriaControl.ID = reportGUID
      newReportCriteriaControl.ReportTitle = reportTitle
      newReportCriteriaControl.ReportCriteriaGroupID = New System.Guid(reportGroupGUID)
      newReportCriteriaControl.ReportCriteriaControlSortOrder = 0
      newReportCriteriaControl.TableOrViewName = String.Empty
      Call newReportCriteriaControl.SaveRecord()
    End If
    newReportCriteriaControl = Nothing
  End Sub

  Partial Public Class FilterArguments
    Inherits BaseFilterArguments

    Public Sub New()
      '************************************************************************
      'By Default, do not return deleted records.
      '************************************************************************

      AddDefaultDeletedDateParameter(ReportCriteriaControl.TABLE_NAME, "DeletedDate")
    End Sub

    ''' <summary>
    ''' Each filter property stores a value for one column of TABLE_NAME, with the DbType and the
    ''' comparison operator given in the index, as in Id("&lt;&gt;") = someId. The getter ignores
    ''' arithOperator and returns the stored value, or a default such as Guid.Empty when none is
    ''' set.
    ''' </summary>
    Public Property Id(Optional ByVal arithOperator As String = "=") As System.Guid
      Get
        Return GetFilterValue(Of System.Guid)(ReportCriteriaControl.TABLE_NAME, "ReportCriteriaControlID", System.Guid.Empty)
      End Get
      Set(ByVal value As System.Guid)
        SetFilter(ReportCriteriaControl.TABLE_NAME, "ReportCriteriaControlID", DbType.Guid, value, arithOperator)
      End Set
    End Property

    Public Property ReportTitle(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ReportCriteriaControl.TABLE_NAME, "ReportTitle", "")
      End Get
      Set(ByVal value As String)
        SetFilter(ReportCriteriaControl.TABLE_NAME, "ReportTitle", DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property ProcessAssemblyName(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ReportCriteriaControl.TABLE_NAME, ReportCriteriaControl.DISPLAY_FIELDNAME, "")
      End Get
      Set(ByVal value As String)
        SetFilter(ReportCriteriaControl.TABLE_NAME, ReportCriteriaControl.DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property ProcessTypeName(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ReportCriteriaControl.TABLE_NAME, "ProcessTypeName", "")
      End Get
      Set(ByVal value As String)
        SetFilter(ReportCriteriaControl.TABLE_NAME, "ProcessTypeName", DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
      Get
        Return GetFilterValue(Of Date)(ReportCriteriaControl.TABLE_NAME, "CreatedDateTime", Date.MinValue)
      End Get
      Set(ByVal value As Date)
        SetFilter(ReportCriteriaControl.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' The range helpers pass both bounds to SetDateRange in the base for the named column.
    ''' </summary>
    Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
      SetDateRange(ReportCriteriaControl.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
    End Sub

    Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
      Get
        Return GetFilterValue(Of Date)(ReportCriteriaControl.TABLE_NAME, "DeletedDate", Date.MinValue)
      End Get
      Set(ByVal value As Date)
        SetFilter(ReportCriteriaControl.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
      End Set
    End Property

    Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
      SetDateRange(ReportCriteriaControl.TABLE_NAME, "DeletedDate", fromDate, toDate)
    End Sub

    Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
      Get
        Return GetFilterValue(Of Byte())(ReportCriteriaControl.TABLE_NAME, "ConcurTimeStamp", Nothing)
      End Get
      Set(ByVal value As Byte())
        SetFilter(ReportCriteriaControl.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
      End Set
    End Property

    Public Property DateLastModified(Optional ByVal arithOperator As String = "=") As Date
      Get
        Return GetFilterValue(Of Date)(ReportCriteriaControl.TABLE_NAME, "DateLastModified", Date.MinValue)
      End Get
      Set(ByVal value As Date)
        SetFilter(ReportCriteriaControl.TABLE_NAME, "DateLastModified", DbType.DateTime, value, arithOperator)
      End Set
    End Property

    Public Sub DateLastModifiedRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
      SetDateRange(ReportCriteriaControl.TABLE_NAME, "DateLastModified", fromDate, toDate)
    End Sub

    Public Property ReportCriteriaGroupID(Optional ByVal arithOperator As String = "=") As Guid
      Get
        Return GetFilterValue(Of Guid)(ReportCriteriaControl.TABLE_NAME, "ReportCriteriaGroupID", Guid.Empty)
      End Get
      Set(ByVal value As Guid)
        SetFilter(ReportCriteriaControl.TABLE_NAME, "ReportCriteriaGroupID", DbType.Guid, value, arithOperator)
      End Set
    End Property

    Public Property ReportCriteriaControlSortOrder(Optional ByVal arithOperator As String = "=") As Int32
      Get
        Return GetFilterValue(Of Int32)(ReportCriteriaControl.TABLE_NAME, "ReportCriteriaControlSortOrder", 0)
      End Get
      Set(ByVal value As Int32)
        SetFilter(ReportCriteriaControl.TABLE_NAME, "ReportCriteriaControlSortOrder", DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public Property TableOrViewName(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ReportCriteriaControl.TABLE_NAME, "TableOrViewName", "")
      End Get
      Set(ByVal value As String)
        ' Uses AnsiString instead of String, unlike the other text filters, so this parameter is
        ' sent as a non-Unicode type.
        SetFilter(ReportCriteriaControl.TABLE_NAME, "TableOrViewName", DbType.AnsiString, value, arithOperator)
      End Set
    End Property

  End Class

#Region " FieldNames "
  Partial Public Class FieldNames
      ''' <summary>
      ''' Column-name constants. The key and ProcessAssemblyName have no constant of their own and
      ''' appear as literals in ToArray.
      ''' </summary>
      Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
      Public Const CreatedDateTime As String = "CreatedDateTime"
      Public Const DateLastModified As String = "DateLastModified"
      Public Const DeletedDate As String = "DeletedDate"
      Public Const ProcessTypeName As String = "ProcessTypeName"
      Public Const ReportCriteriaControlSortOrder As String = "ReportCriteriaControlSortOrder"
      Public Const ReportCriteriaGroupID As String = "ReportCriteriaGroupID"
      Public Const ReportTitle As String = "ReportTitle"
      Public Const TableOrViewName As String = "TableOrViewName"

    ''' <summary>
    ''' The order matches the DataTable columns and the SELECT lists. InitDataRow and GetFieldNames
    ''' both read this array, so a new column must be added here for those paths to see it.
    ''' </summary>
    Public Shared Function ToArray() As String()
      Return {"ReportCriteriaControlID", ReportTitle, "ProcessAssemblyName", ProcessTypeName, CreatedDateTime, DeletedDate, ConcurTimeStamp, DateLastModified, ReportCriteriaGroupID, ReportCriteriaControlSortOrder, TableOrViewName}
    End Function

  End Class
#End Region

End Class
