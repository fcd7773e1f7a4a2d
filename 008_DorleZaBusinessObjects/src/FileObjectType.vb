Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel
Imports System.Data.Common
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Text
Imports Torvovia.Core
Imports Torvovia.Interfaces

<DataContract()> _
Public Class FileObjectType
    Inherits BaseBusinessClass

    ''' <summary>
    ''' This is the same string as FieldNames.FileObjectTypeDescription, and the two are used
    ''' interchangeably. The insert SQL names the parameter from FieldNames while
    ''' SaveRecordDbCommandCreateAddParameters names it from this constant.
    ''' GetPropertysFieldName also matches it as a property name. Changing only one breaks
    ''' parameter binding and filter mapping.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "FileObjectTypeDescription"
    Public Const ClassNameToText As String = "File Object Type"
    ''' <summary>
    ''' The insert and update SQL spell out [dbo].[FileObjectType] directly, so changing this
    ''' constant alone leaves those statements pointing at the old table.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[FileObjectType]"

    Public SkipDbUniquesness As Boolean

    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' The Id is left without an alias so it can still serve as the key column, while the other
    ''' columns get readable grid captions.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT FileObjectTypeId, FileObjectTypeCode As [File Object Type Code], FileObjectTypeDescription As [File Object Type Description] FROM [dbo].[FileObjectType]"
    ''' <summary>
    ''' The leading space lets this be appended directly after the WHERE text.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY FileObjectTypeDescription"

    ' *********************************************
    ' Enum will have to be manually maintained !!!!
    ' *********************************************
    Public Enum FileObjectTypeIndex
        ''' <summary>
        ''' Undefined takes 0 implicitly, and the rest follow Customer in sequence: Order 2,
        ''' InwardsReceipt 3, Packrun 4. Inserting a member shifts every value after it.
        ''' </summary>
        Undefined
        Customer = 1
        Order
        InwardsReceipt
        Packrun
        CustomerOrder = Order
    End Enum

    ''' <summary>
    ''' These names must match the column names created in mDataTableInit, which are spelled out
    ''' as literals there.
    ''' </summary>
    Public Class FieldNames

        ' *********************
        ' Common field names
        ' *********************
        Public Const Id As String = "FileObjectTypeId"

        ' *********************
        ' Specific field names
        ' *********************
        Public Const FileObjectTypeId As String = "FileObjectTypeId"
        Public Const FileObjectTypeCode As String = "FileObjectTypeCode"
        Public Const FileObjectTypeDescription As String = "FileObjectTypeDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        ''' <summary>
        ''' The same column list is repeated in FileObjectTypes, ListAsFileObjectTypes and
        ''' GetOpenRecordSelect. A column added to the table has to go into each of them.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  " & _
                                            FileObjectTypeId & ", " & _
                                            FileObjectTypeCode & ", " & _
                                            FileObjectTypeDescription & ", " & _
                                            DeletedDate & ", " & _
                                            CreatedDateTime & ", " & _
                                            ConcurTimeStamp & " " & _
                                            "FROM " & TABLE_NAME

        ''' <summary>
        ''' InitDataRow and GetFieldNames both use this list, so a column missing here is
        ''' neither copied to new rows nor reported as a field.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {FileObjectTypeId, _
                    FileObjectTypeCode, _
                    FileObjectTypeDescription, _
                    DeletedDate, _
                    CreatedDateTime, _
                    ConcurTimeStamp}
        End Function
    End Class

    ''' <summary>
    ''' Every new instance starts with the DeletedDate parameter from the base class. Callers
    ''' that call ClearFilterParameters drop it. DeleteAllRecords, FetchList with Nothing,
    ''' FileObjectTypes() and the ByDeletedDate helpers do not call it.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Sub New()

            AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)

        End Sub

        ''' <summary>
        ''' The getter returns 0 when no Id filter is set. The optional operator is part of the
        ''' filter, so .Id("&lt;&gt;") = 5 and .Id("=") = 5 set different conditions on the same
        ''' column.
        ''' </summary>
        Public Property Id(Optional ArithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.FileObjectTypeId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.FileObjectTypeId, DbType.Int32, value, ArithOperator)
            End Set
        End Property

        Public Property FileObjectTypeCode(Optional ArithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.FileObjectTypeCode, "")
            End Get
            Set(value As String)
                ' The filter is sent as AnsiString, while
                ' SaveRecordDbCommandCreateAddParameters writes the code as String.
                SetFilter(TABLE_NAME, FieldNames.FileObjectTypeCode, System.Data.DbType.AnsiString, value, ArithOperator)
            End Set
        End Property

        Public Property FileObjectTypeDescription(Optional ArithOperator As String = "=") As String
            Get
                ' The column name comes from DISPLAY_FIELDNAME, which must stay equal to
                ' FieldNames.FileObjectTypeDescription.
                Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, System.Data.DbType.AnsiString, value, ArithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ArithOperator As String = "=") As DateTime
            Get
                ' DateTime.MinValue is returned when no DeletedDate filter is set, not
                ' EmptyDateValue.
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.DeletedDate, DateTime.MinValue)
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, ArithOperator)
            End Set
        End Property

        Public Sub DeletedDateRangeSet(fromDate As DateTime, toDate As DateTime)

            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)

        End Sub

        Public Property CreatedDateTime(Optional ArithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.CreatedDateTime, DateTime.MinValue)
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, ArithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(fromDate As DateTime, toDate As DateTime)

            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)

        End Sub

        ''' <summary>
        ''' IsTimeStampCurrent uses this filter together with the Id. Binary matching compares
        ''' the full byte array.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ArithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, ArithOperator)
            End Set
        End Property

    End Class

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments

        Return New FilterArguments()

    End Function

    ''' <summary>
    ''' VB's Select Case on strings is case sensitive by default, so "ID" matches the ID
    ''' property and "Id" does not. DISPLAY_FIELDNAME is used here as the name of the
    ''' description property. Any other member throws NotSupportedException, which the filter
    ''' expression builder receives.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String

        Dim mName As String = m.Name

        Select Case mName
            Case "ID"
                Return FieldNames.FileObjectTypeId
            Case "FileObjectTypeCode"
                Return FieldNames.FileObjectTypeCode
            Case DISPLAY_FIELDNAME
                Return FieldNames.FileObjectTypeDescription
            Case "DeletedDate"
                Return FieldNames.DeletedDate
            Case "CreatedDateTime"
                Return FieldNames.CreatedDateTime
            Case "ConcurTimeStamp"
                Return FieldNames.ConcurTimeStamp
        End Select

        Throw New NotSupportedException("Using the property '" & mName & "' in filter expressions is not supported.")

    End Function

    ' ***************************************************************
    ' Used for determining if it is OK to display action buttons in
    ' default data operations and also for certain jQuery processing
    ' ***************************************************************
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean

        Get

            ' Returning False turns off the generic action buttons and jQuery processing for
            ' this type.
            Return (False)

        End Get

    End Property

    ' **************************************************************
    ' A meaningful description of the current object
    ' **************************************************************
    Public Overrides Function ToString() As String

        Return UniqueDescription

    End Function

    ' ****************************************************************
    ' UniqueDescription should return one string containing field 
    ' values that combined have a unique meaning - can be used by Sql 
    ' calls to return a specific record
    ' ****************************************************************
    Public Overrides ReadOnly Property UniqueDescription As String

        Get

            Dim SB As StringBuilder = New StringBuilder()

            ' SB is always empty at this point, so no separator is written. The check only has
            ' an effect if further fields are appended before it. The result is the trimmed
            ' code, or "" when no code is set.
            If (SB.Length > 0) Then SB.Append(", ")
            SB.Append(FileObjectTypeCode)

            Return SB.ToString

        End Get

    End Property

    ' ***************************************************************************************
    ' This property is used by Windows Forms to determine which field is populated when the
    ' 'Find' key is pressed on a combo or list box. It should designate the unique key field
    ' preferably.
    ' ***************************************************************************************
    Public Overrides ReadOnly Property FindMember As String

        Get

            ' Code is the field filled when a user searches a combo or list box, because it is
            ' the field checked for uniqueness.
            Return FieldNames.FileObjectTypeCode

        End Get

    End Property

    ' ****************************************************
    ' A unique field which identifies the Class'es table.
    ' ****************************************************
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String

        Get

            Return FieldNames.FileObjectTypeId

        End Get

    End Property

    ' *********************************************
    ' This should resolve to the table's primary key
    ' *********************************************
    Public Overrides ReadOnly Property ValueMember As String

        Get

            Return FieldNames.FileObjectTypeId

        End Get

    End Property

    ' **********************************************************************************************
    ' This should be the field name to display in UI operations, e.g. ComboBox, ListBox, DataGridView
    ' **********************************************************************************************
    Public Overrides ReadOnly Property DisplayMember As String

        Get

            Return DISPLAY_FIELDNAME

        End Get

    End Property

    ' **********************************************
    ' Returns a table name that this object refers to
    ' **********************************************
    Public Overrides ReadOnly Property TableName As String

        Get

            Return TABLE_NAME

        End Get

    End Property

    ' ******************************************************************************************
    ' Property returns True if the object has been updated sucessfully by the Save method.
    ' if this is a new object then the property should be true if an auto increment primary id 
    ' has been populated
    ' ******************************************************************************************
    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean

        Get

            Return MyBase.ObjectHasBeenUpdated

        End Get

    End Property

    ' **************************************************************************************
    ' Object.Id property maps through to the primary key field. Normally it will map to an
    ' auto increment Id
    ' **************************************************************************************
    Public Overrides Property ID As Object

        Get

            ' A null Id reads as 0, the same value as the Undefined enum member and the marker
            ' RecordData uses for a new record.
            If IsDBNull(mDataRow.Item(FieldNames.FileObjectTypeId)) Then Return 0
            Return mDataRow.Item(FieldNames.FileObjectTypeId)

        End Get


        Set(value As Object)

            ' Nothing and DBNull are both stored as DBNull, and the getter above then reports
            ' 0.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow.Item(FieldNames.FileObjectTypeId) = System.DBNull.Value
            Else
                mDataRow.Item(FieldNames.FileObjectTypeId) = value
            End If

        End Set

    End Property

    ' ************************
    ' Begin property accessors
    ' ************************
    <DisplayName("Code")>
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, FieldNames.FileObjectTypeCode)>
    <StringLength(10)>
    <Required(ErrorMessage:="Code is required")>
    Public Property FileObjectTypeCode As String
        Get
            ' This reads the column without a DBNull check. The column default of "" in
            ' mDataTableInit keeps rows created in memory from holding DBNull.
            Return mDataRow.Item(FieldNames.FileObjectTypeCode)
        End Get
        Set(Value As String)
            ' VB's Trim returns "" for Nothing, so assigning Nothing stores an empty code,
            ' which ValidateRecord then rejects. The 10-character limit is enforced only
            ' through the StringLength attribute, not by ValidateRecord.
            mDataRow.Item(FieldNames.FileObjectTypeCode) = Trim(Value)
        End Set
    End Property

    <DisplayName("Description")>
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, FieldNames.FileObjectTypeDescription)>
    <StringLength(50)>
    <Required(ErrorMessage:="Description is required")>
    Public Property FileObjectTypeDescription As String
        Get
            Return mDataRow.Item(DISPLAY_FIELDNAME)
        End Get
        Set(Value As String)
            ' As with the code, Nothing becomes "", and the 50-character limit comes only from
            ' the attribute.
            mDataRow.Item(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property

    <DisplayName("Deleted Date")>
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate As Date
        Get
            Return mDataRow.Item(FieldNames.DeletedDate)
        End Get
        Set(Value As Date)
            ' For a Date, Nothing is Date.MinValue, and it is stored as EmptyDateValue. Any
            ' other date marks the record deleted. Example: assigning Nothing leaves the
            ' record active, while assigning today's date flags it as deleted.
            If Value = Nothing Then Value = Constants.EmptyDateValue
            RecordIsDeleted = (Not (Value = Constants.EmptyDateValue))
            mDataRow.Item(FieldNames.DeletedDate) = Value
        End Set
    End Property

    <DisplayName("Created Date Time")>
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime As Date
        Get
            ' The column has no default, so a row that did not come from AddNew or the
            ' database reads as Nothing, which is Date.MinValue here.
            If IsDBNull(mDataRow.Item(FieldNames.CreatedDateTime)) Then Return Nothing
            Return mDataRow.Item(FieldNames.CreatedDateTime)
        End Get
    End Property

    <DisplayName("Concur Time Stamp")>
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)>
    <UIHint("HiddenInput")>
    Public Overloads Overrides Property ConcurTimeStamp As Byte()
        Get
            If IsDBNull(mDataRow.Item(FieldNames.ConcurTimeStamp)) Then Return Nothing
            Return mDataRow.Item(FieldNames.ConcurTimeStamp)
        End Get
        Set(Value As Byte())
            mDataRow.Item(FieldNames.ConcurTimeStamp) = Value
        End Set
    End Property

    ' *****************************************************
    ' Returns a list of Customer Files for this object type
    ' *****************************************************
    Public ReadOnly Property CustomerFiles As List(Of CustomerFile)

        Get
            ' Each read creates a new CustomerFile on the same system arguments and
            ' transaction and queries again; nothing is cached. The second argument is this
            ' record's CreatedDateTime, the same position ReActivateChildRecords fills with a
            ' deleted date.
            Dim datCustomerFile As New CustomerFile(mSysArgs, mDbTransaction)
            Return datCustomerFile.ListAsCustomerFilesByFileObjectTypeId(Me.ID, Me.CreatedDateTime)
        End Get

    End Property

    ' ********************************************************************************
    ' Creates a new record in memory resetting all properties back to their defaults 
    ' (optional). ConcurTimeStamp, CreateDateTime are not cleared. Updates the object
    ' and populates the data row.
    ' ********************************************************************************
    Public Overrides Sub AddNew()

        ' *********************************************************************************
        ' First, perform all the "reset details" 
        ' *********************************************************************************
        mbIsNew = True
        ' OldId 0 means there is no row to update. SaveRecordDbCommandCreate takes the insert
        ' path because mbIsNew is True.
        OldId = 0
        RecordIsDeleted = False

        ' ********************************************
        ' Set new DataRow with appropriate table schema
        ' ********************************************
        mDataRow = CreateDataRow()

        ' ******************************************************
        ' Set all default values
        ' ******************************************************
        mDataRow.Item(FieldNames.CreatedDateTime) = Date.Now
        ' An active record is one whose DeletedDate equals EmptyDateValue. RecordIsDeleted,
        ' the DeletedDate setter and RecordData all test against this value.
        mDataRow.Item(FieldNames.DeletedDate) = Constants.EmptyDateValue

    End Sub

    ' *************************************************************************************
    ' Clone functionality will default the current data into a new record in memory, ready 
    ' for the user to save as new.
    ' Note: This will not do a ToFilterArguments 'find'. To do a find, set the criteria and 
    ' hit the 'find' button.
    ' *************************************************************************************
    Public Overrides Sub Clone()

        ' *****************************************************************
        ' Force this object to become a new object, like AddNew.
        ' ****************************************************************
        mbIsNew = True

        ' *****************************************************************
        ' Set the Clone record to populate a new record when saved.
        ' *****************************************************************
        OldId = 0

        ' *****************************************************************************
        ' Clear the Id property, ready for a new Id
        ' *****************************************************************************
        mDataRow.Item(FieldNames.FileObjectTypeId) = 0

    End Sub

    ' ***********************************************************
    ' Returns True if a record exists based on the filter values
    ' passed
    ' ***********************************************************
    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean

        Return MyBase.RecordExists(filterArgs)

    End Function

    ' **************************************************
    ' Returns True if a record exists for the given Id
    ' **************************************************
    Public Overrides Function RecordExists(value As Object) As Boolean

        ' Only DBNull returns False directly. Any other value is converted to Integer by the
        ' Id setter, which throws for non-numeric input.
        If IsDBNull(value) Then Return False

        Dim filterArgs As New FilterArguments()

        With filterArgs
            ' Clearing removes the DeletedDate parameter added in the FilterArguments
            ' constructor. Only the Id decides the result, so a deleted record still exists.
            .ClearFilterParameters()
            .Id("=") = value
        End With

        Return RecordExists(filterArgs)

    End Function

    ' ***********************************************************************************
    ' Initialises a data row to be ready for AddNew record (Empty or in some circumstance
    ' populated with existing row data)
    ' ***********************************************************************************
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)

        ' ***********************************************
        ' Create a temporary data table so that dataRow
        ' inherits the default values etc in this class.
        ' ***********************************************
        Dim datThis As New FileObjectType(mSysArgs, mDbTransaction)
        ' A new instance builds its own mDataTable, so its column defaults from mDataTableInit
        ' can be copied into dataRow without touching this object's row.
        Dim datTable As DataTable = datThis.mDataTable
        Dim tmpDataRow As DataRow = datTable.NewRow()

        ' ********************************************************************************
        ' Set the default values using a temp data row and the class variable default value
        ' settings in mDataTableInit.
        ' ********************************************************************************
        InitDataRow(dataRow, tmpDataRow, FieldNames.ToArray())

    End Sub

    ' *****************************************************
    ' Returns the Id (or 0 value) if <value> is found for
    ' the Code property
    ' *****************************************************
    Public Function GetIdByCode(value As String) As Integer

        Return MyBase.GetIdByCode(Of Integer)(value)

    End Function

    ' ****************************************************
    ' This method can be used to protect the database if 
    ' the table fields are modified improperly
    ' ****************************************************
    Public Overrides Function GetFieldNames() As String()

        Return FieldNames.ToArray()

    End Function

    ' **************************************************************
    ' OpenRecord
    ' Description: Populates the object with desired record
    ' Parameters: Id -> The record id desired. Mandatory parameter
    ' Returns:  -> Returns an IMethodResult with success or failure
    ' details
    ' **************************************************************
    Public Overrides Function OpenRecord(value As Object) As IMethodResult

        ' ****************************************
        ' Do not try to open the record with no Id
        ' ****************************************
        If value = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.NoRecords, "Unable to open record where Id has not been specified.")

        Dim filterArgs As FilterArguments = New FilterArguments()

        ' ************************************************************************************
        ' Set the arguments via strong typing, this will protect the query from 
        ' database field name changes.
        ' ************************************************************************************
        With filterArgs
            .ClearFilterParameters()
            ' CInt accepts numeric strings and rounds fractions to the nearest even number.
            ' Example: "5" gives 5, and 2.5 gives 2.
            .Id("=") = CInt(value)
        End With

        Return OpenRecordByFilterArguments(filterArgs)

    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult

        Return MyBase.OpenRecordByFilterArguments(filterArgs)

    End Function

    Public Function OpenRecordByFileObjectTypeCode(fileObjectTypeCode As String) As IMethodResult

        Dim filterArgs As New FilterArguments()

        With filterArgs
            .ClearFilterParameters()
            ' The argument is compared as given, while stored codes are trimmed when they are
            ' set. SQL Server ignores trailing spaces in an equality comparison but not
            ' leading ones, so " CUS" finds nothing.
            .FileObjectTypeCode("=") = fileObjectTypeCode
        End With

        Return OpenRecordByFilterArguments(filterArgs)

    End Function

    ' ***********************************************************
    ' Returns True if a record exists based on the filter values
    ' passed
    ' ***********************************************************
    Public Function RecordExistsForFileObjectTypeCode(fileObjectTypeCode As String) As Boolean

        Dim filterArgs As New FilterArguments()

        With filterArgs
            .ClearFilterParameters()
            ' Only the code is filtered, after the DeletedDate parameter has been cleared. A
            ' deleted record with this code still counts as existing.
            .FileObjectTypeCode("=") = fileObjectTypeCode
        End With

        Return RecordExists(filterArgs)

    End Function

    ' *****************************************************************************
    ' Saves a record based on the object's data. Record is validated and the user
    ' receives a notification as to any errors should there be any. Call the base
    ' SaveRecord(ByVal broadCastEvents As Boolean) with 'True' as parameter
    ' *****************************************************************************
    Public Overrides Function SaveRecord() As IMethodResult

        ' ************************
        ' Broadcast events by deafult
        ' ************************
        Return SaveRecord(True)

    End Function

    ' ************************************************************************************
    ' Saves a record based on the object's data. Record is validated and the user
    ' receives a notification as to any errors should there be any.
    ' Note:  If broadCastEvents is False then the event IObjectEvents.ObjectModified(...)
    ' will not be fired
    ' ************************************************************************************
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

        ' Paths that use Return bypass this variable. Only the Catch branch and the success
        ' branch fall through to End Function and return whatever was last assigned to it.
        SaveRecord = New MethodResult

        ' ************************************
        ' Set this object Id when Insert occurs
        ' ************************************
        Dim triggerEvent As IObjectEvents.zalbeRexAction
        ' The event kind is fixed before saving, because mbIsNew is set to False after a
        ' successful insert. Reading it afterwards would report a modification instead of an
        ' insertion.
        If mbIsNew Then
            triggerEvent = IObjectEvents.zalbeRexAction.ObjectInserted
        Else
            triggerEvent = IObjectEvents.zalbeRexAction.ObjectModified
        End If

        ' *****************
        ' Validate the data
        ' *****************
        ReOpenRequired = False
        ' Database checks are added to the same list even when local checks already failed.
        ' The user then sees every error in one pass, at the cost of the extra queries.
        Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
        ValidateRecordUsingDatabase(errors)

        If errors.Count > 0 Then

            Return New MethodResult(errors)

        Else

            ' ******************************************************************
            ' For jQuery UI SaveRecord originates from clientside AJAX operation
            ' ******************************************************************
            Select Case mSysArgs.ClientType

                ' Browser clients save through DalvaVanProvider. The HasChanges shortcut is
                ' skipped, and this object does not change its own mbIsNew, OldId or row state
                ' on this path.
                Case ISystemArguments.ClientTypeIndex.JQueryUI,
                     ISystemArguments.ClientTypeIndex.JQueryMobile

                    Dim serverSaveResult As MethodResult = New MethodResult
                    If mSysArgs.DalvaVanProvider.SaveRecordData(Me, serverSaveResult.ErrorMessage) Then

                        If broadCastEvents Then Broadcast(triggerEvent, ID)
                        serverSaveResult.Result = IMethodResult.MethodResultStatus.OK
                    Else
                        serverSaveResult.Result = IMethodResult.MethodResultStatus.FailWithMessage
                    End If

                    Return serverSaveResult

                Case Else

                    ' ****************************************************
                    ' No changes have been made so there is nothing to save
                    ' ****************************************************
                    If Not HasChanges Then Return New MethodResult(IMethodResult.MethodResultStatus.OK)

                    ' *******************
                    ' Declare a db object
                    ' *******************
                    Dim dbCommand As DbCommand

                    ' *******************************************************************
                    ' For WindowsForms and Web saving occurs directly via business layer
                    ' *******************************************************************

                    ' ************************************************
                    ' Save results of database operation if necessary
                    ' ************************************************
                    Try

                        dbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                        ' The update's WHERE needs both the Id the record was opened with
                        ' (OldId) and the timestamp read with it. If another user changed or
                        ' removed the row since then, nothing matches and 0 comes back. That
                        ' is reported as ConCurError, and ReOpenRequired tells the caller to
                        ' reload before saving again. The new timestamp is not copied into the
                        ' row in that case.
                        If ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand) = 0 Then

                            ReOpenRequired = True 'user data was modified since update attempt started.
                            Return New MethodResult(IMethodResult.MethodResultStatus.ConCurError)

                        Else

                            ' The Id is read back only for inserts. It is the SCOPE_IDENTITY
                            ' value from this command, so identity values from inserts in
                            ' other scopes do not leak in.
                            If mbIsNew Then mDataRow.Item(FieldNames.FileObjectTypeId) = mDb.GetParameterValue(dbCommand, "ReturnId")
                            ' The constant is never empty, so the new timestamp is always
                            ' copied back here. The next update must send this value or its
                            ' WHERE clause matches no row.
                            If FieldNames.ConcurTimeStamp.Length > 0 Then mDataRow.Item(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(dbCommand, "ConcurTimeStamp")

                            ' *******************************************
                            ' Audit the record as being saved for a user
                            ' *******************************************
                            SaveRecordAudit(triggerEvent)

                            ' **************************************************
                            ' Record has been saved so accept all modifications
                            ' **************************************************
                            mDataRow.AcceptChanges()

                            ' ******************************************************************************************
                            ' If broadCastEvents is True then 
                            ' Broadcast event notification to  all implements for generic BOFormObject interface
                            ' This will update forms that have registered themselves as implementing the interface
                            ' ******************************************************************************************
                            If broadCastEvents Then Broadcast(triggerEvent, ID)

                            ' **********************
                            ' Sets the OldId for ChangeTracking i.e. C.ChangeTracking.Id
                            ' the oldId in context to be used in a new audit entry
                            ' **********************
                            OldId = ID
                            mbIsNew = False ' After save for a new record, this is now an existing record

                            SaveRecord = New MethodResult(IMethodResult.MethodResultStatus.OK)

                        End If

                    Catch errmsg As Exception

                        ' On an exception mbIsNew, OldId and the row state stay as they were.
                        ' A repeated SaveRecord therefore tries the same insert or update
                        ' again.
                        SaveRecord = New MethodResult("Error Saving File Object Type", errmsg)

                    End Try

                    ' *******************************************************************
                    ' End of WindowsForms and Web saving occurs directly via data object
                    ' *******************************************************************

            End Select

        End If

    End Function

    ''' <summary>
    ''' For browser clients the whole operation goes to DalvaVanProvider. Otherwise the checked
    ''' values are handled first, then the unchecked ones, stopping at the first result that is
    ''' not OK.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject,
                                                  parentObjectTypeName As String,
                                                  parentId As Object,
                                                  checkedValues As Object(),
                                                  unCheckedValues As Object(),
                                                  optionalArgument As Object) As IMethodResult

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.JQueryUI,
                 ISystemArguments.ClientTypeIndex.JQueryMobile

                Dim serverSaveResult As MethodResult = New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me,
                                                                parentObjectTypeName,
                                                                parentId,
                                                                checkedValues,
                                                                unCheckedValues,
                                                                optionalArgument,
                                                                serverSaveResult.ErrorMessage) Then

                    serverSaveResult.Result = IMethodResult.MethodResultStatus.OK

                Else
                    serverSaveResult.Result = IMethodResult.MethodResultStatus.FailWithMessage
                End If

                Return serverSaveResult

            Case Else

                ' ************************************************************************************
                ' Add checkValues to collection if they don't already exist and remove any unchecked
                ' values if they do exist.
                ' ************************************************************************************
                Dim saveResult As IMethodResult
                ' CType throws InvalidCastException for a parentId that cannot convert to
                ' Integer, before anything is saved.
                Dim parentCustomerId As Integer = CType(parentId, Integer)
                Dim filterArgs As New FilterArguments()

                ' *********************
                ' Save the checked data
                ' *********************
                For i As Integer = 0 To checkedValues.Length - 1

                    ' *********************************************************
                    ' Permission has previously been checked so perform update
                    ' *********************************************************
                    Dim fileObjectTypeId As Integer = checkedValues(i)

                    filterArgs.ClearFilterParameters()
                    filterArgs.Id("=") = fileObjectTypeId

                    If Not RecordExists(filterArgs) Then
                        AddNew()
                        saveResult = SaveRecord(False)
                        ' The loop returns on the first failed save. Rows saved before that
                        ' are kept unless the surrounding transaction is rolled back.
                        If saveResult.Result <> IMethodResult.MethodResultStatus.OK Then Return saveResult
                    End If

                Next

                ' ********************************
                ' Now delete any unchecked values
                ' ********************************
                For i As Integer = 0 To unCheckedValues.Length - 1

                    ' *********************************************************
                    ' Permission has previously been checked so perform update
                    ' *********************************************************
                    Dim fileObjectTypeId As Integer = unCheckedValues(i)

                    filterArgs.ClearFilterParameters()
                    filterArgs.Id("=") = fileObjectTypeId

                    If Me.RecordExists(filterArgs) Then

                        ' EnforceDelete is left True on this object afterwards. It also
                        ' affects later DeleteRecord calls on the same instance.
                        Me.EnforceDelete = True
                        saveResult = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)

                        If saveResult.Result <> IMethodResult.MethodResultStatus.OK Then Return saveResult

                    End If

                Next

                filterArgs = Nothing

                Return New MethodResult(IMethodResult.MethodResultStatus.OK)

        End Select

    End Function


    ' ****************************************************************************************
    ' HasChanges is a check when Save(false) is called, if no changes have been made by the
    ' user or IO Id or Name has changed then no validation is conducted and the procedure
    ' exits. This is used mainly when Saving from child objects where the object data may not
    ' have been saved after the initial population of the record.
    ' ****************************************************************************************
    Public Overrides ReadOnly Property HasChanges As Boolean

        Get

            Return MyBase.HasChanges

        End Get

    End Property

    ' *****************************************************************
    ' SaveRecordDbCommandCreate
    ' Description: Creates a standardised script to update or insert a
    ' record. Can be overriden for alternative prepared update or
    ' insert prepared statements
    ' Parameter: bIsInsert will be true for insert or false for update
    ' *****************************************************************
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As _
              Microsoft.Practices.EnterpriseLibrary.Data.Database,
              bIsInsert As Boolean) As DbCommand

        ' *******************
        ' Declare a db object
        ' *******************
        Dim dbCommand As DbCommand = Nothing

        ' The command type is chosen from mbIsNew, while the parameters below follow
        ' bIsInsert. The two must agree, and SaveRecord passes mbIsNew for both. If they
        ' differ, an insert gets an InputOutput timestamp, or an update's @ConcurTimeStamp is
        ' sent as output only and matches no row.
        If mbIsNew Then

            ' **********************************
            ' Create insert table database query
            ' **********************************
            dbCommand = CreateInsertDbCommand(myDb)

        Else

            ' **********************************
            ' Create update table database query
            ' **********************************
            dbCommand = CreateUpdateDbCommand(myDb)

        End If

        ' **********************************
        ' Add parameters to the IDBCommand
        ' **********************************
        SaveRecordDbCommandCreateAddParameters(myDb, dbCommand, bIsInsert)

        Return dbCommand

    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand


        ' *****************************************
        ' Generate an insert Sql statement manually, 
        ' omit auto increments and non updatables
        ' *****************************************
        Dim strSql As New System.Text.StringBuilder
        strSql.Append("INSERT INTO [dbo].[FileObjectType](")
        strSql.Append(FieldNames.FileObjectTypeCode)
        strSql.Append(", ")
        strSql.Append(FieldNames.FileObjectTypeDescription)
        strSql.Append(", ")
        strSql.Append(FieldNames.DeletedDate)
        strSql.Append(") VALUES(")
        strSql.Append(" @" & FieldNames.FileObjectTypeCode)
        strSql.Append(", @" & FieldNames.FileObjectTypeDescription)
        strSql.Append(", @" & FieldNames.DeletedDate)
        ' Id, CreatedDateTime and ConcurTimeStamp are left out of the column list, so the
        ' database supplies them. Only the new Id and timestamp are read back. CreatedDateTime
        ' in memory keeps the client's Date.Now from AddNew until the record is reopened.
        strSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @" & FieldNames.ConcurTimeStamp & " = " & FieldNames.ConcurTimeStamp & " FROM [dbo].[FileObjectType] WHERE " & FieldNames.FileObjectTypeId & "= SCOPE_IDENTITY()")

        ' ******************
        ' Creates IDBCommand
        ' ******************
        Return myDb.GetSqlStringCommand(strSql.ToString)

    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

        ' ***************************************
        ' Generate the update statement manually
        ' ***************************************
        Dim strSql As New System.Text.StringBuilder
        strSql.Append("UPDATE ") : strSql.Append(TABLE_NAME) : strSql.Append(" SET ")
        strSql.Append(SaveRecordUpdateSQLGet)

        ' The SET list comes from SaveRecordUpdateSQLGet. Together with the timestamp test on
        ' the next line, the row has to match both the Id and the timestamp that were read
        ' with it.
        strSql.Append(" WHERE " & FieldNames.FileObjectTypeId & " = @WhereId")
        strSql.Append(" AND " & FieldNames.ConcurTimeStamp & " = @" & FieldNames.ConcurTimeStamp)

        ' This SELECT runs even when the update matched nothing, but SaveRecord discards the
        ' values on that path.
        strSql.Append("; SELECT @ReturnId=@WhereId, @" & FieldNames.ConcurTimeStamp & " = " & FieldNames.ConcurTimeStamp & " FROM [dbo].[FileObjectType] WHERE " & FieldNames.FileObjectTypeId & "=@WhereId")

        ' ******************
        ' Creates IDBCommand
        ' ******************
        Dim dbCommand As DbCommand = myDb.GetSqlStringCommand(strSql.ToString)

        ' **********************************
        ' Add parameters to the IDBCommand
        ' **********************************
        myDb.AddInParameter(dbCommand, "WhereId", System.Data.DbType.Int32, Me.OldId)

        Return dbCommand

    End Function

    ' ***************************************************************************************************
    ' Adds parameters to the database command for the stored sql statement
    ' and others dynamically created sql statement returned by the business layer.
    ' The Sql insert query should have the following format with an '@'for each EXTRA field required for
    ' the parameters added here:
    ' 
    ' INSERT INTO [dbo].[Customer](Code, Name) VALUES(@Code, @Name);
    ' SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp 
    ' FROM [dbo].[Customer] WHERE Id = SCOPE_IDENTITY()
    '
    ' The Sql update query should have the following format with an '@'for each EXTRA field required for
    ' the parameters added here:
    ' 
    ' UPDATE [dbo].[Customer] SET 
    ' Code=@Code, 
    ' Name=@Name
    ' WHERE Id = @WhereId; 
    ' SELECT @ReturnId = @WhereId, @ConcurTimeStamp = ConcurTimeStamp 
    ' FROM [dbo].[Customer] WHERE Id = @WhereId
    '
    ' *************************************************************************************************
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, myDbCommand As DbCommand, bIsInsert As Boolean)

        ' *************************************************************
        ' No special fields have been added to insert or update command        
        ' *************************************************************

        ' *********************************
        ' Add standard fields to the database
        ' *********************************
        myDb.AddInParameter(myDbCommand, FieldNames.FileObjectTypeCode, System.Data.DbType.String, Me.FileObjectTypeCode)
        ' The parameter name is DISPLAY_FIELDNAME, and it must equal
        ' FieldNames.FileObjectTypeDescription as used in the insert SQL.
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, System.Data.DbType.String, Me.FileObjectTypeDescription)
        ' DeletedDate is always written, and EmptyDateValue is written for an active record.
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, System.Data.DbType.DateTime, Me.DeletedDate)

        ' ******************************************************************
        ' Optimistic concurrency control
        ' In an insert, the Timestamp parameter is an 'Output' to the client
        ' In an update, Timestamp is an 'Input' and an 'Output' parameter
        ' ******************************************************************
        Dim concurTimeStampParam As SqlClient.SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@" & FieldNames.ConcurTimeStamp, System.Data.SqlDbType.Binary, 14)
        ' The cast to SqlClient.SqlCommand on the line above throws InvalidCastException for
        ' any command that is not a SQL Server one. On insert the timestamp only comes back.
        ' On update it is sent to match the WHERE clause, and the trailing SELECT overwrites
        ' it with the row's new value.
        If bIsInsert Then
            concurTimeStampParam.Direction = ParameterDirection.Output
        Else
            concurTimeStampParam.Direction = ParameterDirection.InputOutput
            concurTimeStampParam.Value = ConcurTimeStamp
        End If

        ' On update the trailing SELECT fills this with @WhereId, and on insert with
        ' SCOPE_IDENTITY(). SaveRecord reads it only for inserts.
        myDb.AddOutParameter(myDbCommand, "ReturnId", System.Data.DbType.Int32, 4)

    End Sub

    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

        ' ***********************************************************
        ' Verify the required fields have values. Return values have
        ' field names and associated broken rule message.
        ' ***********************************************************
        Dim errors As New List(Of IValidateRecordResult)

        With Me

            ' The setter trims values, so a code made only of spaces arrives here as "" and is
            ' caught. Length limits are not checked here.
            If String.IsNullOrEmpty(.FileObjectTypeCode) Then errors.Add(New ValidateRecordResult(FieldNames.FileObjectTypeCode, "Code must be specified."))
            If String.IsNullOrEmpty(.FileObjectTypeDescription) Then errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))

        End With

        Return errors

    End Function

    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

        ' ************************************************************************
        ' Check that no other record uses the same Code
        ' ************************************************************************
        Dim filterArgs As New FilterArguments()
        With filterArgs
            ' Clearing drops the DeletedDate parameter added in the FilterArguments
            ' constructor. Deleted records with the same code therefore also block the save,
            ' which is what the error message below tells the user.
            .ClearFilterParameters()
            .FileObjectTypeCode("=") = FileObjectTypeCode
            ' For a saved record this leaves the record itself out of the count. For a new or
            ' cloned record ID is 0, so every row with the same code counts. Example: editing
            ' Id 7 with code "CUS" fails only if some other Id already holds "CUS".
            .Id("<>") = ID
        End With

        ' The count is taken in the database, so two saves running at the same moment can both
        ' pass this check.
        If RecordCount(filterArgs) > 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.FileObjectTypeCode, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If

        ' *******************************************
        ' Verify that the Concurrency Time Stamp is Ok
        ' *******************************************
        If Not IsTimeStampCurrent() Then errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))

    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean

        ' ***********************************************
        ' For singe keys, base class function uses OldId
        ' ***********************************************
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True

        ' ***********************************************
        ' For compound fields override IsTimeStampCurrent
        ' by calling the base class with filter arguments
        ' ***********************************************
        Dim filterArgs As New FilterArguments()

        With filterArgs

            .ClearFilterParameters()
            ' OldId is the Id the record was opened with, the same value the update uses as
            ' @WhereId. This check runs before the save. The update's WHERE repeats the
            ' timestamp test in the database, which catches a change made between this
            ' validation and the update.
            .Id("=") = OldId
            .ConcurTimeStamp("=") = ConcurTimeStamp

        End With

        Return IsTimeStampCurrent(filterArgs)

    End Function

    ''' <summary>
    ''' A null value throws NullReferenceException on the Equals call. Only a boxed Integer 0 is
    ''' caught here; 0L or "0" go on to OpenRecord, whose own zero check then returns NoRecords.
    ''' </summary>
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

        ' **************************************
        ' Check that a valid record id was sent
        ' **************************************
        If value.Equals(0) Then

            Return New MethodResult(IMethodResult.MethodResultStatus.NoRecords, "Unable to delete " & ClassNameAsWords & " & record where FileObjectTypeId has not been specified.")

        End If

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.JQueryUI,
                 ISystemArguments.ClientTypeIndex.JQueryMobile

                Dim serverSaveResult As MethodResult = New MethodResult

                If mSysArgs.DalvaVanProvider.DeleteRecord(Me,
                                                         value,
                                                         ignoreWarnings,
                                                         EnforceDelete,
                                                         serverSaveResult.ErrorMessage) Then

                    If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.ObjectDeleted, value)
                    serverSaveResult.Result = IMethodResult.MethodResultStatus.OK

                Else
                    serverSaveResult.Result = IMethodResult.MethodResultStatus.FailWithMessage
                End If

                Return serverSaveResult

            Case Else


                ' **********************************************************
                ' Open record and init datarow variable for this pks record
                ' **********************************************************
                Try

                    ' This loads the row for value into this object and replaces any unsaved
                    ' data it held.
                    DeleteRecord = OpenRecord(value)

                    ' This uses And, not AndAlso, so GetServerDate is queried on every call whose open succeeded.
                    ' If the loaded DeletedDate is earlier than the server date and
                    ' EnforceDelete is off, OK is returned and no row is removed. This test
                    ' runs only after the OpenRecord in DeleteRecord succeeded.
                    If DeleteRecord.Result = IMethodResult.MethodResultStatus.OK AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                        ' *******************************************************************
                        ' Active records have a DeletedDate = EmptyDateValue set in AddNew.
                        ' *******************************************************************
                        Return New MethodResult(IMethodResult.MethodResultStatus.OK)
                    Else
                        If Not DeleteRecord.Result = IMethodResult.MethodResultStatus.OK Then Return DeleteRecord
                    End If

                    ' **************************************************************************************************
                    ' DeleteRecordOK is completed first as if fails, there is no need to run other validation methods
                    ' **************************************************************************************************
                    DeleteRecord = DeleteRecordOK(value, True)
                    ' The caller's ignoreWarnings is not passed here; True is. On this path
                    ' warnings from DeleteRecordOK never block the delete, and only its error
                    ' messages do.
                    If Not DeleteRecord.Result = IMethodResult.MethodResultStatus.OK Then Return DeleteRecord

                    ' **********************************************************
                    ' Delete any children that can be deleted along with parent
                    ' **********************************************************
                    DeleteRecord = DeleteChildren(value, broadCastEvents, ignoreWarnings)
                    If Not DeleteRecord.Result = IMethodResult.MethodResultStatus.OK Then Return DeleteRecord

                    ' *********************************
                    ' Now Delete the parent table row
                    ' *********************************
                    Dim filterArgs As New FilterArguments()

                    With filterArgs
                        .ClearFilterParameters()
                        .Id("=") = value
                    End With

                    ' The number of rows affected is not checked. A missing row still goes on
                    ' to the audit and returns OK.
                    Using dbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)

                        ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)

                    End Using

                    ' ****************************************************************************************
                    ' Deleted, Audit table entry
                    ' 
                    ' Created table audit entries will be created in the business layer's Save method for the
                    ' created Id: mDataTable.Rows(0)(FieldNames.Id) for an AddNew record.
                    '
                    ' If this is an AddNew record then this 'Created' event will be generated in this object's
                    ' SaveRecord() function instead.
                    ' ****************************************************************************************
                    RecordIsDeleted = True
                    ' The audit is written after the delete command has run, so a failed
                    ' command raises into the Catch block and leaves no audit entry.
                    DeleteRecordAudit()

                    ' **************************************************************************
                    ' Broadcast event notification to all implements for IBOBFormObject interface
                    ' This will update forms that have registered themselves as implementing the
                    ' interface.
                    ' **************************************************************************
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.ObjectDeleted, value)

                    Return New MethodResult(IMethodResult.MethodResultStatus.OK)

                Catch Exp As Exception

                    ' ************************************************
                    ' A try block is neccessary as VB.Net does not gracefully
                    ' set a constraint error if thrown out of the method
                    ' ************************************************
                    If TypeOf Exp Is SqlClient.SqlException Then
                        With CType(Exp, SqlClient.SqlException)
                            If .Number = 547 Then
                                Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(Exp.Message), Exp)
                            End If
                        End With
                    End If

                    Return New MethodResult("Error Deleting 'File Object Type' Record: " & Exp.Message, Exp)

                End Try

        End Select

    End Function

    ' **************************************************************************************************
    ' DeleteRecordOK is completed first as if fails, there is no need to run other validation methods
    ' **************************************************************************************************
    Public Overrides Function DeleteRecordOK(value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

        Dim customRet As New MethodResult(IMethodResult.MethodResultStatus.UnableToDelete)

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.JQueryUI,
                 ISystemArguments.ClientTypeIndex.JQueryMobile

                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me,
                                                          value,
                                                          customRet.ErrorMessage,
                                                          customRet.WarningMessage,
                                                          ignoreWarnings) Then

                    customRet.Result = IMethodResult.MethodResultStatus.OK

                Else
                    customRet.Result = IMethodResult.MethodResultStatus.UnableToDelete
                End If

                Return customRet

            Case Else

                ' **********************************************************
                ' Check other tables to see if there is a constraint on this
                ' pk. Delete not permitted if constrained.
                ' **********************************************************
                Dim thisName As String = ClassNameAsWords
                Dim datCustomerFile As New CustomerFile(mSysArgs, mDbTransaction)
                ' CType throws for a value that cannot convert to Integer. Assignments are
                ' counted as of the client's Date.Now, while DeleteRecord compares against the
                ' server date.
                Dim count As Integer = datCustomerFile.RecordCountByFileObjectTypeId(CType(value, Integer), Date.Now)

                ' The message ends with vbNewLine so that further checks can append their own
                ' lines. Any text here blocks the delete below, even when ignoreWarnings is
                ' True.
                If count > 0 Then customRet.ErrorMessage &= thisName & " is currently assigned to " & count & " " & datCustomerFile.ClassNameAsWords & " record(s), cannot delete" & vbNewLine

                ' *************************************************************
                ' If Errormessage property has been populated then return false
                ' *************************************************************
                If Len(customRet.ErrorMessage) > 0 Then

                    ' ******************************************************************************
                    ' Send a more informative message than a Sql Cascade error would create
                    ' ******************************************************************************
                    Return customRet

                Else

                    ' *******************************************************************************************************
                    ' Trap any warning messages. Delete alerts will return a warning message that can be presented as an
                    ' alert to the user. Warning message will block delete unless parameter ignoreWarnings has been passed
                    ' as True.
                    ' *******************************************************************************************************
                    If ignoreWarnings Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.OK)
                    ElseIf Len(customRet.WarningMessage) > 0 Then
                        Return customRet
                    Else
                        customRet.Result = IMethodResult.MethodResultStatus.OK
                        Return customRet
                    End If

                End If

        End Select

    End Function

    Public Overrides Function DeleteRecordsByIds(ids As Object(), broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult

        ' The worker instance is built from mSysArgs only, without mDbTransaction. The deletes
        ' it performs are not tied to this object's transaction.
        Return DeleteRecordsByIds(New FileObjectType(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

    End Function

    ' *********************************************************
    ' Deletes all records from table if no errors or constrains
    ' *********************************************************
    Public Overrides Function DeleteAllRecords() As IMethodResult

        ' The filter is not cleared, so the DeletedDate parameter from the FilterArguments
        ' constructor stays in force. Events are not broadcast, and warnings are not ignored.
        Dim filterArgs As New FilterArguments()

        Return DeleteRecordsByFilterArguments(filterArgs, False, False)

    End Function

    ' **************************************************************************
    ' Deletes child tables first, returns false if error in deleting or if a
    ' DeleteRecordOk returns false.
    ' **************************************************************************
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        Try

            ' No child rows are removed here. CustomerFile rows referring to this type are
            ' reported by DeleteRecordOK instead and stop the delete before this point.
            Return New MethodResult(IMethodResult.MethodResultStatus.OK)

        Catch errmsg As Exception

            Return New MethodResult("Error deleting child records for File Object Type", errmsg)

        End Try

    End Function

    Private Function GetDeleteFilterArguments() As FilterArguments

        ' *****************************************************************
        ' Tests whether or not an Enforced deletion is being processed. 
        ' This can also be used for generating delete alerts (alert if 
        ' related record exists before deleting) 
        ' *****************************************************************
        Dim filterArgs As New FilterArguments()
        ' With EnforceDelete the constructor's DeletedDate parameter is removed, so deleted
        ' rows are included as well.
        If EnforceDelete Then filterArgs.ClearFilterParameters()
        Return filterArgs

    End Function

    ' ****************************************************
    ' Override is required because DeletedDate field is a 
    ' member field of this table (not a pk field)
    ' ****************************************************
    Public Overrides Sub ReActivateRecord(value As Object)

        ' *****************************************************
        ' Only deleted records have a deleted date set to true
        ' *****************************************************
        If "DeletedDate".Length > 0 Then

            ' *****************************************************
            ' Get the record pertaining to pk = value
            ' *****************************************************
            Dim datThis As New FileObjectType(mSysArgs, mDbTransaction)

            ' A separate instance is used so that this object's row and state are left
            ' untouched. Any failure, from the open or from the save below, is thrown as
            ' InvalidOperationException rather than returned.
            Dim ret As IMethodResult = datThis.OpenRecord(value)
            If Not ret.Result = IMethodResult.MethodResultStatus.OK Then

                Throw New InvalidOperationException(ret.ErrorMessage)

            End If

            ' This is captured before DeletedDate is reset below, because the reset value
            ' would be useless to the children. The date is moved back one minute before it is
            ' passed on. Example: a parent deleted at 10:30:00 passes 10:29:00 to
            ' ReActivateChildRecords.
            Dim recordsOriginalDeletedDate As DateTime = datThis.DeletedDate.AddMinutes(-1)

            ' ***********************
            ' This field is a member 
            ' ***********************
            datThis.DeletedDate = Constants.EmptyDateValue

            ' ********************
            ' Now save the record
            ' ********************
            ret = datThis.SaveRecord()
            ' SaveRecord runs full validation. If another record already holds the same code,
            ' the save fails with the duplicate-code error and reactivation throws.
            If Not ret.Result = IMethodResult.MethodResultStatus.OK Then

                Throw New InvalidOperationException(ret.ErrorMessage)

            End If

            ' Children are reactivated only after the parent's save succeeded. A failure above
            ' throws before any child is touched.
            ReActivateChildRecords(value, recordsOriginalDeletedDate)

        End If

    End Sub

    ' *****************************************************
    ' No need to test if table has a DeletedDate field
    ' *****************************************************
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)

        ' ****************************************************
        ' Restore children records first. Restoring records is
        ' done based upon parent record's deleted date
        ' ****************************************************
        Dim datCustomerFile As New CustomerFile(mSysArgs, mDbTransaction)
        ' Children are looked up by this type's Id and the date passed in, which
        ' ReActivateRecord sets to one minute before the parent's old deleted date.
        Dim lstCustomerFiles As List(Of CustomerFile) = datCustomerFile.ListAsCustomerFilesByFileObjectTypeId(CType(value, Integer), originalDeletedDate)

        For Each c As CustomerFile In lstCustomerFiles

            ' Each child reactivates itself, including its own children.
            c.ReActivateRecord(c.ID)

        Next

    End Sub

    Public Function FileObjectTypes() As IQueryable(Of FileObjectType)

        Return FileObjectTypes(New FilterArguments())

    End Function

    Private Function FileObjectTypes(filterArgs As IFilterArguments) As IQueryable(Of FileObjectType)

        Dim lstFileObjectTypes As New List(Of FileObjectType)

        ' *******************
        ' Return filtered set
        ' *******************
        Dim select_sql As String = "SELECT  " & _
                                  FieldNames.FileObjectTypeId & ", " & _
                                  FieldNames.FileObjectTypeCode & ", " & _
                                  FieldNames.FileObjectTypeDescription & ", " & _
                                  FieldNames.DeletedDate & ", " & _
                                  FieldNames.CreatedDateTime & ", " & _
                                  FieldNames.ConcurTimeStamp & " " & _
                                  "FROM " & TABLE_NAME

        Dim where_sql As String = String.Empty
        Dim datTable As DataTable
        Using dbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, select_sql, where_sql)
            datTable = ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using

        For Each dr As DataRow In datTable.Rows

            Dim datFileObjectType As New FileObjectType(mSysArgs, mDbTransaction)
            ' Each row gets its own object sharing this object's system arguments and
            ' transaction.
            datFileObjectType.OpenRecordByDataRow(dr)
            lstFileObjectTypes.Add(datFileObjectType)

        Next

        ' The query has already run at this point. LINQ operators applied to the result work
        ' over the array in memory, not in SQL.
        Return lstFileObjectTypes.ToArray.AsQueryable

    End Function

    ' *************************************
    ' DataTables called by DynamicDataTable
    ' HTML/Javascript library
    ' *************************************
    Public Overrides Function ListAsDataTable() As DataTable

        Return ListAsDataTable(New FilterArguments())

    End Function

    Public Overrides Function ListAsDataTable(filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.JQueryUI,
                 ISystemArguments.ClientTypeIndex.JQueryMobile

                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else

                ' *******************
                ' Return filtered set
                ' *******************
                Dim sql As String
                Dim sqlOrderBy As String
                Dim sqlGroupBy As String

                ' A Nothing argument compares equal to "" in VB and takes this branch. Any
                ' other value throws NotImplementedException.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sql = LIST_SQL
                        sqlOrderBy = LIST_SQL_ORDER_BY
                        sqlGroupBy = ""
                    Case Else
                        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
                End Select

                Dim filterParameters As String = CreateWhereFromArrayList(filterArgs)

                Dim datTable As DataTable
                Using dbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sql, filterParameters, sqlOrderBy, sqlGroupBy)
                    datTable = ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
                End Using

                Return datTable

        End Select

    End Function

    ' **************************************************************************************
    ' Lists all records in a datatable to be used in a combo control
    ' without a filter. Sql arguments are generated in this function.
    ' This function allows for adding custom sql
    ' **************************************************************************************
    Public Overrides Function FetchListForComboControl() As DataTable

        Return FetchListForComboControl(New FilterArguments)

    End Function

    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable

        Dim sqlSelect As String, sqlOrderBy As String, sqlGroupBy As String

        Select Case filterArgs.OptionalStringArgument

            Case ""
                sqlGroupBy = String.Empty
                sqlOrderBy = ""
                ' Only the Id and the code are returned, so combos show and search by code.
                ' The ORDER BY on the next line replaces the empty one above.
                sqlSelect = "SELECT  " & TABLE_NAME & ".FileObjectTypeId As [ID], " & TABLE_NAME & ".FileObjectTypeCode AS [Code] FROM " & TABLE_NAME
                sqlOrderBy = " ORDER BY " & TABLE_NAME & ".FileObjectTypeCode ASC"

            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim filterParameters As String = CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, sqlSelect, filterParameters, sqlOrderBy, sqlGroupBy)

    End Function

    ' *************************************************************************************
    ' Virtual function calls another, and requires a DataRow populated with all key and
    ' other unique fields for the object, or alternatively SearchGlobal must have been
    ' called first. Depending on the records amount and fields included in the row table,
    ' FetchListTestUnique may slow down interaction if returned dataset is large.
    ' Instead iterate through the comma deliminated string and check each object's members.
    ' *************************************************************************************
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean

        ' The code is the only column that must be unique within the data table.
        ' GetMappedFieldNames turns it into the column names used in that table.
        Dim lstFieldNames() As String = {FieldNames.FileObjectTypeCode}

        lstFieldNames = GetMappedFieldNames(lstFieldNames)

        Return IsRecordUniqueInDataTable(datTable, row, lstFieldNames)


    End Function

    ' ************************************************
    ' Generate a data table of Ids and Unique Fields
    ' for use in FetchListForData grid control
    ' ************************************************
    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object

        Dim orderBySql As String = String.Empty

        Return FetchList(filterArgs, orderBySql)

    End Function

    ' ************************************************
    ' Generate a data table of Ids and Unique Fields
    ' for use in FetchListForData grid control
    ' ************************************************
    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object

        ' A new FilterArguments keeps its default DeletedDate parameter. An empty orderBySql
        ' leaves the rows unordered.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments()

        Dim sqlSelect As String, sqlGroupBy As String, sqlWhere As String

        ' *****************
        ' Get the Sql query
        ' *****************
        Select Case filterArgs.OptionalStringArgument

            Case ""

                sqlSelect = "SELECT " & _
                           TABLE_NAME & "." & FieldNames.FileObjectTypeId & " AS [ID], " & _
                           TABLE_NAME & "." & FieldNames.FileObjectTypeCode & " AS [Code], " & _
                           TABLE_NAME & "." & FieldNames.FileObjectTypeDescription & " AS [Description], " & _
                           TABLE_NAME & "." & FieldNames.DeletedDate & " AS [Deleted Date], " & _
                           TABLE_NAME & "." & FieldNames.ConcurTimeStamp & " AS [Concur Time Stamp] " & _
                           "FROM " & TABLE_NAME & " "
                sqlGroupBy = ""

            Case Else

                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")

        End Select

        ' ******************************************
        ' Use common function to generate datatable
        ' ******************************************
        sqlWhere = CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, sqlSelect, sqlWhere, orderBySql, sqlGroupBy)

    End Function

    ' ***************************************************************************************************************
    ' Execution of FetchData. This method should be called after all filters and other mechanisms are in place.
    ' fetchName = "" indicates a normal fetch
    ' All other requests are based upon custom application requirements
    ' ***************************************************************************************************************
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.JQueryUI,
                 ISystemArguments.ClientTypeIndex.JQueryMobile

                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else

                ' No fetch names are handled for desktop or web clients, so every call on that
                ' path throws NotImplementedException.
                Select Case fetchName

                    Case Else
                        Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)

                End Select

        End Select

    End Function

    ' ***************************************************************************************************************
    ' Allows startndard generic and custom generics to
    ' be called with a success or failure result returned
    ' in parameter errmsg and the function return.
    ' ***************************************************************************************************************
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.JQueryUI,
                 ISystemArguments.ClientTypeIndex.JQueryMobile

                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

            Case Else

                ' Every method name returns False with a message on this path. Callers must
                ' check errmsg and must not expect an exception.
                Select Case methodName    ' case is the methodName e.g. "test/blah"

                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False

                End Select

        End Select

    End Function

    ' ***************************************************************************************************************
    ' Allows startndard generic and custom generics to
    ' be called with a success or failure result, fetching or posting data sets.
    ' ***************************************************************************************************************
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.JQueryUI,
                 ISystemArguments.ClientTypeIndex.JQueryMobile

                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

            Case Else

                Select Case fetchName    ' case is the methodName e.g. "sync"

                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False

                End Select

        End Select

    End Function

    ' *********************************************************************************
    ' Lists all records in a list of file object type objects
    ' *********************************************************************************
    Public Function ListAsFileObjectTypes() As List(Of FileObjectType)

        Return ListAsFileObjectTypes(Nothing)

    End Function

    ' ***********************************************************************
    ' It is possible to call the function without an argument and have a fall-
    ' back value set the arguments.
    ' ***********************************************************************
    Private Function ListAsFileObjectTypes(filterArgs As IFilterArguments) As List(Of FileObjectType)

        Dim lstFileObjectTypes As New List(Of FileObjectType)

        ' *******************
        ' Return filtered set
        ' *******************
        Dim selectSql As String = "SELECT  " & _
                    FieldNames.FileObjectTypeId & ", " & _
                    FieldNames.FileObjectTypeCode & ", " & _
                    FieldNames.FileObjectTypeDescription & ", " & _
                    FieldNames.DeletedDate & ", " & _
                    FieldNames.CreatedDateTime & ", " & _
                    FieldNames.ConcurTimeStamp & " " & _
                "FROM " & TABLE_NAME
        Dim whereSql As String = String.Empty
        Dim datTable As DataTable

        Using dbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, _
                                                                        filterArgs, _
                                                                        selectSql, _
                                                                        whereSql)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using

        For Each dr As DataRow In datTable.Rows

            Dim datFileObjectType As New FileObjectType(mSysArgs, mDbTransaction)
            datFileObjectType.OpenRecordByDataRow(dr)
            lstFileObjectTypes.Add(datFileObjectType)

        Next

        Return lstFileObjectTypes

    End Function

    ' *************************************************
    ' Get all File Object Types with the given properties as a list
    ' *************************************************
    Public Function ListAsFileObjectTypesWithProperties(filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of FileObjectType)

        Dim lstFileObjectTypes As New List(Of FileObjectType)
        ' Each row becomes one object sharing this object's system arguments and transaction.
        Dim datTable As DataTable = FetchListWithProperties(filterArgs, propertyList)

        For Each dr As DataRow In datTable.Rows

            Dim datFileObjectType As New FileObjectType(mSysArgs, mDbTransaction)
            datFileObjectType.OpenRecordByDataRow(dr)
            lstFileObjectTypes.Add(datFileObjectType)

        Next

        Return lstFileObjectTypes

    End Function

    Public Function FileObjectTypesByDeletedDate(ByVal value As DateTime) As IQueryable(Of FileObjectType)

        Dim filterArgs As FilterArguments = New FilterArguments()

        ' The comparison is inclusive, so a value of 10:00 includes a row deleted at exactly
        ' 10:00. The filter is not cleared first, so the constructor's DeletedDate parameter
        ' is also still set.
        filterArgs.DeletedDate(">=") = value

        Return FileObjectTypes(filterArgs)

    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable

        Dim filterArgs As FilterArguments = New FilterArguments()

        filterArgs.DeletedDate(">=") = value

        Return ListAsDataTable(filterArgs)

    End Function

    ' ***************************************************
    ' Lists all records with a DeletedDate >= value
    ' ***************************************************
    Public Function ListAsFileObjectTypesByDeletedDate(ByVal value As DateTime) As List(Of FileObjectType)

        ' **************************************************
        ' Example how to extend ListAsObjects method if you
        ' are limiting as list with a filterArgument        
        ' **************************************************
        Dim filterArgs As FilterArguments = New FilterArguments()

        filterArgs.DeletedDate(">=") = value

        Return ListAsFileObjectTypes(filterArgs)

    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable

        Dim filterArgs As FilterArguments = New FilterArguments()

        filterArgs.DeletedDate(">=") = value

        Return FetchListForComboControl(filterArgs)

    End Function

    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer

        Dim filterArgs As FilterArguments = New FilterArguments()

        filterArgs.DeletedDate(">=") = value

        Return RecordCount(filterArgs)

    End Function

    ' ********************
    ' Begin New definition
    ' ********************
    Public Sub New()

        ' *******************************
        ' Call base New with no arguments
        ' *******************************
        MyBase.New()

    End Sub


    Public Sub New(sysArgs As ISystemArguments)

        ' ************************************************************
        ' Call base New with User arguments
        ' ************************************************************
        MyBase.New(sysArgs)

    End Sub

    Public Sub New(transaction As DbTransaction)

        ' ************************************
        ' Call base New with database transaction
        ' ************************************
        MyBase.New(transaction)

    End Sub

    Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)

        ' *************************************************************
        ' Call New with args and matching database transaction
        ' This is called from other data objects when this is a member
        ' *************************************************************
        MyBase.New(sysArgs, transaction)

    End Sub

    ' ********************
    ' Begin common methods
    ' ********************
    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As DbTransaction)

        '*********************************************
        ' This function is called from the constructors
        '*********************************************

        ' ****************************************
        ' Call business class New with Args or nothing
        ' ****************************************
        MyBase.NewCommon(sysArgs, transaction)

        ' **********************************************
        ' Memeber fields relevant to this class'es trace
        ' **********************************************
        ClassNameAsWords = ClassNameToText

        ' **************************************
        ' Fields that are relevant to this table
        ' **************************************
        UsesDeletedDate = True

    End Sub

    ' ***********************************************************************
    ' Returns the Sql statement to open a record before updating. In later 
    ' implementations, the database record will be restored before saving
    ' in the case of a concurrency error.
    ' ***********************************************************************
    Public Overrides Function GetOpenRecordSelect() As String

        ' This is the same column list as FieldNames.OpenRecordSelect, and the two must be
        ' kept in step.
        Return "SELECT  " & _
                FieldNames.FileObjectTypeId & ", " & _
                FieldNames.FileObjectTypeCode & ", " & _
                FieldNames.FileObjectTypeDescription & ", " & _
                FieldNames.DeletedDate & ", " & _
                FieldNames.CreatedDateTime & ", " & _
                FieldNames.ConcurTimeStamp & " " & _
                "FROM " & TABLE_NAME

    End Function

    ' **************************
    ' Returns data row as a dictionary class for JSON serialisation
    ' **************************
    Public Overrides Property RecordData As Dictionary(Of Object, Object)

        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get

        Set(value As Dictionary(Of Object, Object))

            ' A row is created first so that a record sent from a browser can be loaded into
            ' an object that has none yet.
            If mDataRow Is Nothing Then NewData()

            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)

            ' ***************************************
            ' Populate OldId and new record indicator
            ' ***************************************
            OldId = ID
            ' An Id of 0 makes the next save an insert. The dictionary is written straight
            ' into the row and bypasses the DeletedDate setter, so RecordIsDeleted has to be
            ' derived from DeletedDate separately.
            mbIsNew = mDataRow.Item(FieldNames.FileObjectTypeId) = 0

            ' *************************
            ' Populate RecordIsDeleted
            ' *************************
            RecordIsDeleted = Not DeletedDate = Constants.EmptyDateValue

        End Set

    End Property

    ' *************************************
    ' Overriden method to Init mDataTable 
    ' *************************************
    Protected Overrides Sub mDataTableInit()

        ' *****************************************************
        ' DataTable should be a DB mirror table containing only
        ' the fields required for database persistence
        ' *****************************************************
        mDataTable = New DataTable

        ' ***********************************************************
        ' Populate the initialisation values for constructor call sub
        ' ***********************************************************
        With mDataTable

            ' An Id default of 0 makes a fresh row read as new through ID and RecordData.
            .Columns.Add(New DataColumn("FileObjectTypeId", GetType(System.Int32)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn("FileObjectTypeCode", GetType(System.String)) With {.DefaultValue = ""})
            .Columns.Add(New DataColumn("FileObjectTypeDescription", GetType(System.String)) With {.DefaultValue = ""})
            ' New rows start active, matching the value AddNew sets.
            .Columns.Add(New DataColumn("DeletedDate", GetType(System.DateTime)) With {.DefaultValue = Constants.EmptyDateValue})
            ' This column has no default, so CreatedDateTime reads as Nothing until AddNew
            ' sets it or a record is loaded.
            .Columns.Add(New DataColumn("CreatedDateTime", GetType(System.DateTime)))
            ' ConcurTimeStamp starts empty. The update path needs the value loaded from the
            ' database before it can match a row.
            .Columns.Add(New DataColumn("ConcurTimeStamp", GetType(System.Byte())) With {.DefaultValue = Nothing})

        End With

    End Sub

End Class
