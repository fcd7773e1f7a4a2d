#Region " Imports "

Imports System.Text
Imports System.Runtime.Serialization
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core
Imports Torvovia.Interfaces

#End Region

#Region " Base Class "
'''<summary>Class derived from <see cref="Core.BaseBusinessClass">BaseBusinessClass</see> for the OrderImportFormat table.</summary>
<DataContract()>
Public Class OrderImportFormat
    Inherits BaseBusinessClass

#Region "Class Constants"

    ''' <summary>
    ''' Serves as both the property name and the column name. GetPropertysFieldName, the data table
    ''' and the SQL parameters all rely on the two being equal.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "OrderImportFormatCode"
    Public Const ClassNameToText As String = "Order Import Format"
    ''' <summary>
    ''' The insert, update and list SQL repeat this table name as literals, so renaming the table
    ''' means changing them as well.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[OrderImportFormat]"

    'Change this flag to True if the table is set as unique programaticaly.
    Public SkipDbUniquesness As Boolean

    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' The code column is aliased with spaces. Callers of ListAsDataTable must read it as "Order
    ''' Import Format Code".
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT OrderImportFormatId, OrderImportFormatCode As [Order Import Format Code] FROM [dbo].[OrderImportFormat]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY OrderImportFormatCode"


    ''' <summary>
    ''' Gets the fieldname for the given property.
    ''' </summary>
    ''' <param name="m">The member Info.</param>
    ''' <returns>The fieldname as a string value.</returns>
    Public Overloads Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        ' Maps property names to column names for filter expressions. "ID" maps to
        ' OrderImportFormatId, and any property not listed throws NotSupportedException.
        Select Case m.Name
            Case "ID" : Return "OrderImportFormatId"
            Case DISPLAY_FIELDNAME : Return DISPLAY_FIELDNAME
            Case "DeletedDate" : Return "DeletedDate"
            Case "CreatedDateTime" : Return "CreatedDateTime"
            Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
            Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

#End Region

#Region "General Code for all applications"

    ''' <summary>CreateInstanceOfFilterArguments.</summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>Determines whether the UI can use Generic methods for this object.</summary>
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>Returns the unique description (default = the Order Import Format Code field).</summary>
    Public Overrides Function toString() As String
        Return Me.UniqueDescription
    End Function

    '''<summary>Returns a string to uniquely identify this record.</summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim sb As New StringBuilder
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(OrderImportFormatCode)
            Return sb.ToString
        End Get
    End Property

    ''' <summary>Gets the column/propery name to put in the find text box.</summary>
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    ''' <summary>Returns the name of the Primary Key field.</summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "OrderImportFormatId"
        End Get
    End Property

    ''' <summary>Returns the Primary key property (used for saving record ids other than the "ID" property.</summary>
    ''' <remarks>Ideally should return the PrimaryKeyFieldName value.</remarks>
    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "OrderImportFormatId"
        End Get
    End Property

    ''' <summary>Returns the name of the display field.</summary>
    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    ''' <summary>Returns the name of the database table.</summary>
    Public Overrides ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>Returns True if the record has been edited with no resulting change.</summary>
    ''' <returns>Returns True if the record has been edited with no resulting change otherwise False.</returns>
    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    #Region "Data Fields"

    ''' <summary>Gets or sets the "ID" value of the record.</summary>
    ''' <value>The "ID" property gets/sets the value of the ID field, OrderImportFormatId (the table's primary key).</value>
    ''' <returns>The "ID" property returns 0 if the ID member variable has not yet been set.</returns>
    Public Overrides Property ID() As Object
        Get
            ' A DBNull id reads as 0, the same value that marks a record as new.
            If IsDBNull(mDataRow("OrderImportFormatId")) Then
                Return 0
            Else
                Return mDataRow("OrderImportFormatId")
            End If
        End Get
        Set(ByVal Value As Object)
            If (Value Is Nothing) OrElse IsDBNull(Value) Then
                mDataRow("OrderImportFormatId") = DBNull.Value
            Else
                mDataRow("OrderImportFormatId") = Value
            End If
        End Set
    End Property

    ''' <summary>Gets or sets the Code value for this Order Import Format object.</summary>
    ''' <value>The Code value to set.</value>
    ''' <returns>The Code value of this Order Import Format object.</returns>
    '''<remarks>This is the only field normally shown in the UI window.</remarks>
    <System.ComponentModel.DisplayName("Code")>
    <RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)>
    <StringLength(20)>
    <Required(ErrorMessage:="Code is required")>
    Public Property OrderImportFormatCode() As String
        Get
            ' This fails if the column holds DBNull. The column default of "" keeps rows from
            ' mDataTableInit populated.
            Return CType(mDataRow(DISPLAY_FIELDNAME), String)
        End Get
        Set(ByVal Value As String)
            ' VB's Trim turns Nothing into an empty string, so a Nothing code is stored as "" and
            ' then fails ValidateRecord.
            mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the DeletedDate value for this Order Import Format object.
    ''' In general, records are not deleted but are given a deleted date set to the 
    ''' end of the universe.
    ''' By not deleting records we generally then don't have foreign key 
    ''' constraint errors.
    ''' Records may be deleted in a function where an admin user might delete 'test' records which will
    ''' actually Delete the record from the table.
    ''' </summary>
    ''' <value>The DeletedDate value to set.</value>
    ''' <returns>The DeletedDate value of this Order Import Format object.</returns>
    <System.ComponentModel.DisplayName("Deleted Date")>
    <RadPropertyKey(TABLE_NAME, "DeletedDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As DateTime
        Get
            ' CDate fails on DBNull. The column default and AddNew both fill it, so rows built any
            ' other way must supply it too.
            Return CDate(mDataRow("DeletedDate"))
        End Get
        Set(ByVal Value As DateTime)
            'If zero date specified set it to the non-deleted constant date.
            If Value = Nothing Then Value = Torvovia.Interfaces.Constants.EmptyDateValue
            Me.RecordIsDeleted = (Value <> Torvovia.Interfaces.Constants.EmptyDateValue)
            mDataRow("DeletedDate") = Value
        End Set
    End Property

    ''' <summary>Gets the CreatedDateTime value for this Order Import Format object.</summary>
    ''' <value>Returns the CreatedDateTime value.</value>
    <System.ComponentModel.DisplayName("Created Date Time")>
    <RadPropertyKey(TABLE_NAME, "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' CreatedDateTime has no column default, so rows not created through AddNew may hold
            ' DBNull. In that case this returns Date's zero value.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return CDate(mDataRow("CreatedDateTime"))
            End If
        End Get
    End Property

    ''' <summary>Gets or sets the concurrency timestamp value for this Order Import Format object.</summary>
    ''' <value>This value is usually only set when this object is returned by the OpenRecord object.</value>
    ''' <returns>This value should not be used by the UI.</returns>
    <System.ComponentModel.DisplayName("Concur Time Stamp")>
    <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")>
    <UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return CType(mDataRow("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property

    #End Region

    ''' <summary>Add a new Order Import Format record.</summary>
    Public Overrides Sub AddNew()
        'Initialise the new record as such.
        mbIsNew = True
        OldId = 0
        Me.RecordIsDeleted = False
        'CreateDataRow column values to their specified default values.
        mDataRow = Me.CreateDataRow
        ' The insert statement does not send CreatedDateTime, so this client-side value stays in
        ' memory only until the record is reopened.
        mDataRow("CreatedDateTime") = Date.Now()
        ' A new record starts as not deleted. The DeletedDate getter relies on this column never
        ' holding DBNull.
        mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue
    End Sub

    ''' <summary>Clones the  Order Import Format object for use as a new item.</summary>
    Public Overrides Sub Clone()
        'Set key database elements to indicate that it is a new record which has not been saved yet.
        mbIsNew = True
        OldId = 0
        ' The code, DeletedDate, CreatedDateTime and timestamp are kept from the source. Saving
        ' the clone without changing the code fails the duplicate check, and the kept timestamp is
        ' ignored because the insert treats it as output only.
        mDataRow("OrderImportFormatId") = 0
    End Sub

    ''' <summary>Test if a record exists.</summary>
    ''' <param name="filterArgs">Filter Arguments.</param>
    ''' <returns>True if a record exists otherwise False.</returns>
    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>Test to see if record exists for the specied id.</summary>
    ''' <param name="value">An Int32 (as a pbject) containing the value of the primary key field.</param>
    ''' <returns>Returns True if a record exists otherwise return False.</returns>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' Only DBNull is rejected here. Nothing converts to id 0 and is still looked up.
        If IsDBNull(value) Then Return False
        Dim f As New FilterArguments
        With f
            .ClearFilterParameters()
            .Id() = CType(value, Int32)
        End With
        Return Me.RecordExists(f)
    End Function

    ''' <summary>Appends the record data to the dataRow object in the same order as the field names in the DataRow object (i.e. in the order in which the columns have been set with SetColumnDefaults in the Create Data Row method.</summary>
    ''' <param name="dataRow">The row of data to which to add the record's data (passed by ref).</param>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' A fresh instance supplies an empty row with this table's column layout. It shares this
        ' object's transaction.
        Dim newRow As DataRow = New OrderImportFormat(mSysArgs, Me.mDbTransaction).mDataTable.NewRow
        MyBase.InitDataRow(dataRow, newRow, FieldNames.ToArray)
    End Sub

    ''' <summary>Gets the ID field for the specified code.</summary>
    ''' <param name="value">A string value which specifies a value for the Code field.</param>
    ''' <returns>Returns the corresponding ID field for the specified Code, 0 if no Id could be found.</returns>
    Public Function GetIdByCode(ByVal value As String) As Int32
        Return MyBase.GetIdByCode(Of Int32)(value)
    End Function

    ''' <summary>Gets the fields names for the table.</summary>
    ''' <returns>Returns and array of field names.</returns>
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray()
    End Function

    ''' <summary>Opens an existing record for editing.</summary>
    ''' <remarks>
    ''' <example>For Example:
    ''' Dim result as MethodResult
    ''' result = mySalesInvoice.OpenRecord(123)
    ''' if result.Result <> MethodResult.MethodResultStatus.Success then ......</example>
    ''' </remarks>
    ''' <param name="value">This must be a value containing the id of the record to be opened.</param>
    Public Overloads Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' CType turns Nothing into 0, so a Nothing id is rejected here as well. A non-numeric
        ' value throws InvalidCastException instead of returning an error result.
        If CType(value, Int32) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Error, "Unable to open record where Id has not been specified.")
        End If
        Dim f As New FilterArguments
        With f
            .ClearFilterParameters()
            .Id() = CType(value, Int32)
        End With
        Return Me.OpenRecordByFilterArguments(f)
    End Function

    ''' <summary>Open record by using filter parameters and returning a single record which matches.</summary>
    ''' <param name="filterArgs">The filter arguments to be used to identify a single record.</param>
    ''' <returns>Returns a IMethodResult object.</returns>
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>Overload to set "OpenRecord".</summary>
    ''' <param name="orderImportFormatCode">Required.</param>
    ''' <returns>Returns a IMethodResult object.</returns>
    Public Function OpenRecordByOrderImportFormatCode(orderImportFormatCode As String) As IMethodResult
        Dim f As New FilterArguments
        With f
            .ClearFilterParameters()
            .OrderImportFormatCode = orderImportFormatCode
        End With
        Return Me.OpenRecordByFilterArguments(f)
    End Function

    ''' <summary>Test if a record exists for the specied OrderImportFormatCode.</summary>
    ''' <param name="orderImportFormatCode">This method requires a Order Import Format Code used to specify which record to locate.</param>
    ''' <returns>Returns True if a record exists otherwise return False.</returns>
    Public Function RecordExistsForOrderImportFormatCode(orderImportFormatCode As String) As Boolean
        Dim f As New FilterArguments
        With f
            .ClearFilterParameters()
            .OrderImportFormatCode = orderImportFormatCode
        End With
        Return Me.RecordExists(f)
    End Function

    ''' <summary>Save record.</summary>
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>Save record with the option to broadcast the change event.</summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim result As IMethodResult = New MethodResult
        Dim myAction As IObjectEvents.zalbeRexAction
        ' The action is fixed before saving because mbIsNew is cleared once an insert succeeds.
        ' Reading it afterwards would report an Add as an Edit.
        If mbIsNew = True Then
            myAction = IObjectEvents.zalbeRexAction.Add
        Else
            myAction = IObjectEvents.zalbeRexAction.Edit
        End If
        Select Case mSysArgs.ClientType
            ' Web and Client instances never touch SQL Server here. The data provider does the
            ' save, and the event is broadcast only when the provider reports success.
            Case ISystemArguments.ClientTypeIndex.Web,
                 ISystemArguments.ClientTypeIndex.Client
                Dim methodResult1 As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, methodResult1.ErrorMessage) Then
                    If broadCastEvents = True Then
                        Broadcast(myAction, Me.ID())
                    End If
                    methodResult1.Result = IMethodResult.MethodResultStatus.Success
                Else
                    methodResult1.Result = IMethodResult.MethodResultStatus.DatabaseError
                End If
                result = methodResult1
                Return result
            Case Else
                'in case we've just opened this record and someone
                'else has changed a field that we want to change then ensure that we reset the time stamps
                Me.ReOpenRequired = False
                ' Validation runs before the HasChanges test, so an unchanged record still gets
                ' its duplicate-code and timestamp checks. Any error returns before the database
                ' is written.
                Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
                ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then Return New MethodResult(errors)
                ' With no changes nothing is written, audited or broadcast, yet the result is
                ' still Success.
                If Me.HasChanges = False Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                End If
                Dim myCmd As System.Data.Common.DbCommand
                Try
                    myCmd = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    Dim affectedRows As Int32 = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myCmd)
                    ' Zero affected rows means the timestamp no longer matched. ReOpenRequired
                    ' tells the caller to reload the record before editing again, and nothing
                    ' after this point (id, timestamp, audit, broadcast) runs.
                    If affectedRows = 0 Then
                        Me.ReOpenRequired = True
                        result = New MethodResult(IMethodResult.MethodResultStatus.Timestamp)
                        Return result
                    End If
                    If mbIsNew Then
                        ' Only inserts read ReturnId. For updates the existing id is already in
                        ' the row.
                        mDataRow("OrderImportFormatId") = CType(mDb.GetParameterValue(myCmd, "ReturnId"), Int32)
                    End If
                    If "ConcurTimeStamp" <> "" Then
                        mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myCmd, "ConcurTimeStamp")
                    End If
                    SaveRecordAudit(myAction)
                    ' AcceptChanges discards the row's original values and marks it unchanged.
                    ' Anything that needs the pre-save values must run before this line.
                    mDataRow.AcceptChanges()
                    If broadCastEvents = True Then
                        Broadcast(myAction, Me.ID)
                    End If
                    ' OldId and mbIsNew change only after every earlier step succeeded. From then
                    ' on, a later save updates this row instead of inserting another.
                    OldId = Me.ID
                    mbIsNew = False
                    result.Result = IMethodResult.MethodResultStatus.Success
                Catch ex As Exception
                    ' Any exception is returned inside the MethodResult rather than rethrown, so
                    ' callers must check Result.
                    result = New MethodResult("Error Saving Order Import Format", ex)
                End Try
                Return result
        End Select
    End Function

    ''' <summary>This method is used to Save Lookup Data. The inheriting class may over-ride this - but if not then this base class method is called.</summary>
    ''' <param name="datObject">This is the 'child' class that manages this type of lookup data (usually a 1-n table containing values related to the parent class).</param>
    ''' <param name="parentObjectTypeName">The type name of the parent object data type. This may be expanded to identify particular pages as well.</param>
    ''' <param name="parentId">This is the parent Id (a integer value which is the value of the Primary Key) of the parent record.</param>
    ''' <param name="checkedValues">An array containing values which represent those value ids which have been checked (usually a series of Int32 values).</param>
    ''' <param name="unCheckedValues">An array containing values which represent those value ids which have been unchecked (usually a series of Int32 values).</param>
    ''' <param name="optionalArgument">Optionally used to pass additional information unique to the methodology of this class.</param>
    ''' <remarks>Usually when Lookup Data is set on the UI windows, the user checks or unchecks items in checked list boxes or checks and unchecks radio buttons.</remarks>
    Public Overrides Function SaveCheckedListData(ByVal datObject As Torvovia.Interfaces.IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As Torvovia.Interfaces.IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web,
                 ISystemArguments.ClientTypeIndex.Client
                Dim methodResult1 As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, methodResult1.ErrorMessage) Then
                    methodResult1.Result = IMethodResult.MethodResultStatus.Success
                Else
                    methodResult1.Result = IMethodResult.MethodResultStatus.DatabaseError
                End If
                Return methodResult1
            Case Else
                Dim FilterArgumentsParentId As Int32 = CType(parentId, Int32)
                Dim f As New FilterArguments
                With f
                    For i As Int32 = 0 To checkedValues.Length - 1
                        Dim Id As Int32 = CType(checkedValues(i), Int32)
                        .ClearFilterParameters()
                        .Id() = Id
                        If Not RecordExists(f) Then
                            AddNew()
                            Dim saveResult As IMethodResult = SaveRecord(False)
                            If saveResult.Result <> IMethodResult.MethodResultStatus.Success Then Return saveResult
                        End If
                    Next
                    For i As Int32 = 0 To unCheckedValues.Length - 1
                        Dim Id As Int32 = CType(unCheckedValues(i), Int32)
                        .ClearFilterParameters()
                        .Id = Id
                        If RecordExists(f) Then
                            Me.EnforceDelete = True
                            Dim deleteResult As IMethodResult = DeleteRecordsByFilterArguments(f, False, True)
                            If deleteResult.Result <> IMethodResult.MethodResultStatus.Success Then Return deleteResult
                        End If
                    Next
                End With 'f
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Select
    End Function

    ''' <summary>Determines whether the record currently being edited has changes.</summary>
    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>Creates the database insert or update command including the value parameters.</summary>
    ''' <param name="myDb">Reference to the database object.</param>
    ''' <param name="bIsInsert">Is true if a record is being inserted, False if the record is being updated.</param>
    ''' <returns>Returns the Dbcommand for creating or updating the record.</returns>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim result As System.Data.Common.DbCommand
        ' The command text follows mbIsNew while the timestamp direction follows bIsInsert.
        ' SaveRecord passes mbIsNew as bIsInsert, and the two must stay equal or an update would
        ' be sent an output-only timestamp.
        If mbIsNew Then
            result = Me.CreateInsertDbCommand(myDb)
        Else
            result = Me.CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, result, bIsInsert)
        Return result
    End Function

    ''' <summary>Create the insert DbCommand.</summary>
    ''' <param name="myDb">Reference to the database object.</param>
    ''' <returns>Returns DbCommand object used to insert the record.</returns>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim strSql As New StringBuilder()
        strSql.Append("INSERT INTO [dbo].[OrderImportFormat](")
        strSql.Append(DISPLAY_FIELDNAME)
        strSql.Append(", DeletedDate")
        strSql.Append(") VALUES(")
        strSql.Append(" @OrderImportFormatCode")
        strSql.Append(", @DeletedDate")
        ' SCOPE_IDENTITY returns the identity created by this statement's scope, so identities
        ' created by triggers on other tables do not leak into ReturnId. The new row's timestamp
        ' comes back in the same round trip.
        strSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[OrderImportFormat] WHERE OrderImportFormatId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(strSql.ToString)
    End Function

    ''' <summary>Create the update dbCommand implementing record level locking.</summary>
    ''' <param name="myDb">Reference to the database object.</param>
    ''' <returns>Returns DbCommand object used to update the record.</returns>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim strSql As New StringBuilder()
        strSql.Append("UPDATE [dbo].[OrderImportFormat] SET ")
        strSql.Append(Me.SaveRecordUpdateSQLGet())
        ' The timestamp in the WHERE clause is the concurrency check. If another user saved the
        ' row since it was loaded, its timestamp no longer matches, the UPDATE touches no rows,
        ' and SaveRecord reports a Timestamp status instead of overwriting their change.
        strSql.Append(" WHERE OrderImportFormatId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' This SELECT runs even when the UPDATE matched nothing. Because it is a SELECT, it adds
        ' nothing to the affected-row count that ExecuteNonQuery returns, so that count still
        ' reflects only the UPDATE.
        strSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[OrderImportFormat] WHERE OrderImportFormatId=@WhereId")
        Dim result As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(strSql.ToString)
        ' The row is located by OldId, not by the ID column in the data row, so the UPDATE targets
        ' the row as it was loaded or last saved. OldId must therefore be kept in step with the
        ' stored row.
        myDb.AddInParameter(result, "WhereId", System.Data.DbType.Int32, OldId)
        Return result
    End Function

    ''' <summary>Adds the parameters for the Insert or Update DBCommand.</summary>
    ''' <param name="myDb">Reference to the database object.</param>
    ''' <param name="myDbCommand">The DbCommand being added to.</param>
    ''' <param name="bIsInsert">True if inserting else False for Updating.</param>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, System.Data.DbType.String, OrderImportFormatCode)
        myDb.AddInParameter(myDbCommand, "DeletedDate", System.Data.DbType.DateTime, DeletedDate)

        ' The cast assumes the command is a SqlClient.SqlCommand. A command from any other
        ' provider throws InvalidCastException here.
        Dim cmdParam As SqlClient.SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' On insert the parameter only receives the new timestamp. On update it both supplies the
        ' old timestamp for the WHERE match and receives the new one, so the same name serves both
        ' directions.
        If bIsInsert Then
            cmdParam.Direction = ParameterDirection.Output
        Else
            cmdParam.Direction = ParameterDirection.InputOutput
            cmdParam.Value = ConcurTimeStamp
        End If


        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>Validates the record data.</summary>
    ''' <returns>Returns a generic list of results for each faile validation.</returns>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim result As New List(Of IValidateRecordResult)
        'Test that required fields are present
        If String.IsNullOrEmpty(OrderImportFormatCode) Then
            result.Add(New Torvovia.Core.ValidateRecordResult(DISPLAY_FIELDNAME, "Code must be specified."))
        End If
        'A check for an Order Import Format with the same Code
        'is done in ValidateRecordUsingDatabase
        Return result
    End Function

    ''' <summary>Validates record using the database.</summary>
    ''' <param name="errors">List of errors to populate.</param>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        ' The new FilterArguments carries the default deleted-date parameter, so whatever that
        ' parameter restricts also limits which existing codes count as duplicates.
        Dim f As New FilterArguments
        With f
            .ClearFilterParameters()
            .OrderImportFormatCode() = OrderImportFormatCode
            ' The "<>" excludes the record being saved, so re-saving an unchanged code is not
            ' flagged. A new record has ID 0, so its code is checked against every row the filter
            ' allows.
            .Id("<>") = Me.ID
        End With
        If Me.RecordCount(f) > 0 Then
            errors.Add(New Torvovia.Core.ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If
        If Me.IsTimeStampCurrent = False Then
            errors.Add(New Torvovia.Core.ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>Compares the timestamp of the current record against the corresponding record in the database.</summary>
    ''' <returns>Returns True if the timestamp is the same otherwise returns False.</returns>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp" = "" Then Return True
        Dim f As New FilterArguments
        With f
            .ClearFilterParameters()
            ' The stored row is looked up by OldId together with the timestamp held in memory. A
            ' new record has OldId 0.
            .Id() = OldId
            .ConcurTimeStamp() = ConcurTimeStamp
        End With
        Return MyBase.IsTimeStampCurrent(f)
    End Function

    ''' <summary>Determines whether a record can be deleted.</summary>
    ''' <param name="value">Id of Object to be deleted.</param>
    ''' <param name="broadCastEvents">A boolean which determines whether to broadcast an event.</param>
    ''' <param name="ignoreWarnings">Ignore warnings if warning condition exists.</param>
    ''' <returns>Returns a IMethodResult object.</returns>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Value must not be Nothing, because Equals is called on it. Only a boxed Int32 zero is
        ' caught, since a zero of another numeric type or a string "0" is not equal to an Int32 0.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Error, "Unable to delete " & ClassNameAsWords & " & record where OrderImportFormatId has not been specified.")
        End If
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web,
                 ISystemArguments.ClientTypeIndex.Client
                Dim methodResult1 As New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, methodResult1.ErrorMessage) Then
                    If broadCastEvents = True Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    methodResult1.Result = IMethodResult.MethodResultStatus.Success
                Else
                    methodResult1.Result = IMethodResult.MethodResultStatus.DatabaseError
                End If
                Return methodResult1
            Case Else
                Dim result As IMethodResult
                Try
                    result = Me.OpenRecord(value)
                    ' A record whose DeletedDate is earlier than the server's date counts as
                    ' already deleted. Unless EnforceDelete is set, it returns Success without
                    ' running the delete command, audit or broadcast.
                    If result.Result = IMethodResult.MethodResultStatus.Success AndAlso (Me.DeletedDate < mSysArgs.GetServerDate(Me.mDbTransaction)) And Me.EnforceDelete = False Then
                        'If we can't enforce the delete and we're trying to 
                        'delete an already deleted record then don't do anything!
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result
                    ' This always passes True for ignoreWarnings, so warnings never block a local
                    ' delete at this step. The caller's ignoreWarnings reaches only DeleteChildren
                    ' and the remote provider.
                    result = DeleteRecordOK(value, True)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result

                    result = Me.DeleteChildren(CType(value, Int32), broadCastEvents, ignoreWarnings)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result

                    Dim f As New FilterArguments
                    With f
                        .ClearFilterParameters()
                        .Id() = CType(value, Int32)
                    End With
                    Using myCmd As System.Data.Common.DbCommand = CreateDeleteDbCommand(f)
                        Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myCmd)
                    End Using
                    'SoftDeleted
                    Me.RecordIsDeleted = True
                    DeleteRecordAudit()
                    If broadCastEvents = True Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                Catch ex As Exception
                    If TypeOf (ex) Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
                        'This is the code for FK constraint violation
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        'It is not a Constraint Error 
                        Return New MethodResult("Error Deleting '" & ClassNameToText & "' Record: " & ex.Message, ex)
                    End If
                End Try
        End Select
    End Function

    ''' <summary>Overridable function that allows additional validation or tasks before deleting an Order Import Format record.</summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim methodResult1 As New MethodResult(IMethodResult.MethodResultStatus.Error)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web,
                 ISystemArguments.ClientTypeIndex.Client
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, methodResult1.ErrorMessage, methodResult1.WarningMessage, ignoreWarnings) Then
                    methodResult1.Result = IMethodResult.MethodResultStatus.Success
                Else
                    methodResult1.Result = IMethodResult.MethodResultStatus.Error
                End If
                Return methodResult1
            Case Else
                Dim ClassName As String = Me.ClassNameAsWords
                If Len(methodResult1.ErrorMessage) > 0 Then Return methodResult1 'Can't Delete this record
                If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                If Len(methodResult1.WarningMessage) > 0 Then Return methodResult1 'show warning
                methodResult1.Result = IMethodResult.MethodResultStatus.Success
                Return methodResult1
        End Select
    End Function

    ''' <summary>Deletes a record by first obtaining it's id field then call DeleteRecord(id).</summary>
    ''' <param name="ids">Id(s) of table to be deleted.</param>
    ''' <param name="broadCastEvents">Determines whether to broadcast delete events.</param>
    ''' <param name="ignoreWarnings">Flag to show that warnings should be ignored when determining whether the delete can take place.</param>
    ''' <param name="allowEnforcedDelete">Flag to show whether EnforcedDelete can be performed.  When true the user is asking the system to delete all child records which are softdeletable.</param>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' A fresh instance is passed, so this object's own row is not changed by the deletes.
        Return DeleteRecordsByIds(New OrderImportFormat(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>Deletes all records.</summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' No filter is set beyond the default the constructor adds, and warnings are not ignored.
        Dim f As New FilterArguments()
        Return DeleteRecordsByFilterArguments(f, False, False)
    End Function

    ''' <summary>Prepares the process by first confirming that the record's child data can be deleted before deleting the actual record.</summary>
    ''' <param name="value">Id of record whose associated child records are to be deleted.</param>
    ''' <param name="broadCastEvents">Flag to show whether to broadcast the deleted child records.</param>
    ''' <param name="ignoreWarnings">Flag to show whether any warnings encountered on delete can be ingored.</param>
    ''' <returns>A <see cref="IMethodResult"></see> indicating the success of the method.</returns>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Order Import Format", ex)
        End Try
    End Function

    ''' <summary>Gets the delete filter arguments.</summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim result As New FilterArguments
        If Me.EnforceDelete = True Then
            result.ClearFilterParameters()
        End If
        Return result
    End Function

    ''' <summary>ReActivates a soft deleted record.</summary>
    ''' <param name="value">This value specifies the id of the record to be reactivated.</param>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If "DeletedDate" = "" Then Exit Sub
        ' A separate instance is used, so this object's own row and state are left untouched. It
        ' shares the same transaction.
        Dim myParent As New OrderImportFormat(Me.mSysArgs, Me.mDbTransaction)
        Dim methodResult1 As IMethodResult = myParent.OpenRecord(value)
        ' Failures here are thrown as ApplicationException instead of being returned as a
        ' MethodResult.
        If methodResult1.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(methodResult1.ErrorMessage)
        ' This must be read before the next line overwrites DeletedDate. It is one minute before
        ' the parent's deleted date; for example, a deletion at 14:05 gives 14:04, which is passed
        ' on to ReActivateChildRecords.
        Dim originalDeletedDate As Date = myParent.DeletedDate.AddMinutes(-1)
        myParent.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
        methodResult1 = myParent.SaveRecord()
        If methodResult1.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(methodResult1.ErrorMessage)
        ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    ''' <summary>ReactivateChildRecords reactivates the child records first by id then by deleted date.</summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
    End Sub

    ''' <summary>Lists all Order Import Format records as a IQueryable.</summary>
    ''' <returns>Returns the results of the query in an IQueryable collection.</returns>
    Public Function OrderImportFormats() As IQueryable(Of OrderImportFormat)
        Return Me.OrderImportFormats(New FilterArguments)
    End Function

    ''' <summary>Lists all records matching the filter arguments as a IQueryable.</summary>
    ''' <param name="filterArgs">Arguments used to filter results.</param>
    ''' <returns>Returns the results of the query in an IQueryable collection.</returns>
    Private Function OrderImportFormats(ByVal filterArgs As IFilterArguments) As IQueryable(Of OrderImportFormat)
        Dim result As New List(Of OrderImportFormat)
        Dim datRecord As OrderImportFormat
        Dim datTable As DataTable
        Dim strSQL As String = "SELECT  OrderImportFormatId, OrderImportFormatCode, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[OrderImportFormat]"
        Dim strOrderBy As String = String.Empty
        ' With no ORDER BY, SQL Server does not guarantee the row order.
        Using myCmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, strSQL, strOrderBy)
            datTable = Torvovia.Core.Data.ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, myCmd)
        End Using
        For Each datRow As DataRow In datTable.Rows
            datRecord = New OrderImportFormat(Me.mSysArgs, Me.mDbTransaction)
            datRecord.OpenRecordByDataRow(datRow)
            result.Add(datRecord)
        Next
        ' The list is already loaded, so any query operators applied to the result run in memory,
        ' not in SQL.
        Return result.ToArray.AsQueryable
    End Function

    ''' <summary>Lists the selected record(s) from the database in a DataTable</summary>
    Public Overrides Function ListAsDataTable() As DataTable
        Return Me.ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>Lists the selected record(s) from the database in a DataTable</summary>
    ''' <param name="filterArgs">Current filter arguments.</param>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sqlstr As String
        Dim strOrderBy As String
        Dim strGroupBy As String
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web,
                 ISystemArguments.ClientTypeIndex.Client
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                ' VB treats a Nothing string as equal to "", so Nothing is accepted here too. Any
                ' other argument throws.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sqlstr = LIST_SQL
                        strOrderBy = LIST_SQL_ORDER_BY
                        strGroupBy = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select
                Dim strWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
                Using myCmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlstr, strWhere, strOrderBy, strGroupBy)
                    Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCmd)
                End Using
        End Select
    End Function

    ''' <summary>Fetches the data in a datatable. Intended to be used to populate a combo control.</summary>
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>Fetches the data in a datatable. Intended to be used to populate a combo control.</summary>
    ''' <param name="filterArgs">Current filter arguments.</param>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
        Dim strOrderBy As String
        Dim strGroupBy As String
        Dim strSql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                'Return a standard select statement used for populating ComboBoxes
                strGroupBy = ""
                strOrderBy = ""
                strSql =
                    "SELECT " &
                    " [dbo].[OrderImportFormat].OrderImportFormatId As [ID]," &
                    " [dbo].[OrderImportFormat].OrderImportFormatCode AS [Code]" &
                    " FROM [dbo].[OrderImportFormat]"
                strOrderBy = " ORDER BY [dbo].[OrderImportFormat].OrderImportFormatCode ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim strWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, strSql, strWhere, strOrderBy, strGroupBy)
    End Function

    ''' <summary>Overridable function which determines whether the fetchlist returned a unique item. This is used when adding a new item but instead the database has a deleted record with the same column value identifier (like a product id).</summary>
    ''' <param name="datTable">The datatable containing the records from which to filter from.</param>
    ''' <param name="row">The data row containing the new record to check if it is unique.</param>
    ''' <returns>True if the record is unique otherwise False.</returns>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        'Specify the column names for which if the values in the datatable are the same then the rows may not be saved.
        Dim myFields() As String = New String() {DISPLAY_FIELDNAME}
        ' Duplicates are judged on the code column alone, after it is mapped to the column names
        ' used in the table.
        myFields = GetMappedFieldNames(myFields)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, myFields)
    End Function

    ''' <summary>Fetches a list of records matching the specified filter arguments.</summary>
    ''' <param name="filterArgs">The current filter arguments.</param>
    ''' <returns>Lookedup values based on the filter arguments and the ruletype. Uses a object because it can be called from WCF and then it can change 
    ''' to IQueryable(Of  Order Import Format).</returns>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return Me.FetchList(filterArgs, orderBySql)
    End Function

    ''' <summary>Fetches a list of records matching the specified filter arguments.</summary>
    ''' <param name="filterArgs">The current filter arguments.</param>
    ''' <param name="orderBySql">An SQL statement specifying the order (sort) to be applied to the data.</param>
    ''' <returns>Lookedup values based on the filter arguments and the ruletype. Uses a object because it can be called from WCF and then it can change 
    ''' to IQueryable(Of  Order Import Format).</returns>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        ' A Nothing filter is replaced with a new one, which brings in the default deleted-date
        ' parameter.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments
        'Add a listing of fields to return (in the form of "field As [Display Name]," 
        Dim strSql As String
        Dim strGroupBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                'Return A standard group of fields prefixed with the display name as a qualifier.
                strSql = "SELECT " &
                         "[dbo].[OrderImportFormat].OrderImportFormatId AS [ID], " &
                         "[dbo].[OrderImportFormat].OrderImportFormatCode AS [Code], " &
                         "[dbo].[OrderImportFormat].DeletedDate AS [Deleted Date], " &
                         "[dbo].[OrderImportFormat].ConcurTimeStamp AS [Concur Time Stamp]" &
                         " FROM [dbo].[OrderImportFormat] "
                strGroupBy = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim strWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return Me.FetchList(filterArgs, strSql, strWhere, orderBySql, strGroupBy)
    End Function

    ''' <summary>Fetches a dataset of related data.</summary>
    ''' <param name="fetchName">A string value which specifies how much data to return.</param>
    ''' <param name="filterArgs">Parameters used to uniquely identify the data to fetch.</param>
    ''' <returns>A dataset containing the filtered data.</returns>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As System.Data.DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web,
                 ISystemArguments.ClientTypeIndex.Client
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                ' No fetch name is handled locally, so every local call throws.
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select
    End Function

    ''' <summary>Performs table dependent operations on the server specified.</summary>
    ''' <param name="methodName">Name of method.</param>
    ''' <param name="szData">Data as a string.</param>
    ''' <param name="errmsg">This string will contain any error message returned.</param>
    ''' <returns>Returns True or False indicating success or failure.</returns>
    '''<remarks>The method should be overriden if additional methods are provided for.
    '''<example>This method should be provided an overriding method which calls it's base method 
    '''after checking for any specific methods in the derived class. Any method name which is unique to 
    '''the derived class can then be handled by this overriding method. 
    'If any other name is specified then the base class called using the MyBase.PerformGenericOperation(method, szData,ref errmsg)
    'to execute a method in the base class.
    '''</example></remarks>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web,
                 ISystemArguments.ClientTypeIndex.Client
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                ' No method name is handled locally, so every local call returns False with errmsg
                ' set.
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Overloads the basic perform command.
    ''' </summary>
    ''' <param name="fetchName">Name of the operation.</param>
    ''' <param name="dsData">Data as a dataset.</param>
    ''' <param name="errMsg">This string will contain any error message returned.</param>
    ''' <returns>Returns True or False indicating success or failure.</returns>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web,
                 ISystemArguments.ClientTypeIndex.Client
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

#Region "List property as a collection of class objects"

    ''' <summary>Lists all records as a ObjectCollection.</summary>
    Public Function ListAsOrderImportFormats() As List(Of OrderImportFormat)
        ' This passes Nothing rather than a new FilterArguments, so the default deleted-date
        ' parameter added by the FilterArguments constructor is not supplied here, unlike
        ' OrderImportFormats().
        Return Me.ListAsOrderImportFormats(Nothing)
    End Function

    ''' <summary>Lists records matching the filter arguments as a ObjectCollection.</summary>
    ''' <param name="filterArgs">Arguments used to filter results.</param>
    Private Function ListAsOrderImportFormats(ByVal filterArgs As IFilterArguments) As List(Of OrderImportFormat)
        Dim result As New List(Of OrderImportFormat)
        Dim datRecord As OrderImportFormat
        Dim datTable As DataTable
        Dim strSQL As String = "SELECT  OrderImportFormatId, OrderImportFormatCode, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[OrderImportFormat]"
        Dim strOrderBy As String = String.Empty
        Using myCmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, strSQL, strOrderBy)
            datTable = Torvovia.Core.Data.ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, myCmd)
        End Using
        For Each datRow As DataRow In datTable.Rows
            datRecord = New OrderImportFormat(Me.mSysArgs, Me.mDbTransaction)
            datRecord.OpenRecordByDataRow(datRow)
            result.Add(datRecord)
        Next
        Return result
    End Function

#End Region

#Region "Filtering By Deleted Date"

    ''' <summary>Lists records filtered by Deleted Date as IQueryable of Order Import Format.</summary>
    Public Function OrderImportFormatsByDeletedDate(value As Date) As IQueryable(Of OrderImportFormat)
        Dim f As New FilterArguments
        ' This sets a ">=" filter on the same column the constructor's default deleted-date
        ' parameter uses.
        f.DeletedDate(">=") = value
        Return Me.OrderImportFormats(f)
    End Function

    ''' <summary>Lists records filtered by Deleted Date as a DataTable.</summary>
    Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
        Dim f As New FilterArguments
        f.DeletedDate(">=") = value
        Return Me.ListAsDataTable(f)
    End Function

    ''' <summary>Lists records filtered by Deleted Date as List of OrderImportFormat objects.</summary>
    Public Function ListAsOrderImportFormatsByDeletedDate(value As Date) As List(Of OrderImportFormat)
        Dim f As New FilterArguments
        f.DeletedDate(">=") = value
        Return Me.ListAsOrderImportFormats(f)
    End Function

    ''' <summary>Fetches a list of records filtered by Deleted Date.</summary>
    Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
        Dim f As New FilterArguments
        f.DeletedDate(">=") = value
        Return Me.FetchListForComboControl(f)
    End Function

    ''' <summary>Returns the number of records.</summary>
    Public Function RecordCountByDeletedDate(value As Date) As Int32
        Dim f As New FilterArguments
        f.DeletedDate(">=") = value
        Return Me.RecordCount(f)
    End Function

#End Region

#End Region

#Region " Constructors "

    Public Sub New()
    End Sub
    ''' <summary>Creates the class and loads the system parameter value.</summary>
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)
        MyBase.New(sysArgs)
    End Sub
    ''' <summary>Creates the class and sets the transaction.</summary>
    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub
    ''' <summary>Creates the class and loads the system parameter value and sets the transaction.</summary>
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' New allows common constructor code for all Order Import Format constructors.
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        'Place any code which is common to all constructors here.
        Me.ClassNameAsWords = ClassNameToText
        ' Turns on deleted-date handling for this class, matching the default filter parameter in
        ' FilterArguments.
        Me.UsesDeletedDate = True
    End Sub

    ''' <summary>
    ''' GetOpenRecordSelect makes the open record common.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

#End Region

#Region " Support Data Type Properties and Methods "

    ''' <summary>Encapsulates the datarow so that it can be converted to a Serialised object for WCF.</summary>
    ''' <remarks>This property is only used for Communication to a WCF interface.</remarks>
    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            ' Assigning to the property's own name sets its return value.
            RecordData = Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            ' The row is filled before OldId is taken from it, so a later update targets the id
            ' that was sent. An id of 0 marks the record as new.
            If mDataRow Is Nothing Then NewData()
            Data.RecordDataToDataRow(value, mDataRow)
            OldId = Me.ID
            mbIsNew = (CInt(mDataRow("OrderImportFormatId")) = 0)
            ' RecordIsDeleted follows the same rule as the DeletedDate setter: any date other than
            ' EmptyDateValue means deleted.
            Me.RecordIsDeleted = (Me.DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)
        End Set
    End Property

    ''' <summary>Initializes the data table.</summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            Dim col As DataColumn
            col = New DataColumn("OrderImportFormatId", GetType(Int32))
            ' The default of 0 lets a new row read as unsaved through ID and through the
            ' RecordData setter.
            col.DefaultValue = 0
            .Columns.Add(col)
            col = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)
            col = New DataColumn("DeletedDate", GetType(DateTime))
            col.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(col)
            col = New DataColumn("CreatedDateTime", GetType(DateTime))
            .Columns.Add(col)
            col = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            col.DefaultValue = Nothing
            .Columns.Add(col)
        End With
    End Sub

#End Region

#Region " Data Relationship Classes "

    Public Class FilterArguments
        Inherits BaseFilterArguments

#Region " Filter Columns "

        Public Property Id(Optional ByVal arithOperator As String = "=") As Int32
            Get
                ' Returns 0 when no id filter has been set.
                Return MyBase.GetFilterValue(Of Int32)(TABLE_NAME, "OrderImportFormatId", 0)
            End Get
            Set(ByVal Value As Int32)
                MyBase.SetFilter(TABLE_NAME, "OrderImportFormatId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>Get/Set the Order Import Format Code Column Filter value for the OrderImportFormatCode in the OrderImportFormats.</summary>
        Public Overloads Property OrderImportFormatCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Returns "" when no code filter has been set.
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal Value As String)
                MyBase.SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, Value, arithOperator)
            End Set
        End Property

        ''' <summary>Get/Set the Deleted Date Column Filter value for the DeletedDate in the OrderImportFormats.</summary>
        Public Overloads Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                ' Returns DateTime.MinValue when no deleted-date filter has been set.
                Return MyBase.GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", System.DateTime.MinValue)
            End Get
            Set(ByVal Value As DateTime)
                MyBase.SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            MyBase.SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        ''' <summary>Get/Set the Created Date and Time Column Filter value for the CreatedDateTime in the OrderImportFormats.</summary>
        Public Overloads Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return MyBase.GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", System.DateTime.MinValue)
            End Get
            Set(ByVal Value As DateTime)
                MyBase.SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            MyBase.SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        ''' <summary>Get/Set the concurrency timestamp column filter value for the ConcurTimeStamp in the OrderImportFormats.</summary>
        Public Overloads Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return MyBase.GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal Value As Byte())
                MyBase.SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, Value, arithOperator)
            End Set
        End Property

#End Region

        ''' <summary>Constructs an instance of the filter arguments.</summary>
        Public Sub New()
            ' Every FilterArguments made by this class starts with the default deleted-date
            ' parameter. Opening, existence checks, the duplicate-code count, listing and
            ' DeleteAllRecords all carry it unless a caller changes it.
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub

    End Class

    ''' <summary>Container for  Order Import Format field names.</summary>
    Public Class FieldNames

        Public Const Id As String = "OrderImportFormatId"
        Public Const OrderImportFormatId As String = "OrderImportFormatId"
        Public Const OrderImportFormatCode As String = "OrderImportFormatCode"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        ''' <summary>
        ''' The same five columns as FieldNames.ToArray and mDataTableInit. Adding a column means
        ''' updating all three, plus the list queries.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  OrderImportFormatId, OrderImportFormatCode, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[OrderImportFormat]"

        Public Shared Function ToArray() As String()
            ' The order must match the columns added in mDataTableInit, because InitDataRow copies
            ' values by this list.
            Return New String() {"OrderImportFormatId", "OrderImportFormatCode", OrderImportFormat.FieldNames.DeletedDate, OrderImportFormat.FieldNames.CreatedDateTime, OrderImportFormat.FieldNames.ConcurTimeStamp}
        End Function

    End Class

    Enum OrderImportFormatIndex
        ''' <summary>
        ''' Undefined takes the implicit value 0.
        ''' </summary>
        Undefined
        Na = -1
        Brarovan = 1
    End Enum

#End Region
End Class
#End Region
