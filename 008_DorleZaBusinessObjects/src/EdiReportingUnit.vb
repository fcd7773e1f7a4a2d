Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports DorleZa.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Data.Common

<DataContractAttribute()>
Public Class EdiReportingUnit
    Inherits BaseBusinessClass
    Implements IFileImportObjectValidator

    Public Const DISPLAY_FIELDNAME = "EdiReportingDescription"

    Public Const ClassNameToText = "Edi Reporting Unit"
    Public Const TABLE_NAME = "[dbo].[EdiReportingUnit]"
    Public SkipDbUniquesness As Boolean

    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    Private Const LIST_SQL As String = "SELECT EdiReportingUnitId, EdiReportingDescription As [Edi Reporting Description] FROM [dbo].[EdiReportingUnit]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY EdiReportingDescription"

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

#Region " Get Property's Field Name "
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
        Dim strFieldName As String
        Dim propertyName As String = m.Name
        ' Only these property names can appear in filter expressions; any other throws
        ' NotSupportedException. "ID" maps to the key column.
        Select Case propertyName
            Case "ID"
                strFieldName = "EdiReportingUnitId"
            Case DISPLAY_FIELDNAME
                strFieldName = DISPLAY_FIELDNAME
            Case "DeletedDate"
                strFieldName = "DeletedDate"
            Case "CreatedDateTime"
                strFieldName = "CreatedDateTime"
            Case "ConcurTimeStamp"
                strFieldName = "ConcurTimeStamp"
            Case Else
                Throw New NotSupportedException("Using the property '" & propertyName & "' in filter expressions is not supported.")
        End Select
        Return strFieldName
    End Function
#End Region

#Region "Property Handling"
    ''' <halfempty>
    ''' Is Generic UI Disabled (False by way of Enabled)
    ''' </halfempty>   
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            ' This class opts out of the generic UI.
            Return False
        End Get
    End Property

    ''' <halfempty>
    ''' String representation of the object
    ''' </halfempty>   
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim sb As New Text.StringBuilder
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(EdiReportingDescription)
            Return sb.ToString
        End Get
    End Property

    ''' <halfempty>
    ''' The name to display for Find UI
    ''' </halfempty>
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    ''' <halfempty>
    ''' Primary key field name 
    ''' </halfempty>
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "EdiReportingUnitId"
        End Get
    End Property

    ''' <halfempty>
    ''' The name of the property to display for valueMember of Combo Boxes
    ''' </halfempty>
    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "EdiReportingUnitId"
        End Get
    End Property

    ''' <halfempty>
    ''' THe name of the property to display for display member of Combo Boxes
    ''' </halfempty>
    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    ''' <halfempty>
    ''' Table name for object
    ''' </halfempty>
    Public Overrides ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <halfempty>
    ''' Object Flag to alert UI that object has been updated----use when object data changed
    ''' </halfempty>   
    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' Property EdiReportingDescription As String
    ''' </summary>
    <DisplayName("Edi Reporting Description"),
     RadPropertyKey("[dbo].[EdiReportingUnit]", "EdiReportingDescription"),
    StringLength(50),
    Required(ErrorMessage:="Edi Reporting Description is required")>
    Public Property EdiReportingDescription() As String
        Get
            ' New rows return "" from the column default rather than DBNull.
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal value As String)
            ' VB Trim strips leading and trailing spaces and turns Nothing into "". So " Box " and
            ' "Box" are stored alike for the uniqueness check, and a Nothing value is caught by
            ' ValidateRecord as empty.
            mDataRow(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Property DeletedDate As Date
    ''' </summary>
    <DisplayName("Deleted Date"),
    DisplayFormat(DataFormatString:="{0:dd/MM/yy}"),
     RadPropertyKey("[dbo].[EdiReportingUnit]", "DeletedDate")>
    Public Property DeletedDate() As Date
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(ByVal value As Date)
            ' A Nothing date (Date.MinValue) is stored as EmptyDateValue. Any other value, past or
            ' future, marks the record deleted, and RecordIsDeleted is kept in step with the
            ' column.
            If value = Nothing Then value = EmptyDateValue
            RecordIsDeleted = value <> EmptyDateValue
            mDataRow("DeletedDate") = value
        End Set
    End Property

    ''' <summary>
    ''' Property CreatedDateTime As Date
    ''' </summary>
    <DisplayName("Created Date Time"),
    DisplayFormat(DataFormatString:="{0:dd/MM/yy}"),
     RadPropertyKey("[dbo].[EdiReportingUnit]", "CreatedDateTime")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return mDataRow("CreatedDateTime")
            End If
        End Get
    End Property

    ''' <halfempty>
    ''' The version number for concurrency checking
    ''' </halfempty>
    <DisplayName("Concur Time Stamp"),
     RadPropertyKey("[dbo].[EdiReportingUnit]", "ConcurTimeStamp"),
    UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp As Byte()
        Get
            ' Unsaved rows have no timestamp and return Nothing here.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return mDataRow("ConcurTimeStamp")
            End If
        End Get
        Set(value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property
#End Region

#Region "Object Handling"
    ''' <halfempty>
    ''' Creates a new record ready for the user to populate. 
    ''' </halfempty>
    Public Overrides Sub AddNew()
        ' New rows start as not deleted with the local clock as CreatedDateTime. The INSERT lists
        ' only the description and DeletedDate, so that value lives only in memory until the
        ' record is reopened.
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False

        'Create new record
        mDataRow = CreateDataRow()

        ' "Set defaults for mandatory properties.
        mDataRow("CreatedDateTime") = Date.Now()
        mDataRow("DeletedDate") = EmptyDateValue
    End Sub

    ''' <halfempty>
    ''' Clone this object. 
    ''' This creates a new record ready for the user to populate. 
    ''' The detail records are NOT cloned as that should be handled by the parent classes Clone method. 
    ''' All mandatory properties should be re-set to indicate that the user must change them to anything sensible in order to save the new record. 
    ''' </halfempty>
    Public Overrides Sub Clone()
        ' All field values, including CreatedDateTime and the description, are kept; only the
        ' identity is reset. Saving without a new description fails the uniqueness check against
        ' the source record.
        mbIsNew = True
        OldId = 0
        mDataRow("EdiReportingUnitId") = 0
    End Sub

    ''' <halfempty>
    ''' Returns True if record with this Id Exists
    ''' </halfempty>
    ''' <param name="filterArgs"></param>
    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    Public Overrides Function RecordExists(value As Object) As Boolean
        ' DBNull short-circuits to False without building a query.
        If IsDBNull(value) Then Return False
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = value
        End With
        Return RecordExists(filterArgs)
    End Function

    ''' <halfempty>
    ''' Define DataRow via passing an empty DataRow for the table used in the object. 
    ''' </halfempty>
    ''' <param name="dataRow"></param>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' A throwaway instance supplies a NewRow carrying this table's columns and defaults from
        ' mDataTableInit.
        Dim mySource As DataRow = New EdiReportingUnit(mSysArgs, mDbTransaction).mDataTable.NewRow
        InitDataRow(dataRow, mySource, FieldNames.ToArray)
    End Sub
#End Region

#Region "Foreign Key Handling - Optional"

    ''' <halfempty>
    ''' Return an Id based on the unique code
    ''' </halfempty>
    ''' <param name="value"></param>
    Public Function GetIdByCode(value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function
#End Region

#Region "Data Retreival - Generated Fetch"

    ''' <halfempty>
    ''' Return array of fieldnames for object
    ''' </halfempty>  
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    ''' <halfempty>
    ''' Opens a sepcific record Returns RecordFound True/False
    ''' </halfempty>
    ''' <param name="value">The key of the record within the objects main table </param>
    Public Overrides Function OpenRecord(value As Object) As IMethodResult
        ' CInt throws for DBNull or non-numeric text. A zero id returns MissingData without
        ' querying the database.
        If CInt(value) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.MissingData, "Unable to open record where Id has not been specified.")
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = value
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <halfempty>
    ''' Opens a record with the matching filterargs values
    ''' </halfempty>
    ''' <param name="filterArgs">List of criteria to match on open</param>
    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Opens a specific record for object for a specfied key. Returns RecordFound True/False
    ''' </summary>
    ''' <param name="ediReportingDescription">Name of the Edi Reporting Description to open record with</param>
    Public Function OpenRecordByEdiReportingDescription(ediReportingDescription As String) As IMethodResult
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .EdiReportingDescription("=") = ediReportingDescription
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Opens a specific record for object for a specfied key. Returns RecordFound True/False
    ''' </summary>
    ''' <param name="ediReportingDescription">Name of the Edi Reporting Description to open record with</param>
    Public Function RecordExistsForEdiReportingDescription(ediReportingDescription As String) As Boolean
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .EdiReportingDescription("=") = ediReportingDescription
        End With
        Return RecordExists(filterArgs)
    End Function
#End Region

#Region "Record Saving"

    ''' <halfempty>
    ''' Saves the current records changes to the database.
    ''' </halfempty>
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <halfempty>
    ''' Saves the current records changes to the database.
    ''' </halfempty>
    ''' <param name="broadCastEvents">Indicates if events throughout the application should be raised to indicated record data has been changed</param>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        Dim methodResult As New MethodResult()
        Dim objectOperation As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            objectOperation = IObjectEvents.zalbeRexAction.INS
        Else
            objectOperation = IObjectEvents.zalbeRexAction.UPD
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Service, ISystemArguments.ClientTypeIndex.WebService
                Dim saveMethodResult As New MethodResult
                ' Service and web service clients hand the whole save to the data provider. None
                ' of the local validation, uniqueness or concurrency steps below run in this
                ' process.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, saveMethodResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(objectOperation, ID)

                    saveMethodResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    saveMethodResult.Result = IMethodResult.MethodResultStatus.Exception
                End If

                Return saveMethodResult
        End Select

        ReOpenRequired = False
        Dim ValidationErrors As List(Of IValidateRecordResult) = ValidateRecord()
        ValidateRecordUsingDatabase(ValidationErrors)
        ' Validation runs before the HasChanges test, so an unchanged record that now clashes on
        ' description still returns its errors rather than a silent success.
        If ValidationErrors.Count > 0 Then Return New MethodResult(ValidationErrors)
        If Not HasChanges Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Try
            Dim doCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
            ' ExecuteNonQuery counts only rows changed by the INSERT or UPDATE in the batch; the
            ' trailing SELECT assignments add nothing. So zero here means the WHERE on id and
            ' timestamp matched no row.
            Dim RowsAffected As Integer = ExecuteNonQuery(mSysArgs, mDbTransaction, doCommand)
            ' Check for no rows effected
            If RowsAffected = 0 Then
                ' ReOpenRequired tells the caller the in-memory row is stale. It has to be
                ' reopened to pick up the other user's timestamp before a save can succeed.
                ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyViolation)
            End If

            If mbIsNew Then
                ' The new key is written into the row before the audit and broadcast, so both see
                ' the real id rather than 0.
                mDataRow("EdiReportingUnitId") = CInt(mDb.GetParameterValue(doCommand, "ReturnId"))
            End If

            If "ConcurTimeStamp".Length > 0 Then
                ' The literal is never empty, so the timestamp returned by the batch is always
                ' copied back. Without it the next update from this object would fail its own
                ' concurrency check.
                mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(doCommand, "ConcurTimeStamp")
            End If

            SaveRecordAudit(objectOperation)

            ' This marks the row unchanged once the audit has run, so the same data is not saved
            ' twice.
            mDataRow.AcceptChanges()

            If broadCastEvents Then Broadcast(objectOperation, ID)

            ' Now the record has been saved, set state to not mbIsNew
            OldId = ID
            mbIsNew = False

            methodResult.Result = IMethodResult.MethodResultStatus.Success
        Catch ex As Exception
            ' failure
            methodResult = New MethodResult("Error Saving Edi Reporting Unit", ex)
        End Try
        Return methodResult
    End Function

    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Service, ISystemArguments.ClientTypeIndex.WebService
                Dim saveMethodResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, saveMethodResult.ErrorMessage) Then
                    saveMethodResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    saveMethodResult.Result = IMethodResult.MethodResultStatus.Exception
                End If

                Return saveMethodResult
        End Select
        Dim ParentKeyValue As Integer = parentId

        Dim filterArgs As New FilterArguments
        With filterArgs
            For Each checkSelect As Integer In checkedValues
                .ClearFilterParameters()
                If Not RecordExists(filterArgs) Then
                    AddNew()

                    Dim myResult As IMethodResult = SaveRecord(False)
                    If myResult.Result <> IMethodResult.MethodResultStatus.Success Then Return myResult
                End If
            Next

            For Each checkSelect As Integer In unCheckedValues
                .ClearFilterParameters()
                .Id("=") = checkSelect
                If RecordExists(filterArgs) Then
                    EnforceDelete = True
                    Dim myResult As IMethodResult = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)
                    If myResult.Result <> IMethodResult.MethodResultStatus.Success Then Return myResult
                End If
            Next
        End With
        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function
#End Region

#Region "Record Saving - Internals"
    ''' <halfempty>
    ''' Indicates if any changes made to data
    ''' </halfempty>
    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <halfempty>
    ''' Handles creation of the DbCommand with its parameters and returns it "ready to execute" 
    ''' </halfempty>
    ''' <param name="myDb"></param>
    ''' <param name="bIsInsert"></param>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, bIsInsert As Boolean) As DbCommand

        Dim doCommand As DbCommand
        If mbIsNew Then
            doCommand = CreateInsertDbCommand(myDb)
        Else
            doCommand = CreateUpdateDbCommand(myDb)
        End If
        ' The command text is chosen from mbIsNew but the parameters from bIsInsert, so the two
        ' must agree. SaveRecord always passes mbIsNew for both.
        SaveRecordDbCommandCreateAddParameters(myDb, doCommand, bIsInsert)
        Return doCommand
    End Function

    ''' <halfempty>
    ''' Returns the DbCommand object for creating a new record 
    ''' </halfempty>
    ''' <param name="myDb"></param>
    Protected Overrides Function CreateInsertDbCommand(myDb As Database) As DbCommand
        Dim SQLStmt As New Text.StringBuilder
        SQLStmt.Append("INSERT INTO [dbo].[EdiReportingUnit](")
        SQLStmt.Append(DISPLAY_FIELDNAME)
        SQLStmt.Append(", DeletedDate")
        SQLStmt.Append(") VALUES(")
        SQLStmt.Append(" @EdiReportingDescription")
        SQLStmt.Append(", @DeletedDate")
        ' SCOPE_IDENTITY gives the identity created by this INSERT in this scope, so rows inserted
        ' elsewhere, such as by triggers, do not leak into ReturnId. The new row's timestamp is
        ' read in the same batch so the first update can pass its concurrency check.
        SQLStmt.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[EdiReportingUnit] WHERE EdiReportingUnitId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(SQLStmt.ToString)
    End Function

    ''' <halfempty>
    ''' Returns the DbCommand object for Updating a record 
    ''' </halfempty>
    ''' <param name="myDb"></param>
    Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As DbCommand
        Dim SQLStmt As New Text.StringBuilder

        SQLStmt.Append("UPDATE [dbo].[EdiReportingUnit] SET ")

        SQLStmt.Append(SaveRecordUpdateSQLGet())

        ' The update only matches while the stored ConcurTimeStamp still equals the one this
        ' object loaded. If another user saved in between, the timestamp differs, no row is
        ' updated and SaveRecord reports a ConcurrencyViolation.
        SQLStmt.Append(" WHERE EdiReportingUnitId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        SQLStmt.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[EdiReportingUnit] WHERE EdiReportingUnitId=@WhereId")

        Dim doCommand As DbCommand = myDb.GetSqlStringCommand(SQLStmt.ToString())

        ' OldId, not ID, drives the WHERE. A row whose ID was changed in memory still updates the
        ' record it was loaded from.
        myDb.AddInParameter(doCommand, "WhereId", DbType.Int32, OldId)

        Return doCommand
    End Function

    ''' <halfempty>
    ''' Add parameters to the dbcommand used to perform the save
    ''' </halfempty>
    ''' <param name="myDb">The database object that is performing the save</param>
    ''' <param name="myDbCommand">The DbCommand that has all the parameters added to it</param>
    ''' <param name="bIsInsert">Indicates if the save being performed is an insert, by way of a false value telling the method this is an ediReportingUnit save, 
    ''' which includes updates of existing records</param>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, myDbCommand As DbCommand, bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, EdiReportingDescription)

        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)

        ' The timestamp parameter is added straight on the SqlCommand with a fixed size of 14.
        ' This cast only works while mDb yields SqlClient commands.
        Dim myParameter As System.Data.SqlClient.SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' An insert has no timestamp yet, so the parameter is output only. An update must send the
        ' loaded value in for the WHERE check and receive the new one back.
        If bIsInsert Then
            myParameter.Direction = ParameterDirection.Output
        Else
            myParameter.Direction = ParameterDirection.InputOutput
            myParameter.Value = Me.ConcurTimeStamp
        End If
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

#End Region

#Region "Record Validation"

    ''' <halfempty>
    ''' Public function used to validate record data prior to saving.
    ''' This function should not contact the database, but just performs simple app Validaiton
    ''' </halfempty>
    ''' <return>Return a "List" of failed validations</return>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)

        ' This checks only emptiness. The 50 character limit appears only in the StringLength
        ' attribute.
        If String.IsNullOrEmpty(EdiReportingDescription) Then errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Edi Reporting Description must be specified."))

        Return errors
    End Function

    ''' <halfempty>
    ''' After Validating the local data use the Database to ensure integrity e.g. UniqueConstraints or CurrentTimeStamps
    ''' errors collection is populated with any errors 
    ''' </halfempty>
    ''' <params name="errors">A collection to populate with any validation errors</params>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            ' Edi Reporting Description must be unique, So check that there is no record with this Edi Reporting Description and a different constraint value
            .EdiReportingDescription("=") = EdiReportingDescription
            ' Excluding the record's own id lets an existing record keep its description. A new or
            ' cloned record has ID 0, so any other row with the same description counts as a
            ' clash.
            .Id("<>") = ID
            If Me.RecordCount(filterArgs) > 0 Then errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Edi Reporting Description already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))

            ' Check Timestamp is current
            If Not IsTimeStampCurrent() Then errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End With
    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean

        If "ConcurTimeStamp".Length = 0 Then Return True
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            ' The check is keyed on OldId and the loaded timestamp, the same pair the UPDATE uses
            ' in its WHERE.
            .Id("=") = OldId
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)
    End Function
#End Region

#Region "Record Deleting"

    ''' <halfempty>
    ''' Delete the selected record from the database after first performing any necessary operations, 
    ''' so if we just deleted the customer_type record then we would first delete any contact_type records for that customer_id 
    ''' </halfempty>
    ''' <param name="value">Specifies the id of the record to delete</param>
    ''' <param name="broadCastEvents">Indicates if events throughout the application should be raised to indicated record data has been changed</param>
    ''' <param name="ignoreWarnings">If true (Generic_UI) then do not check for nor raise any warnings </param>
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        ' Equals(0) matches only a boxed Integer zero; a Long 0 or the string "0" passes on to
        ' OpenRecord.
        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.MissingData, "Unable to delete " & ClassNameAsWords & " record where EdiReportingUnitId has not been specified.")

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Service, ISystemArguments.ClientTypeIndex.WebService
                Dim deleteMethodResult As IMethodResult = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, deleteMethodResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.DEL, value)

                    deleteMethodResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    deleteMethodResult.Result = IMethodResult.MethodResultStatus.Exception
                End If

                Return deleteMethodResult
        End Select

        Try
            Dim deleteMethodResult As IMethodResult = OpenRecord(value)
            ' A record whose DeletedDate is already before the server date is treated as done and
            ' returns Success without running the delete, unless EnforceDelete is set.
            If deleteMethodResult.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not (EnforceDelete) Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            End If
            If deleteMethodResult.Result <> IMethodResult.MethodResultStatus.Success Then Return deleteMethodResult

            deleteMethodResult = DeleteRecordOK(value, True)
            If deleteMethodResult.Result <> IMethodResult.MethodResultStatus.Success Then Return deleteMethodResult

            ' Now do any Operations that need to be performed before the primary table row is deleted
            deleteMethodResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If deleteMethodResult.Result <> IMethodResult.MethodResultStatus.Success Then Return deleteMethodResult

            Dim filterArgs As New FilterArguments  ' Blank filter is supplied, for customisation during delete
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = value
            End With

            Using doCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                ExecuteNonQuery(mSysArgs, mDbTransaction, doCommand)
            End Using

            ' RecordIsDeleted is set only after the delete command has run without throwing.
            RecordIsDeleted = True

            DeleteRecordAudit()

            ' Now broadcast the record has been deleted 
            If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.DEL, value)

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            ' failure
            If TypeOf ex Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
                Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            Else
                Return New MethodResult("Error Deleting 'Edi Reporting Unit' Record: " & ex.Message, ex)
            End If
        End Try
    End Function


    ''' <halfempty>
    ''' Return Method Result to indicate if record is Ok to delete or not
    ''' </halfempty>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
        ' The MissingData default only survives if a branch below returns early.
        Dim deleteMethodResult = New MethodResult(IMethodResult.MethodResultStatus.MissingData)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Service, ISystemArguments.ClientTypeIndex.WebService
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, deleteMethodResult.ErrorMessage, deleteMethodResult.WarningMessage, ignoreWarnings) Then
                    deleteMethodResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    deleteMethodResult.Result = IMethodResult.MethodResultStatus.MissingData
                End If

                Return deleteMethodResult
        End Select

        Dim errorMsg As String = ClassNameAsWords
        If Len(deleteMethodResult.ErrorMessage) > 0 Then Return deleteMethodResult
        ' The local path sets no error or warning messages, so it ends in Success whether or not
        ' warnings are ignored.
        If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        If Len(deleteMethodResult.WarningMessage) > 0 Then Return deleteMethodResult

        deleteMethodResult.Result = IMethodResult.MethodResultStatus.Success
        Return deleteMethodResult
    End Function

    ''' <halfempty>
    ''' delete all records which are in the array of ids
    ''' </halfempty>
    ''' <param name="ids">an array of Ids to be deleted</param>
    ''' <param name="broadCastEvents">Indicates if events throughout the application should be raised to indicate record data has been changed</param>
    ''' <param name="ignoreWarnings">If true (Generic_UI) then do not check for nor raise any warnings </param>
    ''' <param name="allowEnforcedDelete">If false ignore any request to delete a record whose deleteddate has already been set.<</param>
    ''' <remarks>
    ''' DeleteRecordByIds calls DeleteChildren so you just need to notify any other objects of the deletion
    ''' </remarks>
    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean,
                                                 allowEnforcedDelete As Boolean) As IMethodResult
        ' The helper instance is built from mSysArgs only, without this object's transaction.
        Return DeleteRecordsByIds(New EdiReportingUnit(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <halfempty>
    ''' Delete all records (One is almost certain to want to over-ride this)
    ''' </halfempty>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments
        ' Only the FilterArguments defaults apply, so every row those defaults admit is deleted.
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <halfempty>
    ''' Deletes all Related records, these are done first in case customised code in the child classes restrict the deletion
    ''' </halfempty>
    ''' <param name="value">Id of record to delete</param>
    ''' <param name="broadCastEvents">Indicates if events throughout the application should be raised to indicate record data has been changed</param>
    ''' <param name="ignoreWarnings">If true (Generic_UI) then do not check for nor raise any warnings </param>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            ' failure
            Return New MethodResult("Error deleting child records for Edi Reporting Unit", ex)
        End Try
    End Function


    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        If Me.EnforceDelete Then filterArgs.ClearFilterParameters()
        Return filterArgs
    End Function
#End Region

#Region "ReActivating Records"
    Public Overrides Sub ReActivateRecord(value As Object)
        If "DeletedDate".Length = 0 Then Exit Sub
        ' A separate instance is opened and saved, so the record this object holds is left
        ' untouched. Any failure is raised as InvalidOperationException rather than returned.
        Dim objectToUpdate As New EdiReportingUnit(mSysArgs, mDbTransaction)
        Dim methodResult As IMethodResult = objectToUpdate.OpenRecord(value)
        If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then Throw New InvalidOperationException(methodResult.ErrorMessage)

        ' The child cut-off is one minute before the parent's deleted date; for example, 14:05
        ' gives 14:04. ReActivateChildRecords receives this value and does nothing with it in this
        ' class.
        Dim originalDeletedDate As Date = objectToUpdate.DeletedDate.AddMinutes(-1)
        objectToUpdate.DeletedDate = EmptyDateValue

        ' SaveRecord on the separate instance goes through full validation, so reactivation fails
        ' if another active record now has the same description.
        methodResult = objectToUpdate.SaveRecord()
        If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then Throw New InvalidOperationException(methodResult.ErrorMessage)

        ' Now re-activate all child records
        ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)

    End Sub

#End Region

#Region "List Functions - Generated"

    ''' <halfempty>
    ''' Fetches all data from the EdiReportingUnit table and returns an IQueryable collection of EdiReportingUnit
    ''' </halfempty>
    Public Function EdiReportingUnits() As IQueryable(Of EdiReportingUnit)
        Return EdiReportingUnits(New FilterArguments)
    End Function

    ''' <halfempty>
    ''' Fetches data from the EdiReportingUnit table based on the filter argument and returns an IQueryable collection of EdiReportingUnit
    ''' </halfempty>
    ''' <param name="filterArgs">customizable filter for fetch SQL</param>
    Private Function EdiReportingUnits(filterArgs As IFilterArguments) As IQueryable(Of EdiReportingUnit)
        Dim myValues As New List(Of EdiReportingUnit)
        Dim datTable As DataTable

        Dim selectStr As String = "SELECT  EdiReportingUnitId, EdiReportingDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[EdiReportingUnit]"
        Dim orderByStr As String = String.Empty
        Using doCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectStr, orderByStr)
            datTable = ExecuteDataTable(mSysArgs, mDbTransaction, doCommand)
        End Using

        For Each datRow As DataRow In datTable.Rows
            Dim anEdiReportingUnit As New EdiReportingUnit(mSysArgs, mDbTransaction)
            anEdiReportingUnit.OpenRecordByDataRow(datRow)
            myValues.Add(anEdiReportingUnit)
        Next

        Return myValues.ToArray.AsQueryable
    End Function

    ''' <halfempty>
    ''' Return A List of rows as Datatypes limit the list by specifying criteria in filter arguments. 
    ''' This function caters for simple and more complex WHERE Criteria
    ''' This method provides for returning a Datatable assied by the other methods
    ''' </halfempty>
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    ''' <halfempty>
    ''' Return A List of rows as Datatypes limit the list by specifying criteria in filter arguments. 
    ''' This function caters for simple and more complex WHERE Criteria
    ''' This method provides for returning a Datatable assied by the other methods
    ''' </halfempty>
    ''' <param name="filterArgs">BaseFilterArguments Criteria to limit the rows returned</param> 
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Service, ISystemArguments.ClientTypeIndex.WebService
                ' Service clients get the list from the data provider, and the SQL below is not
                ' used.
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        Dim selectStr As String
        Dim orderByStr As String
        Dim groupByStr As String

        Dim additionalCriteriaSwitch = filterArgs.OptionalStringArgument
        Select Case additionalCriteriaSwitch
            Case ""
                selectStr = LIST_SQL
                orderByStr = LIST_SQL_ORDER_BY
                groupByStr = ""
            Case Else
                ' Only the empty switch is supported; any other OptionalStringArgument throws
                ' rather than falling back to the default list.
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim myWhereStr As String = Data.CreateWhereFromArrayList(filterArgs)

        Using doCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectStr, myWhereStr, orderByStr, groupByStr)
            Return ExecuteDataTable(mSysArgs, mDbTransaction, doCommand)
        End Using
    End Function
#End Region

#Region "Combo Support Functions"

    ''' <halfempty>
    ''' Fetch base list for combo control
    ''' </halfempty>
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments())
    End Function

    ''' <halfempty>
    ''' Fetch base list for combo control
    ''' </halfempty>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable

        Dim selectStr As String
        Dim orderByStr As String
        Dim groupByStr As String
        Dim additionalCriteriaSwitch = filterArgs.OptionalStringArgument
        Select Case additionalCriteriaSwitch
            Case ""
                groupByStr = ""
                orderByStr = ""
                selectStr = "SELECT  [dbo].[EdiReportingUnit].EdiReportingUnitId As [ID], [dbo].[EdiReportingUnit].EdiReportingDescription AS [Edi Reporting Description] FROM [dbo].[EdiReportingUnit]"
                orderByStr = " ORDER BY [dbo].[EdiReportingUnit].EdiReportingDescription ASC"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim myWhereStr As String = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, selectStr, myWhereStr, orderByStr, groupByStr)
    End Function

    ''' <halfempty>
    ''' Fetch base list for combo control
    ''' </halfempty>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        Dim fieldNames As String() = {DISPLAY_FIELDNAME}
        fieldNames = GetMappedFieldNames(fieldNames)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, fieldNames)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim orderBySql = String.Empty
        ' No ORDER BY is passed, so rows come back in whatever order the database returns them.
        Return FetchList(filterArgs, orderBySql)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
        ' A Nothing filter is replaced with a new one, so the default DeletedDate parameter
        ' applies.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments

        Dim selectStr As String
        Dim groupByStr As String
        Dim additionalCriteriaSwitch = filterArgs.OptionalStringArgument
        Select Case additionalCriteriaSwitch
            Case ""
                selectStr = "SELECT [dbo].[EdiReportingUnit].EdiReportingUnitId AS [ID], [dbo].[EdiReportingUnit].EdiReportingDescription AS [Edi Reporting Description], [dbo].[EdiReportingUnit].DeletedDate AS [Deleted Date], [dbo].[EdiReportingUnit].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[EdiReportingUnit] "
                groupByStr = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim myWhereStr As String = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, selectStr, myWhereStr, orderBySql, groupByStr)
    End Function



    ''' <halfempty>
    ''' Fetch dataset using defined FetchName
    ''' </halfempty>
    ''' <param name="fetchName">Defined in ObjectTypeName.vb</param>
    ''' <param name="filterArgs">BaseFilterArguments Criteria to limit the rows returned</param>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Service, ISystemArguments.ClientTypeIndex.WebService
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End Select

        Select Case fetchName
            Case Else
                Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
        End Select
        Return Nothing
    End Function
#End Region

    ''' <halfempty>
    ''' Function to provide a generic way for processes to call Object specific methods. 
    ''' </halfempty>
    ''' <param name="methodName">Name of the sepcific function to call on this object</param>
    ''' <param name="szData"> String storing any data the function might require (delimited string)</param>
    ''' <param name="errmsg"></param>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Service, ISystemArguments.ClientTypeIndex.WebService
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End Select

        Select Case methodName
            Case Else
                ' No operations are defined locally, so outside service clients this always
                ' returns False with errmsg set.
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
                Return False
        End Select
    End Function

    ''' <halfempty>
    ''' Provides a generic way to process bulk operations via passed DataSet
    ''' </halfempty>
    ''' <param name="fetchName">determines what routine to be called within the object</param>
    ''' <param name="dsData">Data to process</param>
    ''' <param name="errMsg">(ByRef) description of any error which may have occured</param>
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Service, ISystemArguments.ClientTypeIndex.WebService
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        End Select

        Select Case fetchName
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
                Return False
        End Select
    End Function

#Region "List Functions - Optional"
    ''' <halfempty>
    ''' Fetch all data from EdiReportingUnit as list of EdiReportingUnit
    ''' </halfempty>
    Public Function ListAsEdiReportingUnits() As List(Of EdiReportingUnit)
        Return ListAsEdiReportingUnits(Nothing)
    End Function

    ''' <halfempty>
    ''' Fetch related records fromEdiReportingUnit as list of EdiReportingUnit
    ''' </halfempty>
    ''' <param name="filterArgs">BaseFilterArguments Criteria to limit the rows returned</param>
    Private Function ListAsEdiReportingUnits(filterArgs As IFilterArguments) As List(Of EdiReportingUnit)
        Dim myValues As New List(Of EdiReportingUnit)
        Dim datTable As DataTable

        Dim selectStr As String = "SELECT  EdiReportingUnitId, EdiReportingDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[EdiReportingUnit]"
        Dim orderByStr As String = String.Empty
        Using doCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectStr, orderByStr)
            datTable = ExecuteDataTable(mSysArgs, mDbTransaction, doCommand)
        End Using

        For Each datRow As DataRow In datTable.Rows
            Dim myValue As New EdiReportingUnit(mSysArgs, mDbTransaction)
            myValue.OpenRecordByDataRow(datRow)
            myValues.Add(myValue)
        Next

        Return myValues
    End Function

    ''' <halfempty>
    ''' Fetch data from EdiReportingUnit as List of EdiReportingUnit
    ''' </halfempty>
    ''' <param name="filterArgs">BaseFilterArguments class as criteria for criteria based property</param>
    ''' <param name="propertyList">ReadOnly String array containing list of the fields to be returned</param>
    Public Function ListAsEdiReportingUnitsWithProperties(filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of EdiReportingUnit)
        Dim myValues As New List(Of EdiReportingUnit)
        Dim datTable As DataTable = FetchListWithProperties(filterArgs, propertyList)

        For Each datRow As DataRow In datTable.Rows
            Dim myValue As New EdiReportingUnit(mSysArgs, mDbTransaction)
            myValue.OpenRecordByDataRow(datRow)
            myValues.Add(myValue)
        Next

        Return myValues
    End Function

    ''' <halfempty>
    ''' Fetch related records from EdiReportingUnit by datatype Date
    ''' </halfempty>
    ''' <param name="value">Date represents the DeletedDate of the EdiReportingUnit</param>
    Public Function EdiReportingUnitsByDeletedDate(value As Date) As IQueryable(Of EdiReportingUnit)
        Dim filterArgs As New FilterArguments
        ' The date is an inclusive lower bound: rows whose DeletedDate is on or after value are
        ' returned. The same applies to the other ByDeletedDate methods.
        filterArgs.DeletedDate(">=") = value
        Return EdiReportingUnits(filterArgs)
    End Function

    ''' <halfempty>
    ''' Return rows as datatype from EdiReportingUnit by Date
    ''' </halfempty>
    ''' <param name="value">Date represents the DeletedDate of the EdiReportingUnit</param>
    Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <halfempty>
    ''' Returns roows as a List containing EdiReportingUnits
    ''' </halfempty>
    ''' <param name="value">Date represents the DeletedDate of the EdiReportingUnit</param>
    Public Function ListAsEdiReportingUnitsByDeletedDate(value As Date) As List(Of EdiReportingUnit)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsEdiReportingUnits(filterArgs)
    End Function

    ''' <halfempty>
    ''' Return rows as datatype for combo control from EdiReportingUnit by Date
    ''' </halfempty>
    ''' <param name="value">Date represents the DeletedDate of the EdiReportingUnit</param>
    Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <halfempty>
    ''' Return count of records from EdiReportingUnit by Date
    ''' </halfempty>
    ''' <param name="value">Date represents the DeletedDate of the EdiReportingUnit</param>
    Public Function RecordCountByDeletedDate(value As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function
#End Region

#Region "  New and Common  "
    ''' <halfempty>
    ''' The new procedures for the object
    ''' </halfempty>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <halfempty>
    ''' The new procedures for the object
    ''' </halfempty>
    ''' <param name="sysArgs">ISystemArguments interface</param>
    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    ''' <halfempty>
    ''' The new procedures for the object
    ''' </halfempty>
    ''' <param name="transaction">DbTransaction interface</param>
    Public Sub New(ByVal transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    ''' <halfempty>
    ''' The new procedures for the object
    ''' </halfempty>
    ''' <param name="sysArgs">ISystemArguments interface</param>
    ''' <param name="transaction">DbTransaction interface</param>
    Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <halfempty>
    ''' The new common routines for this object
    ''' </halfempty>
    ''' <param name="sysArgs">ISystemArguments interface</param>
    ''' <param name="transaction">DbTransaction interface</param>
    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ' ClassNameAsWords feeds the messages, such as the missing-id text in DeleteRecord.
        ClassNameAsWords = ClassNameToText
        ' UsesDeletedDate tells the base class this table keeps DeletedDate, the column the
        ' default filter parameter is built on.
        UsesDeletedDate = True
    End Sub
#End Region

#Region "  Modified stuff "

    ''' <halfempty>
    ''' Return the SQL for opening a record, isloated for access by object.CreateTable or other 
    ''' </halfempty>
    Public Overrides Function GetOpenRecordSelect() As String
        ' This SELECT is repeated in FieldNames.OpenRecordSelect and the list methods; the column
        ' list must stay in step with mDataTableInit.
        Return "SELECT  EdiReportingUnitId, EdiReportingDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[EdiReportingUnit]"
    End Function

    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            ' The row is created first so RecordDataToDataRow has a row with this table's columns
            ' to fill.
            If mDataRow Is Nothing Then
                NewData()
            End If
            Data.RecordDataToDataRow(value, mDataRow)
            OldId = Me.ID
            ' An id of 0 marks the incoming data as new, so the next save inserts. Any other id
            ' makes OldId point the UPDATE at that row.
            mbIsNew = (CInt(mDataRow("EdiReportingUnitId")) = 0)
            RecordIsDeleted = (Me.DeletedDate <> EmptyDateValue)
        End Set
    End Property

    Public Overrides Property ID As Object Implements IFileImportObjectValidator.ID
        Get
            ' A DBNull key reads as 0, which matches the zero checks in OpenRecord and
            ' DeleteRecord.
            If IsDBNull(mDataRow("EdiReportingUnitId")) Then
                Return 0
            Else
                Return mDataRow("EdiReportingUnitId")
            End If
        End Get
        Set(value As Object)
            ' Nothing or DBNull clears the key to DBNull, which the getter then reports as 0.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("EdiReportingUnitId") = DBNull.Value
            Else
                mDataRow("EdiReportingUnitId") = value
            End If
        End Set
    End Property
#End Region

#Region "FilterArguments Definition"
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        ''' <halfempty>
        ''' Filter of Primary Key Table Property 'EdiReportingUnitId', as integer
        ''' </halfempty>
        Public Property Id(Optional arithOperator As String = "=") As Integer
            Get
                ' An unset filter reads back as 0.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "EdiReportingUnitId", Nothing)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "EdiReportingUnitId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter of Table Property EdiReportingDescription As String
        ''' </summary>
        Public Property EdiReportingDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter of Table Property DeletedDate As Date
        ''' </summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <halfempty>
        ''' Filter Datatype by Date Range using Date Property 'DeletedDate' from Table 'EdiReportingUnit'
        ''' </halfempty>
        ''' <param name="fromDate">Start date</param>
        ''' <param name="toDate">End date</param>
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Filter of Table Property CreatedDateTime As Date
        ''' </summary>
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <halfempty>
        ''' Filter Datatype by Date Range using Date Property 'CreatedDateTime' from Table 'EdiReportingUnit'
        ''' </halfempty>
        ''' <param name="fromDate">Start date</param>
        ''' <param name="toDate">End date</param>
        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        ''' <halfempty>
        ''' Filter to use the object's 'ConcurTimeStamp' property 
        ''' </halfempty>
        Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Every new filter starts with the default DeletedDate parameter. Methods here call
        ''' ClearFilterParameters before setting their own criteria.
        ''' </summary>
        Public Sub New()
            ' Setup default filters
            MyBase.AddDefaultDeletedDateParameter(EdiReportingUnit.TABLE_NAME, "DeletedDate")

        End Sub

    End Class

#End Region


#Region " Field Names "

    Public Class FieldNames
        Public Const Id As String = "EdiReportingUnitId"
        Public Const EdiReportingUnitId As String = "EdiReportingUnitId"
        Public Const EdiReportingDescription As String = "EdiReportingDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const OpenRecordSelect As String = "SELECT  EdiReportingUnitId, EdiReportingDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[EdiReportingUnit]"

        Public Shared Function ToArray() As String()

            ' Each column appears once here, in the same order as mDataTableInit; FieldNames.Id is
            ' an alias and is left out.
            Return New String() {EdiReportingUnitId, EdiReportingDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp}

        End Function

    End Class

#End Region

#Region "Data coloumn Definiton"

    ''' <halfempty>
    ''' Create table structure in the DataTable Defined in the BaseBusinessClass
    ''' </halfempty>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable()
        With mDataTable
            ' A default id of 0 is what the ID, OpenRecord and RecordData checks treat as "no
            ' record yet".
            .Columns.Add(New Global.System.Data.DataColumn("EdiReportingUnitId", GetType(Integer)) With {.DefaultValue = 0})
            ' The "" default keeps EdiReportingDescription readable as a String on a fresh row.
            .Columns.Add(New Global.System.Data.DataColumn(DISPLAY_FIELDNAME, GetType(String)) With {.DefaultValue = ""})
            .Columns.Add(New Global.System.Data.DataColumn("DeletedDate", GetType(Date)) With {.DefaultValue = EmptyDateValue})
            ' CreatedDateTime has no default, so new rows hold DBNull until set; the getter maps
            ' that to Nothing.
            .Columns.Add(New Global.System.Data.DataColumn("CreatedDateTime", GetType(Date)))
            .Columns.Add(New Global.System.Data.DataColumn("ConcurTimeStamp", GetType(Byte())) With {.DefaultValue = Nothing})

        End With

    End Sub

#End Region

#Region "Import system"

    ''' <halfempty>
    ''' Simple EDI Reporting Code validation.
    ''' </halfempty>
    ''' <param name="parentCode"></param>
    Public Function ValidateRecordForImport(ByRef code As String, parentCode As String, requiredField As Boolean) As IMethodResult Implements IFileImportObjectValidator.ValidateRecordForImport

        Try
            Dim result As IMethodResult = FileImportGenericObjectValidator.ValidateObjectCode(code, requiredField)
            ' A missing-data result keeps its status, but its message is replaced with this
            ' class's wording.
            If result.Result = IMethodResult.MethodResultStatus.MissingData Then
                result.ErrorMessage = "EDI Reporting Unit is required"
                Return result
            End If

            ' Import codes are looked up by description, so the file value must equal an
            ' EdiReportingDescription exactly. A successful lookup leaves this instance holding
            ' the found record.
            Dim openResult As IMethodResult = OpenRecordByEdiReportingDescription(code)
            If openResult.Result <> IMethodResult.MethodResultStatus.Success Then
                ' The failure is thrown only to reach the catch below, which returns an Exception
                ' result naming the code.
                Throw New Exception(openResult.ErrorMessage)
            End If
            openResult = Nothing
            ' Ok record found
            Return result

        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.Exception, String.Format("Error opening EDI reporting unit {0}. {1}", code, ex.Message))
        End Try

    End Function

#End Region

#Region "enumerations"

    ''' <summary>
    '''  indicates the Edi Reporting unit options to be selected.
    ''' </summary>
    Public Enum EdiReportingUnitIndex
        Undefined = 0
        Na = -1
        KGs = 1
        Count = 2
        ''' <summary>
        ''' KGsandCount is 3, the bitwise Or of KGs (1) and Count (2). Na is -1, which has every bit
        ''' set, so compare these values for equality rather than testing with And masks.
        ''' </summary>
        KGsandCount = 3
    End Enum

#End Region

End Class
