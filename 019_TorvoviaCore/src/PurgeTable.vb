#Region " Imports "


Imports Torvovia.Interfaces
Imports System.Data.Common
Imports System.Text
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Reflection
Imports Microsoft.Practices.EnterpriseLibrary.Data

#End Region

''' <Summary>
''' A businesslogic class for PurgeTable.
''' </Summary>
<DataContract()>
Partial Public Class PurgeTable
    Inherits BaseBusinessClass
    Private mPurgeTableType As PurgeTableType
#Region "Class Constants"
    Private Const SQL_ExportPurgeTableDataSet As String = "SELECT * FROM [Core].[PurgeTable]"
    Public Const ClassNameToText As String = "Purge Table"
    Public Const TABLE_NAME As String = "[Core].[PurgeTable]"
    Public Const DISPLAY_FIELDNAME As String = "PurgeTableName"
    Private Const LIST_SQL As String = "SELECT PurgeTableID, PurgeTableName AS [Purge Table Name], PurgeTablePrimaryKey AS [Purge Table Primary Key], PurgeTableTypeID AS [Purge Table Type ID], SortOrder AS [Sort Order] FROM [Core].[PurgeTable]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PurgeTableName"
#End Region


    ''' <summary>
    ''' By default we wait 10 minutes for each purge statement to execute.  This could be adjust for those with really large amounts of data.
    ''' </summary>
    ''' <remarks></remarks>
    <DefaultValue(600)>
    Public Shared Property DefaultPurgeCommandTimeoutSeconds As Integer = 600

#Region " Field Name Constants "

    ''' <summary>
    ''' Maps property names to column names for filter expressions. Any property not listed,
    ''' such as PurgeTableType, throws NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
        Dim propertyName As String = m.Name
        Select Case propertyName
            Case "ID" : Return "PurgeTableID"
            Case DISPLAY_FIELDNAME : Return DISPLAY_FIELDNAME
            Case "PurgeTablePrimaryKey" : Return "PurgeTablePrimaryKey"
            Case "PurgeTableTypeID" : Return "PurgeTableTypeID"
            Case "SortOrder" : Return "SortOrder"
            Case "CreatedDateTime" : Return "CreatedDateTime"
            Case "DeletedDate" : Return "DeletedDate"
            Case "ConcurTimeStamp" : Return "ConcurTimeStamp"

            Case Else
                Throw New NotSupportedException("Using the property '" & propertyName & "' in filter expressions is not supported.")
        End Select
    End Function

#End Region

#Region " Public Interface "

#Region " Text and Id "

    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim stringBuilder As New System.Text.StringBuilder
            If (stringBuilder.Length > 0) Then stringBuilder.Append(", ")
            stringBuilder.Append(Me.PurgeTablePrimaryKey)
            Return stringBuilder.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "PurgeTableID"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "PurgeTableID"
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property TableName As String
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
    '''     Id (primary key (int) : [Core].[PurgeTable].[PurgeTableID])
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            ' A DBNull ID reads as 0, the same value OpenRecord and DeleteRecord treat as not
            ' specified.
            If IsDBNull(mDataRow("PurgeTableID")) Then
                Return 0
            Else
                Return mDataRow("PurgeTableID")
            End If
        End Get
        Set(ByVal value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("PurgeTableID") = DBNull.Value
            Else
                mDataRow("PurgeTableID") = value
            End If
        End Set
    End Property

#End Region

#Region " Persistent Properties "

    <DisplayName("Name")>
    <Required(ErrorMessage:="Name is required")>
    Public Property PurgeTableName() As String
        Get
            Return CType(mDataRow(DISPLAY_FIELDNAME), String)
        End Get
        Set(ByVal value As String)
            ' VB Trim turns Nothing into "", so the name is never null and a blank name fails
            ' validation as empty.
            mDataRow(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    <DisplayName("Primary Key")>
    <Required(ErrorMessage:="Primary Key is required")>
    Public Property PurgeTablePrimaryKey() As String
        Get
            Return CType(mDataRow("PurgeTablePrimaryKey"), String)
        End Get
        Set(ByVal value As String)
            mDataRow("PurgeTablePrimaryKey") = Trim(value)
        End Set
    End Property

    <DisplayName("Type")>
    <UIHint("DDLPurgeTableTypes")>
    <Required(ErrorMessage:="Type is required")>
    Public Property PurgeTableTypeID() As Integer
        Get
            Return CType(mDataRow("PurgeTableTypeID"), Integer)
        End Get
        Set(ByVal value As Integer)
            mDataRow("PurgeTableTypeID") = value
        End Set
    End Property

    Public ReadOnly Property PurgeTableType() As PurgeTableType
        Get
            ' The related type is cached and reopened only when PurgeTableTypeID no longer
            ' matches its ID. A type ID of -1 gives a blank new type. A failed open clears the
            ' cache and throws ApplicationException.
            If mPurgeTableType Is Nothing Then
                mPurgeTableType = New PurgeTableType(mSysArgs, mDbTransaction)
                mPurgeTableType.AddNew()
            End If

            With mPurgeTableType
                If CInt(.ID) <> PurgeTableTypeID Then
                    If (PurgeTableTypeID = -1) Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(PurgeTableTypeID)
                        If result.Result <> IMethodResult.MethodResultStatus.Valid Then
                            mPurgeTableType = Nothing
                            Throw New ApplicationException("Unable to open Torvovia.Core.PurgeTableType record. " & result.ErrorMessage)
                        End If

                    End If
                End If
            End With
            Return mPurgeTableType
        End Get
    End Property

    <DisplayName("Sort Order")>
    <Required(ErrorMessage:="Sort Order is required")>
    Public Property SortOrder() As Integer
        Get
            Return CType(mDataRow("SortOrder"), Integer)
        End Get
        Set(ByVal value As Integer)
            mDataRow("SortOrder") = value
        End Set
    End Property

    <DisplayName("Created Date Time")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return CDate(mDataRow("CreatedDateTime"))
            End If
        End Get
    End Property


    <DisplayName("Deleted Date")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return CDate(mDataRow("DeletedDate"))
        End Get
        Set(ByVal value As Date)
            ' Nothing, which is Date.MinValue, is stored as EmptyDateValue; any other value
            ' marks the record deleted.
            If value = Nothing Then value = EmptyDateValue
            RecordIsDeleted = (value <> EmptyDateValue)
            mDataRow("DeletedDate") = value
        End Set
    End Property


    <DisplayName("Concur Time Stamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return CType(mDataRow("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(ByVal value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property

#End Region

#Region " Public Methods "


    ''' <summary>
    '''     Create a new record
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        ' CreatedDateTime is not in the INSERT column list, so this value is held in memory
        ' only.
        mDataRow("CreatedDateTime") = Date.Now
        mDataRow("DeletedDate") = EmptyDateValue
    End Sub

    ''' <summary>
    '''     Clone this record
    ''' </summary>
    Public Overrides Sub Clone()
        ' Zeroing the ID and setting the new flag makes the next save insert a copy rather
        ' than update the source row.
        mbIsNew = True
        OldId = 0
        mDataRow("PurgeTableID") = 0
    End Sub


    ''' <summary>
    '''     Returns true if record exists on database
    ''' </summary>
    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    '''     Returns true if record exists on database. Simple convenience method if not using FilterArguments.
    ''' </summary>
    Public Overrides Function RecordExists(Value As Object) As Boolean
        ' DBNull means no record. Any other value must convert with CInt.
        If IsDBNull(Value) Then Return False

        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            .Id = CInt(Value)
        End With
        Return RecordExists(args)
    End Function


    ''' <summary>
    '''   Initialises the value in dataRow, as per Table field defaults or by .Net data type
    ''' </summary>
    ''' <param name="dataRow">An existing row from this classes internal mDataTable or a New row from this classes internal mDataTable</param>
    ''' <remarks>If datarow isn't from this classes  internal mDataTable an exception will be thrown</remarks>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' A throwaway instance supplies a fresh row carrying the column defaults from
        ' mDataTableInit.
        Dim newDataRow As DataRow = New PurgeTable(mSysArgs, mDbTransaction).mDataTable.NewRow()
        MyBase.InitDataRow(dataRow, newDataRow, FieldNames.ToArray)
    End Sub


    ''' <summary>
    '''     Returns the Id given the Code. This method only applies to classes that implement ICodeName otherwise use an exception will be thrown.
    ''' </summary>
    ''' <param name="value">Code for look up</param>
    Public Function GetIdByCode(value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    ''' <summary>
    '''     Returns an array containing each of the field names in the database table. This is called by business logic so that the
    '''     business logic is not fixed on the names of the database fields.
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray()
    End Function

    ''' <summary>
    '''     Open the record with this Id. If Id is not greater than zero then and No Record result will be returned.
    ''' </summary>
    Public Overrides Function OpenRecord(value As Object) As IMethodResult 'Open Record

        ' CInt(Nothing) is 0 in VB, so Nothing gets this warning too.
        If CInt(value) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.Warning, "Unable to open record where Id has not been specified.")

        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            .Id = CInt(value)
        End With

        Return OpenRecordByFilterArguments(args)
    End Function


    ''' <summary>
    '''   Open the record using the supplied FilterArguments. If the Primary Key value is in the WhereClause then a record maybe be open.
    ''' </summary>
    ''' <param name="filterArgs">The filterArgs are used as criteria to opne the record.</param>
    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult 'Open Record
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function


    ''' <summary>
    '''     Open the record via a unique compund key which is formed using all the fields in the DefaultRecord
    '''     attribute of the concrete businesslogic class
    ''' </summary>
    ''' <param name="purgeTablePrimaryKey">Field Attributes are flagged as part of the default record because the represent a unique compund key </param>
    Public Function OpenRecordByPurgeTablePrimaryKey(purgeTablePrimaryKey As String) As IMethodResult
        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()

            .PurgeTablePrimaryKey = purgeTablePrimaryKey

        End With
        Return OpenRecordByFilterArguments(args)
    End Function


    ''' <summary>
    '''     Returns true if record exists on database using the
    '''     unique compund key which is formed using all the fields in the DefaultRecord
    '''     attribute of the concrete businesslogic class
    ''' </summary>
    ''' <param name="purgeTablePrimaryKey">Field Attributes are flagged as part of the default record because the represent a unique compund key </param>
    Public Function RecordExistsForPurgeTablePrimaryKey(purgeTablePrimaryKey As String) As Boolean
        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()

            .PurgeTablePrimaryKey = purgeTablePrimaryKey

        End With
        Return RecordExists(args)
    End Function

    ''' <summary>
    '''     Saves the record. In the case that the record has changed on the database, which will happen if the audit utility has been setup
    '''     and configured on the database, then the Concurrency Timestamp fields will be compared with the timeStamp in
    '''     and error will be thrown is the file do not match (which would indicate that it has been updated by another user)
    ''' </summary>
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function


    ''' <summary>
    '''     Saves the record. In the case that the record has changed on the database, which will happen if the audit utility has been setup
    '''     and configured on the database, then the Concurrency Timestamp fields will be compared with the timeStamp in
    '''     and error will be thrown is the file do not match (which would indicate that it has been updated by another user)
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        Dim result As IMethodResult = New MethodResult()

        Dim saveAction As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            saveAction = IObjectEvents.zalbeRexAction.Create
        Else
            saveAction = IObjectEvents.zalbeRexAction.Update
        End If

        ' Remote clients hand the whole save to DalvaVanProvider and return here. No local
        ' validation, audit or OldId update runs for them, and a failed remote save is
        ' reported as Remote.
        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.WinClientViaWcfService,
                ISystemArguments.ClientTypeIndex.WebClientViaWebApiService

                Dim remoteResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, remoteResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(saveAction, ID)
                    End If
                    remoteResult.Result = IMethodResult.MethodResultStatus.Valid
                Else
                    remoteResult.Result = IMethodResult.MethodResultStatus.Remote
                End If
                Return remoteResult

        End Select

        ReOpenRequired = False

        ' Validation runs before the HasChanges check, so an unchanged record whose timestamp
        ' is stale still reports errors.
        Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
        ValidateRecordUsingDatabase(errors)

        If errors.Count > 0 Then
            Return New MethodResult(errors)
        End If

        ' Has the record been modified ?
        If Not HasChanges Then
            ' An unchanged record returns Valid with no database call, audit or broadcast.
            Return New MethodResult(IMethodResult.MethodResultStatus.Valid)
        End If

        Try
            Using cmd As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                ' Zero affected rows means the WHERE clause found no row with this ID and
                ' timestamp.
                If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd) = 0 Then
                    ReOpenRequired = True
                    Return New MethodResult(IMethodResult.MethodResultStatus.NotUpdated)
                Else

                    ' Only a new record takes its ID from ReturnId; an update keeps the ID it
                    ' already has.
                    If mbIsNew Then mDataRow("PurgeTableID") = CInt(mDb.GetParameterValue(cmd, "ReturnId"))

                    ' The new timestamp is kept so that a later update of this same instance
                    ' passes the concurrency check.
                    If "ConcurTimeStamp".Length > 0 Then mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(cmd, "ConcurTimeStamp")


                    SaveRecordAudit(saveAction)


                    ' AcceptChanges marks the row Unchanged. OldId then takes the saved ID so that
                    ' the next update addresses this row.
                    mDataRow.AcceptChanges()
                    If broadCastEvents Then
                        Broadcast(saveAction, ID)
                    End If
                    OldId = ID
                    mbIsNew = False

                    result.Result = IMethodResult.MethodResultStatus.Valid

                End If
            End Using

        Catch ex As Exception
            result = New MethodResult("Error Saving Purge Table", ex)
        End Try


        Return result

    End Function

    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues As Object(), unCheckedValues As Object(), optionalArgument As Object) As IMethodResult
        Throw New SystemException("SaveCheckedListData not supported for " & GetTypeName())
    End Function


    ''' <summary>
    '''     Has the data changed such that it is neccessary to commot data to database
    ''' </summary>
    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges()
        End Get
    End Property

    ''' <summary>
    '''     Creates a command to save a record class instance.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef MyDb As Database, bIsInsert As Boolean) As DbCommand ' Create Update Command
        Dim MyDbCommand As DbCommand = Nothing
        Dim sb As New StringBuilder

        If (mbIsNew) Then
            MyDbCommand = CreateInsertDbCommand(MyDb)
        Else
            MyDbCommand = CreateUpdateDbCommand(MyDb)
        End If

        SaveRecordDbCommandCreateAddParameters(MyDb, MyDbCommand, bIsInsert)

        Return MyDbCommand
    End Function


    ''' <summary>
    '''   Creates the Insert DbCommand
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(MyDb As Database) As DbCommand
        Dim sb As New StringBuilder
        sb.Append("INSERT INTO [Core].[PurgeTable](")
        sb.Append(DISPLAY_FIELDNAME)
        sb.Append(", PurgeTablePrimaryKey")
        sb.Append(", PurgeTableTypeID")
        sb.Append(", SortOrder")
        sb.Append(", DeletedDate")
        sb.Append(") VALUES(")
        sb.Append(" @PurgeTableName")
        sb.Append(", @PurgeTablePrimaryKey")
        sb.Append(", @PurgeTableTypeID")
        sb.Append(", @SortOrder")
        sb.Append(", @DeletedDate")
        ' SCOPE_IDENTITY gives the identity created in this INSERT's scope, so inserts made by
        ' triggers do not change ReturnId. The same batch reads back the ConcurTimeStamp held
        ' by the new row.
        sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[PurgeTable] WHERE PurgeTableID= SCOPE_IDENTITY()")
        Dim MyDbCommand As DbCommand = MyDb.GetSqlStringCommand(sb.ToString)
        sb = Nothing

        Return MyDbCommand
    End Function


    ''' <summary>
    '''   Creates the Update DbCommand
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(MyDb As Database) As DbCommand
        Dim sb As New StringBuilder
        sb.Append("UPDATE [Core].[PurgeTable] SET ")
        sb.Append(SaveRecordUpdateSQLGet())
        ' Optimistic concurrency: the update matches only when the stored ConcurTimeStamp
        ' equals the one loaded with the record. If another save has changed it, no row is
        ' updated, and SaveRecord returns NotUpdated with ReOpenRequired set.
        sb.Append(" WHERE PurgeTableID = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[PurgeTable] WHERE PurgeTableID=@WhereId")
        Dim MyDbCommand As DbCommand = MyDb.GetSqlStringCommand(sb.ToString)
        ' WhereId takes OldId, the ID the record was loaded or last saved under. The update
        ' therefore addresses the stored row even if ID was changed in memory.
        MyDb.AddInParameter(MyDbCommand, "WhereId", DbType.Int32, OldId)
        sb = Nothing

        Return MyDbCommand
    End Function

    ''' <summary>
    '''   Adds the paramaters to the save command
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef MyDb As Database, MyDbCommand As System.Data.Common.DbCommand, bIsInsert As Boolean)
        MyDb.AddInParameter(MyDbCommand, DISPLAY_FIELDNAME, DbType.String, PurgeTableName)
        MyDb.AddInParameter(MyDbCommand, "PurgeTablePrimaryKey", DbType.String, PurgeTablePrimaryKey)
        MyDb.AddInParameter(MyDbCommand, "PurgeTableTypeID", DbType.Int32, PurgeTableTypeID)
        MyDb.AddInParameter(MyDbCommand, "SortOrder", DbType.Int32, SortOrder)
        MyDb.AddInParameter(MyDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)

        ' The direct cast means the command must be a SqlCommand; any other provider fails
        ' here with InvalidCastException.
        Dim ConcurTimeStampParam As System.Data.SqlClient.SqlParameter = DirectCast(MyDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", System.Data.SqlDbType.Binary, 14)
        ' On insert the timestamp is output only. On update it carries the loaded value into
        ' the WHERE clause and receives the new value back.
        If bIsInsert Then
            ConcurTimeStampParam.Direction = System.Data.ParameterDirection.Output
        Else
            ConcurTimeStampParam.Direction = System.Data.ParameterDirection.InputOutput
            ConcurTimeStampParam.Value = ConcurTimeStamp
        End If

        MyDb.AddOutParameter(MyDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    '''     Validates the record in the datatable
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim Errors As New List(Of IValidateRecordResult)
        ' The column defaults are "" and 0, so these checks catch fields that were never set.
        ' For Type and Sort Order, 0 counts as unset, while negative values pass.
        If String.IsNullOrEmpty(PurgeTableName) Then Errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Name must be specified."))
        If String.IsNullOrEmpty(PurgeTablePrimaryKey) Then Errors.Add(New ValidateRecordResult("PurgeTablePrimaryKey", "Primary Key must be specified."))
        If PurgeTableTypeID = 0 Then Errors.Add(New ValidateRecordResult("PurgeTableTypeID", "Type must be specified."))
        If SortOrder = 0 Then Errors.Add(New ValidateRecordResult("SortOrder", "Sort Order must be specified."))
        Return Errors
    End Function

    ''' <summary>
    '''     Validates the record by checking the database
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()

            .PurgeTablePrimaryKey = PurgeTablePrimaryKey
            .Id("<>") = CInt(ID)
        End With
        ' Counts other rows with the same Primary Key. This record's own ID is excluded so an update
        ' does not clash with itself. A new record has ID 0, so every matching row counts.
        If RecordCount(args) > 0 Then errors.Add(New ValidateRecordResult("PurgeTablePrimaryKey", "A record with this Primary Key already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))

        If Not IsTimeStampCurrent() Then errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
    End Sub

    ''' <summary>
    '''   Determine whether the in Memory Concurrency TimeStamp matches the one in the database record.
    ''' </summary>
    ''' <returns>True meaning able to save and False meaning that we can not.</returns>
    ''' <remarks>This method will ALWAYS return true if there is NO ConcurrencyCheck configured.</remarks>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then Return True

        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()

            .Id = CInt(OldId)
            .ConcurTimeStamp() = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(args)
    End Function

    ''' <summary>
    '''     Delete the record
    ''' </summary>
    ''' <param name="value">The Id of the record to delete</param>
    ''' <param name="broadCastEvents">Indicates whether to broadcast our 'Deleted' event to interested listeners</param>
    ''' <param name="ignoreWarnings">Indicates whether to ignore all warnings or not</param>
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Const deleteAction As IObjectEvents.zalbeRexAction = IObjectEvents.zalbeRexAction.Delete
        Dim result As IMethodResult

        ' Object.Equals rejects only a boxed Integer 0; a zero of another numeric type goes on
        ' to OpenRecord.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Warning, "Unable to delete " & ClassNameAsWords & " & record where PurgeTableID has not been specified.")
        End If

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.WinClientViaWcfService,
                ISystemArguments.ClientTypeIndex.WebClientViaWebApiService

                Dim remoteResult As New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, remoteResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(deleteAction, value)
                    End If
                    remoteResult.Result = IMethodResult.MethodResultStatus.Valid
                Else
                    remoteResult.Result = IMethodResult.MethodResultStatus.Remote
                End If
                Return remoteResult

        End Select


        Try

            ' Check the delete can occur.
            result = OpenRecord(value)


            ' DeletedDate is compared with the server's date, not the local clock. An entry
            ' whose DeletedDate is already past is treated as done: without EnforceDelete the
            ' call returns Valid and nothing is deleted.
            If result.Result = IMethodResult.MethodResultStatus.Valid AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Valid)
            End If
            If result.Result <> IMethodResult.MethodResultStatus.Valid Then
                Return result
            End If
            result = DeleteRecordOK(value, True)
            If result.Result <> IMethodResult.MethodResultStatus.Valid Then
                Return result
            End If

            ' Delete any child data
            result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If result.Result <> IMethodResult.MethodResultStatus.Valid Then
                Return result
            End If


            Dim args As New FilterArguments
            With args
                .ClearFilterParameters()

                .Id = CInt(value)
            End With

            Using cmd As DbCommand = CreateDeleteDbCommand(args)
                Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
            End Using

            RecordIsDeleted = True

            DeleteRecordAudit()

            If broadCastEvents Then
                Broadcast(deleteAction, value)
            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.Valid)

        Catch ex As Exception
            ' Only a SqlException carrying this Number is reported through the foreign key
            ' constraint message. Any other exception gets the generic text.
            If TypeOf (ex) Is SqlClient.SqlException AndAlso DirectCast(ex, SqlClient.SqlException).Number = 547 Then
                Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            End If

            Return New MethodResult("Error Deleting 'Purge Table' Record: " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    '''   Tests whether a delete of the record with the given id can occur.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult

        Dim result As New MethodResult(IMethodResult.MethodResultStatus.Warning)

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.WinClientViaWcfService,
                ISystemArguments.ClientTypeIndex.WebClientViaWebApiService

                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Valid
                Else
                    result.Result = IMethodResult.MethodResultStatus.Warning
                End If
                Return result

        End Select


        If Len(result.ErrorMessage) > 0 Then
            Return result
        ElseIf ignoreWarnings Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Valid)
        ElseIf Len(result.WarningMessage) > 0 Then
            Return result
        End If

        result.Result = IMethodResult.MethodResultStatus.Valid
        Return result

    End Function


    ''' <summary>
    ''' Delete a list of records (by ids).
    ''' </summary>
    ''' <param name="ids">Array of Ids. Note: MUST NOT be zero length array.</param>
    ''' <param name="broadCastEvents">Broadcast deleted event for every Id</param>
    ''' <param name="ignoreWarnings">Ignore warnings</param>
    ''' <remarks>ALL records MUST exist and CAN be deleted otherwise an exception will be thrown and NO records will be deleted</remarks>
    Public Overrides Function DeleteRecordsByIds(ByVal ids As Object(), ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New PurgeTable(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Delete all records
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim args As New FilterArguments
        Return DeleteRecordsByFilterArguments(args, False, False)
    End Function


    ''' <summary>
    '''     Recursively deletes all of the child records
    ''' </summary>
    ''' <param name="value">The Id of the record to delete</param>
    ''' <param name="broadCastEvents">Indicates whether to broadcast our 'Deleted' event to interested listeners</param>
    ''' <param name="ignoreWarnings">Indicates whether to ignore all warnings or not</param>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Try

            Return New MethodResult(IMethodResult.MethodResultStatus.Valid)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Purge Table", ex)
        End Try

    End Function


    ''' <summary>
    '''   Deletes the record(s) with the given value
    ''' </summary>
    ''' <param name="value">The id of the record to be deleted</param>
    ''' <param name="bBroadCastEvents">Whether to fire broadcast events for each deleted record</param>
    ''' <param name="bIgnoreWarnings">Whether to ignore Warnings:
    ''' if true then no warnings will be thrown since we are deleting all records eventually anyway
    ''' if false then no deletes occur if at least one warning is thrown</param>
    ''' <returns>
    '''   Failed if any record delete on the grouping raises an error
    '''   Warning if ignoreWarnings is false and any record delete on the grouping raises a warning
    '''   Success otherwise
    ''' </returns>
    Public Function DeleteRecordsByPurgeTableTypeID(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim args As New FilterArguments
        args.PurgeTableTypeID() = value
        Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    '''   Restore the record
    ''' </summary>
    ''' <param name="value">The Id of the record to restore</param>
    Public Overrides Sub ReActivateRecord(value As Object)

        If "DeletedDate".Length = 0 Then Exit Sub ' Can't restore record if there is no DeletedDate column

        ' The restore runs on a separate instance in the same transaction, so this instance's
        ' loaded row is not changed.
        Dim record As New PurgeTable(mSysArgs, mDbTransaction)

        Dim result As IMethodResult = record.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Valid Then
            Throw New ApplicationException(result.ErrorMessage)
        End If

        ' Set DeletedDate to 'NULL'
        record.DeletedDate = EmptyDateValue
        result = record.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Valid Then
            Throw New ApplicationException(result.ErrorMessage)
        End If

        ' Perform any child record Restoration here.
        ReActivateChildRecords(value)

    End Sub

#Region " LINQ List "

    Public Function PurgeTables() As System.Linq.IQueryable(Of PurgeTable)
        Return PurgeTables(New FilterArguments)
    End Function

    Private Function PurgeTables(filterArgs As IFilterArguments) As System.Linq.IQueryable(Of PurgeTable)
        Dim businessClasses As New List(Of PurgeTable)

        Dim sqlSelect As String = "SELECT  PurgeTableID, PurgeTableName, PurgeTablePrimaryKey, PurgeTableTypeID, SortOrder, CreatedDateTime, DeletedDate, ConcurTimeStamp FROM [Core].[PurgeTable]"
        Dim sqlOrderBy As String = ""

        Dim table As DataTable
        Dim purgeTableItem As PurgeTable
        Try
            Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlOrderBy)
                table = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
            End Using

            For Each row As DataRow In table.Rows
                purgeTableItem = New PurgeTable(mSysArgs, mDbTransaction)
                purgeTableItem.OpenRecordByDataRow(row)
                businessClasses.Add(purgeTableItem)
            Next
            Return businessClasses.ToArray.AsQueryable
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region " List As DataTable "

    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As System.Data.DataTable

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.WinClientViaWcfService,
                ISystemArguments.ClientTypeIndex.WebClientViaWebApiService

                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

        End Select

        Dim sqlSelect As String
        Dim sqlOrderBy As String
        Dim sqlSelectPart As String

        ' Only an empty OptionalStringArgument is supported; any other value throws
        ' SystemException.
        Select Case filterArgs.OptionalStringArgument

            Case ""
                sqlSelect = LIST_SQL
                sqlOrderBy = LIST_SQL_ORDER_BY
                sqlSelectPart = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")

        End Select

        Dim sqlWhere As String = Data.CreateWhereFromArrayList(filterArgs)

        Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlWhere, sqlOrderBy, sqlSelectPart)
            Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
    End Function

#End Region

#Region " Combo Control "

    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As System.Data.DataTable
        Dim sqlSelect As String = ""
        Dim sqlOrderBy As String
        Dim sqlSelectPart As String

        Select Case filterArgs.OptionalStringArgument

            Case ""
                sqlSelectPart = ""
                sqlOrderBy = ""
                sqlSelect = "SELECT  [Core].[PurgeTable].PurgeTableID As [ID], [Core].[PurgeTable].PurgeTableName AS [Name] FROM [Core].[PurgeTable]"
                sqlOrderBy = " ORDER BY .[Core].[PurgeTable].PurgeTableName ASC"

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")

        End Select

        Dim sqlWhere As String = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, sqlSelect, sqlWhere, sqlOrderBy, sqlSelectPart)
    End Function


    ''' <summary>
    ''' Uniqueness within a DataTable is tested on PurgeTablePrimaryKey alone.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        Dim uniqueFields() As String = {"PurgeTablePrimaryKey"}

        ' Just in case where field names are used instead of calling GetFieldNames().
        uniqueFields = GetMappedFieldNames(uniqueFields)
        Return Data.IsRecordUniqueInDataTable(datTable, row, uniqueFields)
    End Function


#End Region

#Region " Fetch List "


    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim orderBy As String = ""
        Return FetchList(filterArgs, orderBy)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySQL As String) As Object

        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments()
        End If

        Dim sqlSelectPart As String
        Dim sqlSelect As String

        Select Case filterArgs.OptionalStringArgument

            Case ""

                sqlSelect = "SELECT [Core].[PurgeTable].PurgeTableID AS [ID], [Core].[PurgeTable].PurgeTableName AS [Name], [Core].[PurgeTable].PurgeTablePrimaryKey AS [Primary Key], [Core].[PurgeTableType].PurgeTableTypeID, [Core].[PurgeTableType].PurgeTableTypeName AS [Type], [Core].[PurgeTable].SortOrder AS [Sort Order], [Core].[PurgeTable].DeletedDate AS [Deleted Date], [Core].[PurgeTable].ConcurTimeStamp AS [Concur Time Stamp] FROM [Core].[PurgeTable]  INNER JOIN Core.[PurgeTableType] ON [Core].[PurgeTable].[PurgeTableTypeID] = Core.[PurgeTableType].[PurgeTableTypeID]"
                sqlSelectPart = ""
                ' Adds a Record Count column read from sys.sysindexes for the table named in
                ' PurgeTableName. The condition indid < 2 picks the heap or clustered index
                ' row, so each table yields one count. A name that OBJECT_ID cannot resolve
                ' gives NULL. Replace changes every " FROM " in the string, so the base select
                ' must contain exactly one.
                sqlSelect = sqlSelect.Replace(" FROM ", " , (SELECT I.rows FROM sys.sysindexes I where I.ID = OBJECT_ID([Core].[PurgeTable].PurgeTableName) AND I.indid < 2) AS [Record Count] FROM ")

            Case Else

                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")

        End Select

        Dim sqlWhere As String = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, sqlSelect, sqlWhere, orderBySQL, sqlSelectPart)
    End Function


#End Region

#Region " Generic Operations "

    Public Overrides Function FetchDataSet(ByVal fetchName As String, filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.WinClientViaWcfService,
                ISystemArguments.ClientTypeIndex.WebClientViaWebApiService

                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else

                ' Locally no fetch name is supported, so every call throws.
                Select Case fetchName

                    Case Else
                        Throw New SystemException("FetchName = " + fetchName + " is not supported for " + MyBase.GetType.Name)

                End Select

        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal methodName As String, szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.WinClientViaWcfService,
                ISystemArguments.ClientTypeIndex.WebClientViaWebApiService

                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

            Case Else
                ' Locally no method name is supported, so the call always sets errmsg and
                ' returns False.
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType.Name
                        Return False
                End Select
        End Select

    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, dsData As DataSet, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.WinClientViaWcfService,
                ISystemArguments.ClientTypeIndex.WebClientViaWebApiService

                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errmsg)

            Case Else
                Select Case fetchName
                    Case Else
                        errmsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name
                        Return False
                End Select
        End Select
    End Function


#End Region

#End Region

#End Region

#Region " Create Business Classes "

#Region " List As Business Class Objects "

    Public Function ListAsPurgeTables() As List(Of PurgeTable)
        Return ListAsPurgeTables(Nothing)
    End Function

    Private Function ListAsPurgeTables(filterArgs As IFilterArguments) As List(Of PurgeTable)
        Dim businessClasses As New List(Of PurgeTable)

        Dim sqlSelect As String = "SELECT  PurgeTableID, PurgeTableName, PurgeTablePrimaryKey, PurgeTableTypeID, SortOrder, CreatedDateTime, DeletedDate, ConcurTimeStamp FROM [Core].[PurgeTable]"
        Dim sqlOrderBy As String = ""

        Dim table As DataTable
        Dim purgeTableItem As PurgeTable
        Try
            Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlOrderBy)
                table = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
            End Using

            For Each row As DataRow In table.Rows
                purgeTableItem = New PurgeTable(mSysArgs, mDbTransaction)
                purgeTableItem.OpenRecordByDataRow(row)
                businessClasses.Add(purgeTableItem)
            Next
            Return businessClasses
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region


#End Region

#Region " Generated Methods - PurgeTable "

    Public Function PurgeTablesByPurgeTableTypeID(Value As Integer, deletedDate As Date) As System.Linq.IQueryable(Of PurgeTable)
        Dim args As New FilterArguments
        ' The DeletedDate >= condition is added on top of the constructor's DeletedDate > Now.
        ' Passing Now keeps only entries not yet deleted.
        args.DeletedDate(">=") = deletedDate
        args.PurgeTableTypeID = Value
        Return PurgeTables(args)
    End Function

    Public Function ListAsDataTableByPurgeTableTypeID(value As Integer, DeletedDate As Date) As DataTable
        Dim args As New FilterArguments
        args.DeletedDate(">=") = DeletedDate
        args.PurgeTableTypeID = value
        Return ListAsDataTable(args)
    End Function

    Public Function ListAsPurgeTablesByPurgeTableTypeID(value As Integer, deletedDate As Date) As List(Of PurgeTable)
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.PurgeTableTypeID = value
        Return ListAsPurgeTables(args)
    End Function

    Public Function FetchListForComboControlByPurgeTableTypeID(value As Integer, DeletedDate As Date) As DataTable
        Dim args As New FilterArguments
        args.DeletedDate(">=") = DeletedDate
        args.PurgeTableTypeID = value
        Return FetchListForComboControl(args)
    End Function

    Public Function PurgeTablesByDeletedDate(Value As Date) As System.Linq.IQueryable(Of PurgeTable)
        Dim args As New FilterArguments
        args.DeletedDate(">=") = Value
        Return PurgeTables(args)
    End Function

    Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
        Dim args As New FilterArguments
        args.DeletedDate(">=") = value
        Return ListAsDataTable(args)
    End Function

    Public Function ListAsPurgeTablesByDeletedDate(value As Date) As List(Of PurgeTable)
        Dim args As New FilterArguments
        args.DeletedDate(">=") = value
        Return ListAsPurgeTables(args)
    End Function

    Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
        Dim args As New FilterArguments
        args.DeletedDate(">=") = value
        Return FetchListForComboControl(args)
    End Function

    Public Function RecordCountByPurgeTableTypeID(value As Integer, DeletedDate As Date) As Integer
        Dim args As New FilterArguments
        args.DeletedDate(">=") = DeletedDate
        args.PurgeTableTypeID = value
        Return RecordCount(args)
    End Function

    Public Function RecordCountByDeletedDate(value As Date) As Integer
        Dim args As New FilterArguments
        args.DeletedDate(">=") = value
        Return RecordCount(args)
    End Function


#End Region

#Region " Constructors "


    ''' <summary>
    '''     Mandatory public and parameterless constructor.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    '''     Creates an instance of this class. The sysArgs allow this class to intreact with the host system.
    ''' </summary>
    Public Sub New(sysArgs As Interfaces.ISystemArguments)
        NewCommon(sysArgs, Nothing)
    End Sub

    ''' <summary>
    '''     Creates an instance of this class. An isolated transaction is used.
    ''' </summary>
    Public Sub New(transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    ''' <summary>
    '''     Creates an instance of this class. (Transaction enlistment enabled.)
    ''' </summary>
    Public Sub New(sysArgs As Interfaces.ISystemArguments, transaction As System.Data.Common.DbTransaction)
        NewCommon(sysArgs, transaction)
    End Sub

    ''' <summary>
    '''     Common code which must execute when classs is instantiated for both transaction enabled and non-transaction enabled bsuiness objects.
    ''' </summary>
    ''' <param name="sysArgs">The system arguments which allow this class to interact with the host system.</param>
    ''' <param name="transaction">The transaction to enlist in, or Nothing.</param>
    Protected Overrides Sub NewCommon(sysArgs As Interfaces.ISystemArguments, transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  PurgeTableID, PurgeTableName, PurgeTablePrimaryKey, PurgeTableTypeID, SortOrder, CreatedDateTime, DeletedDate, ConcurTimeStamp FROM [Core].[PurgeTable]"
    End Function

    ''' <summary>
    '''   GET:    Builds and returns a Dictionary containing all record data
    '''   SET:    Sets the classes record data using the supplied keyValuePairs
    ''' </summary>
    ''' <remarks>Primary use is for record cloning</remarks>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then NewData()
            Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID
            ' The new flag follows the copied ID: 0 means the next save inserts. A DBNull ID
            ' makes CInt throw.
            mbIsNew = (CInt(mDataRow("PurgeTableID")) = 0)
            RecordIsDeleted = (DeletedDate <> EmptyDateValue)
        End Set
    End Property

#End Region

#Region " Private Methods "

    ''' <summary>
    '''   Initialize the datatable with field names and defaults for empty row support.
    ''' </summary>
    ''' <remarks>This method ensure all tables have the same structure.</remarks>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable

        With mDataTable

            Dim column As DataColumn

            ' These defaults are the values ValidateRecord treats as unset.
            column = New DataColumn("PurgeTableID", GetType(Integer))
            column.DefaultValue = 0
            .Columns.Add(column)

            column = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
            column.DefaultValue = ""
            .Columns.Add(column)

            column = New DataColumn("PurgeTablePrimaryKey", GetType(String))
            column.DefaultValue = ""
            .Columns.Add(column)

            column = New DataColumn("PurgeTableTypeID", GetType(Integer))
            column.DefaultValue = 0
            .Columns.Add(column)

            column = New DataColumn("SortOrder", GetType(Integer))
            column.DefaultValue = 0
            .Columns.Add(column)

            ' CreatedDateTime has no default, so a row holds DBNull here until AddNew fills
            ' it, and the getter returns Nothing for DBNull.
            column = New DataColumn("CreatedDateTime", GetType(Date))
            .Columns.Add(column)

            column = New DataColumn("DeletedDate", GetType(Date))
            column.DefaultValue = EmptyDateValue
            .Columns.Add(column)

            column = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            column.DefaultValue = Nothing
            .Columns.Add(column)
        End With


    End Sub

#End Region

#Region " Data Import / Export "

    ''' <summary>
    '''     Purge Database.
    ''' </summary>
    Public Function PurgeDatabase(purgeType As PurgeTableType.PurgeTableTypeIndex) As IMethodResult
        ' The FilterArguments constructor already requires DeletedDate > Now, and passing Now
        ' adds DeletedDate >= Now. Only entries not yet soft-deleted are purged.
        Dim purgeTableList As List(Of PurgeTable) = ListAsPurgeTablesByPurgeTableTypeID(CInt(purgeType), Now)

        Dim purgeTableItem As PurgeTable = Nothing
        Try
            ' Tables are purged in ascending SortOrder. List.Sort is not stable, so entries
            ' with equal SortOrder run in no fixed order.
            purgeTableList.Sort(New PurgeTableComparer)
            For Each purgeTableItem In purgeTableList
                Dim result As IMethodResult
                ' The first failed purge stops the loop and its result is returned. Tables
                ' already purged are not restored here.
                result = purgeTableItem.DoPurge()
                If result.Result <> IMethodResult.MethodResultStatus.Valid Then
                    Return result
                End If
            Next
        Catch ex As Exception
            ' DoPurge reports its own failures as results, so this catch only sees errors
            ' raised outside it, such as by the comparer. purgeTableItem then names the entry
            ' being processed, or is still Nothing if the loop had not started.
            If purgeTableItem IsNot Nothing Then
                Return New MethodResult("Unable to purge " & purgeTableItem.PurgeTableName & ":", ex)
            End If
            Return New MethodResult(ex)
        End Try

        Return New MethodResult(IMethodResult.MethodResultStatus.Valid)
    End Function

    Public Function GetTableNameOnly(schemaTableName As String) As String
        ' Cuts at the first dot only: "dbo.Orders" gives "Orders" and "db.dbo.Orders" gives
        ' "dbo.Orders". A name without a dot is returned unchanged.
        Dim i As Integer = schemaTableName.IndexOf(".")
        If i > -1 Then
            Return schemaTableName.Substring(i + 1)
        End If

        Return schemaTableName
    End Function

    Public Function DoPurge() As IMethodResult
        Try
            ' The statement removes every row of the named table whose key column is not -1.
            ' Rows with key -1 survive, and so do rows with a NULL key, because NULL <> -1 is
            ' not true in SQL. For PurgeTableName "dbo.Orders" and key "OrderID" it becomes
            ' DELETE FROM [dbo].[Orders] WHERE [OrderID] <> - 1. SQL identifiers cannot be
            ' passed as parameters, so both names go through QuoteSqlIdentifier instead.
            Dim sql As String = String.Format("DELETE FROM {0} WHERE {1} <> - 1", QuoteSqlIdentifier(PurgeTableName), QuoteSqlIdentifier(PurgeTablePrimaryKey))

            Using cmd As DbCommand = mDb.GetSqlStringCommand(sql)
                ' Every purge statement gets DefaultPurgeCommandTimeoutSeconds. In ADO.NET a
                ' value of 0 means no time limit.
                cmd.CommandTimeout = DefaultPurgeCommandTimeoutSeconds
                Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
            End Using
        Catch ex As Exception
            Return New MethodResult("Failed when attempting to Purge Item '" & PurgeTableName & "':", ex)
        End Try


        Return New MethodResult(IMethodResult.MethodResultStatus.Valid)
    End Function

    ''' <summary>
    ''' Splits on every dot and trims each part. One pair of surrounding brackets is stripped,
    ''' undoing any ]] escapes, and the part is then bracketed again with ] doubled. So
    ''' "dbo.[My]]Table]" and "dbo.My]Table" both give [dbo].[My]]Table]. A dot inside a
    ''' bracketed part is still treated as a separator.
    ''' </summary>
    Private Shared Function QuoteSqlIdentifier(name As String) As String
        Dim parts As String() = name.Split("."c)
        For i As Integer = 0 To parts.Length - 1
            Dim part As String = parts(i).Trim()
            If part.Length >= 2 AndAlso part.StartsWith("[") AndAlso part.EndsWith("]") Then
                part = part.Substring(1, part.Length - 2).Replace("]]", "]")
            End If
            parts(i) = "[" & part.Replace("]", "]]") & "]"
        Next
        Return String.Join(".", parts)
    End Function


    ''' <summary>
    ''' Gets sql to allow insert of specif table.
    ''' </summary>
    Private Function BuildInsertSQL(tableName As String,
                                    dstSource As DataSet) As String
        Dim sourceRow As DataRow
        ' Only the first row of the first table is used, so the result inserts a single row.
        sourceRow = dstSource.Tables(0).Rows(0)
        Dim szSQL As String = "SET NOCOUNT ON "
        ' IDENTITY_INSERT ON lets the INSERT supply explicit identity values. SQL Server
        ' allows this for one table per session at a time, so it is switched off again at the
        ' end.
        szSQL &= String.Format("SET IDENTITY_INSERT {0} ON", QuoteSqlIdentifier(tableName))
        szSQL &= vbCrLf
        szSQL &= String.Format("INSERT INTO {0} (", QuoteSqlIdentifier(tableName))

        Dim column As DataColumn
        For Each column In dstSource.Tables(0).Columns
            ' ConcurTimeStamp is skipped in both the column list and the value list, which
            ' keeps the two aligned.
            If column.ColumnName <> "ConcurTimeStamp" Then
                szSQL &= QuoteSqlIdentifier(column.ColumnName) & ","
            End If
        Next
        ' Drops the trailing comma after the last column name.
        szSQL = szSQL.Substring(0, szSQL.Length - 1)
        szSQL &= " ) VALUES ("
        For Each valueColumn As DataColumn In dstSource.Tables(0).Columns
            If valueColumn.ColumnName <> "ConcurTimeStamp" Then
                Select Case valueColumn.DataType
                    Case GetType(String)
                        ' Single quotes are doubled so the text stays one SQL literal; for
                        ' example it's becomes 'it''s'.
                        szSQL &= "'" & CStr(sourceRow(valueColumn.ColumnName)).Replace("'", "''") & "',"
                    Case GetType(Date)
                        ' Dates are written as yyyy-MM-dd, so the time of day is not carried
                        ' over.
                        szSQL &= "'" & String.Format("{0:yyyy-MM-dd}", sourceRow(valueColumn.ColumnName)) & "',"
                    Case Else
                        ' Other types are written through CStr, and a DBNull value makes CStr
                        ' throw.
                        szSQL &= CStr(sourceRow(valueColumn.ColumnName)) & ","
                End Select
            End If
        Next
        szSQL = szSQL.Substring(0, szSQL.Length - 1)
        szSQL &= " )"
        szSQL &= vbCrLf
        szSQL &= String.Format("SET IDENTITY_INSERT {0} OFF", QuoteSqlIdentifier(tableName))
        Return szSQL

    End Function

    Public Shared Sub ExportPurgeTableDataSet(sysArgs As ISystemArguments, fileName As String)
        Dim purgeTableItem As New PurgeTable(sysArgs)
        purgeTableItem.ExportPurgeTableDataSet(fileName)
    End Sub

    Public Sub ExportPurgeTableDataSet(fileName As String)
        Dim ds As DataSet = Data.ExecuteDataSet(mSysArgs, mDbTransaction, SQL_ExportPurgeTableDataSet)
        ' WriteSchema embeds the schema in the file, so ReadXml in ImportPurgeTableDataSet
        ' gets the column types back.
        ds.WriteXml(fileName, XmlWriteMode.WriteSchema)
        ds.Dispose()

    End Sub

    Public Function ImportPurgeTableDataSet(fileName As String) As IMethodResult
        Dim ds As New DataSet

        Try
            ds.ReadXml(fileName)
        Catch ex As Exception
            Return New MethodResult("Error reading xml data file: " & ex.Message, ex)
        End Try

        Dim args As New FilterArguments

        Dim result As IMethodResult = Nothing
        ' Assumes the file yields at least one table. A table with no rows imports nothing and
        ' returns Valid.
        For Each row As DataRow In ds.Tables(0).Rows
            ' File rows are matched to stored entries by name; the IDs in the file are never
            ' used. The filter also carries DeletedDate > Now, so a soft-deleted entry with
            ' the same name is not matched by this lookup.
            args.PurgeTableName = RadExtensions.NzStr(row, DISPLAY_FIELDNAME)
            result = OpenRecordByFilterArguments(args)
            Select Case result.Result

                Case IMethodResult.MethodResultStatus.Valid
                    ' Ok.

                Case IMethodResult.MethodResultStatus.NoRecord
                    Me.AddNew()

                Case Else
                    Return result

            End Select

            ' Copies every column except PurgeTableID and ConcurTimeStamp. An existing entry
            ' therefore keeps its ID, and its loaded timestamp still passes the concurrency
            ' check on save.
            DataRowCopyValuesExceptPrimaryKey(row, "PurgeTableID", FieldNames.ToArray.Where(Function(s) s <> "ConcurTimeStamp").ToArray())
            ' Saves without broadcasting. The first failing row stops the import, and rows
            ' saved before it stay saved.
            result = SaveRecord(False)
            If result.Result <> IMethodResult.MethodResultStatus.Valid Then
                Return result
            End If
        Next

        Return New MethodResult(IMethodResult.MethodResultStatus.Valid)
    End Function

#End Region

#Region " Nested Classes "


    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Property Id(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PurgeTableID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PurgeTableID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PurgeTableName(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property PurgeTablePrimaryKey(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PurgeTablePrimaryKey", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PurgeTablePrimaryKey", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property PurgeTableTypeID(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PurgeTableTypeID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PurgeTableTypeID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property SortOrder(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "SortOrder", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "SortOrder", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property CreatedDateTime(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub


        Public Property DeletedDate(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub


        Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        '''    Constructor
        ''' </summary>
        Public Sub New()
            ' Every new instance starts with DeletedDate > Now, so lists, counts and deletes
            ' built on a fresh filter leave out soft-deleted entries.
            FilterParameters.Add(New FilterParameter(TABLE_NAME, "DeletedDate", DbType.DateTime, Now, ">"))
        End Sub

    End Class

#End Region

#Region " FieldNames Class "

    Partial Public Class FieldNames
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const PurgeTablePrimaryKey As String = "PurgeTablePrimaryKey"
        Public Const PurgeTableTypeID As String = "PurgeTableTypeID"
        Public Const SortOrder As String = "SortOrder"
        Public Shared Function ToArray() As String()
            ' The same eight columns in the same order as mDataTableInit and the SELECT lists.
            Return {"PurgeTableID", "PurgeTableName", PurgeTablePrimaryKey, PurgeTableTypeID, SortOrder, CreatedDateTime, DeletedDate, ConcurTimeStamp}
        End Function
    End Class

#End Region

    Public Class PurgeTableComparer
        Implements IComparer(Of PurgeTable)

        Public Function Compare(x As PurgeTable, y As PurgeTable) As Integer Implements IComparer(Of PurgeTable).Compare
            ' Sorts ascending by SortOrder. A Nothing entry in the list makes this throw.
            Return x.SortOrder.CompareTo(y.SortOrder)
        End Function
    End Class

End Class
