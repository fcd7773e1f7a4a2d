' Maps one row of the PackrunPackagingMaterialUsage table, which links a packrun to a packaging
' material with a quantity used and a cost per unit, onto a DataRow held by the base class. The
' class loads, saves, soft-deletes, reactivates and lists these rows. Its property getters and
' setters read and write mDataRow columns laid out by mDataTableInit, so AddNew, OpenRecord or the
' RecordData setter must fill that row before any property is read. SaveRecord validates the row
' and checks the concurrency timestamp before it runs an INSERT or UPDATE built here, then copies
' the returned identity and timestamp back into the row. When the client type is a web or WCF
' service, saves, deletes, lists and generic operations go to the provider on mSysArgs instead of
' the database, and the nested FilterArguments and FieldNames classes supply the conditions and
' column names every query uses.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Text
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' BaseBusinessClass supplies the record lifecycle; this class fills in the table name, the column
''' layout, the SQL text, the validation and the typed filters for this one table.
''' </summary>
<DataContract()>
Public Class PackrunPackagingMaterialUsage
  Inherits BaseBusinessClass

#Region " Constants "
  ''' <summary>
  ''' DisplayMember returns this column, so bound lists show the raw packrun id of each usage row
  ''' rather than any description text.
  ''' </summary>
  Public Const DISPLAY_FIELDNAME As String = "PackrunId"
  Public Const ClassNameToText As String = "Packrun Packaging Material Usage"
  Public Const TABLE_NAME As String = "[dbo].[PackrunPackagingMaterialUsage]"
  Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
  ''' <summary>
  ''' ListAsDataTable uses this text as its base query, with the WHERE clause built from the filter
  ''' arguments and LIST_SQL_ORDER_BY appended; PackrunId comes back under the column name
  ''' [Packrun].
  ''' </summary>
  Private Const LIST_SQL As String = "SELECT PackrunPackagingMaterialUsageId, PackrunId As [Packrun] FROM [dbo].[PackrunPackagingMaterialUsage]"
  Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PackrunId"
#End Region

#Region " Member Variables "
  ''' <summary>
  ''' Packrun reuses this cache across reads and reloads it only when its ID no longer matches
  ''' PackrunId. The object shares mSysArgs and mDbTransaction with this record.
  ''' </summary>
  Private _packrun As Packrun
  ''' <summary>
  ''' PackagingMaterial uses this cache the same way, keyed on PackagingMaterialId.
  ''' </summary>
  Private _packagingMaterial As PackagingMaterial

  Public SkipDbUniquesness As Boolean
#End Region

#Region " Constructor Methods "

#Region " New Methods "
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
  ''' Sets the caption that the open and delete failure messages build on through ClassNameAsWords.
  ''' It also tells the base class that this table has a DeletedDate column, which matches the
  ''' column mDataTableInit adds.
  ''' </summary>
  Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
    MyBase.NewCommon(sysArgs, transaction)
    ClassNameAsWords = ClassNameToText
    UsesDeletedDate = True
  End Sub
#End Region

#End Region

#Region " Properties "
  ''' <summary>
  ''' Returns the nested FilterArguments, so base-class queries get a filter that already holds the
  ''' default DeletedDate condition its constructor adds.
  ''' </summary>
  Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
    Return New FilterArguments()
  End Function

  ''' <summary>
  ''' Turns a property's MemberInfo into the column it reads, so expressions written over properties
  ''' can become column filters; for example QuantityUsed maps to "QuantityUsed" and ID maps to the
  ''' key column. Any other member, such as Packrun, PackagingMaterial or UniqueDescription, throws
  ''' NotSupportedException.
  ''' </summary>
  Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
    Select Case m.Name
      Case "ID"
        Return FieldNames.PackrunPackagingMaterialUsageId
      Case "PackrunId"
        Return FieldNames.PackrunId
      Case "PackagingMaterialId"
        Return FieldNames.PackagingMaterialId
      Case "QuantityUsed"
        Return FieldNames.QuantityUsed
      Case "CostPerUnit"
        Return FieldNames.CostPerUnit
      Case "DeletedDate"
        Return FieldNames.DeletedDate
      Case "CreatedDateTime"
        Return FieldNames.CreatedDateTime
      Case "ConcurTimeStamp"
        Return FieldNames.ConcurTimeStamp
      Case Else
        Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
    End Select
  End Function

  Public Overrides ReadOnly Property GenericUIEnabled As Boolean
    Get
      Return False
    End Get
  End Property

  Public Overrides Function ToString() As String
    Return UniqueDescription
  End Function

  ''' <summary>
  ''' The description is PackrunId as text, so a usage row with PackrunId 42 describes itself as
  ''' "42". Several usage rows for the same packrun therefore share one description, and ToString
  ''' returns the same text.
  ''' </summary>
  Public Overrides ReadOnly Property UniqueDescription As String
    Get
      Dim sb As New StringBuilder()
      If sb.Length > 0 Then
        sb.Append(", ")
      End If
      sb.Append(PackrunId.ToString())
      Return sb.ToString()
    End Get
  End Property

  Public Overrides ReadOnly Property FindMember As String
    Get
      Return ""
    End Get
  End Property

  Public Overrides ReadOnly Property PrimaryKeyFieldName As String
    Get
      Return FieldNames.PackrunPackagingMaterialUsageId
    End Get
  End Property

  Public Overrides ReadOnly Property ValueMember As String
    Get
      Return FieldNames.PackrunPackagingMaterialUsageId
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

  ''' <summary>
  ''' A DBNull key reads back as 0. The rest of the class treats 0 as unsaved: OpenRecord refuses it
  ''' and the RecordData setter marks such a row as new.
  ''' </summary>
  Public Overrides Property ID As Object
    Get
      If IsDBNull(mDataRow(FieldNames.PackrunPackagingMaterialUsageId)) Then
        Return 0
      Else
        Return mDataRow(FieldNames.PackrunPackagingMaterialUsageId)
      End If
    End Get
    Set(value As Object)
      ' Nothing and DBNull are both stored as DBNull, so the getter reports 0 for either.
      If value Is Nothing OrElse IsDBNull(value) Then
        mDataRow(FieldNames.PackrunPackagingMaterialUsageId) = DBNull.Value
        Return
      End If
      mDataRow(FieldNames.PackrunPackagingMaterialUsageId) = value
    End Set
  End Property

  <DisplayName("Packrun")>
  <RadPropertyKey(TABLE_NAME, FieldNames.PackrunId)>
  <Required(ErrorMessage:="Packrun is required")>
  <UIHint("DDLPackruns")>
  <RadListFilter(True, 0)>
  Public Property PackrunId As Integer
    Get
      ' CInt needs a value in the column. A row from AddNew holds the column default -1 from
      ' mDataTableInit until a packrun is assigned.
      Return CInt(mDataRow(FieldNames.PackrunId))
    End Get
    Set(value As Integer)
      mDataRow(FieldNames.PackrunId) = value
    End Set
  End Property

  ''' <summary>
  ''' The first read creates a blank Packrun with AddNew. Later reads compare the cached object's ID
  ''' with PackrunId and reload only on a mismatch. For example, with PackrunId 7 and a cached ID of
  ''' 0, OpenRecord(7) runs once, and further reads return the same object with no query.
  ''' </summary>
  Public ReadOnly Property Packrun As Packrun
    Get
      If _packrun Is Nothing Then
        _packrun = New Packrun(mSysArgs, mDbTransaction)
        _packrun.AddNew()
      End If
      With _packrun
        If CInt(.ID) <> PackrunId Then
          ' The -1 default of a new usage row gives a blank Packrun instead of a database lookup.
          If PackrunId = -1 Then
            .AddNew()
          Else
            Dim result As IMethodResult = .OpenRecord(PackrunId)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
              ' The cache is cleared before the throw, so the next read starts over with a fresh
              ' object instead of keeping a half-loaded one.
              _packrun = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
            End If
          End If
        End If
      End With
      Return _packrun
    End Get
  End Property

  <DisplayName("Packaging Material")>
  <RadPropertyKey(TABLE_NAME, FieldNames.PackagingMaterialId)>
  <Required(ErrorMessage:="Packaging Material is required")>
  <UIHint("DDLPackagingMaterials")>
  <RadListFilter(True, 0)>
  Public Property PackagingMaterialId As Integer
    Get
      Return CInt(mDataRow(FieldNames.PackagingMaterialId))
    End Get
    Set(value As Integer)
      mDataRow(FieldNames.PackagingMaterialId) = value
    End Set
  End Property

  ''' <summary>
  ''' This works like Packrun, but a new row's PackagingMaterialId defaults to 0, not -1. The -1
  ''' branch is reached only when -1 is set explicitly, and a failed open clears the cache and
  ''' throws ApplicationException.
  ''' </summary>
  Public ReadOnly Property PackagingMaterial As PackagingMaterial
    Get
      If _packagingMaterial Is Nothing Then
        _packagingMaterial = New PackagingMaterial(mSysArgs, mDbTransaction)
        _packagingMaterial.AddNew()
      End If
      With _packagingMaterial
        If CInt(.ID) <> PackagingMaterialId Then
          If PackagingMaterialId = -1 Then
            .AddNew()
          Else
            Dim result As IMethodResult = .OpenRecord(PackagingMaterialId)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
              _packagingMaterial = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
            End If
          End If
        End If
      End With
      Return _packagingMaterial
    End Get
  End Property

  <DisplayName("Quantity Used")>
  <RadPropertyKey(TABLE_NAME, FieldNames.QuantityUsed)>
  <StringLength(12)>
  Public Property QuantityUsed As Decimal
    Get
      ' The column default of 0 means a row from AddNew reads 0 here, not DBNull. Save sends the
      ' value as a Decimal parameter.
      Return CDec(mDataRow(FieldNames.QuantityUsed))
    End Get
    Set(value As Decimal)
      mDataRow(FieldNames.QuantityUsed) = value
    End Set
  End Property

  <DisplayName("Cost Per Unit")>
  <RadPropertyKey(TABLE_NAME, FieldNames.CostPerUnit)>
  <StringLength(12)>
  Public Property CostPerUnit As Decimal
    Get
      ' This also defaults to 0 on new rows. ListPackrunPackagingCosts multiplies it by
      ' QuantityUsed in SQL to get [Total Cost].
      Return CDec(mDataRow(FieldNames.CostPerUnit))
    End Get
    Set(value As Decimal)
      mDataRow(FieldNames.CostPerUnit) = value
    End Set
  End Property

  <DisplayName("Deleted Date")>
  <RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)>
  <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  Public Property DeletedDate As Date
    Get
      Return CDate(mDataRow(FieldNames.DeletedDate))
    End Get
    Set(value As Date)
      ' Date.MinValue is treated the same as EmptyDateValue, so both mean not deleted. Any other
      ' date sets RecordIsDeleted before the column is written.
      If value = Date.MinValue Then
        value = Torvovia.Interfaces.Constants.EmptyDateValue
      End If
      RecordIsDeleted = (value <> Torvovia.Interfaces.Constants.EmptyDateValue)
      mDataRow(FieldNames.DeletedDate) = value
    End Set
  End Property

  <DisplayName("Created Date Time")>
  <RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)>
  <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  Public ReadOnly Property CreatedDateTime As Date
    Get
      ' A DBNull column reads back as Date.MinValue. AddNew stamps Now locally, but the INSERT
      ' built below does not send this column, so a reopened record shows whatever the table
      ' stored.
      If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
        Return Date.MinValue
      Else
        Return CDate(mDataRow(FieldNames.CreatedDateTime))
      End If
    End Get
  End Property

  <DisplayName("Concur Time Stamp")>
  <RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)>
  <UIHint("HiddenInput")>
  Public Overrides Property ConcurTimeStamp As Byte()
    Get
      ' New rows hold DBNull here, and this returns Nothing until SaveRecord copies the output
      ' timestamp parameter back into the row.
      If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
        Return Nothing
      Else
        Return DirectCast(mDataRow(FieldNames.ConcurTimeStamp), Byte())
      End If
    End Get
    Set(value As Byte())
      mDataRow(FieldNames.ConcurTimeStamp) = value
    End Set
  End Property

  Public Overrides ReadOnly Property HasChanges As Boolean
    Get
      Return MyBase.HasChanges
    End Get
  End Property

  ''' <summary>
  ''' The getter converts the whole row to a dictionary keyed by column, so a record can be passed
  ''' as plain data.
  ''' </summary>
  Public Overrides Property RecordData As Dictionary(Of Object, Object)
    Get
      Return Data.DataRowToRecordData(mDataRow)
    End Get
    Set(value As Dictionary(Of Object, Object))
      ' The setter creates a row first if none exists, copies the values in, and then rebuilds the
      ' state flags from those values. For example, a dictionary with key 15 becomes an existing
      ' record with OldId 15 that SaveRecord will UPDATE, while a key of 0 makes mbIsNew true so
      ' the next save INSERTs.
      If mDataRow Is Nothing Then
        NewData()
      End If
      Data.RecordDataToDataRow(value, mDataRow)
      OldId = ID
      mbIsNew = (CInt(mDataRow(FieldNames.PackrunPackagingMaterialUsageId)) = 0)
      RecordIsDeleted = (DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)
    End Set
  End Property
#End Region

#Region " Methods "
  ''' <summary>
  ''' AddNew replaces the row with one carrying the mDataTable column defaults: key 0, PackrunId -1,
  ''' PackagingMaterialId 0 and amounts 0. It resets OldId to 0 and stamps CreatedDateTime locally.
  ''' The cached Packrun and PackagingMaterial objects are kept, because their getters recheck the
  ''' ids on each read.
  ''' </summary>
  Public Overrides Sub AddNew()
    mbIsNew = True
    OldId = 0
    RecordIsDeleted = False
    mDataRow = CreateDataRow()
    mDataRow(FieldNames.CreatedDateTime) = Now
    mDataRow(FieldNames.DeletedDate) = Torvovia.Interfaces.Constants.EmptyDateValue
  End Sub

  ''' <summary>
  ''' Clone keeps every current column value but zeroes the key and OldId and marks the row new, so
  ''' the next SaveRecord inserts a copy. The old timestamp can stay in the row because an insert
  ''' uses that parameter only as output.
  ''' </summary>
  Public Overrides Sub Clone()
    mbIsNew = True
    OldId = 0
    mDataRow(FieldNames.PackrunPackagingMaterialUsageId) = 0
  End Sub

  Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
    Return MyBase.RecordExists(filterArgs)
  End Function

  ''' <summary>
  ''' A DBNull value returns False without a query. Any other value is converted with CInt and
  ''' matched against the key column.
  ''' </summary>
  Public Overrides Function RecordExists(ByVal value As Object) As Boolean
    If IsDBNull(value) Then
      Return False
    End If
    Dim args As New FilterArguments()
    With args
      ' The clear runs before the Id condition is set, so the only condition this code adds is the
      ' key match.
      .ClearFilterParameters()
      .Id("=") = CInt(value)
    End With
    Return RecordExists(CType(args, IFilterArguments))
  End Function

  ''' <summary>
  ''' Builds a blank template row from a fresh instance's table, so it carries this class's column
  ''' defaults, and passes it with the column list to the base overload to initialise the caller's
  ''' row.
  ''' </summary>
  Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
    Dim tmpRow As DataRow
    tmpRow = New PackrunPackagingMaterialUsage(mSysArgs, mDbTransaction).mDataTable.NewRow()
    InitDataRow(dataRow, tmpRow, FieldNames.ToArray)
  End Sub

  Public Function GetIdByCode(ByVal value As String) As Integer
    Return MyBase.GetIdByCode(Of Integer)(value)
  End Function

  Public Overrides Function GetFieldNames() As String()
    Return FieldNames.ToArray()
  End Function

  Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
    ' An id of 0 is rejected with a Failed result and no query, which matches the 0 that ID
    ' reports for an unsaved row. A non-numeric value makes CInt throw.
    If CInt(value) = 0 Then
      Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
    End If
    Dim args As New FilterArguments()
    With args
      .ClearFilterParameters()
      .Id("=") = CInt(value)
    End With
    Return OpenRecordByFilterArguments(args)
  End Function

  Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
    Return MyBase.OpenRecordByFilterArguments(filterArgs)
  End Function

  Public Overrides Function SaveRecord() As IMethodResult
    Return MyBase.SaveRecord()
  End Function

  ''' <summary>
  ''' The action is fixed from mbIsNew before anything runs, so the audit and the broadcast report
  ''' Add or Edit for the state the record had when the save began.
  ''' </summary>
  Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
    Dim result As IMethodResult = New MethodResult()
    Dim action As IObjectEvents.zalbeRexAction
    If mbIsNew Then
      action = IObjectEvents.zalbeRexAction.Add
    Else
      action = IObjectEvents.zalbeRexAction.Edit
    End If
    Dim errors As List(Of IValidateRecordResult)

    ' Service clients hand the whole save to the provider on mSysArgs. The provider reports
    ' failure through the ErrorMessage of the result it is given, and that result is returned with
    ' DataProviderError status.
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.WcfService
        Dim providerResult As New MethodResult()
        If mSysArgs.DalvaVanProvider.SaveRecordData(Me, providerResult.ErrorMessage) Then
          If broadCastEvents Then
            Broadcast(action, ID)
          End If
          providerResult.Result = IMethodResult.MethodResultStatus.Success
        Else
          providerResult.Result = IMethodResult.MethodResultStatus.DataProviderError
        End If
        Return providerResult

      Case Else
        ' ReOpenRequired is reset on each local save and set again only when the UPDATE matches no
        ' row.
        ReOpenRequired = False
        ' Field errors and the timestamp check are collected into one list and returned together,
        ' before any SQL runs.
        errors = ValidateRecord()
        ValidateRecordUsingDatabase(errors)
        If errors.Count > 0 Then
          Return New MethodResult(errors)
        End If
        ' A row with no pending changes returns Success without touching the database or
        ' broadcasting.
        If Not HasChanges Then
          Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If

        Try
          Dim cmd As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
          ' The UPDATE's WHERE includes the timestamp the record was loaded with. If another user
          ' saved in between, it affects zero rows, and this is reported as ConcurrencyError with
          ' ReOpenRequired set so the caller knows to reload.
          If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd) = 0 Then
            ReOpenRequired = True
            Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
          End If
          If mbIsNew Then
            ' After an insert, the ReturnId output holds the new identity from the batch's SELECT.
            ' Writing it into the key column makes ID, and then OldId, refer to the new row.
            mDataRow(FieldNames.PackrunPackagingMaterialUsageId) = CInt(mDb.GetParameterValue(cmd, "ReturnId"))
          End If
          ' FieldNames.ConcurTimeStamp is a non-empty constant, so this copy always runs. It keeps
          ' the next UPDATE's WHERE in step with the value now stored.
          If FieldNames.ConcurTimeStamp.Length > 0 Then
            mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(cmd, "ConcurTimeStamp")
          End If
          SaveRecordAudit(action)
          ' AcceptChanges runs after SaveRecordAudit, while the DataRow still holds both its
          ' original and current versions. It clears the pending state that the next save's
          ' HasChanges test looks at.
          mDataRow.AcceptChanges()
          If broadCastEvents Then
            Broadcast(action, ID)
          End If
          ' OldId and mbIsNew are updated only after every earlier step succeeds. A failed save
          ' therefore leaves the record new or pointing at its old key, and retrying repeats the
          ' same command type.
          OldId = ID
          mbIsNew = False
          result.Result = IMethodResult.MethodResultStatus.Success
        Catch ex As Exception
          result = New MethodResult("Error Saving Packrun Packaging Material Usage", ex)
        End Try
        Return result
    End Select
  End Function

  ''' <summary>
  ''' Brings the usage rows of one packrun (parentId) in line with a checked list of material ids.
  ''' Each checked id without a row gets an inserted row, and each unchecked id with a row is
  ''' deleted. For example, with parent 5, checked {2, 3} and unchecked {4}: (5,2) is missing and is
  ''' inserted, (5,3) exists and is skipped, and (5,4) exists and is deleted. Both arrays must be
  ''' non-null; pass empty arrays to skip a loop.
  ''' </summary>
  Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues As Object(), ByVal unCheckedValues As Object(), ByVal optionalArgument As Object) As IMethodResult
    Dim args As FilterArguments

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.WcfService
        Dim providerResult As New MethodResult()
        If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, providerResult.ErrorMessage) Then
          providerResult.Result = IMethodResult.MethodResultStatus.Success
        Else
          providerResult.Result = IMethodResult.MethodResultStatus.DataProviderError
        End If
        Return providerResult

      Case Else
        ' The local path works in place on this instance: each insert replaces its current row
        ' through AddNew. The first failed save or delete returns at once, and the changes already
        ' made stay in place.
        Dim parentKey As Integer = CInt(parentId)
        args = New FilterArguments()
        With args
          For i As Integer = 0 To checkedValues.Length - 1
            Dim checkedKey As Integer = CInt(checkedValues(i))
            .ClearFilterParameters()
            .PackrunId("=") = parentKey
            .PackagingMaterialId("=") = checkedKey
            If Not RecordExists(CType(args, IFilterArguments)) Then
              ' Inserted rows keep the mDataTable defaults for QuantityUsed and CostPerUnit, so
              ' they start at 0. SaveRecord(False) saves them without broadcasting.
              AddNew()
              PackrunId = parentKey
              PackagingMaterialId = checkedKey
              Dim saveResult As IMethodResult = SaveRecord(False)
              If saveResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Return saveResult
              End If
            End If
          Next
          For i As Integer = 0 To unCheckedValues.Length - 1
            Dim unCheckedKey As Integer = CInt(unCheckedValues(i))
            .ClearFilterParameters()
            .PackrunId("=") = parentKey
            .PackagingMaterialId("=") = unCheckedKey
            If RecordExists(CType(args, IFilterArguments)) Then
              ' EnforceDelete stays True on this instance after the loop, so later DeleteRecord
              ' and GetDeleteFilterArguments calls on the same object see it set.
              EnforceDelete = True
              Dim deleteResult As IMethodResult = DeleteRecordsByFilterArguments(args, False, True)
              If deleteResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Return deleteResult
              End If
            End If
          Next
        End With
        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Select
  End Function

  ''' <summary>
  ''' The INSERT or UPDATE text is chosen from mbIsNew, while bIsInsert decides the direction of the
  ''' timestamp parameter. SaveRecord passes mbIsNew as bIsInsert, so the two agree there.
  ''' </summary>
  Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
    Dim cmd As DbCommand
    If mbIsNew Then
      cmd = CreateInsertDbCommand(myDb)
    Else
      cmd = CreateUpdateDbCommand(myDb)
    End If
    SaveRecordDbCommandCreateAddParameters(myDb, cmd, bIsInsert)
    Return cmd
  End Function

  ''' <summary>
  ''' The INSERT leaves out the key, CreatedDateTime and ConcurTimeStamp, which the table fills. The
  ''' SELECT in the same batch reads the new identity and timestamp into the output parameters, and
  ''' SCOPE_IDENTITY returns only the identity created in this batch's scope.
  ''' </summary>
  Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
    Dim sql As New StringBuilder()
    sql.Append("INSERT INTO [dbo].[PackrunPackagingMaterialUsage](")
    sql.Append("PackrunId")
    sql.Append(", PackagingMaterialId")
    sql.Append(", QuantityUsed")
    sql.Append(", CostPerUnit")
    sql.Append(", DeletedDate")
    sql.Append(") VALUES(")
    sql.Append(" @PackrunId")
    sql.Append(", @PackagingMaterialId")
    sql.Append(", @QuantityUsed")
    sql.Append(", @CostPerUnit")
    sql.Append(", @DeletedDate")
    sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackrunPackagingMaterialUsage] WHERE PackrunPackagingMaterialUsageId= SCOPE_IDENTITY()")
    Return myDb.GetSqlStringCommand(sql.ToString())
  End Function

  ''' <summary>
  ''' The SET clause comes from the base SaveRecordUpdateSQLGet. The WHERE uses OldId, not the
  ''' current key, together with the loaded timestamp. The trailing SELECT returns the new timestamp
  ''' and echoes WhereId as ReturnId.
  ''' </summary>
  Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
    Dim sql As New StringBuilder()
    sql.Append("UPDATE [dbo].[PackrunPackagingMaterialUsage] SET ")
    sql.Append(SaveRecordUpdateSQLGet())
    sql.Append(" WHERE PackrunPackagingMaterialUsageId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
    sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackrunPackagingMaterialUsage] WHERE PackrunPackagingMaterialUsageId=@WhereId")
    Dim cmd As DbCommand = myDb.GetSqlStringCommand(sql.ToString())
    myDb.AddInParameter(cmd, "WhereId", DbType.Int32, OldId)
    Return cmd
  End Function

  Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
    myDb.AddInParameter(myDbCommand, "PackrunId", DbType.Int32, PackrunId)
    myDb.AddInParameter(myDbCommand, "PackagingMaterialId", DbType.Int32, PackagingMaterialId)
    myDb.AddInParameter(myDbCommand, "QuantityUsed", DbType.Decimal, QuantityUsed)
    myDb.AddInParameter(myDbCommand, "CostPerUnit", DbType.Decimal, CostPerUnit)
    myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
    ' The timestamp parameter is added through SqlCommand directly, so the command must be a
    ' SqlCommand; any other provider's command makes DirectCast throw. An insert only receives the
    ' value, while an update sends the loaded value for its WHERE and receives the new one in the
    ' same parameter.
    Dim timeStampParam As SqlParameter = DirectCast(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
    If bIsInsert Then
      timeStampParam.Direction = ParameterDirection.Output
    Else
      timeStampParam.Direction = ParameterDirection.InputOutput
      timeStampParam.Value = ConcurTimeStamp
    End If
    ' ReturnId is declared for both command types: the insert fills it from SCOPE_IDENTITY and the
    ' update from WhereId.
    myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
  End Sub

  ''' <summary>
  ''' Only a value of 0 in either id is reported, one result per field, so a row missing both ids
  ''' yields two errors keyed by column name.
  ''' </summary>
  Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
    Dim errors As New List(Of IValidateRecordResult)
    If PackrunId = 0 Then
      errors.Add(New ValidateRecordResult(FieldNames.PackrunId, "Packrun must be specified."))
    End If
    If PackagingMaterialId = 0 Then
      errors.Add(New ValidateRecordResult(FieldNames.PackagingMaterialId, "Packaging Material must be specified."))
    End If
    Return errors
  End Function

  ''' <summary>
  ''' A stale timestamp is reported as a validation error on ConcurTimeStamp before any write is
  ''' tried, alongside any field errors.
  ''' </summary>
  Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
    If Not IsTimeStampCurrent() Then
      errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
    End If
  End Sub

  ''' <summary>
  ''' The record's original key (OldId) and its current timestamp value form the filter. The base
  ''' overload decides from that filter whether the stored row still carries the same timestamp.
  ''' </summary>
  Public Overrides Function IsTimeStampCurrent() As Boolean
    If FieldNames.ConcurTimeStamp.Length = 0 Then
      Return True
    End If
    Dim args As New FilterArguments()
    With args
      .ClearFilterParameters()
      .Id("=") = CInt(OldId)
      .ConcurTimeStamp("=") = ConcurTimeStamp
    End With
    Return IsTimeStampCurrent(CType(args, IFilterArguments))
  End Function

  Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
    ' A zero id fails before any provider call or query. The guard compares against a boxed
    ' Integer 0.
    If value.Equals(0) Then
      Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & ClassNameAsWords & " & record where PackrunPackagingMaterialUsageId has not been specified.")
    End If

    Dim result As IMethodResult
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.WcfService
        result = New MethodResult()
        ' EnforceDelete and ignoreWarnings both go to the provider. Its failure becomes a
        ' DataProviderError result with the message it writes back.
        If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
          If broadCastEvents Then
            Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
          End If
          result.Result = IMethodResult.MethodResultStatus.Success
        Else
          result.Result = IMethodResult.MethodResultStatus.DataProviderError
        End If
        Return result

      Case Else
        Try
          ' Opening the record loads it into this instance and replaces the current row, so a
          ' caller's unsaved edits on this object are lost.
          result = OpenRecord(value)
          ' When the stored DeletedDate is earlier than the server's current date and
          ' EnforceDelete is off, the method returns Success without running the delete command or
          ' broadcasting.
          If result.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
          End If
          If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Return result
          End If

          ' The checks run in this order: DeleteRecordOK with warnings ignored, then
          ' DeleteChildren, then the row's delete command. Any step that fails stops the chain
          ' before the command runs.
          result = DeleteRecordOK(value, True)
          If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Return result
          End If

          result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
          If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Return result
          End If

          Dim args As New FilterArguments()
          With args
            .ClearFilterParameters()
            .Id("=") = CInt(value)
          End With
          ' CreateDeleteDbCommand comes from the base class and receives a filter on the key
          ' alone. Its affected-row count is not checked.
          Using cmd As DbCommand = CreateDeleteDbCommand(args)
            Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
          End Using
          RecordIsDeleted = True
          DeleteRecordAudit()
          If broadCastEvents Then
            Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
          End If
          Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
          ' SQL Server error 547 is a constraint conflict. It is turned into the foreign-key
          ' message from CoreApplication, and other errors get a generic message.
          If TypeOf ex Is SqlException AndAlso DirectCast(ex, SqlException).Number = 547 Then
            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
          End If
          Return New MethodResult("Error Deleting 'Packrun Packaging Material Usage' Record: " & ex.Message, ex)
        End Try
    End Select
  End Function

  ''' <summary>
  ''' The local path checks in this order: an error message returns the failed result,
  ''' ignoreWarnings returns Success, a warning message returns the result so the caller can
  ''' confirm, and otherwise the result is Success.
  ''' </summary>
  Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
    Dim result As New MethodResult(IMethodResult.MethodResultStatus.Failed)
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.WcfService
        If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
          result.Result = IMethodResult.MethodResultStatus.Success
        Else
          result.Result = IMethodResult.MethodResultStatus.Failed
        End If
        Return result

      Case Else
        Dim classNameWords As String = ClassNameAsWords
        If Len(result.ErrorMessage) > 0 Then
          Return result
        End If
        If ignoreWarnings Then
          Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If
        If Len(result.WarningMessage) > 0 Then
          Return result
        End If
        result.Result = IMethodResult.MethodResultStatus.Success
        Return result
    End Select
  End Function

  Public Overrides Function DeleteRecordsByIds(ByVal ids As Object(), ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
    ' The instance handed to the base overload is built from mSysArgs alone, so it does not share
    ' mDbTransaction.
    Return DeleteRecordsByIds(New PackrunPackagingMaterialUsage(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
  End Function

  ''' <summary>
  ''' A new FilterArguments carries only the default DeletedDate condition its constructor adds, so
  ''' this deletes whatever rows that condition selects. It does not broadcast and does not ignore
  ''' warnings.
  ''' </summary>
  Public Overrides Function DeleteAllRecords() As IMethodResult
    Dim args As New FilterArguments()
    Return DeleteRecordsByFilterArguments(args, False, False)
  End Function

  ''' <summary>
  ''' No child tables are deleted for this record. The hook still returns Success so DeleteRecord
  ''' can keep its fixed order of steps.
  ''' </summary>
  Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
    Try
      Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    Catch ex As Exception
      Return New MethodResult("Error deleting child records for Packrun Packaging Material Usage", ex)
    End Try
  End Function

  Private Function GetDeleteFilterArguments() As FilterArguments
    Dim args As New FilterArguments()
    ' With EnforceDelete set, the default parameters placed by the FilterArguments constructor are
    ' cleared before the caller adds its own condition.
    If EnforceDelete Then
      args.ClearFilterParameters()
    End If
    Return args
  End Function

  ''' <summary>
  ''' Deletes every usage row of one packrun. With EnforceDelete set, the default DeletedDate
  ''' condition is cleared first.
  ''' </summary>
  Public Function DeleteRecordsByPackrunId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
    Dim args As FilterArguments = GetDeleteFilterArguments()
    args.PackrunId("=") = value
    Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
  End Function

  ''' <summary>
  ''' Deletes every usage row that refers to one packaging material, with the same EnforceDelete
  ''' handling as the packrun variant.
  ''' </summary>
  Public Function DeleteRecordsByPackagingMaterialId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
    Dim args As FilterArguments = GetDeleteFilterArguments()
    args.PackagingMaterialId("=") = value
    Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
  End Function

  Public Overrides Sub ReActivateRecord(ByVal value As Object)
    ' The DeletedDate constant is non-empty, so the block always runs. It works on a separate
    ' instance, which leaves this object's row untouched.
    If FieldNames.DeletedDate.Length <> 0 Then
      Dim record As New PackrunPackagingMaterialUsage(mSysArgs, mDbTransaction)
      Dim result As IMethodResult = record.OpenRecord(value)
      If result.Result <> IMethodResult.MethodResultStatus.Success Then
        Throw New ApplicationException(result.ErrorMessage)
      End If
      ' The date passed to child reactivation is read before DeletedDate is cleared and is set one
      ' minute before the stored deletion time. A row deleted at 10:30 passes 10:29 on.
      Dim originalDeletedDate As Date = record.DeletedDate.AddMinutes(-1)
      record.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
      result = record.SaveRecord()
      If result.Result <> IMethodResult.MethodResultStatus.Success Then
        Throw New ApplicationException(result.ErrorMessage)
      End If
      ' ReActivateChildRecords has an empty body here, so only this row is restored. Any failure
      ' to open or save throws ApplicationException.
      ReActivateChildRecords(value, originalDeletedDate)
    End If
  End Sub

  Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
  End Sub

  ''' <summary>
  ''' Every matching row is loaded into its own instance, which shares this record's mSysArgs and
  ''' transaction. The instances go into an array, so LINQ over the returned IQueryable runs in
  ''' memory, not as SQL.
  ''' </summary>
  Public Function PackrunPackagingMaterialUsages() As IQueryable(Of PackrunPackagingMaterialUsage)
    Return PackrunPackagingMaterialUsages(New FilterArguments())
  End Function

  Private Function PackrunPackagingMaterialUsages(ByVal filterArgs As IFilterArguments) As IQueryable(Of PackrunPackagingMaterialUsage)
    Dim list As New List(Of PackrunPackagingMaterialUsage)
    Dim dt As DataTable
    Dim item As PackrunPackagingMaterialUsage
    Dim sql As String = FieldNames.OpenRecordSelect
    Dim whereFields As String = String.Empty
    ' The WHERE text is passed empty, so any row restriction comes only from the filterArgs handed
    ' to CreateCommand.
    Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, whereFields)
      dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
    End Using
    For Each row As DataRow In dt.Rows
      item = New PackrunPackagingMaterialUsage(mSysArgs, mDbTransaction)
      item.OpenRecordByDataRow(row)
      list.Add(item)
    Next
    Return list.ToArray().AsQueryable()
  End Function

  Public Overrides Function ListAsDataTable() As DataTable
    Return ListAsDataTable(New FilterArguments())
  End Function

  Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
    Dim sql, orderBySql, groupBySql, whereFields As String
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.WcfService
        ' Service clients get the provider's table. Locally, only an empty OptionalStringArgument
        ' is supported and any other value throws SystemException, and a Nothing filterArgs fails
        ' when its property is read.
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
        whereFields = Data.CreateWhereFromArrayList(filterArgs)
        Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, whereFields, orderBySql, groupBySql)
          Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
    End Select
  End Function

  Public Overrides Function FetchListForComboControl() As DataTable
    Return FetchListForComboControl(New FilterArguments())
  End Function

  Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
    Dim sql, orderBySql, groupBySql, whereFields As String
    Select Case filterArgs.OptionalStringArgument
      Case ""
        groupBySql = ""
        orderBySql = ""
        ' The LEFT OUTER JOIN keeps usage rows whose packrun is not found, showing a null Comments
        ' label, and the list is ordered by that label.
        sql = "SELECT  [dbo].[PackrunPackagingMaterialUsage].PackrunPackagingMaterialUsageId As [ID], [dbo].[Packrun].Comments AS [Packrun] FROM [dbo].[PackrunPackagingMaterialUsage]  LEFT OUTER JOIN [dbo].[Packrun] ON [dbo].[PackrunPackagingMaterialUsage].PackrunId = [dbo].[Packrun].PackrunId"
        orderBySql = " ORDER BY dbo.Packrun.Comments ASC"
      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select
    whereFields = Data.CreateWhereFromArrayList(filterArgs)
    Return FetchListForComboControl(filterArgs, sql, whereFields, orderBySql, groupBySql)
  End Function

  ''' <summary>
  ''' No unique columns are declared for this table, so the field list handed to
  ''' IsRecordUniqueInDataTable is mapped from an empty array.
  ''' </summary>
  Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
    Dim uniqueFields As String() = New String() {}
    uniqueFields = GetMappedFieldNames(uniqueFields)
    Return Data.IsRecordUniqueInDataTable(datTable, row, uniqueFields)
  End Function

  Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
    Dim orderBySql As String = String.Empty
    Return FetchList(filterArgs, orderBySql)
  End Function

  Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
    ' A Nothing filter is replaced with a new FilterArguments, so the default DeletedDate
    ' condition applies here too.
    If filterArgs Is Nothing Then
      filterArgs = New FilterArguments()
    End If
    Dim sql, groupBySql, whereFields As String
    Select Case filterArgs.OptionalStringArgument
      Case ""
        ' The INNER JOINs drop usage rows whose packrun or packaging material is not found, which
        ' differs from the combo list's LEFT JOIN. Both ids and their descriptions are returned
        ' under display aliases.
        sql = "SELECT [dbo].[PackrunPackagingMaterialUsage].PackrunPackagingMaterialUsageId AS [ID], [dbo].[Packrun].PackrunId, [dbo].[Packrun].Comments AS [Packrun], [dbo].[PackagingMaterial].PackagingMaterialId, [dbo].[PackagingMaterial].PackagingMaterialDescription AS [Packaging Material], [dbo].[PackrunPackagingMaterialUsage].QuantityUsed AS [Quantity Used], [dbo].[PackrunPackagingMaterialUsage].CostPerUnit AS [Cost Per Unit], [dbo].[PackrunPackagingMaterialUsage].DeletedDate AS [Deleted Date], [dbo].[PackrunPackagingMaterialUsage].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[PackrunPackagingMaterialUsage]  INNER JOIN dbo.[Packrun] ON [dbo].[PackrunPackagingMaterialUsage].[PackrunId] = dbo.[Packrun].[PackrunId] INNER JOIN dbo.[PackagingMaterial] ON [dbo].[PackrunPackagingMaterialUsage].[PackagingMaterialId] = dbo.[PackagingMaterial].[PackagingMaterialId]"
        groupBySql = ""
      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select
    whereFields = Data.CreateWhereFromArrayList(filterArgs)
    Return FetchList(filterArgs, sql, whereFields, orderBySql, groupBySql)
  End Function

  Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.WcfService
        Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
      Case Else
        Select Case fetchName
          Case Else
            ' No fetch names are handled locally, so every non-service call throws and names the
            ' requested fetch and this type.
            Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
        End Select
    End Select
  End Function

  Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.WcfService
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
      Case Else
        Select Case methodName
          Case Else
            ' No method names are handled locally, so every call returns False with errmsg naming
            ' the method and this type. Service clients forward the call to the provider.
            errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
            Return False
        End Select
    End Select
  End Function

  Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.WcfService
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
      Case Else
        Select Case fetchName
          Case Else
            ' The DataSet overload behaves the same way: locally, every fetch name fails with
            ' errMsg set and returns False.
            errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
            Return False
        End Select
    End Select
  End Function

  Public Function ListAsPackrunPackagingMaterialUsages() As List(Of PackrunPackagingMaterialUsage)
    ' This passes Nothing as the filter rather than a new FilterArguments, so the constructor's
    ' default DeletedDate condition is not added here, unlike PackrunPackagingMaterialUsages().
    Return ListAsPackrunPackagingMaterialUsages(CType(Nothing, IFilterArguments))
  End Function

  ''' <summary>
  ''' This loads rows the same way as PackrunPackagingMaterialUsages but returns a List that the
  ''' caller can modify, not an IQueryable.
  ''' </summary>
  Private Function ListAsPackrunPackagingMaterialUsages(ByVal filterArgs As IFilterArguments) As List(Of PackrunPackagingMaterialUsage)
    Dim list As New List(Of PackrunPackagingMaterialUsage)
    Dim dt As DataTable
    Dim item As PackrunPackagingMaterialUsage
    Dim sql As String = FieldNames.OpenRecordSelect
    Dim whereFields As String = String.Empty
    Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, whereFields)
      dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
    End Using
    For Each row As DataRow In dt.Rows
      item = New PackrunPackagingMaterialUsage(mSysArgs, mDbTransaction)
      item.OpenRecordByDataRow(row)
      list.Add(item)
    Next
    Return list
  End Function

  ''' <summary>
  ''' The deletedDate argument is applied with &gt;=, so a cut-off D keeps rows whose DeletedDate
  ''' equals or follows D. It is set together with the packrun match on the filter whose constructor
  ''' already placed a DeletedDate condition.
  ''' </summary>
  Public Function PackrunPackagingMaterialUsagesByPackrunId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of PackrunPackagingMaterialUsage)
    Dim args As New FilterArguments()
    args.DeletedDate(">=") = deletedDate
    args.PackrunId("=") = value
    Return PackrunPackagingMaterialUsages(args)
  End Function

  ''' <summary>
  ''' This uses the same packrun and DeletedDate conditions but returns the LIST_SQL columns, and it
  ''' goes to the provider for service clients.
  ''' </summary>
  Public Function ListAsDataTableByPackrunId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
    Dim args As New FilterArguments()
    args.DeletedDate(">=") = deletedDate
    args.PackrunId("=") = value
    Return ListAsDataTable(args)
  End Function

  ''' <summary>
  ''' Same conditions as the IQueryable packrun variant, returned as a List of loaded instances.
  ''' </summary>
  Public Function ListAsPackrunPackagingMaterialUsagesByPackrunId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of PackrunPackagingMaterialUsage)
    Dim args As New FilterArguments()
    args.DeletedDate(">=") = deletedDate
    args.PackrunId("=") = value
    Return ListAsPackrunPackagingMaterialUsages(args)
  End Function

  ''' <summary>
  ''' Builds the combo list labelled by packrun Comments, restricted to one packrun and DeletedDate
  ''' on or after the cut-off.
  ''' </summary>
  Public Function FetchListForComboControlByPackrunId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
    Dim args As New FilterArguments()
    args.DeletedDate(">=") = deletedDate
    args.PackrunId("=") = value
    Return FetchListForComboControl(args)
  End Function

  ''' <summary>
  ''' Mirrors the packrun variants with PackagingMaterialId as the match. The same DeletedDate &gt;=
  ''' cut-off rule applies.
  ''' </summary>
  Public Function PackrunPackagingMaterialUsagesByPackagingMaterialId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of PackrunPackagingMaterialUsage)
    Dim args As New FilterArguments()
    args.DeletedDate(">=") = deletedDate
    args.PackagingMaterialId("=") = value
    Return PackrunPackagingMaterialUsages(args)
  End Function

  Public Function ListAsDataTableByPackagingMaterialId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
    Dim args As New FilterArguments()
    args.DeletedDate(">=") = deletedDate
    args.PackagingMaterialId("=") = value
    Return ListAsDataTable(args)
  End Function

  Public Function ListAsPackrunPackagingMaterialUsagesByPackagingMaterialId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of PackrunPackagingMaterialUsage)
    Dim args As New FilterArguments()
    args.DeletedDate(">=") = deletedDate
    args.PackagingMaterialId("=") = value
    Return ListAsPackrunPackagingMaterialUsages(args)
  End Function

  Public Function FetchListForComboControlByPackagingMaterialId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
    Dim args As New FilterArguments()
    args.DeletedDate(">=") = deletedDate
    args.PackagingMaterialId("=") = value
    Return FetchListForComboControl(args)
  End Function

  ''' <summary>
  ''' Filters only on DeletedDate &gt;= value, so it returns usage rows for every packrun and
  ''' material.
  ''' </summary>
  Public Function PackrunPackagingMaterialUsagesByDeletedDate(ByVal value As Date) As IQueryable(Of PackrunPackagingMaterialUsage)
    Dim args As New FilterArguments()
    args.DeletedDate(">=") = value
    Return PackrunPackagingMaterialUsages(args)
  End Function

  Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
    Dim args As New FilterArguments()
    args.DeletedDate(">=") = value
    Return ListAsDataTable(args)
  End Function

  Public Function ListAsPackrunPackagingMaterialUsagesByDeletedDate(ByVal value As Date) As List(Of PackrunPackagingMaterialUsage)
    Dim args As New FilterArguments()
    args.DeletedDate(">=") = value
    Return ListAsPackrunPackagingMaterialUsages(args)
  End Function

  Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
    Dim args As New FilterArguments()
    args.DeletedDate(">=") = value
    Return FetchListForComboControl(args)
  End Function

  ''' <summary>
  ''' Counts rows with the same two conditions the packrun list variants use, through the base
  ''' RecordCount.
  ''' </summary>
  Public Function RecordCountByPackrunId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
    Dim args As New FilterArguments()
    args.DeletedDate(">=") = deletedDate
    args.PackrunId("=") = value
    Return RecordCount(args)
  End Function

  ''' <summary>
  ''' Counts rows for one packaging material whose DeletedDate is on or after the cut-off.
  ''' </summary>
  Public Function RecordCountByPackagingMaterialId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
    Dim args As New FilterArguments()
    args.DeletedDate(">=") = deletedDate
    args.PackagingMaterialId("=") = value
    Return RecordCount(args)
  End Function

  Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
    Dim args As New FilterArguments()
    args.DeletedDate(">=") = value
    Return RecordCount(args)
  End Function

  Public Overrides Function GetOpenRecordSelect() As String
    Return FieldNames.OpenRecordSelect
  End Function

  ''' <summary>
  ''' The column defaults here define a blank record. Key 0 marks it unsaved, and PackrunId -1
  ''' drives the Packrun getter's AddNew branch. The amounts are 0, so CDec never meets DBNull on
  ''' new rows, and DeletedDate holds EmptyDateValue. CreatedDateTime has no default and stays
  ''' DBNull until AddNew stamps it.
  ''' </summary>
  Protected Overrides Sub mDataTableInit()
    mDataTable = New DataTable()
    Dim col As DataColumn
    With mDataTable
      col = New DataColumn(FieldNames.PackrunPackagingMaterialUsageId, GetType(Integer))
      col.DefaultValue = 0
      .Columns.Add(col)
      col = New DataColumn(FieldNames.PackrunId, GetType(Integer))
      col.DefaultValue = -1
      .Columns.Add(col)
      col = New DataColumn(FieldNames.PackagingMaterialId, GetType(Integer))
      col.DefaultValue = 0
      .Columns.Add(col)
      col = New DataColumn(FieldNames.QuantityUsed, GetType(Decimal))
      col.DefaultValue = 0
      .Columns.Add(col)
      col = New DataColumn(FieldNames.CostPerUnit, GetType(Decimal))
      col.DefaultValue = 0
      .Columns.Add(col)
      col = New DataColumn(FieldNames.DeletedDate, GetType(Date))
      col.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
      .Columns.Add(col)
      col = New DataColumn(FieldNames.CreatedDateTime, GetType(Date))
      .Columns.Add(col)
      col = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
      col.DefaultValue = Nothing
      .Columns.Add(col)
    End With
  End Sub

  ''' <summary>
  ''' Computes [Total Cost] per row in SQL as QuantityUsed times CostPerUnit; for example, 250 units
  ''' at 0.12 gives 30.00. Rows without a matching packrun or material are dropped by the INNER
  ''' JOINs. There is no client-type switch, so this always queries through mDb.
  ''' </summary>
  Public Function ListPackrunPackagingCosts(args As FilterArguments) As DataTable
    Dim whereFields As String = Data.CreateWhereFromArrayList(args)

    Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, args,
       "SELECT [dbo].[PackrunPackagingMaterialUsage].PackrunPackagingMaterialUsageId AS [ID], [dbo].[Packrun].PackrunId, [dbo].[PackagingMaterial].PackagingMaterialId, [dbo].[PackagingMaterial].PackagingMaterialDescription AS [Packaging Material], [dbo].[PackrunPackagingMaterialUsage].QuantityUsed AS [Quantity Used], [dbo].[PackrunPackagingMaterialUsage].CostPerUnit AS [Cost Per Unit], [dbo].[PackrunPackagingMaterialUsage].QuantityUsed * [dbo].[PackrunPackagingMaterialUsage].CostPerUnit AS [Total Cost] FROM [dbo].[PackrunPackagingMaterialUsage]  INNER JOIN dbo.[Packrun] ON [dbo].[PackrunPackagingMaterialUsage].[PackrunId] = dbo.[Packrun].[PackrunId] INNER JOIN dbo.[PackagingMaterial] ON [dbo].[PackrunPackagingMaterialUsage].[PackagingMaterialId] = dbo.[PackagingMaterial].[PackagingMaterialId]",
       whereFields,
       " ORDER BY [dbo].[PackagingMaterial].PackagingMaterialDescription", "")

      Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
    End Using
  End Function
#End Region

#Region " Nested Classes "
  ''' <summary>
  ''' Each property records a condition on one column with a DbType and an operator, and its getter
  ''' reads back the stored value or 0, 0D, Date.MinValue or Nothing. The constructor adds a default
  ''' DeletedDate condition, so a fresh instance is never empty until ClearFilterParameters runs.
  ''' </summary>
  Public Class FilterArguments
    Inherits BaseFilterArguments
    ''' <summary>
    ''' The indexer argument chooses the comparison: args.Id("&gt;") = 10 records the key column
    ''' compared with 10 using "&gt;", and the default is "=".
    ''' </summary>
    Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackrunPackagingMaterialUsageId, 0)
      End Get
      Set(value As Integer)
        SetFilter(TABLE_NAME, FieldNames.PackrunPackagingMaterialUsageId, DbType.Int32, value, arithOperator)
      End Set
    End Property
    Public Property PackrunId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackrunId, 0)
      End Get
      Set(value As Integer)
        SetFilter(TABLE_NAME, FieldNames.PackrunId, DbType.Int32, value, arithOperator)
      End Set
    End Property
    Public Property PackagingMaterialId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackagingMaterialId, 0)
      End Get
      Set(value As Integer)
        SetFilter(TABLE_NAME, FieldNames.PackagingMaterialId, DbType.Int32, value, arithOperator)
      End Set
    End Property
    Public Property QuantityUsed(Optional ByVal arithOperator As String = "=") As Decimal
      Get
        Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.QuantityUsed, 0D)
      End Get
      Set(value As Decimal)
        SetFilter(TABLE_NAME, FieldNames.QuantityUsed, DbType.Decimal, value, arithOperator)
      End Set
    End Property
    Public Property CostPerUnit(Optional ByVal arithOperator As String = "=") As Decimal
      Get
        Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.CostPerUnit, 0D)
      End Get
      Set(value As Decimal)
        SetFilter(TABLE_NAME, FieldNames.CostPerUnit, DbType.Decimal, value, arithOperator)
      End Set
    End Property
    Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
      Get
        Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Date.MinValue)
      End Get
      Set(value As Date)
        SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' Sets a from/to range on DeletedDate through SetDateRange instead of a single comparison.
    ''' </summary>
    Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
      SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
    End Sub
    Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
      Get
        Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Date.MinValue)
      End Get
      Set(value As Date)
        SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' Sets a from/to range on CreatedDateTime through the same base helper.
    ''' </summary>
    Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
      SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
    End Sub
    ''' <summary>
    ''' IsTimeStampCurrent uses this to match the stored timestamp bytes as a Binary parameter.
    ''' </summary>
    Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
      Get
        Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
      End Get
      Set(value() As Byte)
        SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
      End Set
    End Property

    Public Sub New()
      MyBase.New()
      AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
    End Sub
  End Class

  ''' <summary>
  ''' These constants name the columns in one place for the DataTable, the SQL parameters, the
  ''' filters and the property mapping. The Id alias equals the key column name, and
  ''' OpenRecordSelect lists the same eight columns, so a renamed column has to be changed here and
  ''' in the SQL strings of the outer class.
  ''' </summary>
  Public Class FieldNames
    Public Sub New()
    End Sub
    Public Const Id As String = FieldNames.PackrunPackagingMaterialUsageId
    Public Const PackrunPackagingMaterialUsageId As String = "PackrunPackagingMaterialUsageId"
    Public Const PackrunId As String = "PackrunId"
    Public Const PackagingMaterialId As String = "PackagingMaterialId"
    Public Const QuantityUsed As String = "QuantityUsed"
    Public Const CostPerUnit As String = "CostPerUnit"
    Public Const DeletedDate As String = "DeletedDate"
    Public Const CreatedDateTime As String = "CreatedDateTime"
    Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
    Public Const OpenRecordSelect As String = "SELECT  PackrunPackagingMaterialUsageId, PackrunId, PackagingMaterialId, QuantityUsed, CostPerUnit, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PackrunPackagingMaterialUsage]"

    ''' <summary>
    ''' The order matches the columns mDataTableInit adds. InitDataRow and GetFieldNames both use
    ''' this array as the record's full column list.
    ''' </summary>
    Public Shared Function ToArray() As String()
      Return New String() {FieldNames.PackrunPackagingMaterialUsageId, FieldNames.PackrunId, FieldNames.PackagingMaterialId, FieldNames.QuantityUsed, FieldNames.CostPerUnit, FieldNames.DeletedDate, FieldNames.CreatedDateTime, FieldNames.ConcurTimeStamp}
    End Function
  End Class
#End Region

End Class
