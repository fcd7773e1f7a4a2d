Imports System.Reflection
Imports System.ComponentModel
Imports Torvovia.Core
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data
Imports System.Data.Common
Imports System.Text
Imports Torvovia.Interfaces
Imports System.Runtime.Serialization

''' <summary>
''' Business object for one ProductRelationType row, held in mDataRow. Saves go through the
''' database directly or through the web data provider, depending on ClientType.
''' </summary>
<DataContract> _
Public Class ProductRelationType
    Inherits BaseBusinessClass

    ' Table Constants
    Public Const TABLE_NAME As String = "[dbo].[ProductRelationType]"
    Public Const DISPLAY_FIELDNAME As String = "Description"
    Public Const ClassNameToText As String = "Product Relation Type"
    Public Const SubProduct As Integer = ProductRelationTypeIndex.SubProduct

    ' Skip Check for Uniquensss
    Public SkipDbUniquesness As Boolean

    'This select is used with ListASDataTable() function and controls the order of 
    'columns in dropdowns, lists and grids 
    Private Const LIST_SQL As String = "SELECT ProductRelationTypeId, Description As [Description] FROM [dbo].[ProductRelationType]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY Description"

#Region "Generic Properties"

#Region "FilterArguments"

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Maps a member name used in a filter expression to its column name. Any member not listed
    ''' throws NotSupportedException, so a new filterable property needs a case here.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return "ProductRelationTypeId"
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

#End Region

    ''' <summary>
    ''' Generic User Interface Methods Enabled
    ''' </summary>
    ''' <value>If set to true can use generic UI Controls to update</value>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' The builder starts empty, so no separator is ever added. The result is just Description,
    ''' and ToString returns the same.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sb As New StringBuilder
            If sb.Length > 0 Then
                sb.Append(", ")
            End If
            sb.Append(Description)
            Return sb.ToString
        End Get
    End Property

    ''' <summary>
    ''' The Find Member for the Table
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    ''' <summary>
    ''' The Primary Key Field Name
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "ProductRelationTypeId"
        End Get
    End Property

    ''' <summary>
    ''' The ValueMember name for this table
    ''' </summary>
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "ProductRelationTypeId"
        End Get
    End Property

    ''' <summary>
    ''' The Display Member for the Table
    ''' </summary>
    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    ''' <summary>
    ''' Table Name
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Test for whether a field has been updated
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

#Region "Fields and Properties"

    ''' <summary>
    ''' Primary Key Field for the Table
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            ' An unsaved row reads as Id 0, never as DBNull. OpenRecord, DeleteRecord and
            ' RecordData all use 0 to mean "no record".
            If IsDBNull(mDataRow("ProductRelationTypeId")) Then Return 0
            Return mDataRow("ProductRelationTypeId")
        End Get
        Set(ByVal Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow("ProductRelationTypeId") = DBNull.Value
            Else
                mDataRow("ProductRelationTypeId") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Meta Data Information
    ''' </summary>
    <DisplayName("Description")> _
    <RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)> _
    <System.ComponentModel.DataAnnotations.StringLength(50)> _
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Description is required")> _
    Public Property Description() As String
        Get
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal Value As String)
            ' The value is trimmed before it is stored. "Fruit " and "Fruit" are therefore the
            ' same Description for the uniqueness check and the lookups.
            mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Meta Data Information
    ''' </summary>
    <DisplayName("Deleted Date")> _
    <RadPropertyKey(TABLE_NAME, "DeletedDate")> _
    <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As Date
        Get
            ' CDate needs a date in the column. AddNew and the column default both fill it
            ' with EmptyDateValue.
            Return CDate(mDataRow("DeletedDate"))
        End Get
        Set(ByVal Value As Date)
            ' An unset Date (Nothing) is stored as EmptyDateValue. RecordIsDeleted is kept in
            ' step: it is true for any other value.
            If Value = Nothing Then
                Value = Constants.EmptyDateValue
            End If
            RecordIsDeleted = Value <> Constants.EmptyDateValue
            mDataRow("DeletedDate") = Value
        End Set
    End Property

    ''' <summary>
    ''' Meta Data Information
    ''' </summary>
    <DisplayName("Created Date Time")> _
    <RadPropertyKey(TABLE_NAME, "CreatedDateTime")> _
    <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' CreatedDateTime has no column default. A row that has not been loaded or filled
            ' by AddNew reads as Nothing.
            If IsDBNull(mDataRow("CreatedDateTime")) Then Return Nothing
            Return mDataRow("CreatedDateTime")
        End Get
    End Property

    ''' <summary>
    ''' Meta Data Information
    ''' </summary>
    <DisplayName("Concur Time Stamp")> _
    <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")> _
    <System.ComponentModel.DataAnnotations.UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then Return Nothing
            Return mDataRow("ConcurTimeStamp")
        End Get
        Set(ByVal Value As Byte())
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property

#End Region

#Region "Record Methods"

#Region "AddNew"

    ''' <summary>
    ''' Initialise a New Record
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub AddNew()
        ' mbIsNew must be set, so SaveRecord builds an INSERT. OldId 0 keeps the timestamp
        ' check from matching an existing row.
        mbIsNew = True
        OldId = 0

        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        ' This value is set locally only. The INSERT does not send CreatedDateTime, and only
        ' Id and ConcurTimeStamp are read back. Until the record is reopened, this property
        ' shows the local clock, not the stored value.
        mDataRow("CreatedDateTime") = Date.Now
        mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub

#End Region

#Region "Clone"

    ''' <summary>
    ''' Copy an existing record.
    ''' </summary>
    ''' <remarks>RecordId = 0 which would result in an insert. If the insert is successful then the
    ''' new RecordId will be set.</remarks>
    Public Overrides Sub Clone()
        ' Clone keeps every field value, including Description. The Id is set to 0 so the next
        ' save inserts. The uniqueness check will fail unless Description is changed first.
        mbIsNew = True
        OldId = 0
        mDataRow("ProductRelationTypeId") = 0
    End Sub

#End Region

#Region "RecordExists"

    ''' <summary>
    ''' Tests if Identity record exists (Overloaded)
    ''' </summary>
    ''' <returns>Boolean value indicating whether record exists</returns>
    ''' <remarks></remarks>
    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Tests if Identity record exists (Overloaded)
    ''' </summary>
    ''' <returns>Boolean value indicating whether record exists</returns>
    ''' <remarks></remarks>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' DBNull means no record. CInt turns Nothing into 0, and a non-numeric value throws.
        If IsDBNull(value) Then Return False
        Dim filterArgs As New BusinessObjects.ProductRelationType.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        Return RecordExists(filterArgs)
    End Function

#End Region

#Region "InitDataRow"

    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' A new, separate instance supplies an empty row carrying this class's column
        ' defaults. These are the values the target row is reset to.
        Dim emptyRow As DataRow = New BusinessObjects.ProductRelationType(mSysArgs, mDbTransaction).mDataTable.NewRow
        InitDataRow(dataRow, emptyRow, BusinessObjects.ProductRelationType.FieldNames.ToArray)
    End Sub

#End Region

#Region "GetIdByCode"

    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

#End Region

#Region "FieldNames"

    Public Overrides Function GetFieldNames() As String()
        Return BusinessObjects.ProductRelationType.FieldNames.ToArray
    End Function

#End Region

#Region "OpenRecord / OpenRecordByFilterArguments"

    ''' <summary>
    ''' Open a Business Object  Record by Id 
    ''' </summary>
    ''' <param name="value">The Id of the record to open</param>
    ''' <returns>ErrorMsg &amp; Result in methodResult Object</returns>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' CInt throws for a value it cannot convert. An Id of 0 is refused here with Failed,
        ' before any query runs.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        End If
        Dim filterArgs As New BusinessObjects.ProductRelationType.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
            Return OpenRecordByFilterArguments(filterArgs)
        End With
    End Function

    ''' <summary>
    ''' Open a Business Object Record by Filter Arguments
    ''' </summary>
    ''' <param name="filterArgs">The Filter Arguments</param>
    ''' <returns>ErrorMsg &amp; Result in methodResult Object</returns>
    ''' <remarks></remarks>
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Open a Business Object Record by Description 
    ''' </summary>
    ''' <returns>ErrorMsg &amp; Result in methodResult Object</returns>
    Public Function OpenRecordByDescription(ByVal description As String) As IMethodResult
        Dim filterArgs As New BusinessObjects.ProductRelationType.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Description("=") = description
            Return OpenRecordByFilterArguments(filterArgs)
        End With
    End Function

#End Region

#Region "RecordExistsForXXXXCode"

    ''' <summary>
    ''' Tests if a Record Exists based on the Unique Code. This ensures that we are not duplicating data.
    ''' </summary>
    ''' <param name="description"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function RecordExistsForDescription(ByVal description As String) As Boolean
        Dim filterArgs As New BusinessObjects.ProductRelationType.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Description("=") = description
            Return RecordExists(filterArgs)
        End With
    End Function

#End Region

#Region "SaveRecord and related methods"

    ''' <summary>
    ''' Save the Record back to the database
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Save the Record back to the database
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

        ' The action is decided before saving because mbIsNew is cleared after a successful
        ' insert. Without this, the broadcast and audit would report Update for a new row.
        Dim myResult As New MethodResult
        Dim action As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            action = IObjectEvents.zalbeRexAction.Insert
        Else
            action = IObjectEvents.zalbeRexAction.Update
        End If

        ' Web and WebX clients hand the whole save to the data provider. The validation,
        ' change check and SQL below run only for other client types. Events are broadcast
        ' only when the provider reports success.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebX
                Dim result As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, result.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(action, Me.ID)
                    End If
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.Error
                End If
                Return result
        End Select

        Dim resultListOfErrors As List(Of IValidateRecordResult)
        Dim rslt As Boolean

        ReOpenRequired = False

        ' Both validations run before the error count is checked, so the caller gets the
        ' required-field, uniqueness and concurrency messages together.
        resultListOfErrors = ValidateRecord()

        ValidateRecordUsingDatabase(resultListOfErrors)

        ' Check for Errors.
        '==================
        If resultListOfErrors.Count > 0 Then
            Return New MethodResult(resultListOfErrors)
        End If

        ' Check for any changes
        If Not HasChanges Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End If

        Try
            Dim sqlInsertCommand As DbCommand
            sqlInsertCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
            ' Zero rows affected means no row matched the update's Id and ConcurTimeStamp.
            ' Another user changed the row, or it is gone. This returns Deleted with
            ' ReOpenRequired set instead of treating the save as done.
            rslt = (ExecuteNonQuery(mSysArgs, mDbTransaction, sqlInsertCommand) = 0)
            If rslt Then
                ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.Deleted)
            End If
            ' The new key comes only from the ReturnId output parameter. Before this line the
            ' row still holds the default Id of 0.
            If mbIsNew Then mDataRow("ProductRelationTypeId") = CInt(mDb.GetParameterValue(sqlInsertCommand, "ReturnId"))
            If "ConcurTimeStamp".Length > 0 Then
                ' This stores the database's new timestamp so the next update's WHERE clause
                ' matches this save rather than the one before it.
                mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(sqlInsertCommand, "ConcurTimeStamp")
            End If

            SaveRecordAudit(action)
            ' AcceptChanges runs only after the command and the audit have succeeded. An
            ' exception before this point leaves the row's pending changes in place.
            mDataRow.AcceptChanges()

            If broadCastEvents Then
                Broadcast(action, Me.ID)
            End If
            ' Copying the saved ID to OldId and clearing mbIsNew means the next save is an
            ' UPDATE keyed on this row. OldId also feeds the timestamp check.
            OldId = ID
            mbIsNew = False
            myResult.Result = IMethodResult.MethodResultStatus.Successful
        Catch ex As Exception
            myResult = New MethodResult("Error Saving Product Relation Type", ex)
        End Try
        Return myResult
    End Function

    ''' <summary>
    ''' Saves the data received from a PopCheckedListBox back into a Database table.
    ''' Functionally this method adds checked items into a relationship table and
    ''' deletes unchecked items from the relationship table based on the passed in
    ''' parent object.
    ''' </summary>
    ''' <param name="datObject">The calling data object</param>
    ''' <param name="parentObjectTypeName">The name (in lowercase) of the parent 
    ''' object.  This is used to identify the Relationship BO which should then get
    ''' maintained for the checked list data.  For example: If the parentObjectName is
    ''' 'Security' the System will maintain the SecurityRelationship table with 
    ''' the data being passed in using the parentId and idSecurityXXXX fields to identify
    ''' the record from the list of available checked data</param>
    ''' <param name="parentId">The Id of the parent object used to identify a specific row in
    ''' the relationship table we are going to maintain.  If the row is not found, the object
    ''' adds the new row to the table.  If the object is not found the object deletes the 
    ''' existing row.
    ''' 
    ''' If a new parent object needs to be saved and a checked list has values then the parent
    ''' object can be saved first and its Id can be passed into this method as the parentId
    ''' </param>
    ''' <param name="checkedValues">
    ''' An array of the Ids of available checked values.  The method infers the name of the Id field
    ''' within this object to maintain.  For example Security Object will have a Security Permision
    ''' checked list in which case the idSecurityPermission field will be used within the 
    ''' SecurityRelationship Table to then update the records (Add/Delete) based on the presence of the
    ''' permission Id in this array and whether or not a record already exists in the table.
    ''' </param>
    ''' <param name="unCheckedValues">
    ''' An array of the Ids of available unchecked values.  Again the method infers the name of the 
    ''' Id field within this object to maintain.  See checkeValues for how the name is infered.
    ''' </param>
    ''' <param name="optionalArgument"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, _
                                                            ByVal parentId As Object, _
                                                            ByVal checkedValues() As Object, _
                                                            ByVal unCheckedValues() As Object, _
                                                            ByVal optionalArgument As Object _
                                                             ) As Torvovia.Interfaces.IMethodResult

        ' Web and WebX clients pass the checked and unchecked lists to the data provider. The
        ' loops below run only for other client types.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebX
                Dim result As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, _
                                                                checkedValues, _
                                                                unCheckedValues, _
                                                                optionalArgument, result.ErrorMessage) = True Then
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.Error
                End If
                Return result
        End Select

        ' Use Of Optional Argument
        ' ------------------------
        ' the optional argument presence is determined by the Nothing Keyword.
        ' value + type can be assigned to this argument as long as the value is NOT nothing
        Dim myResult As MethodResult
        ' This is an implicit conversion. A parentId of Nothing becomes 0, and a value that
        ' cannot convert to Integer throws.
        Dim opt As Integer = parentId
        Dim filterArguments As New ProductRelationType.FilterArguments

        ' Add New Entries
        ' ---------------

        With filterArguments
            For x As Integer = 0 To checkedValues.Length - 1
                Dim value As Integer = checkedValues(x)
                .ClearFilterParameters()
                If Not RecordExists(filterArguments) Then
                    ' We need to add
                    ' --------------
                    AddNew()
                    ' Saving stops at the first failure and returns that result. Entries saved
                    ' before it stay saved.
                    myResult = SaveRecord(False)
                    If myResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return myResult
                    End If
                End If
            Next

            ' Deleted unchecked Values
            ' ------------------------
            For x As Integer = 0 To unCheckedValues.Length - 1
                Dim value As Integer = unCheckedValues(x)
                .ClearFilterParameters()
                .Id("=") = value
                If RecordExists(filterArguments) Then
                    ' We need to DELETE
                    ' --------------
                    EnforceDelete = True
                    ' EnforceDelete stays True on this object after the loop, so later deletes
                    ' through the same instance skip the already-deleted shortcut in
                    ' DeleteRecord.
                    myResult = DeleteRecordsByFilterArguments(filterArguments, False, True)
                    If myResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return myResult
                    End If
                End If
            Next
        End With

        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    End Function

    ''' <summary>
    ''' Test for whether any fields have been updated
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges()
        End Get
    End Property

    ''' <summary>
    ''' The SQL text is chosen from mbIsNew, but the parameter directions come from bIsInsert.
    ''' SaveRecord passes mbIsNew for bIsInsert, so the two stay in agreement. Any other caller
    ''' must keep them equal.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim sqlCommand As DbCommand
        If mbIsNew Then
            sqlCommand = CreateInsertDbCommand(myDb)
        Else
            sqlCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, sqlCommand, bIsInsert)
        Return sqlCommand
    End Function

    ''' <summary>
    ''' Create the Insert Command Object
    ''' </summary>
    ''' <param name="myDb"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        Dim sbInsertSQL As New StringBuilder
        With sbInsertSQL
            .Append("INSERT INTO [dbo].[ProductRelationType](")
            .Append(DISPLAY_FIELDNAME)
            .Append(", DeletedDate")
            .Append(") VALUES(")
            .Append(" @" & DISPLAY_FIELDNAME)
            .Append(", @DeletedDate")
            ' SCOPE_IDENTITY returns the identity made by this INSERT in this scope, so
            ' identities created by triggers on other tables are not picked up. The same batch
            ' also reads the ConcurTimeStamp the database gave the new row.
            .Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ProductRelationType] WHERE ProductRelationTypeId= SCOPE_IDENTITY()")
        End With
        Return myDb.GetSqlStringCommand(sbInsertSQL.ToString())
    End Function

    ''' <summary>
    ''' Create the Update Command Object
    ''' </summary>
    ''' <param name="myDb"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim sbUpdateSQL As New StringBuilder
        With sbUpdateSQL
            .Append("UPDATE [dbo].[ProductRelationType] SET ")
            .Append(SaveRecordUpdateSQLGet())
            .Append(" WHERE ProductRelationTypeId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
            ' The trailing SELECT writes the row's current ConcurTimeStamp into the
            ' InputOutput parameter, so the object can carry it into the next update.
            .Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ProductRelationType] WHERE ProductRelationTypeId=@WhereId")
        End With
        Dim sqlUpdateCommand As DbCommand = myDb.GetSqlStringCommand(sbUpdateSQL.ToString())
        ' The row is matched on OldId, the key the record was loaded or last saved with, not
        ' on the current ID. RecordData and a successful save keep OldId in step.
        myDb.AddInParameter(sqlUpdateCommand, "WhereId", DbType.Int32, OldId)
        Return sqlUpdateCommand
    End Function

    ''' <summary>
    ''' Creates the Database Command Paramaters
    ''' </summary>
    ''' <param name="myDb"></param>
    ''' <param name="myDbCommand"></param>
    ''' <param name="bIsInsert">Boolean Value indicating whether Action is an Insert</param>
    ''' <remarks></remarks>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, Description)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        ' The cast throws InvalidCastException unless the Database object produces a
        ' SqlClient.SqlCommand. This parameter is named "@ConcurTimeStamp", so it must match
        ' the name used in the SQL text.
        Dim ConcurTimeStampParameter As SqlClient.SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' On insert, the timestamp is only read back. On update, it carries the value loaded
        ' with the record into the WHERE clause, and the SELECT then replaces it.
        If bIsInsert Then
            ConcurTimeStampParameter.Direction = System.Data.ParameterDirection.Output
        Else
            ConcurTimeStampParameter.Direction = System.Data.ParameterDirection.InputOutput
            ConcurTimeStampParameter.Value = ConcurTimeStamp
        End If
        ' ReturnId is filled by both INSERT and UPDATE batches. After an update it holds
        ' @WhereId.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

#Region "ValidateRecord()"

    ''' <summary>
    ''' Validates the Current Record. This is the primary validation function for 
    ''' dataobjects. 
    ''' Note: will validate UI value requirements
    '''       will also call the Has Changes() Function
    '''       and the ValidateRecordUsingDatabase(...)
    ''' </summary>
    ''' <returns>A List(Of IValidateRecordResult) containing information about the error(s))</returns>
    ''' <remarks>Overrides Base Validation to add more tests.</remarks>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

        Dim myResults As New List(Of IValidateRecordResult)

        ' Check for Null Required Fields


        If String.IsNullOrEmpty(Description) Then
            ' Validation failed. A non-blank description is required
            myResults.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
        End If


        Return myResults
    End Function

    ''' <summary>
    ''' Validates the Current Record (using database). This function can be overriden in DataObjects
    ''' that require more complex validation and calls to the Database Not CAPABLE of Self Validation
    ''' e.g. Check for uniqueness etc.
    ''' Note: This function is not part of the OOP Interface it is a Vertical
    ''' </summary>
    ''' <param name="errors">A List(Of IValidateRecordResult) Object to add any errors to</param>
    ''' <remarks>Generic Code Generated - Can be customised Manually by overiding</remarks>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

        ' Validate Description is Unique
        '===============================

        Dim filterArgs As New ProductRelationType.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Description("=") = Description
            ' Excluding the record's own ID lets an edit keep its Description. A new record
            ' has ID 0, so every row with the same Description counts as a clash.
            .Id("<>") = ID
            If RecordCount(filterArgs) > 0 Then
                ' Validation Failed - Record already exists
                errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Description already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If
        End With

        ' Check if Timestamp is current
        '==============================
        If Not IsTimeStampCurrent() Then errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))

    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' The timestamp is looked up under OldId. A new record has OldId 0, so this depends on
        ' how the base treats an Id that matches nothing.
        If "ConcurTimeStamp".Length = 0 Then Return True
        Dim filterArguments As New ProductRelationType.FilterArguments
        With filterArguments
            .ClearFilterParameters()
            .Id("=") = OldId
            .ConcurTimeStamp("=") = ConcurTimeStamp
            Return IsTimeStampCurrent(filterArguments)
        End With
    End Function

#End Region

#End Region

#End Region

#Region "Delete Related Methods"

#Region "DeleteRecord Method"

    ''' <summary>
    ''' Delete a record from the database
    ''' </summary>
    ''' <param name="value">Id of the record to be deleted</param>
    ''' <remarks></remarks>
    Public Overrides Function DeleteRecord(ByVal value As Object, _
                                           ByVal broadCastEvents As Boolean, _
                                           ByVal ignoreWarnings As Boolean _
                                           ) As IMethodResult

        ' Equals(0) matches only a boxed Integer zero. A Long 0 or the string "0" passes this
        ' check and reaches OpenRecord.
        If value.Equals(0) Then
            ' Cannot continue unless the (a) record id has been specified.
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, String.Concat("Unable to delete ", ClassNameAsWords, " & record where ProductRelationTypeId has not been specified."))
        End If
        Dim oMsg As IMethodResult = Nothing

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebX
                Dim result As New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, result.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.Error
                End If
                Return result
        End Select

        Try
            ' Open the record to be deleted
            '==============================
            oMsg = OpenRecord(value)
            ' If DeletedDate is earlier than the server's date, the record counts as already
            ' deleted and success is returned without deleting anything. Setting EnforceDelete
            ' skips this shortcut.
            If oMsg.Result = IMethodResult.MethodResultStatus.Successful AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not Me.EnforceDelete Then
                ' add the date test in 
                '----------------------
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
            End If

            ' Now call the virtual method for checking whether or not to delete the RECORD
            If oMsg.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return oMsg
            Else
                oMsg = DeleteRecordOK(value, True)
            End If
            If oMsg.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return oMsg
            End If


            ' Now call the virtual method for cascade deletes and deleting of children
            '-------------------------------------------------------------------------
            oMsg = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If oMsg.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return oMsg
            End If

            ' Now Delete the Parent record
            '-----------------------------
            Dim filterArguments As New BusinessObjects.ProductRelationType.FilterArguments
            With filterArguments
                .ClearFilterParameters()
                .Id("=") = value
                Using sqlDeleteCommand As DbCommand = CreateDeleteDbCommand(filterArguments)
                    ExecuteNonQuery(mSysArgs, mDbTransaction, sqlDeleteCommand)
                End Using
            End With

            ' Set the Record Deleted Boolean Value
            RecordIsDeleted = True

            ' Do the Audit
            '-------------
            DeleteRecordAudit()

            ' Broadcast the Event if specified and return
            If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            If (TypeOf ex Is SqlClient.SqlException) Then
                ' Only SqlExceptions with this Number get the foreign-key wording. Every
                ' other exception falls through to the generic delete message.
                If (CType(ex, SqlClient.SqlException).Number = 547) Then
                    Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                End If
            End If
            Return New MethodResult("Error Deleting 'Product Relation Type' Record: " & ex.Message, ex)
        End Try
    End Function

#End Region

#Region "DeleteRecordOK Method"

    ''' <summary>
    ''' Check if a specified record can be safely deleted. 
    ''' </summary>
    ''' <param name="value">Id of the record to be deleted</param>
    ''' <remarks></remarks>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

        ' The result starts as Failed. Nothing on the local path fills ErrorMessage or
        ' WarningMessage, so it always ends Successful. Only the provider path can return
        ' Failed.
        Dim myResult As New MethodResult(IMethodResult.MethodResultStatus.Failed)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebX
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, myResult.ErrorMessage, myResult.WarningMessage, ignoreWarnings) Then
                    myResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    myResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return myResult
        End Select

        Dim tname As String = ClassNameAsWords
        If Len(myResult.ErrorMessage) > 0 Then
            ' Found an error
            Return myResult

        ElseIf ignoreWarnings Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        ElseIf Len(myResult.WarningMessage) > 0 Then
            Return myResult

        End If

        myResult.Result = IMethodResult.MethodResultStatus.Successful
        Return myResult


    End Function

#End Region

#Region "DeleteRecordsByIds Method"

    ''' <summary>
    ''' Delete records from the table based on a list of Ids
    ''' </summary>
    ''' <param name="ids"></param>
    ''' <remarks></remarks>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, _
                                                ByVal ignoreWarnings As Boolean, _
                                                ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' A fresh instance with the same system arguments is passed to the base delete. This
        ' object's own row is not used for it.
        Return DeleteRecordsByIds(New ProductRelationType(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

#End Region

#Region "DeleteAllRecords Method"

    ''' <summary>
    ''' Delete all the records
    ''' </summary>
    ''' <remarks>Performs a DeleteRecordsByFilterArguments</remarks>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New ProductRelationType.FilterArguments
        ' ClearFilterParameters is not called here. The delete filter keeps the default
        ' DeletedDate parameter added by the FilterArguments constructor.
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

#End Region

#Region "DeleteChildren Method"

    ''' <summary>
    ''' Deletes all child records from the database
    ''' Overloading required by IDataObject Interface
    ''' </summary>
    ''' <param name="value">Id of the record to delete children for</param>
    ''' <returns>a System_Business.MethodResult Indicating Success/Failure</returns>
    ''' <remarks></remarks>
    Protected Overrides Function DeleteChildren(ByVal value As Object, _
                                                ByVal broadCastEvents As Boolean, _
                                                ByVal ignoreWarnings As Boolean) As IMethodResult


        Try

            ' This record has no child records to delete.
            '--------------------------------------------


            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Product Relation Type", ex)

        End Try

    End Function

#End Region

#Region "GetDeleteFilterArguments"

    ''' <summary>
    ''' Get the Filter Arguments for a Delete
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New BusinessObjects.ProductRelationType.FilterArguments
        ' Filters are cleared only under EnforceDelete. Otherwise the constructor's default
        ' DeletedDate parameter stays in place.
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

#End Region

#End Region

#Region "ReActivate related methods"

#Region "ReActivate Record"

    ''' <summary>
    ''' Re-Activate a Soft Deleted Record
    ''' </summary>
    ''' <param name="value">ID of the record to be re-activated</param>
    ''' <remarks></remarks>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)

        ' Exit if No Deleted Date Field Exists
        '=====================================
        If "DeletedDate".Length = 0 Then Return
        'Open a temp record To get the object field values;
        '===================================================
        Dim tempDataObject As New ProductRelationType(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = tempDataObject.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New ApplicationException(result.ErrorMessage)
        End If

        ' Get the original Deleted Date & Set the DeletedRate Field for Saving to NULL value (Undeleted)
        Dim originalDeletedDate As Date = tempDataObject.DeletedDate.AddMinutes(-1)
        tempDataObject.DeletedDate = Constants.EmptyDateValue   ' AKA (NULL)

        ' Reactivation goes through full validation. If an active record now has the same
        ' Description, the uniqueness check fails and an ApplicationException is thrown before
        ' any children are touched.
        result = tempDataObject.SaveRecord()

        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New ApplicationException(result.ErrorMessage)
        End If

        ' Now Call the Child Re-Activation With Possible Override from the DataObject
        '-----------------------------------------------------------------------------
        ReActivateChildRecords(value, originalDeletedDate)

    End Sub

#End Region

#Region "ReActivateChildRecords"

    ''' <summary>
    ''' ReActivate (Undelete) Sub-Child Records that were deleted at the same time as the parent record
    ''' </summary>
    ''' <param name="value">Id of the record to be estore children for</param>
    ''' <param name="originalDeletedDate">DeletedDate for the record</param>
    ''' <remarks></remarks>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
    End Sub

#End Region

#End Region

#Region "DAL (Database Access Layer) Routines"

#Region "Query Methods"

    ''' <summary>
    ''' Gets a Iqueryable list of ProductRelationType
    ''' </summary>
    ''' <returns>Note: In most cases class specific fetches should be used rather this one</returns>
    ''' <remarks></remarks>
    Public Function ProductRelationTypes() As IQueryable(Of ProductRelationType)
        Return ProductRelationTypes(New ProductRelationType.FilterArguments)
    End Function

    ''' <summary>
    ''' Gets a List of Iqueryable of ProductRelationType using Filter Arguments
    ''' </summary>
    ''' <param name="filterArgs">A valid Filter Arguments Object for this class</param>
    ''' <returns>Note: In most cases class specific fetches should be used rather this one</returns>
    ''' <remarks></remarks>
    Private Function ProductRelationTypes(ByVal filterArgs As IFilterArguments) As IQueryable(Of ProductRelationType)
        Dim result As New List(Of ProductRelationType)
        Dim dtRecords As DataTable
        Dim record As ProductRelationType
        ' The ORDER BY is empty, so the result follows whatever order the database returns.
        Dim sqlSelect As String = "SELECT  ProductRelationTypeId, Description, DeletedDate, CreatedDateTime, ConcurTimeStamp" & " FROM [dbo].[ProductRelationType]"
        Dim sqlOrderBy As String = String.Empty
        Using sqlCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlOrderBy)
            ' Fetch the DataTable
            dtRecords = ExecuteDataTable(mSysArgs, mDbTransaction, sqlCommand)
        End Using
        For Each dtRow As DataRow In dtRecords.Rows
            record = New ProductRelationType(mSysArgs, mDbTransaction)
            record.OpenRecordByDataRow(dtRow)
            result.Add(record)
        Next
        ' Records are loaded into memory before AsQueryable. Further LINQ operators run over
        ' these objects, not as SQL.
        Return result.ToArray.AsQueryable
    End Function

#End Region

#Region "List Functions as DataTables"

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim strBaseSQL As String
        Dim strOrderBySql As String
        Dim strGroupBySql As String
        Dim strWhereSQL As String
        Dim dt As DataTable

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebX
                dt = mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
                Return dt
        End Select

        ' Only the default list is supported. In VB a Nothing string equals "", so Nothing
        ' also selects it. Any other value throws.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                strBaseSQL = LIST_SQL
                strOrderBySql = LIST_SQL_ORDER_BY
                strGroupBySql = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        strWhereSQL = CreateWhereFromArrayList(filterArgs)

        Using sqlCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, strBaseSQL, strWhereSQL, strOrderBySql, strGroupBySql)
            Return ExecuteDataTable(mSysArgs, mDbTransaction, sqlCommand)
        End Using

    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' Fetch a FetchListForComboControl Control datatable based on filterargs
    ''' </summary>
    ''' <returns>A datatable for the specified fields ready to bind to a controls: DisplayMember &amp; ValueMember.</returns>
    ''' <remarks></remarks>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim strWhereSQL As String
        Dim strSelectSQL As String
        Dim strOrderBySql As String
        Dim strGroupBy As String

        ' This accepts the same strings as ListAsDataTable. The ORDER BY assigned last sorts
        ' the combo by Description, ascending.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                strGroupBy = ""
                strOrderBySql = ""
                strSelectSQL = "SELECT  [dbo].[ProductRelationType].ProductRelationTypeId As [ID], [dbo].[ProductRelationType].Description AS [Description] FROM [dbo].[ProductRelationType]"
                strOrderBySql = " ORDER BY [dbo].[ProductRelationType].Description ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        strWhereSQL = CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, strSelectSQL, strWhereSQL, strOrderBySql, strGroupBy)
    End Function

    ''' <summary>
    ''' Is this record unique for a fetch list for combo
    ''' </summary>
    ''' <param name="datTable">The DataTable</param>
    ''' <param name="row">The row to test.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim orderByFieldNames() As String = {DISPLAY_FIELDNAME}
        orderByFieldNames = GetMappedFieldNames(orderByFieldNames)
        Return Data.IsRecordUniqueInDataTable(datTable, row, orderByFieldNames)
    End Function

#End Region

#Region "FetchList - NEW WAY"

    ''' <summary>
    ''' Fetch a List Datatable based on FilterArguments
    ''' </summary>
    ''' <param name="filterArgs">The Filter argument to use.</param>
    ''' <returns>DatTable for ProductRelationType List Function</returns>
    ''' <remarks></remarks>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    ''' <summary>
    ''' Fetch a List Datatable with orderBy based on FilterArguments
    ''' </summary>
    ''' <param name="filterArgs">The Filter argument to use.</param>
    ''' <param name="orderBySql">""</param>
    ''' <returns>DatTable for ProductRelationType List Function</returns>
    ''' <remarks></remarks>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        ' A Nothing filter is replaced with a new FilterArguments, which carries the
        ' constructor's default DeletedDate parameter.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments
        Dim strSelectSQL As String
        Dim strOrderBySql As String
        Dim strWhereSQL As String

        'The Select SQL Statements for the Methods supported
        '---------------------------------------------------
        Select Case filterArgs.OptionalStringArgument
            Case ""
                strSelectSQL = "SELECT [dbo].[ProductRelationType].ProductRelationTypeId AS [ID], [dbo].[ProductRelationType].Description AS [Description], [dbo].[ProductRelationType].DeletedDate AS [Deleted Date], [dbo].[ProductRelationType].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[ProductRelationType] "
                strOrderBySql = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        strWhereSQL = CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, strSelectSQL, strWhereSQL, orderBySql, strOrderBySql)
    End Function

#End Region

#Region "FetchDataSet"

    ''' <summary>
    ''' Perform a named DataObject fetch on a dataobject where fetch returneds 1 more dataTables.
    ''' </summary>
    ''' <param name="fetchName">Name of the Fetch function</param>
    ''' <param name="filterArgs">The Filter Arguments</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebX
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End Select
        ' No named fetches are defined. On the local path every fetchName throws.
        Select Case fetchName
            Case Else
                Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select
    End Function

    ''' <summary>
    ''' Perform a named Class / Filter Argument fetch and return specified Data.
    ''' </summary>
    ''' <param name="methodName">Name of the Fetch function</param>
    ''' <param name="szData">Serialized Data to be used by the method</param>
    ''' <param name="errmsg">Error Message to be returned to the User.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebX
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End Select
        ' No generic operations are defined. On the local path every name returns False and
        ' puts its message in errmsg.
        Select Case methodName
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Perform a named Dataobject fetch and return a dataset.
    ''' </summary>
    ''' <param name="fetchName">Name of the Fetch function</param>
    ''' <param name="dsData">DataSet Data to be used by the method</param>
    ''' <param name="errMsg">Error Message to be returned to the User.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebX
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        End Select
        Select Case fetchName
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function

#End Region

#Region "List Functions as Classes"

    Public Function ListAsProductRelationTypes() As List(Of ProductRelationType)
        ' This passes Nothing, not a new FilterArguments. The constructor's default
        ' DeletedDate parameter is therefore not added, unlike ProductRelationTypes().
        Return ListAsProductRelationTypes(Nothing)
    End Function

    Private Function ListAsProductRelationTypes(ByVal filterArgs As IFilterArguments) As List(Of ProductRelationType)

        Dim result As New List(Of ProductRelationType)
        Dim dtRecords As DataTable
        Dim record As ProductRelationType
        Dim sqlSelect As String = "SELECT  ProductRelationTypeId, Description, DeletedDate, CreatedDateTime, ConcurTimeStamp" & " FROM [dbo].[ProductRelationType]"
        Dim sqlOrderBy As String = String.Empty
        Using sqlCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlOrderBy)
            ' Fetch the DataTable
            dtRecords = ExecuteDataTable(mSysArgs, mDbTransaction, sqlCommand)
        End Using
        For Each dtRow As DataRow In dtRecords.Rows
            record = New ProductRelationType(mSysArgs, mDbTransaction)
            record.OpenRecordByDataRow(dtRow)
            result.Add(record)
        Next
        Return result

    End Function

#End Region

#Region "FilterArgument Convenience Methods"

#Region "ListAsQueryableProductRelationTypessByDeletedDate method"
    Public Function ProductRelationTypesByDeletedDate(ByVal value As Date) As IQueryable(Of ProductRelationType)
        Dim filterArgs As New FilterArguments
        ' This keeps rows whose DeletedDate is on or after the given value. For example, a
        ' value of midnight keeps everything deleted from the start of that day.
        filterArgs.DeletedDate(">=") = value
        Return ProductRelationTypes(filterArgs)
    End Function
#End Region

#Region "ListAsDataTable by DeletedDate method"
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function
#End Region

#Region "ListAsTypedList by DeletedDate method"
    Public Function ListAsProductRelationTypesByDeletedDate(ByVal value As Date) As List(Of ProductRelationType)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsProductRelationTypes(filterArgs)
    End Function
#End Region

#Region "FetchListForComboControlBy?ByFilterArguments methods"
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function
#End Region

#Region "RecordCount by DeletedDate method"
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function
#End Region

#End Region

#End Region

#Region "New..."

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    '''  Constructor Support method (maintains code base for constructors)
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ' Perform any initialisation after base NewCommon has been performed
        '-------------------------------------------------------------------
        ClassNameAsWords = ClassNameToText
        ' UsesDeletedDate marks this table as soft-deleted through its DeletedDate column.
        UsesDeletedDate = True
    End Sub

#End Region

#Region "GetOpenRecordSelect"

    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  ProductRelationTypeId, Description, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ProductRelationType]"
    End Function


#End Region

#Region "Record Data"

    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))
            ' If no row exists yet, one is created before the dictionary is copied in. OldId
            ' is then taken from the incoming Id, so a later update is keyed on it.
            If mDataRow Is Nothing Then NewData()
            Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID
            ' An Id of 0 means the record is saved as new. CInt throws if the incoming data
            ' leaves the Id as DBNull.
            mbIsNew = CInt(mDataRow("ProductRelationTypeId")) = 0
            RecordIsDeleted = DeletedDate <> Constants.EmptyDateValue

        End Set
    End Property

#End Region

#Region "mDataTableInit Initialise Record Structure"

    ''' <summary>
    ''' Initialise the datatable
    ''' </summary>
    ''' <remarks>Called from New() and clear() routines.</remarks>
    Protected Overrides Sub mDataTableInit()
        ' Initialise the Data Table
        '--------------------------

        mDataTable = New DataTable

        With mDataTable

            ' Setup Columns for the TypeCastedDataTable
            '------------------------------------------
            Dim col As DataColumn

            ' The Id defaults to 0, which the rest of the class reads as "not yet saved".
            col = New DataColumn("ProductRelationTypeId", GetType(Integer))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
            ' Description defaults to an empty string, so ValidateRecord fails until a value
            ' is set.
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn("DeletedDate", GetType(DateTime))
            ' DeletedDate defaults to EmptyDateValue, which marks the record as not deleted.
            ' The DeletedDate getter depends on this column never being DBNull.
            col.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(col)

            col = New DataColumn("CreatedDateTime", GetType(DateTime))
            .Columns.Add(col)

            col = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            col.DefaultValue = Nothing
            .Columns.Add(col)

        End With

    End Sub

#End Region

#Region "Supporting Classes"

    ''' <summary>
    ''' Filter Arguments Class for Product Relation TypeFilter Arguments
    ''' These Filter Arguments Work
    ''' </summary>
    ''' <remarks></remarks>
    Public Class FilterArguments
        Inherits BaseFilterArguments

#Region "Custom Properties"

        '		Primary Key Id
        '---------------------
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' If no Id filter has been set, the getter returns 0.
                Return GetFilterValue(Of Integer)(ProductRelationType.TABLE_NAME, "ProductRelationTypeId", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(ProductRelationType.TABLE_NAME, "ProductRelationTypeId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        '		Get / Set Methods for Description
        '------------------------------------
        Public Property Description(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ProductRelationType.TABLE_NAME, ProductRelationType.DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(ProductRelationType.TABLE_NAME, ProductRelationType.DISPLAY_FIELDNAME, DbType.String, Value, arithOperator)
            End Set
        End Property

        '		Get / Set Methods for DeletedDate
        '--------------------------------
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(ProductRelationType.TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(ByVal Value As Date)
                SetFilter(ProductRelationType.TABLE_NAME, "DeletedDate", DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(ProductRelationType.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        '		Get / Set Methods for CreatedDateTime
        '--------------------------------
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(ProductRelationType.TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(ByVal Value As Date)
                SetFilter(ProductRelationType.TABLE_NAME, "CreatedDateTime", DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(ProductRelationType.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        '		Get / Set Methods for ProductRelationType Time Stamp
        '---------------------------------------------
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(ProductRelationType.TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal Value As Byte())
                SetFilter(ProductRelationType.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, Value, arithOperator)
            End Set
        End Property

#End Region

        ''' <summary>
        ''' Constructor
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
            MyBase.New()
            ' Every new instance starts with the base class's default DeletedDate parameter
            ' before any caller-supplied filter is set.
            MyBase.AddDefaultDeletedDateParameter(ProductRelationType.TABLE_NAME, "DeletedDate")
        End Sub

    End Class

#End Region

    ''' <summary>
    ''' Nested class for property names
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "ProductRelationTypeId"
        Public Const ProductRelationTypeId As String = "ProductRelationTypeId"
        Public Const Description As String = "Description"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        ''' <summary>
        ''' This must stay identical to GetOpenRecordSelect, and to the columns built in
        ''' mDataTableInit.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  ProductRelationTypeId, Description, DeletedDate, CreatedDateTime, ConcurTimeStamp" & " FROM [dbo].[ProductRelationType]"
        Public Shared Function ToArray() As String()
            ' The order follows the columns of mDataTable. InitDataRow copies fields in this
            ' order.
            Return {ProductRelationType.FieldNames.ProductRelationTypeId, _
            ProductRelationType.FieldNames.Description, _
            ProductRelationType.FieldNames.DeletedDate, _
            ProductRelationType.FieldNames.CreatedDateTime, _
            ProductRelationType.FieldNames.ConcurTimeStamp}
        End Function
    End Class

#Region "Miscellaneous / Utility methods"

#Region "Enums"

    ''' <summary>
    ''' Undefined is 0, so None, SubProduct and ParentProduct are 1, 2 and 3.
    ''' </summary>
    Enum ProductRelationTypeIndex

        Undefined
        [None]
        [SubProduct]
        [ParentProduct]

    End Enum
    ''' <summary>
    ''' This is the error text used when IsTimeStampCurrent finds the stored timestamp no longer
    ''' matches.
    ''' </summary>
    Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

#End Region


#End Region


End Class
