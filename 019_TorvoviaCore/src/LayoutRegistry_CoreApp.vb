Option Explicit On
Option Strict On

Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Text
Imports Microsoft.Practices.EnterpriseLibrary.Data

Imports Torvovia.Interfaces
''' <summary>
''' Proves fields, properties and method custom for the CoreApplication
''' </summary>
<DataContract>
Partial Public Class LayoutRegistry
  Inherits BaseBusinessClass

#Region "New Overrides"

  Public Overrides Function CreateInstanceOfFilterArguments() As Interfaces.IFilterArguments
    Return New LayoutRegistry.FilterArguments
  End Function

#End Region

#Region "Abstract CoreOfBaseClass Properties"

  Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
    Get
      Return False
    End Get
  End Property

  Public Overrides Function ToString() As String
    Return Me.UniqueDescription
  End Function

  Public Overrides ReadOnly Property UniqueDescription() As String
    Get
      Return String.Format("{0}/{1}/{2}", Me.LayoutBranchName, Me.LayoutName, Me.LayoutKey)
    End Get
  End Property

  Public Overrides ReadOnly Property FindMember() As String
    Get
      Return DISPLAY_FIELDNAME
    End Get
  End Property

  Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
    Get
      Return "LayoutRegistryID"
    End Get
  End Property

  Public Overrides ReadOnly Property ValueMember() As String
    Get
      Return "LayoutRegistryID"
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
#End Region

#Region " Object Properties "


  Public Overrides ReadOnly Property ObjectHasBeenUpdated() As System.Boolean
    Get

      Return MyBase.ObjectHasBeenUpdated
    End Get
  End Property


#End Region



  Public Overrides Property ID() As Object
    Get
      If IsDBNull(mDataRow.Item("LayoutRegistryID")) Then Return 0
      Return mDataRow.Item("LayoutRegistryID")
    End Get
    Set(ByVal Value As Object)
      If Value Is Nothing OrElse IsDBNull(Value) Then
        mDataRow.Item("LayoutRegistryID") = DBNull.Value
      Else
        mDataRow.Item("LayoutRegistryID") = Value
      End If
    End Set
  End Property

#Region "Addnew"

  Public Overrides Sub AddNew()
    mbIsNew = True
    OldId = 0
    RecordIsDeleted = False
    mDataRow = CreateDataRow()
    mDataRow("CreatedDateTime") = Date.Now
    Me.AppUserID = CInt(mSysArgs.AppUserId)
    Me.LastUpdatedByAppUserID = CInt(mSysArgs.AppUserId)
    mDataRow("LastUpdatedDateTime") = Now
  End Sub

  Public Overrides Sub Clone()
    mbIsNew = True
    OldId = 0
    mDataRow.Item("LayoutRegistryID") = 0
  End Sub

#End Region

#Region "RecordExists"

  Public Overrides Function RecordExists(ByVal filterArgs As Interfaces.IFilterArguments) As Boolean
    Return MyBase.RecordExists(filterArgs)
  End Function

  ''' <summary>
  ''' Will return a Boolean indicating if a record exists with the given value
  ''' </summary>
  ''' <returns>True or False</returns>
  Public Overrides Function RecordExists(ByVal Value As Object) As Boolean
    If IsDBNull(Value) Then Return False
    Dim filterArgs As New LayoutRegistry.FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .Id("=") = CInt(Value)
    End With
    RecordExists = RecordExists(filterArgs)
  End Function
#End Region

#Region "InitDataRow"

  ''' <summary>
  ''' Will set the fields of the given datarow equal to the corresponding fields of this object.
  ''' </summary>
  ''' <param name="dataRow">
  ''' The datarow to be initialised
  ''' </param>
  ''' <remarks>
  ''' This Sub is used when LayoutRegistry data is serialised by web-services to a client
  ''' </remarks>
  Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
    Dim dr As DataRow = New LayoutRegistry(mSysArgs, mDbTransaction).mDataTable.NewRow
    MyBase.InitDataRow(dataRow, dr, LayoutRegistry.FieldNames.ToArray)

  End Sub

#End Region

#Region "Get By Code"

  Public Function GetIdByCode(ByVal value As String) As Integer

    Return MyBase.GetIdByCode(Of Integer)(value)

  End Function

#End Region

#Region "GetFieldNames"

  Public Overrides Function GetFieldNames() As String()
    Dim result As String() = { _
        "LayoutRegistryID", _
        "AppUserID", _
        "LayoutBranchName", _
        "LayoutKey", _
        "LayoutName", _
        "LayoutXML", _
        "IsPrivate", _
        "IsLockedToUser", _
        "LastUpdatedDateTime", _
        "LastUpdatedByAppUserID", _
        "CreatedDateTime", _
        "ConcurTimeStamp" _
        }

    Return result
  End Function
#End Region

#Region "OpenByKeys"
  ''' <summary>
  '''  Compact form
  ''' </summary>
  Public Function OpenRecordByKeys(ByVal branchName As String, ByVal keyName As String, ByVal layoutName As String) As IMethodResult
    Return OpenRecordByKeys(branchName, keyName, layoutName, CInt(mSysArgs.AppUserId))
  End Function
  ''' <summary>
  '''  Compact form
  ''' </summary>
  Public Function OpenRecordByKeys(ByVal branchName As String, ByVal keyName As String, ByVal layoutName As String, ByVal appUserId As Integer) As IMethodResult
    Dim filterArgs As New LayoutRegistry.FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .LayoutBranchName = branchName
      .LayoutKey = keyName
      .LayoutName = layoutName
      .AppUserID = appUserId
    End With
    Return OpenRecordByFilterArguments(filterArgs)
  End Function
#End Region

#Region "OpenRecord"

  Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
    If CType(value, Integer) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.Invalid, "Unable to open record where Id has not been specified.")

    Dim filterArgs As New FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .Id("=") = CType(value, Integer)
    End With
    Return OpenRecordByFilterArguments(filterArgs)

  End Function

#End Region

#Region "Open Record By Filter Arguments"

  Public Overrides Function OpenRecordByFilterArguments(filterArgs As Interfaces.IFilterArguments) As IMethodResult
    Return MyBase.OpenRecordByFilterArguments(filterArgs)
  End Function

#End Region

#Region "Save Record"

  Public Overrides Function SaveRecord() As IMethodResult
    Return MyBase.SaveRecord()
  End Function

  Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
    Dim methodResult As IMethodResult = New MethodResult
    Dim Action As IObjectEvents.zalbeRexAction

    If mbIsNew Then Action = IObjectEvents.zalbeRexAction.actionAdded Else Action = IObjectEvents.zalbeRexAction.actionModified

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WebClients, ISystemArguments.ClientTypeIndex.RESTfulClient
        Dim mr As MethodResult = New MethodResult
        If mSysArgs.DalvaVanProvider.SaveRecordData(Me, mr.ErrorMessage) Then
          If broadCastEvents Then Broadcast(Action, Me.ID)
          mr.Result = IMethodResult.MethodResultStatus.Success
        Else
          mr.Result = IMethodResult.MethodResultStatus.DataError
        End If
        Return mr
    End Select

    ' Do some local validation, this is not to replace serverside validation but
    ' to do basic checks that do not need to check the object against the database
    ' New records refresh all properties to default values
    ' Use SaveRecordRefresh to SaveRecord but not ReOpen data
    ' Use SaveRecordUpToDate to SaveRecord and be sure data is up to date
    MyBase.ReOpenRequired = False

    Dim clsBus As List(Of IValidateRecordResult) = ValidateRecord()

    ValidateRecordUsingDatabase(clsBus)
    If clsBus.Count > 0 Then Return New MethodResult(clsBus)

    If Not HasChanges Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)

    mDataRow.Item("LastUpdatedDateTime") = Now()
    Me.LastUpdatedByAppUserID = CInt(mSysArgs.AppUserId)

    Try

      Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
      Dim rowsAffected As Integer = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
      '  If no rows to the update fail due to optimistic concurrency
      If rowsAffected = 0 Then
        MyBase.ReOpenRequired = True
        Return New MethodResult(IMethodResult.MethodResultStatus.RecordHasBeenChanged)
      End If
      ' If record was an insert then the return id needs to be retreived
      If mbIsNew Then mDataRow.Item("LayoutRegistryID") = CType(mDb.GetParameterValue(myDbCommand, "ReturnId"), Integer)
      If "ConcurTimeStamp".Length > 0 Then mDataRow.Item("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")

      SaveRecordAudit(Action)

      '  set the base dataRows accept changes, this will reset the RowState of the dataRows
      '  back to unchanged
      mDataRow.AcceptChanges()

      If broadCastEvents Then Broadcast(Action, Me.ID)

      OldId = Me.ID
      '  set the is new flag to false because the record is no long a new record (is sort of like
      '  an accept change)
      mbIsNew = False

      methodResult.Result = IMethodResult.MethodResultStatus.Success

    Catch ex As Exception
      methodResult = New MethodResult("Error Saving Layout Registry", ex)

    End Try

    Return methodResult
  End Function


  Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
    Throw New SystemException("SaveCheckedListData not supported for " & Me.GetTypeName)
  End Function

  Public Overrides ReadOnly Property HasChanges() As Boolean
    Get
      Return MyBase.HasChanges
    End Get
  End Property

  Protected Overrides Function SaveRecordDbCommandCreate(ByRef MyDb As Database, bIsInsert As Boolean) As DbCommand
    Dim myDbCommand As DbCommand = Nothing
    Dim mySQL As New System.Text.StringBuilder
    If mbIsNew Then
      myDbCommand = CreateInsertDbCommand(MyDb)
    Else
      myDbCommand = CreateUpdateDbCommand(MyDb)
    End If
    SaveRecordDbCommandCreateAddParameters(MyDb, myDbCommand, bIsInsert)
    Return myDbCommand
  End Function

  Protected Overrides Function CreateInsertDbCommand(ByVal MyDb As Database) As DbCommand
    Dim MySQL As New StringBuilder
    MySQL.Append("INSERT INTO [Core].[LayoutRegistry](")
    MySQL.Append("AppUserID")
    MySQL.Append(", LayoutBranchName")
    MySQL.Append(", LayoutKey")
    MySQL.Append(", LayoutName")
    MySQL.Append(", LayoutXML")
    MySQL.Append(", IsPrivate")
    MySQL.Append(", IsLockedToUser")
    MySQL.Append(", LastUpdatedDateTime")
    MySQL.Append(", LastUpdatedByAppUserID")
    MySQL.Append(") VALUES(")
    MySQL.Append(" @AppUserID")
    MySQL.Append(", @LayoutBranchName")
    MySQL.Append(", @LayoutKey")
    MySQL.Append(", @LayoutName")
    MySQL.Append(", @LayoutXML")
    MySQL.Append(", @IsPrivate")
    MySQL.Append(", @IsLockedToUser")
    MySQL.Append(", @LastUpdatedDateTime")
    MySQL.Append(", @LastUpdatedByAppUserID")
    MySQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[LayoutRegistry] WHERE LayoutRegistryID= SCOPE_IDENTITY()")
    Dim myDbCommand As DbCommand = MyDb.GetSqlStringCommand(MySQL.ToString())
    MySQL = Nothing
    Return myDbCommand
  End Function

  Protected Overrides Function CreateUpdateDbCommand(ByVal MyDb As Database) As DbCommand
    Dim MySQL As New StringBuilder
    MySQL.Append("UPDATE [Core].[LayoutRegistry] SET ")
    MySQL.Append(SaveRecordUpdateSQLGet())
    MySQL.Append(" WHERE LayoutRegistryID = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
    MySQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[LayoutRegistry] WHERE LayoutRegistryID=@WhereId")
    Dim myDbCommand As DbCommand = MyDb.GetSqlStringCommand(MySQL.ToString())
    MyDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
    MySQL = Nothing
    Return myDbCommand
  End Function

  Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef MyDb As Database, ByVal MyDbCommand As DbCommand, ByVal bIsInsert As Boolean)
    MyDb.AddInParameter(MyDbCommand, "AppUserID", DbType.Int32, Me.AppUserID)
    MyDb.AddInParameter(MyDbCommand, DISPLAY_FIELDNAME, DbType.String, Me.LayoutBranchName)
    MyDb.AddInParameter(MyDbCommand, "LayoutKey", DbType.String, Me.LayoutKey)
    MyDb.AddInParameter(MyDbCommand, "LayoutName", DbType.String, Me.LayoutName)
    If Me.LayoutXML Is Nothing OrElse IsDBNull(Me.LayoutXML) Then
      MyDb.AddInParameter(MyDbCommand, "LayoutXML", DbType.String, DBNull.Value)
    Else
      MyDb.AddInParameter(MyDbCommand, "LayoutXML", DbType.String, Me.LayoutXML)
    End If
    MyDb.AddInParameter(MyDbCommand, "IsPrivate", DbType.Boolean, Me.IsPrivate)
    MyDb.AddInParameter(MyDbCommand, "IsLockedToUser", DbType.Boolean, Me.IsLockedToUser)
    MyDb.AddInParameter(MyDbCommand, "LastUpdatedDateTime", DbType.DateTime, Me.LastUpdatedDateTime)
    MyDb.AddInParameter(MyDbCommand, "LastUpdatedByAppUserID", DbType.Int32, Me.LastUpdatedByAppUserID)

    Dim param As System.Data.SqlClient.SqlParameter = _
        DirectCast(MyDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)

    If bIsInsert Then
      param.Direction = ParameterDirection.Output
    Else
      param.Direction = ParameterDirection.InputOutput
      param.Value = Me.ConcurTimeStamp
    End If
    MyDb.AddOutParameter(MyDbCommand, "ReturnId", DbType.Int32, 4)

  End Sub
#End Region

#Region "Validate Record"

  Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of IValidateRecordResult)
    '  this method would be used to validate this record , in the business class instance
    '  e.g requiredfields such as name , code
    Dim errors As New List(Of IValidateRecordResult)

    If Me.AppUserID = 0 Then errors.Add(New ValidateRecordResult("AppUserID", "App User must be specified."))

    If String.IsNullOrEmpty(LayoutBranchName) Then errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Branch must be specified."))

    If String.IsNullOrEmpty(LayoutKey) Then errors.Add(New ValidateRecordResult("LayoutKey", "Key must be specified."))

    If String.IsNullOrEmpty(LayoutName) Then errors.Add(New ValidateRecordResult("LayoutName", "Layout Name must be specified."))


    Return errors
  End Function

  Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

    If Not IsTimeStampCurrent() Then errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))

    If IsLayoutLockedForCurrentUser() Then
      errors.Add(New ValidateRecordResult("IsLockedToUser", "This Layout is locked, only the owner can edit it."))
    End If

    Dim args As LayoutRegistry.FilterArguments = New LayoutRegistry.FilterArguments
    args.AppUserID = AppUserID
    args.LayoutBranchName = LayoutBranchName
    args.LayoutKey = LayoutKey
    args.LayoutName = LayoutName
    args("<>") = CInt(Me.ID)

    If RecordCount(args) > 0 Then
      errors.Add(New ValidateRecordResult("LayoutName", "A Layout with the same name already exists, please edit the original or user a different name."))
    End If

  End Sub

  Public Overrides Function IsTimeStampCurrent() As Boolean
    If "ConcurTimeStamp".Length = 0 Then Return True
    Dim filterArgs As New LayoutRegistry.FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .Id("=") = CInt(OldId)
      .ConcurTimeStamp = Me.ConcurTimeStamp
    End With
    Return IsTimeStampCurrent(filterArgs)
  End Function

#End Region

#Region "Delete Record"

  Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
    Dim Action As IObjectEvents.zalbeRexAction = IObjectEvents.zalbeRexAction.actionDeleted

    If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.Invalid, "Unable to delete " & Me.ClassNameAsWords & " & record where LayoutRegistryID has not been specified.")

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WebClients, ISystemArguments.ClientTypeIndex.RESTfulClient
        Dim mr As IMethodResult = New MethodResult
        If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, mr.ErrorMessage) Then
          If broadCastEvents Then Broadcast(Action, value)
          mr.Result = IMethodResult.MethodResultStatus.Success
        Else
          mr.Result = IMethodResult.MethodResultStatus.DataError
        End If
        Return mr
    End Select

    Dim mr2 As IMethodResult
    Try
      ' Try and open he record, it maybe deleted already
      mr2 = OpenRecord(value)
      If mr2.Result <> IMethodResult.MethodResultStatus.Success Then Return mr2

      ' Run any pre delete business logic checks before deleting record
      mr2 = DeleteRecordOK(value, True)
      If mr2.Result <> IMethodResult.MethodResultStatus.Success Then Return mr2

      ' Try to delete any children
      mr2 = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
      If mr2.Result <> IMethodResult.MethodResultStatus.Success Then Return mr2

      Dim filterArgs As New LayoutRegistry.FilterArguments
      With filterArgs
        .ClearFilterParameters()
        .Id("=") = CInt(value)
      End With

      Using myDbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
        Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
      End Using

      RecordIsDeleted = True
      ' Log the Audit Entry for Record Delete
      DeleteRecordAudit()

      If broadCastEvents Then Broadcast(Action, value)

      Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    Catch ex As Exception
      If TypeOf (ex) Is SqlException AndAlso DirectCast(ex, SqlException).Number = 547 Then
        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
      End If

      Return New MethodResult("Error Deleting 'Layout Registry' Record: " & ex.Message, ex)
    End Try

  End Function

  Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
    Dim mr As New MethodResult(IMethodResult.MethodResultStatus.Invalid)

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WebClients, ISystemArguments.ClientTypeIndex.RESTfulClient
        If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, mr.ErrorMessage, mr.WarningMessage, ignoreWarnings) Then
          mr.Result = IMethodResult.MethodResultStatus.Success
        Else
          mr.Result = IMethodResult.MethodResultStatus.Invalid
        End If
        Return mr
    End Select

    ' Delete actions & warnings which can be handled in this layer
    Dim name As String = Me.ClassNameAsWords

    ' Only exit if there is an error message, warning messages are consition on the user
    ' being warned about the condition, which occurs a second time but with the warning 
    ' ignored.
    If Len(mr.ErrorMessage) > 0 Then Return mr
    ' If the warning is to be ignored then uses the orginal warning 
    If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    ' if warnings are not to be ignored and there is a warning then it must be returned
    If Len(mr.WarningMessage) > 0 Then Return mr

    ' There are no errors or warnings, the record can be deleted
    mr.Result = IMethodResult.MethodResultStatus.Success

    Return mr
  End Function
#End Region

#Region "Delete Records"
  Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
    Return DeleteRecordsByIds(New LayoutRegistry(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
  End Function
  Public Overrides Function DeleteAllRecords() As IMethodResult
    Dim filterArgs As New LayoutRegistry.FilterArguments
    Return DeleteRecordsByFilterArguments(filterArgs, False, False)
  End Function

#End Region

#Region "Delete Children"

  Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
    ' This method is used by DeleteRecord and must replicate the
    ' actions the deletion of the children caused by the SqlServer database
    Try

      Return New MethodResult(IMethodResult.MethodResultStatus.Success)

    Catch ex As Exception
      Return New MethodResult("Error deleting child records for Layout Registry", ex)
    End Try
  End Function

#End Region

#Region "Delete Filter Arguments"

  ''' <summary>
  ''' Will return a filterargument object and clear its filter parameters
  ''' when the enforcedelete property is set
  ''' </summary>
  Private Function GetDeleteFilterArguments() As LayoutRegistry.FilterArguments
    Dim args As New LayoutRegistry.FilterArguments
    If EnforceDelete Then args.ClearFilterParameters()
    Return args
  End Function

#End Region

#Region "Delete Records Filter Arguments"

  Public Function DeleteRecordsByAppUserID(ByVal value As Integer, bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
    Dim filterArgs As LayoutRegistry.FilterArguments = Me.GetDeleteFilterArguments
    filterArgs.AppUserID = value
    Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
  End Function
  Public Function DeleteRecordsByLastUpdatedByAppUserID(ByVal value As Integer, bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
    Dim filterArgs As LayoutRegistry.FilterArguments = Me.GetDeleteFilterArguments
    filterArgs.LastUpdatedByAppUserID = value
    Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
  End Function

#End Region

#Region "Re Activate Recrod"

  ''' <summary>
  ''' Will set the deleteddate to the default value of NULL. All fields in the LayoutRegistryTable must 
  ''' nullable for this sp to work successfully
  ''' </summary>
  Public Overrides Sub ReActivateRecord(value As Object)

    If "".Length = 0 Then
      ''  do not need to ReActiviate this record as it can be deleted.
      Exit Sub
    End If

    Dim record As New LayoutRegistry(mSysArgs, mDbTransaction)
    Dim result As IMethodResult = record.OpenRecord(value)
    If result.Result <> IMethodResult.MethodResultStatus.Success Then
      Throw New ApplicationException(result.ErrorMessage)
    End If
    'Get DeleteDateTime So we can resetore Child record to 
    Dim originalDeletedDate As Date = record.DeletedDate.AddMinutes(-1)
    record.DeletedDate = Interfaces.Constants.EmptyDateValue

    result = record.SaveRecord
    If result.Result <> IMethodResult.MethodResultStatus.Success Then
      Throw New ApplicationException(result.ErrorMessage)
    End If

    ReActivateChildRecords(value, originalDeletedDate)
    ' ReActivation of the record are not saved in the audit-table. Must use the 
    ' SQL system audit table instead ..

  End Sub

#End Region

#Region "Re Activate Child Record"

  ''' <summary>
  ''' This method will Re Activate all the child records
  ''' </summary>
  Public Overrides Sub ReActivateChildRecords(ByVal value As Object, originalDeletedDate As Date)

    '' there are no child records to reactivate for this record
    ''  DOES NOT NEED CODE TO REACTIVIATE ANY CHILD DATA
  End Sub

#End Region

#Region "LayoutRegistrys"
 ''' <summary>
 ''' This method is not meant to call direct
 ''' </summary>
  Public Function LayoutRegistrys() As IQueryable(Of LayoutRegistry)
    Return LayoutRegistrys(New FilterArguments)
  End Function

  Private Function LayoutRegistrys(ByVal filterArgs As IFilterArguments) As IQueryable(Of LayoutRegistry)

    Dim clsList As New List(Of LayoutRegistry)
    Dim dat As DataTable

    Const sqlFrom As String = "SELECT  LayoutRegistryID, AppUserID, LayoutBranchName, LayoutKey, LayoutName, LayoutXML, IsPrivate, IsLockedToUser, LastUpdatedDateTime, LastUpdatedByAppUserID, CreatedDateTime, ConcurTimeStamp " &
                               "FROM [Core].[LayoutRegistry]"
    Const sqlOrderBy As String = ""

    Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlFrom, sqlOrderBy)
      dat = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
    End Using

    For Each dr As DataRow In dat.Rows
      Dim clsBus As New LayoutRegistry(mSysArgs, mDbTransaction)
      clsBus.OpenRecordByDataRow(dr)
      clsList.Add(clsBus)
    Next

    Return clsList.ToArray().AsQueryable()
  End Function
#End Region

#Region "ListAsDataTable"

  ''' <summary>
  ''' Will return a DataTable containing the Id, and Name for every record in the
  ''' LayoutRegistry table
  ''' </summary>
  ''' <returns>DataTable filled with records from the LayoutRegistry table</returns>
  Public Overrides Function ListAsDataTable() As DataTable
    Return ListAsDataTable(New LayoutRegistry.FilterArguments)
  End Function
  ''' <summary>
  ''' Will return a DataTable containing all fields of table for every record which
  ''' matches the criteria provided.
  ''' </summary>
  Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WebClients, ISystemArguments.ClientTypeIndex.RESTfulClient
        Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
    End Select

    Dim sqlFrom As String
    Dim sqlOrderBy As String
    Dim sqlGroupBy As String

    Select Case filterArgs.OptionalStringArgument
      Case ""
        sqlFrom = LIST_SQL
        sqlOrderBy = LIST_SQL_ORDER_BY
        sqlGroupBy = ""
      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select

    Dim sqlWhere As String = Data.CreateWhereFromArrayList(filterArgs)

    Dim ds As DataTable
    Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlFrom, sqlWhere, sqlOrderBy, sqlGroupBy)
      ds = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
    End Using

    Return ds
  End Function
#End Region

#Region "FetchListForCombo"

  ''' <summary>
  ''' FetchListForComboControl, method overriden from base client for LayoutRegistry DDLs , 
  ''' if additional rules are required to define how DDLs are populated then this is the 
  ''' method ito override/modify
  ''' </summary>
  Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
    Dim selectSQL As String = ""
    Dim groupBySQL As String = ""
    Dim orderBySQL As String


    Select Case filterArgs.OptionalStringArgument
       Case ""
        groupBySQL = ""
        orderBySQL = ""
        selectSQL = "SELECT  [Core].[LayoutRegistry].LayoutRegistryID As [ID], [Core].[AppUser].AppUserName AS [App User] " & _
                    "FROM [Core].[LayoutRegistry] " & _
                    " LEFT OUTER JOIN [Core].[AppUser] " & _
                    "ON [Core].[LayoutRegistry].AppUserID = [Core].[AppUser].AppUserId"
        orderBySQL = " ORDER BY Core.AppUser.AppUserName ASC"

        selectSQL = "SELECT LayoutRegistryID AS [ID], LayoutName AS [Layout Name] FROM Core.LayoutRegistry"

        orderBySQL = " ORDER BY LayoutName"


      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select

    Dim sqlWhere As String = Data.CreateWhereFromArrayList(filterArgs)
    Return FetchListForComboControl(filterArgs, selectSQL, sqlWhere, orderBySQL, groupBySQL)
  End Function

  Public Overrides Function FetchListForComboControl() As DataTable
    Throw New NotImplementedException("Do not call LayoutRegistery.FetchListForComboControl(), use one of the overrides")
  End Function

  ''' <summary>
  ''' Returns the current user's layouts for the branch and key, together with the
  ''' layouts of other users that are not private
  ''' </summary>
  Public Overloads Function FetchListForComboControl(ByVal branchName As String, ByVal keyName As String) As DataTable
    Dim filterArgs As New LayoutRegistry.FilterArguments
    filterArgs.LayoutBranchName = branchName
    filterArgs.LayoutKey = keyName
    filterArgs.AppUserID = CInt(mSysArgs.AppUserId)
    Dim userLayouts As DataTable = FetchListForComboControl(filterArgs)

    filterArgs = New LayoutRegistry.FilterArguments
    filterArgs.LayoutBranchName = branchName
    filterArgs.LayoutKey = keyName
    filterArgs.AppUserID("<>") = CInt(mSysArgs.AppUserId)
    filterArgs.IsPrivate = False
    Dim sharedLayouts As DataTable = FetchListForComboControl(filterArgs)

    If userLayouts Is Nothing Then Return sharedLayouts
    If sharedLayouts Is Nothing Then Return userLayouts

    userLayouts.Merge(sharedLayouts)
    userLayouts.AcceptChanges()
    Return userLayouts
  End Function

  ''' <summary>
  ''' Used in check the ListRow Istem to be inserted into the table is unique
  ''' </summary>
  ''' <returns>boolean</returns>
  Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
    Dim keyFields(-1) As String
    keyFields = GetMappedFieldNames(keyFields)
    Return Data.IsRecordUniqueInDataTable(datTable, row, keyFields)
  End Function
#End Region

#Region "Fetch List Generic"

  Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
    Dim sqlOrderBy As String = ""
    Return FetchList(filterArgs, sqlOrderBy)
  End Function

  Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySQL As String) As Object
    If filterArgs Is Nothing Then filterArgs = New LayoutRegistry.FilterArguments
    Dim sqlSelect As String
    Dim sqlGroupBy As String

    Select Case filterArgs.OptionalStringArgument
      Case ""

        sqlSelect = "SELECT [Core].[LayoutRegistry].LayoutRegistryID AS [ID], [Core].[AppUser].AppUserId, [Core].[AppUser].AppUserName AS [App User], " &
          "[Core].[LayoutRegistry].LayoutBranchName AS [Branch], [Core].[LayoutRegistry].LayoutKey AS [Key]," &
          " [Core].[LayoutRegistry].LayoutName AS [Layout Name], [Core].[LayoutRegistry].IsPrivate AS [Is Private], [Core].[LayoutRegistry].IsLockedToUser " &
          "AS [Is Locked To User], [AppUser_1].AppUserId AS LastUpdatedByAppUserID, " &
          "[AppUser_1].AppUserName AS [Updated By], [Core].[LayoutRegistry].CreatedDateTime AS [Created Date Time], " &
          "[Core].[LayoutRegistry].ConcurTimeStamp AS [Concur Time Stamp] FROM [Core].[LayoutRegistry]  INNER JOIN Core.[AppUser] ON " &
          "[Core].[LayoutRegistry].[AppUserID] = Core.[AppUser].[AppUserId] LEFT OUTER JOIN Core.[AppUser] AS AppUser_1 ON " &
          "[Core].[LayoutRegistry].[LastUpdatedByAppUserID] = AppUser_1.[AppUserId]"

        sqlGroupBy = ""
        sqlSelect = My.Resources.Resources.SQL_LayoutRegistry_FetchList
      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select

    Dim sqlWhere As String = Data.CreateWhereFromArrayList(filterArgs)

    Return FetchList(filterArgs, sqlSelect, sqlWhere, orderBySQL, sqlGroupBy)
  End Function

#End Region

#Region "Fetch Dataset"

  Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WebClients, ISystemArguments.ClientTypeIndex.RESTfulClient
        Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
    End Select

    Select Case fetchName
      Case Else
        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
    End Select
  End Function

#End Region

#Region "PerformGenericOperation"

  ''' <summary>
  ''' The vboPerformGenericOperation function is the most generaic of functions. It is there
  ''' so that the client can invoece operations on a server object without haing the vceint
  ''' stubs reecompiled every time a method is added to the server object (new functoides).
  ''' It is not the prefferred metho, as it impthe creation of the dsData, required by the call,
  ''' has to be impelmetned in visual basic code, and required visual basci knowlege of all 
  ''' function call capabilities as well as hwo to transfer specific instance values from 
  ''' visual basic variable to the dsData datatable -- it is therefore error prone. So
  ''' in some ase it may be easier to you a vboPerformGenericOperation function call. 
  ''' In this case the dsData dataset/
  ''' parameter is not used, on the result will received the errmsg parmaetr, which 
  ''' will be "" if suuccess is true
  ''' </summary>
  ''' <param name="methodName">Funtion to be called.</param>
  ''' <param name="szData">String data passed to the Method</param>
  ''' <param name="errmsg">a string indicating the reason for a failure</param>
  ''' <returns>true for Sucess, false for failure</returns>
  Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WebClients, ISystemArguments.ClientTypeIndex.RESTfulClient
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
    End Select

    Select Case methodName
      Case Else
        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
        Return False
    End Select
  End Function

  ''' <summary>
  ''' The vboPerformGenericOperation function is the most generaic of functions. It is there
  ''' so that the client can invoece operations on a server object without haing the vceint
  ''' stubs reecompiled every time a method is added to the server object (new functoides).
  ''' It is not the prefferred metho, as it impthe creation of the dsData, required by the call,
  ''' has to be impelmetned in visual basic code, and required visual basci knowlege of all 
  ''' function call capabilities as well as hwo to transfer specific instance values from 
  ''' visual basic variable to the dsData datatable -- it is therefore error prone. So
  ''' in some ase it may be easier to you a vboPerformGenericOperation function call. 
  ''' In this case the dsData dataset/
  ''' parameter will be set accordingly with an ERR table if required on output, on the result 
  ''' will received the errmsg parmaetr, which will be "" if suuccess is true
  ''' </summary>
  '''  <param name="fetchName"> The name of the feth method to be called.</param>
  ''' <param name="dsData">Dataset data requird as input to call the function, or set as the
  ''' return value of the call</param>
  ''' <param name="errmsg">a string indicating the reason for a failure</param>
  ''' <returns>true for Sucess, false for failure</returns>
  Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errmsg As String) As Boolean
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WebClients, ISystemArguments.ClientTypeIndex.RESTfulClient
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errmsg)
    End Select

    Select Case fetchName
      Case Else
        errmsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
        Return False
    End Select
  End Function


#End Region

#Region "Read Methods"

#Region "Fetch Collection"

  ''' <summary>
  ''' Will return a ListLayoutRegistryss object containing a collection of LayoutRegistrys objects
  ''' If clsArgs is nothing then clsArgs is created with its defaults, which usually means all
  ''' records will be returned
  ''' </summary>
  Public Function ListAsLayoutRegistrys() As List(Of LayoutRegistry)
    Return ListAsLayoutRegistrys(Nothing)
  End Function

  ''' <summary>
  ''' Will return a ListLayoutRegistryss object containing a collection of LayoutRegistrys objects
  ''' If clsArgs is nothing then clsArgs is created with its defaults, which usually means all
  ''' records will be returned
  ''' </summary>
  Private Function ListAsLayoutRegistrys(ByVal filterArgs As IFilterArguments) As List(Of LayoutRegistry)

    Dim records As New List(Of LayoutRegistry)
    Dim dat As DataTable

    Const sqlFrom As String = "SELECT  LayoutRegistryID, AppUserID, LayoutBranchName, LayoutKey, LayoutName, LayoutXML, IsPrivate, IsLockedToUser, LastUpdatedDateTime, LastUpdatedByAppUserID, CreatedDateTime, ConcurTimeStamp " &
                              "FROM [Core].[LayoutRegistry]"
    Const sqlOrderBy As String = ""

    Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlFrom, sqlOrderBy)
      dat = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
    End Using

    For Each dr As DataRow In dat.Rows
      Dim record As New LayoutRegistry(mSysArgs, mDbTransaction)
      record.OpenRecordByDataRow(dr)
      records.Add(record)
    Next

    Return records
  End Function

  ''' <summary>
  ''' Will return a ListLayoutRegistrysObj object containing a collection of LayoutRegistry objects
  ''' </summary>
  ''' <remarks>This is slower but strong typed version of ListLayoutRegistrys</remarks>
  Public Function LayoutRegistrysByAppUserID(ByVal Value As Integer) As IQueryable(Of LayoutRegistry)
    Dim filterArgs = New FilterArguments() With {.AppUserID = Value}
    Return LayoutRegistrys(filterArgs)
  End Function

  ''' <summary>
  ''' Overloaded method, will return a DataTable containing all instance 
  ''' variables of the records of th last and only if Value.
  ''' </summary>
  Public Function ListAsDataTableByAppUserID(ByVal value As Integer) As DataTable
    Dim filterArgs As New FilterArguments With {.AppUserID = value}
    Return ListAsDataTable(filterArgs)
  End Function

  ''' <summary>
  ''' Will return a ListLayoutRegistryssObj object containing a collection of LayoutRegistrys objects
  ''' </summary>
  Public Function ListAsLayoutRegistrysByAppUserID(ByVal value As Integer) As List(Of LayoutRegistry)
    Dim filterArgs = New FilterArguments With {.AppUserID = value}
    Return ListAsLayoutRegistrys(filterArgs)
  End Function
  ''' <summary>
  ''' Will return a ListLayoutRegistryssObj object containing a collection of LayoutRegistrys objects
  ''' </summary>
  Public Function ListAsLayoutRegistrysByLayoutBranchNameAndLayoutKey(ByVal layoutBranchName As String, ByVal layoutKey As String) As List(Of LayoutRegistry)
    Dim filterArgs = New FilterArguments With {.LayoutBranchName = layoutBranchName, .LayoutKey = layoutKey}
    Return ListAsLayoutRegistrys(filterArgs)
  End Function

  Public Function FetchListForComboControlByAppUserID(ByVal value As Integer) As DataTable
    Dim filterArgs As New FilterArguments With {.AppUserID = value}
    Return FetchListForComboControl(filterArgs)
  End Function
  ''' <summary>
  ''' Will return a ListLayoutRegistryssObj object containing a collection of LayoutRegistrys objects
  ''' </summary>
  ''' <remarks>This is slower but strong typed version of ListLayoutRegistrys</remarks>
  Public Function LayoutRegistrysByLastUpdatedByAppUserID(ByVal Value As Integer) As IQueryable(Of LayoutRegistry)
    Dim filterArgs = New FilterArguments() With {.LastUpdatedByAppUserID = Value}
    Return LayoutRegistrys(filterArgs)
  End Function

  ''' <summary>
  ''' Overloaded method, will return a DataTable containing all instance 
  ''' variables of the records of th last and only if Value.
  ''' </summary>
  Public Function ListAsDataTableByLastUpdatedByAppUserID(ByVal value As Integer) As DataTable
    Dim filterArgs As New FilterArguments With {.LastUpdatedByAppUserID = value}
    Return ListAsDataTable(filterArgs)
  End Function

  ''' <summary>
  ''' Will return a ListLayoutRegistryssObj object containing a collection of LayoutRegistrys objects
  ''' </summary>
  Public Function ListAsLayoutRegistrysByLastUpdatedByAppUserID(ByVal value As Integer) As List(Of LayoutRegistry)
    Dim filterArgs = New FilterArguments With {.LastUpdatedByAppUserID = value}
    Return ListAsLayoutRegistrys(filterArgs)
  End Function

  Public Function FetchListForComboControlByLastUpdatedByAppUserID(ByVal value As Integer) As DataTable
    Dim filterArgs As New FilterArguments With {.LastUpdatedByAppUserID = value}
    Return FetchListForComboControl(filterArgs)
  End Function

#End Region

#Region "Record Counts"

  Public Function RecordCountByAppUserID(ByVal value As Integer) As Integer
    Dim filterArgs As New FilterArguments With {.AppUserID = value}
    Return RecordCount(filterArgs)
  End Function

  Public Function RecordCountByLastUpdatedByAppUserID(ByVal value As Integer) As Integer
    Dim filterArgs As New FilterArguments With {.LastUpdatedByAppUserID = value}
    Return RecordCount(filterArgs)
  End Function
#End Region

#End Region

#Region "Layout Locking"

  ''' <summary>
  ''' Returns True when the layout cannot be opened or is locked for the current user
  ''' </summary>
  Public Shared Function IsLayoutLockedForCurrentUser(ByVal sysArgs As ISystemArguments, ByVal layoutID As Integer) As Boolean
    Dim record As New LayoutRegistry(sysArgs)
    If record.OpenRecord(layoutID).Result <> IMethodResult.MethodResultStatus.Success Then Return True
    Return record.IsLayoutLockedForCurrentUser()
  End Function

  ''' <summary>
  ''' A layout is only locked for users other than its owner, super admin users are never locked out
  ''' </summary>
  Public Function IsLayoutLockedForCurrentUser() As Boolean
    If SysArgs.IsSuperAdminUser Then Return False
    If AppUserID.Equals(SysArgs.AppUserId) Then Return False
    Return IsLockedToUser
  End Function

#End Region

#Region "Constructor Methods"

  Public Sub New()
  End Sub

  Public Sub New(ByVal sysArgs As ISystemArguments)
    NewCommon(sysArgs, Nothing)
  End Sub

  Public Sub New(ByVal transaction As DbTransaction)
    MyBase.New(transaction)
  End Sub

  Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
    NewCommon(sysArgs, transaction)
  End Sub

#End Region

End Class
