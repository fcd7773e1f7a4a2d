Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Text
Imports Torvovia.Core.Data
Imports Torvovia.Core
Imports System.Drawing
Imports Torvovia.Interfaces
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Reflection
Imports System.Runtime.Serialization



' Provides access to the SQL table ProductIssueType
'-----------------------------------------------------------------------

<DataContract()> _
 Public Class ProductIssueType
  Inherits BaseBusinessClass

  ' ########################################################
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments

    Return New FilterArguments()

        End Function
    ' ########################################################

    Public Enum ProductIssueTypeIndex
        Undefined = 0
        Na = -1
        SeedIssue = 1
        PlantingIssue = 2
    End Enum

    ' ########################################################
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String

        ' Maps property names used in filter expressions to column names. The display case works
        ' because DISPLAY_FIELDNAME equals the property name.
        Select Case m.Name

            Case "ID" : Return "ProductIssueTypeId"
            Case "ProductIssueTypeCode" : Return "ProductIssueTypeCode"
            Case DISPLAY_FIELDNAME : Return "ProductIssueTypeDescription"
            Case "DeletedDate" : Return "DeletedDate"
            Case "CreatedDateTime" : Return "CreatedDateTime"
            Case "ConcurTimeStamp" : Return "ConcurTimeStamp"

            ' Any property not listed, including ones added later, fails here until a case is
            ' added.
            Case Else : Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select


    End Function
    ' ########################################################

    ' ##############################################################################################

   Public Const DISPLAY_FIELDNAME As String = "ProductIssueTypeDescription"
   Public Const ClassNameToText As String = "Product Issue Type"


    ' Class Private Constants

    ' Class Public Constants
    Public Const TABLE_NAME As String = "[dbo].[ProductIssueType]"
    ' The recordset of this object always reflects a single table

    ' Class Private Variables

    ' Class Public Variables
  Public SkipDbUniquesness As Boolean ' Can be set to 'True' to avoid a column unique check being carried out

  ' Class Private Constants
  Private Const ConcurrencyErrorMessage = "This record has been modified by another user."

  ' Standard SQL segments
  Private Const LIST_SQL As String = "SELECT ProductIssueTypeId, ProductIssueTypeCode As [Product Issue Type Code], ProductIssueTypeDescription As [Product Issue Type Description] FROM [dbo].[ProductIssueType]"
  ''' <summary>
  ''' The list is sorted by description, while the combo list is sorted by code.
  ''' </summary>
  Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ProductIssueTypeDescription"


  ' ########################################################
  ' Design Specific Functions and Properties (All Classes)

  ' - Properties
  Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
    Get
      Return False
    End Get
  End Property

  Public Overrides Function ToString() As String
    Return UniqueDescription
  End Function

  ''' <summary>
  ''' Returns the code alone. The separator is only appended when text precedes it, and nothing
  ''' does, so ToString also shows just the code.
  ''' </summary>
  Public Overrides ReadOnly Property UniqueDescription() As String
    Get
      Dim sb As New StringBuilder

      ' Set a unique economic identifier
      With sb
        If .Length > 0 Then .Append(", ")
        .Append(ProductIssueTypeCode)
      End With

      Return sb.ToString
    End Get
  End Property
  Public Overrides ReadOnly Property FindMember() As String
    Get
      Return "ProductIssueTypeCode"
    End Get
  End Property
  Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
    Get
      Return "ProductIssueTypeId"
    End Get
  End Property
  Public Overrides ReadOnly Property ValueMember() As String
    Get
      Return "ProductIssueTypeId"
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

  Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
    Get
      Return MyBase.ObjectHasBeenUpdated
    End Get
  End Property

  ' - Property Functions
  ' ########################################################

   Public Overrides Property [ID]() As Object
  Get
   ' A DBNull id reads as 0, the same "no record" value that OpenRecord refuses.
   If IsDBNull(mDataRow("ProductIssueTypeId")) Then
    Return 0
   Else
    Return mDataRow("ProductIssueTypeId")
   End If
  End Get
  Set(ByVal Value As Object)
   ' Both Nothing and DBNull store DBNull, which reads back as 0.
   If value Is Nothing Then
    mDataRow("ProductIssueTypeId") = DBNull.Value
   ElseIf IsDBNull(value) Then
    mDataRow("ProductIssueTypeId") = DBNull.Value
   Else
    mDataRow("ProductIssueTypeId") = Value
   End If
  End Set
 End Property
' ########################################################

    <DisplayName("Code")> _
    <RadPropertyKey("[dbo].[ProductIssueType]", "ProductIssueTypeCode")> _
    <StringLength(50)> _
  <Required(ErrorMessage:="Code is required")> _
     Public Property [ProductIssueTypeCode]() As String
            Get
                Return mDataRow("ProductIssueTypeCode")
            End Get
            Set(ByVal Value As String)
                ' VB Trim turns Nothing into "", so clearing the code stores an empty string.
                ' ValidateRecord then rejects it. ValidateRecord checks only for emptiness; the
                ' length from StringLength is not tested there.
                mDataRow("ProductIssueTypeCode") = Trim(Value)
            End Set
        End Property
    ' ########################################################
    <DisplayName("Description")> _
    <RadPropertyKey("[dbo].[ProductIssueType]", "ProductIssueTypeDescription")> _
    <StringLength(50)> _
  <Required(ErrorMessage:="Description is required")> _
     Public Property [ProductIssueTypeDescription]() As String
            Get
                Return mDataRow(DISPLAY_FIELDNAME)
            End Get
            Set(ByVal Value As String)
                mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
            End Set
        End Property


    ' ########################################################
    <DisplayName("Deleted Date")> _
    <RadPropertyKey("[dbo].[ProductIssueType]", "DeletedDate")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property [DeletedDate]() As Date
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(ByVal Value As Date)
            ' Date.MinValue is normalised before the comparison below. This way an unset date
            ' never marks the record as deleted.
            If Value = Date.MinValue Then Value = Constants.EmptyDateValue

            ' Note: Set record status to deleted if date is set
            Me.RecordIsDeleted = Value <> Constants.EmptyDateValue

            mDataRow("DeletedDate") = Value
        End Set
    End Property
    ' ########################################################
    <DisplayName("Created Date Time")> _
    <RadPropertyKey("[dbo].[ProductIssueType]", "CreatedDateTime")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
        Public ReadOnly Property [CreatedDateTime]() As Date
            Get
                If IsDBNull(mDataRow("CreatedDateTime")) Then
                    Return Date.MinValue
                Else
                    Return mDataRow("CreatedDateTime")
                End If
            End Get
        End Property
    ' ########################################################
    <DisplayName("Concur Time Stamp")> _
    <RadPropertyKey("[dbo].[ProductIssueType]", "ConcurTimeStamp")> _
    <UIHint("HiddenInput")> _
        Public Overrides Property [ConcurTimeStamp]() As Byte()
            Get
                If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                    Return Nothing
                Else
                    Return mDataRow("ConcurTimeStamp")
                End If
            End Get
            Set(ByVal Value As Byte())
                mDataRow("ConcurTimeStamp") = Value
            End Set
        End Property

    ' - Functions
    ' #########################################################
    Public Overrides Sub AddNew()
        ' Create a new record

        Me.mbIsNew = True
        Me.OldId = 0
        Me.RecordIsDeleted = False

        mDataRow = CreateDataRow()
        ' This is client time and only held in memory. The INSERT does not send CreatedDateTime,
        ' so the stored value comes from the database side. It differs from this until the record
        ' is reopened.
        mDataRow("CreatedDateTime") = Date.Now
        mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub

    ' #########################################################
    Public Overrides Sub Clone()
        ' Copy values to a New record
        mbIsNew = True
        OldId = 0
        ' The current field values are kept and the id is zeroed, so the next save inserts a copy.
        ' OldId 0 keeps the concurrency check from comparing against the source row.
        mDataRow("ProductIssueTypeId") = 0
    End Sub

    ' #########################################################
    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function
    ' #########################################################

    ' #########################################################
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' Return true if the provided key exists in the database

        If IsDBNull(value) Then
            Return False

        Else

            Dim filterArgs As New ProductIssueType.FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id = value
            End With

            Return RecordExists(filterArgs)

        End If

    End Function

    ' #########################################################
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' Initialise data row with default values

        Dim datRowPopulated As DataRow
        ' A fresh object is built only to get a new row carrying this class's column defaults.
        ' Those defaults are copied into dataRow for every name in FieldNames. It shares the
        ' current transaction.
        datRowPopulated = New ProductIssueType(mSysArgs, mDbTransaction).mDataTable.NewRow()
        InitDataRow(dataRow, datRowPopulated, ProductIssueType.FieldNames.ToArray)

    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function


    ' #########################################################
    Public Overrides Function GetFieldNames() As String()
        ' Return the name of the fields which the FetchList function returns

        Return ProductIssueType.FieldNames.ToArray

    End Function
    ' ########################################################
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' Fetch a specific record

        If CInt(value) = 0 Then
            ' CInt turns Nothing into 0, so a missing id also ends here. CInt on DBNull throws
            ' instead of returning Fail.
            Return New MethodResult(IMethodResult.MethodResultStatus.Fail, "Unable to open record where Id has not been specified.")
        End If

        Dim filterArgs As New ProductIssueType.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = value
        End With

        Return OpenRecordByFilterArguments(filterArgs)


    End Function

    ' ########################################################
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        ' Fetch a specific record
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function
    ' #########################################################

    Public Function OpenRecordByProductIssueTypeCode(ByVal productIssueTypeCode As String) As IMethodResult
        ' Open / Get an existing record by CI
        ' Candidate Index: ProductIssueTypeCode

        Dim filterArgs As New ProductIssueType.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .ProductIssueTypeCode = productIssueTypeCode
        End With

        Return OpenRecordByFilterArguments(filterArgs)

    End Function
    ' #########################################################
    Public Function RecordExistsForProductIssueTypeCode(ByVal productIssueTypeCode As String) As Boolean
        ' Check for an existing record by CI
        ' Candidate Index: ProductIssueTypeCode
        'Return True or False

        Dim filterArgs As New ProductIssueType.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .ProductIssueTypeCode = productIssueTypeCode
        End With

        Return RecordExists(filterArgs)

    End Function
    ' #########################################################
    Public Overrides Function SaveRecord() As IMethodResult

        Return MyBase.SaveRecord()
    End Function
    ' #########################################################
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        ' Saves the current record
        ' Offers client brokered vs DB save
        Dim methodResult As IMethodResult
        Dim rAction As IObjectEvents.zalbeRexAction

        ' Determine zalbeRexAction value for record saved
        Dim myMethodResult As MethodResult = New MethodResult

        If mbIsNew Then
            rAction = IObjectEvents.zalbeRexAction.Add
        Else
            rAction = IObjectEvents.zalbeRexAction.Edited
        End If

        ' Check local validate

        Select Case mSysArgs.ClientType

            ' Remote clients hand validation and saving to DalvaVanProvider. None of the local
            ' checks below run on this path.
            Case ISystemArguments.ClientTypeIndex.ClientNonVpn, ISystemArguments.ClientTypeIndex.Mobile
                ' Use business objects to validate and save record
                Dim methodResultX As New MethodResult()
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, methodResultX.ErrorMessage) Then

                    ' Broadcast object changed event 
                    If broadCastEvents Then Broadcast(rAction, Me.ID)

                    ' Successful - data validated and saved
                    methodResultX.Result = MethodResult.MethodResultStatus.Pass

                Else

                    ' No save
                    methodResultX.Result = IMethodResult.MethodResultStatus.SaveRecordFailed

                End If

                methodResult = methodResultX
                Exit Select

            Case Else

                ' Proceed direct to DB

                ' Initialise re-open flag
                ReOpenRequired = False

                ' Check Error Conditions
                Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
                ' Field validation runs first, then the duplicate-code and timestamp checks
                ' against the database. All errors are gathered before any change test. An
                ' unchanged record that fails validation still reports its errors rather than
                ' Pass.
                ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then
                    methodResult = New MethodResult(errors)
                    Return methodResult
                End If

                ' Return if no changes
                If Not Me.HasChanges Then
                    ' Reached only when validation passed. Nothing is sent to the database, and no
                    ' audit or broadcast occurs.
                    Return New MethodResult(MethodResult.MethodResultStatus.Pass)
                End If

                Try

                    Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    ' Zero rows affected means the WHERE clause matched nothing: either the id is
                    ' gone or the concurrency stamp changed. The count comes from the INSERT or
                    ' UPDATE, not from the trailing SELECT. ReOpenRequired tells the caller to
                    ' reload before trying again. The new id and stamp are read back below only
                    ' after this check passes.
                    If ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(MethodResult.MethodResultStatus.RecordNotFound)
                    End If

                    ' Save the Return ID
                    If mbIsNew Then mDataRow("ProductIssueTypeId") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))

                    ' Save the timestamp which was returned
                    If "ConcurTimeStamp".Length > 0 Then mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")

                    ' The audit is written before AcceptChanges, while the row still carries its
                    ' pending changes. AcceptChanges then marks the row unchanged.
                    SaveRecordAudit(rAction)
                    mDataRow.AcceptChanges()

                    ' Broadcast object changed event 
                    If broadCastEvents Then Broadcast(rAction, Me.ID)

                    ' OldId and mbIsNew change only after a successful write. If an exception
                    ' occurs, the record stays new and a retry inserts again. Listeners broadcast
                    ' above still see the old values of both.
                    OldId = Me.ID
                    mbIsNew = False

                    ' Successful - data validated and saved
                    myMethodResult.Result = MethodResult.MethodResultStatus.Pass

                Catch ex As Exception
                    ' The exception becomes the result and is not rethrown. ReOpenRequired stays
                    ' False on this path.
                    myMethodResult = New MethodResult("Error Saving Product Issue Type", ex)

                End Try

                methodResult = myMethodResult

        End Select

        Return methodResult
    End Function

  Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
    ' Saves data held in the object to the database
    ' Offers client brokered vs DB save
    Select Case mSysArgs.ClientType

      Case ISystemArguments.ClientTypeIndex.ClientNonVpn, ISystemArguments.ClientTypeIndex.Mobile
        ' Use business objects to validate and save record
        Dim methodResult As New MethodResult()
        ' Remote clients pass the whole checked/unchecked change to the provider in one call.
        If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, methodResult.ErrorMessage) Then
          ' Successful - data validated and saved
          methodResult.Result = IMethodResult.MethodResultStatus.Pass
        Else
          ' No save
          methodResult.Result = IMethodResult.MethodResultStatus.SaveRecordFailed
        End If
        Return methodResult

      Case Else
        ' Proceed direct to DB
        ' ######################
        Dim iParentId As Integer = CInt(parentId)

        ' Save data
        Dim filterArgs As New ProductIssueType.FilterArguments()
        With filterArgs
          Dim productIssueTypeId As Integer
          For i As Integer = 0 To checkedValues.Length - 1
            productIssueTypeId = CInt(checkedValues(i))
            .ClearFilterParameters()
            .Id = productIssueTypeId
            If Not RecordExists(filterArgs) Then
              ' Add record
              AddNew()
              'Save the record
              Dim myMethodResult As IMethodResult = SaveRecord(False)
              ' The first failure returns at once. Rows already added or removed earlier in either
              ' loop stay as they are.
              If myMethodResult.Result <> IMethodResult.MethodResultStatus.Pass Then Return myMethodResult

            End If
          Next i

          For i As Integer = 0 To unCheckedValues.Length - 1
            productIssueTypeId = CInt(unCheckedValues(i))
            .ClearFilterParameters()
            .Id = productIssueTypeId
            If RecordExists(filterArgs) Then
              ' Remove record
              Me.EnforceDelete = True ' Added, to allow removal from linker
              Dim myMethodResult As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
              If myMethodResult.Result <> IMethodResult.MethodResultStatus.Pass Then Return myMethodResult
            End If
          Next i

        End With

        Return New MethodResult(IMethodResult.MethodResultStatus.Pass)

    End Select

  End Function

  Public Overrides ReadOnly Property HasChanges() As Boolean
    Get
      Return MyBase.HasChanges
    End Get
  End Property
  Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
    ' Create a DBCommand for inserting

    Dim myDbCommand As DbCommand

    ' The SQL is chosen from mbIsNew, but the parameter directions come from bIsInsert. SaveRecord
    ' passes mbIsNew for both, which keeps them in step.
    If mbIsNew Then
      myDbCommand = CreateInsertDbCommand(myDb)
    Else
      myDbCommand = CreateUpdateDbCommand(myDb)
    End If

    ' Add parameters to Db Command
    SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

    Return myDbCommand

  End Function

  Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
    ' Create a DBCommand for inserting and updating

    Dim sbSQL As New StringBuilder
    With sbSQL

      ' Construct the Insert SQL (statically)
      .Append("INSERT INTO [dbo].[ProductIssueType](")
      .Append("ProductIssueTypeCode")
      .Append(", ProductIssueTypeDescription")
      .Append(", DeletedDate")
      .Append(") VALUES(")
      .Append(" @ProductIssueTypeCode") ' Must match Function AddDBParameters formatting
      .Append(", @ProductIssueTypeDescription") ' Must match Function AddDBParameters formatting
      .Append(", @DeletedDate") ' Must match Function AddDBParameters formatting
      ' SCOPE_IDENTITY() gives the id created by this statement's scope, so identities made by
      ' triggers don't leak into ReturnId. The stamp is not in the column list, so the value the
      ' database stored is read back here.
      .Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ProductIssueType] WHERE ProductIssueTypeId= SCOPE_IDENTITY()")
    End With

    Return myDb.GetSqlStringCommand(sbSQL.ToString)

  End Function

  Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
    ' Create a DBCommand for updating

    Dim sbSQL As New StringBuilder
    With sbSQL

      'Construct the Update SQL (statically)
      .Append("UPDATE [dbo].[ProductIssueType] SET ")
      .Append(SaveRecordUpdateSQLGet())

      ' The timestamp in this WHERE clause is the concurrency guard. If another user saved the row
      ' since it was opened, the stamp no longer matches, no row is updated, and SaveRecord
      ' reports RecordNotFound. The row is matched on OldId, the id as it was opened, not on the
      ' current ID value.
      .Append(" WHERE ProductIssueTypeId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")

      ' Return ReturnID, and ConcurTimeStamp
      .Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ProductIssueType] WHERE ProductIssueTypeId=@WhereId")

    End With

    ' Create the Db Command object
    CreateUpdateDbCommand = myDb.GetSqlStringCommand(sbSQL.ToString)

    ' Add parameters required for update and where unique fields are unchanged
    myDb.AddInParameter(CreateUpdateDbCommand, "WhereId", DbType.Int32, Me.OldId) ' Nullable, so can insert database null value.

  End Function

  Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
    ' Add parameters to Db Command

    ' Add column specific parameters to the command
    myDb.AddInParameter(myDbCommand, "ProductIssueTypeCode", DbType.String, ProductIssueTypeCode)
    ' Parameter names must match the @ placeholders in the insert and update SQL.
    ' DISPLAY_FIELDNAME produces @ProductIssueTypeDescription.
    myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, ProductIssueTypeDescription)
    myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)

    ' SO CONCURRENCY CONTROL WORKS, THE PARAMETER ADDED MUST BE A SQL PARAMETER
    ' AS IT USES THE GETPARAMETER() FUNCTION 
    Dim oParam As SqlParameter
    ' The stamp parameter is added directly as a SqlParameter so it can be read back after
    ' execution. The command is cast to SqlCommand, so this only works against SQL Server. Its
    ' name must match @ConcurTimeStamp in both the insert and the update SQL.
    oParam = (CType(myDbCommand, SqlClient.SqlCommand)).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
    ' Inserts only receive a stamp, so a stamp kept from Clone is never sent. Updates send the
    ' stamp they hold and get the new one back in the same parameter.
    If bIsInsert Then
      oParam.Direction = ParameterDirection.Output
    Else
      oParam.Direction = ParameterDirection.InputOutput
      oParam.Value = Me.ConcurTimeStamp
    End If

    ' Add the Return ID Parameter
    myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)


  End Sub

  ' ########################################################
  Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
    ' If a problem is encountered then return a list of validation errors
    ' Returns an empty list if no problems found
    ' App should also test HasChanges to ensure there are no changes to be saved

    Dim validationErrors As New List(Of IValidateRecordResult)

    ' Check Mandatory Data
    If String.IsNullOrEmpty(Me.ProductIssueTypeCode) Then
      ' The field name given here links the message to the code property in the UI.
      validationErrors.Add(New ValidateRecordResult("ProductIssueTypeCode", "Code must be specified."))
    End If

    If String.IsNullOrEmpty(Me.ProductIssueTypeDescription) Then
      validationErrors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
    End If


    ' Return validation outcome
    Return validationErrors

  End Function
  ' #########################################################
  Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
    ' Check Vs Database


    ' Check Unique Keys are Unique
    ' Candidate Key: ProductIssueTypeCode

    Dim filterArgs As New ProductIssueType.FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .ProductIssueTypeCode = Me.ProductIssueTypeCode
      ' Excludes the record itself, so re-saving an unchanged code is not a duplicate. A new
      ' record has ID 0, so every row with the same code counts as a conflict.
      .Id("<>") = ID

      If RecordCount(filterArgs) > 0 Then
        errors.Add(New ValidateRecordResult("ProductIssueTypeCode", "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
      End If

    End With

    ' Check time stamp is ok
    If Not IsTimeStampCurrent() Then
      ' Compares the stamp held in memory with the one stored for OldId. This reports the conflict
      ' before the UPDATE's own WHERE would silently match zero rows.
      errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
    End If

  End Sub
  Public Overrides Function IsTimeStampCurrent() As Boolean
    ' Perform Concurrency Check

    If "ConcurTimeStamp".Length = 0 Then Return True

    Dim filterArgs As New ProductIssueType.FilterArguments
    With filterArgs
      .ClearFilterParameters()
      ' OldId, not ID, identifies the stored row whose stamp must still match.
      .Id = Me.OldId
      .ConcurTimeStamp = Me.ConcurTimeStamp

      If IsTimeStampCurrent(filterArgs) Then Return True

    End With

    Return False
  End Function
  Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
    Dim methodResult As IMethodResult

    ' Only a boxed Integer 0 matches here. A Long 0 or the string "0" does not equal Integer 0 and
    ' gets past this check.
    If value.Equals(0) Then
      Return New MethodResult(MethodResult.MethodResultStatus.Fail, "Unable to delete " & ClassNameAsWords & " record where ProductIssueTypeId has not been specified.")
    End If

    Select Case mSysArgs.ClientType

      Case ISystemArguments.ClientTypeIndex.ClientNonVpn, ISystemArguments.ClientTypeIndex.Mobile
        ' Use business objects to validate and save record
        Dim methodResultX As New MethodResult()
        ' EnforceDelete is passed so the provider can apply the same override as the direct path.
        If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, methodResultX.ErrorMessage) Then

          ' Broadcast object deleted event 
          If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)

          ' Successful - record deleted
          methodResultX.Result = MethodResult.MethodResultStatus.Pass

        Else

          ' No save
          methodResultX.Result = MethodResult.MethodResultStatus.SaveRecordFailed

        End If

        methodResult = methodResultX

        Return methodResult

      Case Else

        Try

          methodResult = OpenRecord(value)
          ' A record whose DeletedDate is before the server date counts as already deleted. In
          ' that case Pass is returned and nothing is removed, unless EnforceDelete is set. This
          ' test runs before the OpenRecord result is checked.
          If methodResult.Result <> MethodResult.MethodResultStatus.Pass Then
            Return methodResult
          ElseIf DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
            Return New MethodResult(MethodResult.MethodResultStatus.Pass)
          End If

          ' Check Delete Processing (Transactions and Warnings)
          methodResult = DeleteRecordOK(value, True)
          If methodResult.Result <> MethodResult.MethodResultStatus.Pass Then Return methodResult

          ' Delete any dependent tables
          methodResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
          If methodResult.Result <> MethodResult.MethodResultStatus.Pass Then Return methodResult

          ' Delete the master record
          Dim filterArgs As New ProductIssueType.FilterArguments
          With filterArgs
            .ClearFilterParameters()
            .Id = value

            Using myDbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
              ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)

            End Using

          End With

          ' Set record status to deleted
          RecordIsDeleted = True

          ' Insert Delete Audit records for the master table
          DeleteRecordAudit()

          ' Broadcast object deleted event 
          If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)

          Return New MethodResult(MethodResult.MethodResultStatus.Pass)

        Catch ex As Exception

          ' An error occurred deleting the record, so assume it has not been deleted OK (Result = DeleteStatus.OK)

          If TypeOf (ex) Is SqlException Then
            Dim sqlEx As SqlClient.SqlException = CType(ex, SqlException)
            ' Only a SqlException with this Number is turned into the foreign-key message.
            ' Every other failure falls through to the generic message below.
            If sqlEx.Number = 547 Then
              Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            End If
          End If

          Return New MethodResult("Error Deleting '" & ClassNameToText & "' Record: " & ex.Message, ex)

        End Try

    End Select

  End Function
  
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
    ' Returns True if the record can be deleted
    ' Returns True with a warning message if it is suggested that the user check something before deleting, and they are given the option to delete or not delete a record
    ' Returns False with an error message if the record cannot be deleted

    Dim methodResult As New MethodResult(IMethodResult.MethodResultStatus.Fail) ' Deny deletion by default

    Select Case mSysArgs.ClientType

      Case ISystemArguments.ClientTypeIndex.ClientNonVpn, ISystemArguments.ClientTypeIndex.Mobile
        ' Use business objects to validate and save record

        If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, methodResult.ErrorMessage, methodResult.WarningMessage, ignoreWarnings) Then
          ' Record can be deleted with no warning or error so return OK (true) and no message
          methodResult.Result = IMethodResult.MethodResultStatus.Pass

        Else
          methodResult.Result = IMethodResult.MethodResultStatus.Fail

        End If

      Case Else
        ' Proceed direct to DB
        ' ######################
        Dim recordName As String = ClassNameAsWords

        ' Error Tests
        If Len(methodResult.ErrorMessage) > 0 Then Return methodResult

        ' Warning Tests
        If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.Pass)
        If Len(methodResult.WarningMessage) > 0 Then Return methodResult

        ' No rules are defined here, so the direct path always ends in Pass. Error messages would
        ' take precedence over ignoreWarnings. DeleteRecord calls this with ignoreWarnings True,
        ' so warnings never stop a direct delete.
        methodResult.Result = IMethodResult.MethodResultStatus.Pass

    End Select

    Return methodResult

  End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' Delete a record of the object based on the Key
        Return DeleteRecordsByIds(New ProductIssueType(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' Delete all records
        Dim filterArgs As New ProductIssueType.FilterArguments
        ' "All" means whatever the constructor's default DeletedDate parameter allows, because
        ' that filter is not cleared.
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

  Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
    ' Delete any dependent tables
    Try
      ' Add child delete code here

      Return New MethodResult(IMethodResult.MethodResultStatus.Pass)

    Catch ex As Exception
      Return New MethodResult("Error deleting child records for " & ClassNameToText, ex)

    End Try

  End Function
  ' ########################################################
  Private Function GetDeleteFilterArguments() As ProductIssueType.FilterArguments
    ' Create and Initialise Filter Arguments
    Dim filterArgs = New ProductIssueType.FilterArguments

    ' Do not fetch deleted records to be able to delete them!

    If Me.EnforceDelete Then filterArgs.ClearFilterParameters()

    Return filterArgs

  End Function

  ''' <summary>
  ''' Reactivates a soft-deleted record, then its dependants. The children get a cut-off one minute
  ''' earlier than the parent's DeletedDate. For example, a parent deleted at 14:30 passes 14:29, so
  ''' children deleted alongside it still fall inside the range. Any failure to open or save throws
  ''' ApplicationException and does not return a result.
  ''' </summary>
  Public Overrides Sub ReActivateRecord(ByVal value As Object)
    ' Re-activate records subject to delete referential integrity
    If "DeletedDate".Length = 0 Then Exit Sub

    ' Initialise local data object
    Dim dataObjectParent As New ProductIssueType(mSysArgs, mDbTransaction)

    ' Open the parent record
    Dim methodResult As IMethodResult = dataObjectParent.OpenRecord(value)
    If methodResult.Result <> MethodResult.MethodResultStatus.Pass Then Throw New ApplicationException(methodResult.ErrorMessage)

    ' Record original parent record DeletedDate
    Dim dParentOrigDeletedDate As Date = dataObjectParent.DeletedDate.AddMinutes(-1)

    ' Clear parent deleted date, and set record status to active
    dataObjectParent.DeletedDate = Constants.EmptyDateValue  ' Note: Setting record status to active as side-effect of setting deleted date to 'EmptyDateValue'

    ' Save the record
    methodResult = dataObjectParent.SaveRecord()
    If methodResult.Result <> MethodResult.MethodResultStatus.Pass Then Throw New ApplicationException(methodResult.ErrorMessage)

    ' Re-activate dependent records
    ReActivateChildRecords(value, dParentOrigDeletedDate)

  End Sub
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)


    End Sub

    '
    ' Public functions
    ' E.g. RecordCount, FetchList, PerformGenericOperation, FetchReport....
    '
#Region " Public functions"

  ' #########################################################
    Public Function ProductIssueTypes() As IQueryable(Of ProductIssueType)

        ' Return a filtered range of records
        Return ProductIssueTypes(New FilterArguments())

    End Function
    ' #########################################################
    Private Function ProductIssueTypes(ByVal filterArgs As IFilterArguments) As IQueryable(Of ProductIssueType)

        ' Return the Object Type
        Dim records As New Generic.List(Of ProductIssueType)

        Dim sSQL = "SELECT  " &
                      "ProductIssueTypeId, " &
                      "ProductIssueTypeCode, " &
                      "ProductIssueTypeDescription, " &
                      "DeletedDate, " &
                      "CreatedDateTime, " &
                      "ConcurTimeStamp" &
                    " FROM [dbo].[ProductIssueType]"

        Dim sOrderBy As String = String.Empty
        Dim datTable As DataTable
        Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sOrderBy)
            datTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        Dim datObject As ProductIssueType
        For Each datarow As DataRow In datTable.Rows
            datObject = New ProductIssueType(mSysArgs, mDbTransaction)
            datObject.OpenRecordByDataRow(datarow)
            records.Add(datObject)
        Next

        ' The result is queryable over an in-memory array. Any LINQ applied by the caller runs
        ' after every row matching filterArgs has been loaded into its own object.
        Return records.ToArray.AsQueryable

    End Function
    ' #########################################################

    ' #########################################################
    Public Overrides Function ListAsDataTable() As DataTable
        ' Purpose:  Fetches a listing of values and returns in a datatable
        Dim args As IFilterArguments = New FilterArguments
        Return ListAsDataTable(args)
    End Function
    ' Assumes existing DB connection is available (mDb)
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        ' Purpose:  Fetches a listing of values and returns in a datatable

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientNonVpn, ISystemArguments.ClientTypeIndex.Mobile

                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)


            Case Else

                Dim strSql As String
                Dim strSqlOrderBy As String
                Dim strSqlGroupBy As String

                ' Only an empty OptionalStringArgument is supported; any other value throws.
                ' Remote clients skip this check and leave it to the provider.
                If filterArgs.OptionalStringArgument = "" Then
                    strSql = LIST_SQL
                    strSqlOrderBy = LIST_SQL_ORDER_BY
                    strSqlGroupBy = ""
                Else
                    Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
                End If

                Dim strWhere As String
                strWhere = CreateWhereFromArrayList(filterArgs)

                Dim datTable As DataTable
                Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, strSql, strWhere, strSqlOrderBy, strSqlGroupBy)
                    datTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
                End Using

                Return datTable

        End Select
    End Function

    ' #########################################################
    Public Overrides Function FetchListForComboControl() As DataTable
        ' Purpose:  Fetches a list of columns to populate a combobox control
        Dim filterArgs As IFilterArguments = New FilterArguments()
        Return FetchListForComboControl(filterArgs)
    End Function
    ' Assumes existing DB connection is available (mDb)
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        ' Purpose:  Fetches a list of columns to populate a combobox control

        Dim strSqlSelect As String
        Dim strSqlOrderBy As String
        Dim strSqlGroupBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                strSqlGroupBy = ""
                strSqlOrderBy = ""
                ' Combo rows expose [ID] and [Code] only and are ordered by code. They do not use
                ' DisplayMember, which is the description.
                strSqlSelect = "SELECT  [dbo].[ProductIssueType].ProductIssueTypeId As [ID], [dbo].[ProductIssueType].ProductIssueTypeCode AS [Code] FROM [dbo].[ProductIssueType]"
                strSqlOrderBy = " ORDER BY [dbo].[ProductIssueType].ProductIssueTypeCode ASC"
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim strWhere As String
        strWhere = CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, strSqlSelect, strWhere, strSqlOrderBy, strSqlGroupBy)

    End Function
    ''' <summary>
    ''' Compares only the code column after mapping, which matches the single candidate key checked
    ''' in ValidateRecordUsingDatabase.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        ' Purpose:  Performs a unique test on the values in a row of data vs a data table of data

        Dim uniqueColumnNames() As String = {"ProductIssueTypeCode"}
        ' The following line maps all unique column names to the actual field names in case they are different
        uniqueColumnNames = GetMappedFieldNames(uniqueColumnNames)

        Return IsRecordUniqueInDataTable(datTable, row, uniqueColumnNames)

    End Function

    ' #########################################################
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        ' Purpose:  Fetches a list of columns to populate a grid or other similar control
        Dim strOrderBySQL As String = String.Empty
        Return FetchList(filterArgs, strOrderBySQL)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        ' Purpose:  Fetches a list of columns to populate a grid or other similar control

        If filterArgs Is Nothing Then filterArgs = New ProductIssueType.FilterArguments

        Dim strSqlSelect As String
        Dim strSqlGroupBy As String
        Dim strSqlOrderBy As String = orderBySql

        Select Case filterArgs.OptionalStringArgument
            Case ""
                strSqlSelect = "SELECT [dbo].[ProductIssueType].ProductIssueTypeId AS [ID], [dbo].[ProductIssueType].ProductIssueTypeCode AS [Code], [dbo].[ProductIssueType].ProductIssueTypeDescription AS [Description], [dbo].[ProductIssueType].DeletedDate AS [Deleted Date], [dbo].[ProductIssueType].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[ProductIssueType] "
                strSqlGroupBy = ""
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim strWhere As String
        strWhere = CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, strSqlSelect, strWhere, strSqlOrderBy, strSqlGroupBy)

    End Function

    ' #########################################################
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        ' Purpose: Used to retrieve a dataset for an ad-hoc fetch

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientNonVpn, ISystemArguments.ClientTypeIndex.Mobile
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else

                Select Case fetchName

                    Case Else
                        ' No fetch names are defined for the direct path, so every name throws.
                        Throw New System.SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)

                End Select

        End Select

    End Function
    ' #########################################################
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        ' Purpose: Perform an adhoc task which requires data to be passed

        ' Parameters:
        ' szdata - If required, the parsed values to be processed.  This may be a parsed string holding multiple values

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientNonVpn, ISystemArguments.ClientTypeIndex.Mobile
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else

                Select Case methodName

                    Case Else
                        ' No method names are defined for the direct path, so it always returns
                        ' False with this message.
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name

                        Return False

                End Select

        End Select

    End Function
    ' #########################################################
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        ' Purpose: Perform an adhoc task which requires data to be passed

        ' Parameters:
        ' dsData - Passes a dataset to be used by the method called

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientNonVpn, ISystemArguments.ClientTypeIndex.Mobile
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else


                Select Case fetchName

                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name

                        Return False

                End Select

        End Select
    End Function
    ' #########################################################

#End Region

    ' ########################################################
    ' Custom fetch functions

#Region " Custom fetch functions"

    ' #########################################################
    Public Function ListAsProductIssueTypes() As List(Of ProductIssueType)
        ' Return the filtered listing of Objects
        Return ListAsProductIssueTypes(Nothing)
    End Function

    ' ########################################################
    Private Function ListAsProductIssueTypes(ByVal filterArgs As IFilterArguments) As List(Of ProductIssueType)

        ' Return the Object Type
        Dim records As New Generic.List(Of ProductIssueType)

        Dim sSQL = "SELECT  " &
                       "ProductIssueTypeId, " &
                       "ProductIssueTypeCode, " &
                       "ProductIssueTypeDescription, " &
                       "DeletedDate, " &
                       "CreatedDateTime, " &
                       "ConcurTimeStamp" &
                     " FROM [dbo].[ProductIssueType]"

        Dim sOrderBy As String = String.Empty
        Dim datTable As DataTable
        ' The public overload passes Nothing here rather than a new FilterArguments, so the
        ' constructor's default DeletedDate parameter is not added.
        Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sOrderBy)
            datTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        Dim datObject As ProductIssueType
        For Each datarow As DataRow In datTable.Rows
            datObject = New ProductIssueType(mSysArgs, mDbTransaction)
            datObject.OpenRecordByDataRow(datarow)
            records.Add(datObject)
        Next


        Return records

    End Function
    ' #########################################################


    ' ########################################################
    ' ########################################################

#Region " Fetch Functions by Date"

    ' #########################################################
    Public Function ProductIssueTypesByDeletedDate(ByVal value As Date) As IQueryable(Of ProductIssueType)

        Dim filterArgs As New ProductIssueType.FilterArguments
        With filterArgs
            ' ClearFilterParameters is not called, so the constructor's default DeletedDate
            ' parameter is kept together with this ">=" condition.
            .DeletedDate(">=") = value
        End With

        Return ProductIssueTypes(filterArgs)

    End Function
    ' #########################################################
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable

        Dim filterArgs As New ProductIssueType.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With

        Return ListAsDataTable(filterArgs)

    End Function
    ' #########################################################
    Public Function ListAsProductIssueTypesByDeletedDate(ByVal value As Date) As List(Of ProductIssueType)

        Dim filterArgs As New ProductIssueType.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With

        Return ListAsProductIssueTypes(filterArgs)

    End Function
    ' #########################################################
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable

        Dim filterArgs As New ProductIssueType.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With

        Return FetchListForComboControl(filterArgs)

    End Function
    ' #########################################################
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer

        Dim filterArgs As New ProductIssueType.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With

        Return RecordCount(filterArgs)

    End Function


    ' ########################################################


#End Region

#End Region

    ' ########################################################
    Public Class FilterArguments
    Inherits BaseFilterArguments

  ' ########################################################
  ' Class Public Constants

  ' ########################################################
    ' Needs to be repeated here if used
    ' Class Private Constants
    '' ########################################################
    Public Sub New()
      ' Every new FilterArguments starts with the default DeletedDate parameter. Callers that need
      ' an exact key lookup call ClearFilterParameters first. The ByDeletedDate helpers do not, so
      ' that default stays alongside their own condition.
      MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
    End Sub


    Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
      ' Purpose: Key Value(s) allowing multiple values to be specified

      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, "ProductIssueTypeId", 0)

      End Get

      Set(ByVal Value As Integer)

        SetFilter(TABLE_NAME, "ProductIssueTypeId", DbType.Int32, Value, arithOperator)

      End Set

    End Property
    '' ########################################################

    Public Property ProductIssueTypeCode(Optional ByVal arithOperator As String = "=") As String
      ' Purpose: String Value allowing multiple values to be specified
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, "ProductIssueTypeCode", "")
      End Get
      Set(ByVal value As String)
        SetFilter(TABLE_NAME, "ProductIssueTypeCode", DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    Public Property ProductIssueTypeDescription(Optional ByVal arithOperator As String = "=") As String
      ' Purpose: String Value allowing multiple values to be specified
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
      End Get
      Set(ByVal value As String)
        SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
      Get
        Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Nothing)
      End Get
      Set(ByVal value As Date)
        SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
      End Set
    End Property

    Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
      SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
    End Sub

    Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
      Get
        Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Nothing)
      End Get
      Set(ByVal value As Date)
        SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
      End Set
    End Property

    Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
      SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
    End Sub

    Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
      ' Purpose: Timestamp value allowing multiple values to be retrieved.

      Get
        Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
      End Get
      Set(ByVal value As Byte())
        SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
      End Set
    End Property


  End Class

  Public Class FieldNames

    Public Const Id As String = "ProductIssueTypeId"
    Public Const ProductIssueTypeId As String = "ProductIssueTypeId"
    Public Const ProductIssueTypeCode As String = "ProductIssueTypeCode"
    Public Const ProductIssueTypeDescription As String = "ProductIssueTypeDescription"
    Public Const DeletedDate As String = "DeletedDate"
    Public Const CreatedDateTime As String = "CreatedDateTime"
    Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
    Public Const OpenRecordSelect As String = _
      "SELECT  " & _
        "ProductIssueTypeId, " & _
        "ProductIssueTypeCode, " & _
        "ProductIssueTypeDescription, " & _
        "DeletedDate, " & _
        "CreatedDateTime, " & _
        "ConcurTimeStamp" & _
      " FROM [dbo].[ProductIssueType]"

    Public Shared Function ToArray() As String()


      ' Id stands for ProductIssueTypeId, so that column appears once. The order matches
      ' OpenRecordSelect.
      Return New String() {FieldNames.Id, FieldNames.ProductIssueTypeCode, FieldNames.ProductIssueTypeDescription, FieldNames.DeletedDate, FieldNames.CreatedDateTime, FieldNames.ConcurTimeStamp}

    End Function

  End Class

  ' ########################################################
  '    '        C O N S T R U C T O R S  +  D E S T R U C T O R
  ' ########################################################
  Public Sub New()
    MyBase.New()
  End Sub
  Public Sub New(ByVal sysArgs As ISystemArguments)
    MyBase.New(sysArgs)
  End Sub
  Public Sub New(ByVal transaction As DbTransaction)
    MyBase.new(transaction)
  End Sub
  Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
    MyBase.new(sysArgs, transaction)
  End Sub
  ''' <summary>
  ''' ClassNameAsWords feeds the delete error messages. UsesDeletedDate switches on soft-delete
  ''' handling for this table.
  ''' </summary>
  Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
    MyBase.NewCommon(sysArgs, transaction)
    ClassNameAsWords = ClassNameToText

    ' Does the table used by the object type have a 'DeletedDate' column?
    UsesDeletedDate = True

  End Sub

' ########################################################
   Public Overrides Function GetOpenRecordSelect() As String
      Return FieldNames.OpenRecordSelect
    End Function


    Public Overrides Property RecordData() As Generic.Dictionary(Of Object, Object)
        ' Return the current record data
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get

        ' Set the record using data
        Set(ByVal value As Generic.Dictionary(Of Object, Object))

            If mDataRow Is Nothing Then NewData()

            Data.RecordDataToDataRow(value, mDataRow)

            ' Taken after the data is copied in, so the update WHERE targets the id just loaded.
            ' An id of 0 makes the next save an insert.
            OldId = ID
            '' These lines also appear in SetDataRow
            mbIsNew = CInt(mDataRow("ProductIssueTypeId")) = 0
            ' Deleted status is derived from the date, the same way the DeletedDate setter does
            ' it.
            RecordIsDeleted = DeletedDate <> Constants.EmptyDateValue

        End Set
    End Property

    ' ########################################################
    ' PRIVATE SUBROUTINES
    ' ########################################################
    Protected Overrides Sub mDataTableInit()

        ' Create new datatable
        mDataTable = New DataTable

        ' Add column definitions to datatable
        With mDataTable

            With mDataTable.Columns


                Dim columnId As New DataColumn("ProductIssueTypeId", GetType(Integer))
                ' An id of 0 is what marks a row as new, both in RecordData and in OpenRecord's
                ' refusal.
                columnId.DefaultValue = 0
                .Add(columnId)

                Dim columnCode As New DataColumn("ProductIssueTypeCode", GetType(String))
                columnCode.DefaultValue = ""
                .Add(columnCode)

                Dim columnDescription As New DataColumn(DISPLAY_FIELDNAME, GetType(String))
                columnDescription.DefaultValue = ""
                .Add(columnDescription)

                Dim columnDeletedDate As New DataColumn("DeletedDate", GetType(Date))
                ' New rows start as not deleted, matching the test RecordIsDeleted uses.
                columnDeletedDate.DefaultValue = Constants.EmptyDateValue
                .Add(columnDeletedDate)

                ' No default value, so a new row holds DBNull here until AddNew fills it. That is
                ' why the getter maps DBNull to Date.MinValue.
                .Add(New DataColumn("CreatedDateTime", GetType(Date)))
                Dim columnConcur As New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
                ' A null default is stored as DBNull, which the ConcurTimeStamp property reads
                ' back as Nothing.
                columnConcur.DefaultValue = Nothing
                .Add(columnConcur)

            End With

        End With
  End Sub


End Class
