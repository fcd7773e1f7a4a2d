Imports System.Text
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Runtime.Serialization
Imports DorleZa.Interfaces

''' <summary>
''' Represents the Entity Communication Type record.
''' </summary>
<DataContract()> _
Public Class EntityCommunicationType
    Inherits BaseBusinessClass
    Implements IFileImportObjectValidator


    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' This one name serves as the column, the SQL parameter, the filter key and the display
    ''' member. Changing it changes all of them.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "EntityCommunicationTypeDescription"
    Public Const ClassNameToText = "Entity Communication Type"

    ''' <summary>
    ''' The description is aliased with spaces for list display. The WHERE clause and ORDER BY
    ''' are appended later.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT EntityCommunicationTypeId, EntityCommunicationTypeDescription As [Entity Communication Type Description] FROM [dbo].[EntityCommunicationType]"
    ''' <summary>
    ''' The leading space is needed because this text is concatenated after the WHERE clause.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY EntityCommunicationTypeDescription"

#Region "Class arguments"
    ' Provides arguments used for refining searches and lists.
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        ' The base class builds filters through this, so they carry this table's defaults.
        Return New FilterArguments
    End Function
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Sub New()
            ' Every new FilterArguments starts with a default DeletedDate parameter. Methods
            ' here call ClearFilterParameters first when only their own conditions should
            ' apply.
            AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub

        ''' <summary>
        ''' Filter based on Id.
        ''' </summary>
        ''' <param name="arithOperator">Optional - Arithmetic operator - if not specified, the default is '='.  Multiple values can be specified seperated by commas - e.g. ">=,<".</param>
        ''' <remarks><example>filterArgs.Id() = value</example></remarks>
        Public Overloads Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no Id filter has been set.
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.EntityCommunicationTypeId, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.EntityCommunicationTypeId, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter based on EntityCommunicationTypeDescription.
        ''' </summary>
        ''' <param name="arithOperator">Optional - Arithmetic operator - if not specified, the default is '='.  Multiple values can be specified seperated by commas - e.g. ">=,<".</param>
        ''' <remarks><example>DataPortProvider.EntityCommunicationTypes.EntityCommunicationTypeDescription() = value</example></remarks>
        Public Property EntityCommunicationTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter based on DeletedDate.
        ''' </summary>
        ''' <param name="arithOperator">Optional - Arithmetic operator - if not specified, the default is '='.  Multiple values can be specified seperated by commas - e.g. ">=,<".</param>
        ''' <remarks><example>DataPortProvider.EntityCommunicationTypes.DeletedDate() = value</example></remarks>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Returns Date.MinValue when no DeletedDate filter has been set.
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Date.MinValue)
            End Get
            Set(ByVal Value As Date)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Filter based on CreatedDateTime.
        ''' </summary>
        ''' <param name="arithOperator">Optional - Arithmetic operator - if not specified, the default is '='.  Multiple values can be specified seperated by commas - e.g. ">=,<".</param>
        ''' <remarks><example>DataPortProvider.EntityCommunicationTypes.CreatedDateTime() = value</example></remarks>
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Date.MinValue)
            End Get
            Set(ByVal Value As Date)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Filter based on ConcurTimeStamp.
        ''' </summary>
        ''' <param name="arithOperator">Optional - Arithmetic operator - if not specified, the default is '='.  Multiple values can be specified seperated by commas - e.g. ">=,<".</param>
        ''' <remarks><example>DataPortProvider.EntityCommunicationTypes.ConcurTimeStamp() = value</example></remarks>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As [Byte]()
            Get
                ' Used by IsTimeStampCurrent to match on Id and timestamp together.
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal Value As [Byte]())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, Value, arithOperator)
            End Set
        End Property
    End Class
#End Region

#Region "Class properties, fields and enumerations"


    Public Class FieldNames
        Public Const Id As String = "EntityCommunicationTypeId"
        ''' <summary>
        ''' Id and EntityCommunicationTypeId name the same column.
        ''' </summary>
        Public Const EntityCommunicationTypeId As String = "EntityCommunicationTypeId"
        Public Const EntityCommunicationTypeDescription As String = "EntityCommunicationTypeDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        ''' <summary>
        ''' The column list must match the columns built in mDataTableInit, because
        ''' OpenRecordByDataRow loads rows selected with it. Filters are appended after it.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  EntityCommunicationTypeId, EntityCommunicationTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[EntityCommunicationType]"

        ''' <summary>
        ''' To array of all field names.
        ''' </summary>
        ''' <returns>Returns an array specifying all field names for this class.</returns>
        Public Shared Function ToArray() As String()
            ' InitDataRow and GetFieldNames rely on this list, so new columns must be added
            ' here too.
            Return New String() {EntityCommunicationTypeId, EntityCommunicationTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function
    End Class
    Public Const TABLE_NAME As String = "[dbo].[EntityCommunicationType]"


    Private Const ConcurrencyErrorMessage = "This record has been modified by another user."

    ''' <summary>
    ''' The values are implicit, Undefined = 0 through Email = 4, so reordering the members
    ''' renumbers them.
    ''' </summary>
    Public Enum EntityCommunicationTypeIndex
        Undefined
        Phone
        Fax
        Mobile
        Email
    End Enum

#End Region

#Region " Class Properties"

    ''' <summary>
    ''' Only these property names can be used in filter expressions. Any other name throws
    ''' NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name.ToString
            Case "ID" : Return FieldNames.EntityCommunicationTypeId
            Case DISPLAY_FIELDNAME : Return DISPLAY_FIELDNAME
            Case "DeletedDate" : Return "DeletedDate"
            Case "CreatedDateTime" : Return "CreatedDateTime"
            Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
            Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    'Override IDataObject implementation
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            ' Returning False keeps this type out of the generic UI.
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return Me.UniqueDescription
    End Function

    ''' <summary>
    ''' Returns the description alone, which ToString also uses.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim str As New StringBuilder
            If str.Length > 0 Then
                str.Append(", ")
            End If
            str.Append(Me.EntityCommunicationTypeDescription)

            Return str.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.EntityCommunicationTypeId
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.EntityCommunicationTypeId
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

    ''' <summary>
    ''' Determines if the original record has been modified.
    ''' </summary>
    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property


    ''' <summary>
    ''' The Id of this 'EntityCommunicationType'.
    ''' </summary>
    ''' <returns>Returns an 'Integer' representing the value stored in the 'EntityCommunicationTypeId' database column.</returns>
    Public Overrides Property ID() As Object Implements IFileImportObjectValidator.ID
        Get
            ' An unsaved or unset key reads as 0, which OpenRecord and DeleteRecord reject.
            If IsDBNull(mDataRow(FieldNames.EntityCommunicationTypeId)) = True Then
                Return 0
            Else
                Return mDataRow(FieldNames.EntityCommunicationTypeId)
            End If
        End Get
        Set(ByVal value As Object)
            ' Nothing and DBNull are both stored as DBNull.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow(FieldNames.EntityCommunicationTypeId) = DBNull.Value
            Else
                mDataRow(FieldNames.EntityCommunicationTypeId) = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The description of this 'EntityCommunicationType'.
    ''' </summary>
    ''' <returns>Returns a 'String' representing the value stored in the 'EntityCommunicationTypeDescription' database column.</returns>
    <DisplayName("Description"),
        RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME),
        StringLength(50),
        Required(ErrorMessage:="Description is required")>
    Public Property EntityCommunicationTypeDescription() As String
        Get
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal value As String)
            ' Values are trimmed on the way in, so " Phone " and "Phone" are stored alike and
            ' clash in the uniqueness check. Trim turns Nothing into an empty string, which
            ' ValidateRecord rejects.
            mDataRow(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' The deleted date of this 'EntityCommunicationType'.
    ''' </summary>
    ''' <returns>Returns a 'Date' representing the value stored in the 'DeletedDate' database column.</returns>
    <DisplayName("Deleted Date"),
    RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate),
    DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return mDataRow(FieldNames.DeletedDate)
        End Get
        Set(ByVal value As Date)
            ' A Nothing date (Date.MinValue) is normalised to EmptyDateValue before the
            ' comparison, so it never marks the record as deleted.
            If value = Nothing Then
                value = Constants.EmptyDateValue
            End If
            ' RecordIsDeleted is derived from the date, so setting any date other than
            ' EmptyDateValue soft-deletes the record.
            Me.RecordIsDeleted = Not (value = Constants.EmptyDateValue)
            mDataRow(FieldNames.DeletedDate) = value
        End Set
    End Property

    ''' <summary>
    ''' The 'created date time' of this 'EntityCommunicationType'.
    ''' </summary>
    ''' <returns>Returns a 'Date' representing the value stored in the 'CreatedDateTime' database column.</returns>
    <DisplayName("Created Date Time"),
    RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime),
    DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' Rows loaded without a creation date return Nothing, which is Date.MinValue for a
            ' Date.
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) = True Then
                Return Nothing
            Else
                Return mDataRow(FieldNames.CreatedDateTime)
            End If
        End Get
    End Property

    ''' <summary>
    ''' The concur time stamp of this 'EntityCommunicationType'.
    ''' </summary>
    ''' <returns>Returns a 'System.Byte()' representing the value stored in the 'ConcurTimeStamp' database column.</returns>
    <DisplayName("Concur Time Stamp"),
    RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp),
    UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As [Byte]()
        Get
            ' New records have no timestamp until the insert returns one.
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) = True Then
                Return Nothing
            Else
                Return mDataRow(FieldNames.ConcurTimeStamp)
            End If
        End Get
        Set(ByVal value As [Byte]())
            mDataRow(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property


#End Region

#Region "Methods"


    ''' <summary>
    ''' The row is rebuilt, so any previously loaded values are dropped. CreatedDateTime uses
    ''' the local clock.
    ''' </summary>
    Public Overrides Sub AddNew()
        MyBase.mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        ' The insert command does not send CreatedDateTime, so SaveRecord never writes this
        ' value.
        mDataRow(FieldNames.CreatedDateTime) = Date.Now
        ' An empty DeletedDate keeps a new record active.
        mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Every other column, including the description, is kept. Saving an unchanged clone
    ''' therefore fails the uniqueness check.
    ''' </summary>
    Public Overrides Sub Clone()
        MyBase.mbIsNew = True
        OldId = 0
        ' A zero key makes the next save an insert.
        mDataRow(FieldNames.EntityCommunicationTypeId) = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Determines if a record exists where ID equals the value.
    ''' </summary>
    ''' <param name="value">Specifies the Id to search for.</param>
    ''' <returns>Returns True if a record exists containing the specified Id, otherwise returns False.</returns>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' DBNull is reported as not found rather than cast. CInt(Nothing) becomes Id 0.
        If IsDBNull(value) = True Then Return False
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id() = CInt(value)
        End With
        Return Me.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' A throwaway instance supplies a row that carries the table's column defaults.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' If another instance of 'EntityCommunicationType' is available, then try and use it to create parameter values.
        Dim dummyRow As DataRow
        Dim dataObj As New EntityCommunicationType(mSysArgs, mDbTransaction)
        dummyRow = dataObj.mDataTable.NewRow
        InitDataRow(dataRow, dummyRow, FieldNames.ToArray)
    End Sub

    ''' <summary>
    ''' Returns the record Id based on a record code.
    ''' </summary>
    ''' <param name="value">Specifies the record 'code' to search on.</param>
    ''' <returns>Returns the record Id as type Integer.</returns>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    ''' <summary>
    ''' Opens a record based on id.
    ''' </summary>
    ''' <param name="value">The record id - i.e. value of the primary key.</param>
    ''' <returns>Returns a MethodResult object.  If Result is MethodResultStatus.Successful record open was successful otherwise refer to the ErrorMessage.</returns>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' CInt(Nothing) is 0, so Nothing is rejected here too. DBNull throws
        ' InvalidCastException.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        End If

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id() = CInt(value)
        End With
        Return Me.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Opens a 'EntityCommunicationType' record based on filter arguments.
    ''' </summary>
    ''' <param name="filterArgs">An instance of FilterArguments specifying the filters used to open a record.</param>
    ''' <returns>Returns a 'MethodResult' object. If Result is MethodResultStatus.Successful - The record open was successful otherwise refer to the ErrorMessage property for a reason as to why the record could not be opened.</returns>
    ''' <remarks>
    '''     Steps to open a record:
    '''     Step 1: Build the SQL statement using the 'GetSelectCommand' method.  
    '''     Step 2: Load the record's Data Row by Executing the DataSet.
    '''     Step 3: Ensure only one record is returned, if not .. return an error.
    '''     Step 4: Load this object with the information contained within the record's data row.    
    ''' </remarks>
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Opens a 'EntityCommunicationType' record based on a value of a 'EntityCommunicationTypeDescription'.
    ''' </summary>
    ''' <param name="entityCommunicationTypeDescription">The value to search for within the 'EntityCommunicationTypeDescription'.  The value is not case sensitive.</param>
    ''' <returns>Returns a 'MethodResult' object. If ReturnValue is MethodResultStatus.Successful - The record open was successful otherwise refer to the ReturnMessage property for a reason as to why the record could not be opened.</returns>
    Public Function OpenRecordByEntityCommunicationTypeDescription(ByVal entityCommunicationTypeDescription As String) As IMethodResult
        ' Set up the filter arguments to filter the results for the entityCommunicationTypeDescription specified.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .EntityCommunicationTypeDescription() = entityCommunicationTypeDescription
        End With

        ' Open the record based on the filter arguments.
        Return Me.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Determines if a record exists based on the value of 'EntityCommunicationTypeDescription'.
    ''' </summary>
    ''' <param name="entityCommunicationTypeDescription">The value to search for within the 'EntityCommunicationTypeDescription'.  The value is not case sensitive.</param>
    ''' <returns>Returns True if a record exists with the specified 'entityCommunicationTypeDescription' value otherwise returns false.</returns>
    Public Function RecordExistsForEntityCommunicationTypeDescription(ByVal entityCommunicationTypeDescription As String) As Boolean
        ' Set up the filter arguments to filter the results for the entityCommunicationTypeDescription specified.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .EntityCommunicationTypeDescription() = entityCommunicationTypeDescription
        End With

        ' Check if the record exists.
        Return Me.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Saves a 'EntityCommunicationType' record.
    ''' </summary>
    ''' <returns>Returns a 'MethodResult' object. If ReturnValue is MethodResultStatus.Successful - The record save was successful otherwise refer to the ReturnMessage property for a reason as to why the record could not be saved.</returns>
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim ret As IMethodResult = New MethodResult
        Dim eventAction As IObjectEvents.zalbeRexAction
        ' The action is chosen before saving because mbIsNew is cleared once the save
        ' succeeds.
        If MyBase.mbIsNew Then
            eventAction = IObjectEvents.zalbeRexAction.Create
        Else
            eventAction = IObjectEvents.zalbeRexAction.Update
        End If

        ' Remote clients hand the whole save to DalvaVanProvider. Local validation, auditing
        ' and the concurrency handling below do not run on this path.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebApiRemoteClient,
                 ISystemArguments.ClientTypeIndex.WebApiServer
                Dim method As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, method.ErrorMessage) Then
                    If broadCastEvents Then
                        Me.Broadcast(eventAction, ID)
                    End If
                    method.Result = IMethodResult.MethodResultStatus.Successful
                    Return method
                Else
                    method.Result = IMethodResult.MethodResultStatus.ValidationFault
                    Return method
                End If
        End Select

        Me.ReOpenRequired = False
        ' Field rules and database rules both run before errors are checked, so all problems
        ' are returned together, even when the description is empty.
        Dim errors As List(Of IValidateRecordResult) = Me.ValidateRecord()
        Me.ValidateRecordUsingDatabase(errors)
        If errors.Count > 0 Then
            Return New MethodResult(errors)
        ElseIf Not Me.HasChanges Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End If

        Try
            Dim dbCommand = Me.SaveRecordDbCommandCreate(Me.mDb, mbIsNew)

            ' Zero rows affected means the UPDATE's id-plus-timestamp match failed. The object
            ' is flagged for re-open instead of being treated as saved.
            If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand) = 0 Then
                ' Record was not saved - ConcurTimeStamps did not match
                Me.ReOpenRequired = True
                'Return result specifying that the object was modified by another user
                Return New MethodResult(IMethodResult.MethodResultStatus.Modified)
            End If

            If mbIsNew Then
                ' Only inserts take the key from ReturnId. Updates keep their existing ID.
                mDataRow(FieldNames.EntityCommunicationTypeId) = CInt(mDb.GetParameterValue(dbCommand, "ReturnId"))
            End If
            ' Update the tables concur timestamp column
            If Not FieldNames.ConcurTimeStamp.Length = 0 Then mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(dbCommand, "ConcurTimeStamp")

            ' The audit runs before AcceptChanges, while the row still holds its pending
            ' changes. AcceptChanges would discard them.
            Me.SaveRecordAudit(eventAction)
            MyBase.mDataRow.AcceptChanges()

            If broadCastEvents Then
                Me.Broadcast(eventAction, ID)
            End If

            ' OldId becomes the saved key so the next update's WhereId targets this row.
            OldId = ID
            MyBase.mbIsNew = False
            ret.Result = IMethodResult.MethodResultStatus.Successful

        Catch ex As Exception
            ' Exceptions are returned inside the result, not rethrown.
            ret = New MethodResult("Error Saving Entity Communication Type", ex)
        End Try

        'Return the result
        Return ret
    End Function
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject,
                                                  ByVal parentObjectTypeName As String,
                                                  ByVal parentId As Object,
                                                  ByVal checkedValues() As Object,
                                                  ByVal unCheckedValues() As Object,
                                                  ByVal optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebApiRemoteClient,
                 ISystemArguments.ClientTypeIndex.WebApiServer
                Dim method As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, method.ErrorMessage) Then
                    method.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    method.Result = IMethodResult.MethodResultStatus.ValidationFault
                End If
                Return method
        End Select

        Dim parentKey As Integer = CInt(parentId)

        Dim args As New EntityCommunicationType.FilterArguments

        ' Create checked records
        For i As Integer = 0 To checkedValues.Length - 1
            Dim value As Integer = CInt(checkedValues(i))

            args.ClearFilterParameters()
            args.Id() = value
            If RecordExists(args) = False Then
                Me.AddNew()
                Dim method As IMethodResult = Me.SaveRecord(False)
                If method.Result <> IMethodResult.MethodResultStatus.Successful Then Return method
            End If
        Next


        ' Delete unchecked records
        For i As Integer = 0 To unCheckedValues.Length - 1
            Dim value As Integer = CInt(unCheckedValues(i))
            args.ClearFilterParameters()
            args.Id = value
            If RecordExists(args) = True Then
                EnforceDelete = True 'need to enforce deletion of joining record   
                Dim method As IMethodResult = DeleteRecordsByFilterArguments(args, False, True)
                If method.Result <> IMethodResult.MethodResultStatus.Successful Then Return method
            End If
        Next

        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges()
        End Get
    End Property
    ''' <summary>
    ''' Creates the DbCommand used to save the record using SharedWebLogic 'SaveRecord' event.
    ''' </summary>
    ''' <param name="myDb">Specifies a reference to a Database object.</param>
    ''' <param name="bIsInsert">Indicates wether a record is being added or updated.</param>
    ''' <returns>Returns an instance of a DbCommand object.</returns>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim dbCommand As DbCommand

        ' The command type follows mbIsNew while the parameters follow bIsInsert. Both must
        ' agree, because the insert SQL expects an output-only timestamp.
        If mbIsNew Then
            dbCommand = Me.CreateInsertDbCommand(myDb)
        Else
            dbCommand = Me.CreateUpdateDbCommand(myDb)
        End If
        ' Add parameters to the Db Command
        Me.SaveRecordDbCommandCreateAddParameters(myDb, dbCommand, bIsInsert)
        Return dbCommand
    End Function

    ''' <summary>
    ''' Creates an insert Db Command used to insert a record.
    ''' </summary>
    ''' <param name="myDb">Specifies a reference to a Database object.</param>
    ''' <returns>Returns an instance of DbCommand object.</returns>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        Dim sql As New StringBuilder
        sql.Append("INSERT INTO [dbo].[EntityCommunicationType](")
        sql.Append(DISPLAY_FIELDNAME)
        sql.Append(", ")
        sql.Append(FieldNames.DeletedDate)
        sql.Append(") VALUES(")
        sql.Append(" @" & DISPLAY_FIELDNAME)
        sql.Append(", @" & FieldNames.DeletedDate)
        ' The identity and the server-generated timestamp are read back in the same batch.
        ' SCOPE_IDENTITY returns only the identity created in this scope, so identities
        ' created in other scopes are not returned.
        sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[EntityCommunicationType] WHERE EntityCommunicationTypeId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sql.ToString)
    End Function

    ''' <summary>
    ''' Creates an update Db Command used to update an existing record.
    ''' </summary>
    ''' <param name="myDb">Specifies a reference to a Database object.</param>
    ''' <returns>Returns an instance of DbCommand object.</returns>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim sql As New StringBuilder
        sql.Append("UPDATE ")
        sql.Append("[dbo].[EntityCommunicationType]")
        sql.Append(" SET ")
        ' The SET list comes from SaveRecordUpdateSQLGet, not from this class.
        sql.Append(Me.SaveRecordUpdateSQLGet())
        sql.Append(" WHERE ")
        sql.Append(FieldNames.EntityCommunicationTypeId)
        ' The row is matched on OldId, not the current ID, so it is always the record
        ' originally opened or last saved that gets updated.
        sql.Append(" = @WhereId")
        sql.Append(" AND ")
        sql.Append(FieldNames.ConcurTimeStamp)
        ' The timestamp in the WHERE clause makes the update optimistic: if another user saved
        ' the row since it was opened, the timestamp differs, no row matches and SaveRecord
        ' sees zero rows affected.
        sql.Append(" = @ConcurTimeStamp")
        ' The second statement reads back the new timestamp after the update. It is a SELECT,
        ' so it does not count toward ExecuteNonQuery's rows-affected result.
        sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[EntityCommunicationType]")
        sql.Append(" WHERE EntityCommunicationTypeId=@WhereId")
        Dim dbCommand As DbCommand = myDb.GetSqlStringCommand(sql.ToString)
        ' The key comes from OldId, not ID.
        myDb.AddInParameter(dbCommand, "WhereId", System.Data.DbType.Int32, OldId)
        Return dbCommand
    End Function

    ''' <summary>
    ''' Add parameters to the Db Command used to insert/update a record.
    ''' </summary>
    ''' <param name="myDb">Specifies a reference to a Database object.</param>
    ''' <param name="myDbCommand">Specifies a reference to a DbCommand object containing SQL command to be executed.</param>
    ''' <param name="bIsInsert">Indicates wether a record is being added or updated.</param>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        ' Parameter names equal the column constants, matching the @ names in the insert and
        ' update SQL.
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, EntityCommunicationTypeDescription)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)

        ' Define the concur time stamp's ParameterDirection depending on if a record updated/inserted.
        Dim param As SqlClient.SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            ' On insert the server generates the timestamp, so it is only received. On update
            ' it is sent for the WHERE match and then overwritten with the new value.
            param.Direction = ParameterDirection.Output
        Else
            param.Direction = ParameterDirection.InputOutput
            param.Value = ConcurTimeStamp()
        End If
        ' Add the return parameter ID - i.e. a unique number (Record Id) auto-generated based on the record inserted.  
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Validates the data contained within this object to ensure it meets the business rules before the record is saved.
    ''' </summary>
    ''' <returns>Returns a list of ValidateRecordResult identifying errors that have occurred.</returns>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)
        ' Because the setter trims, a whitespace-only description arrives here as empty and is
        ' rejected.
        If String.IsNullOrEmpty(EntityCommunicationTypeDescription) Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
        End If
        'Return the list of errors
        Return errors
    End Function
    ''' <summary>
    ''' Validates data which requires a database operation - e.g. checking a record for uniqeness.
    ''' </summary>
    ''' <param name="errors">Specifies a reference to a the list of errors encountered so far.  Any errors will be added to this list.</param>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        ' The uniqueness check matches the same description on any other Id. For a new record
        ' Id is 0, so every row with that description counts. Example: saving a new "Fax"
        ' while Id 2 is "Fax" gives a count of 1 and an error.
        Dim filterArgs As New FilterArguments
        With filterArgs
            ' Filters are cleared first so only the description and Id conditions apply. The
            ' error message below points users at deleted records that may clash.
            .ClearFilterParameters()
            .EntityCommunicationTypeDescription() = Me.EntityCommunicationTypeDescription
            .Id("<>") = CInt(Me.ID)
        End With
        If RecordCount(filterArgs) > 0 Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Description already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If

        ' A stale timestamp is caught here as a validation error before the UPDATE's own
        ' concurrency match runs.
        If Me.IsTimeStampCurrent = False Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If
    End Sub
    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' The DeletedDate-style guard for tables without a timestamp column. Here the constant
        ' is non-empty, so the database is always queried.
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id() = CInt(OldId)
            .ConcurTimeStamp() = ConcurTimeStamp()
        End With
        Return MyBase.IsTimeStampCurrent(filterArgs)
    End Function
    Public Overrides Function DeleteRecord(ByVal value As Object,
                                           ByVal broadCastEvents As Boolean,
                                           ByVal ignoreWarnings As Boolean) As IMethodResult

        ' Equals only matches a boxed Integer 0. A Long 0 or the string "0" passes this guard,
        ' and Nothing throws NullReferenceException.
        If value.Equals(0) = True Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & ClassNameAsWords & " & record where EntityCommunicationTypeId has not been specified.")
        End If

        ' Remote clients pass EnforceDelete through to DalvaVanProvider.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebApiRemoteClient,
                 ISystemArguments.ClientTypeIndex.WebApiServer
                Dim method As IMethodResult = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings,
                                                         EnforceDelete, method.ErrorMessage) Then
                    If broadCastEvents Then
                        Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    method.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    method.Result = IMethodResult.MethodResultStatus.ValidationFault
                End If
                Return method
        End Select

        Dim ret As IMethodResult
        Try
            ret = Me.OpenRecord(value)
            ' Records whose DeletedDate is earlier than the server's current date are reported
            ' as successful without further work, unless EnforceDelete is set. The server date
            ' is used, not the local clock.
            If ret.Result = IMethodResult.MethodResultStatus.Successful AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
            End If
            If ret.Result <> IMethodResult.MethodResultStatus.Successful Then Return ret
            ' Warnings are always ignored at this point, whatever ignoreWarnings the caller
            ' passed.
            ret = Me.DeleteRecordOK(value, True)
            If ret.Result <> IMethodResult.MethodResultStatus.Successful Then Return ret
            ' Linked EntityCommunication records are deleted before the type itself. If that
            ' fails, the type's delete command is never run.
            ret = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If ret.Result <> IMethodResult.MethodResultStatus.Successful Then Return ret


            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id() = CInt(value)
            End With
            Using dbCommand As DbCommand = Me.CreateDeleteDbCommand(filterArgs)
                Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)
            End Using

            ' The flag is set only after the delete command has run without error.
            RecordIsDeleted = True

            DeleteRecordAudit()

            If broadCastEvents Then
                ' The event carries the requested value, which after OpenRecord equals ID.
                Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            ' SQL errors with this specific Number are reported through the foreign-key
            ' constraint message. All other failures get the generic message below.
            If TypeOf ex Is SqlClient.SqlException Then
                Dim sqlEx As SqlClient.SqlException = CType(ex, SqlClient.SqlException)
                If sqlEx.Number = 547 Then
                    Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                End If
            End If
            Return New MethodResult("Error Deleting 'Entity Communication Type' Record: " & ex.Message, ex)
        End Try
    End Function

    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim method As New MethodResult(IMethodResult.MethodResultStatus.Failed)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebApiRemoteClient,
                 ISystemArguments.ClientTypeIndex.WebApiServer
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, method.ErrorMessage, method.WarningMessage, ignoreWarnings) Then
                    method.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    method.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return method
        End Select

        Dim itemName As String = Me.ClassNameAsWords
        If Len(method.ErrorMessage) > 0 Then
            ' An error message always fails, even with ignoreWarnings set. ignoreWarnings only
            ' bypasses the warning check that follows.
            Return method
        ElseIf ignoreWarnings Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        ElseIf Len(method.WarningMessage) > 0 Then
            Return method
        Else
            'Record ok to delete
            method.Result = IMethodResult.MethodResultStatus.Successful
            Return method
        End If

    End Function
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object,
                                                 ByVal broadCastEvents As Boolean,
                                                 ByVal ignoreWarnings As Boolean,
                                                 ByVal allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New EntityCommunicationType(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function
    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' A fresh FilterArguments keeps its default DeletedDate parameter because it is not
        ' cleared, and events are not broadcast.
        Dim filterArgs As New FilterArguments
        Return Me.DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function
    ''' <summary>
    ''' Deletes all child records for an EntityCommunicationTypeId
    ''' </summary>
    ''' <param name="value">Specifies the Id to be used.</param>
    ''' <param name="broadCastEvents">Specified if events are also broadcast.</param>
    ''' <param name="ignoreWarnings">If True any warnings found during an attempted delete are ignored, otherwise if warnings found the record will not be deleted.</param>
    ''' <returns>Returns a MethodResult object.  If Result is MethodResultStatus.Successful record delete was successful otherwise refer to the ErrorMessage.</returns>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            Dim bMethod As IMethodResult

            ' EnforceDelete is copied to the child object so a forced delete carries through
            ' to linked communications. The child object shares this transaction.
            Dim obj As New EntityCommunication(mSysArgs, mDbTransaction) With {.EnforceDelete = Me.EnforceDelete}
            bMethod = obj.DeleteRecordsByEntityCommunicationTypeId(CInt(value), broadCastEvents, ignoreWarnings)
            If bMethod.Result <> IMethodResult.MethodResultStatus.Successful Then Return bMethod

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Entity Communication Type", ex)
        End Try
    End Function

    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim args As New FilterArguments
        If Me.EnforceDelete Then args.ClearFilterParameters()
        Return args
    End Function

    ''' <summary>
    ''' Reactivation exits when the table has no DeletedDate column.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        'Only implemented for records marked as deleted - e.g. not just deleted   
        'Do not re-activate if 'DeletedDate' field is not part of the table's schema.  
        If FieldNames.DeletedDate.Length = 0 Then Exit Sub

        'Re-activate the record
        Dim o As New EntityCommunicationType(mSysArgs, mDbTransaction)
        Dim retVal As IMethodResult
        retVal = o.OpenRecord(value)
        If retVal.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New ApplicationException(retVal.ErrorMessage)
        End If
        ' Read before DeletedDate is reset below, or the original date is lost. It is moved
        ' back one minute, e.g. a type deleted at 14:05:30 passes 14:04:30 to the child
        ' lookup. Children are deleted just before their parent in DeleteRecord.
        Dim originalDeletedDate As Date = o.DeletedDate.AddMinutes(-1)
        ' Through the DeletedDate setter this also clears RecordIsDeleted.
        o.DeletedDate = Constants.EmptyDateValue
        ' Reactivation goes through the full SaveRecord validation, including the description
        ' uniqueness check, and any failure is thrown rather than returned.
        retVal = o.SaveRecord()
        If retVal.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New ApplicationException(retVal.ErrorMessage)
        End If

        ' Children are reactivated only after the parent type has been saved as active.
        Me.ReActivateChildRecords(value, originalDeletedDate)

    End Sub

    ''' <summary>
    ''' Each child goes through its own ReActivateRecord.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
        Dim objs As List(Of EntityCommunication)
        Dim o As New EntityCommunication(mSysArgs, mDbTransaction)
        objs = o.ListAsEntityCommunicationsByEntityCommunicationTypeId(CInt(value), originalDeletedDate)
        For Each obj As EntityCommunication In objs
            obj.ReActivateRecord(obj.ID)
        Next obj
    End Sub

    ''' <summary>
    ''' The collection of Entity Communications that are associated with this 'EntityCommunicationType'.
    ''' </summary>
    ''' <value>Returns a generic List(Of EntityCommunication) object populated with all the Entity Communications.</value>
    Public ReadOnly Property EntityCommunications() As List(Of EntityCommunication)
        Get
            ' The list is queried again on every access; nothing is cached.
            Dim obj As New EntityCommunication(mSysArgs, mDbTransaction)
            Return obj.ListAsEntityCommunicationsByEntityCommunicationTypeId(CInt(ID) _
                                                                             , CreatedDateTime)
        End Get
    End Property

    ''' <summary>
    ''' Builds a query for all the EntityCommunicationTypes.
    ''' </summary>
    ''' <returns>Return an IQueryable of EntityCommunicationTypes.</returns>
    Public Function EntityCommunicationTypes() As IQueryable(Of EntityCommunicationType)
        ' Results are fully loaded into memory. Further LINQ on the returned IQueryable runs
        ' in memory, not as SQL.
        Return EntityCommunicationTypes(New FilterArguments)
    End Function

    ''' <summary>
    ''' Builds a query for all the EntityCommunicationTypes that meet the 'where' clause.
    ''' </summary>
    ''' <param name="filterArgs">An instance of the class's FilterArguments object.</param>
    ''' <returns>Return an IQueryable of EntityCommunicationTypes.</returns>
    Private Function EntityCommunicationTypes(ByVal filterArgs As IFilterArguments) As IQueryable(Of EntityCommunicationType)
        Dim objs As New List(Of EntityCommunicationType)
        Dim datTable As DataTable
        Dim obj As EntityCommunicationType
        Dim SqlSelect As String = FieldNames.OpenRecordSelect
        Dim sqlOrderBy As String = String.Empty
        Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, SqlSelect, sqlOrderBy)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using

        For Each datRow As DataRow In datTable.Rows
            obj = New EntityCommunicationType(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(datRow)
            objs.Add(obj)
        Next
        ' The array is materialised before AsQueryable, so no database access happens after
        ' this line.
        Return objs.ToArray.AsQueryable
    End Function

    ''' <summary>
    ''' Base method for populating a DataTable with a list of EntityCommunicationTypes.
    ''' </summary>
    ''' <returns>Returns a DataTable object populated with a list of EntityCommunicationType IDs and Descriptions.</returns>
    Public Overrides Function ListAsDataTable() As DataTable
        Dim filterArgs = New FilterArguments()
        Return Me.ListAsDataTable(filterArgs)
    End Function
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        ' Remote clients delegate. Locally only an empty OptionalStringArgument is supported,
        ' and any other value throws.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebApiRemoteClient,
                 ISystemArguments.ClientTypeIndex.WebApiServer

                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else
                Dim sqlSelect As String
                Dim sqlOrderBy As String
                Dim sqlGroupBy As String
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sqlSelect = LIST_SQL
                        sqlOrderBy = LIST_SQL_ORDER_BY
                        sqlGroupBy = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select
                Dim sqlWhere As String = Data.CreateWhereFromArrayList(filterArgs)

                Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlWhere, sqlOrderBy, sqlGroupBy)
                    Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
                End Using
        End Select
    End Function

    ''' <summary>
    ''' Return a list of 'EntityCommunicationType' in the form of a DataTable that are suitable for loading a combobox.  
    ''' </summary>
    ''' <returns>Returns a dataTable containing a list of 'EntityCommunicationType'(s).</returns>
    ''' <remark>The DataTable will comprise of the following columns: ID, Code, CodeAndDescription, Description and DisplaySequence. ID is guaranteed to be the first column and Description negate the DisplaySequence - the remaining columns can be in any order.  Note: The results are typically sorted by the DisplaySequence and Description but this can change depending on the object involved</remark>
    Public Overrides Function FetchListForComboControl() As DataTable
        Dim filterArgs = New FilterArguments()
        Return Me.FetchListForComboControl(filterArgs)
    End Function
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sqlSelect As String
        Dim sqlOrderBy As String
        Dim sqlGroupBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sqlGroupBy = ""
                sqlOrderBy = ""
                ' The columns are aliased to ID and Description, the names combo consumers
                ' read.
                sqlSelect = "SELECT  [dbo].[EntityCommunicationType].EntityCommunicationTypeId As [ID], [dbo].[EntityCommunicationType].EntityCommunicationTypeDescription AS [Description] FROM [dbo].[EntityCommunicationType]"
                sqlOrderBy = " ORDER BY [dbo].[EntityCommunicationType].EntityCommunicationTypeDescription ASC"
                If filterArgs Is Nothing Then filterArgs = New FilterArguments
                ' This adds Id > -1 to the caller's own FilterArguments object, so the passed
                ' instance is changed.
                DirectCast(filterArgs, FilterArguments).Id(">") = -1
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim sqlWhere As String = Data.CreateWhereFromArrayList(filterArgs)
        Return MyBase.FetchListForComboControl(filterArgs, sqlSelect, sqlWhere, sqlOrderBy, sqlGroupBy)
    End Function
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        ' Uniqueness within the given table is judged on the description alone, using the name
        ' GetMappedFieldNames returns.
        Dim uniqueCols As String() = {DISPLAY_FIELDNAME}
        uniqueCols = GetMappedFieldNames(uniqueCols)
        Return Data.IsRecordUniqueInDataTable(datTable, row, uniqueCols)
    End Function

    ''' <summary>
    ''' Retrieves a list of 'EntityCommunicationType' from the database.
    ''' </summary>
    ''' <param name="filterArgs">An instance of the class's FilterArguments object.</param>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBy As String = String.Empty
        Return Me.FetchList(filterArgs, orderBy)
    End Function
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        ' Nothing is replaced by new arguments, which carry the default DeletedDate parameter.
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If
        Dim sqlSelect As String
        Dim sqlGroupBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sqlSelect = "SELECT [dbo].[EntityCommunicationType].EntityCommunicationTypeId AS [ID], [dbo].[EntityCommunicationType].EntityCommunicationTypeDescription AS [Description], [dbo].[EntityCommunicationType].DeletedDate AS [Deleted Date], [dbo].[EntityCommunicationType].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[EntityCommunicationType] "
                sqlGroupBy = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim sqlWhere As String
        sqlWhere = Data.CreateWhereFromArrayList(filterArgs)
        Return Me.FetchList(filterArgs, sqlSelect, sqlWhere, orderBySql, sqlGroupBy)
    End Function
    Public Overrides Function FetchDataSet(ByVal fetchName As String,
                                           ByVal filterArgs As IFilterArguments) As DataSet

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebApiRemoteClient,
                 ISystemArguments.ClientTypeIndex.WebApiServer
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else
                ' There are no local fetches, so every name throws unless the call goes
                ' remote.
                Select Case fetchName


                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select
    End Function
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebApiRemoteClient,
                 ISystemArguments.ClientTypeIndex.WebApiServer
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

            Case Else
                ' There are no local operations, so every name returns False with a message.
                Select Case methodName

                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Performs a specific operation (method) which returns data for a 'EntityCommunicationType'.
    ''' </summary>
    ''' <param name="fetchName">Specifies the fetch to be performed.</param>
    ''' <param name="dsData">Specifies a reference to a DataSet object.  Get will return data dsData populated with a table storing the variable return result from Set.ge</param>
    ''' <param name="errMsg">Deserves an error message - Blank or omitted indicates success - Anything else indicates an error condition.</param>
    ''' <returns>True indicates success - False indicates an error occurred.</returns>        
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebApiRemoteClient,
                 ISystemArguments.ClientTypeIndex.WebApiServer
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

            Case Else
                Select Case fetchName

                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Creates a list of EntityCommunicationTypes based on the parameters defined by the FilterArguments.
    ''' </summary>
    ''' <returns>Returns a List(Of EntityCommunicationType) objects.</returns>
    Public Function ListAsEntityCommunicationTypes() As List(Of EntityCommunicationType)
        ' Nothing is passed rather than a new FilterArguments, so the constructor's default
        ' DeletedDate parameter is not added here, unlike EntityCommunicationTypes().
        Return Me.ListAsEntityCommunicationTypes(Nothing)
    End Function

    ''' <summary>
    ''' Creates a list of EntityCommunicationTypes based on the parameters defined by the FilterArguments.
    ''' </summary>
    ''' <param name="filterArgs">An instance of the class's FilterArguments object.</param>
    ''' <returns>Returns a List(Of EntityCommunicationType) objects.</returns>
    Private Function ListAsEntityCommunicationTypes(ByVal filterArgs As IFilterArguments) As List(Of EntityCommunicationType)
        Dim objs As New List(Of EntityCommunicationType)
        Dim datTable As DataTable
        Dim obj As EntityCommunicationType
        Dim SqlSelect As String = FieldNames.OpenRecordSelect
        Dim sqlOrderBy As String = String.Empty
        Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, SqlSelect, sqlOrderBy)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using

        For Each datRow As DataRow In datTable.Rows
            obj = New EntityCommunicationType(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(datRow)
            objs.Add(obj)
        Next
        Return objs
    End Function

    ''' <summary>
    ''' Builds a query for all the EntityCommunicationTypes that meet the following conditions:
    ''' 	  DeletedDate >= value
    ''' </summary>
    ''' <param name="value">The date value to be searched on for the following key field(s):  DeletedDate</param>
    ''' <returns>Return an IQueryable of EntityCommunicationTypes.</returns>
    Public Function EntityCommunicationTypesByDeletedDate(ByVal value As Date) As IQueryable(Of EntityCommunicationType)
        Dim filterArgs As New FilterArguments
        ' This comparison is added alongside the default DeletedDate parameter that the
        ' FilterArguments constructor already adds.
        filterArgs.DeletedDate(">=") = value
        Return EntityCommunicationTypes(filterArgs)
    End Function

    ''' <summary>
    ''' Base method for populating a DataTable with a list of EntityCommunicationTypes based on the value of DeletedDate.
    ''' </summary>
    ''' <param name="value">The date value to be searched on for the following key field(s):  DeletedDate</param>
    ''' <returns>Returns a DataTable object populated with a list of EntityCommunicationType IDs and Descriptions.</returns>
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Creates a list of EntityCommunicationTypes based on the values of FilterArguments.
    ''' </summary>
    ''' <param name="value">The date value to be searched on for the following key field(s):  DeletedDate</param>
    ''' <returns>Returns a List(Of EntityCommunicationType) objects.</returns>
    Public Function ListAsEntityCommunicationTypesByDeletedDate(ByVal value As Date) As List(Of EntityCommunicationType)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsEntityCommunicationTypes(filterArgs)
    End Function


    ''' <summary>
    ''' Return a list of 'EntityCommunicationType' values in the form of a DataTable which are filtered based on the DeletedDate.
    ''' </summary>
    ''' <param name="value">The date value to be searched on for the following key field(s):  DeletedDate</param>
    ''' <returns>Returns a dataTable containing a list of 'EntityCommunicationType'(s).</returns>             
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Returns the record count for  EntityCommunicationTypes where DeletedDate is on or after the value.
    ''' </summary>
    ''' <param name="value">The date value to be searched on for the following key field(s):  DeletedDate</param>
    ''' <returns>Returns the number of records as type Integer.</returns>
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.RecordCount(filterArgs)
    End Function

#End Region

#Region " Overrides "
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

    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ' ClassNameAsWords feeds the class name into user messages. UsesDeletedDate tells the
        ' base class this table carries a DeletedDate column.
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

    ''' <summary>
    ''' Provides a routine to be used for returning the SQL Select statement used for opening 'EntityCommunicationType' records.
    ''' </summary>
    ''' <returns>Returns a string containing the SQL Select statement used for opening 'EntityCommunicationType' records.</returns>
    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

    ''' <summary>
    ''' Get/Set the record.
    ''' </summary>
    ''' <value>Returns/Sets the record.  When Set(value) - The Value should be a value returned from Get (see below)</value>
    ''' <remarks>Note: One of the  primary use sets are made up of two elements: The first element value should equal the parent class name and the second element should contain  an instance of class of type 'EntityCommunicationType'</remarks>
    Public Overrides Property RecordData As Generic.Dictionary(Of Object, Object)
        Get
            ' The row is converted to a dictionary; the Set block below rebuilds state from
            ' that same form.
            Return Torvovia.Core.Data.DataRowToRecordData(Me.mDataRow)
        End Get
        Set(ByVal Value As Generic.Dictionary(Of Object, Object))
            ' Without a row, values arriving here would have nowhere to be copied.
            If mDataRow Is Nothing Then
                NewData()
            End If
            Torvovia.Core.Data.RecordDataToDataRow(Value, mDataRow)
            ' OldId is taken from the received key so a later update's WhereId targets that
            ' row.
            OldId = ID
            ' mbIsNew is derived from the key: a record arriving with Id 0 is saved as an
            ' insert.
            MyBase.mbIsNew = CInt(mDataRow(FieldNames.EntityCommunicationTypeId)) = 0
            ' RecordIsDeleted is re-derived from the received DeletedDate instead of being
            ' trusted as sent.
            RecordIsDeleted = DeletedDate <> Constants.EmptyDateValue
        End Set
    End Property

    ''' <summary>
    ''' Creates the DataTable's columns.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        'Create the table
        mDataTable = New DataTable

        'Define columns for the table
        With mDataTable
            'Id column
            Dim primaryKeyColumn As DataColumn
            ' A default of 0 matches the ID getter and the new-record test in RecordData.
            primaryKeyColumn = New DataColumn(FieldNames.EntityCommunicationTypeId, GetType(Integer))
            primaryKeyColumn.DefaultValue = 0
            .Columns.Add(primaryKeyColumn)

            Dim col As DataColumn
            ' Description column
            col = New DataColumn(EntityCommunicationType.DISPLAY_FIELDNAME, GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)
            ' DeletedDate column
            col = New DataColumn(FieldNames.DeletedDate, GetType(Date))
            ' New rows default to active.
            col.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(col)
            ' CreatedDateTime column
            col = New DataColumn(FieldNames.CreatedDateTime, GetType(Date))
            ' There is no default, so new rows hold DBNull until AddNew or a load sets a
            ' value.
            .Columns.Add(col)
            ' ConcurTimeStamp column
            col = New DataColumn(FieldNames.ConcurTimeStamp, GetType([Byte]()))
            ' A Nothing default is stored as DBNull, which the ConcurTimeStamp getter returns
            ' as Nothing.
            col.DefaultValue = Nothing
            .Columns.Add(col)
        End With
    End Sub

#End Region

#Region "IFileImportObjectValidator Implementation"
    ''' <summary>
    ''' Verifies an imported record's code parameter.  A check is made to see if the code references an existing record.
    ''' </summary>
    ''' <param name="code">The code to be validated.</param>
    ''' <param name="parentCode">Not used.</param>
    ''' <param name="requiredField">Determines if missing codes (i.e. null cpde values) are acceptible (e.g. if False a missing code is acceptable).</param>
    ''' <returns>Returns a MethodResult containing the validated record's code and where applicable the record's Id.  If successed refer to the parent code and Id.</returns>
    Public Function ValidateRecordForImport(ByRef code As String, ByVal parentCode As String, ByVal requiredField As Boolean) As IMethodResult Implements IFileImportObjectValidator.ValidateRecordForImport
        Dim method As IMethodResult
        Dim openMethod As IMethodResult
        Try
            ' A failed code check always reports the field as required, replacing the
            ' validator's own message.
            method = FileImportGenericObjectValidator.ValidateObjectCode(code, requiredField)
            If method.Result = IMethodResult.MethodResultStatus.Failed Then
                method.ErrorMessage = ClassNameAsWords & " is required"
                Return method
            End If

            ' The code is matched against the description. On success this instance holds the
            ' matched record.
            openMethod = OpenRecordByEntityCommunicationTypeDescription(code)
            ' A lookup failure is thrown so the catch below reports it as a ValidationFault.
            If openMethod.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New Exception(openMethod.ErrorMessage)
            openMethod = Nothing

            Return method
        Catch ex As Exception
            ' Placeholders are filled out of order. For code "Pager" the text reads "Error
            ' opening Entity Communication Type 'Pager'." followed by the exception message.
            Return New MethodResult(IMethodResult.MethodResultStatus.ValidationFault, String.Format("Error opening {2} '{0}'. {1}", code, ex.Message, ClassNameAsWords))
        End Try
    End Function
#End Region

End Class
