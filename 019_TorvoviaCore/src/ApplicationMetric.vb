#Region " Imports "
Imports System.Text
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Interfaces
Imports Torvovia.Interfaces.WelteLix
#End Region

#Region " ApplicationMetric Class "
Partial Public Class ApplicationMetric
  Inherits WelteLix.BaseBusinessClass
#Region "Class Constants"
  Public Const TABLE_NAME As String = "[Core].[ApplicationMetric]"
  Public Const PRIMARY_KEY_FIELDNAME As String = "ApplicationMetricId"
  Public Const DISPLAY_FIELDNAME As String = "MachineName"
  Private Const LIST_SQL As String = "SELECT ApplicationMetricId, MachineName AS [Machine Name], UserName AS [User Name], ProductName AS [Product Name], SessionId AS [Session Id], Dated AS [Dated], ApplicationMetricActivityId AS [Application Metric Activity Id], ObjectName AS [Object Name], OptionalDetail AS [Optional Detail], FormId AS [Form Id], Duration AS [Duration] FROM [Core].[ApplicationMetric]"
  Private Const LIST_SQL_ORDER_BY As String = " ORDER BY MachineName"
#End Region

  ''' <summary>
  ''' Returns this class's own filter type so the casts in FetchList and the uniqueness check
  ''' succeed.
  ''' </summary>
  Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
    Return New ApplicationMetric.FilterArguments
  End Function

  ''' <summary>
  ''' Maps a property used in a filter expression to its column name. Any property not listed throws
  ''' NotSupportedException and can't be filtered on.
  ''' </summary>
  Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
    Dim fieldName As String
    Select Case m.Name
      Case "ID"
        fieldName = PRIMARY_KEY_FIELDNAME
      ' This case matches a member whose name equals the DISPLAY_FIELDNAME value itself.
      Case DISPLAY_FIELDNAME
        fieldName = DISPLAY_FIELDNAME
      Case "UserName"
        fieldName = "UserName"
      Case "ProductName"
        fieldName = "ProductName"
      Case "SessionId"
        fieldName = "SessionId"
      Case "Dated"
        fieldName = "Dated"
      Case "ApplicationMetricActivityId"
        fieldName = "ApplicationMetricActivityId"
      Case "ObjectName"
        fieldName = "ObjectName"
      Case "OptionalDetail"
        fieldName = "OptionalDetail"
      Case "FormId"
        fieldName = "FormId"
      Case "DeletedDate"
        fieldName = "DeletedDate"
      Case "CreatedDateTime"
        fieldName = "CreatedDateTime"
      Case "ConcurTimeStamp"
        fieldName = "ConcurTimeStamp"
      Case Else
        Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
    End Select
    Return fieldName
  End Function

#Region "Properties"

  'Alias hiding base class 
  Public Shadows Property Id() As Integer
    Get
      ' The base Id is converted to Integer here, so callers of this class see a typed key.
      Return Data.ObjToInt32(MyBase.Id)
    End Get
    Set(ByVal value As Integer)
      MyBase.Id = value
    End Set
  End Property

  Public Shared Function ClassAsWords() As String
    Return "Application Metric"
  End Function

  Public Overrides ReadOnly Property UniqueDescription() As String
    Get
      Return MachineName
    End Get
  End Property


  Public Property MachineName() As String
    Get
      Return mDataRow(DISPLAY_FIELDNAME)
    End Get
    Set(ByVal value As String)
      ' Setters store trimmed text, and VB Trim turns Nothing into "". A value made only of spaces
      ' is therefore stored as "" and fails the length checks in ValidateRecord.
      mDataRow(DISPLAY_FIELDNAME) = Trim(value)
    End Set
  End Property

  Public Property UserName() As String
    Get
      Return mDataRow("UserName")
    End Get
    Set(ByVal value As String)
      mDataRow("UserName") = Trim(value)
    End Set
  End Property

  Public Property ProductName() As String
    Get
      Return mDataRow("ProductName")
    End Get
    Set(ByVal value As String)
      mDataRow("ProductName") = Trim(value)
    End Set
  End Property

  Public Property SessionId() As Guid
    Get
      Return CType(mDataRow("SessionId"), Guid)
    End Get
    Set(ByVal value As Guid)
      mDataRow("SessionId") = value
    End Set
  End Property

  Public Property Dated() As DateTime
    Get
      Return mDataRow("Dated")
    End Get
    Set(ByVal value As DateTime)
      mDataRow("Dated") = value
    End Set
  End Property

  Public Property ApplicationMetricActivityId() As Integer
    Get
      Return mDataRow("ApplicationMetricActivityId")
    End Get
    Set(ByVal value As Integer)
      mDataRow("ApplicationMetricActivityId") = value
    End Set
  End Property

  Private mApplicationMetricActivity As ApplicationMetricActivity

  Public ReadOnly Property ApplicationMetricActivity() As ApplicationMetricActivity
    Get
      ' The activity object is cached and reused. It is reloaded only when its Id no longer
      ' matches ApplicationMetricActivityId, so changing the foreign key is picked up on the next
      ' read.
      If mApplicationMetricActivity Is Nothing Then
        mApplicationMetricActivity = New ApplicationMetricActivity(SysArgs, mDbTransaction)
        mApplicationMetricActivity.AddNew()
      End If
      With mApplicationMetricActivity
        If .Id <> ApplicationMetricActivityId Then
          ' A zero key gives a blank new activity rather than a database read.
          If ApplicationMetricActivityId = 0 Then
            .AddNew()
          Else
            Dim methResult As IMethodResult = .OpenRecord(ApplicationMetricActivityId)
            If methResult.Result <> IMethodResult.MethodResultStatus.OK Then
              ' The cache is cleared before throwing so the next read tries again. The With block
              ' keeps its own reference, so .ClassNameAsWords() still works in the message.
              mApplicationMetricActivity = Nothing
              Throw New System.SystemException(String.Format("Unable To open {0} record. {1}", .ClassNameAsWords(), methResult.ErrorMessage))
            End If
          End If
        End If
      End With
      Return mApplicationMetricActivity
    End Get
  End Property

  Public Property ObjectName() As String
    Get
      Return mDataRow("ObjectName")
    End Get
    Set(ByVal value As String)
      mDataRow("ObjectName") = Trim(value)
    End Set
  End Property

  Public Property OptionalDetail() As String
    Get
      Return mDataRow("OptionalDetail")
    End Get
    Set(ByVal value As String)
      mDataRow("OptionalDetail") = Trim(value)
    End Set
  End Property

  Public Property FormId() As System.Guid
    Get
      Return mDataRow("FormId")
    End Get
    Set(ByVal value As System.Guid)
      mDataRow("FormId") = value
    End Set
  End Property

  Public Property DeletedDate() As System.DateTime
    Get
      Return mDataRow("DeletedDate")
    End Get
    Set(ByVal value As System.DateTime)
      ' DateTime.MinValue is stored as the empty-date value, so both mean "not deleted".
      ' RecordIsDeleted is kept in step with the value actually stored.
      If value = System.DateTime.MinValue Then value = Constants.EmptyDateValue
      RecordIsDeleted = (value <> Constants.EmptyDateValue)
      mDataRow("DeletedDate") = value
    End Set
  End Property

  Public ReadOnly Property CreatedDateTime() As System.DateTime
    Get
      ' CreatedDateTime has no column default, so it is DBNull until the first save. Callers get
      ' DateTime.MinValue instead of a cast error.
      If IsDBNull(mDataRow("CreatedDateTime")) Then
        Return System.DateTime.MinValue
      Else
        Return mDataRow("CreatedDateTime")
      End If
    End Get
  End Property

  Public Property ConcurTimeStamp() As Byte()
    Get
      ' A new record has no timestamp yet, and Nothing is returned for it.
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

#End Region


  '
  '#####################################################
  '####### Generated Code starts here #######
  '############       Do not modify       ############
  '###################################################
  '


  Public Overrides Function GetUIGroupControlProperties() As System.Collections.Generic.List(Of Interfaces.WelteLix.ControlGroupProperties)
    Return New Generic.List(Of Interfaces.WelteLix.ControlGroupProperties)
  End Function

  Public Overrides Function GetEditUISchema() As System.Collections.Generic.List(Of Interfaces.WelteLix.ControlProperties)
    Dim reply As New System.Collections.Generic.List(Of Interfaces.WelteLix.ControlProperties)

    'MachineName
    Dim ctrlProp As New Interfaces.WelteLix.ControlProperties
    ctrlProp.ControlGroupIndex = 0
    ' The edit control binds to the display column, which the MachineName property reads and
    ' writes.
    ctrlProp.PropertyName = DISPLAY_FIELDNAME
    ctrlProp.Caption = "Machine Name"
    ctrlProp.ControlTypeName = "TextEdit"
    ctrlProp.IgnoreValue = String.Empty
    ctrlProp.InitialValue = MachineName
    ctrlProp.MaxLength = 100
    ctrlProp.ValidationMethod = Interfaces.WelteLix.ControlProperties.ValidationMethodIndex.NotNull
    reply.Add(ctrlProp)

    'UserName
    Dim ctrlProp2 As New Interfaces.WelteLix.ControlProperties
    ctrlProp2.ControlGroupIndex = 0
    ctrlProp2.PropertyName = "UserName"
    ctrlProp2.Caption = "User Name"
    ctrlProp2.ControlTypeName = "TextEdit"
    ctrlProp2.IgnoreValue = String.Empty
    ctrlProp2.InitialValue = UserName
    ctrlProp2.MaxLength = 100
    ctrlProp2.ValidationMethod = Interfaces.WelteLix.ControlProperties.ValidationMethodIndex.NotNull
    reply.Add(ctrlProp2)

    'ProductName
    Dim ctrlProp3 As New Interfaces.WelteLix.ControlProperties
    ctrlProp3.ControlGroupIndex = 0
    ctrlProp3.PropertyName = "ProductName"
    ctrlProp3.Caption = "Product Name"
    ctrlProp3.ControlTypeName = "TextEdit"
    ctrlProp3.IgnoreValue = String.Empty
    ctrlProp3.InitialValue = ProductName
    ctrlProp3.MaxLength = 100
    ctrlProp3.ValidationMethod = Interfaces.WelteLix.ControlProperties.ValidationMethodIndex.NotNull
    reply.Add(ctrlProp3)

    'SessionId
    Dim ctrlProp4 As New Interfaces.WelteLix.ControlProperties
    ctrlProp4.ControlGroupIndex = 0
    ctrlProp4.PropertyName = "SessionId"
    ctrlProp4.Caption = "Session"
    ctrlProp4.ControlTypeName = "LabelControl"
    ctrlProp4.IgnoreValue = Nothing
    ctrlProp4.InitialValue = SessionId
    ctrlProp4.ValidationMethod = Interfaces.WelteLix.ControlProperties.ValidationMethodIndex.NotNull
    reply.Add(ctrlProp4)

    'Dated
    Dim ctrlProp5 As New Interfaces.WelteLix.ControlProperties
    ctrlProp5.ControlGroupIndex = 0
    ctrlProp5.PropertyName = "Dated"
    ctrlProp5.Caption = "Dated"
    ctrlProp5.ControlTypeName = "DateEdit"
    ctrlProp5.IgnoreValue = System.DateTime.MinValue
    ctrlProp5.InitialValue = Dated
    ctrlProp5.ValidationMethod = Interfaces.WelteLix.ControlProperties.ValidationMethodIndex.NotNull
    reply.Add(ctrlProp5)

    'ApplicationMetricActivityId
    Dim ctrlProp6 As New Interfaces.WelteLix.ControlProperties
    ctrlProp6.ControlGroupIndex = 0
    ctrlProp6.PropertyName = "ApplicationMetricActivityId"
    ctrlProp6.Caption = "Activity"
    ctrlProp6.ControlTypeName = "LookUpEdit"
    ctrlProp6.IgnoreValue = 0
    ctrlProp6.InitialValue = ApplicationMetricActivityId
    ' The lookup gets its own activity object, separate from the cached ApplicationMetricActivity
    ' property.
    ctrlProp6.LookUpDataObject = New ApplicationMetricActivity(SysArgs)
    ctrlProp6.ValidationMethod = Interfaces.WelteLix.ControlProperties.ValidationMethodIndex.NotNull
    reply.Add(ctrlProp6)

    'ObjectName
    Dim ctrlProp7 As New Interfaces.WelteLix.ControlProperties
    ctrlProp7.ControlGroupIndex = 0
    ctrlProp7.PropertyName = "ObjectName"
    ctrlProp7.Caption = "Object Name"
    ctrlProp7.ControlTypeName = "TextEdit"
    ctrlProp7.IgnoreValue = String.Empty
    ctrlProp7.InitialValue = ObjectName
    ctrlProp7.MaxLength = 100
    reply.Add(ctrlProp7)

    'OptionalDetail
    Dim ctrlProp8 As New Interfaces.WelteLix.ControlProperties
    ctrlProp8.ControlGroupIndex = 0
    ctrlProp8.PropertyName = "OptionalDetail"
    ctrlProp8.Caption = "Optional Detail"
    ctrlProp8.ControlTypeName = "MemoEdit"
    ctrlProp8.IgnoreValue = String.Empty
    ctrlProp8.InitialValue = OptionalDetail
    ctrlProp8.MaxLength = 0
    reply.Add(ctrlProp8)

    'FormId
    Dim ctrlProp9 As New Interfaces.WelteLix.ControlProperties
    ctrlProp9.ControlGroupIndex = 0
    ctrlProp9.PropertyName = "FormId"
    ctrlProp9.Caption = "Form"
    ctrlProp9.ControlTypeName = "LabelControl"
    ctrlProp9.IgnoreValue = Nothing
    ctrlProp9.InitialValue = FormId
    reply.Add(ctrlProp9)

    'ConcurTimeStamp
    reply.Add(New Interfaces.WelteLix.ControlProperties("ConcurTimeStamp", "ConcurTimeStamp", "TextEdit", Nothing, ConcurTimeStamp, True))

    Return reply
  End Function


  Public Overrides Sub AfterDefaultPropertyValuesSet(ByVal genUI As Interfaces.IGenericUI)

  End Sub

  Public Overrides Function GetUIDependants() As System.Collections.Generic.List(Of Interfaces.WelteLix.BusinessObjectDependant)
    Return New System.Collections.Generic.List(Of Interfaces.WelteLix.BusinessObjectDependant)
  End Function

  Public Overrides Function GetFetchListUISchema() As System.Collections.Generic.List(Of Interfaces.WelteLix.ControlProperties)
    Dim reply As New System.Collections.Generic.List(Of Interfaces.WelteLix.ControlProperties)
    Dim Fld As Interfaces.WelteLix.ControlProperties

    ' ApplicationMetricActivity
    Fld = New Interfaces.WelteLix.ControlProperties(0, "ApplicationMetricActivityId", "Activity", "LookUpEdit", 0, 0, New ApplicationMetricActivity(SysArgs))
    reply.Add(Fld)

    Return reply
  End Function


#Region " GetReportCriteriaUISchema "

  ''' <summary>
  ''' This function returns a collection of properties that define the "criteria" value on the report interface of any report that is based on this class. <br/> 
  ''' If you have any fields on your property that are objects that derive from BaseBusinessClass then you must implement this function to specify which fields you need <br/>
  ''' to have filtered when displaying a list of foreign keys in a combo for the end user to select from. <br/><br/> 
  ''' <example>
  ''' <code lang="VB.NET">
  ''' if the property is of type Currency, and you want to filter the Currency combo on Currencies that have Active = Yes, then you would add the following <br/>
  ''' Public Overrides Function GetReportCriteriaUISchema() As System.Collections.Generic.List(Of Interfaces.WelteLix.ControlProperties)<br/>
  '''     Dim reply As New System.Collections.Generic.List(Of Interfaces.WelteLix.ControlProperties)<br/>
  '''     Dim Fld As Interfaces.WelteLix.ControlProperties<br/>
  ''' <br/> 
  '''     'Currency<br/>
  '''     Fld = New Interfaces.WelteLix.ControlProperties(0, "CurrencyId", "CurrencyId", "LookUpEdit", Nothing, Nothing, New Currency(SysArgs))<br/>
  '''     With CType(Fld.LookUpDataObject, Currency)<br/>
  '''       .SetCriteria_CurrencyIsActive("=", Yes)<br/>
  '''     End With<br/>
  '''     reply.Add(Fld)<br/>
  ''' <br/> 
  '''     Return reply<br/>
  ''' End Function<br/>
  ''' </code>
  ''' </example>
  ''' <remarks>
  '''   When adding additional criteria to the reply list be sure that each criteria must have a unique PropertyName and CriteriaName. <br/>
  '''   if you wish to add another criteria to foreign key field property that already exists in the reply collection then you can adjust <br/>
  '''   the CriteriaName field.<br/>
  '''   for example if you already have selection criteria specified for the CurrencyId field then just suffix the CriteriaName property with a unque <br/>
  '''   alias. <br/><br/>
  ''' 
  ''' <para>E.g.</para><br/>
  ''' Fld.CriteriaName = Fld.PropertyName &amp; "_alias"
  ''' <para>retains the PropertyName so that the runtime structure can be successfully bound to the specific entity.</para><para>Only the CriteriaName property has changed.</para>
  ''' </remarks>
  Public Overrides Function GetReportCriteriaUISchema() As System.Collections.Generic.List(Of Interfaces.WelteLix.ControlProperties)
    Dim reply As New System.Collections.Generic.List(Of Interfaces.WelteLix.ControlProperties)
    Dim Fld As Interfaces.WelteLix.ControlProperties

    ' ApplicationMetricActivity
    Fld = New Interfaces.WelteLix.ControlProperties(0, "ApplicationMetricActivityId", "Activity", "LookUpEdit", 0, 0, New ApplicationMetricActivity(SysArgs))
    reply.Add(Fld)

    Return reply
  End Function

#End Region

  '#####################################################
  '####### Generated Code ends here #########
  '############       Do not modify       ############
  '###################################################


#Region "CleanUp"

  ''' <summary>
  ''' Hard-deletes every row dated before midnight N days ago, whatever its DeletedDate. For
  ''' example, N = 30 on 31 March removes rows dated before 1 March 00:00. Zero keeps everything,
  ''' and a negative N moves the cutoff into the future.
  ''' </summary>
  Public Sub CleanUp(keepRecordingForNDays As Integer)
    If keepRecordingForNDays <> 0 Then
      ' Date.Today has no time part, so the cutoff is always a midnight and the rest of that day's
      ' rows are kept.
      Dim earliestDate As Date = Date.Today.AddDays(-keepRecordingForNDays)
      Dim sql As String = $"DELETE FROM {TableName} WHERE Dated<@Dated"
      Dim db As Database = CType(SysArgs, SystemArguments).Db
      Dim sqlCommand As DbCommand
      Try
        sqlCommand = db.GetSqlStringCommand(sql)
        ' The cutoff goes in as a parameter, not as text in the SQL, so the date format of the
        ' server doesn't matter.
        db.AddInParameter(sqlCommand, "Dated", DbType.Object, earliestDate)
        ' This runs inside mDbTransaction when one is set, so the deletion commits or rolls back
        ' with it.
        Data.ExecuteNonQuery(SysArgs, mDbTransaction, sqlCommand)
      Catch ex As Exception
        Throw ex
      End Try
    End If
  End Sub

#End Region


  Public Overrides Function ClassNameAsWords() As String
    Return "Application Metric"
  End Function

  Public Overrides Function GetModuleTableData() As ModuleTableDataValues
    Return New ModuleTableDataValues() With {
            .Description = ClassAsWords(),
            .TableName = TableName,
            .ValueFieldName = PRIMARY_KEY_FIELDNAME,
            .DisplayFieldName = DISPLAY_FIELDNAME}
  End Function

  Public Overrides Sub DataTableInit()
    Dim col As DataColumn
    MyBase.DataTableInit()
    With mDataTable
      col = New DataColumn(PRIMARY_KEY_FIELDNAME, GetType(Integer)) : col.DefaultValue = 0 : .Columns.Add(col)
      col = New DataColumn(DISPLAY_FIELDNAME, GetType(String)) : col.DefaultValue = "" : .Columns.Add(col)
      col = New DataColumn("UserName", GetType(String)) : col.DefaultValue = "" : .Columns.Add(col)
      col = New DataColumn("ProductName", GetType(String)) : col.DefaultValue = "" : .Columns.Add(col)
      col = New DataColumn("SessionId", GetType(Guid)) : col.DefaultValue = Guid.Empty : .Columns.Add(col)
      col = New DataColumn("Dated", GetType(Date)) : col.DefaultValue = Constants.EmptyDateValue : .Columns.Add(col)
      col = New DataColumn("ApplicationMetricActivityId", GetType(Integer)) : col.DefaultValue = 0 : .Columns.Add(col)
      col = New DataColumn("ObjectName", GetType(String)) : col.DefaultValue = "" : .Columns.Add(col)
      col = New DataColumn("OptionalDetail", GetType(String)) : col.DefaultValue = "" : .Columns.Add(col)
      col = New DataColumn("FormId", GetType(Guid)) : col.DefaultValue = Guid.Empty : .Columns.Add(col)
      col = New DataColumn("DeletedDate", GetType(Date)) : col.DefaultValue = Constants.EmptyDateValue : .Columns.Add(col)
      ' This is the only column with no default, which is why the CreatedDateTime getter has to
      ' handle DBNull.
      col = New DataColumn("CreatedDateTime", GetType(Date)) : .Columns.Add(col)
      col = New DataColumn("ConcurTimeStamp", GetType(Byte())) : col.DefaultValue = Nothing : .Columns.Add(col)
    End With
    ' The row is created only after every column has been added, so it picks up all the defaults
    ' above.
    mDataRow = CreateDataRow()
  End Sub

  Public Overrides Sub AddNew()
    MyBase.AddNew()
  End Sub

  ''' <summary>
  ''' SessionId, Dated, activity and FormId together are the composite key that the duplicate check
  ''' in ValidateRecordUsingDatabase enforces.
  ''' </summary>
  Public Function OpenRecordBySessionIdDatedApplicationMetricActivityIdFormId(ByVal sessionId As System.Guid, ByVal dated As System.DateTime, ByVal applicationMetricActivityId As Integer, ByVal formId As System.Guid) As IMethodResult
    Dim filterArgs As New ApplicationMetric.FilterArguments
    filterArgs.SessionId = sessionId
    filterArgs.Dated = dated
    filterArgs.ApplicationMetricActivityId = applicationMetricActivityId
    filterArgs.FormId = formId
    Return OpenRecordByFilterArguments(filterArgs)
  End Function

  Public Overrides Sub OpenRecordByDataReaderRow(ByVal drReader As System.Data.Common.DbDataReader)
    ' - Customize this if required.
    ' Store any secondary references to field values in data table here.

    MyBase.OpenRecordByDataReaderRow(drReader)
  End Sub


#Region "ValidateRecord"

  Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of IValidateRecordResult)
    Dim errors As New List(Of IValidateRecordResult)

    ' These Length checks rely on the string columns defaulting to "" and on the trimming setters,
    ' so they never see Nothing or DBNull from this class's own code.
    If MachineName.Length = 0 Then
      errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Machine Name must be specified."))
    End If
    If UserName.Length = 0 Then
      errors.Add(New ValidateRecordResult("UserName", "User Name must be specified."))
    End If
    If ProductName.Length = 0 Then
      errors.Add(New ValidateRecordResult("ProductName", "Product Name must be specified."))
    End If
    If SessionId.Equals(Guid.Empty) Then
      errors.Add(New ValidateRecordResult("SessionId", "Session must be specified."))
    End If
    ' In VB, Dated = Nothing is true only for DateTime.MinValue.
    If Dated = Nothing Then
      errors.Add(New ValidateRecordResult("Dated", "Dated must be specified."))
    End If
    ' Nothing for an Integer is 0, so this rejects a missing activity key.
    If ApplicationMetricActivityId = Nothing Then
      errors.Add(New ValidateRecordResult("ApplicationMetricActivityId", "Activity must be specified."))
    End If

    Return errors
  End Function

  Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of Interfaces.IValidateRecordResult))
    Dim filterArgs As ApplicationMetric.FilterArguments
    Dim recordCount As Integer

    ' The duplicate check is skipped only when the record is new and SkipDbUniquesness is set.
    ' Existing records are always checked.
    If Not (SkipDbUniquesness And IsNew) Then
      filterArgs = New ApplicationMetric.FilterArguments
      filterArgs.SessionId = SessionId
      filterArgs.Dated = Dated
      filterArgs.ApplicationMetricActivityId = ApplicationMetricActivityId
      filterArgs.FormId = FormId
      ' Excluding the record's own Id stops a record that is being saved from counting as a
      ' duplicate of itself.
      filterArgs.Id("<>") = Id
      ' No DeletedDate filter is applied, so soft-deleted rows with the same SessionId, Dated,
      ' activity and FormId also block the save, as the message below says.
      Using dbCommand As DbCommand = Data.CreateCommand(SysArgs.Db, mDbTransaction, filterArgs, "SELECT COUNT(ApplicationMetricId) AS Tally FROM [ApplicationMetric]")
        recordCount = Data.ExecuteScalar(Of Integer)(SysArgs, mDbTransaction, dbCommand, 0)
      End Using
      If recordCount > 0 Then
        errors.Add(New ValidateRecordResult(PRIMARY_KEY_FIELDNAME, "Record already exists. Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
      End If
    End If

    ' The timestamp check runs even when uniqueness is skipped, so a record changed by someone
    ' else since it was loaded is still rejected.
    If Not IsTimeStampCurrent() Then
      errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
    End If

  End Sub

  Public Overrides Function IsTimeStampCurrent() As Boolean
    If "ConcurTimeStamp".Length = 0 Then
      Return True
    Else
      Dim filterArgs As New ApplicationMetric.FilterArguments()
      ' The record is matched by OldId rather than Id, together with the timestamp it was loaded
      ' with.
      filterArgs.Id("=") = CType(OldId, Integer)
      filterArgs.ConcurTimeStamp = ConcurTimeStamp
      Return IsTimeStampCurrent(filterArgs)
    End If
  End Function

#End Region

  Public Overrides Function SaveRecord(bBroadCastEvents As Boolean) As Interfaces.IMethodResult

    Dim rtn As Interfaces.IMethodResult
    Dim evId As IObjectEvents.zalbeRexAction
    Dim methResult As IMethodResult = New MethodResult
    If IsNew Then
      evId = IObjectEvents.zalbeRexAction.AddNew
      ' CreatedDateTime is stamped before validation, so it is already on the row even when
      ' validation fails and the save is refused.
      mDataRow("CreatedDateTime") = Now
    Else
      evId = IObjectEvents.zalbeRexAction.Save
    End If
    ' Field checks run first, and database checks add to the same list, so the caller gets every
    ' problem in one result.
    Dim errors As List(Of Interfaces.IValidateRecordResult) = ValidateRecord()
    ValidateRecordUsingDatabase(errors)

    If errors.Count > 0 Then
      rtn = New MethodResult(errors)
    Else
      Dim errMsg As String = String.Empty
      Try
        ' A failed SaveData returns at once, so no events are broadcast for it.
        If SaveData(errMsg) = False Then
          Return New MethodResult(Interfaces.IMethodResult.MethodResultStatus.Failed, errMsg)
        End If
        ' Events go out only after the data has been saved, and carry the Id as it stands after
        ' the save.
        If bBroadCastEvents Then BroadCastEvents(evId, Id)
        methResult.Result = IMethodResult.MethodResultStatus.OK
      Catch ex As Exception
        ' Exceptions from the save or the broadcast come back as a failed result instead of
        ' propagating.
        methResult = New MethodResult("Error Saving " & ClassNameAsWords(), ex)
      End Try
      rtn = methResult
    End If
    Return rtn
  End Function

#Region "Delete"

  Public Overrides Function DeleteRecordOK(value As Object, Optional bIgnoreWarnings As Boolean = False) As IMethodResult
    Dim aID As Integer = CType(value, Integer)
    Dim warningMsg As New StringBuilder
    Dim errorMsg As New StringBuilder

    '--------------------------------------------------------------------------
    ' If there are any records that prevent a deletion then generate a message
    ' and store it in the errorMsg StringBuilder object.
    '--------------------------------------------------------------------------

    If errorMsg.Length > 0 Then
      Return New MethodResult(IMethodResult.MethodResultStatus.CannotDelete, errorMsg.ToString)
    End If

    If bIgnoreWarnings Then
      Return New MethodResult(IMethodResult.MethodResultStatus.OK)
    End If

    '--------------------------------------------------------------------------
    ' If there are any records that do not prevent deletion but still require
    ' the user to confirm the deletion then generate a message
    ' and store it in the warningMsg StringBuilder object.
    '--------------------------------------------------------------------------

    If warningMsg.Length > 0 Then
      Return New MethodResult(IMethodResult.MethodResultStatus.OK) With {
        .WarningMessage = warningMsg.ToString
      }
    End If

    Return New MethodResult(IMethodResult.MethodResultStatus.OK)
  End Function

  Public Overrides Function DeleteChildren(value As Object, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean, ByRef errMsg As String) As Boolean
    Try
      Return True
    Catch ex As Exception
      Throw ex
    End Try
  End Function

  ''' <summary>
  ''' Deletes by the same four-part composite key. The warning and broadcast flags are passed on
  ''' unchanged.
  ''' </summary>
  Public Function DeleteRecordsBySessionIdDatedApplicationMetricActivityIdFormId(ByVal sessionId As System.Guid, ByVal dated As System.DateTime, ByVal applicationMetricActivityId As Integer, ByVal formId As System.Guid, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
    Dim filterArgs As New ApplicationMetric.FilterArguments
    filterArgs.SessionId = sessionId
    filterArgs.Dated = dated
    filterArgs.ApplicationMetricActivityId = applicationMetricActivityId
    filterArgs.FormId = formId
    Return DeleteRecordsByFilterArguments(filterArgs, broadCastEvents, ignoreWarnings)
  End Function

#End Region

  ''' <summary>
  ''' FetchList function.
  ''' </summary>
  ''' <param name="filterArgs">
  ''' IFilterArguments object that defines the crietria for the resultset. Use Nothing to omit criteria from command.
  ''' </param>
  ''' <param name="orderBySQL">
  ''' Not used. The results are always ordered by machine, user, product, session, form and date
  ''' so that the duration of each metric can be calculated.
  ''' </param>
  ''' <param name="hideDeletedRecords">
  ''' Indicates whether Deleted records are to be excluded from the resultset. 
  ''' </param>
  ''' <returns>
  ''' A DataTable containing a "masked" view of the records specified in the passed in criteria. 
  ''' </returns>
  ''' <remarks>
  ''' Return the primary key to the unique record and the field to be displayed to the user. <br/>
  ''' This function is used by: <br/> 
  ''' 1) The Grids that allow users to browse, open and delete records.<br/>  
  ''' 2) Comboboxes that require a list of records that can quickly populate the control. <br/><br/>
  ''' An ORDER BY statement is appended to the SQL Command to sequence the records <br/>
  ''' in the datatable resultset according to the reporting requirements. Also, <br/>
  ''' a requirement of a dropdown control is that the id of the entity must be the 1st column <br/>
  ''' and the text (or name) must be the 2nd column. <br/>
  ''' </remarks>
  Public Overrides Function FetchList(ByVal filterArgs As Interfaces.IFilterArguments, ByVal orderBySQL As String, ByVal hideDeletedRecords As Boolean) As Object

    ' A Nothing filter becomes an empty filter of this class, so the CType below and the
    ' OptionalStringArgument switch still work. Any orderBySQL passed in is replaced by the fixed
    ' sort.
    If filterArgs Is Nothing Then filterArgs = CreateInstanceOfFilterArguments()
    Dim preSQL As String = String.Empty
    Dim postSQL As String = String.Empty
    '--------------------------------------------------------------------------
    ' The sort order is fixed so that the duration of each metric can be
    ' calculated from consecutive rows of the same session and form.
    '--------------------------------------------------------------------------
    orderBySQL = " ORDER BY ApplicationMetric.MachineName ASC, ApplicationMetric.UserName ASC, ApplicationMetric.ProductName ASC, ApplicationMetric.SessionId ASC, ApplicationMetric.FormId ASC, ApplicationMetric.Dated ASC"

    '--------------------------------------------------------------------------
    ' filterArgs.OptionalStringArgument is used to specify alternative SQL Commands
    ' If the OptionalStringArgument is ClassName  then the code branches off to 
    ' the appropriate function that has the specified SQL Command.
    '--------------------------------------------------------------------------
    Select Case filterArgs.OptionalStringArgument
      Case ""
        ' SQL Command used for Browse Screen and Reporting Options.
        ' Can also be used for a combobox provided that the fields are correctly ordered.
        ' The Primary Key must be the first column and the caption for the id column is set by the Value
        ' The second columnm must the the Description column and will have the caption set by the Value
        ' of the DisplayMember.
        preSQL = "SELECT [Core].[ApplicationMetric].ApplicationMetricId AS [ID], [Core].[ApplicationMetric].MachineName AS [Machine Name], [Core].[ApplicationMetric].UserName AS [User Name], [Core].[ApplicationMetric].ProductName AS [Product Name], [Core].[ApplicationMetric].SessionId AS [Session], [Core].[ApplicationMetric].Dated AS [Dated], [Core].[ApplicationMetricActivity].ActivityName AS [Activity], [Core].[ApplicationMetric].ObjectName AS [Object Name], [Core].[ApplicationMetric].OptionalDetail AS [Optional Detail], [Core].[ApplicationMetric].FormId AS [Form], [Core].[ApplicationMetric].DeletedDate AS [Deleted Date], [Core].[ApplicationMetric].ConcurTimeStamp FROM [Core].[ApplicationMetric]  LEFT OUTER JOIN [Core].[ApplicationMetricActivity] ON [Core].[ApplicationMetric].[ApplicationMetricActivityId] = [Core].[ApplicationMetricActivity].[ApplicationMetricActivityId]"
        postSQL = ""
      Case Else
        Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select

    If hideDeletedRecords Then
      ' This CType throws InvalidCastException if filterArgs is an IFilterArguments of another
      ' class and deleted rows are to be hidden. The filter then keeps only rows whose DeletedDate
      ' still holds the empty-date value.
      CType(filterArgs, FilterArguments).DeletedDate("=") = Constants.EmptyDateValue
    End If
    Dim datTable As DataTable = GetDataTable(filterArgs, preSQL, orderBySQL, postSQL)

    '-----------------------------------------------------------------
    ' Set the column visibility and column order for reporting and browsing.
    ' Note: Depending on criteria for ListAsDataTable() not all columns may 
    ' be visible.
    '-----------------------------------------------------------------
    datTable.Columns(0).ColumnMapping = MappingType.Hidden

    If TypeOf filterArgs Is ApplicationMetric.FilterArguments Then
      Dim applicationmetricFilterArgs As ApplicationMetric.FilterArguments = CType(filterArgs, ApplicationMetric.FilterArguments)
      ' The Activity column is hidden once the list is already filtered by activity.
      If applicationmetricFilterArgs.FilterParameterExists(TableName, "ApplicationMetricActivityId") Then datTable.Columns("Activity").ColumnMapping = MappingType.Hidden
      If hideDeletedRecords Then datTable.Columns("Deleted Date").ColumnMapping = MappingType.Hidden
      ' The timestamp is fetched for concurrency checks but never shown.
      datTable.Columns("ConcurTimeStamp").ColumnMapping = MappingType.Hidden
      datTable.AcceptChanges()
    End If

    ' Dated is flagged for a date-and-time editor so the time part, which the Duration depends on,
    ' stays visible.
    datTable.Columns("Dated").ExtendedProperties.Add("UIHint", "DateTimeEdit")

    'Calculate the Duration of each metric
    'Time spent on the form

    Dim dColumn As DataColumn = New DataColumn("Duration", GetType(TimeSpan))
    ' The Duration column exists only in this DataTable and is filled after the query, so it can't
    ' be used in filter arguments or the ORDER BY.
    datTable.Columns.Add(dColumn)

    ' Both trackers start at fresh random Guids so the first row registers as a new session and
    ' form, and dateForm is set before it is first used.
    Dim lastSession As Guid = Guid.NewGuid
    Dim lastForm As Guid = Guid.NewGuid
    Dim dDated As DateTime

    Dim session As Guid
    Dim form As Guid
    Dim dateForm As DateTime

    ' Each row's Duration is the time since the first row of its current run of equal Session and
    ' Form values, not the gap to the previous row. For example, rows at 10:00, 10:02 and 10:05
    ' with one session and form get 0, 2 and 5 minutes, and a row for the next form at 10:07
    ' starts again at 0.
    For Each dr As DataRow In datTable.Rows
      ' "Dated", "Session" and "Form" are the column aliases from preSQL. Renaming an alias there
      ' breaks these lookups at run time.
      dDated = dr("Dated")
      session = CType(dr("Session"), Guid)
      ' A change of session restarts the timing even when the FormId matches the last row of the
      ' previous session.
      If lastSession <> session Then
        lastSession = session
        dateForm = dDated
      End If

      form = CType(dr("Form"), Guid)
      ' A change of form within the same session also restarts the timing from this row's Dated.
      If lastForm <> form Then
        lastForm = form
        dateForm = dDated
      End If

      ' For the first row of a run dDated equals dateForm, so its Duration is always zero.
      dr("Duration") = dDated - dateForm
    Next

    ' Accepting changes here keeps the computed Duration values from showing up as pending edits
    ' to whoever consumes the table.
    datTable.AcceptChanges()
    Return datTable
  End Function

#Region " SaveDataTableChanges "

  Public Overrides Function SaveDataTableChanges(ByVal datTable As System.Data.DataTable, ByVal broadCastEvents As Boolean, ByRef errMsg As String) As Boolean
    Dim sb As New System.Text.StringBuilder
    Dim dat As New ApplicationMetric(SysArgs, mDbTransaction)
    ' Only a table named "dat" plus the runtime type name is accepted. A derived class therefore
    ' needs a differently named table.
    If datTable.TableName = String.Format("dat{0}", Me.GetType.Name) Then
      For Each dr As DataRow In datTable.Rows
        Dim intId As Integer = CType(dr(0), Integer)
        ' Each row is found by the key in its first column, and a key that doesn't open gives a
        ' new record instead.
        If dat.OpenRecord(intId).Result <> IMethodResult.MethodResultStatus.OK Then dat.AddNew()
        ' The list's captions (FetchList) are matched to the field names with their spaces
        ' removed; its Session and Form columns hold SessionId and FormId.
        For Each col As DataColumn In datTable.Columns
          Dim fieldName As String = col.ColumnName.Replace(" ", "")
          If fieldName = "Session" OrElse fieldName = "Form" Then fieldName &= "Id"
          If fieldName <> PRIMARY_KEY_FIELDNAME AndAlso dat.mDataRow.Table.Columns.Contains(fieldName) Then dat.mDataRow(fieldName) = dr(col)
        Next
        Dim methResult As IMethodResult = dat.SaveRecord(broadCastEvents)
        If methResult.Result <> IMethodResult.MethodResultStatus.OK Then
          ' A failing row doesn't stop the rest. All error messages are collected and returned
          ' together.
          sb.AppendLine(methResult.ErrorMessage)
        End If
      Next
    Else
      errMsg = String.Format("DataTable Name [{0}] is not supported", datTable.TableName)
      Return False
    End If
    dat = Nothing
    ' Any collected error makes the whole call return False, even if other rows were saved.
    If sb.Length > 0 Then
      errMsg = sb.ToString
      Return False
    Else
      Return True
    End If
  End Function

#End Region


  '
  '#################################################################
  '####### Generated Code for "List..." start here #######
  '############       Do not modify       ############
  '###############################################################
  '

#Region "ListAs..."

  Public Function ListAsDataTable() As System.Data.DataTable
    Return ListAsDataTable(New ApplicationMetric.FilterArguments)
  End Function

  Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
    Dim preSQL As String
    Dim orderBy As String
    Dim postSQL As String

    Select Case filterArgs.OptionalStringArgument
      Case "" ' Do Nothing
        preSQL = LIST_SQL
        orderBy = LIST_SQL_ORDER_BY
        postSQL = ""
      Case Else
        Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select
    Dim sqlWHERE As String = WelteLix.BaseBusinessClass.CreateWhereFromArrayList(filterArgs)
    Using dbCommand As DbCommand = WelteLix.BaseBusinessClass.CreateCommand(SysArgs, mDbTransaction, filterArgs, preSQL, sqlWHERE, orderBy, postSQL)
      Return Data.ExecuteDataTable(SysArgs, mDbTransaction, dbCommand)
    End Using
  End Function

#End Region


  '
  '#################################################################
  '####### Generated Code for "ListAsDataTable" start here #######
  '############       Do not modify       ############
  '###############################################################
  '


#Region " ListAsDataTable()"

  Public Overrides Function FetchListForComboControl() As DataTable
    Return FetchListForComboControl(CreateInstanceOfFilterArguments)
  End Function

  Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable

    Dim preSQL As String = String.Empty
    Dim orderBySQL As String
    Dim postSQL As String
    Select Case filterArgs.OptionalStringArgument
      Case ""
        postSQL = String.Empty
        orderBySQL = String.Empty
        ' ID comes first and Machine Name second, as combo controls expect.
        preSQL = "SELECT  [Core].[ApplicationMetric].ApplicationMetricId As [ID], [Core].[ApplicationMetric].MachineName AS [Machine Name], [Core].[ApplicationMetric].UserName AS [User Name], [Core].[ApplicationMetric].ProductName AS [Product Name], [Core].[ApplicationMetric].Dated AS [Dated] FROM [Core].[ApplicationMetric]"

        orderBySQL = " ORDER BY [Core].[ApplicationMetric].MachineName ASC, [Core].[ApplicationMetric].UserName ASC, [Core].[ApplicationMetric].ProductName ASC, [Core].[ApplicationMetric].Dated ASC"
      Case Else
        Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select

    Dim sqlWHERE As String = WelteLix.BaseBusinessClass.CreateWhereFromArrayList(filterArgs)
    Return FetchListForComboControl(filterArgs, preSQL, sqlWHERE, orderBySQL, postSQL)
  End Function

  Public Function ListAsApplicationMetrics() As System.Collections.Generic.List(Of ApplicationMetric)
    Return ListAsApplicationMetrics(New ApplicationMetric.FilterArguments)
  End Function

  Private Function ListAsApplicationMetrics(filterArgs As IFilterArguments) As System.Collections.Generic.List(Of ApplicationMetric)
    Dim rtn As New System.Collections.Generic.List(Of ApplicationMetric)
    Dim sb As New System.Text.StringBuilder
    Dim sqlWHERE As String = WelteLix.BaseBusinessClass.CreateWhereFromArrayList(filterArgs)
    ' The WHERE text and its parameters both come from filterArgs, so values are never joined into
    ' the SQL string.
    Dim sql As String = $"SELECT * FROM {TABLE_NAME}{sqlWHERE}"

    Dim dbCommand As DbCommand = FilterArgsToDbCommand(SysArgs, sql, filterArgs)
    Try
      Using dr As DbDataReader = Data.ExecuteReader(SysArgs, mDbTransaction, dbCommand)
        Do While dr.Read
          Dim obj As New ApplicationMetric(SysArgs, mDbTransaction)
          ' Each object is loaded from the current reader row, shares this object's transaction,
          ' and is created before the next Read.
          obj.OpenRecordByDataReaderRow(dr)
          rtn.Add(obj)
        Loop
      End Using
      Return rtn
    Catch ex As Exception
      Throw ex
    Finally
      dbCommand.Dispose()
    End Try
  End Function

#End Region


  '
  '#################################################################
  '####### Generated Code for-> "FK.." start here #######
  '############       Do not modify       ############
  '###############################################################
  '


#Region "FetchListByEmbeddedFKey"

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Public Function to return a list of ApplicationMetrics for the specified ApplicationMetricActivityId value
  ''' </summary>
  ''' <param name="value">
  ''' ApplicationMetricActivityId key value by which the results will be filtered.
  ''' </param>
  ''' <returns>
  ''' DataTable of ApplicationMetric records for the specified ApplicationMetricActivityId value.
  ''' </returns>
  ''' <remarks>
  ''' Use this FKey method when you need to retrieve a list of ApplicationMetrics that have 
  ''' ApplicationMetricActivityId set to the specified value. The criteria will filter the records to
  ''' only retrieve records that are not deleted.
  ''' </remarks>
  ''' -----------------------------------------------------------------------------
  Public Function FetchListByApplicationMetricActivityId(ByVal value As Integer) As DataTable
    ' Deleted rows are left out by filtering on the empty-date value. The two methods below do the
    ' same.
    Dim filterArgs As New ApplicationMetric.FilterArguments With {
      .DeletedDate = Constants.EmptyDateValue
    }
    filterArgs.ApplicationMetricActivityId = value
    Return CType(FetchList(filterArgs, False), DataTable)
  End Function

#End Region


#Region "ListAsDataTableByEmbeddedFKey"

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Public Function to return a list of ApplicationMetrics for the specified ApplicationMetricActivityId value
  ''' </summary>
  ''' <param name="value">
  ''' ApplicationMetricActivityId key value by which the results will be filtered.
  ''' </param>
  ''' <returns>
  ''' DataTable of ApplicationMetric records for the specified ApplicationMetricActivityId value.
  ''' </returns>
  ''' <remarks>
  ''' Use this FKey method when you need to retrieve a list of ApplicationMetrics that have 
  ''' ApplicationMetricActivityId set to the specified value. The criteria will filter the records to
  ''' only retrieve records that are not deleted.
  ''' </remarks>
  ''' -----------------------------------------------------------------------------
  Public Function ListAsDataTableByApplicationMetricActivityId(ByVal value As Integer) As DataTable
    Dim filterArgs As New ApplicationMetric.FilterArguments With {
      .DeletedDate = Constants.EmptyDateValue
    }
    filterArgs.ApplicationMetricActivityId = value
    Return ListAsDataTable(filterArgs)
  End Function

#End Region


#Region "ListAsEmbeddedFKeys"

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Public Function to return a list of ApplicationMetrics for the specified ApplicationMetricActivityId value
  ''' </summary>
  ''' <param name="value">
  ''' ApplicationMetricActivityId key value by which the results will be filtered.
  ''' </param>
  ''' <returns>
  ''' List (System.Collections.Generic.List) of ApplicationMetric for the specified ApplicationMetricActivityId value.
  ''' </returns>
  ''' <remarks>
  ''' Use this FKey method when you need to retrieve a list of ApplicationMetrics that have 
  ''' ApplicationMetricActivityId set to the specified value. The criteria will filter the records to
  ''' only retrieve records that are not deleted.
  ''' </remarks>
  ''' -----------------------------------------------------------------------------
  Public Function ListAsApplicationMetricsByApplicationMetricActivityId(ByVal value As Integer) As List(Of ApplicationMetric)
    Dim filterArgs As New ApplicationMetric.FilterArguments With {
      .DeletedDate = Constants.EmptyDateValue
    }
    filterArgs.ApplicationMetricActivityId = value
    Return ListAsApplicationMetrics(filterArgs)
  End Function

#End Region


#Region "FetchListForComboControlByEmbeddedFKey"

  Public Function FetchListForComboControlByApplicationMetricActivityId(applicationmetricactivityid As Integer) As DataTable
    ' No DeletedDate filter is set here, unlike the list methods above.
    Dim filterArgs As New ApplicationMetric.FilterArguments
    filterArgs.ApplicationMetricActivityId = applicationmetricactivityid
    Return FetchListForComboControl(filterArgs)
  End Function

#End Region

#Region " RecordCountByEmbeddedFKey"

  Public Function RecordCountByApplicationMetricActivityId(ByVal applicationMetricActivityId As Integer) As Integer
    ' No DeletedDate filter is set here, so the count is not limited to live rows.
    Dim filterArgs As New ApplicationMetric.FilterArguments
    filterArgs.ApplicationMetricActivityId = applicationMetricActivityId
    RecordCountByApplicationMetricActivityId = RecordCountByFilterArguments(filterArgs)
  End Function

#End Region

  '
  '######################################################################
  '####### Generated Code for "RecordCount..." start here ###
  '############            Do not modify              ###################
  '######################################################################
  '

#Region " RecordCountByCompositeComboKeys "

  ''' <summary>
  ''' Counts by the same composite key. DeletedDate is not part of the filter.
  ''' </summary>
  Public Function RecordCountBySessionIdDatedApplicationMetricActivityIdFormId(ByVal sessionId As System.Guid, ByVal dated As System.DateTime, ByVal applicationMetricActivityId As Integer, ByVal formId As System.Guid) As Integer
    Dim filterArgs As New ApplicationMetric.FilterArguments
    filterArgs.SessionId = sessionId
    filterArgs.Dated = dated
    filterArgs.ApplicationMetricActivityId = applicationMetricActivityId
    filterArgs.FormId = formId
    RecordCountBySessionIdDatedApplicationMetricActivityIdFormId = RecordCountByFilterArguments(filterArgs)
  End Function

#End Region


#Region "Table Specific Information - Enables it to work with generic business object base class"

  Public Overrides ReadOnly Property TableName() As String
    Get
      Return TABLE_NAME
    End Get
  End Property

  Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
    Get
      Return PRIMARY_KEY_FIELDNAME
    End Get
  End Property

  Public Overrides ReadOnly Property DeletedDateFieldName() As String
    Get
      Return "DeletedDate"
    End Get
  End Property

  Public Overrides ReadOnly Property TimeStampFieldName() As String
    Get
      Return "ConcurTimeStamp"
    End Get
  End Property

  Public Overrides ReadOnly Property DisplayFieldNames() As String
    Get
      Return DISPLAY_FIELDNAME
    End Get
  End Property

#End Region

#Region "FilterArguments Class"
  Public Class FilterArguments
    Inherits BaseFilterArguments

    ''' <summary>
    ''' Each filter property records a condition on one column. The optional operator, "=" by
    ''' default, lets callers ask for "&lt;&gt;" or a range, as the duplicate check does with
    ''' Id("&lt;&gt;").
    ''' </summary>
    Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, PRIMARY_KEY_FIELDNAME, 0)
      End Get
      Set(value As Integer)
        SetFilter(TABLE_NAME, PRIMARY_KEY_FIELDNAME, DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public Property MachineName(Optional ByVal arithOperator As String = "=") As String
      Get
        MachineName = GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property UserName(Optional ByVal arithOperator As String = "=") As String
      Get
        UserName = GetFilterValue(Of String)(TABLE_NAME, "UserName", "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, "UserName", DbType.String, value, arithOperator)
      End Set
    End Property
    Public Property ProductName(Optional ByVal arithOperator As String = "=") As String
      Get
        ProductName = GetFilterValue(Of String)(TABLE_NAME, "ProductName", "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, "ProductName", DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property SessionId(Optional ByVal arithOperator As String = "=") As Guid
      Get
        SessionId = GetFilterValue(Of Guid)(TABLE_NAME, "SessionId", Guid.Empty)
      End Get
      Set(value As Guid)
        SetFilter(TABLE_NAME, "SessionId", DbType.Guid, value, arithOperator)
      End Set
    End Property
    Public Property Dated(Optional ByVal arithOperator As String = "=") As DateTime
      Get
        Dated = GetFilterValue(Of DateTime)(TABLE_NAME, "Dated", Nothing)
      End Get
      Set(value As DateTime)
        SetFilter(TABLE_NAME, "Dated", DbType.DateTime, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Sets a from and to range on Dated instead of a single comparison.
    ''' </summary>
    Public Sub DatedRangeSet(fromDate As DateTime, toDate As DateTime)
      SetDateRange(TABLE_NAME, "Dated", fromDate, toDate)
    End Sub
    Public Property ApplicationMetricActivityId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        ApplicationMetricActivityId = GetFilterValue(Of Integer)(TABLE_NAME, "ApplicationMetricActivityId", 0)
      End Get
      Set(value As Integer)
        SetFilter(TABLE_NAME, "ApplicationMetricActivityId", DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public Property ObjectName(Optional ByVal arithOperator As String = "=") As String
      Get
        ObjectName = GetFilterValue(Of String)(TABLE_NAME, "ObjectName", "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, "ObjectName", DbType.String, value, arithOperator)
      End Set
    End Property
    Public Property OptionalDetail(Optional ByVal arithOperator As String = "=") As String
      Get
        OptionalDetail = GetFilterValue(Of String)(TABLE_NAME, "OptionalDetail", "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, "OptionalDetail", DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property FormId(Optional ByVal arithOperator As String = "=") As Guid
      Get
        FormId = GetFilterValue(Of Guid)(TABLE_NAME, "FormId", Guid.Empty)
      End Get
      Set(value As Guid)
        SetFilter(TABLE_NAME, "FormId", DbType.Guid, value, arithOperator)
      End Set
    End Property
    Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
      Get
        DeletedDate = GetFilterValue(Of DateTime)(TABLE_NAME, "DeletedDate", Nothing)
      End Get
      Set(value As DateTime)
        SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
      End Set
    End Property

    Public Sub DeletedDateRangeSet(fromDate As DateTime, toDate As DateTime)
      SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
    End Sub
    Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
      Get
        CreatedDateTime = GetFilterValue(Of DateTime)(TABLE_NAME, "CreatedDateTime", Nothing)
      End Get
      Set(value As DateTime)
        SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
      End Set
    End Property

    Public Sub CreatedDateTimeRangeSet(fromDate As DateTime, toDate As DateTime)
      SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
    End Sub

    Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
      Get
        ConcurTimeStamp = GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
      End Get
      Set(value As Byte())
        SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
      End Set

    End Property

  End Class
#End Region

#Region "FieldNames Class"
  Public Class FieldNames
    Public Shared Function ToArray() As String()
      Return {
        PRIMARY_KEY_FIELDNAME,
        DISPLAY_FIELDNAME,
        "UserName",
        "ProductName",
        "SessionId",
        "Dated",
        "ApplicationMetricActivityId",
        "ObjectName",
        "OptionalDetail",
        "FormId",
        "DeletedDate",
        "CreatedDateTime",
        "ConcurTimeStamp"}
    End Function
  End Class
#End Region

  '
  '#################################################################
  '####### Generated Code ends here #######
  '############       Do not modify       ############
  '###############################################################
  '

  Public Overrides Function ObjectType() As String
    Return Me.GetType.Name
  End Function

  '#####################################################
  '####### End of Generated Code #######
  '###################################################

#Region "Constructor"

  Public Sub New(ByVal sysArgs As Interfaces.ISystemArguments, Optional ByRef dbTrans As DbTransaction = Nothing)
    MyBase.New(sysArgs, dbTrans)
  End Sub

#End Region

#Region "NewCommon"

  Public Overrides Sub NewCommon(dbTrans As DbTransaction)
    MyBase.NewCommon(dbTrans)
  End Sub

#End Region

  Public Overrides ReadOnly Property MenuAttribs() As MenuAttributes
    Get
      Dim rtn = New MenuAttributes()
      With rtn
        ' A module name is like a group which contains tables that are related by topic.
        ' The SchemaName is set to the database schema where the table is located. If there is no 
        ' schema then specify "". Otherwise, all tables belong to a schema and 
        ' the convention used by Torvovia is to append the module name to the schema name so that 
        ' you can have a schema with different modules (or aspects) of the schema on different menu's 
        ' See the SQL Editor for the correct schema for each table. 
        ' when naming Enterprise Manager groups if there is Accounts and an Accounts
        ' Payable group the Accounts group is "only" used to place other Groups under the Accounts
        ' menu name. There must be NO TABLES whatsoever with the Accounts name set as a MenuGroupName.
        ' I would have Debtor, DebtorPayment etc. under Accounts with a Schema setting of Debtors.
        ' and I would have Creditor, CreditorPayments under Accounts with the SchemaName set "Creditor".
        ' The Accounts Menu group will not have any menu commands under it at all.
        '
        ' Both these settings will direct the generated code to the correct menu location 
        ' in the treeview on the login screen and thereby allow a user to the tables in the module 
        ' if they have access to that menu command or option.

        .MenuGroupName = "Core"
        ' The schema here must match the [Core] prefix used in the hand-written SQL in FetchList
        ' and FetchListForComboControl.
        .SchemaName = "Core"
        .Caption = ClassNameAsWords()

      End With
      Return rtn
    End Get
  End Property

End Class
#End Region
