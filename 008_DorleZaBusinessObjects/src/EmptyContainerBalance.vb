Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Torvovia.Core
Imports Torvovia.Interfaces
''' <summary>
''' This business object holds one balance row in mDataRow. Deleted records are marked through
''' DeletedDate, and the SilverlightWCF and AndroidJSON client types route their work through
''' DalvaVanProvider instead of the database.
''' </summary>
<DataContract> _
Public Class EmptyContainerBalance
    Inherits BaseBusinessClass

#Region "Class Declarations"

    Public Const DISPLAY_FIELDNAME As String = "EmptyContainerTypeId"
    Public Const ClassNameToText = "Empty Container Balance"
    Public Const TABLE_NAME As String = "[dbo].[EmptyContainerBalance]"

    Private _emptyContainerType As EmptyContainerType
    Private _emptyContainerAccount As EmptyContainerAccount

    Public SkipDbUniquesness As Boolean

    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    Private Const LIST_SQL As String = "SELECT EmptyContainerBalanceId, EmptyContainerTypeId As [Empty Container Type] FROM [dbo].[EmptyContainerBalance]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY EmptyContainerTypeId"
#End Region

#Region "class overrides"
    Public Overloads Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New EmptyContainerBalance.FilterArguments
    End Function
    ''' <summary>
    ''' Get a properties fieldname
    ''' </summary>
    ''' <param name="m">The description of the parameter m.</param>
    ''' <returns>a String object</returns>
    ''' <remarks>
    ''' </remarks>
    Public Overloads Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        ' Only these property names can be used in filter expressions; any other name throws
        ' NotSupportedException. "ID" maps to the primary key column.
        Select Case m.Name
            Case "ID"
                Return "EmptyContainerBalanceId"
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "Quantity"
                Return "Quantity"
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case "EmptyContainerAccountId"
                Return "EmptyContainerAccountId"

            Case Else
                Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function
    ''' <summary>
    ''' Indicates that the standard screen control is used for adding/updating/deleting this class
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property
    ''' <summary>
    ''' Returns the string that describes the business class instance
    ''' </summary>
    ''' <returns>This class uniquely identified</returns>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function
    ''' <summary>
    ''' Unique Description, used when displaying the full class text
    ''' </summary>
    ''' <value>type</value>
    ''' <returns>type</returns>
    ''' <remarks>
    ''' Unique Description, used when displaying the full class text
    ''' </remarks>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            ' The builder is empty at this point, so no separator is added. For example, a type id
            ' of 7 gives "7".
            Dim sId As New System.Text.StringBuilder
            If sId.Length > 0 Then
                sId.Append(", ")
            End If
            sId.Append(EmptyContainerTypeId.ToString)
            Return sId.ToString
        End Get
    End Property
    ''' <summary>
    ''' BusinessName childForm should be displayed in a
    ''' </summary>
    ''' <value>type</value>
    ''' <returns>type</returns>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return ""
        End Get
    End Property
    ''' <summary>
    ''' Name of table primary key field
    ''' </summary>
    ''' <value>type</value>
    ''' <returns>type</returns>
    ''' <remarks>
    ''' Name of table primary key field
    ''' </remarks>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "EmptyContainerBalanceId"
        End Get
    End Property
    ''' <summary>
    ''' Fieldname  used by comboboxes that are a list of this class
    ''' </summary>
    ''' <value>Id</value>
    ''' <returns>Code or Description ID</returns>
    ''' <remarks>
    ''' Fieldname  used by comboboxes that are a list of this class
    ''' </remarks>
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "EmptyContainerBalanceId"
        End Get
    End Property
    ''' <summary>
    ''' Fieldname  used by comboboxes as Display item
    ''' </summary>
    ''' <value>Code and description</value>
    ''' <returns>Code or Description</returns>
    ''' <remarks>
    ''' Fieldname  used by comboboxes as Display item
    ''' </remarks>
    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return "EmptyContainerAccountId"
        End Get
    End Property
    ''' <summary>
    ''' Name of the database table
    ''' </summary>
    Public Overrides ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property
    ''' <summary>
    ''' Tables class indicates that its table has been changed
    ''' </summary>
    ''' <value>type</value>
    ''' <returns>type</returns>
    ''' <remarks>
    ''' Tables class indicates that its table has been changed
    ''' </remarks>
    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property
    ''' <summary>
    ''' Name of table primary key field
    ''' </summary>
    ''' <remarks>
    ''' Provided because an Interface can NOT provide the relevant default value
    ''' </remarks>
    Public Overrides Property ID() As Object
        Get
            ' A missing key reads as 0. OpenRecord and DeleteRecord reject 0 as "not specified".
            If System.DBNull.Value.Equals(mDataRow("EmptyContainerBalanceId")) Then
                Return 0
            Else
                Return mDataRow("EmptyContainerBalanceId")
            End If
        End Get
        Set(ByVal Value As Object)
            ' Both Nothing and DBNull are stored as DBNull.
            If Value Is Nothing OrElse System.DBNull.Value.Equals(Value) Then
                mDataRow("EmptyContainerBalanceId") = System.DBNull.Value
            Else
                mDataRow("EmptyContainerBalanceId") = Value
            End If
        End Set
    End Property
#End Region

#Region "Data Dictionary Property Declarations"

    ''' <summary>
    '''Gets and sets the EmptyContainerType record which is identified by the PRIMARY KEY 
    ''' Also creates corresponding parent Object as public method
    ''' </summary>
    ''' <value>
    '''The EmptyContainerTypeId database table field is mandatory.
    ''' The value should not be Nothing
    ''' </value>
    ''' <remarks>
    ''' This field is mapped to the EmptyContainerTypeId database table field
    ''' </remarks>
    <DisplayName("Empty Container Type")> _
    <RadPropertyKey(EmptyContainerBalance.TABLE_NAME, "EmptyContainerTypeId")> _
    <DataAnnotations.Required(ErrorMessage:="Empty Container Type is required")> _
    <DataAnnotations.UIHint("DDLEmptyContainerTypes")> _
    <RadListFilterAttribute(True)> _
    Public Property EmptyContainerTypeId() As Integer
        Get
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = Value
        End Set
    End Property
    Public ReadOnly Property EmptyContainerType() As EmptyContainerType
        Get
            ' The parent object is created once and then reused. It is reloaded only when its ID
            ' differs from the current EmptyContainerTypeId.
            If _emptyContainerType Is Nothing Then
                _emptyContainerType = New EmptyContainerType(mSysArgs, mDbTransaction)
                _emptyContainerType.AddNew()
            End If
            With _emptyContainerType
                If Not (CType(.ID, Integer) = EmptyContainerTypeId) Then
                    ' -1 is the column default for a row whose type has not been chosen, so the
                    ' parent is reset to a blank new record rather than opened.
                    If EmptyContainerTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim result = .OpenRecord(EmptyContainerTypeId)
                        ' The cached parent is dropped before throwing, so the next access starts
                        ' again instead of returning a half-opened record.
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            _emptyContainerType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _emptyContainerType
        End Get
    End Property
    ''' <summary>
    '''Gets and sets the Quantity FreshPack database table field.
    ''' </summary>
    ''' <value>
    '''The Quantity database table field is mandatory.
    ''' The value should not be Nothing
    ''' </value>
    ''' <remarks>
    ''' This field is mapped to the Quantity database table field
    ''' </remarks>
    <DisplayName("Quantity")> _
    <RadPropertyKey(EmptyContainerBalance.TABLE_NAME, "Quantity")> _
    <DataAnnotations.Required(ErrorMessage:="Quantity is required")> _
    Public Property Quantity() As Integer
        Get
            Return mDataRow("Quantity")
        End Get
        Set(ByVal Value As Integer)
            mDataRow("Quantity") = Value
        End Set
    End Property
    ''' <summary>
    '''Gets and sets the DeletedDate FreshPack database table field.
    ''' </summary>
    ''' <value>
    '''The DeletedDate database table field is mandatory.
    ''' The value should not be Nothing
    ''' </value>
    ''' <remarks>
    ''' This field is mapped to the DeletedDate database table field
    ''' </remarks>
    <DisplayName("Deleted Date")> _
    <RadPropertyKey(EmptyContainerBalance.TABLE_NAME, "DeletedDate")> _
    <DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As Date
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(ByVal Value As Date)
            ' An unset Date (Nothing) is stored as EmptyDateValue. Any other value marks the
            ' record as deleted, so RecordIsDeleted always follows this column.
            If Value = Nothing Then
                Value = Constants.EmptyDateValue
            End If
            RecordIsDeleted = (Value <> Constants.EmptyDateValue)
            mDataRow("DeletedDate") = Value
        End Set
    End Property
    ''' <summary>
    '''Gets and sets the CreatedDateTime FreshPack database table field.
    ''' </summary>
    ''' <value>
    '''The CreatedDateTime database table field is mandatory.
    ''' The value should not be Nothing
    ''' </value>
    ''' <remarks>
    ''' This field is mapped to the CreatedDateTime database table field
    ''' </remarks>
    <DisplayName("Created Date Time")> _
    <RadPropertyKey(EmptyContainerBalance.TABLE_NAME, "CreatedDateTime")> _
    <DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            If System.DBNull.Value.Equals(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return mDataRow("CreatedDateTime")
            End If
        End Get
    End Property
    ''' <summary>
    '''Gets and sets the ConcurTimeStamp FreshPack database table field.
    ''' </summary>
    ''' <value>
    '''The ConcurTimeStamp database table field is mandatory.
    ''' The value should not be Nothing
    ''' </value>
    ''' <remarks>
    ''' This field is mapped to the ConcurTimeStamp database table field
    ''' </remarks>
    <DisplayName("Concur Time Stamp")> _
    <RadPropertyKey(EmptyContainerBalance.TABLE_NAME, "ConcurTimeStamp")> _
    <DataAnnotations.UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If System.DBNull.Value.Equals(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return mDataRow("ConcurTimeStamp")
            End If
        End Get
        Set(ByVal Value As Byte())
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property
    ''' <summary>
    '''Gets and sets the EmptyContainerAccount record which is identified by the PRIMARY KEY 
    ''' Also creates corresponding parent Object as public method
    ''' </summary>
    ''' <value>
    '''The EmptyContainerAccountId database table field is mandatory.
    ''' The value should not be Nothing
    ''' </value>
    ''' <remarks>
    ''' This field is mapped to the EmptyContainerAccountId database table field
    ''' </remarks>
    <DisplayName("Empty Container Account")> _
    <RadPropertyKey(EmptyContainerBalance.TABLE_NAME, "EmptyContainerAccountId")> _
    <DataAnnotations.Required(ErrorMessage:="Empty Container Account is required")> _
    <DataAnnotations.UIHint("DDLEmptyContainerAccounts")> _
    <RadListFilterAttribute(True)> _
    Public Property EmptyContainerAccountId() As Integer
        Get
            Return mDataRow("EmptyContainerAccountId")
        End Get
        Set(ByVal Value As Integer)
            mDataRow("EmptyContainerAccountId") = Value
        End Set
    End Property
    Public ReadOnly Property EmptyContainerAccount() As EmptyContainerAccount
        Get
            ' The same caching rule as EmptyContainerType applies: the parent is reloaded when its
            ' ID differs from EmptyContainerAccountId, and -1 gives a blank record.
            If _emptyContainerAccount Is Nothing Then
                _emptyContainerAccount = New EmptyContainerAccount(mSysArgs, mDbTransaction)
                _emptyContainerAccount.AddNew()
            End If
            With _emptyContainerAccount
                If Not (CType(.ID, Integer) = EmptyContainerAccountId) Then
                    If EmptyContainerAccountId = -1 Then
                        .AddNew()
                    Else
                        Dim result = .OpenRecord(EmptyContainerAccountId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            _emptyContainerAccount = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _emptyContainerAccount
        End Get
    End Property
#End Region

#Region "Widget functions"

#Region "AddNew method"
    ''' <summary>
    ''' Initialises the object for the addition of a new record
    ''' </summary>
    ''' <remarks>
    ''' This method initialises the class object data for the addition of a new record
    ''' </remarks>
    Public Overrides Sub AddNew()
        ' OldId is reset so an earlier record's id cannot reach the WhereId or timestamp checks. A
        ' fresh row replaces all previous values.
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        ' CreatedDateTime is not among the insert or update parameters, so this value is only held
        ' in the row.
        mDataRow("CreatedDateTime") = Date.Now
        mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub
#End Region

#Region "Clone method"
    ''' <summary>
    ''' Initialises the object for the addition of a new record
    ''' </summary>
    Public Overrides Sub Clone()
        ' Unlike AddNew, the current field values are kept, including DeletedDate and
        ' ConcurTimeStamp; only the key is cleared. The next save inserts a copy.
        mbIsNew = True
        OldId = 0
        mDataRow("EmptyContainerBalanceId") = 0
    End Sub
#End Region

#Region "RecordExists Method"
    ''' <summary>
    ''' Static function to find out if the record exists in the database by Filter parameters
    ''' </summary>
    ''' <param name="filterArgs">Filter arguments class</param>
    ''' <returns>True if id exists.</returns>
    ''' <remarks>
    ''' This function only works if the primary key is in an integer
    ''' If so then the filterArgs.ID can be used
    ''' </remarks>
    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function
    ''' <summary>
    ''' Static function to find out if the record exists in the database
    ''' </summary>
    ''' <returns>True</returns>
    ''' <remarks>
    ''' This function only works if the primary key is in an integer
    ''' If so then the filterArgs.ID can be used
    ''' </remarks>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' DBNull answers False without querying the database.
        If System.DBNull.Value.Equals(value) Then
            Return False
        End If
        Dim filterArgs As New EmptyContainerBalance.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .ID = value
        End With
        Return RecordExists(filterArgs)
    End Function
#End Region

#Region "InitDataRow Methods"
    ''' <summary>
    ''' Creates a datarow from this schema and adds/updates allow fields from the look up datarow
    ''' </summary>
    ''' <param name="dataRow">DataRow: a single datarow</param>
    ''' <remarks>
    ''' </remarks>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        ' A row from a fresh instance supplies the table schema and column defaults for the copy.
        Dim datTempRow As System.Data.DataRow = New EmptyContainerBalance(mSysArgs, mDbTransaction).mDataTable.NewRow

        InitDataRow(dataRow, datTempRow, FieldNames.ToArray)
    End Sub
#End Region

#Region "GetIdByCode Methods"
    ''' <summary>
    ''' Function get the primary key of the record specified by the field set with the code value
    ''' </summary>
    ''' <param name="value">Code value of the record</param>
    ''' <returns>Integer: the ID of the record specified</returns>
    ''' <remarks>
    ''' Works on tables that have CodeIndex as a unique index
    ''' </remarks>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function
#End Region

#Region "GetFieldNames Methods"
    ''' <summary>
    ''' Returns a list of field names of the mapped to the DataTable. This property is used by ImportData method.
    ''' </summary>
    ''' <returns>array of field names</returns>
    ''' <remarks>
    ''' </remarks>
    Public Overrides Function GetFieldNames() As String()
        Return EmptyContainerBalance.FieldNames.ToArray()
    End Function
#End Region

#Region "OpenRecord Methods"
    ''' <summary>
    ''' Open record of the EmptyContainerBalance object by Filter value
    ''' </summary>
    ''' <param name="value">Value to filter by</param>
    ''' <returns>IMethodResult</returns>
    ''' <remarks>
    ''' Meant to be used to open records when the primary key is not an integer
    ''' </remarks>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' CInt turns Nothing into 0, so a missing value is rejected here as well. A value that
        ' cannot be converted to Integer throws instead of returning a result.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.InvalidArgument, "Unable to open record where Id has not been specified.")
        End If
        Dim filterArgs As New EmptyContainerBalance.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .ID = value
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function
    ''' <summary>
    ''' Open record of the object by Filter parameters in filterArgs
    ''' </summary>
    ''' <param name="filterArgs">Filter arguments class</param>
    ''' <returns>MethodResult</returns>
    ''' <remarks>
    ''' Meant to be used to open records usually when the primary key is an integer
    ''' </remarks>
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function
#End Region

#Region "SaveRecord Methods"
    ''' <summary>
    ''' Save record
    ''' </summary>
    ''' <returns>MethodResult</returns>
    ''' <remarks>
    ''' The database broadcasts an event if validation succeeds
    ''' </remarks>
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function
    ''' <summary>
    ''' Save record 
    ''' </summary>
    ''' <param name="broadCastEvents">Indicates whether to broadcast or not events after saving</param>
    ''' <returns>MethodResult</returns>
    ''' <remarks>
    ''' The database broadcasts an event if validation succeeds
    ''' </remarks>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim saveMethodResult As IMethodResult = New MethodResult
        Dim mySoftAction As IObjectEvents.zalbeRexAction

        ' The action is chosen before the save because mbIsNew is cleared after a successful
        ' insert. A new record must be audited and broadcast as AddRec, not EditRec.
        If mbIsNew Then
            mySoftAction = IObjectEvents.zalbeRexAction.AddRec
        Else
            mySoftAction = IObjectEvents.zalbeRexAction.EditRec
        End If
        ' For these client types the remote provider performs the whole save. The local
        ' validation, timestamp check and audit below do not run, and the event is broadcast only
        ' when the provider reports success.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.SilverlightWCF, ISystemArguments.ClientTypeIndex.AndroidJSON
                Dim radResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, radResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(mySoftAction, ID)
                    End If
                    radResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    radResult.Result = IMethodResult.MethodResultStatus.DataError
                End If
                Return radResult
            Case Else
                ' The flag is cleared at the start of every local save, so it reflects only this
                ' call.
                ReOpenRequired = False
                ' Field checks and the database timestamp check are gathered into one list. Any
                ' error returns all of them together, and nothing is written.
                Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
                ValidateRecordUsingDatabase(errors)

                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                End If
                ' An unchanged record returns Success with no write, no audit and no broadcast.
                If Not (HasChanges) Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                End If
                Try
                    Dim dbCmd As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    ' Zero affected rows means the id and timestamp in the WHERE clause matched
                    ' nothing. ReOpenRequired tells the caller to reload the record before trying
                    ' again; the row, OldId and mbIsNew are left as they were.
                    If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCmd) = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
                    End If

                    If mbIsNew Then
                        mDataRow("EmptyContainerBalanceId") = CType(mDb.GetParameterValue(dbCmd, "ReturnId"), Integer)
                    End If
                    ' The literal is never empty, so the returned timestamp is always copied into
                    ' the row. Without that copy, the next update would send the old timestamp and
                    ' fail as a concurrency error.
                    If "ConcurTimeStamp".Length > 0 Then
                        mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(dbCmd, "ConcurTimeStamp")
                    End If
                    ' The audit runs before AcceptChanges, while the DataRow still holds its Added
                    ' or Modified state and original values.
                    SaveRecordAudit(mySoftAction)
                    mDataRow.AcceptChanges()
                    If broadCastEvents Then
                        Broadcast(mySoftAction, ID)
                    End If
                    ' OldId and mbIsNew are updated only after a successful write. The next save
                    ' then becomes an update keyed on the saved id.
                    OldId = ID
                    mbIsNew = False

                    saveMethodResult.Result = IMethodResult.MethodResultStatus.Success
                Catch ex As Exception
                    saveMethodResult = New MethodResult("Error Saving Empty Container Balance", ex)
                End Try

                Return saveMethodResult

        End Select


    End Function

    ''' <summary>
    ''' Save check list data
    ''' </summary>
    ''' <param name="datObject">Data object to create the record for</param>
    ''' <param name="parentObjectTypeName">Parent business object type</param>
    ''' <param name="parentId">Parent Business object id</param>
    ''' <param name="checkedValues">List of id's that are checked</param>
    ''' <param name="unCheckedValues">List of id's to be checked</param>
    ''' <param name="optionalArgument">Optional argument</param>
    ''' <returns></returns>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult

        ' Checked values are meant to end up with a record each and unchecked values without one.
        ' Remote client types hand the whole operation to the provider.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.SilverlightWCF, ISystemArguments.ClientTypeIndex.AndroidJSON
                Dim radResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, radResult.ErrorMessage) Then
                    radResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    radResult.Result = IMethodResult.MethodResultStatus.DataError
                End If
                Return radResult
            Case Else
                Dim teamId As Integer = parentId
                Dim filterArgs As New EmptyContainerBalance.FilterArguments
                Dim idx As Integer
                With filterArgs
                    'matches required so add join record if it does not exist
                    For idx = 0 To checkedValues.Length - 1
                        Dim checkedId As Integer = checkedValues(idx)
                        .ClearFilterParameters()
                        .Id = checkedId
                        If Not (RecordExists(filterArgs)) Then
                            AddNew()
                            ' The first failed save or delete stops processing and its result is
                            ' returned. Records already written earlier in the loop are not undone
                            ' here.
                            Dim result = SaveRecord(False)
                            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return result
                            End If
                        End If
                    Next
                    For idx = 0 To unCheckedValues.Length - 1
                        Dim uncheckedId As Integer = unCheckedValues(idx)
                        .ClearFilterParameters()
                        .Id = uncheckedId
                        If RecordExists(filterArgs) Then
                            ' EnforceDelete stays True on this instance after the loop. Later
                            ' DeleteRecord calls then skip the soft-delete early return, and
                            ' GetDeleteFilterArguments clears its parameters.
                            EnforceDelete = True
                            Dim result = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return result
                            End If
                        End If
                    Next
                End With
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Select

    End Function
    ''' <summary>
    ''' Indicates whether reOpen is needed after calling SaveRecord
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges()
        End Get
    End Property

    ''' <summary>
    ''' Create the insert and update database commands
    ''' </summary>
    ''' <param name="myDb">Database object to create database command object with</param>
    ''' <param name="bIsInsert">Indicates whether the command will be used to insert a record or not</param>
    ''' <returns>Database command object</returns>
    ''' <remarks>
    ''' Create the insert and update database commands
    ''' </remarks>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        ' Insert or update is chosen from mbIsNew, while bIsInsert only sets the direction of the
        ' timestamp parameter. SaveRecord passes mbIsNew, so the two agree; other callers must
        ' keep them equal.
        Dim saveRecordDbCommand As System.Data.Common.DbCommand
        If mbIsNew Then
            saveRecordDbCommand = CreateInsertDbCommand(myDb)
        Else
            saveRecordDbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, saveRecordDbCommand, bIsInsert)
        Return saveRecordDbCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sbSQLInsert As New System.Text.StringBuilder
        sbSQLInsert.Append("INSERT INTO [dbo].[EmptyContainerBalance](")
        sbSQLInsert.Append(DISPLAY_FIELDNAME)
        sbSQLInsert.Append(", Quantity")
        sbSQLInsert.Append(", DeletedDate")
        sbSQLInsert.Append(", EmptyContainerAccountId")
        sbSQLInsert.Append(") VALUES(")
        ' This parameter name is written as a literal, while the parameter itself is added under
        ' DISPLAY_FIELDNAME. The two must stay equal.
        sbSQLInsert.Append(" @EmptyContainerTypeId")
        sbSQLInsert.Append(", @Quantity")
        sbSQLInsert.Append(", @DeletedDate")
        sbSQLInsert.Append(", @EmptyContainerAccountId")
        ' The identity and the generated timestamp are read back in the same batch. SCOPE_IDENTITY
        ' limits the identity to this statement's scope, so an insert made by a trigger does not
        ' supply the id.
        sbSQLInsert.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[EmptyContainerBalance] WHERE EmptyContainerBalanceId= SCOPE_IDENTITY()")

        ' Create SQL string for inserting data into tables
        Return myDb.GetSqlStringCommand(sbSQLInsert.ToString)
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sbSQLUpdate As New System.Text.StringBuilder
        sbSQLUpdate.Append("UPDATE [dbo].[EmptyContainerBalance] SET ")
        sbSQLUpdate.Append(SaveRecordUpdateSQLGet())
        ' Optimistic concurrency: the update matches only while the stored ConcurTimeStamp still
        ' equals the one loaded with the record. If another save has changed the row, or the row
        ' is gone, no row is updated and SaveRecord reports a ConcurrencyError.
        sbSQLUpdate.Append(" WHERE EmptyContainerBalanceId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' This second statement runs in the same batch and returns the timestamp the update
        ' produced through the input-output parameter. The next save must send this new value or
        ' its WHERE clause will match nothing.
        sbSQLUpdate.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[EmptyContainerBalance] WHERE EmptyContainerBalanceId=@WhereId")

        ' Create SQL string for updating data into tables
        Dim ecmCmdUpdate = myDb.GetSqlStringCommand(sbSQLUpdate.ToString)
        ' WhereId is taken from OldId, not from the current ID. The update therefore targets the
        ' row as it was loaded or last saved, even if the key column in mDataRow was changed in
        ' between.
        myDb.AddInParameter(ecmCmdUpdate, "WhereId", DbType.Int32, OldId)
        Return ecmCmdUpdate
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        ' Add the InParameters for the Stored Procedure
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, EmptyContainerTypeId)
        myDb.AddInParameter(myDbCommand, "Quantity", DbType.Int32, Quantity)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, "EmptyContainerAccountId", DbType.Int32, EmptyContainerAccountId)

        ' Casting to SqlCommand requires the Database object to build SQL Server commands. On
        ' insert the parameter is output only; on update it also carries the loaded timestamp into
        ' the WHERE clause.
        Dim paramConcurTimeStamp As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            paramConcurTimeStamp.Direction = ParameterDirection.Output
        Else
            paramConcurTimeStamp.Direction = ParameterDirection.InputOutput
            paramConcurTimeStamp.Value = ConcurTimeStamp
        End If
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Validate record before updating the database
    ''' </summary>
    ''' <returns>List(Of IValidateRecordResult)</returns>
    ''' <remarks>
    ''' Validate record before updating the database
    ''' </remarks>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

        Dim errors As New List(Of IValidateRecordResult)

        ' A zero or unset (-1) id is reported per field, so both messages can come back together.
        If EmptyContainerTypeId = 0 OrElse EmptyContainerTypeId = -1 Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Empty Container Type must be specified."))
        End If
        If EmptyContainerAccountId = 0 OrElse EmptyContainerAccountId = -1 Then
            errors.Add(New ValidateRecordResult("EmptyContainerAccountId", "Empty Container Account must be specified."))
        End If
        Return errors
    End Function

    ''' <summary>
    ''' Validate record using the database
    ''' </summary>
    ''' <param name="errors">List of errors</param>
    ''' <remarks>
    ''' Validate record using the database
    ''' </remarks>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

        'Testing the Concur TimeStamp
        If Not (IsTimeStampCurrent()) Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If

    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then
            Return True
        End If
        Dim filterArgs As New EmptyContainerBalance.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .ID = OldId
            .ConcurTimeStamp = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)
    End Function

#End Region

#End Region

#Region "Deletion functions"

#Region "DeleteRecord Methods"
    ''' <summary>
    ''' Delete record
    ''' </summary>
    ''' <param name="value">Record filter argument</param>
    ''' <param name="broadCastEvents">Indicates whether to broadcast or not events after deletion of this class</param>
    ''' <param name="ignoreWarnings">Indicates whether warnings should be ignored or not. If true, then even if there are warnings the object will be deleted</param>
    ''' <returns>MethodResult</returns>
    ''' <remarks>
    ''' This delete overload method should be used in all cases
    ''' </remarks>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Equals on an Object compares the boxed type as well. Only an Integer zero is rejected
        ' here; a zero of another numeric type or a string "0" passes on to OpenRecord.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.InvalidArgument, "Unable to delete " & ClassNameAsWords & " & record where EmptyContainerBalanceId has not been specified.")
        End If
        Dim result As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.SilverlightWCF, ISystemArguments.ClientTypeIndex.AndroidJSON
                result = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.DeleteRec, value)
                    End If
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.DataError
                End If
                Return result
            Case Else
                Try
                    ' The record is opened first so that DeletedDate reflects the stored row
                    ' before the soft-delete test below.
                    result = OpenRecord(value)
                    ' A record whose DeletedDate is earlier than the server date counts as already
                    ' deleted. The call then returns Success without touching the database, unless
                    ' EnforceDelete is set.
                    If result.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not (EnforceDelete) Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If

                    ' Warnings are passed as ignored here, whatever the ignoreWarnings argument
                    ' holds.
                    result = DeleteRecordOK(value, True)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If


                    ' Children are removed before the record itself. For this table the method
                    ' returns Success without any work.
                    result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If

                    Dim filterArgs As New EmptyContainerBalance.FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .ID = value
                    End With

                    Using dbCmd As System.Data.Common.DbCommand = CreateDeleteDbCommand(filterArgs)
                        Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCmd)
                    End Using
                    RecordIsDeleted = True
                    DeleteRecordAudit()

                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.DeleteRec, value)
                    End If

                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                Catch ex As Exception

                    ' Only a SqlException carrying this error number gets the foreign-key message.
                    ' Every other failure returns the generic message with the exception attached.
                    If TypeOf ex Is System.Data.SqlClient.SqlException AndAlso DirectCast(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                        'There is a foreign key constraint violated - return warning and not just a generic error
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage((ex.Message)), ex)
                    Else
                        Return New MethodResult("Error Deleting 'Empty Container Balance' Record: " & ex.Message, ex)
                    End If

                End Try

        End Select


    End Function

    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' The result starts as InvalidArgument with empty messages. The local branch adds no
        ' checks of its own, so it always ends in Success, either through ignoreWarnings or
        ' through the final assignment.
        Dim result As New MethodResult(IMethodResult.MethodResultStatus.InvalidArgument)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.SilverlightWCF, ISystemArguments.ClientTypeIndex.AndroidJSON
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.InvalidArgument
                End If
                Return result
            Case Else
                Dim sClassName As String = ClassNameAsWords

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

    ''' <summary>
    ''' Delete records from a list of id's then table each id has to be an integer id
    ''' </summary>
    ''' <param name="ids">Array of id's of the records to be deleted</param>
    ''' <param name="broadCastEvents">Indicates whether to broadcast or not events after deletion of this class</param>
    ''' <param name="ignoreWarnings">Indicates whether warnings should be ignored or not. If true, then even if there are warnings the object will be deleted</param>
    ''' <param name="allowEnforcedDelete">Indicates whether we enforce warnings or not</param>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Public Overrides Function DeleteRecordsByIds(ByVal ids As Object(), ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' The helper instance is built without mDbTransaction, so it is not tied to this object's
        ' transaction.
        Return DeleteRecordsByIds(New EmptyContainerBalance(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Delete all records
    ''' </summary>
    ''' <returns>MethodResult</returns>
    ''' <remarks>
    ''' Should not be used in most cases unless you wish to empty the table
    ''' </remarks>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New EmptyContainerBalance.FilterArguments

        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function
    ''' <summary>
    ''' Delete children
    ''' </summary>
    ''' <param name="value">Value is casted to an integer</param>
    ''' <param name="broadCastEvents">Indicates whether to broadcast or not events after deletion of this class</param>
    ''' <param name="ignoreWarnings">Indicates whether warnings should be ignored or not. If true, then even if there are warnings the object will be deleted</param>
    ''' <returns>MethodResult</returns>
    ''' <remarks>
    ''' If someone can come up with table children that need to be cascaded when deleted, then they willl end up here
    ''' Children of tables should be defined in iRadTableDefinitions Include in vb that has same name as specific table
    ''' If such a vb file does not exist then the table has no children
    ''' </remarks>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Delete any children that are defined on this table
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Empty Container Balance", ex)
        End Try
    End Function

    ''' <summary>
    ''' Without EnforceDelete the default DeletedDate parameter added by the FilterArguments
    ''' constructor is kept. With EnforceDelete the parameters are cleared before the key filter is
    ''' added.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As EmptyContainerBalance.FilterArguments
        Dim filterArgs = New EmptyContainerBalance.FilterArguments

        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function
    Public Function DeleteRecordsByEmptyContainerTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs = GetDeleteFilterArguments()
        With filterArgs
            .EmptyContainerTypeId() = value
        End With
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByEmptyContainerAccountId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs = GetDeleteFilterArguments()
        With filterArgs
            .EmptyContainerAccountId() = value
        End With
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

#End Region

#Region "ReActivateRecord"

    ''' <summary>
    ''' Rollback the delete record by settings its deleted date back to the ORIGINAL date
    ''' </summary>
    ''' <param name="value">Value to filter by</param>
    ''' <remarks>
    ''' Meant to be used to reactivate records
    ''' </remarks>

    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        ' The literal is never empty, so this early exit is never taken.
        If "DeletedDate".Length = 0 Then
            Exit Sub
        End If
        'to retrieve the deleted date so we can ensure the child records are reActivated
        Dim objectToUpdate As New EmptyContainerBalance(mSysArgs, mDbTransaction)

        Dim result As IMethodResult = objectToUpdate.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(result.ErrorMessage)
        End If

        ' The date is captured before it is cleared below, and set back one minute. For example, a
        ' record deleted at 10:30 passes 10:29, so child deletions made in the same operation just
        ' before it are still covered.
        Dim originalDeletedDate As Date = objectToUpdate.DeletedDate.AddMinutes(-1)

        ' Setting EmptyDateValue also sets RecordIsDeleted to False through the DeletedDate
        ' setter.
        objectToUpdate.DeletedDate = Constants.EmptyDateValue
        result = objectToUpdate.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(result.ErrorMessage)
        End If

        ReActivateChildRecords(value, originalDeletedDate)
    End Sub
    ''' <summary>
    ''' Rollback any child deletes that happened after the deleted date was set
    ''' In the case that this table has no child tables then origianlDeletedDate is not used
    ''' </summary>
    ''' <param name="value">Value to filter by</param>
    ''' <param name="originalDeletedDate"> Original deleted date for this record</param>
    ''' <remarks>
    ''' If this table has child tables then create a call to each child table Name starts and ends with 4 underscores followed by TableName
    ''' these should be defined in iRadTableDefinitions Include in vb that has same name as specific table
    ''' If such a vb file does not exist then the table has no children
    ''' </remarks>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

    End Sub
#End Region

#End Region

#Region "List Methods"


    Public Function EmptyContainerBalances() As IQueryable(Of EmptyContainerBalance)
        ' New FilterArguments carry the constructor's default DeletedDate parameter.
        Return EmptyContainerBalances(New EmptyContainerBalance.FilterArguments)
    End Function
    Private Function EmptyContainerBalances(ByVal filterArgs As IFilterArguments) As IQueryable(Of EmptyContainerBalance)

        Dim objList As New List(Of EmptyContainerBalance)
        Dim dtList As System.Data.DataTable
        Dim objTemp As EmptyContainerBalance
        Dim sSql As String
        Dim sOrderBy As String
        Dim objRow As System.Data.DataRow

        sSql = "SELECT " & " EmptyContainerBalanceId, EmptyContainerTypeId, Quantity, DeletedDate, CreatedDateTime, ConcurTimeStamp, EmptyContainerAccountId" & " FROM [dbo].[EmptyContainerBalance]"

        sOrderBy = String.Empty
        With filterArgs
            Using dbCmd As System.Data.Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSql, sOrderBy)
                dtList = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
            End Using
            For Each objRow In dtList.Rows
                objTemp = New EmptyContainerBalance(mSysArgs, mDbTransaction)
                objTemp.OpenRecordByDataRow(objRow)
                objList.Add(objTemp)
            Next

            ' The rows are already loaded, so queries composed on the returned IQueryable run in
            ' memory, not in the database.
            Return objList.ToArray().AsQueryable
        End With
    End Function
    ''' <summary>
    ''' ListAsDataTable data from EmptyContainerBalance tables (Returns a filtered list)
    ''' </summary>
    ''' <returns>System.Data.DataTable</returns>
    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        Return ListAsDataTable(New EmptyContainerBalance.FilterArguments)
    End Function
    ''' <summary>
    ''' ListAsDataTable data from EmptyContainerBalance tables (Returns a filtered list)
    ''' </summary>
    ''' <param name="filterArgs">Filter arguments class</param>
    ''' <returns>System.Data.DataTable</returns>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.SilverlightWCF, ISystemArguments.ClientTypeIndex.AndroidJSON
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Dim sListSQL As String
                Dim sOrderBy As String
                Dim sGroupBy As String
                Dim sWhereSQL As String

                ' Only the empty argument is supported; any other value throws SystemException.
                ' The same rule holds in FetchListForComboControl and FetchList.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sListSQL = LIST_SQL
                        sOrderBy = LIST_SQL_ORDER_BY
                        sGroupBy = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                sWhereSQL = Data.CreateWhereFromArrayList(filterArgs)

                Using dbCmd As System.Data.Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sListSQL, sWhereSQL, sOrderBy, sGroupBy)
                    Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
                End Using


        End Select


    End Function

    ''' <summary>
    ''' List the data in this object setup for combobox (Returns a filtered list)
    ''' </summary>
    ''' <returns>System.Data.DataTable</returns>
    ''' <remarks>
    ''' By default uses ValueMember for ID return value and DisplayMember for the actual display value
    ''' </remarks>
    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return FetchListForComboControl(New EmptyContainerBalance.FilterArguments)
    End Function
    ''' <summary>
    ''' List the data in this object setup for combobox (Returns a filtered list)
    ''' </summary>
    ''' <param name="filterArgs">Filter arguments class</param>
    ''' <returns>System.Data.DataTable</returns>
    ''' <remarks>
    ''' By default uses intValueMember for ID return value and DisplayMember for the actual display value
    ''' </remarks>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
        Dim sSql As String
        Dim sOrderBy As String = ""
        Dim sWhereSQL As String
        Dim sGroupBy As String = ""

        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' The LEFT JOIN keeps balances whose account row is missing; their display column
                ' is then NULL.
                sSql = "SELECT " & " [dbo].[EmptyContainerBalance].EmptyContainerBalanceId As [ID], [dbo].[EmptyContainerAccount].EmptyContainerAccountCode AS [Empty Container Account]" & " FROM [dbo].[EmptyContainerBalance]" & " " & " LEFT OUTER JOIN [dbo].[EmptyContainerAccount] ON [dbo].[EmptyContainerBalance].EmptyContainerAccountId = [dbo].[EmptyContainerAccount].EmptyContainerAccountId"
                sOrderBy = " ORDER BY dbo.EmptyContainerAccount.EmptyContainerAccountCode ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        sWhereSQL = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, sSql, sWhereSQL, sOrderBy, sGroupBy)
    End Function
    ''' <summary>
    ''' Test row is unique in datatable
    ''' </summary>
    ''' <param name="datTable">Datatable with the possible duplication</param>
    ''' <param name="row">New row being tested</param>
    ''' <returns>Boolean: True -The row is unique otherwise False</returns>
    ''' <remarks>
    ''' </remarks>
    Public Overridable Function FetchListTestUnique(ByVal datTable As System.Data.DataTable, ByVal row As System.Data.DataRow) As Boolean
        Dim keys(-1) As String

        keys = GetMappedFieldNames(keys)
        ' Uniqueness is tested only on the mapped field names returned by GetMappedFieldNames.
        Return Data.IsRecordUniqueInDataTable(datTable, row, keys)
    End Function

    ''' <summary>
    ''' Lists all EmptyContainerBalance records with optional filter
    ''' </summary>
    ''' <param name="filterArgs">Filter arguments class</param>
    ''' <returns>Object: List of EmptyContainerBalance objects</returns>
    ''' <remarks>
    ''' The filterargs else results in All result being returned
    ''' </remarks>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function
    ''' <summary>
    ''' Lists all EmptyContainerBalance records with optional filter
    ''' </summary>
    ''' <param name="filterArgs">Filter arguments class</param>
    ''' <param name="orderBySql">Order by</param>
    ''' <returns>Object: List of EmptyContainerBalance objects</returns>
    ''' <remarks>
    ''' The filterargs else results in All result being returned
    ''' </remarks>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

        ' Nothing is replaced so the defaults of a new FilterArguments apply.
        If filterArgs Is Nothing Then
            filterArgs = New EmptyContainerBalance.FilterArguments
        End If

        Dim sListSQL As String
        Dim sGroupBy As String
        Dim sWhereSQL As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sGroupBy = ""
                ' The INNER JOINs leave out balances whose type or account row is missing.
                sListSQL = "SELECT [dbo].[EmptyContainerBalance].EmptyContainerBalanceId AS [ID], [dbo].[EmptyContainerType].EmptyContainerTypeId, [dbo].[EmptyContainerType].EmptyContainerDescription AS [Empty Bin Type], [dbo].[EmptyContainerBalance].DeletedDate AS [Deleted Date], [dbo].[EmptyContainerBalance].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[EmptyContainerAccount].EmptyContainerAccountId, [dbo].[EmptyContainerAccount].EmptyContainerAccountDescription AS [Empty Bin Account], [dbo].[EmptyContainerBalance].Quantity AS [Quantity]" & " FROM [dbo].[EmptyContainerBalance] " & " INNER JOIN dbo.[EmptyContainerType] ON [dbo].[EmptyContainerBalance].[EmptyContainerTypeId] = dbo.[EmptyContainerType].[EmptyContainerTypeId]" & " INNER JOIN dbo.[EmptyContainerAccount] ON [dbo].[EmptyContainerBalance].[EmptyContainerAccountId] = dbo.[EmptyContainerAccount].[EmptyContainerAccountId]"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        sWhereSQL = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, sListSQL, sWhereSQL, orderBySql, sGroupBy)

    End Function

    ''' <summary>
    ''' Executes a fetch that generates a dataset
    ''' </summary>
    ''' <param name="fetchName">The name of the fetch routine</param>
    ''' <param name="filterArgs">The filter agruments</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As System.Data.DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.SilverlightWCF, ISystemArguments.ClientTypeIndex.AndroidJSON
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                ' There are no local fetch names, so every local call throws.
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Perform a generic operation
    ''' </summary>
    ''' <param name="methodName">The name of the method to perform</param>
    ''' <param name="szData">The data used by the calling method</param>
    ''' <param name="errmsg">The returned error message</param>
    ''' <returns>True if successful otherwise False</returns>
    ''' <remarks></remarks>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.SilverlightWCF, ISystemArguments.ClientTypeIndex.AndroidJSON
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                ' There are no local operations, so every local call returns False with the
                ' message set.
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Perform a generic operation
    ''' </summary>
    ''' <param name="fetchName">The fetch name to perform</param>
    ''' <param name="dsData">The data used by the calling method</param>
    ''' <param name="errMsg">The returned error message</param>
    ''' <returns>True if successful otherwise False</returns>
    ''' <remarks></remarks>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.SilverlightWCF, ISystemArguments.ClientTypeIndex.AndroidJSON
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
    ''' List EmptyContainerBalance objects with optional filter (Returns a filtered list)
    ''' </summary>
    ''' <returns>RadCollection of EmptyContainerBalance objects</returns>
    ''' <remarks>
    ''' Returns all if no filter set
    ''' </remarks>
    Public Function ListAsEmptyContainerBalances() As List(Of EmptyContainerBalance)
        ' Nothing is passed instead of new FilterArguments, so the default DeletedDate parameter
        ' added by the FilterArguments constructor is not part of this query.
        Return ListAsEmptyContainerBalances(Nothing)
    End Function
    Private Function ListAsEmptyContainerBalances(ByVal filterArgs As IFilterArguments) As List(Of EmptyContainerBalance)

        Dim objList As New List(Of EmptyContainerBalance)
        Dim dtList As System.Data.DataTable
        Dim objTemp As EmptyContainerBalance
        Dim sSql As String
        Dim sOrderBy As String
        Dim objRow As System.Data.DataRow

        sSql = "SELECT " & " EmptyContainerBalanceId, EmptyContainerTypeId, Quantity, DeletedDate, CreatedDateTime, ConcurTimeStamp, EmptyContainerAccountId" & " FROM [dbo].[EmptyContainerBalance]"

        sOrderBy = String.Empty
        With filterArgs
            Using dbCmd As System.Data.Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSql, sOrderBy)
                dtList = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
            End Using
            For Each objRow In dtList.Rows
                objTemp = New EmptyContainerBalance(mSysArgs, mDbTransaction)
                objTemp.OpenRecordByDataRow(objRow)
                objList.Add(objTemp)
            Next

            Return objList
        End With
    End Function
#End Region

#Region "List by FK functions"

    Public Function EmptyContainerBalancesByEmptyContainerTypeId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of EmptyContainerBalance)
        Dim filterArgs As New EmptyContainerBalance.FilterArguments
        ' The >= operator includes records whose DeletedDate is on or after the given date. The
        ' other by-key and by-date lists and counts below use the same rule.
        filterArgs.DeletedDate(">=") = deletedDate
        With filterArgs
            .EmptyContainerTypeId() = value
        End With
        Return EmptyContainerBalances(filterArgs)
    End Function
    Public Function ListAsDataTableByEmptyContainerTypeId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New EmptyContainerBalance.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        With filterArgs
            .EmptyContainerTypeId() = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsEmptyContainerBalancesByEmptyContainerTypeId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of EmptyContainerBalance)
        Dim filterArgs As New EmptyContainerBalance.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        With filterArgs
            .EmptyContainerTypeId() = value
        End With
        Return ListAsEmptyContainerBalances(filterArgs)
    End Function

    Public Function FetchListForComboControlByEmptyContainerTypeId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New EmptyContainerBalance.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        With filterArgs
            .EmptyContainerTypeId() = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function
    Public Function EmptyContainerBalancesByDeletedDate(ByVal value As Date) As IQueryable(Of EmptyContainerBalance)
        Dim filterArgs As New EmptyContainerBalance.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return EmptyContainerBalances(filterArgs)
    End Function
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As System.Data.DataTable
        Dim filterArgs As New EmptyContainerBalance.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsEmptyContainerBalancesByDeletedDate(ByVal value As Date) As List(Of EmptyContainerBalance)
        Dim filterArgs As New EmptyContainerBalance.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return ListAsEmptyContainerBalances(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As System.Data.DataTable
        Dim filterArgs As New EmptyContainerBalance.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function
    Public Function EmptyContainerBalancesByEmptyContainerAccountId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of EmptyContainerBalance)
        Dim filterArgs As New EmptyContainerBalance.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        With filterArgs
            .EmptyContainerAccountId() = value
        End With
        Return EmptyContainerBalances(filterArgs)
    End Function
    Public Function ListAsDataTableByEmptyContainerAccountId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New EmptyContainerBalance.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        With filterArgs
            .EmptyContainerAccountId() = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsEmptyContainerBalancesByEmptyContainerAccountId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of EmptyContainerBalance)
        Dim filterArgs As New EmptyContainerBalance.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        With filterArgs
            .EmptyContainerAccountId() = value
        End With
        Return ListAsEmptyContainerBalances(filterArgs)
    End Function

    Public Function FetchListForComboControlByEmptyContainerAccountId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New EmptyContainerBalance.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        With filterArgs
            .EmptyContainerAccountId() = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region

#Region "Record count functions"
    ''' <summary>
    ''' Return tcount of records by the EmptyContainerTypeId field
    ''' </summary>
    ''' <param name="value">Value to filter by</param>
    ''' <returns>Integer</returns>
    ''' <remarks>
    ''' </remarks>
    Public Function RecordCountByEmptyContainerTypeId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New EmptyContainerBalance.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        With filterArgs
            .EmptyContainerTypeId() = value
        End With
        Return RecordCount(filterArgs)
    End Function
    ''' <summary>
    ''' Return tcount of records by the DeletedDate field
    ''' </summary>
    ''' <param name="value">Value to filter by</param>
    ''' <returns>Integer</returns>
    ''' <remarks>
    ''' </remarks>
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New EmptyContainerBalance.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return RecordCount(filterArgs)
    End Function
    ''' <summary>
    ''' Return tcount of records by the EmptyContainerAccountId field
    ''' </summary>
    ''' <param name="value">Value to filter by</param>
    ''' <returns>Integer</returns>
    ''' <remarks>
    ''' </remarks>
    Public Function RecordCountByEmptyContainerAccountId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New EmptyContainerBalance.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        With filterArgs
            .EmptyContainerAccountId() = value
        End With
        Return RecordCount(filterArgs)
    End Function

#End Region

#Region "Constructor - New"
    ''' <summary>Initializes a new instance of the EmptyContainerBalance class</summary>
    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>Initializes a new instance of the EmptyContainerBalance class</summary>
    ''' <param name="sysArgs">An initialised SystemArguments object containing references to all of the main system components</param>
    ''' <remarks>This new method sets the ClassName, TableName and DataAccess objects</remarks>
    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    ''' <summary>Initializes a new instance of the EmptyContainerBalance class</summary>
    ''' <param name="transaction">An initialised SysArgs object containing references to all of the main system components</param>
    ''' <remarks>This new method sets the ClassName, TableName and DataAccess objects</remarks>
    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    ''' <summary>Initializes a new instance of the EmptyContainerBalance class</summary>
    ''' <param name="sysArgs">An initialised SysArgs object containing references to all of the main system components</param>
    ''' <param name="transaction">An initialised SysArgs object containing references to all of the main system components</param>
    ''' <remarks>This new method sets the ClassName, TableName and DataAccess objects</remarks>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub
    ''' <summary>
    '''  Common code used in constructors
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ' ClassNameAsWords is used in the error messages built when opening parents and deleting
        ' records.
        Me.ClassNameAsWords = ClassNameToText 'E.g. this will be used as the text on Business Class Combo
        ' This marks the class as using DeletedDate for deletion.
        UsesDeletedDate = True
    End Sub

#End Region

#Region "Shared Method GetOpenRecordSelect"
    Public Overrides Function GetOpenRecordSelect() As String
        ' The column list must match the columns defined in mDataTableInit, because rows read with
        ' it are loaded into that table.
        Return "SELECT " & " EmptyContainerBalanceId, EmptyContainerTypeId, Quantity, DeletedDate, CreatedDateTime, ConcurTimeStamp, EmptyContainerAccountId" & " FROM [dbo].[EmptyContainerBalance]"
    End Function

#End Region

#Region "Shared Method RecordData"
    ''' <summary>
    ''' Used to populate or retrieve the values in the businessobject to write to the mDataTable or transport via web service
    ''' </summary>
    ''' <value>Hashtable</value>
    ''' <returns>Hashtable</returns>
    ''' <remarks>
    ''' Mainly used by the CopyRecord and used by the WCF communication
    ''' </remarks>
    Public Overrides Property RecordData() As Generic.Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal dicData As Generic.Dictionary(Of Object, Object))
            ' A row is created when none exists, so data can be assigned to an object that was
            ' never opened or added.
            If mDataRow Is Nothing Then
                NewData()
            End If
            Data.RecordDataToDataRow(dicData, mDataRow)
            ' OldId is taken after the copy, so it holds the incoming key. For example, data with
            ' id 15 gives OldId 15 and mbIsNew False, and the next save updates row 15; data with
            ' id 0 is saved as an insert.
            Me.OldId = Me.ID
            mbIsNew = CInt(mDataRow("EmptyContainerBalanceId")) = 0
            ' RecordIsDeleted is recomputed from the copied DeletedDate because the copy bypasses
            ' the DeletedDate setter.
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)


        End Set
    End Property

#End Region

#Region "DataTable Define Method"
    ''' <summary>
    ''' The defaults carry meaning elsewhere. An id of 0 marks an unsaved record, and -1 in the two
    ''' foreign keys marks a parent not yet chosen (see the parent properties). CreatedDateTime has
    ''' no default and stays DBNull until it is set.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        ' setup the datatable and columns
        ''Override any default values that do not comply with the data definition
        Dim dcol As System.Data.DataColumn
        mDataTable = New System.Data.DataTable
        With mDataTable
            dcol = New System.Data.DataColumn("EmptyContainerBalanceId", GetType(Integer))
            dcol.DefaultValue = 0
            .Columns.Add(dcol)


            dcol = New System.Data.DataColumn(EmptyContainerBalance.DISPLAY_FIELDNAME, GetType(Integer))
            ' The EmptyContainerType property treats -1 as "no type" and returns a blank parent
            ' for it.
            dcol.DefaultValue = -1
            .Columns.Add(dcol)


            dcol = New System.Data.DataColumn("Quantity", GetType(Integer))
            dcol.DefaultValue = 0
            .Columns.Add(dcol)


            dcol = New System.Data.DataColumn("DeletedDate", GetType(Date))
            dcol.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(dcol)


            dcol = New System.Data.DataColumn("CreatedDateTime", GetType(Date))
            ' Without a default this column is DBNull on a fresh row, which is why the
            ' CreatedDateTime getter checks for DBNull.
            .Columns.Add(dcol)


            dcol = New System.Data.DataColumn("ConcurTimeStamp", GetType(Byte()))
            dcol.DefaultValue = Nothing
            .Columns.Add(dcol)


            dcol = New System.Data.DataColumn("EmptyContainerAccountId", GetType(Integer))
            dcol.DefaultValue = -1
            .Columns.Add(dcol)

        End With
    End Sub
#End Region

#Region "Empty Container Management Related Functions"
    ''' <summary>
    ''' The balance is looked up by its type and account pair. The open result is discarded, so if
    ''' no record matches, the caller cannot tell from this call.
    ''' </summary>
    Friend Sub OpenRecordByTransaction(ByVal emptyContainerTransaction As EmptyContainerTransaction)
        Dim filterArgs As New EmptyContainerBalance.FilterArguments
        With filterArgs
            .EmptyContainerTypeId() = emptyContainerTransaction.EmptyContainerTypeId
            .EmptyContainerAccountId() = emptyContainerTransaction.EmptyContainerAccountId
        End With
        OpenRecordByFilterArguments(filterArgs)
    End Sub

#End Region

#Region "FilterArguments class"

    ''' <summary>
    ''' Object to build Filter arguments
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Class FilterArguments
        Inherits BaseFilterArguments

#Region "Properties"

        ''' <summary>
        ''' Gets and sets the EmptyContainerBalanceId filter parameter and value
        ''' </summary>
        ''' <value>
        ''' Integer filter value
        ''' The EmptyContainerBalanceId database table field is mandatory.
        ''' The value should not be Nothing
        ''' </value>
        ''' <param name="arithOperator">The Arithmetic operator to apply to the value</param>
        ''' <returns></returns>
        ''' <remarks>
        ''' This field is mapped to the EmptyContainerBalanceId database table field
        ''' </remarks>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' When no filter is set, the getter returns Nothing, which reads as 0 for Integer
                ' and Date.MinValue for Date.
                Return GetFilterValue(Of Integer)(EmptyContainerBalance.TABLE_NAME, "EmptyContainerBalanceId", Nothing)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(EmptyContainerBalance.TABLE_NAME, "EmptyContainerBalanceId", DbType.Int32, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Gets and sets the EmptyContainerTypeId filter parameter and value
        ''' </summary>
        ''' <value>
        ''' Integer filter value
        ''' The EmptyContainerTypeId database table field is mandatory.
        ''' The value should not be Nothing
        ''' </value>
        ''' <param name="arithOperator">The Arithmetic operator to apply to the value</param>
        ''' <returns></returns>
        ''' <remarks>
        ''' This field is mapped to the EmptyContainerTypeId database table field
        ''' </remarks>
        Public Property EmptyContainerTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(EmptyContainerBalance.TABLE_NAME, DISPLAY_FIELDNAME, Nothing)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(EmptyContainerBalance.TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Gets and sets the Quantity filter parameter and value
        ''' </summary>
        ''' <value>
        ''' Integer filter value
        ''' The Quantity database table field is mandatory.
        ''' The value should not be Nothing
        ''' </value>
        ''' <param name="arithOperator">The Arithmetic operator to apply to the value</param>
        ''' <returns></returns>
        ''' <remarks>
        ''' This field is mapped to the Quantity database table field
        ''' </remarks>
        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(EmptyContainerBalance.TABLE_NAME, "Quantity", Nothing)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(EmptyContainerBalance.TABLE_NAME, "Quantity", DbType.Int32, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Gets and sets the DeletedDate filter parameter and value
        ''' </summary>
        ''' <value>
        ''' Date filter value
        ''' The DeletedDate database table field is mandatory.
        ''' The value should not be Nothing
        ''' </value>
        ''' <param name="arithOperator">The Arithmetic operator to apply to the value</param>
        ''' <returns></returns>
        ''' <remarks>
        ''' This field is mapped to the DeletedDate database table field
        ''' </remarks>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(EmptyContainerBalance.TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(ByVal Value As Date)
                SetFilter(EmptyContainerBalance.TABLE_NAME, "DeletedDate", DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets the DeletedDate date range filter parameter and value
        ''' </summary>
        ''' <param name="fromDate">Date from the daterange</param>
        ''' <param name="toDate">Date to the daterange</param>
        ''' <remarks></remarks>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(EmptyContainerBalance.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Gets and sets the CreatedDateTime filter parameter and value
        ''' </summary>
        ''' <value>
        ''' Date filter value
        ''' The CreatedDateTime database table field is mandatory.
        ''' The value should not be Nothing
        ''' </value>
        ''' <param name="arithOperator">The Arithmetic operator to apply to the value</param>
        ''' <returns></returns>
        ''' <remarks>
        ''' This field is mapped to the CreatedDateTime database table field
        ''' </remarks>
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(EmptyContainerBalance.TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(ByVal Value As Date)
                SetFilter(EmptyContainerBalance.TABLE_NAME, "CreatedDateTime", DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets the CreatedDateTime date range filter parameter and value
        ''' </summary>
        ''' <param name="fromDate">Date from the daterange</param>
        ''' <param name="toDate">Date to the daterange</param>
        ''' <remarks></remarks>
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(EmptyContainerBalance.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Gets and sets the ConcurTimeStamp filter parameter and value
        ''' </summary>
        ''' <value>
        ''' Binary filter value
        ''' The ConcurTimeStamp database table field is mandatory.
        ''' The value should not be Nothing
        ''' </value>
        ''' <param name="arithOperator">The Arithmetic operator to apply to the value</param>
        ''' <returns></returns>
        ''' <remarks>
        ''' This field is mapped to the ConcurTimeStamp database table field
        ''' </remarks>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(EmptyContainerBalance.TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal Value As Byte())
                SetFilter(EmptyContainerBalance.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Gets and sets the EmptyContainerAccountId filter parameter and value
        ''' </summary>
        ''' <value>
        ''' Integer filter value
        ''' The EmptyContainerAccountId database table field is mandatory.
        ''' The value should not be Nothing
        ''' </value>
        ''' <param name="arithOperator">The Arithmetic operator to apply to the value</param>
        ''' <returns></returns>
        ''' <remarks>
        ''' This field is mapped to the EmptyContainerAccountId database table field
        ''' </remarks>
        Public Property EmptyContainerAccountId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(EmptyContainerBalance.TABLE_NAME, "EmptyContainerAccountId", Nothing)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(EmptyContainerBalance.TABLE_NAME, "EmptyContainerAccountId", DbType.Int32, Value, arithOperator)
            End Set
        End Property


#End Region

#Region "FilterArguments Constructor"
        ''' <summary>
        ''' Initializes a new instance of the FilterArguments class
        ''' </summary>
        Public Sub New()
            MyBase.New()
            ' Every new FilterArguments starts with the default DeletedDate parameter, so filters
            ' built here include it unless their parameters are cleared.
            MyBase.AddDefaultDeletedDateParameter(EmptyContainerBalance.TABLE_NAME, "DeletedDate")
        End Sub
#End Region

    End Class

#End Region

#Region "FieldNames class"
    Public Class FieldNames

        Public Const Id As String = "EmptyContainerBalanceId"
        Public Const EmptyContainerBalanceId As String = "EmptyContainerBalanceId"
        Public Const EmptyContainerTypeId As String = "EmptyContainerTypeId"
        Public Const Quantity As String = "Quantity"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const EmptyContainerAccountId As String = "EmptyContainerAccountId"

        ''' <summary>
        ''' This select text is repeated in GetOpenRecordSelect and the list methods; all copies
        ''' must name the same columns as mDataTableInit.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT " & " EmptyContainerBalanceId, EmptyContainerTypeId, Quantity, DeletedDate, CreatedDateTime, ConcurTimeStamp, EmptyContainerAccountId" & " FROM [dbo].[EmptyContainerBalance]"

        ''' <summary>
        ''' The order matches the columns in mDataTableInit and the select lists. InitDataRow and
        ''' GetFieldNames use this array.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {"EmptyContainerBalanceId", "EmptyContainerTypeId", Quantity, DeletedDate, CreatedDateTime, ConcurTimeStamp, EmptyContainerAccountId}
        End Function

    End Class
#End Region

End Class
