Option Explicit On
Option Strict Off

Imports Torvovia.Core
Imports Torvovia.Interfaces

Imports System.Reflection
Imports System.Runtime.Serialization

Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

<DataContract()>
Public Class EmptyContainerType
    Inherits Torvovia.Core.BaseBusinessClass

#Region "Constants"
    Public Const ClassNameToText As String = "Empty Container Type"

    Public Const DISPLAY_FIELDNAME As String = "EmptyContainerDescription"
    Public Const TABLE_NAME As String = "[dbo].[EmptyContainerType]"

    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

#End Region

    Public SkipDbUniquesness As Boolean

#Region "Shared Methods"

#Region "Public Methods"

    ''' <summary>
    ''' Returns the database field name that is mapped to the given property.
    ''' </summary>
    ''' <param name="m">The property member.</param>
    ''' <returns>The field name.</returns>
    ''' <remarks></remarks>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        ' Every property that can be used in a filter expression needs a case here. Any other
        ' property name throws NotSupportedException.
        Select Case m.Name
            Case "ID"
                Return "EmptyContainerTypeId"
            Case "EmptyContainerCode"
                Return "EmptyContainerCode"
            ' The description property and its column share the name held in
            ' DISPLAY_FIELDNAME, so a single constant covers both.
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "ValuePerUnit"
                Return "ValuePerUnit"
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

#Region "Private Methods"
#End Region 'Private Methods

#Region "Public Methods"

    ''' <summary>Method that returns the statically typed filter arguments. </summary>
    ''' <returns>A statically typed filter arguments instance.</returns>
    ''' <remarks></remarks>
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New FilterArguments
    End Function

#End Region 'Public Methods

#End Region 'Shared Methods

#Region "Class Properties and Methods"

    ''' <summary>
    ''' This Interface Method is used to mark the business object as being ready to display via general UI
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            'not required for a lookup table
            Return False
        End Get
    End Property
    Public Overrides Function toString() As String
        Return UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sBuilder As New Text.StringBuilder
            If sBuilder.Length > 0 Then
                sBuilder.Append(", ")
            End If
            ' The unique description, and therefore toString, is the code alone.
            sBuilder.Append(EmptyContainerCode)

            Return sBuilder.ToString()
        End Get
    End Property

    ''' <summary>
    ''' Overridden property that returns the "find member" which is the field used by
    ''' baFindProduct and its overrides.
    ''' </summary>
    ''' <value>The find member.</value>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            ' Searches and GetIdByCode use the code column, while combo boxes display the
            ' description from DisplayMember.
            Return "EmptyContainerCode"
        End Get
    End Property

#Region "Properties which may be used for Look Ups"

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "EmptyContainerTypeId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "EmptyContainerTypeId"
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

#End Region

    Public Overrides ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>This property indicates whether the object has been updated.</summary>
    ''' <value>Integer type code for this class!.</value>
    ''' <returns>True or False.</returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' This property is used to get and set the objects primary Id
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Property ID() As Object
        Get
            ' A DBNull key reads as 0, which every other method treats as "no record".
            If IsDBNull(mDataRow("EmptyContainerTypeId")) Then
                Return 0
            Else
                Return mDataRow("EmptyContainerTypeId")
            End If
        End Get
        Set(ByVal Value As Object)
            ' Nothing and DBNull are both stored as DBNull, which the getter then reports as
            ' 0.
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow("EmptyContainerTypeId") = DBNull.Value
            Else
                mDataRow("EmptyContainerTypeId") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Property for EmptyContainerCode
    ''' </summary>
    ''' <value>String up to 50 characters.</value>
    ''' <returns>String.</returns>
    ''' <remarks></remarks>
    <DisplayName("Empty Container Code"), RadPropertyKey(TABLE_NAME, "EmptyContainerCode"),
        StringLength(50), Required(ErrorMessage:="Empty Container Code is required")>
    Public Property EmptyContainerCode() As String
        Get
            ' CStr throws on DBNull. Rows created by AddNew start with the column default of
            ' an empty string.
            Return CStr(mDataRow("EmptyContainerCode"))
        End Get
        Set(ByVal Value As String)
            mDataRow("EmptyContainerCode") = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Property for EmptyContainerDescription
    ''' </summary>
    ''' <value>String up to 50 characters.</value>
    ''' <returns>String.</returns>
    ''' <remarks>Display Property</remarks>
    <DisplayName("Empty Container Description"), RadPropertyKey(TABLE_NAME, "EmptyContainerDescription"),
        StringLength(50), Required(ErrorMessage:="Empty Container Description is required")>
    Public Property EmptyContainerDescription() As String
        Get
            Return CStr(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(ByVal Value As String)
            mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the value per unit.
    ''' </summary>
    ''' <value>The value per unit.</value>
    <DisplayName("Value Per Unit"), RadPropertyKey(TABLE_NAME, "ValuePerUnit"),
        StringLength(12), Required(ErrorMessage:="Value Per Unit is required")>
    Public Property ValuePerUnit() As Decimal
        Get
            Return CDec(mDataRow("ValuePerUnit"))
        End Get
        Set(ByVal value As Decimal)
            mDataRow("ValuePerUnit") = value
        End Set
    End Property

    ''' <summary>
    ''' Property for DeletedDate
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <DisplayName("Deleted Date"), RadPropertyKey(TABLE_NAME, "DeletedDate"),
        DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            ' CDate throws on DBNull. New rows avoid this through the column default in
            ' mDataTableInit.
            Return CDate(mDataRow("DeletedDate"))
        End Get
        Set(ByVal Value As Date)
            ' Date.MinValue is stored as the empty date, so a default Date value means active
            ' rather than deleted. RecordIsDeleted is updated here so it always matches the
            ' stored value without a database read.
            If Value = Date.MinValue Then Value = Constants.EmptyDateValue
            RecordIsDeleted = (Value <> Constants.EmptyDateValue)
            mDataRow("DeletedDate") = Value
        End Set
    End Property

    ''' <summary>
    ''' Property for CreatedDateTime
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <DisplayName("Created Date Time"), RadPropertyKey(TABLE_NAME, "CreatedDateTime"),
        DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' CreatedDateTime has no column default, so a row that was not created by AddNew
            ' or loaded from the table reads as Date.MinValue.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Date.MinValue
            Else
                Return CDate(mDataRow("CreatedDateTime"))
            End If
        End Get
    End Property

    ''' <summary>
    ''' Property for ConcurTimeStamp
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>Marked with the HiddenInput hint to ensure it does NOT appear in views or reports</remarks>
    <DisplayName("Concur Time Stamp"), RadPropertyKey(TABLE_NAME, "ConcurTimeStamp"), UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                ' A new row holds Nothing until the first save copies in the timestamp
                ' returned by the database.
                Return CType(mDataRow("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(ByVal Value As Byte())
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property

    ''' <summary>
    ''' Navigation method for child class Empty Container Balance
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property EmptyContainerBalances As List(Of EmptyContainerBalance)
        Get
            ' The balance object shares this object's transaction, so it reads the same data
            ' as the current unit of work.
            Dim EmptyContainerBalance As New EmptyContainerBalance(mSysArgs, mDbTransaction)

            ' The balance list is asked with CreatedDateTime as its date argument. An unsaved
            ' object passes 0 as its ID.
            Return EmptyContainerBalance.ListAsEmptyContainerBalancesByEmptyContainerTypeId(ID, CreatedDateTime)
        End Get
    End Property

#Region "Basic Instance methods"

    ''' <summary>
    ''' Overriding AddNew so that we can set initial values for the non-database fields
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub AddNew()
        ' AddNew replaces the whole data row, so any values held before the call are
        ' discarded. CreatedDateTime takes the client clock, and DeletedDate starts empty,
        ' meaning active.
        mbIsNew = True     'set our es flag  
        OldId = 0
        RecordIsDeleted = False

        mDataRow = CreateDataRow()

        mDataRow("CreatedDateTime") = Date.Now
        mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Overriding Clone so that we can unset the primary key
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub Clone()
        ' Clone keeps every field value and only resets the key, so the next save runs as an
        ' insert. Unless the code is changed, the uniqueness check in
        ' ValidateRecordUsingDatabase can find the source row and reject the save.
        mbIsNew = True
        OldId = 0
        mDataRow("EmptyContainerTypeId") = 0
    End Sub

    ''' <summary>
    ''' Return an indication whether or not a record exists according
    ''' to the datafilter 'filterArgs'.
    ''' </summary>
    ''' <returns>True - records exists, False - record doesn't exist
    ''' </returns>
    ''' <remarks>
    ''' </remarks>
    Public Overloads Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        'Call MyBase with filterargs into newly created criteria
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Return an indication whether or not a record exists according
    ''' to primary key.
    ''' </summary>
    ''' <param name="value">Primary Key</param>
    ''' <returns>True - records exists, False - record doesn't exist
    ''' </returns>
    ''' <remarks>
    ''' </remarks>
    Public Overloads Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' DBNull counts as "not found". Nothing is passed on and converts to an Id filter of
        ' 0.
        If IsDBNull(value) Then Return False

        Dim filterArgs As New FilterArguments
        With filterArgs
            'NB. We want to check for record existence on the ENTIRE 
            'database so, don't set a company ID here ()
            .ClearFilterParameters()
            .Id = CInt(value)
        End With

        Return RecordExists(filterArgs)

    End Function

    ''' <summary>
    ''' Initialise a datarow with the default values of this data object
    ''' </summary>
    ''' <param name="dataRow"></param>
    ''' <remarks></remarks>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        'Create temp data to row object and pass it to the base 
        'object InitDataRow method which simply copies the values
        'to the actual data row

        Dim DummyDt As New EmptyContainerType(mSysArgs, mDbTransaction)
        Dim NewRow As DataRow
        NewRow = DummyDt.mDataTable.NewRow()

        ' The template row comes from a new instance's table, so the values copied into
        ' dataRow are the column defaults set in mDataTableInit.
        MyBase.InitDataRow(dataRow, NewRow, FieldNames.ToArray())

    End Sub

    ''' <summary>
    ''' Gets primary key for a given value
    ''' </summary>
    ''' <param name="value">The Value</param>
    ''' <returns>The Primary Key.  If Id is not found, returns the value for famNoneSelected</returns>
    ''' <remarks></remarks>
    Public Function GetIdByCode(ByVal value As String) As Integer
        ' The lookup uses FindMember, which is EmptyContainerCode.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    ''' <summary>
    ''' Return a string array of all the fields (properties)
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray()
    End Function

    ''' <summary>
    ''' Fetch a specific record into the properties according to 
    ''' a primary key value passed as the parameter.
    ''' </summary>
    ''' <param name="value">primary key.</param>
    ''' <returns>MethodResult</returns>
    ''' <remarks>
    ''' NOTES:
    ''' </remarks>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult

        ' Nothing converts to 0 and is rejected here with a failed result. A DBNull value
        ' makes CInt throw instead.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        End If

        Dim filterArgs As New FilterArguments
        With filterArgs
            'NB. We want to check for record existence on the ENTIRE 
            'database so, don't set a company ID here ().
            .ClearFilterParameters()
            .Id = CInt(value)
        End With

        Return OpenRecordByFilterArguments(filterArgs)

    End Function

    ''' <summary>
    ''' Fetch a record into the object according to the data filter that is
    ''' passed into as a parameter.
    ''' </summary>
    ''' <param name="filterArgs">Instance of the data filter class containing search criteria.</param>
    ''' <returns>MethodResult</returns>
    ''' <remarks></remarks>
    Public Overloads Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Open - EmptyContainerCode
    ''' </summary>
    ''' <param name="emptyContainerCode">String (50)</param>
    ''' <returns>MethodResult</returns>
    ''' <remarks></remarks>
    Public Function OpenRecordByEmptyContainerCode(ByVal emptyContainerCode As String) As IMethodResult

        Dim filterArgs As New FilterArguments
        With filterArgs
            'NB. We want to check for record existence on the ENTIRE 
            'database so, don't set a company ID here ().
            .ClearFilterParameters()
            .EmptyContainerCode = emptyContainerCode
        End With

        Return OpenRecordByFilterArguments(filterArgs)

    End Function

    ''' <summary>
    ''' RecordExist - EmptyContainerCode
    ''' </summary>
    ''' <param name="emptyContainerCode">String (50)</param>
    ''' <returns>False when not found, True when found</returns>
    ''' <remarks></remarks>
    Public Function RecordExistsForEmptyContainerCode(ByVal emptyContainerCode As String) As Boolean

        Dim filterArgs As New FilterArguments
        With filterArgs
            'NB. We want to check for record existence on the ENTIRE 
            'database so, don't set a company ID here ().
            .ClearFilterParameters()
            .EmptyContainerCode = emptyContainerCode
        End With

        Return RecordExists(filterArgs)

    End Function

    ''' <summary>
    ''' Save any changes that have occured to the current data record.
    ''' The DB provider is called to save ANY changes to the DB!
    ''' This will broadcast events regarding the method actions (ADD, UPDATE or DELETE)
    ''' </summary>
    ''' <returns>MethodResult with the new ID if successful, Failed and Error if not.</returns>
    ''' <remarks></remarks>
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Save any changes that have occured to the current data record.
    ''' This method is same as SaveRecord but allows the broadcasting of
    ''' events to be ommitted via the broadCastEvents parameter.
    ''' </summary>
    ''' <param name="broadCastEvents">Indicates whether to broadcast or not</param>
    ''' <returns>MethodResult with the new ID if successful, Failed and Error if not.</returns>
    ''' <remarks>
    ''' This method is rarely called by a consumer of the class and broadcastEvents should normally be True!
    ''' </remarks>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim mr As IMethodResult = New MethodResult

        Dim nAction As IObjectEvents.zalbeRexAction

        If mbIsNew Then
            nAction = IObjectEvents.zalbeRexAction.Added
        Else
            nAction = IObjectEvents.zalbeRexAction.Updated
        End If

        ' Thin and Web clients hand the whole operation to DalvaVanProvider and return early.
        ' Local validation, the concurrency handling and the audit below apply only to the
        ' other client types. The same split repeats in the delete, list and generic operation
        ' methods.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Thin, ISystemArguments.ClientTypeIndex.Web
                Dim rr As New MethodResult()

                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, rr.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(nAction, ID)

                    rr.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    rr.Result = IMethodResult.MethodResultStatus.UnHandledException
                End If

                Return rr

        End Select

        ' The reload flag is cleared on every local save, so it only ever describes the
        ' outcome of this call.
        ReOpenRequired = False

        ' Check Record for validity and Validate record Using Database.
        Dim Errors As List(Of IValidateRecordResult) = ValidateRecord()
        ' Validation runs before the HasChanges check, so an unchanged record is still
        ' rejected for a duplicate code or a stale timestamp. Both checks add to the same
        ' list, so one result can report several problems.
        ValidateRecordUsingDatabase(Errors)

        If Errors.Count > 0 Then
            'Return validation errors
            Return New MethodResult(Errors)
        End If

        'Has anything changed
        If Not HasChanges() Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End If

        'Call database
        Try
            ' The order below matters: build the insert or update command, run it, then copy
            ' the returned key and timestamp into the row, write the audit, accept the
            ' changes, broadcast, and only then clear the new flag. If a step throws, the
            ' catch returns a failed result, the row keeps its pending changes and mbIsNew
            ' keeps its value, so the same object can be saved again.
            Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

            'execute the reader
            If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then


                'No rows updated then record must have been updated by another user and our
                'time stamp no longer matches.
                ReOpenRequired = True ' Set Reload Flag
                ' A zero row count is treated as a concurrency conflict. The update only
                ' matches when both the key and the stored ConcurTimeStamp equal the values
                ' sent. ReOpenRequired tells the caller to reload the record before trying
                ' again. Nothing is written to the row in this case.
                Return New MethodResult(IMethodResult.MethodResultStatus.RecordHasBeenUpdated)
            End If

            'assign the new value of the ID returned from the stored procedure
            If mbIsNew Then mDataRow("EmptyContainerTypeId") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))

            'update the new value for the concurrency timestamp
            If "ConcurTimeStamp".Length > 0 Then mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")

            'save transaction
            SaveRecordAudit(nAction)

            'accept all changes made to the dataTable
            mDataRow.AcceptChanges()

            'make the correct event to the manager as to the action
            If broadCastEvents Then Broadcast(nAction, ID)

            'let everyone know that this is no longer a new object 
            'and as any old id has been replaced with the new id
            'update the internal representation
            OldId = ID
            ' OldId must hold the saved key before the next save, because
            ' CreateUpdateDbCommand targets the row through @WhereId = OldId and
            ' IsTimeStampCurrent looks up by OldId. On an insert, ID only becomes the new key
            ' after ReturnId has been copied into the row above. The refreshed ConcurTimeStamp
            ' copied above is what lets the next update's WHERE clause match again.
            mbIsNew = False

            mr.Result = IMethodResult.MethodResultStatus.Successful
        Catch ex As Exception
            mr = New MethodResult("Error Saving Empty Container Type", ex)
        End Try

        Return mr
    End Function


    ''' <summary>
    ''' This method stand for saving a checked list data
    ''' </summary>
    ''' <param name="parentObjectTypeName"></param>
    ''' <param name="parentId"></param>
    ''' <param name="checkedValues"></param>
    ''' <param name="unCheckedValues"></param>
    ''' <param name="optionalArgument"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Thin, ISystemArguments.ClientTypeIndex.Web
                Dim rr As New MethodResult()

                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, rr.ErrorMessage) Then
                    rr.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    rr.Result = IMethodResult.MethodResultStatus.UnHandledException
                End If

                Return rr

        End Select


        Dim iParentId As Integer = CInt(parentId)

        '===============================================
        'Add new records to the child table if they are
        'not already in it.

        'create a filter argument instance
        Dim filterArgs As New FilterArguments
        With filterArgs
            For i As Integer = 0 To checkedValues.Length - 1

                Dim thisId As Integer = CInt(checkedValues(i))

                .ClearFilterParameters()
                .Id = thisId

                'check if the record with the particular child and parent id exists
                'if not, create a new record

                If Not RecordExists(filterArgs) Then
                    'create a new record
                    AddNew()

                    'save the record
                    Dim mr As IMethodResult = SaveRecord(False)
                    If mr.Result <> IMethodResult.MethodResultStatus.Successful Then Return mr
                End If
            Next

            '===============================================
            'Delete records from the child table that are not
            'required.

            For i As Integer = 0 To unCheckedValues.Length - 1

                Dim thisId As Integer = CInt(unCheckedValues(i))

                .ClearFilterParameters()
                .Id = thisId

                'check if the record with the particular child and parent id exists
                If RecordExists(filterArgs) Then
                    'if exists then delete the record
                    EnforceDelete = True
                    Dim mr As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                    If mr.Result <> IMethodResult.MethodResultStatus.Successful Then Return mr
                End If

            Next

        End With

        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

    End Function


    ''' <summary>
    ''' Return a flag indicating changes have been made to the data.
    ''' We need to override this method to manage datatype
    ''' conversions where necessary.
    ''' </summary>
    ''' <value></value>
    ''' <returns>Return boolean flag</returns>
    ''' <remarks>
    ''' </remarks>
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges

        End Get
    End Property


    ''' <summary>
    ''' Create and return a new DbCommand Object which references the relevant insert or update command.
    ''' It uses the passed "myDB" database which has already had the connection 
    ''' and security set up.
    ''' </summary>
    ''' <param name="myDb"></param>
    ''' <param name="bIsInsert">True/False flag to indicate whether this db call is for an Insert or Update</param>
    ''' <returns>Database Command Object</returns>
    ''' <remarks></remarks>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand

        Dim returnObject As DbCommand

        If mbIsNew Then
            returnObject = CreateInsertDbCommand(myDb)
        Else
            returnObject = CreateUpdateDbCommand(myDb)
        End If
        'Add the rest of the paramenters
        SaveRecordDbCommandCreateAddParameters(myDb, returnObject, bIsInsert)

        Return returnObject

    End Function

    ''' <summary>
    ''' Create a complete insert command 
    ''' </summary>
    ''' <param name="myDb">The current database obect</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand

        Dim sSql As New System.Text.StringBuilder
        sSql.Append("INSERT INTO [dbo].[EmptyContainerType](")
        sSql.Append("EmptyContainerCode")
        sSql.Append(", " & DISPLAY_FIELDNAME)
        sSql.Append(", ValuePerUnit")
        sSql.Append(", DeletedDate")
        sSql.Append(") VALUES(")
        sSql.Append(" @EmptyContainerCode")
        sSql.Append(", @EmptyContainerDescription")
        sSql.Append(", @ValuePerUnit")
        sSql.Append(", @DeletedDate")

        ' SCOPE_IDENTITY returns the identity created by this batch's INSERT. It is used both
        ' as the returned key and to read back the new row's ConcurTimeStamp. CreatedDateTime
        ' is not in the column list, so the value set by AddNew is never sent by this command.
        sSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[EmptyContainerType] WHERE EmptyContainerTypeId= SCOPE_IDENTITY()")

        Return (myDb.GetSqlStringCommand(sSql.ToString))

    End Function

    ''' <summary>
    ''' Create a complete Update command 
    ''' </summary>
    ''' <param name="myDb">The current database obect</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand

        Dim sSql As New System.Text.StringBuilder
        sSql.Append("UPDATE [dbo].[EmptyContainerType] SET ")

        'Get MyBase SQL to which fields which should be saved
        sSql.Append(SaveRecordUpdateSQLGet)

        ' Matching on ConcurTimeStamp as well as the key is what makes a concurrent edit give
        ' zero affected rows. SaveRecord turns that into RecordHasBeenUpdated.
        sSql.Append(" WHERE EmptyContainerTypeId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' The trailing SELECT fills the output parameters that SaveRecord copies back into the
        ' row, so the object carries the timestamp that the update produced.
        sSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[EmptyContainerType] WHERE EmptyContainerTypeId=@WhereId")

        Dim command = myDb.GetSqlStringCommand(sSql.ToString)
        ' The WHERE clause uses OldId, not the current ID, so the command targets the row as
        ' it was loaded or last saved. After a successful save both values are equal.
        myDb.AddInParameter(command, "WhereId", DbType.Int32, OldId)
        Return command

    End Function

    ''' <summary>
    ''' Adds the Input and Output Parameters to the Db Command that are required for all Update and Insert Db command
    ''' </summary>
    ''' <param name="myDb">The current database obect</param>
    ''' <param name="myDbCommand">The current command to which the paramaters will be added to.</param>
    ''' <param name="bIsInsert">if set to <c>true</c> [b is insert].</param>
    ''' <remarks></remarks>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        'Add  parameters
        myDb.AddInParameter(myDbCommand, "EmptyContainerCode", DbType.String, EmptyContainerCode)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, EmptyContainerDescription)
        myDb.AddInParameter(myDbCommand, "ValuePerUnit", DbType.Decimal, ValuePerUnit)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)

        'Add the concurrency timestamp (Binary)
        Dim tsParam As SqlParameter = CType(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' The direction must agree with the command text. An insert only reads the timestamp
        ' back, while an update sends the loaded value for the WHERE clause and receives the
        ' new one. SaveRecord passes mbIsNew both here and to the command choice, which keeps
        ' the two in step. The cast above requires a SqlCommand; any other provider's command
        ' throws InvalidCastException.
        If bIsInsert Then
            tsParam.Direction = ParameterDirection.Output
        Else
            tsParam.Direction = ParameterDirection.InputOutput
            tsParam.Value = ConcurTimeStamp
        End If

        'Add a return Paramenter
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

    ''' <summary>
    ''' Return the validationrules that have been broken by the current
    ''' unsaved values of the data record.
    ''' </summary>
    ''' <returns>MethodResult</returns>
    ''' <remarks>
    ''' They will return an empty string if the values are OK,
    ''' Like the isValid method, this must only deal with
    ''' validation rules that can be applied without database
    ''' access.
    ''' Like the isvalid method, The validation methods should
    ''' check 'IsDbNull' before attempting to apply the test.
    ''' </remarks>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        ' These checks need no database access. The code and description setters trim their
        ' input, so a value made only of spaces ends up empty and is rejected. Strings.Trim
        ' turns Nothing into an empty string, so Nothing is rejected the same way.
        Dim errors As New List(Of IValidateRecordResult)

        'Perform Validation Rules

        If String.IsNullOrEmpty(EmptyContainerCode) = True Then
            errors.Add(New ValidateRecordResult("EmptyContainerCode", "Empty Container Code must be specified."))
        End If

        If String.IsNullOrEmpty(EmptyContainerDescription) = True Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Empty Container Description must be specified."))
        End If

        ' Only exactly zero is rejected, so a negative value passes this check. A new row
        ' starts at the column default of 0 and fails until a value is set.
        If ValuePerUnit = 0 Then
            errors.Add(New ValidateRecordResult("ValuePerUnit", "Value Per Unit must be specified."))
        End If

        Return errors

    End Function

    ''' <summary>
    ''' Return the validationrules that have been broken by the current
    ''' unsaved values of the data record.
    ''' </summary>
    ''' <returns>MethodResult</returns>
    ''' <remarks>
    ''' They will return an empty string if the values are OK,
    ''' Like the isValid method, this must only deal with
    ''' validation rules that CAN be applied ONLY WITH
    ''' database access.
    ''' Like the isvalid method, The validation methods should
    ''' check 'IsDbNull' before attempting to apply the test.
    ''' </remarks>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

        Dim filterArgs As New FilterArguments
        With filterArgs
            'Check the code is unique
            .ClearFilterParameters()

            ' The Id("<>") filter excludes the record being saved, so re-saving an existing
            ' record does not collide with itself. A new record has ID 0, so every row
            ' matching the filter counts.
            .EmptyContainerCode = EmptyContainerCode
            .Id("<>") = ID
        End With
        If RecordCount(filterArgs) > 0 Then
            errors.Add(New ValidateRecordResult("EmptyContainerCode", "A record with this Empty Container Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If

        ' The timestamp check runs on every local save, including the save of a new record,
        ' where OldId is 0.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If

    End Sub

    ''' <summary>
    ''' Check whether the time stamp on the current data object 
    ''' corresponds to that of record on the database.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        'we dont support concurrency management therefore always
        'tell the caller that the timestamp is current.
        If "ConcurTimeStamp".Length = 0 Then
            Return True
        End If

        Dim filterargs As New FilterArguments

        With filterargs
            .ClearFilterParameters()
            ' The lookup uses OldId, the key the object was loaded or last saved with, so it
            ' compares against the row the update will target.
            .Id = OldId
            .ConcurTimeStamp = ConcurTimeStamp
        End With

        Return IsTimeStampCurrent(filterargs)

    End Function


    ''' <summary>
    ''' Delete an existing data record where the primary key matches the value provided.
    ''' </summary>
    ''' param name="broadCastEvents"></param>
    ''' <returns>MethodResult with Id
    ''' if successful method succeeds and result status of failed and error description if it does not</returns>
    ''' <remarks>
    ''' NB. If the record has not already been loaded into the object via
    ''' OpenRecord( ), the delete operations MUST perform OpenRecord( ) FIRST,
    ''' captures and returns the error or warning if that fails.
    ''' </remarks>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Equals only matches a boxed Integer zero. A zero of another type goes on to
        ' OpenRecord, which turns it into a failed result through CInt(value) = 0.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & ClassNameAsWords & " record where EmptyContainerTypeId has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Thin, ISystemArguments.ClientTypeIndex.Web
                Dim rr As IMethodResult = New MethodResult()

                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, rr.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)

                    rr.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    rr.Result = IMethodResult.MethodResultStatus.UnHandledException
                End If

                Return rr
        End Select

        ' With EnforceDelete False, a record whose loaded DeletedDate is earlier than the
        ' server date counts as already deleted. The call then returns Successful without
        ' running the checks, the child delete or the audit.
        Try
            ' check that record exits, return failed method result if not
            Dim mr As IMethodResult = OpenRecord(value)
            'If record has already been soft deleted - do nothing
            If mr.Result = IMethodResult.MethodResultStatus.Successful AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

            If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return mr
            End If

            'confirm if its ok to delete?
            mr = DeleteRecordOK(value, True)
            ' DeleteRecordOK is always called with ignoreWarnings True here, so only its
            ' errors can stop a local delete. The ignoreWarnings argument of this method is
            ' passed only to DeleteChildren and to the provider path.
            If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return mr
            End If

            'Delete any child records found 
            mr = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return mr
            End If

            'creating filter argument
            Dim filterargs As New FilterArguments
            With filterargs
                .ClearFilterParameters()
                .Id = CInt(value)
            End With

            'create command from database and delete the record
            Using myDbCommand As DbCommand = CreateDeleteDbCommand(filterargs)
                Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
            End Using


            ' The flag is set before the audit and the broadcast, so anything reacting to the
            ' Deleted event sees the object as deleted.
            RecordIsDeleted = True

            'save transaction
            DeleteRecordAudit()

            'make the correct event to the manager as to the action
            If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        Catch Ex As Exception
            'check for foreign key exception on deleting 
            If TypeOf Ex Is SqlException AndAlso DirectCast(Ex, SqlException).Number = 547 Then
                ' Only a SqlException with this Number gets the message from
                ' CreateForeignKeyConstraintErrorMessage. Every other failure is reported with
                ' the generic text plus the exception message.
                Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(Ex.Message), Ex)
            Else
                Return New MethodResult("Error Deleting 'Empty Container Type' Record: " & Ex.Message, Ex)
            End If
        End Try
    End Function

    ''' <summary>
    ''' Return whether it is ok to delete the current
    ''' data object. If there are any checks that need
    ''' to be performed prior to deleting, they should
    ''' be done here.
    ''' </summary>
    ''' <returns>MethodResult, method result equal "successful"
    ''' is successful any other method result set is failed!</returns>
    ''' <remarks>
    ''' </remarks>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

        Dim mr As New MethodResult(IMethodResult.MethodResultStatus.Failed)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Thin, ISystemArguments.ClientTypeIndex.Web
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, mr.ErrorMessage, mr.WarningMessage, ignoreWarnings) Then
                    mr.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    mr.Result = IMethodResult.MethodResultStatus.Failed
                End If

                Return mr

        End Select

        'check if there are child records that should prevent deleting

        Dim thisName As String = Me.ClassNameAsWords
        Dim rCount As Integer

        Dim thatObject As New EmptyContainerBalance(mSysArgs, mDbTransaction)

        ' Balances are counted as at the client's Date.Now. A single balance blocks the
        ' delete. For example, 3 balances produce "Empty Container Type is currently assigned
        ' to 3 ... record(s), cannot delete".
        rCount = thatObject.RecordCountByEmptyContainerTypeId(value, Date.Now)

        If rCount > 0 Then
            mr.ErrorMessage &= thisName & " is currently assigned to " & rCount & " " & thatObject.ClassNameAsWords & " record(s), cannot delete" & vbNewLine
        End If

        ' Errors take priority. When any error exists, the result is returned still marked
        ' Failed and warnings are not considered.
        If Len(mr.ErrorMessage) > 0 Then
            'return any warnings encountered so far, dont bother looking for warnings
            Return mr
        Else
            ' This local path never fills WarningMessage itself, so with no errors the result
            ' is Successful whatever ignoreWarnings says.
            If ignoreWarnings Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
            End If

            If Len(mr.WarningMessage) > 0 Then
                Return mr
            End If
        End If

        mr.Result = IMethodResult.MethodResultStatus.Successful

        Return mr

    End Function

    ''' <summary>
    ''' Delete ALL existing data records that have the primary key included in the ids array.
    ''' </summary>
    ''' <param name="ids">An array of Ids of records to be deleted</param>
    ''' <param name="broadCastEvents"></param>
    ''' <param name="ignoreWarnings"></param>
    ''' <param name="allowEnforcedDelete"></param>
    ''' <returns>MethodResult with the number of records deleted.
    ''' if successful method succeeds and result status of failed and error description if it does not</returns>
    ''' <remarks></remarks>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        Return MyBase.DeleteRecordsByIds(New EmptyContainerType(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>Delete all existing records.</summary>
    ''' <returns>MethodResult with the number of records deleted.
    ''' if successful method succeeds and result status of failed and error description if it does not</returns>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        'create the base filter that will be used to identify records
        Dim filterargs As New FilterArguments

        'Call base Method
        Return Me.DeleteRecordsByFilterArguments(filterargs, False, False)

    End Function

    ''' <summary>
    ''' Introduced to cascade deleting child records from the business object.
    ''' </summary>
    ''' <param name="value">The parent reference</param>
    ''' <remarks></remarks>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' No child tables are deleted here, so this always reports success. Balances are
        ' guarded by DeleteRecordOK instead.
        Try
            ' if one child fails then exit with method result status of failed and error description 

            ' if all child object are deleted successfully then return method result status of successful

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        Catch Ex As Exception
            Return New MethodResult("Error deleting child records for " & ClassNameToText, Ex)
        End Try
    End Function

    ''' <summary>Return a filter argument with a filter set for deleting the current object.</summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim deleteArgs As New FilterArguments

        If EnforceDelete Then
            deleteArgs.ClearFilterParameters()
        End If

        Return deleteArgs
    End Function

    ''' <summary>
    ''' Reactivate record
    ''' </summary>
    ''' <param name="value"></param>
    ''' <remarks></remarks>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        ' The literal is not empty, so this early return never runs and reactivation always
        ' goes ahead.
        If "DeletedDate".Length = 0 Then
            Return
        End If

        ' A separate instance is opened so the reactivation does not replace the record
        ' currently loaded in this object. It shares this object's transaction, so the save
        ' and the child reactivation run together with the caller's work.
        Dim thatObject As New EmptyContainerType(mSysArgs, mDbTransaction)

        'open the record 
        Dim mr As IMethodResult = thatObject.OpenRecord(value)
        ' A record that cannot be opened or saved raises ApplicationException with the
        ' result's message, rather than returning a result as the other methods do.
        If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New ApplicationException(mr.ErrorMessage)
        End If

        'save the is deleted date for comparison later
        Dim originalDeletedDate As Date = thatObject.DeletedDate.AddMinutes(-1)

        ' The deleted date is captured before DeletedDate is cleared and saved, because after
        ' the save it holds the empty value. It is moved one minute earlier so children
        ' stamped in the same delete still qualify. For example, a parent deleted at 14:05
        ' asks for children from 14:04.
        With thatObject
            .DeletedDate = Constants.EmptyDateValue

            'save the record
            mr = .SaveRecord()
            If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New ApplicationException(mr.ErrorMessage)
            End If

            ReActivateChildRecords(value, originalDeletedDate)
        End With
    End Sub

    ''' <summary>
    ''' Reactivate deleted child records
    ''' </summary>
    ''' <param name="value"></param>
    ''' <param name="originalDeletedDate"></param>
    ''' <remarks></remarks>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

        Dim thatObject As New EmptyContainerBalance(mSysArgs, mDbTransaction)

        ' Each child balance is reactivated through its own ReActivateRecord. Any child that
        ' throws stops the loop, and children already processed stay reactivated.
        Dim thisList As List(Of EmptyContainerBalance) = thatObject.ListAsEmptyContainerBalancesByEmptyContainerTypeId(value, originalDeletedDate)
        With thisList
            For Each item As EmptyContainerBalance In thisList
                item.ReActivateRecord(item.ID)
            Next
        End With

    End Sub

    Public Function EmptyContainerTypes() As IQueryable(Of EmptyContainerType)
        ' The returned IQueryable wraps an in-memory array. All matching rows are loaded and
        ' materialised before any query runs, and later operators run in memory rather than in
        ' SQL.
        Return EmptyContainerTypes(New FilterArguments)
    End Function

    ''' <summary>
    ''' Returns an interface of EmptyContainerType based on filterargs given
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function EmptyContainerTypes(ByVal filterArgs As IFilterArguments) As IQueryable(Of EmptyContainerType)
        Dim result As New List(Of EmptyContainerType)

        Dim sSQLDefault As String = "SELECT  " &
                          "EmptyContainerTypeId, " &
                          "EmptyContainerCode, " &
                          DISPLAY_FIELDNAME & ", " &
                          "ValuePerUnit, " &
                          "DeletedDate, " &
                          "CreatedDateTime, " &
                          "ConcurTimeStamp" &
            " FROM [dbo].[EmptyContainerType]"

        Dim sOrderSQLDefault As String = String.Empty

        Dim datTable As DataTable
        Using myCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQLDefault, sOrderSQLDefault)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCommand)
        End Using

        Dim datObject As EmptyContainerType

        ' Each row becomes its own object sharing this object's system arguments and
        ' transaction.
        For Each row As DataRow In datTable.Rows
            datObject = New EmptyContainerType(mSysArgs, mDbTransaction)
            datObject.OpenRecordByDataRow(row)

            result.Add(datObject)
        Next

        ' The returned IQueryable wraps an array, so adding items through it is not possible.
        ' ListAsEmptyContainerTypes returns a List instead.
        Return result.ToArray.AsQueryable

    End Function

#Region "List Methods"

    ''' <summary>
    ''' Returns a datatable with rows selected given the filter
    ''' command.  Used to populate DataGridView controls and reports	
    ''' </summary>
    ''' <returns>Populated Datatable if successful,
    ''' Error is thrown if Failed!</returns>
    '''
    Public Overloads Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    Const LIST_SQL As String = "SELECT EmptyContainerTypeId, EmptyContainerCode As [Empty Container Code], EmptyContainerDescription As [Empty Container Description]" &
                               " FROM [dbo].[EmptyContainerType]"
    Const LIST_SQL_ORDER_BY As String = " ORDER BY EmptyContainerDescription"

    ''' <summary>
    ''' Returns a datatable with rows selected given the filter
    ''' command.  Used to populate DataGridView controls and reports	
    ''' </summary>
    ''' <param name="filterArgs">Instance of the data filter class containing search criteria.</param>
    ''' <returns>Populated Datatable if successful,
    ''' Error is thrown if Failed!</returns>
    ''' <remarks>
    ''' </remarks>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        ' The function result starts as Nothing, and every path below either returns a value
        ' or throws.
        ListAsDataTable = Nothing

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Thin, ISystemArguments.ClientTypeIndex.Web
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

        End Select

        Dim sqlSelectStatement As String
        Dim sqlOrderStatement As String
        Dim sqlGroupStatement As String

        ' ---------------------------------------------------------- 
        ' The following switch() will make the opening SELECT block,
        ' the ORDER BY and the GROUP BY needed for the base SQL 
        ' statement.
        ' ---------------------------------------------------------- 

        Select Case filterArgs.OptionalStringArgument
            ' Only an empty OptionalStringArgument is supported. Any other value throws
            ' SystemException before any SQL is built.
            Case ""   '(changed to default = LIST as Confusing)

                sqlSelectStatement = LIST_SQL
                sqlOrderStatement = LIST_SQL_ORDER_BY
                sqlGroupStatement = ""

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")

        End Select  '---- End of standard data selection ---- 

        'Compile the String array and build the filter using the args given
        Dim sqlFilterString As String = Data.CreateWhereFromArrayList(filterArgs)

        ' ---------------------------------------------------------- 
        ' This c all will create a complete generic sql statement
        ' from selecting:
        ' SELECT {General BaseSQL from switch above}
        ' FROM  dbo.{Table or Views}   
        '  JOIN OTHER TABLES
        ' WHERE   {@filterParameters}
        ' GROUP BY ... ORDER BY...
        ' ----------------------------------------------------------

        Using myCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs,
                                             sqlSelectStatement, sqlFilterString,
                                             sqlOrderStatement, sqlGroupStatement)

            Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCommand)
        End Using

    End Function

    ''' <summary>
    ''' Returns a datatable formatted and sorted so that it can be used by a combotext control
    ''' </summary>
    ''' <returns>DataTable fully populated</returns>
    ''' <remarks></remarks>
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
        Dim sSQL As String
        Dim sOrderSql As String
        Dim sGroupSQL As String

        ' As in the other list methods, an unsupported OptionalStringArgument throws instead
        ' of falling back to the default list.
        Select Case filterArgs.OptionalStringArgument
            Case ""

                sGroupSQL = ""
                sOrderSql = ""

                sSQL = "SELECT  [dbo].[EmptyContainerType].EmptyContainerTypeId As [ID], [dbo].[EmptyContainerType].EmptyContainerCode AS [Empty Container Code] FROM [dbo].[EmptyContainerType]"
                ' The combo list is ordered by code, while ListAsDataTable orders by
                ' description.
                sOrderSql = " ORDER BY [dbo].[EmptyContainerType].EmptyContainerCode ASC"


            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim filterString As String = Data.CreateWhereFromArrayList(filterArgs)

        Return Me.FetchListForComboControl(filterArgs, sSQL, filterString, sOrderSql, sGroupSQL)

    End Function


    ''' <summary>
    ''' EmptyContainerType List Test that Unique for Row.
    ''' </summary>
    ''' <param name="datTable">Instance of a datatable.</param>
    ''' <param name="row">Instance of a datarow.</param>
    ''' <returns>True if the row is unique within this table.</returns>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean

        ' Uniqueness within a grid's table is tested on the code only, matching the database
        ' check in ValidateRecordUsingDatabase.
        Dim testFields() As String = {"EmptyContainerCode"}
        testFields = GetMappedFieldNames(testFields)
        Return Data.IsRecordUniqueInDataTable(datTable, row, testFields)

    End Function

    ''' <summary>
    ''' Fetch and return a List of data records according to the search criteria in the 
    ''' data filter. 
    ''' </summary>
    ''' <param name="filterArgs">Instance of the data filter class containing search criteria.</param>
    ''' <returns>Populated List if successful,
    ''' Error is thrown if Failed!</returns>
    ''' <remarks>The return object is a list of key value pairs containing the ID and Description.
    ''' See the description elsewhere for the differences between FetchList and ListAsDataTable.
    ''' </remarks>

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object

        Dim orderBy As String = String.Empty
        Return FetchList(filterArgs, orderBy)

    End Function

    ''' <summary>
    ''' Fetch and return a List of data records according to the search and column Order criteria in the 
    ''' data filter. 
    ''' </summary>
    ''' <param name="filterArgs">Instance of the data filter class containing search criteria.</param>
    ''' <param name="orderbySql">string for column sorting</param>
    ''' <returns>Populated List if successful,
    ''' Error is thrown if Failed!</returns>
    ''' <remarks>The return object is a list of key value pairs containing the ID and Description.
    ''' See the description elsewhere for the differences between FetchList and ListAsDataTable.
    ''' </remarks>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

        FetchList = Nothing

        ' A Nothing filter is replaced with a new FilterArguments, which already holds the
        ' default deleted-date parameter from its constructor.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments

        'Exclude the NA row if the filterargs does NOT specifically
        'request it.

        Dim lookForNaRow As Boolean = filterArgs.FilterParameters.Any(
            Function(fp) fp.FieldName = "EmptyContainerTypeId")

        ' Unless the caller filters on EmptyContainerTypeId, the row with id -1 is excluded.
        ' The parameter is added to the caller's own filterArgs, so a caller that reuses that
        ' instance keeps the exclusion on later calls.
        If lookForNaRow = False Then
            filterArgs.FilterParameters.Add(New FilterParameter(TableName, "EmptyContainerTypeId", DbType.Int32, -1, "<>"))
        End If

        Dim sSQL As String
        Dim sGroupSql As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sSQL = "SELECT [dbo].[EmptyContainerType].EmptyContainerTypeId AS [ID], [dbo].[EmptyContainerType].EmptyContainerCode AS [Empty Container Code], [dbo].[EmptyContainerType].EmptyContainerDescription AS [Empty Container Description], [dbo].[EmptyContainerType].ValuePerUnit AS [Value Per Unit], [dbo].[EmptyContainerType].DeletedDate AS [Deleted Date], [dbo].[EmptyContainerType].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[EmptyContainerType] "
                sGroupSql = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim filterString As String = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, sSQL, filterString, orderBySql, sGroupSql)

    End Function

    ''' <summary>
    ''' This Interface Method enables a Dataset to be accessed for the passed fetch name.
    ''' the chain of inheritance
    ''' </summary>
    ''' <param name="fetchName"></param>
    ''' <param name="filterArgs"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Thin, ISystemArguments.ClientTypeIndex.Web
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

        End Select

        ' No fetch names are handled locally, so every non-Thin, non-Web call throws
        ' SystemException.
        Select Case fetchName

            Case Else
                Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
        End Select
    End Function

    ''' <summary>
    ''' This Interface Method executes a generic operation and places the result into
    ''' the errMsg string.  The operation is defined by the name.
    ''' </summary>
    ''' <param name="methodName"></param>
    ''' <param name="szData"></param>
    ''' <param name="errmsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Thin, ISystemArguments.ClientTypeIndex.Web
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

        End Select

        ' No method names are handled locally. The call always returns False and puts the
        ' reason in errmsg.
        Select Case methodName
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
                Return False

        End Select

    End Function

    ''' <summary>
    ''' This Interface Method executes a generic operation and places the result into
    ''' the errMsg string.  The operation is defined by the name.
    ''' </summary>
    ''' <param name="fetchName"></param>
    ''' <param name="dsData"></param>
    ''' <param name="errMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Thin, ISystemArguments.ClientTypeIndex.Web
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

        End Select

        Select Case fetchName

            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Returns a list of EmptyContainerTypes.  Used when binding EmptyContainerTypes to controls
    ''' within the client UI and as a return type to Iqueryable methods
    ''' </summary>
    ''' <returns>List of EmptyContainerTypes</returns>
    ''' <remarks></remarks>
    Public Function ListAsEmptyContainerTypes() As List(Of EmptyContainerType)
        Return ListAsEmptyContainerTypes(Nothing)
    End Function

    ''' <summary>
    ''' Returns a list of EmptyContainerTypes
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ListAsEmptyContainerTypes(ByVal filterArgs As IFilterArguments) As List(Of EmptyContainerType)
        Dim result As New List(Of EmptyContainerType)

        Dim sSQLDefault As String = "SELECT  " &
                       "EmptyContainerTypeId, " &
                       "EmptyContainerCode, " &
                       DISPLAY_FIELDNAME & ", " &
                       "ValuePerUnit, " &
                       "DeletedDate, " &
                       "CreatedDateTime, " &
                       "ConcurTimeStamp" &
            " FROM [dbo].[EmptyContainerType]"


        Dim sOrderSQLDefault As String = String.Empty

        Dim datTable As DataTable
        Using myCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQLDefault, sOrderSQLDefault)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCommand)
        End Using

        Dim datObject As EmptyContainerType

        For Each row As DataRow In datTable.Rows
            datObject = New EmptyContainerType(mSysArgs, mDbTransaction)
            datObject.OpenRecordByDataRow(row)

            result.Add(datObject)
        Next

        Return result

    End Function

    ''' <summary>
    ''' Queryable list for DeletedDate
    ''' </summary>
    ''' <param name="value">Date</param>
    ''' <returns>Return a queryable list</returns>
    ''' <remarks></remarks>
    Public Function EmptyContainerTypesByDeletedDate(ByVal value As Date) As IQueryable(Of EmptyContainerType)
        Dim filterArgs As New FilterArguments

        'Objects must have been deleted AFTER the DeletedDate
        'Note we are using >=, so check for deletedDate being 
        'one minute before midnight
        filterArgs.DeletedDate(">=") = value

        Return EmptyContainerTypes(filterArgs)
    End Function

    ''' <summary>
    ''' List as datatable for DeletedDate
    ''' </summary>
    ''' <param name="value">Date</param>
    ''' <returns>Return a populated data table</returns>
    ''' <remarks>
    ''' This defines the default list that will be used in ComboBox or ListBox controls on the client.
    ''' </remarks>
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments

        'Objects must have been deleted AFTER the DeletedDate
        'Note we are using >=, so check for deletedDate being 
        'one minute before midnight
        filterArgs.DeletedDate(">=") = value

        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' List as List for DeletedDate
    ''' </summary>
    ''' <param name="value">Date</param>
    ''' <returns>Return a populated List</returns>
    ''' <remarks></remarks>
    Public Function ListAsEmptyContainerTypesByDeletedDate(ByVal value As Date) As List(Of EmptyContainerType)
        Dim filterArgs As New FilterArguments

        'Objects must have been deleted AFTER the DeletedDate
        'Note we are using >=, so check for deletedDate being 
        'one minute before midnight
        filterArgs.DeletedDate(">=") = value

        Return ListAsEmptyContainerTypes(filterArgs)
    End Function

    ''' <summary>
    ''' List as datatable for DeletedDate.  This is used to populate combobox controls.
    ''' </summary>
    ''' <param name="value">Date</param>
    ''' <returns>Return a populated Datatable</returns>
    ''' <remarks>
    ''' This defines the default list that will be used in ComboBox or ListBox controls on the client.
    ''' </remarks>
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments


        'Objects must have been deleted AFTER the DeletedDate
        'Note we are using >=, so check for deletedDate being 
        'one minute before midnight
        filterArgs.DeletedDate(">=") = value


        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' List as datatable for DeletedDate.  This is used to populate combobox controls.
    ''' </summary>
    ''' <param name="value">Date</param>
    ''' <returns>Return a populated Datatable</returns>
    ''' <remarks>
    ''' This defines the default list that will be used in ComboBox or ListBox controls on the client.
    ''' </remarks>
    Public Function FetchListForComboControlByDeletedDateExcludeNa(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments


        'Objects must have been deleted AFTER the DeletedDate
        'Note we are using >=, so check for deletedDate being 
        'one minute before midnight
        filterArgs.DeletedDate(">=") = value

        ' Id > 0 drops both the -1 row and any row with key 0, in addition to the deleted-date
        ' filter above.
        filterArgs.Id(">") = 0

        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Record Count By DeletedDate
    ''' </summary>
    ''' <param name="value">Date</param>
    ''' <returns>Return a record count</returns>
    ''' <remarks></remarks>
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer

        Dim filterArgs As New FilterArguments

        'Objects must have been deleted AFTER the DeletedDate
        'Note we are using >=, so check for deletedDate being 
        'one minute before midnight
        filterArgs.DeletedDate(">=") = value


        Return RecordCount(filterArgs)
    End Function


#End Region 'List Methods

#End Region 'Basic Instance Methods

#Region "Construction"

    ''' <summary>
    ''' Default Constructor for the datObject class with no
    ''' session manager specified.  
    ''' </summary>
    ''' <remarks>Will usually default to just letting the database interne connection strings be used!</remarks>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Overload of new to allow the passing of a data session
    ''' </summary>
    ''' <param name="sysArgs">Instance of Database class set up by the caller.</param>
    ''' <remarks>Can be used, for example, to specifically connect to a user selected database (such as configuration)
    ''' or when the program has the user logged into a number of systems with differing credentials.
    ''' </remarks>
    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    ''' <summary>
    ''' Default class constructor which links this business class to an existing DbTransaction
    ''' </summary>
    ''' <param name="transaction"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    ''' <summary>
    ''' Contructor linked to existing system arguments and an existing DbTransaction</summary>
    ''' <param name="sysArgs">Instance of Database class set up by the caller.</param>
    ''' <param name="transaction">Instance of an existing DbTransaction</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub


    ''' <summary>
    ''' Apply any defaults for a new object
    ''' </summary>
    ''' <param name="sysArgs"></param>
    ''' <param name="transaction"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)

        ' ClassNameAsWords feeds the user messages built in DeleteRecord and DeleteRecordOK.
        ClassNameAsWords = ClassNameToText

        'if the table has a deleted date then make sure it is marked 
        'as does as methods like list by filter args rely on this to 
        'filter out deleted items
        UsesDeletedDate = True
    End Sub


#End Region

#Region "Constants and Enums"

    ''' <summary>
    ''' Statically typed filter class that returns the Constants that define 
    ''' table fields (columns).
    '''
    ''' These Static Types are there to prevent spelling mistakes in code by allowing intellisense
    ''' to suggest what fields are available for the current or related tables.  
    '''
    ''' Any field of the table can be used as a filter argument
    ''' </summary>
    ''' <remarks></remarks>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        'NB. ALL FIELDNAMES MUST BE MAPPED TO A DATABASE COLUMN! otherwise you will get a compile time error!
        'NB. Ensure any field used as a filter has the correct dbType else explicit DB conversion issues will occur.

        Public Property [Id](Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' A filter with no Id set reads back as 0.
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.EmptyContainerTypeId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.EmptyContainerTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property EmptyContainerCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.EmptyContainerCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.EmptyContainerCode, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property EmptyContainerDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property ValuePerUnit(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.ValuePerUnit, 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.ValuePerUnit, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub


        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return Me.GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Basic filter arguments
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()

            ' Every new filter starts with the default deleted-date parameter, including those
            ' built for uniqueness checks, record opens and deletes.
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)

        End Sub
    End Class 'FilterArguments

    ''' <summary>
    ''' Statically typed Enum class that returns the constants that match the table fields (columns).
    '''
    ''' These are used as a list of the fields in the table by the DbProvider or by other enumerations
    ''' rather than being used directly in user code.  The compiler will then suggest the column name
    ''' from the Enum.
    '''
    ''' </summary>
    ''' <remarks></remarks>
    Public Class FieldNames
        'NB. ALL FIELDNAMES MUST BE MAPPED TO A DATABASE COLUMN! otherwise you will get a compile time error!

        'NB. The naming of the three primary key constants is not consistent across all the tables.
        ' - The first constant ID is added so that this name can always be used in code.
        ' - The second constant is the actual field name used in the database for the primary key and is used in this class for the OpenRecordSelect constant.
        ' It can be used in code or by stored procedures.
        ' - the third constant is used as the primary display field for combo boxes etc. and in some instances where a generic descriptive field name is used 
        ' in code to access the particular tables display information. For example as the FindMember in a BusinessClass.
        ' In some cases all three names will be identical.

        ' Optionally create a constant named after the primary key.
        ' This may possibly be used by stored procedures.
        Public Const [Id] As String = "EmptyContainerTypeId" 'Rename to same as EmptyContainerTypeId for Volumes generation

        'Base table primary key - This is the actual fieldname used in the database as
        ' the primary key. It may not be used when the primary key is also a foreign key
        ' in a 1 to 1 relationship.
        Public Const EmptyContainerTypeId As String = "EmptyContainerTypeId"

        ' These constants are used in code (Open, Save, Validate, ListAs........).
        ' They can also be used for comboBox display fields and also as the
        ' default column to be searched in a FindMember.
        Public Const EmptyContainerCode As String = "EmptyContainerCode"
        Public Const EmptyContainerDescription As String = "EmptyContainerDescription"
        Public Const ValuePerUnit As String = "ValuePerUnit"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        ' Use this base Field Name list in SELECT and FETCH statements
        Public Const OpenRecordSelect As String = "SELECT  " &
            EmptyContainerTypeId & ", " &
            EmptyContainerCode & ", " &
            EmptyContainerDescription & ", " &
            ValuePerUnit & ", " &
            DeletedDate & ", " &
            CreatedDateTime & ", " &
            ConcurTimeStamp &
        " FROM [dbo].[EmptyContainerType]"

        ''' <summary>Returns all the field names of the table.</summary>
        ''' <returns>String array of field names</returns>
        Public Overloads Shared Function ToArray() As String()
            ' The order here matches OpenRecordSelect and the columns built in mDataTableInit.
            ' GetFieldNames and InitDataRow use this list, so every new column must be added
            ' to all three places.
            Return New String() {FieldNames.EmptyContainerTypeId,
                                 EmptyContainerCode,
                                 EmptyContainerDescription,
                                 ValuePerUnit,
                                 DeletedDate,
                                 CreatedDateTime,
                                 ConcurTimeStamp
                                 }
        End Function
    End Class

#End Region 'Constants and Enums

    ''' <summary>
    ''' Returns the base SELECT statement used to open a record.
    ''' </summary>
    ''' <returns>The SELECT statement</returns>
    ''' <remarks></remarks>
    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

#Region "RecordData Methods"

    ''' <summary>
    ''' Get the object data property set (Data Record) for this data object.
    ''' </summary>
    ''' <value></value>
    ''' <remarks>
    ''' Each Data Object type has a set of defined Properties which can be defined
    ''' in a meta field attribute.
    ''' They can be retrieved as a Data Record and used or serialised in a free form
    ''' </remarks>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal dataValues As Dictionary(Of Object, Object))

            ' Assigning RecordData before any row exists creates one through NewData, so the
            ' setter also works on a freshly constructed object.
            If mDataRow Is Nothing Then
                NewData()
            End If

            ' The row is filled first and the flags below are then derived from it. A key of 0
            ' makes the object new, OldId follows the loaded key, and RecordIsDeleted follows
            ' DeletedDate. Changing that order would derive the flags from stale values.
            Data.RecordDataToDataRow(dataValues, mDataRow)

            'ReIntialise the old Id 	
            OldId = Me.ID

            'Flags for time editors and deleted records marked as inactive
            mbIsNew = CInt(mDataRow("EmptyContainerTypeId")) = 0

            'This flag is set to reduce unecessary, expeccive database loads
            'when testing flags like DeletedDate
            RecordIsDeleted = Me.DeletedDate <> Constants.EmptyDateValue
        End Set
    End Property


#End Region 'RecordData Methods

#Region "Define data repository"

    ''' <summary>
    ''' Initialise this datatables structure (columns) and set its primary key.
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub mDataTableInit()

        mDataTable = New DataTable

        With mDataTable
            Dim col As DataColumn

            'Primary Key field
            col = New DataColumn(FieldNames.EmptyContainerTypeId, GetType(System.Int32))
            ' A key default of 0 is what makes a new row count as new in ID, OpenRecord and
            ' the RecordData setter.
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn(FieldNames.EmptyContainerCode, GetType(System.String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn(FieldNames.EmptyContainerDescription, GetType(System.String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn(FieldNames.ValuePerUnit, GetType(System.Decimal))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn(FieldNames.DeletedDate, GetType(System.DateTime))
            ' New rows start active. The DeletedDate setter and the RecordData setter compare
            ' against this same value.
            col.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(col)

            col = New DataColumn(FieldNames.CreatedDateTime, GetType(System.DateTime))
            .Columns.Add(col)

            ' A Nothing default makes the timestamp read as Nothing until the first save, and
            ' the update command would then send it as its parameter value.
            col = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            col.DefaultValue = Nothing
            .Columns.Add(col)

        End With
    End Sub

#End Region

    Public Function CountEmptyContainerWithTrackInventory(ByVal emptyContainerTypeId As Integer) As Integer
        ' COUNT of TrackInventory counts the joined pallet type rows. The filters below limit
        ' them to this container type, TrackInventory = 1 and PalletTypeID > 0. A type with no
        ' matching pallet types returns 0.
        Dim sql As String = "SELECT 
		                    Count(PackagingMaterial.TrackInventory) As Result
                      FROM            
		                    PalletType INNER JOIN
                            PackagingMaterial ON PalletType.PackagingMaterialId = PackagingMaterial.PackagingMaterialId INNER JOIN
                            EmptyContainerType ON PalletType.EmptyContainerTypeId = EmptyContainerType.EmptyContainerTypeId"
        Dim filterArgs As New FilterArguments

        filterArgs.AddParameter(TABLE_NAME, "EmptyContainerTypeId",
                                DbType.Int32, emptyContainerTypeId, "=")

        filterArgs.AddParameter("[dbo].[PackagingMaterial]", "TrackInventory",
                                DbType.Int32, 1, "=")

        filterArgs.AddParameter("[dbo].[PalletType]", "PalletTypeID",
                                DbType.Int32, 0, ">")

        'Compile the String array and build the filter using the args given
        Dim sqlFilterString As String = Data.CreateWhereFromArrayList(filterArgs.FilterParameters)

        ' This query runs on SysArgs with no transaction, so it does not see uncommitted
        ' changes made through mDbTransaction.
        Using myCommand = Data.CreateCommand(SysArgs, Nothing, filterArgs,
                                             sql, sqlFilterString,
                                             String.Empty, String.Empty)

            'Return the record count.
            Return Data.ExecuteScalar(Of Integer)(SysArgs, myCommand, Nothing)

        End Using
    End Function

#End Region

End Class  'EmptyContainerType

'EOF
